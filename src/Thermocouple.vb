''' <summary>
''' Thermocouple types (the one-letter codes of the L command) and their temperature limits.
''' </summary>
Public NotInheritable Class Thermocouple
    Private Const types As String = "KJTRSENBLUCm"
    ' Usable range of each type in °C, in the order of types (standard thermocouple data). "m"
    ' (reported remotely as Z, millivolt mode) has no table; its limits are a guess.
    Private Shared ReadOnly minC As Integer() = {-200, -210, -200, -50, -50, -200, -200, 250, -200, -200, 0, -10}
    Private Shared ReadOnly maxC As Integer() = {1370, 1200, 400, 1760, 1760, 1000, 1300, 1820, 900, 600, 2316, 100}

    Public Shared Function isTypeValid(ByVal type As String) As Boolean
        Return Len(type) = 1 AndAlso types.Contains(type)
    End Function

    ''' <summary>
    ''' The limits are in °C whatever u is; callers convert them with CtoF for °F. An unknown type
    ''' gives the limits of K.
    ''' </summary>
    Public Shared Function MinTemperatureForType(ByVal type As String, ByVal u As CalibratorLimits.unit) As Integer
        Return minC(Math.Max(0, types.IndexOf(type)))
    End Function

    Public Shared Function MaxTemperatureForType(ByVal type As String, ByVal u As CalibratorLimits.unit) As Integer
        Return maxC(Math.Max(0, types.IndexOf(type)))
    End Function

    ''' <summary>
    ''' value is in the scale of u (TempC or TempF).
    ''' </summary>
    Public Shared Function isTemperatureValid(ByVal value As Decimal, ByVal type As String, ByVal u As CalibratorLimits.unit) As Boolean
        Dim c As Double = If(u = CalibratorLimits.unit.TempF, FtoC(value), CDbl(value))
        Return isTypeValid(type) AndAlso c >= MinTemperatureForType(type, u) AndAlso c <= MaxTemperatureForType(type, u)
    End Function

    Public Shared Function CtoF(ByVal c As Double) As Double
        Return c * 9 / 5 + 32
    End Function

    Public Shared Function FtoC(ByVal f As Double) As Double
        Return (f - 32) * 5 / 9
    End Function

    ''' <summary>
    ''' The range setStatus accepts for a manual cold junction.
    ''' </summary>
    Public Shared Function isCJTemperatureValid(ByVal t As Double) As Boolean
        Return t >= -30 And t <= 99
    End Function

    ''' <summary>
    ''' v is the adapter reading in µV. Assumption: the cold-junction sensor is linear at
    ''' 10 mV/°C through 0 °C, so 250000 µV is 25 °C; the code holds no transfer function.
    ''' </summary>
    Public Shared Function VoltageToColdJunctionTemperature(ByVal v As Double, ByVal mode As Calibrator.TCMode) As Double
        Dim c As Double = v / 10000
        Return If(mode = Calibrator.TCMode.DEG_F, CtoF(c), c)
    End Function
End Class
