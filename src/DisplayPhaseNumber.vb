''' <summary>
''' Display a number to which units are not added, but only for use with one unit
''' and set number of decimal places set to 1
''' </summary>
Public Class DisplayPhaseNumber
    Inherits DisplayNumber

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' No prefix is applied to the phase value.
    ''' </summary>
    Protected Overrides Function displayPrefix(ByVal range As Integer) As Formatting.prefix
        Return Formatting.prefix.None
    End Function

    Protected Overrides Function commandPrefix(ByVal range As Integer) As Formatting.prefix
        Return Formatting.prefix.None
    End Function

    Protected Overrides Function unit(ByVal range As Integer) As CalibratorLimits.unit
        Return CalibratorLimits.unit.Phase

    End Function

    ''' <summary>
    ''' 4 digits with 1 decimal place give the format "000.0", so the cursor runs from hundreds to
    ''' tenths.
    ''' </summary>
    Protected Overrides Function MAXDIGITS(ByVal range As Integer) As Integer
        Return 4
    End Function

    Protected Overrides Function decimalPlaces(ByVal range As Integer) As Integer
        Return 1
    End Function

End Class
