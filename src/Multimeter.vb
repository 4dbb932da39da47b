' Drives a digital multimeter over a TCP socket by sending text commands, waiting fixed delays and
' reading each reply into a 100-byte buffer. Settings.meterModel chooses the protocol: "8081"
' terminates commands with a carriage return and reads a reply after every write, while other
' models use a line feed. readStableValue repeats readValue, which parses GetSingleReading's text,
' until two successive readings agree. Set8000Range and Set8508Range turn a range string into a
' configure command sent through write. All of these calls use the shared socket field, so it must
' be connected before any of them run.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Class Multimeter

  ''' <summary>
  ''' Shared by GetSingleReading, write and close; every Send and Receive assumes it is already
  ''' connected.
  ''' </summary>
  Dim DMMSocketClient As Socket
    Dim remoteIPAddress As IPAddress
    Dim remoteEndPoint As IPEndPoint

  Sub New()
    'initialise the class
    'dummy 
  End Sub

  Public Sub initialise_device()
    'meters are:
    '8081.1 Ethernet only
    '8081 has LAN
    'these have IP address and port number pre-selected

    Dim return_string As String = ""
    Dim Data(99) As Byte


    ' Only sets the shared flag; nothing is sent to the meter here.
    Settings.DMM_Initialised_OK = True
  End Sub

  Public Sub close()
    'close the connection prior to shutdown
    Try
      ' The message stays up for 3 seconds and is shown before the socket is closed.
      FormMessage.ShowAutoCloseMessage("Closing " & Settings.meterModel & " Multimeter...", 3, False, False)
      ' Any exception from Close, including one raised because the socket was never created, is
      ' swallowed so shutdown can continue.
      DMMSocketClient.Close()

    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Takes one reading, then up to 20 more, and stops once the relative change is under 1%. For
  ''' example, with last 10.00 and this 10.05, 0.05/10.05 ≈ 0.005 &lt; 0.01, so 10.05 is returned.
  ''' If the readings never settle, the 21st reading is returned; at about a second per reading,
  ''' that is roughly 21 seconds.
  ''' </summary>
  Public Function readStableValue() As Decimal

    Dim stability_factor As Decimal = 0.01  '1%
    Dim loop_counter As Integer = 0
    Dim loop_max As Integer = 20
    ' This starting value is overwritten at the top of the loop before any comparison uses it.
    Dim last_value As Decimal = Decimal.MaxValue
    Dim this_value As Decimal = readValue()

    'can't put this inside Until as we want to test two successive values 
    'calling readValue each time automatically waits for next reading on the meter
    While loop_counter < loop_max
      last_value = this_value
      this_value = readValue()
      loop_counter = loop_counter + 1
      ' OrElse tests for zero first, so the division only runs with a non-zero divisor. A zero
      ' reading, which includes an unparseable reply from readValue, ends the loop at once and is
      ' returned.
      Try
        'added 14/5/18 to prevent infinte looping on division by zero
        If (this_value = 0) OrElse
        (Math.Abs(last_value - this_value) / Math.Abs(this_value) < stability_factor) Then
          Exit While
        End If
      Catch
      End Try
    End While

    Return this_value
  End Function

  ''' <summary>
  ''' A socket or other failure inside GetSingleReading is rethrown as SerialPortException. Text
  ''' that does not parse becomes 0 instead of raising an error.
  ''' </summary>
  Public Function readValue() As Decimal
    'returns the current reading in Volts/Amps  
    Try
      Dim recText As String = GetSingleReading()
      Try
        ' Double.Parse uses the invariant culture. The Double-to-Decimal step throws for values
        ' beyond Decimal's range, and that case also returns 0.
        Dim recValue As Decimal = CDec(Double.Parse(recText, System.Globalization.CultureInfo.InvariantCulture))
        Return recValue
      Catch ex As Exception
        ' Callers cannot tell a garbled reply from a genuine zero reading.
        Return 0 'return zero if not a number
      End Try
    Catch ex As Exception
      Throw New SerialPortException
    End Try


  End Function
  ''' <summary>
  ''' Sends the query for the selected model, waits, then makes one Receive into the 100-byte
  ''' buffer. The whole buffer is decoded, so any bytes the meter did not fill decode as NUL
  ''' characters.
  ''' </summary>
  Public Function GetSingleReading() As String
    'return a reading message from meter
    'assumes connection is open
    Dim return_string As String = ""
    Dim Data(99) As Byte

    If Settings.meterModel = "8081" Then
      Dim stt As Byte() = Encoding.UTF8.GetBytes("READ?" & vbCr)
      DMMSocketClient.Send(stt)
      ' The one-second pause gives the meter time to answer before the single Receive, which
      ' returns only what has arrived by then, up to 100 bytes.
      Thread.Sleep(1000)
      DMMSocketClient.Receive(Data)
      return_string = Encoding.UTF8.GetChars(Data)

    Else

      Dim stt As Byte() = Encoding.UTF8.GetBytes("RDG?" & vbLf)
      DMMSocketClient.Send(stt)
      Thread.Sleep(1000)

      DMMSocketClient.Receive(Data)
      return_string = Encoding.UTF8.GetChars(Data)
      If InStr(return_string, vbLf) > 0 Then
        ' InStr is 1-based, so the first line feed itself is kept. For "1.5E+0" followed by LF,
        ' InStr returns 7 and 7 characters are kept. Double.Parse accepts that trailing
        ' whitespace, and the NUL padding is dropped.
        return_string = NumConv.Left(return_string, InStr(return_string, vbLf))
      End If

    End If

    Return return_string

  End Function
  ''' <summary>
  ''' For the 8081, reads whatever reply has arrived 100 ms after sending and discards it; other
  ''' models get no read after a write.
  ''' </summary>
  Public Sub write(ByVal Command As String)
    'send command to meter
    Dim return_string As String = ""
    Dim Data(99) As Byte
    If Settings.meterModel = "8081" Then
      Dim stt As Byte() = Encoding.UTF8.GetBytes(Command & vbCr)
      DMMSocketClient.Send(stt)
      Thread.Sleep(100)
      DMMSocketClient.Receive(Data)
      return_string = Encoding.UTF8.GetChars(Data)

    Else
      Dim stt As Byte() = Encoding.UTF8.GetBytes(Command & vbLf)
      DMMSocketClient.Send(stt)
      Thread.Sleep(100)

    End If
  End Sub


  ''' <summary>
  ''' Picks the smallest range whose limit, set slightly above the nominal range, covers the
  ''' requested value. A value above the top limit clamps to the top range. For example, DCV "12"
  ''' exceeds 10.01 but is within 100.01, giving "100", and "500m" becomes 0.5, giving "1".
  ''' </summary>
  Public Sub Set8000Range(ByVal TestFunction As ProcedureItem.TestFuncs, ByVal TestRange As String)
    Dim Range As String = ""
    Dim Func As String = ""

    '1dp range can be specified by adding "4" to end of value, e.g. "10004" is 1000
    Dim DP1Flag As Boolean = False
    Dim StringValue As Double
    Dim SB2Calibrate As Boolean = False

    If NumConv.Right(TestRange, 1) = "4" Then
      'take off the 4 
      TestRange = NumConv.Left(TestRange, Len(TestRange) - 1)
      DP1Flag = True
    End If
    ' Convert_To_Base expands suffix letters, so "10k" becomes 10000; its Decimal result is
    ' widened to Double here.
    StringValue = NumConv.Convert_To_Base(TestRange)


    Select Case TestFunction
      Case ProcedureItem.TestFuncs.DCV
        Select Case StringValue
          Case Is <= 0.101
            Range = "0.1"
          Case Is <= 1.01
            Range = "1"
          Case Is <= 10.01
            Range = "10"
          Case Is <= 100.01
            Range = "100"
          Case Is <= 1000.01
            Range = "1000"
          Case Else
            Range = "1000"
        End Select

      Case ProcedureItem.TestFuncs.ACV
        'range and resistance function is as per DC volts, 
        'but we enable the ac option afterwards with a different command
        Select Case StringValue
          Case Is <= 0.101
            Range = "0.1"
          Case Is <= 1.01
            Range = "1"
          Case Is <= 10.01
            Range = "10"
          Case Is <= 100.01
            Range = "100"
          Case Is <= 1000.01
            Range = "1000"
          Case Else
            Range = "1000"
        End Select

      Case ProcedureItem.TestFuncs.DCI
        Select Case StringValue
          Case Is <= 0.0000000101
            Range = "10E-9"
          Case Is <= 0.000000101
            Range = "100E-9"
          Case Is <= 0.00000101
            Range = "1E-6"
          Case Is <= 0.0000101
            Range = "10E-6"
          Case Is <= 0.000101
            Range = "100E-6"
          Case Is <= 0.00101
            Range = "1E-3"
          Case Is <= 0.0101
            Range = "10E-3"
          Case Is <= 0.101
            Range = "100E-3"
          Case Is <= 1.01
            Range = "1"
          Case Is <= 10.1
            Range = "10"
          Case Is <= 30.1
            Range = "30"
          Case Else
            Range = "30"
        End Select

      Case ProcedureItem.TestFuncs.ACI
        Select Case StringValue
          Case Is <= 0.0000301
            Range = "30E-6"
          Case Is <= 0.000101
            Range = "100E-6"
          Case Is <= 0.000301
            Range = "300E-6"
          Case Is <= 0.00101
            Range = "1E-3"
          Case Is <= 0.00301
            Range = "3E-3"
          Case Is <= 0.0101
            Range = "10E-3"
          Case Is <= 0.0301
            Range = "30E-3"
          Case Is <= 0.101
            Range = "100E-3"
          Case Is <= 0.301
            Range = "300E-3"
          Case Is <= 1.01
            Range = "1"
          Case Is <= 10.1
            Range = "10"
          Case Is <= 30.1
            Range = "30"
          Case Else
            Range = "30"
        End Select

      Case ProcedureItem.TestFuncs.OHM
        Select Case StringValue
          Case Is <= 1.1
            Range = "1"
          Case Is <= 10.1
            Range = "10"
          Case Is <= 101
            Range = "100"
          Case Is <= 1001
            Range = "1000"
          Case Is <= 10100
            Range = "10E3"
          Case Is <= 100100
            Range = "100E3"
          Case Is <= 1010000
            Range = "1E6"
          Case Is <= 10010000
            Range = "1E7"
          Case Is <= 100010000
            Range = "1E8"
          Case Is <= 1000010000
            Range = "1E9"
          Case Else
            Range = "1E9"
        End Select

      ' These cases leave Range empty. The function Select below then forces the thermocouple and
      ' PRT cases to DC volts on range "1000". FREQ keeps an empty range, so no configure command
      ' is sent for it.
      Case ProcedureItem.TestFuncs.TC, ProcedureItem.TestFuncs.TB, ProcedureItem.TestFuncs.TE, ProcedureItem.TestFuncs.TJ, ProcedureItem.TestFuncs.TK, ProcedureItem.TestFuncs.TL, ProcedureItem.TestFuncs.TN

      Case ProcedureItem.TestFuncs.TR, ProcedureItem.TestFuncs.TS, ProcedureItem.TestFuncs.TT, ProcedureItem.TestFuncs.TU

      Case ProcedureItem.TestFuncs.PRT

      Case ProcedureItem.TestFuncs.FREQ

      Case Else
        Range = ""

    End Select

    'we have the correct range, now set necessary function
    Select Case TestFunction
      Case ProcedureItem.TestFuncs.DCV
        Func = "CONF:VOLT:DC"

      Case ProcedureItem.TestFuncs.ACV
        Func = "CONF:VOLT:AC"

      Case ProcedureItem.TestFuncs.DCI
        Func = "CONF:CURRENT:DC"

      Case ProcedureItem.TestFuncs.ACI
        Func = "CONF:CURRENT:AC"

      Case ProcedureItem.TestFuncs.OHM
        Func = "CONF:RES"

      Case ProcedureItem.TestFuncs.FREQ
        Func = "CONF:FREQ"

      Case Else
        Func = "CONF:VOLT:DC"
        Range = "1000"
    End Select

    If TestFunction = ProcedureItem.TestFuncs.OHM Then
      SB2Calibrate = (Range = "100" Or Range = "1000" Or Range = "10E3")
    End If

    ' Produces commands such as "CONF:VOLT:DC 100" or "CONF:RES 10E3".
    If Func <> "" And Range <> "" Then
      write(Func & " " & Range)
    End If
    ' The integration and display commands below are sent even when no configure command went out.
    Thread.Sleep(500)
    'set the integration time to 2 secs
    write("D7")
    Thread.Sleep(500)
    'set SLOW, AUTO_ON NORM display mode 
    write("F3")


  End Sub
  ''' <summary>
  ''' Uses thresholds at twice each nominal range, unlike Set8000Range. For example, DCV 15 is
  ''' within 20 and gets range "10", while 25 gets "100". Currents above 2 clamp to "1", and
  ''' resistances above 1E8 clamp to "100E6".
  ''' </summary>
  Public Sub Set8508Range(ByVal TestFunction As ProcedureItem.TestFuncs, ByVal TestRange As String)
    Dim Range As String = ""
    Dim Func As String = ""
    Dim DP1Flag As Boolean = False
    Dim StringValue As Double
    Dim SetupFunc As String = ""


    If NumConv.Right(TestRange, 1) = "4" Then
      'take off the 4 
      TestRange = NumConv.Left(TestRange, Len(TestRange) - 1)
      DP1Flag = True
    End If
    StringValue = NumConv.Convert_To_Base(TestRange)

    Select Case TestFunction
      Case ProcedureItem.TestFuncs.DCV, ProcedureItem.TestFuncs.ACV
        Select Case StringValue
          Case Is <= 0.2
            Range = "0.1"
          Case Is <= 2
            Range = "1"
          Case Is <= 20
            Range = "10"
          Case Is <= 200
            Range = "100"
          Case Is <= 1000
            Range = "1000"
          Case Else
            Range = "1000"
        End Select

      Case ProcedureItem.TestFuncs.ACI, ProcedureItem.TestFuncs.DCI
        Select Case StringValue
          Case Is <= 0.0002
            Range = "0.0001"
          Case Is <= 0.002
            Range = "0.001"
          Case Is <= 0.02
            Range = "0.01"
          Case Is <= 0.2
            Range = "0.1"
          Case Is <= 2
            Range = "1"
          Case Else
            Range = "1"
        End Select


      ' For example, 5000 Ω exceeds 1000 but is within 10000, so it gets "100E2", a 10 kΩ range.
      Case ProcedureItem.TestFuncs.OHM
        '100*10^0...100*10^6
        Select Case StringValue
          Case Is <= 100
            Range = "100"
          Case Is <= 1000
            Range = "100E1"
          Case Is <= 10000
            Range = "100E2"
          Case Is <= 100000
            Range = "100E3"
          Case Is <= 1000000
            Range = "100E4"
          Case Is <= 10000000
            Range = "100E5"
          Case Is <= 100000000
            Range = "100E6"
          Case Else
            Range = "100E6"
        End Select

    End Select

    'now set the necessary function
    Select Case TestFunction
      Case ProcedureItem.TestFuncs.DCV
        Func = "DCV"

      Case ProcedureItem.TestFuncs.ACV
        Func = "ACV"

      Case ProcedureItem.TestFuncs.DCI
        Func = "DCI"

      Case ProcedureItem.TestFuncs.ACI
        Func = "ACI"

      Case ProcedureItem.TestFuncs.OHM
        Func = "OHMS"
        SetupFunc = "TWR"

      ' FREQ, the thermocouple cases and PRT land here and are sent as "DCV 1000".
      Case Else
        Func = "DCV"
        Range = "1000"
    End Select


    Select Case TestFunction
      Case ProcedureItem.TestFuncs.DCV
        SetupFunc = "TWO_WR,FAST,RESL7"

      Case ProcedureItem.TestFuncs.ACV
        SetupFunc = "TWO_WR,FILT40HZ,TFR_ON,ACCP,RESL6"

      Case ProcedureItem.TestFuncs.DCI
        SetupFunc = "FAST,RESL7"

      Case ProcedureItem.TestFuncs.ACI
        SetupFunc = "FILT40HZ,ACCP,RESL6"

      Case ProcedureItem.TestFuncs.OHM
        SetupFunc = "TWR,FAST,RESL7"

      Case ProcedureItem.TestFuncs.FREQ
        SetupFunc = "FILT1HZ"
    End Select



    ' Only the function and range are transmitted, for example "OHMS 100E2" or "DCV 10".
    If Func <> "" And Range <> "" Then
      write(Func & " " & Range)
    End If

  End Sub


End Class
