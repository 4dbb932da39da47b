''' <summary>
''' Screen for setting a combined voltage, current, frequency and phase output on the calibrator and
''' showing the resulting VA, watts and power factor. Soft keys, taps on the digits panel and serial
''' menu events set controlWithFocus, which decides the field that typed values, knob turns and
''' highlight moves change. Most changes end in UpdateNumberDisplay, which reads the calibrator back
''' and redraws labels, traces, alarms and the soft-key page. With the option read in the
''' constructor, tapping a trace opens a grid of eight previews whose click sends the chosen index
''' to the calibrator. Coil buttons change Settings.power_coil_turns, which is kept only when the
''' current stays in range.
''' </summary>
Public Class FormPower

    Private calibrator As Calibrator
    Private serialInput As SerialInput
    ''' <summary>
    ''' Identity of the value label the user last chose. HandleSerialInputEvent compares it with Is
    ''' to pick the digits and unit, and UpdateNumberDisplay tells DigitsString which field matches
    ''' it.
    ''' </summary>
    Private controlWithFocus As Control
    ''' <summary>
    ''' Upper bound 4 gives five soft keys, one per column of the MenuNames table in SetMenuPage.
    ''' </summary>
    Private MenuButtons(4) As Control
    'NOTE: Change menuPages Enum and Array below if changing menu structure
    Enum menuPages
        Home
        Wave
        Remote
    End Enum
    ''' <summary>
    ''' Waveform index last drawn for voltage. UpdateNumberDisplay rebuilds vwaveform only when the
    ''' calibrator reports a different index, and sets -1 while the phase shows DC.
    ''' </summary>
    Dim vwave As Integer
    ''' <summary>
    ''' Same role as vwave, for the current trace.
    ''' </summary>
    Dim iwave As Integer
    ''' <summary>
    ''' Points drawn by pictureBoxWaveform_Paint, one point per pixel column, built by
    ''' calculateWaveform or calculateDCWaveform.
    ''' </summary>
    Dim vwaveform() As Point
    Dim iwaveform() As Point
    ''' <summary>
    ''' Holds "v" while the voltage waveform is being chosen. Any other value, including "i", makes
    ''' clickWave and TimerWave_Tick act on current.
    ''' </summary>
    Dim WaveSelectMode As String
    ''' <summary>
    ''' Index of the last preview clicked, or -1 from InitialiseWaveformPanel until one is clicked.
    ''' </summary>
    Public waveformSelected As Integer
    Public wavePointsSelected() As Point
    ''' <summary>
    ''' Both dictionaries are keyed by the same eight preview boxes: this one holds the points to
    ''' paint, the next one the waveform index to send.
    ''' </summary>
    Dim wavesForPicturebox As New Dictionary(Of PictureBox, Point())
    Private waveformsForPicturebox As New Dictionary(Of PictureBox, Integer)
    ''' <summary>
    ''' Upper bound 3 gives four coil buttons, in the order Direct, 2, 10 and 50 turns that
    ''' MenuCoilButton and UpdateNumberDisplay rely on.
    ''' </summary>
    Dim coilMenuButtons(3) As Control
    ''' <summary>
    ''' Read once in the constructor; it gates the waveform selector and the wording of the trace
    ''' labels.
    ''' </summary>
    Dim IsDDSInstalled As Boolean
    Dim coilButtonList As List(Of GradientFillButton)

    ''' <summary>
    ''' Signature matches HandleSerialInputEvent so that method can be marshalled with Invoke.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)

    ''' <summary>
    ''' Order matters here: InitializeComponent must create the labels and panels first, and
    ''' InitialiseCoilMenu must run before the final UpdateNumberDisplay, which indexes
    ''' coilMenuButtons.
    ''' </summary>
    Public Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.serialInput = serialInput
        Me.calibrator = calibrator
        ' Voltage is the field that keys and serial values act on until another one is chosen.
        controlWithFocus = Me.labelMainDigits

        ' Serial events can reach this form from here on; FormPower_Closed removes this handler.
        AddHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        IsDDSInstalled = calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_POWER_DDS)
        ' Sized like the waveform panel; UpdateNumberDisplay makes it visible only in debug mode.
        Me.PanelDebug.Size = Me.PanelWaveform.Size
        If IsDDSInstalled Then
            Me.labelVoltageWaveform.Text = File_io.translate("Voltage (Touch to Change)")
        Else
            Me.labelVoltageWaveform.Text = File_io.translate("Voltage")
        End If
        If IsDDSInstalled Then
            Me.labelCurrentWaveform.Text = File_io.translate("Current (Touch to Change)")
        Else
            Me.labelCurrentWaveform.Text = File_io.translate("Current")
        End If
        ' The selector grid takes the exact bounds of the digits panel.
        PanelWaveformSelect.Size = Me.panelDigits.Size
        PanelWaveformSelect.Location = Me.panelDigits.Location
        InitialiseMenu()
        InitialiseHelpButton()
        ' Both caches start at index 0, and both traces start as a plain sine built from each
        ' box's client size.
        vwave = 0 : iwave = 0
        vwaveform = Me.calculateWaveform(Me.pictureBoxWaveform.ClientSize.Width, Me.pictureBoxWaveform.ClientSize.Height, 0)
        iwaveform = Me.calculateWaveform(Me.pictureBoxIWaveform.ClientSize.Width, Me.pictureBoxIWaveform.ClientSize.Height, 0)
        InitialiseCoilMenu()
        InitialiseWaveformPanel()
        ' ensure no coil is in use when entering this screen
        Settings.power_coil_turns = 0
        ' Both outputs are zeroed after the coil is cleared, current first and then voltage.
        calibrator.setValue("0uA", True, False)
        calibrator.setValue("0mV", True, False)

        UpdateNumberDisplay()

    End Sub

    ''' <summary>
    ''' Builds four buttons in a row inside PanelCoil. ButtonGap starts at 3 and grows by 110, so
    ''' the 100-pixel-wide buttons sit at Left 3, 113, 223 and 333.
    ''' </summary>
    Private Sub InitialiseCoilMenu()
        Dim ButtonGap As Integer = 3
        coilButtonList = New List(Of GradientFillButton)
        For i As Integer = 0 To coilMenuButtons.Length - 1
            ' ii is declared inside the loop body, so each lambda keeps its own index instead of
            ' the loop's last value.
            Dim ii As Integer = i
            Dim button As GradientFillButton
            button = New GradientFillButton(12)
            coilMenuButtons(i) = button
            button.StartColor = Color.FromArgb(20, 100, 160)
            button.EndColor = Color.FromArgb(20, 160, 200)
            button.ForeColor = Color.White
            button.Left = ButtonGap
            button.Top = 2
            button.Width = 100
            button.Height = 40
            button.Font = New Font("Tahoma", 12, FontStyle.Regular)
            Select Case i
                Case 0
                    button.Text = File_io.translate("Direct Output")
                Case 1
                    button.Text = File_io.translate("2 Turn")
                Case 2
                    button.Text = File_io.translate("10 Turn")
                Case 3
                    button.Text = File_io.translate("50 Turn")

            End Select

            AddHandler button.Click, Sub(sender, args) MenuCoilButton(ii)
            ' DoubleClick is wired too, so a fast second tap is still handled. Choosing the same
            ' coil again only repeats the range check.
            AddHandler button.DoubleClick, Sub(sender, args) MenuCoilButton(ii)
            PanelCoil.Controls.Add(button)
            ButtonGap += 110

        Next
    End Sub

    Private menuPage As menuPages
    ''' <summary>
    ''' Relabels the five soft keys from the row for newMenuPage and hides any key whose label is
    ''' empty, so on Wave and Remote only the fifth key shows. The panel is hidden while the keys
    ''' are relabelled and shown again afterwards.
    ''' </summary>
    Private Sub SetMenuPage(ByVal newMenuPage As menuPages)
        'NOTE: Change menuPages Enum and Array below if changing menu structure

        Dim MenuNames(,) As String = { _
            {File_io.translate("Voltage"), File_io.translate("Current"), File_io.translate("Frequency"), File_io.translate("Phase"), File_io.translate("Back")}, _
            {"", "", "", "", File_io.translate("Cancel")}, _
            {"", "", "", "", File_io.translate("LOCAL")}}

        menuPage = newMenuPage
        Settings.panelAnimate_Hide(panelButtons)

        For i As Integer = 0 To MenuButtons.Length - 1
            ' menuPage, just assigned, is used as the row index, so the enum order must match the
            ' row order.
            MenuButtons(i).Text = MenuNames(menuPage, i)
            If MenuButtons(i).Text = "" Then
                MenuButtons(i).Visible = False
            Else
                MenuButtons(i).Visible = True
            End If
            MenuButtons(i).Refresh()
        Next
        Settings.panelAnimate_Show(panelButtons)
    End Sub

    ''' <summary>
    ''' Stacks the five soft keys vertically, key i at softkeyTop + i × softkeyVerticalSpacing, then
    ''' shows the Home labels. Any failure shows a short message instead of leaving the constructor
    ''' with an exception.
    ''' </summary>
    Private Sub InitialiseMenu()
        Try
            'create Menu buttons
            For i As Integer = 0 To MenuButtons.Length - 1
                Dim ii As Integer = i
                Dim Button As GradientFillButton = New GradientFillButton(12)
                MenuButtons(i) = Button

                Button.StartColor = Color.FromArgb(20, 100, 160)
                Button.EndColor = Color.FromArgb(20, 160, 200)
                Button.ForeColor = Color.White

                Button.Left = Settings.softkeyLeft
                Button.Top = Settings.softkeyTop + (i * Settings.softkeyVerticalSpacing)
                Button.Width = Settings.softkeyWidth
                Button.Height = Settings.softkeyHeight
                AddHandler Button.Click, Sub(sender, args) MenuButton(ii)
                AddHandler Button.DoubleClick, Sub(sender, args) MenuButton(ii)
                Me.panelButtons.Controls.Add(Button)
            Next
            SetMenuPage(menuPages.Home)

        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("Error setting up home menu buttons", 1, True, False)

        End Try
    End Sub

    ''' <summary>
    ''' The meaning of a key index depends on menuPage. On Home, keys 0 to 3 pick voltage, current,
    ''' frequency or phase: every highlight is cleared first, then the chosen label turns blue and
    ''' becomes controlWithFocus (the coil label is highlighted along with current). Key 4 leaves
    ''' the screen from Home, cancels waveform selection on Wave and returns to local control on
    ''' Remote. Returns True, or False when an exception was caught.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean
        Try
            Select Case menuPage
                Case menuPages.Home
                    If button < 4 Then
                        ResetSelectionColours()
                    End If
                    If button = 0 Then
                        Me.labelMainDigits.ForeColor = Color.White
                        Me.labelMainDigits.BackColor = Settings.TransBlueColour
                        Me.controlWithFocus = Me.labelMainDigits
                        UpdateNumberDisplay()
                    ElseIf button = 1 Then
                        Me.labelCurrentDigits.ForeColor = Color.White
                        Me.labelCurrentDigits.BackColor = Settings.TransBlueColour
                        Me.LabelCoilTurns.ForeColor = Color.White
                        Me.LabelCoilTurns.BackColor = Settings.TransBlueColour
                        Me.controlWithFocus = Me.labelCurrentDigits
                        UpdateNumberDisplay()
                    ElseIf button = 2 Then
                        Me.labelFreqDigits.ForeColor = Color.White
                        Me.labelFreqDigits.BackColor = Settings.TransBlueColour
                        Me.controlWithFocus = Me.labelFreqDigits
                        UpdateNumberDisplay()
                    ElseIf button = 3 Then
                        Me.labelPhaseDigits.ForeColor = Color.White
                        Me.labelPhaseDigits.BackColor = Settings.TransBlueColour
                        Me.controlWithFocus = Me.labelPhaseDigits
                        UpdateNumberDisplay()
                    ElseIf button = 4 Then  'Exit
                        ' Both timers are stopped and a 500 ms pause is taken before the output is
                        ' switched off and the calibrator reset; the form closes last.
                        Me.TimerSettling.Enabled = False
                        Me.TimerWave.Enabled = False
                        Threading.Thread.Sleep(500)
                        If calibrator.stateOutputOn Then
                            calibrator.turn_output_off(False)
                            FormMessage.ShowAutoCloseMessage(File_io.translate("Turning calibrator output off") & "...", 1, True, False)
                        End If
                        calibrator.reset()
                        Settings.selected_function = Calibrator.Functions.Calibrator
                        Me.Close()
                    End If
                Case menuPages.Wave
                    If button = 4 Then  'Cancel
                        ' Cancel undoes what the trace click handlers set up. It hides the grid,
                        ' stops the blinking and makes both traces visible, since TimerWave may
                        ' have left one hidden.
                        Me.PanelWaveformSelect.Visible = False
                        Me.TimerWave.Enabled = False
                        Me.pictureBoxWaveform.Visible = True
                        Me.pictureBoxIWaveform.Visible = True
                        SetMenuPage(menuPages.Home)
                    End If
                Case menuPages.Remote
                    If button = 4 Then  ' Go to local menu
                        ' Only the flag is cleared here; UpdateNumberDisplay then sees remoteMode
                        ' as False and switches the keys back to Home.
                        calibrator.remoteMode = False
                        UpdateNumberDisplay()
                    End If
            End Select
            Return True
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("Error selecting home menu button", 1, True, False)
        End Try

    End Function

    ''' <summary>
    ''' Tries a coil. The turns for the key (0, 2, 10 or 50) are stored in Settings before the range
    ''' check, so anything read during the check sees the candidate coil. If the present current at
    ''' the present frequency is out of range, a message names the coil and the old turns are
    ''' restored. Otherwise the current value is sent again with unit A and the display is
    ''' refreshed. An index outside 0 to 3 leaves the turns as they were and only repeats the check.
    ''' </summary>
    Private Function MenuCoilButton(ByVal button As Integer) As Boolean
        Try
            Dim previousCoilTurns As Integer = Settings.power_coil_turns
            Select Case button
                Case 0
                    Settings.power_coil_turns = 0
                Case 1
                    Settings.power_coil_turns = 2
                Case 2
                    Settings.power_coil_turns = 10
                Case 3
                    Settings.power_coil_turns = 50
            End Select
            'check value remains in range and if not don't update settings
            If (Not CalibratorLimits.isInRange(CalibratorLimits.rangeForNumber(calibrator.PowerCurrentDigits.number, CalibratorLimits.unit.AmpPower, calibrator.FrequencyDigits.number), calibrator.PowerCurrentDigits.number, False)) Then
                If Settings.power_coil_turns = 0 Then
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Output not available without coil selected."), 2, True, False)
                Else
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Output not available using") & " " & Settings.power_coil_turns.ToString & " " & File_io.translate("turn coil") & ".", 2, True, False)
                End If
                Settings.power_coil_turns = previousCoilTurns
            Else
                calibrator.setValue(calibrator.PowerCurrentDigits.valueString() & "A", True, False)
                UpdateNumberDisplay()
            End If
        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("Coil Selection Error"))
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Help button at a fixed place (left 503, top 5, 140 × 50) in the status panel, using the
    ''' shared button colours instead of the blue soft-key gradient.
    ''' </summary>
    Public Sub InitialiseHelpButton()
        Dim Button As GradientFillButton = New GradientFillButton(12)
        Button.StartColor = Settings.buttonColour
        Button.EndColor = Settings.buttonHighlightColour
        Button.ForeColor = Settings.buttonTextColour

        Button.Left = 503
        Button.Top = 5
        Button.Width = 140
        Button.Height = 50

        Button.Text = File_io.translate("Help")

        AddHandler Button.Click, AddressOf ButtonHelp

        Me.PanelStatus.Controls.Add(Button)
    End Sub
    ''' <summary>
    ''' Opens a separate help form, then sets its picture and heading once it is shown. Any
    ''' exception is ignored, and the function has no Return, so it yields False.
    ''' </summary>
    Private Function ButtonHelp() As Boolean
        Try
            Dim helpForm As FormHelp = New FormHelp(calibrator, serialInput)
            helpForm.Show()
            helpForm.Refresh()
            ' No power diagram exists, so the "not available" fallback is shown.
            helpForm.picture = "connections_EA3025A"
            helpForm.SetHeading(File_io.translate("Connection Help Image Not Available"))
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns all five value labels to black text on the digits panel colour. MenuButton calls it
    ''' before highlighting one field, so only that field stays blue.
    ''' </summary>
    Public Sub ResetSelectionColours()
        Me.labelMainDigits.ForeColor = Color.Black
        Me.labelMainDigits.BackColor = panelDigits.BackColor
        Me.labelCurrentDigits.ForeColor = Color.Black
        Me.labelCurrentDigits.BackColor = panelDigits.BackColor
        Me.LabelCoilTurns.ForeColor = Color.Black
        Me.LabelCoilTurns.BackColor = panelDigits.BackColor
        Me.labelFreqDigits.ForeColor = Color.Black
        Me.labelFreqDigits.BackColor = panelDigits.BackColor
        Me.labelPhaseDigits.ForeColor = Color.Black
        Me.labelPhaseDigits.BackColor = panelDigits.BackColor
    End Sub
    ''' <summary>
    ''' Refreshes the screen from the calibrator: digits, range text, power figures, traces, coil
    ''' state, output state and alarms, settling status, debug list and the soft-key page. The form
    ''' calls it after its own changes and for every Update serial event.
    ''' </summary>
    Public Sub UpdateNumberDisplay()
        Try
            ' Leaving power mode picks the function to go back to (blank when remote, otherwise
            ' Calibrator) and closes the form.
            If Settings.Calibrator_Mode <> Settings.CalibratorMode.Power Then
                If calibrator.remoteMode Then
                    Settings.selected_function = Calibrator.Functions.blank
                Else
                    Settings.selected_function = Calibrator.Functions.Calibrator
                End If
                Me.Close()
            End If
            labelMainDigits.Text = calibrator.DigitsString(Calibrator.Digits.Main, controlWithFocus Is labelMainDigits)
            labelCurrentDigits.Text = calibrator.DigitsString(Calibrator.Digits.PowerCurrent, controlWithFocus Is labelCurrentDigits)
            labelFreqDigits.Text = calibrator.DigitsString(Calibrator.Digits.Frequency, controlWithFocus Is labelFreqDigits)
            labelPhaseDigits.Text = calibrator.DigitsString(Calibrator.Digits.PowerPhase, controlWithFocus Is labelPhaseDigits)

            If IsDDSInstalled Then
                labelRange.Text = File_io.translate("PWRDDS") & " : "
            Else
                labelRange.Text = File_io.translate("PWRSINE") & " : "
            End If

            ' In service mode only the range names are shown; otherwise each name is followed by
            ' its numeric range in brackets.
            If Settings.Service_Enabled Then
                labelRange.Text = labelRange.Text & CalibratorLimits.rangeName(calibrator.Range, False) & " : " & CalibratorLimits.rangeName(Settings.power_current_range, False)
            Else
                labelRange.Text = labelRange.Text & CalibratorLimits.rangeName(calibrator.Range, False) & " [" & calibrator.Range & "] : " & CalibratorLimits.rangeName(Settings.power_current_range, False) & " [" & Settings.power_current_range.ToString & "]"
            End If

            Me.pictureOutputError.Visible = calibrator.stateOutputError
            Me.LabelOutputEvent.Visible = calibrator.stateInputError

            Dim VValue As Decimal, CValue As Decimal, PhValue As Decimal
            Dim VA As Decimal, W As Decimal, PhFactor As Decimal
            VValue = calibrator.DigitsValue(Calibrator.Digits.Main)
            CValue = calibrator.DigitsValue(Calibrator.Digits.PowerCurrent)
            PhValue = calibrator.DigitsValue(Calibrator.Digits.PowerPhase)
            ' The phase reads as the translated word DC for direct output; any other text is
            ' treated as an AC phase angle in degrees.
            If calibrator.DigitsString(Calibrator.Digits.PowerPhase, False) <> File_io.translate("DC") Then
                ' AC
                PhFactor = Math.Abs(Math.Cos(Convert.ToDouble(PhValue) * 2.0 * Math.PI / 360.0))
                VA = Math.Abs(VValue * CValue)
                W = Math.Abs(VValue * CValue * PhFactor)
                labelPowerFactor.Text = "Φ " & PhFactor.ToString("F3")
            Else
                ' DC
                PhFactor = 0    ' should be undefined
                ' In DC, watts equal volt-amps.
                VA = Math.Abs(VValue * CValue)
                W = Math.Abs(VValue * CValue)
                labelPowerFactor.Text = "DC"
            End If
            labelPowerVA.Text = Formatting.FormatNumberWithPrefix(VA, 3) & File_io.translate("VA")
            labelPowerW.Text = Formatting.FormatNumberWithPrefix(W, 3) & File_io.translate("W")

            If calibrator.DigitsString(Calibrator.Digits.PowerPhase, False) <> File_io.translate("DC") Then
                ' A trace is rebuilt only when the calibrator's waveform index differs from the
                ' cached one, so repeated updates reuse the existing points.
                If Me.iwave <> calibrator.Power_i_waveform Then
                    Me.iwave = calibrator.Power_i_waveform
                    Me.iwaveform = calculateWaveform(Me.pictureBoxIWaveform.Width, Me.pictureBoxIWaveform.Height, Me.iwave)
                    Me.pictureBoxIWaveform.Refresh()
                    Me.labelCurrentWType.Text = GetWaveFormDescription(Me.iwave)
                End If
                If Me.vwave <> calibrator.Power_v_waveform Then
                    Me.vwave = calibrator.Power_v_waveform
                    Me.vwaveform = calculateWaveform(Me.pictureBoxWaveform.Width, Me.pictureBoxWaveform.Height, Me.vwave)
                    Me.pictureBoxWaveform.Refresh()
                    Me.labelVoltageWType.Text = GetWaveFormDescription(Me.vwave)
                End If
            Else
                ' In DC both traces become flat lines at mid-height and the labels drop the touch
                ' hint. Caching -1 makes the next AC update rebuild both traces, unless the
                ' calibrator itself reports -1.
                Me.iwaveform = calculateDCWaveform(Me.pictureBoxIWaveform.Width, Me.pictureBoxIWaveform.Height)
                Me.pictureBoxIWaveform.Refresh()
                Me.labelCurrentWType.Text = File_io.translate("DC")
                Me.labelCurrentWaveform.Text = File_io.translate("Current")
                Me.iwave = -1
                Me.vwaveform = calculateDCWaveform(Me.pictureBoxWaveform.Width, Me.pictureBoxWaveform.Height)
                Me.pictureBoxWaveform.Refresh()
                Me.labelVoltageWType.Text = File_io.translate("DC")
                Me.labelVoltageWaveform.Text = File_io.translate("Voltage")
                Me.vwave = -1
            End If

            ' PanelCoil is shown once a coil is in use and is never hidden here; the coil label
            ' shows only while the turns are above 0.
            If Settings.power_coil_turns > 0 Then
                LabelCoilTurns.Text = Settings.power_coil_turns.ToString & " " & File_io.translate("Turn coil selected")
                If Not Me.LabelCoilTurns.Visible Then Me.LabelCoilTurns.Visible = True
                If Not Me.PanelCoil.Visible Then Me.PanelCoil.Visible = True
            Else
                If Me.LabelCoilTurns.Visible Then Me.LabelCoilTurns.Visible = False
            End If
            ' All four coil buttons are reset to white, then only the button for the current turns
            ' is drawn yellow.
            For i As Integer = 0 To 3
                Me.coilMenuButtons(i).ForeColor = Color.White
            Next
            Select Case Settings.power_coil_turns
                Case 0
                    Me.coilMenuButtons(0).ForeColor = Color.Yellow
                Case 2
                    Me.coilMenuButtons(1).ForeColor = Color.Yellow
                Case 10
                    Me.coilMenuButtons(2).ForeColor = Color.Yellow
                Case Else '50 or something else
                    Me.coilMenuButtons(3).ForeColor = Color.Yellow
            End Select
            If calibrator.stateOutputOn Then
                Me.labelOutputState.Text = File_io.translate("OUTPUT ON")
                Me.labelOutputState.BackColor = Color.Green
            Else
                Me.labelOutputState.Text = File_io.translate("STANDBY")
                Me.labelOutputState.BackColor = Color.Red
            End If
            ' Alarm texts are checked in a fixed order and each later match overwrites the text,
            ' so the last true flag wins. MIN/MAX RANGE beats VOLTAGE OVERLOAD, which beats OVER
            ' COMPLIANCE, and so on back to the timeouts, where the voltage timeout beats the
            ' current timeout.
            If calibrator.stateHVTimeout Or calibrator.stateCurrentTimeout Then
                If calibrator.stateHVTimeout Then
                    Me.LabelOutputEvent.Text = File_io.translate("VOLTAGE TIMEOUT")
                Else
                    Me.LabelOutputEvent.Text = File_io.translate("CURRENT TIMEOUT")
                End If
            End If
            If calibrator.stateIguard Then
                Me.LabelOutputEvent.Text = File_io.translate("VOLTAGE ON TERMINALS")
            End If
            If calibrator.stateOverTemp Then
                Me.LabelOutputEvent.Text = File_io.translate("OVER TEMPERATURE")
            End If
            If calibrator.stateOverComp Then
                Me.LabelOutputEvent.Text = File_io.translate("OVER COMPLIANCE")
            End If
            If calibrator.stateOverLoad Then
                Me.LabelOutputEvent.Text = File_io.translate("VOLTAGE OVERLOAD")
            End If
            If calibrator.stateInputError Then
                Me.LabelOutputEvent.Text = File_io.translate("MIN/MAX RANGE")
            End If
            ' The high-voltage symbol needs the output on, a voltage range and a main value above
            ' 40. For example, 40 hides it and 40.1 shows it.
            If calibrator.stateOutputOn And CalibratorLimits.isVoltageRange(calibrator.Range) Then
                If calibrator.DigitsValue(Calibrator.Digits.Main) > 40 Then
                    Me.pictureHV.Visible = True
                Else
                    Me.pictureHV.Visible = False
                End If
            Else
                Me.pictureHV.Visible = False
            End If
            ' Settling status is hidden for DC. For AC with the output on, it shows red Locking...
            ' with a cycling progress bar until phase_stable, then Locked. With the output off it
            ' is hidden. Each property is written only when its value differs.
            If calibrator.DigitsString(Calibrator.Digits.PowerPhase, False) = File_io.translate("DC") Then
                If Me.LabelSettling.Visible Then Me.LabelSettling.Visible = False
                If Me.ProgressSettling.Visible Then Me.ProgressSettling.Visible = False
                If Me.TimerSettling.Enabled Then Me.TimerSettling.Enabled = False
            Else
                If Not Me.LabelSettling.Visible Then Me.LabelSettling.Visible = True
                If Me.calibrator.phase_stable = False And calibrator.stateOutputOn Then
                    If Me.LabelSettling.Text <> File_io.translate("Locking...") Then
                        Me.LabelSettling.Text = File_io.translate("Locking...")
                        Me.LabelSettling.BackColor = Color.Red
                    End If
                    If Not Me.ProgressSettling.Visible Then Me.ProgressSettling.Visible = True
                    If Not Me.TimerSettling.Enabled Then Me.TimerSettling.Enabled = True
                ElseIf calibrator.stateOutputOn Then
                    If Me.LabelSettling.Text <> File_io.translate("Locked") Then
                        Me.LabelSettling.Text = File_io.translate("Locked")
                        Me.LabelSettling.BackColor = Settings.TransBlueColour
                    End If
                    If Me.ProgressSettling.Visible Then Me.ProgressSettling.Visible = False
                    If Me.TimerSettling.Enabled Then Me.TimerSettling.Enabled = False
                Else
                    If Me.LabelSettling.Visible Then Me.LabelSettling.Visible = False
                    If Me.ProgressSettling.Visible Then Me.ProgressSettling.Visible = False
                    If Me.TimerSettling.Enabled Then Me.TimerSettling.Enabled = False
                End If
            End If
            ' Final alarm visibility: shown while any of the eight flags is set. This replaces the
            ' visibility set near the top, which looked at only the output-error and input-error
            ' flags.
            If calibrator.stateOutputError Or calibrator.stateHVTimeout Or calibrator.stateIguard Or calibrator.stateOverTemp Or calibrator.stateCurrentTimeout Or calibrator.stateOverComp Or calibrator.stateOverLoad Or calibrator.stateInputError Then
                Me.pictureOutputError.Visible = True
                Me.LabelOutputEvent.Visible = True
            Else
                Me.pictureOutputError.Visible = False
                Me.LabelOutputEvent.Visible = False
            End If
            ' The debug panel follows Settings.debug_mode, and its list is filled only while debug
            ' mode is on, with the two check boxes passed as options.
            If Me.PanelDebug.Visible <> Settings.debug_mode Then
                Me.PanelDebug.Visible = Settings.debug_mode
            End If
            If Settings.debug_mode Then
                calibrator.DisplayDebugData(Me.ListBoxDebug, Me.CheckSerial.Checked, Me.CheckComments.Checked)
            End If

            ' The key page follows remote mode on every refresh: Remote while remote, otherwise
            ' Home, which also leaves the Wave page if it was open.
            If calibrator.remoteMode Then
                If menuPage <> menuPages.Remote Then
                    SetMenuPage(menuPages.Remote)
                End If
            Else
                If menuPage <> menuPages.Home Then
                    SetMenuPage(menuPages.Home)
                End If
            End If

            Me.LabelRemote.Visible = calibrator.remoteMode

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds eight previews (indexes 0 to 7) in a three-column grid inside PanelWaveformSelect,
    ''' each 130 × 90 with its name label 5 pixels below. Position comes from i Mod 3 and i \ 3:
    ''' index 7 sits in column 1, row 2, so Left is 150, Top is 260 and its label Top is 355.
    ''' </summary>
    Public Sub InitialiseWaveformPanel()
        For i As Integer = 0 To 7
            Dim pictureBox As New PictureBox
            Dim label As New Label
            pictureBox.Width = 130
            pictureBox.Height = 90
            pictureBox.Left = 10 + (140 * (i Mod 3))
            pictureBox.Top = 20 + (120 * (i \ 3))
            pictureBox.BackColor = Settings.LightBlueColour
            label.Width = 130
            label.Height = 15
            label.Left = pictureBox.Left
            label.Top = pictureBox.Top + pictureBox.Height + 5
            label.TextAlign = ContentAlignment.TopCenter
            label.Font = Me.LabelWaveFont.Font
            label.BackColor = Settings.LightBlueColour
            label.ForeColor = Settings.TransBlueColour
            label.Text = GetWaveFormDescription(i)

            Dim choice As Integer = i
            ' Each preview's points are computed once, here, at its own client size, and stored
            ' with its index for drawWave and clickWave.
            Dim wav() As Point = calculateWaveform(pictureBox.ClientSize.Width, pictureBox.ClientSize.Height, i)
            wavesForPicturebox.Add(pictureBox, wav)
            waveformsForPicturebox.Add(pictureBox, i)
            AddHandler pictureBox.Paint, AddressOf drawWave
            AddHandler pictureBox.Click, AddressOf clickWave

            Me.PanelWaveformSelect.Controls.Add(pictureBox)
            Me.PanelWaveformSelect.Controls.Add(label)
        Next
        waveformSelected = -1
    End Sub
    ''' <summary>
    ''' Shared Paint handler for the previews. It draws the stored points for the sender and draws
    ''' nothing for a box that is not in the dictionary.
    ''' </summary>
    Private Sub drawWave(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.Clear(Settings.TransBlueColour)
        Try
            Dim pbox As PictureBox = CType(sender, PictureBox)
            If wavesForPicturebox.ContainsKey(pbox) Then
                e.Graphics.DrawLines(Pens.White, wavesForPicturebox(pbox))
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads the index and points of the clicked preview, stores the points in the voltage or
    ''' current trace according to WaveSelectMode, sends the index and refreshes. When not remote,
    ''' that refresh also returns the keys to Home. Afterwards the blinking stops, both traces are
    ''' made visible and the grid is hidden.
    ''' </summary>
    Private Sub clickWave(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim pbox As PictureBox = CType(sender, PictureBox)
            If waveformsForPicturebox.ContainsKey(pbox) AndAlso wavesForPicturebox.ContainsKey(pbox) Then
                waveformSelected = waveformsForPicturebox(pbox)
                wavePointsSelected = wavesForPicturebox(pbox)
                ' Indexes come from InitialiseWaveformPanel as 0 to 7, so this test passes for
                ' every preview.
                If waveformSelected >= 0 Then
                    If Me.WaveSelectMode = "v" Then
                        Me.vwaveform = wavePointsSelected
                        calibrator.send_power_v_waveform_command(waveformSelected)
                    Else
                        Me.iwaveform = wavePointsSelected
                        calibrator.send_power_i_waveform_command(waveformSelected)
                    End If
                    UpdateNumberDisplay()
                End If
                Me.TimerWave.Enabled = False
                Me.pictureBoxWaveform.Visible = True
                Me.pictureBoxIWaveform.Visible = True
                Me.PanelWaveformSelect.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Serial events may arrive on another thread, so they are re-run on the UI thread. Typed
    ''' values, knob turns and cursor moves act on the field picked by keys 0-3.
    ''' </summary>
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        Try
            ' Invoke waits until the UI thread has run this same method with e; this call then
            ' returns so the work is not done twice.
            If Me.InvokeRequired Then
                Me.Invoke(New SerialCommandCallback(AddressOf HandleSerialInputEvent), New Object() {e})
                Return
            End If
            ' Focus maps to digits and unit: voltage (Main) with no unit, current with A,
            ' frequency with Hz, and phase with no unit.
            Dim d As Calibrator.Digits = Calibrator.Digits.Main
            Dim unit As String = ""
            If controlWithFocus Is labelCurrentDigits Then d = Calibrator.Digits.PowerCurrent : unit = "A"
            If controlWithFocus Is labelFreqDigits Then d = Calibrator.Digits.Frequency : unit = "Hz"
            If controlWithFocus Is labelPhaseDigits Then d = Calibrator.Digits.PowerPhase
            ' A missing event is treated like an Update.
            If e Is Nothing OrElse e.type = SerialInputEventArgs.EventType.Update Then
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
                labelKeyInput.Text = CStr(e.value)
                ' The key-entry panel shows only while there is typed text.
                PanelKeyInput.Visible = (labelKeyInput.Text <> "")
            ElseIf e.type = SerialInputEventArgs.EventType.Value Then
                ' A value ending in a digit or a prefix has no units, so it goes to the field with
                ' the focus.
                If CStr(e.value) <> "" Then
                    ' For example, with current focused, "230" ends in a digit and is sent as
                    ' "230A". A value whose last character is neither a digit nor in
                    ' Formatting.prefixes is sent unchanged, whatever field has focus.
                    If Not NumConv.IsNumeric(NumConv.Right(CStr(e.value), 1)) AndAlso Not Formatting.prefixes.Contains(NumConv.Right(CStr(e.value), 1)) Then
                        calibrator.setValue(CStr(e.value), True, False)
                    ElseIf d = Calibrator.Digits.PowerPhase Then
                        ' Phase is set numerically through CDec instead of as a unit string.
                        calibrator.setPowerPhase(CDec(e.value))
                    Else
                        calibrator.setValue(CStr(e.value) & unit, True, False)
                    End If
                End If
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Menu Then
                ' Fix truncates the value to the key index passed to MenuButton.
                MenuButton(Fix(e.value))
            ElseIf e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust Then
                ' Knob turns and digit adjusts both pass the focused field and the value, as an
                ' integer, to incrementDigits.
                calibrator.incrementDigits(d, CInt(e.value))
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Highlight Then
                calibrator.highlightDigits(d, e.value)
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.OutputOn Then
                ' The output is switched on, the status is read back and the screen is refreshed.
                calibrator.turn_output_on(False)
                calibrator.getStatus()
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Ramp Then
                ' The ramp bar shows while the value is below 100 and hides at 100 or more.
                progressBarRamp.Value = CInt(e.value)
                progressBarRamp.Visible = CInt(e.value) < 100
            End If
        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("A problem occurred whilst processing serial events"))
        End Try
    End Sub

    Private runOnCloseAction As voidDelegate
    ''' <summary>
    ''' Stores a single action, and a later call replaces the earlier one; FormPower_Closed runs it.
    ''' </summary>
    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        Me.runOnCloseAction = runme
    End Sub

    ''' <summary>
    ''' The serial handler is removed first so no further events reach the closed form, then the
    ''' stored action runs.
    ''' </summary>
    Private Sub FormPower_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        RemoveHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        runOnCloseAction.Invoke()
    End Sub

    ''' <summary>
    ''' Maps a tap to a field by height. Tests run top-down against each label's bottom edge, so a
    ''' tap at or above the voltage label's bottom picks 0, and anything below the frequency label
    ''' picks phase (3).
    ''' </summary>
    Private Sub panelDigits_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelDigits.MouseUp
        If e.Y <= Me.labelMainDigits.Bottom Then MenuButton(0) : Exit Sub
        If e.Y <= Me.labelCurrentDigits.Bottom Then MenuButton(1) : Exit Sub
        If e.Y <= Me.labelFreqDigits.Bottom Then MenuButton(2) : Exit Sub
        MenuButton(3)
    End Sub
    ''' <summary>
    ''' Maps a preview index to a harmonic number and share: 1 and 2 add the 3rd harmonic at 5% and
    ''' 10%, and 3 to 5 add the 5th, 12th and 21st at 10%. Indexes 0, 6 and 7, and any other index,
    ''' give a plain sine.
    ''' </summary>
    Private Function calculateWaveform(ByVal width As Integer, ByVal height As Integer, ByVal waveform_index As Integer) As Point()
        Dim harmonic As Integer
        Dim harmonic_fraction As Double
        Select Case waveform_index
            Case 1
                harmonic = 3
                harmonic_fraction = 0.05
            Case 2
                harmonic = 3
                harmonic_fraction = 0.1
            Case 3
                harmonic = 5
                harmonic_fraction = 0.1
            Case 4
                harmonic = 12
                harmonic_fraction = 0.1
            Case 5
                harmonic = 21
                harmonic_fraction = 0.1

            Case 6
                harmonic = 0
                harmonic_fraction = 0
            Case 7
                harmonic = 0
                harmonic_fraction = 0
            Case Else
                harmonic = 0
                harmonic_fraction = 0
        End Select
        Return calculateWaveform(width, height, harmonic, harmonic_fraction)
    End Function
    ''' <summary>
    ''' One point per pixel column. Each sample is (1 − f) × (sin θ + f sin(hθ)), with θ covering
    ''' one full cycle across the width, so its size stays within (1 − f)(1 + f) &lt; 1 and Y stays
    ''' within 0 to height. Y grows downward on screen, so positive values are drawn in the lower
    ''' half.
    ''' </summary>
    Private Function calculateWaveform(ByVal width As Integer, ByVal height As Integer, ByVal harmonic As Integer, ByVal harmonic_fraction As Double) As Point()
        Dim wave(width - 1) As Point
        For i As Integer = 0 To wave.Length - 1
            wave(i).X = i
            Dim fundamental As Double = Math.Sin(2 * Math.PI * i / wave.Length)
            Dim harmonicwave As Double = harmonic_fraction * Math.Sin(2 * Math.PI * (CDbl(i) * harmonic) / wave.Length)
            Dim full As Double = (1 - harmonic_fraction) * (fundamental + harmonicwave)
            ' Width 4, height 100, pure sine: i = 0, 1, 2, 3 give Y = 50, 100, 50, 0. With index 2
            ' (3rd harmonic at 10%) at a quarter cycle, 0.9 × (1 − 0.1) = 0.81, so Y = Fix(1.81 ×
            ' 50) = 90.
            wave(i).Y = CInt(Fix((1 + full) * 0.5 * height))
        Next
        Return wave
    End Function
    ''' <summary>
    ''' Flat line at half height: height 90 gives Y = 45 in every column, and CInt rounds a half to
    ''' even, so height 91 gives 46.
    ''' </summary>
    Private Function calculateDCWaveform(ByVal width As Integer, ByVal height As Integer) As Point()
        Dim wave(width - 1) As Point
        For i As Integer = 0 To wave.Length - 1
            wave(i).X = i
            wave(i).Y = CInt(height / 2)
        Next
        Return wave
    End Function
    ''' <summary>
    ''' Repaints the cached voltage points on a cleared background without recomputing them.
    ''' </summary>
    Private Sub pictureBoxWaveform_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pictureBoxWaveform.Paint
        e.Graphics.Clear(Settings.TransBlueColour)
        e.Graphics.DrawLines(Pens.White, vwaveform)
    End Sub
    ''' <summary>
    ''' Opens the selector for voltage only when the phase is AC and the option is installed.
    ''' TimerWave then blinks this trace while the Wave page offers Cancel.
    ''' </summary>
    Private Sub pictureBoxWaveform_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictureBoxWaveform.Click
        If calibrator.DigitsString(Calibrator.Digits.PowerPhase, False) <> File_io.translate("DC") And IsDDSInstalled Then
            Me.PanelWaveformSelect.Visible = True
            Me.LabelWaveformSelect.Text = File_io.translate("Select Voltage Waveform (Touch to Select)")
            WaveSelectMode = "v"
            Me.TimerWave.Enabled = True
            SetMenuPage(menuPages.Wave)
        End If
    End Sub
    ''' <summary>
    ''' Same as the voltage handler, but with mode "i" so the choice applies to the current trace.
    ''' </summary>
    Private Sub pictureBoxIWaveform_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictureBoxIWaveform.Click
        If calibrator.DigitsString(Calibrator.Digits.PowerPhase, False) <> File_io.translate("DC") And IsDDSInstalled Then
            Me.PanelWaveformSelect.Visible = True
            Me.LabelWaveformSelect.Text = File_io.translate("Select Current Waveform (Touch to Select)")
            WaveSelectMode = "i"
            Me.TimerWave.Enabled = True
            SetMenuPage(menuPages.Wave)
        End If
    End Sub
    ''' <summary>
    ''' Names indexes 0 to 8, in the same order as calculateWaveform's cases. The selector uses only
    ''' 0 to 7, and any other index gives an empty string.
    ''' </summary>
    Private Function GetWaveFormDescription(ByVal WIndex As Integer) As String
        Select Case WIndex
            Case 0
                Return File_io.translate("Sine Wave")
            Case 1
                Return File_io.translate("3rd Harmonic 5%")
            Case 2
                Return File_io.translate("3rd Harmonic 10%")
            Case 3
                Return File_io.translate("5th Harmonic 10%")
            Case 4
                Return File_io.translate("12th Harmonic 10%")
            Case 5
                Return File_io.translate("21st Harmonic 10%")
            Case 6
                Return File_io.translate("Transient")
            Case 7
                Return File_io.translate("Custom")
            Case 8
                Return File_io.translate("DC")
            Case Else
                Return ""
        End Select
    End Function

    Private Sub pictureBoxIWaveform_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pictureBoxIWaveform.Paint
        e.Graphics.Clear(Settings.TransBlueColour)
        e.Graphics.DrawLines(Pens.White, iwaveform)
    End Sub

    ''' <summary>
    ''' Clears the debug list; UpdateNumberDisplay fills it again while debug mode is on.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.ListBoxDebug.Items.Clear()
    End Sub

    ''' <summary>
    ''' Each tick toggles the visibility of the trace being chosen, so it blinks. clickWave and
    ''' Cancel stop the timer and make the trace visible again.
    ''' </summary>
    Private Sub TimerWave_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerWave.Tick
        If WaveSelectMode = "v" Then
            Me.pictureBoxWaveform.Visible = Not Me.pictureBoxWaveform.Visible
        Else
            Me.pictureBoxIWaveform.Visible = Not Me.pictureBoxIWaveform.Visible
        End If
    End Sub
    ''' <summary>
    ''' Steps through 10, 20 … 100, then wraps: at 100 the bar drops to 0 and gains 10, so it
    ''' restarts at 10.
    ''' </summary>
    Private Sub TimerSettling_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSettling.Tick
        If Me.ProgressSettling.Value = 100 Then Me.ProgressSettling.Value = 0
        Me.ProgressSettling.Value += 10
    End Sub
End Class
