' Refreshes the calibrator's main screen in one pass from the state of the calibrator object: its
' range, digit strings, status flags and settings. UpdateNumberDisplay first sets the adapter
' panel and the readback timer. It then hands power mode, scope ranges and PWM ranges to their own
' start routines. Otherwise it renders the main and frequency digits with a one-character
' highlight, then the range and mode labels, alarm text, deviation and offset panels, the menu
' page and the focus markers. The highlight position comes from an ampersand marker in the text
' returned by DigitsString. The status flags are all read before resetAllStates runs at the very
' end.
#Region "Imports"

Imports System.Runtime.InteropServices


Imports Microsoft.WindowsCE
Imports Microsoft.WindowsCE.Forms
Imports System.Threading
Imports System.Xml

#End Region

Partial Public Class MainForm
    Inherits Form

#Region "Updating the Display"

    ''' <summary>
    ''' Redraws the whole main screen from the calibrator state, keeping text boxes, labels, panels,
    ''' timer and menu pages in step. Power mode and scope or PWM ranges return early after calling
    ''' their own start routines, so none of the digit, status, menu or resetAllStates steps below
    ''' run for them. Each sub-section has its own Try block. Anything that escapes those blocks
    ''' reaches the outer Catch, which shows one generic translated message and abandons the rest of
    ''' the pass.
    ''' </summary>
    Public Sub UpdateNumberDisplay()
        Dim nbr_position As Integer
        Dim cursor_position As Integer = 0
        Dim tempString As String
        Dim multip As Decimal

        Try

            'Display the Adapter Button Panel
            If calibrator.remoteMode And ((calibrator.adapterMode <> CalibratorLimits.AdapterModes.none And calibrator.adapterMode <> CalibratorLimits.AdapterModes.none) Or (calibrator.Range >= 145 And calibrator.Range <= 149) Or (calibrator.Range >= 151 And calibrator.Range <= 155)) Then
                Me.PanelRemoteAdapter.Visible = True
            Else
                Me.PanelRemoteAdapter.Visible = False
            End If

            ' Specifications are refreshed before any of the early exits below, so the power,
            ' scope and PWM paths still get them. The normal path calls it again at the end.
            Call showSpecifications()

            'Timer for calibrator readback If in Remote Front Panel Emulation Mode
            Select Case calibrator.Range
                ' The readback timer runs for ranges 145, 147, 148 and 149, and for range 98 only
                ' while automatic cold-junction compensation is on. Every other range stops it.
                ' Each branch checks Enabled first, so a timer that is already running or stopped
                ' is left alone.
                Case 145, 149, 148, 147
                    If Not TimerReadback.Enabled Then
                        TimerReadback.Enabled = True
                    End If

                Case 98
                    'Timer for auto thermocouple cold junction compensation
                    If calibrator.thermocouple_auto_cj Then
                        If Not TimerReadback.Enabled Then
                            TimerReadback.Enabled = True
                        End If
                    Else
                        If TimerReadback.Enabled Then
                            TimerReadback.Enabled = False
                        End If
                    End If
                Case Else
                    If TimerReadback.Enabled Then
                        TimerReadback.Enabled = False
                    End If
            End Select

            ' The checks run in this order with power mode first, so a power-mode setting wins
            ' even when the range is also a scope or PWM range.
            If Settings.Calibrator_Mode = Settings.CalibratorMode.Power Then
                Call start_power_mode(True, False)
                Exit Sub
            End If

            If CalibratorLimits.isScopeRange(calibrator.Range) Then
                Call start_scope_mode(True)
                Exit Sub
            End If

            If CalibratorLimits.isPWMRange(calibrator.Range) Then
                Call start_pwm_mode(True)
                Exit Sub
            End If

            'Main Digits
            Try
                ' Range 96 takes the separate path below, which reformats the value with Hz, kHz
                ' or MHz units. Every other range shows the DigitsString text with its cursor
                ' marker removed.
                If calibrator.Range <> 96 Then
                    mainDigitsText = calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits)
                    ' DigitsString marks the cursor with an ampersand, and InStr gives its 1-based
                    ' position, or 0 when there is none. The string is fetched afresh for each use
                    ' rather than stored, so all these calls must return the same text for the
                    ' offsets to line up.
                    mainDigitsCursor = InStr(calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits), "&")
                    'Find the decimal point because left and right of the decimal point do not change horizontally
                    If mainDigitsCursor > 0 Then
                        ' The ampersand is cut out by joining the text before and after it.
                        ' Example: "1&2.345" gives a cursor of 2 and the text "12.345", and a
                        ' SelectionStart of 1 then highlights the "2" that followed the marker.
                        mainDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits), mainDigitsCursor - 1)
                        mainDigitsText = mainDigitsText & Mid(calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits), mainDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits)))
                    Else
                        mainDigitsText = calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits)
                    End If
                    ' SelectionLength is cleared before the text is replaced, so no highlight from
                    ' the previous value is carried onto the new text. Without a marker nothing
                    ' stays highlighted.
                    TextBoxMainDigits.SelectionLength = 0
                    TextBoxMainDigits.Text = mainDigitsText

                    If mainDigitsCursor > 0 Then
                        TextBoxMainDigits.SelectionStart = mainDigitsCursor - 1
                        TextBoxMainDigits.SelectionLength = 1
                    End If

                Else
                    mainDigitsText = calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits)
                    labelMainDigits.Text = calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits)
                    mainDigitsCursor = InStr(calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits), "&")
                    'Find the decimal point because left and right of the decimal point do not change horizontally

                    nbr_position = 0
                    cursor_position = 0
                    ' The loop counts characters from the right end back to the ampersand, giving
                    ' the marker's distance from the right edge. For "12&34.5" it steps over 5,
                    ' ".", 4 and 3, leaving cursor_position at 4. With no marker it counts the
                    ' whole length. Counting from the right lets the selection be placed after the
                    ' text has been reformatted with units.
                    nbr_position = Len(mainDigitsText)
                    Do While nbr_position >= 1
                        If Mid(mainDigitsText, nbr_position, 1) = "&" Then Exit Do
                        cursor_position += 1
                        nbr_position = nbr_position - 1
                    Loop

                    If mainDigitsCursor > 0 Then
                        mainDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits), mainDigitsCursor - 1)
                        mainDigitsText = mainDigitsText & Mid(calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits), mainDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits)))
                    Else
                        mainDigitsText = calibrator.DigitsString(Calibrator.digits.Main, Me.controlWithFocus Is labelMainDigits)
                    End If

                    ' Below 1000 the value is shown in whole hertz. The pattern pads with leading
                    ' zeros according to the cursor distance, so a cursor further left than the
                    ' value's own digits still lands on a zero. For example, a distance of 7 gives
                    ' "00000", so 500 prints as "00500Hz", while a distance under 6 prints
                    ' "500Hz".
                    If calibrator.MainDigits.number < 1000D Then

                        tempString = "000"
                        Select Case cursor_position
                            Case Is < 6
                                tempString = "000"
                            Case 6
                                tempString = "0000"
                            Case 7
                                tempString = "00000"
                            Case 8
                                tempString = "000000"
                            Case 9
                                tempString = "0000000"
                        End Select

                        ' Inside this branch the value is always below 1000, so only the first
                        ' Case can match, and it restates the three-digit pad for distances under
                        ' 6.
                        Select Case calibrator.MainDigits.number
                            Case Is < 1000D
                                If cursor_position < 6 Then tempString = "000"
                            Case Is < 10000D
                                If cursor_position < 7 Then tempString = "0000"
                            Case Is < 100000D
                                If cursor_position < 11 Then tempString = "00000"
                        End Select

                        mainDigitsText = calibrator.MainDigits.number.ToString(tempString) & "Hz"
                    ElseIf calibrator.MainDigits.number < 1000000D Then
                        'kHz
                        tempString = "0000.000"
                        ' The right-hand distance grows by one for the kHz text, and by one more
                        ' once it reaches 7. The kHz suffix is one character longer than Hz and
                        ' the format adds a decimal point, so the count moves left past those
                        ' added characters.
                        cursor_position = cursor_position + 1
                        If cursor_position >= 7 Then cursor_position = cursor_position + 1

                        ' The pattern widens with the cursor distance: 9 gives "00.000" and 11
                        ' gives "0000.000". The second Select then widens it to the value's
                        ' magnitude when the cursor is further right. Example: 12345 divided by
                        ' 1000 with "00.000" shows "12.345kHz". The .NET custom format still
                        ' prints extra integer digits in full, so a short pattern never truncates
                        ' the value.
                        Select Case cursor_position
                            Case Is < 9
                                tempString = "0.000"
                            Case 9
                                tempString = "00.000"
                            Case 10
                                tempString = "000.000"
                            Case 11
                                tempString = "0000.000"
                        End Select

                        Select Case calibrator.MainDigits.number
                            Case Is < 10000D
                                If cursor_position < 9 Then tempString = "0.000"
                            Case Is < 100000D
                                If cursor_position < 10 Then tempString = "00.000"
                            Case Is < 1000000D
                                If cursor_position < 11 Then tempString = "000.000"
                        End Select

                        mainDigitsText = (calibrator.MainDigits.number / 1000D).ToString(tempString) & "kHz"

                    Else
                        'MHz
                        mainDigitsText = (calibrator.MainDigits.number / 1000000D).ToString("0.000000") & "MHz"
                        ' Values of one million and above are shown in MHz with six decimals, so
                        ' 2500000 shows "2.500000MHz". The distance is shifted by one, and by one
                        ' more at 10 or above, in the same way as for kHz.
                        cursor_position = cursor_position + 1
                        If cursor_position >= 10 Then cursor_position = cursor_position + 1
                    End If


                    TextBoxMainDigits.SelectionLength = 0
                    TextBoxMainDigits.Text = mainDigitsText
                    If Me.controlWithFocus Is labelMainDigits Then
                        ' The selection start is counted back from the end of the final text, so
                        ' the unit suffix and any padding on the left do not move it. Example:
                        ' "12.345kHz" is 9 characters long, so a distance of 4 starts the
                        ' selection at index 5, the "5".
                        TextBoxMainDigits.SelectionStart = Len(TextBoxMainDigits.Text) - cursor_position

                        ' At ten million and above the start is still moved, but no character is
                        ' highlighted.
                        If calibrator.MainDigits.number < 10000000D Then
                            TextBoxMainDigits.SelectionLength = 1
                        End If
                    End If

                End If

            Catch ex As Exception
                ' A failure here only shows a fixed message; the frequency and status sections
                ' below still run.
                FormMessage.ShowMessage("Error displaying main digits cursor")
            End Try

            'Frequency Digits
            Try
                ' The frequency field follows the same method as the main digits. The exception is
                ' text containing "DC", or an empty string, which is written as it is with no
                ' cursor handling.
                freqDigitsText = calibrator.DigitsString(Calibrator.digits.Frequency, Me.controlWithFocus Is labelFreqDigits)
                labelFreqDigits.Text = calibrator.DigitsString(Calibrator.digits.Frequency, Me.controlWithFocus Is labelFreqDigits)
                If InStr(freqDigitsText, "DC") < 1 And freqDigitsText <> "" Then
                    freqDigitsCursor = InStr(calibrator.DigitsString(Calibrator.digits.Frequency, Me.controlWithFocus Is labelFreqDigits), "&")
                    'Find the decimal point because left and right of the decimal point do not change horizontally
                    nbr_position = 0
                    cursor_position = 0
                    nbr_position = Len(freqDigitsText)
                    Do While nbr_position >= 1
                        If Mid(freqDigitsText, nbr_position, 1) = "&" Then Exit Do
                        cursor_position += 1
                        nbr_position = nbr_position - 1
                    Loop

                    ' The marker is removed exactly as for the main digits. The cursor distance
                    ' was already counted on the text that still held the marker.
                    If freqDigitsCursor > 0 Then
                        freqDigitsText = NumConv.Left(calibrator.DigitsString(Calibrator.digits.Frequency, Me.controlWithFocus Is labelFreqDigits), freqDigitsCursor - 1)
                        freqDigitsText = freqDigitsText & Mid(calibrator.DigitsString(Calibrator.digits.Frequency, Me.controlWithFocus Is labelFreqDigits), freqDigitsCursor + 1, Len(calibrator.DigitsString(Calibrator.digits.Frequency, Me.controlWithFocus Is labelFreqDigits)))
                    Else
                        freqDigitsText = calibrator.DigitsString(Calibrator.digits.Frequency, Me.controlWithFocus Is labelFreqDigits)
                    End If

                    'conversion code

                    Select Case calibrator.FrequencyDigits.number
                        ' Values below 1000 keep the text from DigitsString with the marker
                        ' removed, with no unit reformatting and no change to the distance.
                        Case Is < 1000D

                        Case Is < 1000000D
                            'kHz
                            tempString = "0000.000"
                            ' The kHz and MHz rules match the main digits: the distance grows by
                            ' one, plus one more past the threshold, and the pattern is padded by
                            ' cursor distance and magnitude. Example: 50000 with a distance under
                            ' 10 formats as "50.000kHz".
                            cursor_position = cursor_position + 1
                            If cursor_position >= 7 Then cursor_position = cursor_position + 1

                            Select Case cursor_position
                                Case Is < 9
                                    tempString = "0.000"
                                Case 9
                                    tempString = "00.000"
                                Case 10
                                    tempString = "000.000"
                                Case 11
                                    tempString = "0000.000"
                            End Select

                            Select Case calibrator.FrequencyDigits.number
                                Case Is < 10000D
                                    If cursor_position < 9 Then tempString = "0.000"
                                Case Is < 100000D
                                    If cursor_position < 10 Then tempString = "00.000"
                                Case Is < 1000000D
                                    If cursor_position < 11 Then tempString = "000.000"
                            End Select

                            freqDigitsText = (calibrator.FrequencyDigits.number / 1000D).ToString(tempString) & "kHz"

                        Case Else
                            'MHz
                            freqDigitsText = (calibrator.FrequencyDigits.number / 1000000D).ToString("0.000000") & "MHz"
                            cursor_position = cursor_position + 1
                            If cursor_position >= 10 Then cursor_position = cursor_position + 1

                    End Select

                    TextBoxFreqDigits.SelectionLength = 0
                    TextBoxFreqDigits.Text = freqDigitsText
                    ' Unlike the main digits, the frequency highlight is one character wide at
                    ' every magnitude.
                    If Me.controlWithFocus Is Me.labelFreqDigits Then
                        TextBoxFreqDigits.SelectionStart = Len(TextBoxFreqDigits.Text) - cursor_position
                        TextBoxFreqDigits.SelectionLength = 1
                    End If
                Else
                    ' For DC or empty text the DigitsString result is written directly and the
                    ' selection is not touched.
                    TextBoxFreqDigits.Text = freqDigitsText
                End If
            Catch ex As Exception
                FormMessage.ShowMessage("Error displaying frequency digits cursor")
            End Try

            'Display mode statements

            Try
                ' For a resistance range not in simulated mode, every aux button is dimmed and the
                ' one for the current range is lit. The button index is the range minus 41, so
                ' range 43 lights auxButtonList(2). An index outside the list throws, and the
                ' empty Catch then leaves all the buttons dimmed.
                If CalibratorLimits.isResistanceRange(calibrator.Range) And Calibrator.ohms_Mode <> Calibrator.OhmsMode.Simulated Then
                    For Each button As GradientFillButton In auxButtonList
                        If Settings.UseMonoColours Then
                            button.ForeColor = Color.DarkGray
                        Else
                            button.ForeColor = Color.White
                        End If
                    Next
                    If Settings.UseMonoColours Then
                        auxButtonList(calibrator.Range - 41).ForeColor = Color.Black
                    Else
                        auxButtonList(calibrator.Range - 41).ForeColor = Color.Yellow
                    End If
                End If
            Catch ex As Exception
            End Try

            Try
                ' Capacitance ranges use the same highlight with an offset of 61, so range 63
                ' lights the button at index 2. Only non-simulated capacitance modes take part.
                If CalibratorLimits.isCapacitanceRange(calibrator.Range) And Calibrator.caps_Mode <> Calibrator.CapsMode.Simulated Then
                    For Each button As GradientFillButton In auxButtonList
                        If Settings.UseMonoColours Then
                            button.ForeColor = Color.DarkGray
                        Else
                            button.ForeColor = Color.White
                        End If
                    Next
                    If Settings.UseMonoColours Then
                        auxButtonList(calibrator.Range - 61).ForeColor = Color.Black
                    Else
                        auxButtonList(calibrator.Range - 61).ForeColor = Color.Yellow
                    End If
                End If
            Catch ex As Exception
            End Try

            Try
                ' Inductance ranges use an offset of 76 and are highlighted whatever the mode.
                If CalibratorLimits.isInductanceRange(calibrator.Range) Then
                    For Each button As GradientFillButton In auxButtonList
                        If Settings.UseMonoColours Then
                            button.ForeColor = Color.DarkGray
                        Else
                            button.ForeColor = Color.White
                        End If
                    Next
                    If Settings.UseMonoColours Then
                        auxButtonList(calibrator.Range - 76).ForeColor = Color.Black
                    Else
                        auxButtonList(calibrator.Range - 76).ForeColor = Color.Yellow
                    End If
                End If

            Catch ex As Exception
            End Try

            ' For thermocouple ranges the range label carries the minimum and maximum temperature
            ' for the selected type, converted with CtoF when Fahrenheit is chosen. labelRange is
            ' rewritten in full here or in the Else on every pass. That is why later sections can
            ' append range suffixes with &= without them piling up.
            If CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
                If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                    Me.labelRange.Text = CalibratorLimits.rangeName(calibrator.Range) & " • " & File_io.translate("Min") & "=" & Thermocouple.MinTemperatureForType(calibrator.thermocouple_type, CalibratorLimits.unitForRange(calibrator.Range)).ToString & "°C • " & File_io.translate("Max") & "=" & Thermocouple.MaxTemperatureForType(calibrator.thermocouple_type, CalibratorLimits.unitForRange(calibrator.Range)).ToString & "°C"
                Else
                    Me.labelRange.Text = CalibratorLimits.rangeName(calibrator.Range) & " • " & File_io.translate("Min") & "=" & Thermocouple.CtoF(Thermocouple.MinTemperatureForType(calibrator.thermocouple_type, CalibratorLimits.unitForRange(calibrator.Range))).ToString & "°F : " & File_io.translate("Max") & "=" & Thermocouple.CtoF(Thermocouple.MaxTemperatureForType(calibrator.thermocouple_type, CalibratorLimits.unitForRange(calibrator.Range))).ToString & "°F"
                End If
                ' The thermocouple and cold-junction panels are switched together, and only when
                ' their visibility actually has to change.
                If panel_tc.Visible = False Then
                    panel_tc.Visible = True
                    panel_cj.Visible = True
                End If
            Else
                ' Non-thermocouple ranges get the plain range name, with the simulated-resistance
                ' flag passed to rangeName.
                Me.labelRange.Text = CalibratorLimits.rangeName(calibrator.Range, Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated)
                If panel_tc.Visible = True Then
                    panel_tc.Visible = False
                    panel_cj.Visible = False
                End If
            End If


            '------------------------------------------------------------------------------------------------------
            'Display Output State
            '------------------------------------------------------------------------------------------------------

            If calibrator.stateOutputOn Then
                ' The output state label shows OUTPUT ON on green or STANDBY on red, with the text
                ' passed through translate.
                labelOutputState.Text = File_io.translate("OUTPUT ON")
                labelOutputState.BackColor = Color.Green
            Else
                labelOutputState.Text = File_io.translate("STANDBY")
                labelOutputState.BackColor = Color.Red
            End If

            If Calibrator.volts_mode = Calibrator.VoltsMode.FourWire Then
                labelVoltMode.Visible = True
            Else
                labelVoltMode.Visible = False
            End If

            ' Each alarm writes LabelOutputEvent in turn, so when several flags are set the later
            ' check wins. Input error beats overload or compliance, those beat over-temperature,
            ' over-temperature beats voltage on the terminals, and that beats the timeouts. An
            ' auto-close popup is still shown for each group whose flag is set.
            If calibrator.stateHVTimeout Or calibrator.stateCurrentTimeout Then
                If calibrator.stateHVTimeout Then
                    LabelOutputEvent.Text = File_io.translate("VOLTAGE TIMEOUT")
                    FormMessage.ShowAutoCloseMessage(File_io.translate("High Voltage safety timeout reached") & "!" & vbNewLine & File_io.translate("Reset output or modify timeout setting"), 1, False, True)
                Else
                    LabelOutputEvent.Text = File_io.translate("CURRENT TIMEOUT")
                    FormMessage.ShowAutoCloseMessage(File_io.translate("High Current safety timeout reached") & "!" & vbNewLine & File_io.translate("Allow calibrator to cool and check fans"), 1, False, True)
                End If
            End If

            If calibrator.stateIguard Then
                LabelOutputEvent.Text = File_io.translate("VOLTAGE ON TERMINALS")
                FormMessage.ShowAutoCloseMessage(File_io.translate("Voltage detected on Terminals") & "!" & vbNewLine & File_io.translate("Check connections"), 2, False, True)
            End If

            If calibrator.stateOverTemp Then
                LabelOutputEvent.Text = File_io.translate("OVER TEMPERATURE")
                FormMessage.ShowAutoCloseMessage(File_io.translate("Calibrator over temperature") & "!" & vbNewLine & File_io.translate("Allow calibrator to cool and check fans"), 1, False, True)
            End If

            If calibrator.stateOverComp Or calibrator.stateOverLoad Then
                If calibrator.stateOverComp Then
                    LabelOutputEvent.Text = File_io.translate("OVER COMPLIANCE")
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Current output over compliance") & "!" & vbNewLine & File_io.translate("Check connections and fuses"), 1, False, True)

                Else
                    LabelOutputEvent.Text = File_io.translate("VOLTAGE OVERLOAD")
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Voltage output overload") & "!" & vbNewLine & File_io.translate("Check connections"), 1, False, True)

                End If
            End If

            ' Input error only sets the event text; unlike the other flags it raises no popup.
            If calibrator.stateInputError Then
                LabelOutputEvent.Text = File_io.translate("MIN/MAX RANGE")
            End If

            ' The high-voltage picture appears only when the output is on, the range is a voltage
            ' range and the main value is above 40 in magnitude. So -41 and 41 both show it, and
            ' 40 does not.
            If calibrator.stateOutputOn And CalibratorLimits.isVoltageRange(calibrator.Range) Then
                If Math.Abs(calibrator.DigitsValue(Calibrator.digits.Main)) > 40D Then
                    Me.pictureHV.Visible = True
                Else
                    Me.pictureHV.Visible = False
                End If
            Else
                Me.pictureHV.Visible = False
            End If

            ' The error picture and the event label appear when any of these eight flags is set.
            ' The event text chosen above is visible only through this step.
            If calibrator.stateOutputError Or calibrator.stateHVTimeout Or calibrator.stateIguard Or calibrator.stateOverTemp Or calibrator.stateCurrentTimeout Or calibrator.stateOverComp Or calibrator.stateOverLoad Or calibrator.stateInputError Then
                Me.pictureOutputError.Visible = True
                Me.LabelOutputEvent.Visible = True
            Else
                Me.pictureOutputError.Visible = False
                Me.LabelOutputEvent.Visible = False
            End If

            If calibrator.rangeHold Then
                Me.LabelRangeHold.Visible = True
            Else
                Me.LabelRangeHold.Visible = False
            End If

            If calibrator.workstationMode Then
                Me.LabelWorkstation.Visible = True
            Else
                Me.LabelWorkstation.Visible = False
            End If


            ' Last_Low_To_GND_State is kept equal to the current low-to-ground flag on every
            ' normal pass, together with its label.
            If calibrator.state_neg_to_gnd Then
                calibrator.Last_Low_To_GND_State = True
                Me.LabelLowGND.Visible = True
            Else
                calibrator.Last_Low_To_GND_State = False
                Me.LabelLowGND.Visible = False
            End If


            ' Labelmode is hidden first, and each matching block below shows it again with its own
            ' text. The blocks run in the order resistance, PRT, capacitance, then coil turns, so
            ' a nonzero coil count overwrites any earlier mode text. Each block writes the text
            ' only when it differs from what is shown.
            If Labelmode.Visible Then
                Labelmode.Visible = False
            End If

            If CalibratorLimits.isResistanceRange(calibrator.Range) Then
                If Not Labelmode.Visible Then
                    Labelmode.Visible = True
                End If
                If Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated Then
                    If Labelmode.Text <> File_io.translate("SIMULATED MODE ") Then
                        Labelmode.Text = File_io.translate("SIMULATED MODE ")
                    End If
                ElseIf Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then
                    If Labelmode.Text <> File_io.translate("4 WIRE MODE ") Then
                        Labelmode.Text = File_io.translate("4 WIRE MODE ")
                    End If
                ElseIf Calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire Then
                    If Labelmode.Text <> File_io.translate("2 WIRE MODE ") Then
                        Labelmode.Text = File_io.translate("2 WIRE MODE ")
                    End If
                End If
            End If

            If CalibratorLimits.isPRTRange(calibrator.Range) Then
                If Not Labelmode.Visible Then
                    Labelmode.Visible = True
                End If
                If calibrator.PRT_Mode = Calibrator.PRTMode.Simulated Then
                    ' The simulated PRT text includes the configured Ro value. Any other PRT mode
                    ' shows a fixed Ro of 100Ω.
                    If Labelmode.Text <> File_io.translate("Simulated Mode ") & "Ro = " & calibrator.simPrt_Zero.ToString & "Ω" Then
                        Labelmode.Text = File_io.translate("Simulated Mode ") & "Ro = " & calibrator.simPrt_Zero.ToString & "Ω"
                    End If
                Else
                    If Labelmode.Text <> File_io.translate("4 WIRE MODE ") & "Ro = 100Ω" Then
                        Labelmode.Text = File_io.translate("4 WIRE MODE ") & "Ro = 100Ω"
                    End If
                End If

            End If

            If CalibratorLimits.isCapacitanceRange(calibrator.Range) Then
                If Not Labelmode.Visible Then
                    Labelmode.Visible = True
                End If
                If Calibrator.caps_Mode = Calibrator.CapsMode.Simulated Then
                    If Labelmode.Text <> File_io.translate("SIMULATED MODE") & " " Then
                        Labelmode.Text = File_io.translate("SIMULATED MODE") & " "
                    End If
                Else
                    If Labelmode.Text <> File_io.translate("PASSIVE MODE") & " " Then
                        Labelmode.Text = File_io.translate("PASSIVE MODE") & " "
                    End If
                End If
            End If

            If CalibratorLimits.isThermocoupleRange(calibrator.Range) Then

                Dim cjt As String = ""

                ' The thermocouple type label and the AUTO or MANUAL cold-junction header are
                ' refreshed on every pass for thermocouple ranges.
                label_tc.Text = File_io.translate("TYPE") & " " & calibrator.thermocouple_type

                If calibrator.thermocouple_auto_cj = True Then
                    label_cj_header.Text = File_io.translate("AUTO CJ")
                Else
                    label_cj_header.Text = File_io.translate("MANUAL CJ")
                End If

                ' The cold-junction reading is written here only when not in remote mode and
                ' emulationMode is not 2; otherwise label_cj keeps its previous text. Zero and
                ' positive values get an explicit plus sign, so 23.4 shows +23.4 and -1.5 shows
                ' -1.5.
                If Not calibrator.remoteMode And Not (Settings.emulationMode = 2) Then
                    If calibrator.thermocouple_cj_temp >= 0.0 Then
                        label_cj.Text = Format(calibrator.thermocouple_cj_temp, "+#0.0")
                    Else
                        label_cj.Text = Format(calibrator.thermocouple_cj_temp, "#0.0")
                    End If

                    If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                        label_cj.Text &= "°C"
                    Else
                        label_cj.Text &= "°F"
                    End If
                End If


                'Change the ° Character

                If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                    ' Label18 follows the TC_Mode choice between °C and °F.
                    Label18.Text = "°C"
                Else
                    Label18.Text = "°F"
                End If

            End If

            ' A coil-turn count above zero puts the turn count in Labelmode whatever the range,
            ' replacing any mode text set above.
            If Settings.coil_turns > 0 Then
                If Not Labelmode.Visible Then
                    Labelmode.Visible = True
                End If
                If Labelmode.Text <> Settings.coil_turns.ToString & " " & File_io.translate("Turn coil selected") & " " Then
                    Labelmode.Text = Settings.coil_turns.ToString & " " & File_io.translate("Turn coil selected") & " "
                End If
            End If

            ' For range 145 with a main value of exactly 1, the frequency box is overwritten with
            ' the continuity current in mA, padded by magnitude. So 5.2 shows 5.2mA, 42 shows
            ' 42.0mA and 150 shows 150.0mA.
            If calibrator.Range = 145 And calibrator.MainDigits.number = 1D Then
                Select Case calibrator.continuity_current
                    Case Is < 10.0
                        Me.TextBoxFreqDigits.Text = calibrator.continuity_current.ToString("0.0") & "mA"
                    Case Is < 100.0
                        Me.TextBoxFreqDigits.Text = calibrator.continuity_current.ToString("00.0") & "mA"
                    Case Else
                        Me.TextBoxFreqDigits.Text = calibrator.continuity_current.ToString("000.0") & "mA"
                End Select
            End If

            'Leakage Current
            If calibrator.Range = 148 Then

                ' Overwrites the main digits text set earlier in this pass with the measured
                ' current, always with at least two integer digits, so 1.5 shows 01.500mA.
                Me.TextBoxMainDigits.Text = calibrator.workstation_measured_current.ToString("00.000") & "mA"

            End If

            'Voltage Measurement
            If calibrator.Range = 147 Then

                ' Each measuring range shows Over Range above a fixed limit in volts: 0.12 for
                ' 100mV, 1.2 for 1V and 33 for 30V. The range suffix is appended in both cases.
                ' The 100mV reading is multiplied by 1000, so 0.0525 shows 052.500mV.
                Select Case calibrator.workstationVoltageRange
                    Case Calibrator.workstationVoltMeasureRange.VMeas_100mV
                        If Math.Abs(calibrator.workstation_measured_voltage) > 0.12 Then
                            TextBoxMainDigits.Text = File_io.translate("Over Range")
                            labelRange.Text &= " : 100mV"
                        Else
                            Me.TextBoxMainDigits.Text = (calibrator.workstation_measured_voltage * 1000.0).ToString("000.000") & "mV"
                            labelRange.Text &= " : 100mV"
                        End If
                    Case Calibrator.workstationVoltMeasureRange.VMeas_1V
                        If Math.Abs(calibrator.workstation_measured_voltage) > 1.2 Then
                            TextBoxMainDigits.Text = File_io.translate("Over Range")
                            labelRange.Text &= " : 1V"
                        Else
                            Me.TextBoxMainDigits.Text = calibrator.workstation_measured_voltage.ToString("0.00000") & "V"
                            labelRange.Text &= " : 1V"
                        End If
                    Case Calibrator.workstationVoltMeasureRange.VMeas_30V
                        If Math.Abs(calibrator.workstation_measured_voltage) > 33.0 Then
                            TextBoxMainDigits.Text = File_io.translate("Over Range")
                            labelRange.Text &= " : 30V"
                        Else
                            Me.TextBoxMainDigits.Text = calibrator.workstation_measured_voltage.ToString("00.0000") & "V"
                            labelRange.Text &= " : 30V"
                        End If
                End Select
            End If

            ' The insulation voltage ranges write the voltage to the main box. They write the
            ' voltage divided by the range's nominal value to the frequency box in mA, so 250 on
            ' the 250V range shows 1.000mA. If none of the five comparisons matches, neither box
            ' is rewritten here.
            If calibrator.Range = 149 Then
                If calibrator.workstation_insulation_v_range = Calibrator.WorkstationInsVoltRange.InsVolt_50V Then
                    Me.TextBoxMainDigits.Text = calibrator.insulation_voltage.ToString("00.000") & "V"
                    Me.TextBoxFreqDigits.Text = (calibrator.insulation_voltage / 50.0).ToString("0.000") & "mA"
                    labelRange.Text &= " : 50V"
                End If

                If calibrator.workstation_insulation_v_range = Calibrator.WorkstationInsVoltRange.InsVolt_100V Then
                    Me.TextBoxMainDigits.Text = calibrator.insulation_voltage.ToString("000.000") & "V"
                    Me.TextBoxFreqDigits.Text = (calibrator.insulation_voltage / 100.0).ToString("0.000") & "mA"
                    labelRange.Text &= " : 100V"
                End If

                If calibrator.workstation_insulation_v_range = Calibrator.WorkstationInsVoltRange.InsVolt_250V Then
                    Me.TextBoxMainDigits.Text = calibrator.insulation_voltage.ToString("000.000") & "V"
                    Me.TextBoxFreqDigits.Text = (calibrator.insulation_voltage / 250.0).ToString("0.000") & "mA"
                    labelRange.Text &= " : 250V"
                End If

                If calibrator.workstation_insulation_v_range = Calibrator.WorkstationInsVoltRange.InsVolt_500V Then
                    Me.TextBoxMainDigits.Text = calibrator.insulation_voltage.ToString("000.00") & "V"
                    Me.TextBoxFreqDigits.Text = (calibrator.insulation_voltage / 500.0).ToString("0.000") & "mA"
                    labelRange.Text &= " : 500V"
                End If

                If calibrator.workstation_insulation_v_range = Calibrator.WorkstationInsVoltRange.InsVolt_1000V Then
                    Me.TextBoxMainDigits.Text = calibrator.insulation_voltage.ToString("000.00") & "V"
                    Me.TextBoxFreqDigits.Text = (calibrator.insulation_voltage / 1000.0).ToString("0.000") & "mA"
                    labelRange.Text &= " : 1000V"
                End If

            End If

            Try
                ' The deviation panel shows only when there is a nonzero reference, the setting is
                ' on and the range is voltage or current. The reference is divided by the prefix
                ' scale factor, rounded to the range's decimal places and printed with an F format
                ' of that length. For instance, with a factor of 0.001 and 3 places, 0.0015
                ' becomes 1.500 followed by the prefix and unit. Any error leaves the panel as it
                ' was.
                If calibrator.MainReferenceValue <> 0D And Settings.ShowDeviation And (CalibratorLimits.isVoltageRange(calibrator.Range) Or CalibratorLimits.isCurrentRange(calibrator.Range)) Then
                    multip = calibrator.MainReferenceValue / Formatting.prefixScaleFactor(CalibratorLimits.prefixForCommand(calibrator.Range))
                    multip = Math.Round(multip, CalibratorLimits.dpForRange(calibrator.Range))
                    Me.LabelRefVal.Text = multip.ToString("F" & CalibratorLimits.dpForRange(calibrator.Range).ToString) & Formatting.prefixString(CalibratorLimits.prefixForDisplay(calibrator.Range)) & CalibratorLimits.units(CalibratorLimits.unitForRange(calibrator.Range))
                    Me.LabelDevVal.Text = calibrator.DeviationFromReference
                    Me.PanelDeviation.Visible = True
                Else
                    Me.PanelDeviation.Visible = False
                End If
            Catch
            End Try

            Try
                ' The offset panel follows the same rules, using the offset value and the
                ' ShowOffset setting. Unlike deviation, an error here raises a short auto-close
                ' message.
                If calibrator.MainDigits.offset <> 0D And Settings.ShowOffset And (CalibratorLimits.isVoltageRange(calibrator.Range) Or CalibratorLimits.isCurrentRange(calibrator.Range)) Then
                    Me.panelOffset.Visible = True
                    Me.LabelOffsetValue.Text = calibrator.MainDigits.formattedOffsetforDisplay(calibrator.Range, False, False)
                Else
                    Me.panelOffset.Visible = False
                End If
            Catch ex As Exception
                FormMessage.ShowAutoCloseMessage("Error displaying Offset String", 1, False, False)
            End Try

            ' panelAux is hidden unless the range is thermocouple, frequency, PRT, two- or
            ' four-wire resistance, or passive capacitance. This step only hides the panel; it is
            ' made visible elsewhere, such as the electrometer branch below.
            If Not CalibratorLimits.isThermocoupleRange(calibrator.Range) And Not CalibratorLimits.isFrequencyRange(calibrator.Range) And Not ((CalibratorLimits.isResistanceRange(calibrator.Range)) And Calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire) And Not ((CalibratorLimits.isResistanceRange(calibrator.Range)) And Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire) And Not ((CalibratorLimits.isCapacitanceRange(calibrator.Range)) And Calibrator.caps_Mode = Calibrator.CapsMode.Passive) And Not (CalibratorLimits.isPRTRange(calibrator.Range)) And Not CalibratorLimits.isFrequencyRange(calibrator.Range) Then
                Me.panelAux.Visible = False
            End If

            '------------------------------------------------------------------------------------------------------
            'Select Menu By Range
            '------------------------------------------------------------------------------------------------------

            'Workstation mode automatic and displayed range followed

            'Menu for Front Panel Emulation
            If calibrator.remoteMode = False Then

                ' The menu choice depends on the ElseIf order. An AC range with a nonzero coil
                ' count falls past the AC test to the coil branch, and the electrometer adapter is
                ' tested only after every range type listed before it. SetMenuPage runs only when
                ' the page changes, while SetAuxMenuPage is repeated on each pass.
                If Not calibrator.workstationMode Then

                    If CalibratorLimits.isACRange(calibrator.Range) And Settings.coil_turns = 0 Then

                        If menuPage <> MainForm.menuPages.AC Then Call SetMenuPage(MainForm.menuPages.AC)

                    ElseIf CalibratorLimits.isResistanceRange(calibrator.Range) Then

                        If menuPage <> MainForm.menuPages.Resistance Then Call SetMenuPage(MainForm.menuPages.Resistance)
                        If Calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire Or Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then
                            Call SetAuxMenuPage(MainForm.auxmenuPages.Ohms_menu)
                        End If

                    ElseIf CalibratorLimits.isCapacitanceRange(calibrator.Range) Then

                        If menuPage <> MainForm.menuPages.Capacitance Then Call SetMenuPage(MainForm.menuPages.Capacitance)
                        If Calibrator.caps_Mode = Calibrator.CapsMode.Passive Then
                            Call SetAuxMenuPage(MainForm.auxmenuPages.Caps_menu)
                        End If

                    ElseIf CalibratorLimits.isInductanceRange(calibrator.Range) Then
                        If menuPage <> MainForm.menuPages.Inductance Then Call SetMenuPage(MainForm.menuPages.Inductance)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.Ind_menu)

                    ElseIf CalibratorLimits.isFrequencyRange(calibrator.Range) Then
                        If menuPage <> MainForm.menuPages.Freq Then Call SetMenuPage(MainForm.menuPages.Freq)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.Freq_menu)

                    ElseIf CalibratorLimits.isPRTRange(calibrator.Range) Then

                        If menuPage <> MainForm.menuPages.PRT Then Call SetMenuPage(MainForm.menuPages.PRT)

                        If calibrator.PRT_Mode = Calibrator.PRTMode.Passive Then
                            Call SetAuxMenuPage(MainForm.auxmenuPages.Passive_PRT_Menu)
                        Else
                            Call SetAuxMenuPage(MainForm.auxmenuPages.Simulated_PRT_Menu)
                        End If

                    ElseIf CalibratorLimits.isPWMRange(calibrator.Range) Then
                        If menuPage <> MainForm.menuPages.PWM Then Call SetMenuPage(MainForm.menuPages.PWM)

                    ElseIf CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
                        If menuPage <> MainForm.menuPages.Thermocouple Then Call SetMenuPage(MainForm.menuPages.Thermocouple)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.TC_menu)
                    ElseIf calibrator.adapterMode = CalibratorLimits.AdapterModes.electrometer Then
                        If menuPage <> MainForm.menuPages.EA008Adapter Then Call SetMenuPage(MainForm.menuPages.EA008Adapter)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.EA008Voltage)
                        Me.panelAux.Visible = True
                    ElseIf CalibratorLimits.isRPMRange(calibrator.Range) Then
                        If menuPage <> MainForm.menuPages.RPM Then Call SetMenuPage(MainForm.menuPages.RPM)
                    ElseIf Settings.coil_turns > 0 Then
                        If menuPage <> MainForm.menuPages.EA002_COIL Then Call SetMenuPage(MainForm.menuPages.EA002_COIL)
                        Me.panelAux.Visible = False
                    Else
                        If menuPage <> MainForm.menuPages.Home Then Call SetMenuPage(MainForm.menuPages.Home)
                    End If

                    ' The debug panel follows the debug setting. When it is on, the calibrator
                    ' fills ListBoxDebug according to the serial and comment check boxes.
                    If Me.PanelDebug.Visible <> Settings.debug_mode Then
                        Me.PanelDebug.Visible = Settings.debug_mode
                    End If
                    If Settings.debug_mode Then
                        calibrator.DisplayDebugData(Me.ListBoxDebug, Me.CheckSerial.Checked, Me.CheckComments.Checked)
                    End If

                Else

                    ' Workstation mode has its own pages for most types. Ranges 146 and 149 share
                    ' the insulation page with different aux menus, and 147 and 148 share the
                    ' voltage measurement page, with no aux menu for 148. Anything unmatched gets
                    ' the workstation DC page.
                    If CalibratorLimits.isACRange(calibrator.Range) And Settings.coil_turns = 0 Then

                        If menuPage <> MainForm.menuPages.workstationAC Then Call SetMenuPage(MainForm.menuPages.workstationAC)

                    ElseIf CalibratorLimits.isResistanceRange(calibrator.Range) Then

                        If menuPage <> MainForm.menuPages.workstationRes Then Call SetMenuPage(MainForm.menuPages.workstationRes)
                        If Calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire Or Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then
                            Call SetAuxMenuPage(MainForm.auxmenuPages.Ohms_menu)
                        End If

                    ElseIf CalibratorLimits.isCapacitanceRange(calibrator.Range) Then

                        If menuPage <> MainForm.menuPages.Capacitance Then Call SetMenuPage(MainForm.menuPages.Capacitance)

                        If Calibrator.caps_Mode = Calibrator.CapsMode.Passive Then
                            Call SetAuxMenuPage(MainForm.auxmenuPages.Caps_menu)
                        End If

                    ElseIf CalibratorLimits.isInductanceRange(calibrator.Range) Then
                        If menuPage <> MainForm.menuPages.Inductance Then Call SetMenuPage(MainForm.menuPages.Inductance)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.Ind_menu)

                    ElseIf CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
                        If menuPage <> MainForm.menuPages.workstationTC Then Call SetMenuPage(MainForm.menuPages.workstationTC)

                        Call SetAuxMenuPage(MainForm.auxmenuPages.TC_menu)

                    ElseIf CalibratorLimits.isRPMRange(calibrator.Range) Then
                        If menuPage <> MainForm.menuPages.workstationRPM Then Call SetMenuPage(MainForm.menuPages.workstationRPM)
                    ElseIf Settings.coil_turns > 0 Then
                        If menuPage <> MainForm.menuPages.workstationCoil Then Call SetMenuPage(MainForm.menuPages.workstationCoil)
                        Me.panelAux.Visible = False
                    ElseIf calibrator.Range = 146 Then
                        If menuPage <> MainForm.menuPages.workstationIns Then Call SetMenuPage(MainForm.menuPages.workstationIns)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.InsR_menu)

                    ElseIf calibrator.Range = 149 Then
                        If menuPage <> MainForm.menuPages.workstationIns Then Call SetMenuPage(MainForm.menuPages.workstationIns)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.InsV_menu)
                    ElseIf calibrator.Range = 145 Then
                        If menuPage <> MainForm.menuPages.workstationCont Then Call SetMenuPage(MainForm.menuPages.workstationCont)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.Cont_menu)
                    ElseIf calibrator.Range = 147 Then
                        If menuPage <> MainForm.menuPages.workstationVoltMeas Then Call SetMenuPage(MainForm.menuPages.workstationVoltMeas)
                        Call SetAuxMenuPage(MainForm.auxmenuPages.workstationVMeas)

                    ElseIf calibrator.Range = 148 Then
                        If menuPage <> MainForm.menuPages.workstationVoltMeas Then Call SetMenuPage(MainForm.menuPages.workstationVoltMeas)
                        'no menu

                    Else
                        If menuPage <> MainForm.menuPages.workstationDC Then Call SetMenuPage(MainForm.menuPages.workstationDC)
                    End If

                    If Me.PanelDebug.Visible <> Settings.debug_mode Then
                        Me.PanelDebug.Visible = Settings.debug_mode
                    End If
                    If Settings.debug_mode Then
                        calibrator.DisplayDebugData(Me.ListBoxDebug, Me.CheckSerial.Checked, Me.CheckComments.Checked)
                    End If

                End If

            Else 'If remote mode
                ' In remote mode the remote page replaces every range menu, and the debug panel is
                ' left unchanged.
                If menuPage <> MainForm.menuPages.Remote Then Call SetMenuPage(MainForm.menuPages.Remote)
            End If

            '------------------------------------------------------------------------------------------------------
            'Display pointer symbol
            '------------------------------------------------------------------------------------------------------

            LabelRemote.Visible = calibrator.remoteMode
            ' AC and PWM ranges show markers for both the main and frequency fields, with the
            ' selected one following controlWithFocus. Other ranges hide the frequency markers and
            ' move focus back to the main digits if it was on the frequency field, so the next
            ' pass highlights the main cursor.
            If CalibratorLimits.isACRange(calibrator.Range) Or CalibratorLimits.isPWMRange(calibrator.Range) Then
                PBMain_Desel.Visible = True
                PBFreq_Desel.Visible = True
                If Me.controlWithFocus Is labelMainDigits Then
                    PBMain_Sel.Visible = True
                    PBFreq_Sel.Visible = False
                Else
                    PBMain_Sel.Visible = False
                    PBFreq_Sel.Visible = True
                End If
            Else
                PBFreq_Sel.Visible = False
                PBFreq_Desel.Visible = False
                If (Me.controlWithFocus Is labelFreqDigits) Then Me.controlWithFocus = labelMainDigits
                ' For the listed range types the main selected marker is shown and PBMain_Desel is
                ' left as it was. For any other type both main markers are hidden.
                If CalibratorLimits.isVoltageRange(calibrator.Range) Or CalibratorLimits.isCurrentRange(calibrator.Range) Or CalibratorLimits.isFrequencyRange(calibrator.Range) Or CalibratorLimits.isActiveResistanceRange(calibrator.Range) Or CalibratorLimits.isActiveCapacitanceRange(calibrator.Range) Or CalibratorLimits.isActivePRTRange(calibrator.Range) Or CalibratorLimits.isPWMRange(calibrator.Range) Then
                    PBMain_Sel.Visible = True
                Else
                    PBMain_Sel.Visible = False
                    PBMain_Desel.Visible = False
                End If
            End If

            ' resetAllStates runs only after every state flag has been read and displayed above;
            ' the early-return paths never reach it. showSpecifications is then called a second
            ' time on the normal path.
            calibrator.resetAllStates()
            showSpecifications()

        Catch
            ' An exception not caught by an inner block ends the pass here, so later steps such as
            ' resetAllStates are skipped for that update.
            FormMessage.ShowMessage(File_io.translate("A problem occurred while updating the display") & vbCr & vbCr & File_io.translate("Click OK to continue"))

        End Try


    End Sub

#End Region

End Class
