' Declares MainForm's state fields and WinForms controls, plus a constructor that connects the
' form to two calibrator and serial-input pairs. The constructor first builds the designer
' controls and then overrides several panels' bounds so they sit at fixed positions. It stores
' both pairs and attaches a separate handler to each serial input's UpdateEvent. It finishes with
' language, menu, help-button and font setup.
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VB array bounds are upper indices, so this holds five controls and auxmenuButtons holds
    ''' fifteen.
    ''' </summary>
    Private menuButtons(4) As System.Windows.Forms.Control
    Private auxmenuButtons(14) As System.Windows.Forms.Control
    Private UnlockInProgress As Boolean = False
    Private ramp_progress_PC As Integer = 0
    Private dmm_range As Integer = 1
    Private adapterReading As String = ""
    Private adapterValue As Double = 0
    Private InitialMemorySize As Double = 0
    Private CurrrentMemorySize As Double = 0
    Private PeakMemorySize As Double = 0

    Private WithEvents button1 As System.Windows.Forms.Button
    Private WithEvents panelDigits As System.Windows.Forms.Panel
    Private WithEvents Labelmode As System.Windows.Forms.Label
    Private WithEvents LabelOutputEvent As System.Windows.Forms.Label
    Private WithEvents pictureHV As System.Windows.Forms.PictureBox
    Private WithEvents pictureOutputError As System.Windows.Forms.PictureBox
    Private WithEvents labelRange As System.Windows.Forms.Label
    Private WithEvents LabelLowGND As System.Windows.Forms.Label
    Private WithEvents LabelRangeHold As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents LabelRemote As System.Windows.Forms.Label
    Private WithEvents LabelMCJ As System.Windows.Forms.Label
    Private WithEvents labelKeyInput As System.Windows.Forms.Label
    Public WithEvents TextBoxMainDigits As System.Windows.Forms.TextBox
    Public WithEvents TextBoxFreqDigits As System.Windows.Forms.TextBox
    Private WithEvents PBMain_Sel As System.Windows.Forms.PictureBox
    Private WithEvents PBMain_Desel As System.Windows.Forms.PictureBox
    Private WithEvents PBFreq_Sel As System.Windows.Forms.PictureBox
    Private WithEvents PBFreq_Desel As System.Windows.Forms.PictureBox
    Private WithEvents labelVoltMode As System.Windows.Forms.Label
    Private WithEvents LabelWorkstation As System.Windows.Forms.Label
    Private WithEvents LabelSample As System.Windows.Forms.Label

    Private WithEvents Label27 As System.Windows.Forms.Label

    ' Application constructor
    Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput, ByVal calibrator_dmm As Calibrator, ByVal serialInput_dmm As SerialInput)

        MyBase.New()

        InitializeComponent()

        ' InitializeComponent must run first because these controls are created there. panelAux
        ' ends at 260 + 145 = 405, the same bottom edge as PanelDebug and PanelMCJ (234 + 171).
        panelAux.Top = 260
        panelAux.Left = 9
        panelAux.Width = 646
        panelAux.Height = 145

        panelSpecification.Top = 209
        panelSpecification.Left = 9

        panelSpecification.Width = 646
        ' The text box is 4 pixels narrower than its 646-wide panel.
        TextBoxSpec.Width = 642

        PanelDeviation.Top = 260
        ' With PanelDeviation at 260, panelOffset lands at 330 and is left-aligned with it.
        panelOffset.Top = PanelDeviation.Top + 70
        panelOffset.Left = PanelDeviation.Left

        PanelDebug.Top = 234
        PanelDebug.Left = 9
        PanelDebug.Width = 646
        PanelDebug.Height = 171

        ' PanelMCJ takes exactly the same bounds as PanelDebug, so both occupy one area of the
        ' form.
        PanelMCJ.Top = 234
        PanelMCJ.Left = 9
        PanelMCJ.Width = 646
        PanelMCJ.Height = 171

        PanelRemoteAdapter.Width = 647
        PanelRemoteAdapter.Height = 414

        labelInfo.Text = Settings.versionNumber

        ' Store references to objects
        Me.serialInput = serialInput
        Me.calibrator = calibrator

        ' Initialise an edit control
        controlWithFocus = labelMainDigits
        ' Focus starts on the main digits label, and the display is updated before either serial
        ' handler is attached.
        UpdateNumberDisplay()

        ' Add serial event handler
        AddHandler serialInput.UpdateEvent, AddressOf Me.HandleSerialInputEvent
        listenToSerialInput = True


        ' Store references to objects
        Me.serialInput_dmm = serialInput_dmm
        Me.calibrator_dmm = calibrator_dmm

        ' Add serial event handler
        AddHandler serialInput_dmm.UpdateEvent, AddressOf Me.HandleSerialInputEvent_dmm

        ' A width of zero collapses the functions panel so it takes no visible space at startup.
        panelFunctions.Width = 0


        ' Repaints the form with the adjusted layout before the language and menu setup runs.
        Me.Refresh()

        ' translate panel header names with calibrator
        InitialiseLanguage()
        ' The menu is initialised before SetMenuPage selects the Home page, and the auxiliary menu
        ' is initialised afterwards.
        InitialiseMenu()
        SetMenuPage(menuPages.Home)
        InitialiseAuxMenu()

        InitialiseHelpButton()

        ' Fonts are set last, after the language and menu steps have run.
        setTextFont()
    End Sub
End Class
