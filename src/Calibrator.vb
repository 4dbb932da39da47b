' Drives a calibrator through a CalibratorPort, keeping a local copy of its range, main value,
' frequency, power, PWM and thermocouple settings and sending it short text commands. Typed or
' remote entries (setValue, setFrequencyString, incrementMainDigitsRemote) and knob steps
' (incrementDigits) become a value, unit and prefix. They are checked against CalibratorLimits and
' the fitted options, and end in set_range plus an output, frequency or mode command. setStatus
' decodes a hex status record (getStatus sends the CHKSTATE? query) and reports whether the
' display needs redrawing. Cal factors are cached per range and rewritten between a1 and a2, and a
' TCP socket drives a separate generator for the high-bandwidth scope range.
Imports System.Threading
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class Calibrator

    ''' <summary>
    ''' The ordinal of each member is its position in the option string returned by the U command.
    ''' isOptionEnabled indexes installed_options with it, so OPTION_SCOPE reads character 0,
    ''' OPTION_POWER character 1, and so on. Reordering or inserting members would shift every
    ''' option check.
    ''' </summary>
    Public Enum CalibratorOptions
        OPTION_SCOPE
        OPTION_POWER
        OPTION_PRT
        OPTION_TEMPERATURE
        OPTION_POWER_DDS
        OPTION_INDUCTANCE
        OPTION_PWM
        OPTION_SNIFFCHECK
        OPTION_RPM
        OPTION_CAPACITANCE
        OPTION_RESISTANCE
        OPTION_ACTIVE_RESISTANCE
        OPTION_NO_CAL_LIMITS_ON_FIXED_RANGES
        OPTION_HF_SCOPE
        OPTION_FREQUENCY
        OPTION_KV_AMPLIFIER
        OPTION_DCV
        OPTION_DCV_HIGH
        OPTION_DCI
        OPTION_DCI_HIGH
        OPTION_ACV
        OPTION_ACV_HIGH
        OPTION_ACI
        OPTION_ACI_HIGH
        OPTION_20V_AC_MOD
        OPTION_HIGH_BANDWIDTH
        OPTION_1_RANGES
        OPTION_REMOTE_SENSE

    End Enum

    ''' <summary>
    ''' Selects which editable field DigitsValue, DigitsString, highlightDigits and incrementDigits
    ''' act on. ReferenceDeviation and MainOffset have no case of their own in those methods and
    ''' fall through to MainDigits.
    ''' </summary>
    Public Enum Digits
        Main
        Frequency
        PowerCurrent
        PowerPhase
        ReferenceDeviation
        ScopePower
        PWMLevel
        PWMOffset
        MainOffset
    End Enum

    ''' <summary>
    ''' Set from the unit of a typed resistance value in setValue, from status flags in setStatus,
    ''' or directly by setOhmsMode. set_range sends I0, I1 or I2 for the first three members.
    ''' </summary>
    Public Enum OhmsMode
        TwoWire
        FourWire
        Simulated
        WorkstationInsulation
        WorkstationContinuity
    End Enum

    Public Enum CapsMode
        Passive
        Simulated
    End Enum

    Public Enum PRTMode
        Passive
        Simulated
    End Enum

    Public Enum VoltsMode
        TwoWire
        FourWire
    End Enum

    Public Enum TCMode
        DEG_C
        DEG_F
    End Enum

    Public Enum TempMode
        TC
        PRT
    End Enum

    ''' <summary>
    ''' Read by set_range only when adapterMode is electrometer; each member there sends its own p
    ''' command after the range command.
    ''' </summary>
    Public Enum EA008CurrentRange
        Curr_10nA
        Curr_100nA
        Curr_1uA
        Curr_10uA
        Curr_100uA
    End Enum

    ''' <summary>
    ''' Chosen by set_workstation_volts_measure_range from a voltage threshold and re-sent by
    ''' set_range when range 147 is selected in workstation mode.
    ''' </summary>
    Public Enum workstationVoltMeasureRange
        VMeas_100mV
        VMeas_1V
        VMeas_30V
    End Enum

    ''' <summary>
    ''' Chosen by set_workstation_insulation_volts_range, which rounds a requested voltage up to the
    ''' next step (75 falls in InsVolt_100V).
    ''' </summary>
    Public Enum WorkstationInsVoltRange
        InsVolt_50V
        InsVolt_100V
        InsVolt_250V
        InsVolt_500V
        InsVolt_1000V
    End Enum

    ''' <summary>
    ''' The nominal steps match the values that set_workstation_continuity snaps the main value to:
    ''' 1, 10, 19, 100, 190 and 1000.
    ''' </summary>
    Public Enum ContinuityRange
        Cont_1R
        Cont_10R
        Cont_19R
        Cont_100R
        Cont_190R
        Cont_1000R
    End Enum

    Public Enum HighlightDirection
        Left
        Right
    End Enum

    Public Enum ScopeImpedance
        Scope10M
        Scope1M
        Scope50R
    End Enum

    Public Enum ScopeWaveform
        Square
        DC
    End Enum

    ''' <summary>
    ''' Codes for Settings.selected_function: -1 = nothing pending, 51 = function select.
    ''' </summary>
    Public Enum Functions
        blank = -1
        Calibrator = 51
    End Enum

    ''' <summary>
    ''' Index of each cal factor within a range's list; setCalfactor sends index 0 as P, 1 as N, 2
    ''' as Z and 3 as MISCCAL, and calculateNewCalFactor treats point 2 as the zero point.
    ''' </summary>
    Public Const POS_FACTOR As Integer = 0
    Public Const NEG_FACTOR As Integer = 1
    Public Const ZERO_FACTOR As Integer = 2
    Public Const MISC_FACTOR As Integer = 3

    ''' <summary>
    ''' Every command and query in this class goes through this port; it is set once in the
    ''' constructor.
    ''' </summary>
    Private calibratorPort As CalibratorPort
    ''' <summary>
    ''' Range number as last selected by set_range or reported by setStatus; most limit, unit and
    ''' format lookups key on it.
    ''' </summary>
    Private current_range As Integer
    ''' <summary>
    ''' Set by set_scope_timebase_subrange and put back to 0 by each set_range.
    ''' </summary>
    Private current_subrange As Integer

    ''' <summary>
    ''' While True, isRangeChangePermitted refuses automatic range changes. set_range clears it, and
    ''' the string setValue clears it when a new value's unit differs from the current range's unit.
    ''' </summary>
    Public rangeHold As Boolean

    ''' <summary>
    ''' Last frequency and amplitude sent to the signal generator. The SSG_ methods resend only when
    ''' a request differs from these, so set_range zeroes them on entering the high-bandwidth range
    ''' to force a resend.
    ''' </summary>
    Public SSG_Last_Freq As Decimal
    Public SSG_Last_Amplitude As Decimal
    ''' <summary>
    ''' Zeroed whenever a workstation insulation or voltage-measure range is chosen.
    ''' </summary>
    Public workstation_null As Double

    ''' <summary>
    ''' Reflects whether SSG_Open_Socket last connected; SSG_Close_Socket clears it.
    ''' </summary>
    Public SSG_Socket_Open As Boolean = False
    ''' <summary>
    ''' Lets SSG_output_command skip sending RF on or off when the generator is already in the
    ''' requested state.
    ''' </summary>
    Public SSG_Output_On_State As Boolean = False
    Public Last_Low_To_GND_State As Boolean = False

    Public ReadOnly Property Range As Integer
        Get
            Return current_range
        End Get
    End Property

    Public ReadOnly Property Subrange As Integer
        Get
            Return current_subrange
        End Get
    End Property

    ''' <summary>
    ''' Current waveform index, 0 to 7, accepted by send_power_i_waveform_command or reported in the
    ''' power status block.
    ''' </summary>
    Private selected_power_i_waveform As Integer
    Public ReadOnly Property Power_i_waveform As Integer
        Get
            Return selected_power_i_waveform
        End Get
    End Property

    Public ScopeAmplitudeImpedance As Integer
    Public ScopeAmplitudeWaveform As Integer

    ''' <summary>
    ''' Voltage counterpart of selected_power_i_waveform, also limited to 0 to 7 when sent.
    ''' </summary>
    Private selected_power_v_waveform As Integer
    Public ReadOnly Property Power_v_waveform As Integer
        Get
            Return selected_power_v_waveform
        End Get
    End Property

    Private selected_power_range As Integer
    Public ReadOnly Property Power_range As Integer
        Get
            Return selected_power_range
        End Get
    End Property

    ''' <summary>
    ''' Updated only from the phase-stable character of a power status record in setStatus.
    ''' </summary>
    Private power_phase_stable As Boolean
    Public ReadOnly Property phase_stable As Boolean
        Get
            Return power_phase_stable
        End Get
    End Property
    ''' <summary>
    ''' Latched by setOutputError and cleared by resetAllStates, which runs at start-up and whenever
    ''' status shows the output turning on.
    ''' </summary>
    Private outputErrorState As Boolean
    Public ReadOnly Property stateOutputError As Boolean
        Get
            Return outputErrorState
        End Get
    End Property


    ''' <summary>
    ''' Each value setter sets this True on entry and clears it only on the path that actually sends
    ''' a command, so a rejected entry leaves the input-error flag raised for the display.
    ''' </summary>
    Private inputErrorState As Boolean
    Public ReadOnly Property stateInputError As Boolean
        Get
            Return inputErrorState
        End Get
    End Property

    ''' <summary>
    ''' Lets other code raise or clear the input-error flag directly.
    ''' </summary>
    Sub SetInputErrorState(ByVal NewState As Boolean)

        inputErrorState = NewState

    End Sub

    ''' <summary>
    ''' Follows the output bit of each status record; turn_output_on and turn_output_off change it
    ''' locally only when called with ForceState True.
    ''' </summary>
    Private outputOnState As Boolean
    Public ReadOnly Property stateOutputOn As Boolean
        Get
            Return outputOnState
        End Get
    End Property


    ''' <summary>
    ''' The fault flags below are latched by the set_ methods further down and cleared together by
    ''' resetAllStates.
    ''' </summary>
    Private hv_timeout_state As Boolean
    Public ReadOnly Property stateHVTimeout As Boolean
        Get
            Return hv_timeout_state
        End Get
    End Property

    Private pwm_polarity_negative As Boolean
    Public ReadOnly Property statePwmPolarity As Boolean
        Get
            Return pwm_polarity_negative
        End Get
    End Property
    Private iguard_state As Boolean
    Public ReadOnly Property stateIguard As Boolean
        Get
            Return iguard_state
        End Get
    End Property

    Private over_temp_state As Boolean
    Public ReadOnly Property stateOverTemp As Boolean
        Get
            Return over_temp_state
        End Get
    End Property

    Private current_timeout_state As Boolean
    Public ReadOnly Property stateCurrentTimeout As Boolean
        Get
            Return current_timeout_state
        End Get
    End Property

    Private over_comp_state As Boolean
    Public ReadOnly Property stateOverComp As Boolean
        Get
            Return over_comp_state
        End Get
    End Property

    Private over_load_state As Boolean
    Public ReadOnly Property stateOverLoad As Boolean
        Get
            Return over_load_state
        End Get
    End Property
    ''' <summary>
    ''' Starts True; send_neg_gnd_command does not change it directly, but setStatus reloads it from
    ''' status bit &amp;H2 after the follow-up status query.
    ''' </summary>
    Public neg_to_gnd_state As Boolean = True
    Public ReadOnly Property state_neg_to_gnd As Boolean
        Get
            Return neg_to_gnd_state
        End Get
    End Property

    ''' <summary>
    ''' Set and cleared only by setWorkstationMode; set_range adds the workstation p commands while
    ''' it is True.
    ''' </summary>
    Private workstation_Mode As Boolean = False
    Public ReadOnly Property workstationMode As Boolean
        Get
            Return workstation_Mode
        End Get
    End Property

    ''' <summary>
    ''' Shared across instances; set_start_state clears it and reset sets it after the start state
    ''' has been rebuilt.
    ''' </summary>
    Public Shared calibrator_has_reset As Boolean = False
    ''' <summary>
    ''' The ohms, caps and volts modes are Shared, so they belong to the class, not to one
    ''' calibrator object.
    ''' </summary>
    Public Shared ohms_Mode As OhmsMode
    Public Shared caps_Mode As CapsMode
    Public TC_Mode As TCMode
    Public PRT_Mode As PRTMode
    Public TemperatureMode As TempMode
    Public Shared volts_mode As VoltsMode
    Public remoteMode As Boolean
    Public thermocouple_type As String
    Public thermocouple_auto_cj As Boolean
    Public thermocouple_cj_temp As Double
    ''' <summary>
    ''' Stored only after set_prt_zero has sent an accepted value; the default of 100 is set in
    ''' set_start_state.
    ''' </summary>
    Public simPrt_Zero As Decimal

    Public continuity_current As Double
    Public workstation_measured_current As Double
    Public workstation_measured_voltage As Double
    Public insulation_voltage As Double
    Public insulation_voltage_peak As Double
    Public insulation_current As Double
    ''' <summary>
    ''' Shared like the other workstation mode values; reset to InsVolt_1000V by set_start_state.
    ''' </summary>
    Public Shared workstation_insulation_v_range As WorkstationInsVoltRange
    Public Shared EA008AdapterRange As EA008CurrentRange
    ''' <summary>
    ''' Lazily filled from the U reply by isOptionEnabled; Nothing means the options have not yet
    ''' been read, or the last read failed.
    ''' </summary>
    Private installed_options As List(Of Boolean)


    ''' <summary>
    ''' Editable number fields. Their formatting and stepping take a range number, with 200, 400,
    ''' 401 and 402 used as format indices for scope power, PWM level, PWM offset and PWM frequency.
    ''' </summary>
    Public MainDigits As DisplayNumber
    Friend PowerCurrentDigits As DisplayNumber
    Private PowerPhaseDigits As DisplayPhaseNumber
    Friend FrequencyDigits As DisplayFrequencyNumber
    Friend ScopePowerDigits As DisplayScopePowerNumber
    Friend PWMLevel As DisplayNumber
    Friend PWMOffset As DisplayNumber
    Public OffsetDigits As DisplayNumber
    Public PWMOffsetPolarity As Boolean
    ''' <summary>
    ''' Set to the new value whenever setValue changes range; DeviationFromReference measures
    ''' MainDigits against it.
    ''' </summary>
    Public MainReferenceValue As Decimal

    'Workstation related properties
    Public adapterMode As CalibratorLimits.AdapterModes
    Public adapterRange As Integer
    Public adapterAuto As Boolean
    Public workstationVoltageRange As workstationVoltMeasureRange

    ''' <summary>
    ''' Raised when the string setValue switches volts_mode to four-wire; the numeric setValue then
    ''' sends 4WIREV once and lowers it.
    ''' </summary>
    Public RemoteSenseStateChanged As Boolean = False

    Private SocketClient As Socket
    Private buffer(99) As Byte 'Stores bytes that are sent/recv
    Private remoteIPAddress As IPAddress
    Private remoteEndPoint As IPEndPoint

    ''' <summary>
    ''' The port must be ready before any method here is called; the constructor only builds local
    ''' state and sends nothing.
    ''' </summary>
    Sub New(ByVal calport As CalibratorPort)
        calibratorPort = calport
        set_start_state()
    End Sub
    ''' <summary>
    ''' Restores every local field to its power-up value without talking to the instrument;
    ''' send_reset and reset both call it after *RST.
    ''' </summary>
    Private Sub set_start_state()

        current_range = 1
        rangeHold = False
        ' Fault flags are cleared before the mode fields so that a fresh start never shows a stale
        ' fault.
        resetAllStates()
        Calibrator_Mode = CalibratorMode.Std
        ohms_Mode = Calibrator.OhmsMode.TwoWire
        caps_Mode = Calibrator.CapsMode.Passive
        TC_Mode = Calibrator.TCMode.DEG_C
        remoteMode = False

        ' New display-number objects are created rather than cleared, so any reference to the old
        ' ones held elsewhere no longer follows this calibrator.
        MainDigits = New DisplayNumber
        MainReferenceValue = 0
        PowerCurrentDigits = New DisplayNumber
        PowerPhaseDigits = New DisplayPhaseNumber
        FrequencyDigits = New DisplayFrequencyNumber
        ScopePowerDigits = New DisplayScopePowerNumber

        PWMLevel = New DisplayNumber
        PWMOffset = New DisplayNumber
        PWMOffsetPolarity = False
        OffsetDigits = New DisplayNumber

        selected_power_i_waveform = 0
        selected_power_v_waveform = 0

        thermocouple_auto_cj = True
        thermocouple_cj_temp = 0.0
        thermocouple_type = "K"
        TemperatureMode = Calibrator.TempMode.TC
        simPrt_Zero = 100
        workstation_Mode = False
        continuity_current = 0.0
        workstation_measured_current = 0.0
        workstation_measured_voltage = 0.0
        insulation_voltage = 0.0
        insulation_voltage_peak = 0.0
        insulation_current = 0.0
        workstation_null = 0
        workstation_insulation_v_range = WorkstationInsVoltRange.InsVolt_1000V
        workstation_null = 0.0
        workstationVoltageRange = workstationVoltMeasureRange.VMeas_30V
        adapterMode = CalibratorLimits.AdapterModes.none
        adapterRange = 0
        coil_turns = 0
        power_coil_turns = 0

        calibrator_has_reset = False
        ScopeAmplitudeImpedance = 0
        ScopeAmplitudeWaveform = 0

    End Sub

    ''' <summary>
    ''' Sends *RST and rebuilds the local state (send_reset already rebuilds it once), then marks
    ''' that a reset happened.
    ''' </summary>
    Public Sub reset()

        send_reset()
        set_start_state()
        calibrator_has_reset = True

    End Sub


    ''' <summary>
    ''' Clears all latched fault flags and the input-error flag together; it sends nothing.
    ''' </summary>
    Public Sub resetAllStates()

        outputErrorState = False
        hv_timeout_state = False
        iguard_state = False
        over_temp_state = False
        current_timeout_state = False
        over_comp_state = False
        over_load_state = False
        inputErrorState = False

    End Sub


    ''' <summary>
    ''' Returns the raw identification line for *IDN?.
    ''' </summary>
    Public Function readId() As String

        readId = calibratorPort.send_string_and_readline("*IDN?")

    End Function


    ''' <summary>
    ''' Reads SLFCHK, drops the reply's first five characters and splits the rest on commas. The
    ''' first four fields are shown as supply voltages for two seconds, so the reply must hold at
    ''' least four fields. The returned "0" does not depend on the reply.
    ''' </summary>
    Public Function run_selfTest() As String
        Dim t, st As String
        Dim arr() As String
        t = read_calibrator("SLFCHK")
        st = t.Substring(5)
        arr = Split(st, ",")

        t = "25V Supply : " + arr(0) + "V" + vbCrLf + "10V Supply : " + arr(1) + "V" + vbCrLf + "15V Supply : " + arr(2) + "V" + vbCrLf + "35V Supply : " + arr(3) + "V"
        FormMessage.ShowAutoCloseMessage(t, 2)
        Return "0"
    End Function

    ''' <summary>
    ''' Sends T and returns the raw reply line; readVersionInfo does the same but returns an empty
    ''' string on failure.
    ''' </summary>
    Public Function readTD() As String

        readTD = calibratorPort.send_string_and_readline("T")

    End Function

    ''' <summary>
    ''' Generic query: sends any command and returns the one reply line.
    ''' </summary>
    Public Function read_calibrator(command As String) As String

        read_calibrator = calibratorPort.send_string_and_readline(command)

    End Function

    ''' <summary>
    ''' Reads the option string once and caches one Boolean per character, True only for "1". With
    ''' reply "1101", options 0, 1 and 3 are fitted, 2 is not, and any index from 4 up reads as not
    ''' fitted.
    ''' </summary>
    Public Function isOptionEnabled(option_id As CalibratorOptions) As Boolean
        If (installed_options Is Nothing) Then
            installed_options = New List(Of Boolean)
            Try
                Dim str_options As String
                ' U is sent twice and only the second reply is kept.
                str_options = calibratorPort.send_string_and_readline("U")
                str_options = calibratorPort.send_string_and_readline("U")
                For i As Integer = 0 To str_options.Length - 1
                    installed_options.Add((str_options(i) = "1"))
                Next
            Catch
                installed_options = Nothing
                Return (False)
            End Try
        End If

        ' Indices past the end of the reply count as not fitted rather than raising an error.
        If ((option_id >= 0) And (option_id < installed_options.Count)) Then
            Return ((installed_options(option_id)))
        End If

        Return (False)

    End Function
    ''' <summary>
    ''' Writes the widest scope bandwidth for the fitted options; the high-bandwidth option is
    ''' tested first, so it wins when both scope options are present.
    ''' </summary>
    Public Sub getScopeBandwidth()
        If isOptionEnabled(CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then
            Settings.scope_band_max = 6400000000
        ElseIf isOptionEnabled(CalibratorOptions.OPTION_HF_SCOPE) Then
            Settings.scope_band_max = 620000000
        Else
            Settings.scope_band_max = 360000000
        End If


    End Sub
    ''' <summary>
    ''' Queries the unlock status twice, half a second apart, and keeps only the second reply. Any
    ''' text up to a colon is removed, and a value of 2 or 3 counts as unlocked; any error gives
    ''' False.
    ''' </summary>
    Public Function Get_lock_Status() As Boolean
        Try

            Dim t As String
            t = calibratorPort.send_string_and_readline("SYSTEM:UNLOCK:STATUS")
            Thread.Sleep(500)
            t = calibratorPort.send_string_and_readline("SYSTEM:UNLOCK:STATUS")
            ' The reply may carry a label before a colon ("STATUS: 2" becomes "2"); a reply
            ' without a colon is used as it is.
            If InStr(t, ":") > 0 Then
                t = Trim(Mid(t, InStr(t, ":") + 1, Len(t)))
            End If
            If t = "2" Or t = "3" Then Return True
            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same label stripping as Get_lock_Status; a non-numeric or failed reply gives 0.
    ''' </summary>
    Public Function Get_lock_Remaining() As Integer
        Try

            Dim t As String
            t = calibratorPort.send_string_and_readline("SYSTEM:UNLOCK:REMAINING")
            If InStr(t, ":") > 0 Then
                t = Trim(Mid(t, InStr(t, ":") + 1, Len(t)))
            End If
            Return CInt(t)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the code text after any colon, or an empty string if the query fails.
    ''' </summary>
    Public Function Get_lock_Code() As String
        Try
            Dim t As String
            t = calibratorPort.send_string_and_readline("SYSTEM:UNLOCK:CODE")
            If InStr(t, ":") > 0 Then
                t = Trim(Mid(t, InStr(t, ":") + 1, Len(t)))
            End If
            Return t
        Catch
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Sends the code and reads the reply line to keep the port in step; errors are ignored and
    ''' nothing is returned.
    ''' </summary>
    Public Sub Send_Lock_Code(ByVal UCode As String)
        Try
            calibratorPort.send_string_and_readline("SYSTEM:UNLOCK " + UCode)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads the adapter voltage with the v query; unparsable text gives 0, which callers such as
    ''' adjustResistanceZero treat as no reading.
    ''' </summary>
    Public Function readAdapterVoltage() As Double
        Dim t As String
        Dim v As Double

        t = calibratorPort.send_string_and_readline("v")
        v = 0
        Try
            v = Double.Parse(t)
        Catch ex As Exception
            v = 0
        End Try

        Return (v)

    End Function

    ''' <summary>
    ''' Repeatedly corrects the zero cal factor (point 2) of range 164 while the adapter voltage
    ''' lies outside ±10000. Each pass reports v/100000 as the measured resistance, so v = 25000
    ''' gives "0.25R" with nominal 0. It stops once a reading falls inside the band.
    ''' </summary>
    Public Function adjustResistanceZero() As String

        Dim v As Double
        Dim new_r As Double

        v = readAdapterVoltage()
        new_r = v / 100000
        ' Negative and positive excursions are handled by separate loops, so a correction that
        ' overshoots from below past +10000 is then corrected by the second loop.
        While v < -10000
            calculateNewCalFactor(164, 2, 0, new_r.ToString + "R")
            v = 0
            ' Keeps reading until a non-zero value arrives, because readAdapterVoltage returns 0
            ' for a failed read.
            While v = 0.0
                v = readAdapterVoltage()
            End While
            new_r = v / 100000
            FormMessage.ShowAutoCloseMessage("Measured V = " + v.ToString, 1)
        End While

        While v > 10000
            calculateNewCalFactor(164, 2, 0, new_r.ToString + "R")
            v = 0
            While v = 0.0
                v = readAdapterVoltage()
            End While
            new_r = v / 100000
            FormMessage.ShowAutoCloseMessage("Measured V = " + v.ToString, 1)
        End While

        Return ("Offset Adjusted")
    End Function
    ''' <summary>
    ''' Returns the raw reply to READ? without parsing it.
    ''' </summary>
    Public Function readAdapterValue() As String

        Dim t As String

        t = calibratorPort.send_string_and_readline("READ?")
        readAdapterValue = Nothing


        Try
            readAdapterValue = t
        Catch ex As Exception
            readAdapterValue = Nothing
        End Try

    End Function
    Public Function readVersionInfo() As String
        Dim tdReading As String = ""
        Try

            tdReading = calibratorPort.send_string_and_readline("T")
            Return tdReading
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sends d_setting 1 for the key beep and d_setting 6 for the high-voltage beep; values other
    ''' than 0 or 1 send nothing for that setting, and port errors are ignored.
    ''' </summary>
    Public Sub setBeeperMode(keyboard_beep As Integer, HV_beep As Integer)

        Try
            Select Case keyboard_beep
                Case 0
                    calibratorPort.send_string("d_setting 1,0")
                Case 1
                    calibratorPort.send_string("d_setting 1,1")
            End Select
            Select Case HV_beep
                Case 0
                    calibratorPort.send_string("d_setting 6,0")
                Case 1
                    calibratorPort.send_string("d_setting 6,1")
            End Select
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Takes the current main value as the offset, then re-applies the value string without
    ''' allowing a range change.
    ''' </summary>
    Public Sub storeOffset()
        MainDigits.offset = MainDigits.number
        setValue(MainDigits.valueString, False)
    End Sub
    ''' <summary>
    ''' True for ranges whose main value can't be dialled: resistance, PRT and capacitance unless
    ''' their mode is simulated, ranges 145 and 148, inductance, the scope bandwidth reference and
    ''' fast rise. On these ranges the knob steps between ranges and set_range scales the value by
    ''' the cal factor.
    ''' </summary>
    Public Function isReadOnlyRange(ByVal new_range As Integer) As Boolean

        If CalibratorLimits.isResistanceRange(new_range) And ohms_Mode <> Calibrator.OhmsMode.Simulated Then
            isReadOnlyRange = True
            Exit Function
        End If

        If new_range = 145 Then
            isReadOnlyRange = True
            Exit Function
        End If
        If new_range = 148 Then
            isReadOnlyRange = True
            Exit Function
        End If

        If CalibratorLimits.isPRTRange(new_range) And PRT_Mode <> Calibrator.PRTMode.Simulated Then
            isReadOnlyRange = True
            Exit Function
        End If

        If CalibratorLimits.isCapacitanceRange(new_range) And caps_Mode <> Calibrator.CapsMode.Simulated Then
            isReadOnlyRange = True
            Exit Function
        End If

        If CalibratorLimits.isInductanceRange(new_range) Then
            isReadOnlyRange = True
            Exit Function
        End If

        If CalibratorLimits.isScopeBandwidthReference(new_range) Then
            isReadOnlyRange = True
            Exit Function
        End If

        If CalibratorLimits.isScopeFastrise(new_range) Then
            isReadOnlyRange = True
            Exit Function
        End If

        Return False

    End Function
    ''' <summary>
    ''' Chooses the unit by the family of the current range and the matching mode: resistance gives
    ''' OhmAct, Ohm4W or Ohm, capacitance CapAct or Farad, thermocouple TempC or TempF, PRT PRT or
    ''' PRTAct, frequency Hertz. Other ranges take CalibratorLimits.unitForRange(r).
    ''' </summary>
    Private Function unitForRange(ByVal r As Integer) As CalibratorLimits.unit

        If CalibratorLimits.isResistanceRange(Range) Then
            If ohms_Mode = Calibrator.OhmsMode.Simulated Then Return (CalibratorLimits.unit.OhmAct)
            If ohms_Mode = Calibrator.OhmsMode.FourWire Then Return (CalibratorLimits.unit.Ohm4W)
            Return (CalibratorLimits.unit.Ohm)
        End If

        If CalibratorLimits.isCapacitanceRange(Range) Then
            If caps_Mode = Calibrator.CapsMode.Simulated Then Return (CalibratorLimits.unit.CapAct)
            If caps_Mode = Calibrator.CapsMode.Passive Then Return (CalibratorLimits.unit.Farad)
        Else

            If CalibratorLimits.isThermocoupleRange(Range) Then
                If TC_Mode = Calibrator.TCMode.DEG_C Then
                    Return (CalibratorLimits.unit.TempC)
                Else
                    Return (CalibratorLimits.unit.TempF)
                End If
            End If

            If CalibratorLimits.isPRTRange(Range) Then
                If PRT_Mode = Calibrator.PRTMode.Passive Then
                    Return (CalibratorLimits.unit.PRT)
                Else
                    Return (CalibratorLimits.unit.PRTAct)
                End If
            End If

            If CalibratorLimits.isFrequencyRange(Range) Then
                Return (CalibratorLimits.unit.Hertz)
            End If

            Return (CalibratorLimits.unitForRange(r))

        End If

    End Function


    ''' <summary>
    ''' An automatic range change needs range hold off and a current range that CalibratorLimits
    ''' marks as autoranging.
    ''' </summary>
    Private Function isRangeChangePermitted() As Boolean

        If (rangeHold) OrElse (Not CalibratorLimits.isAutorange(current_range)) Then
            Return (False)
        End If

        Return (True)

    End Function

    ''' <summary>
    ''' Returns the raw number held by a field; the frequency field reads as 0 on non-AC ranges so
    ''' callers treat them as DC.
    ''' </summary>
    Public Function DigitsValue(ByVal d As Digits) As Decimal

        Select Case d
            Case Digits.Frequency
                If CalibratorLimits.isACRange(Range) Then
                    Return (FrequencyDigits.number)
                Else
                    Return (0)
                End If
            Case Digits.PowerCurrent
                Return (PowerCurrentDigits.number)
            Case Digits.PowerPhase
                Return (PowerPhaseDigits.number)
            Case Digits.ScopePower
                Return (ScopePowerDigits.number)
            Case Digits.PWMLevel
                Return (PWMLevel.number)
            Case Digits.PWMOffset
                Return (PWMOffset.number)
        End Select

        Return (MainDigits.number)

    End Function


    ''' <summary>
    ''' Builds the text for one field. Focus is dropped on read-only ranges so no digit is shown as
    ''' editable there. Special ranges return fixed labels instead of numbers.
    ''' </summary>
    Public Function DigitsString(ByVal d As Digits, ByVal hasFocus As Boolean) As String

        If isReadOnlyRange(Range) Then
            hasFocus = False
        End If
        Select Case d
            Case Digits.Frequency
                If CalibratorLimits.isHertzRange(Range) Then
                    Return (FrequencyDigits.formattedStringForDisplay(current_range, hasFocus, True))
                ElseIf calibrator_mode = CalibratorMode.PWM Then
                    Return (FrequencyDigits.formattedStringForDisplay(402, hasFocus, True))
                ElseIf CalibratorLimits.isVoltageRange(current_range) OrElse (CalibratorLimits.isCurrentRange(current_range)) Then
                    Return ("DC")

                Else
                    Return ("")
                End If
            Case Digits.PowerCurrent
                Return (PowerCurrentDigits.formattedStringForDisplay(power_current_range, hasFocus, False))
            Case Digits.PowerPhase
                If CalibratorLimits.isHertzRange(Range) Then
                    Return (PowerPhaseDigits.formattedStringForDisplay(0, hasFocus, True))
                Else
                    Return ("DC")
                End If
            Case Digits.ScopePower
                If CalibratorLimits.isScopeBandwidth(Range) And isOptionEnabled(CalibratorOptions.OPTION_HF_SCOPE) Then
                    Return (ScopePowerDigits.formattedStringForDisplay(200, hasFocus, True))
                Else
                    Return ("")
                End If
            Case Digits.PWMLevel
                Return (PWMLevel.formattedStringForDisplay(400, hasFocus, False))
            Case Digits.PWMOffset
                Return (PWMOffset.formattedStringForDisplay(401, hasFocus, False))
        End Select

        If CalibratorLimits.isResistanceRange(Range) Then Return (MainDigits.formattedStringForDisplay(current_range, hasFocus, False))
        If CalibratorLimits.isCapacitanceRange(Range) Then Return (MainDigits.formattedStringForDisplay(current_range, hasFocus, False))
        If CalibratorLimits.isScopeFastrise(Range) Then Return ("Fast Rise")
        If CalibratorLimits.isScopeBandwidthReference(Range) Then Return ("50kHz Reference")

        If CalibratorLimits.isThermocoupleRange(Range) Then
            If TC_Mode = Calibrator.TCMode.DEG_C Then
                Return (MainDigits.formattedStringForDisplay(current_range, hasFocus, False) + "C")
            Else
                Return (MainDigits.formattedStringForDisplay(current_range, hasFocus, False) + "F")
            End If
        End If
        ' Range 86 is shown with a leading minus unless the stored number is already negative, so
        ' a stored 5 displays with a minus and a stored -5 keeps its own sign.
        If Range = 86 Then
            If MainDigits.number < 0 Then
                Return (MainDigits.formattedStringForDisplay(current_range, hasFocus, False))
            Else
                Return ("-" + MainDigits.formattedStringForDisplay(current_range, hasFocus, False))
            End If
        End If

        Return (MainDigits.formattedStringForDisplay(current_range, hasFocus, False))

    End Function


    ''' <summary>
    ''' Gives the relative error of the main value against MainReferenceValue: under 0.1% in ppm, up
    ''' to 25% as a percentage, beyond that a clipped label. 10.0005 against 10 gives "50.0 ppm",
    ''' 10.2 gives "2.00 %" and 13 gives "&gt;25%". A zero value or reference gives an empty string.
    ''' </summary>
    Public Function DeviationFromReference() As String

        Dim percentage As Decimal = 0
        If (MainDigits.number <> 0) AndAlso (MainReferenceValue <> 0) Then
            percentage = (MainDigits.number - MainReferenceValue) / MainReferenceValue
            If Math.Abs(percentage) < 0.001D Then
                Return (Format(percentage * 1000000, "##0.0") + " ppm")
            ElseIf Math.Abs(percentage) <= 0.25D Then
                Return (Format(percentage, "##0.00 %"))
            Else
                If percentage < 0 Then
                    Return (">-25%")

                Else
                    Return (">25%")

                End If
            End If
        Else
            Return ("")
        End If

    End Function


    Friend Function Uncertainty() As String

        Return ("No Specification")

    End Function


    ''' <summary>
    ''' Moves the highlighted digit of the chosen field left or right, passing the same format index
    ''' that DigitsString uses for that field so the cursor matches what is drawn.
    ''' </summary>
    Public Sub highlightDigits(ByVal d As Digits, ByVal direction As HighlightDirection)

        Dim index As Integer
        Dim digitsData As DisplayNumber

        Select Case d
            Case Digits.Frequency
                digitsData = FrequencyDigits
                If Calibrator_Mode = CalibratorMode.PWM Then
                    index = 402
                Else
                    index = current_range
                End If
            Case Digits.PowerCurrent
                digitsData = PowerCurrentDigits
                index = power_current_range
            Case Digits.PowerPhase
                digitsData = PowerPhaseDigits
                index = current_range
            Case Digits.ScopePower
                digitsData = ScopePowerDigits
                index = current_range
            Case Digits.PWMLevel
                digitsData = PWMLevel
                index = 400
            Case Digits.PWMOffset
                digitsData = PWMOffset
                index = 401
            Case Else
                digitsData = MainDigits
                index = current_range
        End Select
        ' The scope power field always uses format index 200, whatever the range.
        If d = Digits.ScopePower Then
            If direction = HighlightDirection.Left Then
                digitsData.highlight_left(200)
            Else
                digitsData.highlight_right(200)
            End If
        Else
            If direction = HighlightDirection.Left Then
                digitsData.highlight_left(index)
            Else
                digitsData.highlight_right(index)
            End If
        End If


    End Sub



    ''' <summary>
    ''' Passes a knob step to the stepping method for the chosen field; direction is signed,
    ''' positive for up.
    ''' </summary>
    Public Sub incrementDigits(ByVal d As Digits, _
                               ByVal direction As Integer)


        ' Range 145 ignores knob steps for every field.
        If Range = 145 Then
            Return
        End If

        Select Case d
            Case Digits.Frequency
                incrementFrequencyDigits(direction)
            Case Digits.PowerCurrent
                incrementPowerCurrentDigits(direction)
            Case Digits.PowerPhase
                incrementPowerPhaseDigits(direction)
            Case Digits.ScopePower
                incrementScopePowerDigits(direction)
            Case Digits.PWMLevel
                incrementPWMLevelDigits(direction)
            Case Digits.PWMOffset
                incrementPWMOffsetDigits(direction)
            Case Else
                incrementMainDigits(direction)
        End Select

    End Sub

    ''' <summary>
    ''' Multiplies the value by ten in its command form and re-sends it with the range's decimal
    ''' places. With two decimal places 1.23 becomes "12.30"; range changes are allowed, so a value
    ''' that no longer fits moves up a range.
    ''' </summary>
    Public Sub rangeUp()

        Dim new_main_digits_as_dec As Decimal
        Dim new_main_digits_as_str As String

        new_main_digits_as_dec = CDec(MainDigits.formattedStringForCommand(current_range)) * 10
        new_main_digits_as_str = new_main_digits_as_dec.ToString("####." + New String("0"c, CalibratorLimits.dpForRange(current_range)))
        setValue(CDec(new_main_digits_as_str), unitForRange(Range), CalibratorLimits.prefixForCommand(current_range), True)

    End Sub

    Public Sub rangeDn()

        Dim new_main_digits_as_dec As Decimal
        Dim new_main_digits_as_str As String

        new_main_digits_as_dec = CDec(MainDigits.formattedStringForCommand(current_range)) / 10
        new_main_digits_as_str = new_main_digits_as_dec.ToString("####." + New String("0"c, CalibratorLimits.dpForRange(current_range)))
        ' Dividing by ten is refused on AC ranges when the result would round to zero or below,
        ' since an AC output of zero isn't set here.
        If (Not CalibratorLimits.isACRange(Range)) Or (CalibratorLimits.isACRange(Range) And CDec(new_main_digits_as_str) > 0) Then setValue(CDec(new_main_digits_as_str), unitForRange(Range), CalibratorLimits.prefixForCommand(current_range), True)

    End Sub

    ''' <summary>
    ''' Negates the main value and re-sends it in base units with the current range's unit; setValue
    ''' may change range if the negated value needs one.
    ''' </summary>
    Public Sub SetPolarity()
        Dim v As Decimal
        v = MainDigits.number * -1
        setValue(v, unitForRange(Range), Formatting.prefix.None, True)
    End Sub

    ''' <summary>
    ''' Adds a remote step to the main value. A bare number is in the display units of the range:
    ''' with a mV range showing 5 (number 0.005), "0.1" gives 5.1 mV. A value with a prefix letter,
    ''' such as "5m" on a volt range, is scaled to the display prefix first, giving +0.005 V. The
    ''' function returns True unless the parse or send throws.
    ''' </summary>
    Public Function incrementMainDigitsRemote(ByVal value As String) As Boolean

        Dim v As Decimal
        Dim scale_factor As Decimal
        Dim scale As Integer

        ' Stays raised unless the value is applied; setValue clears it on success.
        inputErrorState = True
        Try
            If Not IsNumeric(value) Then

                '---- non-numeric ------

                If value.Contains("u") Then
                    scale_factor = Formatting.prefixScaleFactor(Formatting.prefix.Micro)
                    scale = Formatting.prefix.Micro
                ElseIf value.Contains("n") Then
                    scale_factor = Formatting.prefixScaleFactor(Formatting.prefix.Nano)
                    scale = Formatting.prefix.Nano
                ElseIf value.Contains("m") Then
                    scale_factor = Formatting.prefixScaleFactor(Formatting.prefix.Milli)
                    scale = Formatting.prefix.Milli
                ElseIf value.Contains("k") Then
                    scale_factor = Formatting.prefixScaleFactor(Formatting.prefix.Kilo)
                    scale = Formatting.prefix.Kilo
                ElseIf value.Contains("M") Then
                    scale_factor = Formatting.prefixScaleFactor(Formatting.prefix.Mega)
                    scale = Formatting.prefix.Mega
                ElseIf value.Contains("G") Then
                    scale_factor = Formatting.prefixScaleFactor(Formatting.prefix.Giga)
                    scale = Formatting.prefix.Giga
                End If

                ' Everything after the last digit is dropped, so "5mV" parses as 5.
                Dim i As Integer = value.LastIndexOfAny(New [Char]() {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c})

                If i < value.Length Then
                    value = value.Substring(0, i + 1)
                    Try
                        v = Decimal.Parse(value)
                    Catch ex As Exception
                        v = 0
                    End Try
                Else
                    v = 0
                End If
                ' The step is rescaled only when its prefix differs from the one the range
                ' displays; a step in the same prefix is already in display units.
                If CalibratorLimits.prefixForDisplay(current_range) <> scale Then
                    v = v * scale_factor
                End If
                ' MainDigits.number is in base units, so it is divided by the display scale factor
                ' before the step is added; the sum is passed as a string and parsed again by
                ' setValue.
                v = (MainDigits.number / Formatting.prefixScaleFactor(CalibratorLimits.prefixForDisplay(current_range))) + v
                setValue(v.ToString, True)
                Return (True)
            Else
                ' Numeric steps are rounded to the range's decimal places and sent without
                ' permitting a range change.
                v = Decimal.Parse(value, Globalization.NumberStyles.Any)
                v = System.Math.Round((MainDigits.number / Formatting.prefixScaleFactor(CalibratorLimits.prefixForDisplay(current_range))) + v, CalibratorLimits.dpForRange(current_range))
                setValue(v, CalibratorLimits.unitForRange(current_range), CalibratorLimits.prefixForDisplay(current_range), False)
                Return (True)
            End If
        Catch ex As Exception
            Return (False)
        End Try
    End Function


    ''' <summary>
    ''' The step size comes from the highlighted digit inside MainDigits.increment.
    ''' </summary>
    Private Sub incrementMainDigits(ByVal direction As Integer) ' Don't change range if turning knob

        inputErrorState = True

        Dim new_value As Decimal

        new_value = MainDigits.increment(direction, current_range)


        ' On a read-only range the knob does not edit a value; it selects the neighbouring range
        ' number, moving only if that neighbour passes the CalibratorLimits test for the matching
        ' family (four-wire resistance when in four-wire mode).
        If isReadOnlyRange(Range) Then

            Dim readonly_range As Integer

            If direction > 0 Then
                readonly_range = current_range + 1
            Else
                readonly_range = current_range - 1
            End If


            If CalibratorLimits.isResistanceRange(Range) Then
                If ohms_Mode = Calibrator.OhmsMode.FourWire Then
                    If CalibratorLimits.is4WireResistanceRange(readonly_range) Then set_range(readonly_range)
                Else
                    If CalibratorLimits.isResistanceRange(readonly_range) Then set_range(readonly_range)
                End If
            End If

            If CalibratorLimits.isCapacitanceRange(Range) Then
                If CalibratorLimits.isCapacitanceRange(readonly_range) Then set_range(readonly_range)
            Else
                If CalibratorLimits.isActiveCapacitanceRange(readonly_range) Then set_range(readonly_range)
            End If

            If CalibratorLimits.isInductanceRange(Range) Then
                If CalibratorLimits.isInductanceRange(readonly_range) Then set_range(readonly_range)
            End If

            If CalibratorLimits.isPRTRange(Range) Then
                If CalibratorLimits.isPRTRange(readonly_range) Then set_range(readonly_range)
            End If
            Exit Sub
        End If


        ' On the scope bandwidth range the main value is a frequency. With the high-bandwidth
        ' option the value is only stored here, with no command sent; otherwise it goes through
        ' setFrequency.
        If CalibratorLimits.isScopeBandwidth(Range) Then


            If isOptionEnabled(CalibratorOptions.OPTION_HIGH_BANDWIDTH) Then

                If CalibratorLimits.SSG_isFreqInRange(new_value) Then
                    MainDigits.number = new_value

                    inputErrorState = False
                End If
            Else
                If CalibratorLimits.isInRange(current_range, new_value, ohms_Mode = Calibrator.OhmsMode.Simulated) Then
                    setFrequency(new_value, True)
                    inputErrorState = False
                End If
            End If
            Exit Sub
        End If
        setValue(new_value, unitForRange(Range), Formatting.prefix.None, True)


    End Sub


    ''' <summary>
    ''' The frequency is stepped only on ranges with a frequency. In power mode it is checked
    ''' against power limits and sent directly. Otherwise setFrequency applies it after
    ''' isFrequencyOK accepts it for the current range and main value.
    ''' </summary>
    Private Sub incrementFrequencyDigits(ByVal direction As Integer)

        inputErrorState = True

        If CalibratorLimits.isHertzRange(Range) Then
            Dim new_value As Decimal
            If calibrator_mode = CalibratorMode.PWM Then
                new_value = FrequencyDigits.increment(direction, 402)
            Else
                new_value = FrequencyDigits.increment(direction, current_range)
            End If

            If calibrator_mode = CalibratorMode.Power Then

                If CalibratorLimits.isPowerFrequencyOK(new_value) Then
                    FrequencyDigits.number = new_value
                    send_frequency_command()
                    inputErrorState = False
                End If
            Else

                If CalibratorLimits.isFrequencyOK(current_range, new_value, MainDigits.number) Then
                    setFrequency(new_value, True)
                    inputErrorState = False
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Steps the power current within its own current range; a step outside that range is rejected
    ''' and leaves the input error raised.
    ''' </summary>
    Private Sub incrementPowerCurrentDigits(ByVal direction As Integer)

        inputErrorState = True
        Dim new_value As Decimal

        new_value = PowerCurrentDigits.increment(direction, power_current_range)
        If CalibratorLimits.isInRange(power_current_range, new_value) Then
            PowerCurrentDigits.number = new_value
            setPowerCurrentValue(new_value)
            inputErrorState = False
        End If

    End Sub
    ''' <summary>
    ''' Negative PWM levels are ignored outright; positive ones must pass the limits for format
    ''' index 400 before PWM_LEVEL is sent.
    ''' </summary>
    Private Sub incrementPWMLevelDigits(ByVal direction As Integer)

        inputErrorState = True
        Dim new_value As Decimal = PWMLevel.increment(direction, 400)

        If new_value < 0 Then
            Exit Sub
        End If
        If CalibratorLimits.isInRange(400, new_value) Then
            PWMLevel.number = new_value
            send_PWM_level_command()
            inputErrorState = False
        End If

    End Sub

    ''' <summary>
    ''' The offset may be negative; only the limit check for index 401 applies before DC_OFFSET is
    ''' sent.
    ''' </summary>
    Private Sub incrementPWMOffsetDigits(ByVal direction As Integer)

        inputErrorState = True
        Dim new_value As Decimal = PWMOffset.increment(direction, 401)
        If CalibratorLimits.isInRange(401, new_value) Then
            PWMOffset.number = new_value
            send_PWM_offset_command()
            inputErrorState = False
        End If

    End Sub

    ''' <summary>
    ''' Phase wraps around at the ends: stepping below 0 gives 359.9 and 360.0 gives 0. A change is
    ''' refused while the phase field shows DC.
    ''' </summary>
    Private Sub incrementPowerPhaseDigits(ByVal direction As Integer)

        inputErrorState = True
        Dim new_value As Decimal

        new_value = PowerPhaseDigits.increment(direction, current_range)
        If new_value < 0 Then
            new_value = 359.9D
        ElseIf new_value > 359.9D Then
            new_value = 0
        End If
        If CalibratorLimits.isPowerPhaseOK(new_value) And Not (DigitsString(Digits.PowerPhase, False) = "DC") Then
            PowerPhaseDigits.number = new_value

            send_power_phase_command()
            inputErrorState = False
        End If

    End Sub

    ''' <summary>
    ''' Applies a typed phase with the same wrap and DC rule as the knob; values above 359.9 become
    ''' 0 rather than being reduced by 360.
    ''' </summary>
    Public Sub setPowerPhase(ByVal phase As Decimal)

        inputErrorState = True

        If phase < 0 Then
            phase = 359.9D
        ElseIf phase > 359.9D Then
            phase = 0
        End If
        If CalibratorLimits.isPowerPhaseOK(phase) And Not (DigitsString(Digits.PowerPhase, False) = "DC") Then
            PowerPhaseDigits.number = phase

            send_power_phase_command()
            inputErrorState = False
        End If

    End Sub
    ''' <summary>
    ''' The new scope power is only stored after the power limit check against the current
    ''' frequency; no command is sent from here.
    ''' </summary>
    Private Sub incrementScopePowerDigits(ByVal direction As Integer)

        inputErrorState = True
        Dim new_value As Decimal

        new_value = ScopePowerDigits.increment(direction, current_range)
        If CalibratorLimits.SSG_isPowerInRange(new_value, MainDigits.number) Then
            ScopePowerDigits.number = new_value
            inputErrorState = False
        End If

    End Sub

    ''' <summary>
    ''' Parses text such as "10mV", "1.5MHz" or "100Ω4w" into a value, unit and prefix, then calls
    ''' the numeric setValue. Units are found first, then a prefix letter, then the number up to its
    ''' last digit. Text with no unit or prefix takes the current range's unit and display prefix.
    ''' </summary>
    Public Sub setValue(ByVal s As String, _
                        Optional ByVal R_Change As Boolean = True, Optional ByVal Fluke_Compatability_Mode As Boolean = False)

        Dim new_prefix As Formatting.prefix = Formatting.prefix.None
        Dim new_unit As CalibratorLimits.unit = CalibratorLimits.unit.None
        Dim new_value As Decimal
        Dim i As Integer
        Try
            inputErrorState = True
            s = s.Replace("K", "k") 'fix capital K when used for kilo
            '-------------------------------------------------------------
            'UNITS
            '-------------------------------------------------------------


            If s.Contains("V") Then
                ' The unit tests are ordered so that longer markers are tried before shorter ones:
                ' oV and V4w before plain V, Ω4w and Ωa before Ω, PRTa before PRT, °F before F, Fa
                ' before F, Hz before H.
                If s.Contains("oV") Then
                    new_unit = CalibratorLimits.unit.VoltOffsetPWM
                    s = s.Replace("oV", "V")
                ElseIf calibrator_mode = CalibratorMode.PWM Then
                    new_unit = CalibratorLimits.unit.VoltLevelPWM
                ElseIf s.Contains("V4w") Then
                    If Not (isOptionEnabled(CalibratorOptions.OPTION_REMOTE_SENSE)) Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Remote Sensing option not installed"), 2)
                        Exit Sub
                    Else
                        new_unit = CalibratorLimits.unit.Volt
                        If Calibrator.volts_mode = VoltsMode.TwoWire Then
                            Calibrator.volts_mode = VoltsMode.FourWire
                            RemoteSenseStateChanged = True
                        End If
                        s = s.Replace("V4w", "V")
                    End If
                ElseIf calibrator_mode = CalibratorMode.WorkstationInsulation Then
                    new_unit = CalibratorLimits.unit.VoltInsulation
                Else
                    ' A plain voltage returns the calibrator to two-wire sensing at once if it was
                    ' in four-wire.
                    new_unit = CalibratorLimits.unit.Volt
                    If Calibrator.volts_mode <> VoltsMode.TwoWire Then
                        Calibrator.volts_mode = VoltsMode.TwoWire
                        setVoltMode()
                    End If
                End If
                ' In compatibility mode an M means milli, and the V is removed because the unit is
                ' already set.
                If Fluke_Compatability_Mode = True Then
                    If s.Contains("M") Then s = s.Replace("M", "m")
                    s = s.Replace("V", "")
                End If

            ElseIf s.Contains("A") Then
                If Calibrator_Mode = CalibratorMode.Power Then
                    new_unit = CalibratorLimits.unit.AmpPower
                Else
                    new_unit = CalibratorLimits.unit.Amp
                End If
                If Fluke_Compatability_Mode = True Then
                    If s.Contains("M") Then s = s.Replace("M", "m")
                End If

                ' Allow non-precise definition of units (ohms, ohm, ohmActive, etc)
            ElseIf s.Contains("Hz") Then
                new_unit = CalibratorLimits.unit.Hertz
            ElseIf s.Contains("Ω4w") OrElse s.Contains(CalibratorLimits.unitString(CalibratorLimits.unit.Ohm4W)) Then
                new_unit = CalibratorLimits.unit.Ohm4W
                s = s.Replace("4w", "fw") 'GPIB legacy command set
            ElseIf s.Contains("Ωa") OrElse s.Contains(CalibratorLimits.unitString(CalibratorLimits.unit.OhmAct)) Then
                new_unit = CalibratorLimits.unit.OhmAct
            ElseIf s.Contains("OHM") Then
                s = s.Replace("OHM", "")
                new_unit = CalibratorLimits.unit.OhmAct
            ElseIf s.Contains("ohm") Then
                s = s.Replace("ohm", "")
                new_unit = CalibratorLimits.unit.OhmAct
            ElseIf s.Contains("Ω") OrElse s.Contains(CalibratorLimits.unitString(CalibratorLimits.unit.Ohm)) Then
                If calibrator_mode = CalibratorMode.WorkstationInsulation Then
                    new_unit = CalibratorLimits.unit.OhmInsulation
                ElseIf calibrator_mode = CalibratorMode.WorkstationContinuity Then
                    new_unit = CalibratorLimits.unit.OhmContinuity
                Else
                    new_unit = CalibratorLimits.unit.Ohm
                End If
            ElseIf s.Contains("PRTa") OrElse s.Contains(CalibratorLimits.unitString(CalibratorLimits.unit.PRTAct)) Then
                new_unit = CalibratorLimits.unit.PRTAct
            ElseIf s.Contains("PRT") OrElse s.Contains(CalibratorLimits.unitString(CalibratorLimits.unit.PRT)) Then
                new_unit = CalibratorLimits.unit.PRT
            ElseIf s.Contains("°F") Then
                If CalibratorLimits.isPRTRange(current_range) Then
                    new_unit = CalibratorLimits.unit.PRT_F
                Else
                    new_unit = CalibratorLimits.unit.TempF
                End If
            ElseIf s.Contains("FAR") Then
                new_unit = CalibratorLimits.unit.TempF
            ElseIf s.Contains("Fa") OrElse s.Contains(CalibratorLimits.unitString(CalibratorLimits.unit.CapAct)) Then
                new_unit = CalibratorLimits.unit.CapAct
            ElseIf s.Contains("F") OrElse s.Contains(CalibratorLimits.unitString(CalibratorLimits.unit.Farad)) Then
                ' In compatibility mode a farad value switches capacitance to simulated mode.
                If Not Fluke_Compatability_Mode Then
                    new_unit = CalibratorLimits.unit.Farad
                Else
                    caps_Mode = Calibrator.CapsMode.Simulated
                    new_unit = CalibratorLimits.unit.CapAct
                    s = s.Replace("F", "")
                End If
            ElseIf s.Contains("H") Then
                new_unit = CalibratorLimits.unit.Henry
            ElseIf s.Contains("°C") Then
                If CalibratorLimits.isPRTRange(current_range) Then
                    new_unit = CalibratorLimits.unit.PRT
                Else
                    new_unit = CalibratorLimits.unit.TempC
                End If
            ElseIf s.Contains("CEL") Then
                ' In thermocouple mode CEL is removed so its E does not send the text down the
                ' engineering-notation branch below.
                If TemperatureMode = Calibrator.TempMode.TC Then
                    s = s.Replace("CEL", "")
                End If
                new_unit = CalibratorLimits.unit.TempC
            ElseIf s.Contains("°") Then
                new_unit = CalibratorLimits.unit.Phase
            End If

            '-------------------------------------------------------------
            'PREFIXES
            '-------------------------------------------------------------

            If s.Contains("G") Then
                new_prefix = Formatting.prefix.Giga
            ElseIf s.Contains("M") Then
                new_prefix = Formatting.prefix.Mega
            ElseIf s.Contains("k") Then
                new_prefix = Formatting.prefix.Kilo
            ElseIf s.Contains("m") Then
                new_prefix = Formatting.prefix.Milli
            ElseIf s.Contains("u") OrElse s.Contains(Formatting.prefixString(Formatting.prefix.Micro)) Then
                new_prefix = Formatting.prefix.Micro
            ElseIf s.Contains("n") Then
                new_prefix = Formatting.prefix.Nano
            End If

            '-------------------------------------------------------------
            'NO UNITS / NO PREFIXES
            '-------------------------------------------------------------

            If (new_unit = CalibratorLimits.unit.None) AndAlso (new_prefix = Formatting.prefix.None) Then
                new_unit = unitForRange(current_range)
                new_prefix = CalibratorLimits.prefixForDisplay(current_range)
            ElseIf new_unit = CalibratorLimits.unit.None Then
                new_unit = unitForRange(current_range)
            End If


            '-------------------------------------------------------------
            'RESISTANCE / PRT MODES
            '-------------------------------------------------------------

            If new_unit = CalibratorLimits.unit.Ohm Then
                If ohms_Mode = Calibrator.OhmsMode.TwoWire Then
                    new_unit = CalibratorLimits.unit.Ohm
                ElseIf ohms_Mode = Calibrator.OhmsMode.FourWire Then
                    new_unit = CalibratorLimits.unit.Ohm4W
                Else
                    new_unit = CalibratorLimits.unit.OhmAct
                End If
            End If

            If new_unit = CalibratorLimits.unit.PRT Then
                If PRT_Mode = Calibrator.PRTMode.Simulated Then
                    new_unit = CalibratorLimits.unit.PRTAct
                Else
                    new_unit = CalibratorLimits.unit.PRT
                End If
            End If

            If (new_unit = CalibratorLimits.unit.Farad) Or (new_unit = CalibratorLimits.unit.CapAct) Then
                If caps_Mode = Calibrator.CapsMode.Simulated Then
                    new_unit = CalibratorLimits.unit.CapAct
                Else
                    new_unit = CalibratorLimits.unit.Farad
                End If
            End If
            If (debug_mode = True) Then
                debugcomments += "setValue : New Unit = " + new_unit.ToString + vbCr
            End If

            '-------------------------------------------------------------
            'VALUES
            '-------------------------------------------------------------

            If Not (s.ToUpper.Contains("E")) Then
                'Find the last character that is a digit
                Dim newcollection As String = s
                ' The number runs up to the last digit. "12.5mV" gives "12.5"; text with no digit
                ' becomes an empty string, which fails to parse and gives 0.
                i = newcollection.LastIndexOfAny(New [Char]() {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c})

                If i < s.Length Then
                    s = s.Substring(0, i + 1)
                    Try
                        new_value = Decimal.Parse(s)
                    Catch ex As Exception
                        new_value = 0
                    End Try
                Else
                    new_value = 0
                End If

            Else
                ' number is in engineering format; the letters after its last digit are dropped
                new_value = Decimal.Parse(s.Substring(0, s.LastIndexOfAny("0123456789".ToCharArray) + 1), Globalization.NumberStyles.Any)
            End If
            ' A °F value on a PRT range is taken in °C, the scale the PRT ranges take and show, and
            ' rounded as a °C entry is.
            If new_unit = CalibratorLimits.unit.PRT_F Then new_value = System.Math.Round(CDec(Thermocouple.FtoC(new_value)), CalibratorLimits.dpForRange(current_range))
            ' A value in the current range's unit and display prefix is rounded to that range's
            ' decimal places, so 1.23456 on a 4-place range becomes 1.2346. Any other value is
            ' left whole for the range or field it goes to.
            If new_unit = unitForRange(current_range) AndAlso new_prefix = CalibratorLimits.prefixForDisplay(current_range) Then new_value = System.Math.Round(new_value, CalibratorLimits.dpForRange(current_range))

            ' A new quantity needs a range of its own, so range hold is cleared when the unit
            ' changes; a frequency entry leaves it in place.
            If (rangeHold) And (new_unit <> CalibratorLimits.unit.Hertz) AndAlso (new_unit <> unitForRange(Range)) Then
                rangeHold = False
                FormMessage.ShowAutoCloseMessage(File_io.translate("Range Hold Cleared"), 2)
            End If

            If (debug_mode = True) Then
                debugcomments += "Call to setValue :" + vbCr + "new_value=" + new_value.ToString() + vbCr + "new_unit = " + new_unit.ToString + vbCr + "new_prefix = " + new_prefix.ToString + vbCr
            End If
            ' The parsed value is passed with its prefix still separate; the numeric setValue
            ' multiplies it out.
            setValue(new_value, new_unit, new_prefix, R_Change)

        Catch err As Exception
            ' Any parse or send error shows the exception text and a not-set message; the input
            ' error stays raised.
            FormMessage.ShowAutoCloseMessage(err.ToString, 5)
            FormMessage.ShowAutoCloseMessage("setValue[1] : Output Not Set", 1, True)

        End Try


    End Sub


    ''' <summary>
    ''' Converts text such as "1.5kHz" (1500) or "2MHz" (2000000) to hertz by trimming trailing k,
    ''' K, M, H, z and Z and scaling by the prefix found. A plain number is taken as hertz. Text
    ''' that isn't a number throws to the caller.
    ''' </summary>
    Public Sub setFrequencyString(ByVal new_value As String, Optional ByVal allowrangechange As Boolean = True)
        Dim k As Decimal
        Dim charvals(5) As Char
        Dim val As String

        charvals(0) = "k"c
        charvals(1) = "K"c
        charvals(2) = "M"c
        charvals(3) = "H"c
        charvals(4) = "z"c
        charvals(5) = "Z"c
        new_value = new_value.Replace("K", "k") 'fix capital K when used for kilo
        ' Only one prefix is honoured, and k is tested before M.
        If new_value.Contains("k") Then
            val = new_value.TrimEnd(charvals)
            k = Convert.ToDecimal(val) * 1000
        ElseIf new_value.Contains("M") Then
            val = new_value.TrimEnd(charvals)
            k = Convert.ToDecimal(val) * 1000000
        Else
            val = new_value.TrimEnd(charvals)
            k = Convert.ToDecimal(val)
        End If
        setFrequency(k)

    End Sub

    ''' <summary>
    ''' Reads the instrument clock with PICTIME and sets the host date and time from it. Only a
    ''' 17-character reply is used: it is split at the comma, then at / and :, and the parts are
    ''' passed in the order they appear. Any other length or parse failure returns False without
    ''' changing the host clock.
    ''' </summary>
    Public Function syncTime() As Boolean
        Dim t As String
        Try
            t = read_calibrator("PICTIME")
            If Len(t) = 17 Then
                Dim date_time() As String = Split(t, ",")
                Dim date_parts() As String = Split(date_time(0), "/")
                Dim time_parts() As String = Split(date_time(1), ":")
                Program.SetDate(CInt(date_parts(0)), CInt(date_parts(1)), CInt(date_parts(2)))
                Program.SetTime(CInt(time_parts(0)), CInt(time_parts(1)))
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends the host's local time as ten digits: day, month, last two digits of the year, hour and
    ''' minute, each padded to two places with a leading zero.
    ''' </summary>
    Public Sub setPicTime()
        Dim local_time As Program.SYSTEMTIME = Nothing
        Program.GetLocalTime(local_time)
        send_command("SYSTEM:SETDATE " + NumConv.Right("0" + local_time.wDay.ToString, 2) + NumConv.Right("0" + local_time.wMonth.ToString, 2) + NumConv.Right("0" + local_time.wYear.ToString, 2) + NumConv.Right("0" + local_time.wHour.ToString, 2) + NumConv.Right("0" + local_time.wMinute.ToString, 2))
    End Sub

    ''' <summary>
    ''' Reads the saved emulation mode, treating an empty file as 0. Modes 1 and 2 enable d_setting
    ''' 7 and mode 0 disables it. Any other integer is stored without a command, and a non-numeric
    ''' value shows an error message.
    ''' </summary>
    Public Sub setEmulationMode()
        Try
            Dim emulation_mode As String = File_io.read_file("calibrator_emulation_mode")
            If emulation_mode = "" Then
                emulation_mode = "0"
            End If
            Select Case CInt(emulation_mode)
                Case 1, 2
                    calibratorPort.send_string("d_setting 7,1")
                Case 0
                    calibratorPort.send_string("d_setting 7,0")
            End Select
            Settings.emulationMode = CInt(emulation_mode)
        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage(File_io.translate("An error occurred while setting the emulation mode"), 1)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a frequency in hertz. The scope bandwidth range treats it as the main value; power
    ''' mode handles DC/AC switching. Transconductance ranges pick range 37 or 17. Otherwise the
    ''' range may follow the new frequency, then the frequency is sent if the range accepts it.
    ''' </summary>
    Public Sub setFrequency(ByVal new_value As Decimal, _
                Optional ByVal AllowRangeChange As Boolean = True)
        Dim new_range As Integer


        Try

            '---- Scope Bandwidth ------
            If CalibratorLimits.isScopeBandwidth(Range) Then
                ' An out-of-limit frequency on the scope bandwidth range is silently dropped and
                ' leaves the input error raised.
                If CalibratorLimits.isInRange(current_range, new_value) Then
                    MainDigits.number = new_value

                    send_scope_bandwidth_command()
                    inputErrorState = False
                End If

            Else


                ' In power mode 0 Hz means DC. Going from AC to 0 sends B5 and coming from 0 to a
                ' valid frequency sends B1, the same codes send_power_mode_command uses. After
                ' either switch the main value and current are re-sent so the instrument applies
                ' them in the new mode.
                If Calibrator_Mode = CalibratorMode.Power Then
                    If new_value = 0 Then
                        If FrequencyDigits.number > 0 Then
                            calibratorPort.send_string("B5")
                            FrequencyDigits.number = new_value
                            setValue(MainDigits.formattedStringForDisplay(current_range, False, False))
                            setPowerCurrentValue(PowerCurrentDigits.number)
                            inputErrorState = False
                            Exit Sub
                        End If

                    ElseIf (FrequencyDigits.number = 0) Then
                        If CalibratorLimits.isPowerFrequencyOK(new_value) Then
                            calibratorPort.send_string("B1")
                            FrequencyDigits.number = new_value
                            send_frequency_command()
                            setValue(MainDigits.formattedStringForDisplay(current_range, False, False))
                            setPowerCurrentValue(PowerCurrentDigits.number)
                            inputErrorState = False
                            Exit Sub
                        End If
                    End If



                    ' Within AC, or when DC is requested while already at DC, the frequency is
                    ' just stored and sent; 0 sends nothing.
                    If new_value = 0 Then
                        inputErrorState = False
                    Else
                        FrequencyDigits.number = new_value
                        send_frequency_command()
                        inputErrorState = False
                    End If

                Else

                    ' On transconductance ranges a non-zero frequency selects range 37 and 0
                    ' selects range 17. A frequency that range 37 rejects is replaced by 60 and
                    ' sent, leaving the input error raised.
                    If CalibratorLimits.isTransconductanceRange(current_range) Then
                        If new_value <> 0 Then
                            If current_range <> 37 Then
                                set_range(37)
                            End If
                            If CalibratorLimits.isFrequencyOK(37, new_value, MainDigits.number) Then
                                FrequencyDigits.number = new_value
                                send_frequency_command()
                                inputErrorState = False
                            Else
                                FrequencyDigits.number = 60
                                send_frequency_command()
                            End If
                        Else
                            If current_range <> 17 Then
                                set_range(17)
                            End If
                        End If
                        Exit Sub
                    End If

                    ' The range is chosen from the main value, unit and the new frequency, so a
                    ' frequency outside the current range's band can move to a range that supports
                    ' it.
                    new_range = CalibratorLimits.rangeForNumber(MainDigits.number, unitForRange(current_range), new_value)

                    If (new_range <> current_range) Then
                        If isRangeChangePermitted() Then
                            If AllowRangeChange Then
                                set_range(new_range)
                                ' After a frequency-driven range change a negative main value is
                                ' made positive before being re-sent.
                                If MainDigits.number < 0 Then MainDigits.number *= -1
                                send_output_command()
                            End If
                        End If
                    End If


                    ' A frequency of 0 is only stored, not sent; a non-zero one is sent only on a
                    ' range with a frequency and within its limits.
                    If new_value = 0 Then
                        FrequencyDigits.number = new_value
                        inputErrorState = False
                    ElseIf CalibratorLimits.isHertzRange(current_range) AndAlso CalibratorLimits.isFrequencyOK(current_range, new_value, MainDigits.number) Then
                        FrequencyDigits.number = new_value

                        send_frequency_command()
                        inputErrorState = False
                    End If
                End If
            End If

        Catch err As Exception
            FormMessage.ShowAutoCloseMessage("SetFrequency : Output Not Set", 1, True)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a value with unit and prefix kept separate (5, Volt, Milli means 0.005 V). Special
    ''' modes are handled and exit first: power current, phase and frequency, PWM level and offset,
    ''' the 151 to 155 ranges, workstation modes, the scope bandwidth range and frequency entries.
    ''' The rest chooses a range, checks the fitted options, clamps frequency and minimums, switches
    ''' range if allowed, and sends the output.
    ''' </summary>
    Public Sub setValue(ByVal new_value As Decimal, _
                        ByVal new_unit As CalibratorLimits.unit, _
                        ByVal new_prefix As Formatting.prefix, _
                                Optional ByVal AllowRangeChange As Boolean = True, _
                                Optional ByVal BypassIsInRange As Boolean = False)

        Dim new_range As Integer
        Dim temp_unit As CalibratorLimits.unit

        ' The flag stays raised until a path actually sends a command, so every early Exit Sub on
        ' a rejected value leaves the input error showing.
        inputErrorState = True
        Try
            If Calibrator_Mode = CalibratorMode.Power Then

                If new_unit = CalibratorLimits.unit.AmpPower Then
                    ' The 30 A test is made in base units, so 40000 mA is treated as 40 A.
                    If new_value * Formatting.prefixScaleFactor(new_prefix) > 30 Then
                        'try to set range = 50
                        If power_coil_turns = 0 Then
                            ' Above 30 A a 50-turn coil is tried. If the value fits a range with
                            ' the coil, the user may accept the coil or be given 100 mA instead.
                            ' If it does not fit, the value is cut to 30 A and the coil is not
                            ' used.
                            power_coil_turns = 50
                            new_range = CalibratorLimits.rangeForNumber(new_value, new_unit, FrequencyDigits.number)

                            If CalibratorLimits.isInRange(new_range, new_value) Then
                                If FormMessage.ShowYesNo(File_io.translate("Cannot directly generate ") + new_value.ToString + CalibratorLimits.units(new_unit) + vbCr + vbCr + _
                                                         File_io.translate("Do you want to simulate ") + new_value.ToString + CalibratorLimits.units(new_unit) + vbCr + _
                                                         File_io.translate("using an EA002 Coil?")) = False Then
                                    power_coil_turns = 0
                                    new_value = 100
                                    new_prefix = Formatting.prefix.Milli
                                End If

                            Else
                                power_coil_turns = 0
                                FormMessage.ShowAutoCloseMessage(new_value.ToString + Formatting.prefixString(new_prefix) + CalibratorLimits.unitString(new_unit) + " too high - setting to 30A", 1, True)
                                new_value = 30
                                new_prefix = Formatting.prefix.None
                            End If

                        End If

                    End If

                    ' Power current is held in base amps; send_power_current_command later divides
                    ' by power_coil_turns, so 40 A with a 50-turn coil sends C0.8.
                    new_value = (new_value * Formatting.prefixScaleFactor(new_prefix))
                    setPowerCurrentValue(new_value)
                    inputErrorState = False

                    Exit Sub

                End If

            End If

            If Calibrator_Mode = CalibratorMode.Power AndAlso new_unit = CalibratorLimits.unit.Phase Then
                If CalibratorLimits.isPowerPhaseOK(new_value) Then
                    PowerPhaseDigits.number = new_value

                    send_power_phase_command()
                    inputErrorState = False
                End If
            Else

                '---- Frequency ------
                If Calibrator_Mode = CalibratorMode.Power And new_unit = CalibratorLimits.unit.Hertz Then
                    ' Power-mode frequencies outside the limits are replaced by the nearest limit,
                    ' with a message, rather than rejected. A zero frequency passes straight to
                    ' setFrequency, which treats it as DC.
                    new_value = (new_value * Formatting.prefixScaleFactor(new_prefix))

                    If new_value = 0 Or CalibratorLimits.isPowerFrequencyOK(new_value) Then
                        setFrequency(new_value)

                    ElseIf new_value < CalibratorLimits.FrequencyMinMax(power_current_range, FrequencyDigits.number, "min") Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Frequency too low : minimum ") & CalibratorLimits.FrequencyMinMax(power_current_range, MainDigits.number, "min") & "Hz", 2, True)
                        setFrequency(CalibratorLimits.FrequencyMinMax(power_current_range, new_value, "min"))

                    ElseIf new_value > CalibratorLimits.FrequencyMinMax(power_current_range, FrequencyDigits.number, "max") Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Frequency too high : maximum ") & CalibratorLimits.FrequencyMinMax(power_current_range, MainDigits.number, "max") & "Hz", 2, True)
                        setFrequency(CalibratorLimits.FrequencyMinMax(power_current_range, new_value, "max"))
                    End If
                    inputErrorState = False
                    Exit Sub
                End If


                '---- PWM Level---
                If Calibrator_Mode = CalibratorMode.PWM And new_unit = CalibratorLimits.unit.VoltLevelPWM Then
                    ' PWM level and offset are checked in base volts and sent only when within
                    ' limits; in either case no range is selected.
                    new_value = (new_value * Formatting.prefixScaleFactor(new_prefix))
                    If CalibratorLimits.isPWMLevelOK(new_value) Then
                        PWMLevel.number = new_value
                        send_PWM_level_command()
                        inputErrorState = False
                    End If
                    Exit Sub
                End If


                '---- PWM Offset---
                If Calibrator_Mode = CalibratorMode.PWM And new_unit = CalibratorLimits.unit.VoltOffsetPWM Then
                    new_value = (new_value * Formatting.prefixScaleFactor(new_prefix))
                    If CalibratorLimits.isPWMOffsetOK(new_value) Then
                        PWMOffset.number = new_value
                        send_PWM_offset_command()
                        inputErrorState = False
                    End If
                    Exit Sub
                End If

                '---- DEPC Range ------
                If Range >= 151 AndAlso Range <= 155 Then

                    ' For ranges 151 to 155 the value picks its own range by decade: up to 1e-8
                    ' uses 151, 1e-7 uses 152, 1e-6 uses 153, 1e-5 uses 154 and 1e-4 uses 155. So
                    ' 5e-7 goes to 153. Values above 1e-4 are ignored.
                    new_value = (new_value * Formatting.prefixScaleFactor(new_prefix))
                    If new_value <= 0.0001D Then

                        ' Case Is <= tests run in order, so the first, smallest bound that holds
                        ' selects the range.
                        Select Case new_value
                            Case Is <= 0.00000001D
                                If Range <> 151 Then
                                    set_range(151)
                                End If

                                MainDigits.number = new_value
                                send_output_command()
                            Case Is <= 0.0000001D
                                If Range <> 152 Then

                                    set_range(152)
                                End If

                                MainDigits.number = new_value
                                send_output_command()
                            Case Is <= 0.000001D
                                If Range <> 153 Then

                                    set_range(153)
                                End If

                                MainDigits.number = new_value
                                send_output_command()
                            Case Is <= 0.00001D
                                If Range <> 154 Then
                                    set_range(154)
                                End If

                                MainDigits.number = new_value
                                send_output_command()
                            Case Is <= 0.0001D
                                If Range <> 155 Then
                                    set_range(155)
                                End If

                                MainDigits.number = new_value
                                send_output_command()
                        End Select


                        inputErrorState = False
                    End If
                    Exit Sub
                End If

                '---- Workstation Continuity Mode ------
                If Calibrator_Mode = CalibratorMode.WorkstationContinuity Then
                    ' In continuity mode every value is snapped to a fixed step by
                    ' set_workstation_continuity, whatever unit was typed.
                    set_workstation_continuity(new_value)
                    inputErrorState = False
                    Exit Sub
                End If

                '---- Workstation Insulation Mode ------
                If Calibrator_Mode = CalibratorMode.WorkstationInsulation And new_unit = CalibratorLimits.unit.VoltInsulation Then
                    ' In insulation mode a voltage selects one of the fixed insulation ranges; it
                    ' isn't sent as an output value.
                    set_workstation_insulation_volts_range(new_value)
                    inputErrorState = False

                    Exit Sub
                End If

                '-- Scope SSG --
                If CalibratorLimits.isScopeBandwidth(Range) Then

                    ' On the scope bandwidth range the entry is a frequency whatever its unit.
                    new_value = (new_value * Formatting.prefixScaleFactor(new_prefix))
                    setFrequency(new_value)
                    inputErrorState = False

                    Exit Sub
                End If


                '---- Frequency ------
                If Not CalibratorLimits.isFrequencyRange(Range) And new_unit = CalibratorLimits.unit.Hertz Then

                    ' A frequency typed on a non-frequency range needs an AC option. On AC ranges
                    ' values outside the range's limits only raise a message and are not applied,
                    ' and 0 is refused while range hold is on. On DC ranges the value goes to
                    ' setFrequency, which may change range.
                    If isOptionEnabled(CalibratorOptions.OPTION_ACV) Or isOptionEnabled(CalibratorOptions.OPTION_ACI) Then
                        new_value = (new_value * Formatting.prefixScaleFactor(new_prefix))
                        If CalibratorLimits.isACRange(Range) Then
                            If (new_value <> 0) And (new_value < CalibratorLimits.FrequencyMinMax(current_range, MainDigits.number, "min")) Then
                                FormMessage.ShowAutoCloseMessage(File_io.translate("Frequency too low : minimum ") & CalibratorLimits.FrequencyMinMax(current_range, MainDigits.number, "min") & "Hz", 2, True)

                            ElseIf new_value > CalibratorLimits.FrequencyMinMax(current_range, MainDigits.number, "max") Then
                                FormMessage.ShowAutoCloseMessage(File_io.translate("Frequency too high : maximum ") & CalibratorLimits.FrequencyMinMax(current_range, MainDigits.number, "max") & "Hz", 2, True)

                            ElseIf (new_value = 0) And rangeHold = True Then
                                FormMessage.ShowAutoCloseMessage(File_io.translate("Frequency too low : minimum ") & CalibratorLimits.FrequencyMinMax(current_range, MainDigits.number, "min") & "Hz", 2, True)

                            Else
                                setFrequency(new_value)
                            End If
                        Else
                            setFrequency(new_value)
                        End If

                        inputErrorState = False
                    Else
                        FormMessage.ShowAutoCloseMessage(File_io.translate("AC Option not installed"), 2)
                        Exit Sub
                    End If

                    Exit Sub
                End If


                ' From here on new_value is in base units for the normal range path.
                new_value = (new_value * Formatting.prefixScaleFactor(new_prefix))

            End If

            ' Power-supply adapter modes skip range selection and only check the load value
            ' against the adapter's limit before sending.
            If (adapterMode = CalibratorLimits.AdapterModes.low_current_psu) Then
                new_value = new_value * Formatting.prefixScaleFactor(new_prefix)
                If CalibratorLimits.is3aPSULoadOK(new_value) Then
                    MainDigits.number = new_value
                    send_output_command()
                    inputErrorState = False
                End If
                Exit Sub
            ElseIf (adapterMode = CalibratorLimits.AdapterModes.high_current_psu) Then
                new_value = new_value * Formatting.prefixScaleFactor(new_prefix)
                If CalibratorLimits.is60aPSULoadOK(new_value) Then
                    MainDigits.number = new_value
                    send_output_command()
                    inputErrorState = False
                End If
                Exit Sub
            End If


            ' With a coil fitted, range 17 accepts up to ±2000; other transconductance ranges, or
            ' larger values, fall through to normal range handling.
            If CalibratorLimits.isTransconductanceRange(Range) AndAlso Not coil_turns = 0 Then
                Select Case Range
                    Case 17
                        If Math.Abs(new_value) <= 2000 Then
                            MainDigits.number = new_value
                            send_output_command()
                            inputErrorState = False
                            Exit Sub
                        End If
                End Select
            End If


            ' Without a coil, transconductance ranges accept up to ±100 on range 17 and ±70 on
            ' range 37; anything else is dropped.
            If (new_unit = CalibratorLimits.unit.Amp) And coil_turns = 0 Then
                If CalibratorLimits.isTransconductanceRange(Range) Then

                    If Range = 17 And Math.Abs(new_value) <= 100 Then
                        MainDigits.number = new_value
                        send_output_command()
                        inputErrorState = False
                    ElseIf Range = 37 And Math.Abs(new_value) <= 70 Then
                        MainDigits.number = new_value
                        send_output_command()
                        inputErrorState = False
                    End If
                    Exit Sub
                End If
                ' A current that doesn't fit the range chosen for it retries with a 50-turn coil.
                ' If the coil makes it fit, the user may keep the coil; if not, or the user
                ' declines, coil_turns returns to 0.
                If Not CalibratorLimits.isInRange(CalibratorLimits.rangeForNumber(new_value, new_unit, FrequencyDigits.number), new_value) Then
                    coil_turns = 50

                    new_range = CalibratorLimits.rangeForNumber(new_value, new_unit, FrequencyDigits.number)
                    If CalibratorLimits.isInRange(new_range, new_value) Then

                        If FormMessage.ShowYesNo(File_io.translate("Cannot directly generate ") + new_value.ToString + CalibratorLimits.units(new_unit) + vbCr + vbCr + _
                                                 File_io.translate("Do you want to simulate ") + new_value.ToString + CalibratorLimits.units(new_unit) + vbCr + _
                                                 File_io.translate("using an EA002 Coil?")) = False Then
                            coil_turns = 0
                        End If


                    Else
                        coil_turns = 0
                    End If
                End If
            End If


            ' Range 0 means no range fits the value and unit, and the entry is dropped with the
            ' input error raised.
            new_range = CalibratorLimits.rangeForNumber(new_value, new_unit, FrequencyDigits.number)
            If (debug_mode = True) Then
                debugcomments += "New Range = " + CalibratorLimits.rangeForNumber(new_value, new_unit, FrequencyDigits.number).ToString + vbCr + "New Value = " + new_value.ToString + vbCr + "New Unit = " + CStr(unitForRange(new_unit)) + vbCr
            End If
            If new_range = 0 Then
                Exit Sub
            End If

            ' The typed resistance unit sets the ohms mode before the option check, so the mode
            ' changes even when the resistance option is missing.
            If CalibratorLimits.isResistanceRange(new_range) Then
                If new_unit = CalibratorLimits.unit.Ohm4W Then
                    ohms_Mode = Calibrator.OhmsMode.FourWire
                ElseIf new_unit = CalibratorLimits.unit.Ohm Then
                    ohms_Mode = Calibrator.OhmsMode.TwoWire
                ElseIf new_unit = CalibratorLimits.unit.OhmAct Then
                    ohms_Mode = Calibrator.OhmsMode.Simulated
                ElseIf new_unit = CalibratorLimits.unit.OhmInsulation Then
                    ohms_Mode = Calibrator.OhmsMode.WorkstationInsulation
                ElseIf new_unit = CalibratorLimits.unit.OhmContinuity Then
                    ohms_Mode = Calibrator.OhmsMode.WorkstationContinuity
                End If
                ' Each option test below exits without sending anything and leaves the input error
                ' raised.
                If Not isOptionEnabled(CalibratorOptions.OPTION_RESISTANCE) Then
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Resistance option not fitted"), 2)
                    Exit Sub
                End If
            End If

            ' The thermocouple unit only selects °C or °F display mode; conversion happens when
            ' sending.
            If CalibratorLimits.isThermocoupleRange(new_range) Then
                If isOptionEnabled(CalibratorOptions.OPTION_TEMPERATURE) Then
                    If new_unit = CalibratorLimits.unit.TempC Then
                        TC_Mode = Calibrator.TCMode.DEG_C
                    Else
                        TC_Mode = Calibrator.TCMode.DEG_F
                    End If
                Else
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Thermocouple option not fitted"), 2)
                    Exit Sub
                End If
            End If

            If CalibratorLimits.isPRTRange(new_range) Then
                If new_unit = CalibratorLimits.unit.PRT Then
                    PRT_Mode = Calibrator.PRTMode.Passive
                Else
                    PRT_Mode = Calibrator.PRTMode.Simulated
                End If
                If Not isOptionEnabled(CalibratorOptions.OPTION_PRT) Then
                    FormMessage.ShowAutoCloseMessage(File_io.translate("PRT option not fitted"), 2)
                    Exit Sub
                End If

            End If

            If CalibratorLimits.isCapacitanceRange(new_range) Then
                If new_unit = CalibratorLimits.unit.Farad Then
                    caps_Mode = Calibrator.CapsMode.Passive
                Else
                    caps_Mode = Calibrator.CapsMode.Simulated
                End If
                If Not isOptionEnabled(CalibratorOptions.OPTION_CAPACITANCE) Then
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Capacitance option not fitted"), 2)
                    Exit Sub
                End If

            End If

            ' High-voltage AC needs both the DC and AC high-voltage options.
            If CalibratorLimits.isHighVoltageRange(new_range) Then
                If Not isOptionEnabled(CalibratorOptions.OPTION_DCV_HIGH) Then
                    FormMessage.ShowAutoCloseMessage(File_io.translate("High Voltage option not fitted"), 2)
                    Exit Sub
                ElseIf CalibratorLimits.isACRange(new_range) Then
                    If Not isOptionEnabled(CalibratorOptions.OPTION_ACV_HIGH) Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("AC High Voltage Option not fitted"), 2)
                        Exit Sub
                    End If
                End If
            End If


            ' For low-current ranges the DC option is needed only for DC ranges and the AC option
            ' only for AC ranges.
            If CalibratorLimits.isCurrentRange(new_range) Then
                If CalibratorLimits.isLowCurrentRange(new_range) Then
                    If Not isOptionEnabled(CalibratorOptions.OPTION_DCI) And Not CalibratorLimits.isACRange(new_range) Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("DC Low Current Option not fitted"), 2)
                        Exit Sub
                    ElseIf CalibratorLimits.isACRange(new_range) Then
                        If Not isOptionEnabled(CalibratorOptions.OPTION_ACI) Then
                            FormMessage.ShowAutoCloseMessage(File_io.translate("AC Low Current Option not fitted"), 2)
                            Exit Sub
                        End If
                    End If
                End If

                ' High-current ranges need both the DC and AC high-current options, whichever kind
                ' the range is.
                If CalibratorLimits.isHighCurrentRange(new_range) Then
                    If Not isOptionEnabled(CalibratorOptions.OPTION_DCI_HIGH) Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("DC High Current Option not fitted"), 2)
                        Exit Sub
                    ElseIf Not isOptionEnabled(CalibratorOptions.OPTION_ACI_HIGH) Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("AC High Current Option not fitted"), 2)
                        Exit Sub
                    End If
                End If
            End If

            ' Frequency-output ranges need the frequency option.
            If CalibratorLimits.isFrequencyRange(new_range) AndAlso Not isOptionEnabled(CalibratorOptions.OPTION_FREQUENCY) Then
                FormMessage.ShowAutoCloseMessage(File_io.translate("Frequency option not fitted"), 2)
                Exit Sub
            End If

            ' On read-only ranges the value is only used to pick the range; nothing is output.
            If isReadOnlyRange(new_range) Then
                set_range(new_range)
                inputErrorState = False
                Exit Sub
            End If

            If (debug_mode = True) Then
                debugcomments += "About to set range..." + vbCr + "new_range = " + new_range.ToString + vbCr + "new_value = " + new_value.ToString + vbCr + "rangechangeOK = " + isRangeChangePermitted().ToString + vbCr + "AllowRangeChange = " + AllowRangeChange.ToString + vbCr + "FrequencyDigits = " + CStr(FrequencyDigits.number) + vbCr
            End If

            ' Before an automatic switch to an AC range, a non-zero frequency outside the new
            ' range's band is moved to the nearest limit so the range change does not leave an
            ' invalid frequency.
            If CalibratorLimits.isACRange(new_range) AndAlso isRangeChangePermitted() Then
                If AllowRangeChange Then


                    If (FrequencyDigits.number <> 0) And (FrequencyDigits.number < CalibratorLimits.FrequencyMinMax(new_range, new_value, "min")) Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Frequency too low : setting to ") & CalibratorLimits.FrequencyMinMax(new_range, new_value, "min") & "Hz", 2, True)
                        setFrequency(CalibratorLimits.FrequencyMinMax(new_range, new_value, "min"))

                    ElseIf FrequencyDigits.number > CalibratorLimits.FrequencyMinMax(new_range, new_value, "max") Then
                        FormMessage.ShowAutoCloseMessage(File_io.translate("Frequency too high : setting to ") & CalibratorLimits.FrequencyMinMax(new_range, new_value, "max") & "Hz", 2, True)
                        setFrequency(CalibratorLimits.FrequencyMinMax(new_range, new_value, "max"))
                    End If

                End If

            End If

            ' Simulated capacitance below the range minimum is raised to it. The message shows the
            ' plain unit (Farad for CapAct, Ohm for OhmAct).
            If CalibratorLimits.isActiveCapacitanceRange(new_range) AndAlso new_value < CalibratorLimits.rangeMin(new_range) Then
                Select Case new_unit
                    Case CalibratorLimits.unit.CapAct
                        temp_unit = CalibratorLimits.unit.Farad
                    Case CalibratorLimits.unit.OhmAct
                        temp_unit = CalibratorLimits.unit.Ohm
                    Case Else
                        temp_unit = new_unit
                End Select
                FormMessage.ShowAutoCloseMessage(File_io.translate("Value too low, setting minimum ") + CalibratorLimits.rangeMin(new_range).ToString + CalibratorLimits.unitString(temp_unit).ToString, 1)
                new_value = CalibratorLimits.rangeMin(new_range)
            End If

            ' AC ranges have a minimum amplitude; smaller values are raised to it with a message.
            If CalibratorLimits.isACRange(new_range) AndAlso (new_value < CalibratorLimits.rangeMin(new_range)) Then
                FormMessage.ShowAutoCloseMessage(File_io.translate("Value too low, setting minimum ") + CalibratorLimits.rangeMin(new_range).ToString + CalibratorLimits.unitString(new_unit).ToString, 1)
                new_value = CalibratorLimits.rangeMin(new_range)
            End If

            ' While four-wire sensing is on, only four-wire volt ranges are allowed. Staying on
            ' one while range change is barred, or moving to one when allowed, sends any pending
            ' sense change. Any other case refuses the value.
            If volts_mode <> VoltsMode.TwoWire Then
                If CalibratorLimits.isFourWireVoltRange(current_range) AndAlso Not isRangeChangePermitted() Then
                    If RemoteSenseStateChanged Then
                        setVoltMode()
                        RemoteSenseStateChanged = False
                    End If
                ElseIf CalibratorLimits.isFourWireVoltRange(new_range) AndAlso isRangeChangePermitted() Then
                    If RemoteSenseStateChanged Then
                        setVoltMode()
                        RemoteSenseStateChanged = False
                    End If
                Else
                    FormMessage.ShowAutoCloseMessage(File_io.translate("Range not available in conjunction with Remote Sense"), 1, True)
                    Exit Sub
                End If
            End If
            ' A range change resets the offset and makes this value the reference, so
            ' DeviationFromReference starts from zero on the new range.
            If (new_range <> current_range) AndAlso isRangeChangePermitted() AndAlso AllowRangeChange Then
                set_range(new_range)

                MainDigits.offset = 0
                MainReferenceValue = new_value
                If debug_mode Then
                    debugcomments += "New reference value = " + MainReferenceValue.ToString + vbCr
                End If
            End If


            ' Thermocouple values go out as o<value>TC or o<value>TF, the unit chosen by the typed
            ' unit, after a validity check for the current thermocouple type.
            If CalibratorLimits.isThermocoupleRange(Range) Then
                If Thermocouple.isTemperatureValid(new_value, thermocouple_type, new_unit) Then
                    MainDigits.number = new_value
                    If new_unit = CalibratorLimits.unit.TempC Then
                        calibratorPort.send_string("o" + MainDigits.formattedStringForCommand(current_range) + "TC")
                        If Settings.debug_mode Then debugcomments += "TC_C O/P = o" + MainDigits.formattedStringForCommand(current_range) + "TC" + vbCr
                    Else
                        calibratorPort.send_string("o" + MainDigits.formattedStringForCommand(current_range) + "TF")
                        If Settings.debug_mode Then debugcomments += "TC_F O/P = o" + CStr(CDbl(MainDigits.formattedStringForCommand(current_range))) + "TF" + vbCr
                    End If
                    inputErrorState = False
                End If
            Else

                ' Simulated resistance ranges are checked with their own limits; BypassIsInRange
                ' skips the check entirely.
                If CalibratorLimits.isInRange(current_range, new_value, ohms_Mode = Calibrator.OhmsMode.Simulated) Or BypassIsInRange Then
                    If MainDigits.offset <> 0 Then
                        MainDigits.number = new_value
                    Else
                        MainDigits.number = new_value
                    End If
                    send_output_command()
                    inputErrorState = False
                End If

            End If

        Catch err As Exception
            FormMessage.ShowAutoCloseMessage("setValue[new_value,new_unit,new_prefix,AllowRangeChange]: Output Not Set", 1, True)
        End Try

    End Sub
    ''' <summary>
    ''' Stores and sends the power current, then finds the current range for the new value. If the
    ''' display prefix grows (mA to A), the highlight moves right three places; if it shrinks, left
    ''' three. Three places is one step per decade between adjacent SI prefixes.
    ''' </summary>
    Private Sub setPowerCurrentValue(ByVal new_value As Decimal)
        Dim current_current_range As Integer

        current_current_range = power_current_range

        PowerCurrentDigits.number = new_value
        send_power_current_command()
        inputErrorState = False
        ' The range is recomputed after sending because the display prefix depends on the new
        ' value.
        power_current_range = CalibratorLimits.rangeForNumber(DigitsValue(Digits.PowerCurrent), CalibratorLimits.unit.AmpPower, FrequencyDigits.number)
        Dim current_current As Decimal = Formatting.prefixScaleFactor(CalibratorLimits.prefixForDisplay(current_current_range))
        Dim new_current As Decimal = Formatting.prefixScaleFactor(CalibratorLimits.prefixForDisplay(power_current_range))

        If new_current > current_current Then

            PowerCurrentDigits.highlight_right(power_current_range)
            PowerCurrentDigits.highlight_right(power_current_range)
            PowerCurrentDigits.highlight_right(power_current_range)

        ElseIf new_current < current_current Then
            PowerCurrentDigits.highlight_left(power_current_range)
            PowerCurrentDigits.highlight_left(power_current_range)
            PowerCurrentDigits.highlight_left(power_current_range)
        End If

    End Sub

    ''' <summary>
    ''' Accepts a simulated-PRT zero from 20 up to, but not including, 1100, rounded to two
    ''' decimals. After sending it, the current main value is re-applied so the output uses the new
    ''' zero. Values outside the window and any error are ignored.
    ''' </summary>
    Public Sub set_prt_zero(ByVal new_zero As Decimal)

        Try

            If (new_zero >= 20) And (new_zero < 1100) Then
                new_zero = Math.Round(new_zero, 2)
                send_command("PRTRZERO" + new_zero.ToString)
                setValue(MainDigits.valueString, False)
                simPrt_Zero = new_zero
            End If

        Catch err As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Switches the instrument to a range and updates local state. Range hold and unused coil turns
    ''' are cleared and range defaults loaded. The highlight is shifted and ohms or caps mode sent.
    ''' The output is switched off for risky transitions before r&lt;range&gt; is sent, followed by
    ''' adapter and workstation commands. Then current_range is updated and read-only ranges scale
    ''' the value by their cal factor.
    ''' </summary>
    Public Sub set_range(ByVal new_range As Integer)

        Dim new_range_prefix, old_range_prefix As Decimal
        Dim new_ohms_mode As Integer

        Try

            rangeHold = False

            ' Coil turns belong to current ranges, so leaving them outside power mode drops the
            ' coil.
            If (Not CalibratorLimits.isCurrentRange(new_range)) AndAlso (Calibrator_Mode <> CalibratorMode.Power) AndAlso (coil_turns > 0) Then
                coil_turns = 0
            End If


            ' set default values for range
            If CalibratorLimits.defaultValue(new_range) <> 0 Then
                ' A default value or frequency of 0 means the range has none, and the present
                ' value is kept.
                MainDigits.number = CalibratorLimits.defaultValue(new_range)
            End If
            If CalibratorLimits.defaultFrequency(new_range) <> 0 Then
                FrequencyDigits.number = CalibratorLimits.defaultFrequency(new_range)
            End If


            ' When an autoranging move changes the display prefix, the highlight shifts three
            ' places, one per decade, as in setPowerCurrentValue.
            If Not isReadOnlyRange(new_range) AndAlso Not CalibratorLimits.isThermocoupleRange(new_range) Then
                If CalibratorLimits.isAutorange(new_range) Then

                    old_range_prefix = Formatting.prefixScaleFactor(CalibratorLimits.prefixForDisplay(current_range))
                    new_range_prefix = Formatting.prefixScaleFactor(CalibratorLimits.prefixForDisplay(new_range))
                    If new_range_prefix > old_range_prefix Then
                        MainDigits.highlight_right(current_range)
                        MainDigits.highlight_right(current_range)
                        MainDigits.highlight_right(current_range)
                    ElseIf new_range_prefix < old_range_prefix Then
                        MainDigits.highlight_left(current_range)
                        MainDigits.highlight_left(current_range)
                        MainDigits.highlight_left(current_range)
                    End If
                End If
            End If


            ' handle two-wire / sim / four-wire resistance modes.
            If CalibratorLimits.isResistanceRange(Range) Then
                ' These mode commands go out while current_range still holds the range being left,
                ' so they apply only when the calibrator is already on a resistance or capacitance
                ' range.
                If ohms_Mode = Calibrator.OhmsMode.TwoWire Then
                    calibratorPort.send_string("I0")
                ElseIf ohms_Mode = Calibrator.OhmsMode.FourWire Then
                    calibratorPort.send_string("I1")
                ElseIf ohms_Mode = Calibrator.OhmsMode.Simulated Then
                    ' The simulated mode command is sent twice, 50 ms apart, with a further 50 ms
                    ' pause after any mode command.
                    calibratorPort.send_string("I2")
                    Thread.Sleep(50)
                    calibratorPort.send_string("I2")
                End If
                Thread.Sleep(50)
            End If

            ' handle passive / sim capacitance modes.
            If CalibratorLimits.isCapacitanceRange(Range) Then
                If caps_Mode = Calibrator.CapsMode.Passive Then
                    calibratorPort.send_string("I0")
                ElseIf caps_Mode = Calibrator.CapsMode.Simulated Then
                    calibratorPort.send_string("I2")
                    Thread.Sleep(50)
                    calibratorPort.send_string("I2")
                End If

                Thread.Sleep(50)
            End If

            ' Range 146 forces the insulation ohms mode here as setStatus does.
            If Range = 146 Then
                ohms_Mode = Calibrator.OhmsMode.WorkstationInsulation
            End If


            ' Entering the high-bandwidth scope range zeroes the last generator frequency and
            ' amplitude so the next SSG calls always resend, and resets scope power to -20.
            If isOptionEnabled(CalibratorOptions.OPTION_HIGH_BANDWIDTH) And CalibratorLimits.isScopeBandwidth(new_range) Then
                calibratorPort.send_string("r" + new_range.ToString)
                SSG_Last_Freq = 0
                SSG_Last_Amplitude = 0
                ScopePowerDigits.number = -20
            ElseIf isOptionEnabled(CalibratorOptions.OPTION_HIGH_BANDWIDTH) And CalibratorLimits.isScopeBandwidth(current_range) Then
                SSG_output_command(False)
                calibratorPort.send_string("r" + new_range.ToString)
            Else

                ' turn output off when switching from LV to HV.
                If CalibratorLimits.isLowVoltageRange(current_range) And CalibratorLimits.isHighVoltageRange(new_range) Then
                    ' The output is switched off before the range command whenever the change
                    ' crosses into high voltage, into a different current range, from low- to
                    ' high-voltage scope amplitude, or into the resistance, capacitance,
                    ' inductance or PRT families.
                    If Not (current_range = new_range) Then
                        turn_output_off(False)

                    End If

                End If

                ' turn output off when switching between current ranges.

                If CalibratorLimits.isCurrentRange(new_range) Then
                    If Not (current_range = new_range) Then
                        turn_output_off(False)
                    End If
                End If

                If CalibratorLimits.isScopeAmplitude(new_range) Then
                    If CalibratorLimits.isLVScopeAmplitude(current_range) And CalibratorLimits.isHVScopeAmplitude(new_range) Then
                        If Not (current_range = new_range) Then
                            turn_output_off(False)
                        End If
                    End If
                End If

                If CalibratorLimits.isResistanceRange(new_range) Then
                    If Not CalibratorLimits.isResistanceRange(current_range) Then
                        turn_output_off(False)
                    End If
                End If
                If CalibratorLimits.isCapacitanceRange(new_range) Then
                    If Not CalibratorLimits.isCapacitanceRange(current_range) Then
                        turn_output_off(False)
                    End If
                End If
                If CalibratorLimits.isInductanceRange(new_range) Then
                    If Not CalibratorLimits.isInductanceRange(current_range) Then
                        turn_output_off(False)
                    End If
                End If
                If CalibratorLimits.isPRTRange(new_range) Then
                    If Not CalibratorLimits.isPRTRange(current_range) Then
                        turn_output_off(False)
                    End If
                End If

                ' The range command itself; everything above must come before it so the output is
                ' already off.
                calibratorPort.send_string("r" + new_range.ToString)

                ' With the electrometer adapter the chosen EA008 current range is re-sent after
                ' every range change.
                If adapterMode = CalibratorLimits.AdapterModes.electrometer Then
                    Select Case EA008AdapterRange
                        Case EA008CurrentRange.Curr_10nA
                            send_command("p16")
                        Case EA008CurrentRange.Curr_100nA
                            send_command("p8")
                        Case EA008CurrentRange.Curr_1uA
                            send_command("p4")
                        Case EA008CurrentRange.Curr_10uA
                            send_command("p2")
                        Case EA008CurrentRange.Curr_100uA
                            send_command("p1")
                    End Select
                End If

                ' In workstation mode each range family gets its own pair of p commands, each
                ' followed by p0. The voltage-measure range and the coil turns choose among them.
                If workstationMode Then
                    If CalibratorLimits.isVoltageRange(new_range) Then send_command("p17039360" + "/" + "p0")
                    If CalibratorLimits.isRPMRange(new_range) Then send_command("p16777344" + "/" + "p0")
                    If CalibratorLimits.isThermocoupleRange(new_range) Then send_command("p25206784" + "/" + "p0")
                    If new_range = 147 Then
                        Select Case workstationVoltageRange
                            Case Calibrator.workstationVoltMeasureRange.VMeas_100mV
                                send_command("p17326080" + "/" + "p0")
                            Case Calibrator.workstationVoltMeasureRange.VMeas_1V
                                send_command("p17317888" + "/" + "p0")
                            Case Calibrator.workstationVoltMeasureRange.VMeas_30V
                                send_command("p17309696" + "/" + "p0")
                        End Select
                    End If
                    If coil_turns = 0 Then
                        If (CalibratorLimits.isLowCurrentRange(new_range)) Then send_command("p16908288" + "/" + "p0")
                        If (CalibratorLimits.isHighCurrentRange(new_range)) Then send_command("p16843008" + "/" + "p0")
                    End If
                    If coil_turns = 2 Then send_command("p16778240" + "/" + "p0")
                    If coil_turns = 10 Then send_command("p16777728" + "/" + "p0")
                    If coil_turns = 50 Then send_command("p16779264" + "/" + "p0")

                End If

            End If



            ' current_range changes only after all commands have been sent, so the code above can
            ' compare the old and new ranges.
            current_range = new_range
            current_subrange = 0

            ' Read-only ranges fetch their cal factors and scale the main value by the factor for
            ' the active ohms mode. The factor is in parts per ten million, so 10000000 leaves the
            ' value unchanged and 9995000 multiplies it by 0.9995.
            If isReadOnlyRange(Range) Then
                readCalFactorsForRange(current_range)


                If CalibratorLimits.isResistanceRange(Range) Then
                    If ohms_Mode = Calibrator.OhmsMode.TwoWire Then
                        new_ohms_mode = 0
                    ElseIf ohms_Mode = Calibrator.OhmsMode.FourWire Then
                        new_ohms_mode = 1
                    Else
                        new_ohms_mode = 3
                    End If
                Else
                    new_ohms_mode = 0
                End If

                MainDigits.number *= CDec(getCalfactor(current_range, new_ohms_mode)) / 10000000
            End If

            ' Deviation and offset display are turned off after every range change, and the offset
            ' is cleared.
            Settings.ShowDeviation = False
            Settings.ShowOffset = False
            MainDigits.offset = 0
            inputErrorState = False

        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("Set_range : Output Not Set", 1, True)

        End Try
    End Sub
    ''' <summary>
    ''' Both branches reset the instrument first; entering scope mode then selects range 104.
    ''' </summary>
    Friend Sub setScopeMode(ByVal p As Boolean)

        If p Then
            reset()
            set_range(104)
        Else
            reset()
        End If

    End Sub
    ''' <summary>
    ''' Impedance codes 0, 1 and 2 send G2, G3 and G4; any other code falls back to code 0.
    ''' </summary>
    Public Sub setScopeImpedance(ByVal impedance As Integer)

        Select Case impedance
            Case 0
                send_command("G2")
                ScopeAmplitudeImpedance = 0
            Case 1
                send_command("G3")
                ScopeAmplitudeImpedance = 1
            Case 2
                send_command("G4")
                ScopeAmplitudeImpedance = 2
            Case Else
                send_command("G2")
                ScopeAmplitudeImpedance = 0
        End Select

    End Sub
    ''' <summary>
    ''' Waveform 0 sends G0 and 1 sends G1; other values are ignored and the stored waveform is
    ''' kept.
    ''' </summary>
    Public Sub setScopeWaveform(ByVal waveform As Integer)

        Select Case waveform
            Case 0
                send_command("G0")
                ScopeAmplitudeWaveform = 0
            Case 1
                send_command("G1")
                ScopeAmplitudeWaveform = 1
        End Select

    End Sub
    ''' <summary>
    ''' Entering workstation mode sends nothing; it only sets the mode, with range 146 selecting
    ''' insulation and 145 continuity. Leaving sends two p commands and returns to standard mode.
    ''' </summary>
    Public Sub setWorkstationMode(Optional ByVal state As Boolean = False, Optional ByVal range As Integer = 1)

        If state Then
            workstation_Mode = True
            If range = 146 Then
                Calibrator_Mode = CalibratorMode.WorkstationInsulation
            End If
            If range = 145 Then
                Calibrator_Mode = CalibratorMode.WorkstationContinuity
            End If
        Else
            send_command("p16777216")
            send_command("p0")
            workstation_Mode = False
            If Not Calibrator_Mode = CalibratorMode.Std Then
                Calibrator_Mode = CalibratorMode.Std
            End If
        End If

    End Sub

    ''' <summary>
    ''' Entering power mode resets, sets range 23, zeroes voltage, current and phase, and starts at
    ''' DC or 60 Hz. send_power_mode_command then sends B1 or B5 to match that frequency. Leaving
    ''' power mode is just a reset.
    ''' </summary>
    Friend Sub setPowerMode(ByVal p As Boolean, Optional ByVal SetDC As Boolean = False)

        If p Then
            reset()
            Calibrator_Mode = CalibratorMode.Power
            MainDigits.number = 0
            current_range = 23
            PowerCurrentDigits.number = 0
            PowerPhaseDigits.number = 0
            If SetDC Then
                FrequencyDigits.number = 0
            Else
                FrequencyDigits.number = 60
            End If
            send_power_mode_command()
        Else
            reset()
        End If

    End Sub

    ''' <summary>
    ''' Sends S0 and, on range 119, also turns on the signal generator's RF output. The local
    ''' on-flag changes only when ForceState is True; otherwise it waits for the next status record.
    ''' </summary>
    Public Sub turn_output_on(Optional ByVal ForceState As Boolean = False)   ' Set force state true if this command is user initiated
        calibratorPort.send_string("S0")
        If Range = 119 Then

            SSG_output_command(True)
        End If

        If ForceState = True Then outputOnState = True

    End Sub

    ''' <summary>
    ''' Sends S1; set_range calls this without ForceState, so the local flag is left for the status
    ''' record to update.
    ''' </summary>
    Public Sub turn_output_off(Optional ByVal ForceState As Boolean = False)

        ' Set force state true if this command is user initiated

        calibratorPort.send_string("S1")

        If ForceState = True Then outputOnState = False

    End Sub

    ''' <summary>
    ''' Order matters: *RST is sent and its reply read, local state is rebuilt to match, then the
    ''' output is forced off and 100 ms allowed to settle.
    ''' </summary>
    Private Sub send_reset()
        calibratorPort.send_string_and_readline("*RST")
        set_start_state()
        turn_output_off()
        Thread.Sleep(100)
    End Sub


    ''' <summary>
    ''' Sends a command without waiting for a reply.
    ''' </summary>
    Public Sub send_command(ByVal command As String)

        calibratorPort.send_string(command)

    End Sub

    ''' <summary>
    ''' Sends REPLY:, the configured end-of-line sequence and the text. Each reply is also written
    ''' to the error log while the errorlogging.dat file exists.
    ''' </summary>
    Public Sub send_reply(ByVal command As String)

        calibratorPort.send_string("REPLY:" + Settings.EOL + command)

        ' Log reply if logging is active
        If File.Exists(Settings.SettingsFlashPath + "\errorlogging.dat") Then
            File_io.create_error_file("remoteCommandError", "REPLY:" + command)
        End If

    End Sub


    ''' <summary>
    ''' Saves the address, then sends it with two digits: 5 becomes "GPIB 05" and 12 stays "GPIB
    ''' 12".
    ''' </summary>
    Public Sub set_GPIB_address(ByVal command As Integer)

        File_io.create_save_file("calibrator_gpib_address", command.ToString)

        If command > 9 Then
            send_reply_GPIB("GPIB " + command.ToString)
        Else
            send_reply_GPIB("GPIB 0" + command.ToString)

        End If

    End Sub

    ' sends a reply to the calibrator's GPIB only interface
    Public Sub send_reply_GPIB(ByVal command As String)

        Dim applied_settings As String

        ' The reply line is read so the port stays in step, then discarded.
        applied_settings = calibratorPort.send_string_and_readline("REPLY:L" + command)

    End Sub


    ''' <summary>
    ''' Sends F with the frequency field's value string.
    ''' </summary>
    Public Sub send_frequency_command()

        calibratorPort.send_string("F" + FrequencyDigits.valueString)

    End Sub

    ''' <summary>
    ''' Sends O with the main value in the current range's command format.
    ''' </summary>
    Public Sub send_output_command()

        calibratorPort.send_string("O" + MainDigits.formattedStringForCommand(current_range))
        If (debug_mode = True) Then
            debugcomments += "Output Command = O" + MainDigits.formattedStringForCommand(current_range) + vbCr
        End If

    End Sub

    ''' <summary>
    ''' J0 selects and J1 cancels negative-to-ground; the local flag is not changed here but comes
    ''' back through the status query sent at the end.
    ''' </summary>
    Public Sub send_neg_gnd_command(ByVal ngstate As Boolean)
        If ngstate Then
            calibratorPort.send_string("J0")
            FormMessage.ShowAutoCloseMessage(File_io.translate("Negative to GND selected"), 0.5, True)
        Else
            calibratorPort.send_string("J1")
            FormMessage.ShowAutoCloseMessage(File_io.translate("Negative to GND cancelled"), 0.5, True)
        End If
        getStatus()
    End Sub
    ''' <summary>
    ''' With a coil, the instrument is sent the current per turn: 40 A on 50 turns sends C0.8.
    ''' setStatus multiplies the reported value back.
    ''' </summary>
    Public Sub send_power_current_command()
        If power_coil_turns > 0 Then

            calibratorPort.send_string("C" + (PowerCurrentDigits.number / power_coil_turns).ToString)
        Else
            calibratorPort.send_string("C" + PowerCurrentDigits.number.ToString)

        End If
    End Sub

    ''' <summary>
    ''' Sends M with the phase value string.
    ''' </summary>
    Public Sub send_power_phase_command()

        calibratorPort.send_string("M" + PowerPhaseDigits.valueString)

    End Sub


    ''' <summary>
    ''' Waveform indices outside 0 to 7 are ignored and leave the stored waveform unchanged.
    ''' </summary>
    Public Sub send_power_i_waveform_command(ByVal w As Integer)

        If (w >= 0 AndAlso w <= 7) Then
            selected_power_i_waveform = w
            calibratorPort.send_string("EI" + w.ToString)
        End If

    End Sub


    Public Sub send_power_v_waveform_command(ByVal w As Integer)

        If (w >= 0 AndAlso w <= 7) Then
            selected_power_v_waveform = w
            calibratorPort.send_string("EV" + w.ToString)
        End If

    End Sub
    ''' <summary>
    ''' B1 is sent for AC power (frequency above 0), B5 for DC power and B0 outside power mode.
    ''' </summary>
    Public Sub send_power_mode_command()
        If Calibrator_Mode = CalibratorMode.Power Then
            If FrequencyDigits.number > 0 Then
                calibratorPort.send_string("B1")
            Else
                calibratorPort.send_string("B5")
            End If
        Else
            calibratorPort.send_string("B0")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same O command as send_output_command.
    ''' </summary>
    Public Sub send_scope_bandwidth_command()

        calibratorPort.send_string("O" + MainDigits.formattedStringForCommand(current_range))

    End Sub

    ''' <summary>
    ''' Uses the current range number as the format index, unlike the field methods, which use 400
    ''' and 401.
    ''' </summary>
    Public Sub send_PWM_level_command()


        calibratorPort.send_string("PWM_LEVEL" + PWMLevel.formattedStringForCommand(current_range))

    End Sub

    Public Sub send_PWM_offset_command()

        calibratorPort.send_string("DC_OFFSET" + PWMOffset.formattedStringForCommand(current_range))

    End Sub

    ''' <summary>
    ''' Snaps any value up to the next continuity step: below 1.1 gives 1, below 11 gives 10, below
    ''' 20 gives 19, below 101 gives 100, below 191 gives 190, anything larger 1000. So 15 gives 19.
    ''' </summary>
    Public Sub set_workstation_continuity(ByVal value As Decimal)

        Select Case value
            Case Is < 1.1D
                MainDigits.number = 1
            Case Is < 11
                MainDigits.number = 10
            Case Is < 20
                MainDigits.number = 19
            Case Is < 101
                MainDigits.number = 100
            Case Is < 191
                MainDigits.number = 190
            Case Else
                MainDigits.number = 1000
        End Select


        send_output_command()

    End Sub

    ''' <summary>
    ''' Clears the null, sends a fixed p command, then picks the smallest insulation range at or
    ''' just above the value: 75 selects the 100 V range. Values from 500.1 up take the 1000 V
    ''' range.
    ''' </summary>
    Public Sub set_workstation_insulation_volts_range(ByVal value As Decimal)

        workstation_null = 0
        calibratorPort.send_string("p18874368")
        Select Case value
            Case Is < 50.1D
                calibratorPort.send_string("p1048583")
                workstation_insulation_v_range = WorkstationInsVoltRange.InsVolt_50V
            Case Is < 100.1D
                calibratorPort.send_string("p1048591")
                workstation_insulation_v_range = WorkstationInsVoltRange.InsVolt_100V
            Case Is < 250.1D
                calibratorPort.send_string("p1048615")
                workstation_insulation_v_range = WorkstationInsVoltRange.InsVolt_250V
            Case Is < 500.1D
                calibratorPort.send_string("p1048687")
                workstation_insulation_v_range = WorkstationInsVoltRange.InsVolt_500V
            Case Else
                calibratorPort.send_string("p1048815")
                workstation_insulation_v_range = WorkstationInsVoltRange.InsVolt_1000V

        End Select

    End Sub

    ''' <summary>
    ''' Below 0.101 selects 100 mV, below 1.01 selects 1 V, anything else 30 V; the null reading is
    ''' cleared either way.
    ''' </summary>
    Public Sub set_workstation_volts_measure_range(ByVal value As Decimal)

        workstation_null = 0
        Select Case value
            Case Is < 0.101D
                calibratorPort.send_string("p17326080")
                workstationVoltageRange = workstationVoltMeasureRange.VMeas_100mV
            Case Is < 1.01D
                calibratorPort.send_string("p17317888")
                workstationVoltageRange = workstationVoltMeasureRange.VMeas_1V
            Case Else
                calibratorPort.send_string("p17309696")
                workstationVoltageRange = workstationVoltMeasureRange.VMeas_30V

        End Select

    End Sub

    ''' <summary>
    ''' Only shows the resetting message. With the output on, on a ramped range, the message lasts
    ''' as long as the ramp takes for the present value.
    ''' </summary>
    Public Sub front_panel_reset()

        If stateOutputOn And CalibratorLimits.isRampedRange(Range) Then
            FormMessage.ShowAutoCloseMessage(File_io.translate("Calibrator resetting..."), CalibratorLimits.rangeRampTime(Range, MainDigits.number))
        Else
            FormMessage.ShowAutoCloseMessage(File_io.translate("Calibrator resetting..."), 1)
        End If

    End Sub
    ''' <summary>
    ''' Does nothing when the output is already off. On ramped ranges the message is held for the
    ''' ramp time and a further 500 ms follows the status query.
    ''' </summary>
    Public Sub turn_output_off_message()
        If stateOutputOn And CalibratorLimits.isRampedRange(Range) Then

            turn_output_off()
            FormMessage.ShowAutoCloseMessage(File_io.translate("Turning calibrator output off") + "...", CalibratorLimits.rangeRampTime(Range, MainDigits.number))

            getStatus()
            Thread.Sleep(500)
        ElseIf stateOutputOn Then
            turn_output_off()
            FormMessage.ShowAutoCloseMessage(File_io.translate("Turning calibrator output off") + "...", 1)
            getStatus()
        End If
    End Sub

    Public Sub close_helpscreen_message()

        FormMessage.ShowAutoCloseMessage(File_io.translate("Closing help screen"), 1)

    End Sub
    ''' <summary>
    ''' Sends one line to the signal generator and waits for up to 100 bytes back. The reply goes
    ''' only to the debug log, and the function returns an empty string. Socket errors show a
    ''' communication message.
    ''' </summary>
    Public Function SSG_sendCommand(ByVal command As String) As String

        Try
            ' Commands are UTF-8 with a line-feed terminator.
            Dim bytesSent() As Byte = System.Text.Encoding.UTF8.GetBytes(command + vbLf)
            Dim bytesReceived(99) As Byte

            'Routine is blocking, so only this thread (not main thread)
            'is put on hold

            'Send and Receive data
            SocketClient.Send(bytesSent)
            ' A 40 ms pause after sending gives the generator time to answer before the blocking
            ' read.
            Thread.Sleep(40)

            ReDim bytesReceived(99)

            ' Blocks at most for the receive timeout set in SSG_Open_Socket (1000 ms).
            SocketClient.Receive(bytesReceived) 'This will only put this thread on Hold
            Thread.Sleep(10)

            If (debug_mode = True) Then
                debugcomments += "SSG Out=" + command + vbCr
                debugcomments += "SSG In=" + New String(System.Text.Encoding.UTF8.GetChars(bytesReceived))

            End If
        Catch exc As SocketException
            FormMessage.ShowAutoCloseMessage(File_io.translate("High Bandwidth Module Communication Error"), 1, True)
        End Try
        Return ("")


    End Function
    ''' <summary>
    ''' Resends only when the frequency differs from the last one or is forced. The power correction
    ''' depends on frequency, so the last amplitude is re-sent with the correction for the new
    ''' frequency. Each set is followed by a query and 100 ms pauses.
    ''' </summary>
    Public Sub SSG_scope_bandwidth(ByVal freq As Decimal, _
                    Optional ByVal ForceResetFrequency As Boolean = False)
        Dim result As String

        Try

            If freq <> SSG_Last_Freq Or ForceResetFrequency Then

                SSG_sendCommand(":FREQ:" + freq.ToString + "Hz")
                Thread.Sleep(100)

                result = SSG_sendCommand(":FREQ?")
                Thread.Sleep(100)

                Dim outputCorrectionFactor As Decimal = MiniCircuitsSSG.outputCorrection(SSG_Last_Amplitude, freq)
                SSG_sendCommand(":PWR:" + (SSG_Last_Amplitude + outputCorrectionFactor).ToString)

                Thread.Sleep(100)

                result = SSG_sendCommand(":PWR?")
            End If
            ' The cached frequency is updated even when no command was sent, and any error is
            ' ignored.
            SSG_Last_Freq = freq

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The amplitude is corrected for the last frequency sent before it goes out in dBm.
    ''' </summary>
    Public Sub SSG_scope_amplitude(ByVal ampl As Decimal, _
                    Optional ByVal ForceResetAmplitude As Boolean = False)

        Dim result As String

        Try

            If ampl <> SSG_Last_Amplitude Or ForceResetAmplitude Then
                Dim dbm_offset As Decimal = MiniCircuitsSSG.outputCorrection(ampl, SSG_Last_Freq)
                Dim ssg_dbm As Decimal = ampl + dbm_offset

                SSG_sendCommand(":PWR:" + ssg_dbm.ToString)

                Thread.Sleep(100)

                result = SSG_sendCommand(":PWR?")

            End If
            SSG_Last_Amplitude = ampl


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Sends RF on or off only when the requested state differs from the cached one.
    ''' </summary>
    Public Sub SSG_output_command(ByVal SetOP As Boolean)

        Try
            If SSG_Output_On_State <> SetOP Then
                If SetOP Then SSG_sendCommand(":PWR:RF:ON") Else SSG_sendCommand(":PWR:RF:OFF")
                SSG_Output_On_State = SetOP
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Any existing connection is closed first, so calling this twice leaves only one socket open.
    ''' </summary>
    Public Sub SSG_Open_Socket()

        Try
            If SocketClient IsNot Nothing Then SocketClient.Close()
            SocketClient = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            ' A 1 s receive timeout stops SSG_sendCommand from blocking indefinitely when the
            ' generator doesn't answer.
            SocketClient.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeout, 1000)
            remoteIPAddress = Settings.signalGeneratorIPAddress
            ' Connects to the configured generator address on TCP port 23.
            remoteEndPoint = New IPEndPoint(remoteIPAddress, 23)
            SocketClient.Connect(remoteEndPoint)
            SSG_Socket_Open = True

        Catch ex As Exception
            If SocketClient IsNot Nothing Then SocketClient.Close()
            SSG_Socket_Open = False
        End Try

    End Sub
    ''' <summary>
    ''' Errors while closing are ignored and the open flag is always cleared.
    ''' </summary>
    Public Sub SSG_Close_Socket()

        Try
            SocketClient.Close()

        Catch ex As Exception

        End Try
        SSG_Socket_Open = False
    End Sub
    ''' <summary>
    ''' The subrange is stored, the value re-applied as 0, and then H with the subrange sent, in
    ''' that order.
    ''' </summary>
    Public Sub set_scope_timebase_subrange(ByVal subrange As Integer)
        current_subrange = subrange
        setValue("0", True)
        send_command("H" + subrange.ToString)
    End Sub

    ''' <summary>
    ''' Accepts a single-letter type that Thermocouple recognises and sends L with it. When
    ''' simulating, a main value outside the type's temperature span is moved to the nearest limit
    ''' and re-sent with a message. Invalid or longer type strings are ignored.
    ''' </summary>
    Public Sub send_thermocouple_type_command(ByVal ThermocoupleType As String, _
                                 Optional ByVal IsSim As Boolean = True)
        Dim tcString As String

        If Len(ThermocoupleType) = 1 Then

            If Thermocouple.isTypeValid(ThermocoupleType) Then
                If TC_Mode = TCMode.DEG_C Then
                    tcString = "°C"
                Else
                    tcString = "°F"
                End If
                thermocouple_type = ThermocoupleType

                calibratorPort.send_string("L" + ThermocoupleType)
                ' Limits come in the current range's unit, so °C and °F displays are clamped on
                ' their own scale.
                If IsSim Then
                    If MainDigits.number < CDec(Thermocouple.MinTemperatureForType(thermocouple_type, CalibratorLimits.unitForRange(Range))) Then
                        MainDigits.number = CDec(Thermocouple.MinTemperatureForType(thermocouple_type, CalibratorLimits.unitForRange(Range)))
                        setValue(MainDigits.valueString, True)
                        FormMessage.ShowAutoCloseMessage(MainDigits.valueString + tcString + " too low for Type " + thermocouple_type + " - setting " + CStr(Thermocouple.MinTemperatureForType(thermocouple_type, CalibratorLimits.unitForRange(Range))) + tcString, 2, True)
                    ElseIf MainDigits.number > CDec(Thermocouple.MaxTemperatureForType(thermocouple_type, CalibratorLimits.unitForRange(Range))) Then
                        MainDigits.number = CDec(Thermocouple.MaxTemperatureForType(thermocouple_type, CalibratorLimits.unitForRange(Range)))
                        setValue(MainDigits.valueString, True)
                        FormMessage.ShowAutoCloseMessage(MainDigits.valueString + tcString + " too high for Type " + thermocouple_type + " - setting " + CStr(Thermocouple.MaxTemperatureForType(thermocouple_type, CalibratorLimits.unitForRange(Range))) + tcString, 2, True)
                    End If
                End If


            End If
        End If

    End Sub


    ''' <summary>
    ''' Auto mode sends K1. Manual mode stores the temperature as entered and converts °F to °C
    ''' before sending KT, so 77 °F goes out as 25. The message in °C shows the converted value, the
    ''' one in °F the stored value.
    ''' </summary>
    Public Sub send_thermocouple_cj_command(ByVal AutoCJ As Boolean, _
                               Optional ByVal CJTemperature As Double = 0.0)

        If AutoCJ Then
            thermocouple_auto_cj = True

            calibratorPort.send_string("K1")
            FormMessage.ShowAutoCloseMessage(File_io.translate("Auto Cold Junction Selected"), 1, True)
        Else
            thermocouple_auto_cj = False
            thermocouple_cj_temp = CJTemperature
            If TC_Mode = TCMode.DEG_F Then
                CJTemperature = Thermocouple.FtoC(CJTemperature)
            End If
            calibratorPort.send_string("KT" + Format(CJTemperature, ""))

            If TC_Mode = TCMode.DEG_C Then
                FormMessage.ShowAutoCloseMessage(File_io.translate("Manual Cold Junction set to") + " " + Format(CJTemperature, "#0.0") + "°C", 2, True)
            Else
                FormMessage.ShowAutoCloseMessage(File_io.translate("Manual Cold Junction set to") + " " + Format(thermocouple_cj_temp, "#0.0") + "°F", 2, True)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Sets thermocouple measurement units with oTC or oTF and records the mode locally.
    ''' </summary>
    Public Sub send_tcmeasure_units_command(ByVal TC_Units As TCMode)
        If TC_Units = TCMode.DEG_C Then
            send_command("oTC")
            TC_Mode = TCMode.DEG_C
            FormMessage.ShowAutoCloseMessage("°C " + File_io.translate("Selected"), 1, True)
        Else
            send_command("oTF")
            TC_Mode = TCMode.DEG_F
            FormMessage.ShowAutoCloseMessage("°F " + File_io.translate("Selected"), 1, True)
        End If
    End Sub


    ''' <summary>
    ''' Latches the output-error flag; resetAllStates is the only method that clears it.
    ''' </summary>
    Public Sub setOutputError()

        outputErrorState = True

    End Sub

    Public Sub set_hv_timeout()

        hv_timeout_state = True

    End Sub


    Public Sub set_iguard()

        iguard_state = True

    End Sub


    Public Sub set_over_temp()

        over_temp_state = True

    End Sub


    Public Sub set_current_timeout()

        current_timeout_state = True

    End Sub


    Public Sub set_over_comp()

        over_comp_state = True

    End Sub


    Public Sub set_over_load()

        over_load_state = True

    End Sub
    Public Sub set_neg_to_gnd()

        neg_to_gnd_state = True

    End Sub


    ''' <summary>
    ''' Gives a one-line summary: the main value, a comma and the current in power mode, then the
    ''' frequency field on AC ranges or " DC" on others.
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim display As New System.Text.StringBuilder

        display.Append(DigitsString(Digits.Main, False))

        If calibrator_mode = CalibratorMode.Power Then
            display.Append(",")
            display.Append(DigitsString(Digits.PowerCurrent, False))
        End If

        If CalibratorLimits.isACRange(Range) Then
            display.Append(" ")
            display.Append(DigitsString(Digits.Frequency, False))
        Else
            display.Append(" DC")
        End If

        Return (display.ToString)

    End Function


    ''' <summary>
    ''' Resets the instrument, then sends the range held in current_range, the main output and, on
    ''' AC ranges, the frequency.
    ''' </summary>
    Public Sub send_all_state()
        send_reset()
        set_range(current_range)
        send_output_command()
        If CalibratorLimits.isACRange(Range) Then send_frequency_command()
    End Sub


    ''' <summary>
    ''' Sends the status query without reading a reply here.
    ''' </summary>
    Friend Sub getStatus()

        send_command("CHKSTATE?")

    End Sub

    ''' <summary>
    ''' Decodes a status record and updates local state, returning True if anything shown changed.
    ''' The fixed 28-character head holds status flags, range, mantissa, exponent and frequency as
    ''' hex. Record length selects the tail: 33 adapter, 37 PWM, 52 power data when the power flag
    ''' is set. Short records return False; malformed ones show a message.
    ''' </summary>
    Friend Function setStatus(ByVal code As String) As Boolean
        ' code string =
        ' [8 hex digits status flags, digit 4 holds the thermocouple type]
        ' [2 hex digits range number]
        ' [8 hex digits main digits mantissa]
        ' [2 hex digits main digits exponent]
        ' [8 hex digits frequency]
        ' followed by adapter (33), PWM (37) or power function (52) data

        Dim i As Integer
        Dim status_str As String
        Dim range_str As String
        Dim main_digits_str As String
        Dim main_digits_exp_str As String
        Dim freq_str As String
        Dim status_flags As Integer
        Dim tc_type_num As Integer
        Dim range_num As Integer
        Dim main_digits_num As Integer
        Dim main_digits_exp As Integer
        Dim freq_num As Integer
        Dim main_digits As Decimal
        Dim output_on As Boolean
        Dim outp_neg_to_gnd As Boolean
        Dim is_power_mode As Boolean
        Dim ohm_mode As OhmsMode
        Dim cap_mode As CapsMode
        Dim auto_cj As Boolean
        Dim cj_temp As Decimal
        Dim tc_type As String
        Dim scope_power As Decimal
        Dim refresh_display As Boolean
        Try
            refresh_display = False

            ' Records under 28 characters lack the fixed fields and are rejected before any state
            ' changes.
            If code.Length < 28 Then
                Return (False)
            End If

            '---- status flags ---------
            i = 0
            status_str = code.Substring(i, 8)
            i = i + 8

            '---- range -----
            range_str = code.Substring(i, 2)
            i = i + 2

            '---- main digits mantissa ----
            main_digits_str = code.Substring(i, 8)
            i = i + 8

            '---- main digits exponent ----
            main_digits_exp_str = code.Substring(i, 2)
            i = i + 2

            '---- frequency digits ----
            freq_str = code.Substring(i, 8)
            i = i + 8

            ' set defaults
            cj_temp = 0

            Try
                status_flags = Integer.Parse(status_str, Globalization.NumberStyles.HexNumber)
                ' The thermocouple type is the fourth hex digit of the status field, bits 16 to 19
                ' of status_flags; codes 0 to 10 map to type letters below and any other code
                ' gives K.
                tc_type_num = Integer.Parse(code.Substring(3, 1), Globalization.NumberStyles.HexNumber)
                range_num = Integer.Parse(range_str, Globalization.NumberStyles.HexNumber)
                main_digits_num = Integer.Parse(main_digits_str, Globalization.NumberStyles.HexNumber)
                main_digits_exp = Integer.Parse(main_digits_exp_str, Globalization.NumberStyles.HexNumber)
                freq_num = Integer.Parse(freq_str, Globalization.NumberStyles.HexNumber)
            Catch ex As Exception

                FormMessage.ShowAutoCloseMessage(File_io.translate("An error occurred processing status data"), 1, True)
                Return False
            End Try

            ' The main value is mantissa divided by ten to the exponent: "000186A0" with "05"
            ' gives 100000 / 10^5 = 1.0 before range scaling.
            main_digits = Decimal.Divide(New Decimal(main_digits_num), New Decimal(10 ^ main_digits_exp))

            ' ----- Mode Switches -----

            output_on = ((status_flags And &H1) <> 0)
            ' Bit &H1 is output on, &H2 negative-to-ground, &H4 four-wire, &H8 simulated ohms,
            ' &H10 power mode, &H20 simulated capacitance and &H100 manual cold junction.
            is_power_mode = ((status_flags And &H10) <> 0)
            outp_neg_to_gnd = ((status_flags And &H2) <> 0)

            ohm_mode = Calibrator.OhmsMode.TwoWire
            If (status_flags And &H4) <> 0 Then
                ohm_mode = Calibrator.OhmsMode.FourWire
            ElseIf (status_flags And &H8) <> 0 Then
                ohm_mode = Calibrator.OhmsMode.Simulated
            End If
            ' Ranges 164 to 178 are always simulated resistance and 193 to 201 always simulated
            ' capacitance, whatever the flag bits say.
            If range_num >= 164 And range_num <= 178 Then
                ohm_mode = Calibrator.OhmsMode.Simulated
            End If

            cap_mode = Calibrator.CapsMode.Passive
            If (status_flags And &H20) <> 0 Then
                cap_mode = Calibrator.CapsMode.Simulated
            End If
            If range_num >= 193 And range_num <= 201 Then
                cap_mode = Calibrator.CapsMode.Simulated
            End If

            auto_cj = True
            If (status_flags And &H100) <> 0 Then
                auto_cj = False
            End If

            tc_type = ""
            Select Case tc_type_num
                Case 0
                    tc_type = "K"
                Case 1
                    tc_type = "J"
                Case 2
                    tc_type = "T"
                Case 3
                    tc_type = "R"
                Case 4
                    tc_type = "S"
                Case 5
                    tc_type = "E"
                Case 6
                    tc_type = "N"
                Case 7
                    tc_type = "B"
                Case 8
                    tc_type = "L"
                Case 9
                    tc_type = "U"
                Case 10
                    tc_type = "C"
                Case Else
                    tc_type = "K"
            End Select

            ' manual cold junction temperature is sent in the frequency field
            If range_num = 98 AndAlso Not auto_cj Then
                ' On range 98 with a manual cold junction, the frequency field carries the
                ' junction temperature in tenths: 235 gives 23.5. Values outside -30 to 99 are
                ' treated as 0.
                cj_temp = Convert.ToDecimal(freq_num) / 10
                If cj_temp < -30 Or cj_temp > 99 Then
                    cj_temp = 0
                End If
            End If

            ' Range 119 is the generator-driven scope range. Locally the cached generator
            ' frequency and amplitude are shown; in remote mode the main field carries the scope
            ' power and the frequency field thousands of hertz.
            If range_num = 119 Then
                If Not remoteMode Then
                    main_digits = SSG_Last_Freq
                    scope_power = SSG_Last_Amplitude
                Else
                    scope_power = main_digits
                    main_digits = New Decimal(freq_num)
                    main_digits = main_digits * 1000
                    If scope_power <> ScopePowerDigits.number Then
                        ScopePowerDigits.number = scope_power
                        refresh_display = True
                    End If
                End If
            Else
                ' Other ranges report in their command prefix, so the value is scaled to base
                ' units: 1.0 on a milli range becomes 0.001.
                main_digits = main_digits * Formatting.prefixScaleFactor(CalibratorLimits.prefixForCommand(range_num))
            End If

            ' A 33-character record adds two hex digits of adapter mode, two of adapter range and
            ' an auto flag. Any other length clears the adapter settings.
            If (code.Length = 33) Then 'adapter
                Dim temp_adapterMode As Integer = Integer.Parse(code.Substring(i, 2), Globalization.NumberStyles.HexNumber)
                i = i + 2
                Dim temp_adapterRange As Integer = Integer.Parse(code.Substring(i, 2), Globalization.NumberStyles.HexNumber)
                i = i + 2
                Dim temp_adapterAuto As Boolean
                If code.Substring(i, 1) = "1" Then
                    temp_adapterAuto = True
                Else
                    temp_adapterAuto = False
                End If
                i = i + 1
                ' Adapter mode codes 1 to 6 map to adapter modes; other codes mean no adapter.
                Select Case temp_adapterMode
                    Case 1
                        adapterMode = CalibratorLimits.AdapterModes.picoamp_measure
                    Case 2
                        adapterMode = CalibratorLimits.AdapterModes.electrometer
                    Case 3
                        adapterMode = CalibratorLimits.AdapterModes.low_current_psu
                    Case 4
                        adapterMode = CalibratorLimits.AdapterModes.high_current_psu
                    Case 5
                        adapterMode = CalibratorLimits.AdapterModes.enviro_temp
                    Case 6
                        adapterMode = CalibratorLimits.AdapterModes.enviro_humidity
                    Case Else
                        adapterMode = CalibratorLimits.AdapterModes.none
                End Select
                adapterRange = temp_adapterRange
                adapterAuto = temp_adapterAuto
            Else
                adapterMode = CalibratorLimits.AdapterModes.none
                adapterRange = 0
                adapterAuto = False
            End If

            If code.Length = 37 Then     'PWM
                Dim new_pwm_level As Decimal
                Dim new_pwm_offset As Decimal
                Dim new_pwm_polarity As Boolean
                Dim temp_level As String
                Dim temp_offset As String
                Dim temp_polarity As String
                temp_level = code.Substring(i, 4)
                i = i + 4
                temp_offset = code.Substring(i, 4)
                i = i + 4
                temp_polarity = code.Substring(i, 1)
                ' PWM level and offset arrive in thousandths, so hex 05DC (1500) gives 1.5. A
                ' non-zero polarity digit negates the offset.
                new_pwm_level = New Decimal(Integer.Parse(temp_level, Globalization.NumberStyles.HexNumber))
                new_pwm_level = Decimal.Divide(new_pwm_level, 1000)
                new_pwm_offset = New Decimal(Integer.Parse(temp_offset, Globalization.NumberStyles.HexNumber))
                new_pwm_offset = Decimal.Divide(new_pwm_offset, 1000)
                new_pwm_polarity = Convert.ToBoolean(Integer.Parse(temp_polarity, Globalization.NumberStyles.HexNumber))
                If new_pwm_polarity Then new_pwm_offset = Decimal.Multiply(new_pwm_offset, -1)
                If new_pwm_level <> PWMLevel.number Then
                    PWMLevel.number = new_pwm_level
                    refresh_display = True
                End If
                If new_pwm_offset <> PWMOffset.number Then
                    PWMOffset.number = new_pwm_offset
                    refresh_display = True
                End If
                If new_pwm_polarity <> PWMOffsetPolarity Then
                    PWMOffsetPolarity = new_pwm_polarity
                    refresh_display = True
                End If
            End If


            ' Power data is decoded only when the power flag is set and the record is 52
            ' characters. Any decode error shows a message but leaves the fields read so far in
            ' place.
            If is_power_mode AndAlso (code.Length = 52) Then

                Try

                    Dim power_Current_str As String
                    Dim power_Current_exp_str As String
                    Dim power_Phase_str As String
                    Dim power_v_waveform_str As String
                    Dim power_i_waveform_str As String
                    Dim power_phase_stable_str As String
                    Dim power_Current_num As Integer
                    Dim power_Current_exp_num As Integer
                    Dim power_Phase_num As Decimal
                    Dim power_Current As Decimal
                    Dim power_v_waveform_num As Integer
                    Dim power_i_waveform_num As Integer
                    Dim power_phase_stable_num As Boolean

                    power_Current_str = code.Substring(i, 8)
                    i = i + 8
                    power_Current_exp_str = code.Substring(i, 2)
                    i = i + 2
                    power_Phase_str = code.Substring(i, 8)
                    i = i + 8
                    power_v_waveform_str = code.Substring(i, 2)
                    i = i + 2
                    power_i_waveform_str = code.Substring(i, 2)
                    i = i + 2
                    power_phase_stable_str = code.Substring(i, 1)
                    i = i + 1
                    ' One further character after the phase-stable digit is skipped.
                    i = i + 1

                    power_Current_num = Integer.Parse(power_Current_str, Globalization.NumberStyles.HexNumber)
                    power_Current_exp_num = Integer.Parse(power_Current_exp_str, Globalization.NumberStyles.HexNumber)
                    ' Phase arrives in hundredths of a degree: 9000 gives 90.00.
                    power_Phase_num = New Decimal(Integer.Parse(power_Phase_str, Globalization.NumberStyles.HexNumber))
                    power_Phase_num = Decimal.Divide(power_Phase_num, 100)
                    ' Power current uses the same mantissa and exponent scheme as the main value.
                    power_Current = Decimal.Divide(New Decimal(power_Current_num), New Decimal(10 ^ power_Current_exp_num))
                    power_v_waveform_num = Integer.Parse(power_v_waveform_str, Globalization.NumberStyles.HexNumber)
                    power_i_waveform_num = Integer.Parse(power_i_waveform_str, Globalization.NumberStyles.HexNumber)

                    If Math.Abs(Integer.Parse(power_phase_stable_str, Globalization.NumberStyles.HexNumber)) = 0 Then
                        power_phase_stable_num = False
                    Else
                        power_phase_stable_num = True
                    End If

                    ' convert power current to display number
                    If power_Current <> PowerCurrentDigits.number Then
                        ' With a coil the instrument reports current per turn, so it is multiplied
                        ' back by the turns to display the simulated total.
                        If power_coil_turns > 0 Then
                            PowerCurrentDigits.number = Decimal.Multiply(power_Current, power_coil_turns)
                        Else
                            PowerCurrentDigits.number = power_Current
                        End If

                        refresh_display = True
                    End If
                    ' The power current range is recomputed from the decoded current and frequency
                    ' so the display format follows the instrument.
                    Dim i_range_temp As Integer = CalibratorLimits.rangeForNumber(DigitsValue(Digits.PowerCurrent), CalibratorLimits.unit.AmpPower, New Decimal(freq_num))

                    If power_Phase_num <> PowerPhaseDigits.number Then
                        PowerPhaseDigits.number = power_Phase_num
                        refresh_display = True
                    End If
                    If power_v_waveform_num <> selected_power_v_waveform Then
                        selected_power_v_waveform = power_v_waveform_num
                        refresh_display = True
                    End If
                    If power_i_waveform_num <> selected_power_i_waveform Then
                        selected_power_i_waveform = power_i_waveform_num
                        refresh_display = True
                    End If
                    If i_range_temp <> power_current_range Then
                        power_current_range = i_range_temp
                        refresh_display = True
                    End If
                    If power_phase_stable_num <> power_phase_stable Then
                        power_phase_stable = power_phase_stable_num
                        refresh_display = True
                    End If

                Catch
                    FormMessage.ShowMessage(File_io.translate("Error processing power function status data"))
                End Try
            End If

            '-------

            If current_range <> range_num Then

                ' State fields are updated only where they differ, and every change sets
                ' refresh_display so the caller redraws once.
                current_range = range_num
                refresh_display = True

            End If

            If main_digits <> MainDigits.number Then

                ' A coil multiplies the reported value by its turns. Otherwise, in °F mode, the
                ' value is converted from °C, since the instrument reports in °C.
                If coil_turns > 0 Then

                    MainDigits.number = main_digits * coil_turns

                ElseIf TC_Mode = TCMode.DEG_F Then
                    MainDigits.number = CDec(Thermocouple.CtoF(CDbl(main_digits)))
                Else
                    MainDigits.number = main_digits
                End If
                refresh_display = True
            End If

            ' The frequency field stays as whole units from the record.
            If New Decimal(freq_num) <> FrequencyDigits.number Then

                FrequencyDigits.number = New Decimal(freq_num)
                refresh_display = True

            End If


            If ohm_mode <> ohms_Mode Then
                ohms_Mode = ohm_mode
                refresh_display = True
            End If

            ' Range 146 always forces the insulation ohms mode and asks for a redraw.
            If (range_num = 146) Then
                ohms_Mode = Calibrator.OhmsMode.WorkstationInsulation
                refresh_display = True
            End If

            If cap_mode <> caps_Mode Then
                caps_Mode = cap_mode
                refresh_display = True
            End If

            ' The power flag moves the local mode into or out of power mode; other modes such as
            ' PWM are left alone when the flag is clear.
            If is_power_mode AndAlso Calibrator_Mode <> CalibratorMode.Power Then
                Calibrator_Mode = CalibratorMode.Power
                refresh_display = True
            End If

            If Not is_power_mode AndAlso Calibrator_Mode = CalibratorMode.Power Then
                Calibrator_Mode = CalibratorMode.Std
                refresh_display = True
            End If

            If outputOnState <> output_on Then

                outputOnState = output_on

                ' The output turning on clears all latched fault flags, so faults shown are from
                ' the current on-period.
                If outputOnState = True Then
                    resetAllStates()
                End If
                refresh_display = True

            End If

            If neg_to_gnd_state <> outp_neg_to_gnd Then

                neg_to_gnd_state = outp_neg_to_gnd
                refresh_display = True

            End If

            If thermocouple_auto_cj <> auto_cj Then
                thermocouple_auto_cj = auto_cj
                refresh_display = True
            End If

            If thermocouple_cj_temp <> CDbl(cj_temp) Then
                thermocouple_cj_temp = CDbl(cj_temp)
                refresh_display = True
            End If

            If thermocouple_type <> tc_type Then
                thermocouple_type = tc_type
                refresh_display = True
            End If

            Return (refresh_display)

        Catch ex As Exception
            FormMessage.ShowAutoCloseMessage("Status data was not received correctly" & vbCr & "Data = " & code & "[" & Len(code).ToString & "]", 1, True)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a cached cal factor, reading the range from the instrument on a cache miss. A
    ''' missing range or an index past the end of its list gives 0.
    ''' </summary>
    Public Function getCalfactor(ByVal range As Integer, ByVal index As Integer) As Integer

        If Not calfactors.ContainsKey(range) Then
            readCalFactorsForRange(range)
        End If

        If calfactors.ContainsKey(range) Then
            Dim factor As List(Of Integer) = calfactors(range)
            If factor IsNot Nothing AndAlso factor.Count > index Then
                Return factor(index)
            Else
                Return 0
            End If
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Sends a factor for the current calibration target and drops that range from the cache so the
    ''' next getCalfactor reads it again. Index 0 sends P, 1 N, 2 Z, 3 MISCCAL; any other index is
    ''' sent as P.
    ''' </summary>
    Public Sub setCalfactor(ByVal range As Integer, ByVal index As Integer, ByVal value As Long)
        If calfactors.ContainsKey(range) Then
            calfactors.Remove(range)
        End If
        If index = 0 Then
            calibratorPort.send_string("P" & value)
        ElseIf index = 1 Then
            calibratorPort.send_string("N" & value)
        ElseIf index = 2 Then
            calibratorPort.send_string("Z" & value)
        ElseIf index = 3 Then
            calibratorPort.send_string("MISCCAL" & value)
        Else
            calibratorPort.send_string("P" & value)
        End If

    End Sub

    ''' <summary>
    ''' On a cache miss, waits 50 ms, sends Y and passes a reply starting with CAL, minus that
    ''' prefix, to setCalfactorResponse; other replies leave the cache unchanged.
    ''' </summary>
    Public Sub readCalFactorsForRange(ByVal calrange As Integer)

        If Not calfactors.ContainsKey(calrange) Then
            Thread.Sleep(50)
            Dim result As String = calibratorPort.send_string_and_readline("Y")
            If result.StartsWith("CAL") Then
                setCalfactorResponse(result.Substring(3))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Parses a comma-separated reply whose first field is a range number and the rest integer
    ''' factors, storing the list under current_range. A reply with one field is ignored, and any
    ''' parse error abandons the update.
    ''' </summary>
    Friend Sub setCalfactorResponse(ByVal factorstring As String)

        Dim factors() As String = factorstring.Split(","c)
        Try
            If factors.Length > 1 Then
                Dim range_num As Integer = Integer.Parse(factors(0))
                Dim calfactorlist As List(Of Integer) = New List(Of Integer)

                Dim calfactor As Integer
                For ix As Integer = 1 To factors.Length - 1
                    calfactor = Integer.Parse(factors(ix))
                    calfactorlist.Add(calfactor)
                Next
                calfactors(current_range) = calfactorlist

            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Per-range cache of cal factors in the order P, N, Z, MISCCAL; entries are removed by
    ''' setCalfactor and refilled on demand.
    ''' </summary>
    Dim calfactors As New Dictionary(Of Integer, List(Of Integer))


    ''' <summary>
    ''' Entering simulated mode goes through a 7 kΩ active value and range 168, then re-applies the
    ''' resulting value with the unit for the range. Other modes move to range 41 when not already
    ''' on a resistance range, then re-apply the value in the mode's unit.
    ''' </summary>
    Friend Sub setOhmsMode(ByVal newOhmsMode As OhmsMode)
        ohms_Mode = newOhmsMode
        If ohms_Mode = Calibrator.OhmsMode.Simulated Then
            setValue("7k" + CalibratorLimits.units(CalibratorLimits.unit.OhmAct), True)
            set_range(168)
            setValue("7k" + CalibratorLimits.units(CalibratorLimits.unit.OhmAct), True)
            setValue(MainDigits.number & CalibratorLimits.unitString(unitForRange(current_range)), True)

        Else
            If Not CalibratorLimits.isResistanceRange(Range) Then
                set_range(41)
            End If
            setValue(MainDigits.number & CalibratorLimits.unitString(unitForRange(current_range)), True)
        End If

    End Sub


    ''' <summary>
    ''' Simulated mode is set up through a 7 µF active value and range 193; passive mode simply
    ''' selects range 67.
    ''' </summary>
    Friend Sub setCapsMode(ByVal newCapsMode As CapsMode)
        caps_Mode = newCapsMode
        If caps_Mode = Calibrator.CapsMode.Simulated Then
            setValue("7u" + CalibratorLimits.units(CalibratorLimits.unit.CapAct), True)
            set_range(193)
            setValue("7u" + CalibratorLimits.units(CalibratorLimits.unit.CapAct), True)
        Else
            set_range(67)
        End If

    End Sub


    ''' <summary>
    ''' Simulated PRT mode starts at 100 in the active PRT unit. Passive mode selects range 87 if
    ''' needed and re-applies the present value in the range's unit.
    ''' </summary>
    Friend Sub setPRTMode(ByVal newPRTMode As PRTMode)

        PRT_Mode = newPRTMode

        If PRT_Mode = Calibrator.PRTMode.Simulated Then
            setValue("100" + CalibratorLimits.units(CalibratorLimits.unit.PRTAct), True)
        Else
            If Not CalibratorLimits.isPRTRange(Range) Then
                set_range(87)
            End If


            setValue(MainDigits.number & CalibratorLimits.unitString(unitForRange(current_range)), True)
        End If

    End Sub


    ''' <summary>
    ''' Sends 4WIREV1 for four-wire and 4WIREV0 for two-wire sensing, following the shared
    ''' volts_mode.
    ''' </summary>
    Friend Sub setVoltMode()

        If volts_mode = VoltsMode.FourWire Then
            calibratorPort.send_string("4WIREV1")
        Else
            calibratorPort.send_string("4WIREV0")
        End If

    End Sub


    ''' <summary>
    ''' Both branches set PWM defaults: value 50, range 97, level 1.5 and offset 0 with positive
    ''' polarity. Leaving PWM also sends range 97 before the defaults are written back.
    ''' </summary>
    Friend Sub setPWMMode(ByVal p As Boolean)

        If p Then
            Calibrator_Mode = CalibratorMode.PWM
            MainDigits.number = 50
            current_range = 97
            PWMLevel.number = 1.5D
            PWMOffset.number = 0
            PWMOffsetPolarity = False
        Else
            Calibrator_Mode = CalibratorMode.Std
            set_range(97)
            MainDigits.number = 50
            current_range = 97
            PWMLevel.number = 1.5D
            PWMOffset.number = 0
            PWMOffsetPolarity = False
        End If

    End Sub

    ''' <summary>
    ''' Copies the serial log and debug notes into a list box, one line per entry, then empties both
    ''' buffers and selects the last line. Serial lines lose one leading CR and one leading LF, and
    ''' empty lines are skipped. Errors are ignored.
    ''' </summary>
    Public Sub DisplayDebugData(ByRef DebugListBox As System.Windows.Forms.ListBox, ByVal ShowSerial As Boolean, ByVal ShowVariableData As Boolean)

        Dim q() As String 'Temp array
        Dim u() As String 'Temp array
        Dim i As Integer 'Loop var

        Try

            ' From serial commands
            If ShowSerial = True Then

                q = Split(Settings.cmds, vbCr) 'Read serial output buffer
                For i = 0 To UBound(q) 'Loop through array
                    'This chunk of code basically strips out any [CR] characters at the start and end of the line
                    If Len(q(i)) > 1 Then
                        ' LSet(q(i), 1) takes the first character, so only a single leading CR or
                        ' LF is removed from each line.
                        If LSet(q(i), 1) = vbCr Then q(i) = Mid(q(i), 2, Len(q(i)))
                    Else
                        If q(i) = vbCr Then q(i) = ""
                    End If
                    If Len(q(i)) > 1 Then
                        If LSet(q(i), 1) = vbLf Then q(i) = Mid(q(i), 2, Len(q(i)))
                    Else
                        If q(i) = vbLf Then q(i) = ""
                    End If

                    'Ignore empty lines
                    If (q(i) <> "") Then DebugListBox.Items.Add(q(i))

                Next i
            End If

            ' From debug variables
            If ShowVariableData Then 'Read variable data buffer

                u = Split(Settings.debugcomments, vbCr)
                For i = 0 To UBound(u)
                    DebugListBox.Items.Add(u(i))
                Next i

            End If


            'Clear both buffers
            Settings.debugcomments = ""
            ' Both buffers are cleared after display, so each call shows only what arrived since
            ' the last one.
            Settings.cmds = ""

            ' Selecting the last item scrolls the list to the newest line.
            DebugListBox.SelectedIndex = DebugListBox.Items.Count - 1
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Computes and writes a new cal factor for one point from a measured value. Non-zero points
    ''' scale the factor by nominal over measured; zero points add the offset error converted by
    ''' NumConv.GetZBitCalc for the range's unit and full scale. On AC ranges a zero change also
    ''' rebalances the full-scale factor.
    ''' </summary>
    Public Sub calculateNewCalFactor(ByVal calibration_range As Integer, _
                                     ByVal calibration_point As Integer, _
                                     ByVal calibration_nominal As Decimal, _
                                     ByVal measured_value As String)

        Dim existing_calfactor As Decimal = getCalfactor(calibration_range, CInt(calibration_point))
        Dim new_calfactor As Decimal
        Dim secondary_calfactor As Decimal
        Dim percent_error As Decimal
        Dim error_value As Decimal
        ' For AC points above 3 the current range's point-0 factor is added before the calculation
        ' and taken off again afterwards.
        If CalibratorLimits.isACRange(calibration_range) And calibration_point > 3 Then
            secondary_calfactor = getCalfactor(Range, 0)
            existing_calfactor = existing_calfactor + secondary_calfactor
        End If
        Dim measured_value_as_num As Decimal = NumConv.Convert_To_Base(measured_value)
        ' Full scale is read with the simulated-ohms limits when that mode is active.
        Dim max_range As Decimal = CalibratorLimits.rangeMax(calibration_range, ohms_Mode = Calibrator.OhmsMode.Simulated)
        If calibration_point = 2 Then ' zero point

            If CalibratorLimits.isActiveResistanceRange(calibration_range) Then

                ' Active resistance zero is written against the current Range, while capacitance
                ' and the other zeros use calibration_range.
                new_calfactor = existing_calfactor - ((measured_value_as_num - calibration_nominal) / NumConv.GetZBitCalc("R", max_range))
                WriteCalFactor(Range, calibration_point, new_calfactor)

            ElseIf CalibratorLimits.isActiveCapacitanceRange(calibration_range) Then
                new_calfactor = existing_calfactor - ((measured_value_as_num - calibration_nominal) / NumConv.GetZBitCalc("F", max_range))
                WriteCalFactor(calibration_range, calibration_point, new_calfactor)
            ElseIf CalibratorLimits.isACRange(Range) Then

                ' For AC zeros the offset error is applied with a gain of 1.25. Point 0 is then
                ' scaled by max/(max - error), so an error of 0.01 on a full scale of 10
                ' multiplies it by 10/9.99.
                error_value = measured_value_as_num - calibration_nominal
                If CalibratorLimits.isVoltageRange(calibration_range) Then
                    new_calfactor = existing_calfactor + (1.25 * error_value / NumConv.GetZBitCalc("V", max_range))
                Else

                    new_calfactor = existing_calfactor + (1.25 * error_value / NumConv.GetZBitCalc("A", max_range))
                End If
                FormMessage.ShowAutoCloseMessage(File_io.translate("Adjusting Zero Calibration Point") + " ...", 1, True)
                WriteCalFactor(calibration_range, calibration_point, new_calfactor)

                Dim sync_calfactor As Decimal = getCalfactor(calibration_range, 0)
                sync_calfactor = sync_calfactor * (max_range / (max_range - error_value))
                FormMessage.ShowAutoCloseMessage(File_io.translate("Adjusting Full Scale / Zero Balance") + "...", 1, True)
                WriteCalFactor(calibration_range, 0, sync_calfactor)
            Else
                If CalibratorLimits.isVoltageRange(calibration_range) Then
                    ' DC zero corrections are subtracted with the sign reversed, so a positive
                    ' offset error raises the factor.
                    new_calfactor = existing_calfactor - ((measured_value_as_num - calibration_nominal) / NumConv.GetZBitCalc("V", max_range) * -1)
                Else
                    new_calfactor = existing_calfactor - ((measured_value_as_num - calibration_nominal) / NumConv.GetZBitCalc("A", max_range) * -1)
                End If
                WriteCalFactor(calibration_range, calibration_point, new_calfactor)
            End If

        Else

            ' A zero reading gives 0% error and leaves the factor unchanged, avoiding a division
            ' by zero.
            If Math.Abs(measured_value_as_num) > 0 Then
                percent_error = ((measured_value_as_num - calibration_nominal) / measured_value_as_num) * 100
            Else
                percent_error = 0
            End If

            ' Equivalent to existing × nominal / measured: 1,000,000 with nominal 10 and measured
            ' 10.01 gives about 999,001.
            new_calfactor = existing_calfactor - ((existing_calfactor * percent_error) / 100)
            If CalibratorLimits.isACRange(calibration_range) And calibration_point > 3 Then
                new_calfactor = new_calfactor - secondary_calfactor
            End If
            WriteCalFactor(calibration_range, calibration_point, new_calfactor)
        End If
    End Sub
    ''' <summary>
    ''' Writes between a1 and a2 with 500 ms pauses around the factor. The decimal factor is
    ''' truncated toward zero before sending.
    ''' </summary>
    Public Sub WriteCalFactor(ByVal C_Range As Integer, ByVal C_Point As Integer, ByVal C_Factor As Decimal)

        send_command("a1")
        Thread.Sleep(500)

        setCalfactor(C_Range, C_Point, CLng(Fix(C_Factor)))
        Thread.Sleep(500)
        send_command("a2")

    End Sub

    ''' <summary>
    ''' Converts the measured value to base units, scales it to a factor for the range and writes it
    ''' between a1 and a2, without the pauses WriteCalFactor uses.
    ''' </summary>
    Public Sub calculateFixedCalFactor(ByVal calibration_range As Integer, _
                                     ByVal calibration_point As Integer, _
                                    ByVal measured_value As String)
        Dim measured_value_as_num As Decimal = NumConv.Convert_To_Base(measured_value)
        Dim new_calfactor As Decimal = NumConv.GetScaledCalFactor(measured_value_as_num, calibration_range)


        send_command("a1")
        setCalfactor(calibration_range, CInt(calibration_point), CLng(Fix(new_calfactor)))
        send_command("a2")

    End Sub

    Public Sub downloadCalFactors()

        Dim fileName As String
        Dim calnum As Integer
        calnum = 201

        ' The backup name is built from the current time to the minute, and the folder is created
        ' if missing.
        fileName = "Backup -" + Format(Now, "yyyyMMdd-HHmm")
        If Not (System.IO.Directory.Exists(Settings.calBackupPath)) Then
            System.IO.Directory.CreateDirectory(Settings.calBackupPath)
        End If

        ' An existing backup of the same name stops the method with a message rather than
        ' overwriting it.
        If File.Exists(Settings.calBackupPath + fileName + ".4000cal") Then
            FormMessage.ShowAutoCloseMessage(File_io.translate("File already found, aborting") + "...", 1, True)
            Exit Sub

        End If


    End Sub

    ''' <summary>
    ''' Sends Y with the range number and returns the raw reply, without touching the cache.
    ''' </summary>
    Public Function getCalFactorForRange(ByVal range_num As Integer) As String

        Dim result As String
        result = calibratorPort.send_string_and_readline("Y" + range_num.ToString)
        Return (result)

    End Function

    Public Function convertToRange(ByVal output As Decimal) As Decimal
        Dim result As Decimal

        Return (result)

    End Function

End Class
