' Maps a numeric function selection held in Settings.selected_function either to calibrator range
' or mode calls or to opening a child form, and keeps the main display's specification panel,
' adapter readback and unlock check up to date from timers. Every child-form launcher clears
' listenToSerialInput, registers ResumeWhenOtherFormCloses through RunOnClose and shows the form
' modelessly. When the child closes, that callback restores serial listening, refreshes the digits
' and, if a new selection is pending, runs start_function_mode again. start_function_mode ends by
' setting the selection back to -1, so each selection is acted on once.
Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Resources
Imports ds30Loader
Imports System.Drawing.Printing
Imports System.Net

Partial Public Class MainForm
    Inherits Form

    'This partial class contains the code to start the various menus and other routines to handle the key presses.

    Public Sub showSpecifications()
        ' time_remaining actually holds the time elapsed since Settings.turnontime. There are
        ' three outcomes: the panel is hidden when the range has no specification display, the
        ' warmup branch is used for the first 30 minutes, and the plain specification is shown
        ' after that.
        Dim time_remaining As TimeSpan
        'Show specification on screen if selected
        If CalibratorLimits.displaySpecificationsForRange(calibrator.Range) Then
            'Show specification during warmup period
            time_remaining = (DateTime.Now - Settings.turnontime)
            If time_remaining.TotalMinutes < 30 Then  '30 minutes
                ' During warmup the red specification with a warmup suffix is shown only when the
                ' user opted in. Otherwise only a countdown is shown.
                If Settings.showSpecificationDuringWarmup Then
                    'Show spec because "During Warmup" checkbox is checked
                    'Show spec in red and warmup notice
                    If TextBoxSpec.BackColor <> Color.Red Then
                        panelSpecification.BackColor = Color.Red
                        TextBoxSpec.BackColor = Color.Red
                    End If
                    If Settings.specificationsLoaded = True Then
                        ' The panel is hidden only when both PanelKeyInput and PanelMCJ are
                        ' visible. For example, key input visible and MCJ hidden still shows it.
                        If PanelKeyInput.Visible = False Then
                            panelSpecification.Visible = True
                        ElseIf PanelMCJ.Visible = False Then
                            panelSpecification.Visible = True
                        Else
                            panelSpecification.Visible = False
                        End If
                        ' The tolerance text depends on the range, the main and frequency digit
                        ' values and the thermocouple type, cold junction and unit settings passed
                        ' to CalculateSpecification.
                        TextBoxSpec.Text = File_io.translate("Specification") & " : ± " & Specifications.CalculateSpecification(calibrator.Range, calibrator.MainDigits.number, calibrator.FrequencyDigits.number, calibrator.thermocouple_type, calibrator.thermocouple_auto_cj, calibrator.TC_Mode) & " : " & File_io.translate("Unit in Warmup Period")
                    Else
                        ' Without loaded specifications, nothing is shown during warmup even in
                        ' the opted-in branch.
                        panelSpecification.Visible = False
                    End If
                Else
                    'Show only timer remaining
                    If TextBoxSpec.BackColor <> Settings.LightBlueColour Then
                        panelSpecification.BackColor = Settings.LightBlueColour
                        TextBoxSpec.BackColor = Settings.LightBlueColour
                    End If
                    ' Convert.ToInt16 rounds to the nearest whole minute. For example, 12.4
                    ' minutes elapsed gives 17.6, which displays as 18 minutes remaining.
                    TextBoxSpec.Text = File_io.translate("Unit in Warmup Period") & " : " & Convert.ToString(Convert.ToInt16((30 - time_remaining.TotalMinutes))) & " " & File_io.translate("minutes remaining")
                    ' The timer keeps calling this method through timerUpTime_Tick so the
                    ' countdown refreshes. It is switched off again once the 30 minutes have
                    ' passed.
                    timerUpTime.Enabled = True
                    panelSpecification.Visible = True
                End If
            Else
                ' Show specification without warmup being indicated
                timerUpTime.Enabled = False
                ' After warmup the light blue colour replaces any red left over from the warmup
                ' branch.
                If TextBoxSpec.BackColor <> Settings.LightBlueColour Then
                    panelSpecification.BackColor = Settings.LightBlueColour
                    TextBoxSpec.BackColor = Settings.LightBlueColour
                End If
                If Settings.specificationsLoaded = True Then
                    If PanelKeyInput.Visible = False Then
                        panelSpecification.Visible = True
                    ElseIf PanelMCJ.Visible = False Then
                        panelSpecification.Visible = True
                    Else
                        panelSpecification.Visible = False
                    End If
                    TextBoxSpec.Text = File_io.translate("Specification") & " : ± " & Specifications.CalculateSpecification(calibrator.Range, calibrator.MainDigits.number, calibrator.FrequencyDigits.number, calibrator.thermocouple_type, calibrator.thermocouple_auto_cj, calibrator.TC_Mode)
                Else
                    panelSpecification.Visible = False
                End If
            End If
        Else
            ' A range with no specification display hides the panel whatever the warmup state.
            panelSpecification.Visible = False
        End If
    End Sub


    'Handle write to screen for DMM output
    Public Sub HandleSerialInputEvent_dmm(e As SerialInputEventArgs)
        ' Readings are dropped while a child form has listening turned off. Calls from another
        ' thread are re-run on the UI thread through a synchronous Invoke with the same event
        ' arguments.
        If Me.listenToSerialInput Then
            If Me.InvokeRequired Then
                Dim d As New SerialCommandCallback_dmm(AddressOf Me.HandleSerialInputEvent_dmm)
                Me.Invoke(d, New Object() {e})
            Else
                FormMessage.ShowAutoCloseMessage("DMM Data = " & CStr(e.value), 1, True, False)
            End If
        End If
    End Sub

    Private Sub start_multimeter_mode()
        Try
        Catch ex As Exception
            If Settings.show_exceptions Then
                FormMessage.ShowMessage(ex.ToString)
            End If
        End Try
    End Sub


    'Called when other forms are closed
    Public Function ResumeWhenOtherFormCloses() As Boolean
        ' Every child-form launcher here registers this callback. It refreshes the digits only in
        ' local mode, then processes any function chosen while the child was open, for example one
        ' picked in FormFunction.
        Try
            Me.Refresh()
            Me.listenToSerialInput = True
            If calibrator.remoteMode = False Then
                UpdateNumberDisplay()
            End If
            If Settings.selected_function <> -1 Then
                start_function_mode()
            End If
            Return True
        Catch ex As Exception
            ' On an exception the function falls through and returns the default value False.
            FormMessage.ShowMessage("A problem occurred whilst processing function selection [MainForm]")
        End Try
    End Function

    'Called when other forms are closed
    Public Function QuitWhenOtherFormCloses() As Boolean
        ' Only the settings menu registers this callback, through RunOnQuit, so leaving from that
        ' menu closes the main form.
        Me.Close()
    End Function


    'Here we start the various menus to handle key presses
    Private Sub start_settings_mode()
        ' The shared launch order is: construct the form, stop listening so serial input is not
        ' handled here, register the resume callback, then call Show. Show is modeless, so this
        ' method returns at once.
        Dim formMenu As New FormMenu(calibrator, serialInput)
        Me.listenToSerialInput = False
        formMenu.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        formMenu.RunOnQuit(AddressOf Me.QuitWhenOtherFormCloses)
        formMenu.Show()
    End Sub

    ''' <summary>
    ''' ShowAdapters is passed straight to FormFunction. Function 51 passes False and function 63
    ''' passes True.
    ''' </summary>
    Private Sub start_function_select_mode(Optional ByVal ShowAdapters As Boolean = False)
        Dim formFunct As New FormFunction(calibrator, serialInput, ShowAdapters)
        Me.listenToSerialInput = False
        formFunct.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        formFunct.Show()
    End Sub

    'Initiate scope mode from FUNCTION menu key - always remote switch on scope output
    Public Sub start_scope_mode(ByVal initiated_by_remote As Boolean)
        ' setScopeMode is called only for local starts. A remote start only opens the form.
        If initiated_by_remote = False Then
            calibrator.setScopeMode(True)
        End If
        Dim formscope As New FormScope(calibrator, serialInput)
        Me.listenToSerialInput = False
        formscope.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        formscope.Show()
    End Sub

    'Initiate power simulation from FUNCTION menu keys
    Private Sub start_power_mode(ByVal initiated_by_remote As Boolean, Optional ByVal SetDC As Boolean = False)
        ' SetDC is passed through to setPowerMode. Function 9 passes True and function 10 passes
        ' False.
        If initiated_by_remote = False Then
            calibrator.setPowerMode(True, SetDC)  'ensure switches are set accordingly
        End If
        Dim formpower As New FormPower(calibrator, serialInput)
        Me.listenToSerialInput = False
        formpower.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        formpower.Show()
    End Sub

    'Initiate PWM mode from FUNCTION menu key
    Private Sub start_pwm_mode(ByVal initiated_by_remote As Boolean)
        If initiated_by_remote = False Then
            calibrator.setPWMMode(True)
        End If
        Dim formpwm As New FormPWM(calibrator, serialInput)
        Me.listenToSerialInput = False
        formpwm.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        formpwm.Show()
    End Sub


    'Initiate measure mode to measure thermocouples etc, calibrate, activate ohms/current units etc.
    Public Sub start_adapter_measure_mode(ByVal initiated_by_remote As Boolean)
        ' The form's variant comes from calibrator.adapterMode, so callers must set that property
        ' before calling this method, as start_function_mode does.
        Dim formAdaptMeasure As New FormAdapterMeasure(calibrator, serialInput, calibrator.adapterMode)
        Me.listenToSerialInput = False
        formAdaptMeasure.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        formAdaptMeasure.Show()
    End Sub


    'Initiate calibration mode from cal menu
    Public Sub start_cal_mode(ByVal initiated_by_remote As Boolean)
        Dim formMeasure As New FormCalibration(calibrator, serialInput)
        Me.listenToSerialInput = False
        formMeasure.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        formMeasure.Show()
    End Sub


    ''' <summary>
    ''' Codes 1 to 23 mostly set the range or mode directly and rely on the display refresh at the
    ''' end. Most codes from 49 upwards open a form or menu. Codes 11, 18, 22 and 54, and any value
    ''' not listed, change nothing but still pass through the timer and display steps below.
    ''' </summary>
    Sub start_function_mode()
        If Settings.selected_function = 1 Then
            calibrator.setOhmsMode(Calibrator.OhmsMode.TwoWire)
        ElseIf Settings.selected_function = 2 Then
            calibrator.setOhmsMode(Calibrator.OhmsMode.Simulated)
        ElseIf Settings.selected_function = 3 Then
            calibrator.setCapsMode(Calibrator.CapsMode.Passive)
        ElseIf Settings.selected_function = 4 Then
            calibrator.setCapsMode(Calibrator.CapsMode.Simulated)
        ElseIf Settings.selected_function = 5 Then
            ' Range numbers are passed to set_range exactly as written.
            calibrator.set_range(96)
        ElseIf Settings.selected_function = 6 Then
            calibrator.set_range(97)
            ' The range is set first, so the PWM form opens with the calibrator already on range
            ' 97.
            start_pwm_mode(False)
        ElseIf Settings.selected_function = 7 Then
            calibrator.set_range(76)
        ElseIf Settings.selected_function = 8 Then
            start_scope_mode(False)
        ElseIf Settings.selected_function = 9 Then
            start_power_mode(False, True)
        ElseIf Settings.selected_function = 10 Then
            start_power_mode(False, False)
        ElseIf Settings.selected_function = 11 Then
        ElseIf Settings.selected_function = 12 Then  'Thermocouple source
            ' The thermocouple source sequence is: switch range, show a two-second notice, set the
            ' value to "100", refresh the digits, then call MenuAuxButton(1). TimerReadback is
            ' enabled further down for this code only.
            calibrator.set_range(98)
            FormMessage.ShowAutoCloseMessage(File_io.translate("Setting Thermocouple Source") & "...", 2, True, False)
            calibrator.setValue("100", True, False)
            UpdateNumberDisplay()
            MenuAuxButton(1)
        ElseIf Settings.selected_function = 13 Then  ' Thermocouple measurement
            calibrator.set_range(134)
            FormMessage.ShowAutoCloseMessage(File_io.translate("Setting Thermocouple Measurement") & "...", 2, True, False)
            ' adapterMode is assigned before the launcher because FormAdapterMeasure receives it
            ' in its constructor.
            calibrator.adapterMode = CalibratorLimits.AdapterModes.tc_measure
            start_adapter_measure_mode(False)
        ElseIf Settings.selected_function = 14 Then  ' Coilfactor 50 turns
            Settings.coil_turns = 50
            ' A current range already in use is kept. Only a non-current range is switched to
            ' range 13 before the 10A value is set.
            If CalibratorLimits.isCurrentRange(calibrator.Range) = False Then
                calibrator.set_range(13)
            End If
            calibrator.setValue("10A", True, False)
        ElseIf Settings.selected_function = 15 Then  ' Workstation & electrometer
            calibrator.set_range(99)
        ElseIf Settings.selected_function = 16 Then  ' MV source
            calibrator.set_range(151)
        ElseIf Settings.selected_function = 17 Then  ' Electrometer
            calibrator.adapterMode = CalibratorLimits.AdapterModes.electrometer
            start_adapter_measure_mode(False)
        ElseIf Settings.selected_function = 18 Then  ' Not used
        ElseIf Settings.selected_function = 19 Then  ' Enviro temp sensor
            calibrator.adapterMode = CalibratorLimits.AdapterModes.enviro_temp
            start_adapter_measure_mode(False)
        ElseIf Settings.selected_function = 20 Then  ' Coilfactor 1 turn
            ' Unlike code 14, this always forces range 17 and sets 0A.
            calibrator.set_range(17)
            calibrator.setValue("0A", False, False)
        ElseIf Settings.selected_function = 21 Then  ' Low current PSU
            calibrator.adapterMode = CalibratorLimits.AdapterModes.low_current_psu
            start_adapter_measure_mode(False)
        ElseIf Settings.selected_function = 22 Then  ' Not used
        ElseIf Settings.selected_function = 23 Then  ' High current PSU
            calibrator.adapterMode = CalibratorLimits.AdapterModes.high_current_psu
            start_adapter_measure_mode(False)
        ElseIf Settings.selected_function = 49 Then  ' Remote control
            SetMenuPage(MainForm.menuPages.Remote)
        ElseIf Settings.selected_function = 50 Then  ' calibration
            start_cal_mode(False)
        ElseIf Settings.selected_function = 51 Then  ' User Functions
            start_function_select_mode(False)  ' load user functions menu
        ElseIf Settings.selected_function = 52 Then  ' Select procedure
            start_procedure_select_mode()
        ElseIf Settings.selected_function = 53 Then  ' Load Procedure
            start_procedure_mode("PROCEDURE")
        ElseIf Settings.selected_function = 54 Then  ' not used
        ElseIf Settings.selected_function = 55 Then  ' Reload 1090/1091
            start_reload_select_mode()
        ElseIf Settings.selected_function = 56 Then  ' Calibration
            start_procedure_mode("CALIBRATION")
        ElseIf Settings.selected_function = 60 Then  ' Unlock
            UnlockCalibrator()
        ElseIf Settings.selected_function = 61 Then  ' Configure Colours
            ConfigureColours()
        ElseIf Settings.selected_function = 62 Then  ' Settings
            start_settings_mode()
        ElseIf Settings.selected_function = 63 Then  ' User Functions including adapters
            start_function_select_mode(True)  'this selects those function which are only active when an adapter is attached - used for procedures etc
        End If
        ' Any other selection switches readback off, including the codes that do nothing.
        If Settings.selected_function = 12 Then  'Thermocouple source refresh
            TimerReadback.Enabled = True
        Else
            TimerReadback.Enabled = False
        End If
        ' The refresh is skipped for 6, 8, 9 and 10, which open the PWM, scope and power forms,
        ' and for every code from 50 upwards. For example, 13 still refreshes even though it opens
        ' a form, and 49 refreshes while 50 does not.
        If Settings.selected_function <> 6 And Settings.selected_function <> 8 And Settings.selected_function <> 9 And Settings.selected_function <> 10 And Settings.selected_function < 50 Then
            UpdateNumberDisplay()
        End If
        ' Resetting to -1 stops ResumeWhenOtherFormCloses from repeating this selection when the
        ' child form closes.
        Settings.selected_function = -1
    End Sub

    'Select a procedure file to run
    Private Sub start_procedure_select_mode()
        Try
            ' The second FormFileLoader argument is True here for procedures and False in
            ' start_reload_select_mode for calibration reloads.
            Dim formFileLoad As New FormFileLoader(serialInput, True)
            Me.listenToSerialInput = False
            formFileLoad.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
            formFileLoad.Show()
        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("A problem occurred whilst setting up procedure selection screen"))
        End Try
    End Sub

    'Select a calibration file to run
    Private Sub start_reload_select_mode()
        Try
            Dim formFileLoad As New FormFileLoader(serialInput, False)
            Me.listenToSerialInput = False
            formFileLoad.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
            formFileLoad.Show()
        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("A problem occurred whilst setting up calibration screen"))
        End Try
    End Sub


    'Start Procedures
    Private Sub start_procedure_mode(ByVal heading As String)
        Try
            ' FormMeasure receives both the main and DMM calibrator and serial objects plus
            ' Settings.selectedProcedure. The heading is "PROCEDURE" for code 53 and "CALIBRATION"
            ' for code 56.
            Dim formMeasure As New FormMeasure(calibrator, serialInput, calibrator_dmm, serialInput_dmm, Settings.selectedProcedure, heading)
            ' A softkey on the meter search page closes the form before it is returned.
            If formMeasure.IsDisposed Then ResumeWhenOtherFormCloses() : Return
            ' This is reached only when the form survived construction. The disposed case never
            ' registers RunOnClose, so it resumes directly instead.
            Me.listenToSerialInput = False
            formMeasure.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
            formMeasure.Show()
            ' Refresh paints the new form immediately after Show.
            formMeasure.Refresh()
        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("A problem occurred whilst initialising procedure"))
        End Try
    End Sub


    Private Sub UnlockCalibrator()
        ' Clearing listenToSerialInput also makes TimerUnlock_Tick skip its check while the unlock
        ' form is open, until ResumeWhenOtherFormCloses sets it again.
        Dim formUnlock As New FormUnlock(calibrator, serialInput)
        Me.listenToSerialInput = False
        UnlockInProgress = True
        formUnlock.RunOnClose(AddressOf Me.ResumeWhenOtherFormCloses)
        formUnlock.Show()
        UnlockInProgress = False
    End Sub


    Private Sub button1_Click(sender As System.Object, e As System.EventArgs) Handles button1.Click

    End Sub
    ''' <summary>
    ''' A release below the main digits moves focus to the frequency digits only on a Hertz range.
    ''' For example, the same click on a voltage range keeps focus on the main digits.
    ''' </summary>
    Private Sub panelDigits_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles panelDigits.MouseUp
        'Change the focus of the main display between main value and frequency
        If e.Y > labelMainDigits.Height Then
            If CalibratorLimits.isHertzRange(calibrator.Range) Then
                controlWithFocus = labelFreqDigits
            Else
                controlWithFocus = labelMainDigits
            End If
        Else
            controlWithFocus = labelMainDigits
        End If
        UpdateNumberDisplay()
    End Sub


    ''' <summary>
    ''' Readback is skipped while a child form is open or while the cold junction or key entry
    ''' panels are shown. LabelSample and DoEvents make the sampling indicator paint before and
    ''' after the blocking adapter read.
    ''' </summary>
    Private Sub TimerReadback_Tick(sender As System.Object, e As System.EventArgs) Handles TimerReadback.Tick
        ' Allow the thermocouple or other adapter temperature to be displayed
        Try
            If Me.listenToSerialInput And PanelMCJ.Visible = False And PanelKeyInput.Visible = False Then
                LabelSample.Visible = True
                Application.DoEvents()
                adapter_process_reading(calibrator.readAdapterVoltage)
                LabelSample.Visible = False
                Application.DoEvents()
            End If
        Catch ex As Exception
            ' If the read throws, the hide step is skipped, so LabelSample stays visible and turns
            ' red next to the "[R]" status.
            LabelStatusHeader.Text = "Status [R]"
            LabelStatusHeader.Refresh()
            LabelSample.BackColor = Color.Red
        End Try
    End Sub

    ''' <summary>
    ''' Captions are set through File_io.translate, so they follow the selected language.
    ''' </summary>
    Private Sub InitialiseLanguage()
        LabelRangeHold.Text = File_io.translate("RANGE HOLD")
        LabelLowGND.Text = File_io.translate("NEG TO GND")
        LabelRefHeader.Text = File_io.translate("Reference")
        LabelDevHeader.Text = File_io.translate("Deviation")
        LabelRemote.Text = File_io.translate("REMOTE MODE")
        LabelMCJHeader.Text = File_io.translate("Enter manual cold junction temperature")
        labelOffset.Text = File_io.translate("Offset")
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' Clears the debug list box.
        ListBoxDebug.Items.Clear()
    End Sub

    ''' <summary>
    ''' A check runs only when no unlock is in progress and no child form is open. A locked
    ''' calibrator with no time remaining opens the unlock form; anything else stops the timer.
    ''' </summary>
    Private Sub TimerUnlock_Tick(sender As System.Object, e As System.EventArgs) Handles TimerUnlock.Tick
        'Display when calibrator needs to be unlocked
        Try
            If UnlockInProgress = False And Me.listenToSerialInput Then
                If calibrator.Get_lock_Status() And calibrator.Get_lock_Remaining <= 0 Then
                    UnlockInProgress = True
                    UnlockCalibrator()
                Else
                    TimerUnlock.Enabled = False
                End If
                ' The interval becomes one hour (3,600,000 ms) after any check, so later ticks, if
                ' the timer is still enabled, are hourly.
                TimerUnlock.Interval = 3600000
            End If
        Catch ex As Exception
            LabelStatusHeader.Text = "Status [U]"
            LabelStatusHeader.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' The command is sent as part of the request path to a fixed host. The function returns the
    ''' HTTP status description, not the response body, for example "OK". Any failure shows an error
    ''' and leaves the result as "".
    ''' </summary>
    Function sendCommandHTTP(ByVal command As String) As String
        sendCommandHTTP = ""
        Try
            FormMessage.ShowAutoCloseMessage("Sending : " & command, 1, True, False)
            Dim requestObj As WebRequest = WebRequest.Create("http://192.168.1.171/COMMAND=" & command)
            ' The 500 ms sleep blocks the calling thread, so the UI does not respond during it.
            System.Threading.Thread.Sleep(500)
            FormMessage.ShowAutoCloseMessage("Loading Response", 1, True, False)
            ' GetResponse throws for an error status, and that case ends in the Catch with an
            ' empty result.
            Dim responseObj As WebResponse = requestObj.GetResponse
            FormMessage.ShowAutoCloseMessage("Reading Response", 1, True, False)
            sendCommandHTTP = CType(responseObj, HttpWebResponse).StatusDescription
            FormMessage.ShowAutoCloseMessage("Response = " & sendCommandHTTP, 1, True, False)
            responseObj.Close()
        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("High Bandwidth Module Communication Error"))
        End Try
    End Function

    ''' <summary>
    ''' Pressing the main digits picture selects them directly and redraws the display.
    ''' </summary>
    Private Sub PBMain_Desel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PBMain_Desel.MouseDown
        controlWithFocus = labelMainDigits
        UpdateNumberDisplay()
    End Sub
    ''' <summary>
    ''' Pressing the frequency digits picture selects them directly, even when the range is not a
    ''' Hertz range.
    ''' </summary>
    Private Sub PBFreq_Desel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PBFreq_Desel.MouseDown
        controlWithFocus = labelFreqDigits
        UpdateNumberDisplay()
    End Sub

    ''' <summary>
    ''' A disabled TextBox cannot take keystrokes, so the box is disabled as soon as it gains focus.
    ''' LostFocus re-enables it.
    ''' </summary>
    Private Sub TextBoxMainDigits_GotFocus(sender As Object, e As System.EventArgs) Handles TextBoxMainDigits.GotFocus
        TextBoxMainDigits.Enabled = False
    End Sub

    Private Sub TextBoxMainDigits_LostFocus(sender As Object, e As System.EventArgs) Handles TextBoxMainDigits.LostFocus
        TextBoxMainDigits.Enabled = True
    End Sub

    ''' <summary>
    ''' This follows the same focus pattern as the main digits box.
    ''' </summary>
    Private Sub TextBoxFreqDigits_GotFocus(sender As Object, e As System.EventArgs) Handles TextBoxFreqDigits.GotFocus
        TextBoxFreqDigits.Enabled = False
    End Sub

    Private Sub TextBoxFreqDigits_LostFocus(sender As Object, e As System.EventArgs) Handles TextBoxFreqDigits.LostFocus
        TextBoxFreqDigits.Enabled = True
    End Sub

    ''' <summary>
    ''' This timer is enabled only by the warmup countdown in showSpecifications. A failure is
    ''' flagged as "[S]" in the status header.
    ''' </summary>
    Private Sub timerUpTime_Tick(sender As Object, e As EventArgs) Handles timerUpTime.Tick
        Try
            showSpecifications()
        Catch ex As Exception
            LabelStatusHeader.Text = "Status [S]"
            LabelStatusHeader.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' The raw adapter value is converted according to the current range. Nothing happens in remote
    ''' mode or when emulationMode is 2, and ranges not handled below are ignored.
    ''' </summary>
    Private Sub adapter_process_reading(ByVal adapter_interface_double As Double)
        Try
            If calibrator.remoteMode = False Then
                If Settings.emulationMode = 2 Then Exit Sub
                'Process the thermocouple  reading. Display temperature and adjust for cold junction offset. Convert voltage to a current value if range is 100uA but not if Workstation range
                If CalibratorLimits.isThermocoupleRange(calibrator.Range) Then
                    'Convert voltage to cold junction temperature if using a thermocouple
                    calibrator.thermocouple_cj_temp = Thermocouple.VoltageToColdJunctionTemperature(adapter_interface_double, calibrator.TC_Mode)
                    'Display ambient temperature
                    If calibrator.thermocouple_cj_temp >= 0 Then
                        ' "+#0.0" forces a sign and one decimal, so 23.46 shows as "+23.5".
                        ' Negative values use "#0.0", which already prints the minus, so -3.2
                        ' shows as "-3.2".
                        label_cj.Text = Format(calibrator.thermocouple_cj_temp, "+#0.0")
                    Else
                        label_cj.Text = Format(calibrator.thermocouple_cj_temp, "#0.0")
                    End If
                    If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                        label_cj.Text &= ("°C")
                    Else
                        label_cj.Text &= ("°F")
                    End If
                ElseIf calibrator.Range = 145 And calibrator.MainDigits.number = 1 Then   'calibrator-measure autoranging
                    Dim adapter_measurement = adapter_interface_double
                    'Convert to current for voltages less than 1.5V
                    calibrator.continuity_current = adapter_measurement * 4.321E-05
                    UpdateNumberDisplay()
                ElseIf calibrator.Range = 149 Then   'workstation insulationvoltage
                    Dim insulation_v = adapter_interface_double
                    ' The scaled value is multiplied by the factor for the insulation range, or by
                    ' 100 for any other range. For example, 727540 on the 100V range gives 1 × 10
                    ' = 10 before the null is subtracted.
                    insulation_v = insulation_v / 727540
                    Select Case Calibrator.workstation_insulation_v_range
                        Case Calibrator.WorkstationInsVoltRange.InsVolt_50V
                            insulation_v = insulation_v * 5
                        Case Calibrator.WorkstationInsVoltRange.InsVolt_100V
                            insulation_v = insulation_v * 10
                        Case Calibrator.WorkstationInsVoltRange.InsVolt_250V
                            insulation_v = insulation_v * 25
                        Case Calibrator.WorkstationInsVoltRange.InsVolt_500V
                            insulation_v = insulation_v * 50
                        Case Else
                            insulation_v = insulation_v * 100
                    End Select
                    ' workstation_null is subtracted from each of the workstation readings on
                    ' ranges 147, 148 and 149.
                    calibrator.insulation_voltage = insulation_v - calibrator.workstation_null
                    UpdateNumberDisplay()
                ElseIf calibrator.Range = 148 Then   'workstation current
                    Dim current = adapter_interface_double
                    ' For example, a reading of 1,000,000 gives 1 × 3.4133 = 3.4133 before the
                    ' null is subtracted.
                    current = (current / 1000000) * 3.4133
                    calibrator.workstation_measured_current = current - calibrator.workstation_null
                    UpdateNumberDisplay()
                ElseIf calibrator.Range = 147 Then   'workstation voltage
                    Dim voltage = adapter_interface_double


                    ' Each measure range has its own scale. 100mV uses 1.1e-8 overall, and 1V uses
                    ' 1.1e-7, so 1,000,000 gives 0.11. 30V uses about 3.304e-6. Any other range
                    ' keeps the raw value.
                    Select Case calibrator.workstationVoltageRange
                        Case Calibrator.workstationVoltMeasureRange.VMeas_100mV
                            voltage = (voltage * 0.000011) / 1000
                        Case Calibrator.workstationVoltMeasureRange.VMeas_1V
                            voltage = voltage * 0.00000011
                        Case Calibrator.workstationVoltMeasureRange.VMeas_30V
                            voltage = voltage * 0.0000033039999999999996
                        Case Else
                            voltage = voltage
                    End Select
                    calibrator.workstation_measured_voltage = voltage - calibrator.workstation_null
                    UpdateNumberDisplay()
                End If

            End If
        Catch ex As Exception
            ' The "[APR]" status and the red sample label mark a conversion failure without
            ' interrupting the timer.
            LabelStatusHeader.Text = "Status [APR]"
            LabelStatusHeader.Refresh()
            LabelSample.BackColor = Color.Red
        End Try
    End Sub

    Sub setTextFont()
        ' Fonts change only for a language that is set and is not "english" in any letter case.
        ' The same two Font instances are shared by every label listed, and the status header gets
        ' the smaller one.
        If (Settings.selected_language <> "") And (LCase(Settings.selected_language) <> "english") Then
            Dim newNormalFont As New Font("Meiryo", 12, FontStyle.Regular)
            Dim newSmallFont As New Font("Meiryo", 10, FontStyle.Regular)
            label_cj.Font = newNormalFont
            label_cj_header.Font = newNormalFont
            label_tc.Font = newNormalFont
            label_tc_header.Font = newNormalFont
            LabelDetails.Font = newNormalFont
            LabelWorkstation.Font = newNormalFont
            labelVoltMode.Font = newNormalFont
            labelSpecs.Font = newNormalFont
            LabelSample.Font = newNormalFont
            LabelRemote.Font = newNormalFont
            LabelRefVal.Font = newNormalFont
            LabelDevVal.Font = newNormalFont
            LabelRefHeader.Font = newNormalFont
            LabelRangeHold.Font = newNormalFont
            labelRange.Font = newNormalFont
            labelOutputState.Font = newNormalFont
            LabelOutputEvent.Font = newNormalFont
            LabelOffsetValue.Font = newNormalFont
            labelOffset.Font = newNormalFont
            Labelmode.Font = newNormalFont
            LabelMCJHeader.Font = newNormalFont
            LabelMCJ.Font = newNormalFont
            LabelLowGND.Font = newNormalFont
            labelDeviation.Font = newNormalFont
            LabelDevHeader.Font = newNormalFont
            TextBoxSpec.Font = newNormalFont
            Label1.Font = newNormalFont
            Label2.Font = newNormalFont
            Label3.Font = newNormalFont
            LabelStatusHeader.Font = newSmallFont
        End If
    End Sub

    ''' <summary>
    ''' Finalizers are waited on and a collection is run before GetTotalMemory(True) forces another,
    ''' so the figure excludes garbage. The byte count is divided by 1000 to give kilobytes.
    ''' </summary>
    Sub MonitorMemory()
        Try
            'Get total memory in the system and subtract initial size from subsequent readings to display increase
            GC.WaitForPendingFinalizers()
            GC.Collect()
            CurrrentMemorySize = (GC.GetTotalMemory(True) / 1000)
            ' The first call records the baseline, which is recognised by the value still being 0,
            ' and later calls keep the highest value seen.
            If InitialMemorySize = 0 Then
                InitialMemorySize = CurrrentMemorySize
            End If
            If CurrrentMemorySize > PeakMemorySize Then
                PeakMemorySize = CurrrentMemorySize
            End If
            LabelMemInfo1.Text = " INI=" & Format(InitialMemorySize, "####0.000") & "kb" & vbCr
            LabelMemInfo1.Text &= " SYS=" & Format(CurrrentMemorySize, "####0.000") & "kb" & vbCr
            LabelMemInfo1.Text &= " PK=" & Format(PeakMemorySize, "####0.000") & "kb" & vbCr
            ' The increase is shown without decimals. For example, a baseline of 2048.000 with a
            ' current 2560.400 shows INC=512.
            LabelMemInfo1.Text &= " INC=" & Format(CurrrentMemorySize - InitialMemorySize, "####0") & "kb"
            Application.DoEvents()
        Catch ex As Exception
            ' On an exception all four fields show ERROR, and the stored sizes are left unchanged.
            LabelMemInfo1.Text = " INI=ERROR" & vbCr
            LabelMemInfo1.Text &= " SYS=ERROR" & vbCr
            LabelMemInfo1.Text &= " PK=ERROR" & vbCr
            LabelMemInfo1.Text &= " INC=ERROR"
        End Try
    End Sub

End Class
