' Drives the adapter-measurement form's screen and its control flow. On each ReadingTimer tick the
' form reads the calibrator, refreshes its status flags and redraws through UpdateNumberDisplay,
' then passes the raw reading to a processor chosen by active_adapter_mode. UpdateNumberDisplay
' sets the range text, output and error indicators, panel visibility and the menu page from that
' mode and the calibrator state. Serial events from the instrument are marshalled onto the UI
' thread and handled only while listenToSerialInput is set. adapter_mode_exit clears that flag and
' stops the timer before closing, and the Closed handler then disposes the timer, unhooks the
' serial handler and runs the stored close callback.
Imports System.Threading
Imports Calibrator.CalibratorLimits
Imports VB = Microsoft.VisualBasic

Partial Public Class FormAdapterMeasure
    Inherits System.Windows.Forms.Form

    'aux display (high resolution pa modes)

#Region "Menu Page Enum"

    ''' <summary>
    ''' Compared against menuPage and passed to SetMenuPage. Because none takes 0, every page here
    ''' is one higher than the same-named auxmenuPages value (tc_measure is 1 here and 0 there), so
    ''' the two enums must not be cast into each other.
    ''' </summary>
    Enum menuPages As Integer
        none
        tc_measure
        tc_cjc
        picoamp_measure
        electrometer
        psu_3a_load
        psu_60a_load
        enviro_temp
        enviro_humidity
        remote
    End Enum

    ''' <summary>
    ''' Explicit values 0 to 8 passed to SetAuxMenuPage, in the same order as menuPages but without
    ''' the none entry.
    ''' </summary>
    Enum auxmenuPages As Integer
        tc_measure = 0
        tc_cjc = 1
        picoamp_measure = 2
        electrometer = 3
        psu_3a_load = 4
        psu_60a_load = 5
        enviro_temp = 6
        enviro_humidity = 7
        remote = 8
    End Enum

    ''' <summary>
    ''' Only one voltage page exists; UpdateNumberDisplay selects it when it first enters the
    ''' electrometer page.
    ''' </summary>
    Enum voltmenuPages As Integer
        volts = 0
    End Enum

    ''' <summary>
    ''' Takes the load current from LabelMainDigits and measures the voltage three times with the
    ''' output on and three times with it off, one second apart; only the last reading of each set
    ''' is kept. Resistance is the voltage drop divided by the current, e.g. 12.0 V off, 11.8 V on
    ''' and 0.5 A give 0.2 V and 0.4 Ω. The UI thread is blocked for about six seconds, with
    ''' DoEvents letting labels repaint between readings.
    ''' </summary>
    Public Sub adapter_psu_output_r_test()

        Try


            ' Val reads only the leading number, so "0.500A" gives 0.5. Zero or non-numeric text
            ' skips the test. The reading timer is switched off so that ReadingTimer_Tick cannot
            ' make its own calibrator reads in the middle of the test; every exit path switches it
            ' back on.
            If Val(LabelMainDigits.Text) > 0 Then

                ' turn off timer
                ReadingTimer.Enabled = False

                ' initialise results files
                label_v_load_on.Text = "-"
                ' All four results are reset to "-" so that values from an earlier run are not
                ' shown while the new one is in progress.
                label_v_load_off.Text = "-"
                label_v_drop.Text = "-"
                label_op_ohms.Text = "-"
                panel_op_res.Visible = True
                Application.DoEvents()

                ' turn output on
                calibrator.turn_output_on(False)
                ' Redraws immediately so that OUTPUT ON and the PSU button highlight appear before
                ' the blocking loop starts.
                UpdateNumberDisplay()
                Application.DoEvents()
                FormMessage.ShowAutoCloseMessage(translate("Load ON") + " : " + translate("Measuring Voltage") + "...", 1.0, False, False)

                ' take 3 readings
                load_test_counter = 0
                ' Each pass overwrites v_load_on, and the "[n]" suffix shows progress. Toggling
                ' menuButtons(3) between white and dark gray makes it blink as a busy sign.
                While load_test_counter < 3
                    adapter_process_reading(calibrator.read_calibrator("v"))
                    ' adapter_process_reading leaves its result in adapterValue, which is read
                    ' back here.
                    v_load_on = adapterValue
                    label_v_load_on.Text = Format(v_load_on, "###0.0##") & AdapterUnits + " [" & CStr(load_test_counter + 1) + "]"
                    If menuButtons(3).ForeColor = Color.White Then
                        menuButtons(3).ForeColor = Color.DarkGray
                    Else
                        menuButtons(3).ForeColor = Color.White
                    End If
                    Application.DoEvents()
                    load_test_counter = load_test_counter + 1
                    Threading.Thread.Sleep(1000)
                End While

                'turn output off
                calibrator.turn_output_off(False)
                ' Redraws so that STANDBY shows before the off-load readings are taken.
                UpdateNumberDisplay()
                Application.DoEvents()

                ' take 3 readings
                load_test_counter = 0
                ' Same three-reading pattern as the load-on loop; the third reading becomes
                ' v_load_off.
                While load_test_counter < 3
                    adapter_process_reading(calibrator.read_calibrator("v"))
                    v_load_off = adapterValue
                    label_v_load_off.Text = Format(v_load_off, "###0.0##") & AdapterUnits + " [" & CStr(load_test_counter + 1) + "]"
                    If menuButtons(3).ForeColor = Color.White Then
                        menuButtons(3).ForeColor = Color.DarkGray
                    Else
                        menuButtons(3).ForeColor = Color.White
                    End If
                    Application.DoEvents()
                    load_test_counter = load_test_counter + 1
                    Threading.Thread.Sleep(1000)
                End While

                ' compute v_drop
                v_drop = v_load_off - v_load_on
                If v_drop = 0 Then
                    FormMessage.ShowAutoCloseMessage(translate("No voltage drop detected - please check connections"), 3.0, False, False)
                Else
                    label_v_drop.Text = Format(v_drop, "###0.0##") & AdapterUnits
                    ' Divides by the same label value that was checked at the start, e.g. 0.2 V /
                    ' 0.5 A = 0.4 Ω.
                    op_res = v_drop / Val(LabelMainDigits.Text)
                    label_op_ohms.Text = Format(op_res, "###0.0##") & "Ω"
                    FormMessage.ShowAutoCloseMessage((translate("Output Resistance =") + " " + label_op_ohms.Text), 3.0, False, False)
                    Application.DoEvents()
                End If

                ' The blink can end on dark gray, so the button is set back to white.
                menuButtons(3).ForeColor = Color.White

                ReadingTimer.Enabled = True

            Else
                panel_op_res.Visible = False
                FormMessage.ShowAutoCloseMessage(translate("Current load not set - please set a load current"), 3.0, False, False)
            End If

        Catch ex As Exception
            ' This inner Try makes sure a failure to switch the output off cannot stop the button,
            ' panel and timer from being restored below.
            Try
                calibrator.turn_output_off(False)
            Catch
            End Try
            menuButtons(3).ForeColor = Color.White
            panel_op_res.Visible = False
            ReadingTimer.Enabled = True
            FormMessage.ShowAutoCloseMessage("A problem occurred during the output resistance test", 3.0, True, False)
        End Try

    End Sub

    ' event handlers for close
    Public Sub adapter_mode_exit(Optional ByVal preset_function As Integer = 63)
        ' The output is switched off and both serial handling and the timer are stopped first, so
        ' that no tick or serial event talks to the calibrator while it is being reset.
        turn_off_calibrator_output()
        listenToSerialInput = False
        ReadingTimer.Enabled = False
        ' Clearing adapterMode tells the calibrator object that no adapter is active.
        calibrator.adapterMode = CalibratorLimits.AdapterModes.none

        ' close p1 on eboxes
        calibrator.send_command("p0")

        ' close power supply output (not for special function key relay close)
        If preset_function <> 12 Then
            ' For preset_function 12 the output, range and setpoint are left untouched; every
            ' other value switches the output off and zeroes the setpoint.
            calibrator.turn_output_off(False)
            calibrator.set_range(1) 'leave at max for safety
            ' The setpoint is zeroed as "0mV", and getStatus then refreshes the state flags after
            ' these changes.
            calibrator.setValue("0mV", True, False)
            calibrator.getStatus()
        End If

        ' pass back to other forms
        selected_function = preset_function
        ' selected_function is set before Close, so it is already in place when
        ' FormAdapters_Closed runs the stored close callback.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does one-off setup for the active mode: panel visibility, symbols and the first aux or volt
    ''' button selection. The two PSU cases do nothing here, because their panels are handled on
    ''' every UpdateNumberDisplay call.
    ''' </summary>
    Public Sub adapter_mode_initialise()
        ' initialise special input modes
        Select Case active_adapter_mode

            ' The thermocouple mode shows the TC and auto-CJ panels and selects aux button 1,
            ' which is the auto CJ mode.
            Case CalibratorLimits.AdapterModes.tc_measure

                ' set up mcj channels
                label_min_header.Text = translate("Thermocouple")
                panel_min.Visible = True

                label_max_header.Text = translate("Auto CJ")
                panel_max.Visible = True

                ' disable aux digits
                labelAuxDigits.Visible = False

                ' set aux mode to tc_measure (auto cj measure)
                MenuAuxButton(1)

            ' The picoamp mode hides the high-voltage indicators and selects aux button 0, the
            ' first current range.
            Case CalibratorLimits.AdapterModes.picoamp_measure

                ' disable aux digits
                labelAuxDigits.Visible = False

                ' remove voltage indicators
                image_hv.Visible = False
                image_press.Visible = False
                label_hv.Visible = False

                ' graphical showing input
                ' amps symbol
                label_null_inf.Text = translate("NULL")

                MenuAuxButton(0)

            ' The electrometer mode keeps the aux digits in dark green, hides the mode label, and
            ' selects the first aux and voltage buttons.
            Case CalibratorLimits.AdapterModes.electrometer

                ' enable aux digits
                labelAuxDigits.Visible = True

                label_hv.Visible = True

                ' remove mode text
                Labelmode.Visible = False

                ' graphical showing input
                ' infinity symbol
                label_null_inf.Text = "INF"

                'set aux digit colour
                labelAuxDigits.ForeColor = Color.DarkGreen

                ' set button menu to hires ohms
                MenuAuxButton(0)

                'set voltage button
                If active_adapter_mode = CalibratorLimits.AdapterModes.electrometer Then
                    MenuVoltButton(0)
                End If

            Case AdapterModes.low_current_psu



            Case AdapterModes.high_current_psu


            ' The environmental modes show both panels and send "p2"; adapter_mode_exit sends "p0"
            ' on the way out.
            Case AdapterModes.enviro_temp, AdapterModes.enviro_humidity

                panel_min.Visible = True

                panel_max.Visible = True

                calibrator.send_command("p2")

        End Select

    End Sub

    ''' <summary>
    ''' Called on every timer tick, on serial Update events and during the output-resistance test.
    ''' Besides redrawing, it can switch the menu, aux and volt pages to match the mode. Any
    ''' exception is reported as a one-second message rather than raised.
    ''' </summary>
    Public Sub UpdateNumberDisplay()

        ' we need to decide what to show on the display here depending on the adapter state

        Dim label_range_string As String

        Try
            ' have to put this here because of possible timing issue (called evry 500ms whilst application loading). Create array to allow emu to display correct range text whilst loading
            If active_adapter_mode = AdapterModes.picoamp_measure Then adapterRangeName = Split("10nA,100nA,1μA,10μA,100μA", ",")

            ' decide on range text based on adapter range
            Select Case active_adapter_mode

                Case AdapterModes.picoamp_measure
                    ' pa_hires_range is used as an index into the aux button list, so the range
                    ' text is the caption of the button for that range.
                    label_range_string = "pA Measurement : " + auxButtonList.Item(pa_hires_range).Text

                Case AdapterModes.electrometer
                    ' The electrometer uses the same pa_hires_range index, but into a separate
                    ' array of ohms-range names.
                    label_range_string = "High Ω Measurement : " + pa_hires_ohms_range_string_array(pa_hires_range)

                Case AdapterModes.enviro_temp
                    label_range_string = "Enviromental Temperature Measurement"

                Case AdapterModes.enviro_humidity
                    label_range_string = "Enviromental Humidity Measurement"

                Case AdapterModes.low_current_psu
                    label_range_string = "3A Power Supply Calibration"

                Case AdapterModes.high_current_psu
                    label_range_string = "60A Power Supply Calibration"

                ' The limits depend on the thermocouple type and on the unit for the current
                ' range. In °F mode the °C limits are converted with CtoF, and that string puts "
                ' : " before Max where the °C string uses " • ".
                Case AdapterModes.tc_measure
                    If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                        Dim celsiusMin As Integer = Thermocouple.MinTemperatureForType(calibrator.thermocouple_type, unitForRange(calibrator.Range))
                        Dim celsiusMax As Integer = Thermocouple.MaxTemperatureForType(calibrator.thermocouple_type, unitForRange(calibrator.Range))
                        label_range_string = "TC Measure • " + translate("Min") + "=" + celsiusMin.ToString() + "°C • " + translate("Max") + "=" + celsiusMax.ToString() + "°C"
                    Else
                        label_range_string = "TC Measure • " + translate("Min") + "=" + Thermocouple.CtoF(Thermocouple.MinTemperatureForType(calibrator.thermocouple_type, unitForRange(calibrator.Range))).ToString() + "°F : " + translate("Max") + "=" + Thermocouple.CtoF(Thermocouple.MaxTemperatureForType(calibrator.thermocouple_type, unitForRange(calibrator.Range))).ToString() + "°F"
                    End If

                Case Else
                    ' An empty string leaves labelRange unchanged, because it is only assigned
                    ' when non-empty.
                    label_range_string = ""

            End Select

            ' add range text to labelrange
            If label_range_string <> "" Then labelRange.Text = label_range_string

            ' update number display
            If active_adapter_mode = AdapterModes.low_current_psu Or active_adapter_mode = AdapterModes.high_current_psu Then
                ' psu mode display amps value
                LabelMainDigits.Text = Format(adapter_main_value, "#0.000") & "A"
            End If


            ' In PSU modes LabelMainDigits has just been set from adapter_main_value, e.g. 1.5
            ' becomes "1.500A", which is the text the output-resistance test parses. In those
            ' modes menuButtons(0) turns yellow for OUTPUT ON and menuButtons(1) turns yellow for
            ' STANDBY.
            If calibrator.stateOutputOn = True Then
                LabelOutputState.Text = translate("OUTPUT ON")
                LabelOutputState.BackColor = Color.Green

                ' highlight on button
                If active_adapter_mode = AdapterModes.low_current_psu Or active_adapter_mode = AdapterModes.high_current_psu Then
                    menuButtons(0).ForeColor = Color.Yellow
                    menuButtons(1).ForeColor = Color.White
                End If
            Else
                LabelOutputState.Text = translate("STANDBY")
                LabelOutputState.BackColor = Color.Red

                ' highlight standby button
                If active_adapter_mode = AdapterModes.low_current_psu Or active_adapter_mode = AdapterModes.high_current_psu Then
                    menuButtons(0).ForeColor = Color.White
                    menuButtons(1).ForeColor = Color.Yellow
                End If
            End If

            ' This text is only ever set here. Whether it shows is decided by the
            ' combined status check below.
            If calibrator.stateInputError = True Then
                ' Only one message is shown, in priority order: input error, then
                ' over-temperature, then overload.
                LabelOutputEvent.Text = translate("MIN/MAX RANGE")
            ElseIf calibrator.stateOverTemp = True Then
                LabelOutputEvent.Text = translate("OVER TEMPERATURE")
            ElseIf calibrator.stateOverLoad = True Then
                LabelOutputEvent.Text = translate("VOLTAGE OVERLOAD")
            Else
                LabelOutputEvent.Text = ""
            End If

            ' set or clear hi voltage symbol
            If active_adapter_mode = AdapterModes.electrometer And calibrator.stateOutputOn = True And Math.Abs(calibrator.DigitsValue(Calibrator.Digits.Main)) > 40 Then
                ' high voltage on
                If image_hv.Visible = False Then
                    ' The HV symbol needs the electrometer mode, the output on and a main reading
                    ' above 40 in magnitude, e.g. 50 or −50 shows it and 40 does not. The Visible
                    ' checks mean the images only change when the state changes.
                    image_press.Visible = False
                    image_hv.Visible = True
                End If
            Else
                ' high voltage off
                If active_adapter_mode = AdapterModes.electrometer Then
                    ' In every other electrometer state the press image replaces the HV image.
                    If image_press.Visible = False Then
                        If selected_language = "ENGLISH" Then

                        End If
                        image_press.Visible = True
                        image_hv.Visible = False
                    End If
                End If
            End If

            ' More flags show the error icon than set the text above, e.g. stateHVTimeout alone
            ' shows the icon with an empty event label.
            If calibrator.stateOutputError Or calibrator.stateHVTimeout Or calibrator.stateIguard Or calibrator.stateOverTemp Or calibrator.stateCurrentTimeout Or calibrator.stateOverComp Or calibrator.stateOverLoad Or calibrator.stateInputError Then
                pictureOutputError.Visible = True
                LabelOutputEvent.Visible = True
            Else
                pictureOutputError.Visible = False
                LabelOutputEvent.Visible = False
            End If

            ' aux digit display based on adapter range
            If active_adapter_mode = AdapterModes.picoamp_measure Then
                If Labelmode.Visible = False Then
                    Labelmode.Visible = True
                End If
                ' calibrator.adapterRange indexes the five names set at the top of this method, so
                ' 2 gives "1μA Range". A value outside 0 to 4 throws, and the method's Catch
                ' handles it.
                Labelmode.Text = adapterRangeName(calibrator.adapterRange) + " Range"
            Else
                ' hide mode display unless in pico amp mode
                If Labelmode.Visible = True Then
                    Labelmode.Visible = False
                End If
            End If

            ' updates required for higher adapter modes
            If active_adapter_mode <> AdapterModes.picoamp_measure And active_adapter_mode <> AdapterModes.electrometer And active_adapter_mode <> AdapterModes.tc_measure Then
                ' LabelRHeader is copied here while panelAux is hidden. The PSU branches further
                ' down make panelAux visible again within the same call, so in PSU modes the
                ' header stays hidden while the panel shows.
                If panelAux.Visible = True Then
                    panelAux.Visible = False
                End If
                LabelRHeader.Visible = panelAux.Visible
            End If

            ' Outside electrometer mode the voltage panel is hidden and its header follows it.
            If active_adapter_mode <> AdapterModes.electrometer Then
                If PanelVoltage.Visible = True Then
                    PanelVoltage.Visible = False
                End If
                LabelVHeader.Visible = PanelVoltage.Visible
            End If

            If active_adapter_mode = AdapterModes.low_current_psu Or active_adapter_mode = AdapterModes.high_current_psu Then
                ' update load value display
                PanelLoad.Visible = True
            Else
                PanelLoad.Visible = False
            End If

            ' A page is only changed when the current page does not belong to the mode, so a page
            ' the user picked within the mode (such as tc_cjc) is kept. The PSU modes reselect the
            ' aux page and refresh the load display on every call.
            If calibrator.remoteMode = False Then
                ' button set assignment unless remote key set
                If active_adapter_mode = AdapterModes.tc_measure Then
                    If menuPage <> menuPages.tc_measure And menuPage <> menuPages.tc_cjc Then
                        SetMenuPage(menuPages.tc_measure)
                        SetAuxMenuPage(auxmenuPages.tc_measure)
                        panelAux.Visible = True
                    End If
                ElseIf active_adapter_mode = AdapterModes.picoamp_measure Then
                    If menuPage <> menuPages.picoamp_measure Then
                        SetMenuPage(menuPages.picoamp_measure)
                        SetAuxMenuPage(auxmenuPages.picoamp_measure)
                    End If
                ElseIf active_adapter_mode = AdapterModes.electrometer Then
                    If menuPage <> menuPages.electrometer Then
                        SetMenuPage(menuPages.electrometer)
                        SetAuxMenuPage(auxmenuPages.electrometer)
                        SetVoltMenuPage(voltmenuPages.volts)
                    End If
                ElseIf active_adapter_mode = AdapterModes.low_current_psu Then
                    If menuPage <> menuPages.psu_3a_load Then SetMenuPage(menuPages.psu_3a_load)
                    SetAuxMenuPage(auxmenuPages.psu_3a_load)
                    panelAux.Visible = True
                    adapter_update_psu_load_display()
                ElseIf active_adapter_mode = AdapterModes.high_current_psu Then
                    If menuPage <> menuPages.psu_60a_load Then SetMenuPage(menuPages.psu_60a_load)
                    SetAuxMenuPage(auxmenuPages.psu_60a_load)
                    panelAux.Visible = True
                    adapter_update_psu_load_display()
                ElseIf active_adapter_mode = AdapterModes.enviro_temp Or active_adapter_mode = AdapterModes.enviro_humidity Then
                    'env
                    If menuPage <> menuPages.enviro_temp And menuPage <> menuPages.enviro_humidity Then
                        ' Either environmental page is kept as it is; any other page falls back to
                        ' enviro_temp.
                        SetMenuPage(menuPages.enviro_temp)
                    End If
                End If
            Else
                ' display remote mode if active
                If menuPage <> menuPages.remote Then
                    ' In remote mode the remote page replaces all mode pages until remoteMode
                    ' clears.
                    SetMenuPage(menuPages.remote)
                End If
            End If

            ' The remote label tracks remoteMode on every refresh.
            LabelRemote.Visible = calibrator.remoteMode

        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("A problem occurred while updating the display", 1.0, True, False)
        End Try
    End Sub

#End Region

#Region "Key Actions"

#End Region

    ''' <summary>
    ''' Highlights exactly one of aux buttons 0 to 14 in yellow, which HandleSerialInputEvent later
    ''' reads as the current selection. An index outside that range leaves every button white, and
    ''' auxmenuButtons must hold at least 15 entries.
    ''' </summary>
    Private Sub set_aux_button_highlight(ByVal selected_index As Integer)
        Dim j As Integer

        For j = 0 To 14
            If j = selected_index Then
                auxmenuButtons(j).ForeColor = Color.Yellow
            Else
                auxmenuButtons(j).ForeColor = Color.White
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same scheme for volt buttons 0 to 5.
    ''' </summary>
    Private Sub set_volt_button_highlight(ByVal selected_index As Integer)
        Dim j As Integer

        For j = 0 To 5
            If j = selected_index Then
                voltmenuButtons(j).ForeColor = Color.Yellow
            Else
                voltmenuButtons(j).ForeColor = Color.White
            End If
        Next
    End Sub

    ''' <summary>
    ''' The stored delegate is invoked unconditionally by FormAdapters_Closed, so it has to be set
    ''' before the form closes.
    ''' </summary>
    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        runonclose_Renamed = runme
    End Sub

    ''' <summary>
    ''' Matches HandleSerialInputEvent's signature so that it can be re-invoked on the UI thread.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)

    ''' <summary>
    ''' Serial events are marshalled onto the UI thread and dropped once adapter_mode_exit has
    ''' stopped serial processing. Typed digits fill the manual CJ value, and Enter sets it, the PSU
    ''' load current or the electrometer test voltage. The knob steps the highlighted aux button.
    ''' </summary>
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        ' Invoke is synchronous, so the serial thread waits until the event has been handled.
        If Me.InvokeRequired Then
            Me.Invoke(New SerialCommandCallback(AddressOf HandleSerialInputEvent), New Object() {e})
        ElseIf listenToSerialInput Then
            Try
                ' A Nothing event is treated the same as an Update and just redraws.
                If e Is Nothing OrElse e.type = SerialInputEventArgs.EventType.Update Then
                    UpdateNumberDisplay()
                ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
                    ' Keypad digits only have an effect on the CJ page, where they are shown as
                    ' the manual CJ value.
                    If menuPage = menuPages.tc_cjc Then LabelMCJ.Text = CStr(e.value)
                ElseIf e.type = SerialInputEventArgs.EventType.Value Then
                    ' The DC and AC keys send "0Hz" and "60Hz", which no page here takes.
                    Dim v As String = CStr(e.value)
                    ' On the CJ page, Enter always commits through MenuButton(3), whatever value
                    ' came with it.
                    If menuPage = menuPages.tc_cjc Then
                        MenuButton(3)
                    ElseIf v = "" Or v.EndsWith("Hz") Then
                    ElseIf menuPage = menuPages.psu_3a_load Or menuPage = menuPages.psu_60a_load Then
                        adapter_set_psu_load_current(v)
                    ElseIf menuPage = menuPages.electrometer Then
                        ' Val takes the leading number, so "250V" gives 250, index 2. Any value
                        ' not in the list is ignored.
                        Dim i As Integer = Array.IndexOf(New Double() {50, 100, 250, 500, 1000}, Val(v))
                        If i >= 0 Then MenuVoltButton(i)
                    End If
                ElseIf e.type = SerialInputEventArgs.EventType.Menu AndAlso CInt(e.value) < 5 Then
                    ' Menu keys 0 to 4 are forwarded to MenuButton, and Fix drops any fraction.
                    MenuButton(Fix(e.value))
                ElseIf (e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust) And panelAux.Visible Then
                    ' The current index is the yellow aux button, and the event value is added as
                    ' a step, e.g. 3 + 1 selects 4. With no yellow button, FindIndex returns −1,
                    ' so a step of +1 selects 0. The target must be within bounds and visible.
                    Dim i As Integer = Array.FindIndex(auxmenuButtons, Function(b) b.ForeColor = Color.Yellow) + CInt(e.value)
                    If i >= 0 AndAlso i < auxmenuButtons.Length AndAlso auxmenuButtons(i).Visible Then MenuAuxButton(i)
                ElseIf e.type = SerialInputEventArgs.EventType.OutputOn Then
                    ' getStatus runs before the redraw so that OUTPUT ON reflects the calibrator's
                    ' actual state.
                    calibrator.turn_output_on(False)
                    calibrator.getStatus()
                    UpdateNumberDisplay()
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub turn_off_calibrator_output()
        ' Switches off with the message variant only when the output is on, then refreshes the
        ' status flags.
        If calibrator.stateOutputOn Then calibrator.turn_output_off_message() : calibrator.getStatus()
    End Sub

    ''' <summary>
    ''' The timer is stopped before it is disposed, and the serial handler is removed so that no
    ''' later event reaches the closed form. DoEvents flushes pending messages before the callback
    ''' runs.
    ''' </summary>
    Private Sub FormAdapters_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        ReadingTimer.Enabled = False
        ReadingTimer.Dispose()
        RemoveHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
        Application.DoEvents()
        runonclose_Renamed()
    End Sub

    ''' <summary>
    ''' Runs one sample cycle: read, refresh status, redraw, then process the reading by mode.
    ''' </summary>
    Private Sub ReadingTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadingTimer.Tick

        ' Ticks are skipped while the manual CJ or key-entry panels are open, and after
        ' adapter_mode_exit has cleared listenToSerialInput.
        If listenToSerialInput And PanelMCJ.Visible = False And PanelKeyInput.Visible = False Then

            ' show busy transaction icon
            LabelSample.Visible = True
            Application.DoEvents()

            ' get next reading from calibrator unit RDSTR or read_calibrator command
            If active_adapter_mode = AdapterModes.tc_measure Then
                ' Thermocouple mode queries with "READ?", while every other mode uses "v".
                adapterReading = calibrator.read_calibrator("READ?")
            Else
                adapterReading = calibrator.read_calibrator("v")
            End If

            ' update output status to catch display update issues
            calibrator.getStatus()

            ' update display
            UpdateNumberDisplay()

            ' divert behaviour based on mode
            If active_adapter_mode = AdapterModes.electrometer Or active_adapter_mode = AdapterModes.picoamp_measure Then
                ' Both the pA and the high-ohms modes go through the same hires processor.
                adapter_pa_hires_process_reading(adapterReading)

            ElseIf active_adapter_mode = AdapterModes.tc_measure Then
                adapter_tc_process_reading(adapterReading)
            Else
                ' process result
                adapter_process_reading(adapterReading)
            End If

            ' show idle state icon
            LabelSample.Visible = False
            Application.DoEvents()
        End If
    End Sub

#Region "Memory Monitoring"

    ''' <summary>
    ''' Waits for finalizers, collects, and then measures with a forced collection; dividing by 1000
    ''' makes "kb" thousands of bytes, e.g. 2,048,000 bytes shows as 2048.000kb. The first call
    ''' records the baseline, since 0 means unset, and the peak only ever rises. INC is shown
    ''' without decimals.
    ''' </summary>
    Public Sub MonitorMemory()
        Try
            GC.WaitForPendingFinalizers()
            GC.Collect()
            CurrrentMemorySize = GC.GetTotalMemory(True) / 1000
            If InitialMemorySize = 0 Then InitialMemorySize = CurrrentMemorySize
            If CurrrentMemorySize > PeakMemorySize Then PeakMemorySize = CurrrentMemorySize
            LabelMemInfo1.Text = " INI=" + Format(InitialMemorySize, "####0.000") + "kb" + vbCr
            LabelMemInfo1.Text += " SYS=" + Format(CurrrentMemorySize, "####0.000") + "kb" + vbCr
            LabelMemInfo1.Text += " PK=" + Format(PeakMemorySize, "####0.000") + "kb" + vbCr
            LabelMemInfo1.Text += " INC=" + Format(CurrrentMemorySize - InitialMemorySize, "####0") + "kb"
            Application.DoEvents()
        Catch ex As Exception
            ' On any failure all four lines show ERROR instead of partial values.
            LabelMemInfo1.Text = " INI=ERROR" + vbCr
            LabelMemInfo1.Text += " SYS=ERROR" + vbCr
            LabelMemInfo1.Text += " PK=ERROR" + vbCr
            LabelMemInfo1.Text += " INC=ERROR"
        End Try
    End Sub

#End Region



End Class
