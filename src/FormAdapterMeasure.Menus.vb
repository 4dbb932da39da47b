' Builds and lays out a measurement form for a calibrator adapter, then wires it to live serial
' input. The constructor stores the calibrator, serial input and adapter mode, and fixes panel
' positions in pixels. It subscribes to serial updates, builds the softkey and auxiliary button
' menus, runs mode setup, and finally starts the reading timer. Menu buttons are created at run
' time into fixed-size arrays, and each one reports its own index to a shared handler. Both
' builders clear their panel first, so calling them again replaces the buttons rather than adding
' more.
Imports ScriptEngine
Partial Public Class FormAdapterMeasure
    Inherits System.Windows.Forms.Form

    Private WithEvents LabelOutputState As System.Windows.Forms.Label
    Private WithEvents LabelOutputEvent As System.Windows.Forms.Label
    Private WithEvents pictureOutputError As System.Windows.Forms.PictureBox
    Private WithEvents PanelDigits As System.Windows.Forms.Panel
    Private WithEvents LabelRemote As System.Windows.Forms.Label
    Private WithEvents image_press As System.Windows.Forms.PictureBox
    Private WithEvents LabelMainDigits As System.Windows.Forms.Label
    Private WithEvents labelAuxDigits As System.Windows.Forms.Label
    Private WithEvents labelRange As System.Windows.Forms.Label
    Private WithEvents panelFunctions As System.Windows.Forms.Panel
    Private WithEvents Labelmode As System.Windows.Forms.Label
    Private WithEvents labelKeyInput As System.Windows.Forms.Label
    Private WithEvents LabelMCJ As System.Windows.Forms.Label
    Private WithEvents LabelAuto As System.Windows.Forms.Label
    Private WithEvents LabelFilter As System.Windows.Forms.Label
    Private WithEvents LabelRHeader As System.Windows.Forms.Label
    Private WithEvents LabelVHeader As System.Windows.Forms.Label
    Private WithEvents label_psu_I_1 As System.Windows.Forms.Label
    Private WithEvents label_psu_I_7 As System.Windows.Forms.Label
    Private WithEvents label_psu_I_6 As System.Windows.Forms.Label
    Private WithEvents label_psu_I_5 As System.Windows.Forms.Label
    Private WithEvents label_psu_I_4 As System.Windows.Forms.Label
    Private WithEvents label_psu_I_2 As System.Windows.Forms.Label
    Private WithEvents label_psu_I_3 As System.Windows.Forms.Label
    Private WithEvents LabelSample As System.Windows.Forms.Label
    Private WithEvents label_null_inf As System.Windows.Forms.Label
    Private WithEvents image_hv As System.Windows.Forms.PictureBox
    Private WithEvents Label27 As System.Windows.Forms.Label

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run first because every control positioned below is created there.
    ''' The adapter mode is stored before the menus are built because the branch that picks the aux
    ''' button width reads it.
    ''' </summary>
    Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput, ByVal adapter_mode As CalibratorLimits.AdapterModes)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        active_adapter_mode = adapter_mode

        Me.serialInput = serialInput
        Me.calibrator = calibrator
        '***********************************************
        panelAux.Top = 202
        panelAux.Left = 9
        panelAux.Width = 646
        panelAux.Height = 100
        '
        LabelRHeader.Top = panelAux.Top
        ' The header copies the panel's top-left corner and width once, at this moment, so it sits
        ' along the panel's top edge; a later move of the panel does not move the header.
        LabelRHeader.Left = panelAux.Left
        LabelRHeader.Width = panelAux.Width
        '
        PanelVoltage.Top = 311
        PanelVoltage.Left = 9
        PanelVoltage.Width = 646
        PanelVoltage.Height = 100
        '
        LabelVHeader.Top = PanelVoltage.Top
        LabelVHeader.Left = PanelVoltage.Left
        LabelVHeader.Width = PanelVoltage.Width
        '
        PanelLoad.Top = 311
        PanelLoad.Left = 9
        PanelLoad.Width = 646
        PanelLoad.Height = 100
        PanelMCJ.Top = 202
        PanelMCJ.Left = 9
        PanelMCJ.Width = 646
        PanelMCJ.Height = 180
        '
        PanelKeyInput.Visible = False
        panel_op_res.Left = 3
        panel_op_res.Top = 4
        panel_op_res.Width = 121
        panel_op_res.Height = 126
        '
        image_hv.Left = 0
        image_hv.Top = 4
        image_hv.Width = 121
        image_hv.Height = 126
        '
        image_press.Left = 0
        image_press.Top = 4
        image_press.Width = 121
        image_press.Height = 126
        '
        label_test_data.Left = 130
        label_test_data.Top = 4
        label_test_data.Width = 110
        label_test_data.Height = 125
        '
        Labelmode.Text = File_io.translate("Initialising") & "..."
        ' The digit labels show dashes until a reading is displayed.
        LabelMainDigits.Text = "---"
        labelAuxDigits.Text = "---"
        '
        AddHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        '
        Call InitialiseMenu()
        InitialiseHelpButton()
        ' Picoamp and electrometer modes get 115-pixel aux buttons and also a volt menu; every
        ' other mode gets 80-pixel aux buttons and no volt menu.
        If active_adapter_mode = CalibratorLimits.AdapterModes.picoamp_measure Or active_adapter_mode = CalibratorLimits.AdapterModes.electrometer Then
            InitialiseAuxMenu(115)
            InitialiseVoltMenu(115)
        Else
            InitialiseAuxMenu(80)
        End If

        adapter_mode_initialise()
        UpdateNumberDisplay()
        ' The timer is enabled last, after mode setup and the first display update.
        ReadingTimer.Enabled = True
        '
    End Sub

    'Required by the Windows Form Designer

#End Region

    ''' <summary>
    ''' VB array bounds are upper indexes, so menuButtons holds 5 controls (0 to 4), and
    ''' auxmenuButtons and voltmenuButtons hold 15 each (0 to 14).
    ''' </summary>
    Public menuButtons(4) As Windows.Forms.Control
    Public auxmenuButtons(14) As Windows.Forms.Control
    Public voltmenuButtons(14) As Windows.Forms.Control

    Private listenToSerialInput As Boolean = True

    Private overrange As Boolean = False

    Private adapter_main_value As Double = 0, adapter_aux_value As Double = 0
    Dim load_test_counter As Integer = 0
    Private psu_load_value As Double = 0

    Private temp_min As Double = 0
    Private temp_max As Double = 0
    Private hum_min As Double = 0
    Private hum_max As Double = 0

    ''' <summary>
    ''' Both arrays have 5 slots, indexed 0 to 4.
    ''' </summary>
    Private pa_hires_range_button_caption(4) As String    ' range strings for hires
    Private pa_hires_inf_null_array(4) As Double    ' array to hold infinity null values

    ''' <summary>
    ''' Four slots, indexed 0 to 3.
    ''' </summary>
    Private pa_hires_filter(3) As Double
    Private pa_hires_filter_active As Boolean = False
    Private pa_hires_auto_range_active As Boolean = False
    Private pa_hires_auto_range_in_progress As Boolean = False
    Private pa_hires_volts As Int16 = 0
    Private pa_hires_scale_factor As Int16 = 0
    Private pa_hires_number_style As String = ""
    Private pa_hires_units As String = ""
    Private pa_hires_ohms_range_string_array(4) As String

    Private InitialMemorySize As Double = 0
    Private CurrrentMemorySize As Double = 0
    Private PeakMemorySize As Double = 0

    ''' <summary>
    ''' Stacks one button per menuButtons slot vertically, at softkeyTop plus i times
    ''' softkeyVerticalSpacing, all sharing the same left edge and size from Settings.
    ''' </summary>
    Private Sub InitialiseMenu()
        panelFunctions.Controls.Clear()
        For i As Integer = 0 To menuButtons.Length - 1
            Dim index As Integer
            Dim button As New GradientFillButton(12)
            menuButtons(i) = button
            button.StartColor = Settings.buttonColour
            button.EndColor = Settings.buttonHighlightColour
            button.ForeColor = Settings.buttonTextColour
            ' index is a per-iteration copy of i captured by the lambdas, so each button reports
            ' its own position to MenuButton.
            index = i
            button.Left = Settings.softkeyLeft
            button.Top = Settings.softkeyTop + i * Settings.softkeyVerticalSpacing
            button.Width = Settings.softkeyWidth
            button.Height = Settings.softkeyHeight
            AddHandler button.Click, Sub(sender, args) MenuButton(index)
            ' DoubleClick is routed to the same handler as Click, so a rapid second press still
            ' reaches MenuButton.
            AddHandler button.DoubleClick, Sub(sender, args) MenuButton(index)
            panelFunctions.Controls.Add(button)
        Next
    End Sub

    ''' <summary>
    ''' Lays out the 15 aux buttons in rows of seven. Each button is Buttonwidth wide and 70 high,
    ''' with a 10-pixel gap between buttons. With width 80, button 3 sits at Left 10+3*90=280, and
    ''' button 7 starts row 1 at Top 1*80+20=100.
    ''' </summary>
    Private Sub InitialiseAuxMenu(Optional ByVal Buttonwidth As Integer = 80)
        panelAux.Controls.Clear()
        ' A fresh list is made on each call, so auxButtonList holds only the current buttons, in
        ' the same order as auxmenuButtons.
        auxButtonList = New List(Of GradientFillButton)
        Dim fontSize As Integer
        Dim buttonLeft As Integer = 10
        Dim buttonRow As Integer = 0
        fontSize = 16
        ' The font size follows menuPage, not the adapter mode passed to the constructor: 9 for
        ' electrometer or picoamp pages, 16 otherwise.
        If menuPage = menuPages.electrometer Or menuPage = menuPages.picoamp_measure Then
            fontSize = 9
        End If
        For i As Integer = 0 To auxmenuButtons.Length - 1
            Dim index As Integer
            Dim button As New GradientFillButton(fontSize)
            auxmenuButtons(i) = button
            ' Only i=7 and i=14 start a new row, giving rows of 7, 7 and 1; each new row resets
            ' the left edge to 10.
            If i > 0 And i Mod 7 = 0 Then
                buttonRow = buttonRow + 1
                buttonLeft = 10
            End If
            button.StartColor = Settings.buttonColour
            button.EndColor = Settings.buttonHighlightColour
            button.ForeColor = Settings.buttonTextColour
            index = i
            button.Left = buttonLeft
            ' The row step reuses the button width as a vertical pitch, so with width 115 row 1
            ' sits at Top 135.
            button.Top = buttonRow * Buttonwidth + 20
            button.Width = Buttonwidth
            button.Height = 70
            AddHandler button.Click, Sub(sender, args) MenuAuxButton(index)
            AddHandler button.DoubleClick, Sub(sender, args) MenuAuxButton(index)
            panelAux.Controls.Add(button)
            auxButtonList.Add(button)
            buttonLeft = buttonLeft + Buttonwidth + 10
        Next
    End Sub
End Class
