' Prepares and runs the stability phase of a measurement for procedure.CurrentItem.
' run_measure_initialisation sets the meter, runs the item's pre-test commands through
' SendPreTestCommands, resets the counters and mode flags held in form fields, turns the spec in
' testStability into StabilityValue and records the start tick. IsStableReading then keeps its
' history in those same fields between calls and picks a rule from testStability: peak-to-peak
' swings for "A", percent drift for a "%" suffix, a call count for "N", and otherwise elapsed
' seconds. GetAveragedReading averages the collected ReadingArray entries, so the initialisation
' must run before either function is used.
Imports System
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports ds30Loader
Imports System.Math
Partial Public Class FormMeasure
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows "Measurement Stabilising..." while IsStableReading runs.
    ''' </summary>
    Private WithEvents LabelReading As System.Windows.Forms.Label


    ''' <summary>
    ''' Returns at once without changing anything when there is no current item; otherwise the steps
    ''' run in order so that SendPreTestCommands can change the calibrator range and frequency
    ''' before the output is switched on and AutoPC is chosen from that frequency.
    ''' </summary>
    Private Sub run_measure_initialisation()
        ' A failing step stops the initialisation, so measurement is not started with the meter
        ' or calibrator wrongly set.
        On Error GoTo InitError
        If procedure.CurrentItem Is Nothing Then Exit Sub
        SetMenuPage(FormMeasure.menuPages.Measure)
        LabelFormulaInfo.Visible = False
        Application.DoEvents()
        ' Lets the Measure page repaint before the meter is configured.
        Threading.Thread.Sleep(100)
        dmm_set(dmm_port, procedure.CurrentItem.testFunc, procedure.CurrentItem.testMeterRange)
        UpdateNumberDisplay()
        LabelMeterRange.Visible = True
        LabelMeterRange.Text = File_io.translate("Meter Range") & " : " & procedure.CurrentItem.testMeterRange

        SendPreTestCommands()

        ' Runs after the pre-test commands, so an "S1" sub-command that turned the output off is
        ' overridden here.
        If calibrator.stateOutputOn = False Then
            calibrator.turn_output_on(True)
        End If

        ' Every item is forced to 10 samples; ReDim with 10 gives indices 0 to 10, and the
        ' averaging uses 1 to AverageCount.
        procedure.CurrentItem.testSamples = 10 ' test based on standard No.
        SampleCount = 0
        AverageCount = 0
        PostSampleCount = 0
        ReDim ReadingArray(procedure.CurrentItem.testSamples)

        latestReading = 0
        previousReading = 0
        averagedReading = 0

        ' Only stability_mode is set, so the phase begins with stability checks rather than
        ' measuring.
        stability_mode = True
        measure_mode = False
        post_adjust_mode = False

        StabilityCount = 0
        AutoStab_Pos_Count = 0
        AutoStab_Neg_Count = 0
        AutoPosMax = 0
        AutoNegMax = 0
        StabilityPerSpec = 0
        StabilityLastPerSpec = 0
        StabilityLastPerSpec2 = 0
        StabilityMinNoSamples = 0

        ' AutoPC is the allowed drift in tolerance percentage for the "A" rule: 2 when a frequency
        ' is set, 4 when it is zero or unparsable.
        If Val(calibrator.FrequencyDigits.valueString) > 0 Then
            AutoPC = 2
        Else : AutoPC = 4
        End If

        ' By default two rises and two falls are needed; IsStableReading may reduce one of them to
        ' 1 on its second call.
        AutoPosMax = 2
        AutoNegMax = 2

        ' The last character picks the format: "0.5%" and "20N" lose that character, giving 0.5
        ' and 20; "30" stays 30 (seconds); text such as "A" has Val 0, giving 0.
        Select Case NumConv.Right(procedure.CurrentItem.testStability, 1)

            Case "%", "N"
                StabilityValue = LSet(procedure.CurrentItem.testStability, Len(procedure.CurrentItem.testStability) - 1)
            Case Else
                If Val(procedure.CurrentItem.testStability) > 0 Then
                    StabilityValue = procedure.CurrentItem.testStability
                Else : StabilityValue = 0
                End If

        End Select

        ' TickCount is in milliseconds and is the base of the time rule.
        StabilityStartTime = Environment.TickCount

        CheckShowPrompt()
        Settings.enable_measure = True
        Exit Sub

' Any failing step lands here and leaves measurement disabled.
InitError:
        Settings.enable_measure = False
        FormMessage.ShowMessage(File_io.translate("Measurement Initialisation Error") & " " & Err.Description)

    End Sub

    ''' <summary>
    ''' Sums ReadingArray(1) to ReadingArray(AverageCount) and divides by the count; index 0 is not
    ''' used. For example, 1.0, 1.2 and 1.1 with AverageCount 3 give 3.3 / 3 = 1.1. A count of 0
    ''' returns 0, and any exception, such as a count past the array bound, also returns 0.
    ''' </summary>
    Private Function GetAveragedReading() As Decimal

        Dim val As Decimal
        Dim valstr As String
        Dim i As Integer ' array No.

        Try

            val = 0
            valstr = ""

            For i = 1 To AverageCount
                val = val + ReadingArray(i)
                valstr = valstr & ReadingArray(i).ToString & " : " & val.ToString & ControlChars.Cr
            Next

            If AverageCount > 0 Then
                val = val / AverageCount
            End If

            GetAveragedReading = val

        Catch ex As Exception

            GetAveragedReading = 0

        End Try

    End Function

    ''' <summary>
    ''' Called once per reading; each call adds one to StabilityCount and returns True when the
    ''' current rule judges the reading stable.
    ''' </summary>
    Private Function IsStableReading() As Boolean

        Dim Last_Stability As Boolean = False

        Try

            StabilityCount = StabilityCount + 1
            StabilityPerSpec = procedure.CurrentItem.Percent_Tolerance

            '==============================================================================================   ~A
            If procedure.CurrentItem.testStability = "A" Then 'if AC test, Peak to Peak stability test

                'check autopostmax and autonegmax
                If CalibratorLimits.isVoltageRange(calibrator.Range) And CalibratorLimits.isACRange(calibrator.Range) And StabilityCount = 2 Then
                    ' On AC voltage ranges the direction of the first change sets which direction
                    ' needs two moves: a rise means two rises and one fall.
                    If latestReading - previousReading > 0 Then
                        AutoPosMax = 2
                        AutoNegMax = 1
                    Else
                        AutoPosMax = 1
                        AutoNegMax = 2
                    End If
                End If

                ' With zero frequency the first call is not counted, because previousReading is
                ' still the 0 set at initialisation.
                If Val(calibrator.FrequencyDigits.valueString) > 0 Or (Val(calibrator.FrequencyDigits.valueString) = 0 And StabilityCount > 1) Then

                    If latestReading - previousReading >= 0 Then
                        AutoStab_Pos_Count = AutoStab_Pos_Count + 1
                    Else
                        AutoStab_Neg_Count = AutoStab_Neg_Count + 1
                    End If

                End If

                ' For example, with limits P=2 and N=1, readings going up, up and then down give
                ' counts 2 and 1, which is stable.
                If AutoStab_Pos_Count >= AutoPosMax And AutoStab_Neg_Count >= AutoNegMax Then
                    Last_Stability = True
                End If

                LabelStability.Text = "P(" & AutoPosMax.ToString & ")=" & AutoStab_Pos_Count.ToString & " : N(" & AutoNegMax.ToString & ")=" & AutoStab_Neg_Count.ToString & " : S=" & StabilityCount.ToString
                LabelStability.Refresh()
                Application.DoEvents()

                ' Also stable when three successive percent values stay within AutoPC, e.g. 50,
                ' 51, 52 with AutoPC 2 differ by 1 and 1.
                If StabilityCount >= 3 Then
                    If Abs(StabilityPerSpec - StabilityLastPerSpec) <= AutoPC And Abs(StabilityLastPerSpec - StabilityLastPerSpec2) <= AutoPC Then
                        Last_Stability = True
                        LabelStability.Text = "%1=" & Convert.ToInt32(Abs(StabilityPerSpec - StabilityLastPerSpec)).ToString & " : %2= " & Convert.ToInt32(Abs(StabilityLastPerSpec - StabilityLastPerSpec2)).ToString & " : S=" & StabilityCount.ToString
                        LabelStability.Refresh()
                        Application.DoEvents()
                    End If
                End If

                ' A jump of more than 40 in the percent value clears the swing counts and
                ' StabilityCount, so the rule starts over.
                If Abs(StabilityPerSpec) - Abs(StabilityLastPerSpec) > 40 Then
                    AutoStab_Pos_Count = 0
                    AutoStab_Neg_Count = 0
                    StabilityCount = 0
                    LabelStability.Text = File_io.translate("Stailising") & "..."
                    LabelStability.Refresh()

                End If

                previousReading = latestReading
                ' Shifts the percent history; the oldest value is kept only from the third call.
                If StabilityCount >= 3 Then StabilityLastPerSpec2 = StabilityLastPerSpec
                StabilityLastPerSpec = StabilityPerSpec
                '=============================================================================================
            ElseIf NumConv.Right(procedure.CurrentItem.testStability, 1) = "%" Then

                ' From the third call the newest percent must be within StabilityValue of both
                ' older ones, e.g. 30, 33, 32 with 5 give differences 1 and 2, which is stable.
                If StabilityCount >= 3 Then
                    If Last_Stability = False Then
                        If Abs(StabilityPerSpec - StabilityLastPerSpec) <= StabilityValue And Abs(StabilityPerSpec - StabilityLastPerSpec2) <= StabilityValue Then
                            Last_Stability = True
                            LabelStability.Text = "%D[1-2]=" & Convert.ToInt32(Abs(StabilityPerSpec - StabilityLastPerSpec)).ToString & " : %D[2-3]= " & Convert.ToInt32(Abs(StabilityLastPerSpec - StabilityLastPerSpec2)).ToString & " : S=" & StabilityCount.ToString
                            LabelStability.Refresh()
                        Else
                            LabelStability.Text = "%1=" & Convert.ToInt32(Abs(StabilityPerSpec)).ToString & " : %2= " & Convert.ToInt32(Abs(StabilityLastPerSpec)).ToString & " : %3= " & Convert.ToInt32(Abs(StabilityLastPerSpec2)).ToString & " : S=" & StabilityCount.ToString
                            LabelStability.Refresh()
                        End If
                    End If
                Else
                    LabelStability.Text = "%D[1-2]=" & Convert.ToInt32(Abs(StabilityPerSpec - StabilityLastPerSpec)).ToString & " : %D[1-3]= " & Convert.ToInt32(Abs(StabilityLastPerSpec - StabilityLastPerSpec2)).ToString & " : S=" & StabilityCount.ToString
                    LabelStability.Refresh()
                End If

                '=============================================================================================
            ElseIf NumConv.Right(procedure.CurrentItem.testStability, 1) = "N" Then

                LabelStability.Text = File_io.translate("Stabilising") & "...[" & (StabilityValue - SampleCount).ToString & " " & File_io.translate("Samples") & "]"
                LabelStability.Refresh()
                ' StabilityCount is never reset here, so "5N" returns True on the fifth call and
                ' every call after it.
                If StabilityCount >= StabilityValue Then
                    LabelStability.Text = File_io.translate("Stabilising") & "..." & File_io.translate("OK")
                    LabelStability.Refresh()
                    Last_Stability = True
                End If

                '=============================================================================================
            ElseIf NumConv.Right(procedure.CurrentItem.testStability, 1) = "D" Then

                '=================================================================================================
            Else         '**************   Time   ***************
                ' Stable once elapsed seconds exceed StabilityValue, e.g. "30" passes when
                ' TickCount is more than 30000 ms past the start tick.
                If StabilityValue > 0 Then
                    If Not Last_Stability Then
                        LabelStability.Text = File_io.translate("Stabilising") & "..." & "[" & Format(StabilityValue - (Abs(StabilityStartTime - Environment.TickCount) / 1000), "###0") & "s]"
                        LabelStability.Refresh()
                        Application.DoEvents()
                    End If
                    If (Environment.TickCount - StabilityStartTime) / 1000 > StabilityValue Then
                        LabelStability.Text = File_io.translate("Stabilising...OK")
                        LabelStability.Refresh()
                        Last_Stability = True
                    End If
                Else
                    ' A value of 0 means no time rule, so the reading counts as stable at once.
                    Last_Stability = True ' no download no stability
                End If

            End If

            '=============================================================================================================
            If procedure.CurrentItem.testStability <> "A" Then
                ' For rules other than "A" the history shift is gated by SampleCount, not by
                ' StabilityCount.
                previousReading = latestReading
                If SampleCount >= 2 Then StabilityLastPerSpec2 = StabilityLastPerSpec
                If SampleCount >= 1 Then StabilityLastPerSpec = StabilityPerSpec
            End If
            LabelReading.Text = File_io.translate("Measurement Stabilising") & "..."
            If Last_Stability Then
                LabelStability.Text = ""
                LabelStability.Refresh()
            End If

            Return Last_Stability

        Catch ex As Exception
            ' An error ends the stability phase by returning True instead of checking again.
            FormMessage.ShowAutoCloseMessage(File_io.translate("Stability Error"), 1, True, False) 'show auto close message
            Return True
        End Try

    End Function


    Private Sub SendPreTestCommands()

        Dim Cmd As String
        Dim delayValue As Integer

        Dim items() As String
        Dim commands() As String
        Dim n As Integer
        Dim m As Integer

        ' An empty command string splits into one empty item, which matches no branch.
        items = Split(procedure.CurrentItem.testPreCommands, "_")

        If items.Length > 0 Then
            For n = 0 To items.Length - 1
                Cmd = Mid(items(n), 5, Len(items(n)))
                If InStr(Cmd, ">CR") > 0 Then
                    Cmd = LSet(Cmd, Len(Cmd) - 3)
                End If
                If InStr(items(n), "DELAY") > 0 Then
                    Try
                        ' The text from the sixth character is converted to an Integer, so
                        ' "DELAY5" waits 5 seconds; text that is not a number raises an error,
                        ' which is caught and reported, and the remaining items still run.
                        delayValue = Trim(Mid(items(n), 6, Len(items(n))))
                        If delayValue > 0 Then
                            FormMessage.ShowAutoCloseMessage(File_io.translate("Delay Before Measurement"), delayValue, True, False)
                        End If
                    Catch ex As Exception
                        FormMessage.ShowMessage(File_io.translate("Error processing DELAY command") & " " & items(n))
                    End Try

                ElseIf InStr(items(n), "@02") > 0 Then
                    calibrator_dmm.send_command(Cmd) ' temperature etc, response is ignored
                ElseIf InStr(items(n), "UUT") > 0 Then
                    commands = Split(Cmd, "/")
                    If commands.Length > 0 Then
                        For m = 0 To commands.Length - 1
                            ' The ohms mode is taken from "I0", "I1" or "I2" anywhere in the item
                            ' and is set before the range.
                            If LSet(commands(m), 1) = "r" Then
                                If InStr(items(n), "I0") > 0 Then
                                    Global.Calibrator.Calibrator.ohms_Mode = Global.Calibrator.Calibrator.OhmsMode.TwoWire
                                ElseIf InStr(items(n), "I1") > 0 Then
                                    Global.Calibrator.Calibrator.ohms_Mode = Global.Calibrator.Calibrator.OhmsMode.FourWire
                                ElseIf InStr(items(n), "I2") > 0 Then
                                    Global.Calibrator.Calibrator.ohms_Mode = Global.Calibrator.Calibrator.OhmsMode.Simulated
                                End If

                                ' The range is changed only when it differs from the current one.
                                If calibrator.Range <> CInt(Mid(commands(m), 2, Len(commands(m)))) Then
                                    calibrator.set_range(Mid(commands(m), 2, Len(commands(m))))
                                End If
                            ElseIf LSet(commands(m), 1) = "F" Then
                                ' FrequencyDigits is set here, and run_measure_initialisation
                                ' later reads it to choose AutoPC.
                                calibrator.FrequencyDigits.number = Mid(commands(m), 2, Len(commands(m)))
                                calibrator.setFrequency(Mid(commands(m), 2, Len(commands(m))), False)
                            ElseIf LSet(commands(m), 1) = "O" Then
                                calibrator.setValue(Mid(commands(m), 2, Len(commands(m))), False, False)
                            ElseIf LSet(commands(m), 2) = "S0" Then
                                ' "S0" switches the output on if it is off; on ranges 4, 5, 24 and
                                ' 25 turn_output_on is called again even when the output is
                                ' already on.
                                If Not calibrator.stateOutputOn Then calibrator.turn_output_on(True)
                                If calibrator.Range = 4 Or calibrator.Range = 5 Or calibrator.Range = 24 Or calibrator.Range = 25 Then
                                    calibrator.turn_output_on(True)
                                End If
                            ElseIf LSet(commands(m), 2) = "S1" Then
                                If calibrator.stateOutputOn Then calibrator.turn_output_off(False)
                            End If
                        Next
                        ' On read-only ranges the nominal value is taken from the calibrator
                        ' display, followed by a one-second pause.
                        If calibrator.isReadOnlyRange(calibrator.Range) Then
                            procedure.CurrentItem.testNominal = calibrator.MainDigits.number
                            LabelStability.Text = File_io.translate("Loading Nominal Value") & "..."
                            Threading.Thread.Sleep(1000)
                        End If
                        UpdateNumberDisplay()
                    End If
                End If
            Next
        End If

    End Sub

End Class
