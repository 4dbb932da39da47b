''' <summary>Remote control over the serial link: REMOTE/LOCAL lines and CMD: commands in the three emulation modes.</summary>
Public Class RemoteTests
    Implements IDisposable

    ' setValue and the relays fill Cal's option cache; StartTests expects to read the options itself.
    Public Sub Dispose() Implements IDisposable.Dispose
        ForgetOptions()
    End Sub

    ''' <summary>Runs CMD: lines as CalibratorPort hands them over, in one emulation mode, and returns what the stand-in received.</summary>
    Private Function Remote(ByVal mode As Integer, ByVal ParamArray lines As String()) As List(Of String)
        Dim m As Long = Mark()
        ' The mode applies only while these lines run and is reset to 0 in Finally, even if a
        ' command throws.
        Setting("emulationMode") = mode
        Try
            ' A PC waits for each answer; a query's DiscardOutBuffer would drop lines not yet sent.
            For Each l As String In lines
                serialInput.SerialCommand("CMD:" & l) : Thread.Sleep(150)
            Next
        Finally
            Setting("emulationMode") = 0
        End Try
        ' A further 300 ms lets the last replies be logged before the log is read.
        Thread.Sleep(300)
        Return Logged(m)
    End Function

    Private Shared Sub Has(ByVal part As String, ByVal all As String)
        ' The failure message shows the whole joined log, so a mismatch can be located.
        Assert.True(all.Contains(part), part & " not in " & all)
    End Sub

    <Fact>
    Public Sub RemoteLineShowsRemotePageInMainFormAndLocalKeyReturns()
        Cal.reset()
        Dim f As New MainForm(Cal, serialInput, Cal, New SerialInput)
        Try
            ' With the timers stopped, only the serial lines change the form.
            StopTimers(f)
            f.Show()
            Dim remoteLabel As Control = f.Controls.Find("LabelRemote", True)(0)
            serialInput.SerialCommand("REMOTE")
            Assert.True(WaitFor(Function() Cal.remoteMode AndAlso remoteLabel.Visible))
            serialInput.SerialCommand("K34")
            Assert.True(WaitFor(Function() Not Cal.remoteMode AndAlso Not remoteLabel.Visible))
        Finally
            ' Unhooking keeps later lines from reaching this closed form, and remoteMode is
            ' cleared even when an assertion fails.
            RemoveHandler serialInput.UpdateEvent, AddressOf f.HandleSerialInputEvent
            f.Close() : f.Dispose()
            Cal.remoteMode = False
        End Try
    End Sub

    <Fact>
    Public Sub RemoteLineClosesFunctionMenuToTheRemotePageAndLocalLineLeaves()
        Dim f As New FormFunction(Cal, serialInput)
        Callback(f, "RunOnClose", Sub() Return)
        Try
            f.Show()
            serialInput.SerialCommand("REMOTE")
            ' A disposed form and a hidden form both count as closed.
            Assert.True(WaitFor(Function() f.IsDisposed OrElse Not f.Visible, 5000))
            Assert.Equal(49, CInt(Setting("selected_function")))
            serialInput.SerialCommand("LOCAL")
            Assert.True(WaitFor(Function() Not Cal.remoteMode))
        Finally
            f.Close() : f.Dispose()
            Cal.remoteMode = False
            Setting("selected_function") = -1
        End Try
    End Sub

    <Fact>
    Public Sub NativeModeSetsOutputValuesAndAnswersQueries()
        Cal.reset()
        ' OUTP ON reads the status back, so OUTP? and OUTP OFF see the output on; every segment runs.
        Dim sent As String = String.Join("|", Remote(0, "OUTP ON", "SOUR:VOLT 1.5;OUTP?", "OUTP OFF", "SOUR:CURR 0.01",
            "SOUR:RES 1000", "SOUR:CAP 1E-6", "SOUR:CAP 0.0000047", "SETDATE01,02", "SOUR:VOLT 1", "INCR0.1", "*TST?"))
        ' Has looks for a substring of the joined log, so each run of lines must appear next to
        ' one another and in this order.
        Has("S0|CHKSTATE?|", sent)
        Has("r2|O1.5|REPLY:F1|S1|CHKSTATE?", sent)
        Has("r13|O10", sent)
        Has("r166|O1", sent)
        Has("r193|O1|O4.7|REPLY:F*7", sent)
        Has("O1|O1.1|SLFCHK|REPLY:F0", sent)
    End Sub

    <Fact>
    Public Sub CompatibleModeRunsLetterCommandsAndRelaysQueries()
        Cal.reset()
        ' A line with semicolons carries several commands, which is why r21 through S1 appear in a
        ' row.
        Dim sent As String = String.Join("|", Remote(1, "r21;O1;F1000;S0;S1", "K1;P123", "Y", "P10000000", "U", "X", "B1", "B0"))
        Has("r21|O1|F1000|REPLY:F*0|S0|S1", sent)
        Has("K1|P123|Y|REPLY:FCAL21,123,", sent)
        ' New String builds the 28 ones expected in the reply to U.
        Has("U|REPLY:F" & New String("1"c, 28) & "|REPLY:F*1", sent)
        Has("B1|REPLY:F*0|*RST|S1|REPLY:F*0", sent)
        ' Adapter and GPIB keywords start with a dispatch letter; TC_TYPE takes the letter after it.
        Dim address As Object = Setting("calibratorGpibAddress")
        Try
            sent = String.Join("|", Remote(1, "adaptermode0", "adapterrange1", "GPIBADDR12", "GPIBADDR", "GPIB_ADDR13", "GPIB_ADDR", "r98", "TC_TYPE J", "TC_TYPE K"))
        Finally
            Setting("calibratorGpibAddress") = address
            File.Delete("/NANDFlash/Settings/calibrator_gpib_address.dat")
        End Try
        Has("adaptermode0|CHKSTATE?|adapterrange1|REPLY:LGPIB 12|REPLY:F12|REPLY:LGPIB 13|REPLY:F13|r98|LJ", sent)
        Has("LK", sent)
    End Sub

    <Fact>
    Public Sub IdentityModeSetsOutputAndAnswersStatusQueries()
        Cal.reset()
        Setting("remoteErrorCode") = 0
        ' remoteErrorCode is zeroed first, so ERR? answers No Error.
        Dim sent As List(Of String) = Remote(2, "OUT 1.5V", "OUT?", "OUT 1V,1000HZ", "OUT?", "OPER", "FUNC?", "STBY", "*RST", "FUNC?", "ERR?", "*SRE 32", "*STB?", "CLOCK?", "*CLS", "*ESR?")
        Dim all As String = String.Join("|", sent)
        Has("r2|O1.5|CHKSTATE?", all)
        Has("REPLY:F1.5000000E+00,V,0,0,0.000E+00", all)
        Has("F1000|O1|CHKSTATE?", all)
        Has("REPLY:F1.0000000E+00,V,0,0,1.000E+03", all)
        Has("S0|CHKSTATE?|REPLY:FACV|S1|CHKSTATE?|r1", all)
        Has("REPLY:FDCV|REPLY:F0,""No Error""|REPLY:F32", all)
        ' The clock reply changes with time, so it is matched by pattern, and the reply to *ESR?
        ' must end the log.
        Assert.Matches("REPLY:F\d{4}-\d\d-\d\d,\d\d:\d\d:\d\d\|REPLY:F0$", all)
    End Sub

    <Fact>
    Public Sub ErrorLoggingAppendsEachCommandAndReply()
        Dim flag As String = CStr(Setting("SettingsFlashPath")) & "\errorlogging.dat"
        Dim log As String = CStr(Setting("SettingsFlashPath")) & "\remoteCommandError.dat"
        ' An existing errorlogging.dat turns logging on; the log is deleted first, so it holds
        ' only these two calls.
        File.WriteAllText(flag, "")
        File.Delete(log)
        Try
            Remote(0, "OUTP?")
            Remote(0, "SETDATE1")
            Dim text As String = File.ReadAllText(log)
            ' Without Singleline, each .* stays within one line, so every reply must sit on the
            ' line right after its command.
            Assert.Matches("- OUTP\?\r\n.*- REPLY:[01]\r\n.*- SETDATE1\r\n.*- REPLY:\*7", text)
        Finally
            File.Delete(flag)
            File.Delete(log)
        End Try
    End Sub

    <Fact>
    Public Sub RemoteModeKeysOnlyEnterAndMenuKeysAct()
        ' Five lines give four events, so K33 sent in remote mode raises none; K49 arrives as Menu
        ' in remote mode and as Increment after LOCAL.
        Dim got As New List(Of SerialInputEventArgs)
        Dim h As SerialInput.UpdateEventHandler = Sub(e) got.Add(e)
        AddHandler serialInput.UpdateEvent, h
        Try
            serialInput.SerialCommand("REMOTE")
            serialInput.SerialCommand("K49")
            serialInput.SerialCommand("K33")
            serialInput.SerialCommand("LOCAL")
            serialInput.SerialCommand("K49")
            Assert.Equal(4, got.Count)
            Assert.Equal(SerialInputEventArgs.EventType.Menu, got(1).type)
            Assert.Equal(SerialInputEventArgs.EventType.Increment, got(3).type)
        Finally
            RemoveHandler serialInput.UpdateEvent, h
            Cal.remoteMode = False
        End Try
    End Sub

    <Fact>
    Public Sub IdentityModeExternalColdJunctionSetsTheTemperature()
        ' EXT,23 must send KT23, and the query reports 2.30E+01.
        Dim sent As String = String.Join("|", Remote(2, "TC_REF EXT,23", "TC_REF?"))
        Has("KT23|REPLY:FEXT,2.30E+01,", sent)
        ' Returns to the internal reference, so later tests do not start with the external one.
        Remote(2, "TC_REF INT")
    End Sub
End Class
