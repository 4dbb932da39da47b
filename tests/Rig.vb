''' <summary>
''' Joins the program's own objects as Program.Main does (SerialInput, CalibratorPort on COM6,
''' Calibrator) against the hardware stand-in that tests/run starts in the working folder, and
''' reads what the stand-in logged; it holds the helpers the test classes share. All tests share the one port, so they run one at a time.
''' </summary>
Public Module Rig
    Private _cal As Global.Calibrator.Calibrator
    Public serialInput As SerialInput
    Private ReadOnly settingsType As Type = GetType(SerialInput).Assembly.GetType("Calibrator.Settings")

    ' The xunit runner starts in the test assembly's folder; the ports and the log are in the run folder.
    ' Program.Main points the signal generator at the shipped setting (127.0.0.1); so do the tests,
    ' so that none of them reaches the fixed address in Settings.vb.
    Sub New()
        Directory.SetCurrentDirectory(Environment.GetEnvironmentVariable("RUN_DIR"))
        ' The pointer rests off the forms, as no finger is on the screen; a pointer over a touch list
        ' would move its selection.
        Cursor.Position = New Drawing.Point(1023, 767)
        Setting("signalGeneratorIPAddress") = Net.IPAddress.Loopback
    End Sub

    ''' <summary>Reads or writes a shared field of the program's Settings (the class is Friend, so its fields are reached by name).</summary>
    Public Property Setting(ByVal name As String) As Object
        Get
            Return settingsType.GetField(name).GetValue(Nothing)
        End Get
        Set(ByVal value As Object)
            settingsType.GetField(name).SetValue(Nothing, value)
        End Set
    End Property

    Public ReadOnly Property Cal As Global.Calibrator.Calibrator
        Get
            If _cal Is Nothing Then
                serialInput = New SerialInput
                _cal = New Global.Calibrator.Calibrator(New CalibratorPort(serialInput, "COM6"))
                serialInput.calibrator = _cal
            End If
            Return _cal
        End Get
    End Property

    ''' <summary>The size of the stand-in's log, to read what is logged after it.</summary>
    Public Function Mark() As Long
        ' What the program wrote just before is logged a moment later: wait until the log is still.
        Dim size As Long = -1
        Do
            Dim length As Long = New FileInfo("standin.log").Length
            If length = size Then Return length
            size = length
            Thread.Sleep(150)
        Loop
    End Function

    ''' <summary>The lines the stand-in logged since the mark for one link and direction, e.g. "COM6 &lt;".</summary>
    Public Function Logged(ByVal since As Long, Optional ByVal link As String = "COM6 <") As List(Of String)
        Dim text As String
        Using s As New FileStream("standin.log", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            s.Seek(since, SeekOrigin.Begin)
            text = New StreamReader(s).ReadToEnd()
        End Using
        Return (From l In text.Split(ChrW(10)) Where l.Length > 13 AndAlso l.Substring(13).StartsWith(link & " ")
                Select l.Substring(14 + link.Length)).ToList()
    End Function

    ''' <summary>Sends a line to the program unprompted, as the front panel does, through the stand-in's FIFO.</summary>
    Public Sub Panel(ByVal line As String)
        ' Mono cannot open a FIFO for appending (it seeks), so it is opened for writing.
        Using w As New StreamWriter(New FileStream("panel", FileMode.Open, FileAccess.Write, FileShare.ReadWrite))
            w.Write(line & vbLf)
        End Using
    End Sub

    ''' <summary>The first control of the form, at any depth, with the name.</summary>
    Public Function Ctl(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Hands a callback to a form's Friend method that takes one (RunOnClose, RunOnQuit), as MainForm does.</summary>
    Public Sub Callback(ByVal f As Object, ByVal name As String, ByVal d As voidDelegate)
        f.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {d})
    End Sub

    ''' <summary>Waits up to ms for cond, pumping the message queue so Invoke and timers run.</summary>
    Public Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 6000) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(50)
        Loop While Now < until
        Return cond()
    End Function

    ''' <summary>Empties Cal's cache of the option string, so the next option check asks U again.</summary>
    Public Sub ForgetOptions()
        Cal.GetType().GetField("installed_options", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Cal, Nothing)
    End Sub

    ''' <summary>
    ''' Stops a form's timers. MainForm makes its timers outside its components, so they outlive
    ''' the form and would tick (lock check, readback) into later tests.
    ''' </summary>
    Public Sub StopTimers(ByVal f As Form)
        For Each fi As Reflection.FieldInfo In f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If fi.FieldType Is GetType(System.Windows.Forms.Timer) AndAlso fi.GetValue(f) IsNot Nothing Then CType(fi.GetValue(f), System.Windows.Forms.Timer).Enabled = False
        Next
    End Sub

    ''' <summary>Writes a stand-in setting (standin.&lt;name&gt;), or removes it when value is Nothing.</summary>
    Public Sub StandInSetting(ByVal name As String, ByVal value As String)
        If value Is Nothing Then File.Delete("standin." & name) Else File.WriteAllText("standin." & name, value)
    End Sub
End Module
