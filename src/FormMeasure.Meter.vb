' Runs a multimeter-driven measurement sequence for the current procedure item. A timer tick calls
' run_measure_process, which gets a reading from dmm_read over a serial port and, if the item has
' a formula, passes it through CalcFormula. The item then moves through three phases held in
' shared form fields: stability, averaged measurement, and an optional post-adjustment phase that
' follows run_measure_adjust. dmm_init and dmm_set prepare the meter with SCPI-style text commands
' before readings are taken. Settings.enable_measure is checked again between steps, so clearing
' it stops the sequence part way. A three-row menu panel sets Selected_Menu_Index, and
' run_menu_function acts on it.
Imports Ports = System.IO.Ports
Imports System.Threading

Partial Public Class FormMeasure
    Inherits System.Windows.Forms.Form

#Region " Class Variables"

    ''' <summary>
    ''' Page identifiers. run_menu_function uses Finish, both through SetMenuPage and by assigning
    ''' menuPage directly.
    ''' </summary>
    Public Enum menuPages
        Meter
        Measure
        Finish
        Menu
        dmm_search
    End Enum

    Friend Enum startup_function
        PROCEDURE = 52
        REPORT = 55
    End Enum

#End Region

#Region " Display Calculated Value"
    ''' <summary>
    ''' Evaluates the current item's testFormula strictly left to right, with no operator
    ''' precedence. For example, "X*2+1" with CalcVal 3 splits into values {3,2,1} and operators
    ''' {*,+}, giving 3*2=6 and then 6+1=7. Any exception is swallowed before the return value is
    ''' assigned, so the function returns 0 for an unparsable operand or for more than ten values or
    ''' operators.
    ''' </summary>
    Public Function CalcFormula(ByVal CalcVal As Decimal) As Decimal
        Dim S$            'STRING
        Dim i%            'INDEXES STRING POSITION
        Dim testFormula$
        Dim OccFlag%    'FLAGS OCCURANCE OF VALUE '=' IN STRING
        Dim findVariable As Integer

        Try

            ' Starting at -1 means OccFlag+1 is 0, which no position in the 1-based scan can equal
            ' until an operator has been recorded.
            OccFlag = -1
            Dim STEMP$ = "" 'TEMP STRING
            Dim VARRAY(10) As String 'VALUES ARRAY
            Dim INDEX1% = 1 'VALUES INDEX
            Dim SARRAY(10) As String 'FUNCTIONS ARRAY
            Dim INDEX2% = 1 'FUNCTIONS INDEX
            Dim V1 As Decimal       'VARIABLE 1
            Dim T As Decimal    'VARIABLES
            Dim O As String

            'DO FORMULA SEPERATION HERE

            testFormula = procedure.CurrentItem.testFormula
            For i = 1 To Len(testFormula)
                S = Mid(testFormula, i, 1)    'READ FROM FORMULA

                ' An "=" splits operands the same way as the arithmetic signs, but it has no case
                ' in the evaluation loop below, so the value after it never changes the result.
                If S = "+" Or S = "-" Or S = "/" Or S = "*" Or S = "=" Then    'LOOK FOR OCCURANCE OF A SIGNAL..

                    ' A sign at position 1, or directly after the last recorded operator, is kept
                    ' as part of the next operand. So "-5+X" gives first value "-5", and in "X*-2"
                    ' the "-" at position 3 follows "*" at position 2, giving the value "-2".
                    If i <> OccFlag + 1 And Not i = 1 Then        'LOOK FOR SUCCESIVE OCCURANCE - add the value first - can then be no value between symbols
                        SARRAY(INDEX2) = S
                        INDEX2 += 1
                        VARRAY(INDEX1) = Trim(STEMP)
                        INDEX1 += 1
                        STEMP = ""
                        OccFlag = i    ' SAVED THE POSITION OF OCCURANCE...
                    Else
                        ' The sign becomes part of the operand text, and OccFlag is not moved, so
                        ' a third sign in a row would be split off again.
                        STEMP = STEMP & S
                    End If
                Else    'AVERAGING NUMBERS TOGETHER..
                    STEMP = STEMP & S
                End If
            Next
            ' The text after the last operator is the final operand. With no operator at all, this
            ' is the whole formula, held in VARRAY(1).
            VARRAY(INDEX1) = Trim(STEMP)

            ' Substitution walks the values from index 1 and stops at the first empty slot or at
            ' the end of the array.
            i = 1
            Do
                ' The matches are exact and case-sensitive: only "X" and "NOM" are replaced.
                ' Because these replacements run first, the T and P checks below see the
                ' substituted number instead.
                If VARRAY(i) = "X" Then
                    VARRAY(i) = CalcVal.ToString
                ElseIf VARRAY(i) = "NOM" Then
                    VARRAY(i) = procedure.CurrentItem.testNominal.ToString
                End If
                ' An operand of "T" followed by digits takes the stored result of that test. For
                ' example, "T3" becomes procedure(3).testResult. For an out-of-range number, the
                ' message is shown and the text stays "T3", so the later CDec fails and the
                ' function returns 0.
                If NumConv.Left(VARRAY(i), 1) = "T" Then
                    findVariable = CInt(Mid(VARRAY(i), 2, Len(VARRAY(i))))

                    If findVariable <= procedure.maxItems Then
                        VARRAY(i) = procedure(findVariable).testResult.ToString
                    Else
                        FormMessage.ShowMessage(File_io.translate("Test Number") & " " & findVariable.ToString & " " & File_io.translate("does not exist in this procedure - please check the test formula") & "." & vbCr & File_io.translate("Formula") & " = " & testFormula)
                    End If

                End If
                ' Any operand beginning with "P" is replaced by the result of test number Test-1,
                ' and the rest of its text is ignored. On the first test, the text is left
                ' unconverted and the result ends up as 0.
                If NumConv.Left(VARRAY(i), 1) = "P" Then
                    If procedure.CurrentItem.Test > 1 Then
                        VARRAY(i) = procedure(procedure.CurrentItem.Test - 1).testResult.ToString
                    Else
                        FormMessage.ShowMessage(File_io.translate("Formula references previous test but this is the first test - no previous test value available") & "." & vbCr & File_io.translate("Formula") & " = " & testFormula)
                    End If

                End If

                i += 1
            Loop While i <= UBound(VARRAY) AndAlso VARRAY(i) <> ""

            ' The first value seeds the accumulator, and each operator i then combines it with
            ' value i+1.
            V1 = CDec(VARRAY(1))
            i = 1
            ' When no operator was found, SARRAY(1) is empty, no case matches, and the result is
            ' just the first value.
            Do
                Select Case SARRAY(i)
                    Case "+"
                        O = VARRAY(i + 1)
                        T = CDec(O)
                        V1 = V1 + T
                    Case "-"
                        O = VARRAY(i + 1)
                        T = CDec(O)
                        V1 = V1 - T
                    Case "*"
                        O = VARRAY(i + 1)
                        T = CDec(O)
                        V1 = V1 * T
                    Case "/"
                        O = VARRAY(i + 1)
                        T = CDec(O)
                        ' A zero divisor shows a message and leaves V1 unchanged. The remaining
                        ' operators are still applied.
                        If T = 0 Then
                            FormMessage.ShowMessage(File_io.translate("Formula calculation results in divide by zero - no formula applied") & "." & vbCr & File_io.translate("Formula") & " = " & testFormula)
                        Else
                            V1 = V1 / T
                        End If
                End Select
                i += 1
            Loop While SARRAY(i) <> ""

            CalcFormula = V1    'END OF CALCULATION PROCESS..
            ' The diagnostic label shows only the first two values and operators, whatever the
            ' formula's length.
            LabelFormulaInfo.Text = "Formula = " & testFormula & vbCr & "V1=" & VARRAY(1) & " : S1=" & SARRAY(1) & vbCr & "V2=" & VARRAY(2) & " : S2=" & SARRAY(2) & vbCr & "Calculated Value = " & CalcFormula.ToString
            LabelFormulaInfo.Visible = True

        Catch ex As Exception

        End Try
    End Function
#End Region

#Region " Manage Process Finish"

    ''' <summary>
    ''' Flips the shared RunAdjust flag. run_measure_process and run_measure_adjust both require it
    ''' before any adjustment happens.
    ''' </summary>
    Private Sub CheckBoxSetAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSetAdjust.Click
        RunAdjust = Not RunAdjust
        If RunAdjust = True Then
            FormMessage.ShowAutoCloseMessage(File_io.translate("Allow adjustments ENABLED"), 1, True, False)
        Else
            FormMessage.ShowAutoCloseMessage(File_io.translate("Allow adjustments DISABLED"), 1, True, False)
        End If
    End Sub
#End Region

#Region " Menu Processing"


    ''' <summary>
    ''' Highlights the panel label named LabelMenu1 to LabelMenu3 that matches SelectedIndex and
    ''' resets the other two. Each pass of the outer loop scans every control in the panel. The
    ''' index is stored even if it is outside 1 to 3, in which case no label is highlighted.
    ''' </summary>
    Private Sub SetMenuSelection(ByVal SelectedIndex As Integer)
        Dim c As Control
        Dim i As Integer = 0
        For i = 1 To 3
            For Each c In PanelMenu.Controls
                If c.Name = "LabelMenu" & i.ToString Then
                    If i = SelectedIndex Then
                        c.BackColor = Settings.TransBlueColour
                        c.ForeColor = Color.White
                    Else
                        c.BackColor = Settings.LightBlueColour
                        c.ForeColor = Settings.TransBlueColour
                    End If
                End If
            Next
        Next

        Selected_Menu_Index = SelectedIndex
    End Sub

    ''' <summary>
    ''' Acts on the row last chosen through SetMenuSelection. Any index other than 1 to 3 does
    ''' nothing.
    ''' </summary>
    Sub run_menu_function()

        Select Case Selected_Menu_Index
            Case 1   'YES TO MENU ABORT PROCEDURE

                PanelMenu.Visible = False
                Me.SetMenuPage(menuPages.Finish)
                MenuButton(3)

            Case 2  'NO FROM MENU ABORT PROCEDURE

                DisplayFinish()
                PanelMenu.Visible = False


            Case 3

                ' Unlike case 1, this case sets the page field directly rather than calling
                ' SetMenuPage, and it leaves PanelMenu visible.
                menuPage = menuPages.Finish
                MenuButton(4)

        End Select

    End Sub

    ''' <summary>
    ''' Maps the click height to a row. A click at or above the bottom of LabelMenu1 is row 1, one
    ''' at or above the bottom of LabelMenu2 is row 2, and anything lower is row 3.
    ''' </summary>
    Private Sub PanelMenuInner_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMenuInner.MouseUp
        If e.Y <= LabelMenu1.Bottom Then
            SetMenuSelection(1)
        ElseIf e.Y <= LabelMenu2.Bottom Then
            SetMenuSelection(2)
        Else
            SetMenuSelection(3)
        End If
    End Sub

#End Region

#Region " read output from dmm"
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)
    Private Delegate Sub SerialCommandCallback_dmm(ByVal e As SerialInputEventArgs)

    ''' <summary>
    ''' Polls the meter's identification up to six times, waiting one second after each request. On
    ''' Error Resume Next means a failed write or read simply moves on, and dmm_reply keeps whatever
    ''' it held before.
    ''' </summary>
    Sub dmm_init()
        On Error Resume Next
        Dim i As Integer = 0
        dmm_port.WriteLine("*IDN?")
        Do
            dmm_port.WriteLine("*IDN?")
            Thread.Sleep(1000)
            dmm_reply = dmm_port.ReadLine
            i += 1
        Loop Until InStr(dmm_reply, "CYVONIA") > 0 Or i > 5

        ' The reply is split on commas and its first three fields are shown. If it has fewer than
        ' three fields, the indexing error skips the message under Resume Next. Both branches
        ' configure DC volts on the 1000 range.
        If InStr(dmm_reply, "CYVONIA") > 0 Then
            dmm_port.WriteLine("CONF:VOLT:DC 1000")
            Dim reply_parts() As String = Split(dmm_reply, ",")
            FormMessage.ShowAutoCloseMessage("Initialising Multimeter" & vbCr & reply_parts(0) & " " & reply_parts(1) & " : Serial Number " & reply_parts(2), 3, False, False)
        Else
            dmm_port.WriteLine("CONF:VOLT:DC 1000")
            FormMessage.ShowAutoCloseMessage("Initialising Multimeter", 3, False, False)
        End If
        ' Whether or not the meter was recognised, the calibrator is sent the negative-ground
        ' command with False as the last step.
        calibrator.send_neg_gnd_command(False)
    End Sub

    ''' <summary>
    ''' Returns 0 when measuring is disabled, Settings.over_range for the exact over-range text or a
    ''' failed read, and otherwise the returned line converted to Decimal.
    ''' </summary>
    Public Function dmm_read() As Decimal
        On Error Resume Next

        If Settings.enable_measure Then 'looks redundant - but makes sure measurement process has not been terminated since calling request

            ' Clearing both buffers first means the line read below is the reply to this READ? and
            ' not leftover output from an earlier command.
            dmm_port.DiscardOutBuffer()
            dmm_port.DiscardInBuffer()

            dmm_port.WriteLine("READ?")
            Thread.Sleep(1000)
            Dim dmm_input As String = dmm_port.ReadLine

            ' This is an exact string match. A reply formatted differently goes to the conversion
            ' path instead.
            If dmm_input = "1.0E15" Then ' test for reading overrange - return a very large value to force the ATP to fail..
                LabelPrompt.Text = "OVERRANGE!"
                LabelPrompt.Visible = True
                ' DoEvents lets the over-range prompt repaint before the blocking serial work
                ' continues.
                Application.DoEvents()
                dmm_read = Settings.over_range
            Else
                ' The string is converted to Decimal implicitly. If the read or the conversion
                ' fails, the over-range value is kept. 0 is returned when measuring is disabled.
                dmm_read = Settings.over_range
                If dmm_input IsNot Nothing Then dmm_read = dmm_input
            End If
        End If
    End Function

    ''' <summary>
    ''' Chooses a meter function and a range text from the calibrator function code and the range
    ''' string. It then sends "function range", then "D7", then "F3", with 500 ms between them. The
    ''' commands go either straight to dmm_port or through calibrator_dmm, depending on which port
    ''' object the caller passes.
    ''' </summary>
    Sub dmm_set(ByVal active_port As Ports.SerialPort, ByVal TestFunction As Integer, ByVal TestRange As String)
        Dim rng As String = "" ' rqd range for dmm
        Dim fnc As String = "" ' rqd function for dmm
        Dim R As Boolean = False ' flag '4' (4-wire ohms)
        Dim K As Boolean = False ' flag '00' (kilo-ohms)

        ' check if 4-wire or kilo-Ohms (4-wire Kilo)
        If NumConv.Right(Trim(TestRange), 1) = "4" Then
            TestRange = NumConv.Left(TestRange, Len(TestRange) - 1)
            R = True
        End If

        ' test default range first and dispense with recurring calculation when repeating
        Dim rqd_range As Double = Convert_To_Base(TestRange)
        ' In each table, the smallest meter range at or above the required value is chosen, with
        ' about 1% headroom. For example, a DC voltage of 12 exceeds 10.01 but is within 100.01,
        ' so "100" is used.
        Select Case TestFunction
            Case CalibratorLimits.dcV
                Select Case rqd_range
                    Case Is <= 0.101
                        rng = "0.1"
                    Case Is <= 1.01
                        rng = "1"
                    Case Is <= 10.01
                        rng = "10"
                    Case Is <= 100.01
                        rng = "100"
                    Case Is <= 1000.01
                        rng = "1000"
                    Case Else
                        ' DC voltage requests above 1000.01 still use the 1000 range.
                        rng = "1000"
                End Select
            Case CalibratorLimits.acV
                Select Case rqd_range
                    Case Is <= 0.101
                        rng = "0.1"
                    Case Is <= 1.01
                        rng = "1"
                    Case Is <= 10.01
                        rng = "10"
                    Case Is <= 100.01
                        rng = "100"
                    Case Is <= 1000.01
                        rng = "1000"
                    Case Else
                        rng = "1000"
                End Select

            Case CalibratorLimits.dcI
                Select Case rqd_range
                    Case Is <= 1.01E-08
                        rng = "10E-9"
                    Case Is <= 1.01E-07
                        rng = "100E-9"
                    Case Is <= 1.01E-06
                        rng = "1E-6"
                    Case Is <= 1.01E-05
                        rng = "10E-6"
                    Case Is <= 0.000101
                        rng = "100E-6"
                    Case Is <= 0.00101
                        rng = "1E-3"
                    Case Is <= 0.0101
                        rng = "10E-3"
                    Case Is <= 0.101
                        rng = "100E-3"
                    Case Is <= 1.01
                        rng = "1"
                    Case Is <= 10.1
                        rng = "10"
                    Case Is <= 30.1
                        rng = "30"
                    Case Else
                        rng = "1"
                End Select
            Case CalibratorLimits.acI
                Select Case rqd_range
                    Case Is <= 3.01E-05
                        rng = "30E-6"
                    Case Is <= 0.000101
                        rng = "100E-6"
                    Case Is <= 0.000301
                        rng = "300E-6"
                    Case Is <= 0.00101
                        rng = "1E-3"
                    Case Is <= 0.00301
                        rng = "3E-3"
                    Case Is <= 0.0101
                        rng = "10E-3"
                    Case Is <= 0.0301
                        rng = "30E-3"
                    Case Is <= 0.101
                        rng = "100E-3"
                    Case Is <= 0.301
                        rng = "300E-3"
                    Case Is <= 1.01
                        rng = "1"
                    Case Is <= 10.1
                        rng = "10"
                    Case Is <= 30.1
                        rng = "30"
                    Case Else
                        rng = "1"
                End Select
            Case CalibratorLimits.Ohms
                Select Case rqd_range
                    Case Is <= 1.1
                        rng = "1"
                    Case Is <= 10.1
                        rng = "10"
                    Case Is <= 101
                        rng = "100"
                    Case Is <= 1001
                        rng = "1000"
                    ' These resistance thresholds evaluate to 10100, 100100, 1.01E6, 10.01E6,
                    ' 100.01E6 and 1000.01E6.
                    Case Is <= 1010 * 10
                        rng = "10E3"
                    Case Is <= 1001 * 100
                        rng = "100E3"
                    Case Is <= 1.01 * 1000000
                        rng = "1E6"
                    Case Is <= 10.01 * 1000000
                        rng = "1E7"
                    Case Is <= 100.01 * 1000000
                        rng = "1E8"
                    Case Is <= 1000.01 * 1000000
                        rng = "1E9"
                    Case Else
                        rng = "100E6"
                End Select

            ' These codes, and frequency, leave rng empty. For frequency the send block below is
            ' therefore skipped, even though a function command is chosen for it.
            Case 13 To 20, 31 To 33
            Case 21
            Case CalibratorLimits.freqHz
            Case Else
                rng = ""
        End Select

        ' select the DMM function command
        Select Case TestFunction
            Case CalibratorLimits.dcV 'dc voltage
                fnc = "CONF:VOLT:DC"
            Case CalibratorLimits.acV 'ac voltage
                fnc = "CONF:VOLT:AC"
            Case CalibratorLimits.dcI 'dc current
                fnc = "CONF:CURRENT:DC"
            Case CalibratorLimits.acI 'ac current
                fnc = "CONF:CURRENT:AC"
            Case CalibratorLimits.Ohms 'resistance                                          
                If R Then                                                       ' 4-wire setting
                    fnc = "CONF:FRES" '4-wire function
                Else
                    fnc = "CONF:RES" '2-wire function
                End If
            Case CalibratorLimits.freqHz 'frequency
                fnc = "CONF:FREQ"
            ' Any code without a named case here is configured as DC volts on the 1000 range,
            ' which replaces the empty range set by the first Select.
            Case Else
                fnc = "CONF:VOLT:DC"
                rng = "1000"
        End Select

        ' most resistance commands are included in the above test but '4' tests stop here
        If TestFunction = CalibratorLimits.Ohms Then
            If rng = "100" Or rng = "1000" Or rng = "10E3" Then

            End If
        End If


        ' The prompt shows the command before it is sent. Refresh and DoEvents let it paint,
        ' because the sleeps below block the UI thread.
        LabelPrompt.Text = "Setting DMM : " & fnc & " : " & rng
        LabelPrompt.Visible = True
        LabelPrompt.Refresh()
        Application.DoEvents()

        ' set the range if successful function was found
        If fnc <> "" And rng <> "" Then
            ' This is a reference comparison. Only the dmm_port object itself is written to
            ' directly; any other port object goes through calibrator_dmm.
            If active_port Is dmm_port Then
                dmm_port.WriteLine(fnc & " " & rng)
                Thread.Sleep(500)
                dmm_port.WriteLine("D7")
                Thread.Sleep(500)
                dmm_port.WriteLine("F3")
            Else
                calibrator_dmm.send_command(fnc & " " & rng)
                Thread.Sleep(500)
                calibrator_dmm.send_command("D7")
                Thread.Sleep(500)
                calibrator_dmm.send_command("F3")
            End If
        End If

        LabelPrompt.Text = ""
        LabelPrompt.Visible = False
        Application.DoEvents()

    End Sub

    Private Sub TimerReadback_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerReadback.Disposed

    End Sub

    ''' <summary>
    ''' Each tick runs one step of the measurement process while measuring is enabled. An exception
    ''' that escapes that step shows a one-second message.
    ''' </summary>
    Private Sub TimerReadback_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerReadback.Tick
        Try
            If Settings.enable_measure Then run_measure_process()
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("TimerReadback Error Encountered", 1, True, False)
        End Try

    End Sub

#End Region

#Region " Measurement Process Code"
    ''' <summary>
    ''' Advances the current item by one reading per call. The three mode flags select the phase,
    ''' and the counters and ReadingArray carry state between ticks. When the item completes,
    ''' measuring is switched off and control passes to the next item or to the finish display.
    ''' </summary>
    Public Sub run_measure_process()
        On Error Resume Next
        Dim procedureFinished As Boolean = False
        If Settings.enable_measure Then
            latestReading = dmm_read()

            If procedure.CurrentItem.testFormula <> "" Then
                'CALCULATE USING FORMULA..
                latestReading = CalcFormula(latestReading)
            End If

            If Not Settings.enable_measure Then Exit Sub   ' this is to ensure process has not been terminated with a change in 'Settings.enable_measure'

            'STAGE 1 - waiting for stability in the value
            If stability_mode Then

                ' While settling, the latest value is written straight to the item so the display
                ' follows it. A reading that proves stability is not added to the average;
                ' averaging starts on the next call.
                procedure.CurrentItem.testResult = latestReading

                If IsStableReading() Then
                    stability_mode = False
                    measure_mode = True
                    post_adjust_mode = False
                End If

                If Not Settings.enable_measure Then Exit Sub

            ElseIf measure_mode Then         'STAGE 2 - taking the value/s with adjustment if reqd
                ' In the measure phase both counts rise together, so the first branch normally
                ' runs. The array grows by one slot per reading, and reading n goes into index n,
                ' so the first reading lands in ReadingArray(1). The other branch shifts older
                ' readings up one slot and puts the newest at index 1.
                SampleCount += 1
                AverageCount += 1
                If AverageCount <= SampleCount Then
                    ReDim Preserve ReadingArray(AverageCount)
                    ReadingArray(AverageCount) = latestReading
                Else

                    For i As Integer = AverageCount To 2 Step -1
                        ReadingArray(i) = ReadingArray(i - 1)
                    Next
                    ReadingArray(1) = latestReading
                End If
                latestReading = GetAveragedReading()

                LabelReading.Text = File_io.translate("Measurement (Average Of") & " " & AverageCount.ToString & ")"

                procedure.CurrentItem.testResult = latestReading

                ' For example, with testSamples 3 the third measure-phase call either starts
                ' adjustment or marks the item finished.
                If SampleCount >= procedure.CurrentItem.testSamples Then

                    If procedure.CurrentItem.testAdjust And RunAdjust Then
                        stability_mode = False
                        measure_mode = False
                        post_adjust_mode = True
                        ' Resetting AverageCount and clearing the array makes the post-adjustment
                        ' average use only new readings. SampleCount is not reset here, and
                        ' PostSampleCount counts this phase against testSamples instead.
                        AverageCount = 0
                        Erase ReadingArray
                        ' At this point latestReading holds the averaged value, which
                        ' run_measure_adjust compares and passes to the calibrator.
                        run_measure_adjust()

                    Else
                        procedureFinished = True
                    End If

                End If
            ElseIf post_adjust_mode Then

                PostSampleCount += 1
                AverageCount += 1
                If AverageCount <= SampleCount Then
                    ReDim Preserve ReadingArray(AverageCount)
                    ReadingArray(AverageCount) = latestReading
                Else
                    For i As Integer = AverageCount To 2 Step -1
                        ReadingArray(i) = ReadingArray(i - 1)
                    Next
                    ReadingArray(1) = latestReading
                End If
                latestReading = GetAveragedReading()

                LabelReading.Text = File_io.translate("Post adjustment measurement (Average of") & " " & AverageCount.ToString & ")"

                procedure.CurrentItem.testResult = latestReading

                If PostSampleCount >= procedure.CurrentItem.testSamples Then
                    stability_mode = False
                    measure_mode = False
                    post_adjust_mode = False
                    procedureFinished = True
                End If

            End If

            ' The result is stored and the display refreshed on every call, whatever the phase.
            StoreProcedureItem()
            UpdateNumberDisplay()

            If Not Settings.enable_measure Then Exit Sub

            If procedureFinished Then
                ' Measuring is switched off before DoEvents and before moving to the next item, so
                ' timer ticks processed in the meantime skip run_measure_process.
                Settings.enable_measure = False
                Application.DoEvents()
                ' For example, with 5 items and CurrentIndex 4, 4+1 is not less than 5, so the
                ' finish display is shown.
                If procedure.CurrentIndex + 1 < procedure.Items.Count Then

                    procedure.next()

                    run_procedure()

                Else

                    DisplayFinish()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adjusts only when the item allows it, measuring is on, RunAdjust is set, and the item's
    ''' tolerance magnitude exceeds its adjust percentage. Real resistance or PRT outputs get a
    ''' fixed cal factor, after which the nominal is updated. Other outputs have a cal point chosen
    ''' from the nominal compared with a quarter of full scale, and then calculateNewCalFactor is
    ''' called.
    ''' </summary>
    Public Sub run_measure_adjust()
        Dim cal_pt As String = ""
        Dim cal_pt_index As Integer = -1
        If procedure.CurrentItem.testAdjust And Settings.enable_measure And RunAdjust Then

            If Math.Abs(procedure.CurrentItem.Percent_Tolerance) > Math.Abs(procedure.CurrentItem.testAdjustPercent) Then
                Dim ohms_true As Integer
                If CalibratorLimits.isResistanceRange(calibrator.Range) AndAlso calibrator.ohms_Mode <> Calibrator.OhmsMode.Simulated Then
                    ohms_true = 1
                Else
                    ohms_true = 0
                End If
                Dim prt_true As Integer
                If CalibratorLimits.isPRTRange(calibrator.Range) AndAlso calibrator.PRT_Mode <> Calibrator.PRTMode.Simulated Then
                    prt_true = 1
                Else
                    prt_true = 0
                End If
                ' Both flags are 0 or 1, so the bitwise Or is 1 when either a real resistance or a
                ' real PRT output applies, and 0 otherwise.
                Select Case prt_true Or ohms_true
                    Case 1
                        If calibrator.ohms_Mode = Calibrator.OhmsMode.TwoWire Or CalibratorLimits.isPRTRange(calibrator.Range) Then ' Excitation current only changed in 2-wire mode or if PRT is set
                            cal_pt_index = 0
                        Else                        'NOTE - changing 4 wire mode does not change excitation current
                            cal_pt_index = 1
                        End If
                        ' The measured value is passed as text with the item's unit string
                        ' appended.
                        calibrator.calculateFixedCalFactor(calibrator.Range, cal_pt_index, latestReading.ToString & CalibratorLimits.unitString(procedure.CurrentItem.testUnit))
                        LabelStability.Text = File_io.translate("Updating Nominal Value") & "..."
                        Application.DoEvents()
                        Thread.Sleep(500)
                        ' The range is applied again, and the item's nominal is then replaced with
                        ' the calibrator's main display number.
                        calibrator.set_range(calibrator.Range)
                        procedure.CurrentItem.testNominal = calibrator.MainDigits.number
                        LabelStability.Text = ""
                    Case 0

                        If CalibratorLimits.isACRange(calibrator.Range) Then
                            ' For example, with full scale 10 and nominal 2, 2 is below 2.5, so
                            ' the AC zero point (index 2) is used.
                            If CDbl(procedure.CurrentItem.testNominal) < CDbl(CalibratorLimits.Cal_rangeFullScale(calibrator.Range, False, 1)) * 0.25 Then 'testing AC zero as x0.25 FS
                                cal_pt_index = 2
                                cal_pt = File_io.translate("AC Zero")
                            ElseIf procedure.CurrentItem.testFrequency = 206 And CDbl(procedure.CurrentItem.testNominal) > CDbl(CalibratorLimits.Cal_rangeFullScale(calibrator.Range, False, 1)) * 0.25 Then
                                cal_pt_index = 0
                                cal_pt = File_io.translate("AC Full Scale")
                            Else
                                Dim freq_index As Integer = 0
                                Try
                                    For freq_index = 0 To CalibratorLimits.CalibrationFrequencyPoints.Count - 1
                                        If CInt(procedure.CurrentItem.testFrequency) = CalibratorLimits.CalibrationFrequencyPoints(freq_index) Then
                                            ' Frequency points map to indexes from 4 upward; a
                                            ' match at position 0 gives index 4. If nothing
                                            ' matches, the index stays -1.
                                            cal_pt_index = 3 + (freq_index + 1)
                                            cal_pt = File_io.translate("AC Response") & " @ " & procedure.CurrentItem.testFrequency.ToString & "Hz"
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception
                                    FormMessage.ShowMessage(File_io.translate("Error determining frequency response cal point") & vbCr & vbCr & "FCheck = " & freq_index.ToString)
                                End Try
                            End If
                        Else
                            ' For example, with full scale 10, a nominal of 1 gives DC zero (index
                            ' 2), and a nominal of 5 gives index 0, or index 3 for a simulated
                            ' resistance range.
                            If procedure.CurrentItem.testNominal >= 0 And CDbl(procedure.CurrentItem.testNominal) < (CDbl(CalibratorLimits.Cal_rangeFullScale(calibrator.Range, False, 1)) * 0.25) Then 'testing DC zero as x0.25 FS
                                cal_pt_index = 2
                                cal_pt = File_io.translate("DC Zero")
                            ElseIf CDbl(procedure.CurrentItem.testNominal) >= (CDbl(CalibratorLimits.Cal_rangeFullScale(calibrator.Range, False, 1)) * 0.25) Then 'testing DC full scale at x0.25 FS
                                If CalibratorLimits.isResistanceRange(calibrator.Range) And calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated Then
                                    cal_pt_index = 3
                                    cal_pt = File_io.translate("Simulated Full Scale")
                                Else
                                    cal_pt_index = 0
                                    cal_pt = File_io.translate("DC + Full Scale")
                                End If
                            Else 'NegNeg
                                ' Negative nominals land here.
                                cal_pt_index = 1
                                cal_pt = File_io.translate("DC -Full Scale")
                            End If
                        End If

                        ' -1 can remain only when the AC frequency search finds no matching point
                        ' or throws. Every DC path assigns an index.
                        If cal_pt_index <> -1 Then
                            FormMessage.ShowAutoCloseMessage(File_io.translate("Adjusting") & " " & cal_pt & "...", 1, True, False)
                            calibrator.calculateNewCalFactor(calibrator.Range, cal_pt_index, procedure.CurrentItem.testNominal, latestReading.ToString & CalibratorLimits.unitString(procedure.CurrentItem.testUnit))
                        Else
                            FormMessage.ShowAutoCloseMessage(File_io.translate("Adjustment not available - cal point could not be determined"), 1, True, False)
                        End If

                End Select
            End If 'testtolerance limit check
        End If 'test AdjustNot
    End Sub

#Region " Element Declarations"

    ''' <summary>
    ''' Shows the meter command being set and the over-range warning during reads.
    ''' </summary>
    Private WithEvents LabelPrompt As System.Windows.Forms.Label

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

#End Region

#End Region

End Class
