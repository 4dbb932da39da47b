''' <summary>
''' this class is used to store the current setting of the calibrator
''' used to check stability of the reading
''' </summary>
''' <remarks></remarks>
Public Class CalibratorState
    Public range As Integer
    Public Main As Decimal
    Public Frequency As Decimal
    Public PowerCurrent As Decimal
    Public PowerPhase As Decimal

    ''' <summary>
    ''' Builds a summary from the main value and the unit for the range, adds the power current only
    ''' in Power mode, then the frequency or " DC"; PowerPhase is never shown.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New System.Text.StringBuilder
        sb.Append(Formatting.FormatNumberWithPrefix(Main, 5))
        sb.Append(CalibratorLimits.units(CalibratorLimits.unitForRange(range)))
        If Settings.Calibrator_Mode = Settings.CalibratorMode.Power Then
            sb.Append(",")
            sb.Append(Formatting.FormatNumberWithPrefix(PowerCurrent, 5))
            sb.Append("A")
        End If
        ' The range alone decides AC or DC, so a frequency stored on a DC range still prints "
        ' DC".
        If CalibratorLimits.isACRange(range) Then
            sb.Append(" ")
            sb.Append(Formatting.FormatNumberWithPrefix(Frequency, 0))
            sb.Append("Hz")
        Else
            sb.Append(" DC")
        End If
        Return sb.ToString

    End Function
    ''' <summary>
    ''' Two states are equal only when they have the exact same runtime type and all five fields
    ''' match; Decimal comparison ignores trailing zeros, so 1.0 and 1.00 count as equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not obj.GetType Is Me.GetType Then Return False

        Dim other As CalibratorState = CType(obj, CalibratorState)
        If Not range = other.range Then Return False
        If Not Main = other.Main Then Return False
        If Not Frequency = other.Frequency Then Return False
        If Not PowerCurrent = other.PowerCurrent Then Return False
        If Not PowerPhase = other.PowerPhase Then Return False
        Return True
    End Function
End Class
