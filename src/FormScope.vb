''' <summary>
''' Drives the oscilloscope-calibration screen. It builds the soft keys and the range,
''' timebase-subrange and auxiliary button grids, then turns touches, clicks and serial events into
''' changes on the shared calibrator object. Nearly every handler ends by calling
''' UpdateNumberDisplay, which rebuilds the whole screen from calibrator state. That rebuild picks
''' the visible button panel and soft-key page, opens or closes the high-bandwidth socket as range
''' 119 is entered or left, and closes the form once the range is no longer a scope range. The
''' button lists must exist before the first refresh, and RunOnClose must be given a delegate before
''' the form closes.
''' </summary>
Public Class FormScope

    ''' <summary>
    ''' Shared instrument state: handlers write ranges, values and output state into it, and
    ''' UpdateNumberDisplay reads them back to draw the screen.
    ''' </summary>
    Dim calibrator As calibrator
    Dim serialInput As SerialInput
    ''' <summary>
    ''' Set in the constructor and cleared in FormScope_Closed, so serial events that were already
    ''' queued when the form closed are ignored.
    ''' </summary>
    Dim listenToSerialInput As Boolean
    ''' <summary>
    ''' Holds either labelMainDigits or labelPowerDigits, compared by reference, to pick which digit
    ''' set the knob, highlight and value events edit; UpdateNumberDisplay forces it back to the
    ''' main digits outside range 119.
    ''' </summary>
    Dim controlWithFocus As Control
    Dim seriallines() As String
    Dim commentlines() As String
    Dim processlines As Integer
    ''' <summary>
    ''' Lets HandleSerialInputEvent re-invoke itself on the UI thread through Control.Invoke.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)
    ''' <summary>
    ''' Five soft keys, indices 0 to 4; the index is the column read from the label table in
    ''' SetMenuPage and the number passed to MenuButton.
    ''' </summary>
    Dim MenuButtons(4) As Control
    ''' <summary>
    ''' Flipped by soft key 2 on the HighBandwidth page and set back to True whenever
    ''' selectBandwidth picks range 119 with the high-bandwidth option on; it drives that key's
    ''' label and LabelPowerWarn.
    ''' </summary>
    Dim DisplayOPWarning As Boolean = True

    ''' <summary>
    ''' One-based index of the highlighted function label; SetFunctionPage resets it to 1 and the
    ''' Select and apply keys in MenuButton read it.
    ''' </summary>
    Dim Selected_Function_Index As Integer = 1
    ''' <summary>
    ''' Number of filled labels on the current function page, worked out in SetFunctionPage;
    ''' selection moves beyond it are ignored.
    ''' </summary>
    Dim Max_Function_Index As Integer = 11

    ''' <summary>
    ''' Digit string with the "&amp;" cursor marker removed, as shown in TextBoxMainDigits;
    ''' mainDigitsCursor is the one-based position of the marker, or 0 when there is none.
    ''' </summary>
    Dim mainDigitsText As String
    Dim mainDigitsCursor As Integer
    Dim powerDigitsText As String
    Dim powerDigitsCursor As Integer

    ''' <summary>
    ''' Equals about 0.2236. At 0 dBm (1 mW), 10^(0/20) x 0.2236 gives 0.224 V, which is SQRT(0.05 x
    ''' 1), the voltage the power conversion display expects.
    ''' </summary>
    Dim PowerMult As Double = Math.Sqrt(0.05)       'Correction factor for power to ensure correct power output to sensor

    ''' <summary>
    ''' A page's numeric value is used directly as the row of the label table in SetMenuPage, so
    ''' members must stay in the order of rows 0 to 8.
    ''' </summary>
    Public Enum menuPages
        Amplitude
        Bandwidth
        HighBandwidth
        BandwidthReference
        Timebase
        Fastrise
        FunctionMenu
        ParameterMenu
        Remote
    End Enum
    ''' <summary>
    ''' Page whose labels the soft keys show; MenuButton decides what a key does from this value.
    ''' </summary>
    Dim menuPage As menuPages
    ''' <summary>
    ''' Used as the row of the label table in SetFunctionPage, so the order must match rows 0 to 2.
    ''' </summary>
    Public Enum functionPages
        Main
        Amp_Impedance
        Amp_Freq
    End Enum
    ''' <summary>
    ''' Chosen by SetFunctionPage; MenuButton checks it to decide whether Select applies an
    ''' impedance, a waveform or a main function.
    ''' </summary>
    Public functionPage As functionPages
    ''' <summary>
    ''' Position in the list is the amplitude range minus 104, which UpdateNumberDisplay relies on
    ''' when it colours the current range yellow.
    ''' </summary>
    Private amprangebuttons As List(Of GradientFillButton)
    ''' <summary>
    ''' Position in the list equals the timebase subrange number.
    ''' </summary>
    Private tbrangebuttons As List(Of GradientFillButton)
    ''' <summary>
    ''' auxButton reads the Text of the pressed button from this list and passes it on as the new
    ''' output value.
    ''' </summary>
    Private auxbuttons As List(Of GradientFillButton)
    ''' <summary>
    ''' Called once from FormScope_Closed; it must be set through RunOnClose first.
    ''' </summary>
    Private runonclose_Renamed As voidDelegate
    Private rnd As New System.Random


#Region "MENU CREATION FUNCTIONS"

    ''' <summary>
    ''' Order matters here: panels are positioned, then the menus and button grids are built, then
    ''' the display is refreshed. UpdateNumberDisplay indexes amprangebuttons and tbrangebuttons, so
    ''' those lists must exist before it runs.
    ''' </summary>
    Sub New(ByVal calibrator As calibrator, ByVal serialInput As SerialInput)
        ' This call is required by the Windows Form Designer.

        InitializeComponent()
        Me.serialInput = serialInput
        Me.calibrator = calibrator


        'Initialise settings
        controlWithFocus = labelMainDigits
        ' Removed again in FormScope_Closed, so this form stops receiving events after it closes.
        AddHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        listenToSerialInput = True
        ' Labels whose names match "Label#*" (Label followed by a digit) are handed, with the
        ' panel's own move and click handlers, to PassTouches; those handlers pick the row from
        ' the pointer position.
        PassTouches(panelFunctions.Controls.Cast(Of Control)().Where(Function(x) x.Name Like "Label#*"), AddressOf panelFunctions_MouseMove, AddressOf panelFunctions_Click)

        With panelRangeButtons
            .Left = 9
            .Width = 644
        End With


        ' The subrange, auxiliary and debug panels take the range panel's exact place and size, so
        ' they overlay one another and only their Visible flags, set in UpdateNumberDisplay,
        ' decide which one shows.
        With panelSubrangeButtons
            .Location = panelRangeButtons.Location
            .Size = panelRangeButtons.Size
            .Visible = False
        End With

        With panelAuxButtons
            .Location = panelRangeButtons.Location
            .Size = panelRangeButtons.Size
            .Visible = False
        End With

        With PanelDebug
            .Location = panelRangeButtons.Location
            .Size = panelRangeButtons.Size
            ListBoxDebug.Height = 146
            .Visible = False
        End With

        With PanelKeyInput
            .Left = 0
            .Top = 169
        End With

        With panelFunctions
            .Top = 0
            .Left = 0
            .Width = 656
            .Height = 480
        End With

        'Initialise elements
        InitialiseMenu()
        ' These grids must be built before the UpdateNumberDisplay call below, because that call
        ' colours buttons by list index.
        SetTimebaseMenu()
        SetRangeMenu()
        SetAuxMenu()
        InitialiseHelpButton()

        'Refresh displays and set functions
        UpdateNumberDisplay()
        ' In remote mode no function or soft-key page is chosen here; the refresh above has
        ' already switched to the Remote page.
        If Not calibrator.remoteMode Then
            SetFunctionPage(functionPages.Main)
        End If
        If Not calibrator.remoteMode Then
            ' For the Main page SetFunctionPage has already chosen FunctionMenu, so this call just
            ' relabels the keys again with the animation.
            SetMenuPage(FormScope.menuPages.FunctionMenu)
        End If

    End Sub

    ''' <summary>
    ''' Relabels the five soft keys from a 9 x 5 table. The row is the page number and the column is
    ''' the key index, and a key whose label is empty is hidden. For example, FunctionMenu (row 6)
    ''' hides keys 0 to 2 and shows "Select" on key 3 and "Back" on key 4.
    ''' </summary>
    Private Sub SetMenuPage(ByVal newMenuPage As menuPages, Optional ByVal ShowAnimation As Boolean = True)

        Dim buttonLabels(,) As String
        Dim OP_Warning As String

        ' The warning state text appears only on key 2 of the HighBandwidth row, so a toggle must
        ' rebuild the table to show the new state.
        If DisplayOPWarning = True Then
            OP_Warning = translate("WARNING [ON]")
        Else
            OP_Warning = translate("WARNING [OFF]")
        End If

        Dim i As Integer
        Dim buttonLabelsNew(8, 4) As String

        'Amplitude and bandwidth modes
        buttonLabelsNew(0, 0) = translate("Impedance")
        buttonLabelsNew(0, 1) = translate("Frequency")
        buttonLabelsNew(0, 2) = ""
        buttonLabelsNew(0, 3) = ""
        buttonLabelsNew(0, 4) = translate("Back")
        buttonLabelsNew(1, 0) = ""
        buttonLabelsNew(1, 1) = ""
        buttonLabelsNew(1, 2) = ""
        buttonLabelsNew(1, 3) = ""
        buttonLabelsNew(1, 4) = translate("Back")

        'High bandwidth and bandwidth reference modes
        buttonLabelsNew(2, 0) = translate("Frequency")
        buttonLabelsNew(2, 1) = translate("Power")
        buttonLabelsNew(2, 2) = OP_Warning
        buttonLabelsNew(2, 3) = ""
        buttonLabelsNew(2, 4) = translate("Back")
        buttonLabelsNew(3, 0) = ""
        buttonLabelsNew(3, 1) = ""
        buttonLabelsNew(3, 2) = ""
        buttonLabelsNew(3, 3) = ""
        buttonLabelsNew(3, 4) = translate("Back")

        'Timebase mode
        buttonLabelsNew(4, 0) = ""
        buttonLabelsNew(4, 1) = ""
        buttonLabelsNew(4, 2) = ""
        buttonLabelsNew(4, 3) = ""
        buttonLabelsNew(4, 4) = translate("Back")

        'Fastrise mode
        buttonLabelsNew(5, 0) = ""
        buttonLabelsNew(5, 1) = ""
        buttonLabelsNew(5, 2) = ""
        buttonLabelsNew(5, 3) = ""
        buttonLabelsNew(5, 4) = translate("Back")

        'Function menu
        buttonLabelsNew(6, 0) = ""
        buttonLabelsNew(6, 1) = ""
        buttonLabelsNew(6, 2) = ""
        buttonLabelsNew(6, 3) = translate("Select")
        buttonLabelsNew(6, 4) = translate("Back")

        'Parameter menu
        buttonLabelsNew(7, 0) = ""
        buttonLabelsNew(7, 1) = ""
        buttonLabelsNew(7, 2) = ""
        buttonLabelsNew(7, 3) = translate("Cancel")
        buttonLabelsNew(7, 4) = translate("Select")

        'Remote commands
        buttonLabelsNew(8, 0) = ""
        buttonLabelsNew(8, 1) = ""
        buttonLabelsNew(8, 2) = ""
        buttonLabelsNew(8, 3) = ""
        buttonLabelsNew(8, 4) = translate("LOCAL")

        ' Both names refer to the same array; the rows are read through buttonLabels below.
        buttonLabels = buttonLabelsNew

        ' Stored before the keys change, because MenuButton dispatches on menuPage alone.
        menuPage = newMenuPage

        ' Update the text of each button depending on the current mode  
        If ShowAnimation Then
            ' The panel is hidden while the labels change and shown again afterwards; callers pass
            ' ShowAnimation False to relabel in place, as the warning toggle does.
            panelAnimate_Hide(panelButtons)
        End If

        ' Every key is labelled on every call, so a key left over from the previous page cannot
        ' stay visible with old text.
        For i = 0 To MenuButtons.Length - 1
            MenuButtons(i).Text = buttonLabels(menuPage, i)
            If MenuButtons(i).Text = "" Then
                MenuButtons(i).Visible = False
            Else
                MenuButtons(i).Visible = True
            End If
            ' Repaints each key at once so the new label is visible before the show animation
            ' runs.
            MenuButtons(i).Refresh()
        Next

        If ShowAnimation Then
            panelAnimate_Show(panelButtons)
        End If

    End Sub

    ''' <summary>
    ''' Creates the five soft keys down the left side and wires each one to MenuButton. The keys
    ''' must all exist before the SetMenuPage call at the end, because that call labels every key by
    ''' index.
    ''' </summary>
    Private Sub InitialiseMenu()

        Dim button As GradientFillButton
        Dim index As Integer

        Try
            For index = 0 To MenuButtons.Length - 1
                button = New GradientFillButton(12)
                MenuButtons(index) = button

                button.StartColor = Color.FromArgb(20, 100, 160)
                button.EndColor = Color.FromArgb(20, 160, 200)
                button.ForeColor = Color.White


                ' A new variable is declared in each pass, so each lambda captures its own key
                ' number; capturing the shared loop variable would give every key the value it had
                ' after the loop.
                Dim buttonIndex As Integer = index
                button.Left = Settings.softkeyLeft
                ' Key 0 sits at softkeyTop and each next key is softkeyVerticalSpacing lower, so
                ' key 4 is the bottom one.
                button.Top = Settings.softkeyTop + index * Settings.softkeyVerticalSpacing
                button.Width = Settings.softkeyWidth
                button.Height = Settings.softkeyHeight

                ' Click and DoubleClick both call MenuButton, so a quick second tap counts as a
                ' second press.
                AddHandler button.Click, Sub(ByVal sender As Object, ByVal e As System.EventArgs) MenuButton(buttonIndex)
                AddHandler button.DoubleClick, Sub(ByVal sender As Object, ByVal e As System.EventArgs) MenuButton(buttonIndex)

                panelButtons.Controls.Add(button)
            Next

            SetMenuPage(menuPages.FunctionMenu)

        Catch ex As Exception
            ' Any failure while building the keys is reported in a short auto-closing message and
            ' not thrown out of the constructor.
            FormMessage.ShowAutoCloseMessage("Error setting up home menu buttons", 1, True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the function panel's eleven labels from the chosen page, counts the filled ones into
    ''' Max_Function_Index, selects the first entry and shows the panel. Main and the two parameter
    ''' pages each get their own soft-key page.
    ''' </summary>
    Private Sub SetFunctionPage(ByVal newFunctionPage As functionPages)

        Dim bandwidth_text As String

        ' The high-bandwidth option is checked first, so it wins when both options are enabled.
        If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
            bandwidth_text = translate("High Bandwidth") + " [6400MHz]"
        Else
            If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HF_SCOPE) Then
                bandwidth_text = translate("Bandwidth") + " [620MHz]"
            Else
                bandwidth_text = translate("Bandwidth") + " [350MHz]"
            End If
        End If

        ' Row is the function page and column is the label number minus one; an empty string marks
        ' where the page's list ends.
        Dim labelArrayText(2, 10) As String
        Dim count As Integer
        Dim cLabel As Control

        labelArrayText(0, 0) = translate("Amplitude")
        labelArrayText(0, 1) = translate("Timebase")
        labelArrayText(0, 2) = translate(bandwidth_text)
        labelArrayText(0, 3) = translate("Fast Rise")
        labelArrayText(0, 4) = ""
        labelArrayText(0, 5) = ""
        labelArrayText(0, 6) = ""
        labelArrayText(0, 7) = ""
        labelArrayText(0, 8) = ""
        labelArrayText(0, 9) = ""
        labelArrayText(0, 10) = ""
        labelArrayText(1, 0) = translate("10MΩ")
        labelArrayText(1, 1) = translate("1MΩ")
        labelArrayText(1, 2) = translate("50Ω")
        labelArrayText(1, 3) = ""
        labelArrayText(1, 4) = ""
        labelArrayText(1, 5) = ""
        labelArrayText(1, 6) = ""
        labelArrayText(1, 7) = ""
        labelArrayText(1, 8) = ""
        labelArrayText(1, 9) = ""
        labelArrayText(1, 10) = ""
        labelArrayText(2, 0) = translate("1kHz Square Wave")
        labelArrayText(2, 1) = translate("DC")
        labelArrayText(2, 2) = ""
        labelArrayText(2, 3) = ""
        labelArrayText(2, 4) = ""
        labelArrayText(2, 5) = ""
        labelArrayText(2, 6) = ""
        labelArrayText(2, 7) = ""
        labelArrayText(2, 8) = ""
        labelArrayText(2, 9) = ""
        labelArrayText(2, 10) = ""

        count = 0

        functionPage = newFunctionPage
        Select Case functionPage
            Case functionPages.Main
                labelHeading.Text = translate("OSCILLOSCOPE MENU")
            Case functionPages.Amp_Impedance
                labelHeading.Text = translate("IMPEDANCE MENU")
            Case functionPages.Amp_Freq
                labelHeading.Text = translate("FREQUENCY MENU")
        End Select

        ' Minus one marks "no empty label found yet". The first empty label sets the count, so
        ' Main gets 4 (Label5 is empty), Impedance 3 and Frequency 2. A page with all eleven
        ' filled falls through to 11 below.
        Max_Function_Index = -1

        Try
            ' Each label is found by scanning the whole panel for the name "Label" plus its
            ' number; labels are only recoloured, never added or removed.
            For count = 1 To 11
                For Each cLabel In panelFunctions.Controls
                    If cLabel.Name = ("Label" + count.ToString) Then
                        cLabel.Text = labelArrayText(functionPage, (count - 1))
                        ' This colouring uses the selection left by the previous page;
                        ' SetFunctionSelection(1) below then moves the highlight to the first
                        ' entry.
                        If count = Selected_Function_Index Then
                            cLabel.BackColor = Settings.TransBlueColour
                            cLabel.ForeColor = Color.White
                        Else
                            cLabel.BackColor = Settings.LightBlueColour
                            cLabel.ForeColor = Settings.TransBlueColour
                        End If
                        If cLabel.Text = "" And Max_Function_Index = -1 Then Max_Function_Index = (count - 1)
                    End If
                Next
            Next

            If Max_Function_Index = -1 Then
                Max_Function_Index = 11
            End If

            SetFunctionSelection(1)

            ' The parameter pages use ParameterMenu, where key 3 is Cancel and key 4 is Select, so
            ' that MenuButton can apply the choice; Main keeps FunctionMenu.
            If functionPage = functionPages.Amp_Impedance Or functionPage = functionPages.Amp_Freq Then
                SetMenuPage(menuPages.ParameterMenu)
            Else
                SetMenuPage(menuPages.FunctionMenu)
            End If

            panelFunctions.Visible = True
        Catch
            ' ErrorToString with no argument gives the message of the current error, which is
            ' shown in the dialog.
            FormMessage.ShowMessage("Error during function menu creation [ERROR = " + ErrorToString() + "]")
        End Try

    End Sub

    Private Sub selectAmplitude()
        ' Sets range 104, the first of the amplitude ranges behind the range button grid, then
        ' redraws; the redraw moves the screen to the Amplitude page.
        calibrator.set_range(104)
        UpdateNumberDisplay()
    End Sub

    ''' <summary>
    ''' With the high-bandwidth option this moves to range 119, which makes UpdateNumberDisplay open
    ''' the generator socket; otherwise it uses range 101.
    ''' </summary>
    Private Sub selectBandwidth()
        If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
            ' The range is set only when it differs, so pressing again while already at 119 does
            ' not repeat set_range.
            If Not calibrator.Range = 119 Then calibrator.set_range(119)
            ' Every entry into this mode turns the power level warning back on.
            DisplayOPWarning = True
        Else
            calibrator.set_range(101)
        End If
        UpdateNumberDisplay()
    End Sub

    Private Sub selectBandwidthReference()
        calibrator.set_range(102)
        UpdateNumberDisplay()
    End Sub

    ''' <summary>
    ''' Sets range 100 and then subrange 0; SubRangeButton does the redraw.
    ''' </summary>
    Private Sub selectTimebase()
        calibrator.set_range(100)
        SubRangeButton(0)
    End Sub

    Private Sub selectFastrise()
        calibrator.set_range(103)
        UpdateNumberDisplay()
    End Sub

    ''' <summary>
    ''' Handles a soft-key press, from a click, a serial Menu event, a touch on the function panel
    ''' or SetOutputValue. The Remote page is checked first, then whether the function panel is
    ''' showing, then which page is active. Keys with no branch for the current page do nothing, and
    ''' the function always returns True.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean

        If menuPage <> menuPages.Remote Then
            If panelFunctions.Visible = True Then
                ' On the Impedance page key 3 cancels and key 4 applies: selections 1, 2 and 3 map
                ' to impedance 0, 1 and 2, in the same order as the 10MΩ, 1MΩ and 50Ω labels and
                ' the LabelImp display.
                If functionPage = FormScope.functionPages.Amp_Impedance Then
                    If button = 3 Then
                        panelFunctions.Visible = False
                        UpdateNumberDisplay()
                    ElseIf button = 4 Then
                        If Selected_Function_Index = 1 Then calibrator.setScopeImpedance(0)
                        If Selected_Function_Index = 2 Then calibrator.setScopeImpedance(1)
                        If Selected_Function_Index = 3 Then calibrator.setScopeImpedance(2)
                        panelFunctions.Visible = False
                        UpdateNumberDisplay()
                    End If
                ElseIf functionPage = FormScope.functionPages.Amp_Freq Then
                    If button = 3 Then
                        panelFunctions.Visible = False
                        UpdateNumberDisplay()
                    ElseIf button = 4 Then
                        ' Selection 1 maps to waveform 0 (the square-wave label) and 2 to waveform
                        ' 1 (the DC label), the value that makes LabelWaveform visible.
                        If Selected_Function_Index = 1 Then calibrator.setScopeWaveform(0)
                        If Selected_Function_Index = 2 Then calibrator.setScopeWaveform(1)
                        panelFunctions.Visible = False
                        UpdateNumberDisplay()
                    End If
                ElseIf button = 3 Then
                    ' Selections 1 to 4 follow the Main page label order: Amplitude, Timebase,
                    ' Bandwidth, Fast Rise. Any other index only hides the panel.
                    Select Case Selected_Function_Index
                        Case 1
                            selectAmplitude()
                        Case 2
                            selectTimebase()
                        Case 3
                            selectBandwidth()
                        Case 4
                            selectFastrise()
                    End Select
                    panelFunctions.Visible = False
                    UpdateNumberDisplay()
                ElseIf button = 4 Then
                    ' Key 4 on the Main function page resets the calibrator and stores 51 in
                    ' Settings.selected_function; the refresh then closes the form if the range
                    ' has left the scope ranges.
                    calibrator.reset()
                    Settings.selected_function = 51
                    UpdateNumberDisplay()
                End If
            ElseIf menuPage <> menuPages.HighBandwidth Then
                ' With the panel hidden and any page but HighBandwidth, only the Amplitude page
                ' acts on keys 0 and 1 (they open its parameter pages); key 4 reopens the Main
                ' function list from any of these pages.
                If button = 0 And menuPage = FormScope.menuPages.Amplitude Then
                    SetFunctionPage(FormScope.functionPages.Amp_Impedance)
                ElseIf button = 1 And menuPage = FormScope.menuPages.Amplitude Then
                    SetFunctionPage(FormScope.functionPages.Amp_Freq)
                ElseIf button = 4 Then
                    SetFunctionPage(FormScope.functionPages.Main)
                End If
            Else
                If button = 0 Then
                    ' Select main value for editing
                    labelMainDigits.ForeColor = Color.White
                    labelMainDigits.BackColor = Settings.TransBlueColour

                    labelPowerDigits.ForeColor = Color.Black
                    labelPowerDigits.BackColor = Settings.LightBlueColour

                    ' Keys 0 and 1 on the HighBandwidth page move editing between the frequency
                    ' and power fields. The colours set here stay, because UpdateNumberDisplay
                    ' skips ResetDigitHighlight on this page.
                    controlWithFocus = labelMainDigits
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    ' Select power value for editing
                    labelMainDigits.ForeColor = Color.Black
                    labelMainDigits.BackColor = Settings.LightBlueColour

                    labelPowerDigits.ForeColor = Color.White
                    labelPowerDigits.BackColor = Settings.TransBlueColour

                    controlWithFocus = labelPowerDigits
                    UpdateNumberDisplay()
                ElseIf button = 2 Then
                    ' Toggle output power
                    DisplayOPWarning = (DisplayOPWarning = False)
                    ' Rebuilt without animation so only key 2's label changes to the new ON or OFF
                    ' text.
                    SetMenuPage(menuPages.HighBandwidth, False)
                    UpdateNumberDisplay()
                ElseIf button = 3 Then
                ElseIf button = 4 Then
                    ' Before returning to the function list, a running generator output is
                    ' switched off with an RF off command and a short notice.
                    If calibrator.stateOutputOn Then
                        calibrator.SSG_sendCommand(":PWR:RF:OFF")
                        FormMessage.ShowAutoCloseMessage(translate("Turning calibrator output off") + "...", 1, False, False)
                    End If
                    SetFunctionPage(FormScope.functionPages.Main)
                End If
            End If
        Else
            'REMOTE COMMANDS
            If button = 4 Then
                ' The LOCAL key leaves remote mode; the refresh then restores the normal page for
                ' the current range.
                calibrator.remoteMode = False
                UpdateNumberDisplay()
            End If
        End If
        ' The result carries no information; every path returns True.
        Return True

    End Function

    ''' <summary>
    ''' Builds 14 amplitude range buttons for ranges 104 to 117, five per row at 110 pixel steps and
    ''' 50 pixel row spacing. For example, index 7 wraps to row 1, column 2: Left 30 + 2 x 110 =
    ''' 250, Top 1 x 50 + 10 = 60.
    ''' </summary>
    Private Sub SetRangeMenu()

        amprangebuttons = New List(Of GradientFillButton)
        Dim x As Integer = 30
        Dim y As Integer = 0

        'Amplitude range buttons
        For index = 0 To 13

            Dim button As New GradientFillButton(12)

            If index > 0 And index Mod 5 = 0 Then
                y = y + 1
                x = 30
            End If

            button.StartColor = Color.FromArgb(20, 100, 160)
            button.EndColor = Color.FromArgb(20, 160, 200)
            button.ForeColor = Color.White

            ' A local declared inside the loop, so each click handler keeps its own range number.
            Dim rangevalue As Integer = index + 104
            button.Left = x
            button.Top = y * 50 + 10
            button.Width = 100
            button.Height = 40
            button.Text = CalibratorLimits.rangeName(rangevalue, False)

            AddHandler button.Click, Sub(ByVal sender As Object, ByVal e As System.EventArgs) RangeButton(rangevalue)

            panelRangeButtons.Controls.Add(button)
            amprangebuttons.Add(button)
            x = x + 110

        Next index

    End Sub

    ''' <summary>
    ''' Builds 29 timebase subrange buttons numbered 0 to 28, eight per row at 80 pixel steps and 40
    ''' pixel row spacing. Indices 24 to 28 fill the fourth row at Top 130.
    ''' </summary>
    Private Sub SetTimebaseMenu()

        tbrangebuttons = New List(Of GradientFillButton)
        Dim x As Integer = 5
        Dim y As Integer = 0

        'Timebase range buttons
        For index = 0 To 28

            Dim button As New GradientFillButton(12)

            If index > 0 And index Mod 8 = 0 Then
                ' Rows stop advancing after the fourth (y = 3); with 29 buttons that limit is
                ' reached but never exceeded.
                If y < 3 Then
                    y = y + 1
                    x = 5
                End If
            End If

            button.StartColor = Color.FromArgb(20, 100, 160)
            button.EndColor = Color.FromArgb(20, 160, 200)
            button.ForeColor = Color.White

            ' The button's position in the grid is the subrange number passed to SubRangeButton,
            ' and also its index in tbrangebuttons.
            Dim rangevalue As Integer = index
            button.Left = x
            button.Top = y * 40 + 10
            button.Width = 75
            button.Height = 35
            button.Text = CalibratorLimits.timebaseSubrangeName(rangevalue)

            AddHandler button.Click, Sub(ByVal sender As Object, ByVal e As System.EventArgs) SubRangeButton(rangevalue)

            panelSubrangeButtons.Controls.Add(button)
            tbrangebuttons.Add(button)
            x = x + 80

        Next index

    End Sub

    ''' <summary>
    ''' Builds 15 auxiliary buttons, six per row at 95 pixel steps and 80 pixel row spacing. Index 0
    ''' is the bandwidth reference, index 1 is "Variable", and higher indices are preset frequencies
    ''' whose label text becomes the output value in auxButton.
    ''' </summary>
    Private Sub SetAuxMenu()

        auxbuttons = New List(Of GradientFillButton)
        Dim x As Integer = 10
        Dim y As Integer = 0

        For index = 0 To 14

            Dim button As New GradientFillButton(12)

            If index > 0 And index Mod 6 = 0 Then
                y = y + 1
                x = 10
            End If

            button.StartColor = Color.FromArgb(20, 100, 160)
            button.EndColor = Color.FromArgb(20, 160, 200)
            button.ForeColor = Color.White

            Dim rangevalue As Integer = index
            button.Left = x
            button.Top = y * 80 + 10
            button.Width = 90
            button.Height = 70
            ' With the high-bandwidth option, indices 2 to 10 are presets from 25MHz up to 6400MHz
            ' and indices 11 to 14 read "-".
            If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
                Select Case index
                    Case 0
                        button.Text = "50kHz"
                    Case 1
                        button.Text = translate("Variable")
                    Case 2
                        button.Text = "25MHz"
                    Case 3
                        button.Text = "100MHz"
                    Case 4
                        button.Text = "500MHz"
                    Case 5
                        button.Text = "1000MHz"
                    Case 6
                        button.Text = "2000MHz"
                    Case 7
                        button.Text = "3000MHz"
                    Case 8
                        button.Text = "4000MHz"
                    Case 9
                        button.Text = "5000MHz"
                    Case 10
                        button.Text = "6400MHz"
                    Case Else
                        button.Text = "-"
                End Select
            Else
                Select Case index
                    Case 0
                        button.Text = "50kHz"
                    Case 1
                        button.Text = translate("Variable")
                    Case 2
                        button.Text = "10MHz"
                    Case 3
                        button.Text = "20MHz"
                    Case 4
                        button.Text = "50MHz"
                    Case 5
                        button.Text = "100MHz"
                    Case 6
                        button.Text = "200MHz"
                    Case 7
                        button.Text = "300MHz"
                    Case 8
                        ' Without that option, the presets above 300MHz depend on
                        ' Settings.scope_band_max. Above 360 MHz, index 8 is 400MHz and indices 9
                        ' and 10 add 500MHz and 620MHz; otherwise index 8 is 360MHz and 9 and 10
                        ' get no text.
                        If Settings.scope_band_max / 1000000 > 360 Then
                            button.Text = "400MHz"
                        Else
                            button.Text = "360MHz"
                        End If
                    Case 9
                        If Settings.scope_band_max / 1000000 > 360 Then button.Text = "500MHz"
                    Case 10
                        If Settings.scope_band_max / 1000000 > 360 Then button.Text = "620MHz"
                    Case Else
                        button.Text = "-"
                End Select
            End If
            ' Visibility depends only on scope_band_max, also when the high-bandwidth option is
            ' on. Above 360 MHz indices 0 to 10 show (11 buttons); otherwise indices 0 to 8 show
            ' (9 buttons).
            If Settings.scope_band_max / 1000000 > 360 Then
                If index > 10 Then
                    button.Visible = False
                End If
            Else
                If index > 8 Then
                    button.Visible = False
                End If
            End If

            AddHandler button.Click, Sub(ByVal sender As Object, ByVal e As System.EventArgs) auxButton(rangevalue)

            panelAuxButtons.Controls.Add(button)
            auxbuttons.Add(button)
            x = x + 95

        Next index

    End Sub

    ''' <summary>
    ''' Sets the timebase subrange and redraws; the return value is discarded by the click lambdas.
    ''' </summary>
    Private Function SubRangeButton(ByVal subrange As Integer) As Boolean
        calibrator.set_scope_timebase_subrange(subrange)
        UpdateNumberDisplay()
        Return True
    End Function

    ''' <summary>
    ''' Sets the given range and redraws; the redraw colours the matching amplitude button yellow.
    ''' </summary>
    Private Function RangeButton(ByVal range As Integer) As Boolean
        calibrator.set_range(range)
        UpdateNumberDisplay()
        Return True
    End Function

    ''' <summary>
    ''' Index 0 picks the bandwidth reference range. Index 1 only makes sure a bandwidth range is
    ''' active and keeps the current value. Any other index also sends the button's label as the new
    ''' value; for example, "100MHz" goes through SetOutputValue.
    ''' </summary>
    Private Function auxButton(ByVal button As Integer) As Boolean
        Select Case button

            Case 0
                selectBandwidthReference()

            Case 1
                ' selectBandwidth is skipped when a bandwidth range is already active, which
                ' avoids resetting the range and the power warning flag.
                If Not CalibratorLimits.isScopeBandwidth(calibrator.Range) Then
                    selectBandwidth()
                End If

            Case Else
                If Not CalibratorLimits.isScopeBandwidth(calibrator.Range) Then
                    selectBandwidth()
                End If
                ' The text comes from auxbuttons at the same index, so the button labels double as
                ' value strings.
                SetOutputValue(auxbuttons(button).Text)
                UpdateNumberDisplay()

        End Select
        Return True
    End Function

#End Region

#Region " UpdateNumberDisplay "

    ''' <summary>
    ''' Rebuilds the whole screen from calibrator state and is called after nearly every change. It
    ''' may open or close the generator socket, resend frequency, amplitude and output state when
    ''' the range is 119, switch soft-key pages, and close the form when the range leaves the scope
    ''' ranges.
    ''' </summary>
    Public Sub UpdateNumberDisplay()

        'Open or close the high bandwidth socket as the range requires
        If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) And calibrator.Range = 119 And Not calibrator.SSG_Socket_Open Then
            'Calibrator is in high bandwidth mode - establish communication through Socket
            FormMessage.ShowAutoCloseMessage(translate("Initialising High Bandwidth Mode") + "...", 12, False, False)
            ' Entering range 119 with the socket closed opens it. In remote mode the frequency is
            ' then seeded with 5000000 and the power with -20, and the stored last frequency and
            ' amplitude are cleared. In both modes the output is turned off afterwards.
            calibrator.SSG_Open_Socket()

            'remote command - reset values to system default
            If calibrator.remoteMode Then
                calibrator.MainDigits.number = 5000000
                calibrator.ScopePowerDigits.number = -20
                calibrator.SSG_Last_Freq = 0
                calibrator.SSG_Last_Amplitude = 0
            End If

            calibrator.turn_output_off(False)
        ElseIf calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) And Not calibrator.Range = 119 And calibrator.SSG_Socket_Open Then
            'Calibrator has left high bandwidth mode - close the Socket
            If calibrator.remoteMode Then
                ' After leaving range 119 with the socket still open, remote mode first switches a
                ' running RF output off. Any exception from closing the socket is caught, so the
                ' rest of the refresh still runs.
                If calibrator.stateOutputOn Then
                    calibrator.SSG_sendCommand(":PWR:RF:OFF")
                    calibrator.turn_output_off_message()
                End If
            End If
            Try
                calibrator.SSG_Close_Socket()
                FormMessage.ShowAutoCloseMessage(translate("Exiting High Bandwidth Mode") + "...", 5, False, False)
            Catch ex As Exception
            End Try
        End If

        'Extract main digit string for display
        labelMainDigits.Text = calibrator.DigitsString(calibrator.Digits.Main, controlWithFocus Is labelMainDigits)
        ' DigitsString marks the highlighted digit with "&" when the main field has focus. The
        ' label gets the raw string, while the text box gets the string without the marker and has
        ' the following character selected.
        mainDigitsText = calibrator.DigitsString(calibrator.Digits.Main, controlWithFocus Is labelMainDigits)
        mainDigitsCursor = InStr(calibrator.DigitsString(calibrator.Digits.Main, controlWithFocus Is labelMainDigits), "&")
        ' Worked example: "1&2.345" gives cursor 2; Left gives "1" and Mid from position 3 gives
        ' "2.345", so the box shows "12.345" with SelectionStart 1 selecting the "2".
        If mainDigitsCursor > 0 Then
            mainDigitsText = NumConv.Left(calibrator.DigitsString(calibrator.Digits.Main, controlWithFocus Is labelMainDigits), mainDigitsCursor - 1)
            mainDigitsText = mainDigitsText + Mid(calibrator.DigitsString(calibrator.Digits.Main, controlWithFocus Is labelMainDigits), mainDigitsCursor + 1, Len(calibrator.DigitsString(calibrator.Digits.Main, controlWithFocus Is labelMainDigits)))
        Else
            mainDigitsText = calibrator.DigitsString(calibrator.Digits.Main, controlWithFocus Is labelMainDigits)
        End If
        TextBoxMainDigits.SelectionLength = 0
        TextBoxMainDigits.Text = mainDigitsText
        If mainDigitsCursor > 0 Then
            TextBoxMainDigits.SelectionStart = mainDigitsCursor - 1
            TextBoxMainDigits.SelectionLength = 1
        End If
        ' With the HF scope option on and range 119, the current main value is sent to the
        ' generator as its frequency on every refresh.
        If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HF_SCOPE) And calibrator.Range = 119 Then
            calibrator.SSG_scope_bandwidth(calibrator.MainDigits.number, False)
        End If

        Dim rangebutton As GradientFillButton
        ' Only the current amplitude range is yellow; the list index Range - 104 requires that
        ' range to lie between 104 and 117.
        If CalibratorLimits.isScopeAmplitude(calibrator.Range) Then
            For Each rangebutton In amprangebuttons
                rangebutton.ForeColor = Color.White
            Next
            amprangebuttons.Item(calibrator.Range - 104).ForeColor = Color.Yellow
        End If

        Dim subrangebutton As GradientFillButton
        ' Same colouring for the timebase grid, where the list index is the subrange itself.
        If CalibratorLimits.isScopeTimebaseSubRange(calibrator.Subrange) Then
            For Each subrangebutton In tbrangebuttons
                subrangebutton.ForeColor = Color.White
            Next
            tbrangebuttons.Item(calibrator.Subrange).ForeColor = Color.Yellow
        End If
        'Extract range units for display
        If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
            ' The model prefix follows the enabled option; timebase ranges then append the
            ' subrange name and "/Div", other ranges append the range name.
            labelRange.Text = "SCP6400MHz : "
        ElseIf calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HF_SCOPE) Then
            labelRange.Text = "SCP600 : "
        Else
            labelRange.Text = "SCP350 : "
        End If
        If CalibratorLimits.isScopeTimebase(calibrator.Range) Then
            labelRange.Text = labelRange.Text + CalibratorLimits.timebaseSubrangeName(calibrator.Subrange) + "/Div"
        Else
            labelRange.Text = labelRange.Text + CalibratorLimits.rangeName(calibrator.Range, False)
        End If

        ' Besides the status label, range 119 resends the generator's output on or standby command
        ' on every refresh, so the generator follows the calibrator's output state.
        If calibrator.stateOutputOn Then
            ' Display is output on - send SSG ON command
            If calibrator.Range = 119 Then
                calibrator.SSG_output_command(True)
            End If
            labelOutputState.Text = translate("OUTPUT ON")
            labelOutputState.BackColor = Color.Green
        Else
            ' Display is in standby - send SSG STANDBY command
            If calibrator.Range = 119 Then
                calibrator.SSG_output_command(False)
            End If
            labelOutputState.Text = translate("STANDBY")
            labelOutputState.BackColor = Color.Red
        End If

        ' These checks run in order and each one overwrites the text, so when several flags are
        ' set the last matching one shows: input error, then compliance or overload, then
        ' over-temperature, then voltage on terminals, then timeouts.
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
            LabelOutputEvent.Text = "OVER TEMPERATURE"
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

        'Decide whether to display HV warning
        If calibrator.stateOutputOn And CalibratorLimits.isScopeAmplitude(calibrator.Range) Then
            ' The high-voltage symbol shows only while output is on in an amplitude range with a
            ' main value strictly above 40; exactly 40 keeps it hidden.
            If calibrator.DigitsValue(calibrator.Digits.Main) > 40 Then
                pictureHV.Visible = True
            Else
                pictureHV.Visible = False
            End If
        Else
            pictureHV.Visible = False
        End If

        ' The power warning banner appears only with the HF scope option and range 119; the
        ' high-power picture additionally needs output on and a power value above 0 dBm.
        If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HF_SCOPE) And calibrator.Range = 119 Then
            LabelPowerWarn.Visible = True
            If DisplayOPWarning Then
                LabelPowerWarn.Text = translate("POWER LEVEL WARNING ENABLED")
                LabelPowerWarn.BackColor = Color.Red
            Else
                LabelPowerWarn.Text = translate("POWER LEVEL WARNING DISABLED")
                LabelPowerWarn.BackColor = Color.Black
            End If
            If calibrator.stateOutputOn Then
                If calibrator.DigitsValue(calibrator.Digits.ScopePower) > 0 Then
                    pictureHP.Visible = True
                Else
                    pictureHP.Visible = False
                End If
            Else
                pictureHP.Visible = False
            End If
        Else
            LabelPowerWarn.Visible = False
            pictureHP.Visible = False
        End If

        ' If any fault flag is set, both the error picture and the event label are shown; if none
        ' is set, both are hidden.
        If calibrator.stateOutputError Or calibrator.stateHVTimeout Or calibrator.stateIguard Or calibrator.stateOverTemp Or calibrator.stateCurrentTimeout Or calibrator.stateOverComp Or _
            calibrator.stateOverLoad Or calibrator.stateInputError Then
            pictureOutputError.Visible = True
            LabelOutputEvent.Visible = True
        Else
            pictureOutputError.Visible = False
            LabelOutputEvent.Visible = False
        End If

        '==================================
        '       DISPLAY SCOPE MENU            
        '
        If CalibratorLimits.isScopeAmplitude(calibrator.Range) Then
            ' Each range class shows its own button panel. The soft-key page changes only in local
            ' mode and only when it differs, so a refresh does not replay the animation each time.
            panelRangeButtons.Visible = True
            panelSubrangeButtons.Visible = False
            panelAuxButtons.Visible = False
            PanelTrack.Visible = False
            controlWithFocus = labelMainDigits

            ' The Amplitude page is also held back while the function panel shows, so an open
            ' Impedance or Frequency list keeps its Cancel and Select keys.
            If calibrator.remoteMode = False And panelFunctions.Visible = False And menuPage <> menuPages.Amplitude Then
                SetMenuPage(menuPages.Amplitude)
            End If
            LabelFunction.Text = translate("Amplitude Mode")

        ElseIf CalibratorLimits.isScopeTimebase(calibrator.Range) Then
            ' Timebase ranges keep focus on the main digits and use a centred -50% to +50% track
            ' bar; the bar's width is set further down.
            panelRangeButtons.Visible = False
            panelSubrangeButtons.Visible = True
            panelAuxButtons.Visible = False
            controlWithFocus = labelMainDigits

            If Not calibrator.remoteMode And Not menuPage = menuPages.Timebase Then
                SetMenuPage(menuPages.Timebase)
            End If

            'Freq. bandwidth track bar
            LabelTrackBarLeft.Text = "-50%"
            LabelTrackBarRight.Text = "+50%"
            LabelOP.Width = 0
            PanelTrack.Visible = True

            LabelFunction.Text = translate("Timebase Mode")

        ElseIf CalibratorLimits.isScopeBandwidth(calibrator.Range) Then

            ' For bandwidth ranges the output bar starts at the left end of the reference line and
            ' grows rightwards with frequency.
            panelRangeButtons.Visible = False
            panelSubrangeButtons.Visible = False
            panelAuxButtons.Visible = True
            LabelOP.Left = LabelOPLine.Left

            ' With the high-bandwidth option, entering the HighBandwidth page highlights the main
            ' digits as the field being edited; once on that page, keys 0 and 1 own these colours.
            If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
                LabelTrackBarLeft.Text = "250kHz"
                LabelTrackBarRight.Text = "6.4GHz"
                LabelFunction.Text = "High Band Mode"
                PanelTrack.Visible = True

                If menuPage <> menuPages.HighBandwidth Then
                    labelMainDigits.ForeColor = Color.White
                    labelMainDigits.BackColor = Settings.TransBlueColour
                    labelPowerDigits.ForeColor = Color.Black
                    labelPowerDigits.BackColor = Settings.LightBlueColour
                End If

                If Not calibrator.remoteMode And Not menuPage = menuPages.HighBandwidth Then
                    SetMenuPage(menuPages.HighBandwidth)
                End If
            Else
                LabelTrackBarLeft.Text = "5MHz"
                If calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HF_SCOPE) Then
                    LabelTrackBarRight.Text = "620MHz"
                Else
                    LabelTrackBarRight.Text = "360MHz"
                End If
                LabelFunction.Text = translate("Bandwidth Mode")
                PanelTrack.Visible = True
                If Not calibrator.remoteMode And Not menuPage = menuPages.Bandwidth Then
                    SetMenuPage(menuPages.Bandwidth)
                End If
            End If

        ElseIf CalibratorLimits.isScopeBandwidthReference(calibrator.Range) Then
            ' The bandwidth reference range shares the auxiliary grid with bandwidth mode but
            ' hides the track bar.
            panelRangeButtons.Visible = False
            panelSubrangeButtons.Visible = False
            panelAuxButtons.Visible = True
            PanelTrack.Visible = False
            PanelTrack.Visible = False
            controlWithFocus = labelMainDigits

            If Not calibrator.remoteMode And Not menuPage = menuPages.BandwidthReference Then
                SetMenuPage(menuPages.BandwidthReference)
            End If
            LabelFunction.Text = translate("Bandwidth Reference")

        ElseIf CalibratorLimits.isScopeFastrise(calibrator.Range) Then
            panelRangeButtons.Visible = False
            panelSubrangeButtons.Visible = False
            panelAuxButtons.Visible = False
            PanelTrack.Visible = False
            controlWithFocus = labelMainDigits

            If Not calibrator.remoteMode And Not menuPage = menuPages.Fastrise Then
                SetMenuPage(menuPages.Fastrise)
            End If
            LabelFunction.Text = translate("Fast Rise")
        End If

        ' In remote mode the Remote page always wins, so LOCAL is the only visible key.
        If calibrator.remoteMode AndAlso Not menuPage = menuPages.Remote Then
            SetMenuPage(menuPages.Remote)
        End If

        ' Extract secondary power digit string for display
        If calibrator.Range = 119 Then
            ' The power field gets the same "&" cursor handling as the main digits. Its value is
            ' then sent to the generator as the amplitude on each refresh.
            TextBoxPowerDigits.Visible = True
            labelPowerDigits.Text = calibrator.DigitsString(calibrator.Digits.ScopePower, controlWithFocus Is labelPowerDigits)
            powerDigitsText = calibrator.DigitsString(calibrator.Digits.ScopePower, controlWithFocus Is labelPowerDigits)
            powerDigitsCursor = InStr(calibrator.DigitsString(calibrator.Digits.ScopePower, controlWithFocus Is labelPowerDigits), "&")
            If powerDigitsCursor > 0 Then
                powerDigitsText = NumConv.Left(calibrator.DigitsString(calibrator.Digits.ScopePower, controlWithFocus Is labelPowerDigits), powerDigitsCursor - 1)
                powerDigitsText = powerDigitsText + Mid(calibrator.DigitsString(calibrator.Digits.ScopePower, controlWithFocus Is labelPowerDigits), powerDigitsCursor + 1, Len(calibrator.DigitsString(calibrator.Digits.ScopePower, controlWithFocus Is labelPowerDigits)))
            Else
                powerDigitsText = calibrator.DigitsString(calibrator.Digits.ScopePower, controlWithFocus Is labelPowerDigits)
            End If
            TextBoxPowerDigits.SelectionLength = 0
            TextBoxPowerDigits.Text = powerDigitsText
            If powerDigitsCursor > 0 Then
                TextBoxPowerDigits.SelectionStart = powerDigitsCursor - 1
                TextBoxPowerDigits.SelectionLength = 1
            End If
            calibrator.SSG_scope_amplitude(calibrator.ScopePowerDigits.number, False)

            'conversion to other measures
            Try
                ' Worked example at -20 dBm: 10^(-2) = 0.01 mW, shown as "0.01mW", and 10^(-1) x
                ' 0.2236 = 0.0224 V, shown as "0.022V".
                Dim levelmw As Double = 10 ^ ((calibrator.ScopePowerDigits.number) / 10)  'Level in mW = 10^(dBm/10)
                LabelLevelmw.Text = Format(levelmw, "###0.00") + "mW"
                Dim levelv As Double = (10 ^ ((calibrator.ScopePowerDigits.number) / 20)) * PowerMult    'Vrms = SQRT(0.05 x mW) = 10^(dBm/20)
                LabelLevelV.Text = Format(levelv, "###0.000") + "V"
                PanelConversions.Visible = True
            Catch
                FormMessage.ShowAutoCloseMessage(translate("An error occurred during power conversion"), 1, True, False)
            End Try

        Else
            labelPowerDigits.Visible = False
            TextBoxPowerDigits.Visible = False
            PanelConversions.Visible = False
        End If

        ' On the HighBandwidth page the colours chosen with keys 0 and 1 are kept; on every other
        ' page both fields return to plain colours.
        If Not (menuPage = menuPages.HighBandwidth) Then
            ResetDigitHighlight()
        End If

        LabelRemote.Visible = calibrator.remoteMode

        '=========================================
        '       DISPLAY AMPLITUDE INFORMATION            
        '           
        If CalibratorLimits.isScopeAmplitude(calibrator.Range) Then
            ' Waveform 1 is the DC choice from the Frequency page; impedances 0, 1 and 2 are shown
            ' as 10MΩ, 1MΩ and 50Ω.
            If calibrator.ScopeAmplitudeWaveform = 1 Then LabelWaveform.Visible = True Else LabelWaveform.Visible = False

            LabelImp.Visible = True

            Select Case calibrator.ScopeAmplitudeImpedance
                Case 0
                    LabelImp.Text = "10MΩ " + translate("Impedance")
                Case 1
                    LabelImp.Text = "1MΩ " + translate("Impedance")
                Case 2
                    LabelImp.Text = "50Ω " + translate("Impedance")
            End Select
        Else
            LabelWaveform.Visible = False
            LabelImp.Visible = False
        End If

        ' The output bar is only resized while the track panel is shown; any exception while
        ' sizing is caught and the bar keeps its last size.
        If PanelTrack.Visible = True Then
            If CalibratorLimits.isScopeBandwidth(calibrator.Range) Then
                Try
                    Dim tmpLabelWidth As Integer
                    ' Below 10 MHz the bar is one pixel wide, and exactly at scope_band_max it
                    ' spans the whole line.
                    If (calibrator.MainDigits.number / 1000000) < 10 Then
                        tmpLabelWidth = 1
                    Else
                        If Convert.ToDouble(calibrator.MainDigits.number / 1000000) = Settings.scope_band_max / 1000000 Then
                            tmpLabelWidth = LabelOPLine.Width
                        Else
                            ' Otherwise the width is 500 / (max MHz - 5) pixels per MHz, minus 5.
                            ' With a 360 MHz maximum and 100 MHz set, 500 / 355 x 100 - 5 is about
                            ' 135.8, stored as 136.
                            tmpLabelWidth = ((500 / ((Settings.scope_band_max / 1000000) - 5)) * Convert.ToInt32(calibrator.MainDigits.number / 1000000)) - 5
                        End If
                    End If
                    LabelOP.Width = tmpLabelWidth
                    LabelOP.Refresh()
                Catch
                End Try
            ElseIf CalibratorLimits.isScopeTimebase(calibrator.Range) Then
                Try
                    Dim tmpWidth As Integer
                    ' Five pixels per unit either side of a centre 250 pixels in, so plus or minus
                    ' 50 fills half the line, matching the -50% and +50% labels.
                    If calibrator.MainDigits.number = 0 Then
                        tmpWidth = 1
                    Else
                        tmpWidth = CInt(Math.Abs(calibrator.MainDigits.number)) * 5
                    End If
                    ' Example: -10 gives width 50 and Left at line + 200, so the bar ends at the
                    ' centre; +10 starts at the centre and extends 50 pixels right.
                    If Convert.ToInt32(calibrator.MainDigits.number) >= 0 Then
                        LabelOP.Left = LabelOPLine.Left + 250
                    Else
                        LabelOP.Left = LabelOPLine.Left + (250 - tmpWidth)
                    End If
                    LabelOP.Width = tmpWidth
                    LabelOP.Refresh()
                Catch
                End Try
            End If
        End If

        ' The debug panel follows Settings.debug_mode; when debug mode is on, the calibrator fills
        ' the list box and is passed the states of the serial and comments check boxes.
        If PanelDebug.Visible <> Settings.debug_mode Then
            PanelDebug.Visible = Settings.debug_mode
        End If
        If debug_mode Then
            calibrator.DisplayDebugData(Me.ListBoxDebug, Me.CheckSerial.Checked, Me.CheckComments.Checked)
        End If

        '========================================
        '           DISPLAY FOCUS MARKERS

        If calibrator.Range = 119 Then
            ' At range 119 both deselect markers show, and the select marker goes to whichever
            ' field has focus.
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
            ' Outside range 119 there is no power field, so focus returns to the main digits and
            ' only the main select marker is shown.
            If controlWithFocus Is labelPowerDigits Then
                controlWithFocus = labelMainDigits
            End If
            PBMain_Sel.Visible = True
        End If

        'Close window if no longer in scope mode
        If Not CalibratorLimits.isScopeRange(calibrator.Range) Then
            ' Before closing in remote mode, Settings.selected_function is set to -1. Close raises
            ' FormScope_Closed, which unsubscribes and runs the close delegate.
            If calibrator.remoteMode Then
                Settings.selected_function = -1
            End If
            Close()
        End If

    End Sub

#End Region

#Region "INITIALISE FUNCTIONS"

    ''' <summary>
    ''' Serial events may arrive on another thread, so they are re-run on the UI thread. While the
    ''' function menu shows, the knob moves its selection; otherwise it changes the focused digits.
    ''' </summary>
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        Try
            ' Invoke blocks until the UI thread has run the handler, and the Return stops this
            ' thread's copy from handling the event a second time.
            If Me.InvokeRequired Then
                Me.Invoke(New SerialCommandCallback(AddressOf HandleSerialInputEvent), New Object() {e})
                Return
            End If
            If Not listenToSerialInput Then Return
            ' Knob, highlight and typed values go to whichever digit set has focus, chosen once
            ' per event.
            Dim d As calibrator.Digits = calibrator.Digits.Main
            If controlWithFocus Is labelPowerDigits Then d = calibrator.Digits.ScopePower
            ' A missing argument is treated as a plain refresh request.
            If e Is Nothing OrElse e.type = SerialInputEventArgs.EventType.Update Then
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
                ' The partly typed keypad entry is shown in its own panel, which hides again when
                ' the text becomes empty.
                labelKeyInput.Text = CStr(e.value)
                PanelKeyInput.Visible = (labelKeyInput.Text <> "")
            ElseIf e.type = SerialInputEventArgs.EventType.Value Then
                ' The power field takes dBm within the generator's limits, as its knob does.
                If CStr(e.value) = "" Then
                ElseIf d = calibrator.Digits.ScopePower Then
                    ' A power value outside SSG_isPowerInRange for the current frequency leaves
                    ' the power unchanged; main values go through SetOutputValue, and an empty
                    ' value changes nothing but still redraws.
                    If CalibratorLimits.SSG_isPowerInRange(CDec(e.value), calibrator.MainDigits.number) Then calibrator.ScopePowerDigits.number = CDec(e.value)
                Else
                    SetOutputValue(CStr(e.value))
                End If
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Menu Then
                ' Fix drops the fraction toward zero, so a value of 3.7 presses key 3.
                MenuButton(Fix(e.value))
            ElseIf (e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust) And panelFunctions.Visible Then
                ' As in the other lists, digit-adjust moves the selection the opposite way.
                Dim new_index As Integer = Selected_Function_Index + CInt(e.value) * If(e.type = SerialInputEventArgs.EventType.Increment, 1, -1)
                ' Example: at selection 2, Increment +1 gives 3 and Digitadjust +1 gives 1. A
                ' result outside 1 to Max_Function_Index is dropped instead of wrapping.
                If new_index >= 1 And new_index <= Max_Function_Index Then SetFunctionSelection(new_index)
            ElseIf e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust Then
                ' With the function panel hidden, both event types change the digits of the field
                ' that has focus.
                calibrator.incrementDigits(d, CInt(e.value))
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Highlight Then
                calibrator.highlightDigits(d, e.value)
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Rangekey Then
                ' A value of 1 moves the range up; any other value moves it down.
                If CInt(e.value) = 1 Then calibrator.rangeUp() Else calibrator.rangeDn()
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.OutputOn Then
                ' User initiated: the state is set at once, so the refresh below does not switch RF off again.
                calibrator.turn_output_on(True)
                ' The status is read back before the redraw so the status and fault labels match
                ' the instrument.
                calibrator.getStatus()
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Ramp Then
                progressBarRamp.Value = CInt(e.value)
                ' The ramp bar is hidden once the value reaches 100 or more.
                progressBarRamp.Visible = CInt(e.value) < 100
            End If
        Catch ex As Exception
            ' Any exception raised while handling an event is reported in a dialog, not thrown
            ' back to the caller.
            FormMessage.ShowMessage(translate("A problem occurred whilst processing serial events"))
        End Try
    End Sub

    ''' <summary>
    ''' Stores the delegate that FormScope_Closed will call; it must be set before the form closes.
    ''' </summary>
    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        runonclose_Renamed = runme
    End Sub

    Private Sub FormScope_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Serial listening is turned off before the handler is removed, so an event already on its
        ' way is ignored; the close delegate runs last.
        listenToSerialInput = False
        RemoveHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        runonclose_Renamed.Invoke()
    End Sub

    ''' <summary>
    ''' Empties the debug list that calibrator.DisplayDebugData fills.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ListBoxDebug.Items.Clear()
    End Sub

#End Region

#Region " HELP FUNCTIONS "
    ''' <summary>
    ''' Places a Help button at the right of the status panel, using the shared button colours; a
    ''' click opens a help window through ButtonHelp.
    ''' </summary>
    Sub InitialiseHelpButton()
        Dim button As New GradientFillButton(12)
        button.StartColor = buttonColour
        button.EndColor = buttonHighlightColour
        button.ForeColor = buttonTextColour
        button.Left = 503
        button.Top = 5
        button.Width = 140
        button.Height = 50
        button.Text = translate("Help")

        AddHandler button.Click, AddressOf ButtonHelp

        PanelStatus.Controls.Add(button)

    End Sub

    ''' <summary>
    ''' Each click opens a new help window that shares the calibrator and serial input; the window
    ''' is shown before its picture and heading are set, and any exception is ignored.
    ''' </summary>
    Private Function ButtonHelp() As Boolean
        Try
            Dim helpForm As FormHelp = New FormHelp(calibrator, serialInput)
            helpForm.Show()
            helpForm.Refresh()
            ' No scope diagram exists, so the "not available" fallback is shown.
            helpForm.picture = "connections_EA3025A"
            helpForm.SetHeading(translate("Connection Help Image Not Available"))
        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "MISCELLANEOUS FUNCTIONS"

    ''' <summary>
    ''' Draws both digit fields in the plain, unfocused colours.
    ''' </summary>
    Private Sub ResetDigitHighlight()
        labelMainDigits.ForeColor = Color.Black
        labelMainDigits.BackColor = Settings.LightBlueColour
        labelPowerDigits.ForeColor = Color.Black
        labelPowerDigits.BackColor = Settings.LightBlueColour
    End Sub

    ''' <summary>
    ''' Applies a typed or preset value. At range 119 with the high-bandwidth option, the value is
    ''' read as a frequency and checked against the generator's limits. Every other case passes the
    ''' string to calibrator.setValue.
    ''' </summary>
    Private Sub SetOutputValue(ByVal OPVal As String)

        If (calibrator.isOptionEnabled(calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) And calibrator.Range = 119) Then

            Try
                ' On the HighBandwidth page this acts as soft key 0, moving editing to the
                ' frequency field before the new frequency is stored.
                MenuButton(0)

                ' A length of 0 means ExtractUnits found no unit in the string, which selects the
                ' bare-number path below.
                Dim RemovalLength As Integer = Len(NumConv.ExtractUnits(OPVal))
                ' A bare number is in MHz; a prefix is read as typed, so "2000MHz" and "2G" are
                ' both 2,000,000,000 Hz and "500kHz" is 500,000 Hz. A frequency out of range sets the
                ' input error state and leaves the value unchanged.
                Dim NewFreq As Decimal = If(RemovalLength = 0, CDec(OPVal) * 1000000, Math.Round(NumConv.Convert_To_Base(OPVal.Replace("Hz", ""))))

                ' An in-range frequency is stored and clears the input error state; any exception
                ' during parsing shows a message and leaves the value as it was.
                If CalibratorLimits.SSG_isFreqInRange(NewFreq) Then
                    calibrator.MainDigits.number = NewFreq
                    calibrator.SetInputErrorState(False)
                Else
                    calibrator.SetInputErrorState(True)
                End If

            Catch ex As Exception
                FormMessage.ShowMessage("Error encountered whilst setting bandwidth")
            End Try

        Else

            calibrator.setValue(OPVal, True, False)

        End If


    End Sub

#End Region

#Region " FUNCTION FUNCTIONS "

    ''' <summary>
    ''' Pointer positions right of x = 100 pick the first label whose bottom edge is at or below the
    ''' pointer, which relies on Label1 to Label11 being stacked top to bottom. For example, on the
    ''' Main page (4 entries) pointing at Label6 changes nothing.
    ''' </summary>
    Private Sub panelFunctions_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelFunctions.MouseMove

        If e.X > 100 Then

            If e.Y <= Label1.Bottom Then
                If Max_Function_Index >= 1 Then SetFunctionSelection(1)
            ElseIf e.Y <= Label2.Bottom Then
                If Max_Function_Index >= 2 Then SetFunctionSelection(2)
            ElseIf e.Y <= Label3.Bottom Then
                If Max_Function_Index >= 3 Then SetFunctionSelection(3)
            ElseIf e.Y <= Label4.Bottom Then
                If Max_Function_Index >= 4 Then SetFunctionSelection(4)
            ElseIf e.Y <= Label5.Bottom Then
                If Max_Function_Index >= 5 Then SetFunctionSelection(5)
            ElseIf e.Y <= Label6.Bottom Then
                If Max_Function_Index >= 6 Then SetFunctionSelection(6)
            ElseIf e.Y <= Label7.Bottom Then
                If Max_Function_Index >= 7 Then SetFunctionSelection(7)
            ElseIf e.Y <= Label8.Bottom Then
                If Max_Function_Index >= 8 Then SetFunctionSelection(8)
            ElseIf e.Y <= Label9.Bottom Then
                If Max_Function_Index >= 9 Then SetFunctionSelection(9)
            ElseIf e.Y <= Label10.Bottom Then
                If Max_Function_Index >= 10 Then SetFunctionSelection(10)
            Else
                If Max_Function_Index >= 11 Then SetFunctionSelection(11)
            End If

        Else
            ' Pointer positions at x = 100 or less only show a short tip.
            FormMessage.ShowAutoCloseMessage(translate("TIP : Select using digital control, or simply touch a function"), 2, True, False)
        End If

    End Sub

    ''' <summary>
    ''' Highlights one function label, moves the marker beside it and records the index; it does not
    ''' check bounds, so its callers keep the index between 1 and Max_Function_Index.
    ''' </summary>
    Private Sub SetFunctionSelection(ByVal SelectedIndex As Integer)

        Dim count As Integer = 0
        Dim cLabel As Control

        For count = 1 To 11
            For Each cLabel In panelFunctions.Controls
                If cLabel.Name = ("Label" + count.ToString) Then
                    If (cLabel.Name = ("Label" + count.ToString)) Then
                        If count = SelectedIndex Then
                            cLabel.BackColor = Settings.TransBlueColour
                            cLabel.ForeColor = Color.White
                            ' The marker is hidden while it moves and shown again in its new
                            ' place: 13 pixels below the label's top, at x = 85 for label 6 and x
                            ' = 45 for every other label.
                            LabelMenuMarker.Visible = False
                            Select Case count
                                Case 6
                                    LabelMenuMarker.Left = 85
                                Case Else
                                    LabelMenuMarker.Left = 45
                            End Select
                            LabelMenuMarker.Top = cLabel.Top + 13
                            LabelMenuMarker.Visible = True
                        Else
                            cLabel.BackColor = Settings.LightBlueColour
                            cLabel.ForeColor = Settings.TransBlueColour
                        End If
                    End If
                End If
            Next
        Next

        Selected_Function_Index = SelectedIndex
        ' Shows the position as, for example, "2/4" for the second of four entries.
        LabelDial.Text = SelectedIndex.ToString + "/" + Max_Function_Index.ToString

    End Sub

    ''' <summary>
    ''' A touch on the panel acts as soft key 3: Select on the Main list, but Cancel on the
    ''' Impedance and Frequency lists.
    ''' </summary>
    Private Sub panelFunctions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelFunctions.Click
        MenuButton(3)
    End Sub

#End Region

#Region " MAIN DIGIT PAD "

    ''' <summary>
    ''' Touching the main field's marker gives focus to the main digits.
    ''' </summary>
    Private Sub PBMain_Desel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBMain_Desel.MouseDown
        controlWithFocus = labelMainDigits
        UpdateNumberDisplay()
    End Sub

    ''' <summary>
    ''' This marker is shown only at range 119; at any other range the refresh moves focus straight
    ''' back to the main digits.
    ''' </summary>
    Private Sub PBFreq_Desel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBFreq_Desel.MouseDown
        controlWithFocus = labelPowerDigits
        UpdateNumberDisplay()
    End Sub

    ''' <summary>
    ''' Disabling the box as soon as it gains focus pushes focus elsewhere, so it cannot be typed
    ''' into; LostFocus enables it again so it is drawn normally.
    ''' </summary>
    Private Sub TextBoxMainDigits_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMainDigits.GotFocus
        TextBoxMainDigits.Enabled = False
    End Sub

    Private Sub TextBoxMainDigits_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMainDigits.LostFocus
        TextBoxMainDigits.Enabled = True
    End Sub

    Private Sub TextBoxPowerDigits_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPowerDigits.GotFocus
        TextBoxPowerDigits.Enabled = False
    End Sub

    Private Sub TextBoxPowerDigits_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPowerDigits.LostFocus
        TextBoxPowerDigits.Enabled = True
    End Sub

    ''' <summary>
    ''' A touch lower than the main label's height selects the power field at range 119 and the main
    ''' field otherwise; higher touches always select the main field.
    ''' </summary>
    Private Sub panelDigits_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelDigits.MouseUp
        If e.Y > labelMainDigits.Height = True Then
            If calibrator.Range = 119 Then
                controlWithFocus = labelPowerDigits
            Else
                controlWithFocus = labelMainDigits
            End If
        Else
            controlWithFocus = labelMainDigits
        End If
        UpdateNumberDisplay()
    End Sub

#End Region

End Class
