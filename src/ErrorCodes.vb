''' <summary>
''' this part of the code is ported from the regulator mk1 code
''' </summary>
''' <remarks></remarks>
Public Class ErrorCodes
    ' GPIB status breakdown byte
    ' Status byte
    Public Shared STB_RQS As Boolean = False    ' SRE bit 6 // Requesting Service
    ''' <summary>
    ''' These shared flags hold one register state for the whole process.
    ''' </summary>
    Public Shared STB_ESB As Boolean = False    ' SRE bit 5 // Event Status Byte
    Public Shared STB_MAV As Boolean = False    ' SRE bit 4 // Message Available // Not used by regulator
    Public Shared STB_EAV As Boolean = False    ' SRE bit 2 // Error Available
    Public Shared STB_OPER As Boolean = False   ' Dont care about other bits and are always 0

    ' Service request enable register
    Public Shared SRE_RQS As Boolean = False    ' SRE bit 6 // Not used
    ''' <summary>
    ''' This is the only enable flag that starts True.
    ''' </summary>
    Public Shared SRE_ESB As Boolean = True     ' SRE bit 5 // Event Status Byte
    Public Shared SRE_MAV As Boolean = False    ' SRE bit 4 // Not used - Used when output buffer reaches certain amount
    Public Shared SRE_EAV As Boolean = False    ' SRE bit 2 // Not used - Error available
    Public Shared SRE_OPER As Boolean = False   ' Used to put the regulator in a busy state if a regulator process is occuring

    ' Event Status Byte
    Public Shared ESR_PON As Boolean = True     ' ESR bit 7 // Power On           // only used for the error codes no error
    Public Shared ESR_CME As Boolean = False    ' ESR bit 5 // Command Error      //Used
    Public Shared ESR_EXE As Boolean = False    ' ESR bit 4 // Excecution Error  //Used
    Public Shared ESR_DDE As Boolean = False    ' ESR bit 3 // Device Defined     // Special   
    Public Shared ESR_QYE As Boolean = False    ' Query Error
    Public Shared ESR_OPC As Boolean = False    ' Operation Complete

    ' Event Status Enable
    Public Shared ESE_PON As Boolean = False    ' ESR bit 7 // Power On
    Public Shared ESE_CME As Boolean = False    ' ESR bit 5 // Command Error
    Public Shared ESE_EXE As Boolean = False    ' ESR bit 4 // Excecution Error
    Public Shared ESE_DDE As Boolean = False    ' ESR bit 3 // Device Defined // Used to alert parameter change has been rejected
    Public Shared ESE_QYE As Boolean = False    ' ESR bit 2 // Query Error
    Public Shared ESE_OPC As Boolean = False    ' Operation Complete

    ' Internal Status (not accessible as to avoid confusion)
    Public Shared ISR_STABLE As Boolean = False ' Signal is stable and ready


    ' Basic error codes

    Public Enum errorCode
        ''' <summary>
        ''' Each value is the index into the code and description tables. Reordering or adding codes
        ''' needs matching entries in every array.
        ''' </summary>
        None = 0
        UnrecognisedCommand = 1
        InvalidRange = 2
        InvalidFrequency = 3
        InvalidOutputValue = 4 ' amount (amperage or voltage)
        InvalidCalibrationFactor = 5
        UnauthorisedCommand = 6
        CommandCorrectIncorrectData = 7
        HighVoltageTimeout = 8
        OutputError = 9
        IGuardDetected = 10
        HighCurrentOverTemp = 11
        HighCurrentTimeout = 12
        CurrentOverCompliance = 13
        OutputOverload = 14
        SimulatedResistanceExcessVoltage = 15
        SimulatedResistanceExcessCurrent = 16
        SimulatedResistanceOffsetFailed = 17
    End Enum

    ''' <summary>
    ''' Any value outside 0 to 17 raises IndexOutOfRangeException. For example, OutputError (9)
    ''' gives "*9".
    ''' </summary>
    Public Shared Function getRemoteErrorcode(ByVal errorInt As errorCode) As String

        Dim errortext As String
        errortext = getCyvoniaErrorCode(errorInt)
        Return errortext
    End Function


    ''' <summary>
    ''' Each entry is "*" followed by its own index.
    ''' </summary>
    Private Shared Function getCyvoniaErrorCode(ByVal i As Integer) As String
        Dim errorcodes() As String = {"*0", _
                                      "*1", _
                                      "*2", _
                                      "*3", _
                                      "*4", _
                                      "*5", _
                                      "*6", _
                                      "*7", _
                                      "*8", _
                                      "*9", _
                                      "*10", _
                                      "*11", _
                                      "*12", _
                                      "*13", _
                                      "*14", _
                                      "*15", _
                                      "*16", _
                                      "*17"}
        Return errorcodes(i)
    End Function


    Private Shared Function getCyvoniaErrorDescription(ByVal i As Integer) As String

        ' Entries 0 to 14 are passed through File_io.translate. Entries 15 to 17 return the code
        ' string "*15" to "*17" instead of a description.
        Dim errorcodes() As String = {File_io.translate("No Error"), _
        File_io.translate("Remote command unrecognised"), _
        File_io.translate("Invalid range set"), _
        File_io.translate("Invalid frequency for range"), _
        File_io.translate("Invalid output for range"), _
        File_io.translate("Invalid Calibration Factor"), _
        File_io.translate("Unauthorsied command, enable calibration mode first"), _
        File_io.translate("Command valid, invalid syntax"), _
        File_io.translate("High Voltage Timeout reached"), _
        File_io.translate("Output Error"), _
        File_io.translate("Voltage on Terminals"), _
        File_io.translate("High Current Over temperature"), _
        File_io.translate("High Current Timeout reached"), _
        File_io.translate("Current over compliance"), _
        File_io.translate("Output Overload"), _
              "*15", _
            "*16", _
            "*17"}

        Return errorcodes(i)
    End Function


    Private Shared Function getFlukeErrorCode(ByVal i As Integer) As String
        ' Matches the other code table except index 11, HighCurrentOverTemp, which gives "1502".
        Dim errorcodes() As String = {"*0", _
                                      "*1", _
                                      "*2", _
                                      "*3", _
                                      "*4", _
                                      "*5", _
                                      "*6", _
                                      "*7", _
                                      "*8", _
                                      "*9", _
                                      "*10", _
                                      "1502", _
                                      "*12", _
                                      "*13", _
                                      "*14", _
                                      "*15", _
                                      "*16", _
                                      "*17"}
        Return errorcodes(i)
    End Function


    ''' <summary>
    ''' Clears only the six ESR flags, PON included. The STB, SRE and ESE flags are left unchanged.
    ''' </summary>
    Public Shared Sub resetESR()
        ESR_PON = False   ' ESR bit 7
        ESR_CME = False   ' ESR bit 5
        ESR_EXE = False   ' ESR bit 4
        ESR_DDE = False   ' ESR bit 3
        ESR_QYE = False
        ESR_OPC = False
    End Sub

End Class
