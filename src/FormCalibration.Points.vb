' Runs the calibration screen. It lays out the panels, fills the function list, builds the soft
' keys and opens either the passcode panel or the function selection grid. Every soft-key press
' reaches MenuButton, which acts according to menuPage: PassMenu checks the passcode, SelectMenu
' moves through the two pages of LabelWizMenu labels and picks a function, and CalMenu steps the
' wizard. SetFunctionPage fills those labels and records which functions are enabled.
' ConfigureCalpoint turns the chosen calibration point into testNominal, a frequency and a range,
' sends them to the calibrator, and shows the stored cal factor. The menus share
' selected_menu_index, functionPage, menuPage, calpoint and testNominal.
Imports System.Drawing.Font
Imports System.Threading
Imports System.ComponentModel
Imports Calibrator.Calibrator

Partial Class FormCalibration

    Inherits System.Windows.Forms.Form


#Region " Calibration Screen Variables "

    ''' <summary>
    ''' Holds five soft keys, indexes 0 to 4, created in InitialiseMenu. A key's position in this
    ''' array is also its column in the MenuTexts table in SetMenuPage and the button number passed
    ''' to MenuButton.
    ''' </summary>
    Private MenuButtons(4) As Control
    ''' <summary>
    ''' 1-based number of the highlighted LabelWizMenu label. SetFunctionPage uses it to choose the
    ''' highlight colour, and MenuButton uses it to pick the listBoxFunctions item when Select is
    ''' pressed.
    ''' </summary>
    Private selected_menu_index As Integer = 1
    ''' <summary>
    ''' Rebuilt by SetFunctionPage as the number of filled labels before the first blank one. For
    ''' example, page 2 has three texts, so the value becomes 3. Page 1 has no blanks, so the value
    ''' falls back to 11.
    ''' </summary>
    Private Max_Menu_Index As Integer = 11
    Private ShowOPWarning As Boolean = True
    ''' <summary>
    ''' Indexed by the 1-based label number, 1 to 11. SetFunctionPage fills it from each label's
    ''' colour after CheckDisplayOptions has run, and MenuButton reads it before allowing a
    ''' selection.
    ''' </summary>
    Private IsFunctionEnabled(11) As Boolean

#End Region

#Region " Set Up Screen & Menu Functions "

    ''' <summary>
    ''' Every setup step is inside one Try, so any exception while building the screen shows a
    ''' message instead of reaching the caller. The form may then be left partly initialised.
    ''' </summary>
    Friend Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput)

        MyBase.New()

        Try

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            ' flagged for dialog return to confirm calibration
            Me.DialogResult = System.Windows.Forms.DialogResult.No

            ' SerialInput input is used to change function based on remote control input
            Me.serialInput = serialInput
            ' The handler is attached before listenToSerialInput is set, so input from the remote
            ' keypad can drive this form as soon as the constructor finishes.
            AddHandler Me.serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
            listenToSerialInput = True

            ' calibrator is modified within this class
            Me.calibrator = calibrator

            ' create function menu list
            listBoxFunctions.Items.Add("DC Voltage")
            ' The order of these fourteen items matters. Items 0 to 10 match the page 1 labels and
            ' items 11 to 13 match page 2. MenuButton maps a label to an item as label-1 on page 1
            ' and label+10 on page 2, so page 2 label 3 gives item 13, "Adapter Interface".
            ' ConfigureCalpoint also compares these exact texts, in lower case, to choose ohms and
            ' capacitance modes.
            listBoxFunctions.Items.Add("DC Current")
            listBoxFunctions.Items.Add("AC Voltage")
            listBoxFunctions.Items.Add("AC Current")
            listBoxFunctions.Items.Add("2-Wire Ohms")
            listBoxFunctions.Items.Add("4-Wire Ohms")
            listBoxFunctions.Items.Add("Simulated Ohms")
            listBoxFunctions.Items.Add("Passive Cap")
            listBoxFunctions.Items.Add("Simulated Cap")
            listBoxFunctions.Items.Add("PRT")
            listBoxFunctions.Items.Add("Inductance")
            listBoxFunctions.Items.Add("Oscilloscope")
            listBoxFunctions.Items.Add("Power")
            listBoxFunctions.Items.Add("Adapter Interface")

            ' fix calibration screen location
            PanelAdvanced.Left = 9
            ' The advanced panel, wizard menu and passcode panel are placed at fixed pixel
            ' positions so they overlay the same screen area.
            PanelAdvanced.Top = 221
            PanelAdvanced.Width = 647
            PanelAdvanced.Height = 193
            PanelWizardMenu.Left = 0
            PanelWizardMenu.Top = 0
            PanelWizardMenu.Width = 655
            PanelWizardMenu.Height = 480
            PanelWizardMenu.Visible = True

            ' resize password panel
            PanelPass.Top = 171
            PanelPass.Left = 8
            PanelPass.Width = 647
            PanelPass.Height = 140

            ' The dial label is shown only in debug mode.
            LabelDial.Visible = debug_mode

            ' InitialiseMenu must run before the SetMenuPage calls below, because SetMenuPage
            ' writes text and visibility into the MenuButtons elements that InitialiseMenu
            ' creates.
            InitialiseMenu()
            InitialiseHelpButton()

            ' The LabelWizMenu labels are chosen by the same name prefix that SetFunctionPage uses
            ' to find and fill them.
            PassTouches(PanelWizardMenu.Controls.Cast(Of Control)().Where(Function(c) c.Name.StartsWith("LabelWizMenu")), AddressOf PanelWizardMenu_MouseMove, AddressOf PanelWizardMenu_Click)
            ' Page 1 is built with selected_menu_index still at 1, so the first label starts
            ' highlighted. IsFunctionEnabled is also filled here, before any Select press can read
            ' it.
            SetFunctionPage(FunctionPages.Page1)

            ' display password menu if stored password is different from fixed passcode
            If Stored_Passcode <> System_Passcode Then
                SetMenuPage(menuPages.PassMenu)
                PanelPass.Visible = True
            Else
                PanelPass.Visible = False
                SetMenuPage(menuPages.SelectMenu)
            End If

        Catch
            FormMessage.ShowMessage("Error occurred while initialising calibration screen.")
        End Try

    End Sub

    ''' <summary>
    ''' Adds a Connection Help button to the status panel at a fixed position. A click runs
    ''' ButtonHelp.
    ''' </summary>
    Public Sub InitialiseHelpButton()

        ' help button allows user to view connection diagrams and cable calibration options
        Dim ButtonConnectionHelp As New GradientFillButton(12)
        ButtonConnectionHelp.StartColor = buttonColour
        ButtonConnectionHelp.EndColor = buttonHighlightColour
        ButtonConnectionHelp.ForeColor = buttonTextColour
        ButtonConnectionHelp.Left = 503
        ButtonConnectionHelp.Top = 5
        ButtonConnectionHelp.Width = 140
        ButtonConnectionHelp.Height = 50
        ButtonConnectionHelp.Text = translate("Connection Help")
        AddHandler ButtonConnectionHelp.Click, AddressOf ButtonHelp
        PanelStatus.Controls.Add(ButtonConnectionHelp)

    End Sub

    ''' <summary>
    ''' Opens a FormHelp window without blocking, then chooses one connection diagram. The range
    ''' tests run in a fixed order and the first match wins: voltage, current, resistance,
    ''' capacitance, inductance, PWM, frequency, RPM, then thermocouple. If none match, the voltage
    ''' diagram is used. Exceptions are caught and ignored.
    ''' </summary>
    Private Function ButtonHelp() As Boolean
        Try
            Dim helpscreen As New FormHelp(calibrator, serialInput)
            ' The window is shown and repainted before its picture and heading are set, so they
            ' are assigned to a window that is already visible.
            helpscreen.Show()
            helpscreen.Refresh()

            If isVoltageRange(calibrator.Range) Then
                helpscreen.picture = "connections_voltage"
                helpscreen.SetHeading(translate("Voltage Connection Diagram"))
                Exit Function
            End If

            If isCurrentRange(calibrator.Range) Then

                ' Chooses the low-current diagram for AC ranges numbered up to 35 and for non-AC
                ' ranges up to 15. For example, range 20 gets the low diagram if it is an AC range
                ' and the high diagram otherwise.
                If (isACRange(calibrator.Range) And calibrator.Range <= 35) Or (Not (isACRange(calibrator.Range)) And calibrator.Range <= 15) Then
                    helpscreen.picture = "connections_current_low"
                    helpscreen.SetHeading(translate("Low Current Connection Diagram"))
                Else
                    helpscreen.picture = "connections_current_high"
                    helpscreen.SetHeading(translate("High Current Connection Diagram"))
                End If
                Exit Function
            End If

            ' display appropriate resistance diagram according to range
            If isResistanceRange(calibrator.Range) Then
                ' For resistance, the diagram follows the current ohms mode rather than the range
                ' number. Four-wire gets its own picture and every other mode uses the two-wire
                ' one.
                If Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then ' 4-wire mode
                    helpscreen.picture = "connections_ohms_4_wire"
                    helpscreen.SetHeading(translate("4-Wire Resistance Connection Diagram"))
                Else ' 2-wire mode
                    helpscreen.picture = "connections_ohms_2_wire"
                    helpscreen.SetHeading(translate("2-Wire Resistance Connection Diagram"))
                End If
                Exit Function
            End If

            If isCapacitanceRange(calibrator.Range) Then
                helpscreen.picture = "connections_capacitance"
                helpscreen.SetHeading(translate("Capacitance Connection Diagram"))
                Exit Function
            End If

            If isInductanceRange(calibrator.Range) Then
                helpscreen.picture = "connections_inductance"
                helpscreen.SetHeading(translate("Inductance Connection Diagram"))
                Exit Function
            End If

            If isPWMRange(calibrator.Range) Then
                helpscreen.picture = "connections_pwm"
                helpscreen.SetHeading(translate("Pulse Width Modulation / Duty Cycle Connection Diagram"))
                Exit Function
            End If

            If isFrequencyRange(calibrator.Range) Then
                helpscreen.picture = "connections_frequency"
                helpscreen.SetHeading(translate("Frequency Connection Diagram"))
                Exit Function
            End If

            If isRPMRange(calibrator.Range) Then
                helpscreen.picture = "connections_tacho"
                helpscreen.SetHeading(translate("Tachometer Connection Diagram"))
                Exit Function
            End If

            If isThermocoupleRange(calibrator.Range) Then
                helpscreen.picture = "connections_thermo"
                helpscreen.SetHeading(translate("Thermocouple Simulation Connection Diagram"))
                Exit Function
            End If

            ' default to voltage diagram
            helpscreen.picture = "connections_voltage"
            helpscreen.SetHeading(translate("Voltage Connection Diagram"))

        Catch e As Exception
            ' do nothing...
        End Try

    End Function

    ''' <summary>
    ''' Creates one gradient button for each MenuButtons slot and stacks them down the function
    ''' panel. For example, button i=2 sits at softkeyTop + 2*softkeyVerticalSpacing. Finally it
    ''' applies the selection menu captions.
    ''' </summary>
    Private Sub InitialiseMenu()

        Dim i As Integer
        Dim ButtonMenu As GradientFillButton

        For i = 0 To MenuButtons.Length - 1

            ' initialise calibration menu buttons
            ButtonMenu = New GradientFillButton(12)
            MenuButtons.SetValue(ButtonMenu, i)
            ButtonMenu.StartColor = buttonColour
            ButtonMenu.EndColor = buttonHighlightColour
            ButtonMenu.ForeColor = buttonTextColour
            ButtonMenu.Left = softkeyLeft
            ButtonMenu.Top = softkeyTop + i * softkeyVerticalSpacing
            ButtonMenu.Width = softkeyWidth
            ButtonMenu.Height = softkeyHeight
            ' Array.IndexOf finds the sender's slot, so the handler does not capture the loop
            ' variable. Click and DoubleClick both send that slot number to MenuButton.
            AddHandler ButtonMenu.Click, Sub(s, a) MenuButton(Array.IndexOf(MenuButtons, s))
            AddHandler ButtonMenu.DoubleClick, Sub(s, a) MenuButton(Array.IndexOf(MenuButtons, s))
            panelFunctions.Controls.Add(ButtonMenu)

        Next

        ' set menu dept
        SetMenuPage(menuPages.SelectMenu)

    End Sub

    ''' <summary>
    ''' Captions come from a 3x5 table: the menuPages value selects the row and the button slot
    ''' selects the column. A blank caption hides its button. The buttons are updated between
    ''' panelAnimate_Hide and panelAnimate_Show, so the panel is redrawn once with all new captions.
    ''' </summary>
    Private Sub SetMenuPage(ByVal newMenuPage As menuPages)

        ' Initialise Menu
        Dim MenuTexts(,) As String
        Dim i As Integer

        ReDim MenuTexts(2, 4)
        MenuTexts(0, 0) = ""
        MenuTexts(0, 1) = ""
        MenuTexts(0, 2) = ""
        MenuTexts(0, 3) = translate("Cancel")
        MenuTexts(0, 4) = translate("Enter")
        MenuTexts(1, 0) = translate("Next Menu") + " >"
        MenuTexts(1, 1) = "< " + translate("Prev Menu")
        MenuTexts(1, 2) = ""
        MenuTexts(1, 3) = translate("Select")
        MenuTexts(1, 4) = translate("BACK")
        MenuTexts(2, 0) = translate("Advanced")
        MenuTexts(2, 1) = "< " + translate("Previous")
        MenuTexts(2, 2) = translate("Skip") + " >>"
        MenuTexts(2, 3) = translate("Next") + " >"
        MenuTexts(2, 4) = translate("Menu")

        ' Stored before the loop because it selects the caption row. MenuButton later reads it to
        ' decide what each key does.
        menuPage = newMenuPage

        panelAnimate_Hide(panelFunctions)

        ' loop through buttons
        For i = 0 To MenuButtons.Length - 1

            ' unload existing text
            MenuButtons(i).Text = MenuTexts(menuPage, i)

            If MenuButtons(i).Text = "" Then
                MenuButtons(i).Visible = False
            Else
                MenuButtons(i).Visible = True
            End If

            ' On the calibration page, the first key, which MenuButton uses to toggle the advanced
            ' panel, is shown only when Service_Enabled, whatever its caption.
            If menuPage = FormCalibration.menuPages.CalMenu And i = 0 Then
                MenuButtons(i).Visible = Service_Enabled
            End If

            MenuButtons(i).Refresh()

        Next i

        panelAnimate_Show(panelFunctions)

    End Sub

    ''' <summary>
    ''' Fills the eleven LabelWizMenu labels from a 2x11 table, with functionPage as the row. It
    ''' highlights the selected label, lets CheckDisplayOptions adjust each one, and records enabled
    ''' state and Max_Menu_Index. These captions are written without translate, unlike the soft-key
    ''' captions.
    ''' </summary>
    Private Sub SetFunctionPage(ByVal newFunctionPage As FunctionPages)

        ' functional menus
        Dim MenuTexts(,) As String
        Dim menuIndex As Integer = 0
        Dim FunctionPanel As Control

        ReDim MenuTexts(1, 10)
        MenuTexts(0, 0) = "DC Voltage"
        MenuTexts(0, 1) = "DC Current"
        MenuTexts(0, 2) = "AC Voltage"
        MenuTexts(0, 3) = "AC Current"
        MenuTexts(0, 4) = "2-Wire Resistance"
        MenuTexts(0, 5) = "4-Wire Resistance"
        MenuTexts(0, 6) = "Simulated Resistance"
        MenuTexts(0, 7) = "Passive Capacitance"
        MenuTexts(0, 8) = "Simulated Capacitance"
        MenuTexts(0, 9) = "PRT / RTD"
        MenuTexts(0, 10) = "Inductance"
        MenuTexts(1, 0) = "Oscilloscope Functions"
        MenuTexts(1, 1) = "Power Functions"
        MenuTexts(1, 2) = "Adapter Interface Calibration"
        MenuTexts(1, 3) = ""
        MenuTexts(1, 4) = ""
        MenuTexts(1, 5) = ""
        MenuTexts(1, 6) = ""
        MenuTexts(1, 7) = ""
        MenuTexts(1, 8) = ""
        MenuTexts(1, 9) = ""
        MenuTexts(1, 10) = ""

        functionPage = newFunctionPage

        If functionPage = FormCalibration.FunctionPages.Page1 Then
            LabelHeading.Text = "Calibration Menu [1 of 2]"
        Else
            LabelHeading.Text = "Calibration Menu [2 of 2]"
        End If

        ' -1 means "no blank label found yet". The first blank label replaces it below.
        Max_Menu_Index = -1

        Try

            ' Labels are found by name. For each number 1 to 11, every control on the panel is
            ' checked against "LabelWizMenu" plus that number.
            For menuIndex = 1 To 11

                For Each FunctionPanel In PanelWizardMenu.Controls

                    If FunctionPanel.Name = "LabelWizMenu" + menuIndex.ToString Then

                        ' Label numbers are 1-based and the table columns are 0-based, so label 1
                        ' takes column 0.
                        FunctionPanel.Text = MenuTexts(functionPage, menuIndex - 1)

                        If (menuIndex = selected_menu_index) Then
                            FunctionPanel.BackColor = TransBlueColour
                            FunctionPanel.ForeColor = Color.White
                        Else
                            FunctionPanel.BackColor = LightBlueColour
                            FunctionPanel.ForeColor = TransBlueColour
                        End If

                        ' Records how many labels come before the first blank one. On page 2,
                        ' label 4 is the first blank, so Max_Menu_Index becomes 3.
                        If FunctionPanel.Text = "" And Max_Menu_Index = -1 Then Max_Menu_Index = menuIndex - 1

                        ' Runs after the default colours are set, so it can override them. A label
                        ' left with a DarkGray fore colour is then recorded as disabled. Changing
                        ' this order would stop greyed-out functions from being detected.
                        CheckDisplayOptions(menuIndex, FunctionPanel)

                        If FunctionPanel.ForeColor = Color.DarkGray Then
                            IsFunctionEnabled(menuIndex) = False
                        Else
                            IsFunctionEnabled(menuIndex) = True
                        End If
                    End If
                Next

            Next

            ' A page with no blank labels, such as page 1, allows all eleven.
            If Max_Menu_Index = -1 Then Max_Menu_Index = 11

        Catch
            FormMessage.ShowMessage("Error during function menu creation [ERROR = " + ErrorToString() + "]")
        End Try

    End Sub

#End Region

#Region " Calibration Point Configuration "

    ''' <summary>
    ''' Turns a calibration point number into its display name. Point 2 is "Zero". Point 0 is "Two
    ''' Wire", "Full Scale" or "Positive", depending on range type and ohms mode. Point 1 is "Four
    ''' Wire" or "Negative", and blank for AC ranges. Point 3 is "Full Scale". Points from 4 upward
    ''' name AC test frequencies. A blank name is returned for any point that does not apply to the
    ''' range.
    ''' </summary>
    Private Function CalpointName(ByVal calpoint As Integer, ByVal range As Integer) As String

        Select Case calpoint

            Case Is = 2

                CalpointName = "Zero"

            Case Is = 0

                ' Uses the current ohms_Mode, not only the range, so the same resistance range
                ' reads "Two Wire" in two- or four-wire mode and "Full Scale" in simulated mode.
                If isResistanceRange(range) And ohms_Mode <> Calibrator.OhmsMode.Simulated Then
                    CalpointName = "Two Wire"
                ElseIf (isResistanceRange(range) And ohms_Mode = Calibrator.OhmsMode.Simulated) Or isCapacitanceRange(range) Or isInductanceRange(range) Then
                    CalpointName = "Full Scale"
                ElseIf (isACRange(range)) Then
                    CalpointName = "Full Scale"
                Else
                    CalpointName = "Positive"
                End If

            Case Is = 1

                If (isACRange(range)) Then
                    CalpointName = ""
                ElseIf isResistanceRange(range) Then
                    CalpointName = "Four Wire"
                Else
                    CalpointName = "Negative"
                End If

            Case Is = 3

                CalpointName = "Full Scale"

            Case Else

                If (isACRange(range)) Then
                    ' AC Calibration points
                    Dim frequencyIndex As Integer = calpoint - 4
                    If frequencyIndex >= 0 AndAlso frequencyIndex < CalibrationFrequencyPoints.Count Then
                        Dim frequency As Integer = CalibrationFrequencyPoints(calpoint - 4)
                        ' The frequency check uses the module-level testNominal from the last
                        ' configured point, so whether a frequency gets a name can depend on the
                        ' output level currently set.
                        If isFrequencyOK(range, frequency, testNominal) Then
                            CalpointName = FormatNumberWithPrefix(frequency, 1) + "Hz"
                        Else
                            CalpointName = ""
                        End If
                    Else
                        CalpointName = ""
                    End If
                Else
                    CalpointName = ""
                End If

        End Select

    End Function

    ''' <summary>
    ''' Handles one soft-key press, numbered 0 to 4. The same key does different things on the
    ''' calibration, selection and passcode pages. Always returns True.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean

        If button = 0 Then
            If menuPage = menuPages.CalMenu Then
                If (Service_Enabled) Then
                    ' The advanced panel and the cal factor label are toggled together, so they
                    ' stay in step.
                    PanelAdvanced.Visible = Not PanelAdvanced.Visible
                    labelCalFactor.Visible = Not labelCalFactor.Visible
                End If
            ElseIf menuPage = menuPages.SelectMenu Then
                ' Called before SetFunctionPage, which colours the labels from selected_menu_index
                ' when it rebuilds the page.
                SetMenuSelection(1)
                SetFunctionPage(FunctionPages.Page2)
            End If
        ElseIf button = 1 Then
            If menuPage = menuPages.CalMenu Then
                wizardStep_Prev()
            ElseIf menuPage = menuPages.SelectMenu Then
                SetMenuSelection(1)
                SetFunctionPage(FunctionPages.Page1)
            End If
        ElseIf button = 2 Then
            If menuPage = menuPages.CalMenu Then
                ' On the calibration page, keys 2 and 3 both advance the wizard.
                wizardStep_Next()
            ElseIf menuPage = menuPages.SelectMenu Then
            End If
        ElseIf button = 3 Then
            If menuPage = menuPages.CalMenu Then
                wizardStep_Next()
            ElseIf menuPage = menuPages.SelectMenu Then
                ' check if selected option is available
                If IsFunctionEnabled(selected_menu_index) = True Then
                    ' Clearing the selection first makes sure choosing the same function again
                    ' still counts as a selection change. The index mapping follows the list
                    ' order: page 1 label 5 gives item 4, "2-Wire Ohms", and page 2 label 1 gives
                    ' item 11, "Oscilloscope".
                    listBoxFunctions.SelectedIndex = -1
                    If functionPage = FunctionPages.Page1 Then
                        listBoxFunctions.SelectedIndex = (selected_menu_index - 1)
                    Else
                        listBoxFunctions.SelectedIndex = (selected_menu_index + 10)
                    End If
                    PanelWizardMenu.Visible = False
                    SetMenuPage(menuPages.CalMenu)
                    calibrator.turn_output_on(False)
                    UpdateNumberDisplay()
                Else
                    FormMessage.ShowAutoCloseMessage(translate("Function Not Available"), 1, True, False)
                End If
            ElseIf menuPage = menuPages.PassMenu Then
                ' Leaving from the passcode page asks for confirmation first, then closes the form
                ' with the same selected_function value that the Menu key uses.
                If FormMessage.ShowYesNo(translate("Cancel password entry?") + vbCr + translate("This will exit to main menu")) Then
                    selected_function = 62
                    Close()
                End If
            End If

        ElseIf button = 4 Then
            If menuPage = menuPages.CalMenu Then

                ' Leaving the calibration page stops adapter polling. If the output is on, it is
                ' switched off and the status is read again so the display shows the off state
                ' before the selection grid returns.
                If timerAdapterRead.Enabled Then timerAdapterRead.Enabled = False

                If calibrator.stateOutputOn Then
                    calibrator.turn_output_off_message()
                    calibrator.getStatus()
                    UpdateNumberDisplay()
                End If

                PanelAdvanced.Visible = False
                labelCalFactor.Visible = False
                PanelWizardMenu.Visible = True
                SetMenuPage(menuPages.SelectMenu)
            ElseIf menuPage = menuPages.SelectMenu Then

                ' Before the whole screen closes, the calibrator is put back on range 1 and
                ' adapter polling is stopped.
                If calibrator.Range <> 1 Then calibrator.set_range(1)

                If timerAdapterRead.Enabled Then timerAdapterRead.Enabled = False

                selected_function = 62
                Close()
            ElseIf menuPage = menuPages.PassMenu Then
                serialInput.clear_keypad_buffer() ' a touch on Enter leaves the typed code in the keypad buffer
                If LabelPass.Text <> "" Then
                    If CLng(LabelPass.Text) = System_Passcode Then
                        ' The passcode is saved to Stored_Passcode only when Service_Enabled.
                        ' Otherwise the panel unlocks for this visit only, and the constructor's
                        ' comparison will show the passcode panel again next time.
                        If Service_Enabled Then
                            Stored_Passcode = System_Passcode
                        End If
                        PanelPass.Visible = False
                        SetMenuPage(menuPages.SelectMenu)
                    Else
                        FormMessage.ShowAutoCloseMessage(translate("Incorrect Passcode"), 2, True, False)
                    End If
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets up the calibrator for one calibration point. It derives the ohms or capacitance mode
    ''' from the selected function and computes testNominal and frequency for the point. Then it
    ''' selects the range, sends the value and frequency, and shows the stored cal factor. Bandwidth
    ''' and Adapter Interface points are handled separately and return early. ManualTarget keeps the
    ''' current testNominal on the AC principal point.
    ''' </summary>
    Private Sub ConfigureCalpoint(ByVal selected_calpoint As Integer, Optional ByVal ManualTarget As Boolean = False, Optional ByVal TargetPoint As Decimal = 0)

        ' Stored for later use: CalpointName checks, getCalfactor, and the wizard steps all read
        ' it.
        calpoint = selected_calpoint

        If isResistanceRange(selected_range) Then

            ' The previous mode is kept so the calibrator is reconfigured only when the mode
            ' actually changes. The range is sent again after the mode, so the range is applied in
            ' the new mode.
            Dim oldOhmsMode As Integer = ohms_Mode

            ' Compares the lower-cased list text, so "4-Wire Ohms" matches "4-wire ohms". Any
            ' other resistance function falls through to two-wire mode.
            Select Case LCase(listBoxFunctions.SelectedItem.ToString)
                Case Is = "4-wire ohms"
                    ohms_Mode = Calibrator.OhmsMode.FourWire
                Case Is = "simulated ohms"
                    ohms_Mode = Calibrator.OhmsMode.Simulated
                Case Else
                    ohms_Mode = Calibrator.OhmsMode.TwoWire
            End Select

            If ohms_Mode <> oldOhmsMode Then
                calibrator.setOhmsMode(ohms_Mode)
                calibrator.set_range(selected_range)
            End If

        ElseIf isCapacitanceRange(selected_range) Then
            Select Case LCase(listBoxFunctions.SelectedItem.ToString)
                Case Is = "simulated cap"
                    Calibrator.caps_Mode = Calibrator.CapsMode.Simulated
                Case Else
                    Calibrator.caps_Mode = Calibrator.CapsMode.Passive
            End Select
        End If

        Dim frequency As Integer = 0
        Dim bandwidthLimit As Decimal = 0

        ' Bandwidth points are recognised by the selected range item's text, before any
        ' calpoint-based logic runs.
        If listBoxRanges.SelectedItem.ToString = "Bandwidth Level" Then

            ' Without the high-bandwidth option, only the display is refreshed.
            If calibrator.isOptionEnabled(CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
                ' Each bandwidth limit has a group of levels: -50 and 0 for the first three
                ' limits, and -50, 0 and 10 for the rest. For example, index 7 gives level 0 at
                ' 35000000. An index outside 0 to 20 leaves testNominal as it was and
                ' bandwidthLimit at 0.
                Select Case ListBoxCalpoints.SelectedIndex
                    Case 0
                        testNominal = -50
                        bandwidthLimit = 250000
                    Case 1
                        testNominal = 0
                        bandwidthLimit = 250000
                    Case 2
                        testNominal = -50
                        bandwidthLimit = 400000
                    Case 3
                        testNominal = 0
                        bandwidthLimit = 400000
                    Case 4
                        testNominal = -50
                        bandwidthLimit = 1000000
                    Case 5
                        testNominal = 0
                        bandwidthLimit = 1000000
                    Case 6
                        testNominal = -50
                        bandwidthLimit = 35000000
                    Case 7
                        testNominal = 0
                        bandwidthLimit = 35000000
                    Case 8
                        testNominal = 10
                        bandwidthLimit = 35000000
                    Case 9
                        testNominal = -50
                        bandwidthLimit = 600000000
                    Case 10
                        testNominal = 0
                        bandwidthLimit = 600000000
                    Case 11
                        testNominal = 10
                        bandwidthLimit = 600000000
                    Case 12
                        testNominal = -50
                        bandwidthLimit = 1000000000
                    Case 13
                        testNominal = 0
                        bandwidthLimit = 1000000000
                    Case 14
                        testNominal = 10
                        bandwidthLimit = 1000000000
                    Case 15
                        testNominal = -50
                        bandwidthLimit = 3000000000
                    Case 16
                        testNominal = 0
                        bandwidthLimit = 3000000000
                    Case 17
                        testNominal = 10
                        bandwidthLimit = 3000000000
                    Case 18
                        testNominal = -50
                        bandwidthLimit = 6000000000
                    Case 19
                        testNominal = 0
                        bandwidthLimit = 6000000000
                    Case 20
                        testNominal = 10
                        bandwidthLimit = 6000000000
                End Select

                ' The calibrator switches to range 119 and shows the message only if it is not on
                ' that range already, so moving between bandwidth points skips the wait.
                If calibrator.Range <> 119 Then

                    calibrator.set_range(119)
                    FormMessage.ShowAutoCloseMessage("Initialising High Bandwidth Mode...", 12, False, False)

                End If

                ' The socket is opened only when needed, before the amplitude, bandwidth and
                ' output commands that use it.
                If Not calibrator.SSG_Socket_Open Then
                    calibrator.SSG_Open_Socket()
                End If

                calibrator.SSG_scope_amplitude(testNominal, False)
                calibrator.SSG_scope_bandwidth(bandwidthLimit, False)
                calibrator.SSG_output_command(True)
                LabelAdjustInfo.Visible = False

            End If

            UpdateNumberDisplay()
            Exit Sub
        End If

        ' configure calibration point
        If listBoxFunctions.SelectedItem.ToString = "Adapter Interface" Then

            ' adapter interface only has zero and +/- 10 points
            Select Case ListBoxCalpoints.SelectedIndex
                Case 0 ' zero point
                    testNominal = 0
                Case 1 ' Positive 10  point
                    testNominal = 10
                Case 2 ' Negative 10  point
                    testNominal = -10
            End Select

            ' The Adapter Interface path changes only testNominal and the display. No range or
            ' value is sent to the calibrator here.
            UpdateNumberDisplay()
            Exit Sub

        End If

        ' The point number chooses how testNominal is derived: 2 is the principal point, 0 is full
        ' scale, 1 is negative full scale, 3 is an alternate full scale, and 4 upward are AC
        ' frequency points.
        If calpoint = 2 Then ' Principal Calibration point

            If isACRange(selected_range) Then

                If Not ManualTarget Then
                    ' The AC principal level is one tenth of full scale. For example, a full scale
                    ' of 100 gives 10. With ManualTarget the caller's testNominal is kept, and
                    ' only the frequency is set.
                    testNominal = Cal_rangeFullScale(selected_range, False, 1) * 0.1D
                End If

                frequency = PrincipalCalibrationFrequency

            ElseIf isActiveResistanceRange(selected_range) Then

                ' Each active resistance range has its own fixed principal nominal, taken from
                ' this table.
                Select Case selected_range
                    Case Is = 164
                        testNominal = 10
                    Case Is = 165
                        testNominal = 100
                    Case Is = 166
                        testNominal = 330
                    Case Is = 167
                        testNominal = 1000
                    Case Is = 168
                        testNominal = 3300
                    Case Is = 169
                        testNominal = 10000
                    Case Is = 170
                        testNominal = 33000
                    Case Is = 171
                        testNominal = 100000
                    Case Is = 172
                        testNominal = 330000
                    Case Is = 173
                        testNominal = 1000000
                    Case Is = 174
                        testNominal = 3300000
                    Case Is = 175
                        testNominal = 10000000
                    Case Is = 176
                        testNominal = 33000000
                    Case Is = 177
                        testNominal = 100000000
                    Case Is = 178
                        testNominal = 400000000
                End Select

            ElseIf isActiveCapacitanceRange(selected_range) Then

                Select Case selected_range
                    Case Is = 189
                        testNominal = 2E-08
                    Case Is = 190
                    Case Is = 191
                        testNominal = 2E-07
                    Case Is = 192
                    Case Is = 193
                        testNominal = 2E-06
                    Case Is = 194
                    Case Is = 195
                        testNominal = 0.00002
                    Case Is = 196
                    Case Is = 197
                        testNominal = 0.0002
                    Case Is = 198
                    Case Is = 199
                        testNominal = 0.002
                    Case Is = 200
                    Case Is = 201
                        testNominal = 0.02
                End Select

            ElseIf selected_range = 4 Then ' VAC

                testNominal = 5

            ElseIf selected_range = 5 Then ' IDC

                testNominal = 50

            Else
                ' Any other range has its principal point at zero output.
                testNominal = 0

            End If

        ElseIf calpoint = 0 Then ' positive / full scale

            testNominal = Cal_rangeFullScale(selected_range, False, 1)

            If isACRange(selected_range) Then
                ' AC full-scale points use the principal frequency. For DC points, frequency stays
                ' 0.
                frequency = PrincipalCalibrationFrequency
            End If

        ElseIf calpoint = 1 Then ' negative / four wire
            testNominal = -Cal_rangeFullScale(selected_range, False, 1)
        ElseIf calpoint = 3 Then
            ' Simulated capacitance uses fixed full-scale values per range. Every other case asks
            ' Cal_rangeFullScale, passing whether ohms mode is simulated.
            If isCapacitanceRange(selected_range) And caps_Mode = Calibrator.CapsMode.Simulated Then
                Select Case selected_range
                    Case Is = 65
                        testNominal = 0.0000001
                    Case Is = 66
                        testNominal = 0.000001
                    Case Is = 193
                        testNominal = 0.00001
                    Case Is = 195
                        testNominal = 0.0001
                    Case Is = 197
                        testNominal = 0.001
                    Case Is = 199
                        testNominal = 0.01
                    Case Is = 201
                        testNominal = 0.1
                End Select

            Else
                testNominal = Cal_rangeFullScale(selected_range, ohms_Mode = Calibrator.OhmsMode.Simulated, 1)
            End If
        Else
            If isACRange(selected_range) Then
                ' Frequency points use full-scale level at CalibrationFrequencyPoints(calpoint -
                ' 4). For example, point 5 uses entry 1. A point beyond the list changes neither
                ' value.
                Dim frequencyIndex As Integer = calpoint - 4
                If frequencyIndex >= 0 AndAlso frequencyIndex < CalibrationFrequencyPoints.Count Then
                    testNominal = Cal_rangeFullScale(selected_range, False, 1)
                    frequency = CalibrationFrequencyPoints(calpoint - 4)
                End If
            End If
        End If

        If isPRTRange(selected_range) Then

            ' PRT ranges always have their range re-sent, and no output value is set here.
            calibrator.set_range(selected_range)

        Else

            ' The range is sent only when it differs, so stepping through points on one range does
            ' not repeat range changes.
            If calibrator.Range <> selected_range Then calibrator.set_range(selected_range)

            If isActiveResistanceRange(selected_range) Or isActiveCapacitanceRange(selected_range) Then
                ' Active resistance and capacitance ranges send the value with the final flag
                ' True. All other ranges use False below.
                calibrator.setValue(testNominal, unitForRange(selected_range), Formatting.prefix.None, False, True)
            Else

                ' ensure calibrator is in correct range
                ' set output level
                ' for ohms we look at the calibrator mode, not the selected range...
                If Not isResistanceRange(calibrator.Range) Then calibrator.setValue(testNominal, unitForRange(selected_range), Formatting.prefix.None, False, False)

                ' set output frequency
                If isACRange(calibrator.Range) Then calibrator.setFrequency(frequency, False)

            End If

        End If

        ' display cal factors
        Dim calFactor As Decimal = calibrator.getCalfactor(calibrator.Range, calpoint)

        ' The cal factor is looked up with the calibrator's current range and this point, and
        ' shown as a plain decimal.
        labelCalFactor.Text = calFactor.ToString()

        ' The adjust hint is hidden each time a point is configured, and the display is refreshed
        ' with the new target.
        LabelAdjustInfo.Visible = False
        UpdateNumberDisplay()

    End Sub

#End Region

End Class
