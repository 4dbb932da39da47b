' Builds the three linked selection lists of the calibration form (function, range and calibration
' point), steps a wizard through them, and applies measured corrections to the calibrator's
' calibration factors. The lists work as a chain. Choosing a function rebuilds the range list and
' selects its first entry, which raises the range handler. That handler sets selected_range and
' rebuilds the point list. Selecting a point then raises the point handler, which sets the
' calibrator range where needed and calls ConfigureCalpoint. lowrange, highrange and
' selected_range are the state shared along this chain. The file also drives the highlighted
' wizard menu, greys out menu entries whose calibrator option is off, and computes a new
' calibration factor from the nominal and measured labels.
Partial Public Class FormCalibration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the range list for the chosen function. listBoxRanges_SelectedIndexChanged later turns
    ''' a list index back into a range number, so any change to lowrange, highrange or step_size
    ''' here must also be made there.
    ''' </summary>
    Private Sub listBoxFunctions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listBoxFunctions.SelectedIndexChanged
        Dim step_size As Integer = 1             'Step size used when adding ranges to the range list
        Try
            ' Index -1 occurs when the list is cleared or nothing is selected, and there is
            ' nothing to build from.
            If listBoxFunctions.SelectedIndex < 0 Then Exit Sub
            Dim p As String = listBoxFunctions.SelectedItem.ToString
            'set the start and end ranges
            If p = "DC Voltage" Then
                lowrange = 1 : highrange = 5        'DC Voltage
            ElseIf p = "DC Current" Then
                lowrange = 11 : highrange = 16       'DC Current
            ElseIf p = "AC Voltage" Then
                lowrange = 21 : highrange = 25       'AC Voltage
            ElseIf p = "AC Current" Then
                lowrange = 31 : highrange = 36       'AC Current
            ElseIf p = "2-Wire Ohms" Then
                lowrange = 41 : highrange = 52       '2 wire Resistance
            ElseIf p = "4-Wire Ohms" Then
                lowrange = 41 : highrange = 48       '4 wire Resistance
            ElseIf p = "Simulated Ohms" Then
                lowrange = 164 : highrange = 178     'Simulated Resistance
            ElseIf p = "Passive Cap" Then
                lowrange = 61 : highrange = 67       'Passive Capacitance
            ElseIf p = "Simulated Cap" Then
                ' The step of 2 lists 193, 195, 197, 199 and 201, which is five entries. They
                ' match the five fixed cases in listBoxRanges_SelectedIndexChanged.
                lowrange = 193 : highrange = 201 : step_size = 2     'Simulated Capacitance
            ElseIf p = "PRT" Then
                lowrange = 86 : highrange = 93       'PRT
            ElseIf p = "Inductance" Then
                lowrange = 76 : highrange = 83       'Inductance
            Else
                ' Unlisted functions such as Oscilloscope and Adapter Interface get 0. They use
                ' fixed names below, so a later index maps to range 0 plus the index.
                lowrange = 0 : highrange = 0
            End If

            'Step through the range bounded by "highrange" and "lowrange", and add to the range list, those that are supported by the calibrator
            listBoxRanges.Items.Clear()
            Select Case listBoxFunctions.SelectedItem.ToString
            Case "Oscilloscope"
                listBoxRanges.Items.Add("Amplitude")
                listBoxRanges.Items.Add("Bandwidth Ref")
                listBoxRanges.Items.Add("Bandwidth Level")
            Case "Adapter Interface"
                listBoxRanges.Items.Add("10V Range")
            Case Else
                ' The loop is inclusive at both ends. For example, DC Current adds ranges 11
                ' through 16, which is six entries.
                For I As Integer = lowrange To highrange Step step_size    'populate ranges in range list based on lowrange and highrange value
                    listBoxRanges.Items.Add(CalibratorLimits.rangeName(I, False))   'Added to list box
                Next I
            End Select

            If listBoxRanges.Items.Count > 0 Then
                ' Setting the index raises listBoxRanges_SelectedIndexChanged, which in turn
                ' rebuilds the calibration point list.
                listBoxRanges.SelectedIndex = 0                                 'Select first range
            End If
        Catch
            ' Any exception while building the list is reported in a message box and is not
            ' rethrown, so the range list may be left empty.
            FormMessage.ShowMessage("Error setting up range list.")
        End Try
    End Sub

    ''' <summary>
    ''' The serial handler is detached first so serial updates stop reaching the closed form. Only
    ''' then is the close callback run.
    ''' </summary>
    Private Sub FormCalibration_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        RemoveHandler serialInput.UpdateEvent, AddressOf Me.HandleSerialInputEvent
        runonclose_Renamed.Invoke()
    End Sub

    Private Sub listBoxRanges_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listBoxRanges.SelectedIndexChanged
        ' Clearing the range list gives index -1, and that event is ignored.
        If listBoxRanges.SelectedIndex < 0 Then Exit Sub

        ' Simulated Cap ranges were added with a step of 2, so its list index cannot be added to
        ' lowrange. Each index is mapped to its fixed range number instead.
        If listBoxFunctions.SelectedItem.ToString = "Simulated Cap" Then        'Simulated Capacitance
            Select Case listBoxRanges.SelectedIndex
            Case 0 : selected_range = 193
            Case 1 : selected_range = 195
            Case 2 : selected_range = 197
            Case 3 : selected_range = 199
            Case 4 : selected_range = 201
            End Select
        Else                                    'for other function add by item index
            ' Each entry here was added with a step of 1, so the range number is the offset plus
            ' the index. For example, DC Current at index 2 gives 11 + 2 = 13.
            selected_range = lowrange + listBoxRanges.SelectedIndex
        End If

        ' The points depend on selected_range, so they are rebuilt only after it is set. Selecting
        ' the first point then raises the point handler.
        InitialiseCalpointList()
        UpdateNumberDisplay()

    End Sub

    '''<summary>Setup the Calibration Point Selection List for the Selected Function. Take care to only add points that are available</summary>
    Private Sub InitialiseCalpointList()
        ' Rebuilds the point list from selected_range and the chosen function. An exception is
        ' reported and not rethrown.
        Try
            Dim I As Integer
            ListBoxCalpoints.Items.Clear()
            Dim p As String = listBoxFunctions.SelectedItem.ToString

            Select Case p
            Case "DC Voltage", "DC Current", "AC Voltage", "AC Current"
                ' The order shown is Zero, then +Full Scale, then -Full Scale. It does not follow
                ' CalpointName's own index order.
                ListBoxCalpoints.Items.Add(CalpointName(2, selected_range))            'Zero
                ListBoxCalpoints.Items.Add(CalpointName(0, selected_range))            '+Full Scale
                If Not CalibratorLimits.isACRange(selected_range) Then 'no negative Full Scale in AC function
                    ListBoxCalpoints.Items.Add(CalpointName(1, selected_range))        '-Full Scale
                End If
                ' Calpoint index 3 is not listed for these functions. Index 4 and higher are
                ' listed only where CalpointName returns a non-empty name.
                For I = 4 To MAXCALPOINTS
                    If CalpointName(I, selected_range) <> "" Then
                        ListBoxCalpoints.Items.Add(CalpointName(I, selected_range))
                    End If
                Next I

            Case "2-Wire Ohms"                                                  '2 Wire Ohms
                ListBoxCalpoints.Items.Add(CalpointName(0, selected_range))
            Case "4-Wire Ohms"                                                  '4 Wire Ohms
                ListBoxCalpoints.Items.Add(CalpointName(1, selected_range))
            Case "Simulated Ohms", "Simulated Cap"                              'Simulated Resistance and Simulated Caps
                ' For simulated resistance and capacitance the list shows calpoint indexes 2 and
                ' 3, not index 0.
                ListBoxCalpoints.Items.Add(CalpointName(2, selected_range))
                ListBoxCalpoints.Items.Add(CalpointName(3, selected_range))
            Case "Passive Cap"                                                  'Passive Caps
                ListBoxCalpoints.Items.Add(CalpointName(0, selected_range))
            Case "PRT"
                ListBoxCalpoints.Items.Add(CalpointName(0, selected_range))     'PRT
            Case "Inductance"
                ListBoxCalpoints.Items.Add(CalpointName(0, selected_range))     'Inductance
            Case "Oscilloscope"                                                 'Oscilloscope
                ' For Oscilloscope the points depend on the chosen range name, not on
                ' selected_range.
                Dim Selected_Item As String = listBoxRanges.SelectedItem.ToString
                If Selected_Item = "Amplitude" Then
                    ' Ranges 106 and 109 are placed first. The loop below skips them so that
                    ' neither appears twice, giving 14 entries: 106, 109, then the 12 other ranges
                    ' from 104 to 117 in order.
                    ListBoxCalpoints.Items.Add(CalibratorLimits.rangeName(106, False))        '-20mV,  amplitude calibration starts at 20mV
                    ListBoxCalpoints.Items.Add(CalibratorLimits.rangeName(109, False))        '-1V
                    Dim BeginRange, EndRange As Integer
                    BeginRange = 104
                    EndRange = 117
                    For I = BeginRange To EndRange
                        Select Case I
                            Case 106    'do not add -20mV for amplitude calibration item
                            Case 109    'do not add -1V for amplitude calibration item
                            Case Else : ListBoxCalpoints.Items.Add(CalibratorLimits.rangeName(I, False))
                        End Select
                    Next I
                ElseIf Selected_Item = "Bandwidth Ref" Then
                    ListBoxCalpoints.Items.Add("50kHz Ref")
                ElseIf Selected_Item = "Bandwidth Level" Then
                    ' The high-bandwidth option is checked before the HF scope option, so it wins
                    ' when both are enabled. Each option gives a different fixed list of frequency
                    ' and level entries.
                    If calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
                        ListBoxCalpoints.Items.Add("250kHz | -50dB")
                        ListBoxCalpoints.Items.Add("250kHz |   0dB")

                        ListBoxCalpoints.Items.Add("400kHz | -50dB")
                        ListBoxCalpoints.Items.Add("400kHz |   0dB")

                        ListBoxCalpoints.Items.Add("1MHz   | -50dB")
                        ListBoxCalpoints.Items.Add("1MHz   |   0dB")

                        ListBoxCalpoints.Items.Add("35MHz  | -50dB")
                        ListBoxCalpoints.Items.Add("35MHz  |   0dB")
                        ListBoxCalpoints.Items.Add("35MHz  |  10dB")

                        ListBoxCalpoints.Items.Add("600MHz | -50dB")
                        ListBoxCalpoints.Items.Add("600MHz |   0dB")
                        ListBoxCalpoints.Items.Add("600MHz |  10dB")

                        ListBoxCalpoints.Items.Add("1GHz   | -50dB")
                        ListBoxCalpoints.Items.Add("1GHz   |   0dB")
                        ListBoxCalpoints.Items.Add("1GHz   |  10dB")

                        ListBoxCalpoints.Items.Add("3GHz   | -50dB")
                        ListBoxCalpoints.Items.Add("3GHz   |   0dB")
                        ListBoxCalpoints.Items.Add("3GHz   |  10dB")

                        ListBoxCalpoints.Items.Add("6GHz   | -50dB")
                        ListBoxCalpoints.Items.Add("6GHz   |   0dB")
                        ListBoxCalpoints.Items.Add("6GHz   |  10dB")

                    ElseIf calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_HF_SCOPE) Then
                        ListBoxCalpoints.Items.Add("5MHz")
                        ' Adds 10 to 620 in steps of 10, which is 62 entries. With the 5MHz entry
                        ' before it, the list has 63 points.
                        For count As Integer = 10 To 620 Step 10                        'higher frequency bandwidth selection
                            ListBoxCalpoints.Items.Add(count.ToString + "MHz")
                        Next count
                    Else
                        ListBoxCalpoints.Items.Add("5MHz")
                        ' Adds 10 to 350 in steps of 10, which is 35 entries. With 5MHz the list
                        ' has 36 points.
                        For count As Integer = 10 To 350 Step 10
                            ListBoxCalpoints.Items.Add(count.ToString + "MHz")
                        Next count
                    End If
                End If

            Case "Adapter Interface"                                            'Adapter Interface

                ListBoxCalpoints.Items.Add("Zero")
                ListBoxCalpoints.Items.Add("+10V +FS")
                ListBoxCalpoints.Items.Add("-10V -FS")
            End Select

            If ListBoxCalpoints.Items.Count > 0 Then
                ' Selecting the first point raises ListBoxCalpoints_SelectedIndexChanged, which
                ' configures that point at once.
                ListBoxCalpoints.SelectedIndex = 0
            End If
        Catch
            FormMessage.ShowMessage(translate("Error displaying calibration points"))
        End Try
    End Sub

    '''<summary>This subroutine can be used to automatically setup custom entries if required. NOT TO DO WITH WIZARD MENU INPUT.</summary>
    Private Function setCustomCalTarget() As Boolean
        ' Appends the unit found in the nominal label to both measured labels, but only when the
        ' wizard's measured label is not empty. The function returns False in every case.
        Dim MiscInputValue As String
        setCustomCalTarget = False
        MiscInputValue = LabelWizMeasured.Text
        If Not MiscInputValue = "" Then
            LabelWizMeasured.Text = LabelWizMeasured.Text & NumConv.ExtractUnits(labelNominal.Text)
            LabelMeasured.Text = LabelMeasured.Text & NumConv.ExtractUnits(labelNominal.Text)
            ' Refresh repaints the labels at once rather than at the next paint cycle.
            LabelWizMeasured.Refresh()
            LabelMeasured.Refresh()
        End If
    End Function

    ''' <summary>
    ''' Turns the selected point into a calpoint index for ConfigureCalpoint, putting the calibrator
    ''' in the needed range first where the function requires it.
    ''' </summary>
    Private Sub ListBoxCalpoints_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxCalpoints.SelectedIndexChanged
        Try
            If listBoxFunctions.SelectedItem.ToString = "Oscilloscope" Then  'oscilloscope
                ' Amplitude points are only listed here; selecting one configures nothing.
                If listBoxRanges.SelectedItem.ToString = "Amplitude" Then Exit Sub  'no -20mV/-1V output set for Amplitude calibration

                Select Case listBoxRanges.SelectedItem.ToString
                Case "Bandwidth Level"
                    'Make sure we are in the correct output mode for bandwidth calibration (calibrator.range = 119)
                    ' and configure the first calibration point
                    If calibrator.Range <> 119 Then
                        ' The range is set only when it differs from 119, so the notice is not
                        ' shown again for each bandwidth point. Its 12.0 argument is passed to the
                        ' auto-close message.
                        calibrator.set_range(119)
                        FormMessage.ShowAutoCloseMessage(translate("Initialising High Bandwidth Mode") + "...", 12.0, False, False)
                    End If
                    ' For bandwidth points the list index itself is the calpoint index.
                    ConfigureCalpoint(ListBoxCalpoints.SelectedIndex, False, 0D)
                Case Else
                    Exit Sub
                End Select

            ElseIf listBoxFunctions.SelectedItem.ToString = "Adapter Interface" Then 'Adapter Interface
                ' Adapter Interface points use range 137, and the list index is passed as the
                ' calpoint index.
                If calibrator.Range <> 137 Then 'Make sure we are in the correct calibrator output mode, device range in this case
                    calibrator.set_range(137)
                End If

                ConfigureCalpoint(ListBoxCalpoints.SelectedIndex, False, 0D)

            Else
                If ListBoxCalpoints.SelectedIndex >= 0 Then
                    ' Matching is by lower-cased name, so it does not depend on where the point
                    ' sits in the list.
                    If LCase(ListBoxCalpoints.SelectedItem.ToString) = "zero" Then
                        ConfigureCalpoint(2, False, 0D)    'always zero
                    ElseIf LCase(ListBoxCalpoints.SelectedItem.ToString) = "positive" Or LCase(ListBoxCalpoints.SelectedItem.ToString) = "full scale" Or LCase(ListBoxCalpoints.SelectedItem.ToString) = "two wire" Then
                        ' Active (simulated) resistance and capacitance ranges use calpoint 3 for
                        ' their positive or full scale point. All other ranges use calpoint 0.
                        If (CalibratorLimits.isResistanceRange(selected_range) And CalibratorLimits.isActiveResistanceRange(selected_range)) Or (CalibratorLimits.isCapacitanceRange(selected_range) And CalibratorLimits.isActiveCapacitanceRange(selected_range)) Then
                            ConfigureCalpoint(3, False, 0D)
                        Else
                            ConfigureCalpoint(0, False, 0D)
                        End If
                    ElseIf LCase(ListBoxCalpoints.SelectedItem.ToString) = "negative" Or LCase(ListBoxCalpoints.SelectedItem.ToString) = "four wire" Then
                        ConfigureCalpoint(1, False, 0D)
                    Else
                        ' Any name not matched above is mapped to its list index plus 2.
                        ConfigureCalpoint(ListBoxCalpoints.SelectedIndex + 2, False, 0D)
                    End If
                End If
            End If
        Catch ex As Exception
            FormMessage.ShowMessage(translate("Error displaying cal points"))
        End Try
    End Sub

    ''' <summary>
    ''' Steps the wizard back one point. When already on the first point of a range, it moves to the
    ''' end of the previous range. It does nothing on the first point of the first range.
    ''' </summary>
    Private Sub wizardStep_Prev()
        Try
            If ListBoxCalpoints.SelectedIndex > 0 Then
                ListBoxCalpoints.SelectedIndex = ListBoxCalpoints.SelectedIndex - 1
            ElseIf listBoxRanges.SelectedIndex > 0 Then
                listBoxRanges.SelectedIndex = listBoxRanges.SelectedIndex - 1
                ' Changing the range rebuilds the point list and selects its first entry. This
                ' line then moves the selection to the last point, raising the point handler a
                ' second time.
                ListBoxCalpoints.SelectedIndex = ListBoxCalpoints.Items.Count - 1 'Then select last calibration calpoint
            End If
            UpdateNumberDisplay()


        Catch ex As Exception
            FormMessage.ShowMessage(translate("Error during wizard step selection") + " :" & vbCr & vbCr & translate("Error") & " " & Err.ToString & " : " & ErrorToString)
        End Try
    End Sub

    ''' <summary>
    ''' Steps the wizard forward one point, then one range, and at the end of the function returns
    ''' to the menu.
    ''' </summary>
    Private Sub wizardStep_Next()
        Try
            'Try to increment calpoint on current range first
            If ListBoxCalpoints.SelectedIndex < ListBoxCalpoints.Items.Count - 1 Then
                ListBoxCalpoints.SelectedIndex = ListBoxCalpoints.SelectedIndex + 1
            ElseIf listBoxRanges.SelectedIndex < listBoxRanges.Items.Count - 1 Then
                ' This selection raises the range handler, which rebuilds the points and
                ' configures the first one before the checks below run.
                listBoxRanges.SelectedIndex = listBoxRanges.SelectedIndex + 1  'If on last calpoint, increment the range

                Dim ohms As Integer
                ' Each flag is 1 only when the calibrator's current range is not of that kind and
                ' its mode is not Simulated; otherwise it is 0.
                If CalibratorLimits.isResistanceRange(calibrator.Range) OrElse Calibrator.ohms_Mode = Calibrator.OhmsMode.Simulated Then ohms = 0 Else ohms = 1
                Dim caps As Integer
                If CalibratorLimits.isCapacitanceRange(calibrator.Range) OrElse Calibrator.caps_Mode = Calibrator.CapsMode.Simulated Then caps = 0 Else caps = 1
                Dim ohms_caps As Integer = ohms And caps

                Dim prt As Integer
                If CalibratorLimits.isPRTRange(calibrator.Range) OrElse calibrator.PRT_Mode = Calibrator.PRTMode.Simulated Then prt = 0 Else prt = 1

                ' The flags combine as bitwise Integer And with the Boolean term, so the notice is
                ' shown only when none of the resistance, capacitance, PRT or inductance
                ' conditions apply.
                If ohms_caps And prt And Not CalibratorLimits.isInductanceRange(calibrator.Range) Then
                    FormMessage.ShowAutoCloseMessage(translate("Setting") & " " & listBoxRanges.SelectedItem.ToString & " " & translate("Range"), 1.0, True, False)
                End If
                ' The warning is raised on the next calibrator interaction, not here.
                ShowOPWarning = True                                        'set flag to present outputon warning on next interaction with calibrator
            Else
                FormMessage.ShowMessage(translate("End of") & " " & listBoxFunctions.SelectedItem.ToString & " " & translate("adjustment") & vbCr & vbCr & translate("Click OK to return to function menu"))
                'Exit from current function 
                PanelWizardMenu.Visible = True
                ' After the end-of-function message the wizard returns to the selection menu, with
                ' its first entry highlighted.
                SetMenuPage(menuPages.SelectMenu)

                SetMenuSelection(1)  'select first menu
            End If
            UpdateNumberDisplay()

        Catch ex As Exception
            FormMessage.ShowMessage(translate("Error during wizard step selection") + " :" & vbCr & vbCr & translate("Error") & " " & Err.ToString & " : " & ErrorToString)
        End Try
    End Sub

    'This procedure is used to highlight the desired entry in the calibration menu
    Private Sub SetMenuSelection(ByVal SelectedIndex As Integer)
        ' Highlights the wizard menu label for SelectedIndex, moves the marker beside it and
        ' records the index. Labels are found by the name LabelWizMenu1 to LabelWizMenu11.
        Dim I As Integer = 0
        Dim ctrl As Control
        ' Every label pass gets one of two colour schemes, so the previous highlight is cleared in
        ' the same loop. An index outside 1 to 11 leaves no label highlighted and the marker
        ' unmoved.
        For I = 1 To 11 Step 1
            For Each ctrl In PanelWizardMenu.Controls
                If ctrl.Name = "LabelWizMenu" + I.ToString Then
                    If I = SelectedIndex Then
                        ctrl.BackColor = Settings.TransBlueColour
                        ctrl.ForeColor = Color.White

                        ' The marker is hidden while its position changes and shown again
                        ' afterwards.
                        LabelMenuMarker.Visible = False
                        Select Case I
                            Case 6
                                ' Entry 6 has its marker at 85 instead of 45; every other entry
                                ' uses 45.
                                LabelMenuMarker.Left = 85
                            Case Else
                                LabelMenuMarker.Left = 45
                        End Select

                        ' Vertically the marker is offset 13 below the top of its label.
                        LabelMenuMarker.Top = ctrl.Top + 13
                        LabelMenuMarker.Visible = True
                    Else
                        ctrl.BackColor = Settings.LightBlueColour
                        ctrl.ForeColor = Settings.TransBlueColour
                    End If
                End If
            Next ctrl
        Next I

        selected_menu_index = SelectedIndex
        ' Shows the position as index out of the maximum. For example, entry 3 of 9 gives "3/9".
        LabelDial.Text = SelectedIndex.ToString + "/" + Max_Menu_Index.ToString
    End Sub

    ''' <summary>
    ''' Maps the pointer height to a menu entry by comparing it with each label's bottom edge from
    ''' top to bottom. Anything below label 10 counts as entry 11.
    ''' </summary>
    Private Sub PanelWizardMenu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelWizardMenu.MouseMove
        If e.X > 100 Then
            If e.Y <= LabelWizMenu1.Bottom Then
                ' Entries above Max_Menu_Index are ignored, so the pointer cannot highlight a menu
                ' entry that is not in use.
                If Max_Menu_Index >= 1 Then SetMenuSelection(1)
            ElseIf e.Y <= LabelWizMenu2.Bottom Then
                If Max_Menu_Index >= 2 Then SetMenuSelection(2)
            ElseIf e.Y <= LabelWizMenu3.Bottom Then
                If Max_Menu_Index >= 3 Then SetMenuSelection(3)
            ElseIf e.Y <= LabelWizMenu4.Bottom Then
                If Max_Menu_Index >= 4 Then SetMenuSelection(4)
            ElseIf e.Y <= LabelWizMenu5.Bottom Then
                If Max_Menu_Index >= 5 Then SetMenuSelection(5)
            ElseIf e.Y <= LabelWizMenu6.Bottom Then
                If Max_Menu_Index >= 6 Then SetMenuSelection(6)
            ElseIf e.Y <= LabelWizMenu7.Bottom Then
                If Max_Menu_Index >= 7 Then SetMenuSelection(7)
            ElseIf e.Y <= LabelWizMenu8.Bottom Then
                If Max_Menu_Index >= 8 Then SetMenuSelection(8)
            ElseIf e.Y <= LabelWizMenu9.Bottom Then
                If Max_Menu_Index >= 9 Then SetMenuSelection(9)
            ElseIf e.Y <= LabelWizMenu10.Bottom Then
                If Max_Menu_Index >= 10 Then SetMenuSelection(10)
            Else
                If Max_Menu_Index >= 11 Then SetMenuSelection(11)
            End If
        Else
            ' The tip is shown on each mouse move with X at 100 or less.
            FormMessage.ShowAutoCloseMessage(translate("TIP : Select using digital control, or simply touch a function"), 2.0, True, False)
        End If
    End Sub

    Private Sub PanelWizardMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelWizardMenu.Click
        ' A click on the panel is treated as an Enter button press.
        MenuButton(ControlButtons.ENTER_BUTTON)
    End Sub


    ''' <summary>
    ''' Reads the current factor and the nominal and measured labels, computes a corrected factor
    ''' and writes it to the calibrator for the current range and calpoint.
    ''' </summary>
    Private Sub CalcFactor()
        Dim PerCentError As Double, calfactor As Double, Nominal As Double, Measured As Double, delta_FS As Double
        Dim Newcalfactor As Double
        Try
            calfactor = labelCalFactor.Text
            ' Converting both values to base units makes them comparable whatever their displayed
            ' prefixes.
            Nominal = CDbl(NumConv.Convert_To_Base(labelNominal.Text))
            Measured = CDbl(NumConv.Convert_To_Base(LabelWizMeasured.Text))

            ' The full-scale value comes from selected_range, while its unit comes from the
            ' calibrator's current range.
            delta_FS = CDbl(NumConv.Convert_To_Base(CalibratorLimits.Cal_rangeFullScale(selected_range, False, 1).ToString + CalibratorLimits.unitString(CalibratorLimits.unitForRange(calibrator.Range))))
            ' Points within a quarter of full scale are corrected by an offset. For example, with
            ' a full scale of 10, nominals from -2.5 to 2.5 take this branch. Larger points are
            ' corrected proportionally.
            If Math.Abs(Nominal) <= Math.Abs(delta_FS * 0.25) Then
                ' The sign flip makes this calfactor + (Measured - Nominal) / GetZBitCalc. The
                ' result is not checked against the window below.
                calfactor -= ((Measured - Nominal) / (NumConv.GetZBitCalc("V", Nominal))) * -1
                ' Each factor write is bracketed by the a1 and a2 commands, in that order.
                calibrator.send_command("a1")
                FormMessage.ShowAutoCloseMessage(translate("Adjusting Calibrator Output") + " [" + Format(calfactor, "#########") + "]...", 1.0, True, False)
                ' Fix drops the fractional part, truncating toward zero.
                calibrator.setCalfactor(calibrator.Range, calpoint, Fix(calfactor))
                calibrator.send_command("a2")
            Else
                ' The error is relative to the measured value. For example, measured 10.1 and
                ' nominal 10 gives about 0.99 %. With a measured value of 0 the error stays 0, so
                ' the factor stays as it is.
                If Math.Abs(Measured) > 0 Then PerCentError = (Measured - Nominal) / (Measured) * 100

                If Nominal < 0 Then
                    ' Both sign branches apply the same formula, calfactor × (1 − error/100). For
                    ' example, a factor of 268,000,000 with 0.99 % error gives about 265,346,800.
                    Newcalfactor = ((calfactor) - (((calfactor)) * (((PerCentError)) / 100)))

                Else
                    Newcalfactor = ((calfactor) - (((calfactor)) * ((PerCentError) / 100)))

                End If

                ' Only factors inside this closed window are written to the calibrator. Values
                ' outside it are reported as too low or too high, and nothing is sent.
                If Newcalfactor >= 241591910.4 And Newcalfactor <= 295279001.6 Then
                    calibrator.send_command("a1")

                    FormMessage.ShowAutoCloseMessage(translate("Adjusting Calibrator Output") + " [" + Format(Newcalfactor, "#########") + "]...", 1.0, True, False)
                    calibrator.setCalfactor(calibrator.Range, calpoint, Fix(Newcalfactor))

                    calibrator.send_command("a2")
                ElseIf Newcalfactor < 241591910.4 Then
                    FormMessage.ShowMessage(translate(">10% Low"))
                Else
                    FormMessage.ShowMessage(translate(">10% HIGH"))
                End If

            End If
        Catch ex As Exception
            ' A failed conversion of a label, or a failed command, ends here. Whether any command
            ' had already been sent depends on where it failed.
            FormMessage.ShowMessage(translate("Adjustment not Completed") & vbCr & ErrorToString)
        End Try
    End Sub

    ''' <summary>
    ''' Greys the menu control at position CheckOption when the calibrator option for that entry is
    ''' off. This method only ever sets DarkGray and never restores the colour.
    ''' </summary>
    Private Sub CheckDisplayOptions(ByVal CheckOption As Integer, ByVal CheckControl As Control)
        If functionPage = FunctionPages.Page1 Then
            Select Case CheckOption
            ' On page 1, position 1 has no option check. Positions 7 and 9 both test the
            ' active-resistance option, and positions 5 and 6 both test the resistance option.
            Case 2 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_DCI) Then CheckControl.ForeColor = Color.DarkGray
            Case 3 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACV) Then CheckControl.ForeColor = Color.DarkGray
            Case 4 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACI) Then CheckControl.ForeColor = Color.DarkGray
            Case 5 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_RESISTANCE) Then CheckControl.ForeColor = Color.DarkGray
            Case 6 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_RESISTANCE) Then CheckControl.ForeColor = Color.DarkGray
            Case 7 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACTIVE_RESISTANCE) Then CheckControl.ForeColor = Color.DarkGray
            Case 8 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_CAPACITANCE) Then CheckControl.ForeColor = Color.DarkGray
            Case 9 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_ACTIVE_RESISTANCE) Then CheckControl.ForeColor = Color.DarkGray
            Case 10 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_INDUCTANCE) Then CheckControl.ForeColor = Color.DarkGray
                'case 11 for PRT
            Case 11 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_PRT) Then CheckControl.ForeColor = Color.DarkGray

            End Select
        Else
            Select Case CheckOption
            ' On any other page only positions 1 and 2 are checked, against the scope and power
            ' options.
            Case 1 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_SCOPE) Then CheckControl.ForeColor = Color.DarkGray
            Case 2 : If Not calibrator.isOptionEnabled(Calibrator.CalibratorOptions.OPTION_POWER) Then CheckControl.ForeColor = Color.DarkGray
            End Select
        End If
    End Sub

    Private Sub ButtonReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonReset.Click
        ' The button and the picture box both reset the calibration factor in the same way.
        resetCalFactor()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxReset.Click
        resetCalFactor()
    End Sub
End Class
