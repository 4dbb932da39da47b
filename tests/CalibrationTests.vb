Imports System.Reflection

''' <summary>Service calibration (FormCalibration, FormHelp), opened as MainForm.start_cal_mode opens it.</summary>
Public Class CalibrationTests
    Implements IDisposable

    ''' <summary>
    ''' The form opened by Open; Dispose closes and disposes it when it is still open, so each test
    ''' leaves no calibration form behind for the next.
    ''' </summary>
    Private form As FormCalibration
    ''' <summary>
    ''' Set by the RunOnClose callback that Open registers; the connection help test waits on it
    ''' after BACK to know the form closed itself.
    ''' </summary>
    Private closed As Boolean

    ''' <summary>New FormCalibration(calibrator, serialInput), RunOnClose, Show: its constructor and RunOnClose are Friend.</summary>
    Private Function Open(Optional ByVal passcodeKnown As Boolean = True) As FormCalibration
        ' Copying System_Passcode into Stored_Passcode opens the form past the passcode panel, as
        ' most tests expect; 0L leaves PanelPass showing, which the first test asserts.
        Setting("Stored_Passcode") = If(passcodeKnown, Setting("System_Passcode"), 0L)
        ' Every test starts on range 1, which the 200 mV DC Voltage point and the Factor(1, …)
        ' reads assume.
        Cal.set_range(1)
        ' Activator with NonPublic binding reaches the Friend constructor; the arguments go in the
        ' order calibrator, serial input.
        form = CType(Activator.CreateInstance(GetType(FormCalibration), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {Cal, serialInput}, Nothing), FormCalibration)
        Callback(form, "RunOnClose", Sub() closed = True)
        form.Show()
        ' Lets the load and paint messages from Show run before the first key or assert.
        Application.DoEvents()
        Return form
    End Function

    Private Function Ctl(ByVal name As String) As Control
        ' Find with searchAllChildren True looks inside nested panels; indexing (0) throws when no
        ' control has that name, so a renamed control fails the test here.
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Front-panel keys through the FIFO, each waited for in the stand-in's log.</summary>
    Private Sub Keys(ParamArray ByVal codes As String())
        For Each k As String In codes
            ' The mark is taken before each key, so only log lines after it are searched; the wait
            ' gives the key up to 3000 ms to appear.
            Dim m As Long = Mark()
            Panel(k)
            WaitFor(Function() Logged(m, "COM6 >").Contains(k), 3000)
            ' The condition is never true, so this is a fixed 250 ms pause that lets the form act
            ' on the key before the next one is sent.
            WaitFor(Function() False, 250)
        Next
    End Sub

    ''' <summary>A typed reading, as Enter delivers it (SerialInput: Value with the buffer).</summary>
    Private Sub Reading(ByVal text As String)
        ' Calls the handler directly with a Value event, bypassing the FIFO; DoEvents lets the
        ' resulting label updates run before the caller asserts.
        form.HandleSerialInputEvent(New SerialInputEventArgs(SerialInputEventArgs.EventType.Value, text))
        Application.DoEvents()
    End Sub

    ''' <summary>Presses a button of the next message box once it shows.</summary>
    Private Sub AnswerBox(ByVal buttonText As String)
        ' A Forms timer ticks on the UI thread, including inside the modal loop a message box
        ' runs, so AnswerBox must be called before the step that raises the box.
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim box As FormMessage = Application.OpenForms.OfType(Of FormMessage)().FirstOrDefault(Function(f) f.Visible)
                               ' The timer keeps ticking until a visible FormMessage exists and
                               ' holds a button with exactly this text.
                               If box Is Nothing Then Exit Sub
                               Dim b As Control = box.Controls.Find("PanelButton", True)(0).Controls.Cast(Of Control)().FirstOrDefault(Function(c) c.Text = buttonText)
                               If b Is Nothing Then Exit Sub
                               ' Stopped before closing, so it answers one box only.
                               t.Stop()
                               ' CloseForm is called as the button's click handler would be, with
                               ' the button as sender, so the box records which button was chosen.
                               box.CloseForm(b, EventArgs.Empty)
                           End Sub
        t.Start()
    End Sub

    Private Function Factor(ByVal range As Integer, ByVal index As Integer) As Long
        Dim reply As String = Cal.getCalFactorForRange(range)
        ' The reply is comma separated and index + 1 skips its first field: for a reply
        ' "x,10,20,30", index 2 gives 30.
        Return CLng(reply.Split(","c)(index + 1))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Close runs before Dispose so the form's closing handlers still run.
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close() : form.Dispose()
        ' ToList copies OpenForms first, because closing a form changes that collection while it
        ' is being enumerated.
        For Each f As Form In Application.OpenForms.OfType(Of FormHelp)().ToList() : f.Close() : Next
        Setting("Stored_Passcode") = 0L
        StandInSetting("v", Nothing)
        ' Output is switched off only when on, so the next test finds the calibrator in the same
        ' state.
        If Cal.stateOutputOn Then Cal.turn_output_off_message()
        Cal.set_range(1)
    End Sub

    <Fact>
    Public Sub PasscodeRefusesWrongCodeAndAcceptsTheSystemOne()
        Open(False)
        Assert.True(Ctl("PanelPass").Visible)
        ' A wrong code keeps PanelPass shown, which the next assert checks.
        Keys("K45", "K45", "K4")
        Assert.True(Ctl("PanelPass").Visible)
        Keys("K27", "K28", "K29", "K35")
        Dim enter As Control = Ctl("panelFunctions").Controls.Cast(Of Control)().First(Function(c) c.Text = "Enter")
        ' OnClick is Protected, so Enter is clicked by invoking it through reflection, as a touch
        ' would raise it.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(enter, New Object() {EventArgs.Empty})
        Assert.False(Ctl("PanelPass").Visible)
        Assert.Equal(Setting("System_Passcode"), Setting("Stored_Passcode"))
        Keys("K25")                                  ' DC Voltage; the first digit asks about standby
        ' Queued before the digit key that raises the standby question; answering No lets the
        ' digit go on to the reading.
        AnswerBox("No")
        Keys("K20")
        Assert.Equal("0", Ctl("LabelWizMeasured").Text)
    End Sub

    <Fact>
    Public Sub DcVoltageAndAcCurrentPointsWriteNewFactors()
        Open()
        ' The zero factor of range 1, read before the zero point is adjusted.
        Dim z As Long = Factor(1, 2)
        Keys("K25")                                  ' Select: DC Voltage, 200 mV, zero
        Assert.Equal("Zero Calibration Point", Ctl("labelCalPoint").Text)
        Dim m As Long = Mark()
        Reading("0.01")
        ' A 0.01 reading at the zero point raises the zero factor by exactly 10000, e.g. 5 becomes
        ' Z10005, written between a1 and a2.
        Assert.Equal(New String() {"a1", "Z" & (z + 10000), "a2"}, Logged(m).Take(3).ToArray())
        Assert.Equal("Output adjusted to 000.0000mV", Ctl("LabelAdjustInfo").Text)
        Keys("K34", "K49", "K49", "K49", "K25")      ' Menu, down to AC Current, Select
        Assert.Equal(31, Cal.Range)
        m = Mark()
        Keys("K25")                                  ' Next: full scale at the principal frequency
        ' F206 is sent when Next moves to the full-scale point of AC current.
        Assert.Contains("F206", Logged(m))
        Dim p As Long = Factor(31, 0)
        m = Mark()
        Reading("101")
        ' For a reading of 101 against a nominal of 100, 1/101*100 gives about 0.990099 %; with p
        ' = 1000000 the expected write is Fix(990099.0099), that is P990099.
        Dim percError As Decimal = (0.000101D - 0.0001D) / 0.000101D * 100
        Assert.Contains("P" & Fix(p - p * percError / 100), Logged(m))
    End Sub

    <Fact>
    Public Sub PassiveAndSimulatedRangesCalibrateTheirOwnPoints()
        Open()
        Keys("K49", "K49", "K49", "K49", "K49", "K49", "K25")   ' Simulated Resistance: zero 10 Ω
        Assert.Equal(164, Cal.Range)
        Keys("K25")                                  ' full scale 100 Ω
        Dim m As Long = Mark()
        ' The reading keeps its Ω suffix, and MISCCAL is looked for anywhere in the joined log
        ' lines.
        Reading("100.1Ω")
        Assert.Contains("MISCCAL", String.Join(" ", Logged(m)))
        Keys("K34", "K49", "K25")                    ' Passive Capacitance after an active range
        Assert.Equal(61, Cal.Range)
        m = Mark()
        Reading("1.01")
        ' 1.01 on passive capacitance is written as P10100000, and the nominal label shows the
        ' same value in nF.
        Assert.Equal(New String() {"a1", "P10100000", "a2"}, Logged(m).Take(3).ToArray())
        Assert.Equal("1.010000nF", Ctl("labelNominal").Text)
        Keys("K34", "K49", "K25")                    ' Simulated Capacitance 10 µF: zero 2 µF, full scale 10 µF
        m = Mark()
        Keys("K25")
        Assert.Contains("O10", Logged(m))
        m = Mark()
        Reading("10.02")                             ' a bare reading on the µF range
        ' Even a reading with no unit still ends with the a2 write.
        Assert.Contains("a2", Logged(m))
    End Sub

    <Fact>
    Public Sub AdapterInterfaceAdjustsInsideItsWindowOnly()
        Open()
        Keys("K32", "K49", "K49", "K25")             ' Next Menu, Adapter Interface
        Assert.Equal(137, Cal.Range)
        Keys("K25")                                  ' +10 V point
        ' The "v" queries are dropped from the comparison; this value makes the adapter adjust,
        ' while "0" below is refused.
        StandInSetting("v", "10010000")
        Dim m As Long = Mark()
        Reading("")
        ' Inside the window the form sends MODE:ADCAL 10000 between a1 and a0.
        Assert.Equal(New String() {"a1", "MODE:ADCAL 10000", "a0"}, Logged(m).Where(Function(l) l <> "v").ToArray())
        Assert.Equal("Adapter Interface adjusted to +10V", Ctl("LabelAdjustInfo").Text)
        StandInSetting("v", "0")
        m = Mark()
        Reading("")
        ' Outside it only a0 is sent, and no ADCAL command.
        Assert.Equal(New String() {"a0"}, Logged(m).Where(Function(l) l <> "v").ToArray())
        Assert.Equal("Invalid input detected - adjustment cancelled", Ctl("LabelAdjustInfo").Text)
        Keys("K34")                                  ' Menu stops the adapter reads
    End Sub

    <Fact>
    Public Sub BandwidthLevelUpdatesTheHFScopeTable()
        Dim file As String = "/NANDFlash/CalFactors/HFScopeCal.4000cal"
        ' Saved before anything runs so Finally can restore the table the test rewrites.
        Dim before As String = IO.File.ReadAllText(file)
        Try
            Open()
            Cal.set_range(119)
            Keys("K32", "K25")                       ' Next Menu, Oscilloscope
            Dim ranges As ListBox = CType(Ctl("listBoxRanges"), ListBox)
            ' Setting SelectedIndex raises SelectedIndexChanged as a touch on the list would.
            ranges.SelectedIndex = 2                 ' Bandwidth Level: 250 kHz, -50 dBm
            Assert.Equal("Bandwidth Level @ 250kHz", Ctl("labelCalPoint").Text)
            Dim m As Long = Mark()
            Reading("-50.2")
            ' Reading -50.2 at a -50 dBm target sets the generator 0.2 dB higher, to -49.8.
            Assert.Contains(":PWR:-49.8", Logged(m, "SSG <"))
            Dim cell As String = IO.File.ReadAllLines(file)(0).Split(","c)(0)
            ' The same 0.2 dB is added to the first cell of the table file.
            Assert.Equal(CDec(before.Split(","c)(0)) + 0.2D, CDec(cell))
        Finally
            Cal.SSG_Close_Socket()
            IO.File.WriteAllText(file, before)
            ' Clearing this shared flag makes the next test reload the restored table instead of
            ' the rewritten one.
            Type.GetType("Calibrator.MiniCircuitsSSG, Calibrator").GetField("ssgCorrectionsLoaded").SetValue(Nothing, False)
        End Try
    End Sub

    <Fact>
    Public Sub OffsetKeySetsACustomTarget()
        Open()
        Keys("K25", "K0")                            ' DC Voltage; output on, so no standby question
        ' Waits until the output is on, because an output that is off would make the offset key
        ' ask about standby.
        Assert.True(WaitFor(Function() Cal.stateOutputOn))
        Dim m As Long = Mark()
        Keys("K37", "K137")                          ' 6, OFFSET
        ' OFFSET takes the typed 6 as the new target: O6 is sent and the nominal becomes
        ' 006.0000mV.
        Assert.Contains("O6", Logged(m))
        Assert.Equal("006.0000mV", Ctl("labelNominal").Text)
    End Sub

    <Fact>
    Public Sub StepsAcrossPointsAndRangesThenShowsAndResetsTheRawFactor()
        Open()
        Keys("K25", "K25", "K25")                    ' DC Voltage: zero, positive, negative
        Assert.Equal("Negative Calibration Point", Ctl("labelCalPoint").Text)
        Dim m As Long = Mark()
        Keys("K26")                                  ' Skip past the last point: next range
        ' Skipping past the last point of range 1 sends r2 and starts range 2 at its zero point.
        Assert.Contains("r2", Logged(m))
        Assert.Equal("Zero Calibration Point", Ctl("labelCalPoint").Text)
        Keys("K33")                                  ' Previous: back to the last point of 200 mV
        Assert.Equal(1, Cal.Range)
        Assert.Equal("Negative Calibration Point", Ctl("labelCalPoint").Text)
        Keys("K32", "K33")                           ' Advanced, then Previous shows the raw factor
        Assert.Equal("Positive Calibration Point", Ctl("labelCalPoint").Text)
        Dim p As Long = Factor(1, 0)
        ' The raw positive factor shown must equal the one read back from the calibrator.
        Assert.Equal(p.ToString(), Ctl("labelCalFactor").Text)
        Try
            ' Queued before the click, since Reset asks for confirmation in a message box.
            AnswerBox("Yes")
            m = Mark()
            CType(Ctl("ButtonReset"), Button).PerformClick()
            Assert.Equal(New String() {"a1", "P268435456", "a2"}, Logged(m).Take(3).ToArray())
            Assert.Equal("268435456", Ctl("labelCalFactor").Text)
        Finally
            ' Rewrites the original factor inside the same a1/a2 bracket whether or not the
            ' asserts passed.
            Cal.send_command("a1") : Cal.setCalfactor(1, 0, p) : Cal.send_command("a2")
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionHelpShowsTheRangeDiagramAndBackLeavesToTheMenu()
        Open()
        Dim touched As Control = Ctl("LabelWizMenu2")         ' touch "DC Current"
        ' Invokes a Protected Control method by name on the touched label.
        Dim raise As Func(Of String, EventArgs, Object) = Function(n, a) GetType(Control).GetMethod(n, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(touched, New Object() {a})
        ' A move precedes the click, as a touch delivers them; the click then picks DC Current,
        ' range 11.
        raise("OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 10, 10, 0))
        raise("OnClick", EventArgs.Empty)
        Assert.Equal(11, Cal.Range)
        Dim help As Control = Ctl("PanelStatus").Controls.Cast(Of Control)().First(Function(c) c.Text = "Connection Help")
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(help, New Object() {EventArgs.Empty})
        Dim shown As FormHelp = Application.OpenForms.OfType(Of FormHelp)().Single()
        ' picture names the diagram FormHelp loads for range 11.
        Assert.Equal("connections_current_low", shown.picture)
        Assert.Equal("Low Current Connection Diagram", shown.Controls.OfType(Of Label)().First().Text)
        Assert.NotNull(shown.Controls.OfType(Of PictureBox)().First().Image)
        shown.Close()
        Dim m As Long = Mark()
        ' Saved so Finally restores the code that BACK overwrites.
        Dim code As Object = Setting("selected_function")
        Try
            Keys("K34", "K34")                       ' Menu, BACK
            Assert.True(WaitFor(Function() closed))
            ' BACK closes the form, sends r1 and leaves code 62 for MainForm.
            Assert.Contains("r1", Logged(m))
            Assert.Equal(62, Setting("selected_function"))
        Finally
            Setting("selected_function") = code
        End Try
    End Sub
End Class
