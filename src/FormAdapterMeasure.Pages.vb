' Runs the adapter measurement screen: it builds the voltage selector buttons, fills the main, aux
' and voltage menus from fixed caption tables, turns button presses into calibrator commands, and
' parses each adapter reading string into a scaled, formatted value with units. Most branches pick
' their behaviour from active_adapter_mode or from whether calibrator.Range is a thermocouple
' range, so both must be current before a handler runs. The aux and voltage handlers read captions
' from the same button arrays the page setters fill, so a page must be set before its buttons are
' pressed. The reading and menu handlers finish by calling UpdateNumberDisplay to refresh the
' numbers shown.
Imports System.Math

Partial Public Class FormAdapterMeasure
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Creates one new button for every slot already allocated in voltmenuButtons and lays them out
    ''' in rows of seven. No captions are set here; SetVoltMenuPage fills and shows them, so this
    ''' must run first. The panel is cleared and the list rebuilt so that a second call replaces the
    ''' old buttons instead of stacking new ones on top.
    ''' </summary>
    Private Sub InitialiseVoltMenu(Optional ByVal Buttonwidth As Integer = 80)
        Dim xpos As Integer = 10
        Dim ypos As Integer = 0
        Dim rowCount As Integer = 0

        Dim menuButton As GradientFillButton

        Me.PanelVoltage.Controls.Clear()
        voltButtonList = New Generic.List(Of GradientFillButton)
        For i As Integer = 0 To voltmenuButtons.Length - 1
            menuButton = New GradientFillButton(16)
            voltmenuButtons(i) = menuButton
            ' Starts a new row after every seventh button. With the default width of 80, index 7
            ' lands at Left 10, Top 100, and index 3 lands at Left 10 + 3*90 = 280.
            If i > 0 And i Mod 7 = 0 Then
                rowCount += 1
                xpos = 10
            End If

            menuButton.StartColor = buttonColour
            menuButton.EndColor = buttonHighlightColour

            menuButton.ForeColor = buttonTextColour
            ' The loop index is copied into a local declared inside the loop, so each lambda keeps
            ' its own value instead of sharing the loop variable.
            Dim buttonIndex As Integer = i
            menuButton.Left = xpos
            ' Rows are spaced by Buttonwidth, not by the 70-pixel height, so changing the width
            ' also changes the row pitch.
            menuButton.Top = (rowCount * Buttonwidth) + 20
            menuButton.Width = Buttonwidth
            menuButton.Height = 70
            AddHandler menuButton.Click, Sub(sender, args) MenuVoltButton(buttonIndex)
            ' DoubleClick is wired to the same action so that two quick taps still count as
            ' selections.
            AddHandler menuButton.DoubleClick, Sub(sender, args) MenuVoltButton(buttonIndex)
            PanelVoltage.Controls.Add(menuButton)
            voltButtonList.Add(menuButton)
            xpos = xpos + Buttonwidth + 10
        Next
    End Sub

    ''' <summary>
    ''' Sends the pressed aux button's action. On a thermocouple range, the button caption (a type
    ''' letter) goes to the calibrator. In picoamp or electrometer mode, the button index becomes
    ''' the range. In either PSU mode, the caption (for example "1.5A") becomes the load current. In
    ''' any other mode, only the highlight and display change.
    ''' </summary>
    Private Function MenuAuxButton(ByVal button As Integer) As Boolean
        If isTCMeasureRange(calibrator.Range) Then
            Try
                calibrator.send_thermocouple_type_command(auxmenuButtons(button).Text, False)
            Catch
                FormMessage.ShowMessage("T/C Type Menu Setup Error")
            End Try
        Else
            If active_adapter_mode = AdapterModes.picoamp_measure Or active_adapter_mode = AdapterModes.electrometer Then
                adapter_pa_hires_set_range(button)
            ElseIf active_adapter_mode = AdapterModes.low_current_psu Or active_adapter_mode = AdapterModes.high_current_psu Then
                adapter_set_psu_load_current(auxmenuButtons(button).Text)
            End If
        End If
        set_aux_button_highlight(button)
        UpdateNumberDisplay()
    End Function
    ''' <summary>
    ''' Turns the output off before changing the high voltage, then sends the new value, relabels,
    ''' and recalculates the range. Indices 0 to 4 follow the caption order in SetVoltMenuPage. Any
    ''' other index keeps the previous pa_hires_volts, but the command is still re-sent.
    ''' </summary>
    Private Function MenuVoltButton(ByVal button As Integer) As Boolean
        'pa_hires_volts = 50,100,250,500,1000
        If calibrator.stateOutputOn Then
            calibrator.turn_output_off(False)
        End If
        Select Case button
            Case 0 : pa_hires_volts = 50
            Case 1 : pa_hires_volts = 100
            Case 2 : pa_hires_volts = 250
            Case 3 : pa_hires_volts = 500
            Case 4 : pa_hires_volts = 1000
        End Select
        ' The command is the fixed prefix with the voltage appended, for example "r5/O250" for
        ' button 2.
        calibrator.send_command("r5/O" & pa_hires_volts)
        label_hv.Text = pa_hires_volts & "V"
        set_volt_button_highlight(button)
        ' Runs after pa_hires_volts is updated, because the range calculation reads the new
        ' voltage.
        adapter_pa_hires_calc_range()
        UpdateNumberDisplay()
    End Function

    ''' <summary>
    ''' Places a fixed-size Help button at a fixed spot in the status panel. Its click runs
    ''' ButtonHelp; VB's relaxed delegates allow a handler with no parameters.
    ''' </summary>
    Public Sub InitialiseHelpButton()
        Dim helpButton As GradientFillButton
        helpButton = New GradientFillButton(12)
        helpButton.StartColor = buttonColour
        helpButton.EndColor = buttonHighlightColour
        helpButton.ForeColor = buttonTextColour
        helpButton.Left = 503
        helpButton.Top = 5
        helpButton.Width = 140
        helpButton.Height = 50
        helpButton.Text = translate("Help")
        AddHandler helpButton.Click, AddressOf ButtonHelp
        PanelStatus.Controls.Add(helpButton)
    End Sub

    ''' <summary>
    ''' Turns off the calibrator output, then opens a non-modal help window. It picks the diagram
    ''' and heading from active_adapter_mode. Both environmental modes share one picture and differ
    ''' only in heading. Any mode not listed gets a fallback picture with a "not available" heading.
    ''' Any exception is caught and discarded without a message.
    ''' </summary>
    Private Function ButtonHelp() As Boolean
        turn_off_calibrator_output()
        Try
            Dim helpForm As FormHelp = New FormHelp(calibrator, serialInput)
            helpForm.Show()
            ' The form is shown and refreshed before its picture and heading are set, so those
            ' assignments apply to a window that is already visible.
            helpForm.Refresh()
            If active_adapter_mode = AdapterModes.low_current_psu Then
                helpForm.picture = "connections_EA3023"
                helpForm.SetHeading(translate("EA3023 PSU Calibration Adapter Connection Diagram"))
            ElseIf active_adapter_mode = AdapterModes.high_current_psu Then
                helpForm.picture = "connections_EA3025A"
                helpForm.SetHeading(translate("EA3025 PSU Calibration Adapter") & " " & translate("Connection Diagram"))
            ElseIf active_adapter_mode = AdapterModes.tc_measure Then
                helpForm.picture = "connections_thermo_measure"
                helpForm.SetHeading(translate("Thermocouple Measurement") & " " & translate("Connection Diagram"))
            ElseIf active_adapter_mode = AdapterModes.electrometer Then
                helpForm.picture = "connections_EA008_resistance"
                helpForm.SetHeading(translate("EA008 High Resistance Measurement") & " " & translate("Connection Diagram"))
            ElseIf active_adapter_mode = AdapterModes.picoamp_measure Then
                helpForm.picture = "connections_EA008_current"
                helpForm.SetHeading(translate("EA008 PicoAmp Measurement") & " " & translate("Connection Diagram"))
            ElseIf active_adapter_mode = AdapterModes.enviro_humidity Then
                helpForm.picture = "connections_EA016"
                helpForm.SetHeading(translate("EA016 Humidity Measurement") & " " & translate("Connection Diagram"))
            ElseIf active_adapter_mode = AdapterModes.enviro_temp Then
                helpForm.picture = "connections_EA016"
                helpForm.SetHeading(translate("EA016 Temperature Measurement") & " " & translate("Connection Diagram"))
            Else
                helpForm.picture = "connections_EA3025A"
                helpForm.SetHeading(translate("Connection Help Image Not Available"))
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Parses one adapter reading string into adapterValue, picks a number format and units for the
    ''' current mode, and writes the result to either the main label or the aux label. Any exception
    ''' during this shows a short auto-closing message instead of propagating. IsCJCReadback is not
    ''' read in this method.
    ''' </summary>
    Public Sub GetAdapterReading(ByVal reading_string As String, Optional ByVal IsCJCReadback As Boolean = False)
        Try
            adapterReading = reading_string
            ' Strips leading CR and LF characters one at a time, so a reply such as vbCrLf &
            ' "12.5" becomes "12.5". Only leading characters are removed.
            While adapterReading.StartsWith(Chr(13)) Or adapterReading.StartsWith(Chr(10))
                adapterReading = Mid(adapterReading, 2, Len(adapterReading))
            End While
            ' The raw text is shown before any parsing, so LabelAValue still shows the
            ' cold-junction part after the comma.
            LabelAValue.Text = adapterReading
            'take the first number here and decide if more readings are coming
            If InStr(adapterReading, ",") > 0 Then
                If isTCMeasureRange(calibrator.Range) Then
                    ' In thermocouple ranges, the text after the first comma is the cold-junction
                    ' reading. For "123.4,21.5", CJValue becomes 21.5. The "?" to degree-sign swap
                    ' only affects the stored CJReading text.
                    CJReading = Mid(adapterReading, (InStr(adapterReading, ",") + 1), Len(adapterReading))
                    CJReading = CJReading.Replace("?", "°")
                    CJValue = Val(CJReading)
                End If

                ' Keeps only the part before the first comma, trimmed, so later parsing and the
                ' over-range check see the main value alone.
                adapterReading = Trim(NumConv.Left(adapterReading, InStr(adapterReading, ",") - 1))
            End If

            ' Val reads the leading number and stops at the first character it can't parse, so
            ' "12.5nA" gives 12.5 and text with no leading number gives 0.
            adapterValue = Val(adapterReading)

            If isTCMeasureRange(calibrator.Range) = False Then
                ' Outside thermocouple ranges the sign is dropped, so -3.2 displays as 3.2.
                ' Thermocouple readings keep their sign.
                adapterValue = Math.Abs(adapterValue)
            End If

            If isTCMeasureRange(calibrator.Range) Then
                AdapterNumberFormat = "###0.00"
                'check the sign
                If adapterValue >= 0 Then
                    ' Non-negative temperatures get an explicit plus sign: 23.456 formats as
                    ' "+23.46", while -5 formats as "-5.00".
                    AdapterNumberFormat = "+" & AdapterNumberFormat
                End If

                If calibrator.TC_Mode = Calibrator.TCMode.DEG_C Then
                    AdapterUnits = "°C"
                Else
                    AdapterUnits = "°F"
                End If

            Else
                If active_adapter_mode = AdapterModes.electrometer Then
                    AdapterNumberFormat = "###0.000"
                    AdapterUnits = "Ω"
                ElseIf active_adapter_mode = AdapterModes.picoamp_measure Then
                    ' The picoamp format depends on calibrator.adapterRange: ranges 0 and 1 show
                    ' nA, and 2 to 4 show uA, with decimals chosen per range. Any other range
                    ' value leaves the previous format and units in place.
                    Select Case calibrator.adapterRange
                        Case 0 : AdapterNumberFormat = "###0.0000" : AdapterUnits = "nA"
                        Case 1 : AdapterNumberFormat = "###0.000" : AdapterUnits = "nA"
                        Case 2 : AdapterNumberFormat = "###0.00000" : AdapterUnits = "uA"
                        Case 3 : AdapterNumberFormat = "###0.0000" : AdapterUnits = "uA"
                        Case 4 : AdapterNumberFormat = "###0.000" : AdapterUnits = "uA"
                    End Select
                ElseIf active_adapter_mode = AdapterModes.enviro_temp Then
                    AdapterNumberFormat = "#0.0"
                    AdapterUnits = "°C"
                    ' Converts the raw count to °C; a raw 5400000 gives 25.0.
                    adapterValue = adapterValue / 216000
                    ' A stored minimum of exactly 0 counts as unset, so the next reading replaces
                    ' it even if it is higher.
                    If temp_min = 0 Or adapterValue < temp_min Then
                        temp_min = adapterValue
                    End If
                    If adapterValue > temp_max Then
                        temp_max = adapterValue
                    End If
                ElseIf active_adapter_mode = AdapterModes.enviro_humidity Then
                    AdapterNumberFormat = "#0.0"
                    AdapterUnits = "%RH"
                    ' Converts the raw count to %RH; a raw 2250000 gives 45.0.
                    adapterValue = adapterValue / 50000
                    If hum_min = 0 Or adapterValue < hum_min Then
                        hum_min = adapterValue
                    End If
                    If adapterValue > hum_max Then
                        hum_max = adapterValue
                    End If
                ElseIf active_adapter_mode = AdapterModes.low_current_psu Then
                    AdapterNumberFormat = "#0.000"
                    AdapterUnits = "V"
                ElseIf active_adapter_mode = AdapterModes.high_current_psu Then
                    AdapterNumberFormat = "##0.00"
                    AdapterUnits = "V"
                Else
                    ' Any other mode gets only a number format; AdapterUnits keeps whatever it
                    ' held before.
                    AdapterNumberFormat = "###0.00"
                End If
            End If

            ' The over-range check uses the text before the comma, lowercased, so any
            ' capitalisation of "over range" matches.
            If InStr(LCase(adapterReading), "over range") = 0 Then
                ' PSU modes show their voltage in the aux label and leave the main label
                ' untouched. All other modes write the main label and hide the aux label.
                If active_adapter_mode = AdapterModes.low_current_psu Or active_adapter_mode = AdapterModes.high_current_psu Then
                    labelAuxDigits.Text = Format(adapterValue, AdapterNumberFormat) & AdapterUnits
                    labelAuxDigits.Visible = True
                ElseIf active_adapter_mode = AdapterModes.enviro_temp Or active_adapter_mode = AdapterModes.enviro_humidity Then
                    labelAuxDigits.Visible = False
                    LabelMainDigits.Text = Format(adapterValue, AdapterNumberFormat) & AdapterUnits
                    If active_adapter_mode = AdapterModes.enviro_temp Then
                        label_min.Text = Format(temp_min, AdapterNumberFormat) & AdapterUnits
                        label_max.Text = Format(temp_max, AdapterNumberFormat) & AdapterUnits
                    Else
                        label_min.Text = Format(hum_min, AdapterNumberFormat) & AdapterUnits
                        label_max.Text = Format(hum_max, AdapterNumberFormat) & AdapterUnits
                    End If
                Else
                    labelAuxDigits.Visible = False
                    LabelMainDigits.Text = Format(adapterValue, AdapterNumberFormat) & AdapterUnits
                End If
            Else
                If active_adapter_mode = AdapterModes.low_current_psu Or active_adapter_mode = AdapterModes.high_current_psu Then
                    labelAuxDigits.Text = translate("Over Range")
                    labelAuxDigits.Visible = True
                Else
                    LabelMainDigits.Text = translate("Over Range")
                    labelAuxDigits.Visible = False
                End If
            End If

            If isTCMeasureRange(calibrator.Range) Then
                If calibrator.thermocouple_auto_cj Then
                    ' The cold-junction value reuses AdapterNumberFormat, so its plus sign follows
                    ' the sign of the main reading, not its own.
                    Labelmode.Text = translate("TYPE") & " " & calibrator.thermocouple_type & " • " & translate("AUTO CJ") & " = " & Format(CJValue, AdapterNumberFormat) & AdapterUnits
                Else
                    Labelmode.Text = translate("TYPE") & " " & calibrator.thermocouple_type & " • " & translate("MANUAL CJ") & " = " & Format(CJValue, AdapterNumberFormat) & AdapterUnits
                End If
            End If

            UpdateNumberDisplay()
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("Reading Update Failed", 1, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Relabels the five main menu buttons from a table whose row is the menuPages value and whose
    ''' column is the button index. A button with an empty caption is hidden. An index past either
    ''' bound throws, and the exception is caught and shown as an auto-closing message.
    ''' </summary>
    Private Sub SetMenuPage(ByVal newMenuPage As menuPages)
        Try
            'Main Menu
            Dim menuOptions(9, 4) As String

            menuOptions(0, 0) = ""
            menuOptions(0, 1) = ""
            menuOptions(0, 2) = ""
            menuOptions(0, 3) = ""
            menuOptions(0, 4) = ""

            menuOptions(1, 0) = translate("Auto CJ")
            menuOptions(1, 1) = translate("Manual CJ")
            menuOptions(1, 2) = translate("°C / °F")
            menuOptions(1, 3) = translate("TC Output")
            menuOptions(1, 4) = translate("Back")

            menuOptions(2, 0) = ""
            menuOptions(2, 1) = ""
            menuOptions(2, 2) = ""
            menuOptions(2, 3) = translate("Set")
            menuOptions(2, 4) = translate("Cancel")

            menuOptions(3, 0) = translate("Auto Range")
            menuOptions(3, 1) = translate("Filter")
            menuOptions(3, 2) = translate("Null")
            menuOptions(3, 3) = translate("Resistance")
            menuOptions(3, 4) = translate("Back")


            menuOptions(4, 0) = translate("Auto Range")
            menuOptions(4, 1) = translate("Filter")
            menuOptions(4, 2) = translate("Set Infinity")
            menuOptions(4, 3) = translate("pA Measure")
            menuOptions(4, 4) = translate("Back")


            menuOptions(5, 0) = translate("Load ON")
            menuOptions(5, 1) = translate("Load OFF")
            menuOptions(5, 2) = ""
            menuOptions(5, 3) = translate("Output") & " Ω"
            menuOptions(5, 4) = translate("Back")

            menuOptions(6, 0) = translate("Load ON")
            menuOptions(6, 1) = translate("Load OFF")
            menuOptions(6, 2) = ""
            menuOptions(6, 3) = translate("Output") & " Ω"
            menuOptions(6, 4) = translate("Back")

            menuOptions(7, 0) = translate("Temp")
            menuOptions(7, 1) = translate("Humidity")
            menuOptions(7, 2) = ""
            menuOptions(7, 3) = ""
            menuOptions(7, 4) = translate("Back")

            menuOptions(8, 0) = translate("Temp")
            menuOptions(8, 1) = translate("Humidity")
            menuOptions(8, 2) = ""
            menuOptions(8, 3) = ""
            menuOptions(8, 4) = translate("Back")

            menuOptions(9, 0) = ""
            menuOptions(9, 1) = ""
            menuOptions(9, 2) = ""
            menuOptions(9, 3) = ""
            menuOptions(9, 4) = translate("LOCAL")

            ' menuPage is stored before the buttons change, so code reading it sees the new page
            ' even while the panel animates.
            menuPage = newMenuPage
            ' The panel is hidden before relabelling and shown afterwards, so the captions change
            ' while it is out of view.
            panelAnimate_Hide(panelFunctions)
            For i As Integer = 0 To menuButtons.Length - 1
                menuButtons(i).Text = menuOptions(newMenuPage, i)
                If menuButtons(i).Text = "" Then
                    menuButtons(i).Visible = False
                Else
                    menuButtons(i).Visible = True
                End If
                menuButtons(i).Refresh()
            Next
            panelAnimate_Show(panelFunctions)
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("Main Menu Setup Failed", 1, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Captions the aux buttons from a 9 by 15 table indexed by auxmenuPages value and button
    ''' index. It then sets the panel header, height and PSU scale labels from active_adapter_mode.
    ''' Any exception shows a message box instead of propagating.
    ''' </summary>
    Private Sub SetAuxMenuPage(ByVal newauxMenuPage As auxmenuPages)
        Dim optionButtonCount As Integer
        Try
            Dim auxmenuOptions(8, 14) As String
            auxmenuOptions(0, 0) = "J"
            auxmenuOptions(0, 1) = "K"
            auxmenuOptions(0, 2) = "T"
            auxmenuOptions(0, 3) = "R"
            auxmenuOptions(0, 4) = "S"
            auxmenuOptions(0, 5) = "B"
            auxmenuOptions(0, 6) = "N"
            auxmenuOptions(0, 7) = "E"
            auxmenuOptions(0, 8) = "L"
            auxmenuOptions(0, 9) = "U"
            auxmenuOptions(0, 10) = "C"
            auxmenuOptions(0, 11) = "-"
            auxmenuOptions(0, 12) = "-"
            auxmenuOptions(0, 13) = "-"
            auxmenuOptions(0, 14) = "-"
            auxmenuOptions(1, 0) = ""
            auxmenuOptions(1, 1) = ""
            auxmenuOptions(1, 2) = ""
            auxmenuOptions(1, 3) = ""
            auxmenuOptions(1, 4) = ""
            auxmenuOptions(1, 5) = ""
            auxmenuOptions(1, 6) = ""
            auxmenuOptions(1, 7) = ""
            auxmenuOptions(1, 8) = ""
            auxmenuOptions(1, 9) = ""
            auxmenuOptions(1, 10) = ""
            auxmenuOptions(1, 11) = ""
            auxmenuOptions(1, 12) = ""
            auxmenuOptions(1, 13) = ""
            auxmenuOptions(1, 14) = ""

            auxmenuOptions(2, 0) = "100uA"
            auxmenuOptions(2, 1) = "10uA"
            auxmenuOptions(2, 2) = "1uA"
            auxmenuOptions(2, 3) = "100nA"
            auxmenuOptions(2, 4) = "10nA"
            auxmenuOptions(2, 5) = ""
            auxmenuOptions(2, 6) = ""
            auxmenuOptions(2, 7) = ""
            auxmenuOptions(2, 8) = ""
            auxmenuOptions(2, 9) = ""
            auxmenuOptions(2, 10) = ""
            auxmenuOptions(2, 11) = ""
            auxmenuOptions(2, 12) = ""
            auxmenuOptions(2, 13) = ""
            auxmenuOptions(2, 14) = ""

            auxmenuOptions(3, 0) = pa_hires_range_button_caption(0)
            auxmenuOptions(3, 1) = pa_hires_range_button_caption(1)
            auxmenuOptions(3, 2) = pa_hires_range_button_caption(2)
            auxmenuOptions(3, 3) = pa_hires_range_button_caption(3)
            auxmenuOptions(3, 4) = pa_hires_range_button_caption(4)
            auxmenuOptions(3, 5) = ""
            auxmenuOptions(3, 6) = ""
            auxmenuOptions(3, 7) = ""
            auxmenuOptions(3, 8) = ""
            auxmenuOptions(3, 9) = ""
            auxmenuOptions(3, 10) = ""
            auxmenuOptions(3, 11) = ""
            auxmenuOptions(3, 12) = ""
            auxmenuOptions(3, 13) = ""
            auxmenuOptions(3, 14) = ""

            auxmenuOptions(4, 0) = "0.5A"
            auxmenuOptions(4, 1) = "1A"
            auxmenuOptions(4, 2) = "1.5A"
            auxmenuOptions(4, 3) = "2A"
            auxmenuOptions(4, 4) = "2.5A"
            auxmenuOptions(4, 5) = "3A"
            auxmenuOptions(4, 6) = ""
            auxmenuOptions(4, 7) = ""
            auxmenuOptions(4, 8) = ""
            auxmenuOptions(4, 9) = ""
            auxmenuOptions(4, 10) = ""
            auxmenuOptions(4, 11) = ""
            auxmenuOptions(4, 12) = ""
            auxmenuOptions(4, 13) = ""
            auxmenuOptions(4, 14) = ""

            auxmenuOptions(5, 0) = "10A"
            auxmenuOptions(5, 1) = "20A"
            auxmenuOptions(5, 2) = "30A"
            auxmenuOptions(5, 3) = "40A"
            auxmenuOptions(5, 4) = "50A"
            auxmenuOptions(5, 5) = "60A"
            auxmenuOptions(5, 6) = ""
            auxmenuOptions(5, 7) = ""
            auxmenuOptions(5, 8) = ""
            auxmenuOptions(5, 9) = ""
            auxmenuOptions(5, 10) = ""
            auxmenuOptions(5, 11) = ""
            auxmenuOptions(5, 12) = ""
            auxmenuOptions(5, 13) = ""
            auxmenuOptions(5, 14) = ""

            auxmenuOptions(6, 0) = ""
            auxmenuOptions(6, 1) = ""
            auxmenuOptions(6, 2) = ""
            auxmenuOptions(6, 3) = ""
            auxmenuOptions(6, 4) = ""
            auxmenuOptions(6, 5) = ""
            auxmenuOptions(6, 6) = ""
            auxmenuOptions(6, 7) = ""
            auxmenuOptions(6, 8) = ""
            auxmenuOptions(6, 9) = ""
            auxmenuOptions(6, 10) = ""
            auxmenuOptions(6, 11) = ""
            auxmenuOptions(6, 12) = ""
            auxmenuOptions(6, 13) = ""
            auxmenuOptions(6, 14) = ""

            auxmenuOptions(7, 0) = ""
            auxmenuOptions(7, 1) = ""
            auxmenuOptions(7, 2) = ""
            auxmenuOptions(7, 3) = ""
            auxmenuOptions(7, 4) = ""
            auxmenuOptions(7, 5) = ""
            auxmenuOptions(7, 6) = ""
            auxmenuOptions(7, 7) = ""
            auxmenuOptions(7, 8) = ""
            auxmenuOptions(7, 9) = ""
            auxmenuOptions(7, 10) = ""
            auxmenuOptions(7, 11) = ""
            auxmenuOptions(7, 12) = ""
            auxmenuOptions(7, 13) = ""
            auxmenuOptions(7, 14) = ""

            auxmenuOptions(8, 0) = ""
            auxmenuOptions(8, 1) = ""
            auxmenuOptions(8, 2) = ""
            auxmenuOptions(8, 3) = ""
            auxmenuOptions(8, 4) = ""
            auxmenuOptions(8, 5) = ""
            auxmenuOptions(8, 6) = ""
            auxmenuOptions(8, 7) = ""
            auxmenuOptions(8, 8) = ""
            auxmenuOptions(8, 9) = ""
            auxmenuOptions(8, 10) = ""
            auxmenuOptions(8, 11) = ""
            auxmenuOptions(8, 12) = ""
            auxmenuOptions(8, 13) = ""
            auxmenuOptions(8, 14) = ""

            ' Hide the labels except for the ones we need
            If newauxMenuPage = auxmenuPages.tc_measure Then
                optionButtonCount = 11
            Else
                If newauxMenuPage = auxmenuPages.psu_3a_load Or newauxMenuPage = auxmenuPages.psu_60a_load Then
                    optionButtonCount = 6
                Else
                    optionButtonCount = 5
                End If
            End If

            For i As Integer = 0 To auxmenuButtons.Length - 1
                auxmenuButtons(i).Text = auxmenuOptions(newauxMenuPage, i)
                If i < optionButtonCount Then
                    auxmenuButtons(i).Visible = True
                Else
                    auxmenuButtons(i).Visible = False
                End If
                auxmenuButtons(i).Refresh()
            Next

            panelAux.Visible = True
            LabelRHeader.Visible = True
            ' The header and height follow active_adapter_mode, not the page passed in. For modes
            ' not listed, such as the environmental ones, the header text and panel height keep
            ' their previous values.
            If active_adapter_mode = AdapterModes.tc_measure Then
                LabelRHeader.Text = translate("THERMOCOUPLE TYPE")
                panelAux.Height = 180
            Else
                If active_adapter_mode = AdapterModes.picoamp_measure Or active_adapter_mode = AdapterModes.electrometer Then
                    LabelRHeader.Text = translate("Range")
                    panelAux.Height = 100
                End If
                If active_adapter_mode = AdapterModes.low_current_psu Or active_adapter_mode = AdapterModes.high_current_psu Then
                    LabelRHeader.Text = translate("Current Load")
                    panelAux.Height = 100
                    ' The seven scale labels run from Off to the largest load step, matching the
                    ' six current buttons on that page.
                    If active_adapter_mode = AdapterModes.low_current_psu Then
                        label_psu_I_1.Text = translate("Off")
                        label_psu_I_2.Text = "0.5A"
                        label_psu_I_3.Text = "1A"
                        label_psu_I_4.Text = "1.5A"
                        label_psu_I_5.Text = "2A"
                        label_psu_I_6.Text = "2.5A"
                        label_psu_I_7.Text = "3A"
                    Else
                        label_psu_I_1.Text = translate("Off")
                        label_psu_I_2.Text = "10A"
                        label_psu_I_3.Text = "20A"
                        label_psu_I_4.Text = "30A"
                        label_psu_I_5.Text = "40A"
                        label_psu_I_6.Text = "50A"
                        label_psu_I_7.Text = "60A"
                    End If
                End If
            End If

        Catch
            FormMessage.ShowMessage("Error loading aux menu descriptions.")

        End Try

    End Sub

    ''' <summary>
    ''' Sets the PSU load current from a caption such as "1.5A". The limit is 3 A in low-current
    ''' mode and 60 A in high-current mode. A value over the limit only shows a message; nothing is
    ''' sent and adapter_main_value is unchanged.
    ''' </summary>
    Private Sub adapter_set_psu_load_current(ByVal i_string As String)
        'range in amps 0-3 for 3A PSU
        'range in amps 0-60 for 60A PSU
        Dim current_value As Double = Convert.ToDouble(Convert_To_Base(i_string))
        If (active_adapter_mode = AdapterModes.low_current_psu And current_value <= 3) Or (active_adapter_mode = AdapterModes.high_current_psu And current_value <= 60) Then
            adapter_main_value = current_value
            If active_adapter_mode = AdapterModes.low_current_psu Then
                ' Low-current mode sends five times the current, so 1.5 A sends "R3/O7.5".
                ' High-current mode divides by five, so 20 A sends "R3/O4".
                calibrator.send_command("R3/O" & current_value * 5)
                ' The status header shows the exact command that was sent.
                LabelStatusHeader.Text = "R3/O" & current_value * 5
            Else
                calibrator.send_command("R3/O" & current_value / 5)
                LabelStatusHeader.Text = "R3/O" & current_value / 5
            End If

            ' If the output is off, it is turned on for the accepted value. If it is already on
            ' and the value is 0, it is turned off.
            If calibrator.stateOutputOn = False Then
                calibrator.turn_output_on(False)
            Else
                If current_value = 0 And calibrator.stateOutputOn = True Then
                    calibrator.turn_output_off(False)
                End If
            End If
            UpdateNumberDisplay()
        Else
            FormMessage.ShowAutoCloseMessage(translate("Current value too high"), 1, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Sets the load marker's width in proportion to adapter_main_value over a 510-pixel bar. 1.5 A
    ''' in low-current mode gives 170 * 1.5 = 255, and 20 A in high-current mode gives 8.5 * 20 =
    ''' 170.
    ''' </summary>
    Private Sub adapter_update_psu_load_display()
        Dim maxCurrent As Double
        If active_adapter_mode = AdapterModes.low_current_psu Then
            maxCurrent = 3
        Else
            maxCurrent = 60
        End If
        Dim current_value As Double = adapter_main_value
        Dim scale As Double = 510 / maxCurrent
        label_psu_I_marker.Width = CInt(scale * current_value)
        ' A zero current is drawn as a 1-pixel marker, not zero width. Any larger width turns the
        ' marker red.
        If label_psu_I_marker.Width < 1 Then
            label_psu_I_marker.Width = 1
        Else
            label_psu_I_marker.ForeColor = System.Drawing.Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Toggles auto-ranging, showing the indicator label and colouring button 0 yellow while it is
    ''' on. Button 0 carries "Auto Range" on menu pages 3 and 4.
    ''' </summary>
    Private Sub adapter_set_auto_mode()
        pa_hires_auto_range_active = Not pa_hires_auto_range_active
        LabelAuto.Visible = pa_hires_auto_range_active
        If pa_hires_auto_range_active = True Then
            menuButtons(0).ForeColor = Color.Yellow
        Else
            menuButtons(0).ForeColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Toggles the filter flag, with button 1 yellow and the filter label shown while it is on.
    ''' </summary>
    Private Sub adapter_set_filter_mode()
        pa_hires_filter_active = Not pa_hires_filter_active
        LabelFilter.Visible = pa_hires_filter_active
        If pa_hires_filter_active = True Then
            menuButtons(1).ForeColor = Color.Yellow
        Else
            menuButtons(1).ForeColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Captions the voltage buttons from a single-row table, so only page value 0 is valid. Any
    ''' other value throws, and the exception is caught and shown as a message. The caption order
    ''' matches the index-to-voltage mapping in MenuVoltButton.
    ''' </summary>
    Private Sub SetVoltMenuPage(ByVal newvoltMenuPage As voltmenuPages)

        Try
            Dim voltmenuOptions(0, 14) As String
            Dim optionButtonCount As Integer
            voltmenuOptions(0, 0) = "50V"
            voltmenuOptions(0, 1) = "100V"
            voltmenuOptions(0, 2) = "250V"
            voltmenuOptions(0, 3) = "500V"
            voltmenuOptions(0, 4) = "1000V"
            voltmenuOptions(0, 5) = ""
            voltmenuOptions(0, 6) = ""
            voltmenuOptions(0, 7) = ""
            voltmenuOptions(0, 8) = ""
            voltmenuOptions(0, 9) = ""
            voltmenuOptions(0, 10) = ""
            voltmenuOptions(0, 11) = ""
            voltmenuOptions(0, 12) = ""
            voltmenuOptions(0, 13) = ""
            voltmenuOptions(0, 14) = ""

            ' Shows only the first five buttons, one per voltage, and hides any extra slots
            ' created by InitialiseVoltMenu.
            optionButtonCount = 5

            'set the menu text for all buttons 
            'in case the last setup changed
            'even though all the buttons wont be visible
            For i As Integer = 0 To voltmenuButtons.Length - 1
                voltmenuButtons(i).Text = voltmenuOptions(newvoltMenuPage, i)
                'Show the button if it has a function
                'hide the others
                If i < optionButtonCount Then
                    voltmenuButtons(i).Visible = True
                Else
                    voltmenuButtons(i).Visible = False
                End If
                voltmenuButtons(i).Refresh()
            Next
            PanelVoltage.Visible = True
            LabelVHeader.Visible = True
            ' Resets the aux panel to its shorter height so that it fits alongside the voltage
            ' panel.
            panelAux.Height = 100
        Catch
            FormMessage.ShowMessage("Error loading volt menu descriptions.")

        End Try
    End Sub
End Class
