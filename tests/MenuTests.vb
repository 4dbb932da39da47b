''' <summary>
''' Main Menu, configuration and service jobs (FormMenu) and the lock screen (FormUnlock), opened as
''' MainForm opens them and driven by front-panel lines through the FIFO. Modal boxes are read and
''' closed by a timer, as a touch on OK would.
''' </summary>
Public Class MenuTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the message text of each modal box closed by the timer, in the order they were seen.
    ''' Each test starts from an empty list on its own instance.
    ''' </summary>
    Private boxes As New List(Of String)
    ''' <summary>
    ''' It is enabled from construction. As a Windows Forms timer, it ticks only while this thread's
    ''' messages are processed, so boxes close only during waits that pump them.
    ''' </summary>
    Private WithEvents boxTimer As New Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
    ''' <summary>
    ''' Set only by the callbacks OpenMenu attaches.
    ''' </summary>
    Private closed, quit As Boolean
    Private Const NAND As String = "/NANDFlash", USB As String = "/USBDisk"


    Private Sub boxTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles boxTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' On this one-line If, both the Add and the Close apply only to modal message boxes.
            ' Find searches nested controls, and (0) throws if the box has no labelMessage.
            If TypeOf f Is FormMessage AndAlso f.Modal Then boxes.Add(f.Controls.Find("labelMessage", True)(0).Text) : f.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is disposed first, so no box is read or closed while the forms below are being
        ' closed.
        boxTimer.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        ' selected_function is left at -1 for the next test, whatever the closed forms wrote into
        ' it.
        Rig.Setting("selected_function") = -1
    End Sub

    ' File_io is Friend in the program (Settings too: see Rig.Setting).
    Private Shared Function [Shared](ByVal name As String) As Type
        ' GetType returns Nothing for an unknown name. The GetMethod call that follows would then
        ' throw.
        Return GetType(FormMenu).Assembly.GetType("Calibrator." & name)
    End Function

    ' As MainForm.start_settings_mode: create, set the close callbacks, Show.
    Private Function OpenMenu() As FormMenu
        Dim f As New FormMenu(Cal, serialInput)
        ' closed and quit flip to True only when the menu runs these callbacks, so tests can tell
        ' a close apart from a quit.
        Callback(f, "RunOnClose", Sub() closed = True)
        Callback(f, "RunOnQuit", Sub() quit = True)
        f.Show()
        ' The messages queued by Show run before the first key is pushed.
        Application.DoEvents()
        Return f
    End Function

    ' Front-panel lines: K codes as they are, digits typed on the keypad.
    Private Sub Keys(ByVal ParamArray lines() As String)
        ' codes(d) is the key for digit d. AscW(c) - 48 turns '0'..'9' into 0..9. For example,
        ' "12" sends K27 then K28. Any other character gives an index outside the array and
        ' throws.
        Dim codes As String() = {"K20", "K27", "K28", "K29", "K35", "K36", "K37", "K43", "K44", "K45"}
        For Each l As String In lines
            If l.StartsWith("K") Then Panel(l) Else For Each c As Char In l : Panel(codes(AscW(c) - 48)) : Next
            ' K codes wait 150 ms each. Typed digits wait 150 ms per character, so "9999" waits
            ' 600 ms.
            WaitFor(Function() False, 150 * If(l.StartsWith("K"), 1, l.Length))
        Next
    End Sub

    ' The knob moves down to item n of a fresh page, then Select.
    Private Sub Item(ByVal n As Integer)
        ' Item n needs n - 1 knob steps from the first item. For Item(1), the loop runs zero times
        ' and only Select is sent.
        For i As Integer = 2 To n : Keys("K49") : Next
        Keys("K25")
    End Sub

    ' A setting as FormMenu saved it, in its .dat file (Rig.Setting reads the program's Settings field).
    Private Function Setting(ByVal name As String) As String
        Dim p As String = NAND & "/Settings/" & name & ".dat"
        ' Nothing is returned while the file is absent, so a wait on the saved value stays False
        ' until FormMenu writes it.
        Return If(File.Exists(p), File.ReadAllText(p), Nothing)
    End Function

    <Fact>
    Public Sub PasscodeOpensConfigurationAndAWrongOneIsRefused()
        Dim saved As Long = Rig.Setting("Stored_Passcode")
        Dim f As FormMenu = OpenMenu()
        Try
            ' With no stored passcode, K32 asks for one, so this test's wrong code and right code
            ' both go through the prompt.
            Rig.Setting("Stored_Passcode") = 0L
            Keys("K32", "9999", "K4")
            ' The prompt closing on the wrong code still leaves the Main Menu heading. The code
            ' was refused.
            Assert.True(WaitFor(Function() Not Ctl(f, "PanelInput").Visible))
            Assert.Equal("Main Menu", Ctl(f, "labelHeading").Text)
            Keys("K32", "1234")
            Assert.Equal("****", Ctl(f, "LabelInputMask").Text)
            Keys("K4")
            Assert.True(WaitFor(Function() Ctl(f, "labelHeading").Text = "Configuration Menu (1 of 2)"))
            ' Acceptance copies the system passcode into the stored one, so later opens skip the
            ' prompt.
            Assert.Equal(Rig.Setting("System_Passcode"), Rig.Setting("Stored_Passcode"))
        Finally
            Rig.Setting("Stored_Passcode") = saved
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub NewPasscodeAndTestReportNumberAreSaved()
        Dim saved As Long = Rig.Setting("System_Passcode")
        ' With stored equal to system, K32 goes straight to the configuration menu.
        Rig.Setting("Stored_Passcode") = Rig.Setting("System_Passcode")
        Dim f As FormMenu = OpenMenu()
        Try
            Keys("K32") : Item(2) : Keys("4321", "K4")
            Assert.True(WaitFor(Function() Setting("setting_password") = "4321"))
            Assert.Equal(4321L, Rig.Setting("System_Passcode"))
            ' The new passcode is also reported in a message box, which the timer has closed and
            ' recorded.
            Assert.True(WaitFor(Function() boxes.Count > 0))
            Assert.Contains("4321", boxes(0))
            Keys("K49", "K25", "250", "K4")
            Assert.True(WaitFor(Function() Setting("setting_testnumber") = "250"))
        Finally
            Rig.Setting("System_Passcode") = saved : Rig.Setting("Stored_Passcode") = 0L
            ' The saved passcode file is deleted, so later runs read the passcode from the
            ' restored setting.
            File.Delete(NAND & "/Settings/setting_password.dat")
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ViewConfigurationByTouchShowsIdentityLockAndOptions()
        Rig.Setting("Stored_Passcode") = Rig.Setting("System_Passcode")
        Dim f As FormMenu = OpenMenu()
        Try
            Keys("K32")
            ' A touch on the first item's label: the move selects it, the click selects as Select.
            Dim lbl As Control = Ctl(f, "Label1")
            ' OnMouseMove and OnClick are protected, so both are invoked by reflection. The move
            ' at x=200, y=10 picks the item, and the click then acts as Select.
            Dim onMove = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            onMove.Invoke(lbl, New Object() {New MouseEventArgs(MouseButtons.None, 0, 200, 10, 0)})
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lbl, New Object() {EventArgs.Empty})
            Assert.True(WaitFor(Function() boxes.Count > 0))
            Assert.Contains("Lock Status = Evaluation : 30 Days Remaining", boxes(0))
            Assert.Contains("PWRDDS, SCP6400, Simulated Resistance, PRT, Capacitance, Inductance", boxes(0))
        Finally
            Rig.Setting("Stored_Passcode") = 0L
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LanguageFromTheListIsSavedAndLoaded()
        Rig.Setting("Stored_Passcode") = Rig.Setting("System_Passcode")
        Dim f As FormMenu = OpenMenu()
        Try
            Keys("K32") : Item(4)
            Dim list As ListBox = CType(Ctl(f, "ListBoxLang"), ListBox)
            ' The list holds exactly the two languages, in this order.
            Assert.Equal(New Object() {"ENGLISH", "deutsch"}, list.Items.Cast(Of Object).ToArray())
            Keys("K49", "K4")
            Assert.True(WaitFor(Function() Setting("setting_language") = "deutsch"))
            ' translate is shared and is invoked without an instance. It now returns the German
            ' text for the English key.
            Assert.Equal("Hauptmenü", [Shared]("File_io").GetMethod("translate").Invoke(Nothing, New Object() {"Main Menu"}))
        Finally
            Rig.Setting("Stored_Passcode") = 0L
            File.Delete(NAND & "/Settings/setting_language.dat")
            ' With the language file gone, the translation data is loaded again, so later tests do
            ' not run with the language chosen here.
            [Shared]("File_io").GetMethod("LoadTranslationData").Invoke(Nothing, Nothing)
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub BackupRestoreAndExportOfCalibrationFiles()
        Rig.Setting("Stored_Passcode") = Rig.Setting("System_Passcode")
        Directory.CreateDirectory(NAND & "/CalBackup") : Directory.CreateDirectory(NAND & "/Data")
        ' Two lines, with one and two values after their leading number, are restored later as
        ' three SETCAL lines.
        File.WriteAllText(NAND & "/CalBackup/Backup-Test.4000bak", "1,111,222" & vbCrLf & "2,333" & vbCrLf)
        File.WriteAllText(NAND & "/Data/Test.4000cal", "x")
        ' Listing the folder before the backup lets Except find the single file the backup adds.
        Dim before As String() = Directory.GetFiles(NAND & "/CalBackup")
        Dim f As FormMenu = OpenMenu()
        Try
            Dim m As Long = Mark()
            Keys("K32") : Item(5)
            ' The backup is allowed up to 30 s before its success box must appear.
            Assert.True(WaitFor(Function() boxes.Count > 0, 30000))
            Assert.Contains("Backup Completed Successfully", boxes(0))
            Dim made As String = Directory.GetFiles(NAND & "/CalBackup", "Backup-2*").Except(before).Single()
            ' The new file has 201 non-empty lines, and the next two asserts tie it to a USB copy
            ' and to 201 Y lines sent.
            Assert.Equal(201, File.ReadAllText(made).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length)
            Assert.True(File.Exists(USB & "/" & Path.GetFileName(made)))
            Assert.Equal(201, Logged(m).Where(Function(l) l.StartsWith("Y")).Count())
            ' Restore the listed file, named as on disk.
            Keys("K49") : Keys("K25")
            Dim list As ListBox = CType(Ctl(f, "ListBoxLang"), ListBox)
            Assert.True(WaitFor(Function() list.Visible AndAlso list.Items.Contains("Backup-Test")))
            list.SelectedIndex = list.Items.IndexOf("Backup-Test")
            m = Mark()
            Keys("K4")
            Assert.True(WaitFor(Function() Logged(m).Contains("a2"), 8000))
            ' The restore sends a1 first and a2 last. In between, each value of a line becomes a
            ' SETCAL line with its position from 0, then the line's first number, then the value.
            ' For example, "1,111,222" gives 0,1,111 and 1,1,222.
            Assert.Equal(New String() {"a1", "CALIBRATION:SETCAL 0,1,111", "CALIBRATION:SETCAL 1,1,222", "CALIBRATION:SETCAL 0,2,333", "a2"}, Logged(m).Where(Function(l) Not l.StartsWith("CHKSTATE")).ToArray())
            ' Main Menu 5 (answer No: keep) and 6 export to the USB drive.
            Keys("K26") : Item(5)
            Assert.True(WaitFor(Function() File.Exists(USB & "/Test.4000cal")))
            ' Export copies the calibration file to USB and keeps the original on NAND.
            Assert.True(File.Exists(NAND & "/Data/Test.4000cal"))
            ' The earlier USB copy is deleted, so the next wait can only pass if item 6 writes the
            ' file again.
            File.Delete(USB & "/Backup-Test.4000bak")
            Keys("K49", "K25")
            Assert.True(WaitFor(Function() File.Exists(USB & "/Backup-Test.4000bak"), 10000))
        Finally
            Rig.Setting("Stored_Passcode") = 0L
            File.Delete(NAND & "/CalBackup/Backup-Test.4000bak") : File.Delete(NAND & "/Data/Test.4000cal")
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MeterAndCalibratorGpibAddresses()
        Rig.Setting("Stored_Passcode") = Rig.Setting("System_Passcode")
        Dim f As FormMenu = OpenMenu()
        Try
            Keys("K32") : Item(7) : Item(2) : Keys("12", "K4")
            Assert.True(WaitFor(Function() Setting("gpib_address") = "12"))
            ' Saving the meter address also saves the meter model.
            Assert.Equal("8508", Setting("meter_model"))
            Dim m As Long = Mark()
            Keys("K32") : Item(1) : Keys("31", "K4")
            ' The wait result is not asserted, because 31 is only typed to see what is sent.
            WaitFor(Function() Not Ctl(f, "PanelInput").Visible)
            Keys("K25", "15", "K4")
            Assert.True(WaitFor(Function() Setting("calibrator_gpib_address") = "15"))
            ' Only one LGPIB line appears, for 15, so the 31 entered before it was never sent to
            ' the calibrator.
            Assert.Equal(New String() {"REPLY:LGPIB 15"}, Logged(m).Where(Function(l) l.StartsWith("REPLY:LGPIB")).ToArray())
            Keys("K25", "0", "K4") ' address 0 is in range too
            Assert.True(WaitFor(Function() Setting("calibrator_gpib_address") = "0"))
        Finally
            Rig.Setting("Stored_Passcode") = 0L
            File.Delete(NAND & "/Settings/calibrator_gpib_address.dat")
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ListSettingsSendAndSave()
        Rig.Setting("Stored_Passcode") = Rig.Setting("System_Passcode")
        Dim f As FormMenu = OpenMenu()
        Try
            Dim m As Long = Mark()
            Keys("K32") : Item(10) : Keys("K49", "K4")
            Keys("K26", "K32") : Item(11) : Keys("K49", "K4")
            ' The file name is spelled as FormMenu writes it, and the in-memory setting is named
            ' differently.
            Assert.True(WaitFor(Function() Setting("specificiation_display_mode") = "1"))
            Assert.Equal(1, Rig.Setting("specificationDisplayMode"))
            Keys("K32") : Item(2) : Keys("K49", "K49", "K4")
            Assert.True(WaitFor(Function() Setting("calibrator_emulation_mode") = "2"))
            Keys("K26", "K32", "K32") : Item(3) : Keys("K49", "K4")
            Assert.True(WaitFor(Function() File.Exists(NAND & "/Settings/errorlogging.dat")))
            Keys("K26", "K32", "K32") : Item(4) : Keys("K49", "K4")
            Assert.True(WaitFor(Function() CBool(Rig.Setting("showSpecificationDuringWarmup"))))
            Dim sent As List(Of String) = Logged(m)
            ' Each list change is also sent to the calibrator as a d_setting line with its own
            ' number and value.
            Assert.Contains("d_setting 1,1", sent) : Assert.Contains("d_setting 6,0", sent) : Assert.Contains("d_setting 7,1", sent)
        Finally
            ' The in-memory settings are reset here, because deleting the .dat files does not
            ' change them.
            Rig.Setting("Stored_Passcode") = 0L : Rig.Setting("showSpecificationDuringWarmup") = False : Rig.Setting("specificationDisplayMode") = 0 : Rig.Setting("emulationMode") = 0
            For Each n As String In {"specificiation_display_mode", "calibrator_emulation_mode", "errorlogging"}
                File.Delete(NAND & "/Settings/" & n & ".dat")
            Next
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DateAndTimeAreRefusedWhileTheLockIsOn()
        Rig.Setting("Stored_Passcode") = Rig.Setting("System_Passcode")
        Dim f As FormMenu = OpenMenu()
        Try
            Dim m As Long = Mark()
            Keys("K32") : Item(9)
            ' Item 9 first asks the calibrator for its lock status.
            Assert.True(WaitFor(Function() Logged(m).Contains("SYSTEM:UNLOCK:STATUS")))
            ' Time is given for any date entry to open before the checks. Neither the input panel
            ' nor a SETDATE line appears while locked.
            WaitFor(Function() False, 2500)
            Assert.False(Ctl(f, "PanelInput").Visible)
            Assert.DoesNotContain(Logged(m), Function(l) l.StartsWith("SYSTEM:SETDATE"))
        Finally
            Rig.Setting("Stored_Passcode") = 0L
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateFromUsbCopiesVerifiesAndQuits()
        Rig.Setting("Stored_Passcode") = Rig.Setting("System_Passcode")
        ' The bytes cycle through 0..250, so the byte-for-byte compare after the update checks
        ' real content rather than a uniform file.
        Dim exe As Byte() = Enumerable.Range(0, 9000).Select(Function(i) CByte(i Mod 251)).ToArray()
        File.WriteAllBytes(USB & "/Calibrator.exe", exe)
        File.Copy(NAND & "/Languages/deutsch.4000lang", USB & "/deutsch.4000lang", True)
        File.Copy(NAND & "/CalFactors/HFScopeCal.4000cal", USB & "/HFScopeCal.4000cal", True)
        ' This language file exists only on NAND. The update must leave it in place.
        File.Copy(NAND & "/Languages/deutsch.4000lang", NAND & "/Languages/extra.4000lang", True) ' not on the drive
        ' CreateDirectory makes sure the folder exists and returns it, so the files already there
        ' can be listed.
        Dim before As String() = Directory.CreateDirectory(NAND & "/CalBackup").GetFiles().Select(Function(i) i.FullName).ToArray()
        Dim f As FormMenu = OpenMenu()
        Try
            ' The update waits until the drive is removed.
            Dim remover As New Thread(Sub()
                                          Thread.Sleep(3000)
                                          File.Delete(USB & "/Calibrator.exe")
                                      End Sub)
            remover.Start()
            Keys("K32") : Item(8)
            ' Quit rather than close marks the end of the update. It is allowed up to 30 s,
            ' including the 3 s wait for the drive.
            Assert.True(WaitFor(Function() quit, 30000))
            Assert.Equal(exe, File.ReadAllBytes(NAND & "/Update/Calibrator.exe"))
            Assert.True(File.Exists(NAND & "/Languages/deutsch.4000lang"))
            Assert.True(File.Exists(NAND & "/Languages/extra.4000lang"))
            ' No message box appeared, so the update reported no error.
            Assert.Empty(boxes)
            ' The update leaves exactly one new backup, named with the SSGBackup- prefix, which is
            ' deleted again.
            Dim saved As String = Directory.GetFiles(NAND & "/CalBackup").Except(before).Single()
            Assert.StartsWith("SSGBackup-", Path.GetFileName(saved))
            File.Delete(saved)
        Finally
            Rig.Setting("Stored_Passcode") = 0L
            File.Delete(USB & "/deutsch.4000lang") : File.Delete(NAND & "/Update/Calibrator.exe") : File.Delete(USB & "/HFScopeCal.4000cal")
            File.Delete(NAND & "/Languages/extra.4000lang")
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub NetworkImportOfProcedures()
        Dim saved As String = Rig.Setting("networkUpdatePath")
        Dim net As String = Path.Combine(Path.GetTempPath(), "hmn-net")
        Directory.CreateDirectory(net)
        File.WriteAllText(net & "/Net Test.4000proc", "x")
        ' The network import reads procedures from this folder.
        Rig.Setting("networkUpdatePath") = net
        Dim f As FormMenu = OpenMenu()
        Try
            Keys("K33") : Item(2)
            Assert.True(WaitFor(Function() File.Exists(NAND & "/Procedures/Net Test.4000proc")))
        Finally
            Rig.Setting("networkUpdatePath") = saved
            File.Delete(NAND & "/Procedures/Net Test.4000proc")
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ServiceListsPortsPrintsTestsCommunicationAndTogglesTestMode()
        ' The printer file starts empty, so the later EndsWith sees only this test's print.
        File.WriteAllText("LPT1:", "")
        Dim f As FormMenu = OpenMenu()
        Try
            Keys("K33") : Item(4)
            ' The first box is the port list, so the count is then used to wait for the next box.
            Assert.True(WaitFor(Function() boxes.Count = 1))
            Assert.StartsWith("COM Port List", boxes(0))
            Keys("K33") : Item(5)
            Assert.True(WaitFor(Function() CBool(Rig.Setting("debug_mode"))))
            Keys("K33") : Item(6)
            ' The test print ends with "End" and a form feed, Chr(12).
            Assert.True(WaitFor(Function() File.ReadAllText("LPT1:").EndsWith("End" & Chr(12)), 4000))
            Keys("K33") : Item(7)
            ' The communication test box is the second one, and it reports success along with the
            ' calibrator's reply identity.
            Assert.True(WaitFor(Function() boxes.Count = 2, 8000))
            Assert.Contains("Communication Success", boxes(1))
            Assert.Contains("STANDIN CALIBRATOR", boxes(1))
        Finally
            Rig.Setting("debug_mode") = False
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UnlockScreenSendsTheTypedCodeAndTheLockStays()
        Dim f As FormMenu = OpenMenu()
        Keys("K33") : Item(3)
        ' Item 3 closes the menu rather than quitting it, with 60 left in selected_function for
        ' the main form to act on.
        Assert.True(WaitFor(Function() closed))
        Assert.Equal(60, Rig.Setting("selected_function"))
        ' As MainForm.UnlockCalibrator opens it.
        Dim u As New FormUnlock(Cal, serialInput)
        Dim uClosed As Boolean
        Callback(u, "RunOnClose", Sub() uClosed = True)
        u.Show()
        Try
            ' With the lock not expired, a visible CANCEL button is offered.
            Assert.True(u.Controls.Find("panelButtons", True)(0).Controls.Cast(Of Control).Any(Function(b) b.Visible AndAlso b.Text = "CANCEL"))
            Dim m As Long = Mark()
            Keys("123", "K34") ' the UNLOCK soft key
            ' The refused code reads as refused (REMAINING -1 once), and the lock screen stays.
            Assert.True(WaitFor(Function() boxes.Any(Function(b) b.StartsWith("Calibrator was not unlocked")), 25000))
            Assert.False(uClosed)
            ' The COM6 side of the log shows the calibrator's refusal, and the main log shows the
            ' code as sent.
            Assert.Contains("UNLOCK:REFUSED", Logged(m, "COM6 >"))
            Assert.Contains("SYSTEM:UNLOCK 123", Logged(m))
            ' After the refusal, the calibrator still reports itself locked.
            Assert.True(Cal.Get_lock_Status())
            Keys("4") ' the next code starts from nothing
            ' The entry is cleared after a refusal, so the next digit shows alone.
            Assert.True(WaitFor(Function() u.Controls.Find("labelCode", True)(0).Text = "4"), u.Controls.Find("labelCode", True)(0).Text)
        Finally
            u.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExpiredLockScreenHasNoCancel()
        ' With 0 days remaining, the unlock screen opens in its expired form.
        StandInSetting("remaining", "0")
        Dim u As New FormUnlock(Cal, serialInput)
        Dim uClosed As Boolean
        Callback(u, "RunOnClose", Sub() uClosed = True)
        u.Show()
        Try
            Assert.False(u.Controls.Find("panelButtons", True)(0).Controls.Cast(Of Control).Any(Function(b) b.Visible AndAlso b.Text = "CANCEL"))
            Assert.Contains("EXPIRED", u.Controls.Find("labelHeading", True)(0).Text)
            Keys("K25", "111", "K4")
            Assert.True(WaitFor(Function() boxes.Any(Function(b) b.StartsWith("Calibrator was not unlocked")), 25000))
            ' WaitFor returns False when its condition never holds, so this checks the screen
            ' stays open for 1.5 s after the refusal.
            Assert.False(WaitFor(Function() uClosed, 1500))
        Finally
            StandInSetting("remaining", Nothing)
            u.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RestartQuitsAndBackReturns()
        Dim f As FormMenu = OpenMenu()
        ' K34 on the Main Menu closes it with 51 left in selected_function.
        Keys("K34")
        Assert.True(WaitFor(Function() closed))
        Assert.Equal(51, Rig.Setting("selected_function"))
        ' The flag is reset, so the second menu's close can be told apart from the first.
        closed = False
        f = OpenMenu()
        Item(8)
        Assert.True(WaitFor(Function() quit))
        ' Item 8 quits without running the close callback. No finally block is needed, since
        ' Dispose closes every open form.
        Assert.False(closed)
    End Sub
End Class
