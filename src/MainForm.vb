' Declares the field half of a partial Windows CE form: the designer-created controls, a Dispose
' override and the runtime state the rest of the class works with. Controls that need event
' handlers are declared WithEvents, and the remaining private fields hold calibrator and serial
' objects, a GPIB controller, buffered text lines, a reference value, digit-entry text with cursor
' positions and the current menu pages. Dispose releases the designer component container before
' handing off to the base form.
Imports System.Threading
Imports Microsoft.WindowsCE.Forms

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These labels and the panel are plain Private fields without WithEvents, so no Handles clause
    ''' can attach to them; any events on them would have to be wired with AddHandler.
    ''' </summary>
    Private labelOutputState As System.Windows.Forms.Label
    Private labelMainDigits As System.Windows.Forms.Label
    Private labelFreqDigits As System.Windows.Forms.Label
    Private panelFunctions As System.Windows.Forms.Panel
    Private labelDeviation As System.Windows.Forms.Label
    Private labelSpecs As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents lets methods elsewhere in the partial class bind to these controls' events
    ''' through Handles clauses.
    ''' </summary>
    Friend WithEvents LabelDetails As System.Windows.Forms.Label
    ''' <summary>
    ''' The three Timer fields (TimerReadback, TimerUnlock, timerUpTime) are WithEvents so their
    ''' Tick handlers can be bound with Handles.
    ''' </summary>
    Friend WithEvents TimerReadback As System.Windows.Forms.Timer
    Friend WithEvents PanelStatus As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelStatusHeader As System.Windows.Forms.Label
    Friend WithEvents labelInfo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents panelAux As System.Windows.Forms.Panel
    Friend WithEvents PanelDebug As System.Windows.Forms.Panel
    Friend WithEvents ListBoxDebug As System.Windows.Forms.ListBox
    Friend WithEvents CheckComments As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSerial As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PanelDeviation As System.Windows.Forms.Panel
    Friend WithEvents LabelDevHeader As System.Windows.Forms.Label
    Friend WithEvents LabelRefVal As System.Windows.Forms.Label
    Friend WithEvents LabelRefHeader As System.Windows.Forms.Label
    Friend WithEvents LabelDevVal As System.Windows.Forms.Label
    Friend WithEvents labelIcon1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TimerUnlock As System.Windows.Forms.Timer
    Friend WithEvents PanelMCJ As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LabelMCJHeader As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PanelKeyInput As System.Windows.Forms.Panel
    ''' <summary>
    ''' InputPanel is the Windows CE soft input panel from Microsoft.WindowsCE.Forms, declared
    ''' WithEvents so its events can be handled like those of the controls.
    ''' </summary>
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents LabelHV As System.Windows.Forms.Label
    Friend WithEvents TextBoxSpec As System.Windows.Forms.TextBox
    Friend WithEvents panelSpecification As System.Windows.Forms.Panel
    Friend WithEvents timerUpTime As System.Windows.Forms.Timer
    Friend WithEvents panelOffset As System.Windows.Forms.Panel
    Friend WithEvents LabelOffsetValue As System.Windows.Forms.Label
    Friend WithEvents labelOffset As System.Windows.Forms.Label
    Friend WithEvents PanelRemoteAdapter As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents panel_cj As System.Windows.Forms.Panel
    Friend WithEvents label_cj As System.Windows.Forms.Label
    Friend WithEvents label_cj_header As System.Windows.Forms.Label
    Friend WithEvents panel_tc As System.Windows.Forms.Panel
    Friend WithEvents label_tc As System.Windows.Forms.Label
    Friend WithEvents label_tc_header As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanelMem As System.Windows.Forms.Panel
    Friend WithEvents LabelMemInfo1 As System.Windows.Forms.Label
    Friend WithEvents labelmemheader As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, and components stays Nothing when
        ' the designer added no components, so both checks are needed before disposing the
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the form's own resources are always released.
        MyBase.Dispose(disposing)
    End Sub
#End Region

    ''' <summary>
    ''' Two Calibrator and two SerialInput fields are kept, so the plain pair and the _dmm pair can
    ''' each hold their own instance.
    ''' </summary>
    Private calibrator As Calibrator
    Private serialInput As SerialInput
    Private calibrator_dmm As Calibrator
    Private serialInput_dmm As SerialInput
    Private gpibcontrol As GPIBControl
    Private listenToSerialInput As Boolean
    Private controlWithFocus As System.Windows.Forms.Control
    ''' <summary>
    ''' The arrays start as Nothing until assigned, so any code that reads them first needs a
    ''' Nothing check.
    ''' </summary>
    Private seriallines As String()
    Private commentlines As String()
    Private processlines As Integer
    Private ResetRef As Boolean
    ''' <summary>
    ''' ReferenceValue starts at 0 and ResetRef at False until code sets them.
    ''' </summary>
    Private ReferenceValue As Decimal
    ''' <summary>
    ''' Each digits string is paired with an Integer cursor position; the cursors start at 0 and the
    ''' strings as Nothing.
    ''' </summary>
    Private mainDigitsText As String
    Private mainDigitsCursor As Integer
    Private freqDigitsText As String
    Private freqDigitsCursor As Integer
    ''' <summary>
    ''' Both page fields use enums nested in MainForm and start at the enum member whose value is 0.
    ''' </summary>
    Private menuPage As MainForm.menuPages
    Private auxmenuPage As MainForm.auxmenuPages
    ''' <summary>
    ''' The button list stays Nothing until it is created, so it must be built before anything is
    ''' added to it.
    ''' </summary>
    Private auxButtonList As List(Of GradientFillButton)
    Private softkeyFont As Font
End Class
