' Shows a screen that lists stored procedure or calibration files and loads the chosen one into
' Settings.selectedProcedure. The constructor fixes the file extension, which decides both the
' folder and the filename suffix used by showFiles, MenuButton and create_procedure_from_4000file.
' Input arrives either as clicks on the five generated soft keys or as events from the SerialInput
' object, and both routes end in MenuButton. On close, the serial handler is detached and one of
' two caller-supplied delegates runs, chosen by DialogResult.
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices

Public Class FormFileLoader
    Public Shared ReadOnly INVALID_HANDLE_VALUE As IntPtr = New IntPtr(-1)

    ''' <summary>
    ''' Kept so the Closed handler can detach from the same object the constructor subscribed to.
    ''' </summary>
    Private serialInputSource As SerialInput
    ''' <summary>
    ''' Gate checked by MenuButton; while False, every button press is ignored but still returns
    ''' True.
    ''' </summary>
    Private listenToSerialInput As Boolean
    Dim menuButtons(4) As Control
    ''' <summary>
    ''' Holds either Settings.ProcFileExtension or Settings.CalFileExtension; it is appended to list
    ''' names to rebuild the on-disk filename.
    ''' </summary>
    Private file_extension As String
    ''' <summary>
    ''' Run when the form closes with any DialogResult other than Yes; set through RunOnClose.
    ''' </summary>
    Private runonclose_Renamed As voidDelegate
    Private runonquit_Renamed As voidDelegate


    ''' <summary>
    ''' IsProcedure picks between procedure and calibration mode, which sets the extension and the
    ''' headings. Any exception during setup is shown as one message, so later steps such as
    ''' building the menu or listing files may not have run.
    ''' </summary>
    Public Sub New(ByVal serialInput As SerialInput, ByVal IsProcedure As Boolean)

        Try
            ' This call is required by the Windows Form Designer.
            Me.InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            Me.DialogResult = Windows.Forms.DialogResult.No

            'change serial line handling
            Me.serialInputSource = serialInput
            ' Subscribing here means serial events can reach the form as soon as it exists; the
            ' Closed handler removes this handler again.
            AddHandler serialInput.UpdateEvent, AddressOf HandleSerialInputEvent
            listenToSerialInput = True

            'menu button input is handled in serialinputEvent because they listen to motifications from serial input object

            'set defaults
            If IsProcedure Then
                Me.file_extension = Settings.ProcFileExtension
            Else
                Me.file_extension = Settings.CalFileExtension
            End If

            'settings for dial
            Me.LabelDial.Visible = debug_mode
            ' Places the loading panel that create_procedure_from_4000file makes visible while a
            ' file is read.
            Me.PanelLoad.Top = 153
            Me.PanelLoad.Left = 11
            Me.PanelLoad.Width = 638
            Me.PanelLoad.Height = 183
            If IsProcedure = True Then
                Me.labelHeading.Text = translate("Select a Procedure")
                Me.LabelLoadHeading.Text = translate("Loading Procedure") & "..."
            Else
                Me.labelHeading.Text = translate("Select a Previous Calibration")
                Me.LabelLoadHeading.Text = translate("Loading stored Calibration") & "..."
            End If
            Me.SetMenu()
            ' Fills the list once at start-up; the Refresh and Delete buttons call showFiles
            ' again.
            Me.showFiles(Me.file_extension)

        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred whilst setting up file list screen"))
        End Try

    End Sub

    ''' <summary>
    ''' Stores the delegate invoked on a normal close. It must be set before the form closes,
    ''' because the Closed handler calls Invoke on it without checking for Nothing.
    ''' </summary>
    Friend Sub RunOnClose(ByVal runme As voidDelegate)
        runonclose_Renamed = runme
    End Sub

    ''' <summary>
    ''' Stores the delegate invoked when the form closes with DialogResult Yes; the same must-be-set
    ''' rule applies as for RunOnClose.
    ''' </summary>
    Friend Sub RunOnQuit(ByVal runme As voidDelegate)
        runonquit_Renamed = runme
    End Sub

    Private Sub FormSettings_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        ' Detaching first stops the serial source from calling HandleSerialInputEvent on a form
        ' that has already closed.
        RemoveHandler Me.serialInputSource.UpdateEvent, AddressOf HandleSerialInputEvent
        If (Me.DialogResult = Windows.Forms.DialogResult.Yes) Then
            Me.runonquit_Renamed.Invoke()
        Else
            Me.runonclose_Renamed.Invoke()
        End If
    End Sub

    ''' <summary>
    ''' Builds five soft-key buttons stacked vertically in panelButtons, each forwarding its
    ''' position (0 to 4) to MenuButton. The third label is empty to match the empty branch for
    ''' button 2 in MenuButton.
    ''' </summary>
    Private Sub SetMenu()
        Dim b As GradientFillButton

        Try
            Dim ButtonNames() As String = {translate("Refresh List"), translate("Delete File"), "", translate("Select"), translate("Back")}


            For i As Integer = 0 To 4
                Dim buttonIndex As Integer
                b = New GradientFillButton(12)
                b.StartColor() = Color.FromArgb(20, 100, 160)
                b.EndColor() = Color.FromArgb(20, 160, 200)
                b.ForeColor = Color.White
                ' Copying the loop counter into a variable declared inside the loop body gives
                ' each lambda its own index value.
                buttonIndex = i
                b.Left = softkeyLeft
                b.Top = softkeyTop + (i * softkeyVerticalSpacing)
                b.Width = softkeyWidth
                b.Height = softkeyHeight
                b.Text = ButtonNames(buttonIndex)

                ' Click and DoubleClick both call MenuButton, so a double click runs the action
                ' twice, for example two refreshes.
                AddHandler b.Click, Sub(sender, e) MenuButton(buttonIndex)
                AddHandler b.DoubleClick, Sub(sender, e) MenuButton(buttonIndex)
                Me.panelButtons.Controls.Add(b)
            Next
        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred whilst setting up the menu buttons"))
        End Try
    End Sub

    ''' <summary>
    ''' Central dispatcher for both on-screen and serial menu presses: 0 refreshes, 1 deletes the
    ''' selected file after confirmation, 2 does nothing, 3 loads the selection and closes, and 4
    ''' clears the selection and closes. It returns True when no exception escapes; if one does, the
    ''' message is shown and the function returns its default value, False.
    ''' </summary>
    Private Function MenuButton(ByVal button As Integer) As Boolean
        ''' <summary>Handles Menu button presses</summary>

        Try

            If Me.listenToSerialInput = True Then

                If button = 0 Then 'Refresh list
                    Me.showFiles(Me.file_extension)
                ElseIf button = 1 Then 'delete file
                    If listBoxFiles.Items.Count > 0 Then
                        Dim FSpec As String
                        ' List entries have no extension, so the extension is appended again. For
                        ' example "Meter A" becomes "Meter A.4000proc" in procedure mode.
                        FSpec = listBoxFiles.SelectedItem.ToString & Me.file_extension
                        Try
                            ' ShowYesNo is treated as a Boolean here; the file is deleted only
                            ' when it returns True.
                            If FormMessage.ShowYesNo(translate("Delete File") & " :" & vbCr & vbCr & FSpec & vbCr & vbCr & translate("Are You Sure?")) Then
                                If Me.file_extension = Settings.ProcFileExtension Then
                                    If File.Exists(Settings.ProcPath & "\" & FSpec) Then
                                        File.Delete(Settings.ProcPath & "\" & FSpec)
                                    End If
                                Else
                                    If File.Exists(Settings.DataFlashPath & "\" & FSpec) Then
                                        File.Delete(Settings.DataFlashPath & "\" & FSpec)
                                    End If
                                End If
                                ' The list is rebuilt after a delete, so selection resets to the
                                ' first item.
                                Me.showFiles(Me.file_extension)
                                FormMessage.ShowAutoCloseMessage(FSpec & " " & translate("deleted") & ".", 2, True, False)
                            End If
                        Catch ex As Exception
                            FormMessage.ShowAutoCloseMessage(translate("Could not delete file") & " :" & vbCr & vbCr & FSpec, 2, True, False)
                        End Try
                    End If
                ElseIf button = 2 Then 'blank
                ElseIf button = 3 Then 'Load Proc
                    If Me.listBoxFiles.SelectedIndex >= 0 Then
                        ' Returns Nothing when the file fails to parse, and in that case the form
                        ' stays open.
                        Settings.selectedProcedure = create_procedure_from_4000file(Me.listBoxFiles.SelectedItem.ToString & Me.file_extension)
                        If Not Settings.selectedProcedure Is Nothing Then ' no errors whilst loading
                            ' Compared against the literal extension, not
                            ' Settings.ProcFileExtension, to decide which follow-on function is
                            ' requested.
                            If Me.file_extension = ".4000proc" Then
                                Settings.selected_function = 53 'procedures loaded from button 5 menu return to main form
                            Else
                                Settings.selected_function = 56 'calibrations loaded from button 0 menu open calibrator form
                            End If
                            Me.Close()
                        Else
                            Settings.selectedProcedure = Nothing
                        End If
                    End If
                ElseIf button = 4 Then 'Return to last menu
                    Settings.selectedProcedure = Nothing
                    ' Signals the caller to go back; the meaning of the value itself is set
                    ' outside this form.
                    Settings.selected_function = 62
                    Me.Close()
                End If

            End If

            Return True

        Catch ex As Exception
            FormMessage.ShowMessage(translate("A problem occurred whilst processing menu button events"))
        End Try

    End Function
    ''' <summary>
    ''' Serial events may arrive on a thread other than the UI thread, so the handler re-posts
    ''' itself through Invoke and returns; the second call runs on the UI thread and takes the
    ''' branches below. The empty Catch at the end swallows every exception, so a failing event is
    ''' silently dropped.
    ''' </summary>
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        Try
            If Me.InvokeRequired Then
                Dim d As New SerialCommandCallback(AddressOf HandleSerialInputEvent)
                Me.Invoke(d, New Object() {e})
                Return
            End If

            'procedure select page events

            If e.type = SerialInputEventArgs.EventType.Value Then 'Load procedure if selected
                ' A Value event acts as the Select key, but only while something is selected.
                If Me.listBoxFiles.SelectedIndex >= 0 Then
                    MenuButton(3)
                End If

            ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then 'Jump to number on list if pressed
            ElseIf e.type = SerialInputEventArgs.EventType.Menu And CInt(e.value) < 5 Then 'Menu button pressed
                MenuButton(Fix(e.value))

            ElseIf e.type = SerialInputEventArgs.EventType.Digitadjust Then 'Scroll up or down
                ' A positive Digitadjust moves the selection up one row, which is the opposite
                ' direction from a positive Increment below. Both stop at the ends of the list.
                If CInt(Fix(e.value)) > 0 Then
                    'rotated clockwise
                    If Me.listBoxFiles.SelectedIndex > 0 Then Me.listBoxFiles.SelectedIndex = Me.listBoxFiles.SelectedIndex - 1
                Else
                    'rotated anticlockwise
                    If Me.listBoxFiles.SelectedIndex < Me.listBoxFiles.Items.Count - 1 Then Me.listBoxFiles.SelectedIndex = Me.listBoxFiles.SelectedIndex + 1
                End If
                Me.SetListMarkerLocation()

            ElseIf e.type = SerialInputEventArgs.EventType.Increment Then 'Scroll up or down
                ' NewIndex is assigned but never read in this branch.
                Dim NewIndex As Integer
                NewIndex = 0
                If CInt(Fix(e.value)) > 0 Then
                    'rotated clockwise
                    If Me.listBoxFiles.SelectedIndex < Me.listBoxFiles.Items.Count - 1 Then
                        Me.listBoxFiles.SelectedIndex = Me.listBoxFiles.SelectedIndex + 1
                        ' This ±30 shift matters only past the tenth row, because
                        ' SetListMarkerLocation sets Top directly for rows 1 to 10 and leaves Top
                        ' unchanged beyond that.
                        Me.LabelMenuMarker.Top = Me.LabelMenuMarker.Top + 30
                    End If
                Else
                    'rotated anticlockwise
                    If Me.listBoxFiles.SelectedIndex > 0 Then
                        Me.listBoxFiles.SelectedIndex = Me.listBoxFiles.SelectedIndex - 1
                        Me.LabelMenuMarker.Top = Me.LabelMenuMarker.Top - 30
                    End If
                End If
                Me.SetListMarkerLocation()

            End If
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Moves the marker label to sit beside the selected list row. The first Select sets Top from a
    ''' table for rows 1 to 10; for other rows it sets Left instead. The second Select always runs
    ''' afterwards and overwrites Left, so Left ends up as 76 for row 7, 81 for row 8 and 43 for
    ''' every other row.
    ''' </summary>
    Private Sub SetListMarkerLocation()
        ' SelectedIndex is zero-based, so adding 1 gives the row number. With no selection (-1) it
        ' becomes 0, which falls to Case Else.
        Select Case listBoxFiles.SelectedIndex + 1
            Case 1
                Me.LabelMenuMarker.Top = 58
            Case 2
                Me.LabelMenuMarker.Top = 88
            Case 3
                Me.LabelMenuMarker.Top = 118
            Case 4
                Me.LabelMenuMarker.Top = 148
            Case 5
                Me.LabelMenuMarker.Top = 177
            Case 6
                Me.LabelMenuMarker.Top = 206
            Case 7
                Me.LabelMenuMarker.Top = 233
            Case 8
                Me.LabelMenuMarker.Top = 262
            Case 9
                Me.LabelMenuMarker.Top = 291
            Case 10
                Me.LabelMenuMarker.Top = 320
            Case 11
                Me.LabelMenuMarker.Left = 338
            Case 12
                Me.LabelMenuMarker.Left = 340
            Case 13
                Me.LabelMenuMarker.Left = 354
            Case Else
                Me.LabelMenuMarker.Left = 382

        End Select

        Select Case listBoxFiles.SelectedIndex + 1
            Case 7
                Me.LabelMenuMarker.Left = 76
            Case 8
                Me.LabelMenuMarker.Left = 81
            Case Else
                Me.LabelMenuMarker.Left = 43
        End Select
    End Sub
    ''' <summary>
    ''' Rebuilds the list from the folder chosen by the extension, showing each name without its
    ''' extension and selecting the first entry. An empty folder leaves the list empty with no
    ''' selection, so Delete and Select then do nothing. Any failure, such as a missing folder,
    ''' gives a one-second auto-close message instead of an exception.
    ''' </summary>
    Private Sub showFiles(ByVal file_extension As String)
        Dim folder As String() = Nothing
        Dim files As String = ""
        Dim fi As FileInfo

        Try

            'clear list
            Me.listBoxFiles.Items.Clear()

            'work out path
            If file_extension = ".4000proc" Then
                ' Only the literal ".4000proc" selects ProcPath; every other extension reads from
                ' DataFlashPath.
                folder = Directory.GetFiles(Settings.ProcPath, "*" & file_extension)
            Else
                folder = Directory.GetFiles(Settings.DataFlashPath, "*" & file_extension)
            End If

            'load list of procedures
            For Each files In folder
                fi = New FileInfo(files)

                ' Second filter on the name, on top of the GetFiles search pattern.
                If fi.Name.Contains(file_extension) Then
                    ' Cuts at the last dot only, so "a.b.4000proc" lists as "a.b".
                    Dim filename As String = fi.Name.Substring(0, fi.Name.LastIndexOf("."c))
                    Me.listBoxFiles.Items.Add(filename)
                End If

            Next
            If Me.listBoxFiles.Items.Count > 0 Then
                Me.listBoxFiles.SelectedIndex = 0
            End If

        Catch ex As Exception
            If file_extension = ".4000proc" Then
                FormMessage.ShowAutoCloseMessage(translate("A problem occurred while listing procedure files"), 1, True, False)
            Else
                FormMessage.ShowAutoCloseMessage(translate("A problem occurred while listing calibration files"), 1, True, False)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Parses text such as "1.5k" into a Decimal scaled by a unit prefix. The prefix is the first
    ''' letter found in the order M, k, m, u, n, p (or the matching prefixString symbol), and it is
    ''' searched anywhere in the string. The number is everything up to and including the last
    ''' digit. For "1.5k": the prefix is Kilo, the last digit is at index 2, "1.5" parses to 1.5,
    ''' and the result is 1.5 times prefixScaleFactor(Kilo). The case of M against m decides Mega
    ''' against Milli.
    ''' </summary>
    Private Function decimal_from_string(ByVal s As String) As Decimal
        Dim lastnumber As Integer
        Dim f As Decimal
        Dim u As prefix

        Try

            'get prefix
            u = prefix.None
            If s.Contains("M") Then
                u = prefix.Mega
            ElseIf s.Contains("k") Then
                u = prefix.Kilo
            ElseIf s.Contains("m") Then
                u = prefix.Milli
            ElseIf s.Contains("u") OrElse s.Contains(prefixString(prefix.Micro)) Then
                u = prefix.Micro
            ElseIf s.Contains("n") OrElse s.Contains(prefixString(prefix.Nano)) Then
                u = prefix.Nano
            ElseIf s.Contains("p") OrElse s.Contains(prefixString(prefix.Pico)) Then
                u = prefix.Pico
            End If

            'get numerical value
            lastnumber = s.LastIndexOfAny(New Char() {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c})
            If lastnumber < s.Length Then
                s = s.Substring(0, lastnumber + 1)
                Try
                    f = Decimal.Parse(s)
                Catch
                    f = 0
                End Try
            Else
                f = 0
            End If

            ' An exception here, for example a Nothing input, shows a message and the function
            ' then returns Decimal's default of 0.
            Return f * prefixScaleFactor(u)

        Catch ex As Exception
            FormMessage.ShowMessage(translate("Error while converting string to decimal"))
        End Try

    End Function

    ''' <summary>
    ''' Reads a semicolon-separated file in two passes: the first only counts lines to size the
    ''' progress bar, and the second turns each non-blank line into a ProcedureItem. Any bad line
    ''' (wrong field count or a conversion error) shows a message, sets the result to Nothing and
    ''' stops reading. The caller treats Nothing as a failed load. ListName must include the
    ''' extension, while the procedure name comes from the list's selected item without it.
    ''' </summary>
    Private Function create_procedure_from_4000file(ByVal ListName As String) As Procedure

        ' Open file and read in the lines one by one
        Dim reader As System.IO.StreamReader
        Dim filepath As String
        Dim linecount As Integer = 0
        Dim loadedProcedure As Procedure
        ' Updated before each conversion through field 33, so the error message can report the
        ' field that was being converted.
        Dim currentField As Integer
        Dim itemcount As Integer
        Dim Line As String

        loadedProcedure = New Procedure
        itemcount = 0

        If Me.file_extension = ".4000proc" Then
            filepath = Settings.ProcPath
        Else
            filepath = Settings.DataFlashPath
        End If

        ' get title and certificate number from procedure name
        loadedProcedure.MeasurePresent = False
        ' Both flags start False and are raised while items load: MeasurePresent when any item has
        ' testType 3, AdjustPresent when any item has its adjust flag set.
        loadedProcedure.AdjustPresent = False

        loadedProcedure.name = Me.listBoxFiles.SelectedItem.ToString
        If InStr(loadedProcedure.name, "]") > 0 Then
            ' Text up to and including the first "]" becomes the certificate number and the rest
            ' becomes the name. For example "[C12] Meter" gives a certnumber of "[C12]" and a name
            ' of "Meter".
            loadedProcedure.certnumber = Trim(Mid(loadedProcedure.name, 1, InStr(loadedProcedure.name, "]")))
            loadedProcedure.name = Trim(Mid(loadedProcedure.name, InStr(loadedProcedure.name, "]") + 1, Len(loadedProcedure.name)))
        Else
            loadedProcedure.certnumber = ""
        End If

        Try
            Me.PanelLoad.Visible = True
            Me.LabelUpdate.Text = translate("Loading") & " " & ListName & "..."
            Me.LabelUpdate.Refresh()
            ' Refreshing by hand repaints the panel immediately, because the load below runs on
            ' the UI thread without pumping messages.
            Me.PanelLoad.Refresh()

            ' First loop just to get the number of lines (takes about 300mS for a 20 line file)
            reader = System.IO.File.OpenText(filepath & "\" & ListName)

            While Not reader.EndOfStream
                Line = reader.ReadLine
                linecount = linecount + 1
            End While

            reader.Close()
            reader = Nothing

            ' Second loop to actually load the file line by line with progress bar
            ProgressBar1.Maximum = linecount
            Me.LabelUpdate.Text = Me.LabelUpdate.Text & vbCr & translate("Verifying") & " " & ListName & "..."
            Me.LabelUpdate.Refresh()
            Me.PanelLoad.Refresh()

            reader = System.IO.File.OpenText(filepath & "\" & ListName)

            While Not reader.EndOfStream

                Line = reader.ReadLine
                If Trim(Line) <> "" Then

                    ' create new item from line
                    Dim ItemFields As String() = Split(Line, ";")

                    ' check number of fields per line, if not 69 fail the file load
                    If ItemFields.Length = 69 Then
                        ' create new item to be added to the array from information in the line
                        Dim item As ProcedureItem
                        item = New ProcedureItem

                        Try ' load meter and test parameters
                            ' Items are numbered from 1 in file order, skipping blank lines;
                            ' testNumber is that count.
                            itemcount = itemcount + 1
                            item.testNumber = itemcount
                            If itemcount < Me.ProgressBar1.Maximum Then
                                Me.ProgressBar1.Value = itemcount
                            End If
                            currentField = 1
                            ' CInt throws on text that is not numeric, which the Catch below turns
                            ' into a failed load that reports this field.
                            item.testType = CInt(ItemFields(1))
                            If item.testType = 3 Then
                                loadedProcedure.MeasurePresent = True
                            End If
                            currentField = 2
                            item.testFunc = CInt(ItemFields(2))
                            currentField = 3
                            item.testIPType = CInt(ItemFields(3))
                            currentField = 4
                            item.testTitle = ItemFields(4)
                            currentField = 5
                            item.testNominal = decimal_from_string(ItemFields(5))
                            currentField = 6
                            ' The unit follows the function, and for resistance and capacitance it
                            ' can be refined by a suffix on the nominal text. For example a
                            ' nominal ending in "R4" gives Ohm4W and one ending in "ACT" gives
                            ' OhmAct. A function not listed here leaves testUnit at its default.
                            Select Case item.testFunc
                                Case ProcedureItem.TestFuncs.DCV, ProcedureItem.TestFuncs.ACV
                                    item.testUnit = CalibratorLimits.unit.Volt
                                Case ProcedureItem.TestFuncs.DCI, ProcedureItem.TestFuncs.ACI
                                    item.testUnit = CalibratorLimits.unit.Amp
                                Case ProcedureItem.TestFuncs.OHM
                                    If NumConv.Right(ItemFields(5), 2) = "R4" Then
                                        item.testUnit = CalibratorLimits.unit.Ohm4W
                                    ElseIf NumConv.Right(ItemFields(5), 3) = "ACT" Then
                                        item.testUnit = CalibratorLimits.unit.OhmAct
                                    Else
                                        item.testUnit = CalibratorLimits.unit.Ohm
                                    End If
                                Case ProcedureItem.TestFuncs.CAP
                                    If NumConv.Right(ItemFields(5), 3) = "ACT" Then
                                        item.testUnit = CalibratorLimits.unit.CapAct
                                    Else
                                        item.testUnit = CalibratorLimits.unit.Farad
                                    End If
                                Case ProcedureItem.TestFuncs.IND
                                    item.testUnit = CalibratorLimits.unit.Henry
                                Case ProcedureItem.TestFuncs.MARK
                                    item.testUnit = CalibratorLimits.unit.Percent
                                Case ProcedureItem.TestFuncs.FREQ
                                    item.testUnit = CalibratorLimits.unit.Hertz
                                Case ProcedureItem.TestFuncs.TK, ProcedureItem.TestFuncs.TJ, ProcedureItem.TestFuncs.TB, ProcedureItem.TestFuncs.TE, ProcedureItem.TestFuncs.TN, ProcedureItem.TestFuncs.TR, ProcedureItem.TestFuncs.TS, ProcedureItem.TestFuncs.TT, ProcedureItem.TestFuncs.TC, ProcedureItem.TestFuncs.TL, ProcedureItem.TestFuncs.TU
                                    item.testUnit = CalibratorLimits.unit.TempC
                                Case Is = ProcedureItem.TestFuncs.PRT
                                    item.testUnit = CalibratorLimits.unit.TempC
                            End Select

                            currentField = 7
                            ' Empty decimal fields are skipped, so those item properties keep
                            ' their defaults instead of being set to 0.
                            If ItemFields(7) <> "" Then item.testFrequency = decimal_from_string(ItemFields(7))
                            currentField = 8
                            If ItemFields(8) <> "" Then item.testTolerance = decimal_from_string(ItemFields(8))
                            currentField = 9
                            If ItemFields(9) <> "" Then item.testResult = decimal_from_string(ItemFields(9))
                            currentField = 10
                            item.testPrompt = ItemFields(10)
                            currentField = 11
                            If ItemFields(11) = "1" Then item.testShowPrompt = True Else item.testShowPrompt = False
                            currentField = 12
                            item.testCalPrompt = ItemFields(12)
                            currentField = 13
                            item.testCalImage = ItemFields(13)
                            currentField = 14
                            item.testMeterRange = ItemFields(14)
                            currentField = 15
                            If ItemFields(15) <> "" Then item.testAccPerRead = decimal_from_string(ItemFields(15))
                            currentField = 16
                            If ItemFields(16) <> "" Then item.testAccPerRange = decimal_from_string(ItemFields(16))
                            currentField = 17
                            item.testAccZero = ItemFields(17)
                            currentField = 18
                            If ItemFields(18) <> "" Then item.testValueDP = decimal_from_string(ItemFields(18))
                            currentField = 19
                            ' The reading precision comes from field 19 when it converts to a
                            ' positive number, and otherwise falls back to the value precision in
                            ' field 18. For example, a field 19 of "0" or "" uses field 18.
                            If CInt(decimal_from_string(ItemFields(19))) > 0 Then
                                If ItemFields(19) <> "" Then item.testReadDP = decimal_from_string(ItemFields(19))
                            Else
                                If ItemFields(18) <> "" Then item.testReadDP = decimal_from_string(ItemFields(18))
                            End If
                            currentField = 20
                            If ItemFields(20) <> "" Then item.testCoilTurns = decimal_from_string(ItemFields(20))
                            currentField = 21
                            If ItemFields(21) = "1" Then item.testDualUnits = True Else item.testDualUnits = False
                            currentField = 22
                            If ItemFields(22) = "1" Then item.testPeakHold = True Else item.testPeakHold = False
                            currentField = 23
                            If ItemFields(23) = "1" Then item.testAdjust = True Else item.testAdjust = False
                            If item.testAdjust = True Then loadedProcedure.AdjustPresent = True
                            currentField = 24
                            ' A sample count that Val reads as 0, including empty or non-numeric
                            ' text, is stored as 1.
                            If Val(ItemFields(24)) <> 0 Then
                                item.testSamples = ItemFields(24)
                            Else
                                item.testSamples = 1
                            End If
                            currentField = 25
                            item.testAutoStep = ItemFields(25)
                            currentField = 26
                            item.testStability = ItemFields(26)
                            currentField = 27
                            item.testFormula = ItemFields(27)
                            currentField = 28
                            If ItemFields(28) <> "" Then item.testAdjustPercent = decimal_from_string(ItemFields(28))
                            currentField = 29
                            If ItemFields(29) <> "" Then item.testPrintType = decimal_from_string(ItemFields(29))
                            currentField = 30
                            item.testUncert = ItemFields(30)
                            currentField = 31
                            If ItemFields(31) = "1" Then item.testCompleted = True Else item.testCompleted = False
                            currentField = 32
                            item.testPreCommands = ItemFields(32)
                            currentField = 33
                            item.testPostCommands = ItemFields(33)
                            ' Fields 34 to 67 are plain text copies, and currentField is not
                            ' advanced for them.
                            item.testUncertImported = ItemFields(34)
                            item.testUncertStability = ItemFields(35)
                            item.testUncertNoise = ItemFields(36)
                            item.testUncertResolution = ItemFields(37)
                            item.testUncert1 = ItemFields(38)
                            item.testUncertTitle1 = ItemFields(39)
                            item.testUncert2 = ItemFields(40)
                            item.testUncertTitle2 = ItemFields(41)
                            item.testUncert3 = ItemFields(42)
                            item.testUncertTitle3 = ItemFields(43)
                            item.testUncert4 = ItemFields(44)
                            item.testUncertTitle4 = ItemFields(45)
                            item.testUncert5 = ItemFields(46)
                            item.testUncertTitle5 = ItemFields(47)
                            item.testUncert6 = ItemFields(48)
                            item.testUncertTitle6 = ItemFields(49)
                            item.testUncert7 = ItemFields(50)
                            item.testUncertTitle7 = ItemFields(51)
                            item.testUncert8 = ItemFields(52)
                            item.testUncertTitle8 = ItemFields(53)
                            item.testUncert9 = ItemFields(54)
                            item.testUncertTitle9 = ItemFields(55)
                            item.testUncert10 = ItemFields(56)
                            item.testUncertTitle10 = ItemFields(57)
                            item.testCustom1 = ItemFields(58)
                            item.testCustom2 = ItemFields(59)
                            item.testCustom3 = ItemFields(60)
                            item.testCustom4 = ItemFields(61)
                            item.testCustom5 = ItemFields(62)
                            item.testCustom6 = ItemFields(63)
                            item.testCustom7 = ItemFields(64)
                            item.testCustom8 = ItemFields(65)
                            item.testCustom9 = ItemFields(66)
                            item.testCustom10 = ItemFields(67)

                            ' An item is added only after all of its fields converted without an
                            ' exception.
                            loadedProcedure.Items.Add(item)

                        Catch exn As Exception
                            Me.PanelLoad.Visible = False
                            FormMessage.ShowMessage(translate("An issue was encountered loading file") & " " & vbCr & ListName & vbCr & vbCr & translate("Test") & " : " & itemcount.ToString & vbCr & translate("Field") & " : " & currentField.ToString & vbCr & vbCr & translate("Click OK to return to file list") & ".")
                            loadedProcedure = Nothing
                            ' Exit While still falls through to reader.Close and the progress
                            ' updates below, and the function then returns Nothing.
                            Exit While
                        End Try

                    Else
                        ' Number of fields is wrong, do not load the procedure
                        Me.PanelLoad.Visible = False
                        ' itemcount here is the number of the last good item, not the failing
                        ' line, because the count is raised only inside the accepted branch.
                        FormMessage.ShowMessage(translate("File") & " : " & ListName & vbCr & translate("Invalid File Format") & "." & vbCr & translate("File has not been loaded") & "." & vbCr & vbCr & translate("Format Error") & " :" & vbCr & translate("Test") & " " & itemcount.ToString & " : " & translate("Incorrect Field Count") & " [" & ItemFields.Length.ToString & "]" & vbCr & vbCr & translate("Click OK to return to file list") & ".")

                        loadedProcedure = Nothing
                        Exit While
                    End If

                Else
                    ' do not add totally empty lines to the array (eg the last invisible line in the files)
                End If

            End While
            ' Reached after either a full read or an early exit from the loop.
            reader.Close()
            ' Update the progress bar label
            Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
            Me.LabelUpdate.Text = Me.LabelUpdate.Text & vbCr & translate("Initialising") & "..."
            Me.LabelUpdate.Refresh()

        Catch ex As Exception
            Me.PanelLoad.Visible = False
            ' Catches failures outside the per-line handlers, such as a missing or unreadable
            ' file, and returns Nothing.
            FormMessage.ShowMessage(translate("An issue was encountered loading file") & " " & ListName)
            loadedProcedure = Nothing
        End Try

        Return loadedProcedure

    End Function

    ''' <summary>
    ''' Matches HandleSerialInputEvent's signature so the handler can pass itself to Control.Invoke.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)

End Class
