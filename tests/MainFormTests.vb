''' <summary>
''' MainForm's jobs, run as Program.Main runs the form: keys through the panel FIFO,
''' touches as clicks on its soft keys and aux grid, child forms returning through
''' ResumeWhenOtherFormCloses / start_function_mode.
''' </summary>
Public Class MainFormTests
    ''' <summary>
    ''' The second serial input and calibrator (COM2) are built on the first Open and then reused by
    ''' every later test in the class. Each test gets a fresh MainForm, but these two objects and
    ''' their event source carry over between tests.
    ''' </summary>
    Private Shared dmmInput As SerialInput
    Private Shared dmmCal As Global.Calibrator.Calibrator

    ' Opens the main form as Program.Main does, with its second (COM2) calibrator.
    Private Shared Function Open() As MainForm
        ' The shared calibrator is the one every test drives through the panel FIFO. The dmm pair
        ' below is only handed to the form.
        Dim c As Global.Calibrator.Calibrator = Cal
        If dmmCal Is Nothing Then
            dmmInput = New SerialInput
            dmmCal = New Global.Calibrator.Calibrator(New CalibratorPort(dmmInput, "COM2"))
            ' The calibrator is built on a port over dmmInput and is then set on that same input,
            ' so each refers to the other. Both are assigned before any form subscribes to
            ' dmmInput.
            dmmInput.calibrator = dmmCal
        End If
        c.reset() ' as Program.Main does before it opens the form
        ' The mark is taken before the form exists, so the wait below sees only lines sent by this
        ' form's own startup.
        Dim m As Long = Mark()
        Dim f As New MainForm(c, serialInput, dmmCal, dmmInput)
        f.Show()
        ' Keys wait for the lock check the form makes after 1 s, whose queries would take a key line as their reply.
        WaitFor(Function() Logged(m).Contains("SYSTEM:UNLOCK:REMAINING"), 4000)
        ' The condition never holds, so this waits the whole 200 ms and serves as a plain pause.
        ' The same pattern appears wherever a fixed delay is needed.
        WaitFor(Function() False, 200)
        Return f
    End Function

    Private Shared Sub Close(ByVal f As MainForm)
        ' The handlers are detached first, so lines that arrive later on the shared inputs cannot
        ' reach a form that is closed and disposed.
        RemoveHandler serialInput.UpdateEvent, AddressOf f.HandleSerialInputEvent
        RemoveHandler dmmInput.UpdateEvent, AddressOf f.HandleSerialInputEvent_dmm
        ' The list is copied because closing a form changes Application.OpenForms while it is
        ' being walked. On this one-line If, both the reset and the Close apply only to forms
        ' other than f.
        For Each o As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Clearing selected_function before each child closes leaves the main form no pending
            ' function to run as that child goes.
            If o IsNot f Then Setting("selected_function") = -1 : o.Close()
        Next
        f.Close()
        f.Dispose()
        ' The option reply the form's entries cached is dropped, so the next user reads it afresh.
        ForgetOptions()
        StopTimers(f)
    End Sub

    ' Runs a pending function code as the main form does when a child form closes.
    Private Shared Sub ResumeWith(ByVal f As MainForm, ByVal code As Integer)
        ' ResumeWhenOtherFormCloses reads the pending code from selected_function, so the code
        ' must be set before the call.
        Setting("selected_function") = code
        f.ResumeWhenOtherFormCloses()
        ' The code is cleared again, so a later close of some other form does not run this
        ' function a second time.
        Setting("selected_function") = -1
        f.HandleSerialInputEvent(Nothing) ' the page as a status line redraws it
    End Sub

    ' Front-panel lines, paced as a hand would type them.
    Private Shared Sub Keys(ByVal ParamArray lines() As String)
        ' Each line goes onto the panel FIFO and is followed by a fixed 350 ms pause. For example,
        ' Keys("K27", "K21", "K35") takes about 1.05 s.
        For Each l As String In lines
            Panel(l)
            WaitFor(Function() False, 350)
        Next
    End Sub

    ' A touch on the button showing text inside the named panel.
    Private Shared Sub Touch(ByVal f As Form, ByVal panel As String, ByVal text As String)
        ' First throws if no control in the panel has exactly this text, so a missing button fails
        ' the test here rather than later.
        Dim b As Control = Ctl(f, panel).Controls.Cast(Of Control)().First(Function(c) c.Text = text)
        ' Control.OnClick is protected, so it is invoked by reflection, which raises the button's
        ' Click handlers directly.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, New Object() {EventArgs.Empty})
        WaitFor(Function() False, 300)
    End Sub

    Private Shared Function SoftKey(ByVal f As Form, ByVal i As Integer) As String
        ' i indexes the panel's Controls collection, which follows z-order and may not match the
        ' left-to-right order on screen.
        Return Ctl(f, "panelFunctions").Controls(i).Text
    End Function

    <Fact>
    Public Sub TypedValueShowsDigitsRangeAndUnitAndOutOfRangeShowsMessage()
        Dim f As MainForm = Open()
        Try
            Dim m As Long = Mark()
            ' By the keypad codes listed in MenuTests.Keys, K27 and K35 are 1 and 4. The label
            ' shows "1.4", so K21 places the point, and nothing is committed yet.
            Keys("K27", "K21", "K35")
            Assert.Equal("1.4", Ctl(f, "labelKeyInput").Text)
            Keys("K47", "K4")
            ' The message argument shows the actual text when the wait times out. The same pattern
            ' is used throughout.
            Assert.True(WaitFor(Function() Ctl(f, "labelRange").Text = "2V"), Ctl(f, "labelRange").Text)
            Assert.Equal("1.400000V", f.TextBoxMainDigits.Text)
            Dim sent As List(Of String) = Logged(m)
            ' SkipWhile drops everything logged before "r2", and Take(2) then requires "O1.4" to
            ' come directly after it. The range line must precede the value.
            Assert.Equal({"r2", "O1.4"}, sent.SkipWhile(Function(l) l <> "r2").Take(2).ToArray())
            m = Mark()
            ' By the same codes, this types 6000. The form shows the range message and, as the
            ' next assert checks, sends no O line at all.
            Keys("K37", "K20", "K20", "K20", "K47", "K4")
            Assert.True(WaitFor(Function() Ctl(f, "LabelOutputEvent").Visible))
            Assert.Equal("MIN/MAX RANGE", Ctl(f, "LabelOutputEvent").Text)
            Assert.DoesNotContain(Logged(m), Function(l) l.StartsWith("O"))
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub OutputOnAndStandbyShowStateAndHighVoltageWarning()
        Dim f As MainForm = Open()
        Try
            ' The value here is 100, by the keypad codes. The HV picture later checks that this
            ' value counts as high voltage.
            Keys("K27", "K20", "K20", "K47", "K4")
            Dim m As Long = Mark()
            Keys("K0")
            Assert.True(WaitFor(Function() Ctl(f, "labelOutputState").Text = "OUTPUT ON"))
            Assert.True(Ctl(f, "pictureHV").Visible)
            Keys("K16")
            Assert.True(WaitFor(Function() Ctl(f, "labelOutputState").Text = "STANDBY"))
            Assert.False(Ctl(f, "pictureHV").Visible)
            ' The whole log since the mark is compared, so nothing else may be sent. Each state
            ' change sends its own line followed by one status query: S0 for output on and S1 for
            ' standby.
            Assert.Equal({"S0", "CHKSTATE?", "S1", "CHKSTATE?"}, Logged(m).ToArray())
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub KnobCursorRangeKeysAndAcDcKeys()
        Dim f As MainForm = Open()
        Try
            Keys("K27", "K20", "K47", "K4")
            Dim m As Long = Mark()
            Keys("K49", "K8", "K49")
            ' The knob steps the highlighted digit; one cursor move left makes the step ten times larger.
            Dim v() As Decimal = Logged(m).Where(Function(l) l.StartsWith("O")).Select(Function(l) CDec(Val(l.Substring(1)))).ToArray()
            Assert.Equal(2, v.Length)
            ' If the first knob step takes 10 to v(0), its size is v(0) - 10. The second step,
            ' after one cursor move left, must be ten times that. With v(0) = 10.001, v(1) must be
            ' 10.011.
            Assert.Equal((v(0) - 10D) * 10D, v(1) - v(0))
            ' The knob step raised the value rather than lowering it.
            Assert.True(v(0) > 10D)
            Keys("K2")
            Assert.True(WaitFor(Function() Ctl(f, "labelRange").Text = "2V"), Ctl(f, "labelRange").Text)
            m = Mark()
            Keys("K18", "K13")
            ' K18 and K13 select 60 Hz. The next assert checks that F60 is sent as well as shown.
            Assert.True(WaitFor(Function() f.TextBoxFreqDigits.Text = "60Hz"), f.TextBoxFreqDigits.Text)
            Assert.Contains("F60", Logged(m))
            Keys("K14")
            Assert.True(WaitFor(Function() Ctl(f, "labelFreqDigits").Text = "DC"), Ctl(f, "labelFreqDigits").Text)
            m = Mark()
            Keys("K16", "K36", "K20", "K47", "K4") ' a status read (K16) on DC gives 0 Hz: 50 V stays DC
            Assert.Contains("r4", Logged(m))
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub HomeKeysPolarityRangeHoldAndNegativeToGround()
        Dim f As MainForm = Open()
        Try
            Keys("K27", "K20", "K47", "K4")
            ' The low terminal's grounding is recorded first, so the test holds whichever state
            ' the rig starts in.
            Dim grounded As Boolean = Ctl(f, "LabelLowGND").Visible
            Dim m As Long = Mark()
            Keys("K32")
            ' The polarity key changes the value at once, with no wait, because the display
            ' updates on the key itself.
            Assert.Equal("-10.00000V", f.TextBoxMainDigits.Text)
            Keys("K33")
            Assert.True(WaitFor(Function() Ctl(f, "LabelRangeHold").Visible))
            Keys("K26")
            ' Only a change from the recorded state is required, not a particular state.
            Assert.True(WaitFor(Function() Ctl(f, "LabelLowGND").Visible <> grounded))
            Keys("K33", "K26")
            Assert.True(WaitFor(Function() Ctl(f, "LabelLowGND").Visible = grounded AndAlso Not Ctl(f, "LabelRangeHold").Visible))
            ' Status queries are filtered out. The expected log holds one value line and two
            ' grounding lines in opposite directions, starting from the recorded state, so the
            ' range-hold key sends no line of its own.
            Assert.Equal({"O-10", If(grounded, "J1", "J0"), If(grounded, "J0", "J1")}, Logged(m).Where(Function(l) l <> "CHKSTATE?").ToArray())
            Keys("K32")
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub ResistanceCapacitanceInductanceAndPrtModesWithTheAuxGrid()
        Dim f As MainForm = Open()
        Try
            Keys("K27", "K20", "K20", "K31", "K4")
            ' Soft key 2 reads "Simulated" once the resistance page is up. Touches on the aux grid
            ' wait for this.
            Assert.True(WaitFor(Function() SoftKey(f, 2) = "Simulated"))
            Dim m As Long = Mark()
            Touch(f, "panelAux", "1kΩ")
            Keys("K26")
            Assert.True(WaitFor(Function() f.TextBoxMainDigits.Text.EndsWith("kΩa")), f.TextBoxMainDigits.Text)
            ' Take(7) checks only the order of the first seven lines. Anything later in the log is
            ' ignored.
            Assert.Equal({"I0", "r46", "Y", "I2", "I2", "r168", "O7"}, Logged(m).Take(7).ToArray())
            Keys("K32", "K27", "K150", "K23", "K4")
            Assert.True(WaitFor(Function() Ctl(f, "Labelmode").Text.Trim() = "PASSIVE MODE"), Ctl(f, "Labelmode").Text)
            m = Mark()
            Keys("K33")
            Assert.Contains("r193", Logged(m))
            Keys("K27", "K30", "K151", "K4")
            m = Mark()
            Keys("K32")
            Assert.Equal("r77", Logged(m).First())
            Keys("K32")
            Assert.True(WaitFor(Function() f.TextBoxMainDigits.Text = "20.00000mH"), f.TextBoxMainDigits.Text)
            ' Range 87 and the private simulated PRT mode are set by hand, as FormFunction's entry
            ' leaves them. ResumeWith(-1) then only redraws the page.
            Cal.set_range(87) ' FormFunction's simulated PRT entry
            ' setPRTMode is not public, so it is reached by reflection with the enum value it
            ' takes.
            GetType(Global.Calibrator.Calibrator).GetMethod("setPRTMode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Cal, New Object() {Global.Calibrator.Calibrator.PRTMode.Simulated})
            ResumeWith(f, -1)
            m = Mark()
            Touch(f, "panelAux", "500Ω")
            ' The Ro preset is sent before the label changes, so the first logged line must
            ' already be the preset.
            Assert.Equal("PRTRZERO500", Logged(m).First())
            Assert.True(WaitFor(Function() Ctl(f, "Labelmode").Text.Trim().EndsWith("Ro = 500Ω")), Ctl(f, "Labelmode").Text)
            m = Mark()
            Keys("K28", "K27", "K28", "K143", "K4")
            ' The wait needs both the value line and the calibrator's range to reach 84. On
            ' failure, the whole log is shown.
            Assert.True(WaitFor(Function() Logged(m).Contains("O100") AndAlso Cal.Range = 84), String.Join(" ", Logged(m)))
            Keys("K32")
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub FrequencyRpmAndCoilPresets()
        Dim f As MainForm = Open()
        Try
            ' Function codes go in as a child form's close would leave them. Code 5 gives the page
            ' whose keys send the two O lines below.
            ResumeWith(f, 5)
            Dim m As Long = Mark()
            Keys("K33", "K32")
            ' The second preset ends as "1.000kHz": O1000 is shown with the unit scaled.
            Assert.Equal({"O10000000", "O1000"}, Logged(m).ToArray())
            Assert.Equal("1.000kHz", f.TextBoxMainDigits.Text)
            ResumeWith(f, 15)
            Keys("K33")
            ' Function code 15 shows the same preset as a plain five-digit count with no unit.
            Assert.Equal("01000", f.TextBoxMainDigits.Text)
            m = Mark()
            ResumeWith(f, 14)
            Assert.Contains("O200", Logged(m))
            m = Mark()
            Keys("K33")
            ' On the coil page, the preset key sends exactly three lines: S1, a range, then the
            ' value. The label then confirms the 10-turn coil.
            Assert.Equal({"S1", "r15", "O1.0000000"}, Logged(m).ToArray())
            Assert.True(WaitFor(Function() Ctl(f, "Labelmode").Text.Trim() = "10 Turn coil selected"), Ctl(f, "Labelmode").Text)
        Finally
            ' The coil page writes coil_turns, and that setting outlives the form, so the test
            ' puts it back to 0.
            Setting("coil_turns") = 0
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub ThermocoupleTypeManualAndAutoColdJunction()
        Dim f As MainForm = Open()
        Try
            Dim m As Long = Mark()
            ResumeWith(f, 12)
            ' Only lines starting with r, o or L are compared. Or evaluates both sides, which is
            ' harmless for StartsWith.
            Assert.Equal({"r98", "o100TC", "LK"}, Logged(m).Where(Function(l) l.StartsWith("r") Or l.StartsWith("o") Or l.StartsWith("L")).ToArray())
            m = Mark()
            Touch(f, "panelAux", "J")
            ' The thermocouple type letter is sent as the first line after the touch.
            Assert.Equal("LJ", Logged(m).First())
            Assert.True(WaitFor(Function() Ctl(f, "label_tc").Text = "TYPE J"), Ctl(f, "label_tc").Text)
            Keys("K33", "K34")
            Assert.True(WaitFor(Function() SoftKey(f, 0) = "Auto CJ"))
            ' By the keypad codes, K28, K29, K21 and K36 type "23.5". The manual cold-junction
            ' panel shows that value before it is stored.
            Keys("K33", "K28", "K29", "K21", "K36", "K4")
            Assert.True(Ctl(f, "PanelMCJ").Visible)
            Assert.Equal("23.5", Ctl(f, "LabelMCJ").Text)
            Keys("K25")
            Assert.True(WaitFor(Function() Ctl(f, "label_cj").Text = "+23.5°C"), Ctl(f, "label_cj").Text)
            Keys("K32")
            ' The wait only gives the calibrator time to switch to auto. Its result is not
            ' asserted, and the later label check decides the test.
            WaitFor(Function() Cal.thermocouple_auto_cj)
            f.HandleSerialInputEvent(Nothing) ' the page as a status line redraws it
            ' 8 s is allowed because the auto cold-junction reading appears only after the
            ' calibrator reports it.
            Assert.True(WaitFor(Function() Ctl(f, "label_cj").Text = "+22.1°C", 8000), Ctl(f, "label_cj").Text)
            ' m still dates from before the type touch. Over that span, exactly one manual value
            ' line and one auto line start with K.
            Assert.Equal({"KT23.5", "K1"}, Logged(m).Where(Function(l) l.StartsWith("K")).ToArray())
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub SpecificationLineFromTheShippedFileAndWarmUpBanner()
        Dim f As MainForm = Open()
        Try
            ' As Program.Main loads it for a 4010.
            Setting("SpecificationFilePath") = "\NANDFlash\4010_Specification.4000spec"
            ' Specifications is looked up by name in MainForm's assembly, and its
            ' LoadSpecifications is invoked by reflection with no instance or arguments.
            GetType(MainForm).Assembly.GetType("Calibrator.Specifications").GetMethod("LoadSpecifications").Invoke(Nothing, Nothing)
            Setting("specificationsLoaded") = True
            ' Turn-on time set to now puts the unit inside its 30-minute warm-up.
            Setting("turnontime") = Now
            Keys("K27", "K20", "K47", "K4")
            ' Without showSpecificationDuringWarmup, only the warm-up banner appears in place of
            ' the specification.
            Assert.True(WaitFor(Function() Ctl(f, "TextBoxSpec").Text.StartsWith("Unit in Warmup Period : 30 minutes")), Ctl(f, "TextBoxSpec").Text)
            Setting("showSpecificationDuringWarmup") = True
            ' UpdateNumberDisplay is called directly, so the new setting shows without another
            ' key.
            f.UpdateNumberDisplay()
            Assert.Equal("Specification : ± 0.00060V : Unit in Warmup Period", Ctl(f, "TextBoxSpec").Text)
            ' 31 minutes ago is past the 30-minute warm-up. The next value shows its specification
            ' with no warm-up suffix.
            Setting("turnontime") = Now.AddMinutes(-31)
            Keys("K27", "K30", "K39", "K4")
            Assert.True(WaitFor(Function() Ctl(f, "TextBoxSpec").Text = "Specification : ± 0.000400mA"), Ctl(f, "TextBoxSpec").Text)
        Finally
            Setting("showSpecificationDuringWarmup") = False
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub FaultLinesShowTheirReport()
        Dim f As MainForm = Open()
        Try
            ' Star lines go through the same FIFO as keys, and the form reports them as output
            ' faults.
            Keys("*13")
            Assert.True(WaitFor(Function() Ctl(f, "LabelOutputEvent").Text = "OVER COMPLIANCE"), Ctl(f, "LabelOutputEvent").Text)
            Assert.True(Ctl(f, "pictureOutputError").Visible)
            Keys("*11")
            Assert.True(WaitFor(Function() Ctl(f, "LabelOutputEvent").Text = "OVER TEMPERATURE"), Ctl(f, "LabelOutputEvent").Text)
        Finally
            ' The finally block sends this line whatever the asserts did, before the form closes.
            Keys("*0")
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub WorkstationContinuityInsulationAndMeasurementWithNull()
        Dim f As MainForm = Open()
        Try
            ' Each page as FormFunction's workstation entries leave it.
            Cal.setWorkstationMode(True, 145) : Cal.set_range(145) : ResumeWith(f, -1)
            Dim m As Long = Mark()
            Touch(f, "panelAux", "10Ω")
            Assert.Equal("O10", Logged(m).First())
            StandInSetting("v", "1000000")
            Cal.setWorkstationMode(True, 148) : Cal.set_range(148) : ResumeWith(f, -1)
            ' 8 s is allowed for the measured reading to arrive and be shown.
            Assert.True(WaitFor(Function() f.TextBoxMainDigits.Text = "03.413mA", 8000), f.TextBoxMainDigits.Text)
            Cal.setWorkstationMode(True, 146) : Cal.set_range(146) : ResumeWith(f, -1)
            Touch(f, "panelAux", "10MΩ")
            Keys("K33")
            ' The 500V button appears on the aux grid only after the 10MΩ touch and the K33 key.
            Assert.True(WaitFor(Function() Ctl(f, "panelAux").Controls.Cast(Of Control)().Any(Function(c) c.Text = "500V")))
            m = Mark()
            Touch(f, "panelAux", "500V")
            ' Take(2) requires these two p lines to be the first ones sent after the touch.
            Assert.Equal({"p18874368", "p1048687"}, Logged(m).Take(2).ToArray())
            StandInSetting("v", "500000")
            ' Voltage measure on the 30 V range is set before set_range(147), so the page is drawn
            ' for that range.
            Cal.setWorkstationMode(True, 148) : Cal.workstationVoltageRange = Global.Calibrator.Calibrator.workstationVoltMeasureRange.VMeas_30V : Cal.set_range(147) : ResumeWith(f, -1)
            Touch(f, "panelAux", "1V")
            Assert.True(WaitFor(Function() f.TextBoxMainDigits.Text = "0.05500V", 8000), f.TextBoxMainDigits.Text)
            Keys("K32")
            ' After K32, the null shown in the test name brings the same reading to zero.
            Assert.True(WaitFor(Function() f.TextBoxMainDigits.Text = "0.00000V", 8000), f.TextBoxMainDigits.Text)
        Finally
            StandInSetting("v", Nothing)
            ' Workstation mode is switched off before the form closes, so the shared calibrator
            ' leaves the test out of it.
            Cal.setWorkstationMode(False)
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub MainMenuFunctionMenuAndHelpOpenAndComeBack()
        Dim f As MainForm = Open()
        Try
            Keys("K27", "K47", "K4")
            ' Each pair is a key and the type name of the child form it opens. FormMenu and
            ' FormFunction are found by name among the open forms.
            For Each key_form As String() In {New String() {"K25", "FormMenu"}, New String() {"K34", "FormFunction"}}
                Keys(key_form(0))
                Dim child As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.GetType().Name = key_form(1))
                Assert.NotNull(child)
                ' The child closes with no pending function, so the main form only resumes and
                ' does not switch functions.
                Setting("selected_function") = -1
                child.Close()
                Keys("K27")
                ' The digit landing on the main form's entry label shows that keys reach the main
                ' form again after the child closed.
                Assert.Equal("1", Ctl(f, "labelKeyInput").Text)
                Keys("K11")
            Next
            Touch(f, "PanelStatus", "Help")
            ' Single fails unless exactly one help form is open.
            Dim help As FormHelp = Application.OpenForms.OfType(Of FormHelp)().Single()
            Assert.Equal("Voltage Connection Diagram", help.Controls.OfType(Of Label)().First().Text)
            Assert.NotNull(help.Controls.OfType(Of PictureBox)().First().Image)
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub RemoteAndLocalLinesSwitchTheRemotePage()
        Dim f As MainForm = Open()
        Try
            Keys("K27", "K47", "K4", "REMOTE")
            ' After a REMOTE line, soft key 4 becomes Local.
            Assert.True(WaitFor(Function() SoftKey(f, 4) = "Local"))
            Assert.True(Ctl(f, "LabelRemote").Visible)
            Keys("LOCAL")
            Assert.True(WaitFor(Function() SoftKey(f, 0) = "± Polarity"))
            Keys("REMOTE", "K34")
            Assert.True(WaitFor(Function() SoftKey(f, 0) = "± Polarity"))
            ' K34 on the remote page restores the local soft keys and also clears the calibrator's
            ' remote flag.
            Assert.False(Cal.remoteMode)
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub CoilTakesUpTo30AmpsPerTurnAndInductanceStepsStopAtTheEnd()
        Dim f As MainForm = Open()
        Try
            ResumeWith(f, 14)
            ' By the keypad codes, 60 is typed here.
            Keys("K37", "K20", "K39", "K4")
            Dim m As Long = Mark()
            Keys("K32")
            ' 60 is sent as 30.000000 with coil_turns set to 2, since 2 turns × 30 = 60.
            Assert.Equal({"S1", "r16", "O30.000000"}, Logged(m).ToArray())
            Assert.Equal(2, CInt(Setting("coil_turns")))
            Keys("K27", "K20", "K151", "K4")
            m = Mark()
            Keys("K32")
            ' At the top inductance step, K32 sends nothing, and the range label stays on 10H.
            Assert.Empty(Logged(m))
            Assert.Equal("10H", Ctl(f, "labelRange").Text)
        Finally
            Setting("coil_turns") = 0
            Close(f)
        End Try
    End Sub
End Class
