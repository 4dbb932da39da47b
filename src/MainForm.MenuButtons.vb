' Translates presses of the main soft-key row and the auxiliary button grid into calibrator
' commands, choosing the action from the page currently shown in menuPage or auxmenuPage.
' MenuButton branches first on the page and then on the button index (0 to 4), so the same index
' can mean polarity on one page and a coil size on another. Most handlers change calibrator state
' and then call UpdateNumberDisplay so the screen matches the new state. Leaving a page through
' setup or function select first switches the output off when it is on. MenuAuxButton applies the
' chosen auxiliary caption and then recolours the grid so only the pressed button stands out.
Imports System.Math
Imports System.Xml.XPath
Imports CustomExtensions

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one press of the main menu row; button is the zero-based key index. On the DC, AC
    ''' and most other pages index 3 opens settings and index 4 opens function select. When no
    ''' exception occurs it returns True; an exception from any branch is caught at the end and
    ''' reported with a generic message.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean
        Try
            If menuPage = menuPages.Home Or menuPage = menuPages.AC Then
                ' The And excludes the AC page, so on that page button 0 matches none of the
                ' branches and does nothing.
                If button = 0 And menuPage <> menuPages.AC Then 'dc or ac polarity
                    calibrator.SetPolarity()
                    UpdateNumberDisplay()
                ElseIf button = 1 Then 'range hold
                    ' Toggling is local to the calibrator object; the auto-closing message then
                    ' reports the new state for half a second.
                    calibrator.rangeHold = Not calibrator.rangeHold
                    UpdateNumberDisplay()
                    If calibrator.rangeHold Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Range Hold selected"), 0.5, True, False)
                    Else
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Range Hold cancelled"), 0.5, True, False)
                    End If
                ElseIf button = 2 Then 'gnd
                    ' The visibility of the low-to-ground label serves as the current ground
                    ' state, so a hidden label sends True and a visible one sends False, making
                    ' each press a toggle.
                    If LabelLowGND.Visible = False Then
                        calibrator.send_neg_gnd_command(True)
                    Else
                        calibrator.send_neg_gnd_command(False)
                    End If
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then 'setup and function select
                    ' Output is switched off before leaving the page; getStatus is called after
                    ' the off command so UpdateNumberDisplay draws the refreshed state rather than
                    ' the old one.
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode(False)
                    End If
                End If

            ElseIf menuPage = menuPages.Resistance Then
                ' Buttons 0 to 2 pick the resistance mode; the resistance page has no settings
                ' key, so button 4 is the only way out to function select.
                If button = 0 Then '2 wire resistance
                    calibrator.setOhmsMode(Calibrator.OhmsMode.TwoWire)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then '4 wire resistance
                    calibrator.setOhmsMode(Calibrator.OhmsMode.FourWire)
                    UpdateNumberDisplay()
                ElseIf button = 2 Then 'Simulated Resistance 
                    calibrator.setOhmsMode(Calibrator.OhmsMode.Simulated)
                    UpdateNumberDisplay()
                ElseIf button = 3 Then 'gnd
                    If LabelLowGND.Visible = False Then
                        calibrator.send_neg_gnd_command(True)
                    Else
                        calibrator.send_neg_gnd_command(False)
                    End If
                    UpdateNumberDisplay()
                ElseIf button = 4 Then 'Function Select
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode(False)
                End If

            ElseIf menuPage = menuPages.Capacitance Then
                ' Button 2 has no action on the capacitance page.
                If button = 0 Then
                    calibrator.setCapsMode(Calibrator.CapsMode.Passive)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    calibrator.setCapsMode(Calibrator.CapsMode.Simulated)
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then 'setup and function select
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode(False)
                    End If
                End If

            ElseIf menuPage = menuPages.Inductance Then
                If button = 0 Then 'increment inductance value
                    ' Steps the main digits up by one using the calibrator's own step size for the
                    ' current value.
                    calibrator.incrementDigits(Calibrator.Digits.Main, 1)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then 'decrement inductance value
                    calibrator.incrementDigits(Calibrator.Digits.Main, -1)
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then 'setup and function select
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode(False)
                    End If
                End If

            ElseIf menuPage = menuPages.Thermocouple Then
                If button = 0 Then 'cj on
                    ' Selects automatic cold junction; the temperature argument 0 is passed
                    ' alongside the True flag.
                    calibrator.send_thermocouple_cj_command(True, 0)
                    UpdateNumberDisplay()

                ElseIf button = 1 Then 'set manual cold junction
                    ' Switches to the manual cold junction page and shows its entry panel on top,
                    ' hiding the specification panel until the value is accepted or the user
                    ' escapes.
                    SetMenuPage(menuPages.ManualCJC)
                    PanelMCJ.Visible = True
                    PanelMCJ.BringToFront()
                    Label18.BringToFront()
                    panelSpecification.Visible = False
                ElseIf button = 3 Then 'measure mode
                    ' The range is set before adapterMode is stored and adapter measurement
                    ' starts, so the calibrator is already on the measurement range when that mode
                    ' begins.
                    calibrator.set_range(134) 'tc meas mode
                    UpdateNumberDisplay()
                    calibrator.adapterMode = CalibratorLimits.AdapterModes.tc_measure
                    start_adapter_measure_mode(True)
                ElseIf button = 4 Then 'function select
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    ' Function select is started with True here, whereas most standard pages pass
                    ' False.
                    start_function_select_mode(True)
                End If
            ElseIf menuPage = menuPages.ManualCJC Then
                ' Button 3 accepts the typed value and button 4 abandons it; both return to the
                ' workstation or standard thermocouple page depending on workstationMode.
                If button = 3 Then 'accept cj value
                    Try
                        ' Text that does not parse is caught below, which leaves the panel open
                        ' and shows the invalid message. A parsed value that fails the range
                        ' check also shows the invalid message.
                        Dim cj_temperature As Double = Double.Parse(LabelMCJ.Text)
                        If Thermocouple.isCJTemperatureValid(cj_temperature) Then
                            calibrator.send_thermocouple_cj_command(False, cj_temperature)
                            ' Clearing thermocouple_auto_cj records that the cold junction is now
                            ' manual, matching the command just sent.
                            calibrator.thermocouple_auto_cj = False
                            PanelMCJ.Visible = False
                            showSpecifications()
                            If calibrator.workstationMode Then
                                SetMenuPage(menuPages.workstationTC)
                            Else
                                SetMenuPage(menuPages.Thermocouple)
                            End If
                            UpdateNumberDisplay()
                        Else
                            FormMessage.ShowMessage(File_io.translate("Invalid Cold Junction Temperature"))
                        End If
                    Catch ex As Exception
                        FormMessage.ShowMessage(File_io.translate("Invalid Cold Junction Temperature"))
                    End Try

                ElseIf button = 4 Then 'escape
                    ' Escape closes the panel and restores the specifications without sending any
                    ' cold junction command.
                    PanelMCJ.Visible = False
                    showSpecifications()
                    If calibrator.workstationMode Then
                        SetMenuPage(menuPages.workstationTC)
                    Else
                        SetMenuPage(menuPages.Thermocouple)
                    End If
                End If

            ElseIf menuPage = menuPages.PRT Then
                If button = 0 Then 'Passive PRT
                    calibrator.setPRTMode(Calibrator.PRTMode.Passive)
                    UpdateNumberDisplay()
                ElseIf button = 1 Then 'Simulated
                    calibrator.setPRTMode(Calibrator.PRTMode.Simulated)
                    UpdateNumberDisplay()
                ElseIf button >= 3 Then 'setup and function select
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode(False)
                    End If
                End If

            ElseIf menuPage = menuPages.RPM Then
                If button = 0 Or button = 1 Or button = 2 Then
                    ' Drops the last four characters of the button caption and sends the rest as
                    ' the value; for example a caption "1000 RPM" (8 characters) keeps the first 4
                    ' and sends "1000". A caption shorter than four characters gives Mid a
                    ' negative length, which throws and is caught below.
                    calibrator.setValue(Mid(menuButtons(button).Text, 1, Len(menuButtons(button).Text) - 4), True, False)
                    UpdateNumberDisplay()
                ElseIf button = 3 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_settings_mode()
                ElseIf button = 4 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode(False)
                End If

            ElseIf menuPage = menuPages.Freq Then
                ' These two lines run for every button on this page, so even buttons 2 and 3,
                ' which have no branch, reset the auxiliary page to the frequency list and hide
                ' its panel.
                SetAuxMenuPage(auxmenuPages.Freq_menu)
                panelAux.Visible = False
                ' Buttons 0 and 1 send fixed frequencies directly rather than reading a caption.
                If button = 0 Then 'special 1kHZ due to sine wave output
                    calibrator.setValue("1000Hz", True, False)
                    panelAux.Visible = False
                    UpdateNumberDisplay()
                ElseIf button = 1 Then 'special 10MHZ due to sqare wave output
                    calibrator.setValue("10MHz", True, False)
                    UpdateNumberDisplay()
                ElseIf button = 4 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode(False)
                End If

            ElseIf menuPage = menuPages.PWM Then
                panelAux.Visible = False

                If button = 0 Then
                    ' Buttons 0 and 1 move the digit focus between the main value and the
                    ' frequency value, so later digit edits apply to the chosen field.
                    controlWithFocus = labelMainDigits
                    UpdateNumberDisplay()
                ElseIf button = 1 Then
                    controlWithFocus = labelFreqDigits
                    UpdateNumberDisplay()

                ElseIf button >= 3 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode(False)
                    End If
                End If

            ElseIf menuPage = menuPages.EA002_COIL Then
                ' The previous turn count is kept so a rejected choice can be restored.
                Dim original_coil_value As Integer = Settings.coil_turns
                panelAux.Visible = False

                If button = 0 Then
                    Settings.coil_turns = 2
                    ' Divides the main value by the turns and refuses the coil when the result is
                    ' above 30. For example a main value of 100 gives 100 / 2 = 50 with the 2 turn
                    ' coil, which is rejected and restores the old count, while 100 / 10 = 10 with
                    ' the 10 turn coil is accepted.
                    If (calibrator.DigitsValue(Calibrator.Digits.Main) / Settings.coil_turns) > 30 Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Output not available using 2 turn coil"), 2, True, False)
                        Settings.coil_turns = original_coil_value
                    Else
                        ' Re-sending the unchanged main value makes the calibrator recalculate the
                        ' output for the new turn count.
                        calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                        UpdateNumberDisplay()
                    End If

                ElseIf button = 1 Then
                    Settings.coil_turns = 10
                    If (calibrator.DigitsValue(Calibrator.Digits.Main) / Settings.coil_turns) > 30 Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Output not available using 10 turn coil"), 2, True, False)
                        Settings.coil_turns = original_coil_value
                    Else
                        calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                        UpdateNumberDisplay()
                    End If

                ElseIf button = 2 Then
                    ' The 50 turn coil has no limit check, so it is always accepted.
                    Settings.coil_turns = 50
                    calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                    UpdateNumberDisplay()

                ElseIf button >= 3 Then
                    ' The turn count is reset to 0 before leaving the coil page, whether the key
                    ' opens settings or function select.
                    Settings.coil_turns = 0
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    If button = 3 Then
                        start_settings_mode()
                    Else
                        start_function_select_mode(False)
                    End If
                End If

            ElseIf menuPage = menuPages.workstationDC Or menuPage = menuPages.workstationAC Then
                ' This mirrors the Home and AC handling, except that button 4 leaves without
                ' checking stateOutputOn or calling getStatus, and button 3 does nothing.
                If button = 0 And menuPage <> menuPages.workstationAC Then 'dc or ac polarity
                    calibrator.SetPolarity()
                    UpdateNumberDisplay()
                ElseIf button = 1 Then 'range hold
                    calibrator.rangeHold = Not calibrator.rangeHold
                    UpdateNumberDisplay()
                    If calibrator.rangeHold Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Range Hold selected"), 0.5, True, False)
                    Else
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Range Hold cancelled"), 0.5, True, False)
                    End If
                ElseIf button = 2 Then 'gnd
                    If LabelLowGND.Visible = False Then
                        calibrator.send_neg_gnd_command(True)
                    Else
                        calibrator.send_neg_gnd_command(False)
                    End If
                    UpdateNumberDisplay()
                ElseIf button = 4 Then 'exit button
                    ' The off command is sent every time, whether or not the output is on.
                    calibrator.turn_output_off_message()
                    UpdateNumberDisplay()
                    start_function_select_mode(True)
                End If

            ElseIf menuPage = menuPages.workstationTC Then
                If button = 0 Then 'cj on
                    calibrator.send_thermocouple_cj_command(True, 0)
                    UpdateNumberDisplay()

                ElseIf button = 1 Then 'set manual cold junction
                    ' Unlike the standard thermocouple page, the panel is shown without being
                    ' brought to the front.
                    SetMenuPage(menuPages.ManualCJC)
                    PanelMCJ.Visible = True
                    panelSpecification.Visible = False
                ElseIf button = 4 Then 'function select
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode(True)
                End If

            ElseIf menuPage = menuPages.workstationRPM Then
                ' Uses the same caption trimming as the standard RPM page, so captions need at
                ' least four characters.
                If button = 0 Or button = 1 Or button = 2 Then
                    calibrator.setValue(Mid(menuButtons(button).Text, 1, Len(menuButtons(button).Text) - 4), True, False)
                    UpdateNumberDisplay()

                ElseIf button = 4 Then
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode(True)
                End If

            ElseIf menuPage = menuPages.workstationCoil Then
                ' Same coil selection and limits as the EA002 coil page, but only button 4 leaves,
                ' and it always returns to the workstation function select.
                Dim original_coil_value As Integer = Settings.coil_turns
                panelAux.Visible = False

                If button = 0 Then
                    Settings.coil_turns = 2
                    If (calibrator.DigitsValue(Calibrator.Digits.Main) / Settings.coil_turns) > 30 Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Output not available using 2 turn coil"), 2, True, False)
                        Settings.coil_turns = original_coil_value
                    Else
                        calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                        UpdateNumberDisplay()
                    End If

                ElseIf button = 1 Then
                    Settings.coil_turns = 10
                    If (calibrator.DigitsValue(Calibrator.Digits.Main) / Settings.coil_turns) > 30 Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Output not available using 10 turn coil"), 2, True, False)
                        Settings.coil_turns = original_coil_value
                    Else
                        calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                        UpdateNumberDisplay()
                    End If

                ElseIf button = 2 Then
                    Settings.coil_turns = 50
                    calibrator.setValue(calibrator.DigitsString(Calibrator.Digits.Main, False), True, False)
                    UpdateNumberDisplay()

                ElseIf button = 4 Then
                    Settings.coil_turns = 0
                    If calibrator.stateOutputOn Then
                        calibrator.turn_output_off_message()
                        calibrator.getStatus()
                        UpdateNumberDisplay()
                    End If
                    start_function_select_mode(True)
                End If

            ElseIf menuPage = menuPages.workstationCont Then
                If button = 0 Then
                    ' Buttons 0 and 1 send fixed resistance values for the continuity test.
                    calibrator.setValue("10R", True, False)
                    UpdateNumberDisplay()

                ElseIf button = 1 Then
                    calibrator.setValue("1R", True, False)
                    UpdateNumberDisplay()

                ElseIf button = 4 Then
                    calibrator.turn_output_off_message()
                    UpdateNumberDisplay()
                    start_function_select_mode(True)
                End If

            ElseIf menuPage = menuPages.workstationIns Then
                If button = 0 Then
                    ' The range and fixed value are sent only when the calibrator is not already
                    ' on range 146, so repeated presses leave the present setting alone.
                    If Not calibrator.Range = 146 Then
                        calibrator.set_range(146) 'resistance measurement range is 1MR so fix the output resistance at maximum as only resistance measuremnt
                        calibrator.setValue("1MR", False, False)
                    End If
                    UpdateNumberDisplay()

                ElseIf button = 1 Then
                    If Not calibrator.Range = 149 Then
                        calibrator.set_range(149) 'voltage measurement range is 1KV fixed through the demand unit simulated feature
                    End If
                    UpdateNumberDisplay()
                ElseIf button = 2 Then
                    ' The message shows the digits on screen at the moment of pressing, and
                    ' insulation_voltage is then stored as the null offset.
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Null Set to") + " " + labelMainDigits.Text, 2, True, False)
                    calibrator.workstation_null = calibrator.insulation_voltage

                ElseIf button = 4 Then
                    calibrator.turn_output_off_message()
                    UpdateNumberDisplay()
                    start_function_select_mode(True)
                End If

            ElseIf menuPage = menuPages.workstationVoltMeas Then
                If button = 0 Then
                    ' The value that becomes the null depends on the active range: 147 stores the
                    ' measured voltage and 148 the measured current. On any other range the
                    ' message still appears but workstation_null keeps its old value.
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Null Set to") + " " + TextBoxMainDigits.Text, 2, True, False)
                    Select Case calibrator.Range
                        Case 147
                            calibrator.workstation_null = calibrator.workstation_measured_voltage
                        Case 148
                            calibrator.workstation_null = calibrator.workstation_measured_current
                    End Select

                ElseIf button = 4 Then
                    start_function_select_mode(True)
                End If

            ElseIf menuPage = menuPages.Remote Then
                ' Only button 4 does anything in remote mode; clearing remoteMode hands control
                ' back to the front panel.
                If button = 4 Then
                    calibrator.remoteMode = False
                    UpdateNumberDisplay()
                End If

            End If
            Return True

        Catch ex As Exception
            FormMessage.ShowMessage("A problem occurred whilst processing menu button events [MainForm]")
        End Try
    End Function

    ''' <summary>
    ''' Handles one press of the auxiliary button grid; button indexes auxmenuButtons, whose caption
    ''' usually becomes the value or setting sent. Only the thermocouple branch catches its own
    ''' errors, so a failure in any other branch reaches the caller and skips the recolouring loop.
    ''' </summary>
    Private Function MenuAuxButton(ByVal button As Integer) As Boolean
        If auxmenuPage = auxmenuPages.TC_menu Then
            Try
                ' The type is stored on the calibrator before the command is sent with the same
                ' caption, so the two stay matched.
                calibrator.thermocouple_type = auxmenuButtons(button).Text
                calibrator.send_thermocouple_type_command(auxmenuButtons(button).Text, True)
                UpdateNumberDisplay()
            Catch
                FormMessage.ShowMessage("T/C Type Menu Setup Error.")
            End Try

        ElseIf auxmenuPage = auxmenuPages.Simulated_PRT_Menu Then
            ' Drops the last character of the caption and parses the rest as a decimal; for
            ' example a caption of five characters keeps four. An empty caption gives a negative
            ' length and throws, which is not caught here.
            calibrator.set_prt_zero(Convert.ToDecimal(auxmenuButtons(button).Text.Substring(0, auxmenuButtons(button).Text.Length - 1)))
            UpdateNumberDisplay()

        ElseIf auxmenuPage = auxmenuPages.Freq_menu Or auxmenuPage = auxmenuPages.Ohms_menu Or auxmenuPage = auxmenuPages.Ind_menu Or auxmenuPage = auxmenuPages.Caps_menu Or auxmenuPage = auxmenuPages.InsR_menu Or auxmenuPage = auxmenuPages.Cont_menu Or auxmenuPage = auxmenuPages.InsV_menu Or auxmenuPage = auxmenuPages.Passive_PRT_Menu Then
            ' On these list pages the caption is passed to setValue unchanged, so it must already
            ' be in a form setValue accepts, such as "10MHz".
            calibrator.setValue(auxmenuButtons(button).Text, True, False)
            UpdateNumberDisplay()

        ElseIf auxmenuPage = auxmenuPages.EA008Voltage Then
            ' This branch sets the value without calling UpdateNumberDisplay.
            calibrator.setValue(auxmenuButtons(button).Text, True, False)

        ElseIf auxmenuPage = auxmenuPages.workstationVMeas Then
            ' A caption other than the three listed leaves workstationVoltageRange unchanged, but
            ' range 147 is still set and the null is cleared.
            Select Case auxmenuButtons(button).Text
                Case "100mV"
                    calibrator.workstationVoltageRange = Calibrator.workstationVoltMeasureRange.VMeas_100mV
                Case "1V"
                    calibrator.workstationVoltageRange = Calibrator.workstationVoltMeasureRange.VMeas_1V
                Case "30V"
                    calibrator.workstationVoltageRange = Calibrator.workstationVoltMeasureRange.VMeas_30V
            End Select
            calibrator.set_range(147)
            ' A new voltage range clears the null, so an offset taken on one range is not applied
            ' to another.
            calibrator.workstation_null = 0
        End If

        'Selected colours for menu buttons
        For i As Integer = 0 To 14
            ' Index 0 to 14 covers a grid of fifteen buttons, so auxmenuButtons must hold at least
            ' that many. The pressed button gets the highlight colour and all others the normal
            ' colour, with a separate pair of colours for mono mode. A button index outside 0 to
            ' 14 highlights nothing.
            If i = button Then
                If Settings.UseMonoColours Then
                    auxmenuButtons(i).ForeColor = Color.Black
                Else
                    auxmenuButtons(i).ForeColor = Color.Yellow
                End If
            Else
                If Settings.UseMonoColours Then
                    auxmenuButtons(i).ForeColor = Color.DarkGray
                Else
                    auxmenuButtons(i).ForeColor = Color.White
                End If
            End If
        Next
    End Function

End Class
