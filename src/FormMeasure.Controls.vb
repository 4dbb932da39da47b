' Declares the controls of a Windows Forms form as WithEvents fields: two data grids, a ramp
' progress bar, status labels, picture boxes and list and help buttons. Because each field is
' WithEvents, a Handles clause anywhere in the partial class binds to whatever control is assigned
' to that field, and its handlers move automatically when the field is reassigned.
Partial Public Class FormMeasure
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This grid and DataGridReview use the older DataGrid control, not DataGridView.
    ''' </summary>
    Private WithEvents dataGrid1 As System.Windows.Forms.DataGrid
    Private WithEvents panelButtons As System.Windows.Forms.Panel
    Private WithEvents labelProcedureStatus As System.Windows.Forms.Label

    Private WithEvents labelHeading As System.Windows.Forms.Label
    Private WithEvents pictureHV As System.Windows.Forms.PictureBox

    Private WithEvents ButtonListDown As System.Windows.Forms.Button
    Private WithEvents ButtonListUp As System.Windows.Forms.Button
    Private WithEvents progressBarRamp As System.Windows.Forms.ProgressBar
    Private WithEvents labelOutputState As System.Windows.Forms.Label
    Private WithEvents buttonHelp As System.Windows.Forms.Button
    Private WithEvents LabelOutputEvent As System.Windows.Forms.Label
    Private WithEvents pictureOutputError As System.Windows.Forms.PictureBox
    Private WithEvents LabelFinishHeading As System.Windows.Forms.Label
    Private WithEvents DataGridReview As System.Windows.Forms.DataGrid
    Private WithEvents PictureBoxLow As System.Windows.Forms.PictureBox
    Private WithEvents PictureBoxHigh As System.Windows.Forms.PictureBox
    Private WithEvents LabelDescription As System.Windows.Forms.Label
    Private WithEvents Label25 As System.Windows.Forms.Label
    Private WithEvents Labelmode As System.Windows.Forms.Label
End Class
