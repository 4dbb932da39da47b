''' <summary>FormFunction, FormScope, FormPower and FormPWM, opened as MainForm opens them, against the stand-in.</summary>
Public Class FunctionTests

    Private Shared Function Ev(ByVal type As SerialInputEventArgs.EventType, ByVal value As Object) As SerialInputEventArgs
        Return New SerialInputEventArgs(type, value)
    End Function

    Private Shared Function Text(ByVal f As Form, ByVal name As String) As String
        ' Ampersands are removed so mnemonic markers do not affect comparisons with the shown
        ' text.
        Return f.Controls.Find(name, True)(0).Text.Replace("&", "")
    End Function

    ''' <summary>Calls a Friend or Protected member, as the program's own code does.</summary>
    Private Shared Sub Invoke(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object)
        ' Finds Public and non-public instance methods; the name must be unique on the type, since
        ' GetMethod by name alone throws AmbiguousMatchException for overloads.
        o.GetType().GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(o, args)
    End Sub

    ''' <summary>Reads or writes a shared field of the program's Friend Settings module.</summary>
    Private Shared Property Setting(ByVal name As String) As Object
        Get
            ' GetField with no binding flags finds only public fields; the module's fields are
            ' Shared, so Nothing is passed as the target.
            Return GetType(Global.Calibrator.Calibrator).Assembly.GetType("Calibrator.Settings").GetField(name).GetValue(Nothing)
        End Get
        Set(ByVal value As Object)
            GetType(Global.Calibrator.Calibrator).Assembly.GetType("Calibrator.Settings").GetField(name).SetValue(Nothing, value)
        End Set
    End Property

    ''' <summary>Shows a form as MainForm does and runs the steps; the form is closed and disposed after.</summary>
    Private Shared Function Run(ByVal f As Form, ByVal steps As Action(Of Form)) As Boolean
        Dim closed As Boolean = False
        ' closed flips only when the form runs its close callback itself, which the return value
        ' reports.
        Invoke(f, "RunOnClose", New voidDelegate(Sub() closed = True))
        f.Show()
        Try
            steps(f)
        Finally
            ' A form the steps did not close is closed here, so Dispose always follows a closed
            ' form.
            If Not closed Then f.Close()
            f.Dispose()
            ' The forms read the option string; drop the cache so later tests find it as at start-up.
            ForgetOptions()
        End Try
        Return closed
    End Function

    ''' <summary>Picks entries in turn as the knob and Enter do: the knob moves from the selection shown ("2/10") to the entry.</summary>
    Private Shared Sub Pick(ByVal f As Form, ParamArray ByVal entries() As Integer)
        For Each n As Integer In entries
            ' The increment is the target minus the number before "/": from "2/10" to entry 5 the
            ' knob moves +3, then the empty Value acts as Enter.
            CType(f, FormFunction).HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Increment, n - CInt(Text(f, "LabelDial").Split("/"c)(0))))
            CType(f, FormFunction).HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, ""))
        Next
    End Sub

    ''' <summary>Touches the form's Help key and returns the heading and picture of the FormHelp it opens, closing it.</summary>
    Private Shared Function Help(ByVal f As Form) As String
        ' The Help key is found by its text among PanelStatus's direct children and clicked
        ' through its Protected OnClick.
        Invoke(f.Controls.Find("PanelStatus", True)(0).Controls.Cast(Of Control)().First(Function(b) b.Text = "Help"), "OnClick", EventArgs.Empty)
        ' Single fails when no FormHelp or more than one is open, so a help form left open by an
        ' earlier step breaks this.
        Dim h As FormHelp = Application.OpenForms.OfType(Of FormHelp)().Single()
        ' Heading and picture name are joined with " | " so one string compare checks both.
        Dim shown As String = h.Controls.OfType(Of Label)().First().Text & " | " & h.picture
        h.Close()
        h.Dispose()
        Return shown
    End Function

    <Fact>
    Public Sub FunctionMenuKnobAndSelectPicksACVoltage()
        Cal.set_range(1)
        ' -1 marks no choice, so a later assert sees only the code this test's form leaves.
        Setting("selected_function") = -1
        Dim m As Long = Mark()
        Dim closed As Boolean = Run(New FormFunction(Cal, serialInput), Sub(f)
            Dim h As FormFunction = CType(f, FormFunction)
            ' Enter on the first entry opens the Voltage page; one knob step then Enter picks AC
            ' voltage and closes the form.
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, ""))
            Assert.Equal("Voltage Menu", Text(f, "labelHeading"))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Increment, 1))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, ""))
        End Sub)
        Assert.True(closed)
        Assert.Equal(21, Cal.Range)
        WaitFor(Function() Logged(m).Contains("CHKSTATE?"))
        ' Any r1 lines left by set_range(1) are skipped before the rest is compared in order.
        Assert.Equal(New String() {"S1", "r21", "CHKSTATE?"}, Logged(m).SkipWhile(Function(l) l = "r1").ToArray()) ' r1 may be logged after the mark
        ' Waits for the frequency digits to reach 60 after the range change.
        Assert.True(WaitFor(Function() Cal.DigitsValue(Global.Calibrator.Calibrator.Digits.Frequency) = 60))
    End Sub

    <Fact>
    Public Sub FunctionMenuTouchOnAnEntryLabelSelectsIt()
        Setting("selected_function") = -1
        Run(New FormFunction(Cal, serialInput), Sub(f)
            Dim label10 As Control = f.Controls.Find("Label10", True)(0)
            ' Power Calibration (entry 10): a move then a click on the label, as a touch gives them.
            Invoke(label10, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 20, 10, 0))
            Invoke(label10, "OnClick", EventArgs.Empty)
            Assert.Equal("Power Menu", Text(f, "labelHeading"))
        End Sub)
    End Sub

    <Fact>
    Public Sub FunctionMenuAdapterAndMainMenuCodes()
        Setting("selected_function") = -1
        ' The third argument True opens the adapter menu instead of the function menu.
        Run(New FormFunction(Cal, serialInput, True), Sub(f)
            Dim h As FormFunction = CType(f, FormFunction)
            Assert.Equal("Adapter Menu", Text(f, "labelHeading"))
            ' EA3023 (entry 8) closes with code 21.
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Increment, 7))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, ""))
        End Sub)
        Assert.Equal(21, Setting("selected_function"))
        ' Menu key 2 on the function menu closes it with code 62.
        Run(New FormFunction(Cal, serialInput), Sub(f) CType(f, FormFunction).HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 2)))
        Assert.Equal(62, Setting("selected_function"))
        Setting("selected_function") = -1
    End Sub

    <Fact>
    Public Sub PowerFieldsTypedOnTheKeypadAndExit()
        ' setPowerMode is not Public, so it is reached through Invoke.
        Invoke(Cal, "setPowerMode", True, False)
        Dim m As Long = Mark()
        Dim closed As Boolean = Run(New FormPower(Cal, serialInput), Sub(f)
            Dim h As FormPower = CType(f, FormPower)
            ' Each Menu key picks the field that the following Value fills: 1 current, 2
            ' frequency, 3 phase; Menu 4 exits.
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 1))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "600m"))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 2))
            ' The k multiplies 0.2 by 1000, so 200 Hz is sent as F200.0.
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "0.2k"))     ' a prefix ending: 200 Hz, not volts
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 3))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "30"))
            Assert.Equal("0.600000A", Text(f, "labelCurrentDigits"))
            Assert.Contains("30.0", Text(f, "labelPhaseDigits"))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 4))
        End Sub)
        Assert.True(closed)
        Assert.Equal(51, Setting("selected_function"))
        Setting("selected_function") = -1
        Dim sent As List(Of String) = Logged(m)
        Assert.Contains("C0.600", sent)
        Assert.Contains("F200.0", sent)
        Assert.Contains("M30", sent)
        ' The last line starting with "*" must be *RST, so the reset follows every field write.
        Assert.Equal("*RST", sent.Last(Function(l) l.StartsWith("*")))
    End Sub

    <Fact>
    Public Sub PWMFieldsTypedOnTheKeypadAndExit()
        Invoke(Cal, "setPWMMode", True)
        Dim m As Long = Mark()
        Dim closed As Boolean = Run(New FormPWM(Cal, serialInput), Sub(f)
            Dim h As FormPWM = CType(f, FormPWM)
            ' A Value before any Menu key fills the main field, shown in labelMainDigits.
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "25"))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 1))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "2.75"))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 3))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "0.05"))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 2))
            ' 1k becomes 1000, sent as F1000; the label shows it with a thousands separator,
            ' removed before comparing.
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "1k"))
            Assert.Contains("25", Text(f, "labelMainDigits"))
            Assert.Contains("1000", Text(f, "labelFreqDigits").Replace(",", ""))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 4))
        End Sub)
        Assert.True(closed)
        Assert.Equal(51, Setting("selected_function"))
        Setting("selected_function") = -1
        Dim sent As List(Of String) = Logged(m)
        Assert.Contains("F1000", sent)
        Assert.Contains("PWM_LEVEL2.75", sent)     ' the level's and offset's own decimals, not range 97's one
        Assert.Contains("DC_OFFSET0.05", sent)
        Assert.Equal("*RST", sent.Last(Function(l) l.StartsWith("*")))
    End Sub

    <Fact>
    Public Sub ScopeAmplitudeImpedanceWaveformTimebaseAndBack()
        Invoke(Cal, "setScopeMode", True)
        Dim m As Long = Mark()
        Dim closed As Boolean = Run(New FormScope(Cal, serialInput), Sub(f)
            Dim h As FormScope = CType(f, FormScope)
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 3))          ' Amplitude
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 0))          ' Impedance page
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Increment, 2))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 4))          ' Select 50 ohm
            Assert.Equal("50Ω Impedance", Text(f, "LabelImp"))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 1))          ' Frequency page
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Increment, 1))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 4))          ' Select DC
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 4))          ' Back to the list
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Increment, 1))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 3))          ' Timebase
            Assert.Contains("/Div", Text(f, "labelRange"))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 4))
            h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 4))          ' Back: reset, function menu
        End Sub)
        Assert.True(closed)
        Assert.Equal(51, Setting("selected_function"))
        Setting("selected_function") = -1
        ' Lines starting with Y are dropped before comparing the rest.
        Dim sent As List(Of String) = Logged(m).Where(Function(l) Not l.StartsWith("Y")).ToList()
        Assert.Equal("r104", sent(0))
        ' After the r104 lines the commands must come in exactly this order, ending with *RST and
        ' S1 from Back.
        Assert.Equal(New String() {"G4", "G1", "r100", "O0", "H0", "*RST", "S1"}, sent.SkipWhile(Function(l) l = "r104").ToArray())
    End Sub

    <Fact>
    Public Sub ScopeHighBandwidthDrivesTheSignalGenerator()
        ' Try so the generator socket is closed and the calibrator reset even when an assert
        ' fails.
        Try
            Invoke(Cal, "setScopeMode", True)
            Dim m As Long = Mark()
            Run(New FormScope(Cal, serialInput), Sub(f)
                Dim h As FormScope = CType(f, FormScope)
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Increment, 2))
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 3))      ' High Bandwidth: r119, socket
                ' A bare number is taken as MHz, so 1000 is 1 GHz; 1.5GHz with its suffix gives
                ' 1500000000 Hz.
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "1000")) ' MHz
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "1.5GHz"))
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 1))      ' Power
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "-10"))
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.OutputOn, True))
                ' Only RF ON has been sent so far; the OFF follows the Back key.
                Assert.Equal(New String() {":PWR:RF:ON"}, Logged(m, "SSG <").Where(Function(l) l.StartsWith(":PWR:RF")).ToArray())
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 4))      ' Back: RF off
            End Sub)
            Dim ssg As List(Of String) = Logged(m, "SSG <")
            ' -20 dBm at 1 GHz with the shipped table's correction of +0.19 dB.
            Dim i As Integer = ssg.IndexOf(":FREQ:1000000000Hz")
            Assert.True(i >= 0, String.Join(" ", ssg))
            ' The power line must come exactly two lines after the 1 GHz frequency line.
            Assert.Equal(":PWR:-19.81", ssg(i + 2))
            ' -10 dBm at 1.5 GHz is sent as -9.78, a +0.22 dB correction; the filter also requires
            ' each line once, in this order.
            Assert.Equal({":FREQ:1500000000Hz", ":PWR:-9.78"}, ssg.Where(Function(l) l = ":FREQ:1500000000Hz" Or l = ":PWR:-9.78").ToArray())
            Assert.Equal(New String() {":PWR:RF:ON", ":PWR:RF:OFF"}, ssg.Where(Function(l) l.StartsWith(":PWR:RF")).ToArray())
            Assert.Contains("r119", Logged(m))
        Finally
            Cal.SSG_Close_Socket()
            Cal.reset()
        End Try
    End Sub

    <Fact>
    Public Sub FunctionMenuCurrentCapacitanceFrequencyInductanceAndPwmEntries()
        ' Passive mode is set on the shared field so the capacitance pick below lands on range 67.
        Calibrator.caps_Mode = Calibrator.CapsMode.Passive
        Cal.set_range(61) ' sends I0: an earlier test may leave the calibrator in simulated capacitance
        Cal.set_range(1)
        Setting("selected_function") = -1
        Dim m As Long = Mark()
        ' Page 2 then entry 2: the Current page, then AC current, range 31.
        Run(New FormFunction(Cal, serialInput), Sub(f) Pick(f, 2, 2))    ' AC current
        Assert.Equal(31, Cal.Range)
        Run(New FormFunction(Cal, serialInput), Sub(f) Pick(f, 4, 1))    ' passive capacitance, from 1 nF
        Assert.Equal(67, Cal.Range)
        Run(New FormFunction(Cal, serialInput), Sub(f) Pick(f, 5))       ' frequency
        Assert.Equal(96, Cal.Range)
        Run(New FormFunction(Cal, serialInput), Sub(f) Pick(f, 8))       ' inductance
        Assert.Equal(76, Cal.Range)
        Run(New FormFunction(Cal, serialInput), Sub(f) Pick(f, 6))       ' PWM: MainForm opens FormPWM on code 6
        Assert.Equal(6, Setting("selected_function"))
        Setting("selected_function") = -1
        ' r61 sits between r31 and r67, so the capacitance pick sends it itself; the set_range(61)
        ' above comes before the mark.
        Assert.Equal(New String() {"r31", "r61", "r67", "r96", "r76"}, Logged(m).Where(Function(l) l.StartsWith("r")).SkipWhile(Function(l) l = "r1").ToArray())
        Cal.set_range(1)
    End Sub

    <Fact>
    Public Sub WorkstationSubMenuSetsARangeAndExitLeavesWorkstationMode()
        Setting("selected_function") = -1
        Dim m As Long = Mark()
        ' Adapter menu entry 6, then entry 5, sets continuity, range 145, and turns workstation
        ' mode on.
        Run(New FormFunction(Cal, serialInput, True), Sub(f) Pick(f, 6, 5))    ' continuity
        Assert.Equal(145, Cal.Range)
        Assert.True(Cal.workstationMode)
        Run(New FormFunction(Cal, serialInput, True), Sub(f)
            Assert.Equal("EA015 Workstation Menu", Text(f, "labelHeading"))    ' in workstation mode the adapter menu opens there
            ' Entry 9 leaves workstation mode and returns to the function menu without closing the
            ' form.
            Pick(f, 9)
            Assert.Equal("Function Menu", Text(f, "labelHeading"))
        End Sub)
        Assert.False(Cal.workstationMode)
        Dim sent As List(Of String) = Logged(m)
        ' p16777216 must be followed directly by p0.
        Assert.Equal(New String() {"p16777216", "p0"}, sent.Skip(sent.IndexOf("p16777216")).Take(2).ToArray())
        Cal.set_range(1)
    End Sub

    <Fact>
    Public Sub FunctionMenuGreysAndRefusesEntriesWhoseOptionIsMissing()
        StandInSetting("options", "1111100111101111111111011111")    ' no inductance, PWM, simulated R/C, AC current
        ' The cached option string is dropped so the form reads the string set just above.
        ForgetOptions()
        Setting("selected_function") = -1
        Dim m As Long = Mark()
        Try
            Run(New FormFunction(Cal, serialInput), Sub(f)
                Assert.Equal(Drawing.Color.DarkGray, f.Controls.Find("Label6", True)(0).ForeColor)
                Assert.Equal(Drawing.Color.DarkGray, f.Controls.Find("Label8", True)(0).ForeColor)
                Assert.NotEqual(Drawing.Color.DarkGray, f.Controls.Find("Label5", True)(0).ForeColor)
                ' A greyed entry is refused: the heading stays on Function Menu.
                Pick(f, 6)
                Assert.Equal("Function Menu", Text(f, "labelHeading"))
                Pick(f, 2)                                                  ' Current page: AC greyed, refused
                Assert.Equal(Drawing.Color.DarkGray, f.Controls.Find("Label2", True)(0).ForeColor)
                ' A second pick of the greyed AC entry on the Current page is refused too, so the
                ' heading stays.
                Pick(f, 2)
                Assert.Equal("Current Menu", Text(f, "labelHeading"))
            End Sub)
            ' Nothing was chosen, so the code stays -1 and no r command was sent.
            Assert.Equal(-1, Setting("selected_function"))
            Assert.DoesNotContain(Logged(m), Function(l) l.StartsWith("r"))
        Finally
            ' Clearing the setting and the cache again gives later tests the start-up options.
            StandInSetting("options", Nothing)
            ForgetOptions()
        End Try
    End Sub

    <Fact>
    Public Sub HelpOnScopePowerAndPwmOpensTheirDiagram()
        Invoke(Cal, "setPWMMode", True)
        ' Each form is shown in its own mode first, since Help reads the diagram for the form
        ' being shown.
        Run(New FormPWM(Cal, serialInput), Sub(f) Assert.Equal("Pulse Width Modulation / Duty Cycle Connection Diagram | connections_pwm", Help(f)))
        Invoke(Cal, "setScopeMode", True)
        Run(New FormScope(Cal, serialInput), Sub(f) Assert.Equal("Connection Help Image Not Available | connections_EA3025A", Help(f)))
        Invoke(Cal, "setPowerMode", True, False)
        Run(New FormPower(Cal, serialInput), Sub(f) Assert.Equal("Connection Help Image Not Available | connections_EA3025A", Help(f)))
        Cal.reset()
        Setting("selected_function") = -1
    End Sub

    <Fact>
    Public Sub PowerCoilButtonsAppearWithACoilCurrentAndSwitchTheCoil()
        Invoke(Cal, "setPowerMode", True, False)
        Dim m As Long = Mark()
        ' The 60 A entry asks whether to use an EA002 coil; the timer answers Yes.
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
            ' Only visible boxes taller than 200 pixels are answered, each with Yes.
            For Each box As FormMessage In Application.OpenForms.OfType(Of FormMessage)().Where(Function(b) b.Visible AndAlso b.Height > 200).ToList()
                box.CloseForm(box.Controls.Find("PanelButton", True)(0).Controls.Cast(Of Control)().First(Function(k) k.Text = "Yes"), EventArgs.Empty)
            Next
        End Sub
        Try
            Run(New FormPower(Cal, serialInput), Sub(f)
                Dim h As FormPower = CType(f, FormPower)
                Dim coil As Control = f.Controls.Find("PanelCoil", True)(0)
                Assert.False(coil.Visible)
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Menu, 1))
                ' The timer runs only around the Value that raises the coil question, so no other
                ' box gets an answer.
                answer.Start()
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "60"))
                answer.Stop()
                Assert.True(coil.Visible)
                Assert.Equal("50 Turn coil selected", Text(f, "LabelCoilTurns"))
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "1.5"))
                Invoke(coil.Controls.Cast(Of Control)().First(Function(b) b.Text = "10 Turn"), "OnClick", EventArgs.Empty)
                Assert.Equal("10 Turn coil selected", Text(f, "LabelCoilTurns"))
                Invoke(coil.Controls.Cast(Of Control)().First(Function(b) b.Text.StartsWith("Direct")), "OnClick", EventArgs.Empty)    ' 1.5 A directly
                answer.Start()
                h.HandleSerialInputEvent(Ev(SerialInputEventArgs.EventType.Value, "40"))    ' 50 turns again
                answer.Stop()
                Invoke(coil.Controls.Cast(Of Control)().First(Function(b) b.Text = "2 Turn"), "OnClick", EventArgs.Empty)     ' 20 A per turn
                Invoke(coil.Controls.Cast(Of Control)().First(Function(b) b.Text.StartsWith("Direct")), "OnClick", EventArgs.Empty)    ' 40 A directly: refused
                Assert.Equal("2 Turn coil selected", Text(f, "LabelCoilTurns"))
            End Sub)
            ' With 50 turns, 60 A gives C1.2 and 1.5 A gives C0.03; 10 turns give C0.15, Direct
            ' C1.5; 40 A on 50 turns C0.8, on 2 turns C20; Direct 40 A sends nothing.
            Assert.Equal(New String() {"C1.2", "C0.03", "C0.15", "C1.5", "C0.8", "C20"}, Logged(m).Where(Function(l) l.StartsWith("C") And l <> "CHKSTATE?").SkipWhile(Function(l) l = "C0.000000").ToArray())
        Finally
            answer.Dispose()
            ' The coil turn count is shared, so it is cleared for later power tests.
            Setting("power_coil_turns") = 0
            Cal.reset()
            Setting("selected_function") = -1
        End Try
    End Sub
End Class
