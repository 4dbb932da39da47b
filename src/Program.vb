' Starts the program by fixing number formatting and keeping the backlight powered. It then opens
' the calibrator and DMM serial ports, each wrapped in a Calibrator that its SerialInput points
' back to. Next it reads stored settings and the calibrator's identity, loads specifications and
' runs MainForm until it closes, with the start-up form showing progress. The scope bandwidth
' table is fetched on a second thread, which Main joins before the main form opens. Shared helpers
' read and set the device clock through SYSTEMTIME and find a storage card folder.
Imports System.Runtime.InteropServices
Imports System.Threading

NotInheritable Class Program

    <DllImport("coredll.dll")> _
    <MTAThread()> _
    Public Shared Function SetPowerRequirement(ByVal device As String, ByVal deviceState As Integer, ByVal deviceFlags As Integer, ByVal systemState As IntPtr, ByVal stateFlags As Integer) As IntPtr
    End Function
    <DllImport("coredll.dll")> _
    Public Shared Function ReleasePowerRequirement(ByVal handle As IntPtr) As Integer
    End Function
    <DllImport("coredll.dll")> _
    Public Shared Function GetSystemTime(ByRef lpSystemTime As SYSTEMTIME) As UInteger
    End Function
    <DllImport("coredll.dll")> _
    Public Shared Function SetSystemTime(ByRef lpSystemTime As SYSTEMTIME) As UInteger
    End Function
    <DllImport("coredll.dll")> _
    Public Shared Function GetLocalTime(ByRef lpSystemTime As SYSTEMTIME) As UInteger
    End Function
    <DllImport("coredll.dll")> _
    Public Shared Function TouchCalibrate() As Boolean
    End Function
    <DllImport("coredll.dll")> _
    Public Shared Function SetLocalTime(ByRef lpSystemTime As SYSTEMTIME) As UInteger
    End Function
    ''' <summary>
    ''' D0 to D4 take the values 0 to 4 in order, so D1 is passed as 1 and PwrDeviceMaximum is 5.
    ''' </summary>
    Public Enum CEDEVICE_POWER_STATE
        PwrDeviceUnspecified = -1
        D0 = 0
        D1
        D2
        D3
        D4
        PwrDeviceMaximum
    End Enum

    Public Shared Sub Main()
        ' Stays IntPtr.Zero until the power requirement is set, which tells the outer Catch
        ' whether there is a handle to release.
        Dim hstate As IntPtr = IntPtr.Zero
        Try
            ' Numbers sent to the instruments and read from them use "." as the decimal point, as
            ' the keypad does, on every thread and whatever the culture's own number format.
            Dim numberCulture As Globalization.CultureInfo = CType(Globalization.CultureInfo.CurrentCulture.Clone(), Globalization.CultureInfo)
            numberCulture.NumberFormat = Globalization.CultureInfo.InvariantCulture.NumberFormat
            Globalization.CultureInfo.DefaultThreadCurrentCulture = numberCulture
            Threading.Thread.CurrentThread.CurrentCulture = numberCulture
            ' Holds the backlight device "BKL1:" at D1 while the program runs. The handle is
            ' released after the main form closes, or when start-up fails.
            hstate = SetPowerRequirement("BKL1:", CInt(CEDEVICE_POWER_STATE.D1), 1, IntPtr.Zero, 0)
            ' The form is shown and refreshed at once so its text and progress squares appear
            ' while the blocking steps below run on this thread.
            Dim f As New FormStartup
            f.lblVersionNum.Text = Settings.versionNumber
            f.Show()
            f.Refresh()

            f.DisplayStartText("Initialising Data Port")

            'initialise main serial port
            Dim serialInput As New SerialInput
            Dim mainPort As CalibratorPort
            Try
                ' Either failure ends start-up through Main's outer Catch, which shows a fixed
                ' message and releases the power handle; the DMM port below is handled the same
                ' way.
                mainPort = New CalibratorPort(serialInput, Settings.calibratorSerialportName)
            Catch ex As System.UnauthorizedAccessException
                Throw New Exception("Serial Port Not Available")
            Catch ex As Exception
                Throw New Exception("Serial Port Error")
            End Try

            Dim transmitter As New Calibrator(mainPort)
            ' The input handler is linked to the Calibrator built on its own port; the DMM pair is
            ' linked the same way.
            serialInput.calibrator = transmitter

            'make sure that the transmitter is working
            Try
                ' A reset that throws is taken as no calibrator on the port and stops start-up.
                transmitter.reset()
            Catch
                Throw New Exception("Cannot contact calibrator")
            End Try

            f.DisplayStartText("Initialising DMM Port")

            'initialise DMM port
            Dim serialInputDMM As New SerialInput
            Dim dmmPort As CalibratorPort
            Try
                dmmPort = New CalibratorPort(serialInputDMM, Settings.multimeterSerialportName)
            Catch ex As System.UnauthorizedAccessException
                Throw New Exception("DMM Serial Port Not Available")
            Catch ex As Exception
                Throw New Exception("DMM Serial Port Error")
            End Try

            Dim meterTransmitter As New Calibrator(dmmPort)
            serialInputDMM.calibrator = meterTransmitter

            'get the scope bandwidth correction table
            Dim scopeBandwidthThread As New System.Threading.Thread(AddressOf transmitter.getScopeBandwidth)
            ' getScopeBandwidth runs alongside the settings loading on this thread; the Join
            ' before Application.Run waits for it to finish.
            scopeBandwidthThread.Start()

            f.CycleSquare(1)


            f.DisplayStartText("Loading Settings...")
            f.CycleSquare(2)
            'load setting data
            Dim loadedPswd As String = File_io.read_file("setting_password")
            ' An empty read leaves the default passcode; text that is not a whole number makes
            ' CType throw, which ends start-up through the outer Catch.
            If loadedPswd <> "" Then Settings.System_Passcode = CType(loadedPswd, Int64)

            f.CycleSquare(3)

            ' Each stored value replaces its default only when the read is not empty; an
            ' unparsable signal generator address makes IPAddress.Parse throw and ends start-up.
            Dim gpib_address As String = File_io.read_file("gpib_address")
            If gpib_address <> "" Then Settings.meterAddress = gpib_address
            Dim sg_address As String = File_io.read_file("signal_generator_address")
            If sg_address <> "" Then Settings.signalGeneratorIPAddress = System.Net.IPAddress.Parse(sg_address)
            Dim ss_disp_mode As String = File_io.read_file("specificiation_display_mode")
            ' Any stored value other than "", "0" or "1" leaves specificationDisplayMode
            ' unchanged.
            If ss_disp_mode = "" Then Settings.specificationDisplayMode = 0
            If ss_disp_mode = "0" Then Settings.specificationDisplayMode = 0
            If ss_disp_mode = "1" Then Settings.specificationDisplayMode = 1
            f.CycleSquare(4)

            f.DisplayStartText("Loading Translations...")
            File_io.LoadTranslationData()

            Try
                Dim idString As String = transmitter.readId
                Dim strArray() As String
                Dim verArray() As String
                ' The identity is split on single spaces: token 2 gives the model, token 4 the
                ' dotted version and token 6 the serial number. For the tokens "a b 4015 c 1.2.3 d
                ' 987", this gives model 4015 and version parts 1, 2 and 3.
                strArray = Split(idString, " ")
                verArray = Split(strArray(4), ".")
                If strArray.Length > 1 Then
                    ' A conversion failure is ignored, so fields assigned before it keep their new
                    ' values and the rest keep their previous ones.
                    Try
                        Settings.model_number = Convert.ToInt16(strArray(2))
                        Settings.pic_version = Convert.ToInt16(verArray(0))
                        Settings.pic_version_major = Convert.ToInt16(verArray(1))
                        Settings.pic_version_minor = Convert.ToInt16(verArray(2))
                        Settings.serial_number = Trim(strArray(6))
                    Catch ex As Exception

                    End Try
                End If

            Catch
                ' A failure in readId or in indexing the tokens only shows a translated notice
                ' that closes after five seconds; start-up goes on.
                FormMessage.ShowAutoCloseMessage(File_io.translate("An error occurred while loading information from low level hardware"), 5, False, False)
            End Try
            f.CycleSquare(5)

            ' Any model other than 4015, including one never read, uses the 4010 specification
            ' file.
            If Settings.model_number = 4015 Then
                Settings.SpecificationFilePath = "\NANDFlash\4015_Specification.4000spec"
            Else
                Settings.SpecificationFilePath = "\NANDFlash\4010_Specification.4000spec"
            End If
            If System.IO.File.Exists(Settings.SpecificationFilePath) Then
                f.DisplayStartText(File_io.translate("Loading Specifications") & "...")
                System.Threading.Thread.Sleep(100)
                Specifications.LoadSpecifications()
                Settings.specificationsLoaded = True
            Else
                Settings.specificationsLoaded = False
            End If
            System.Threading.Thread.Sleep(100)

            gpib_address = File_io.read_file("calibrator_gpib_address")
            ' The address defaults to 22 when nothing is stored; non-numeric text makes
            ' Convert.ToInt16 throw and ends start-up.
            If gpib_address = "" Then gpib_address = "22"
            Dim intGpibAddress As Integer = Convert.ToInt16(gpib_address)
            Settings.calibratorGpibAddress = intGpibAddress

            transmitter.set_GPIB_address(Settings.calibratorGpibAddress)
            System.Threading.Thread.Sleep(100)

            Dim theTime As Boolean = transmitter.syncTime()
            Settings.turnontime = Date.Now
            System.Threading.Thread.Sleep(100)
            transmitter.setEmulationMode()

            f.DisplayStartText(File_io.translate("Starting") & "...")
            ' The main form is never started while the bandwidth thread is still running.
            scopeBandwidthThread.Join()
            System.Threading.Thread.Sleep(1000)
            ' Blocks until the main form closes. Only then is the start-up form closed and, on
            ' this path, the power requirement released.
            Application.Run(New MainForm(transmitter, serialInput, meterTransmitter, serialInputDMM))
            f.Close()
            Dim value As Integer = ReleasePowerRequirement(hstate)
        Catch
            ' Releases only a handle that was actually obtained; the message is the same fixed
            ' text whatever the cause.
            If Not hstate.Equals(IntPtr.Zero) Then ReleasePowerRequirement(hstate)
            FormMessage.ShowAutoCloseMessage("StartupForm Error", 1, True, False)
        End Try
    End Sub
    Private Shared Sub domain_UnhandledException(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)

    End Sub
    ''' <summary>
    ''' Returns the last root directory whose attributes include the 256 bit, skipping paths
    ''' containing "Network", or an empty string when none matches.
    ''' </summary>
    Public Shared Function GetStorageCardFolder() As String
        Dim folder As String = String.Empty
        'Get directories of the root directory
        For Each dir As String In System.IO.Directory.GetDirectories("\")
            'Create DirectoryInfo object for the directory
            Dim info As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(dir)
            'Exclude Network drive
            If dir.Contains("Network") Then Continue For
            'If the the code reaches this point, then it should,in theory, be a storage card
            If (info.Attributes And 256) = 256 Then 'SpecialFlag
                folder = dir
            End If
        Next
        Return folder
    End Function

    Public Shared Function GetSecond() As String
        'Obtaining system time example
        Dim st As New SYSTEMTIME()
        GetLocalTime(st)

        ' The seconds field is prefixed with "0" and passed to NumConv.Right with a width of 2.
        Return NumConv.Right("0" & CStr(st.wSecond), 2)
    End Function
    Public Shared Function GetTime() As String
        'Obtaining system time example
        Dim st As New SYSTEMTIME()
        GetLocalTime(st)

        Return NumConv.Right("0" & st.wHour.ToString(), 2) + ":" + NumConv.Right("0" & st.wMinute.ToString(), 2)
    End Function
    Public Shared Function GetDate() As String
        'Obtaining system date example
        Dim st As New SYSTEMTIME()
        GetLocalTime(st)

        ' Day, month and year each get a leading "0" and go through NumConv.Right with width 2,
        ' joined with "/" in day/month/year order.
        Return NumConv.Right("0" & st.wDay.ToString(), 2) + "/" + NumConv.Right("0" & st.wMonth.ToString(), 2) + "/" + NumConv.Right("0" & st.wYear.ToString(), 2)

    End Function
    Public Shared Sub SetTime(ByVal new_h As Integer, ByVal new_m As Integer)
        'Set local system time 
        Dim st As New SYSTEMTIME()
        GetLocalTime(st)
        ' The hour wraps by Mod 24, so 25 sets hour 1, while the minute is used as given. A
        ' negative argument makes Convert.ToUInt16 throw OverflowException. The date, seconds and
        ' milliseconds keep the values just read.
        st.wHour = Convert.ToUInt16(new_h Mod 24)
        st.wMinute = Convert.ToUInt16(new_m)
        SetLocalTime(st)

    End Sub
    Public Shared Sub TouchCalibrate1()
        TouchCalibrate()
    End Sub
    Public Shared Sub SetDate(ByVal new_d As Integer, ByVal new_m As Integer, ByVal new_y As Integer)
        'Set local system time 
        Dim st As New SYSTEMTIME()
        GetLocalTime(st)
        st.wDay = Convert.ToUInt16(new_d)
        st.wMonth = Convert.ToUInt16(new_m)
        ' new_y counts years after 2000, so 24 sets 2024; the time of day is kept from the value
        ' read.
        st.wYear = Convert.ToUInt16(2000 + new_y)
        SetLocalTime(st)

    End Sub

    ''' <summary>
    ''' Eight 16-bit fields in the order of the Win32 SYSTEMTIME structure, which the native time
    ''' functions fill or read in place through ByRef.
    ''' </summary>
    Public Structure SYSTEMTIME
        Public wYear As UShort
        Public wMonth As UShort
        Public wDayOfWeek As UShort
        Public wDay As UShort
        Public wHour As UShort
        Public wMinute As UShort
        Public wSecond As UShort
        Public wMilliseconds As UShort
    End Structure
End Class
