' Holds application-wide state as Shared fields: colours, soft-key layout sizes, serial port and
' network device settings, flash and USB storage paths with their file extensions, model and
' firmware numbers, and mode flags. Other code reads and overwrites these fields directly, so the
' values written here are only defaults until something assigns them. Two helper routines animate
' a menu panel by stepping its width, and they do nothing unless animateMenus is True.
Imports System.Net

Friend Class Settings
    Public Shared selected_language As String
    Public Shared versionNumber As String = "3.1.9 : 29th August 2019"
    Public Shared Service_Enabled As Boolean = True
    Public Shared System_Passcode As Long = 1234
    Public Shared Stored_Passcode As Long = 0
    Public Shared debug_mode As Boolean = False
    Public Shared show_exceptions As Boolean = False

    Public Shared turnontime As DateTime 'used to time turn on time

    ' General purpose colours.
    Public Shared bgColour As Color = Color.White
    Public Shared fgColour As Color = Color.Black
    Public Shared fgSelectedColour As Color = Color.DarkBlue
    Public Shared buttonColour As Color = Color.FromArgb(20, 100, 160)
    Public Shared buttonHighlightColour As Color = Color.FromArgb(20, 160, 200)
    Public Shared buttonTextColour As Color = Color.White
    Public Shared TransBlueColour As Color = Color.FromArgb(19, 101, 159)
    Public Shared LightBlueColour As Color = Color.FromArgb(192, 224, 255)
    Public Shared DarkGreyColour As Color = Color.FromArgb(150, 150, 150)
    Public Shared DarkRedColour As Color = Color.FromArgb(192, 0, 0)

    Public Shared softkeyWidth As Integer = 120
    Public Shared softkeyHeight As Integer = 70
    Public Shared softkeyLeft As Integer = 10
    Public Shared softkeyTop As Integer = 40
    Public Shared softkeyVerticalSpacing As Integer = 85

    ''' <summary>
    ''' The list is created once, when the class is first used, and one instance is shared by every
    ''' caller, so added presets stay in it for the life of the application unless they are removed.
    ''' </summary>
    Public Shared Presets As New List(Of CalibratorState)
    ''' <summary>
    ''' IPAddress.Parse runs during shared initialisation, so a malformed literal here would throw a
    ''' TypeInitializationException on the first access to any Settings member, not just this field.
    ''' </summary>
    Public Shared signalGeneratorIPAddress As IPAddress = IPAddress.Parse("192.168.1.171") ' Address of the signal generator box
    Public Shared calibratorSerialportName As String = "COM6"          ' Calibrator's microcontroller
    Public Shared multimeterSerialportName As String = "COM2"          ' Multimeter.
    Public Shared GPIBSerialportName As String = "COM7"          ' GPIB Card
    Public Shared networkUpdatePath As String = "\\updates.example\c\SoftwareDev\Calibrator\Calibrator\bin\Release"
    Public Shared usbUpdatePath As String = "\USBDisk"
    Public Shared DiagramPath As String = "\NANDFlash\Diagrams"
    Public Shared ProcPath As String = "\NANDFlash\Procedures"
    Public Shared ProcFileExtension As String = ".4000proc"
    Public Shared DataFlashPath As String = "\NANDFlash\Data"
    Public Shared DataUSBPath As String = "\USBDisk"
    Public Shared SettingsFlashPath As String = "\NANDFlash\Settings"
    Public Shared CalFileExtension As String = ".4000cal"
    Public Shared SpecificationFilePath As String = "\NANDFlash\Specification.4000spec"
    Public Shared LangPath As String = "\NANDFlash\Languages"
    Public Shared SoundPath As String = "\NANDFlash\Sounds"
    Public Shared calBackupPath As String = "\NANDFlash\CalBackup"
    Public Shared calBackupExtension As String = ".4000bak"
    Public Shared calFactorPath As String = "\NANDFlash\CalFactors"
    Public Shared HexFilePath As String = "\NANDFlash\HexFiles"
    Public Shared HexFileExtenstion As String = ".hex"
    Public Shared IDNFileExtension As String = ".4000IDN"
    Public Shared calibratorGpibAddress As Integer = 1
    Public Shared emulationMode As Integer = 0
    ''' <summary>
    ''' New String(1, 1) gives upper bounds of 1 in both dimensions, so the array is 2 by 2. It is
    ''' not Nothing before real translation data replaces it.
    ''' </summary>
    Public Shared TranslationData(,) As String = New String(1, 1) {}
    Public Shared cyclesquares As Boolean = False
    ''' <summary>
    ''' The values 0 to 2 match what is meant to be stored in emulationMode. That field is an
    ''' Integer rather than this enum, so comparisons need a conversion. Its default of 0
    ''' corresponds to None.
    ''' </summary>
    Public Enum emulationStates
        None = 0
        FPControl = 1
        FlukeEmulation = 2
    End Enum
    Public Shared EOL As String = "F"
    Public Shared uptime As Long = 0
    Public Shared remoteErrorCode As Integer = 0
    Public Shared model_number As Integer = 4010
    Public Shared serial_number As String = "4000"
    Public Shared pic_version_major As Integer = 2
    Public Shared pic_version_minor As Integer = 1
    Public Shared pic_version As Integer = 13
    Public Shared showSpecificationDuringWarmup As Boolean = False
    Public Shared specificationDuringWarmupPath As String = "\NANDFlash\Settings\specificationDuringWarmup.dat"
    Public Shared over_range As Decimal = -123456

    Public Shared enable_measure As Boolean = False        ' enables the remaining unitialised DMM functions
    Public Shared power_current_range As Integer = 0       ' range parameter for the dc power current (allows for 0 - 1A, 0 - 10A)

    Public Shared cmds As String = ""
    Public Shared cmdsin As String = ""
    Public Shared debugcomments As String = ""

    ' Menu settings
    Public Shared animateMenus As Boolean = True
    Public Shared UseMonoColours As Boolean = False

    ' general see of which function is selected (AC or DC)
    Public Shared selected_function As Integer = -1
    Public Shared ShowDeviation As Boolean = False
    Public Shared ShowOffset As Boolean = False
    Public Shared coil_turns As Integer = 0
    Public Shared power_coil_turns As Integer = 0

    ' see if the DMM is Initialised - so that it doesn't attempt to initialise every new menu
    Public Shared DMM_Initialised_OK As Boolean = True

    ''' <summary>
    ''' The members have no explicit values, so Std is 0. Because of that, Calibrator_Mode starts as
    ''' Std until it is assigned.
    ''' </summary>
    Enum CalibratorMode
        Std
        Power
        Scope
        SSG
        PWM
        WorkstationInsulation
        WorkstationContinuity
    End Enum

    Public Shared Calibrator_Mode As CalibratorMode

    Public Shared specificationsLoaded As Boolean
    Public Shared selectedProcedure As Procedure
    Public Shared meterModel As String
    Public Shared meterAddress As String
    Public Shared specificationDisplayMode As Integer

    ''' <summary>
    ''' When animateMenus is True, the width steps 141, 121, 101 and so on down to 1 and never
    ''' reaches 0, so the caller must hide the panel or set its final width. The eight steps each
    ''' repaint and sleep 20 ms, which blocks the calling thread for about 160 ms. Since it sets
    ''' control properties, it must run on the UI thread. When animateMenus is False, the width is
    ''' left unchanged.
    ''' </summary>
    Public Shared Sub panelAnimate_Hide(ByVal fPanel As Control)
        If animateMenus Then
            For i As Integer = 141 To 0 Step -20
                fPanel.Width = i
                fPanel.Refresh()
                System.Threading.Thread.Sleep(20)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The width steps 0, 20 and so on up to 140, so the panel ends at 140 rather than 141. This
    ''' takes the same eight repaint-and-sleep steps, blocks the calling thread in the same way, and
    ''' also changes nothing when animateMenus is False.
    ''' </summary>
    Public Shared Sub panelAnimate_Show(ByVal fPanel As Control)
        If animateMenus Then
            For i As Integer = 0 To 141 Step 20
                fPanel.Width = i
                fPanel.Refresh()
                System.Threading.Thread.Sleep(20)
            Next
        End If
    End Sub

    Public Shared scope_band_max As Long = 620000000    ' default to the DSO1053
    Public Shared ReturnToFunctionMenu As Boolean = False
    Public Shared DataInput As String
    Public Shared convert_to_scaled_number_units As String = ""
End Class
