' Holds pieces that run beside the main window: routing of serial front-panel events into the
' calibrator model, the menu page enums, a serial-to-GPIB link that reads a meter, a keypad entry
' buffer, and an HTTP/UDP driver for the high bandwidth signal generator with a level-correction
' table. HandleSerialInputEvent moves each event onto the UI thread before it touches the
' calibrator or the display. KeypadInput builds up the text of a typed value. In the generator
' class, setAmplitude reads the correction for LastFreq, which setFrequency records, and the
' correction table is loaded from the cal file on first use and written back in the same
' comma-separated layout.
Imports System.IO.Ports
Imports System.IO
Imports System.Threading
Imports System.Net
Imports System.Text
Imports System.Net.Sockets

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Its signature matches HandleSerialInputEvent, so Invoke can call that method again on the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub SerialCommandCallback(ByVal e As SerialInputEventArgs)
    Private Delegate Sub SerialCommandCallback_dmm(ByVal e As SerialInputEventArgs)

    ''' <summary>
    ''' Events are dropped while a child form is open, and are handled on the UI thread. The knob,
    ''' cursor and a typed value act on the digits that have focus; on the manual cold junction
    ''' page a typed value goes into LabelMCJ for Set.
    ''' </summary>
    Public Sub HandleSerialInputEvent(ByVal e As SerialInputEventArgs)
        If Not Me.listenToSerialInput Then Exit Sub
        If Me.InvokeRequired Then
            ' Invoke waits until the UI thread has run the call, so events are handled one at a
            ' time and in the order they arrive; Exit Sub then keeps the worker thread from going
            ' on to touch controls.
            Me.Invoke(New SerialCommandCallback(AddressOf HandleSerialInputEvent), New Object() {e})
            Exit Sub
        End If
        ' Knob, cursor and typed-value events act on the frequency digits only while
        ' labelFreqDigits holds focus; in every other case they act on the main digits.
        Dim focus As Calibrator.Digits = If(controlWithFocus Is labelFreqDigits, Calibrator.Digits.Frequency, Calibrator.Digits.Main)
        ' A Nothing event counts as a plain redraw request, so callers can force a display refresh
        ' without building any event arguments.
        If e Is Nothing OrElse e.type = SerialInputEventArgs.EventType.Update Then
            UpdateNumberDisplay()
        ElseIf e.type = SerialInputEventArgs.EventType.Keypad Then
            labelKeyInput.Text = CStr(e.value)
            ' The typed-entry panel shows only while the keypad text is not empty, so an empty
            ' keypad value hides it.
            PanelKeyInput.Visible = labelKeyInput.Text <> ""
        ElseIf e.type = SerialInputEventArgs.EventType.Value Then
            If menuPage = menuPages.ManualCJC Then
                LabelMCJ.Text = CStr(e.value)
            ElseIf CStr(e.value) <> "" Then
                ' A value without Hz typed while the frequency has focus is taken as a frequency.
                If focus = Calibrator.Digits.Frequency And Not CStr(e.value).Contains("Hz") Then calibrator.setValue(CStr(e.value) & "Hz") Else calibrator.setValue(CStr(e.value))
                UpdateNumberDisplay()
            End If
        ElseIf e.type = SerialInputEventArgs.EventType.Menu Then
            ' Only values 0 to 4 reach MenuButton, and Fix drops any fraction; larger values are
            ' ignored.
            If CInt(e.value) < 5 Then MenuButton(Fix(e.value))
        ElseIf e.type = SerialInputEventArgs.EventType.Increment Or e.type = SerialInputEventArgs.EventType.Digitadjust Then
            calibrator.incrementDigits(focus, CInt(e.value))
            UpdateNumberDisplay()
        ElseIf e.type = SerialInputEventArgs.EventType.Highlight Then
            calibrator.highlightDigits(focus, e.value)
            UpdateNumberDisplay()
        ElseIf e.type = SerialInputEventArgs.EventType.Rangekey Then
            ' A value of 1 steps the range up, and any other value steps it down.
            If CInt(e.value) = 1 Then calibrator.rangeUp() Else calibrator.rangeDn()
            UpdateNumberDisplay()
        ElseIf e.type = SerialInputEventArgs.EventType.OutputOn Then
            calibrator.turn_output_on(False)
            ' getStatus runs after the output is switched on, so the redraw that follows shows the
            ' state the calibrator reports.
            calibrator.getStatus()
            UpdateNumberDisplay()
        ElseIf e.type = SerialInputEventArgs.EventType.OffsetStore Then
            calibrator.storeOffset()
            UpdateNumberDisplay()
        ElseIf e.type = SerialInputEventArgs.EventType.Ramp Then
            ' Only the percent is stored here; nothing is redrawn, so the display picks up the
            ' ramp progress on a later update.
            ramp_progress_PC = CInt(e.value)
        End If
    End Sub

    ''' <summary>
    ''' Lists the main menu pages; menuPage compares against these, for example ManualCJC changes
    ''' where a typed value goes.
    ''' </summary>
    Public Enum menuPages
        Home
        AC
        Resistance
        Capacitance
        Inductance
        Thermocouple
        ManualCJC
        PRT
        RPM
        Freq
        PWM
        EA002_COIL
        workstationDC
        workstationAC
        workstationRes
        workstationTC
        workstationRPM
        workstationCoil
        workstationIns
        workstationCont
        workstationReadback
        Remote
        workstationVoltMeas
        EA008Adapter
    End Enum

    ''' <summary>
    ''' Values count up from 0 in order, so TC_menu = 0, Ohms_menu = 2 and EA008Current = 12; any
    ''' code that stores or indexes by these integers relies on that order.
    ''' </summary>
    Public Enum auxmenuPages As Integer
        TC_menu = 0
        Freq_menu
        Ohms_menu
        Caps_menu
        Ind_menu
        InsR_menu
        InsV_menu
        Cont_menu
        Passive_PRT_Menu
        Simulated_PRT_Menu
        workstationVMeas
        EA008Voltage
        EA008Current

    End Enum

End Class

''' <summary>
''' Talks to the instrument at bus address 22 through a serial adapter that takes "++" commands.
''' Each reading sends a query and then asks the adapter to read back up to EOI.
''' </summary>
Friend Class GPIBControl

    Dim port As SerialPort

    Public Sub New()
        Try
            ' If the first attempt throws, the constructor waits 1 s and tries once more; if that
            ' fails too it only shows a message, so the object still exists and later reads will
            ' throw.
            initialise_device()
        Catch ex As Exception
            Try
                System.Threading.Thread.Sleep(1000)
                initialise_device()
            Catch ex2 As Exception
                FormMessage.ShowMessage("Could not initialise GPIB.")
            End Try

        End Try
    End Sub

    Public Sub initialise_device()

        FormMessage.ShowAutoCloseMessage("Initialising GPIB...", 1, True, False)

        Dim response As String = ""

        ' An existing port is closed first, so calling this again reopens the port without leaving
        ' the old handle open.
        close()
        port = New SerialPort(Settings.GPIBSerialportName)
        port.BaudRate = 9600
        port.NewLine = vbCr
        port.ReadTimeout = 10000 'Milliseconds

        port.Open()

        port.WriteLine("++addr 22")

        port.WriteLine("++addr")
        ' Asks the adapter to send back the bus address it has set; the reply is shown to the user
        ' as a check that setup worked.
        port.WriteLine("++read eoi")

        ' Waits up to the 10 s ReadTimeout for a line ending in CR; a timeout throws
        ' TimeoutException, and the constructor's retry catches it.
        response = port.ReadLine()
        FormMessage.ShowAutoCloseMessage("Commmunicating with address " & response, 1, True, False)

    End Sub

    Public Sub close()
        If Not port Is Nothing Then
            If port.IsOpen Then port.Close()
        End If

    End Sub


    ''' <summary>
    ''' Keeps reading until two readings in a row differ by less than 1% of the newer one, or a
    ''' reading is 0, with at most 10 reads after the first. Example: readings 1.000 then 1.005 give
    ''' |−0.005/1.005| ≈ 0.005 &lt; 0.01, so 1.005 is returned. If the readings never settle, the
    ''' last one is returned.
    ''' </summary>
    Public Function readStableValue() As Decimal
        Dim errorThreshold As Decimal = New Decimal(0.01)
        Dim i As Integer = 0
        Dim maxtries As Integer = 10
        Dim lastValue As Decimal = Decimal.MaxValue
        Dim value As Decimal = readValue()

        While i < maxtries
            lastValue = value
            value = readValue()
            i += 1

            Try
                ' OrElse checks for zero before the division runs, so a 0 reading ends the loop
                ' rather than dividing by zero. The empty Catch lets a Decimal overflow, for
                ' example when the newer value is tiny, count as not settled.
                If value = 0 OrElse Math.Abs((lastValue - value) / value) < errorThreshold Then
                    Exit While
                End If
            Catch

            End Try

        End While

        Return value

    End Function

    ''' <summary>
    ''' Unparsable text gives 0. An exception from read is passed on to the caller.
    ''' </summary>
    Public Function readValue() As Decimal
        Try
            Dim response As String = read()
            Dim returnVal As Decimal
            Try
                ' The text goes through Double.Parse so that instrument formats such as exponent
                ' notation are accepted, and the result is then converted to Decimal.
                returnVal = CDec(Double.Parse(response))
                Return returnVal
            Catch
                Return 0
            End Try
        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Function read() As String
        Dim response As String = ""

        ' The query goes to the instrument, and "++read eoi" then tells the adapter to return the
        ' reply up to EOI; both must be sent before ReadLine or it times out.
        port.WriteLine("READ?")
        port.WriteLine("++read eoi")

        response = port.ReadLine()
        Return response
    End Function

    Public Sub gpib_write(ByVal gpibCommand As String)
        port.WriteLine(gpibCommand)
    End Sub

End Class

''' <summary>
''' Collects a keyed-in value, holding a sign, digits, an SI prefix and a unit, with an optional
''' second value. Digits go to the first value until a unit is chosen, and after that they go to the
''' second value.
''' </summary>
Public Class KeypadInput


    ''' <summary>
    ''' Limits the number of characters kept in each digits field, decimal point included.
    ''' </summary>
    Const MAXDIGITS As Integer = 10

    Public negative As Boolean = False
    Public digits As String = ""
    Public second_digits As String = ""
    Public unit As String = ""
    Public second_unit As String = ""
    Public prefix As String = ""
    Public second_prefix As String = ""

    Public Sub clear()
        negative = False
        digits = ""
        second_digits = ""
        unit = ""
        second_unit = ""
        prefix = ""
        second_prefix = ""
    End Sub

    Public Sub backspace()


        ' Removes characters only from the first value's digits; second_digits cannot be shortened
        ' here.
        If digits.Length > 0 Then
            digits = digits.Remove(digits.Length - 1, 1)
        End If
    End Sub
    Public Sub add(ByVal item As String)
        ' Keys are sorted into digits, units and prefixes in that order, and a key that matches
        ' none of them is ignored.
        If "-01234567890.".Contains(item) Then
            add_digit(item)
        ElseIf CalibratorLimits.units.Contains(item) Then
            add_unit(item)
        ElseIf Formatting.prefixes.Contains(item) Then
            add_prefix(item)
        End If
    End Sub

    Public Sub add_digit(ByVal digit As String)

        If digit.Equals("-") Then
            ' The minus key toggles the sign of the whole entry rather than adding a character, so
            ' pressing it twice cancels it.
            negative = Not negative

        Else

            Dim current As String = If(unit = "", digits, second_digits)
            ' A second decimal point in the same field is ignored.
            If digit.Equals(".") AndAlso current.Contains(".") Then Return

            If current.Length < MAXDIGITS Then
                If unit = "" Then
                    digits = digits & digit
                Else
                    second_digits = second_digits & digit
                End If
            End If
        End If
    End Sub
    Public Sub add_unit(ByVal new_unit As String)
        ' Until a unit is set, a unit key sets the first unit. After that, any unit key makes the
        ' second value a frequency by setting second_unit to "Hz", whatever key was pressed.
        If unit = "" Then
            If new_unit.Equals(CalibratorLimits.unitString(CalibratorLimits.unit.Ohm)) AndAlso unit.Equals(CalibratorLimits.unitString(CalibratorLimits.unit.Ohm)) Then
                unit = CalibratorLimits.unitString(CalibratorLimits.unit.Ohm4W)
            ElseIf new_unit.Equals(CalibratorLimits.unitString(CalibratorLimits.unit.Ohm)) AndAlso unit.Equals(CalibratorLimits.unitString(CalibratorLimits.unit.Ohm4W)) Then
                unit = CalibratorLimits.unitString(CalibratorLimits.unit.OhmAct)
            ElseIf new_unit.Equals(CalibratorLimits.unitString(CalibratorLimits.unit.Ohm)) AndAlso unit.Equals(CalibratorLimits.unitString(CalibratorLimits.unit.OhmAct)) Then
                unit = CalibratorLimits.unitString(CalibratorLimits.unit.Ohm)
            ElseIf unit.Equals(new_unit) Then
                unit = ""
            Else
                unit = new_unit
            End If
        Else
            second_unit = "Hz"
        End If

    End Sub

    Public Sub add_prefix(ByVal new_prefix As String)
        ' The first prefix key pressed before any second digits fills prefix. Every later prefix
        ' key goes to second_prefix, where pressing the same prefix again clears it.
        If prefix = "" And second_digits = "" Then
            If prefix.Equals(new_prefix) Then prefix = "" Else prefix = new_prefix
        Else
            If second_prefix.Equals(new_prefix) Then second_prefix = "" Else second_prefix = new_prefix
        End If
    End Sub

    Public Overrides Function ToString() As String
        If second_digits <> "" Then
            ' Example: negative, digits "2", prefix "m", unit u, second_digits "50", second_unit
            ' "Hz" gives "-2mu, 50Hz". The sign applies only to the first value.
            Return If(negative, "-", "") & digits & prefix & unit & ", " & second_digits & second_prefix & second_unit
        Else
            Return (If(negative, "-", "")) & digits & prefix & unit
        End If

    End Function
End Class

''' <summary>
''' An exception type with no message or fields.
''' </summary>
Friend Class SerialPortException
    Inherits System.Exception

    Public Sub New()
    End Sub

End Class

''' <summary>
''' Drives the signal generator. Commands go over HTTP to the address held in Settings, and its
''' presence is checked by a UDP broadcast. LastFreq and LastAmplitude cache the last values sent so
''' that repeated settings are skipped.
''' </summary>
Friend Class MiniCircuitsSSG

    Dim signalgeneratorIPAddress As IPAddress = Nothing
    Dim Display_SSG_Errors As Boolean = True
    Friend LastFreq As Decimal
    Friend LastAmplitude As Decimal
    Public Shared ssgCorrectionsLoaded As Boolean = False
    Public Shared ssgCorrectionArray(,) As String
    ''' <summary>
    ''' The frequency points of the correction table; each one is a row index of ssgCorrectionArray,
    ''' and the points must stay in ascending order for the search in outputCorrection.
    ''' </summary>
    Shared ssgCalFrequencies() As String = {"250000", "400000", "1000000", "35000000", "600000000", "1000000000", "3000000000", "6400000000"}
    ''' <summary>
    ''' The level points of the correction table; each one is a column index, also in ascending
    ''' order.
    ''' </summary>
    Shared ssgCalLevels() As String = {"-50", "0", "10"}
    Private outputOnState As Boolean = False
    Public ReadOnly Property stateOutputOn As Boolean
        Get
            Return outputOnState
        End Get
    End Property

    Public Shared Function isFreqInRange(ByVal value As Decimal) As Boolean
        ' Inclusive limits that match the first and last table frequencies, so every accepted
        ' frequency falls inside the table.
        If value >= 250000 And value <= 6400000000D Then Return True

        Return False
    End Function

    Public Shared Function isPowerInRange(ByVal value As Decimal) As Boolean
        ' The lower limit of −75 is below the lowest table level of −50, so low levels are
        ' corrected by extending the −50 to 0 segment.
        If value >= -75 And value <= 10 Then Return True

        Return False
    End Function

    Public Function locate() As IPAddress
        Dim ssgAddress As IPAddress = Nothing

        Try
            'find the SSG
            Dim ssgPort As Integer = 4950
            Dim PCListensOnPort As Integer = 4951

            ' Binds local UDP port 4951 so that the reply to the broadcast on port 4950 arrives on
            ' this client.
            Using udpClient As New UdpClient(PCListensOnPort)
            Dim LocateSSGMessage As Byte() = Encoding.UTF8.GetBytes("MCL_SSG?")
            Dim signalgeneratorEndpoint As New IPEndPoint(IPAddress.Broadcast, ssgPort)

            udpClient.Send(LocateSSGMessage, LocateSSGMessage.Length, signalgeneratorEndpoint)
            'WaitForResponse
            System.Threading.Thread.Sleep(500)

            'receive response
            Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Any, 0)
            udpClient.Connect(RemoteIpEndPoint)

            ' Presence is judged only by whether any datagram is waiting after 500 ms. The reply
            ' text is read but not used, and the address returned comes from Settings.
            If udpClient.Client.Available > 0 Then
                Dim recievedData As Byte()

                recievedData = udpClient.Receive(RemoteIpEndPoint)
                Dim ssgFoundMessage As String = Encoding.UTF8.GetString(recievedData, 0, recievedData.Length)
                ssgAddress = Settings.signalGeneratorIPAddress
                Display_SSG_Errors = True
            Else
                Dim errmsg As String = "High Bandwidth Module not detected"
                If Display_SSG_Errors Then
                    FormMessage.ShowMessage(errmsg)
                End If

                ssgAddress = Nothing
            End If
            udpClient.Close()
            End Using
        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("An issue occurred while initialising High Bandwidth Module"))
        End Try


        ' Returns Nothing when there is no reply or an exception occurred; a failure shows a
        ' message instead of throwing.
        Return ssgAddress

    End Function

    Public Function sendCommand(ByVal command As String) As String
        Dim returnMsg As String = ""
        Try
            Dim urlString As String = "http://" & Settings.signalGeneratorIPAddress.ToString() & "/COMMAND=" & command
            Dim webRequest1 As WebRequest = WebRequest.Create(urlString)
            Threading.Thread.Sleep(500) ' Sleep for 1/2 second while waiting for a response 
            Dim webResponse As WebResponse = webRequest1.GetResponse()
            returnMsg = CType(webResponse, HttpWebResponse).StatusDescription
            webResponse.Close()

        Catch ex As Exception
            FormMessage.ShowMessage(File_io.translate("High Bandwidth Module Communication Error"))
        End Try
        ' Returns the HTTP status description, or "" after any failure.
        Return returnMsg
    End Function

    Public Sub setFrequency(ByVal freq As Decimal)
        ' A frequency equal to the last one sent is skipped; LastFreq starts at 0, so the first
        ' nonzero frequency is always sent.
        If (freq <> LastFreq) Then sendCommand(":FREQ:" & freq & "Hz")
        LastFreq = freq
    End Sub
    Public Sub setAmplitude(ByVal ampl As Decimal)
        ' The correction is looked up at LastFreq, so set the frequency before the amplitude.
        ' Because the skip compares the requested level, a change of frequency alone does not
        ' resend the level with the new frequency's correction.
        Dim adjamp As Decimal = outputCorrection(ampl, LastFreq)
        If (ampl <> LastAmplitude) Then sendCommand(":PWR:" & (ampl + adjamp))
        LastAmplitude = ampl
    End Sub
    Public Sub setOutput(ByVal [on] As Boolean)
        If [on] Then
            sendCommand(":PWR:RF:ON")
            outputOnState = True
        Else
            sendCommand(":PWR:RF:OFF")
            outputOnState = False
        End If
    End Sub

    ''' <summary>
    ''' Bilinear interpolation over the cal table. Rows are the ssgCalFrequencies points and columns
    ''' are the ssgCalLevels points. The result is the interpolated table entry itself, an offset
    ''' that the callers add to the level.
    ''' </summary>
    Public Shared Function outputCorrection(ByVal level As Decimal, ByVal frequency As Decimal) As Decimal
        If Not ssgCorrectionsLoaded Then LoadSSGCorrections()
        Dim adjustedLevel As Decimal
        Try
            'find range
            Dim frequency_index_lower As Integer
            Dim frequency_index_higher As Integer
            Dim level_index_lower As Integer
            Dim level_index_higher As Integer
            ' Picks the first table point at or above the frequency and the point before it. A
            ' frequency below 250 kHz therefore uses the first segment and is extended from it.
            ' Above the last point the indices stay 0 and 0, so the division by zero below is
            ' caught and the function returns 0.
            For i As Integer = 1 To ssgCalFrequencies.Length - 1
                If frequency <= Convert.ToDecimal(ssgCalFrequencies(i)) Then
                    frequency_index_lower = i - 1
                    frequency_index_higher = i
                    Exit For
                End If
            Next
            ' The same search over levels: −75 picks −50 and 0, and 5 picks 0 and 10.
            For j As Integer = 1 To ssgCalLevels.Length - 1
                If level <= Convert.ToDecimal(ssgCalLevels(j)) Then
                    level_index_lower = j - 1
                    level_index_higher = j
                    Exit For
                End If
            Next

            'output power correction
            Dim A_Diff, C_Diff As Decimal

            'Interpolate A, B, C, D from cal table
            Dim A As Decimal = (Convert.ToDecimal(ssgCorrectionArray(frequency_index_lower, level_index_lower)))
            Dim B As Decimal = (Convert.ToDecimal(ssgCorrectionArray(frequency_index_lower, level_index_higher)))
            Dim C As Decimal = (Convert.ToDecimal(ssgCorrectionArray(frequency_index_higher, level_index_lower)))
            Dim D As Decimal = (Convert.ToDecimal(ssgCorrectionArray(frequency_index_higher, level_index_higher)))
            Dim AB_level_difference As Decimal = (Convert.ToDecimal(ssgCalLevels(level_index_higher))) - (Convert.ToDecimal(ssgCalLevels(level_index_lower)))
            Dim AB_correction_difference As Decimal = B - A
            Dim A_power_offset As Decimal = level - (Convert.ToDecimal(ssgCalLevels(level_index_lower)))
            Dim AB_level_difference_adjusted As Decimal = (Convert.ToDecimal(ssgCalLevels(level_index_higher))) - (Convert.ToDecimal(ssgCalLevels(level_index_lower)))
            ' Worked example for level 5 at 700 MHz: the rows are 600 MHz and 1 GHz and the
            ' columns are 0 and 10, so A_Diff = A + 0.5·(B − A) and C_Diff = C + 0.5·(D − C).
            A_Diff = ((A_power_offset / AB_level_difference_adjusted) * AB_correction_difference) + (A)
            Dim CD_correction_difference As Decimal = D - C
            C_Diff = ((A_power_offset / AB_level_difference_adjusted) * CD_correction_difference) + (C)

            Dim AC_freq_difference As Decimal = (frequency - (Convert.ToDecimal(ssgCalFrequencies(frequency_index_lower))))
            Dim AC_correction_difference As Decimal = (Convert.ToDecimal(ssgCalFrequencies(frequency_index_higher))) - (Convert.ToDecimal(ssgCalFrequencies(frequency_index_lower)))
            ' Continuing the example: (700 − 600)/(1000 − 600) = 0.25, so the result is A_Diff +
            ' 0.25·(C_Diff − A_Diff), rounded to 2 decimals.
            adjustedLevel = ((AC_freq_difference / AC_correction_difference) * (C_Diff - A_Diff)) + (A_Diff)

            'final value
            adjustedLevel = Math.Round(adjustedLevel, 2)
            Return adjustedLevel

        Catch ex As Exception
            ' After the message the function ends without a Return, so callers get 0 and the level
            ' is sent without correction.
            FormMessage.ShowAutoCloseMessage(File_io.translate("Error applying calibration"), 10, False, False)
        End Try


    End Function
    Public Shared Sub LoadSSGCorrections()
        Dim fullFilePath As String = Settings.calFactorPath & "\HFScopeCal" & Settings.CalFileExtension
        Dim row As Integer
        Dim col As Integer
        Dim rowIndex As Integer
        Dim colIndex As Integer

        Dim rows As String()
        Dim headers As String()
        Dim strs As String()
        Dim sr As StreamReader = Nothing
        Try

        If System.IO.File.Exists(fullFilePath) Then

            sr = System.IO.File.OpenText(fullFilePath)
            ' Lines are split on CR, and the LF left at the start of each piece is trimmed off
            ' later. A file of 8 lines that each end in CRLF splits into 9 pieces, so row = 7 and
            ' the table gets rows 0 to 7.
            rows = sr.ReadToEnd().Split(Chr(13))
            ' Row 0 is used only to count columns and is also stored as data; every row must have
            ' at least that many fields, or the indexing throws and the catch shows the error.
            headers = rows(0).Split(",")
            row = rows.Length - 2
            col = headers.Length - 1

            ReDim ssgCorrectionArray(row, col)

            For rowIndex = 0 To row
                strs = rows(rowIndex).Split(",")
                For colIndex = 0 To col
                    ' An empty field is stored as "0", so a blank cell means no correction.
                    If strs(colIndex) = "" Then strs(colIndex) = "0"
                    ssgCorrectionArray(rowIndex, colIndex) = (strs(colIndex).Trim(Chr(10)))
                Next
            Next
            sr.Close()
            ssgCorrectionsLoaded = True


        Else
            FormMessage.ShowAutoCloseMessage(File_io.translate("HF Scope Cal file does not exist, failed to apply calibration. Defaults Loaded"), 1, False, False)
            row = 7
            col = 2
            Dim Value As String = "0"
            ' With no file, an 8 × 3 table of zeros, one row per frequency and one column per
            ' level, is created and then saved, so the next run loads it from disk.
            ReDim ssgCorrectionArray(7, 2)
            For rowIndex = 0 To row
                For colIndex = 0 To col
                    ssgCorrectionArray(rowIndex, colIndex) = Value
                Next
            Next
            ssgCorrectionsLoaded = True
            saveSSGCalfactors()
        End If

    Catch ex As Exception
        If sr IsNot Nothing Then sr.Close()
        FormMessage.ShowAutoCloseMessage("Error - " & ex.ToString, 5, False, False)
    End Try
    End Sub
    Public Shared Sub saveSSGCalfactors()
        ' The fixed 8 × 3 size matches the two point arrays, not the size of the loaded table; a
        ' loaded table smaller than this makes the indexing throw.
        Dim max_row As Integer = 8
        Dim max_col As Integer = 3
        Dim row As Integer
        Dim col As Integer
        Dim strLine As String

        Try
            ' Saving is skipped until a table exists, so an unloaded table never overwrites the
            ' file.
            If Not ssgCorrectionsLoaded Then
                Exit Sub
            End If
            Using writer As StreamWriter = New StreamWriter(Settings.calFactorPath & "\HFScopeCal" & Settings.CalFileExtension, False)
                'save values on every line
                For row = 0 To max_row - 1  'save every line         
                    For col = 0 To max_col - 1 'columns
                        strLine = ""
                        writer.Write((ssgCorrectionArray(row, col)))
                        strLine = ssgCorrectionArray(row, col)
                        If col <> max_col - 1 Then 'if not last column
                            writer.Write(",") 'write comma delimiter
                            strLine &= ","
                        End If
                    Next col

                    ' Each row ends in CRLF, which matches the CR split and LF trim in
                    ' LoadSSGCorrections.
                    writer.Write(vbCrLf) 'carriage return (windows style)
                Next row

                writer.Close()
            End Using

        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage(File_io.translate("An error occurred while saving calibration factors for High Bandwidth"), 2, False, False)
            FormMessage.ShowAutoCloseMessage(ex.ToString, 5, False, False)
        End Try
    End Sub

End Class

''' <summary>
''' The callback a child form runs when it closes (RunOnClose / RunOnQuit).
''' </summary>
Public Delegate Sub voidDelegate()
