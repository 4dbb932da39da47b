Imports System.Reflection
Imports Modes = Calibrator.CalibratorLimits.AdapterModes

''' <summary>The adapter jobs: FormAdapterMeasure and MainForm's adapter entries.</summary>
Public Class AdapterTests
    ''' <summary>
    ''' Both fields are shared, so the second calibrator and its input are built once by the first
    ''' WithMainForm call and then reused by every later MainForm test.
    ''' </summary>
    Private Shared dmmInput As SerialInput
    Private Shared dmm As Global.Calibrator.Calibrator
    ''' <summary>
    ''' The selected_function field of Calibrator.Settings is reached by reflection and read and
    ''' written with a Nothing target, as a shared field; it holds the function code that menu
    ''' entries act on and that the forms set when they close.
    ''' </summary>
    Private Shared ReadOnly selectedFunction As FieldInfo = GetType(FormAdapterMeasure).Assembly.GetType("Calibrator.Settings").GetField("selected_function")

    ''' <summary>Opens the adapter form as start_adapter_measure_mode does, runs the job, then closes it.</summary>
    Private Sub WithAdapter(ByVal mode As Modes, ByVal job As Action(Of FormAdapterMeasure))
        ' The mode is set on Cal first and then read back from it, so the form gets the same value
        ' the calibrator holds.
        Cal.adapterMode = mode
        Dim f As New FormAdapterMeasure(Cal, serialInput, Cal.adapterMode)
        ' An empty close action is registered through the form's non-public RunOnClose; a job may
        ' register its own, as BackLeavesTheAdapterForTheAdapterMenu does.
        OnClose(f, Sub() Return)
        Try
            f.Show()
            job(f)
        Finally
            If Not f.IsDisposed Then f.Close()
            Cal.adapterMode = Modes.none
            StandInSetting("v", Nothing)
            selectedFunction.SetValue(Nothing, -1)
        End Try
    End Sub

    ''' <summary>Runs start_function_mode with a code on a MainForm joined as Program.Main joins it.</summary>
    Private Sub WithMainForm(ByVal job As Action(Of MainForm))
        ' Cal.reset() runs before the second port is opened, and dmmInput.calibrator points back
        ' at dmm, so replies on COM2 reach that instance.
        If dmm Is Nothing Then Cal.reset() : dmmInput = New SerialInput : dmm = New Global.Calibrator.Calibrator(New CalibratorPort(dmmInput, "COM2")) : dmmInput.calibrator = dmm
        Dim mf As New MainForm(Cal, serialInput, dmm, dmmInput)
        ' Its timers (lock check, readback) would open the unlock screen or keep polling.
        Try
            StopTimers(mf)
            mf.Show()
            job(mf)
        Finally
            ' Stopped again after the job, so that no timer started while it ran fires on a
            ' disposed form.
            StopTimers(mf)
            ' The form subscribed itself to both inputs' UpdateEvent; serialInput is shared by
            ' every test, so without these removals later key lines would still reach this
            ' disposed form.
            RemoveHandler serialInput.UpdateEvent, AddressOf mf.HandleSerialInputEvent
            RemoveHandler dmmInput.UpdateEvent, AddressOf mf.HandleSerialInputEvent_dmm
            mf.Dispose()
            selectedFunction.SetValue(Nothing, -1)
        End Try
    End Sub

    Private Shared Sub OnClose(ByVal f As FormAdapterMeasure, ByVal d As voidDelegate)
        GetType(FormAdapterMeasure).GetMethod("RunOnClose", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {d})
    End Sub

    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        ' Searches nested controls as well and returns the first match; a missing name throws
        ' IndexOutOfRangeException instead of returning Nothing.
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Touch(ByVal c As Control)
        ' Calls the protected OnClick by reflection, which raises Click as a touch would, with no
        ' mouse event.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function Button(ByVal f As Form, ByVal panel As String, ByVal text As String) As Control
        ' First throws InvalidOperationException when no child of the panel has that exact text.
        Return Find(f, panel).Controls.Cast(Of Control)().First(Function(b) b.Text = text)
    End Function

    ''' <summary>A front-panel key line as the port hands it to SerialInput (Rig.Panel's FIFO write cannot seek under Mono).</summary>
    Private Sub Key(ByVal k As String)
        serialInput.SerialCommand(k)
        ' A condition that is never true turns WaitFor into a fixed 300 ms pause, giving the form
        ' time to handle each key before the next one arrives.
        WaitFor(Function() False, 300)
    End Sub

    Private Sub Keys(ParamArray ByVal codes() As String)
        For Each k As String In codes
            Key(k)
        Next
    End Sub

    Private Sub Start(ByVal code As Integer, ByVal mf As MainForm)
        ' The code is stored before start_function_mode is called, so the entry runs for this
        ' code.
        selectedFunction.SetValue(Nothing, code)
        mf.start_function_mode()
    End Sub

    <Fact>
    Public Sub TcSimulationEntrySetsRange98ValueAndTypeK()
        ' Starting from range 1 means the r98 the entry sends is a real change of range.
        Cal.set_range(1)
        WithMainForm(Sub(mf)
                         Dim m As Long = Mark()
                         Start(12, mf)
                         ' CHKSTATE? polls are dropped because they can fall between commands; the
                         ' remaining first three must be range, value and type in that order.
                         Assert.Equal(New String() {"r98", "o100TC", "LK"}, Logged(m).Where(Function(l) l <> "CHKSTATE?").Take(3).ToArray())
                     End Sub)
    End Sub

    <Fact>
    Public Sub ClampCoilEntrySends10AThroughA50TurnCoil()
        Cal.set_range(1)
        WithMainForm(Sub(mf)
                         Dim m As Long = Mark()
                         Start(14, mf)
                         Assert.Equal(New String() {"r13", "r14", "O200"}, Logged(m).Where(Function(l) l.StartsWith("r") Or l.StartsWith("O")).ToArray())
                         Assert.Equal("50 Turn coil selected ", Find(mf, "Labelmode").Text)
                     End Sub)
        Cal.set_range(1)
    End Sub

    <Fact>
    Public Sub PicoampSourceEntryTakesAValueTypedWithItsPrefix()
        Cal.set_range(1)
        WithMainForm(Sub(mf)
                         Dim m As Long = Mark()
                         Start(16, mf)
                         Keys("K36", "K20", "K150", "K39", "K4")
                         Assert.Equal(New String() {"r151", "r152", "O50"}, Logged(m).Where(Function(l) l.StartsWith("r") Or l.StartsWith("O")).ToArray())
                     End Sub)
        Cal.set_range(1)
    End Sub

    <Fact>
    Public Sub AmplifierEntrySetsRange17AndTakesATypedCurrent()
        Cal.set_range(1)
        WithMainForm(Sub(mf)
                         Dim m As Long = Mark()
                         Start(20, mf)
                         Keys("K36", "K20", "K39", "K4")
                         Assert.Equal(New String() {"r17", "O0", "O50"}, Logged(m).Where(Function(l) l.StartsWith("r") Or l.StartsWith("O")).ToArray())
                     End Sub)
        Cal.set_range(1)
    End Sub

    <Fact>
    Public Sub TcMeasureShowsReadingAndSetsTypeColdJunctionUnitsAndOutput()
        Cal.set_range(134)
        StandInSetting("tc", "-40.25 C,+25.00 C") ' the reading follows the thermocouple
        WithAdapter(Modes.tc_measure,
            Sub(f)
                ' A status reply still on its way from an earlier test may carry the old range; the form's next poll restores it.
                Assert.True(WaitFor(Function() Find(f, "LabelMainDigits").Text = "-40.25°C" AndAlso Cal.Range = 134))
                Assert.Equal("+25.00°C", Find(f, "label_max").Text)
                Dim m As Long = Mark()
                ' Touching J sends LJ; the keys that follow send K1, KT25, oTF and oTC, in that
                ' order.
                Touch(Button(f, "panelAux", "J"))
                Keys("K32", "K33", "K28", "K36", "K4", "K26", "K26")
                Assert.Equal(New String() {"LJ", "K1", "KT25", "oTF", "oTC"}, Logged(m).Where(Function(l) l <> "CHKSTATE?" And l <> "READ?").ToArray())
                Assert.True(WaitFor(Function() Find(f, "label_min").Text = "TYPE J"))
                m = Mark()
                Key("K25")
                Assert.True(WaitFor(Function() f.IsDisposed))
                Assert.Equal(New String() {"p0"}, Logged(m).Where(Function(l) l <> "CHKSTATE?").ToArray())
                ' Leaving thermocouple measurement stores code 12, the same code
                ' TcSimulationEntrySetsRange98ValueAndTypeK passes to Start.
                Assert.Equal(12, selectedFunction.GetValue(Nothing))
            End Sub)
        StandInSetting("tc", Nothing)
        Cal.set_range(1)
    End Sub

    <Fact>
    Public Sub ElectrometerRangeTestVoltageInfinityAndPicoampToggle()
        StandInSetting("v", "5000000")
        Dim m As Long = Mark()
        WithAdapter(Modes.electrometer,
            Sub(f)
                Keys("K36", "K20", "K20", "K4", "K49")
                Assert.Equal(New String() {"p1", "r5/O50", "r5/O500", "p2"}, Logged(m).Where(Function(l) l.StartsWith("p") Or l.StartsWith("r")).ToArray())
                Assert.True(WaitFor(Function() Find(f, "LabelMainDigits").Text = "100.0000MΩ"))
                Key("K26")
                ' The longer 8000 ms limit allows for the time the reading takes to reach Over
                ' Range.
                Assert.True(WaitFor(Function() Find(f, "LabelMainDigits").Text = "Over Range", 8000))
                Assert.True(Find(f, "label_null_inf").Visible)
                m = Mark()
                Key("K25")
                Assert.True(WaitFor(Function() Find(f, "labelRange").Text = "pA Measurement : 100uA"))
                Assert.Contains("p1", Logged(m))
            End Sub)
    End Sub

    <Fact>
    Public Sub EnvironmentShowsTemperatureMinMaxAndHumidity()
        StandInSetting("v", "4968000")
        WithAdapter(Modes.enviro_temp,
            Sub(f)
                ' A v of 4968000 shows 23.0 °C and 4320000 shows 20.0 °C: a step of 648000 counts
                ' for 3 °C, which is 216000 counts per °C.
                Assert.True(WaitFor(Function() Find(f, "LabelMainDigits").Text = "23.0°C"))
                StandInSetting("v", "4320000")
                Assert.True(WaitFor(Function() Find(f, "LabelMainDigits").Text = "20.0°C"))
                ' After the drop to 20.0 °C, the minimum has followed the reading and the maximum
                ' still holds the earlier 23.0 °C.
                Assert.Equal("20.0°C", Find(f, "label_min").Text)
                Assert.Equal("23.0°C", Find(f, "label_max").Text)
                StandInSetting("v", "2250000")
                Dim m As Long = Mark()
                Key("K33")
                ' At the same scale as the humidity reading, 2250000 counts show as 45.0 %RH, or
                ' 50000 counts per %RH.
                Assert.True(WaitFor(Function() Find(f, "LabelMainDigits").Text = "45.0%RH"))
                Assert.Contains("p1", Logged(m))
            End Sub)
    End Sub

    <Fact>
    Public Sub LowCurrentPsuLoadAndOutputResistance()
        WithAdapter(Modes.low_current_psu,
            Sub(f)
                Dim m As Long = Mark()
                Keys("K28", "K21", "K36", "K4")
                ' The load is sent as O12.5 and shown as 2.500 A, one fifth of the command value;
                ' polls with v are also dropped.
                Assert.Equal(New String() {"R3/O12.5", "S0"}, Logged(m).Where(Function(l) l <> "CHKSTATE?" And l <> "v").ToArray())
                Assert.Equal("2.500A", Find(f, "LabelMainDigits").Text)
                Key("K25")
                ' The longer 15000 ms limit allows for the time the output resistance takes to
                ' appear.
                Assert.True(WaitFor(Function() Find(f, "label_op_ohms").Text = "-31.5Ω", 15000))
                m = Mark()
                Key("K32")
                Assert.True(WaitFor(Function() Logged(m).Contains("S0")))
            End Sub)
    End Sub

    <Fact>
    Public Sub HighCurrentPsuLoadAndReading()
        StandInSetting("v", "1250000")
        WithAdapter(Modes.high_current_psu,
            Sub(f)
                Dim m As Long = Mark()
                Keys("K35", "K20", "K4")
                Assert.Contains("R3/O8", Logged(m))
                ' A v of 1250000 is shown as 12.50 V, so 100000 counts per volt.
                Assert.True(WaitFor(Function() Find(f, "labelAuxDigits").Text = "12.50V"))
                ' Here O8 is shown as 40.000 A, five times the command value, while the
                ' low-current adapter shows one fifth of it.
                Assert.Equal("40.000A", Find(f, "LabelMainDigits").Text)
                Key("K34")
                Assert.True(WaitFor(Function() f.IsDisposed))
            End Sub)
    End Sub

    <Fact>
    Public Sub PsuLoadAboveTheAdapterLimitIsRefused()
        WithAdapter(Modes.low_current_psu,
            Sub(f)
                Dim m As Long = Mark()
                Keys("K35", "K4")
                ' An absence of a command cannot be waited for, so the test pauses a fixed 1500 ms
                ' before checking that no R3 was sent and the display still reads zero.
                WaitFor(Function() False, 1500)
                Assert.DoesNotContain(Logged(m), Function(l) l.StartsWith("R3"))
                Assert.Equal("0.000A", Find(f, "LabelMainDigits").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpOpensTheAdapterDiagram()
        WithAdapter(Modes.high_current_psu,
            Sub(f)
                Touch(Find(f, "PanelStatus").Controls.Cast(Of Control)().First(Function(b) b.Text = "Help"))
                Dim help As FormHelp = Application.OpenForms.OfType(Of FormHelp)().Single()
                Assert.Equal("connections_EA3025A", help.picture)
                help.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub BackLeavesTheAdapterForTheAdapterMenu()
        Dim closed As Boolean = False
        WithAdapter(Modes.enviro_temp,
            Sub(f)
                OnClose(f, Sub() closed = True)
                Dim m As Long = Mark()
                Key("K34")
                Assert.True(WaitFor(Function() f.IsDisposed))
                Dim sent As List(Of String) = Logged(m)
                ' The check starts at p0 so that any earlier polls are skipped; the next four
                ' commands must be S1, r1, O0 and CHKSTATE?, in that order.
                Assert.Equal(New String() {"p0", "S1", "r1", "O0", "CHKSTATE?"}, sent.Skip(sent.IndexOf("p0")).Take(5).ToArray())
                Assert.Equal(63, selectedFunction.GetValue(Nothing))
                Assert.True(closed)
            End Sub)
    End Sub
End Class
