' Drives the main calibrator screen. It shows the main and frequency digits with one highlighted
' editing digit, five soft keys whose labels and actions depend on the current menu page, and a
' grid of fifteen auxiliary buttons for thermocouple types and preset values. UpdateNumberDisplay
' is the single refresh point. It reads the calibrator's range and state flags and rewrites every
' label, picks the soft-key and auxiliary pages, or hands over to a separate form for power,
' scope, adapter and PWM ranges. Soft-key and auxiliary clicks call calibrator methods and then
' UpdateNumberDisplay. Child forms are opened with listenToSerialInput cleared, and control
' returns through ResumeWhenOtherFormCloses.
#Region " Using "

Imports System.Threading.Thread
Imports System.Runtime.InteropServices

#End Region

Public Class FormWorkstation

#Region " Declarations "

    ''' <summary>
    ''' Each value is the row index into the menuText table built in SetMenuPage, so the values must
    ''' stay 0 to 12 in this order. Home and AC rows differ only in that AC has a blank polarity
    ''' key.
    ''' </summary>
    Public Enum menuPages As Integer
        Home = 0
        AC = 1
        Resistance = 2
        Capacitance = 3
        Inductance = 4
        Thermocouple = 5
        ManualCJC = 6
        PRT = 7
        RPM = 8
        Freq = 9
        PWM = 10
        EA002_COIL = 11
        Remote = 12
    End Enum

    ''' <summary>
    ''' Each value is the row index into auxmenuText in SetAuxMenuPage: thermocouple types,
    ''' frequency presets, resistance presets, capacitance presets and inductance presets, in that
    ''' order.
    ''' </summary>
    Public Enum auxmenuPages As Integer
        TC_menu = 0
        Freq_menu = 1
        Ohms_menu = 2
        Caps_menu = 3
        Ind_menu = 4
    End Enum

    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)

    ''' <summary>
    ''' Shared with every child form this screen opens; UpdateNumberDisplay reads the range, value
    ''' and state flags back from it on each refresh.
    ''' </summary>
    Private calibrator As Calibrator
    Private serialInput As SerialInput
    Private multimeter As Multimeter
    Private gpibcontrol As GPIBControl
    ''' <summary>
    ''' Cleared whenever a child form is opened and set again in ResumeWhenOtherFormCloses.
    ''' TimerUnlock_Tick acts only while it is set, so it does not open an unlock form while another
    ''' screen is up.
    ''' </summary>
    Private listenToSerialInput As Boolean
    ''' <summary>
    ''' Holds either labelMainDigits or labelFreqDigits and is compared by reference. It decides
    ''' which DigitsString call is asked for the editing marker and which text box gets the
    ''' one-character highlight.
    ''' </summary>
    Private controlWithFocus As Control
    ''' <summary>
    ''' Five soft keys (indices 0 to 4), created by InitialiseMenu and relabelled by SetMenuPage;
    ''' the index is the button number passed to MenuButton.
    ''' </summary>
    Private menuButtons(4) As Control
    ''' <summary>
    ''' Fifteen auxiliary buttons (indices 0 to 14), laid out seven per row; the index is the
    ''' argument to MenuAuxButton and the column of auxmenuText.
    ''' </summary>
    Private auxmenuButtons(14) As Control
    Private seriallines() As String
    Private commentlines() As String
    Private processlines As Integer
    Private ResetRef As Boolean
    Private ReferenceValue As Decimal
    Private UnlockInProgress As Boolean = False
    Private ramp_progress_PC As Integer = 0
    Private mainDigitsText As String
    ''' <summary>
    ''' 1-based position of the &amp; marker in the main digit string, as InStr returns it, or 0
    ''' when the string has no marker.
    ''' </summary>
    Private mainDigitsCursor As Integer
    Private freqDigitsText As String
    Private freqDigitsCursor As Integer
    ''' <summary>
    ''' Current soft-key page. Only SetMenuPage assigns it, and UpdateNumberDisplay compares against
    ''' it so that a page already on screen is not rebuilt.
    ''' </summary>
    Private menuPage As menuPages
    Private auxmenuPage As auxmenuPages
    ''' <summary>
    ''' Holds the same button objects as auxmenuButtons, in the same order, and is rebuilt with them
    ''' in InitialiseAuxMenu. UpdateNumberDisplay uses it to highlight the button that matches the
    ''' current range.
    ''' </summary>
    Private auxButtonList As List(Of GradientFillButton)


#End Region

#Region " Rendering "

    ''' <summary>
    ''' Order matters here. InitialiseMenu must create the soft keys before SetMenuPage labels them.
    ''' InitialiseAuxMenu must create the auxiliary buttons before UpdateNumberDisplay runs, because
    ''' it may call SetAuxMenuPage, which writes to every element of auxmenuButtons.
    ''' </summary>
    Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput)
        MyBase.New()

        InitializeComponent()

        'configure auxpanel (actually used for both debug and TC A/D values)
        panelAux.Top = 234
        panelAux.Left = 9
        panelAux.Width = 646
        panelAux.Height = 171

        ' PanelDebug and PanelMCJ get the same rectangle as panelAux. The three overlap, and which
        ' one is seen depends only on their Visible flags.
        PanelDebug.Top = 234
        PanelDebug.Left = 9
        PanelDebug.Width = 646
        PanelDebug.Height = 171

        PanelMCJ.Top = 234
        PanelMCJ.Left = 9
        PanelMCJ.Width = 646
        PanelMCJ.Height = 171

        labelInfo.Text = Settings.versionNumber

        Me.serialInput = serialInput
        Me.calibrator = calibrator
        controlWithFocus = labelMainDigits

        ' The handler is attached once for the form's lifetime and listening starts enabled; child
        ' forms toggle listenToSerialInput rather than detaching the handler.
        AddHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        listenToSerialInput = True

        'panel will expand on command
        panelFunctions.Width = 0

        Refresh()

        Call InitialiseLanguage()
        InitialiseMenu()


        ' Home is shown first; the UpdateNumberDisplay call at the end then switches to the page
        ' that matches the calibrator's actual range.
        SetMenuPage(menuPages.Home)

        InitialiseAuxMenu()

        InitialiseHelpButton()

        UpdateNumberDisplay()

    End Sub

    ''' <summary>
    ''' Recolours the fixed controls for the monochrome scheme. It then rebuilds the soft keys and
    ''' auxiliary buttons, because their gradient and text colours are only set when they are
    ''' created. SetMenuPage(menuPage) puts back the labels of the page that was showing.
    ''' </summary>
    Public Sub ConfigureColours()

        If Settings.UseMonoColours Then
            FormMessage.ShowAutoCloseMessage("Setting Colours to Mono Colour Scheme...", 1, True, False)
            BackColor = Color.Silver
            panelAux.BackColor = Color.LightGray
            Panel1.BackColor = Color.LightGray
            labelRange.BackColor = Color.LightGray
            labelRange.ForeColor = Color.Black
            panelDigits.BackColor = Color.LightGray
            labelMainDigits.BackColor = Color.LightGray
            labelFreqDigits.BackColor = Color.LightGray
            labelIcon1.BackColor = Color.Black
            Label6.BackColor = Color.Black
            Label7.BackColor = Color.Black
            Label8.BackColor = Color.Black
            LabelRangeHold.BackColor = Color.Black
            LabelRangeHold.ForeColor = Color.White
            LabelLowGND.BackColor = Color.Black
            LabelLowGND.ForeColor = Color.White
            PanelDeviation.BackColor = Color.Black
            LabelRefVal.BackColor = Color.Black
            LabelRefVal.ForeColor = Color.LightGray
            LabelDevHeader.BackColor = Color.Black
            LabelDevHeader.ForeColor = Color.LightGray
            LabelDevVal.BackColor = Color.Black
            LabelDevVal.ForeColor = Color.LightGray
            Labelmode.BackColor = Color.Black
            Labelmode.ForeColor = Color.LightGray
            panelFunctions.BackColor = Color.LightGray
            PanelStatus.BackColor = Color.LightGray
            Label4.BackColor = Color.LightGray
            Label4.ForeColor = Color.Black
            Label2.BackColor = Color.LightGray
            Label2.BackColor = Color.LightGray
            Label12.BackColor = Color.Black
            Label13.BackColor = Color.Black
            Label14.BackColor = Color.Black
            Label15.BackColor = Color.Black
            LabelOutputEvent.BackColor = Color.LightGray
            labelOutputState.BackColor = Color.Black
            labelOutputState.ForeColor = Color.White

            Call InitialiseMenu()
            Call SetMenuPage(menuPage)
            Call InitialiseAuxMenu()
        Else
            FormMessage.ShowAutoCloseMessage("Setting Colours to Mono Colour Scheme...", 1, True, False)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole label table on each call, so translate picks up the current language. It
    ''' then relabels the five soft keys from the row for the new page. A key whose label is empty
    ''' is hidden, so a blank entry is how a page leaves a key unused.
    ''' </summary>
    Private Sub SetMenuPage(ByVal newMenuPage As menuPages)

        Dim I As Integer
        ' 13 pages by 5 keys: rows are menuPages values and columns are button numbers.
        Dim menuText(12, 4) As String

        'line 1 
        menuText(0, 0) = translate("± POLARITY")
        menuText(0, 1) = translate("RANGE HOLD")
        menuText(0, 2) = translate("NEG TO GND")
        menuText(0, 3) = translate("MAIN MENU")
        menuText(0, 4) = translate("FUNCTIONS")

        menuText(1, 0) = ""
        menuText(1, 1) = translate("RANGE HOLD")
        menuText(1, 2) = translate("NEG TO GND")
        menuText(1, 3) = translate("MAIN MENU")
        menuText(1, 4) = translate("FUNCTIONS")

        menuText(2, 0) = translate("2-WIRE")
        menuText(2, 1) = translate("4-WIRE")
        menuText(2, 2) = translate("SIMULATED")
        menuText(2, 3) = translate("NEG TO GND")
        menuText(2, 4) = translate("BACK")

        menuText(3, 0) = translate("PASSIVE")
        menuText(3, 1) = translate("SIMULATED")
        menuText(3, 2) = ""
        menuText(3, 3) = ""
        menuText(3, 4) = translate("BACK")

        menuText(4, 0) = translate("RANGE UP")
        menuText(4, 1) = translate("RANGE DOWN")
        menuText(4, 2) = ""
        menuText(4, 3) = ""
        menuText(4, 4) = translate("BACK")

        menuText(5, 0) = translate("AUTO CJ")
        menuText(5, 1) = translate("MANUAL CJ")
        menuText(5, 2) = ""
        menuText(5, 3) = translate("TC MEASURE")
        menuText(5, 4) = translate("BACK")

        menuText(6, 0) = ""
        menuText(6, 1) = ""
        menuText(6, 2) = ""
        menuText(6, 3) = "SET"
        menuText(6, 4) = "CANCEL"

        menuText(7, 0) = translate("4-WIRE")
        menuText(7, 1) = translate("SIMULATED")
        menuText(7, 2) = ""
        menuText(7, 3) = ""
        menuText(7, 4) = translate("BACK")

        ' MenuButton strips the last four characters from these labels to get the value it sends,
        ' so "100 RPM" sends "100".
        menuText(8, 0) = translate("100 RPM")
        menuText(8, 1) = translate("1000 RPM")
        menuText(8, 2) = translate("10000 RPM")
        menuText(8, 3) = translate("MENU")
        menuText(8, 4) = translate("BACK")

        menuText(9, 0) = translate("VARIABLE")
        menuText(9, 1) = translate("10MHz REF")
        menuText(9, 2) = ""
        menuText(9, 3) = ""
        menuText(9, 4) = translate("BACK")

        menuText(10, 0) = translate("PERCENTAGE")
        menuText(10, 1) = translate("FREQUENCY")
        menuText(10, 2) = ""
        menuText(10, 3) = ""
        menuText(10, 4) = translate("BACK")

        menuText(11, 0) = translate("2 TURN")
        menuText(11, 1) = translate("10 TURNS")
        menuText(11, 2) = translate("50 TURNS")
        menuText(11, 3) = ""
        menuText(11, 4) = translate("BACK")

        menuText(12, 0) = ""
        menuText(12, 1) = ""
        menuText(12, 2) = ""
        menuText(12, 3) = ""
        menuText(12, 4) = translate("LOCAL")

        menuPage = newMenuPage
        ' The function panel is hidden while the texts and visibility change and shown again once
        ' all five keys are updated.
        panelAnimate_Hide(panelFunctions)

        For I = 0 To menuButtons.Length - 1

            menuButtons(I).Text = menuText(CInt(menuPage), I)
            If menuButtons(I).Text = "" Then
                menuButtons(I).Visible = False
            Else
                menuButtons(I).Visible = True
            End If
            menuButtons(I).Refresh()
        Next I
        panelAnimate_Show(panelFunctions)


    End Sub

    ''' <summary>
    ''' Relabels all fifteen auxiliary buttons from the row for the new page and shows only the
    ''' first numberOfActiveItems; the rest keep their filler text but are hidden. In four-wire
    ''' resistance mode at most the first eight buttons are shown on any page. The resistance page
    ''' then stops at 100kΩ instead of 1GΩ. An exception, such as buttons not yet created, is
    ''' reported and the loop stops where it failed.
    ''' </summary>
    Private Sub SetAuxMenuPage(ByVal newauxMenuPage As auxmenuPages)

        Dim I As Integer
        Dim auxmenuText(4, 14) As String


        '1Hz, 10Hz, 100Hz, 1kHz, 10kHz, 100kHz, 1MHz, 10MHz

        'auxline 1 
        auxmenuText(0, 0) = "J"
        auxmenuText(0, 1) = "K"
        auxmenuText(0, 2) = "T"
        auxmenuText(0, 3) = "R"
        auxmenuText(0, 4) = "S"

        auxmenuText(0, 5) = "B"
        auxmenuText(0, 6) = "N"
        auxmenuText(0, 7) = "E"
        auxmenuText(0, 8) = "L"
        auxmenuText(0, 9) = "U"
        auxmenuText(0, 10) = "C"

        auxmenuText(0, 11) = "-"
        auxmenuText(0, 12) = "-"
        auxmenuText(0, 13) = "-"
        auxmenuText(0, 14) = "-"

        auxmenuText(1, 0) = "1Hz"
        auxmenuText(1, 1) = "10Hz"
        auxmenuText(1, 2) = "100Hz"
        auxmenuText(1, 3) = "1kHz"
        auxmenuText(1, 4) = "10kHz"
        auxmenuText(1, 5) = "100kHz"
        auxmenuText(1, 6) = "1MHz"
        auxmenuText(1, 7) = "10MHz"

        auxmenuText(1, 8) = "-"
        auxmenuText(1, 9) = "-"
        auxmenuText(1, 10) = "-"
        auxmenuText(1, 11) = "-"
        auxmenuText(1, 12) = "-"
        auxmenuText(1, 13) = "-"
        auxmenuText(1, 14) = "-"

        auxmenuText(2, 0) = "0Ω"
        auxmenuText(2, 1) = "0.1Ω"
        auxmenuText(2, 2) = "1Ω"
        auxmenuText(2, 3) = "10Ω"
        auxmenuText(2, 4) = "100Ω"

        auxmenuText(2, 5) = "1kΩ"
        auxmenuText(2, 6) = "10kΩ"
        auxmenuText(2, 7) = "100kΩ"
        auxmenuText(2, 8) = "1MΩ"
        auxmenuText(2, 9) = "10MΩ"
        auxmenuText(2, 10) = "100MΩ"
        auxmenuText(2, 11) = "1GΩ"
        auxmenuText(2, 12) = "-"
        auxmenuText(2, 13) = "-"
        auxmenuText(2, 14) = "-"

        auxmenuText(3, 0) = "1nF"
        auxmenuText(3, 1) = "2nF"
        auxmenuText(3, 2) = "5nF"
        auxmenuText(3, 3) = "10nF"
        auxmenuText(3, 4) = "100nF"

        auxmenuText(3, 5) = "1uF"
        auxmenuText(3, 6) = "10uF"
        auxmenuText(3, 7) = "-"
        auxmenuText(3, 8) = "-"
        auxmenuText(3, 9) = "-"
        auxmenuText(3, 10) = "-"
        auxmenuText(3, 11) = "-"
        auxmenuText(3, 12) = "-"
        auxmenuText(3, 13) = "-"
        auxmenuText(3, 14) = "-"

        auxmenuText(4, 0) = "1mH"
        auxmenuText(4, 1) = "10mH"
        auxmenuText(4, 2) = "20mH"
        auxmenuText(4, 3) = "30mH"
        auxmenuText(4, 4) = "50mH"

        auxmenuText(4, 5) = "100mH"
        auxmenuText(4, 6) = "1H"
        auxmenuText(4, 7) = "10H"
        auxmenuText(4, 8) = ""
        auxmenuText(4, 9) = ""
        auxmenuText(4, 10) = ""
        auxmenuText(4, 11) = ""
        auxmenuText(4, 12) = ""
        auxmenuText(4, 13) = ""
        auxmenuText(4, 14) = ""

        ' These counts match the real entries in each row: 11 thermocouple types, 8 frequencies,
        ' 12 resistances, 7 capacitances and 8 inductances. The value 15 is only a fallback.
        Dim numberOfActiveItems As Integer

        auxmenuPage = newauxMenuPage
        If auxmenuPage = auxmenuPages.TC_menu Then
            numberOfActiveItems = 11
        ElseIf auxmenuPage = auxmenuPages.Freq_menu Then
            numberOfActiveItems = 8
        ElseIf auxmenuPage = auxmenuPages.Ohms_menu Then
            numberOfActiveItems = 12
        ElseIf auxmenuPage = auxmenuPages.Ind_menu Then
            numberOfActiveItems = 8
        ElseIf auxmenuPage = auxmenuPages.Caps_menu Then
            numberOfActiveItems = 7
        Else
            numberOfActiveItems = 15
        End If

        Try

            For I = 0 To auxmenuButtons.Length - 1
                ' The enum value is used directly as the row index, so auxmenuPages must stay in
                ' step with the row order of auxmenuText.
                auxmenuButtons(I).Text = auxmenuText(auxmenuPage, I)
                If I < numberOfActiveItems Then
                    If Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then
                        If I < 8 Then
                            auxmenuButtons(I).Visible = True
                        Else
                            auxmenuButtons(I).Visible = False
                        End If
                    Else
                        auxmenuButtons(I).Visible = True
                    End If
                Else
                    auxmenuButtons(I).Visible = False
                End If
                auxmenuButtons(I).Refresh()
            Next I
            ' A successful fill always makes panelAux visible. This is why the Freq soft-key
            ' branch hides it again straight after filling the frequency presets.
            panelAux.Visible = True

        Catch ex As Exception
            FormMessage.ShowMessage("Error loading aux menu descriptions.")
        End Try


    End Sub

    ''' <summary>
    ''' Discards whatever is in panelFunctions and creates five new soft keys, stacked vertically
    ''' using the Settings soft-key geometry. Colours come from the mono scheme or from Settings and
    ''' are fixed at creation.
    ''' </summary>
    Private Sub InitialiseMenu()

        Dim newButton As GradientFillButton

        panelFunctions.Controls.Clear()

        For I As Integer = 0 To menuButtons.Length - 1
            Dim buttonIndex As Integer
            newButton = New GradientFillButton(12)
            menuButtons(I) = newButton
            If Settings.UseMonoColours Then
                newButton.StartColor = Color.Gainsboro
                newButton.EndColor = Color.DarkGray
                newButton.ForeColor = Color.Black
            Else
                newButton.StartColor = Settings.buttonColour
                newButton.EndColor = Settings.buttonHighlightColour
                newButton.ForeColor = Settings.buttonTextColour
            End If
            buttonIndex = I
            newButton.Left = Settings.softkeyLeft
            newButton.Top = Settings.softkeyTop + (I * Settings.softkeyVerticalSpacing)
            newButton.Width = Settings.softkeyWidth
            newButton.Height = Settings.softkeyHeight
            AddHandler newButton.Click, Sub(sender As Object, e As EventArgs) MenuButton(buttonIndex)
            panelFunctions.Controls.Add(newButton)
        Next I

    End Sub

    ''' <summary>
    ''' Adds a fixed-position CONNECTION HELP button to the status panel, wired to ButtonHelp.
    ''' Unlike the soft keys, it takes the Settings colours even in the mono scheme.
    ''' </summary>
    Public Sub InitialiseHelpButton()

        Dim helpButton As GradientFillButton

        helpButton = New GradientFillButton(12)
        helpButton.StartColor = Settings.buttonColour
        helpButton.EndColor = Settings.buttonHighlightColour
        helpButton.ForeColor = Settings.buttonTextColour
        helpButton.Left = 503
        helpButton.Top = 5
        helpButton.Width = 140
        helpButton.Height = 50
        helpButton.Text = translate("CONNECTION HELP")
        AddHandler helpButton.Click, AddressOf ButtonHelp
        PanelStatus.Controls.Add(helpButton)

    End Sub

    ''' <summary>
    ''' Creates fifteen 80 by 70 buttons in rows of seven, 90 pixels apart horizontally and 80
    ''' vertically, starting 10 pixels in. Button 7 starts the second row at top 90, and button 14
    ''' alone starts a third row at top 170. Each button is also added to auxButtonList, so both
    ''' collections hold the same objects in the same order.
    ''' </summary>
    Private Sub InitialiseAuxMenu()

        Dim newButton As GradientFillButton
        panelAux.Controls.Clear()
        auxButtonList = New List(Of GradientFillButton)
        Dim left As Integer = 10
        Dim top As Integer = 0

        For I As Integer = 0 To auxmenuButtons.Length - 1
            Dim buttonIndex As Integer
            newButton = New GradientFillButton(12)
            auxmenuButtons(I) = newButton
            If I > 0 And I Mod 7 = 0 Then
                top = top + 1
                left = 10
            End If
            If Settings.UseMonoColours Then
                newButton.StartColor = Color.Gainsboro
                newButton.EndColor = Color.DarkGray
                newButton.ForeColor = Color.Black
            Else
                newButton.StartColor = Settings.buttonColour
                newButton.EndColor = Settings.buttonHighlightColour
                newButton.ForeColor = Settings.buttonTextColour
            End If
            buttonIndex = I
            newButton.Left = left
            newButton.Top = (top * 80) + 10
            newButton.Width = 80
            newButton.Height = 70
            AddHandler newButton.Click, Sub(sender As Object, e As EventArgs) MenuAuxButton(buttonIndex)
            panelAux.Controls.Add(newButton)
            auxButtonList.Add(newButton)
            left = left + 90
        Next I

    End Sub

#End Region

#Region " Soft Menu Selections "

    ''' <summary>
    ''' Handles a soft-key press; what each button number does depends on menuPage. Most actions
    ''' call one calibrator method and then UpdateNumberDisplay, which may switch menuPage to match
    ''' the new range. Returns True when a branch completes, and False after an exception, which is
    ''' reported in a message box.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean

        Dim tempCJCTemperature As Double
        Dim tempWithholdCoilSelection As Integer

        Try

            ' Home and AC share this branch. On AC the polarity action is skipped, and the key's
            ' label there is blank, so it is hidden anyway.
            If menuPage = menuPages.Home Or menuPage = menuPages.AC Then
                If button = 0 And Not menuPage = menuPages.AC Then 'extra function
                    calibrator.SetPolarity()
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    ' Range hold is toggled on the calibrator object, and the new state is
                    ' announced in a half-second auto-closing message.
                    calibrator.rangeHold = Not calibrator.rangeHold
                    UpdateNumberDisplay()
                    If calibrator.rangeHold Then
                        Call FormMessage.ShowAutoCloseMessage(translate("Range Hold selected"), 0.5, True, False)
                    Else
                        Call FormMessage.ShowAutoCloseMessage(translate("Range Hold cancelled"), 0.5, True, False)
                    End If

                ElseIf button = 2 Then
                    ' The visible NEG TO GND label stands in for the current state, because
                    ' UpdateNumberDisplay shows it exactly when state_neg_to_gnd is set. Pressing
                    ' the key sends the opposite state.
                    If Not LabelLowGND.Visible Then
                        calibrator.send_neg_gnd_command(True)
                    Else
                        calibrator.send_neg_gnd_command(False)
                    End If
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then
                    ' Before leaving this screen, the output is turned off if it is on and the
                    ' status is read again, so the display shows standby first. Key 3 opens
                    ' settings and key 4 opens function select; the same pattern repeats on the
                    ' other pages.
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode()
                    End If
                End If
            ElseIf menuPage = menuPages.Resistance Then
                ' Keys 0 to 2 pick the ohms mode. UpdateNumberDisplay then changes Labelmode and
                ' shows the auxiliary presets only for two-wire and four-wire.
                If button = 0 Then
                    calibrator.setOhmsMode(Calibrator.OhmsMode.TwoWire)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    calibrator.setOhmsMode(Calibrator.OhmsMode.FourWire)
                    UpdateNumberDisplay()
                ElseIf button = 2 Then
                    calibrator.setOhmsMode(Calibrator.OhmsMode.Simulated)
                    UpdateNumberDisplay()
                ElseIf button = 3 Then 'extra function
                    If Not LabelLowGND.Visible Then
                        calibrator.send_neg_gnd_command(True)
                    Else
                        calibrator.send_neg_gnd_command(False)
                    End If
                    UpdateNumberDisplay()
                ElseIf button = 4 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode()
                End If
            ElseIf menuPage = menuPages.Capacitance Then
                If button = 0 Then
                    calibrator.setCapsMode(Calibrator.CapsMode.Passive)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    calibrator.setCapsMode(Calibrator.CapsMode.Simulated)
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode()
                    End If
                End If
            ElseIf menuPage = menuPages.Inductance Then
                ' The RANGE UP and RANGE DOWN keys call incrementDigits on the main digits with +1
                ' or -1, instead of naming a range.
                If button = 0 Then
                    calibrator.incrementDigits(Calibrator.Digits.Main, +1)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    calibrator.incrementDigits(Calibrator.Digits.Main, -1)
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode()
                    End If
                End If

            ElseIf menuPage = menuPages.Thermocouple Then
                ' Key 0 selects automatic cold junction (0 is passed as the temperature along with
                ' the auto flag). Key 1 opens the manual entry page and its panel. Key 3 is the TC
                ' MEASURE key and selects range 134. Key 4 opens function select with adapters
                ' shown.
                If button = 0 Then
                    calibrator.send_thermocouple_cj_command(True, 0)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    SetMenuPage(menuPages.ManualCJC)
                    PanelMCJ.Visible = True
                ElseIf button = 3 Then
                    calibrator.set_range(134)
                    UpdateNumberDisplay()
                ElseIf button = 4 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode(True)
                End If
            ElseIf menuPage = menuPages.ManualCJC Then
                ' SET parses the typed temperature from LabelMCJ. A value outside Thermocouple's
                ' limits shows an error and keeps the panel open. Text that does not parse is
                ' swallowed by the empty Catch and also leaves the panel open.
                If button = 3 Then
                    Try
                        tempCJCTemperature = Double.Parse(LabelMCJ.Text)
                        If Thermocouple.isCJTemperatureValid(tempCJCTemperature) Then
                            calibrator.send_thermocouple_cj_command(False, tempCJCTemperature)
                            PanelMCJ.Visible = False
                            UpdateNumberDisplay()
                        Else
                            FormMessage.ShowMessage(translate("Invalid Cold Junction Temperature"))
                        End If
                    Catch
                    End Try
                ElseIf button = 4 Then
                    PanelMCJ.Visible = False
                    SetMenuPage(menuPages.Thermocouple)
                End If

            ElseIf menuPage = menuPages.PRT Then
                If button = 0 Then
                    calibrator.setPRTMode(Calibrator.PRTMode.Passive)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    calibrator.setPRTMode(Calibrator.PRTMode.Simulated)
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode()
                    End If
                End If
            ElseIf menuPage = menuPages.RPM Then
                ' The value sent is the key label minus its last four characters, so "10000 RPM"
                ' sends "10000".
                If button = 0 Or button = 1 Or button = 2 Then
                    calibrator.setValue(Mid(menuButtons(button).Text, 1, Len(menuButtons(button).Text) - 4), True, False)
                    UpdateNumberDisplay()
                ElseIf button = 3 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_settings_mode()
                ElseIf button = 4 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode()
                End If
            ElseIf menuPage = menuPages.Freq Then
                ' Filling the frequency presets makes panelAux visible, so it is hidden straight
                ' away. Key 0 sets 1000Hz and key 1 sets the 10MHz reference.
                SetAuxMenuPage(auxmenuPages.Freq_menu)
                panelAux.Visible = False
                If button = 0 Then
                    calibrator.setValue("1000Hz", True, False)
                    panelAux.Visible = False
                    UpdateNumberDisplay()

                ElseIf button = 1 Then
                    calibrator.setValue("10MHz", True, False)
                    UpdateNumberDisplay()

                ElseIf button = 4 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode()
                    End If
                End If
            ElseIf menuPage = menuPages.PWM Then
                ' These keys only move editing focus, between the main digits (PERCENTAGE) and the
                ' frequency digits (FREQUENCY); UpdateNumberDisplay then moves the highlight.
                panelAux.Visible = False
                If button = 0 Then
                    controlWithFocus = labelMainDigits
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    controlWithFocus = labelFreqDigits
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode()
                    End If
                End If
            ElseIf menuPage = menuPages.EA002_COIL Then
                ' The current turn count is saved so that a refused choice can be undone. For the
                ' 2 and 10 turn keys, the main value divided by the turns must not exceed 30. With
                ' a main value of 100, 2 turns gives 50 and is refused, restoring coil_turns; 10
                ' turns gives 10 and is accepted. The 50 turn key has no check. After a change,
                ' the current main digits string is passed to setValue again.
                tempWithholdCoilSelection = coil_turns
                panelAux.Visible = False
                If button = 0 Then
                    coil_turns = 2
                    If (calibrator.DigitsValue(Calibrator.Digits.Main) / coil_turns) > 30 Then
                        FormMessage.ShowAutoCloseMessage(translate("Output not available using 2 turn coil"), 2, True, False)
                        coil_turns = tempWithholdCoilSelection
                    Else
                        calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                        UpdateNumberDisplay()
                    End If
                ElseIf button = 1 Then
                    coil_turns = 10
                    If (calibrator.DigitsValue(Calibrator.Digits.Main) / coil_turns) > 30 Then
                        FormMessage.ShowAutoCloseMessage(translate("Output not available using 10 turn coil"), 2, True, False)
                        coil_turns = tempWithholdCoilSelection
                    Else
                        calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                        UpdateNumberDisplay()
                    End If
                ElseIf button = 2 Then
                    coil_turns = 50
                    calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then
                    ' Leaving for settings or function select sets coil_turns to 0. This stops
                    ' UpdateNumberDisplay from choosing the coil page or showing the TURN COIL
                    ' label.
                    coil_turns = 0
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode()
                    End If
                End If
            ElseIf menuPage = menuPages.Remote Then
                ' LOCAL is the only key on the Remote page. Clearing remoteMode lets the next
                ' refresh choose the normal page for the range.
                If button = 4 Then
                    calibrator.remoteMode = False
                    UpdateNumberDisplay()
                End If
            End If

            ' Only reached when no exception was thrown, so a False result means the press failed
            ' and was reported.
            MenuButton = True

        Catch ex As Exception
            FormMessage.ShowMessage("A problem occurred whilst processing menu button events [MainForm]")
        End Try

    End Function

    ''' <summary>
    ''' Acts on the pressed button's own label. On the thermocouple page the text is the type
    ''' letter, which is stored and sent to the calibrator. On the value pages the text, such as
    ''' "10kΩ" or "1MHz", is passed to setValue unchanged. On every page, the pressed button is then
    ''' drawn in the highlight colour (yellow, or black in mono) and the other fourteen in the
    ''' normal colour.
    ''' </summary>
    Private Function MenuAuxButton(ByVal button As Integer) As Boolean


        If auxmenuPage = auxmenuPages.TC_menu Then
            Try
                calibrator.thermocouple_type = auxmenuButtons(button).Text
                calibrator.send_thermocouple_type_command(auxmenuButtons(button).Text, True)
                UpdateNumberDisplay()
            Catch
                FormMessage.ShowMessage("T/C Type Menu Setup Error.")
            End Try
        ElseIf auxmenuPage = auxmenuPages.Freq_menu Or auxmenuPage = auxmenuPages.Ohms_menu Or auxmenuPage = auxmenuPages.Ind_menu Or auxmenuPage = auxmenuPages.Caps_menu Then
            calibrator.setValue(auxmenuButtons(button).Text, True, False)
            UpdateNumberDisplay()
        End If

        ' The bound 14 matches the fifteen-element auxmenuButtons array; changing the button count
        ' means changing this bound as well.
        For I As Integer = 0 To 14
            If Not I = button Then
                If Settings.UseMonoColours Then
                    auxmenuButtons(I).ForeColor = Color.DarkGray
                Else
                    auxmenuButtons(I).ForeColor = Color.White
                End If
            Else
                If Settings.UseMonoColours Then
                    auxmenuButtons(I).ForeColor = Color.Black
                Else
                    auxmenuButtons(I).ForeColor = Color.Yellow
                End If
            End If
        Next I

    End Function

#End Region

#Region " Display Update "

    ''' <summary>
    ''' Called after every action, from the timers and when a child form closes. Power mode, scope
    ''' ranges, adapter or TC-measure ranges and PWM ranges are handed to their own forms. Otherwise
    ''' it rebuilds the digit text boxes with a one-character highlight and highlights the auxiliary
    ''' button for the range. It also sets the range, mode, status and deviation labels, picks the
    ''' soft-key and auxiliary pages and shows the selection arrows.
    ''' </summary>
    Public Sub UpdateNumberDisplay()

        Dim decimalPlacesToShow As Decimal
        Dim A As Integer
        Dim count As Integer
        Dim format As String


        Try

            ' Each hand-over passes initiated_by_remote as True, so the calibrator is not told to
            ' change mode again and only the form is opened.
            If Settings.Calibrator_Mode = Settings.CalibratorMode.Power Then
                start_power_mode(True, False)

            ElseIf CalibratorLimits.isScopeRange(calibrator.Range) Then
                start_scope_mode(True)

            ElseIf calibrator.adapterMode <> CalibratorLimits.AdapterModes.none Or CalibratorLimits.isTCMeasureRange(calibrator.Range) Then
                start_adapter_mode(True)

            ElseIf CalibratorLimits.isPWMRange(calibrator.Range) Then
                start_pwm_mode(True)

            Else 'standard display mode


                Try
                    ' An & in the DigitsString result marks the editing digit. The marker is cut
                    ' out and its position becomes the text box selection. Example: "12.3&45V"
                    ' gives cursor 5, text "12.345V" and SelectionStart 4, which highlights the 4
                    ' that followed the marker. With no marker the string is shown unchanged and
                    ' nothing is selected.
                    If Not calibrator.Range = 96 Then
                        mainDigitsText = calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits))
                        mainDigitsCursor = InStr(calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits)), "&")
                        If mainDigitsCursor > 0 Then
                            mainDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits)), mainDigitsCursor - 1)
                            mainDigitsText = mainDigitsText & Mid(calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits)), mainDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits))))
                        Else
                            mainDigitsText = calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits))
                        End If
                        TextBoxMainDigits.SelectionLength = 0
                        TextBoxMainDigits.Text = mainDigitsText
                        If mainDigitsCursor > 0 Then
                            TextBoxMainDigits.SelectionStart = mainDigitsCursor - 1
                            TextBoxMainDigits.SelectionLength = 1
                        End If
                    Else
                        ' For range 96, the main value is rebuilt from MainDigits.number as Hz,
                        ' kHz or MHz, and labelMainDigits gets the raw string. count is the number
                        ' of characters after the & (the whole length when there is none). The
                        ' highlight is later placed count characters from the end of the new text,
                        ' so count is increased wherever the new text adds characters on the
                        ' right.
                        mainDigitsText = calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits))
                        labelMainDigits.Text = calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits))
                        mainDigitsCursor = InStr(calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits)), "&")
                        A = 0
                        count = 0
                        For A = Len(mainDigitsText) To 1 Step -1
                            If Mid(mainDigitsText, A, 1) = "&" Then
                                Exit For
                            Else
                                count = count + 1
                            End If
                        Next


                        If mainDigitsCursor > 0 Then
                            mainDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits)), mainDigitsCursor - 1)
                            mainDigitsText = mainDigitsText & Mid(calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits)), mainDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits))))
                        Else
                            mainDigitsText = calibrator.DigitsString(Calibrator.Digits.Main, (controlWithFocus Is labelMainDigits))
                        End If

                        ' Below 1000 the value is shown as whole Hz, padded so the number of
                        ' digits reaches the cursor. A count below 6 gives three digits, 6 gives
                        ' four, 7 gives five, 8 gives six and 9 gives seven. Example: 5 with count
                        ' 7 shows as "00005Hz".
                        If calibrator.MainDigits.number < 1000 Then
                            Dim zeroes As String = "000"

                            Select Case count
                                Case Is < 6
                                    zeroes = "000"
                                Case 6
                                    zeroes = "0000"
                                Case 7
                                    zeroes = "00000"
                                Case 8
                                    zeroes = "000000"
                                Case 9
                                    zeroes = "0000000"
                                Case Else
                            End Select
                            Select Case calibrator.MainDigits.number
                                Case Is < 1000
                                    If count < 6 Then
                                        zeroes = "000"
                                    End If
                                Case Is < 10000
                                    If count < 7 Then
                                        zeroes = "0000"
                                    End If
                                Case Is < 100000
                                    If count < 11 Then
                                        zeroes = "00000"
                                    End If
                                Case Else

                            End Select
                            mainDigitsText = calibrator.MainDigits.number.ToString(zeroes) & "Hz"
                        ElseIf calibrator.MainDigits.number < 1000000 Then
                            Dim zeroes As String = "0000.000"
                            count = count + 1
                            If count >= 7 Then
                                count = count + 1
                            End If

                            Select Case count
                                Case Is < 9
                                    zeroes = "0.000"
                                Case 9
                                    zeroes = "00.000"
                                Case 10
                                    zeroes = "000.000"
                                Case 11
                                    zeroes = "0000.000"
                                Case Else
                            End Select

                            ' The integer width is first taken from count and then set by the
                            ' value's size when count is small. Example: 12345 with count 8 first
                            ' gets "0.000", then "00.000" because it is under 100000, giving
                            ' "12.345kHz".
                            Select Case calibrator.MainDigits.number
                                Case Is < 10000
                                    If count < 9 Then
                                        zeroes = "0.000"
                                    End If
                                Case Is < 100000
                                    If count < 10 Then
                                        zeroes = "00.000"
                                    End If
                                Case Is < 1000000
                                    If count < 11 Then
                                        zeroes = "000.000"
                                    End If
                                Case Else

                            End Select

                            mainDigitsText = (calibrator.MainDigits.number / 1000).ToString(zeroes) & "kHz"

                        Else
                            ' At 1 MHz and above the text is always six decimals of MHz. count
                            ' gains one for the extra unit letter, and one more from ten
                            ' characters from the end onward, where the decimal point sits in
                            ' "1.000000MHz".
                            mainDigitsText = (calibrator.MainDigits.number / 1000000).ToString("0.000000") & "MHz"
                            count = count + 1
                            If count >= 10 Then
                                count = count + 1
                            End If
                        End If

                        TextBoxMainDigits.SelectionLength = 0
                        TextBoxMainDigits.Text = mainDigitsText
                        ' The start position is set only when the main digits have focus. At 10
                        ' MHz and above no character is selected, because SelectionLength stays 0.
                        If controlWithFocus Is labelMainDigits Then
                            TextBoxMainDigits.SelectionStart = Len(TextBoxMainDigits.Text) - count
                            If calibrator.MainDigits.number < 10000000 Then
                                TextBoxMainDigits.SelectionLength = 1
                            End If
                        End If


                    End If
                Catch ex As Exception
                    FormMessage.ShowMessage("Error displaying main digits cursor")
                End Try


                Try
                    ' Uses the same marker handling as the main digits; "DC" or an empty string is
                    ' shown as it is, with no highlight. Because count is the number of characters
                    ' after the marker, Len minus count on the stripped text is the index of the
                    ' character that followed it. Example: "1&00Hz" gives count 4, text "100Hz"
                    ' and SelectionStart 1.
                    freqDigitsText = calibrator.DigitsString(Calibrator.Digits.Frequency, (controlWithFocus Is labelFreqDigits))
                    labelFreqDigits.Text = calibrator.DigitsString(Calibrator.Digits.Frequency, (controlWithFocus Is labelFreqDigits))
                    If Not (freqDigitsText = "DC") And Not (freqDigitsText = "") Then
                        freqDigitsCursor = InStr(calibrator.DigitsString(Calibrator.Digits.Frequency, (controlWithFocus Is labelFreqDigits)), "&")

                        A = 0
                        count = 0
                        For A = Len(freqDigitsText) To 1 Step -1
                            If Mid(freqDigitsText, A, 1) = "&" Then
                                Exit For
                            Else
                                count = count + 1
                            End If
                        Next

                        If freqDigitsCursor > 0 Then
                            freqDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.Digits.Frequency, (controlWithFocus Is labelFreqDigits)), freqDigitsCursor - 1)
                            freqDigitsText = freqDigitsText & Mid(calibrator.DigitsString(Calibrator.Digits.Frequency, (controlWithFocus Is labelFreqDigits)), freqDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.Digits.Frequency, (controlWithFocus Is labelFreqDigits))))
                        Else
                            freqDigitsText = calibrator.DigitsString(Calibrator.Digits.Frequency, (controlWithFocus Is labelFreqDigits))
                        End If
                        ' Below 1000 the stripped string is kept as it is, so count needs no
                        ' change. The kHz and MHz branches below follow the same widths and count
                        ' rules as the main digits.
                        If calibrator.FrequencyDigits.number < 1000 Then

                        ElseIf calibrator.FrequencyDigits.number < 1000000 Then

                            Dim zeroes As String = "0000.000"
                            count = count + 1
                            If count >= 7 Then
                                count = count + 1
                            End If

                            Select Case count
                                Case Is < 9
                                    zeroes = "0.000"
                                Case 9
                                    zeroes = "00.000"
                                Case 10
                                    zeroes = "000.000"
                                Case 11
                                    zeroes = "0000.000"
                                Case Else
                            End Select

                            Select Case calibrator.FrequencyDigits.number
                                Case Is < 10000
                                    If count < 9 Then
                                        zeroes = "0.000"
                                    End If
                                Case Is < 100000
                                    If count < 10 Then
                                        zeroes = "00.000"
                                    End If
                                Case Is < 1000000
                                    If count < 11 Then
                                        zeroes = "000.000"
                                    End If
                                Case Else

                            End Select

                            freqDigitsText = (calibrator.FrequencyDigits.number / 1000).ToString(zeroes) & "kHz"

                        Else
                            freqDigitsText = (calibrator.FrequencyDigits.number / 1000000).ToString("0.000000") & "MHz"
                            count = count + 1
                            If count >= 10 Then
                                count = count + 1
                            End If
                        End If
                        TextBoxFreqDigits.SelectionLength = 0
                        TextBoxFreqDigits.Text = freqDigitsText
                        If controlWithFocus Is labelFreqDigits Then
                            TextBoxFreqDigits.SelectionStart = Len(TextBoxFreqDigits.Text) - count
                            TextBoxFreqDigits.SelectionLength = 1
                        End If
                    Else
                        TextBoxFreqDigits.Text = freqDigitsText
                    End If

                Catch ex As Exception
                    FormMessage.ShowMessage("Error displaying frequency digits cursor")
                End Try

                Try
                    ' On two-wire and four-wire resistance ranges, the auxiliary button for the
                    ' range is highlighted at index Range minus 41, so range 43 highlights button
                    ' 2. An index outside the list throws, and the empty Catch leaves every button
                    ' in the normal colour.
                    If CalibratorLimits.isResistanceRange(calibrator.Range) And Not Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated Then
                        For Each aux_button As GradientFillButton In auxButtonList
                            If Settings.UseMonoColours Then
                                aux_button.ForeColor = Color.DarkGray
                            Else
                                aux_button.ForeColor = Color.White
                            End If
                        Next
                        If Settings.UseMonoColours Then
                            auxButtonList.Item(calibrator.Range - 41).ForeColor = Color.Black
                        Else
                            auxButtonList.Item(calibrator.Range - 41).ForeColor = Color.Yellow
                        End If
                    End If
                Catch ex As Exception
                End Try

                Try
                    ' Passive capacitance uses the same highlighting with index Range minus 61.
                    If CalibratorLimits.isCapacitanceRange(calibrator.Range) And Not Calibrator.caps_Mode = Calibrator.CapsMode.Simulated Then
                        For Each aux_button As GradientFillButton In auxButtonList
                            If Settings.UseMonoColours Then
                                aux_button.ForeColor = Color.DarkGray
                            Else
                                aux_button.ForeColor = Color.White
                            End If
                        Next
                        If Settings.UseMonoColours Then
                            auxButtonList.Item(calibrator.Range - 61).ForeColor = Color.Black
                        Else
                            auxButtonList.Item(calibrator.Range - 61).ForeColor = Color.Yellow
                        End If
                    End If
                Catch ex As Exception
                End Try

                Try
                    ' Inductance has no mode condition, so its highlight always follows the range,
                    ' at index Range minus 76.
                    If CalibratorLimits.isInductanceRange(calibrator.Range) Then
                        For Each aux_button As GradientFillButton In auxButtonList
                            If Settings.UseMonoColours Then
                                aux_button.ForeColor = Color.DarkGray
                            Else
                                aux_button.ForeColor = Color.White
                            End If
                        Next
                        If Settings.UseMonoColours Then
                            auxButtonList.Item(calibrator.Range - 76).ForeColor = Color.Black
                        Else
                            auxButtonList.Item(calibrator.Range - 76).ForeColor = Color.Yellow
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' Thermocouple ranges show the type's temperature limits after the range name. In
                ' Fahrenheit mode the limits are converted with CtoF and joined by a colon instead
                ' of a bullet.
                If CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
                    If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                        labelRange.Text =
                            CalibratorLimits.rangeName(calibrator.Range, False) & " • " &
                            translate("Min") & "=" & Thermocouple.MinTemperatureForType(calibrator.thermocouple_type, CalibratorLimits.unitForRange(calibrator.Range)).ToString & "°C • " &
                            translate("Max") & "=" & Thermocouple.MaxTemperatureForType(calibrator.thermocouple_type, CalibratorLimits.unitForRange(calibrator.Range)).ToString & "°C"
                    Else
                        labelRange.Text =
                            CalibratorLimits.rangeName(calibrator.Range, False) & " • " &
                            translate("Min") & "=" & Thermocouple.CtoF(Thermocouple.MinTemperatureForType(calibrator.thermocouple_type, CalibratorLimits.unitForRange(calibrator.Range))).ToString & "°F : " &
                            translate("Max") & "=" & Thermocouple.CtoF(Thermocouple.MaxTemperatureForType(calibrator.thermocouple_type, CalibratorLimits.unitForRange(calibrator.Range))).ToString & "°F"
                    End If
                Else
                    labelRange.Text = CalibratorLimits.rangeName(calibrator.Range, Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated)
                End If

                If calibrator.stateOutputOn Then
                    labelOutputState.Text = translate("OUTPUT ON")
                    labelOutputState.BackColor = Color.Green
                Else
                    labelOutputState.Text = translate("STANDBY")
                    labelOutputState.BackColor = Color.Red
                End If

                If Calibrator.volts_mode = Calibrator.VoltsMode.FourWire Then
                    labelVoltMode.Visible = True
                Else
                    labelVoltMode.Visible = False
                End If

                ' These checks run in order and later ones overwrite the text, so when several
                ' conditions hold the last one wins. The order of precedence is input error, then
                ' compliance or overload, then over temperature, then voltage on terminals, then
                ' the timeouts.
                If calibrator.stateHVTimeout Or calibrator.stateCurrentTimeout Then
                    If calibrator.stateHVTimeout Then
                        LabelOutputEvent.Text = translate("VOLTAGE TIMEOUT")
                    Else
                        LabelOutputEvent.Text = translate("CURRENT TIMEOUT")
                    End If
                End If
                If calibrator.stateIguard Then
                    LabelOutputEvent.Text = translate("VOLTAGE ON TERMINALS")
                End If
                If calibrator.stateOverTemp Then
                    LabelOutputEvent.Text = translate("OVER TEMPERATURE")
                End If
                If calibrator.stateOverComp Or calibrator.stateOverLoad Then
                    If calibrator.stateOverComp Then
                        LabelOutputEvent.Text = translate("OVER COMPLIANCE")
                    Else
                        LabelOutputEvent.Text = translate("VOLTAGE OVERLOAD")
                    End If
                End If
                If calibrator.stateInputError Then
                    LabelOutputEvent.Text = translate("MIN/MAX RANGE")
                End If

                ' The HV picture needs the output on, a voltage range and a main value beyond 40
                ' in either direction: -50 shows it, and exactly 40 does not.
                If calibrator.stateOutputOn And CalibratorLimits.isVoltageRange(calibrator.Range) Then
                    If Math.Abs(calibrator.DigitsValue(Calibrator.Digits.Main)) > CDec(40) Then
                        pictureHV.Visible = True
                    Else
                        pictureHV.Visible = False
                    End If
                Else
                    pictureHV.Visible = False
                End If
                ' The error picture and the event label are shown together when any of these eight
                ' state flags is set.
                If calibrator.stateOutputError Or calibrator.stateHVTimeout Or calibrator.stateIguard Or calibrator.stateOverTemp Or calibrator.stateCurrentTimeout Or calibrator.stateOverComp Or calibrator.stateOverLoad Or calibrator.stateInputError Then
                    pictureOutputError.Visible = True
                    LabelOutputEvent.Visible = True
                Else
                    pictureOutputError.Visible = False
                    LabelOutputEvent.Visible = False
                End If
                If calibrator.rangeHold Then
                    LabelRangeHold.Visible = True
                Else
                    LabelRangeHold.Visible = False
                End If
                ' Last_Low_To_GND_State on the calibrator is kept in step with the label on every
                ' refresh, so both always agree with state_neg_to_gnd.
                If calibrator.state_neg_to_gnd Then
                    calibrator.Last_Low_To_GND_State = True
                    LabelLowGND.Visible = True
                Else
                    calibrator.Last_Low_To_GND_State = False
                    LabelLowGND.Visible = False
                End If

                ' Labelmode is hidden first, and each block below may show it again. Later blocks
                ' win, so a coil selection replaces earlier mode text. Text is only assigned when
                ' it differs from what is shown.
                If Labelmode.Visible Then
                    Labelmode.Visible = False
                End If

                If CalibratorLimits.isResistanceRange(calibrator.Range) Then
                    If Not Labelmode.Visible Then
                        Labelmode.Visible = True
                    End If
                    If Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated Then
                        If Not Labelmode.Text = translate("SIMULATED MODE ") Then
                            Labelmode.Text = translate("SIMULATED MODE ")
                        End If
                    ElseIf Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then
                        If Not Labelmode.Text = translate("4-WIRE MODE ") Then
                            Labelmode.Text = translate("4-WIRE MODE ")
                        End If
                    ElseIf Calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire Then
                        If Not Labelmode.Text = translate("2-WIRE MODE ") Then
                            Labelmode.Text = translate("2-WIRE MODE ")
                        End If
                    End If
                End If

                If CalibratorLimits.isPRTRange(calibrator.Range) Then
                    If Not Labelmode.Visible Then
                        Labelmode.Visible = True
                    End If
                    If calibrator.PRT_Mode = Calibrator.PRTMode.Simulated Then
                        If Not Labelmode.Text = translate("SIMULATED MODE ") Then
                            Labelmode.Text = translate("SIMULATED MODE ")
                        End If
                    Else
                        If Not Labelmode.Text = translate("4-WIRE MODE ") Then
                            Labelmode.Text = translate("4-WIRE MODE ")
                        End If
                    End If
                End If

                If CalibratorLimits.isCapacitanceRange(calibrator.Range) Then
                    If Not Labelmode.Visible Then
                        Labelmode.Visible = True
                    End If
                    If Calibrator.caps_Mode = Calibrator.CapsMode.Simulated Then
                        If Not Labelmode.Text = translate("SIMULATED MODE") & " "c Then
                            Labelmode.Text = translate("SIMULATED MODE") & " "c
                        End If
                    Else
                        If Not Labelmode.Text = translate("PASSIVE MODE") & " "c Then
                            Labelmode.Text = translate("PASSIVE MODE") & " "c
                        End If
                    End If
                End If

                If CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
                    If Not Labelmode.Visible Then
                        Labelmode.Visible = True
                    End If
                    ' Builds text such as "TYPE K • AUTO CJ = +23.5°C" and shows it upper-cased.
                    ' Non-negative temperatures get an explicit plus sign; negative ones keep
                    ' their minus.
                    format = translate("TYPE") & " " & calibrator.thermocouple_type & " • "
                    If calibrator.thermocouple_auto_cj Then
                        format = format & translate("AUTO CJ")
                    Else
                        format = format & translate("MANUAL CJ")
                    End If
                    If calibrator.thermocouple_cj_temp >= 0 Then
                        format = format & " = " & Strings.Format(calibrator.thermocouple_cj_temp, "+#0.0")
                    Else
                        format = format & " = " & Strings.Format(calibrator.thermocouple_cj_temp, "#0.0")
                    End If

                    If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                        format = format & "°C"
                    Else
                        format = format & "°F"
                    End If
                    If Not Labelmode.Text = UCase(format) Then
                        Labelmode.Text = UCase(format)
                    End If
                End If

                If coil_turns > 0 Then
                    If Not Labelmode.Visible Then
                        Labelmode.Visible = True
                    End If
                    If Not Labelmode.Text = coil_turns.ToString & " " & translate("TURN COIL SELECTED") & " "c Then
                        Labelmode.Text = coil_turns.ToString & " " & translate("TURN COIL SELECTED") & " "c
                    End If
                End If

                Try
                    ' Deviation is shown only with a non-zero reference, the ShowDeviation setting
                    ' and a voltage or current range. The reference is divided by the range's
                    ' prefix scale factor and printed to three decimals with the prefix and unit.
                    ' If the factor were 0.001, a reference of 0.0015 would show as 1.500. Any
                    ' exception is ignored, and the panel keeps its previous state.
                    If Not calibrator.MainReferenceValue = 0 And Settings.ShowDeviation And (CalibratorLimits.isVoltageRange(calibrator.Range) Or CalibratorLimits.isCurrentRange(calibrator.Range)) Then
                        decimalPlacesToShow = calibrator.MainReferenceValue / Formatting.prefixScaleFactor(CalibratorLimits.prefixForCommand(calibrator.Range))
                        LabelRefVal.Text = decimalPlacesToShow.ToString("F3") & Formatting.prefixString(CalibratorLimits.prefixForDisplay(calibrator.Range)) & CalibratorLimits.units(CalibratorLimits.unitForRange(calibrator.Range))
                        LabelDevVal.Text = calibrator.DeviationFromReference()
                        PanelDeviation.Visible = True
                    Else
                        PanelDeviation.Visible = False
                    End If
                Catch
                End Try

                ' panelAux is hidden unless the range uses it. SetAuxMenuPage further down shows
                ' it again for the pages it fills, inductance among them.
                If Not CalibratorLimits.isThermocoupleRange(calibrator.Range) And Not CalibratorLimits.isFrequencyRange(calibrator.Range) _
                And Not (CalibratorLimits.isResistanceRange(calibrator.Range) And Calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire) _
                And Not (CalibratorLimits.isResistanceRange(calibrator.Range) And Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire) _
                And Not (CalibratorLimits.isCapacitanceRange(calibrator.Range) And Calibrator.caps_Mode = Calibrator.CapsMode.Passive) _
                And Not CalibratorLimits.isFrequencyRange(calibrator.Range) Then
                    panelAux.Visible = False
                End If

                ' Outside remote mode, the soft-key page follows the range. AC is chosen only when
                ' no coil is selected, so an AC range with coil_turns 10 falls through the other
                ' tests to the coil page. Pages are rebuilt only when they change, but the
                ' auxiliary pages are refilled on each refresh for the ranges that use them.
                If Not calibrator.remoteMode Then
                    If CalibratorLimits.isACRange(calibrator.Range) And coil_turns = 0 Then
                        If Not Me.menuPage = menuPages.AC Then
                            SetMenuPage(menuPages.AC)
                        End If
                    ElseIf CalibratorLimits.isResistanceRange(calibrator.Range) Then
                        If Not menuPage = menuPages.Resistance Then
                            SetMenuPage(menuPages.Resistance)
                        End If
                        If Calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire Or Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then
                            SetAuxMenuPage(auxmenuPages.Ohms_menu)
                        End If
                    ElseIf CalibratorLimits.isCapacitanceRange(calibrator.Range) Then
                        If Not menuPage = menuPages.Capacitance Then
                            SetMenuPage(menuPages.Capacitance)
                        End If
                        If Calibrator.caps_Mode = Calibrator.CapsMode.Passive Then
                            SetAuxMenuPage(auxmenuPages.Caps_menu)
                        End If
                    ElseIf CalibratorLimits.isInductanceRange(calibrator.Range) Then
                        If Not menuPage = menuPages.Inductance Then
                            SetMenuPage(menuPages.Inductance)
                        End If
                        SetAuxMenuPage(auxmenuPages.Ind_menu)

                    ElseIf CalibratorLimits.isFrequencyRange(calibrator.Range) Then 'frequency setup
                        If Not menuPage = menuPages.Freq Then
                            SetMenuPage(menuPages.Freq)
                        End If
                        SetAuxMenuPage(auxmenuPages.Freq_menu)
                    ElseIf CalibratorLimits.isPRTRange(calibrator.Range) Then
                        If Not menuPage = menuPages.PRT Then
                            SetMenuPage(menuPages.PRT)
                        End If
                    ElseIf CalibratorLimits.isPWMRange(calibrator.Range) Then
                        If Not menuPage = menuPages.PWM Then
                            SetMenuPage(menuPages.PWM)
                        End If
                    ElseIf CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
                        If Not menuPage = menuPages.Thermocouple Then
                            SetMenuPage(menuPages.Thermocouple)
                        End If
                        SetAuxMenuPage(auxmenuPages.TC_menu)
                    ElseIf CalibratorLimits.isRPMRange(calibrator.Range) Then
                        If Not menuPage = menuPages.RPM Then
                            SetMenuPage(menuPages.RPM)
                        End If
                    ElseIf coil_turns > 0 Then
                        If Not menuPage = menuPages.EA002_COIL Then
                            SetMenuPage(menuPages.EA002_COIL)
                        End If
                        panelAux.Visible = False
                    Else
                        If Not menuPage = menuPages.Home Then
                            SetMenuPage(menuPages.Home)
                        End If
                    End If


                    ' The debug panel follows debug_mode. When it is on, the calibrator writes its
                    ' debug data into ListBoxDebug, with the serial and comments check box states
                    ' passed along.
                    If Not PanelDebug.Visible = debug_mode Then
                        PanelDebug.Visible = debug_mode
                    End If

                    If debug_mode Then
                        calibrator.DisplayDebugData(ListBoxDebug, CheckSerial.Checked, CheckComments.Checked)
                    End If

                Else

                    'setup local menu buttons

                    If Not menuPage = menuPages.Remote Then
                        ' In remote mode only the Remote page is offered, whose single LOCAL key
                        ' clears remoteMode.
                        SetMenuPage(menuPages.Remote)
                    End If
                End If
                LabelRemote.Visible = calibrator.remoteMode

                ' AC and PWM ranges have two editable values, so both selection arrows are shown
                ' and the focused one is highlighted. Other ranges lose the frequency arrows, and
                ' focus returns to the main digits. The main arrow is shown only on the voltage,
                ' current, frequency, active and PWM ranges listed below.
                If CalibratorLimits.isACRange(calibrator.Range) Or CalibratorLimits.isPWMRange(calibrator.Range) Then
                    PBMain_Desel.Visible = True
                    PBFreq_Desel.Visible = True

                    If controlWithFocus Is labelMainDigits Then
                        PBMain_Sel.Visible = True
                        PBFreq_Sel.Visible = False
                    Else
                        PBMain_Sel.Visible = False
                        PBFreq_Sel.Visible = True
                    End If
                Else
                    PBFreq_Sel.Visible = False
                    PBFreq_Desel.Visible = False
                    If controlWithFocus Is labelFreqDigits Then
                        controlWithFocus = labelMainDigits
                    End If

                    If CalibratorLimits.isVoltageRange(calibrator.Range) Or _
                     CalibratorLimits.isCurrentRange(calibrator.Range) Or _
                     CalibratorLimits.isFrequencyRange(calibrator.Range) Or _
                     CalibratorLimits.isActiveResistanceRange(calibrator.Range) Or _
                     CalibratorLimits.isActiveCapacitanceRange(calibrator.Range) Or _
                     CalibratorLimits.isActivePRTRange(calibrator.Range) Or _
                     CalibratorLimits.isPWMRange(calibrator.Range) Then
                        PBMain_Sel.Visible = True
                    Else
                        PBMain_Sel.Visible = False
                        PBMain_Desel.Visible = False
                    End If
                End If

            End If

        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred while updating the display") & vbCr & vbCr & "Click OK to continue.")
        End Try

    End Sub

#End Region

#Region " Serial Communication "

    Private Sub start_multimeter_mode()

        Try

        Catch ex As Exception
            If show_exceptions Then
                FormMessage.ShowMessage(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Every child form receives this through RunOnClose. It turns serial listening back on,
    ''' refreshes the screen unless in remote mode, and runs any function code left in
    ''' selected_function; start_function_mode resets that code to -1. Returns True, or the default
    ''' False after a reported exception.
    ''' </summary>
    Public Function ResumeWhenOtherFormCloses() As Boolean
        Try
            Refresh()
            Me.listenToSerialInput = True
            If Not calibrator.remoteMode Then
                UpdateNumberDisplay()
            End If
            If selected_function <> -1 Then
                start_function_mode()
            End If
            Return True
        Catch ex As Exception
            FormMessage.ShowMessage("A problem occurred whilst processing function selection [MainForm]")
        End Try

    End Function

    ''' <summary>
    ''' The settings form receives this through RunOnQuit, so quitting there closes this screen too.
    ''' </summary>
    Public Function QuitWhenOtherFormCloses() As Boolean
        Me.Close()
    End Function

#End Region

#Region " Navigation "

    ''' <summary>
    ''' The start_ methods share one pattern. Each creates its form with the shared calibrator and
    ''' serial input, stops listening to serial input here, registers ResumeWhenOtherFormCloses, and
    ''' shows the form.
    ''' </summary>
    Private Sub start_settings_mode()

        Dim settingsForm As FormMenu

        settingsForm = New FormMenu(calibrator, serialInput)
        listenToSerialInput = False
        settingsForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        settingsForm.RunOnQuit(AddressOf Me.QuitWhenOtherFormCloses)
        settingsForm.Show()

    End Sub

    ''' <summary>
    ''' ShowAdapters is passed on to the function form; the thermocouple page's BACK key and
    ''' function code 63 pass True.
    ''' </summary>
    Private Sub start_function_select_mode(Optional ShowAdapters As Boolean = False)


        Dim functionForm As FormFunction

        functionForm = New FormFunction(calibrator, serialInput, ShowAdapters)
        listenToSerialInput = False
        functionForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        functionForm.Show()

    End Sub

    ''' <summary>
    ''' When initiated_by_remote is False, the calibrator is first switched into scope mode.
    ''' UpdateNumberDisplay passes True because it only calls this once the range is already a scope
    ''' range.
    ''' </summary>
    Public Sub start_scope_mode(ByVal initiated_by_remote As Boolean)
        Dim scopeForm As FormScope
        If Not initiated_by_remote Then
            calibrator.setScopeMode(True)
        End If
        scopeForm = New FormScope(calibrator, serialInput)
        listenToSerialInput = False
        scopeForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        scopeForm.Show()

    End Sub

    ''' <summary>
    ''' SetDC only matters when this side starts power mode: function code 9 passes True and code 10
    ''' passes False.
    ''' </summary>
    Private Sub start_power_mode(ByVal initiated_by_remote As Boolean, Optional ByVal SetDC As Boolean = False)

        Dim powerForm As FormPower

        If Not initiated_by_remote Then
            calibrator.setPowerMode(True, SetDC)
        End If
        powerForm = New FormPower(calibrator, serialInput)
        listenToSerialInput = False
        powerForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        powerForm.Show()

    End Sub

    Private Sub start_pwm_mode(ByVal initiated_by_remote As Boolean)

        Dim PWMForm As FormPWM

        If Not initiated_by_remote Then
            calibrator.setPWMMode(True)
        End If
        PWMForm = New FormPWM(calibrator, serialInput)
        listenToSerialInput = False
        PWMForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        PWMForm.Show()

    End Sub

    ''' <summary>
    ''' The adapter form is given the calibrator's current adapterMode when it is created.
    ''' </summary>
    Public Sub start_adapter_mode(ByVal initiated_by_remote As Boolean)


        Dim adapterModeForm As FormAdapterMeasure

        adapterModeForm = New FormAdapterMeasure(calibrator, serialInput, calibrator.adapterMode)
        listenToSerialInput = False
        adapterModeForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        adapterModeForm.Show()

    End Sub

    Public Sub start_cal_mode(ByVal initiated_by_remote As Boolean)

        Dim calform As FormCalibration

        calform = New FormCalibration(calibrator, serialInput)
        listenToSerialInput = False
        calform.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        calform.Show()

    End Sub

    ''' <summary>
    ''' Applies the code left in selected_function, as ResumeWhenOtherFormCloses calls it. Codes 1
    ''' to 4 set ohms or capacitance modes, several codes select a range directly, and the odd codes
    ''' 17 to 23 send adapter mode commands. Codes from 49 up open other screens or change settings;
    ''' codes with empty branches do nothing. The code is reset to -1 at the end so it is not run
    ''' twice.
    ''' </summary>
    Public Sub start_function_mode() 'from function select menu

        If selected_function = 1 Then
            calibrator.setOhmsMode(Calibrator.OhmsMode.TwoWire)
        ElseIf selected_function = 2 Then
            calibrator.setOhmsMode(Calibrator.OhmsMode.Simulated)
        ElseIf selected_function = 3 Then
            calibrator.setCapsMode(Calibrator.CapsMode.Passive)
        ElseIf selected_function = 4 Then
            calibrator.setCapsMode(Calibrator.CapsMode.Simulated)
        ElseIf selected_function = 5 Then
            calibrator.set_range(96)
        ElseIf selected_function = 6 Then
            calibrator.set_range(97)
            start_pwm_mode(False)
        ElseIf selected_function = 7 Then
            calibrator.set_range(76)
        ElseIf selected_function = 8 Then
            start_scope_mode(False)
        ElseIf selected_function = 9 Then
            start_power_mode(False, True)
        ElseIf selected_function = 10 Then
            start_power_mode(False, False)
        ElseIf selected_function = 11 Then

        ElseIf selected_function = 12 Then
            calibrator.set_range(98)
            calibrator.setValue("100°C", True, False)
        ElseIf selected_function = 13 Then
            calibrator.set_range(134)
        ElseIf selected_function = 14 Then
            ' A current range that is already selected is kept; otherwise range 13 is selected
            ' before 10A is set with the 50 turn coil.
            coil_turns = 50
            If Not CalibratorLimits.isCurrentRange(calibrator.Range) Then
                calibrator.set_range(13)
            End If
            calibrator.setValue("10A", True, False)
        ElseIf selected_function = 15 Then
            calibrator.set_range(99)
        ElseIf selected_function = 16 Then

        ElseIf selected_function = 17 Then 'HV module on pos chan
            calibrator.send_command("adaptermode 1")
        ElseIf selected_function = 18 Then

        ElseIf selected_function = 19 Then 'HV module on neg chan
            calibrator.send_command("adaptermode 5")
        ElseIf selected_function = 20 Then

        ElseIf selected_function = 21 Then 'hcm ac/dc  mode
            calibrator.send_command("adaptermode 3")
        ElseIf selected_function = 22 Then

        ElseIf selected_function = 23 Then 'hcm ac only mode
            calibrator.send_command("adaptermode 4")
        ElseIf selected_function = 49 Then 'monitor serial traffic
            SetMenuPage(menuPages.Remote)
        ElseIf selected_function = 50 Then
            start_cal_mode(False)
        ElseIf selected_function = 51 Then
            start_function_select_mode(False)
        ElseIf selected_function = 52 Then
            start_procedure_select_mode()
        ElseIf selected_function = 53 Then

        ElseIf selected_function = 54 Then

        ElseIf selected_function = 55 Then
            start_reload_select_mode()
        ElseIf selected_function = 56 Then

        ElseIf selected_function = 60 Then
            UnlockCalibrator()
        ElseIf selected_function = 61 Then
            ConfigureColours()
        ElseIf selected_function = 62 Then
            start_settings_mode()
        ElseIf selected_function = 63 Then
            start_function_select_mode(True)
        End If

        ' Only code 12 (range 98 set to 100°C) starts TimerReadback; any other code stops it.
        If selected_function = 12 Then
            TimerReadback.Enabled = True
        Else
            TimerReadback.Enabled = False
        End If

        ' Functions 6, 8, 9 and 10 have opened their own forms, function 49 keeps the Remote
        ' page, and codes 50 and above open screens or change settings, so the display is not
        ' refreshed for them.
        If Not selected_function = 6 And Not selected_function = 8 And Not selected_function = 9 And Not selected_function = 10 And Not selected_function = 49 And selected_function < 50 Then
            UpdateNumberDisplay()
        End If
        selected_function = -1

    End Sub

    ''' <summary>
    ''' Opens FormFileLoader with True; start_reload_select_mode opens the same form with False, and
    ''' the two methods differ only in that flag.
    ''' </summary>
    Private Sub start_procedure_select_mode()

        Dim procedureSelectForm As FormFileLoader

        Try

            procedureSelectForm = New FormFileLoader(serialInput, True)
            listenToSerialInput = False
            procedureSelectForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
            procedureSelectForm.Show()

        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred whilst setting up calibration screen"))
        End Try

    End Sub

    Private Sub start_reload_select_mode()

        Dim procedureReloadForm As FormFileLoader

        Try
            procedureReloadForm = New FormFileLoader(serialInput, False)
            listenToSerialInput = False
            procedureReloadForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
            procedureReloadForm.Show()

        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred whilst setting up calibration screen"))
        End Try

    End Sub

#End Region

#Region " Calibration Unlock Form "

    ''' <summary>
    ''' Opens the unlock form with serial listening paused, resuming through
    ''' ResumeWhenOtherFormCloses like the other screens.
    ''' </summary>
    Private Sub UnlockCalibrator()

        Dim unlockForm As FormUnlock

        unlockForm = New FormUnlock(calibrator, serialInput)
        listenToSerialInput = False
        UnlockInProgress = True
        unlockForm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        unlockForm.Show()
        UnlockInProgress = False

    End Sub

#End Region

#Region "   Control Events  "

    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click

    End Sub

    ''' <summary>
    ''' A release below the main digits label on a Hertz range moves editing to the frequency
    ''' digits; anywhere else returns it to the main digits. Example: with a main label 60 pixels
    ''' high, a release at Y 80 on a Hertz range picks the frequency digits.
    ''' </summary>
    Private Sub panelDigits_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelDigits.MouseUp
        If e.Y > labelMainDigits.Height AndAlso CalibratorLimits.isHertzRange(calibrator.Range) Then
            controlWithFocus = labelFreqDigits
        Else
            controlWithFocus = labelMainDigits
        End If
        UpdateNumberDisplay()
    End Sub

    ''' <summary>
    ''' On a thermocouple range, each tick reads the adapter voltage. The reading is used only when
    ''' automatic cold junction is on and the manual entry panel is closed. It is then converted to
    ''' a cold junction temperature in the current °C or °F mode, and the screen is refreshed.
    ''' </summary>
    Private Sub TimerReadback_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerReadback.Tick
        If CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
            Dim cjVoltage As Double
            cjVoltage = calibrator.readAdapterVoltage()
            If calibrator.thermocouple_auto_cj And Not PanelMCJ.Visible Then

                calibrator.thermocouple_cj_temp = Thermocouple.VoltageToColdJunctionTemperature(cjVoltage, calibrator.TC_Mode)
                UpdateNumberDisplay()
            End If
        End If
    End Sub

#End Region

#Region "   Language    "


    ''' <summary>
    ''' Sets the translated text of the fixed labels; the soft-key texts are translated separately
    ''' each time SetMenuPage runs.
    ''' </summary>
    Private Sub InitialiseLanguage()

        LabelRangeHold.Text = translate("RANGE HOLD")
        LabelLowGND.Text = translate("NEG TO GND")
        LabelRefHeader.Text = translate("REFERENCE")
        LabelDevHeader.Text = translate("DEVIATION")
        LabelRemote.Text = translate("REMOTE MODE")
        LabelMCJHeader.Text = translate("ENTER MANUAL COLD JUNCTION TEMPERATURE")

    End Sub

#End Region

    ''' <summary>
    ''' Empties the debug list; UpdateNumberDisplay refills it through DisplayDebugData while
    ''' debug_mode is on.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ListBoxDebug.Items.Clear()
    End Sub

    ''' <summary>
    ''' Acts only while no unlock is in progress and no child form has paused listening. If the
    ''' calibrator reports a lock with no time remaining, the unlock form opens; otherwise the timer
    ''' stops. After a check the interval becomes 3,600,000 ms (one hour), so a timer that is still
    ''' running checks hourly.
    ''' </summary>
    Private Sub TimerUnlock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUnlock.Tick

        If Not UnlockInProgress And listenToSerialInput Then
            If calibrator.Get_lock_Status() And calibrator.Get_lock_Remaining() <= 0 Then
                UnlockInProgress = True
                UnlockCalibrator()
            Else
                TimerUnlock.Enabled = False
            End If
            TimerUnlock.Interval = 3600000
        End If

    End Sub

    ''' <summary>
    ''' Sends the command as part of the request URL, waits 500 ms before asking for the response,
    ''' and returns the server's status description. Any failure shows a message and returns an
    ''' empty string.
    ''' </summary>
    Public Function sendCommandHTTP(ByVal command As String) As String
        Dim request As System.Net.WebRequest
        Dim resp As System.Net.WebResponse
        Dim StatusDesc As String = ""

        Try
            request = System.Net.WebRequest.Create("http://192.168.1.171/COMMAND=" & command)

            CurrentThread.Sleep(500)
            resp = request.GetResponse()

            StatusDesc = CType(resp, System.Net.HttpWebResponse).StatusDescription
            resp.Close()
        Catch ex As Exception
            FormMessage.ShowMessage(translate("High Bandwidth Module Communication Error"))
        End Try

        sendCommandHTTP = StatusDesc
    End Function

  
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    End Sub

    ''' <summary>
    ''' Clicking either value's deselected arrow moves editing focus to that value and refreshes the
    ''' highlight.
    ''' </summary>
    Private Sub PBMain_Desel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBMain_Desel.MouseDown
        controlWithFocus = labelMainDigits
        UpdateNumberDisplay()
    End Sub

    Private Sub PBFreq_Desel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBFreq_Desel.MouseDown
        controlWithFocus = labelFreqDigits
        UpdateNumberDisplay()
    End Sub

    ''' <summary>
    ''' Disabling the box as soon as it gets focus keeps the keyboard from editing it; its text and
    ''' highlighted digit are set only by UpdateNumberDisplay. LostFocus enables it again.
    ''' </summary>
    Private Sub TextBoxMainDigits_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMainDigits.GotFocus
        TextBoxMainDigits.Enabled = False
    End Sub

    Private Sub TextBoxMainDigits_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMainDigits.LostFocus
        TextBoxMainDigits.Enabled = True
    End Sub

    ''' <summary>
    ''' The frequency digits box gets the same treatment as the main digits box: disabled on focus,
    ''' enabled again on LostFocus.
    ''' </summary>
    Private Sub TextBoxFreqDigits_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFreqDigits.GotFocus
        TextBoxFreqDigits.Enabled = False
    End Sub


    Private Sub TextBoxFreqDigits_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFreqDigits.LostFocus
        TextBoxFreqDigits.Enabled = True
    End Sub

  
    Private Sub LabelRefVal_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelRefVal.ParentChanged

    End Sub
End Class
