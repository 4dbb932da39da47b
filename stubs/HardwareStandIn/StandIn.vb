' Hardware stand-in, for runs without the instrument. In a run folder (argument 1, default the
' working folder) it serves the calibrator microcontroller on DEV6 (the far end of the COM6 pty
' pair), a silent second port on DEV2, the USB multimeter on DEV7, the signal generator on TCP
' 127.0.0.1:23, and the FIFO "panel", each of whose lines it sends unprompted on COM6 (K<code>,
' REMOTE, LOCAL, CMD:..., *n, R<n>). Serial lines end in CR both ways. Replies come from the state
' built from what the program last sent; the evaluation lock stays on and every unlock code is
' refused: the first REMAINING query after a code answers -1. Settings: the first line of the file
' standin.<name> in the run folder, else the variable STANDIN_<NAME>: options (the U reply),
' remaining (lock days), code (unlock reference), model, v (the v reply), tc (the READ? reply).
' Every line in and out is logged to standin.log with its link.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module StandIn
    Dim runDir As String
    Dim inv As CultureInfo = CultureInfo.InvariantCulture
    Dim logLock As New Object, sendLock As New Object
    Dim com6 As FileStream
    ' Calibrator state
    Dim outputOn, manualCJ, powerMode, capsSim, fourWireV, codeRefused As Boolean, negGnd As Boolean = True ' the program starts with the negative tied to ground
    Dim range As Integer = 1, ohmMode, tcType, adapterMode, adapterRange, vWave, iWave As Integer
    Dim value, freq, cjTemp, pwmOffset, powerCurrent, phase As Decimal, pwmLevel As Decimal = 1.5D
    Dim clockOffset As TimeSpan
    Dim calFactors As New Dictionary(Of Integer, Long())
    ' Passive ranges show defaultValue × factor / 1e7, so a factor other than 1e7 makes the range
    ' read its nominal: 0 Ω, 2/5/10 nF, 20/30/50 mH, 0/30/60/200/400/800 °C.
    Dim nominalFactors As New Dictionary(Of Integer, Long) From {{41, 0}, {62, 20000000}, {63, 50000000}, {64, 100000000},
        {78, 20000000}, {79, 30000000}, {80, 50000000}, {87, 0}, {88, 30000000}, {89, 60000000}, {91, 20000000}, {92, 40000000}, {93, 80000000}}
    ' Signal generator state
    Dim ssgFreq As Decimal = 1000000000D, ssgPower As Decimal = -20D, ssgRF As Boolean

    Sub Main(ByVal args() As String)
        CultureInfo.DefaultThreadCurrentCulture = inv
        runDir = Path.GetFullPath(If(args.Length > 0, args(0), "."))
        com6 = New FileStream(Path.Combine(runDir, "DEV6"), FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
        Dim dmm As New FileStream(Path.Combine(runDir, "DEV7"), FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
        Run(Sub() ReadLines("COM6", Sub(l) Calibrator(l)))
        Run(Sub() ReadLines("COM2", Sub(l) Exit Sub))
        Run(Sub() ReadLines("COM7", Sub(l) Reply(dmm, "COM7", Multimeter(l))))
        Run(AddressOf Panel)
        Dim server As New TcpListener(IPAddress.Loopback, 23)
        Try
            server.Start()
        Catch ex As SocketException
            Log("SSG !", "TCP 127.0.0.1:23 not served: " & ex.Message)
            server = Nothing
        End Try
        Log("----", "stand-in ready in " & runDir)
        Do
            If server Is Nothing Then Thread.Sleep(Timeout.Infinite)
            Dim client As TcpClient = server.AcceptTcpClient()
            Run(Sub() SignalGenerator(client))
        Loop
    End Sub

    Sub Run(ByVal work As ThreadStart)
        Dim t As New Thread(work)
        t.IsBackground = True
        t.Start()
    End Sub

    Function Setting(ByVal name As String, ByVal def As String) As String
        Dim f As String = Path.Combine(runDir, "standin." & name)
        If File.Exists(f) Then Return (File.ReadAllLines(f).Concat({""}).First()).Trim()
        Return If(Environment.GetEnvironmentVariable("STANDIN_" & name.ToUpper()), def)
    End Function

    Sub Log(ByVal link As String, ByVal line As String)
        SyncLock logLock
            File.AppendAllText(Path.Combine(runDir, "standin.log"), Now.ToString("HH:mm:ss.fff ") & link & " " & line & vbLf)
        End SyncLock
    End Sub

    ' Reads CR (or LF) terminated lines from the DEV end of a pty pair, logs and hands on each.
    Sub ReadLines(ByVal link As String, ByVal handler As Action(Of String))
        Dim s As New FileStream(Path.Combine(runDir, "DEV" & link.Substring(3)), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Dim line As New Text.StringBuilder
        Do
            Dim b As Integer = s.ReadByte()
            If b < 0 Then
                Thread.Sleep(20)
            ElseIf b = 13 Or b = 10 Then
                If line.Length > 0 Then
                    Log(link & " <", line.ToString())
                    Try
                        handler(line.ToString())
                    Catch ex As Exception
                        Log(link & " !", ex.Message)
                    End Try
                    line.Clear()
                End If
            Else
                line.Append(ChrW(b))
            End If
        Loop
    End Sub

    Sub Reply(ByVal s As FileStream, ByVal link As String, ByVal line As String)
        If line Is Nothing Then Return
        Dim b() As Byte = Text.Encoding.ASCII.GetBytes(line & vbCr)
        s.Write(b, 0, b.Length)
        s.Flush()
        Log(link & " >", line)
    End Sub

    ' Panel lines are sent under the same lock as the answers, so none lands inside a query.
    Sub Panel()
        Dim fifo As String = Path.Combine(runDir, "panel")
        If Not File.Exists(fifo) Then Return
        Do
            For Each l As String In File.ReadLines(fifo)
                If l.Trim() <> "" Then SyncLock sendLock : Reply(com6, "COM6", l.Trim()) : End SyncLock
            Next
        Loop
    End Sub

    Function Num(ByVal s As String) As Decimal
        Dim d As Decimal
        Decimal.TryParse(s.Trim().Replace(","c, "."c), NumberStyles.Float, inv, d)
        Return d
    End Function

    Function IsNum(ByVal s As String) As Boolean
        Dim d As Decimal
        Return Decimal.TryParse(s.Trim().Replace(","c, "."c), NumberStyles.Float, inv, d)
    End Function

    Function Factors(ByVal r As Integer) As Long()
        Dim f As Long = If(nominalFactors.ContainsKey(r), nominalFactors(r), 10000000)
        If Not calFactors.ContainsKey(r) Then calFactors(r) = {f, f, f, f}
        Return calFactors(r)
    End Function

    ' Mantissa and decimal exponent of v, with as many decimals as an Int32 mantissa holds.
    Function Mantissa(ByVal v As Decimal) As String
        Dim e As Integer = 0
        While e < 9 AndAlso Decimal.Truncate(v * CDec(10 ^ e)) <> v * CDec(10 ^ e) AndAlso Math.Abs(v * CDec(10 ^ (e + 1))) < Integer.MaxValue
            e += 1
        End While
        Return CInt(Decimal.Round(v * CDec(10 ^ e))).ToString("X8") & e.ToString("X2")
    End Function

    ' The CHKSTATE? answer: flags, range, value, frequency, then the adapter, PWM
    ' or power block.
    Function Status() As String
        Dim flags As Integer = If(outputOn, 1, 0) Or If(negGnd, 2, 0) Or If(ohmMode = 1, 4, 0) Or If(ohmMode = 2, 8, 0) Or
            If(powerMode, &H10, 0) Or If(capsSim, &H20, 0) Or If(manualCJ, &H100, 0) Or (tcType << 16)
        Dim f As Integer = CInt(Math.Min(If(range = 98 And manualCJ, cjTemp * 10, freq), Integer.MaxValue))
        Dim s As String = "S" & flags.ToString("X8") & range.ToString("X2") & Mantissa(value) & f.ToString("X8")
        If adapterMode > 0 Then
            s &= adapterMode.ToString("X2") & adapterRange.ToString("X2") & "1"
        ElseIf range = 97 Then
            s &= CInt(pwmLevel * 1000).ToString("X4") & CInt(Math.Abs(pwmOffset) * 1000).ToString("X4") & If(pwmOffset < 0, "1", "0")
        ElseIf powerMode Then
            s &= Mantissa(powerCurrent) & CInt(phase * 100).ToString("X8") & vWave.ToString("X2") & iWave.ToString("X2") & "10"
        End If
        Return s
    End Function

    ' Scale from the command units of a range (the O value) to base units, for the multimeter: the
    ' prefix CalibratorLimits.prefixForCommand gives each range.
    Function CommandScale(ByVal r As Integer) As Decimal
        Select Case r
            Case 61 To 65, 151, 152, 189, 190 : Return 0.000000001D
            Case 11, 31, 66, 67, 153 To 155, 191 To 196 : Return 0.000001D
            Case 1, 21, 12 To 14, 32 To 34, 76 To 81, 104 To 107, 148, 197 To 201 : Return 0.001D
            Case 46 To 48, 166 To 171 : Return 1000D
            Case 49 To 51, 101, 146, 172 To 177 : Return 1000000D
            Case 52, 178 : Return 1000000000D
        End Select
        Return 1D
    End Function

    Function Measured() As Decimal
        Return If(outputOn, value * CommandScale(range), 0D)
    End Function

    Sub Calibrator(ByVal line As String)
        SyncLock sendLock
            For Each c As String In line.Split("/"c)
                Reply(com6, "COM6", Answer(c.Trim()))
            Next
        End SyncLock
    End Sub

    ' One command: a query returns its answer, a fire command Nothing.
    Function Answer(ByVal c As String) As String
        Dim n As String = If(c.Length > 1, c.Substring(1), "")
        Select Case True
            Case c = "*RST"
                outputOn = False : powerMode = False : adapterMode = 0 : range = 1 : value = 0 : freq = 0
                Return "OK"
            Case c = "*IDN?" : Return "STANDIN CALIBRATOR " & Setting("model", "4015") & " VERSION 1.0.0 SERIAL SI000001"
            Case c = "U" : Return Setting("options", New String("1"c, 28))
            Case c = "SYSTEM:UNLOCK:STATUS" : Return "STATUS:2"
            Case c = "SYSTEM:UNLOCK:REMAINING"
                If codeRefused Then codeRefused = False : Return "REMAINING:-1"
                Return "REMAINING:" & Setting("remaining", "30")
            Case c = "SYSTEM:UNLOCK:CODE" : Return "CODE:" & Setting("code", "4A7C19")
            Case c.StartsWith("SYSTEM:UNLOCK") : codeRefused = True : Return "UNLOCK:REFUSED"
            Case c.StartsWith("SYSTEM:SETDATE ") AndAlso c.Length = 25
                Dim d As Date
                If Date.TryParseExact(c.Substring(15), "ddMMyyHHmm", inv, DateTimeStyles.None, d) Then clockOffset = d - Now
            Case c.StartsWith("REPLY:L") : Return "OK"
            Case c = "PICTIME" : Return Now.Add(clockOffset).ToString("dd/MM/yy,HH:mm:ss", inv)
            Case c = "v"
                ' Cold junction 22.1 °C (counts / 10000) on range 98, 23 °C and 45 %RH from the
                ' environment adapter, else the output in microvolts.
                Dim counts As Decimal = If(range = 98, 221000D, If(adapterMode = 5, 4968000D, If(adapterMode = 6, 2250000D, Measured() * 1000000D)))
                Return Setting("v", CLng(counts).ToString())
            Case c = "READ?" : Return Setting("tc", "+23.45 C,+22.10 C")
            Case c = "Y" OrElse (c.StartsWith("Y") AndAlso IsNum(n))
                Dim r As Integer = If(c = "Y", range, CInt(Num(n)))
                Return "CAL" & r & "," & String.Join(",", Factors(r))
            Case c = "SLFCHK" : Return "SELF:25.02,10.01,15.00,35.03"
            Case c = "T" : Return "T STANDIN 1.0.0"
            Case c = "q" : Return "q 0"
            Case c = "CHKSTATE?" : Return Status()
            Case c = "S0" : outputOn = True
            Case c = "S1" : outputOn = False
            Case c.StartsWith("PWM_LEVEL") : pwmLevel = Num(c.Substring(9))
            Case c.StartsWith("DC_OFFSET") : pwmOffset = Num(c.Substring(9))
            Case c.StartsWith("MISCCAL") : Factors(range)(3) = CLng(Num(c.Substring(7)))
            Case c.StartsWith("CALIBRATION:SETCAL ")
                Dim p() As String = c.Substring(19).Split(","c)
                If p.Length = 3 Then Factors(CInt(Num(p(1))))(CInt(Num(p(0))) Mod 4) = CLng(Num(p(2)))
            Case c.StartsWith("4WIREV") : fourWireV = c.EndsWith("1")
            Case c.StartsWith("adaptermode") : adapterMode = CInt(Num(c.Substring(11)))
            Case c = "p0" : adapterMode = 0
            Case (c.StartsWith("r") Or c.StartsWith("R")) AndAlso IsNum(n)
                ' A DC range has no frequency; an AC range entered without one takes 60 Hz.
                range = CInt(Num(n))
                If range <= 17 Then freq = 0 Else If range <= 37 And freq = 0 Then freq = 60
            Case c.StartsWith("O") AndAlso IsNum(n) : value = Num(n)
            Case c.StartsWith("o") AndAlso (c.EndsWith("TC") Or c.EndsWith("TF")) AndAlso IsNum(c.Substring(1, c.Length - 3))
                value = Num(c.Substring(1, c.Length - 3))
                If c.EndsWith("TF") Then value = Decimal.Round((value - 32) / 1.8D, 3)
            Case c.StartsWith("F") AndAlso IsNum(n) : freq = Num(n)
            Case c = "J0" Or c = "J1" : negGnd = (c = "J0")
            Case c.StartsWith("I") AndAlso IsNum(n)
                If (range >= 61 And range <= 67) Or (range >= 189 And range <= 201) Then capsSim = (n = "2") Else ohmMode = CInt(Num(n))
            Case c.Length = 2 AndAlso c.StartsWith("L") AndAlso "KJTRSENBLUC".Contains(n) : tcType = "KJTRSENBLUC".IndexOf(n)
            Case c = "K1" : manualCJ = False
            Case c.StartsWith("KT") AndAlso IsNum(c.Substring(2)) : manualCJ = True : cjTemp = Num(c.Substring(2))
            Case c = "B0" Or c = "B1" Or c = "B5" : powerMode = (c <> "B0")
            Case c.StartsWith("C") AndAlso IsNum(n) : powerCurrent = Num(n)
            Case c.StartsWith("M") AndAlso IsNum(n) : phase = Num(n)
            Case c.StartsWith("EV") AndAlso IsNum(c.Substring(2)) : vWave = CInt(Num(c.Substring(2)))
            Case c.StartsWith("EI") AndAlso IsNum(c.Substring(2)) : iWave = CInt(Num(c.Substring(2)))
            Case (c.StartsWith("P") Or c.StartsWith("N") Or c.StartsWith("Z")) AndAlso IsNum(n)
                Factors(range)("PNZ".IndexOf(c(0))) = CLng(Num(n))
        End Select
        Return Nothing
    End Function

    Function Multimeter(ByVal c As String) As String
        If c.StartsWith("*IDN?") Then Return "CYVONIA,DMM STAND-IN,SI000007,1.00"
        If c.StartsWith("READ?") Then Return Measured().ToString(inv)
        Return Nothing
    End Function

    Sub SignalGenerator(ByVal client As TcpClient)
        Using client
            Dim r As New StreamReader(client.GetStream())
            Dim w As New StreamWriter(client.GetStream())
            w.NewLine = vbLf
            w.AutoFlush = True
            Do
                Dim c As String = r.ReadLine()
                If c Is Nothing Then Exit Do
                c = c.Trim()
                Log("SSG <", c)
                Dim a As String = "1"
                If c = ":FREQ?" Then a = ssgFreq.ToString(inv)
                If c = ":PWR?" Then a = ssgPower.ToString(inv)
                If c.StartsWith(":PWR:RF:") Then ssgRF = c.EndsWith("ON")
                If c.StartsWith(":FREQ:") Then ssgFreq = Num(c.Substring(6).ToUpper().Replace("HZ", ""))
                If c.StartsWith(":PWR:") AndAlso IsNum(c.Substring(5)) Then ssgPower = Num(c.Substring(5))
                w.WriteLine(a)
                Log("SSG >", a)
            Loop
        End Using
    End Sub
End Module
