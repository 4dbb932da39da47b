''' <summary>
''' Displays the scope voltage with the related dBm value, a value with no prefix, and with the units of dBm
''' this is done for the scope power calibration, in which dBm voltage is requried for the accurate
''' calibration of the scopes input voltage
''' </summary>
Public Class DisplayScopePowerNumber
    Inherits DisplayNumber

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' No prefix is applied to the dBm value.
    ''' </summary>
    Protected Overrides Function displayPrefix(ByVal range As Integer) As Formatting.prefix
        Return Formatting.prefix.None
    End Function

    Protected Overrides Function commandPrefix(ByVal range As Integer) As Formatting.prefix
        Return Formatting.prefix.None
    End Function

    Protected Overrides Function unit(ByVal range As Integer) As CalibratorLimits.unit
        Return CalibratorLimits.unit.dBm
    End Function

    ''' <summary>
    ''' The digit count still comes from the range limits. For example, 5 digits gives "000.00".
    ''' </summary>
    Protected Overrides Function decimalPlaces(ByVal range As Integer) As Integer
        Return 2
    End Function

End Class
