''' <summary>
''' Procedures: FormFileLoader and FormMeasure joined as MainForm joins
''' them, driven by front-panel lines through the FIFO, against the stand-in's calibrator (COM6)
''' and multimeter (COM7). Message boxes are answered by a timer, as a user would touch them.
''' </summary>
Public Class ProcedureTests
    Implements IDisposable

    Private Const NonPublic As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public
    ''' <summary>
    ''' Windows Forms timer that ticks on the UI thread every 150 ms while forms pump messages, so
    ''' it can press buttons on message boxes; the constructor starts it and Dispose stops it.
    ''' </summary>
    Private WithEvents answerTimer As New System.Windows.Forms.Timer With {.Interval = 150}
    ''' <summary>
    ''' Button text pressed on a message box with several buttons; tests set it to Yes just before a
    ''' step that must be confirmed, and otherwise the No button is pressed.
    ''' </summary>
    Private answer As String = "No"
    ''' <summary>
    ''' Text of each message box in the order it was first seen; both timers append to it, so Note
    ''' locks on it.
    ''' </summary>
    Private messages As New List(Of String)
    ''' <summary>
    ''' Forms already recorded in messages, so each box's text is added once even though Note runs
    ''' every 40 ms.
    ''' </summary>
    Private seen As New List(Of Form)
    ''' <summary>
    ''' Forms already pressed, so a box that stays visible across ticks is answered at most once.
    ''' </summary>
    Private answered As New List(Of Form)
    ''' <summary>
    ''' Thread-pool timer calling Note every 40 ms from construction, so boxes shown while the UI
    ''' thread is blocked are still recorded.
    ''' </summary>
    Private noter As New System.Threading.Timer(AddressOf Note, Nothing, 0, 40)
    ''' <summary>
    ''' Paths written through Temp or added directly; Dispose deletes those still present, and a
    ''' path that was never created is skipped.
    ''' </summary>
    Private temps As New List(Of String)

    Public Sub New()
        ' Cal is read into a local that is never used, so only the evaluation of Cal matters here.
        Dim c As Object = Cal
        ' Choose waits for this -1 to change, so every test starts from it.
        Setting("selected_function") = -1
        answerTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerTimer.Stop()
        noter.Dispose()
        ' Closes loaders, measure forms and menus left open by a failed test, so the next test
        ' finds none of these three types.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is FormMeasure OrElse TypeOf f Is FormFileLoader OrElse TypeOf f Is FormMenu Then f.Close()
        Next
        For Each t As String In temps
            If File.Exists(t) Then File.Delete(t)
        Next
        ' The shared settings the tests change are put back, so one test's choice cannot satisfy
        ' the next test's wait.
        Setting("selected_function") = -1
        Setting("enable_measure") = False
        Setting("selectedProcedure") = Nothing
        Application.DoEvents()
    End Sub

    ' Notes every message box, from another thread too since short ones block the UI thread
    ' without pumping, and touches "answer" (or its only key) on those that wait for one.
    Private Sub Note(ByVal state As Object)
        ' The lock keeps seen and messages in step between the thread-pool timer and
        ' answerTimer_Tick.
        SyncLock messages
            ' Errors are swallowed: OpenForms may change while it is copied off the UI thread, and
            ' a form without labelMessage throws at (0).
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If TypeOf f Is FormMessage AndAlso Not seen.Contains(f) Then
                        ' The form is marked seen only after its label is read, so a failed read
                        ' is retried on the next call.
                        Dim text As String = f.Controls.Find("labelMessage", True)(0).Text
                        seen.Add(f)
                        messages.Add(text)
                    End If
                Next
            Catch
            End Try
        End SyncLock
    End Sub

    Private Sub answerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerTimer.Tick
        ' Recording first puts a box's text into messages before the same tick closes it.
        Note(Nothing)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is FormMessage AndAlso f.Visible AndAlso Not answered.Contains(f) Then
                answered.Add(f)
                ' Only boxes taller than 200 pixels are pressed; shorter ones are just recorded.
                If f.Height > 200 Then
                    Dim keys As List(Of Control) = f.Controls.Find("PanelButton", True)(0).Controls.OfType(Of GradientFillButton).Cast(Of Control).ToList()
                    ' With a single button it is pressed whatever its text; otherwise First picks
                    ' the one whose text equals answer and throws if none does.
                    Dim key As Control = If(keys.Count = 1, keys(0), keys.First(Function(k) k.Text = answer))
                    CType(f, FormMessage).CloseForm(key, EventArgs.Empty)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lines are joined with CRLF and a final CRLF is added, so ("a", "b") gives a CRLF b CRLF. The
    ''' folder is created first, and the path is registered for Dispose.
    ''' </summary>
    Private Function Temp(ByVal path As String, ByVal ParamArray lines() As String) As String
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllText(path, String.Join(vbCrLf, lines) & vbCrLf)
        temps.Add(path)
        Return path
    End Function

    ' A 69-field line from the fields given by position.
    Private Function TestLine(ByVal ParamArray pairs() As Object) As String
        ' Indices 0 to 68 give 69 fields; unset ones stay Nothing and become empty. For example,
        ' TestLine(1, "2") yields ";2" followed by 67 semicolons.
        Dim f(68) As String
        ' Arguments come as position/value pairs; an odd count throws on pairs(i + 1).
        For i As Integer = 0 To pairs.Length - 1 Step 2
            f(CInt(pairs(i))) = CStr(pairs(i + 1))
        Next
        Return String.Join(";", f.Select(Function(s) If(s, "")))
    End Function

    ''' <summary>Opens the file list as MainForm does (codes 52/55), picks name and presses ENTER.</summary>
    Private Function OpenList(ByVal isProcedure As Boolean) As FormFileLoader
        ' The shared serialInput is passed so that lines sent through Panel reach this loader.
        Dim fl As New FormFileLoader(serialInput, isProcedure)
        ' RunOnClose is replaced by an empty action, so closing or hiding the loader starts
        ' nothing further.
        Callback(fl, "RunOnClose", Sub() Return)
        fl.Show()
        Return fl
    End Function

    Private Function Choose(ByVal fl As FormFileLoader, ByVal name As String) As Object
        Dim list As ListBox = CType(Ctl(fl, "listBoxFiles"), ListBox)
        ' IndexOf gives -1 for a name not in the list, which leaves nothing selected.
        list.SelectedIndex = list.Items.IndexOf(name)
        Panel("K4")
        ' The wait ends when the loader records a function or when any message box appears, so a
        ' refused file also ends it. This relies on the constructor's -1 and on messages being
        ' empty beforehand.
        WaitFor(Function() CInt(Setting("selected_function")) <> -1 OrElse messages.Count > 0)
        ' A refused file leaves this Nothing, as the bad-file test asserts.
        Return Setting("selectedProcedure")
    End Function

    ''' <summary>Opens FormMeasure as MainForm.start_procedure_mode does.</summary>
    Private Function Measure(ByVal procedure As Object, ByVal heading As String) As FormMeasure
        ' Takes the first constructor, public or not, and passes six arguments in MainForm's
        ' order; Cal fills two places and a fresh SerialInput the fourth.
        Dim ctor As System.Reflection.ConstructorInfo = GetType(FormMeasure).GetConstructors(NonPublic)(0)
        Dim fm As FormMeasure = CType(ctor.Invoke(New Object() {Cal, serialInput, Cal, New SerialInput, procedure, heading}), FormMeasure)
        ' A 100 ms readback keeps the meter-reading tests within their waits.
        fm.TimerReadback.Interval = 100
        fm.Show()
        Return fm
    End Function

    Private Function Status(ByVal fm As FormMeasure) As String
        Return Ctl(fm, "labelProcedureStatus").Text
    End Function

    Private Sub Keys(ByVal ParamArray k() As String)
        For Each line As String In k
            Panel(line)
            ' The 60 ms pause lets each front-panel line be handled before the next arrives.
            Thread.Sleep(60)
        Next
    End Sub

    <Fact>
    Public Sub ListLoadsTheChosenProcedure()
        Dim fl As FormFileLoader = OpenList(True)
        Dim list As ListBox = CType(Ctl(fl, "listBoxFiles"), ListBox)
        Assert.Contains("DC Voltage Meter Check", list.Items.Cast(Of String))
        Assert.Contains("DC Voltage Measure Check", list.Items.Cast(Of String))
        Dim p As Object = Choose(fl, "DC Voltage Meter Check")
        ' A good pick hides the loader and records 53, both checked here.
        Assert.Equal(53, CInt(Setting("selected_function")))
        Assert.False(fl.Visible)
        Assert.Equal("DC Voltage Meter Check", CStr(p.name))
        Assert.Equal(3, CInt(p.Items.Count))
        Assert.False(CBool(p.MeasurePresent))
        ' Items is read late-bound through Object, so these member names must match the
        ' procedure's own exactly.
        Assert.Equal(New Integer() {1, 2, 3}, (From i In CType(p.Items, IEnumerable).Cast(Of Object)() Select CInt(i.testNumber)).ToArray())
        Assert.Equal(2, CInt(p.Items(0).testType))
        Assert.Equal(1, CInt(p.Items(0).testIPType))
        Assert.Equal(0.1D, CDec(p.Items(0).testNominal))
        Assert.Equal(0.0005D, CDec(p.Items(0).testTolerance))
    End Sub

    <Fact>
    Public Sub ListRefusesALineWithoutSixtyNineFieldsAndDeletesOnlyWhenConfirmed()
        ' Substring(1) drops the leading separator, leaving 68 fields; the loader reports this as
        ' Incorrect Field Count [68] and returns nothing.
        Dim bad As String = Temp(CStr(Setting("ProcPath")) & "\hpr bad.4000proc", TestLine(1, "2", 2, "1", 3, "1", 4, "x", 5, "1").Substring(1))
        Dim fl As FormFileLoader = OpenList(True)
        Assert.Null(Choose(fl, "hpr bad"))
        Assert.Contains("Incorrect Field Count [68]", messages.Last())
        Assert.True(fl.Visible)
        ' The first K33 meets answer "No", so the question is refused and the file stays. The
        ' second press, after answer becomes Yes, deletes it.
        Panel("K33")
        WaitFor(Function() messages.Count = 2)
        Assert.Contains("Are You Sure?", messages.Last())
        Assert.True(File.Exists(bad))
        answer = "Yes"
        Panel("K33")
        WaitFor(Function() Not File.Exists(bad))
        Assert.False(File.Exists(bad))
        Assert.DoesNotContain("hpr bad", CType(Ctl(fl, "listBoxFiles"), ListBox).Items.Cast(Of String))
        Panel("K34")
        WaitFor(Function() Not fl.Visible)
        Assert.Equal(62, CInt(Setting("selected_function")))
    End Sub

    <Fact>
    Public Sub MeterTestSetsTheOutputAndJudgesTheTypedReading()
        Dim fm As FormMeasure = Measure(Choose(OpenList(True), "DC Voltage Meter Check"), "PROCEDURE")
        Dim m As Long = Mark()
        Panel("K4")
        ' Logged returns a List, so Contains matches a whole logged line, not part of one.
        WaitFor(Function() Logged(m).Contains("O100"))
        Assert.Equal("TEST 1 OF 3", Status(fm))
        ' The reading typed here must show as 100.45m. Test 1 has nominal 0.1 and tolerance
        ' 0.0005, so 0.10045 lies 0.00045 off, inside the limit, and is judged MARGINAL PASS.
        Keys("K27", "K20", "K20", "K21", "K35", "K36", "K30")
        WaitFor(Function() Ctl(fm, "LabelKeyInput").Text = "100.45m")
        Panel("K4")
        WaitFor(Function() Ctl(fm, "LabelTestState").Text = "MARGINAL PASS")
        Assert.Equal("MARGINAL PASS", Ctl(fm, "LabelTestState").Text)
        m = Mark()
        Panel("K26")
        WaitFor(Function() Status(fm) = "TEST 2 OF 3")
        ' The second reading is typed and entered in one run; the expected verdict has a CR
        ' between TEST and FAILED.
        Keys("K27", "K21", "K20", "K20", "K28", "K4")
        WaitFor(Function() Ctl(fm, "LabelTestState").Text.Contains("FAILED"))
        Assert.Equal("TEST" & vbCr & "FAILED", Ctl(fm, "LabelTestState").Text)
        Assert.Contains("O1", Logged(m))
        fm.Close()
    End Sub

    <Fact>
    Public Sub MeasureTestReadsTheMeterUntilStableJudgesTheMeanAndStartsTheNext()
        Dim p As Object = Choose(OpenList(True), "DC Voltage Measure Check")
        Dim m As Long = Mark()
        Dim fm As FormMeasure = Measure(p, "PROCEDURE")
        Panel("K4")
        ' The 40 s limit allows repeated meter reads until they are stable; WaitFor's result is
        ' asserted so that a timeout fails the test.
        Assert.True(WaitFor(Function() Status(fm) = "TEST 2 OF 3", 40000))
        WaitFor(Function() Logged(m).Contains("O10"))
        Assert.True(WaitFor(Function() Logged(m).Contains("O5"), 40000))   ' test 3 starts as a meter test
        fm.Close()
        Assert.False(fm.TimerReadback.Enabled)                              ' a closed form reads no more
        Dim sent As List(Of String) = Logged(m)
        ' Only the first two lines that are O1 or S0 are compared, so O1 must be sent before S0.
        Assert.Equal(New String() {"O1", "S0"}, sent.Where(Function(l) l = "O1" OrElse l = "S0").Take(2).ToArray())
        Assert.Contains("r3", sent)
        Dim dmm As List(Of String) = Logged(m, "COM7 <")
        Assert.Equal("*IDN?", dmm(0))
        Assert.Contains("CONF:VOLT:DC 1", dmm)
        ' At least 11 READ? queries must reach the meter during test 1.
        Assert.True(dmm.Where(Function(l) l = "READ?").Count() >= 11)
        Assert.Equal(1D, CDec(p.Items(0).testResult))
        Assert.Equal("PASS", CStr(p.Items(0).ResultPFM))
    End Sub

    <Fact>
    Public Sub CancelOnTheMeterSearchPageReturnsToTheProcedureList()
        Choose(OpenList(True), "DC Voltage Measure Check")
        ' MainForm's timers are stopped, so only ResumeWhenOtherFormCloses drives it.
        Dim main As New MainForm(Cal, serialInput, Cal, New SerialInput)
        StopTimers(main)
        main.Show()
        ' Renaming the COM7 file takes the meter away, so FormMeasure's search finds nothing.
        File.Move("COM7", "COM7.away")
        ' The meter comes back after 20 s, so a search that Cancel does not end still ends.
        Dim back As New System.Threading.Timer(Sub(s) File.Move("COM7.away", "COM7"), Nothing, 20000, Timeout.Infinite)
        ' Every 1.5 s, each open FormMeasure's Cancel button is clicked through the protected
        ' OnClick, as a touch would do.
        Dim touch As New System.Windows.Forms.Timer With {.Interval = 1500}
        AddHandler touch.Tick, Sub()
                                   For Each fm As FormMeasure In Application.OpenForms.OfType(Of FormMeasure)().ToList()
                                       Dim cancel As Control = Ctl(fm, "panelButtons").Controls.Cast(Of Control)().First(Function(b) b.Text = "Cancel")
                                       GetType(Control).GetMethod("OnClick", NonPublic).Invoke(cancel, New Object() {EventArgs.Empty})
                                   Next
                               End Sub
        Try
            Dim watch As Stopwatch = Stopwatch.StartNew()
            touch.Start()
            Setting("selected_function") = 53 ' as FormFileLoader leaves it; MainForm opens FormMeasure
            ' This returns only when the other form closes. Cancel must end it well before the
            ' meter returns at 20 s, hence the 15 s check.
            main.ResumeWhenOtherFormCloses()
            Assert.True(watch.ElapsedMilliseconds < 15000)
            Assert.Empty(Application.OpenForms.OfType(Of FormMeasure)())
            Assert.Contains(Application.OpenForms.OfType(Of FormFileLoader)(), Function(l) l.Visible)
        Finally
            touch.Stop()
            back.Dispose()
            ' Puts the meter back if the 20 s timer has not already done so.
            If Not File.Exists("COM7") Then File.Move("COM7.away", "COM7")
            ' MainForm listens on the shared serialInput; unhooking it keeps later tests' lines
            ' away from this closed form.
            RemoveHandler serialInput.UpdateEvent, AddressOf main.HandleSerialInputEvent
            For Each l As FormFileLoader In Application.OpenForms.OfType(Of FormFileLoader)().ToList()
                l.Close()
            Next
            main.Close() : main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AdjustTestWritesTheNewCalFactor()
        ' Only the listed field positions are set, and the rest stay empty.
        Temp(CStr(Setting("ProcPath")) & "\hpr adjust.4000proc", TestLine(0, "1", 1, "3", 2, "1", 3, "0", 4, "1V DC Adjust", 5, "1", 8, "0.001", 14, "1", 18, "5", 19, "6", 23, "1", 24, "10", 28, "10", 32, "UUT:r2/O1.0006V/S0"))
        Dim p As Object = Choose(OpenList(True), "hpr adjust")
        Assert.True(CBool(p.AdjustPresent))
        ' Yes must be set before FormMeasure opens, because it asks about adjustments while
        ' loading.
        answer = "Yes"
        Dim fm As FormMeasure = Measure(p, "PROCEDURE")
        Assert.Contains("Do you want to proceed with output adjustments during procedure run?", messages.Last())
        Dim m As Long = Mark()
        Panel("K4")
        Assert.True(WaitFor(Function() Logged(m).Contains("a2"), 40000))
        fm.Close()
        Dim sent As List(Of String) = Logged(m)
        ' IndexOf gives -1 when a1 was never sent, so the check fails before sent(a1 + 1) is read.
        Dim a1 As Integer = sent.IndexOf("a1")
        Assert.True(a1 > 0)
        Assert.Matches("^P\d+$", sent(a1 + 1))
        Assert.Equal("a2", sent(a1 + 2))
    End Sub

    <Fact>
    Public Sub SummaryBrowsesAndSelectsATestThenPreviousAndNextStep()
        Dim fm As FormMeasure = Measure(Choose(OpenList(True), "DC Voltage Meter Check"), "PROCEDURE")
        ' K49 then K4 reaches the finish panel. Two more K49 move the selection to test 3, and K48
        ' moves it back to test 2, as the waits check.
        Keys("K49", "K4")
        WaitFor(Function() Ctl(fm, "PanelFinish").Visible)
        Keys("K49", "K49")
        WaitFor(Function() Ctl(fm, "LabelSelectedTest").Text.StartsWith("Selected Test : 3"))
        Panel("K48")
        WaitFor(Function() Ctl(fm, "LabelSelectedTest").Text.StartsWith("Selected Test : 2"))
        ' K25 runs the selected test; K33 and K26 then step back to test 1 and forward to test 2.
        Panel("K25")
        WaitFor(Function() Status(fm) = "TEST 2 OF 3")
        Assert.Equal("TEST 2 OF 3", Status(fm))
        Panel("K33")
        WaitFor(Function() Status(fm) = "TEST 1 OF 3")
        Assert.Equal("TEST 1 OF 3", Status(fm))
        Panel("K26")
        WaitFor(Function() Status(fm) = "TEST 2 OF 3")
        Assert.Equal("TEST 2 OF 3", Status(fm))
        fm.Close()
    End Sub

    <Fact>
    Public Sub FinishSavesUnderTheNextCertificatePrintsAndExits()
        Dim number As String = CStr(Setting("SettingsFlashPath")) & "\setting_testnumber.dat"
        ' The certificate counter is kept and restored in Finally, so the shared counter is left
        ' as found.
        Dim kept As String = If(File.Exists(number), File.ReadAllText(number), Nothing)
        ' With the counter at 41, the next certificate is [000042], padded to six digits in the
        ' saved file name.
        Dim saved As String = CStr(Setting("DataFlashPath")) & "\[000042] DC Voltage Meter Check.4000cal"
        temps.Add(saved)
        ' LPT1: is created empty, so printing can be detected by its length becoming nonzero.
        File.WriteAllText("LPT1:", "")
        temps.Add("LPT1:")
        Try
            File.WriteAllText(number, "41")
            Dim fm As FormMeasure = Measure(Choose(OpenList(True), "DC Voltage Meter Check"), "PROCEDURE")
            Keys("K49", "K4")
            WaitFor(Function() Ctl(fm, "PanelFinish").Visible)
            Panel("K33")
            WaitFor(Function() File.Exists(saved) AndAlso messages.Any(Function(s) s.Contains("Saved OK")))
            Assert.Equal("42", File.ReadAllText(number))
            Dim lines() As String = File.ReadAllText(saved).Split(New String() {vbCrLf}, StringSplitOptions.None)
            ' Splitting on CRLF keeps a trailing empty element, so three lines for three tests
            ' means the file has no final CRLF.
            Assert.Equal(3, lines.Length)
            Assert.All(lines, Sub(l) Assert.Equal(69, l.Split(";"c).Length))
            Panel("K32")
            WaitFor(Function() New FileInfo("LPT1:").Length > 0 AndAlso messages.Any(Function(s) s.StartsWith("Printing Data")))
            Dim printed As String = File.ReadAllText("LPT1:")
            Assert.Contains("Calibraton Engineer: DEMONSTRATION", printed)
            Assert.Contains("Certificate Number: [000042]", printed)
            Assert.Contains("Calibration Procedure: DC Voltage Meter Check", printed)
            Dim m As Long = Mark()
            Panel("K34")
            WaitFor(Function() Not fm.Visible)
            Assert.Equal(52, CInt(Setting("selected_function")))
            ' The first three lines sent after leaving must come in exactly this order.
            Assert.Equal(New String() {"J0", "CHKSTATE?", "*RST"}, Logged(m).Take(3).ToArray())
        Finally
            If kept Is Nothing Then File.Delete(number) Else File.WriteAllText(number, kept)
        End Try
    End Sub

    <Fact>
    Public Sub StoredCalibrationOpensOnItsSummaryAndReRuns()
        Temp(CStr(Setting("DataFlashPath")) & "\[000077] hpr stored.4000cal", TestLine(0, "1", 1, "2", 2, "1", 3, "1", 4, "5V DC", 5, "5", 8, "0.01", 9, "5.009", 18, "4", 19, "4", 24, "10", 31, "1"),
             TestLine(0, "2", 1, "3", 2, "1", 3, "0", 4, "1V DC", 5, "1", 8, "0.01", 14, "1", 18, "4", 19, "4", 24, "10", 26, "5", 32, "UUT:r2/O1V/S0"))
        ' False opens the stored-calibration list, which records 56, and the bracketed part of the
        ' file name becomes certnumber.
        Dim p As Object = Choose(OpenList(False), "[000077] hpr stored")
        Assert.Equal(56, CInt(Setting("selected_function")))
        Assert.Equal("[000077]", CStr(p.certnumber))
        Dim fm As FormMeasure = Measure(p, "CALIBRATION")
        ' A stored calibration opens straight on the finish panel, with the saved verdicts already
        ' set.
        Assert.True(Ctl(fm, "PanelFinish").Visible)
        Assert.Equal("MARGINAL", CStr(p.Items(0).ResultPFM))
        Dim m As Long = Mark()
        Panel("K25")
        WaitFor(Function() Logged(m).Any(Function(l) l.StartsWith("O5")))
        Assert.Equal("TEST 1 OF 2", Status(fm))
        Panel("K26")
        ' Stepping on to test 2 must query the meter within 10 s.
        Assert.True(WaitFor(Function() Logged(m, "COM7 <").Contains("READ?"), 10000))
        fm.Close()
    End Sub

    <Fact>
    Public Sub MainMenuSaysWhenNoProcedureExistsImportsFromUsbAndExportsResults()
        Dim procs As String = CStr(Setting("ProcPath"))
        ' Existing procedures are moved to a unique temporary folder so the menu finds none;
        ' Finally copies them back.
        Dim away As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(away)
        Dim moved As New List(Of String)
        Try
            For Each f As String In Directory.GetFiles(procs, "*.4000proc")
                File.Move(f, Path.Combine(away, Path.GetFileName(f)))
                moved.Add(Path.GetFileName(f))
            Next
            Temp(CStr(Setting("usbUpdatePath")) & "\hpr usb.4000proc", TestLine(0, "1", 1, "2", 2, "1", 3, "1", 4, "5V DC", 5, "5", 8, "0.01"))
            ' The imported copy is registered too, so Dispose removes it.
            temps.Add(procs & "\hpr usb.4000proc")
            Dim stored As String = Temp(CStr(Setting("DataFlashPath")) & "\[000078] hpr export.4000cal", TestLine(0, "1", 1, "2", 2, "1", 3, "1", 4, "5V DC", 5, "5", 8, "0.01"))
            temps.Add(CStr(Setting("DataUSBPath")) & "\[000078] hpr export.4000cal")
            Dim menu As New FormMenu(Cal, serialInput)
            Callback(menu, "RunOnClose", Sub() Return)
            menu.Show()
            ' Each wait ends on the next box: first the empty-list note, then the import report,
            ' then the delete question and the copy report.
            Keys("K48", "K48", "K4")
            WaitFor(Function() messages.Count > 0)
            Assert.Equal("No procedure files (.4000proc) found", messages.Last())
            Assert.True(menu.Visible)
            Keys("K49", "K49", "K4")
            WaitFor(Function() messages.Count > 1)
            Assert.True(File.Exists(procs & "\hpr usb.4000proc"))
            Assert.Equal("Procedures imported from USB OK", messages.Last())
            Keys("K49", "K49", "K4")
            WaitFor(Function() messages.Last() = "Calibration files copied to USB OK")
            ' The third box is the delete question; answer is still No, so the stored file remains
            ' after copying.
            Assert.Contains("Delete files after copying?", messages(2))
            Assert.True(File.Exists(CStr(Setting("DataUSBPath")) & "\[000078] hpr export.4000cal"))
            Assert.True(File.Exists(stored))
            menu.Close()
        Finally
            For Each f As String In moved
                ' True overwrites any file of the same name already in the procedure folder.
                File.Copy(Path.Combine(away, f), Path.Combine(procs, f), True)
            Next
            Directory.Delete(away, True)
        End Try
    End Sub
End Class
