''' <summary>
''' Shows a touch and knob driven menu of calibrator functions and adapters, and on a final choice
''' reconfigures the calibrator, writes a code into selected_function, or both, and then closes.
''' SetMenuPage does most of the work: it fills Label1 to Label11 from a table indexed by the
''' menuPages value, greys entries whose options are missing through CheckDisplayOptions, records
''' which entries are enabled, rebuilds the soft keys with InitialiseMenu and resets the highlight
''' with SetMenuSelection. Panel touches, the soft keys and serial knob events all end in
''' MenuButton, which works from the shared Selected_Menu_Index, menuPage, Max_Menu_Index and
''' IsFunctionEnabled state. The form subscribes to serial input in its constructor and unsubscribes
''' on close before running the RunOnClose callback, and a timer closes it once the calibrator is in
''' remote mode.
''' </summary>
Public Class FormFunction
    Private calibrator As Calibrator
    Private serialInput As SerialInput
    Private listenToSerialInput As Boolean
    Public selected_button As Integer
    Dim menuButtons(4) As Control
    ''' <summary>
    ''' Indexed by entry number 1 to 11, with element 0 unused; SetMenuPage sets each flag from
    ''' whether CheckDisplayOptions greyed that label, and MenuButton reads it before acting on
    ''' Select.
    ''' </summary>
    Dim IsFunctionEnabled(11) As Boolean
    ''' <summary>
    ''' One-based position of the highlighted entry, kept in step with the label colours by
    ''' SetMenuSelection and used by MenuButton to decide what Select does.
    ''' </summary>
    Private Selected_Menu_Index As Integer = 1
    ''' <summary>
    ''' Number of filled entries on the current page, worked out in SetMenuPage; touch and knob
    ''' input never select an entry beyond it.
    ''' </summary>
    Private Max_Menu_Index As Integer = 11
    Private runOnCloseCallback As voidDelegate
    ''' <summary>
    ''' Created once on first use and reused on every later page change instead of making a new Font
    ''' for each label.
    ''' </summary>
    Private entryFont As Font
    Public menuPage As menuPages

    Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput, Optional ByVal ShowAdapters As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        Me.serialInput = serialInput
        Me.calibrator = calibrator
        ' The matching RemoveHandler runs in the Closed handler, so a closed form no longer
        ' receives serial events.
        AddHandler serialInput.UpdateEvent, AddressOf Me.HandleSerialInputEvent
        listenToSerialInput = True

        ' The dial label shows the position as selected/total and is visible only in debug mode.
        LabelDial.Visible = debug_mode
        ' The Like pattern "Label#*" needs a digit right after "Label", so Label1 to Label11 are
        ' passed but LabelDial and LabelMenuMarker are not.
        PassTouches(panelFunctions.Controls.Cast(Of Control)().Where(Function(x) x.Name Like "Label#*"), AddressOf panelFunctions_MouseMove, AddressOf panelFunctions_Click)

        ' Initialise Menu
        Call InitialiseMenu()

        ' Set first function page
        If ShowAdapters And calibrator.workstationMode Then
            ' Adapter display opens on the workstation page if the calibrator is already in
            ' workstation mode, otherwise on the adapter page; without ShowAdapters the main
            ' function page is shown.
            Call SetMenuPage(menuPages.WorkstationMenu)
        ElseIf ShowAdapters Then
            Call SetMenuPage(menuPages.AdapterMenu)
        Else
            Call SetMenuPage(menuPages.MainMenu1)
        End If

    End Sub

    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        ' Stored and invoked from the Closed handler, so it must be set before the form closes.
        runOnCloseCallback = runme
    End Sub

    Private Sub FormMenu_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Unsubscribing comes before the callback so that no serial event reaches this form while
        ' or after the callback runs.
        RemoveHandler serialInput.UpdateEvent, AddressOf Me.HandleSerialInputEvent
        runOnCloseCallback.Invoke()
    End Sub

    Private Sub SetMenuPage(ByVal newMenuPage As menuPages)

        ' Twelve rows by eleven columns: each row is the menuPages value of a page, and column i-1
        ' is the text for Label i; an empty string marks the end of the filled entries on that
        ' page.
        Dim MenuItemArray(11, 10) As String

        ' The order of these main-page entries must match the Case numbers under MainMenu1 in
        ' MenuButton, where entry n is Case n.
        MenuItemArray(0, 0) = translate("Voltage")
        MenuItemArray(0, 1) = translate("Current")
        MenuItemArray(0, 2) = translate("Resistance")
        MenuItemArray(0, 3) = translate("Capacitance")
        MenuItemArray(0, 4) = translate("Frequency")
        MenuItemArray(0, 5) = translate("Pulse Width Modulation / Duty Cycle")
        MenuItemArray(0, 6) = translate("PRT / RTD Simulation")
        MenuItemArray(0, 7) = translate("Inductance")
        MenuItemArray(0, 8) = translate("Oscilloscope Calibration")
        MenuItemArray(0, 9) = translate("Power Calibration")
        MenuItemArray(0, 10) = ""

        ' Row 1 fills all eleven entries, so no empty string is found and Max_Menu_Index ends up
        ' as 11 for this page.
        MenuItemArray(1, 0) = translate("None")
        MenuItemArray(1, 1) = translate("None")
        MenuItemArray(1, 2) = translate("None")
        MenuItemArray(1, 3) = translate("None")
        MenuItemArray(1, 4) = translate("None")
        MenuItemArray(1, 5) = translate("None")
        MenuItemArray(1, 6) = translate("None")
        MenuItemArray(1, 7) = translate("None")
        MenuItemArray(1, 8) = translate("None")
        MenuItemArray(1, 9) = translate("None")
        MenuItemArray(1, 10) = translate("None")

        MenuItemArray(2, 0) = translate("DC Voltage")
        MenuItemArray(2, 1) = translate("AC Voltage")
        MenuItemArray(2, 2) = ""
        MenuItemArray(2, 3) = ""
        MenuItemArray(2, 4) = ""
        MenuItemArray(2, 5) = ""
        MenuItemArray(2, 6) = ""
        MenuItemArray(2, 7) = ""
        MenuItemArray(2, 8) = ""
        MenuItemArray(2, 9) = ""
        MenuItemArray(2, 10) = ""

        MenuItemArray(3, 0) = translate("DC Current")
        MenuItemArray(3, 1) = translate("AC Current")
        MenuItemArray(3, 2) = ""
        MenuItemArray(3, 3) = ""
        MenuItemArray(3, 4) = ""
        MenuItemArray(3, 5) = ""
        MenuItemArray(3, 6) = ""
        MenuItemArray(3, 7) = ""
        MenuItemArray(3, 8) = ""
        MenuItemArray(3, 9) = ""
        MenuItemArray(3, 10) = ""

        MenuItemArray(4, 0) = translate("2 Wire Resistance")
        MenuItemArray(4, 1) = translate("4 Wire Resistance")
        MenuItemArray(4, 2) = translate("Simulated Resistance")
        MenuItemArray(4, 3) = ""
        MenuItemArray(4, 4) = ""
        MenuItemArray(4, 5) = ""
        MenuItemArray(4, 6) = ""
        MenuItemArray(4, 7) = ""
        MenuItemArray(4, 8) = ""
        MenuItemArray(4, 9) = ""
        MenuItemArray(4, 10) = ""

        MenuItemArray(5, 0) = translate("Passive Capacitance")
        MenuItemArray(5, 1) = translate("Simulated Capacitance")
        MenuItemArray(5, 2) = ""
        MenuItemArray(5, 3) = ""
        MenuItemArray(5, 4) = ""
        MenuItemArray(5, 5) = ""
        MenuItemArray(5, 6) = ""
        MenuItemArray(5, 7) = ""
        MenuItemArray(5, 8) = ""
        MenuItemArray(5, 9) = ""
        MenuItemArray(5, 10) = ""

        MenuItemArray(6, 0) = translate("4 Wire PRT / RTD")
        MenuItemArray(6, 1) = translate("Simulated PRT / RTD")
        MenuItemArray(6, 2) = ""
        MenuItemArray(6, 3) = ""
        MenuItemArray(6, 4) = ""
        MenuItemArray(6, 5) = ""
        MenuItemArray(6, 6) = ""
        MenuItemArray(6, 7) = ""
        MenuItemArray(6, 8) = ""
        MenuItemArray(6, 9) = ""
        MenuItemArray(6, 10) = ""

        MenuItemArray(7, 0) = translate("Amplitude")
        MenuItemArray(7, 1) = translate("Timebase")
        MenuItemArray(7, 2) = translate("Bandwidth")
        MenuItemArray(7, 3) = translate("Fast Rise")
        MenuItemArray(7, 4) = ""
        MenuItemArray(7, 5) = ""
        MenuItemArray(7, 6) = ""
        MenuItemArray(7, 7) = ""
        MenuItemArray(7, 8) = ""
        MenuItemArray(7, 9) = ""
        MenuItemArray(7, 10) = ""

        MenuItemArray(8, 0) = translate("AC Power")
        MenuItemArray(8, 1) = translate("DC Power")
        MenuItemArray(8, 2) = ""
        MenuItemArray(8, 3) = ""
        MenuItemArray(8, 4) = ""
        MenuItemArray(8, 5) = ""
        MenuItemArray(8, 6) = ""
        MenuItemArray(8, 7) = ""
        MenuItemArray(8, 8) = ""
        MenuItemArray(8, 9) = ""
        MenuItemArray(8, 10) = ""

        ' Entry order here must match the Case numbers under AdapterMenu in MenuButton and under
        ' AdapterMenu in CheckDisplayOptions.
        MenuItemArray(9, 0) = translate("EA001A Thermocouple Adapter")
        MenuItemArray(9, 1) = translate("EA002 Clamp Coil Adapter")
        MenuItemArray(9, 2) = translate("EA003 Optical Tachometer Adapter")
        MenuItemArray(9, 3) = translate("EA008 High Resistance / pA Measurement")
        MenuItemArray(9, 4) = translate("EA013 pA Source")
        MenuItemArray(9, 5) = translate("EA015 Workstation")
        MenuItemArray(9, 6) = translate("EA016 Environmental Adapter")
        MenuItemArray(9, 7) = translate("EA3023 Low Current PSU Adapter")
        MenuItemArray(9, 8) = translate("EA3025A High Current PSU Adapter")
        MenuItemArray(9, 9) = translate("EA3012A High Current Amplifier")
        MenuItemArray(9, 10) = ""

        MenuItemArray(10, 0) = translate("Thermocouple Simulation")
        MenuItemArray(10, 1) = translate("Thermocouple Measurement")
        MenuItemArray(10, 2) = ""
        MenuItemArray(10, 3) = ""
        MenuItemArray(10, 4) = ""
        MenuItemArray(10, 5) = ""
        MenuItemArray(10, 6) = ""
        MenuItemArray(10, 7) = ""
        MenuItemArray(10, 8) = ""
        MenuItemArray(10, 9) = ""
        MenuItemArray(10, 10) = ""

        ' Entry order here must match the Case numbers under WorkstationMenu in MenuButton.
        MenuItemArray(11, 0) = translate("Voltage Output")
        MenuItemArray(11, 1) = translate("Current Output")
        MenuItemArray(11, 2) = translate("Tachometer")
        MenuItemArray(11, 3) = translate("Thermocouple Simulation")
        MenuItemArray(11, 4) = translate("Continuity Resistance")
        MenuItemArray(11, 5) = translate("Insulation Resistance")
        MenuItemArray(11, 6) = translate("Voltage Measurement")
        MenuItemArray(11, 7) = translate("Current Measurement")
        MenuItemArray(11, 8) = translate("Exit Workstation Mode")
        MenuItemArray(11, 9) = ""
        MenuItemArray(11, 10) = ""

        Dim i As Integer = 0

        ' Set menu page, reset selected button
        menuPage = newMenuPage
        ' MainMenu2 has no case here, so on that page the heading keeps whatever text it had
        ' before.
        Select Case menuPage
            Case menuPages.MainMenu1
                Me.labelHeading.Text = translate("Function Menu")
            Case menuPages.VoltMenu
                Me.labelHeading.Text = translate("Voltage Menu")
            Case menuPages.AmpMenu
                Me.labelHeading.Text = translate("Current Menu")
            Case menuPages.ResMenu
                Me.labelHeading.Text = translate("Resistance Menu")
            Case menuPages.CapMenu
                Me.labelHeading.Text = translate("Capacitance Menu")
            Case menuPages.PRTMenu
                Me.labelHeading.Text = translate("PRT / RTD Menu")
            Case menuPages.ScopeMenu
                Me.labelHeading.Text = translate("Oscilloscope Menu")
            Case menuPages.PowerMenu
                Me.labelHeading.Text = translate("Power Menu")
            Case menuPages.AdapterMenu
                Me.labelHeading.Text = translate("Adapter Menu")
            Case menuPages.TC_Menu
                Me.labelHeading.Text = translate("EA001A Thermocouple Adapter Menu")
            Case menuPages.WorkstationMenu
                Me.labelHeading.Text = translate("EA015 Workstation Menu")
        End Select

        ' Update Text
        Max_Menu_Index = -1
        Try
            For i = 1 To 11
                ' Labels are found by name on each pass, so each of Label1 to Label11 must exist
                ' on panelFunctions under exactly that name for its entry to be shown.
                For Each x As Control In panelFunctions.Controls
                    If x.Name = "Label" & i.ToString Then
                        ' Any language other than English, or an empty setting, switches every
                        ' entry to the shared Meiryo font; English labels keep their designer
                        ' font.
                        If Not selected_language = "" And Not LCase(selected_language) = "english" Then
                            If entryFont Is Nothing Then entryFont = New Font("Meiryo", 12, FontStyle.Regular)
                            x.Font = entryFont
                        End If
                        x.Text = MenuItemArray(menuPage, i - 1)
                        ' This colouring uses the old Selected_Menu_Index; SetMenuSelection(1) at
                        ' the end repaints the highlight onto the first entry.
                        If i = Selected_Menu_Index Then
                            x.BackColor = TransBlueColour
                            x.ForeColor = Color.White
                        Else
                            x.BackColor = LightBlueColour
                            x.ForeColor = TransBlueColour
                        End If
                        ' Example: on the voltage page columns 0 and 1 hold text and column 2 is
                        ' empty, so Label3 is the first empty label and Max_Menu_Index becomes 2;
                        ' on the workstation page column 9 is the first empty one, giving 9.
                        If x.Text = "" And Max_Menu_Index = -1 Then
                            Max_Menu_Index = i - 1
                        End If
                        ' Runs after the normal colours are set, so a grey fore colour from
                        ' CheckDisplayOptions overrides them.
                        Call CheckDisplayOptions(i, x)
                        ' The enabled flag is read back from the label colour, so
                        ' CheckDisplayOptions must grey with exactly Color.DarkGray for an entry
                        ' to be treated as unavailable.
                        If x.ForeColor = Color.DarkGray Then
                            IsFunctionEnabled(i) = False
                        Else
                            IsFunctionEnabled(i) = True
                        End If
                    End If
                Next
            Next

            ' No empty entry on the page (as with the row of "None" entries) means all eleven
            ' labels count as filled.
            If Max_Menu_Index = -1 Then
                Max_Menu_Index = 11
            End If

            ' Add Back Button
            If menuPage = menuPages.MainMenu1 Then
                Call InitialiseMenu(True)
            Else
                Call InitialiseMenu(True)
            End If

            ' Each page change starts with the first entry highlighted and updates the dial text
            ' from the new Max_Menu_Index.
            Call SetMenuSelection(1)

        Catch
            ' Failures while building the page are shown to the user instead of being passed to
            ' the caller, so the form stays open with a partly filled page.
            Call FormMessage.ShowMessage("Error during function menu creation [ERROR = " & ErrorToString() & "]")
        End Try

    End Sub

    Private Sub InitialiseMenu(Optional ByVal ShowBackButton As Boolean = True)

        Dim BackText As String
        If ShowBackButton Then
            ' An empty caption hides the fifth soft key, because the loop below makes a button
            ' with empty text invisible.
            BackText = translate("Back")
        Else
            BackText = ""
        End If

        ' The soft keys are rebuilt from scratch on every page change, so old buttons and their
        ' handlers are removed first and then disposed.
        Dim oldButtons(panelButtons.Controls.Count - 1) As Control
        ' Buttons are copied out before Clear so they can still be disposed once they are no
        ' longer on the panel.
        panelButtons.Controls.CopyTo(oldButtons, 0)
        panelButtons.Controls.Clear()
        ' This method is often reached from one of these buttons' own Click handler, so disposal
        ' is queued with BeginInvoke to run after that handler returns; before the window handle
        ' exists BeginInvoke cannot be used, and nothing is running on the buttons yet, so they
        ' are disposed at once.
        If Me.IsHandleCreated Then
            Me.BeginInvoke(New Action(Of Control())(AddressOf DisposeControls), New Object() {oldButtons})
        Else
            DisposeControls(oldButtons)
        End If

        ' The position of each caption fixes the number its button passes to MenuButton: 0
        ' function page, 1 adapter page, 2 main menu, 3 Select, 4 Back.
        Dim MenuText() As String = _
            {translate("Functions"), _
            translate("Adapters"), _
            translate("Main Menu"), _
            translate("Select"), _
            translate(BackText)}

        Dim i As Integer = 0
        For i = 0 To 4
            Dim x As New GradientFillButton(12)
            x.StartColor = Color.FromArgb(20, 100, 160)
            x.EndColor = Color.FromArgb(20, 160, 200)
            x.ForeColor = Color.White
            ' A fresh copy per pass is needed because i is declared outside the loop; a lambda
            ' capturing i would see its final value, and every button would report the same index.
            Dim buttonIndex As Integer = i
            x.Left = softkeyLeft
            ' Buttons are stacked down the panel, each one softkeyVerticalSpacing below the
            ' previous.
            x.Top = softkeyTop + i * softkeyVerticalSpacing
            x.Width = softkeyWidth
            x.Height = softkeyHeight
            x.Text = MenuText(buttonIndex)
            If x.Text = "" Then x.Visible = False Else x.Visible = True
            AddHandler x.Click, Sub(sender As Object, e As EventArgs) MenuButton(buttonIndex)
            ' Double clicks are wired to the same action so that two quick taps act as two
            ' presses.
            AddHandler x.DoubleClick, Sub(sender As Object, e As EventArgs) MenuButton(buttonIndex)
            panelButtons.Controls.Add(x)
        Next

    End Sub

    Private Sub DisposeControls(ByVal oldControls As Control())
        ' Disposing also removes the lambdas attached to each old button along with it.
        For Each c As Control In oldControls
            c.Dispose()
        Next
    End Sub

    ' Returns true if still on options menu, false if closing
    Private Function MenuButton(ByVal button As Integer) As Boolean

        ' [1], [2]
        If button = 0 Then

            ' Set to main menu
            Try
                ' Errors from a page change are reported here and the form stays open, with True
                ' returned.
                Call SetMenuPage(menuPages.MainMenu1)
            Catch
                Call FormMessage.ShowMessage("Set main menu error = " & ErrorToString)
            End Try


        ElseIf button = 1 Then

            ' Set to adapter menu
            Try
                Call SetMenuPage(menuPages.AdapterMenu)
            Catch
                Call FormMessage.ShowMessage("Set adapter menu error = " & ErrorToString)
            End Try


        ElseIf button = 2 Then

            ' Show main menu
            selected_function = 62 : Me.Close() : Return False


        ElseIf button = 3 Then

            ' [3]
            Try
                ' Entries greyed by CheckDisplayOptions end in the "Option Not Installed" message
                ' below instead of any action.
                If IsFunctionEnabled(Selected_Menu_Index) Then
                    Select Case menuPage

                        ' Select main menu function
                        Case menuPages.MainMenu1
                            ' Entries that open a sub-page fall through to Return True and keep
                            ' the form open; entries that set a range or a function code close it.
                            Select Case Selected_Menu_Index
                                Case 1 : Call SetMenuPage(menuPages.VoltMenu)
                                Case 2 : Call SetMenuPage(menuPages.AmpMenu)
                                Case 3 : Call SetMenuPage(menuPages.ResMenu)
                                Case 4 : Call SetMenuPage(menuPages.CapMenu)
                                Case 5 : calibrator.set_range(96) : Me.Close() : Return False
                                Case 6 : selected_function = 6 : Me.Close() : Return False
                                Case 7 : Call SetMenuPage(menuPages.PRTMenu)
                                Case 8 : calibrator.set_range(76) : Me.Close() : Return False
                                Case 9 : Call FormMessage.ShowAutoCloseMessage(translate("Loading Oscilloscope Calibration Function") & "...", 2.1, False, False) : selected_function = 8 : Me.Close() : Return False
                                Case 10 : Call SetMenuPage(menuPages.PowerMenu)
                            End Select

                            ' Voltage menu
                        Case menuPages.VoltMenu
                            Select Case Selected_Menu_Index
                                ' Output is switched off before the range is changed, and the
                                ' status is read back afterwards.
                                Case 1 : calibrator.turn_output_off(False) : calibrator.set_range(1) : calibrator.getStatus()
                                Case 2 : calibrator.turn_output_off(False) : calibrator.set_range(21) : calibrator.getStatus()
                            End Select
                            ' The form closes for any entry on this page, even if the index
                            ' matched neither case.
                            Me.Close() : Return False

                            ' Current menu
                        Case menuPages.AmpMenu
                            Select Case Selected_Menu_Index
                                Case 1 : calibrator.turn_output_off(False) : calibrator.set_range(11) : calibrator.getStatus()
                                Case 2 : calibrator.turn_output_off(False) : calibrator.set_range(31) : calibrator.getStatus()
                            End Select
                            Me.Close() : Return False

                            ' Resistance menu
                        Case menuPages.ResMenu
                            calibrator.turn_output_off(False)
                            ' The value is forced into a resistance range before the ohms mode is
                            ' chosen, so the mode call acts on a resistance range.
                            If Not CalibratorLimits.isResistanceRange(calibrator.Range) Then calibrator.setValue("0R", True, False) ' Set to 0 ohms if was not already resistance function
                            Select Case Selected_Menu_Index
                                Case 1 : calibrator.setOhmsMode(Calibrator.OhmsMode.TwoWire)
                                Case 2 : calibrator.setOhmsMode(Calibrator.OhmsMode.FourWire)
                                Case 3 : calibrator.setOhmsMode(Calibrator.OhmsMode.Simulated)
                            End Select
                            Me.Close() : Return False

                            ' Capacitance Menu
                        Case menuPages.CapMenu
                            calibrator.turn_output_off(False)
                            ' Same order as the resistance page: move into a capacitance range
                            ' first, then pick the mode.
                            If Not CalibratorLimits.isCapacitanceRange(calibrator.Range) Then calibrator.setValue("1nF", True, False) ' Set to 1nF capacitance if was not already capacitance function
                            Select Case Selected_Menu_Index
                                Case 1 : calibrator.setCapsMode(Calibrator.CapsMode.Passive)
                                Case 2 : calibrator.setCapsMode(Calibrator.CapsMode.Simulated)
                            End Select
                            Me.Close() : Return False

                            ' PRT / RTD menu
                        Case menuPages.PRTMenu
                            calibrator.turn_output_off(False)
                            ' Only changes range when the current one is not already a PRT range,
                            ' so an existing PRT setting is kept.
                            If Not CalibratorLimits.isPRTRange(calibrator.Range) Then calibrator.set_range(87)
                            Select Case Selected_Menu_Index
                                Case 1 : calibrator.setPRTMode(Calibrator.PRTMode.Passive)
                                Case 2 : calibrator.setPRTMode(Calibrator.PRTMode.Simulated)
                            End Select
                            Me.Close() : Return False

                            ' Open oscilloscope calibration function
                        Case menuPages.ScopeMenu
                            selected_function = 8 : Me.Close() : Return False

                            ' Open power calibration function
                        Case menuPages.PowerMenu
                            ' The loading message is shown before either power function code is
                            ' chosen, whichever entry was picked.
                            Call FormMessage.ShowAutoCloseMessage(translate("Loading Power Calibration Function") & "...", 2.1, False, False)
                            Select Case Selected_Menu_Index
                                Case 1 : selected_function = 10
                                Case 2 : selected_function = 9
                            End Select
                            Me.Close() : Return False

                            ' Select adapter function
                        Case menuPages.AdapterMenu
                            ' -1 is a marker: entries 1 and 6 open a sub-page and leave it
                            ' unchanged, while every other listed entry replaces it with a
                            ' function code.
                            selected_function = -1
                            Select Case Selected_Menu_Index
                                Case 1 : Call SetMenuPage(menuPages.TC_Menu)
                                Case 2 : selected_function = 14
                                Case 3 : selected_function = 15
                                Case 4 : selected_function = 17
                                Case 5 : selected_function = 16
                                Case 6 : Call SetMenuPage(menuPages.WorkstationMenu)
                                Case 7 : selected_function = 19
                                Case 8 : selected_function = 21
                                Case 9 : selected_function = 23
                                Case 10 : selected_function = 20
                            End Select

                            ' Do not close menu if no adpater function was selected
                            If selected_function = -1 Then Exit Try

                            ' Example: entry 6 opens the workstation page, selected_function stays
                            ' -1, Exit Try skips this line and True is returned; entry 2 sets 14
                            ' and the form closes with False.
                            Me.Close() : Return False

                            ' Select TC Adapter functions
                        Case menuPages.TC_Menu
                            Select Case Selected_Menu_Index
                                Case 1 : selected_function = 12
                                Case 2 : selected_function = 13
                            End Select
                            Me.Close() : Return False

                            ' Workstation mode menu
                        Case menuPages.WorkstationMenu
                            Select Case Selected_Menu_Index
                                ' Entries 1, 2 and 4 switch workstation mode on and then show a
                                ' normal sub-page, where the final choice closes the form.
                                Case 1 : calibrator.setWorkstationMode(True, 1) : Call SetMenuPage(menuPages.VoltMenu)
                                Case 2 : calibrator.setWorkstationMode(True, 1) : Call SetMenuPage(menuPages.AmpMenu)
                                Case 3 : calibrator.set_range(99) : calibrator.setWorkstationMode(True, 1) : selected_function = 15 : Me.Close() : Return False
                                Case 4 : calibrator.setWorkstationMode(True, 1) : Call SetMenuPage(menuPages.TC_Menu)
                                Case 5 : calibrator.setWorkstationMode(True, 145) : calibrator.set_range(145) : Me.Close() : Return False
                                Case 6 : calibrator.setWorkstationMode(True, 146) : calibrator.set_range(146) : Me.Close() : Return False
                                ' The workstation voltage range is set before set_range is called
                                ' with the measurement range.
                                Case 7 : calibrator.setWorkstationMode(True, 148) : calibrator.workstationVoltageRange = Calibrator.workstationVoltMeasureRange.VMeas_30V : calibrator.set_range(147) : Me.Close() : Return False
                                Case 8 : calibrator.setWorkstationMode(True, 148) : calibrator.set_range(148) : Me.Close() : Return False
                                ' Leaving workstation mode returns to the main function page with
                                ' the form still open.
                                Case 9 : calibrator.setWorkstationMode(False, 1) : Call FormMessage.ShowAutoCloseMessage(translate("Workstation Mode Disabled"), 2, False, False) : Call SetMenuPage(menuPages.MainMenu1)
                            End Select
                            ' Ends the Try for entries that only changed page, so MenuButton
                            ' returns True and the form stays open.
                            Exit Try
                    End Select

                Else
                    ' Reached when the highlighted entry is greyed on the current page.
                    Call FormMessage.ShowAutoCloseMessage(translate("Option Not Installed"), 1, True, False)
                End If
            Catch
                Call FormMessage.ShowMessage("Set sub menu error = " & ErrorToString())
            End Try

        ElseIf button = 4 Then

            ' [4] Go back to previous menu
            If menuPage = menuPages.MainMenu1 Then
                ' Back on the main page closes the form; on any other page it returns to the main
                ' page.
                Me.Close()
            Else
                Call SetMenuPage(menuPages.MainMenu1)
            End If

        ElseIf button = 5 Then

            ' [5]
            Me.Close() : Return False

        End If
        Return True
    End Function

    ' Function selection methods
    Private Sub panelFunctions_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelFunctions.MouseMove
        ' Touches at X 100 or less are treated as off the entry column and only bring up a tip.
        If e.X > 100 Then
            ' Rows are matched by comparing Y with each label's bottom edge in order, so the
            ' labels must be laid out top to bottom from Label1 to Label11; rows past the filled
            ' entries are ignored.
            If e.Y <= Label1.Bottom Then
                If Max_Menu_Index >= 1 Then Call SetMenuSelection(1)
            ElseIf e.Y <= Label2.Bottom Then
                If Max_Menu_Index >= 2 Then Call SetMenuSelection(2)
            ElseIf e.Y <= Label3.Bottom Then
                If Max_Menu_Index >= 3 Then Call SetMenuSelection(3)
            ElseIf e.Y <= Label4.Bottom Then
                If Max_Menu_Index >= 4 Then Call SetMenuSelection(4)
            ElseIf e.Y <= Label5.Bottom Then
                If Max_Menu_Index >= 5 Then Call SetMenuSelection(5)
            ElseIf e.Y <= Label6.Bottom Then
                If Max_Menu_Index >= 6 Then Call SetMenuSelection(6)
            ElseIf e.Y <= Label7.Bottom Then
                If Max_Menu_Index >= 7 Then Call SetMenuSelection(7)
            ElseIf e.Y <= Label8.Bottom Then
                If Max_Menu_Index >= 8 Then Call SetMenuSelection(8)
            ElseIf e.Y <= Label9.Bottom Then
                If Max_Menu_Index >= 9 Then Call SetMenuSelection(9)
            ElseIf e.Y <= Label10.Bottom Then
                If Max_Menu_Index >= 10 Then Call SetMenuSelection(10)
            Else
                If Max_Menu_Index >= 11 Then Call SetMenuSelection(11)
            End If
        Else
            Call FormMessage.ShowAutoCloseMessage(translate("TIP : Select using digital control, or simply touch a function"), 2, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Does not check its argument against Max_Menu_Index; callers do that before calling.
    ''' </summary>
    Private Sub SetMenuSelection(ByVal SelectedIndex As Integer)
        Dim i As Integer = 0
        For i = 1 To 11
            For Each x As Control In panelFunctions.Controls
                If x.Name = "Label" & i.ToString Then
                    ' Recolours every entry label, moves the marker to the chosen one and then
                    ' stores the new index.
                    If x.Name = "Label" & i.ToString Then
                        If i = SelectedIndex Then
                            x.BackColor = TransBlueColour
                            x.ForeColor = Color.White

                            ' The marker is hidden while it moves and shown again at its new
                            ' place.
                            LabelMenuMarker.Visible = False
                            Select Case i
                                ' Entry 6 puts the marker further right, at 85 instead of 45.
                                Case 6
                                    LabelMenuMarker.Left = 85
                                Case Else
                                    LabelMenuMarker.Left = 45
                            End Select
                            ' Aligns the marker 13 pixels below the top of the highlighted label.
                            LabelMenuMarker.Top = x.Top + 13
                            LabelMenuMarker.Visible = True

                        Else
                            x.BackColor = LightBlueColour
                            x.ForeColor = TransBlueColour
                        End If
                        ' Applied after the highlight colours, so an unavailable entry stays grey
                        ' even while it is highlighted.
                        Call CheckDisplayOptions(i, x)
                    End If
                End If
            Next
        Next
        Selected_Menu_Index = SelectedIndex
        ' Example: the third entry on a page with ten filled entries shows "3/10".
        LabelDial.Text = SelectedIndex.ToString & "/" & Max_Menu_Index.ToString
    End Sub

    Private Sub panelFunctions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelFunctions.Click
        ' Tapping the panel acts as Select on whatever entry the last mouse move highlighted.
        MenuButton(3)
    End Sub

    ''' <summary>
    ''' Only ever sets the fore colour to DarkGray; SetMenuPage and SetMenuSelection set the normal
    ''' colours first, and SetMenuPage reads the grey back as "not enabled".
    ''' </summary>
    Private Sub CheckDisplayOptions(ByVal CheckOption As Integer, ByVal CheckControl As Control)
        If menuPage = menuPages.MainMenu1 Then
            ' Main Menu
            Select Case CheckOption
                ' Entry 1 on the main page has no option check, so it is never greyed here.
                Case 1
                Case 2
                    ' Check DCI installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_DCI) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 3
                    ' Check resistance options installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_RESISTANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 4
                    ' Check capacitance option is installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_CAPACITANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 5
                    ' Check Frequency is installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_FREQUENCY) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 6
                    ' Check PWM is installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_PWM) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 7
                    ' Check PRT is installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_PRT) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 8
                    ' Check Inductance installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_INDUCTANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 9
                    ' Check Oscilloscope is installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_SCOPE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If

                Case 10
                    ' Check Power is installed
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_POWER) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If

            End Select

        ElseIf menuPage = menuPages.VoltMenu Then
            ' Voltage Menu
            Select Case CheckOption
                Case 1
                Case 2
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACV) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
            End Select
        ElseIf menuPage = menuPages.AmpMenu Then
            ' Current Menu
            Select Case CheckOption
                Case 1
                Case 2
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACI) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
            End Select
        ElseIf menuPage = menuPages.ResMenu Then
            ' Resistance Menu
            Select Case CheckOption
                Case 1
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_RESISTANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 2
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_RESISTANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If

                Case 3
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACTIVE_RESISTANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
            End Select
        ElseIf menuPage = menuPages.CapMenu Then
            ' Capacitance Menu
            Select Case CheckOption
                Case 1
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_CAPACITANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 2
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACTIVE_RESISTANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
            End Select
        ElseIf menuPage = menuPages.PRTMenu Then
            ' PRT Menu
            Select Case CheckOption
                Case 1
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_PRT) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
                Case 2
                    If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACTIVE_RESISTANCE) Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
            End Select
        ElseIf menuPage = menuPages.TC_Menu Then
            ' TC Menu
            Select Case CheckOption
                ' In workstation mode the second entry on this page is greyed, leaving the first
                ' entry as the only one that can be selected.
                Case 2
                    If calibrator.workstationMode Then
                        CheckControl.ForeColor = Color.DarkGray
                    End If
            End Select
        ElseIf menuPage = menuPages.AdapterMenu Then
            ' Adapter Menu
            Select Case CheckOption
                ' Visual Basic cases do not fall through, so these empty cases leave the colours
                ' unchanged and only entry 11 is greyed on this page.
                Case 1
                Case 2
                Case 3
                Case 5
                Case 6
                Case 7
                Case 8
                Case 11
                    CheckControl.ForeColor = Color.DarkGray
                Case 4
                Case 9
                Case 10
            End Select

        ElseIf menuPage = menuPages.WorkstationMenu Then
            ' Workstation Options
            Select Case CheckOption

            End Select


        End If

    End Sub

    Private Sub TimerRemote_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRemote.Tick
        ' Polled on each tick; once remote mode is on, the form closes with 49 in
        ' selected_function.
        If calibrator.remoteMode Then
            selected_function = 49
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Used to re-run HandleSerialInputEvent on the UI thread when the event arrives from another
    ''' thread.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)

    ''' <summary>
    ''' Events are handled on the UI thread. Enter acts as Select, and the knob moves the selection
    ''' within the entries of the page.
    ''' </summary>
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        If Me.InvokeRequired Then
            ' Invoke is synchronous, so the calling thread waits until the UI thread has handled
            ' the event.
            Me.Invoke(New SerialCommandCallback(AddressOf HandleSerialInputEvent), New Object() {e})
        ElseIf e Is Nothing Then
            ' Status redraws have nothing to show on this form.
        ElseIf e.type = SerialInputEventArgs.EventType.Value Then
            MenuButton(3)
        ElseIf e.type = SerialInputEventArgs.EventType.Menu Then
            ' Only values below 5 reach MenuButton, so a Menu event can press soft keys 0 to 4;
            ' Fix drops any fraction.
            If CInt(e.value) < 5 Then MenuButton(Fix(e.value))
        ElseIf e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust Then
            ' Clockwise moves down with Increment and up with Digitadjust.
            Dim new_index As Integer = Selected_Menu_Index + CInt(e.value) * If(e.type = SerialInputEventArgs.EventType.Increment, 1, -1)
            ' Out of range moves are ignored instead of clamped, so from entry 1 a move to 0
            ' leaves the highlight where it is.
            If new_index >= 1 And new_index <= Max_Menu_Index Then SetMenuSelection(new_index)
        End If
    End Sub

    ''' <summary>
    ''' Each value is also the row index into MenuItemArray in SetMenuPage, so adding or reordering
    ''' pages must keep the enum and the table rows aligned.
    ''' </summary>
    Public Enum menuPages As Integer
        MainMenu1 = 0
        MainMenu2 = 1
        VoltMenu = 2
        AmpMenu = 3
        ResMenu = 4
        CapMenu = 5
        PRTMenu = 6
        ScopeMenu = 7
        PowerMenu = 8
        AdapterMenu = 9
        TC_Menu = 10
        WorkstationMenu = 11
    End Enum
End Class
