' Turns raw adapter reading strings from the calibrator into formatted values on the form's main
' and auxiliary labels, and routes the five soft-key presses according to the current menu page.
' MenuButton sends calibrator commands or switches the page, mode or range, and the reading
' handlers parse each incoming string and finish by calling UpdateNumberDisplay. Thermocouple,
' general adapter and picoamp/electrometer readings each have their own handler. The
' picoamp/electrometer code shares form state: pa_hires_range, the scale factor, units, number
' style, the three-sample filter and the per-range null/infinity offsets.
' adapter_pa_hires_set_range must set that state before adapter_pa_hires_process_reading can scale
' counts correctly, and the null/infinity offsets are measured with ReadingTimer stopped so timed
' readings cannot interleave with the averaging loop.
Partial Public Class FormAdapterMeasure

    Inherits System.Windows.Forms.Form

#Region "    Metering Varaibles"

#End Region

#Region "    Menu Button Presses"

    ''' <summary>
    ''' Dispatches a soft-key index (0 to 4) by menu page and always returns True. The enviro branch
    ''' tests active_adapter_mode rather than menuPage, so it is only reached when none of the
    ''' earlier menuPage branches matched.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean
        If menuPage = menuPages.tc_measure Then
            If button = 0 Then
                calibrator.send_thermocouple_cj_command(True, 0)
                ' Requests auto cold junction and, if the calibrator's auto-CJ flag is still false
                ' afterwards, sends the same request once more.
                If Not calibrator.thermocouple_auto_cj Then calibrator.send_thermocouple_cj_command(True, 0)

            ElseIf button = 1 Then
                ' The timer is held off while the page and panel change, so a reading cannot
                ' update labels mid-switch.
                ReadingTimer.Enabled = False
                SetMenuPage(menuPages.tc_cjc)
                Me.PanelMCJ.Visible = True
                ' The manual CJ entry panel shows whichever unit the thermocouple measurement
                ' currently uses.
                If calibrator.TC_Mode = calibrator.TCMode.DEG_F Then
                    Me.LabelCJUnits.Text = "°F"
                Else
                    Me.LabelCJUnits.Text = "°C"
                End If
                ReadingTimer.Enabled = True

            ElseIf button = 2 Then
                ReadingTimer.Enabled = False
                ' Toggles between °C and °F; any mode other than DEG_C is treated as °F and
                ' switched back to °C.
                If calibrator.TC_Mode = calibrator.TCMode.DEG_C Then
                    calibrator.send_tcmeasure_units_command(calibrator.TCMode.DEG_F)
                Else
                    calibrator.send_tcmeasure_units_command(calibrator.TCMode.DEG_C)
                End If
                ReadingTimer.Enabled = True

            ElseIf button = 3 Then
                adapter_mode_exit(12)

            ElseIf button = 4 Then
                adapter_mode_exit(63)
            End If
        ElseIf menuPage = menuPages.tc_cjc Then
            If button = 3 Then
                Try
                    Dim tempReading As Double
                    ' A non-numeric entry throws here and the empty Catch swallows it, so the CJ
                    ' page simply stays open.
                    tempReading = Double.Parse(LabelMCJ.Text)
                    If Thermocouple.isCJTemperatureValid(tempReading) Then
                        ' Only a value that passes isCJTemperatureValid is sent as a manual CJ
                        ' (False means not auto), and only then does the page return to
                        ' measurement.
                        calibrator.send_thermocouple_cj_command(False, tempReading)
                        Me.PanelMCJ.Visible = False
                        SetMenuPage(menuPages.tc_measure)
                        UpdateNumberDisplay()
                        Exit Try
                    Else
                        FormMessage.ShowMessage(File_io.translate("Invalid Cold Junction Temperature"))
                    End If
                Catch
                End Try
            ElseIf button = 4 Then
                Me.PanelMCJ.Visible = False
                SetMenuPage(menuPages.tc_measure)
            End If

        ElseIf menuPage = menuPages.picoamp_measure Or menuPage = menuPages.electrometer Then

            If button = 0 Then
                adapter_set_auto_mode()
            ElseIf button = 1 Then
                adapter_set_filter_mode()
            ElseIf button = 2 Then
                ' The timer is stopped here and restarted by adapter_pa_hires_set_null_infinity
                ' once the offsets have been measured.
                ReadingTimer.Enabled = False
                adapter_pa_hires_set_null_infinity()
            ElseIf button = 3 Then
                ' Button 3 swaps between picoamp and electrometer modes and re-initialises the
                ' adapter for the new mode.
                If menuPage = menuPages.picoamp_measure Then
                    active_adapter_mode = CalibratorLimits.AdapterModes.electrometer
                Else
                    active_adapter_mode = CalibratorLimits.AdapterModes.picoamp_measure
                End If
                adapter_mode_initialise()
                UpdateNumberDisplay()
            ElseIf button = 4 Then
                adapter_mode_exit(63)
            End If

        ElseIf menuPage = menuPages.psu_3a_load Or menuPage = menuPages.psu_60a_load Then

            If button = 0 Then
                calibrator.turn_output_on(True)
                UpdateNumberDisplay()
            ElseIf button = 1 Then
                turn_off_calibrator_output()
                UpdateNumberDisplay()
            ElseIf button = 3 Then
                adapter_psu_output_r_test()
            ElseIf button = 4 Then
                adapter_mode_exit(63)
            End If

        ElseIf active_adapter_mode = CalibratorLimits.AdapterModes.enviro_temp Or _
          active_adapter_mode = CalibratorLimits.AdapterModes.enviro_humidity Then

            If button = 0 Then
                ' Selecting temperature or humidity both changes the mode used to scale readings
                ' and sends the matching channel command, so the next reading is divided
                ' correctly.
                active_adapter_mode = CalibratorLimits.AdapterModes.enviro_temp
                calibrator.send_command("p2")
                UpdateNumberDisplay()
            ElseIf button = 1 Then
                active_adapter_mode = CalibratorLimits.AdapterModes.enviro_humidity
                calibrator.send_command("p1")
                UpdateNumberDisplay()
            ElseIf button = 4 Then
                adapter_mode_exit(63)
            End If
        ElseIf menuPage = menuPages.remote Then
            If button = 4 Then
                ' Leaving remote mode is the only action on the remote page.
                calibrator.remoteMode = False
                UpdateNumberDisplay()
            End If
        End If
        Return True
    End Function

#End Region

#Region "    Metering Function"

    ''' <summary>
    ''' Parses one general adapter reading, scales it for the active mode and writes it to the main
    ''' or auxiliary digits. Any exception is swallowed, leaving the labels unchanged.
    ''' </summary>
    Public Sub adapter_process_reading(ByVal reading_string As String)

        Dim reading_divider As Double = 1
        Dim reading_multiplier As Double = 1

        Try
            adapterReading = reading_string

            ' Strips leading CR/LF one character at a time so that Val sees the number first.
            Do While adapterReading.StartsWith(vbCr) Or adapterReading.StartsWith(vbLf)
                adapterReading = Mid(adapterReading, 2, Len(adapterReading))
            Loop

            ' Val reads only the leading numeric part, so text such as "over range" after the
            ' number does not raise an error here.
            adapterValue = Val(adapterReading)

            ' Thermocouple temperatures keep their sign. Other readings are shown as a magnitude,
            ' as in GetAdapterReading.
            If CalibratorLimits.isTCMeasureRange(calibrator.Range) Then
                AdapterNumberFormat = "###0.00"

                ' Negative values already get a minus sign from Format; a "+" is prefixed only for
                ' zero and positive values. For example, 23.456 becomes "+23.46".
                If adapterValue >= 0 Then
                    AdapterNumberFormat = "+" & AdapterNumberFormat
                End If
                If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                    AdapterUnits = "°C"
                Else
                    AdapterUnits = "°F"
                End If
            Else
                ' Magnitude is taken before scaling, so every non-thermocouple mode shows an
                ' unsigned value.
                adapterValue = Math.Abs(adapterValue)
                Select Case active_adapter_mode

                    Case CalibratorLimits.AdapterModes.picoamp_measure

                        ' The picoamp sub-range only picks the decimal places and unit; no divider
                        ' is applied, so the raw value is shown as received. An adapterRange
                        ' outside 0 to 4 keeps the previous format and units.
                        Select Case calibrator.adapterRange
                            Case 0
                                AdapterNumberFormat = "###0.0000"
                                AdapterUnits = "nA"
                            Case 1
                                AdapterNumberFormat = "###0.000"
                                AdapterUnits = "nA"
                            Case 2
                                AdapterNumberFormat = "###0.00000"
                                AdapterUnits = "uA"
                            Case 3
                                AdapterNumberFormat = "###0.0000"
                                AdapterUnits = "uA"
                            Case 4
                                AdapterNumberFormat = "###0.000"
                                AdapterUnits = "uA"
                        End Select

                    Case CalibratorLimits.AdapterModes.electrometer
                        AdapterNumberFormat = "###0.000"
                        AdapterUnits = "Ω"

                    Case CalibratorLimits.AdapterModes.enviro_temp
                        ' Raw counts are divided down to engineering units; for example, 4320000 /
                        ' 216000 = 20.0°C.
                        reading_divider = 216000
                        AdapterNumberFormat = "#0.0"
                        AdapterUnits = "°C"

                    Case CalibratorLimits.AdapterModes.enviro_humidity
                        ' For example, 2500000 / 50000 = 50.0%RH.
                        reading_divider = 50000
                        AdapterNumberFormat = "#0.0"
                        AdapterUnits = "%RH"

                    Case CalibratorLimits.AdapterModes.low_current_psu
                        AdapterNumberFormat = "#0.000"
                        AdapterUnits = "V"
                        ' For example, a raw value of 1000000 gives 1000000 / 1000000 × 6.3 =
                        ' 6.300V.
                        reading_divider = 1000000
                        reading_multiplier = 6.3

                    Case CalibratorLimits.AdapterModes.high_current_psu
                        AdapterNumberFormat = "##0.00"
                        AdapterUnits = "V"
                        ' For example, 1234567 / 100000 = 12.34567, which is shown as 12.35V.
                        reading_divider = 100000
                        reading_multiplier = 1

                    Case Else
                        ' Unlisted modes keep the previous AdapterUnits, because only the format
                        ' is reset here.
                        AdapterNumberFormat = "###0.00"

                End Select
            End If

            ' With the default divider and multiplier of 1, the value passes through unchanged.
            adapterValue = adapterValue / reading_divider

            If Not reading_multiplier = 1 Then
                adapterValue = adapterValue * reading_multiplier
            End If

            ' The over-range test uses the raw text, not the parsed value, so a numeric prefix
            ' before "over range" is never displayed.
            If InStr(LCase(adapterReading), "over range") = 0 Then

                ' PSU modes show the voltage on the auxiliary digits and leave the main digits to
                ' other code.
                If active_adapter_mode = CalibratorLimits.AdapterModes.low_current_psu _
                  Or active_adapter_mode = CalibratorLimits.AdapterModes.high_current_psu Then

                    Me.labelAuxDigits.Text = Format(adapterValue, AdapterNumberFormat) & AdapterUnits
                    Me.labelAuxDigits.Visible = True

                ElseIf active_adapter_mode = CalibratorLimits.AdapterModes.enviro_temp _
                  Or active_adapter_mode = CalibratorLimits.AdapterModes.enviro_humidity Then

                    If active_adapter_mode = CalibratorLimits.AdapterModes.enviro_temp Then
                        ' A minimum of zero is treated as not yet set, so the first reading seeds
                        ' it; the maximum relies on its starting value.
                        If temp_min = 0 Or adapterValue < temp_min Then temp_min = adapterValue
                        If adapterValue > temp_max Then temp_max = adapterValue
                        Me.label_min.Text = Format(temp_min, AdapterNumberFormat) & AdapterUnits
                        Me.label_max.Text = Format(temp_max, AdapterNumberFormat) & AdapterUnits

                    Else
                        If hum_min = 0 Or adapterValue < hum_min Then hum_min = adapterValue
                        If adapterValue > hum_max Then hum_max = adapterValue
                        Me.label_min.Text = Format(hum_min, AdapterNumberFormat) & AdapterUnits
                        Me.label_max.Text = Format(hum_max, AdapterNumberFormat) & AdapterUnits

                    End If

                    Me.labelAuxDigits.Visible = False
                    Me.LabelMainDigits.Text = Format(adapterValue, AdapterNumberFormat) & AdapterUnits

                Else
                    Me.labelAuxDigits.Visible = False
                    Me.LabelMainDigits.Text = Format(adapterValue, AdapterNumberFormat) & AdapterUnits

                End If

            Else
                If active_adapter_mode = CalibratorLimits.AdapterModes.low_current_psu _
                    Or active_adapter_mode = CalibratorLimits.AdapterModes.high_current_psu Then

                    Me.labelAuxDigits.Text = File_io.translate("Over Range")
                    Me.labelAuxDigits.Visible = True

                Else
                    Me.LabelMainDigits.Text = File_io.translate("Over Range")
                    Me.labelAuxDigits.Visible = False

                End If
            End If

            ' Redraws the display after every reading, including over-range ones.
            UpdateNumberDisplay()

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "    TC Measureing Functions"

    ''' <summary>
    ''' Handles thermocouple readings of the form "measurement,cold-junction", each ending in a
    ''' separator and a unit letter. For example, "123.4 C,23.1 C" shows "123.4°C" with a CJ of
    ''' "23.1°C".
    ''' </summary>
    Public Sub adapter_tc_process_reading(ByVal reading_string As String)

        Try
            adapterReading = reading_string
            'Removes Line feeds and carriage returns
            Do While adapterReading.StartsWith(vbCr) Or adapterReading.StartsWith(vbLf)
                adapterReading = Mid(adapterReading, 2, Len(adapterReading))
            Loop
            'Finds the comma to seperate the measurement from the CJ temp
            If InStr(adapterReading, ",") > 0 Then
                ' Everything after the first comma is the CJ part.
                CJReading = Mid(adapterReading, InStr(adapterReading, ",") + 1, Len(adapterReading))
                If InStr(CJReading, "OVER") = 0 Then
                    ' Drops the last two characters and re-appends the final unit letter after a
                    ' degree sign; text containing "OVER" is left as sent.
                    CJReading = Strings.Left(CJReading, Len(CJReading) - 2) & "°" & Strings.Right(CJReading, 1)
                End If
                adapterReading = Trim(NumConv.Left(adapterReading, InStr(adapterReading, ",") - 1))
                If InStr(adapterReading, "OVER") = 0 Then
                    adapterReading = Strings.Left(adapterReading, Len(adapterReading) - 2) & "°" & Strings.Right(adapterReading, 1)
                End If
            Else
                ' A reading without a comma keeps the previous label texts, so the display holds
                ' its last values.
                adapterReading = Me.LabelMainDigits.Text
                CJReading = Me.labelAuxDigits.Text
            End If

            Me.LabelMainDigits.Text = adapterReading
            Me.labelAuxDigits.Text = CJReading

            If calibrator.thermocouple_auto_cj Then
                ' Each header is compared before it is assigned, so the label is written only when
                ' the CJ mode actually changes.
                If Not Me.label_max_header.Text = File_io.translate("Auto CJ") Then Me.label_max_header.Text = File_io.translate("Auto CJ")
            Else
                If Not Me.label_max_header.Text = File_io.translate("Manual CJ") Then Me.label_max_header.Text = File_io.translate("Manual CJ")
            End If
            If Not Me.label_min.Text = "TYPE " & calibrator.thermocouple_type Then Me.label_min.Text = "TYPE " & calibrator.thermocouple_type
            ' The CJ value is shown both in the auxiliary digits and in the max field, under the
            ' CJ-mode header.
            Me.label_max.Text = CJReading

            UpdateNumberDisplay()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "    PA HiRes  Functions"

    ''' <summary>
    ''' Builds the five range button captions. In electrometer mode each caption is the resistance
    ''' pa_hires_volts gives at one tenth of that range's full-scale current; in picoamp mode the
    ''' captions are the current ranges themselves.
    ''' </summary>
    Private Sub adapter_pa_hires_calc_range()
        Try
            Dim range_number As String = "", range_ohms_string As String
            Dim pa_hires_min_ohms, range_ohms As Single
            If menuPage = menuPages.electrometer Then
                For metering_range = 0 To 4
                    If pa_hires_volts > 0 Then
                        Select Case metering_range
                            Case 0 : range_number = "100uA"
                            Case 1 : range_number = "10uA"
                            Case 2 : range_number = "1uA"
                            Case 3 : range_number = "100nA"
                            Case 4 : range_number = "10nA"
                        End Select
                        ' For example, with 10 V and 100uA taken as 1e-4 A, range_ohms is 100000
                        ' and the caption value (at 1e-5 A) is 1000000.
                        range_ohms = pa_hires_volts / NumConv.Convert_To_Base(range_number)
                        range_ohms_string = Format(NumConv.convert_to_scaled_number(range_ohms), "#####0") & Settings.convert_to_scaled_number_units & "Ω"
                        pa_hires_min_ohms = pa_hires_volts / (NumConv.Convert_To_Base(range_number) / 10)
                        range_ohms_string = range_ohms_string & " to " & Format(NumConv.convert_to_scaled_number(pa_hires_min_ohms), "#####0") & _
                          Settings.convert_to_scaled_number_units & "Ω"
                        ' The "x to y" strings are stored per range index, while the button shows
                        ' only the second value.
                        pa_hires_ohms_range_string_array(metering_range) = range_ohms_string
                        Me.pa_hires_range_button_caption(metering_range) = Format(NumConv.convert_to_scaled_number(pa_hires_min_ohms), "#####0") & Settings.convert_to_scaled_number_units & _
                            "Ω"
                    Else
                        ' With zero or negative volts no resistance can be computed, so every
                        ' button reads "No Volts".
                        Me.pa_hires_range_button_caption(metering_range) = File_io.translate("No Volts")
                    End If
                Next
                SetAuxMenuPage(auxmenuPages.electrometer)
            Else
                Me.pa_hires_range_button_caption(0) = "100uA"
                Me.pa_hires_range_button_caption(1) = "10uA"
                Me.pa_hires_range_button_caption(2) = "1uA"
                Me.pa_hires_range_button_caption(3) = "100nA"
                Me.pa_hires_range_button_caption(4) = "10nA"
                SetAuxMenuPage(auxmenuPages.picoamp_measure)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Selects picoamp/electrometer range 0 to 4, sends its command, and sets the scale factor,
    ''' units and format that adapter_pa_hires_process_reading uses. Full scale is 10,000,000 counts
    ''' equal to scale_factor units.
    ''' </summary>
    Private Sub adapter_pa_hires_set_range(ByVal range_number As Integer)
        Try
            Dim pa_hires_command As String = ""
            ' A manual range change while auto-range is on presses soft key 0. During auto-ranging
            ' the in-progress flag skips this step.
            If Not Me.pa_hires_auto_range_in_progress Then
                If Me.pa_hires_auto_range_active Then
                    MenuButton(0)
                End If
            End If
            Select Case range_number
                ' Range indices run from largest (100uA) to smallest (10nA); auto-ranging relies
                ' on that order.
                Case 0 : pa_hires_command = "p1" : pa_hires_scale_factor = 100 : pa_hires_units = "uA" : pa_hires_number_style = "#0.000" : pa_hires_range = 0
                Case 1 : pa_hires_command = "p2" : pa_hires_scale_factor = 10 : pa_hires_units = "uA" : pa_hires_number_style = "##0.0000" : pa_hires_range = 1
                Case 2 : pa_hires_command = "p4" : pa_hires_scale_factor = 1 : pa_hires_units = "uA" : pa_hires_number_style = "##0.00000" : pa_hires_range = 2
                Case 3 : pa_hires_command = "p8" : pa_hires_scale_factor = 100 : pa_hires_units = "nA" : pa_hires_number_style = "##0.000" : pa_hires_range = 3
                Case 4 : pa_hires_command = "p16" : pa_hires_scale_factor = 10 : pa_hires_units = "nA" : pa_hires_number_style = "##0.0000" : pa_hires_range = 4
            End Select
            calibrator.send_command(pa_hires_command)
            ' Captions are rebuilt after the range fields are set, so they match the new range.
            adapter_pa_hires_calc_range()
            ' The null/infinity indicator shows only when the newly selected range has a stored
            ' offset.
            If pa_hires_inf_null_array(pa_hires_range) <> 0 Then
                label_null_inf.Visible = True
            Else
                label_null_inf.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Converts a numeric count to current (picoamp) or resistance (electrometer) with optional
    ''' filtering, null subtraction and auto-ranging. Non-numeric strings are ignored, and an
    ''' exception shows "ERROR".
    ''' </summary>
    Private Sub adapter_pa_hires_process_reading(ByVal reading_string As String)
        Try
            If IsNumeric(reading_string) Then
                Me.adapterReading = reading_string
                adapterValue = CDbl(adapterReading)

                ' Truncates to a multiple of 100 counts; for example, 1234567 becomes 1234500.
                adapterValue = Int(adapterValue / 100)
                adapterValue = adapterValue * 100

                ' The three-sample history is shifted on every reading, even with the filter off,
                ' so turning the filter on averages recent values straight away.
                pa_hires_filter(3) = pa_hires_filter(2)
                pa_hires_filter(2) = pa_hires_filter(1)
                pa_hires_filter(1) = adapterValue
                Dim filterSum As Double = (pa_hires_filter(1) + pa_hires_filter(2) + pa_hires_filter(3)) / 3
                If Me.pa_hires_filter_active Then
                    adapterValue = filterSum
                End If
                ' Subtracts the offset stored for the current range by
                ' adapter_pa_hires_measure_range_inf_null.
                adapterValue = adapterValue - pa_hires_inf_null_array(pa_hires_range)

                If Me.pa_hires_auto_range_active Then
                    'check if need to change range
                    If Math.Abs(adapterValue) >= 10000000 Then
                        If pa_hires_range > 0 Then
                            pa_hires_range -= 1
                        End If
                    ElseIf Math.Abs(adapterValue) <= 800000 Then
                        If pa_hires_range < 4 Then
                            pa_hires_range += 1
                        End If
                    End If
                    ' The flag is raised around the aux-button call so that
                    ' adapter_pa_hires_set_range does not press soft key 0 during auto-ranging.
                    Me.pa_hires_auto_range_in_progress = True
                    MenuAuxButton(pa_hires_range)
                    Me.pa_hires_auto_range_in_progress = False
                End If
                If menuPage = menuPages.picoamp_measure Then
                    ' Allows 0.1% over full scale before showing "Over Range"; Exit Sub skips the
                    ' auxiliary update.
                    If Math.Abs(adapterValue) >= 10010000 Then
                        Me.LabelMainDigits.Text = File_io.translate("Over Range")
                        Exit Sub
                    Else
                        ' For example, on range 1 (scale 10 uA), 5,000,000 counts gives 0.5 × 10 =
                        ' 5.0000uA.
                        adapterValue = (adapterValue / 10000000) * pa_hires_scale_factor
                        Me.LabelMainDigits.Text = Format(adapterValue, Me.pa_hires_number_style) & Me.pa_hires_units
                    End If
                Else
                    Dim pa_hires_resistance As Double
                    adapterValue = Math.Abs(adapterValue)

                    ' Very few counts show "Over Range" and counts at or above 10,500,000 show
                    ' "Under Range". adapter_pa_hires_calc_display_current runs first in every
                    ' branch, so adapterValue is already in range units when resistance is
                    ' calculated.
                    If adapterValue < 8000 Then
                        adapter_pa_hires_calc_display_current()
                        Me.LabelMainDigits.Text = File_io.translate("Over Range")
                    ElseIf adapterValue >= 10500000 Then
                        adapter_pa_hires_calc_display_current()
                        Me.LabelMainDigits.Text = File_io.translate("Under Range")
                    Else
                        adapter_pa_hires_calc_display_current()
                        If NumConv.Convert_To_Base(adapterValue & pa_hires_units) <> 0 Then
                            ' Resistance is pa_hires_volts divided by the current in base units; a
                            ' zero current gives 0 instead of dividing by zero.
                            pa_hires_resistance = pa_hires_volts / NumConv.Convert_To_Base(adapterValue & pa_hires_units)
                        Else
                            pa_hires_resistance = 0
                        End If
                        Me.LabelMainDigits.Text = Format(NumConv.convert_to_scaled_number(pa_hires_resistance), "###0.0000") & _
                            Settings.convert_to_scaled_number_units & "Ω"
                    End If
                End If
            End If
        Catch ex As Exception
            Me.LabelMainDigits.Text = "ERROR"
        End Try
    End Sub

    ''' <summary>
    ''' Measures null/infinity offsets with the reading timer stopped: only the current range when
    ''' auto-range is off, otherwise every range 0 to 4 in turn. Selecting each range leaves the
    ''' last one active.
    ''' </summary>
    Private Sub adapter_pa_hires_set_null_infinity()
        Try
            Me.ReadingTimer.Enabled = False
            Me.label_test_data.Text = ""

            If Not Me.pa_hires_auto_range_active Then
                adapter_pa_hires_measure_range_inf_null(pa_hires_range, False)
            Else
                For pa_hires_temp = 0 To 4
                    adapter_pa_hires_measure_range_inf_null(pa_hires_temp, True)
                Next
            End If
            ' Resets soft key 2's text colour once measuring has finished.
            menuButtons(2).ForeColor = Color.White

            Me.ReadingTimer.Enabled = True

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Averages five "v" readings on one range and stores the result as that range's offset. When
    ''' select_range is True the range is selected first under the in-progress flag.
    ''' </summary>
    Private Sub adapter_pa_hires_measure_range_inf_null(ByVal range_index As Integer, ByVal select_range As Boolean)
        Try
            Dim value1, value2 As Double
            value1 = 0 : value2 = 0
            Me.pa_hires_auto_range_in_progress = True
            If select_range Then
                MenuAuxButton(range_index)
            End If
            Me.pa_hires_auto_range_in_progress = False
            If active_adapter_mode = CalibratorLimits.AdapterModes.electrometer Then
                Me.Labelmode.Text = File_io.translate("Set Infinity") & " : " & Me.auxmenuButtons(range_index).Text & " " & File_io.translate("Range")
            Else
                Me.Labelmode.Text = File_io.translate("Set Null") & " : " & Me.auxmenuButtons(range_index).Text & " " & File_io.translate("Range")
            End If
            Me.Labelmode.Visible = True
            ' Lets the form repaint the mode label before the blocking reads begin.
            Application.DoEvents()
            Application.DoEvents()

            For i = 1 To 5

                ' The first read starts the sum and later reads add to it, so value2 ends as the
                ' total of five readings.
                If i = 1 Then
                    value1 = calibrator.read_calibrator("v")
                    value2 = value1
                    Me.LabelAValue.Text = value1
                Else
                    value1 = calibrator.read_calibrator("v")
                    value2 += value1
                    Me.LabelAValue.Text = value1
                End If

                ' Toggles the label colour on each read to make it blink while measuring.
                If Me.Labelmode.ForeColor = Color.White Then
                    Me.Labelmode.ForeColor = Color.DarkGray
                Else
                    Me.Labelmode.ForeColor = Color.White
                End If

                Me.Labelmode.Refresh()
                Application.DoEvents()
            Next

            value1 = value2 / 5
            ' Appends each range's result as a line of label_test_data, which
            ' adapter_pa_hires_set_null_infinity clears at the start.
            label_test_data.Text = label_test_data.Text & Me.auxmenuButtons(range_index).Text & " = " & value1 & vbCr
            pa_hires_inf_null_array(range_index) = value1
            Me.Labelmode.ForeColor = Color.White
            Me.Labelmode.Visible = False
            menuButtons(2).ForeColor = Color.White

            ' The indicator reflects the active range's offset, which may differ from the range
            ' just measured.
            If pa_hires_inf_null_array(pa_hires_range) <> 0 Then
                label_null_inf.Visible = True
            Else
                label_null_inf.Visible = False
            End If

        Catch ex As Exception
            LabelOutputEvent.Text = "ERROR : adapter_pa_hires_measure_range_inf_null"
            LabelOutputEvent.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Converts adapterValue from counts to range units in place, then shows the current in amps on
    ''' the auxiliary digits. Callers rely on adapterValue being rescaled here.
    ''' </summary>
    Private Sub adapter_pa_hires_calc_display_current()
        Try
            adapterValue = (adapterValue / 10000000) * pa_hires_scale_factor
            Dim current_in_amps As Double = NumConv.Convert_To_Base(adapterValue & pa_hires_units)
            ' Checks the main label as it stood before this reading's text is written, so "---"
            ' follows a previous over- or under-range display.
            If InStr(LCase(Me.LabelMainDigits.Text), "range") = 0 Then
                Me.labelAuxDigits.Text = Format(NumConv.convert_to_scaled_number(current_in_amps), "###0.000") & _
                  Settings.convert_to_scaled_number_units & "A"
            Else
                Me.labelAuxDigits.Text = "---"
            End If
        Catch ex As Exception
            LabelOutputEvent.Text = "ERROR : adapter_pa_hires_calc_display_current"
            LabelOutputEvent.Visible = True
        End Try
    End Sub

#End Region

End Class
