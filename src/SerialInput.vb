' Turns text lines from the serial port into calibrator actions and UpdateEvent notifications for
' whoever subscribes. SerialCommand looks at each line's prefix and handles mode switches, keypad
' codes, response and status codes, ramp percentages, calibration factors and "CMD:" remote
' commands; any other line is passed on as readback data. handle_remote_command splits a remote
' string on ';' and sends each part to handle_fluke_command, handle_cyvonia_command or
' handle_scipi_command, depending on Settings.emulationMode; handle_fluke_command passes anything
' it does not match to handle_scipi_command. Keypad digits collect in one shared buffer until
' Enter turns them into a value event. The calibrator field must be assigned before the first
' call, because almost every path uses it.
Imports System.Threading

Public Class SerialInput

    ''' <summary>
    ''' Signature for UpdateEvent; many callers raise it with Nothing rather than an args object, so
    ''' subscribers must accept a null argument.
    ''' </summary>
    Public Delegate Sub UpdateEventHandler(ByVal e As SerialInputEventArgs)
    Public Event UpdateEvent As UpdateEventHandler
    ''' <summary>
    ''' The instrument object that nearly every handler reads or drives; it is a public field set
    ''' from outside and is never created here.
    ''' </summary>
    Public calibrator As Calibrator
    ''' <summary>
    ''' Keypad entry buffer kept between calls, so digits, prefixes and units from several K codes
    ''' build up one entry until Enter, clear or clear_keypad_buffer empties it.
    ''' </summary>
    Dim keypad_input As New KeypadInput
    ''' <summary>
    ''' State for handle_scipi_command; it is only assigned there when a keyword matches, so a
    ''' command that matches none keeps the value from the previous command.
    ''' </summary>
    Public cmdtype As commandtype
    ''' <summary>
    ''' Function chosen by the most recent handle_scipi_command call that named one; like cmdtype it
    ''' carries over between commands.
    ''' </summary>
    Public cmdfunction As commandFunction
    Public cmd3rdlevel As command3rdLevel
    ''' <summary>
    ''' Command category chosen in handle_scipi_command; only cmdOutput and cmdSource have branches
    ''' acting on them there.
    ''' </summary>
    Public Enum commandtype
        cmdOutput = 0
        cmdSource = 1
        cmdMeasure = 2
        cmdSystem = 3
    End Enum
    ''' <summary>
    ''' Measurement function decoded from a SCPI-style command; handle_scipi_command sets voltage,
    ''' current, resistance, capacitance and power, and the FUNC keyword sets cmdFunction.
    ''' </summary>
    Public Enum commandFunction
        cmdFunction = 0
        cmdVoltage = 1
        cmdCurrent = 2
        cmdResistance = 3
        cmdCapacitance = 4
        cmdPower = 5
        cmdEarth = 6
        cmdScope = 7
        cmdFrequency = 8
        cmdTemperature = 9
        cmdPowerVoltage = 10
        cmdPowerCurrent = 11
    End Enum
    Public Enum command3rdLevel
        cmdtest = 0
    End Enum

    Private Shared Sub SystemIdleTimerReset()
    End Sub

    ''' <summary>
    ''' Sends the buffer's current text so the display mirrors the entry after each keypad change,
    ''' including the empty text after a clear.
    ''' </summary>
    Private Sub RaiseKeypadEvent()
        RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Keypad, keypad_input.ToString))
    End Sub

    ''' <summary>
    ''' Wraps the percentage parsed from an "R" line into a Ramp event.
    ''' </summary>
    Private Sub RaiseRampEvent(ByVal percentage As Integer)
        RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Ramp, percentage))
    End Sub

    ''' <summary>
    ''' Wraps a finished entry, or a fixed value such as "0Hz", into a Value event for the
    ''' subscriber to apply.
    ''' </summary>
    Private Sub RaiseValueEvent(ByVal value As String)
        RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Value, value))
    End Sub

    ''' <summary>
    ''' Wraps an on/off state as an OutputOn event.
    ''' </summary>
    Private Sub RaiseOutputEvent(ByVal state As Boolean)
        RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.OutputOn, state))
    End Sub

    ''' <summary>
    ''' Every event goes out through here. An exception thrown by any subscriber is swallowed so
    ''' serial processing carries on, and as with any multicast delegate, subscribers after the one
    ''' that threw are not called for that event.
    ''' </summary>
    Private Sub RaiseUpdateEvent(ByVal e As SerialInputEventArgs)
        Try
            RaiseEvent UpdateEvent(e)
        Catch
        End Try
    End Sub

    'Process a command string received from the serial port
    Public Sub SerialCommand(ByVal text As String)
        ' Prefixes are tested in a fixed order and the first match returns. "REMOTE" must be
        ' tested before "R", because otherwise it would be read as a ramp command and its
        ' non-numeric remainder would parse as 0 percent.
        SystemIdleTimerReset()
        ' Trimming removes line terminators and padding, so StartsWith matches and the Substring
        ' remainders carry no trailing CR or LF.
        text = text.Trim
        If text.StartsWith("REMOTE") Then
            ' Entering remote mode also zeroes Settings.coil_turns and raises a null event so
            ' subscribers refresh from the calibrator state.
            calibrator.remoteMode = True
            Settings.coil_turns = 0
            RaiseUpdateEvent(Nothing)
            Return
        End If
        If text.StartsWith("LOCAL") Then
            calibrator.remoteMode = False
            RaiseUpdateEvent(Nothing)
            Return
        End If
        If text.StartsWith("K") Then
            ' A bare "K" with no key code is consumed without any action; the same holds for bare
            ' "*", "S", "CAL" and "CMD:" below.
            If text.Length > 1 Then handle_keypad_command(text.Substring(1))
            Return
        End If
        If text.StartsWith("*") Then
            If text.Length > 1 Then handle_response_code(text.Substring(1))
            Return
        End If
        If text.StartsWith("S") Then
            If text.Length > 1 Then handle_status_code(text.Substring(1))
            Return
        End If
        ' Ramp percentage comes from the text after "R": "R45" gives 45, while "R" alone or "Rx"
        ' makes Integer.Parse throw and the ramp event is sent with 0.
        If text.StartsWith("R") Then
            Dim percentage As Integer
            Try
                percentage = Integer.Parse(text.Substring(1))
            Catch
                percentage = 0
            End Try
            RaiseRampEvent(percentage)
            Return
        End If
        If text.StartsWith("CAL") Then
            ' The text after the three-letter prefix, such as "1,2,3" from "CAL1,2,3", is handed
            ' to the calibrator unparsed.
            If text.Length > 3 Then handle_calfactor_response(text.Substring(3))
            Return
        End If
        If text.StartsWith("CMD:") Then
            ' The text after "CMD:" may hold several commands separated by ';', for example
            ' "CMD:OUT 1V;OPER" passes "OUT 1V;OPER".
            If text.Length > 4 Then handle_remote_command(text.Substring(4))
            Return
        End If
        ' Anything that matched no prefix is treated as measurement readback and forwarded
        ' verbatim in a Readback event.
        handle_readback_data(text)
    End Sub

    '****************************************************************************************

    Private Sub handle_calfactor_response(ByVal factors As String)
        ' Parsing of the factor list is left entirely to the calibrator.
        calibrator.setCalfactorResponse(factors)
    End Sub

    Private Sub handle_response_code(ByVal code As String)
        ' Every response code first clears all error states, so only the newest code stays
        ' flagged; a code outside 8 to 14 leaves everything cleared and raises no event.
        calibrator.resetAllStates()
        Select Case code
            ' Each recognised code sets one error state on the calibrator and then raises a null
            ' event so the display picks up the new state.
            Case "8" : calibrator.set_hv_timeout() : RaiseUpdateEvent(Nothing)
            Case "9" : calibrator.setOutputError() : RaiseUpdateEvent(Nothing)

            Case "10" : calibrator.set_iguard() : RaiseUpdateEvent(Nothing)
            Case "11" : calibrator.set_over_temp() : RaiseUpdateEvent(Nothing)
            Case "12" : calibrator.set_current_timeout() : RaiseUpdateEvent(Nothing)
            Case "13" : calibrator.set_over_comp() : RaiseUpdateEvent(Nothing)
            Case "14" : calibrator.set_over_load() : RaiseUpdateEvent(Nothing)
        End Select
    End Sub

    Private Sub handle_status_code(ByVal code As String)
        ' An event is raised only when setStatus returns True, so status lines that setStatus
        ' rejects cause no refresh.
        If calibrator.setStatus(code) Then RaiseUpdateEvent(Nothing)
    End Sub

    Private Sub handle_readback_data(ByVal readback_data As String)
        RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Readback, readback_data))
    End Sub

    ''' <summary>
    ''' Maps hardware key codes, which are not in numeric order, to actions. In remote mode only
    ''' Enter and the five navigation keys act, 48 and 49 are ignored, and every other key shows a
    ''' notice; in local mode the full table applies and unknown codes are ignored without a
    ''' message.
    ''' </summary>
    Public Sub handle_keypad_command(ByVal keycode As String)
        If calibrator.remoteMode Then
            Select Case keycode
                Case "4" 'Enter
                    ' The value event is raised before the buffer is cleared so it carries the
                    ' entered text; the keypad event after the clear blanks the entry display.
                    RaiseValueEvent(keypad_input.ToString)
                    keypad_input.clear()
                    RaiseKeypadEvent()
                Case "32" 'Up
                    ' Menu 0 also turns off Settings.enable_measure, in both remote and local
                    ' mode.
                    RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 0))
                    Settings.enable_measure = False
                Case "33" 'Down
                    RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 1))
                Case "26" 'Left
                    RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 2))
                Case "25" 'Right
                    RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 3))
                Case "34" 'Cancel
                    RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 4))

                ' These are the increment keys in local mode; in remote mode they fall into this
                ' empty case so they neither act nor show the notice.
                Case "48", "49"
                    ' Do Nothing
                Case Else

                    ' The text goes through File_io.translate before it is shown, so the notice
                    ' appears in the configured language.
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Remote mode active - click LOCAL for manual control"), 1, True, False)
            End Select
        Else
            Select Case keycode
                ' Digit keys append one character to the buffer; validation of the combined entry
                ' is left to KeypadInput and to whoever handles the Value event.
                Case "27" : keypad_input.add_digit("1") : RaiseKeypadEvent()   '1
                Case "28" : keypad_input.add_digit("2") : RaiseKeypadEvent()   '2
                Case "29" : keypad_input.add_digit("3") : RaiseKeypadEvent()   '3
                Case "35" : keypad_input.add_digit("4") : RaiseKeypadEvent()   '4
                Case "36" : keypad_input.add_digit("5") : RaiseKeypadEvent()   '5
                Case "37" : keypad_input.add_digit("6") : RaiseKeypadEvent()   '6
                Case "43" : keypad_input.add_digit("7") : RaiseKeypadEvent()   '7
                Case "44" : keypad_input.add_digit("8") : RaiseKeypadEvent()   '8
                Case "45" : keypad_input.add_digit("9") : RaiseKeypadEvent()   '9
                Case "20" : keypad_input.add_digit("0") : RaiseKeypadEvent()   '0
                Case "21" : keypad_input.add_digit(".") : RaiseKeypadEvent()
                Case "19" : keypad_input.add_digit("-") : RaiseKeypadEvent()
                ' Unit keys pass whole unit strings, including the four-wire variants "Ω4w" and
                ' "V4w", so one key press can add several characters.
                Case "6" : keypad_input.add_unit("Hz") : RaiseKeypadEvent()
                Case "47" : keypad_input.add_unit("V") : RaiseKeypadEvent()
                Case "39" : keypad_input.add_unit("A") : RaiseKeypadEvent()
                Case "31" : keypad_input.add_unit("Ω") : RaiseKeypadEvent()
                Case "159" : keypad_input.add_unit("Ω4w") : RaiseKeypadEvent()
                Case "175" : keypad_input.add_unit("V4w") : RaiseKeypadEvent()
                Case "23" : keypad_input.add_unit("F") : RaiseKeypadEvent()
                Case "151" : keypad_input.add_unit("H") : RaiseKeypadEvent()
                Case "15" : keypad_input.add_unit("°C") : RaiseKeypadEvent()
                Case "143" : keypad_input.add_unit("°F") : RaiseKeypadEvent()
                ' Prefix keys add a multiplier symbol; how it combines with digits and units is
                ' decided inside KeypadInput.
                Case "150" : keypad_input.add_prefix("n") : RaiseKeypadEvent()
                Case "22" : keypad_input.add_prefix("μ") : RaiseKeypadEvent()
                Case "30" : keypad_input.add_prefix("m") : RaiseKeypadEvent()
                Case "38" : keypad_input.add_prefix("k") : RaiseKeypadEvent()
                Case "46" : keypad_input.add_prefix("M") : RaiseKeypadEvent()
                Case "174" : keypad_input.add_prefix("G") : RaiseKeypadEvent()
                Case "11" : keypad_input.clear() : RaiseKeypadEvent()   'clear
                ' DC is selected by sending a zero-frequency value directly rather than editing
                ' the buffer; with range hold on, only a notice is shown.
                Case "14" 'DC
                    If Not calibrator.rangeHold Then RaiseValueEvent("0Hz") _
                    Else FormMessage.ShowAutoCloseMessage(File_io.translate("Range Hold Active"), 1, False, False)

                ' AC sends a 60 Hz value only when the current range is not already an AC range,
                ' so pressing AC on an AC range does nothing; with range hold on, only a notice is
                ' shown.
                Case "13" 'AC
                    If Not calibrator.rangeHold Then
                        If Not CalibratorLimits.isACRange(calibrator.Range) Then RaiseValueEvent("60Hz")
                    Else
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Range Hold Active"), 1, False, False)
                    End If
                Case "12" : keypad_input.backspace() : RaiseKeypadEvent()    'backspace
                ' Enter behaves the same as in remote mode: send the entry, clear it, refresh the
                ' display.
                Case "4" : RaiseValueEvent(keypad_input.ToString) : keypad_input.clear() : RaiseKeypadEvent()   'enter
                ' Digit adjust and increment keys send +1 or -1 steps; the subscriber decides
                ' which digit or step size is affected.
                Case "17" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Digitadjust, 1))    'digit adjust up
                Case "1" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Digitadjust, -1))    'digit adjust down
                Case "49" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Increment, 1))    'increment up
                Case "48" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Increment, -1))   'increment down
                ' Output on is only requested through an event, while output off below acts on the
                ' calibrator at once, refreshes status and raises a null event.
                Case "0" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.OutputOn, True)) 'output on
                Case "16" : calibrator.turn_output_off(False) : calibrator.getStatus() : RaiseUpdateEvent(Nothing) 'output off
                ' Highlight events carry a direction value from Calibrator.HighlightDirection
                ' instead of a number.
                Case "10" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Highlight, Calibrator.HighlightDirection.Right))
                Case "8" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Highlight, Calibrator.HighlightDirection.Left))
                Case "32" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 0)) : Settings.enable_measure = False
                Case "33" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 1))
                Case "26" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 2))
                Case "25" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 3))
                Case "34" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 4))
                ' Menus 5, 6 and 7 exist only in local mode; the remote table stops at 4.
                Case "7" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 5))
                Case "9" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 6))
                Case "139" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Menu, 7))
                ' Range keys step the range up or down by one through the subscriber.
                Case "18" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Rangekey, 1))
                Case "2" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Rangekey, -1))
                ' Offset store is sent with a fixed argument of 1.
                Case "137" : RaiseUpdateEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.OffsetStore, 1))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Handles one command in an emulated instrument dialect. The text is upper-cased first, then
    ''' tested in one If/ElseIf chain, mostly with Contains, so order decides overlaps: "*OPC?" is
    ''' tested before "*OPC", and "CLOCK" before "LOCAL". Anything unmatched goes to
    ''' handle_scipi_command. The function returns True on every path, and status-register flags
    ''' live in the shared ErrorCodes module.
    ''' </summary>
    Public Function handle_fluke_command(ByVal command As String) As Boolean
		Dim text As String
		Dim out_exp As String
		Dim i As Integer
		Dim ese_int As Integer
		Dim esr_send As Integer
		Dim isr_int As Integer
		Dim sre_int As Integer
		Dim stb_send As Integer
		' Upper-casing makes keyword matching case-insensitive and means lower-case letters never
		' reach the tests below.
		command = command.ToUpper
		' fluke commands begin here
		'#########################################################################################################################
		'################################################# FLUKE 5500 ######################################################
		'#########################################################################################################################

		If command.Contains("BOOST?") Then
			' Boost is always reported as off; no state is consulted.
			Dim response = "OFF"
			calibrator.send_reply(response)

		ElseIf command.StartsWith("OUT")
            ' For a query, the mantissa format gets as many zeros as the range's maximum digit
            ' count; with 4 digits the format is "0.0000E+00", so 1.5 becomes "1.5000E+00". The
            ' reply is value, unit string, two fixed zeros, then the frequency in "0.000E+00"
            ' format.
            If command.Substring(3).Contains("?")
                out_exp = "0."
                For i = 0 To CalibratorLimits.maxDigitsForRange(calibrator.Range) - 1
                    out_exp += "0"
                Next
                out_exp += "E+00"
                text = "0.000E+00"

                calibrator.send_reply(calibrator.MainDigits.number.ToString(out_exp) & "," & _
                    CalibratorLimits.unitString(CalibratorLimits.unitForRange(calibrator.Range)) & _
                    ",0,0," & calibrator.FrequencyDigits.number.ToString(text))
            ElseIf command.Length > 3 Then
                ' With a comma, only a two-part argument such as " 1V,50HZ" is acted on; frequency
                ' is set before value. In both branches setValue's second argument is True only
                ' when range hold is off, matching the single-value path below.
                If command.Substring(3).Contains(",") Then 'A

                    Dim outn() As String = Split((command.Substring(3)), ",")
                    Select Case (outn.Length)
                        Case 2

							If outn(1).ToUpper.Contains("HZ") Then
								If calibrator.rangeHold Then
									outn(1).Replace(" ", "")
									calibrator.setFrequencyString(outn(1), True)
									calibrator.setValue(outn(0), False, True)
								Else
									calibrator.setFrequencyString(outn(1), False)
									calibrator.setValue(outn(0), True, True)
								End If
							Else
								If outn(1).ToUpper.Contains("A") Then

								End If
							End If

                    End Select


                Else
                    ' A single argument like " 2.5V" is passed as is; range hold again selects the
                    ' second setValue argument.
                    If calibrator.rangeHold Then
                        calibrator.setValue(command.Substring(3), False, True)
                    Else
                        calibrator.setValue(command.Substring(3), True, True)
                    End If

                End If
                ' Any OUT command with an argument, not a bare "OUT", marks the operation complete
                ' and refreshes the calibrator status.
                ErrorCodes.STB_ESB = True
                ErrorCodes.ESR_OPC = True
                calibrator.getStatus()


            End If

        ElseIf command.Contains("CFREQ?")
            ' The reply depends only on the range class: one fixed value for active capacitance,
            ' another for resistance, and "0" otherwise.
            If CalibratorLimits.isActiveCapacitanceRange(calibrator.Range)
                calibrator.send_reply("1.0E+2")
            Else
                If CalibratorLimits.isResistanceRange(calibrator.Range)
                    calibrator.send_reply("1.0E+3")
                Else
                    calibrator.send_reply("0")
                End If
            End If

        ElseIf command.Contains("CLOCK")
            ' Only the query is served, using local time in year-month-day,hour:minute:second form
            ' on a 24-hour clock; attempts to set the clock are accepted and ignored.
            If command.Contains("?")
                Dim timeformat = "yyyy-MM-dd,HH:mm:ss"
                calibrator.send_reply(Now.ToString(timeformat))
            End If

        ElseIf command.Contains("*CLS")
            ' Clear status resets the event status register and drops the request-service and
            ' event-summary bits of the status byte.
            ErrorCodes.resetESR()

            ErrorCodes.STB_RQS = False

            ErrorCodes.STB_ESB = False

        ElseIf command.Contains("CUR_POST")
            ' Substring(8) skips the eight characters of "CUR_POST", so the bare keyword gives an
            ' empty remainder and no reply; the operation-complete flag is set either way.
            If command.Substring(8).Contains("?")
                If CalibratorLimits.isHighCurrentRange(calibrator.Range)
                    calibrator.send_reply("A20")
                Else
                    calibrator.send_reply("AUX")
                End If
            End If

            ErrorCodes.ESR_OPC = True

        ElseIf command.Contains("DAMPEN")
            ' Dampening is always reported as off; setting it is accepted and ignored.
            If command.Contains("?")
                calibrator.send_reply("OFF")
            End If

        ElseIf command.Contains("EARTH")
            ' "TIED" maps to native "J0" and "OPEN" to "J1". This matches the J handler in
            ' handle_cyvonia_command, where J0 asks for the negative terminal tied to ground.
            If command.Substring(5).Contains("?")
                ' The query reply mirrors calibrator.neg_to_gnd_state, which the J commands sent
                ' for OPEN and TIED change.
                If calibrator.neg_to_gnd_state
                    calibrator.send_reply("TIED")
                Else
                    calibrator.send_reply("OPEN")
                End If
            ElseIf command.Substring(5).Contains("OPEN")
                calibrator.send_command("J1")
            ElseIf command.Substring(5).Contains("TIED")
                calibrator.send_command("J0")
            End If

        ElseIf command.Contains("ERR?")
            ' Only error codes 0 and 1 produce a reply; any other value answers nothing. The
            ' stored code is not reset by reading it.
            Select Case Settings.remoteErrorCode
                Case 0
                    calibrator.send_reply("0,""No Error""")
                Case 1
                    calibrator.send_reply("1,""Invalid Remote Command""")
            End Select
            ErrorCodes.STB_ESB = True
            ErrorCodes.ESR_OPC = True

        ElseIf command.Contains("ESE")
            ' The mask is decoded by taking off bit weights from 128 downward. For "*ESE 49":
            ' 49-32 sets CME, 17-16 sets EXE, and the remaining 1 sets OPC. Weights 64 and 2 are
            ' removed without setting a flag. Flags are only ever set here, so bits enabled by an
            ' earlier *ESE stay enabled.
            ese_int = 0
            ' Substring(4) assumes "*ESE" followed by a separator; Convert.ToInt16 accepts the
            ' leading space and throws on non-numeric text, which ends the whole remote string in
            ' handle_remote_command's catch.
            ese_int = System.Convert.ToInt16(command.Substring(4))

            If (ese_int - 128 >= 0)
                ese_int -= 128
                ErrorCodes.ESE_PON = True
            End If

            If (ese_int - 64 >= 0)
                ese_int -= 64
            End If

            If (ese_int - 32 >= 0)
                ese_int -= 32
                ErrorCodes.ESE_CME = True
            End If

            If (ese_int - 16 >= 0)
                ese_int -= 16
                ErrorCodes.ESE_EXE = True
            End If

            If (ese_int - 8 >= 0)
                ese_int -= 8
                ErrorCodes.ESE_DDE = True
            End If

            If (ese_int - 4 >= 0)
                ese_int -= 4
                ErrorCodes.ESE_QYE = True
            End If

            If (ese_int - 2 >= 0)
                ese_int -= 2
            End If

            If (ese_int - 1 >= 0)
                ErrorCodes.ESE_OPC = True
            End If

        ElseIf command.Contains("ESR?")
            ' Each bit is counted only when both the event flag and its enable flag are set. For
            ' example, OPC and QYE events that are both enabled give 1+4=5. When an OPC event was
            ' pending, the OPC enable flag is cleared after it is counted.
            esr_send = 0
            If ErrorCodes.ESR_OPC

                If ErrorCodes.ESE_OPC
                    esr_send += 1
                End If
                ErrorCodes.ESE_OPC = False

            End If

            If ErrorCodes.ESR_QYE = True AndAlso ErrorCodes.ESE_QYE = True
                esr_send += 4
            End If
            If ErrorCodes.ESR_DDE = True AndAlso ErrorCodes.ESE_DDE = True
                esr_send += 8
            End If

            If ErrorCodes.ESR_EXE = True AndAlso ErrorCodes.ESE_EXE = True
                esr_send += 16
            End If

            If ErrorCodes.ESR_CME = True AndAlso ErrorCodes.ESE_CME = True
                esr_send += 32
            End If

            If ErrorCodes.ESR_PON = True AndAlso ErrorCodes.ESR_PON = True
                esr_send += 128
            End If

            ' The sum is sent as plain decimal text, and the power-on event flag is cleared once
            ' it has been reported.
            calibrator.send_reply(esr_send.ToString())
            ErrorCodes.ESR_PON = False

        ElseIf command.Contains("EXTSENSE")
            ' Substring(8) skips "EXTSENSE". The mode is a shared field on the Calibrator class,
            ' not on this instance. ON takes effect only on ranges that support four-wire voltage,
            ' and OFF only when four-wire is active; in both cases setVoltMode pushes the change.
            If command.Substring(8).Contains("?")
                If Calibrator.volts_mode = Calibrator.VoltsMode.FourWire
                    calibrator.send_reply("ON")
                Else
                    calibrator.send_reply("OFF")
                End If
            ElseIf command.Substring(8).Contains("ON")
                If CalibratorLimits.isFourWireVoltRange(calibrator.Range)
                    Calibrator.volts_mode = Calibrator.VoltsMode.FourWire
                    calibrator.setVoltMode()
                End If
            ElseIf command.Substring(8).Contains("OFF")
                If Calibrator.volts_mode = Calibrator.VoltsMode.FourWire
                    Calibrator.volts_mode = Calibrator.VoltsMode.TwoWire
                    calibrator.setVoltMode()
                End If
            End If

        ElseIf command.Contains("FUNC?")
            ' The branches are tested in order, so a range that matches more than one class is
            ' reported by the first one. A range that matches none gets no reply, though the
            ' status flags below are still set.
            If CalibratorLimits.isVoltageRange(calibrator.Range)
                If Not CalibratorLimits.isACRange(calibrator.Range)
                    calibrator.send_reply("DCV")
                Else
                    calibrator.send_reply("ACV")
                End If
            ElseIf CalibratorLimits.isCurrentRange(calibrator.Range)
                If Not CalibratorLimits.isACRange(calibrator.Range)
                    calibrator.send_reply("DCI")
                Else
                    calibrator.send_reply("ACI")
                End If
            ElseIf CalibratorLimits.isCapacitanceRange(calibrator.Range)
                calibrator.send_reply("CAP")
            ElseIf CalibratorLimits.isResistanceRange(calibrator.Range)
                calibrator.send_reply("RES")
            ElseIf CalibratorLimits.isPRTRange(calibrator.Range)
                calibrator.send_reply("RTD")
            ElseIf CalibratorLimits.isThermocoupleRange(calibrator.Range)
                calibrator.send_reply("TC_OUT")
            ElseIf CalibratorLimits.isTCMeasureRange(calibrator.Range)
                calibrator.send_reply("TC_MEAS")
            End If
            ErrorCodes.STB_ESB = True
            ErrorCodes.ESR_OPC = True

        ElseIf command.Contains("SCOPE")
            ' The scope sub-function is reported by which scope class the range belongs to;
            ' non-scope ranges reply "OFF", and the operation-complete flag is set whether or not
            ' a query was made.
            If command.Substring(5).Contains("?")
                If CalibratorLimits.isScopeRange(calibrator.Range)
                    If CalibratorLimits.isScopeAmplitude(calibrator.Range)
                        calibrator.send_reply("VOLT")
                    ElseIf CalibratorLimits.isScopeTimebase(calibrator.Range)
                        calibrator.send_reply("MARKER")
                    ElseIf CalibratorLimits.isScopeBandwidth(calibrator.Range)
                        calibrator.send_reply("LEVSINE")
                    ElseIf CalibratorLimits.isScopeFastrise(calibrator.Range)
                        calibrator.send_reply("EDGE")
                    End If
                Else
                    calibrator.send_reply("OFF")
                End If

            End If
            ErrorCodes.ESR_OPC = True

        ElseIf command.Contains("OPER")
            ' Any OPER without '?' turns the output on and refreshes status; the query answers "1"
            ' or "0" from stateOutputOn.
            If command.Substring(4).Contains("?") Then
                If Not calibrator.stateOutputOn Then
                    calibrator.send_reply("0")
                Else
                    calibrator.send_reply("1")
                End If
            ElseIf Not command.Substring(4).Contains("?")
                calibrator.turn_output_on(False)
                calibrator.getStatus()
            End If

            ErrorCodes.ESR_OPC = True

        ElseIf command.Contains("RANGELCK")
            ' Range lock only sets the calibrator's rangeHold flag, which the OUT handler and the
            ' keypad DC/AC keys then respect.
            If command.Substring(8).Contains("?") Then
                If (calibrator.rangeHold)

                    calibrator.send_reply("ON")
                Else
                    calibrator.send_reply("OFF")
                End If
            ElseIf command.Substring(8).Contains("ON") Then
                calibrator.rangeHold = True
            ElseIf command.Substring(8).Contains("OFF") Then
                calibrator.rangeHold = False
            End If
            ErrorCodes.STB_ESB = True
            ErrorCodes.ESR_OPC = True


        ElseIf command.Contains("ONTIME?") Then
            ' The reply is minutes since Settings.turnontime as a Double, for example 90 seconds
            ' gives "1.5".
            Dim elapsedtime = DateTime.Now - Settings.turnontime

            calibrator.send_reply(elapsedtime.TotalMinutes.ToString())

        ElseIf command.Contains("*OPC?") Then
            ' This must come before the "*OPC" test, since "*OPC?" also contains "*OPC"; it
            ' answers "1" at once and clears the pending operation-complete and summary flags.
            calibrator.send_reply("1")
            ErrorCodes.ESR_OPC = False

            ErrorCodes.STB_ESB = False
        ElseIf command.Contains("*OPC") Then
            ' The set form blocks the calling thread for 2 seconds, or 3 seconds on range 98,
            ' before clearing the same flags, so nothing else on this thread runs meanwhile.
            Thread.Sleep(2000)
            If calibrator.Range = 98
                Thread.Sleep(1000)
            End If
            ErrorCodes.ESR_OPC = False

            ErrorCodes.STB_ESB = False

        ElseIf command.Contains("OPT?")
            ' Always replies "0" and flags the operation as complete.
            calibrator.send_reply("0")
            ErrorCodes.STB_ESB = True
            ErrorCodes.ESR_OPC = True

        '*RST
        ElseIf command.Contains("*RST")
            ' Reset in order: select range 1, zero the frequency, set "0V", wait one second, then
            ' switch the output off.
            calibrator.set_range(1)
            calibrator.setFrequency(0D, True)
            calibrator.setValue("0V", False, False)
            Thread.Sleep(1000)
            calibrator.turn_output_off(False)

        ElseIf command.Contains("ISR?")
            ' The sum is built from fixed weights: output on adds both 1 and 4096, a main value
            ' above 33 adds 128, and remote mode adds 2048. For example, output on in remote with
            ' value 10 gives 1+2048+4096=6145.
            isr_int = 0

            If calibrator.stateOutputOn Then
                isr_int += 1
            End If

            If calibrator.MainDigits.number > 33 Then
                isr_int += 128
            End If

            If calibrator.remoteMode Then
                isr_int += 2048
            End If

            If calibrator.stateOutputOn Then
                isr_int += 4096
            End If
            calibrator.send_reply(isr_int.ToString())

        ElseIf command.Contains("ISCR0?")
            ' These four registers are always reported as 0.
            calibrator.send_reply("0")

        ElseIf command.Contains("ISCE0?")
            calibrator.send_reply("0")

        ElseIf command.Contains("ISCR1?")
            calibrator.send_reply("0")

        ElseIf command.Contains("ISCE1?")
            calibrator.send_reply("0")

        ElseIf command.Contains("SRE")
            ' The mask is decoded like *ESE. Only weights 64, 32, 16 and 8 set flags (RQS, ESB,
            ' MAV, OPER); 128 is removed and lower bits are ignored. For example, "*SRE 48"
            ' enables ESB and MAV. Flags are never cleared here.
            sre_int = System.Convert.ToInt16(command.Substring(4))
            If (sre_int - 128 >= 0)
                sre_int -= 128
            End If

            If (sre_int - 64 >= 0)
                sre_int -= 64
                ErrorCodes.SRE_RQS = True
            End If

            If (sre_int - 32 >= 0)
                sre_int -= 32
                ErrorCodes.SRE_ESB = True
            End If

            If (sre_int - 16 >= 0)
                sre_int -= 16
                ErrorCodes.SRE_MAV = True
            End If

            If (sre_int - 8 >= 0)
                sre_int -= 8
                ErrorCodes.SRE_OPER = True
            End If

        ElseIf command.Contains("*STB?")
            ' Each status bit is counted only when its enable flag is set. For example, ESB and
            ' MAV both set and enabled give 32+16=48.
            stb_send = 0
            If ErrorCodes.STB_OPER = True AndAlso ErrorCodes.SRE_OPER = True
                stb_send += 4
            End If

            If ErrorCodes.STB_EAV = True AndAlso ErrorCodes.SRE_EAV = True
                stb_send += 8
            End If

            If ErrorCodes.STB_MAV = True AndAlso ErrorCodes.SRE_MAV = True
                stb_send += 16
            End If

            If ErrorCodes.STB_ESB = True AndAlso ErrorCodes.SRE_ESB = True
                stb_send += 32
            End If

            If ErrorCodes.STB_RQS = True AndAlso ErrorCodes.SRE_ESB = True
                stb_send += 64
            End If
            ' On high-voltage ranges the reply is held back by rangeRampTime seconds for the
            ' present range and value, so the answer comes after that wait.
            If CalibratorLimits.isHighVoltageRange(calibrator.Range)
                Dim wait = CalibratorLimits.rangeRampTime(calibrator.Range, calibrator.MainDigits.number)
                Thread.Sleep(wait * 1000)
            End If
            calibrator.send_reply(stb_send.ToString())

            ' After a status-byte read, both the summary and operation-complete flags are set
            ' again.
            ErrorCodes.STB_ESB = True
            ErrorCodes.ESR_OPC = True

        ElseIf command.Contains("LOCAL")
            ' Only the flag is changed here; no status refresh or event follows until
            ' handle_remote_command raises its final event.
            calibrator.remoteMode = False

        ElseIf command.Contains("STBY")
            ' Standby switches the output off, refreshes status and flags completion.
            calibrator.turn_output_off(False)
            calibrator.getStatus()

            ErrorCodes.STB_ESB = True
            ErrorCodes.ESR_OPC = True

        ElseIf command.Contains("TC_TYPE")
            ' The query maps the internal "m" type to "Z" and upper-cases any other letter. The
            ' set form removes eight characters ("TC_TYPE" plus a separator), so "TC_TYPE K"
            ' leaves "K". "Z" maps back to "m", and letters not listed are ignored.
            If command.Contains("?")
                If calibrator.thermocouple_type = "m"
                    calibrator.send_reply("Z")
                Else
                    calibrator.send_reply(calibrator.thermocouple_type.ToUpper)
                End If

            Else
                Select Case command.Remove(0, 8)
                    Case "K"
                        calibrator.send_thermocouple_type_command("K", True)
                    Case "J"
                        calibrator.send_thermocouple_type_command("J", True)
                    Case "T"
                        calibrator.send_thermocouple_type_command("T", True)
                    Case "R"
                        calibrator.send_thermocouple_type_command("R", True)
                    Case "S"
                        calibrator.send_thermocouple_type_command("S", True)
                    Case "E"
                        calibrator.send_thermocouple_type_command("E", True)
                    Case "N"
                        calibrator.send_thermocouple_type_command("N", True)
                    Case "B"
                        calibrator.send_thermocouple_type_command("B", True)
                    Case "L"
                        calibrator.send_thermocouple_type_command("L", True)
                    Case "U"
                        calibrator.send_thermocouple_type_command("U", True)
                    Case "C"
                        calibrator.send_thermocouple_type_command("C", True)
                    Case "Z"
                        calibrator.send_thermocouple_type_command("m", True)
                End Select
            End If

        ElseIf command.Contains("TC_REF")

            ' The query answers "INT," or "EXT,", then the cold-junction temperature in "0.00E+00"
            ' format, then "CEL" or "FAR". In auto mode the temperature is first recomputed from
            ' the adapter voltage. For example, external mode at 23.5 °C gives "EXT,2.35E+01,CEL".
            Dim tempstring As String
            Dim temploat As Double
            If command.Contains("?")
                If calibrator.thermocouple_auto_cj
                    tempstring = "INT,"
                Else
                    tempstring = "EXT,"
                End If
                If calibrator.thermocouple_auto_cj
                    temploat = calibrator.readAdapterVoltage()
                    calibrator.thermocouple_cj_temp = Thermocouple.VoltageToColdJunctionTemperature(temploat, calibrator.TC_Mode)
                End If
                text = "0.00E+00"
                tempstring += calibrator.thermocouple_cj_temp.ToString(text) & ","
                If calibrator.TC_Mode = Calibrator.TCMode.DEG_C
                    tempstring += "CEL"
                Else
                    tempstring += "FAR"
                End If
                calibrator.send_reply(tempstring)
            Else
                ' "INT" only switches to automatic cold-junction mode; nothing is sent to the
                ' instrument on this path.
                If command.Contains("INT")

                    calibrator.thermocouple_auto_cj = True

                ElseIf command.Contains(",")
                    ' Substring(6) drops "TC_REF", so "TC_REF EXT,23.5" splits into " EXT" and
                    ' "23.5". Only a two-part split sets and sends a manual temperature, while CEL
                    ' or FAR anywhere in the command changes TC_Mode regardless.
                    Dim outn() As String = Split((command.Substring(6)), ",")
                    If command.Contains("CEL")
                        calibrator.TC_Mode = Calibrator.TCMode.DEG_C
                        command.Replace("CEL", "")
                    End If
                    If command.Contains("FAR")
                        calibrator.TC_Mode = Calibrator.TCMode.DEG_F
                        command.Replace("FAR", "")
                    End If

                    Select Case (outn.Length)
                        Case 2
                            calibrator.thermocouple_auto_cj = False
                            ' Converting through Decimal parses the text exactly before it is
                            ' widened to Double.
                            calibrator.thermocouple_cj_temp = System.Convert.ToDouble(System.Convert.ToDecimal(outn(1)))
                            calibrator.send_thermocouple_cj_command(calibrator.thermocouple_auto_cj, calibrator.thermocouple_cj_temp)
                    End Select

                End If

            End If

        ElseIf command.Contains("TEMP_STD?")
            ' The temperature standard is a fixed reply.
            calibrator.send_reply("ITS_90")

        ElseIf command.Contains("TSENS_TYPE")
            ' "TC" is tested before "RTD"; a command with neither, including a query, changes
            ' nothing and sends no reply.
            If command.Contains("TC")
                calibrator.TemperatureMode = Calibrator.TempMode.TC
            Else
                If command.Contains("RTD")
                    calibrator.TemperatureMode = Calibrator.TempMode.PRT
                End If
            End If
        Else
            ' Anything not matched above is tried as a SCPI-style command.
            handle_scipi_command(command)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Handles the native dialect. Commands are case-sensitive and must not be empty, since
    ''' command(0) is read at once. Keyword tests like "d_lowbits", "MISCCAL", "TC_TYPE" and "debug"
    ''' sit before the single-letter tests that would otherwise catch them. The result is True when
    ''' a branch claims the command and False otherwise, but handle_remote_command ignores it.
    ''' </summary>
    Public Function handle_cyvonia_command(ByVal command As String) As Boolean
		Dim text As String
		Dim out_decimal As Decimal
		Dim range As Integer
		Dim freq As Integer
		Dim tmd As Integer
		' Cyvonia specific commands are dealt with here
		If (Microsoft.VisualBasic.AscW(command(0)) = Asc("a") And command.Length >= 1 And Not command.Contains("adapter"))
            tmd = System.Convert.ToInt16(command.Substring(1))
            If (tmd >= 0 And tmd <= 2)
                calibrator.send_command(command)
            End If
            Return True
        End If

        If command.Contains("PRTZERO")
            ' The text after the seven characters of "PRTZERO" must parse as Decimal, or the
            ' conversion throws.
            calibrator.set_prt_zero(Convert.ToDecimal(command.Substring(7)))
            Return True
        End If

		' Only an exact match triggers the wipe; the instrument is sent its own fixed command text
		' rather than the received one.
		If command = "WIPEEEPROM" Then
			calibrator.send_command("WIPEEPROM")
			Return True
		End If
		' The number after "d_lowbits" (nine characters) must be non-negative for the command to
		' be forwarded unchanged; a negative number is dropped without reply. The midbits and
		' highbits forms work the same, with their own keyword lengths.
		If command.Contains("d_lowbits")
            If Convert.ToDecimal(command.Substring(9)) >= 0 Then
                calibrator.send_command(command)
            End If
            Return True
        End If

        If command.Contains("d_midbits")
            If Convert.ToDecimal(command.Substring(9)) >= 0 Then
                calibrator.send_command(command)
            End If
            Return True
        End If

        If command.Contains("d_highbits")
            If Convert.ToDecimal(command.Substring(10)) >= 0 Then
                calibrator.send_command(command)
            End If
            Return True
        End If

        ' These diagnostic keywords are passed to the instrument unchanged, with no checking or
        ' reply here.
        If command.Contains("d_vco1")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("d_vco2")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("d_powerda")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("d_phasestep")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("d_setdds")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("d_arda")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("d_setlatch")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("d_scopelatch")
            calibrator.send_command(command)
            Return True
        End If

        ' Every value after "adaptermode" is forwarded and followed by a status refresh, so the
        ' digit does not change what this method does.
        If command.Contains("adaptermode")
            text = command.Substring(11)

            Select Case text
                Case "0"
                    calibrator.send_command(command)
                    calibrator.getStatus()
                Case "1"
                    calibrator.send_command(command)
                    calibrator.getStatus()
                Case "2"
                    calibrator.send_command(command)
                    calibrator.getStatus()
                Case "3"
                    calibrator.send_command(command)
                    calibrator.getStatus()
                Case "4"
                    calibrator.send_command(command)
                    calibrator.getStatus()
                Case "5"
                    calibrator.send_command(command)
                    calibrator.getStatus()
                Case "6"
                    calibrator.send_command(command)
                    calibrator.getStatus()
                Case Else
                    calibrator.send_command(command)
                    calibrator.getStatus()
            End Select
            Return True
        End If

        ' Adapter range, DC offset, PWM level, four-wire voltage and the high-bandwidth scope
        ' settings are forwarded as received.
        If command.Contains("adapterrange")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("DC_OFFSET")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("PWM_LEVEL")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("4WIREV")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("SCP_HI_BANDWIDTH:FREQ")
            calibrator.send_command(command)
            Return True
        End If

        If command.Contains("SCP_HI_BANDWIDTH:LVL")
            calibrator.send_command(command)
            Return True
        End If

        ' "A1" selects range 104 and acknowledges. Any other "A" with more characters switches the
        ' output off if it is on, acknowledging only in that case, then resets the calibrator. A
        ' bare "A" is rejected as bad data.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("A")
            If command.Length > 1 Then
                If Microsoft.VisualBasic.AscW(command(1)) = Asc("1") Then
                    calibrator.set_range(104)
                    calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                Else
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                    End If
                    calibrator.reset()
                End If
            Else
                calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.CommandCorrectIncorrectData))
            End If
            Return True
        End If

        ' Power mode needs either power option enabled; "B1", "B5" and "B0" pass different flag
        ' pairs to setPowerMode, and any other argument is rejected.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("B") Then
            If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_POWER) Or calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_POWER_DDS) Then
                Select Case command.Substring(1)
                    Case "1"
                        calibrator.setPowerMode(True, False)
                        calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                    Case "5"
                        calibrator.setPowerMode(True, True)
                        calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                    Case "0"
                        calibrator.setPowerMode(False, False)
                        calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                    Case Else
                        calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.CommandCorrectIncorrectData))
                End Select
            Else
                calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.UnauthorisedCommand))
            End If
            Return True
        End If

        ' C commands are forwarded only while the calibrator is in power mode; otherwise an
        ' invalid-range error is returned.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("C") Then
            If Settings.Calibrator_Mode <> Settings.CalibratorMode.Power Then
                calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.InvalidRange))
            Else
                calibrator.send_command(command)
            End If
            Return True
        End If

        ' Requires the kV amplifier option. "D1" selects range 6, or if range 6 is already active,
        ' switches output off and resets. Any other two-character form does nothing and sends no
        ' reply, and any other length is rejected.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("D") Then
            If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_KV_AMPLIFIER) Then
                If command.Length() = 2 Then
                    If Microsoft.VisualBasic.AscW(command(1)) = Asc("1") Then
                        If calibrator.Range <> 6 Then
                            calibrator.set_range(6)
                        Else
                            calibrator.turn_output_off_message()
                            calibrator.reset()
                        End If
                    End If
                Else
                    calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.CommandCorrectIncorrectData))
                End If
            Else
                calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.InvalidRange))
            End If
            Return True
        End If

		' Requires the power DDS option and a second character. "V" and "I" select the voltage or
		' current waveform number given after them; any other second character is treated as a
		' voltage waveform.
		If Microsoft.VisualBasic.AscW(command(0)) = Asc("E") Then
			Select Case True
				Case calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_POWER_DDS) And command.Length > 1
					Select Case command(1)
						Case "V"
							calibrator.send_power_v_waveform_command(System.Convert.ToInt16(command.Substring(2)))
							calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
						Case "I"
							calibrator.send_power_i_waveform_command(System.Convert.ToInt16(command.Substring(2)))
							calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
						Case Else
							calibrator.send_power_v_waveform_command(System.Convert.ToInt16(command.Substring(2)))
							calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
					End Select
				Case Else
					calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.InvalidRange))
			End Select

			Return True
		End If

		' The frequency is parsed as Int16, so values above 32767 throw. It is applied only if
		' isFrequencyOK accepts it for the present range and main value.
		If Microsoft.VisualBasic.AscW(command(0)) = Asc("F") And command.Length >= 1 Then
            freq = System.Convert.ToInt16(command.Substring(1))
            If CalibratorLimits.isFrequencyOK(calibrator.Range, freq, calibrator.MainDigits.number)
                calibrator.setFrequency(freq, True)
                calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
            Else
                calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.InvalidFrequency))
            End If
            Return True
        End If

        ' "GPIB" commands are excluded so the address commands near the end can see them. A parse
        ' failure is swallowed, and numbers other than 1 to 4 select scope waveform 0.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("G") And Not command.Contains("GPIB")
            Try
                Select Case System.Convert.ToInt16(command.Substring(1))
                    Case 1 : calibrator.setScopeWaveform(1)
                    Case 2 : calibrator.setScopeImpedance(0)
                    Case 3 : calibrator.setScopeImpedance(1)
                    Case 4 : calibrator.setScopeImpedance(2)
                    Case Else : calibrator.setScopeWaveform(0)
                End Select
            Catch ex As Exception
			End Try
            Return True
        End If

        ' What H means depends on the present range. Range 96 uses a table of twelve frequencies
        ' (H3 gives 1000 Hz; indexes outside 0 to 11 get no reply). Range 97 takes 1 to 9 as tens
        ' of percent (H5 gives 50%). Scope amplitude ranges take 0 to 13 as an offset from range
        ' 104 (H2 gives range 106).
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("H") Then
            Select Case calibrator.Range
                Case 96
                    Select Case System.Convert.ToInt16(command.Substring(1))
                        Case 0
                            calibrator.setFrequency(1, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 1
                            calibrator.setFrequency(10, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 2
                            calibrator.setFrequency(100, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 3
                            calibrator.setFrequency(1000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 4
                            calibrator.setFrequency(10000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 5
                            calibrator.setFrequency(20000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 6
                            calibrator.setFrequency(50000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 7
                            calibrator.setFrequency(100000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 8
                            calibrator.setFrequency(300000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 9
                            calibrator.setFrequency(500000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 10
                            calibrator.setFrequency(1000000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Case 11
                            calibrator.setFrequency(10000000, True)
                            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                    End Select
                    Return True

                 Case 97
                    If System.Convert.ToInt16(command.Substring(1)) > 0 And System.Convert.ToInt16(command.Substring(1)) < 10
                       calibrator.setValue(CDec(System.Convert.ToInt16(command.Substring(1)) * 10), CalibratorLimits.unit.Percent, Formatting.prefix.None, False, False)
                        calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                    Else
                        calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.CommandCorrectIncorrectData))
                    End If

                    Return True

                Case Else
                    If CalibratorLimits.isScopeAmplitude(calibrator.Range) Then
                        If System.Convert.ToInt16(command.Substring(1)) >= 0 And System.Convert.ToInt16(command.Substring(1)) <= 13 Then
                            calibrator.set_range(104 + System.Convert.ToInt16(command.Substring(1)))
                        End If
                        Return True
                    End If

                    If CalibratorLimits.isScopeTimebase(calibrator.Range) Then
                        ' On timebase ranges the number is passed through as a subrange without a
                        ' bounds check here.
                        calibrator.set_scope_timebase_subrange(System.Convert.ToInt16(command.Substring(1)))
                        calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                        Return True
                    End If

                    Return True
            End Select
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("I") Then
            If CalibratorLimits.isCapacitanceRange(calibrator.Range) Then
                Select Case System.Convert.ToInt16(command.Substring(1))
                    Case 0 : calibrator.setCapsMode(Calibrator.CapsMode.Passive)
                    Case 1 : calibrator.setCapsMode(Calibrator.CapsMode.Simulated)
                End Select
                Return True
            End If

            If CalibratorLimits.isResistanceRange(calibrator.Range)
                Select Case System.Convert.ToInt16(command.Substring(1))
                    Case 0 : calibrator.setOhmsMode(Calibrator.OhmsMode.TwoWire)
                    Case 1 : calibrator.setOhmsMode(Calibrator.OhmsMode.FourWire)
                    Case 2 : calibrator.setOhmsMode(Calibrator.OhmsMode.Simulated)
                End Select
                Return True
            End If
            Return False
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("J")
            ' The argument must parse as Int16; values other than 0 and 1 are accepted without
            ' action or reply.
            Select Case System.Convert.ToInt16(command.Substring(1))
                Case 0
                    calibrator.send_neg_gnd_command(True)
                    calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                Case 1
                    calibrator.send_neg_gnd_command(False)
                    calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
            End Select
            Return True
        End If

        ' K0 selects manual cold junction at 0, K1 selects automatic, and "KT" followed by a
        ' temperature selects manual at that temperature. A bare "K" throws when command(1) is
        ' read.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("K") Then
            Select Case command(1)
                Case "0" : calibrator.send_thermocouple_cj_command(False, 0)
                Case "1" : calibrator.send_thermocouple_cj_command(True, 0)
                Case "T" : calibrator.send_thermocouple_cj_command(False, System.Convert.ToDouble(command.Substring(2)))
            End Select
            Return True
        End If

        ' This must come before the "T" test, because "TC_TYPE" starts with T. Types are only
        ' changed on thermocouple ranges, either by digits 1 to 8 or by letter; lower-case "m" is
        ' the internal type that the query above reports as "Z".
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("L") Or command.Contains("TC_TYPE") Then
            If CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
                Select Case If(command.Contains("TC_TYPE"), command.Remove(0, 8), command(1))
                    Case "1", "K" : calibrator.send_thermocouple_type_command("K", True)
                    Case "2", "J" : calibrator.send_thermocouple_type_command("J", True)
                    Case "3", "T" : calibrator.send_thermocouple_type_command("T", True)
                    Case "4", "R" : calibrator.send_thermocouple_type_command("R", True)
                    Case "5", "S" : calibrator.send_thermocouple_type_command("S", True)
                    Case "6", "E" : calibrator.send_thermocouple_type_command("E", True)
                    Case "7", "N" : calibrator.send_thermocouple_type_command("N", True)
                    Case "8", "B" : calibrator.send_thermocouple_type_command("B", True)
                    Case "L" : calibrator.send_thermocouple_type_command("L", True)
                    Case "U" : calibrator.send_thermocouple_type_command("U", True)
                    Case "C" : calibrator.send_thermocouple_type_command("C", True)
                    Case "m" : calibrator.send_thermocouple_type_command("m", True)
                End Select
            End If
            Return True
        End If

        ' Tested before the single letter "M"; it writes calibration factor slot 3 for the present
        ' range. N, P and Z write slots 1, 0 and 2.
        If command.Contains("MISCCAL")
            calibrator.setCalfactor(calibrator.Range, 3, System.Convert.ToInt32(command.Substring(7)))
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("M") Then
            calibrator.setPowerPhase(Convert.ToDecimal(command.Substring(1)))
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("N") Then
            calibrator.setCalfactor(calibrator.Range, 1, System.Convert.ToInt32(command.Substring(1)))
            Return True
        End If

        ' The value is given in display units. It is scaled to base units for the range check,
        ' then scaled back before setting. If the display factor were 0.001, "O250" would be
        ' checked as 0.25 and set as "250". Commands containing "OPER" are left to the later
        ' tests.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("O")
            If command.Length >= 1
                If Not command.Contains("OPER") Then ' OP is different between models
                    out_decimal = System.Convert.ToDecimal(command.Substring(1))
                    out_decimal *= Formatting.prefixScaleFactor(CalibratorLimits.prefixForDisplay(calibrator.Range))
                    If (CalibratorLimits.isInRange(calibrator.Range, out_decimal, False)) Then
                        out_decimal /= Formatting.prefixScaleFactor(CalibratorLimits.prefixForDisplay(calibrator.Range))
                        calibrator.setValue(out_decimal.ToString(), False, False)
                    Else
                        calibrator.send_reply("Invalid Setting")
                    End If
                    Return True
                End If
            End If
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("P") Then
            calibrator.setCalfactor(calibrator.Range, 0, System.Convert.ToInt32(command.Substring(1)))
            Return True
        End If

        ' A lower-case "r" takes a range number of at most two digits, such as "r45", without
        ' translation; an invalid number answers "*2".
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("r") And command.Length <= 3 Then
            range = System.Convert.ToInt16(command.Substring(1))
            If Not CalibratorLimits.isRangeValid(range) Then
                calibrator.send_reply("*2")
            Else
                calibrator.set_range(range)
            End If
            Return True
        End If

        ' Upper-case "R" numbers are first translated by legacyCommandHandler; for example "R12"
        ' becomes range 21 before it is validated.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("R") And command.Length <= 3
            range = System.Convert.ToInt16(command.Substring(1))
            range = legacyCommandHandler(range)
            If Not CalibratorLimits.isRangeValid(range) Then
                calibrator.send_reply("*2")
            Else
                calibrator.set_range(range)
            End If
            Return True
        End If


        ' "S1" switches the output off and "S0" switches it on; other second characters do
        ' nothing.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("S")
            Select Case command(1)
                Case "1" : calibrator.turn_output_off(False)
                Case "0" : calibrator.turn_output_on(False)
            End Select
            Return True
        End If

        ' Any command starting with "T" that reaches this point answers with version information,
        ' whatever follows the letter.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("T")
            calibrator.send_reply(calibrator.readVersionInfo())
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("U")
            ' U, Y and q relay the instrument's own answer to the same single-letter query.
            calibrator.send_reply(calibrator.read_calibrator("U"))
            Return True
        End If

		If Microsoft.VisualBasic.AscW(command(0)) = Asc("V")
			' V and W send only their letter; the rest of the command is dropped.
			calibrator.send_command("V")
			Return True
		End If

		If Microsoft.VisualBasic.AscW(command(0)) = Asc("W")
			calibrator.send_command("W")
			Return True
		End If

		If Microsoft.VisualBasic.AscW(command(0)) = Asc("Y")
            calibrator.send_reply(calibrator.read_calibrator("Y"))
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("Z")
            calibrator.setCalfactor(calibrator.Range, 2, System.Convert.ToInt32(command.Substring(1)))
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("c")
            calibrator.send_command(command)
            Return True
        End If

        ' Tested before the general "d" branch, so debug commands are forwarded while any other
        ' "d" command is only acknowledged.
        If command.Contains("debug")
            calibrator.send_command(command)

            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("d")
            calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("e")
            calibrator.send_command(command)
            Return True
        End If

        ' Leaving remote mode also refreshes status so the front panel shows local state.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("l") Or command.Contains("LOCAL")
            calibrator.remoteMode = False
            calibrator.getStatus()
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("o")
            calibrator.send_command(command)
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("p")
            calibrator.send_command(command)
            Return True
        End If

        ' "u" commands are accepted and ignored.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("u")
            Return True
        End If

        ' Only a bare "x" is forwarded.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("x") And command.Length = 1
            calibrator.send_command("x")
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("&")
            calibrator.send_command(command)
            Return True
        End If

        If Microsoft.VisualBasic.AscW(command(0)) = Asc("q")
            calibrator.send_reply(calibrator.read_calibrator("q"))
            Return True
        End If

        ' Shows the text after '#' on the local display.
        If Microsoft.VisualBasic.AscW(command(0)) = Asc("#")
            FormMessage.ShowMessage(command.Substring(1))
            Return True
        End If

		' The final chain: "v" reports the adapter voltage, then the two address spellings are
		' tried, then PRTRZERO, and anything else gets an unrecognised-command error.
		If Microsoft.VisualBasic.AscW(command(0)) = Asc("v")
			calibrator.send_reply(calibrator.readAdapterVoltage().ToString())
		Else
			If command.Contains("GPIBADDR")

				' "GPIBADDR" followed by a number stores and applies the new address, as in
				' "GPIBADDR5"; the bare keyword answers with the current address.
				If command.Length > 8
					Settings.calibratorGpibAddress = (System.Convert.ToInt16(command.Substring(8)))
					calibrator.set_GPIB_address(Settings.calibratorGpibAddress)
				Else
					calibrator.send_reply(Settings.calibratorGpibAddress.ToString())
				End If
			Else
				If command.Contains("GPIB_ADDR")

					' The underscore spelling does the same, with nine characters skipped instead
					' of eight.
					If command.Length > 9
						Settings.calibratorGpibAddress = (System.Convert.ToInt16(command.Substring(9)))
						calibrator.set_GPIB_address(Settings.calibratorGpibAddress)
					Else
						calibrator.send_reply(Settings.calibratorGpibAddress.ToString())
					End If
					Return True
				Else
					If command.Contains("PRTRZERO")
						command.Replace("PRTRZERO", "")
						If (Convert.ToDecimal(command) > 20 AndAlso Convert.ToDecimal(command) < 1100)
							Try
								calibrator.set_prt_zero(Convert.ToDecimal(command))
							Catch e As Exception
								calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.InvalidOutputValue))
							End Try
						End If
					Else

                ' This is the only place where an unmatched native command gets an error reply.
                calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.UnrecognisedCommand))

					End If
				End If
			End If
		End If





        ' unrecognized command
        Return False
    End Function

    '#########################################################################################################################
    '#########################################################################################################################
    '#########################################################################################################################

    Public Sub handle_remote_command(ByVal command As String)
        ' Runs every ';'-separated part of a remote string in order, trimmed, using the handler
        ' chosen by Settings.emulationMode. One try block wraps the whole loop, so an exception in
        ' one part abandons the rest of the string. A single null event is raised at the end,
        ' whether or not an error occurred.
        Dim commandstring As String
        Dim args As Integer = 1
        Dim arg As Integer = 0
        Try
            commandstring = command
            Dim commands() As String = Split((command), ";")
            args = commands.Length
            ' When the marker file exists in the settings folder, the full unsplit command string
            ' is logged before any part runs.
            If System.IO.File.Exists(Settings.SettingsFlashPath & "\errorlogging.dat") Then
                File_io.create_error_file("remoteCommandError", commandstring)
            End If
            While (arg < args)
                command = commands(arg)
                command = command.Trim()

                ' Mode 2 uses handle_fluke_command and mode 1 handle_cyvonia_command; any other
                ' value uses the keyword checks below.
                Select Case Settings.emulationMode
                    Case 2
                        handle_fluke_command(command)
                    Case 1
                        handle_cyvonia_command(command)
                    Case Else ' Unknown
                        ' Anything that looks like SCPI goes to handle_scipi_command, and the
                        ' next ';' segment follows.
                        If command.Contains(":") Or command.StartsWith("OUTP") Or command.StartsWith("CURR") Or command.StartsWith("RES") Or command.StartsWith("CAP") Or command.StartsWith("POWE") Or command.StartsWith("VOLT") Or command.StartsWith("SOUR") Or command.StartsWith("MEAS") Or command.Contains("*IDN") Then
                            handle_scipi_command(command)
                            Exit Select
                        Else

                            ' Each keyword below is checked in order and ends the Select when
                            ' matched; a command matching none of them is dropped without reply.
                            If command.Contains("ZRESZERO")
                                FormMessage.ShowAutoCloseMessage("Running zero procedure", 1, True, False)
                                calibrator.send_reply(calibrator.adjustResistanceZero())
                                Exit Select
                            End If

                            If command.Contains("SETDATE")
                                ' The text after "SETDATE" must be exactly 14 characters, which
                                ' fits five two-digit fields and four commas. Fields 2, 1 and 0 go
                                ' to SetDate and fields 3 and 4 to SetTime. The same fields,
                                ' joined without commas in that order, are sent to the instrument.
                                If Len(command.Substring(7)) = 14 Then
                                    Dim result() As String = Split((command.Substring(7)), ",")
                                    Program.SetDate(CInt(result(2)), CInt(result(1)), CInt(result(0)))
                                    FormMessage.ShowAutoCloseMessage(File_io.translate("Date set to ") & Program.GetDate(), 1, True, False)
                                    Program.SetTime(CInt(result(3)), CInt(result(4)))
                                    FormMessage.ShowAutoCloseMessage(File_io.translate("Time set to ") & Program.GetTime(), 1, True, False)
                                    calibrator.send_command("SYSTEM:SETDATE " & result(2) & result(1) & result(0) & result(3) & result(4))
                                Else
                                    calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.CommandCorrectIncorrectData))
                                End If
                                Exit Select
                            End If
                            If command.Contains("SYNCTIME")
                                Dim result As Boolean
                                ' The result is only shown as a notice; nothing is sent back over
                                ' the remote link.
                                result = calibrator.syncTime()
                                If result Then
                                    FormMessage.ShowAutoCloseMessage(File_io.translate("PIC / UI Date/Time Synchronised"), 1, False, False)
                                Else
                                    FormMessage.ShowAutoCloseMessage(File_io.translate("PIC / UI Date/Time Synchronisation Failed"), 1, False, False)
                                End If

                                Exit Select
                            End If

                            If command.StartsWith("CALBACKUP_CLEAR")
                                Dim result As Boolean
                                ' Any "1" anywhere in the command selects the True variant of the
                                ' backup deletion; a failed deletion is reported as an
                                ' unauthorised command.
                                If command.Contains("1")
                                    result = File_io.deleteCalBackupFiles(True)
                                Else
                                    result = File_io.deleteCalBackupFiles(False)
                                End If
                                If result
                                    calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.None))
                                Else
                                    calibrator.send_reply(ErrorCodes.getRemoteErrorcode(ErrorCodes.errorCode.UnauthorisedCommand))
                                End If
                                Exit Select
                            End If

                            If command.Contains("INCR")
                                ' Substring(4) assumes "INCR" is at the start; the remainder is
                                ' passed unparsed to the calibrator.
                                calibrator.incrementMainDigitsRemote(command.Substring(4))
                                Exit Select
                            End If

                            If command.Contains("*TST?")

                                ' The self-test text is relayed as the reply.
                                Dim text = calibrator.run_selfTest()
                                calibrator.send_reply(text)
                                Exit Select
                            End If

                        End If
                End Select
                arg = arg + 1
            End While

        Catch ex As Exception
            ' The failing part is shown after the generic message, and a status refresh brings the
            ' displayed state back in line with the instrument.
            FormMessage.ShowAutoCloseMessage(File_io.translate("A Problem occurred while processing remote command"), 1, False, False)
            FormMessage.ShowAutoCloseMessage(command, 1, False, False)
            calibrator.getStatus()
        End Try

        ' One refresh event covers every part of the remote string.
        RaiseUpdateEvent(Nothing)
    End Sub

    '#########################################################################################################################
    '#########################################################################################################################
    '#########################################################################################################################
    Public Function legacyCommandHandler(ByVal range As Integer) As Integer

        ' Translates older range numbers into current ones. Anything above 80 gives 0. Most groups
        ' are offset by a constant (6 to 11 add 5, 12 to 16 add 9, 17 to 22 add 14, 70 to 79 add
        ' 65). Unlisted numbers such as 1 to 5, 66 and 69 pass through unchanged.
        If range > 80
            legacyCommandHandler = 0
            Return legacyCommandHandler
        End If

        Select Case range
            Case 6, 7, 8, 9, 10, 11
                legacyCommandHandler = range + 5

            Case 12, 13, 14, 15, 16
                legacyCommandHandler = range + 9

            Case 17, 18, 19, 20, 21, 22
                legacyCommandHandler = range + 14

            Case 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 65
                ' Resistance numbers depend on the shared ohms mode. In simulated mode, 23 to 27
                ' all map to 164 and 28 to 32 map to even numbers from 166 to 174, while 33 and 65
                ' give 0. Otherwise 23 to 33 add 18, so 30 becomes 48, and 65 becomes 52.
                If Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated Then
                    Select Case range
                        Case 23, 24, 25, 26, 27
                            legacyCommandHandler = 164
                        Case 28
                            legacyCommandHandler = 166
                        Case 29
                            legacyCommandHandler = 168
                        Case 30
                            legacyCommandHandler = 170
                        Case 31
                            legacyCommandHandler = 172
                        Case 32
                            legacyCommandHandler = 174
                        Case Else
                            legacyCommandHandler = 0
                            Return legacyCommandHandler
                    End Select
                Else

                    Select Case range
                        Case 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33
                            legacyCommandHandler = range + 18
                        Case 65
                            legacyCommandHandler = 52
                    End Select
                End If

                ' This check runs after the mapping above: in four-wire mode inputs 31, 32, 33 and
                ' 65 give 0 instead.
                If Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire
                    If range >= 31 Then
                        legacyCommandHandler = 0
                        Return legacyCommandHandler
                    End If
                End If

            ' 34 to 40 add 27, so 34 becomes 61; 41, 67 and 68 map to fixed numbers.
            Case 34, 35, 36, 37, 38, 39, 40
                legacyCommandHandler = range + 27
            Case 41
                legacyCommandHandler = 195
            Case 67
                legacyCommandHandler = 197
            Case 68
                legacyCommandHandler = 199

            ' 42 to 49 add 34, 50 to 57 add 36 and 58 to 60 add 38, so 50 becomes 86 and 60
            ' becomes 98.
            Case 42, 43, 44, 45, 46, 47, 48, 49
                legacyCommandHandler = range + 34

            Case 50, 51, 52, 53, 54, 55, 56, 57
                legacyCommandHandler = range + 36

            Case 58, 59, 60
                legacyCommandHandler = range + 38

            ' 61 to 63 map to 100 to 102, and 64 to 99.
            Case 61
                legacyCommandHandler = 100

            Case 62
                legacyCommandHandler = 101

            Case 63
                legacyCommandHandler = 102

            Case 64
                legacyCommandHandler = 99

            Case 70, 71, 72, 73, 74, 75, 76, 77, 78, 79
                legacyCommandHandler = range + 65

            Case Else
                legacyCommandHandler = range
        End Select
    End Function

    ''' <summary>
    ''' Works out a category and a function from keywords anywhere in the upper-cased command, then
    ''' uses the last space-separated token as the argument. For example, "SOUR:VOLT 1.5" sets
    ''' source/voltage and calls setValue with "1.5V". Exceptions are swallowed, and a refresh event
    ''' is always raised.
    ''' </summary>
    Public Sub handle_scipi_command(ByVal command As String)

        command = command.ToUpper
        Try
            Dim outn() As String = Split((command), ":")
            ' Order sets precedence: "OUTP" beats "SOUR", and so on. The "FUNC" case sets
            ' cmdfunction rather than cmdtype, and the second Select may then overwrite it. Only
            ' the Else case guarantees a category when no keyword matches.
            Select Case True
                Case command.Contains("OUTP"), command.Contains("OUTPUT")
                    cmdtype = commandtype.cmdOutput
                Case command.Contains("SOUR"), command.Contains("SOURCE")
                    cmdtype = commandtype.cmdSource
                Case command.Contains("FUNC"), command.Contains("FUNCTION")
                    cmdfunction = commandFunction.cmdFunction
                Case command.Contains("MEAS"), command.Contains("MEASURE")
                    cmdtype = commandtype.cmdMeasure
                Case command.Contains("SYST"), command.Contains("SYSTEM")
                    cmdtype = commandtype.cmdSystem
                Case Else
                    cmdtype = commandtype.cmdSource
            End Select
            ' "RES" also matches "RESISTANCE", so the longer test is never needed; a command
            ' naming none of these keeps the previous cmdfunction.
            Select Case True
                Case command.Contains("VOLT"), command.Contains("VOLTAGE")
                    cmdfunction = commandFunction.cmdVoltage
                Case command.Contains("CURR"), command.Contains("CURRENT")
                    cmdfunction = commandFunction.cmdCurrent
                Case command.Contains("RES"), command.Contains("RESISTANCE")
                    cmdfunction = commandFunction.cmdResistance
                Case command.Contains("CAP"), command.Contains("CAPACITANCE")
                    cmdfunction = commandFunction.cmdCapacitance
                Case command.Contains("POWE"), command.Contains("POWER")
                    cmdfunction = commandFunction.cmdPower
            End Select

            outn = Split((command), " ")
            ' The last space-separated token is the argument: "OUTP ON" gives "ON", while a
            ' command with no space keeps its whole text.
            command = outn(outn.Length - 1)

            If cmdtype = commandtype.cmdOutput Then
                ' ON or any "1" turns the output on and refreshes status; OFF or any "0" turns it
                ' off with a message. Only when neither is present is "?" answered with the state.
                If command.Contains("ON") Or command.Contains("1") Then
                    calibrator.turn_output_on(False) : calibrator.getStatus()
                ElseIf command.Contains("OFF") Or command.Contains("0") Then
                    calibrator.turn_output_off_message()
                ElseIf command.Contains("?") Then
                    If calibrator.stateOutputOn Then
                        calibrator.send_reply("1")
                    Else
                        calibrator.send_reply("0")
                    End If
                End If
            ElseIf cmdtype = commandtype.cmdSource Then
                Select Case True
                    Case cmdfunction = commandFunction.cmdVoltage
                        ' An empty argument is ignored, and a non-numeric one sets remote error 1,
                        ' which the ERR? query then reports.
                        If command <> "" Then
                            If IsNumeric(command) Then
                                ' The unit letter is appended to the number, so "2.5" becomes
                                ' "2.5V".
                                calibrator.setValue((command & "V"), True, False)
                            Else

                                Settings.remoteErrorCode = 1

                            End If
                        End If

                    Case cmdfunction = commandFunction.cmdCurrent
                        If command <> "" Then
                            If IsNumeric(command) Then
                                calibrator.setValue((command & "A"), True, False)
                            Else

                                Settings.remoteErrorCode = 1

                            End If
                        End If

                    Case cmdfunction = commandFunction.cmdResistance
                        If command <> "" Then
                            If IsNumeric(command) Then
                                ' Resistance and capacitance first force the shared mode to
                                ' simulated and add an "a" after the unit, so "100" becomes
                                ' "100Ωa".
                                Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated
                                calibrator.setValue((command & "Ωa"), True, False)
                            Else

                                Settings.remoteErrorCode = 1

                            End If
                        End If

                    Case cmdfunction = commandFunction.cmdCapacitance
                        If command <> "" Then
                            If IsNumeric(command) Then
                                Calibrator.caps_Mode = Calibrator.CapsMode.Simulated
                                calibrator.setValue((command & "Fa"), True, False)
                            Else

                                Settings.remoteErrorCode = 1

                            End If
                        End If
                End Select

                ' In mode 1 the instrument's identity is read and only the text before the first
                ' carriage return is relayed; in mode 2 a fixed identity string is sent, and other
                ' modes send nothing.
                If command.Contains("*IDN?")
                    Dim text As String
                    Select Case Settings.emulationMode
                        Case 1

                            text = calibrator.read_calibrator("*IDN?")
                            Dim result() As String = text.Split(CChar(vbCr))
                            calibrator.send_reply(result(0))
                        Case 2

                            text = "FLUKE,5500A,5248000,1.0+1.3+1.8"

                            calibrator.send_reply(text)


                    End Select
                End If
            End If

        Catch ex As Exception

        End Try

        RaiseUpdateEvent(Nothing)
    End Sub

    ''' <summary>
    ''' Empties the entry buffer without raising a keypad event, so the display is not updated by
    ''' this call alone.
    ''' </summary>
    Public Sub clear_keypad_buffer()
        keypad_input.clear()
    End Sub

End Class
