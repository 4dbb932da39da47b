' Runs the screen for a calibration procedure or report. The constructor connects two
' calibrator/serial-input pairs, builds the five softkeys and the results grids, can wait for a
' DMM on COM7, and asks whether to run adjustments. Each softkey press goes to MenuButton, which
' acts according to the page last set by SetMenuPage. A test runs through run_procedure, which
' sets the calibrator output from procedure.CurrentItem. WriteDataToFile writes every item's data
' line to a file. SavedSinceLastChange is cleared when a result is stored and set by a save, and
' Exit uses it to decide whether to offer saving.
Imports System.IO
Imports System.Threading

Partial Public Class FormMeasure
    Inherits Form

    Public WithEvents TimerReadback As System.Windows.Forms.Timer

    ''' <summary>
    ''' heading selects the mode: procedure mode when the upper-cased heading equals
    ''' translate("PROCEDURE"), report mode otherwise. The procedure must already have a
    ''' CurrentItem, because UpdateProcedureGrid reads it while the form is being built.
    ''' </summary>
    Friend Sub New(ByVal calibrator As Calibrator, ByVal serialInput As SerialInput, ByVal calibrator_dmm As Calibrator, ByVal serialInput_dmm As SerialInput, ByVal procedure As Procedure, ByVal heading As String)

        components = Nothing
        dmm_port = New System.IO.Ports.SerialPort
        SavedSinceLastChange = True
        ' There are five slots, indexed 0 to 4, to match the five softkeys built in InitialiseMenu
        ' and the five columns of each buttonText row.
        menuButtons = New Control(4) {}
        Selected_Menu_Index = 1
        latestReading = 0
        previousReading = 0
        averagedReading = 0
        SampleCount = 0
        AverageCount = 0
        AutoStep = True
        stability_mode = False
        measure_mode = False
        adjust_mode = False
        post_adjust_mode = False
        AutoPC = 4
        RunAdjust = True

        'Required by forms designer
        InitializeComponent()

        Me.serialInput = serialInput
        Me.calibrator = calibrator
        ' Each serial source raises UpdateEvent into its own handler, so calibrator and DMM
        ' updates reach this form separately.
        AddHandler Me.serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        Me.serialInput_dmm = serialInput_dmm
        Me.calibrator_dmm = calibrator_dmm
        AddHandler Me.serialInput_dmm.UpdateEvent, AddressOf HandleSerialInputEvent_dmm

        Me.procedure = procedure

        ' IsProcedure is set once here. It later decides the start function recorded on close and
        ' whether a save assigns a new certificate number.
        If UCase(heading) = translate("PROCEDURE") Then
            IsProcedure = True
        Else
            IsProcedure = False
        End If
        labelHeading.Text = heading & " : " & UCase(procedure.name)
        LabelFinishHeading.Text = heading & " " & translate("Summary (Use dial to browse results)")
        LabelDescription.Text = translate("For report") & " " & UCase(procedure.name)

        ' The finish and menu panels are given fixed pixel bounds so that they cover the working
        ' area whatever the designer layout is.
        PanelFinish.Top = 1
        PanelFinish.Left = 3
        PanelFinish.Width = 647
        PanelFinish.Height = 413

        PanelMenu.Top = 0
        PanelMenu.Left = 0
        PanelMenu.Width = 650
        PanelMenu.Height = 480

        ' PanelAdvanced takes the exact bounds of the summary panel, so the Advanced softkey
        ' switches between the two by toggling visibility.
        PanelAdvanced.Location = panelProcedureSummary.Location
        PanelAdvanced.Size = panelProcedureSummary.Size

        panel_connect_dmm.Width = 650
        panel_connect_dmm.Height = 480

        controlWithFocus = labelMainDigits

        ' The buttons must exist before any SetMenuPage call, because SetMenuPage labels
        ' menuButtons by index and would fail on empty slots.
        InitialiseMenu()
        UpdateProcedureGrid()
        Me.DataGrid1.Select(0)

        ' Procedure mode disables Settings.enable_measure and ends on the menu page. Report mode
        ' stays on the results display.
        If IsProcedure = True Then
            Settings.enable_measure = False
            DisplayFinish()                      'Default to results display
            DisplayMenu()
        Else
            DisplayFinish()                      'Default to results display
        End If
        'Show the DMM readback screen after consulting the DMM software version with another screen displayed
        If procedure.MeasurePresent = True Then
            ' The search page and Show/DoEvents run before detection so the prompt is painted
            ' before the blocking wait. Any softkey pressed on this page closes the form, which
            ' ends the wait and the set-up here.
            SetMenuPage(menuPages.dmm_search)
            Me.Show()
            Application.DoEvents()
            detect_dmm_com_7()
            ' A softkey press on the search page calls Close, which disposes this modeless form,
            ' so the rest of set-up stops here instead of working on a closed form.
            If IsDisposed Then Return
            dmm_init()
            If IsProcedure Then DisplayMenu() Else DisplayFinish()
        End If
        Me.Show()
        Me.Refresh()

        'Ask if any adjust set up present - yes/no
        If procedure.AdjustPresent = True Then
            ' RunAdjust keeps its default of True unless adjustment tests exist. In that case the
            ' answer decides it, and the checkbox is set to match.
            RunAdjust = FormMessage.ShowYesNo(translate("Adjustment tests present") + " -" + vbCr + translate("Do you want to proceed with output adjustments during procedure run?"))
            If RunAdjust = True Then
                CheckBoxSetAdjust.Checked = True
            Else
                CheckBoxSetAdjust.Checked = False
            End If

        End If


    End Sub

#Region " Menu "

    ''' <summary>
    ''' Opens COM7 at 9600 baud, 8 data bits, no parity, one stop bit, with a carriage-return line
    ''' ending and a 10-second read timeout. If Open fails, the exception goes back to the
    ''' constructor, which does not catch it.
    ''' </summary>
    Private Sub detect_dmm_com_7()
        Dim timer12 As Integer = 0
        ' This loop has no timeout and does not return until a port, or a file in the working folder,
        ' named exactly "COM7" exists, or a softkey has closed the form.
        ' Sleep plus DoEvents keeps the form painting while the two labels blink once per second.
        While Not com7_exists() And Not IsDisposed
            panel_connect_dmm.Visible = True
            Call Thread.Sleep(1000)
            label_hide_1.Visible = Not label_hide_1.Visible
            label_hide_1.Refresh()
            label_hide_2.Visible = Not label_hide_2.Visible
            label_hide_2.Refresh()
            ' timer12 counts one-second passes and is tested before it is incremented, so the
            ' warning first appears on the 32nd pass (timer12 = 31). The colour check stops the
            ' text being rebuilt on every later pass.
            If timer12 > 30 Then
                If label_4000_prompt.ForeColor <> Color.DarkRed Then
                    label_8000_prompt.Visible = False
                    label_4000_prompt.ForeColor = Color.DarkRed
                    label_4000_prompt.Text = translate("DMM NOT DETECTED ON USB")
                    label_4000_prompt.Text &= vbCr & vbCr & translate("PLEASE DISCONNECT DMM AND RECONNECT TO RESET CONNECTION")
                End If
            End If
            Application.DoEvents()
            timer12 += 1
        End While
        If IsDisposed Then Return
        panel_connect_dmm.Visible = False
        dmm_port = New System.IO.Ports.SerialPort("COM7")
        dmm_port.BaudRate = 9600
        dmm_port.Parity = System.IO.Ports.Parity.None
        dmm_port.DataBits = 8
        dmm_port.StopBits = System.IO.Ports.StopBits.One
        dmm_port.NewLine = vbCr
        dmm_port.ReadTimeout = 10000
        Call dmm_port.Open()
    End Sub

    ''' <summary>
    ''' The match on port names is exact and case-sensitive. Either the file test or a listed port
    ''' name is enough to return True.
    ''' </summary>
    Private Function com7_exists() As Boolean
        Dim port As String
        Dim comProduct = File.Exists("COM7")
        For Each port In System.IO.Ports.SerialPort.GetPortNames()
            If port = "COM7" Then comProduct = True
        Next
        Return comProduct
    End Function

    ''' <summary>
    ''' Each button's Tag holds its index. Click and DoubleClick both pass that index to MenuButton,
    ''' so a double click counts the same as a single press. Buttons are stacked vertically: button
    ''' 2 sits at softkeyTop + 2 × softkeyVerticalSpacing.
    ''' </summary>
    Private Sub InitialiseMenu()
        Dim newButton As GradientFillButton
        Dim i As Integer
        For i = 0 To 4
            newButton = New GradientFillButton(12)
            menuButtons(i) = newButton
            newButton.StartColor = Color.FromArgb(20, 100, 160)
            newButton.EndColor = Color.FromArgb(20, 160, 200)
            newButton.ForeColor = Color.White
            newButton.Tag = i
            newButton.Left = Settings.softkeyLeft
            newButton.Top = Settings.softkeyTop + i * Settings.softkeyVerticalSpacing
            newButton.Width = Settings.softkeyWidth
            newButton.Height = Settings.softkeyHeight
            AddHandler newButton.Click, Sub(sender, args) MenuButton(CInt(CType(sender, Control).Tag))
            AddHandler newButton.DoubleClick, Sub(sender, args) MenuButton(CInt(CType(sender, Control).Tag))
            panelButtons.Controls.Add(newButton)
        Next
        SetMenuPage(menuPages.Meter)
    End Sub

    ''' <summary>
    ''' The row of buttonText is chosen by the integer value of menuPages, so the enum order and the
    ''' row order must agree, and a value above 4 would index past the table. An empty label hides
    ''' its button.
    ''' </summary>
    Private Sub SetMenuPage(ByVal newMenuPage As menuPages)

        Dim buttonText(,) As String = {{translate("Summary"), translate("Previous"), translate("Next") _
                    , "", translate("Advanced")} _
                    , {translate("Summary"), "", "", "", translate("Advanced")} _
                   , {translate("Print"), translate("Save Data"), translate("Menu"), translate("Select Test"), translate("Exit")} _
                   , {"", "", "", "", translate("Select")} _
                   , {"", "", "", "", translate("Cancel")}}

        Dim i As Integer
        menuPage = newMenuPage
        If (menuPage <> menuPages.Finish) Then
            If PanelFinish.Visible Then
                PanelFinish.Visible = False
            End If
        End If

        ' Entering the Finish page turns the calibrator output off if it is on. The buttons are
        ' animated out before relabelling and back in after it.
        If menuPage = menuPages.Finish Then
            If calibrator.stateOutputOn = True Then
                calibrator.turn_output_off_message()
            End If
            Settings.panelAnimate_Hide(panelButtons)
        End If
        Dim j As Integer = 0
        ' j is always 0, so all five buttons are relabelled and shown or hidden on each call.
        For i = j To (menuButtons.Length - 1)
            menuButtons(i).Text = buttonText(menuPage, i)
            If menuButtons(i).Text = "" Then
                menuButtons(i).Visible = False
            Else
                menuButtons(i).Visible = True
            End If
            menuButtons(i).Refresh()
        Next

        If menuPage = menuPages.Finish Then
            Settings.panelAnimate_Show(panelButtons)
        End If
    End Sub

    ''' <summary>
    ''' Any key on the DMM search page closes the form and records which start function to return
    ''' to. On the Menu page only key 4 acts. On other pages key 0 is Summary on Meter or Measure
    ''' and Print elsewhere, key 1 is Previous or Save, key 2 is Next or Menu, key 3 selects a test
    ''' on Finish, and key 4 is Exit on Finish and Advanced otherwise. The result is always True.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean

        If menuPage = menuPages.dmm_search Then
            If Me.IsProcedure = True Then
                Settings.selected_function = startup_function.PROCEDURE
            Else
                Settings.selected_function = startup_function.REPORT
            End If
            Me.Close()
        Else

            If (menuPage = menuPages.Menu) Then
                If (button = 4) Then run_menu_function()

            Else


                If button = 0 Then
                    If (menuPage = menuPages.Meter) Or (menuPage = menuPages.Measure) Then
                        DisplayFinish()
                    Else
                        print_procedure()
                    End If

                ElseIf button = 1 Then

                    If (menuPage = menuPages.Meter) Then
                        ' The test runs only when prev reports that it moved. Otherwise the page
                        ' is left as it was.
                        If procedure.prev() Then run_procedure()

                    ElseIf (menuPage = menuPages.Finish) Then
                        'Save Data
                        WriteDataToFile()
                    End If


                ElseIf button = 2 Then

                    If (menuPage = menuPages.Meter) Then
                        ' When next returns False the procedure moves to the results display and
                        ' does not run another test.
                        If procedure.next() Then
                            run_procedure()
                        Else
                            DisplayFinish()
                        End If
                    Else
                        DisplayMenu()

                    End If


                ElseIf button = 3 Then

                    ' The highlighted row of the review grid chooses which test setTest makes
                    ' current before it runs.
                    If (menuPage = menuPages.Finish) Then
                        'Select Test

                        procedure.setTest(DataGridReview.CurrentRowIndex)
                        run_procedure()
                    End If


                ElseIf button = 4 Then

                    If (menuPage = menuPages.Finish) Then
                        'Exit
                        If SavedSinceLastChange = False AndAlso FormMessage.ShowYesNo(translate("The results data has not been saved since running or updating a test") + "." & vbCr & vbCr & translate("Do you want to save before exiting?")) Then
                            WriteDataToFile()
                        End If
                        ' Before the form closes, the negative-ground command is sent and the
                        ' calibrator is reset. This happens whether or not the user chose to save.
                        calibrator.send_neg_gnd_command(True)
                        calibrator.reset()

                        If IsProcedure Then
                            Settings.selected_function = startup_function.PROCEDURE
                        Else
                            Settings.selected_function = startup_function.REPORT
                        End If


                        Me.Close()

                    Else
                        ' Advanced
                        PanelAdvanced.Visible = Not PanelAdvanced.Visible

                    End If
                End If
            End If
        End If
        Return True

    End Function

#End Region

#Region " Menu Functions "

    ''' <summary>
    ''' Val parses the stored text. A positive value is incremented, and anything else starts at 10.
    ''' The new number is saved back and returned padded to six digits: "41" gives 42, stored and
    ''' returned as "000042"; empty text gives "000010". Any exception returns "1000" without
    ''' saving.
    ''' </summary>
    Private Function GetNextTestNumber(ByVal t As String) As String
        Try
            Dim v As Integer

            If Val(t) > 0 Then
                v = Val(t) + 1
            Else
                v = 10
            End If

            File_io.create_save_file("setting_testnumber", v)

            Return Format(v, "000000")
        Catch ex As Exception
            Return "1000"
        End Try
    End Function

    ''' <summary>
    ''' A new bracketed certificate number is assigned only in procedure mode when certnumber is
    ''' empty, giving for example "[000042] name.4000cal". In other cases the existing number and
    ''' name are trimmed. If the user refuses to overwrite, the saving message still shows, nothing
    ''' is written, and SavedSinceLastChange is unchanged.
    ''' </summary>
    Private Sub WriteDataToFile()
        Try
            Dim filename As String
            Dim certnumber As String
            Dim saveAccept As Boolean = True

            If IsProcedure And procedure.certnumber = "" Then
                certnumber = GetNextTestNumber(File_io.read_file("setting_testnumber"))
                procedure.certnumber = "[" & certnumber & "]"
                filename = procedure.certnumber & " " & procedure.name & ".4000cal"
            Else
                filename = Trim(procedure.certnumber) & " " & Trim(procedure.name) & ".4000cal"
            End If

            ' If SubFolder to path do not exist, then create it
            If Not System.IO.Directory.Exists(Settings.DataFlashPath) Then
                System.IO.Directory.CreateDirectory(Settings.DataFlashPath)
            End If

            Thread.Sleep(250)
            If System.IO.File.Exists(Settings.DataFlashPath & "\" & filename) Then
                If FormMessage.ShowYesNo(translate("The following file already exists") & " :" & vbCr & vbCr & filename & "'" & vbCr & vbCr & translate("Do you want to overwrite this file?")) Then
                    saveAccept = True
                Else
                    saveAccept = False
                End If
            End If

            FormMessage.ShowAutoCloseMessage(translate("Saving Calibration") & " " & procedure.certnumber & "...", 5, False, False)
            If saveAccept Then
                Dim sw As New StreamWriter(Settings.DataFlashPath & "\" & filename)
                Dim i As Integer
                ' Each item is made current in turn and writes one data line, with CRLF between
                ' lines but none after the last. A line that throws is skipped without a message.
                ' When the loop ends, the last item is left current.
                For i = 0 To procedure.maxItems - 1
                    Try
                        procedure.setTest(i)
                    Catch ex As Exception
                        FormMessage.ShowMessage(translate("Error setting test line") & " " + i.ToString)
                    End Try
                    Try
                        If (i < procedure.maxItems - 1) Then
                            sw.Write(procedure.CurrentItem.GetDataLine() & vbCrLf)
                        Else
                            sw.Write(procedure.CurrentItem.GetDataLine())
                        End If
                    Catch ex As Exception : End Try
                    sw.Flush()
                Next
                sw.Close()

                ' Checking that the file exists after Close is the only confirmation of success
                ' shown to the user.
                If Not System.IO.File.Exists(Settings.DataFlashPath & "\" & filename) Then
                    FormMessage.ShowMessage(translate("File Not Created") & vbCr & vbCr & Settings.DataFlashPath & "\" & filename)
                Else
                    FormMessage.ShowAutoCloseMessage(procedure.certnumber + " " + translate("Saved OK"), 2, True, False)
                End If

                SavedSinceLastChange = True
            End If
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage(translate("Save to memory failed"), 1, True, False)
        End Try
    End Sub

#End Region

#Region " Procedure "

    ''' <summary>
    ''' Marks the current item complete. For meter tests it records a result: typed key input
    ''' converted to base units for custom entry, otherwise the calibrator's main digits. Empty key
    ''' input keeps the earlier result. Any stored item, including a measure test, clears
    ''' SavedSinceLastChange.
    ''' </summary>
    Private Sub StoreProcedureItem()
        If procedure.CurrentItem IsNot Nothing Then
            procedure.CurrentItem.testCompleted = True
            If procedure.CurrentItem.testType = ProcedureItem.TestTypes.METER_TEST Then
                If procedure.CurrentItem.testIPType = ProcedureItem.TestIPTypes.CUSTOM_ENTRY Then
                    If LabelKeyInput.Text <> "" Then
                        procedure.CurrentItem.testResult = NumConv.Convert_To_Base(LabelKeyInput.Text)
                    End If
                Else
                    procedure.CurrentItem.testResult = calibrator.DigitsValue(Calibrator.Digits.Main)
                End If
            End If
            SavedSinceLastChange = False
        End If
    End Sub

    Private Sub endProcedure()
        procedureStarted = False

    End Sub

    ''' <summary>
    ''' Builds one table style whose MappingName is the type name of procedure.Items, so both grids
    ''' apply it to that list. Its five columns bind to item properties by name. Column 2 and 3
    ''' headers follow the current item's type: Nominal/Measured for measure and custom-entry meter
    ''' tests, Indicated/Applied for other meter tests, and left unset for any other type.
    ''' </summary>
    Private Sub UpdateProcedureGrid()
        Dim TableStyle As New DataGridTableStyle
        TableStyle.MappingName = procedure.Items.GetType.Name

        Dim column1 As New DataGridTextBoxColumn
        column1.Width = 50
        column1.MappingName = "Test"
        column1.HeaderText = translate("Test")
        TableStyle.GridColumnStyles.Add(column1)

        Dim column2 As New DataGridTextBoxColumn
        column2.Width = 180
        column2.MappingName = "NominalFormatted"

        If procedure.CurrentItem.testType = ProcedureItem.TestTypes.MEASURE_TEST Then
            column2.HeaderText = translate("Nominal Value")

        ElseIf procedure.CurrentItem.testType = ProcedureItem.TestTypes.METER_TEST Then


            If procedure.CurrentItem.testIPType = ProcedureItem.TestIPTypes.CUSTOM_ENTRY Then
                column2.HeaderText = translate("Nominal Value")
            Else
                column2.HeaderText = translate("Indicated Value")
            End If

        End If
        TableStyle.GridColumnStyles.Add(column2)

        Dim column3 As New DataGridTextBoxColumn
        column3.Width = 180
        column3.MappingName = "Result"

        If procedure.CurrentItem.testType = ProcedureItem.TestTypes.MEASURE_TEST Then
            column3.HeaderText = translate("Measured Value")

        ElseIf procedure.CurrentItem.testType = ProcedureItem.TestTypes.METER_TEST Then


            If procedure.CurrentItem.testIPType = ProcedureItem.TestIPTypes.CUSTOM_ENTRY Then
                column3.HeaderText = translate("Measured Value")
            Else
                column3.HeaderText = translate("Applied Value")
            End If


        End If
        TableStyle.GridColumnStyles.Add(column3)

        Dim column4 As New DataGridTextBoxColumn
        column4.Width = 90
        column4.MappingName = "PercentToleranceFormatted"
        column4.HeaderText = translate("% Spec.")
        TableStyle.GridColumnStyles.Add(column4)

        Dim column5 As New DataGridTextBoxColumn
        column5.Width = 100
        column5.MappingName = "ResultPFM"
        column5.HeaderText = translate("Result")
        TableStyle.GridColumnStyles.Add(column5)

        Me.DataGrid1.TableStyles.Clear()
        Me.DataGrid1.TableStyles.Add(TableStyle)
        Me.DataGrid1.DataSource = procedure.Items
        Me.DataGrid1.Refresh()

        Me.DataGridReview.TableStyles.Clear()
        Me.DataGridReview.TableStyles.Add(TableStyle)
        Me.DataGridReview.DataSource = procedure.Items
        Me.DataGridReview.Refresh()

    End Sub

    ''' <summary>
    ''' Meter tests call CheckShowPrompt before the output is set. Measure tests go to their own
    ''' initialisation. Any other test type only hides the state label and sets procedureStarted.
    ''' </summary>
    Private Sub run_procedure()
        procedureStarted = True
        Me.LabelTestState.Visible = False
        If (procedure.CurrentItem.testType = ProcedureItem.TestTypes.METER_TEST) Then
            CheckShowPrompt()
            run_meter_test()
        ElseIf procedure.CurrentItem.testType = ProcedureItem.TestTypes.MEASURE_TEST Then
            run_measure_initialisation()
        End If

    End Sub

    ''' <summary>
    ''' In procedure mode the expected result is set before any output: the formula applied to the
    ''' nominal, or the nominal itself. The output command is the nominal with a unit suffix
    ''' appended, so a nominal of 10 on DCV sends "10V".
    ''' </summary>
    Private Sub run_meter_test()

        Try
            If (Not procedure.CurrentItem Is Nothing) Then

                SetMenuPage(menuPages.Meter)
                If (IsProcedure) Then
                    If procedure.CurrentItem.testFormula <> "" Then
                        procedure.CurrentItem.testResult = CalcFormula(procedure.CurrentItem.testNominal)
                    Else
                        procedure.CurrentItem.testResult = procedure.CurrentItem.testNominal
                    End If
                End If


                'set output
                If (procedure.CurrentItem.testFunc = ProcedureItem.TestFuncs.DCV) Then
                    ' DC functions send 0Hz first whenever the frequency reading is non-zero. AC
                    ' functions set the frequency before the amplitude.
                    If (calibrator.FrequencyDigits.number > 0) Then
                        calibrator.setValue("0Hz", True, False)
                    End If
                    calibrator.setValue(procedure.CurrentItem.testNominal & "V", True, False)
                ElseIf (procedure.CurrentItem.testFunc = ProcedureItem.TestFuncs.DCI) Then
                    If (calibrator.FrequencyDigits.number > 0) Then
                        calibrator.setValue("0Hz", True, False)
                    End If
                    calibrator.setValue(procedure.CurrentItem.testNominal & "A", True, False)
                ElseIf (procedure.CurrentItem.testFunc = ProcedureItem.TestFuncs.ACV) Then
                    calibrator.setValue(procedure.CurrentItem.testFrequency & "Hz", True, False)
                    calibrator.setValue(procedure.CurrentItem.testNominal & "V", True, False)
                ElseIf (procedure.CurrentItem.testFunc = ProcedureItem.TestFuncs.ACI) Then
                    calibrator.setValue(procedure.CurrentItem.testFrequency & "Hz", True, False)
                    calibrator.setValue(procedure.CurrentItem.testNominal & "A", True, False)
                ElseIf (procedure.CurrentItem.testFunc = ProcedureItem.TestFuncs.OHM) Then
                    Select Case procedure.CurrentItem.testUnit
                        Case CalibratorLimits.unit.Ohm4W
                            calibrator.setValue(procedure.CurrentItem.testNominal & CalibratorLimits.units(CalibratorLimits.unit.Ohm4W), True, False)
                        Case CalibratorLimits.unit.OhmAct
                            calibrator.setValue(procedure.CurrentItem.testNominal & CalibratorLimits.units(CalibratorLimits.unit.OhmAct), True, False)
                        Case Else
                            calibrator.setValue(procedure.CurrentItem.testNominal & CalibratorLimits.units(CalibratorLimits.unit.Ohm2W), True, False)
                    End Select
                ElseIf (procedure.CurrentItem.testFunc = ProcedureItem.TestFuncs.FREQ) Then
                    ' For FREQ the range is selected and the nominal stored in FrequencyDigits
                    ' before the value is sent.
                    calibrator.set_range(range.freq)
                    calibrator.FrequencyDigits.number = procedure.CurrentItem.testNominal
                    calibrator.setValue(procedure.CurrentItem.testNominal & "Hz", True, False)
                ElseIf (procedure.CurrentItem.testFunc = ProcedureItem.TestFuncs.CAP) Then

                    Dim unitscap As CalibratorLimits.unit = procedure.CurrentItem.testUnit

                    If unitscap = CalibratorLimits.unit.Farad Then

                        ' The capacitance mode is changed only when it differs: Farad uses
                        ' Passive, and CapAct uses Simulated with the numeric setValue overload
                        ' and no prefix. Other units set no output.
                        If Calibrator.caps_Mode <> Calibrator.CapsMode.Passive Then
                            calibrator.setCapsMode(Calibrator.CapsMode.Passive)
                        End If


                        calibrator.setValue(procedure.CurrentItem.testNominal & CalibratorLimits.units(CalibratorLimits.unit.Farad), True, False)
                    ElseIf unitscap = CalibratorLimits.unit.CapAct Then
                        If Calibrator.caps_Mode <> Calibrator.CapsMode.Simulated Then
                            calibrator.setCapsMode(Calibrator.CapsMode.Simulated)
                        End If


                        calibrator.setValue(procedure.CurrentItem.testNominal, CalibratorLimits.unit.CapAct, Formatting.prefix.None, True, False)
                        calibrator.setValue(procedure.CurrentItem.testNominal, CalibratorLimits.unit.CapAct, Formatting.prefix.None, True, False)
                        calibrator.getStatus()
                    End If
                End If
                ' This applies only when the item has a prompt and the prompt checkbox is ticked.
                ' Output stays on only if it was already on and the range is neither high voltage
                ' nor high current. For example, output that is on at a high-voltage range is
                ' turned off.
                If (procedure.CurrentItem.testShowPrompt And Me.CheckBoxSetPrompt.Checked) Then
                    If (calibrator.stateOutputOn = True) Then
                        If (CalibratorLimits.isHighVoltageRange(calibrator.Range)) Or (CalibratorLimits.isHighCurrentRange(calibrator.Range)) Then
                            calibrator.turn_output_off(False)
                        Else
                            calibrator.turn_output_on(False)
                        End If
                    Else
                        calibrator.turn_output_off(False)
                    End If

                End If
                UpdateNumberDisplay()
            End If

        Catch ex As Exception
            ' MenuButton(0) acts as Summary only when menuPage is Meter or Measure. If the failure
            ' happened before SetMenuPage(Meter) while on the Finish page, the same key prints
            ' instead.
            FormMessage.ShowMessage(translate("Meter test initialisation failed") & vbCr & vbCr & translate("Click OK to return to Test Summary"))
            MenuButton(0)
        End Try

    End Sub

#End Region

End Class
