' Keeps a calibration-procedure form in step with the current test item and the calibrator, and
' handles serial input, printing, closing and page changes. UpdateNumberDisplay is the central
' redraw: it reads procedure.CurrentItem, SampleCount, stability_mode, RunAdjust and the
' calibrator's state flags and rewrites every label, grid selection and the tolerance pointer from
' them. HandleSerialInputEvent first moves itself onto the UI thread, then routes each event by
' menuPage to StoreProcedureItem, MenuButton, the calibrator or a grid selection, mostly followed
' by a redraw. DisplayMenu and DisplayFinish switch pages through SetMenuPage and clear
' enable_measure, and print_procedure writes every item's result line to LPT1.
#Region "Imports"

Imports System.IO

#End Region

Partial Public Class FormMeasure
    Inherits Form


    Public Sub UpdateNumberDisplay()

        ' Display Meter stuff
        ' Dont Clear Ranges if we are in the process of stepping through Tests
        On Error Resume Next
        ' With On Error Resume Next active, any failing statement below is skipped and the refresh
        ' carries on. Only non-measure tests hide and clear the range and adjust labels here; a
        ' measure test keeps whatever range text was set while stepping through it.
        If procedure.CurrentItem.testType <> ProcedureItem.TestTypes.test_measure Then
            LabelMeterRange.Visible = False
            LabelMeterRange.Text = ""
            LabelAdjust.Visible = False
        End If

        ' The grid is repainted and pending window messages are pumped before the verdict is
        ' worked out, so the grid shows its new state during the rest of this redraw.
        dataGrid1.Refresh()
        Application.DoEvents()

        ' A measure test with no samples yet gets no verdict, while any other test type always
        ' gets one. Verdicts use the absolute tolerance percentage: below 90 passes, 90 up to
        ' below 100 is a marginal pass, and 100 or more fails. For example, -95 gives a marginal
        ' pass and 100 gives a fail.
        If (procedure.CurrentItem.testType = ProcedureItem.TestTypes.test_measure And SampleCount > 0) Or (procedure.CurrentItem.testType <> ProcedureItem.TestTypes.test_measure) Then
            If Math.Abs(procedure.CurrentItem.Percent_Tolerance) < 90 Then
                LabelTestState.Text = File_io.translate("TEST") & vbCr & File_io.translate("PASSED")
                LabelTestState.BackColor = Color.Green
            ElseIf Math.Abs(procedure.CurrentItem.Percent_Tolerance) < 100 Then
                LabelTestState.Text = File_io.translate("MARGINAL PASS")
                LabelTestState.BackColor = Color.DarkOrange
            Else
                LabelTestState.Text = File_io.translate("TEST") & vbCr & File_io.translate("FAILED")
                LabelTestState.BackColor = Color.Red
            End If
            If Not LabelTestState.Visible Then LabelTestState.Visible = True

        ElseIf procedure.CurrentItem.testType = ProcedureItem.TestTypes.test_measure And stability_mode Then
            LabelTestState.Text = File_io.translate("TEST STABILISING")
            LabelTestState.BackColor = Color.DarkOrange
            LabelTestState.Visible = True
        Else
            If LabelTestState.Visible Then LabelTestState.Visible = False
        End If

        If procedure.CurrentItem.testAdjust Then
            If RunAdjust Then
                LabelAdjust.Text = File_io.translate("Adjust ENABLED")
                LabelAdjust.BackColor = Color.Green
            Else
                LabelAdjust.Text = File_io.translate("Adjust DISABLED")
                LabelAdjust.BackColor = Color.Red
            End If
            LabelAdjust.Visible = True
        Else
            LabelAdjust.Visible = False
        End If

        ' CurrentIndex is zero-based, so the first item reads "TEST 1 OF n".
        labelProcedureStatus.Text = File_io.translate("TEST") & " " & CStr(procedure.CurrentIndex + 1) & " " & File_io.translate("OF") & " " & CStr(procedure.maxItems)

        LabelTestHeading.Text = procedure.CurrentItem.testTitle

        ' Labels
        Dim hasFocus As Boolean
        ' Only the digit label that currently holds focus is passed hasFocus = True when its digit
        ' string is built.
        hasFocus = (controlWithFocus Is labelMainDigits)
        labelMainDigits.Text = calibrator.DigitsString(Calibrator.Digits.Main, hasFocus)

        hasFocus = (controlWithFocus Is labelFreqDigits)
        labelFreqDigits.Text = calibrator.DigitsString(Calibrator.Digits.Frequency, hasFocus)

        If calibrator.stateOutputOn Then
            labelOutputState.Text = File_io.translate("OUTPUT ON")
            labelOutputState.BackColor = Color.Green
            labelOutputState.Refresh()
        Else
            labelOutputState.Text = File_io.translate("STANDBY")
            labelOutputState.BackColor = Color.Red
            labelOutputState.Text = File_io.translate("STANDBY")
            labelOutputState.Refresh()
        End If
        ' The reading panel is shown for measure tests and for meter tests entered manually by
        ' keypad. The keypad label is shown only in the keypad case.
        If procedure.CurrentItem.testType = ProcedureItem.TestTypes.test_measure Then
            PanelReading.Visible = True
            LabelKeyInput.Visible = False
        ElseIf procedure.CurrentItem.testType = ProcedureItem.TestTypes.test_meter And procedure.CurrentItem.testIPType = ProcedureItem.IPTypes.ip_kb_manual Then
            PanelReading.Visible = True
            LabelReading.Text = File_io.translate("Keypad Input") & " :"
            LabelKeyInput.Visible = True
        Else
            PanelReading.Visible = False
        End If

        Dim normalBarSize As Integer

        LabelBarNom.Text = procedure.CurrentItem.NominalFormatted

        Dim testnum As Integer
        ' Grid rows are zero-based while Test is one-based, so row Test - 1 is selected and every
        ' other row is unselected. If Test is 0, no row matches and all rows are cleared.
        For testnum = 0 To procedure.maxItems - 1
            If testnum <> procedure.CurrentItem.Test - 1 Then
                dataGrid1.UnSelect(testnum)
            Else
                dataGrid1.Select(testnum)
            End If
        Next

        ' CurrentRowIndex is moved only for a positive test number, which keeps a negative row
        ' index out of the grid.
        If procedure.CurrentItem.Test > 0 Then
            dataGrid1.CurrentRowIndex = procedure.CurrentItem.Test - 1
        End If

        Dim percent_nominal As Decimal
        Dim percent_tolerance As Decimal
        percent_nominal = procedure.CurrentItem.Percent_Nominal
        percent_tolerance = procedure.CurrentItem.Percent_Tolerance
        ' The tolerance percentage maps linearly to a pointer x position, with 0% at 314 and 206
        ' pixels per 100%. For example, 0% gives 314, 100% gives 520, -100% gives 108 and 150%
        ' gives 623.
        normalBarSize = Convert.ToInt32(((procedure.CurrentItem.Percent_Tolerance * 206) / 100) + 314)


        ' Labels

        'Test measuremnt type
        Select Case procedure.CurrentItem.testType
            Case ProcedureItem.TestTypes.test_meter
                Me.LabelType.Text = File_io.translate("METER")

            Case ProcedureItem.TestTypes.test_measure
                Me.LabelType.Text = File_io.translate("MEASURE")

        End Select

        'Test Function
        Select Case procedure.CurrentItem.testFunc
            Case ProcedureItem.TestFuncs.DCV
                Me.LabelFunc.Text = File_io.translate("DCV")

            Case ProcedureItem.TestFuncs.DCI
                Me.LabelFunc.Text = File_io.translate("DCI")

            Case ProcedureItem.TestFuncs.ACV
                Me.LabelFunc.Text = File_io.translate("ACV")

            Case ProcedureItem.TestFuncs.ACI
                Me.LabelFunc.Text = File_io.translate("ACI")

            Case ProcedureItem.TestFuncs.OHM
                Me.LabelFunc.Text = File_io.translate("OHMS")

            Case ProcedureItem.TestFuncs.CAP
                Me.LabelFunc.Text = File_io.translate("CAPS")

            Case ProcedureItem.TestFuncs.MARK
                Me.LabelFunc.Text = File_io.translate("MARK/SPACE")
            Case ProcedureItem.TestFuncs.FREQ
                Me.LabelFunc.Text = File_io.translate("FREQUENCY")
            ' Every thermocouple function listed here shares the single "THERMOCOUPLE" caption.
            Case ProcedureItem.TestFuncs.TK, ProcedureItem.TestFuncs.TJ, ProcedureItem.TestFuncs.TB, ProcedureItem.TestFuncs.TE, ProcedureItem.TestFuncs.TN, ProcedureItem.TestFuncs.TR, ProcedureItem.TestFuncs.TS, ProcedureItem.TestFuncs.TT, ProcedureItem.TestFuncs.TC, ProcedureItem.TestFuncs.TL, ProcedureItem.TestFuncs.TU
                Me.LabelFunc.Text = File_io.translate("THERMOCOUPLE")

        End Select
        LabelTitle.Text = procedure.CurrentItem.testTitle
        LabelNom.Text = procedure.CurrentItem.NominalFormatted
        LabelTol.Text = procedure.CurrentItem.ToleranceFormatted
        If procedure.CurrentItem.testFrequency > 0 Then
            LabelInfoFreq.Visible = True
            LabelFreq.Visible = True
            LabelFreq.Text = procedure.CurrentItem.testFrequency.ToString & "Hz"
        Else
            LabelInfoFreq.Visible = False
            LabelFreq.Visible = False
        End If
        LabelDP.Text = procedure.CurrentItem.testValueDP.ToString
        If procedure.CurrentItem.testType = ProcedureItem.TestTypes.test_measure Then
            LabelInfoAuto.Visible = True
            LabelAuto.Visible = True
            LabelAuto.Text = procedure.CurrentItem.testAutoStep
        Else
            LabelInfoAuto.Visible = False
            LabelAuto.Visible = False
        End If

        'Test Source/Readback
        Select Case procedure.CurrentItem.testIPType
            Case ProcedureItem.IPTypes.ip_deviate
                Me.LabelIPType.Text = File_io.translate("Deviate Calibrator")
            Case ProcedureItem.IPTypes.ip_kb_manual
                Me.LabelIPType.Text = File_io.translate("KB Manual")
            Case ProcedureItem.IPTypes.ip_interface
                Me.LabelIPType.Text = File_io.translate("Interface Readback")
            Case ProcedureItem.IPTypes.ip_kb_deviate
                Me.LabelIPType.Text = File_io.translate("KB Deviate")
        End Select

        'Run Adjust
        CheckBoxAdjust.Checked = procedure.CurrentItem.testAdjust
        CheckBoxPeak.Checked = procedure.CurrentItem.testPeakHold
        CheckBoxDual.Checked = procedure.CurrentItem.testDualUnits

        LabelPreTest.Text = procedure.CurrentItem.testPreCommands
        LabelPostTest.Text = procedure.CurrentItem.testPostCommands
        ' A measure test with no samples hides the pointer. Otherwise, within ±150% the pointer
        ' sits at normalBarSize; below -150% it is pinned at 0 and the low marker is shown; above
        ' +150% it is pinned at the panel width and the high marker is shown.
        If procedure.CurrentItem.testType = ProcedureItem.TestTypes.test_measure And SampleCount = 0 Then
            PictureBoxReadPointer.Visible = False
        Else
            PictureBoxReadPointer.Visible = True
            If Math.Abs(procedure.CurrentItem.Percent_Tolerance) <= 150 Then
                PictureBoxReadPointer.Left = normalBarSize
                PictureBoxLow.Visible = False
                LabelLow.Visible = False
                PictureBoxHigh.Visible = False
                LabelHigh.Visible = False
            ElseIf procedure.CurrentItem.Percent_Tolerance < -150 Then
                PictureBoxReadPointer.Left = 0
                PictureBoxLow.Visible = True
                LabelLow.Visible = True
                PictureBoxHigh.Visible = False
                LabelHigh.Visible = False
            ElseIf procedure.CurrentItem.Percent_Tolerance > 150 Then
                PictureBoxReadPointer.Left = PanelRead.Width
                PictureBoxLow.Visible = False
                LabelLow.Visible = False
                PictureBoxHigh.Visible = True
                LabelHigh.Visible = True
            End If
        End If

        LabelBarLow.Text = procedure.CurrentItem.ToleranceLowFormatted
        LabelBarHigh.Text = procedure.CurrentItem.ToleranceHighFormatted

        If calibrator.stateOutputOn Then
            labelOutputState.Text = File_io.translate("OUTPUT ON")
            labelOutputState.BackColor = Color.Green
        Else
            labelOutputState.Text = File_io.translate("STANDBY")
            labelOutputState.BackColor = Color.Red
        End If

        ' These checks run in order and each one overwrites LabelOutputEvent, so when several
        ' flags are set the last true one wins. The resulting priority is input error, then
        ' overcompliance or overload, then over-temperature, then Iguard, then the timeouts.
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
            LabelOutputEvent.Text = File_io.translate("Out of Range")
        End If

        ' The high-voltage picture appears only when the output is on, the range is a voltage
        ' range, and the main digits exceed 40 in magnitude. Exactly 40 does not show it.
        If calibrator.stateOutputOn And CalibratorLimits.isVoltageRange(calibrator.Range) Then
            If Math.Abs(calibrator.DigitsValue(Calibrator.Digits.Main)) > 40 Then
                pictureHV.Visible = True
            Else
                pictureHV.Visible = False
            End If
        Else
            pictureHV.Visible = False
        End If

        ' The error picture and the event label are shown if any flag is set. stateOutputError
        ' sets no text of its own, so on that flag alone the label keeps its previous text.
        If calibrator.stateOutputError Or calibrator.stateHVTimeout Or calibrator.stateIguard Or calibrator.stateOverTemp Or calibrator.stateCurrentTimeout _
        Or calibrator.stateOverComp Or calibrator.stateOverLoad Or calibrator.stateInputError Then
            pictureOutputError.Visible = True
            LabelOutputEvent.Visible = True
        Else
            pictureOutputError.Visible = False
            LabelOutputEvent.Visible = False
        End If

        ' The mode label is hidden first and shown again only for resistance ranges, so it
        ' disappears when the range changes to a non-resistance one.
        If Labelmode.Visible Then Labelmode.Visible = False
        If CalibratorLimits.isResistanceRange(calibrator.Range) Then
            If Not Labelmode.Visible Then Labelmode.Visible = True
            If Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated Then
                Labelmode.Text = File_io.translate("SIMULATED")
            ElseIf Calibrator.ohms_Mode = Calibrator.OhmsMode.FourWire Then
                Labelmode.Text = File_io.translate("4-WIRE")
            ElseIf Calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire Then
                Labelmode.Text = File_io.translate("2-WIRE")
            End If
        End If



        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Serial events are marshalled onto the UI thread. Typed digits fill LabelKeyInput and Enter
    ''' stores the meter test result, or selects on the menu and summary. On a meter test the knob
    ''' deviates the output digits and the digit keys step through the tests; on the menu and
    ''' summary both move the selection.
    ''' </summary>
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        ' Events raised on another thread re-enter this method through Invoke on the UI thread and
        ' then return, so all control access below happens on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New SerialCommandCallback(AddressOf HandleSerialInputEvent), New Object() {e})
            Return
        End If
        Try
            ' A Nothing event is treated as a plain redraw request.
            If e Is Nothing OrElse e.type = SerialInputEventArgs.EventType.Update Then
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
                LabelKeyInput.Text = CStr(e.value)
            ElseIf e.type = SerialInputEventArgs.EventType.Value Then
                If menuPage = menuPages.Meter Then
                    StoreProcedureItem()
                    UpdateNumberDisplay()
                ElseIf menuPage = menuPages.Menu Then
                    MenuButton(4)
                ElseIf menuPage = menuPages.Finish Then
                    MenuButton(3)
                End If
            ElseIf e.type = SerialInputEventArgs.EventType.Menu AndAlso CInt(e.value) < 5 Then
                ' Only menu values below 5 reach MenuButton, and Fix drops any fractional part
                ' first.
                MenuButton(Fix(e.value))
            ElseIf e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust Then
                ' As in the other forms, clockwise moves down a list and digit adjust up moves up it.
                Dim n As Integer = CInt(e.value)
                If e.type = SerialInputEventArgs.EventType.Digitadjust Then n = -n
                If menuPage = menuPages.Menu Then
                    ' The menu selection moves only while it stays within 1 to 3; a step that
                    ' would leave that range is ignored rather than clamped.
                    If Selected_Menu_Index + n >= 1 And Selected_Menu_Index + n <= 3 Then SetMenuSelection(Selected_Menu_Index + n)
                ElseIf menuPage = menuPages.Finish Then
                    ' The summary row is clamped to the grid's range. For example, with 10 items
                    ' at row 8, a step of +5 stops at row 9 and a step of -20 stops at row 0.
                    DataGridReview.CurrentRowIndex = Math.Max(0, Math.Min(procedure.maxItems - 1, DataGridReview.CurrentRowIndex + n))
                    HighlightGridLine(DataGridReview, DataGridReview.CurrentRowIndex)
                ElseIf menuPage = menuPages.Meter And e.type = SerialInputEventArgs.EventType.Increment Then
                    calibrator.incrementDigits(Calibrator.Digits.Main, n)
                    UpdateNumberDisplay()
                ElseIf menuPage = menuPages.Meter Then
                    ' Here n has already been negated for digit adjust, so a negative step acts
                    ' like the list-up button (MenuButton 1) and any other step like list-down
                    ' (MenuButton 2).
                    MenuButton(If(n < 0, 1, 2))
                End If
            ElseIf e.type = SerialInputEventArgs.EventType.Highlight And menuPage = menuPages.Meter Then
                calibrator.highlightDigits(Calibrator.Digits.Main, e.value)
                UpdateNumberDisplay()
            ElseIf e.type = SerialInputEventArgs.EventType.OutputOn Then
                ' After the output is switched on, the status is read back from the calibrator so
                ' the redraw reflects the instrument's reported state.
                calibrator.turn_output_on(False)
                calibrator.getStatus()
                UpdateNumberDisplay()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub HandleSerialInputEvent_dmm(ByVal e As SerialInputEventArgs)
        ' Like the main handler, a call from another thread is re-run on the UI thread through
        ' Invoke.
        If Me.InvokeRequired Then
            Dim d As New SerialCommandCallback_dmm(AddressOf HandleSerialInputEvent_dmm)
            Me.Invoke(d, New Object() {e})
        Else
            Try

            Catch ex As Exception
                ' Bad Stuff
                latestReading = over_range
            End Try
        End If
    End Sub


    Private Sub print_procedure()
        ' print the Test Results
        Dim fs As FileStream
        Dim page_count As Integer


        ' Opening LPT1 is guarded by the outer Try, so a missing port reports "No Printer Found".
        ' Write failures are caught by the inner Try, which closes the stream and reports "Error
        ' Printing".
        Try
            ' send to parallel port
            fs = File.Open("LPT1:", FileMode.Open, FileAccess.ReadWrite)

            page_count = 1
            ' Every formatting command below is an escape sequence made of ESC followed by text.
            ' The "&d0D" and "&d@" pairs bracket the heading lines that are printed between them.
            Dim prefix As String = Chr(27)
            Try
                Dim e As System.Text.Encoding = System.Text.Encoding.Default

                ' LINE 1
                Dim buff As Byte() = e.GetBytes(prefix & "(s12H")
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(prefix & "(s3B")
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(prefix & "(s8H")
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(prefix & "&d0D")
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(File_io.translate("TEST RESULTS") & vbCrLf)
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(prefix & "&d@")
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(prefix & "(s12H")
                fs.Write(buff, 0, buff.Length)

                'LINE 2
                buff = e.GetBytes(vbCrLf)
                fs.Write(buff, 0, buff.Length)

                'LINE 3 - 7

                If InStr(procedure.name, ":") > 0 Then
                    ' Text after the first colon is kept, skipping the colon and the one character
                    ' after it. For example, "ABC: Meter X" prints "Meter X". A name without a
                    ' colon is printed whole.
                    buff = e.GetBytes(File_io.translate("Calibration Procedure") & ": " & Mid(procedure.name, InStr(procedure.name, ":") + 2, Len(procedure.name)) & vbCrLf)
                Else
                    buff = e.GetBytes(File_io.translate("Calibration Procedure") & ": " & procedure.name & vbCrLf)
                End If
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(File_io.translate("Calibraton Engineer") & ": DEMONSTRATION" & vbCrLf)
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(File_io.translate("Calibrator Serial Number") & ": " & calibrator.readId & vbCrLf)
                fs.Write(buff, 0, buff.Length)

                If procedure.certnumber <> "" Then
                    buff = e.GetBytes(File_io.translate("Certificate Number") & ": " & procedure.certnumber & vbCrLf)
                    fs.Write(buff, 0, buff.Length)
                End If

                'line 8
                buff = e.GetBytes(vbCrLf)
                fs.Write(buff, 0, buff.Length)

                ' Line 9
                buff = e.GetBytes(prefix & "(10U")
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(prefix & "&d0D")
                fs.Write(buff, 0, buff.Length)


                ' These widths set the right-aligned column layout shared by the header line and
                ' each item's ToPrinterString. They total 84 characters, and PadLeft never
                ' truncates a caption longer than its column.
                Dim COL_WIDTH() As Integer = {5, 20, 20, 15, 12, 12}

                Dim test As String = File_io.translate("Test")
                Dim nominal As String = File_io.translate("Nominal")
                Dim result As String = File_io.translate("Result")
                Dim tolerance As String = File_io.translate("Tolerance")
                Dim pcspec As String = File_io.translate("% Spec.")
                Dim status As String = File_io.translate("Pass/Fail")
                buff = e.GetBytes(test.PadLeft(COL_WIDTH(0), " "c) & nominal.PadLeft(COL_WIDTH(1), " "c) & result.PadLeft(COL_WIDTH(2), " "c) & tolerance.PadLeft(COL_WIDTH(3), " "c) & pcspec.PadLeft(COL_WIDTH(4), " "c) & status.PadLeft(COL_WIDTH(5), " "c) & vbCrLf)
                fs.Write(buff, 0, buff.Length)

                buff = e.GetBytes(prefix & "&d@")
                fs.Write(buff, 0, buff.Length)
                buff = e.GetBytes(prefix & "(s-3B")
                fs.Write(buff, 0, buff.Length)

                'LINE 12 - N

                Dim item As ProcedureItem
                For Each item In procedure.Items
                    Dim output As String = item.ToPrinterString(COL_WIDTH)
                    ' μ, Ω and ° are replaced before the line is encoded with Encoding.Default, so
                    ' each one is written as a single byte.
                    output = output.Replace("μ"c, "æ"c)
                    output = output.Replace("Ω"c, "ê"c)
                    output = output.Replace("°"c, "ø"c)
                    buff = e.GetBytes(output & vbCrLf)
                    fs.Write(buff, 0, buff.Length)

                    ' Form feed every 50 tests
                    If item.testNumber Mod 50 = 0 Then
                        buff = e.GetBytes(Chr(12))
                        fs.Write(buff, 0, buff.Length)
                        page_count = page_count + 1
                    End If
                Next

                ' This final form feed ejects the last page before the stream is closed.
                buff = e.GetBytes(Chr(12))
                fs.Write(buff, 0, buff.Length)

                ' close the buffer
                fs.Close()
                FormMessage.ShowAutoCloseMessage(File_io.translate("Printing Data") & " (" & page_count.ToString & " " & File_io.translate("Pages") & ")...", 1, True, False)
            Catch exi As Exception
                If fs IsNot Nothing Then
                    fs.Close()
                End If
                FormMessage.ShowMessage(File_io.translate("Error Printing"))
            End Try


        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("No Printer Found"))
        End Try


    End Sub

    Private Sub FormProcedure_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' Handlers are detached and the readback timer (made outside components) stopped before
            ' the port is closed, so no serial event or reading reaches the form after it has closed.
            RemoveHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
            RemoveHandler serialInput_dmm.UpdateEvent, AddressOf HandleSerialInputEvent_dmm
            TimerReadback.Enabled = False
            If Not dmm_port Is Nothing Then
                If dmm_port.IsOpen Then
                    dmm_port.Close()
                End If
            End If

            ' This runs the delegate stored by RunOnClose, only after the port is closed; any
            ' exception it throws is swallowed by the surrounding Catch.
            runonclose_Renamed()
        Catch exi As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stores the callback that the Closed handler invokes as its last step. A later call replaces
    ''' the earlier delegate.
    ''' </summary>
    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        runonclose_Renamed = runme
    End Sub

    ''' <summary>
    ''' These buttons call MenuButton(1) and MenuButton(2), the same calls the serial digit-adjust
    ''' steps make on the meter page.
    ''' </summary>
    Private Sub ButtonListUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonListUp.Click
        MenuButton(1)
    End Sub

    Private Sub ButtonListDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonListDown.Click
        MenuButton(2)
    End Sub

    ''' <summary>
    ''' Items with an empty or Nothing prompt leave the prompt label and display untouched, and skip
    ''' the redraw. The label ends up visible only for items with testShowPrompt set; the dialog is
    ''' shown only when CheckBoxSetPrompt is also checked.
    ''' </summary>
    Public Sub CheckShowPrompt()
        ' Show Prompt control/Set as needed
        If procedure.CurrentItem.testPrompt IsNot Nothing AndAlso procedure.CurrentItem.testPrompt.Length > 0 Then
            LabelPrompt.Text = " " & procedure.CurrentItem.testPrompt
            LabelPrompt.Visible = True

            If procedure.CurrentItem.testShowPrompt Then
                If CheckBoxSetPrompt.Checked Then
                    Dim _stateoutput As Boolean
                    ' The output state is saved so that it can be restored after the prompt. It is
                    ' switched off before the prompt message is shown.
                    _stateoutput = calibrator.stateOutputOn

                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off(False)
                        Application.DoEvents()
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Turning calibrator output off") & "...", 1, True, False)
                    End If

                    FormMessage.ShowMessage(procedure.CurrentItem.testPrompt)

                    ' The two states differ only when the output was on and was turned off above,
                    ' so the output is switched back on only in that case.
                    If calibrator.stateOutputOn <> _stateoutput Then
                        If CalibratorLimits.isVoltageRange(calibrator.Range) And calibrator.MainDigits.number < 40 Then
                            FormMessage.ShowAutoCloseMessage(File_io.translate("Turning calibrator output on") & "...", 1, True, False)
                            calibrator.turn_output_on(False)
                            Application.DoEvents()
                        ElseIf CalibratorLimits.isCurrentRange(calibrator.Range) And calibrator.MainDigits.number < 2 Then
                            FormMessage.ShowAutoCloseMessage(File_io.translate("Turning calibrator output on") & "...", 1, True, False)
                            calibrator.turn_output_on(False)
                            Application.DoEvents()
                        Else
                            FormMessage.ShowAutoCloseMessage(File_io.translate("Turning calibrator output on") & "...", 1, True, False)
                            calibrator.turn_output_on(False)
                            Application.DoEvents()
                        End If
                    End If

                End If
            Else
                LabelPrompt.Text = ""
                LabelPrompt.Visible = False
            End If
            UpdateNumberDisplay()
        End If
    End Sub

    Public Sub DisplayFinish()
        ' The summary grid row is Test - 1, matching the zero-based rows used in
        ' UpdateNumberDisplay.
        HighlightGridLine(DataGridReview, procedure.CurrentItem.Test - 1)
        ' enable_measure is cleared here only once the procedure has started.
        If procedureStarted Then
            enable_measure = False
        End If
        PanelFinish.Visible = True
        Application.DoEvents()
        SetMenuPage(menuPages.Finish)
        LabelPrompt.Visible = False
    End Sub

    Public Sub DisplayMenu()
        ' Showing the menu always stops measuring, unlike DisplayFinish, which stops it only after
        ' the procedure has started.
        enable_measure = False

        LabelMenu2.Text = File_io.translate("View Test Summary")
        LabelMenu3.Text = File_io.translate("Exit Procedure")

        ' The first item offers "Start Testing" with no current-test line. Any later item offers
        ' "Resume Testing" and names the test to resume.
        If procedure.CurrentItem.Test = 1 Then
            LabelMenu1.Text = File_io.translate("Start Testing")
            LabelCurrentTest.Visible = False
        Else
            LabelMenu1.Text = File_io.translate("Resume Testing")
            LabelCurrentTest.Text = File_io.translate("Current Test") & " = " & procedure.CurrentItem.Test.ToString & " : " & procedure.CurrentItem.testTitle
            LabelCurrentTest.Visible = True
        End If
        PanelMenu.Visible = True
        SetMenuPage(menuPages.Menu)
    End Sub

    ''' <summary>
    ''' Line is a zero-based row: exactly that row is selected and all other rows up to maxItems - 1
    ''' are unselected. The caption reads procedure(Line + 1), one above the row index.
    ''' </summary>
    Public Sub HighlightGridLine(ByVal DGName As DataGrid, ByVal Line As Integer)
        Dim lineno As Integer

        For lineno = 0 To procedure.maxItems - 1
            If lineno <> Line Then
                DGName.UnSelect(lineno)
            Else
                DGName.Select(lineno)
            End If
        Next

        LabelSelectedTest.Text = File_io.translate("Selected Test") & " : " & procedure(Line + 1).Test.ToString & " - " & procedure(Line + 1).testTitle

    End Sub


End Class
