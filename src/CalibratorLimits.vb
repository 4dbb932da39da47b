''' <summary>
''' Declared at namespace level so that range.freq is found before the imported Calibrator.Range.
''' </summary>
Public Enum range
    freq = 96
End Enum

''' <summary>
''' Units, range families and limits, by native range number. Families: 1-5 DC V (6 kV
''' amplifier), 11-16 DC I, 17/37 transconductance, 21-25 AC V, 31-36 AC I, 41-52 R, 61-67 C,
''' 76-83 L, 84 simulated PRT, 86-93 PRT, 96 frequency, 97 PWM, 98 TC, 99 RPM, 100-119 scope,
''' 134 TC measure, 137 adapter, 145-149 workstation, 151-155 pA source, 164-178 simulated R,
''' 189-201 simulated C. 200 and 400-402 are also display format indexes.
''' </summary>
Public Class CalibratorLimits
    Public Enum unit
        None
        Volt
        Amp
        Ohm
        Ohm2W
        Ohm4W
        OhmAct
        Farad
        CapAct
        Henry
        Hertz
        TempC
        TempF
        PRT
        PRT_F
        PRTAct
        Phase
        Percent
        dBm
        AmpPower
        VoltLevelPWM
        VoltOffsetPWM
        VoltInsulation
        OhmInsulation
        OhmContinuity
    End Enum
    Public Enum AdapterModes
        none = 0
        picoamp_measure = 1
        electrometer = 2
        low_current_psu = 3
        high_current_psu = 4
        enviro_temp = 5
        enviro_humidity = 6
        tc_measure = 7
    End Enum
    Public Enum RangeType
        BW_SCOPE = 119
        ADAPT_MEAS = 137
    End Enum

    ''' <summary>
    ''' Specification rows by native range; the families ascend as the rows do. The last four
    ''' names match no native range.
    ''' </summary>
    Public Enum list_range
        DC_200mV = 1 : DC_2V : DC_20V : DC_200V : DC_1000V
        AC_200mV_45Hz_1kHz = 11 : AC_2V_45Hz_1kHz : AC_20V_45Hz_1kHz : AC_200V_45Hz_1kHz : AC_700V_45Hz_1kHz : AC_1000V_45Hz_1kHz
        AC_200mV_10Hz_20kHz = 21 : AC_2V_10Hz_20kHz : AC_20V_10Hz_20kHz : AC_200V_45Hz_20kHz : AC_700V_45Hz_10kHz
        AC_1000V_45Hz_30kHz = 31 : AC_2000V_45Hz_30kHz : AC_5000V_45Hz_500Hz : AC_20A_45Hz_30kHz : AC_20A_45Hz_5kHz : AC_1A_10Hz_5kHz
        Cap_1nF = 41 : Cap_10nF : Cap_100nF : Cap_1uF : Cap_10uF : Cap_100uF : Cap_1000uF : Cap_10mF : Cap_30mF : Cap_300mF : Cap_3F : Cap_30F
        Freq_1Hz = 61 : Freq_10Hz : Freq_100Hz : Freq_1kHz : Freq_10kHz : Freq_100kHz : Freq_1MHz
        Period_300ms_3Hz = 76 : Period_33ms_30Hz : Period_3_3ms_300Hz : Period_300_3us_3kHz : Period_33_3us_30kHz : Period_16_6us_60kHz : Period_3_3us_300kHz : VHighAmp
        Hz1AC = 86 : Hz10AC : Hz100AC : Hz1kAC : Hz2_5kAC : Hz10kAC : Hz25kAC : Hz50kAC
        tc_C = 98
        tc_mV = 164 : tc_V : rtd_Pt50 : rtd_Pt100_385 : rtd_Pt200 : rtd_Pt500 : rtd_Pt1000 : rtd_Ni120 : rtd_Cu10 : rtd_mV : rtd_ohms : rtd_ituOhms : rtd_Pt100_392 : rtd_Pt100_JIS : rtd_Cu50
        Source_200nA = 193 : Source_2uA = 195 : Source_20uA = 197 : Source_200uA = 199 : Source_2mA = 201
        VLowAmp = 1001 : SingleMs : Offset_5M : Offset_1M
    End Enum
    Public Enum list_range_4010
        DC_200mV = 1 : DC_2V : DC_20V : DC_200V : DC_1000V
        AC_200mV_45Hz_1kHz = 11 : AC_2V_45Hz_1kHz : AC_20V_45Hz_1kHz : AC_200V_45Hz_1kHz : AC_700V_45Hz_1kHz : AC_1000V_45Hz_1kHz
        AC_200mV_10Hz_20kHz = 21 : AC_2V_10Hz_20kHz : AC_20V_10Hz_20kHz : AC_200V_45Hz_20kHz : AC_700V_45Hz_10kHz
        AC_1000V_45Hz_30kHz = 31 : AC_2000V_45Hz_30kHz : AC_5000V_45Hz_500Hz : AC_20A_45Hz_30kHz : AC_20A_45Hz_5kHz : AC_1A_10Hz_5kHz
        Cap_1nF = 41 : Cap_10nF : Cap_100nF : Cap_1uF : Cap_10uF : Cap_100uF : Cap_1000uF : Cap_10mF : Cap_30mF : Cap_300mF : Cap_3F : Cap_30F
        Freq_1Hz = 61 : Freq_10Hz : Freq_100Hz : Freq_1kHz : Freq_10kHz : Freq_100kHz : Freq_1MHz
        Period_300ms_3Hz = 76 : Period_33ms_30Hz : Period_3_3ms_300Hz : Period_300_3us_3kHz : Period_33_3us_30kHz : Period_16_6us_60kHz : Period_3_3us_300kHz : VHighAmp
        Hz1AC = 86 : Hz10AC : Hz100AC : Hz1kAC : Hz2_5kAC : Hz10kAC : Hz25kAC : Hz50kAC
        tc_C = 98
        tc_mV = 164 : tc_V : rtd_Pt50 : rtd_Pt100_385 : rtd_Pt200 : rtd_Pt500 : rtd_Pt1000 : rtd_Ni120 : rtd_Cu10 : rtd_mV : rtd_ohms : rtd_ituOhms : rtd_Pt100_392 : rtd_Pt100_JIS : rtd_Cu50
        Source_200nA = 193 : Source_2uA = 195 : Source_20uA = 197 : Source_200uA = 199 : Source_2mA = 201
        VLowAmp = 1001 : SingleMs : Offset_5M : Offset_1M
        Offset_10k = 1005 : Offset_5M_FourWire : Short_FourWire : Offset_0V_200mV_20V : Offset_0V_2V : Offset_0V_200V : Offset_0V_1000V
        Offset_0V_ACmA = 1012 : Offset_0V_DCmA : Offset_0V_5A : Offset_0V_VoltageBoost : Offset_0V_CurrentBoost : Offset_0V_5MR
        Offset_0Hz_300ms_3s = 1018 : Offset_0Hz_33ms_300ms : Offset_0Hz_3_3ms_33ms : Offset_0Hz_300_3us : Offset_0Hz_33_3us : Offset_0Hz_16_6us : Offset_0Hz_3_3us
        Offset_0A_1mA_3V = 1025 : Offset_0A_5mA_15V : Offset_0A_3_5A_30V : Offset_0V_2uV_300mV : Offset_0V_2V_300V : Offset_0V_100uV_20mV : Offset_0V_50mV_6V
        Offset_0V_200mV_200pF = 1032 : Offset_0V_6nF_600nF : Offset_0V_600mWF : Offset_0V_5F : Offset_0Hz_10mHz_1Hz : Offset_0Hz_10Hz_100Hz : Offset_0Hz_10kHz_100kHz : Offset_0Hz_100kHz_1MHz
    End Enum

    ' Test functions as ProcedureItem.TestFuncs numbers them.
    Public Const dcV As Integer = 1, dcI As Integer = 2, acV As Integer = 3, acI As Integer = 4, Ohms As Integer = 5, freqHz As Integer = 9
    Public Const PrincipalCalibrationFrequency As Integer = 206
    ' AC response points for calpoints 4 and up; each range keeps those isFrequencyOK accepts.
    Public Shared ReadOnly CalibrationFrequencyPoints As Integer() = {10, 20, 45, 1000, 5000, 10000, 20000, 30000, 50000, 100000, 300000, 500000, 1000000}

    ' Must stay in the order of the unit enum. Range 98 takes Phase ("°"), because its display
    ' appends C or F itself.
    Public Shared units As String() = {"", "V", "A", "Ω", "Ω", "Ω4w", "Ωa", "F", "Fa", "H", "Hz", "°C", "°F", "PRT", "°F", "PRTa", "°", "%", "dBm", "A", "V", "V", "V", "Ω", "Ω"}

    Public Shared Function unitString(ByVal u As unit) As String
        Dim i As Integer = u
        If i >= 0 AndAlso i < units.Length Then
            Return units(i)
        Else
            Return ""
        End If
    End Function

    Public Shared Function unitForRange(ByVal r As Integer) As unit
        Select Case r
            Case 1 To 6, 21 To 25, 104 To 117, 137, 147 : Return unit.Volt
            Case 11 To 17, 31 To 37, 148, 151 To 155 : Return unit.Amp
            Case 41 To 52 : Return unit.Ohm
            Case 61 To 67 : Return unit.Farad
            Case 76 To 83 : Return unit.Henry
            Case 84 To 93, 134 : Return unit.TempC
            Case 96, 101, 102, 119, 402 : Return unit.Hertz
            Case 97, 100 : Return unit.Percent
            Case 98 : Return unit.Phase
            Case 145 : Return unit.OhmContinuity
            Case 146 : Return unit.OhmInsulation
            Case 149 : Return unit.VoltInsulation
            Case 164 To 178 : Return unit.OhmAct
            Case 189 To 201 : Return unit.CapAct
            Case 400 : Return unit.VoltLevelPWM
            Case 401 : Return unit.VoltOffsetPWM
        End Select
        Return unit.None
    End Function

    ''' <summary>
    ''' The value that names a range: its maximum on V, I, simulated R and C and scope
    ''' amplitude ranges, its fixed value on passive R, C, L and PRT ranges. Guesses: 6, 84, 97,
    ''' 104-117 but 106 and 109, 146-148, the top of 178 and the PWM indexes 400-402.
    ''' </summary>
    Private Shared Function nominal(ByVal r As Integer) As Decimal
        Select Case r
            Case 1 To 5, 21 To 25 : Return If(r Mod 20 = 5, 1000D, 2D * CDec(10 ^ (r Mod 20 - 2)))
            Case 6 : Return 10000D
            Case 11 To 16, 31 To 36 : Return If(r Mod 10 = 6, 30D, 2D * CDec(10 ^ (r Mod 10 - 5)))
            Case 17 : Return 100D
            Case 37 : Return 70D
            Case 42 To 52 : Return CDec(10 ^ (r - 43))
            Case 61 To 67 : Return {1D, 2D, 5D, 10D, 100D, 1000D, 10000D}(r - 61) * 0.000000001D
            Case 76 To 83 : Return {1D, 10D, 20D, 30D, 50D, 100D, 1000D, 10000D}(r - 76) * 0.001D
            Case 84 : Return 850D
            Case 86 To 93 : Return {-100D, 0D, 30D, 60D, 100D, 200D, 400D, 800D}(r - 86)
            Case 96 : Return 10000000D
            Case 97 : Return 99D
            Case 98 : Return 2316D
            Case 99 : Return 10000D
            Case 400, 401 : Return 10D
            Case 100 : Return 50D
            Case 101 : Return Settings.scope_band_max
            Case 102 : Return 50000D
            Case 104 To 117 : Return {0.005D, 0.02D, -0.02D, 0.1D, 1D, -1D, 2D, 5D, 10D, 20D, 40D, 50D, 100D, 200D}(r - 104)
            Case 119 : Return 6400000000D
            Case 137 : Return 10D
            Case 145, 149 : Return 1000D
            Case 146 : Return 2000000000D
            Case 147 : Return 30D
            Case 148 : Return 0.1D
            Case 151 To 155 : Return CDec(10 ^ (r - 159))
            Case 164 To 178 : Return {100D, 330D, 1000D, 3300D, 10000D, 33000D, 100000D, 330000D, 1000000D, 3300000D, 10000000D, 33000000D, 100000000D, 400000000D, 1000000000D}(r - 164)
            Case 189 To 201 : Return 0.0000001D * CDec(10 ^ ((r - 189) \ 2))
            Case 402 : Return 5000000D
        End Select
        Return 0
    End Function

    Private Shared Function prefixOf(ByVal v As Decimal) As Formatting.prefix
        For Each p As Formatting.prefix In {Formatting.prefix.Giga, Formatting.prefix.Mega, Formatting.prefix.Kilo, Formatting.prefix.None, Formatting.prefix.Milli, Formatting.prefix.Micro, Formatting.prefix.Nano}
            If Math.Abs(v) >= Formatting.prefixScaleFactor(p) Then Return p
        Next
        Return Formatting.prefix.None
    End Function

    Private Shared Function withPrefix(ByVal v As Decimal, ByVal p As Formatting.prefix) As String
        Return (v / Formatting.prefixScaleFactor(p)).ToString("0.###") & Formatting.prefixString(p)
    End Function

    ''' <summary>
    ''' Volts and amps never go above the plain unit and ohms never below it, so 1000 V and 0.1 Ω
    ''' keep no prefix. Hertz, temperature and the other fixed units keep none either.
    ''' </summary>
    Public Shared Function prefixForDisplay(ByVal r As Integer) As Formatting.prefix
        Dim n As Decimal = Math.Abs(nominal(r))
        Select Case unitForRange(r)
            Case unit.Volt, unit.Amp, unit.VoltInsulation : If n >= 1 Then n = 1
            Case unit.Ohm, unit.OhmAct : If n < 1000 Then n = 1
            Case unit.Farad, unit.CapAct, unit.Henry
            Case Else : Return If(r = 101 OrElse r = 146, Formatting.prefix.Mega, Formatting.prefix.None)
        End Select
        Return prefixOf(n)
    End Function

    Public Shared Function prefixForCommand(ByVal r As Integer) As Formatting.prefix
        Return prefixForDisplay(r)
    End Function

    Public Shared Function maxDigitsForRange(ByVal r As Integer) As Integer
        Select Case r
            Case 96 : Return 8
            Case 119 : Return 10
            Case 97, 100 : Return 3
            Case 149, 401 : Return 4
            Case 84 To 93, 98, 99, 134, 145, 200, 400 : Return 5
            Case 101, 146 : Return 6
        End Select
        Return 7
    End Function

    ''' <summary>
    ''' The digits left of the point are those of the range maximum in the display prefix, the
    ''' rest of maxDigitsForRange are decimals: 200.0000 mV, 2.000000 V, 1000.000 V.
    ''' </summary>
    Public Shared Function dpForRange(ByVal r As Integer) As Integer
        If isPRTRange(r) OrElse r = 134 Then Return 2
        Return maxDigitsForRange(r) - Decimal.Truncate(Math.Abs(nominal(r)) / Formatting.prefixScaleFactor(prefixForDisplay(r))).ToString.Length
    End Function

    Public Shared Function rangeName(ByVal r As Integer, Optional ByVal simulated As Boolean = False) As String
        Select Case r
            Case 0 : Return ""
            Case 84 : Return "PRT"
            Case 96 : Return "Frequency"
            Case 97 : Return "PWM"
            Case 98 : Return "Thermocouple"
            Case 99 : Return "RPM"
            Case 100 : Return "Timebase"
            Case 101, 119 : Return "Bandwidth"
            Case 102 : Return "50kHz Ref"
            Case 103 : Return "Fast Rise"
            Case 134 : Return "TC Measure"
        End Select
        Return withPrefix(nominal(r), prefixForDisplay(r)) & unitString(unitForRange(r)).TrimEnd("a"c)
    End Function

    ''' <summary>
    ''' 29 time/div steps in 1-2-5 order, 2 ns to 5 s.
    ''' </summary>
    Public Shared Function timebaseSubrangeName(ByVal subrange As Integer) As String
        Dim t As Decimal = {2D, 5D, 10D}(subrange Mod 3) * CDec(10 ^ (subrange \ 3 - 9))
        Return withPrefix(t, prefixOf(t)) & "s"
    End Function

    Public Shared Function isScopeTimebaseSubRange(ByVal subrange As Integer) As Boolean
        Return subrange >= 0 And subrange <= 28
    End Function

    ''' <summary>
    ''' The range maximum in base units. DC and AC 1000 V run to 1025 V. Negative on the ranges
    ''' named by a negative value (86, 106, 109).
    ''' </summary>
    Public Shared Function rangeMax(ByVal r As Integer, ByVal simulated As Boolean) As Decimal
        Return If(r = 5 OrElse r = 25, 1025D, nominal(r))
    End Function

    ''' <summary>
    ''' The lowest amplitude on AC and simulated capacitance ranges (a guess: 1/200 and 1/1000 of
    ''' the maximum); 0 elsewhere.
    ''' </summary>
    Public Shared Function rangeMin(ByVal r As Integer) As Decimal
        If isACRange(r) Then Return rangeMax(r, False) / 200
        If isActiveCapacitanceRange(r) Then Return rangeMax(r, False) / 1000
        Return 0
    End Function

    ''' <summary>
    ''' The calibration full scale in base units: the decade below the maximum on V and I ranges
    ''' (0.1 V on 200 mV, 10 A on 30 A), the named value elsewhere. n is not used.
    ''' </summary>
    Public Shared Function Cal_rangeFullScale(ByVal r As Integer, ByVal simulated As Boolean, ByVal n As Integer) As Decimal
        If isVoltageRange(r) Then Return CDec(10 ^ (r Mod 20 - 2))
        If isCurrentRange(r) Then Return CDec(10 ^ (r Mod 10 - 5))
        Return nominal(r)
    End Function

    ''' <summary>
    ''' The value shown after set_range; 0 keeps the present value. On read-only ranges set_range
    ''' scales it by calfactor / 1e7, so it is 1e7 over the calibration scale of the range.
    ''' </summary>
    Public Shared Function defaultValue(ByVal r As Integer) As Decimal
        Select Case r
            Case 41 To 52, 61 To 67, 76 To 83, 86 To 93 : Return 10000000D / NumConv.GetScaledCalFactor(1D, r)
            Case 97 : Return 50D
            Case 102, 104 To 117 : Return nominal(r)
        End Select
        Return 0
    End Function

    Public Shared Function defaultFrequency(ByVal r As Integer) As Decimal
        Return If(r = 37, 60D, 0D)
    End Function

    ''' <summary>
    ''' Frequency limits of the AC ranges and of PWM (97); both 0 elsewhere. value is not used.
    ''' </summary>
    Public Shared Function FrequencyMinMax(ByVal r As Integer, ByVal value As Decimal, ByVal which As String) As Decimal
        Dim low As Decimal = 10
        Dim high As Decimal
        Select Case r
            Case 21 : high = 500000
            Case 22 : high = 1000000
            Case 23, 24 : high = 100000
            Case 25 : high = 20000
            Case 31 To 35 : high = 30000
            Case 36 : high = 10000
            Case 37 : high = 1000
            Case 97 : low = 1 : high = 5000000
            Case Else : low = 0
        End Select
        Return If(which = "min", low, high)
    End Function

    Public Shared Function isFrequencyOK(ByVal r As Integer, ByVal frequency As Decimal, ByVal value As Decimal) As Boolean
        Return frequency >= FrequencyMinMax(r, value, "min") And frequency <= FrequencyMinMax(r, value, "max")
    End Function

    ''' <summary>
    ''' 0 when no range fits. A frequency of 0 picks the DC family, any other the AC family. Amps
    ''' are divided by the coil turns (power_coil_turns for AmpPower). Passive ranges are chosen by
    ''' the first named value at or above the value; the other units map to their single range.
    ''' </summary>
    Public Shared Function rangeForNumber(ByVal value As Decimal, ByVal u As unit, ByVal frequency As Decimal) As Integer
        Dim first, last As Integer
        Dim stp As Integer = 1
        Dim v As Decimal = Math.Abs(value)
        Select Case u
            Case unit.Volt : first = If(frequency = 0, 1, 21) : last = first + 4
            Case unit.Amp, unit.AmpPower
                Dim turns As Integer = If(u = unit.Amp, Settings.coil_turns, Settings.power_coil_turns)
                If turns > 0 Then v = v / turns
                first = If(frequency = 0, 11, 31) : last = first + 5
            Case unit.Ohm, unit.Ohm2W, unit.Ohm4W : first = 41 : last = If(u = unit.Ohm4W, 48, 52)
            Case unit.OhmAct : first = 164 : last = 178
            Case unit.Farad : first = 61 : last = 67
            Case unit.CapAct : first = 193 : last = 201 : stp = 2
            Case unit.Henry : first = 76 : last = 83
            Case unit.PRT : first = 86 : last = 93 : v = value
            Case unit.PRTAct, unit.PRT_F : Return 84
            Case unit.TempC, unit.TempF : Return 98
            Case unit.Hertz : Return 96
            Case unit.Percent : Return 97
            Case unit.None : Return 99
            Case unit.OhmContinuity : Return 145
            Case unit.OhmInsulation : Return 146
            Case unit.VoltInsulation : Return 149
            Case Else : Return 0
        End Select
        For r As Integer = first To last Step stp
            If v <= rangeMax(r, False) Then Return r
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Seconds a high-voltage range takes to ramp down from value (a guess: 1 s plus 1 s per
    ''' 250 V).
    ''' </summary>
    Public Shared Function rangeRampTime(ByVal r As Integer, ByVal value As Decimal) As Double
        Return 1 + Math.Abs(value) / 250
    End Function

    ''' <summary>
    ''' The limits of a range in base units. Current ranges take the coil into account (the power
    ''' coil in power mode). Guesses: PRT -200 to 850 °C, scope amplitudes 0 to 110 % of their
    ''' value. Range 98 is left to Thermocouple.isTemperatureValid.
    ''' </summary>
    Public Shared Function isInRange(ByVal r As Integer, ByVal value As Decimal, Optional ByVal simulated As Boolean = False) As Boolean
        Dim turns As Integer = If(Settings.Calibrator_Mode = Settings.CalibratorMode.Power, Settings.power_coil_turns, Settings.coil_turns)
        Select Case r
            Case 11 To 16, 31 To 36 : If turns > 0 Then value = value / turns
            Case 84 To 93 : Return value >= -200 And value <= 850
            Case 96, 97 : Return value >= 1 And value <= nominal(r)
            Case 99 : Return value >= 100 And value <= nominal(r)
            Case 101 : Return value >= 5000000 And value <= nominal(r)
            Case 98 : Return True
            Case 104 To 117 : Return value / nominal(r) >= 0 And value / nominal(r) <= 1.1D
            Case 119 : Return SSG_isFreqInRange(value)
            Case 400 : Return isPWMLevelOK(value)
            Case 401 : Return isPWMOffsetOK(value)
        End Select
        Return isRangeValid(r) AndAlso Math.Abs(value) <= rangeMax(r, simulated)
    End Function

    ''' <summary>
    ''' Power mode: the frequency display has three digits.
    ''' </summary>
    Public Shared Function isPowerFrequencyOK(ByVal f As Decimal) As Boolean
        Return f >= 10 And f <= 999
    End Function

    Public Shared Function isPowerPhaseOK(ByVal p As Decimal) As Boolean
        Return p >= 0 And p <= 359.9D
    End Function

    Public Shared Function isPWMLevelOK(ByVal v As Decimal) As Boolean
        Return v >= 0 And v <= 10
    End Function

    Public Shared Function isPWMOffsetOK(ByVal v As Decimal) As Boolean
        Return v >= -5 And v <= 5
    End Function

    Public Shared Function is3aPSULoadOK(ByVal v As Decimal) As Boolean
        Return v >= 0 And v <= 3
    End Function

    Public Shared Function is60aPSULoadOK(ByVal v As Decimal) As Boolean
        Return v >= 0 And v <= 60
    End Function

    Public Shared Function SSG_isFreqInRange(ByVal f As Decimal) As Boolean
        Return MiniCircuitsSSG.isFreqInRange(f)
    End Function

    Public Shared Function SSG_isPowerInRange(ByVal dBm As Decimal, ByVal freq As Decimal) As Boolean
        Return MiniCircuitsSSG.isPowerInRange(dBm)
    End Function

    Public Shared Function isRangeValid(ByVal r As Integer) As Boolean
        Select Case r
            Case 1 To 6, 11 To 17, 21 To 25, 31 To 37, 41 To 52, 61 To 67, 76 To 84, 86 To 93, 96 To 117, 119, 134 To 149, 151 To 155, 164 To 178, 189 To 201
                Return True
        End Select
        Return False
    End Function

    Public Shared Function displaySpecificationsForRange(ByVal r As Integer) As Boolean
        Return [Enum].IsDefined(GetType(list_range), r)
    End Function

    ''' <summary>
    ''' False on fixed ranges, which setValue never leaves for another range.
    ''' </summary>
    Public Shared Function isAutorange(ByVal r As Integer) As Boolean
        Select Case r
            Case 6, 17, 37, 97, 99 To 119, 134 To 155
                Return False
        End Select
        Return isRangeValid(r)
    End Function

    Public Shared Function isRampedRange(ByVal r As Integer) As Boolean
        Return isHighVoltageRange(r)
    End Function

    Public Shared Function isVoltageRange(ByVal r As Integer) As Boolean
        Return (r >= 1 And r <= 6) Or (r >= 21 And r <= 25)
    End Function

    Public Shared Function isLowVoltageRange(ByVal r As Integer) As Boolean
        Return (r >= 1 And r <= 3) Or (r >= 21 And r <= 23)
    End Function

    Public Shared Function isHighVoltageRange(ByVal r As Integer) As Boolean
        Return (r >= 4 And r <= 6) Or r = 24 Or r = 25
    End Function

    Public Shared Function isFourWireVoltRange(ByVal r As Integer) As Boolean
        Return r >= 1 And r <= 5
    End Function

    Public Shared Function isCurrentRange(ByVal r As Integer) As Boolean
        Return (r >= 11 And r <= 17) Or (r >= 31 And r <= 37)
    End Function

    Public Shared Function isLowCurrentRange(ByVal r As Integer) As Boolean
        Return (r >= 11 And r <= 15) Or (r >= 31 And r <= 35)
    End Function

    Public Shared Function isHighCurrentRange(ByVal r As Integer) As Boolean
        Return r = 16 Or r = 36
    End Function

    Public Shared Function isTransconductanceRange(ByVal r As Integer) As Boolean
        Return r = 17 Or r = 37
    End Function

    Public Shared Function isACRange(ByVal r As Integer) As Boolean
        Return (r >= 21 And r <= 25) Or (r >= 31 And r <= 37)
    End Function

    Public Shared Function isHertzRange(ByVal r As Integer) As Boolean
        Return isACRange(r) Or r = 97
    End Function

    Public Shared Function isFrequencyRange(ByVal r As Integer) As Boolean
        Return r = 96
    End Function

    Public Shared Function isResistanceRange(ByVal r As Integer) As Boolean
        Return (r >= 41 And r <= 52) Or isActiveResistanceRange(r)
    End Function

    Public Shared Function is4WireResistanceRange(ByVal r As Integer) As Boolean
        Return r >= 41 And r <= 48
    End Function

    Public Shared Function isActiveResistanceRange(ByVal r As Integer) As Boolean
        Return r >= 164 And r <= 178
    End Function

    Public Shared Function isCapacitanceRange(ByVal r As Integer) As Boolean
        Return (r >= 61 And r <= 67) Or isActiveCapacitanceRange(r)
    End Function

    Public Shared Function isActiveCapacitanceRange(ByVal r As Integer) As Boolean
        Return r >= 189 And r <= 201
    End Function

    Public Shared Function isInductanceRange(ByVal r As Integer) As Boolean
        Return r >= 76 And r <= 83
    End Function

    Public Shared Function isPRTRange(ByVal r As Integer) As Boolean
        Return (r >= 86 And r <= 93) Or isActivePRTRange(r)
    End Function

    ''' <summary>
    ''' The simulated PRT range; its number is a guess.
    ''' </summary>
    Public Shared Function isActivePRTRange(ByVal r As Integer) As Boolean
        Return r = 84
    End Function

    Public Shared Function isThermocoupleRange(ByVal r As Integer) As Boolean
        Return r = 98
    End Function

    Public Shared Function isTCMeasureRange(ByVal r As Integer) As Boolean
        Return r = 134
    End Function

    Public Shared Function isPWMRange(ByVal r As Integer) As Boolean
        Return r = 97
    End Function

    Public Shared Function isRPMRange(ByVal r As Integer) As Boolean
        Return r = 99
    End Function

    Public Shared Function isScopeRange(ByVal r As Integer) As Boolean
        Return r >= 100 And r <= 119
    End Function

    Public Shared Function isScopeTimebase(ByVal r As Integer) As Boolean
        Return r = 100
    End Function

    Public Shared Function isScopeBandwidth(ByVal r As Integer) As Boolean
        Return r = 101 Or r = 119
    End Function

    Public Shared Function isScopeBandwidthReference(ByVal r As Integer) As Boolean
        Return r = 102
    End Function

    Public Shared Function isScopeFastrise(ByVal r As Integer) As Boolean
        Return r = 103
    End Function

    Public Shared Function isScopeAmplitude(ByVal r As Integer) As Boolean
        Return r >= 104 And r <= 117
    End Function

    ''' <summary>
    ''' Low and high voltage scope amplitudes, split above 40 V (a guess).
    ''' </summary>
    Public Shared Function isLVScopeAmplitude(ByVal r As Integer) As Boolean
        Return r >= 104 And r <= 114
    End Function

    Public Shared Function isHVScopeAmplitude(ByVal r As Integer) As Boolean
        Return r >= 115 And r <= 117
    End Function
End Class
