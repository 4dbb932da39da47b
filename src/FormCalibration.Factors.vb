' Turns serial-input events from the calibrator or keypad into screen updates and calibration
' adjustments on the calibration form. HandleSerialInputEvent moves each event onto the UI thread
' and dispatches it on its type and on the current menuPage. On the calibration page, a measured
' value is routed to one of three factor calculators, and each calculator writes its result back
' to the instrument. UpdateNumberDisplay then rebuilds the labels, warnings and specification text
' from calibrator state. The calculators share calpoint and testNominal with the handler, so
' testNominal must be set by an offset-store event before calculateNewCalFactor compares a
' measurement against it.
Imports System.Threading
Imports Calibrator.Calibrator

Partial Public Class FormCalibration
    Inherits System.Windows.Forms.Form

#Region "Form Generated code"

#End Region

#Region "Variable Declarations"

#End Region

#Region "Serial Event Handler"

    ''' <summary>
    ''' May be raised off the UI thread, so it re-enters itself through Invoke. A Nothing event is
    ''' handled as a plain display refresh.
    ''' </summary>
    Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)

        'Handle serial input events
        If Me.InvokeRequired Then
            ' Invoke is synchronous, so the serial thread waits until the whole handler, including
            ' its Thread.Sleep calls, has finished on the UI thread.
            Dim d As New SerialCommandCallback(AddressOf HandleSerialInputEvent)
            Me.Invoke(d, New Object() {e})
        Else
            ' Checking for Nothing first with OrElse keeps every later e.type access from running
            ' on a null event.
            If e Is Nothing OrElse e.type = SerialInputEventArgs.EventType.Update Then
                'Just update diplay
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Value Then
                'Value from calibrator
                If menuPage = menuPages.CalMenu Then
                    ' On the adapter range the typed value is ignored. The adapter voltage is read
                    ' directly and must fall inside a window around the expected point before any
                    ' adjustment command is sent.
                    If calibrator.Range = RangeType.ADAPT_MEAS Then
                        LabelAdjustInfo.Text = ""
                        ' The raw reading is divided by 1,000,000 so it can be compared with the
                        ' volt windows below. For example, a raw 10,050,000 becomes 10.05, which
                        ' is inside the +10V window.
                        Dim adapter_voltage As Double = calibrator.readAdapterVoltage / 1000000
                        ' calpoint 0, 1 and 2 match the "Apply 0V", "+10V" and "-10V" prompts
                        ' built in UpdateNumberDisplay. Any other calpoint sends nothing here
                        ' except the closing "a0".
                        Select Case calpoint
                            Case 0
                                If adapter_voltage > -0.5 And adapter_voltage < 0.5 Then
                                    calibrator.send_command("a1")
                                    ' The ADCAL argument is the target voltage times 1000, so 0,
                                    ' 10000 and -10000 here.
                                    calibrator.send_command("MODE:ADCAL 0")
                                    LabelAdjustInfo.Text = File_io.translate("Adapter Interface") & " " & File_io.translate("adjusted to") & " 0V"
                                Else
                                    LabelAdjustInfo.Text = File_io.translate("Invalid input detected - adjustment cancelled")
                                End If
                            Case 1
                                ' The window is 9.2 to 10.8, which is 10 ± 0.8. A reading of 9.1
                                ' shows the cancellation text and sends no ADCAL.
                                If adapter_voltage > 9.2 And adapter_voltage < 10.8 Then
                                    calibrator.send_command("a1")
                                    calibrator.send_command("MODE:ADCAL 10000")
                                    LabelAdjustInfo.Text = File_io.translate("Adapter Interface") & " " & File_io.translate("adjusted to") & " +10V"
                                Else
                                    LabelAdjustInfo.Text = File_io.translate("Invalid input detected - adjustment cancelled")
                                End If
                            Case 2
                                If adapter_voltage < -9.2 And adapter_voltage > -10.8 Then
                                    calibrator.send_command("a1")
                                    calibrator.send_command("MODE:ADCAL -10000")
                                    LabelAdjustInfo.Text = File_io.translate("Adapter Interface") & " " & File_io.translate("adjusted to") & " -10V"
                                Else
                                    LabelAdjustInfo.Text = File_io.translate("Invalid input detected - adjustment cancelled")
                                End If
                        End Select
                        ' "a0" is sent after every case, including cancelled or unmatched points.
                        ' The one-second sleep then blocks the UI thread, and the serial caller
                        ' waiting in Invoke.
                        calibrator.send_command("a0")
                        Thread.Sleep(1000)
                        LabelAdjustInfo.Visible = True
                        labelCalFactor.Visible = False
                    Else
                        ' An empty value leaves the labels and factors untouched.
                        If CStr(e.value) <> "" Then
                            LabelMeasured.Text = e.value
                            LabelWizMeasured.Text = e.value
                            ' A value ending in a digit has no units, so the nominal's units, less the
                            ' simulated "a", are appended so Convert_To_Base reads it in the same scale.
                            If NumConv.IsNumeric(NumConv.Right(LabelWizMeasured.Text, 1)) Then
                                LabelWizMeasured.Text = LabelWizMeasured.Text & NumConv.ExtractUnits(labelNominal.Text).TrimEnd("a"c)
                                LabelMeasured.Text = LabelMeasured.Text & NumConv.ExtractUnits(labelNominal.Text).TrimEnd("a"c)
                                LabelWizMeasured.Refresh()
                                LabelMeasured.Refresh()
                            End If

                            'Calibrate new point
                            If (CalibratorLimits.isResistanceRange(calibrator.Range) AndAlso ohms_Mode <> OhmsMode.Simulated) Or (CalibratorLimits.isCapacitanceRange(calibrator.Range) AndAlso caps_Mode <> CapsMode.Simulated) Or (CalibratorLimits.isPRTRange(calibrator.Range) AndAlso calibrator.PRT_Mode <> PRTMode.Simulated) Or CalibratorLimits.isInductanceRange(calibrator.Range) Then
                                calculateFixedCalFactor(calibrator.Range, calpoint, LabelMeasured.Text)
                                ' After a fixed factor is written, the current range is set again
                                ' on the calibrator.
                                calibrator.set_range(calibrator.Range)
                            ElseIf calibrator.Range = RangeType.BW_SCOPE Then
                                calculateHFScopeFactor(calibrator.SSG_Last_Amplitude, calibrator.SSG_Last_Freq, LabelMeasured.Text)
                            Else
                                calculateNewCalFactor(calibrator.Range, calpoint, testNominal, LabelMeasured.Text)
                            End If
                            UpdateNumberDisplay()
                            ' Shows the factor now stored for the point, truncated toward zero.
                            ' For example, 1234.9 shows as "1234" and -1234.9 shows as "-1234".
                            labelCalFactor.Text = CLng(Fix(calibrator.getCalfactor(calibrator.Range, calpoint))).ToString
                            LabelAdjustInfo.Text = "Output adjusted to " & labelNominal.Text
                            LabelAdjustInfo.Visible = True
                        End If
                    End If
                ElseIf menuPage = menuPages.SelectMenu Then
                    ' On the selection and password pages, a value event acts as a press of menu
                    ' button 3 or 4.
                    MenuButton(3)
                ElseIf menuPage = menuPages.PassMenu Then
                    MenuButton(4)
                End If

            ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
                'Numbers
                Try
                    If menuPage = menuPages.CalMenu Then
                        If CStr(e.value) <> "" Then
                            ' The standby prompt appears at most once while ShowOPWarning stays
                            ' False, because the flag is cleared whether the user answers yes or
                            ' no.
                            If Not calibrator.stateOutputOn And ShowOPWarning Then
                                If FormMessage.ShowYesNo("Calibrator is in standby -" & Chr(13) & "Do you want to switch the output on?") Then calibrator.turn_output_on(False)
                                ShowOPWarning = False
                            End If
                        End If
                        ' The labels take the value even when it is empty, so clearing the keypad
                        ' entry also clears the display.
                        LabelMeasured.Text = e.value
                        LabelWizMeasured.Text = e.value
                        UpdateNumberDisplay()
                    ElseIf menuPage = menuPages.PassMenu Then
                        LabelPass.Text = e.value
                        ' The mask has one asterisk per entered character, so "1234" shows as
                        ' "****".
                        LabelPassMask.Text = StrDup(Len(LabelPass.Text), "*")
                    End If
                Catch ex As Exception
                    ' Any failure while handling the entry, including the prompt, is reported with
                    ' one generic message.
                    FormMessage.ShowMessage("Problem occured processing number entry")
                End Try
            ElseIf e.type = SerialInputEventArgs.EventType.Menu Then
                'Menu button
                MenuButton(Fix(e.value))
            ElseIf e.type = SerialInputEventArgs.EventType.Digitadjust Then
                If menuPage = menuPages.SelectMenu Then
                    Dim new_index As Integer = 0
                    ' A positive value moves the selection to the previous item and any other
                    ' value moves to the next, limited to 1..11 and Max_Menu_Index. new_index left
                    ' at 0 means no move. For example, index 1 with a positive value keeps 0 and
                    ' the selection stays.
                    If CInt(Fix(e.value)) > 0 Then
                        If selected_menu_index > 1 Then new_index = selected_menu_index - 1
                    Else
                        If selected_menu_index < 11 Then new_index = selected_menu_index + 1
                    End If
                    If new_index <= Max_Menu_Index And new_index <> 0 Then SetMenuSelection(new_index)
                End If
            ElseIf e.type = SerialInputEventArgs.EventType.Increment Then
                If menuPage = menuPages.SelectMenu Then
                    Dim new_index As Integer = 0
                    ' The direction is the reverse of Digitadjust: a positive value moves to the
                    ' next item.
                    If CInt(Fix(e.value)) > 0 Then
                        If selected_menu_index < 11 Then new_index = selected_menu_index + 1
                    Else
                        If selected_menu_index > 1 Then new_index = selected_menu_index - 1
                    End If
                    If new_index <= Max_Menu_Index And new_index <> 0 Then SetMenuSelection(new_index)
                End If
            ElseIf e.type = SerialInputEventArgs.EventType.OutputOn Then
                calibrator.turn_output_on(False)
                ' Status is re-read after switching the output on, so the refresh below shows the
                ' instrument's real state flags.
                calibrator.getStatus()
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Rangekey Then
                'Range key pressed
                If menuPage = menuPages.CalMenu Then
                    ' A value of 1 advances the wizard, and any other value steps it back.
                    If CInt(Fix(e.value)) = 1 Then
                        wizardStep_Next()
                    Else
                        wizardStep_Prev()
                    End If
                End If
            ElseIf e.type = SerialInputEventArgs.EventType.OffsetStore Then
                'Offset key pressed
                If menuPage = menuPages.CalMenu Then
                    ' Only a bare number is accepted. The nominal's full units are appended,
                    ' including any trailing "a" (which the Value path removes), and the result is
                    ' output as the new target. The main digits number that results becomes
                    ' testNominal, which is the target later measurements are compared against.
                    If LabelWizMeasured.Text <> "" Then
                        If IsNumeric(LabelWizMeasured.Text) Then
                            'Calibrate check currently displayed point
                            LabelWizMeasured.Text = LabelWizMeasured.Text & NumConv.ExtractUnits(labelNominal.Text)
                            LabelMeasured.Text = LabelWizMeasured.Text
                            calibrator.rangeHold = True 'Stop number display from resetting to range limit
                            calibrator.setValue(LabelWizMeasured.Text, True, False)
                            UpdateNumberDisplay()
                            testNominal = calibrator.MainDigits.number
                            calibrator.rangeHold = False
                            ' The keypad buffer and the labels are cleared so the next entry is
                            ' read as a measurement, not as part of the target.
                            serialInput.clear_keypad_buffer()
                            FormMessage.ShowAutoCloseMessage("Calibration target set to " & LabelWizMeasured.Text, 2, False, False)
                            LabelWizMeasured.Text = ""
                            LabelMeasured.Text = ""
                        End If
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only stores the delegate in runonclose_Renamed; it is not run here.
    ''' </summary>
    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        runonclose_Renamed = runme
    End Sub

#End Region

#Region "Shared features"

    ''' <summary>
    ''' Rebuilds every on-screen indicator from calibrator state. It is called after each event and
    ''' each adjustment, so it must tolerate any range. On the adapter range, the nominal label is
    ''' left to the timer instead of the main digits.
    ''' </summary>
    Private Sub UpdateNumberDisplay()
        If calibrator.Range = RangeType.ADAPT_MEAS Then
            timerAdapterRead.Enabled = True
        Else
            timerAdapterRead.Enabled = False
            labelNominal.Text = calibrator.DigitsString(Digits.Main, controlWithFocus Is labelNominal)
        End If

        ' Passive resistance points are labelled "<name> Value" rather than as calibration points.
        If CalibratorLimits.isResistanceRange(calibrator.Range) = True And Not CalibratorLimits.isActiveResistanceRange(calibrator.Range) Then
            labelCalPoint.Text = CalpointName(calpoint, calibrator.Range) & " Value"
        ElseIf CalibratorLimits.isScopeBandwidth(calibrator.Range) Then
            Dim msgHeader As String = ""
            Dim msgmult As Integer = 1
            Dim msgSuffix As String = "kHz"
            If calibrator.Range = RangeType.BW_SCOPE Then
                ' Picks the unit from the last frequency. For example, 35,000,000 is below 1e9, so
                ' it is divided by 1e6 and shown as "35MHz", while 250,000 becomes "250kHz". The
                ' "####" format shows whole numbers only.
                Select Case calibrator.SSG_Last_Freq
                    Case < 1000000 : msgmult = 1000 : msgSuffix = "kHz"
                    Case < 1000000000 : msgmult = 1000000 : msgSuffix = "MHz"
                    Case Else : msgmult = 1000000000 : msgSuffix = "GHz"
                End Select
                msgHeader = "Bandwidth Level @ " & Format(calibrator.SSG_Last_Freq / msgmult, "####") & msgSuffix
                labelCalPoint.Text = msgHeader
                labelNominal.Text = Format(calibrator.SSG_Last_Amplitude, "0.00") & " dBm"
            Else
                labelCalPoint.Text = "Bandwidth Sweep"
            End If
            ' The signal-generator output is re-sent on every refresh so it follows the
            ' calibrator's output on/standby state.
            If Not calibrator.stateOutputOn Then
                calibrator.SSG_output_command(False)
            Else
                calibrator.SSG_output_command(True)
            End If

        Else
            If calibrator.Range = RangeType.ADAPT_MEAS Then
                Select Case calpoint
                    Case 0
                        labelCalPoint.Text = File_io.translate("Apply") & " 0V"
                    Case 1
                        labelCalPoint.Text = File_io.translate("Apply") & " +10V"
                    Case 2
                        labelCalPoint.Text = File_io.translate("Apply") & " -10V"
                End Select
            Else
                labelCalPoint.Text = CalpointName(calpoint, calibrator.Range) & " " & File_io.translate("Calibration Point")
            End If
        End If

        ' For non-simulated resistance and capacitance, the mode name is added before the
        ' quantity. Simulated mode shows only the translated quantity.
        LabelWizRange.Text = "Range : " & CalibratorLimits.rangeName(calibrator.Range, False) & " "
        If CalibratorLimits.isResistanceRange(calibrator.Range) Then
            If ohms_Mode <> OhmsMode.Simulated Then
                LabelWizRange.Text = LabelWizRange.Text & ohms_Mode.ToString() & " " & File_io.translate("Resistance")
            Else
                LabelWizRange.Text = LabelWizRange.Text & " " & File_io.translate("Resistance")
            End If
        End If
        If CalibratorLimits.isCapacitanceRange(calibrator.Range) Then
            If caps_Mode <> CapsMode.Simulated Then
                LabelWizRange.Text = LabelWizRange.Text & caps_Mode.ToString() & " " & File_io.translate("Capacitance")
            Else
                LabelWizRange.Text = LabelWizRange.Text & " " & File_io.translate("Capacitance")
            End If
        End If

        ' The step count comes from the point list. With nothing selected, SelectedIndex is -1 and
        ' the label reads "Step 0 of n".
        LabelWizStep.Text = File_io.translate("Step") & " " & (ListBoxCalpoints.SelectedIndex + 1) & " " & File_io.translate("of") & " " & ListBoxCalpoints.Items.Count
        If calibrator.Range <> RangeType.ADAPT_MEAS Then
            LabelMeasVal.Text = File_io.translate("Type in measured value and press ENTER to Adjust")
            LabelWizMeasured.Visible = True
        Else
            ' On the adapter range, the instruction reuses the "Apply ..." text built above, and
            ' the measured field is hidden because the value comes from the adapter.
            LabelMeasVal.Text = labelCalPoint.Text & " " & File_io.translate("to Adapter Interface and Press ENTER to adjust")
            LabelWizMeasured.Visible = False
        End If

        If calibrator.stateOutputOn Then
            labelOutputState.Text = File_io.translate("OUTPUT ON")
            labelOutputState.BackColor = Drawing.Color.Green
        Else
            labelOutputState.Text = File_io.translate("STANDBY")
            labelOutputState.BackColor = Drawing.Color.Red
        End If
        ' Each later check overwrites the text, so the priority from highest is: input error,
        ' over-compliance/overload, over-temperature, terminal voltage, then timeouts. With no
        ' flag set, the old text stays but the label is hidden below.
        If calibrator.stateHVTimeout Or calibrator.stateCurrentTimeout Then
            If calibrator.stateHVTimeout Then
                LabelOutputEvent.Text = File_io.translate("VOLTAGE TIMEOUT")
            Else
                LabelOutputEvent.Text = File_io.translate("CURRENT TIMEOUT")
            End If
        End If
        If calibrator.stateIguard Then
            LabelOutputEvent.Text = File_io.translate("VOLTAGE ON TERMINALS")
        End If
        If calibrator.stateOverTemp Then
            LabelOutputEvent.Text = File_io.translate("OVER TEMPERATURE")
        End If
        If calibrator.stateOverComp Or calibrator.stateOverLoad Then
            If calibrator.stateOverComp Then
                LabelOutputEvent.Text = File_io.translate("OVER COMPLIANCE")
            Else
                LabelOutputEvent.Text = File_io.translate("VOLTAGE OVERLOAD")
            End If
        End If
        If calibrator.stateInputError Then
            LabelOutputEvent.Text = File_io.translate("MIN/MAX RANGE")
        End If
        If calibrator.stateOutputOn And (CalibratorLimits.isVoltageRange(calibrator.Range)) Then
            ' The high-voltage picture shows only with the output on, a voltage range and a main
            ' value whose magnitude is above 40, so 40 itself does not trigger it.
            If Math.Abs(calibrator.DigitsValue(Digits.Main)) > 40 Then
                PictureHV.Visible = True
            Else
                PictureHV.Visible = False
            End If
        Else
            PictureHV.Visible = False
        End If

        ' stateOutputError shows the error picture and event label but sets no text of its own.
        If calibrator.stateOutputError Or calibrator.stateHVTimeout Or calibrator.stateIguard Or calibrator.stateOverTemp Or calibrator.stateCurrentTimeout Or calibrator.stateOverComp Or calibrator.stateOverLoad Or calibrator.stateInputError Then
            pictureOutputError.Visible = True
            LabelOutputEvent.Visible = True
        Else
            pictureOutputError.Visible = False
            LabelOutputEvent.Visible = False
        End If
        ' Reset is hidden for passive resistance and capacitance, inductance and PRT, which are
        ' the ranges that mostly take the fixed-factor path above.
        If (CalibratorLimits.isResistanceRange(calibrator.Range) = True And CalibratorLimits.isActiveResistanceRange(calibrator.Range) = False) Or (CalibratorLimits.isCapacitanceRange(calibrator.Range) = True And CalibratorLimits.isActiveCapacitanceRange(calibrator.Range) = False) Or CalibratorLimits.isInductanceRange(calibrator.Range) Or CalibratorLimits.isPRTRange(calibrator.Range) Then
            ButtonReset.Visible = False
            PictureBoxReset.Visible = False
        Else
            ButtonReset.Visible = True
            PictureBoxReset.Visible = True
        End If
        ' labelCalFactor is shared. With the advanced panel hidden, it shows a wide specification
        ' line. If the specification calculation throws, it is hidden. With the panel shown, it
        ' becomes a narrow red factor label.
        If PanelAdvanced.Visible = False Then
            If CalibratorLimits.displaySpecificationsForRange(calibrator.Range) Then
                Try
                    labelCalFactor.Text = File_io.translate("Specification") & " : ± " & Specifications.CalculateSpecification(calibrator.Range, calibrator.MainDigits.number, calibrator.FrequencyDigits.number, "K", True, 0)
                    labelCalFactor.Visible = True
                    labelCalFactor.BackColor = Settings.LightBlueColour
                    labelCalFactor.Location = New System.Drawing.Point(291, 119)
                    labelCalFactor.Width = 340
                    labelCalFactor.ForeColor = Drawing.Color.Black
                Catch ex As Exception
                    labelCalFactor.Visible = False
                End Try
            Else
                labelCalFactor.Visible = False
            End If
        Else
            labelCalFactor.Location = New System.Drawing.Point(487, 119)
            labelCalFactor.Width = 144
            labelCalFactor.Visible = True
            labelCalFactor.BackColor = Drawing.Color.Red
            labelCalFactor.ForeColor = Drawing.Color.White
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Adjusts the factor for one point from a measured string and the target in testNominal. Point
    ''' 2 gets an additive correction scaled by GetZBitCalc of the range maximum. Every other point
    ''' is corrected in proportion to its percentage error.
    ''' </summary>
    Private Sub calculateNewCalFactor(ByVal range As Integer, ByVal calibration_point As Integer, ByVal nominal As Decimal, ByVal measured_value As String, Optional ByVal DisplayActions As Boolean = True)
        Dim nomBase As Decimal                              'nominal value in base units
        Dim calFact As Decimal                          'Existing calibration factor 
        Dim newFact As Decimal                          'Calculated calibration factor 
        Dim percError As Decimal
        Dim unscaledNew As Decimal
        Dim buff As Decimal

        calFact = calibrator.getCalfactor(range, calibration_point)
        ' On AC ranges, points above 3 are stored relative to point 0, so point 0's factor is
        ' added first and taken off again at the end. For example, point 4 stored as 200 with
        ' point 0 at 50000 is worked on as 50200.
        If CalibratorLimits.isACRange(range) And calibration_point > 3 Then buff = calibrator.getCalfactor(range, 0) : calFact = calFact + buff
        nomBase = NumConv.Convert_To_Base(measured_value)
        ' The second argument is True only when the resistance mode is Simulated.
        Dim maxx As Decimal = CalibratorLimits.rangeMax(range, ohms_Mode = OhmsMode.Simulated)
        If calibration_point = 2 Then
            If CalibratorLimits.isActiveResistanceRange(range) Then
                ' The error (measured minus target) is divided by GetZBitCalc for resistance at
                ' the range maximum and subtracted from the factor.
                newFact = calFact - ((nomBase - testNominal) / NumConv.GetZBitCalc("R", maxx))
                WriteCalFactor(range, calibration_point, newFact)
            ElseIf CalibratorLimits.isActiveCapacitanceRange(range) Then
                newFact = calFact - ((nomBase - testNominal) / NumConv.GetZBitCalc("F", maxx))
                WriteCalFactor(range, calibration_point, newFact)
            ElseIf CalibratorLimits.isACRange(range) Then
                ' On AC ranges, point 2 is written first. Point 0 is then re-read and scaled by
                ' maxx/(maxx-errVal). For example, maxx 10 and errVal 0.01 give 10/9.99, about
                ' 1.001, so 50000 becomes about 50050.
                Dim errVal As Decimal = (nomBase - testNominal)
                If CalibratorLimits.isVoltageRange(range) Then
                    newFact = calFact + (1.25 * errVal / NumConv.GetZBitCalc("V", maxx))
                Else
                    newFact = calFact + (1.25 * errVal / NumConv.GetZBitCalc("A", maxx))
                End If
                FormMessage.ShowAutoCloseMessage(File_io.translate("Adjusting Zero Calibration Point") & "...", 1, True, False)
                WriteCalFactor(range, calibration_point, newFact)

                newFact = calibrator.getCalfactor(range, 0)
                unscaledNew = newFact * (maxx / (maxx - errVal))
                FormMessage.ShowAutoCloseMessage(File_io.translate("Adjusting Full Scale / Zero Balance") & "...", 1, True, False)
                WriteCalFactor(range, 0, unscaledNew)
            Else
                If CalibratorLimits.isVoltageRange(range) Then
                    ' Subtracting the error times -1 adds it, so on DC a measurement above the
                    ' target raises the factor.
                    newFact = calFact - ((nomBase - testNominal) / NumConv.GetZBitCalc("V", maxx) * -1)
                Else
                    newFact = calFact - ((nomBase - testNominal) / NumConv.GetZBitCalc("A", maxx) * -1)
                End If
                WriteCalFactor(range, calibration_point, newFact)
            End If
        Else
            ' A zero measurement gives zero error and leaves the factor unchanged, which avoids
            ' dividing by zero.
            If Math.Abs(nomBase) > 0 Then
                percError = (nomBase - testNominal) / nomBase * 100
            Else
                percError = 0
            End If
            ' For example, with target 10 and measured 10.1, percError is 0.1/10.1*100 ≈ 0.990, so
            ' a factor of 100000 becomes about 99010.
            newFact = (calFact) - (calFact * percError / 100)
            If CalibratorLimits.isACRange(range) And calibration_point > 3 Then newFact = newFact - buff
            WriteCalFactor(range, calibration_point, newFact)
        End If
    End Sub

    ''' <summary>
    ''' Writes one factor between the "a1" and "a2" commands, with 500 ms pauses on the UI thread,
    ''' so each write takes about a second. The value is truncated toward zero before sending.
    ''' </summary>
    Private Sub WriteCalFactor(ByVal C_Range As Integer, ByVal C_Point As Integer, ByVal C_Factor As Decimal)
        'Write back corrected adjust factor
        calibrator.send_command("a1")
        Thread.Sleep(500)
        calibrator.setCalfactor(C_Range, C_Point, Fix(C_Factor))
        Thread.Sleep(500)
        calibrator.send_command("a2")
        Try
            ' If the Int64 conversion fails, "Error" is shown and the factor already sent is left
            ' as written.
            LabelCalcFactor.Text = "Calculated Factor =" & Chr(13) & Convert.ToInt64(Fix(C_Factor))
        Catch ex As Exception
            LabelCalcFactor.Text = "Calculated Factor =" & Chr(13) & "Error"
        End Try
    End Sub

    ''' <summary>
    ''' Corrects the signal-generator level table. The measured dBm string is parsed, the amplitude
    ''' and frequency are mapped to table indices, the difference between the last set amplitude and
    ''' the measurement is added to the stored correction, the table is saved, and the output is
    ''' re-driven.
    ''' </summary>
    Private Sub calculateHFScopeFactor(amplitude As Decimal, frequency As Decimal, measured_value As String)
        'Wiil work with all Minicircuits generators
        Dim Amp_Index As Integer
        Dim Freq_Index As Integer
        Dim old_SSG_Corr As Decimal = 0
        Dim new_ssg_corr As Decimal
        Dim measured_amp As Decimal
        ' Only the "dBm" suffix is removed. If the rest fails to parse, the method exits before
        ' the table is touched.
        measured_value = measured_value.Replace("dBm", "")
        measured_amp = 0
        Try
            measured_amp = Convert.ToDecimal(Trim(measured_value))
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("Error occurred while converting Measured Value", 1, False, False)
            Exit Sub
        End Try
        ' The correction table is loaded on first use only.
        If Not MiniCircuitsSSG.ssgCorrectionsLoaded Then MiniCircuitsSSG.LoadSSGCorrections()
        Amp_Index = 0
        Freq_Index = 0
        ' Amplitudes or frequencies that are not listed keep index 0. For example, 0 dBm at
        ' 1,000,000,000 Hz selects cell (5, 1).
        Select Case amplitude
            Case -50
                Amp_Index = 0
            Case 0
                Amp_Index = 1
            Case 10
                Amp_Index = 2
        End Select
        Select Case frequency
            Case 250000
                Freq_Index = 0
            Case 400000
                Freq_Index = 1
            Case 1000000
                Freq_Index = 2
            Case 35000000
                Freq_Index = 3
            Case 600000000
                Freq_Index = 4
            Case 1000000000
                Freq_Index = 5
            Case 3000000000
                Freq_Index = 6
            Case 6000000000
                Freq_Index = 7
        End Select
        Try
            old_SSG_Corr = Convert.ToDecimal(MiniCircuitsSSG.ssgCorrectionArray(Freq_Index, Amp_Index))
            ' The difference uses calibrator.SSG_Last_Amplitude, which is also what the handler
            ' passes as amplitude. For example, set 0 dBm and measured -0.3 give 0.3, so an old
            ' correction of 0.2 becomes 0.5.
            measured_amp = calibrator.SSG_Last_Amplitude - measured_amp
            new_ssg_corr = old_SSG_Corr + measured_amp
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage(File_io.translate("An error occurred while calculating calibration factor"), 1, False, False)
        End Try
        Try
            MiniCircuitsSSG.ssgCorrectionArray(Freq_Index, Amp_Index) = Convert.ToString(new_ssg_corr)
            MiniCircuitsSSG.saveSSGCalfactors()
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage(File_io.translate("An error occurred while updating calibration factor array"), 1, False, False)
        End Try
        'Reset on screen diagnostics after updating
        calibrator.SSG_scope_amplitude(amplitude, True)
        ' Both calls pass True with the same amplitude and frequency, so the generator is driven
        ' again after the table has changed.
        calibrator.SSG_scope_bandwidth(frequency, True)

    End Sub

    ''' <summary>
    ''' For ranges whose factor is derived from the measurement alone. The measurement is converted
    ''' to base units, scaled by GetScaledCalFactor, truncated and written between "a1" and "a2"
    ''' with no delays.
    ''' </summary>
    Private Sub calculateFixedCalFactor(ByVal range As Integer, ByVal calibration_point As Integer, ByVal measured_value As String)
        'Used for features with fixed calibration factors
        Dim nomBase As Decimal                 'nominal value in base units
        Dim unscaledNew As Decimal

        nomBase = NumConv.Convert_To_Base(measured_value)
        unscaledNew = NumConv.GetScaledCalFactor(nomBase, range)
        calibrator.send_command("a1")
        ' The write uses calibrator.Range rather than the range parameter. The handler here passes
        ' calibrator.Range for both.
        calibrator.setCalfactor(calibrator.Range, calibration_point, Fix(unscaledNew))
        calibrator.send_command("a2")
    End Sub


#End Region

End Class
