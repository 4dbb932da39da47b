Imports System.IO.Ports

''' <summary>
''' Owns one serial port at 9600 baud, 8 data bits, no parity, one stop bit. Unprompted lines go to
''' the SerialInput handler. A reply to send_string_and_readline is read directly by that method.
''' </summary>
Public Class CalibratorPort

    Public port As SerialPort

    Private serial_reply As String
    Private prev_command As String
    Private serialHandler As SerialInput

    ' This flag behaves as a mutex, and thereby blocks the dataReceived thread to prevent any reads interfering with this

    Private read_lock As Boolean
    ' Held while read_lock is set and for each unprompted read, so a read under way ends before a
    ' command is written, and no read starts once read_lock is set.
    Private ReadOnly port_lock As New Object

    Public Sub New(ByVal handler As SerialInput, ByVal portname As String)
        Dim my_port As New SerialPort
        port = my_port
        With port
            .PortName = portname
            .BaudRate = 9600
            .DataBits = 8
            .Handshake = Handshake.None
            .Parity = Parity.None
            .StopBits = StopBits.One
            ' Carriage return ends every line: WriteLine appends it and ReadLine stops at it.
            .NewLine = Chr(13)

        End With

        AddHandler port.DataReceived, AddressOf port_DataReceived

        serialHandler = handler
        port.ReadTimeout = 4000
        port.WriteTimeout = 4000
        ' The port is opened in the constructor, so construction throws if the port cannot be
        ' opened.
        port.Open()
        read_lock = False
        ' Mono never raises DataReceived, so a background thread hands each waiting line to it.
        Dim reader As New System.Threading.Thread(AddressOf read_waiting_lines)
        reader.IsBackground = True
        reader.Start()


    End Sub

    Private Sub port_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)
        ' While read_lock is set, the data is left in the buffer so send_string_and_readline can
        ' read the reply itself.
        If Not read_lock Then
            Try
                ' The line is read under port_lock but handled outside it, as the handler may
                ' send a command itself. A command's exchange may have taken the waiting bytes.
                Dim line As String
                SyncLock port_lock
                    If read_lock Or port.BytesToRead = 0 Then Return
                    line = port.ReadLine()
                End SyncLock
                serialHandler.SerialCommand(line)

                If (Settings.debug_mode And line <> "") Then
                    Settings.cmds = Settings.cmds + "IN >" + line + vbCrLf

                End If
            Catch time As System.InvalidOperationException
                'am catching and ignoring expected timeout.
            Catch time As System.TimeoutException
                'am catching and ignoring expected timeout.

            End Try


        End If


    End Sub

    Private Sub read_waiting_lines()
        Do
            Try
                If Not read_lock AndAlso port.BytesToRead > 0 Then
                    port_DataReceived(port, Nothing)
                Else
                    System.Threading.Thread.Sleep(20)
                End If
            Catch ex As System.IO.IOException
                ' Mono reports a query that took the waiting bytes first as "Resource temporarily
                ' unavailable", where Windows times out.
                System.Threading.Thread.Sleep(20)
            End Try
        Loop
    End Sub

    Public Function send_string_and_readline(ByVal s As String) As String

        ' Set before the buffers are discarded and the command written, so the event handler
        ' cannot take the reply first.
        SyncLock port_lock
            read_lock = True 'to stop the data_received event method from activating
        End SyncLock
        serial_reply = ""
        Try


            If Not port.IsOpen Then port.Open()
            port.DiscardOutBuffer()
            ' Stale input is dropped so ReadLine returns the reply to this command.
            port.DiscardInBuffer()
            prev_command = s
            port.WriteLine(s)

            ' ReadLine below still waits up to the 4000 ms ReadTimeout after this pause.
            System.Threading.Thread.Sleep(50)


            serial_reply = port.ReadLine()
            If (Settings.debug_mode = True) Then
                Settings.cmds = Settings.cmds + "IN >" + serial_reply + vbCrLf
            End If
            If (Settings.debug_mode) Then
                Settings.cmds = Settings.cmds + "OUT >" + s + vbCrLf
            End If

        Catch ex As Exception
            ' On a timeout or any other failure the reply stays empty, and read_lock is still
            ' cleared below.
            If Settings.show_exceptions Then
                FormMessage.ShowMessage(ex.ToString())
            End If
        End Try
        read_lock = False
        Return serial_reply
    End Function


    ''' <summary>
    ''' read_lock is not set here, so any reply arrives through port_DataReceived and goes to the
    ''' handler.
    ''' </summary>
    Public Sub send_string(ByVal s As String)
        Try


            If Not port.IsOpen Then port.Open()
            serial_reply = ""
            prev_command = s
            port.WriteLine(s)

            If (Settings.debug_mode) Then
                Settings.cmds = Settings.cmds + "OUT > " + s + vbCrLf
            End If
        Catch ex As Exception
            If Settings.show_exceptions Then
                MessageBox.Show(ex.ToString())
            End If
        End Try


    End Sub
End Class
