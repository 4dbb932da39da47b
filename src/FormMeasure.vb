' Declares part of a Windows Forms form. That part releases the designer's component container
' when the form is disposed, and it declares the controls and state fields that the rest of the
' class works with. Panels, labels, check boxes, picture boxes and a progress bar are declared
' next to serial-port, calibrator, procedure, reading and stability fields. Nothing in this part
' creates or assigns any of them, so each starts at its language default (Nothing, False or zero)
' until other code sets it. Because the class is Partial, the other declarations of FormMeasure
' compile into this same class.
Partial Public Class FormMeasure
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are disposed only when disposing is True, which means an explicit
        ' Dispose call rather than finalization, when other managed objects may already be
        ' collected.
        If disposing Then
            ' components stays Nothing unless something assigns a container, so this guard
            ' prevents a NullReferenceException on a form that has no designer components.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        ' The base call comes last, after the owned container is released; leaving it out would
        ' keep the Form's own window handle and child controls from being torn down.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These four controls are Private and lack WithEvents, so no Handles clause can bind to their
    ''' events; any handler for them has to be attached with AddHandler.
    ''' </summary>
    Private panelDigits As System.Windows.Forms.Panel
    Private labelMainDigits As System.Windows.Forms.Label
    Private labelFreqDigits As System.Windows.Forms.Label
    Private panelProcedureSummary As System.Windows.Forms.Panel

    ''' <summary>
    ''' WithEvents lets methods of this class subscribe to these controls' events through Handles
    ''' clauses, and Friend makes the controls reachable from other code in the same assembly.
    ''' Assigning a new object to one of these fields moves its Handles bindings to that object.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents labelIcon1 As System.Windows.Forms.Label
    Friend WithEvents LabelKeyInput As System.Windows.Forms.Label
    Friend WithEvents LabelTestState As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PanelFinish As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LabelSelectedTest As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PanelReading As System.Windows.Forms.Panel
    Friend WithEvents PanelAdvanced As System.Windows.Forms.Panel
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents LabelInfoFreq As System.Windows.Forms.Label
    Friend WithEvents LabelFreq As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LabelNom As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LabelDP As System.Windows.Forms.Label
    Friend WithEvents CheckBoxPeak As System.Windows.Forms.CheckBox
    Friend WithEvents LabelInfoAuto As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAdjust As System.Windows.Forms.CheckBox
    Friend WithEvents LabelAuto As System.Windows.Forms.Label
    Friend WithEvents CheckBoxDual As System.Windows.Forms.CheckBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents LabelType As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LabelFunc As System.Windows.Forms.Label
    Friend WithEvents LabelPreTest As System.Windows.Forms.Label
    Friend WithEvents LabelPostTest As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LabelCommand As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LabelTol As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelMeterRange As System.Windows.Forms.Label
    Friend WithEvents LabelBarLow As System.Windows.Forms.Label
    Friend WithEvents LabelBarHigh As System.Windows.Forms.Label
    Friend WithEvents LabelBarNom As System.Windows.Forms.Label
    Friend WithEvents PanelRead As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxReadPointer As System.Windows.Forms.PictureBox
    Friend WithEvents LabelHigh As System.Windows.Forms.Label
    Friend WithEvents LabelLow As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelStability As System.Windows.Forms.Label
    Friend WithEvents PanelSave As System.Windows.Forms.Panel
    Friend WithEvents ProgressBarSave As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents LabelIPType As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelTestHeading As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LabelFormulaInfo As System.Windows.Forms.Label
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxSetPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetAdjust As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentTest As System.Windows.Forms.Label
    Friend WithEvents LabelAdjust As System.Windows.Forms.Label
    Friend WithEvents LabelMenu1 As System.Windows.Forms.Label
    Friend WithEvents LabelMenu3 As System.Windows.Forms.Label
    Friend WithEvents LabelMenu2 As System.Windows.Forms.Label
    Friend WithEvents PanelMenuInner As System.Windows.Forms.Panel
    Friend WithEvents panel_connect_dmm As System.Windows.Forms.Panel
    Friend WithEvents label_connect_dmm As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents label_8000_prompt As System.Windows.Forms.Label
    Friend WithEvents label_4000_prompt As System.Windows.Forms.Label
    Friend WithEvents label_hide_2 As System.Windows.Forms.Label
    Friend WithEvents label_hide_1 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label

    ''' <summary>
    ''' Two independent Calibrator/SerialInput pairs are declared, one pair named beside dmm_port;
    ''' setting one pair's references leaves the other pair untouched.
    ''' </summary>
    Private calibrator As Calibrator
    Private serialInput As SerialInput
    ''' <summary>
    ''' dmm_port is Nothing until assigned, so no member may assume a port object exists, let alone
    ''' an open one.
    ''' </summary>
    Private dmm_port As System.IO.Ports.SerialPort
    Private calibrator_dmm As Calibrator
    Private serialInput_dmm As SerialInput
    ''' <summary>
    ''' controlWithFocus is just a Control reference and stays Nothing until a control is stored in
    ''' it.
    ''' </summary>
    Private controlWithFocus As System.Windows.Forms.Control
    Private procedure As Procedure
    Private procedureStarted As Boolean
    Private SavedSinceLastChange As Boolean
    ''' <summary>
    ''' menuButtons is Nothing until an array is assigned, and Selected_Menu_Index begins at zero.
    ''' </summary>
    Private menuButtons As System.Windows.Forms.Control()
    Private Selected_Menu_Index As Integer
    Private IsProcedure As Boolean
    ''' <summary>
    ''' Decimal fields start at zero, so before any value is stored, latestReading, previousReading
    ''' and averagedReading are all 0 and look the same as a genuine zero reading.
    ''' </summary>
    Private latestReading As Decimal
    Private previousReading As Decimal
    Private averagedReading As Decimal
    Private SampleCount As Integer
    Private AverageCount As Integer
    ''' <summary>
    ''' ReadingArray is Nothing until an array is created, and its length is fixed at creation, so
    ''' indexing code has to stay within that size.
    ''' </summary>
    Private ReadingArray As Decimal()
    Private dmm_reply As String
    Private AutoStep As Boolean
    ''' <summary>
    ''' Unlike the surrounding Private state, these four mode flags are Public, so code outside the
    ''' form can read and change them directly; all of them start as False.
    ''' </summary>
    Public stability_mode As Boolean
    Public measure_mode As Boolean
    Public adjust_mode As Boolean
    Public post_adjust_mode As Boolean
    ''' <summary>
    ''' Every Integer counter and limit from here down begins at zero, so a comparison against
    ''' AutoPosMax or AutoNegMax made before those limits are set compares against 0.
    ''' </summary>
    Private StabilityCount As Integer
    Private AutoStab_Pos_Count As Integer
    Private AutoStab_Neg_Count As Integer
    Private AutoPosMax As Integer
    Private AutoNegMax As Integer
    ''' <summary>
    ''' The Decimal stability values also begin at zero until code stores a result in them.
    ''' </summary>
    Private StabilityPerSpec As Decimal
    Private StabilityLastPerSpec As Decimal
    Private StabilityLastPerSpec2 As Decimal
    Private StabilityMinNoSamples As Integer
    Private StabilityValue As Integer
    Private StabilityStartTime As Integer
    Private PostSampleCount As Integer
    Private AutoPC As Integer
    Private RunAdjust As Boolean
    Private menuPage As FormMeasure.menuPages
    ''' <summary>
    ''' runonclose_Renamed holds a voidDelegate and is Nothing until assigned, so invoking it before
    ''' then throws a NullReferenceException.
    ''' </summary>
    Private runonclose_Renamed As voidDelegate

End Class
