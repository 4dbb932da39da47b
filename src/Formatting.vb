''' <summary>
''' Maps SI prefixes to scale factors and symbols, and formats a Decimal with the prefix suited to
''' its size. The prefix enum values serve as indexes into prefixes, so both must keep the same
''' order; FormatNumberWithPrefix picks a prefix, divides by prefixScaleFactor and appends
''' prefixString.
''' </summary>
Public Class Formatting
    Public Enum prefix
        None
        Pico
        Nano
        Micro
        Milli
        Kilo
        Mega
        Giga
        Tera
    End Enum
    ''' <summary>
    ''' Index order must match the prefix enum, from None at 0 to Tera at 8.
    ''' </summary>
    Public Shared prefixes As String() = {"", "p", "n", "μ", "m", "k", "M", "G", "T"}

    Public Shared Function prefixScaleFactor(ByVal p As prefix) As Decimal
        Select Case p
            Case prefix.Pico
                Return 0.000000000001D
            Case prefix.Nano
                Return 0.000000001D
            Case prefix.Micro
                Return 0.000001D
            Case prefix.Milli
                Return 0.001D
            Case prefix.None
                Return 1D
            Case prefix.Kilo
                Return 1000D
            Case prefix.Mega
                Return 1000000D
            Case prefix.Giga
                Return 1000000000D
            Case prefix.Tera
                Return 1000000000000D
            Case Else
                Return 1D
        End Select
    End Function

    Public Shared Function prefixString(ByVal p As prefix) As String
        Dim i As Integer = p
        ' Integers cast outside the enum range give an empty symbol instead of an index error.
        If i >= 0 AndAlso i < prefixes.Length Then
            Return prefixes(i)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Only Pico through Mega are chosen, so 5,000,000,000 prints as "5000M" with 0 places. For
    ''' 0.0005 with 3 places, Micro applies, 0.0005 / 0.000001 = 500, and the result is "500.000μ".
    ''' </summary>
    Friend Shared Function FormatNumberWithPrefix(ByVal n As Decimal, ByVal decimalPlaces As Integer) As String
        Dim a As Decimal = Math.Abs(n)
        Dim p As prefix
        If a >= 1000000D Then
            p = prefix.Mega
        ElseIf a >= 1000D Then
            p = prefix.Kilo
        ElseIf a = 0D OrElse a >= 1D Then
            p = prefix.None
        ElseIf a >= 0.001D Then
            p = prefix.Milli
        ElseIf a >= 0.000001D Then
            p = prefix.Micro
        ElseIf a >= 0.000000001D Then
            p = prefix.Nano
        Else
            p = prefix.Pico
        End If
        Return (n / prefixScaleFactor(p)).ToString("F" + decimalPlaces.ToString()) + prefixString(p)
    End Function
End Class
