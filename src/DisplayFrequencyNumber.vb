''' <summary>
''' DisplayFrequencyNumber is of a different format,
''' as the option for fraction kHz entry is removed
''' to speed up the user entry of values
''' </summary>
Public Class DisplayFrequencyNumber
    Inherits DisplayNumber

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' No prefix, so the value is shown and sent in plain hertz.
    ''' </summary>
    Protected Overrides Function displayPrefix(ByVal range As Integer) As Formatting.prefix
        Return Formatting.prefix.None
    End Function

    Protected Overrides Function commandPrefix(ByVal range As Integer) As Formatting.prefix
        Return Formatting.prefix.None
    End Function

    Protected Overrides Function unit(ByVal range As Integer) As CalibratorLimits.unit
        Return CalibratorLimits.unit.Hertz
    End Function

    ''' <summary>
    ''' Power mode limits frequency entry to 3 digits whatever the range.
    ''' </summary>
    Protected Overrides Function MAXDIGITS(ByVal range As Integer) As Integer
        If Settings.Calibrator_Mode = Settings.CalibratorMode.Power Then
            Return 3
        End If
        Return CalibratorLimits.maxDigitsForRange(range)
    End Function

    ''' <summary>
    ''' Only whole digits and no decimal point. For example, 3 digits gives the format "000".
    ''' </summary>
    Protected Overrides Function formatString(ByVal range As Integer) As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder

        For i As Integer = 0 To MAXDIGITS(range) - 1 'frequency is to the nearest hertz
            sb.Append("0"c)
        Next

        Return sb
    End Function
    ''' <summary>
    ''' With zero decimal places, highlight_right never moves the cursor off the units digit.
    ''' </summary>
    Protected Overrides Function decimalPlaces(ByVal range As Integer) As Integer
        Return 0
    End Function
End Class
