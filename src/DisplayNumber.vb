''' <summary>
''' this class stores, increments, compares and displays 1 part of a range setting of the instrument
''' to create a full range, multiple instances of this class are created
''' This class controls the display of a single number, such as the primary display of main signal or either power value
''' the maximum number of digits, and the number of decimal places are selected generally within either the locked range limits,
''' or in the case of power displays, by an override in the derived display classes
''' </summary>
''' <remarks></remarks>
Public Class DisplayNumber
    Public number As Decimal 'the actual value of this display
    ''' <summary>
    ''' 1 is the units digit, 2 tens, and so on. -1 is the first decimal place, -2 the second. The
    ''' cursor moves skip 0.
    ''' </summary>
    Private highlight_pos As Integer = 1 'which digit (unit) is highlighted.
    'digits to the left are termed positive, and right are negative
    Public offset As Decimal = 0 'an additional offset for the entry of DC zero values



    ''' <summary>
    ''' The step is one unit of the highlighted digit in the display prefix. For example, position 3
    ''' steps by 100 and position -2 by 0.01, before prefix scaling. Any direction of zero or below
    ''' subtracts.
    ''' </summary>
    Public Function increment(ByVal direction As Integer, ByVal range As Integer) As Decimal
        'this method returns the value that is BEING set (not actually saving it)

        Dim adjust As Decimal = 0

        If highlight_pos > 0 Then
            adjust = 10 ^ (highlight_pos - 1)
        ElseIf highlight_pos < 0 Then
            adjust = 10 ^ (highlight_pos) ' negative highlight
        End If

        adjust = adjust * Formatting.prefixScaleFactor(displayPrefix(range))

        If direction > 0 Then
            Return (number + adjust)
        Else
            Return (number - adjust)
        End If

    End Function

    Public Sub highlight_left(ByVal range As Integer)

        ' The leftmost position is the count of integer digits. For example, 5 digits with 2
        ' decimal places stop at position 3.
        If highlight_pos = -1 Then ' if current state is below decimal place, it goes back to looking at integers, position 1
            highlight_pos = 1
        ElseIf highlight_pos < MAXDIGITS(range) - decimalPlaces(range) Then 'if hightlight has got to the max number of digits, don't move it more the the left
            highlight_pos = highlight_pos + 1
        End If
    End Sub

    Public Sub highlight_right(ByVal range As Integer)
        If decimalPlaces(range) = 0 AndAlso highlight_pos <= 1 Then Exit Sub 'if there is no decimal precision, then ignores all instances where cursor is on integer place

        If highlight_pos = 1 Then
            highlight_pos = -1
        ElseIf highlight_pos > -decimalPlaces(range) Then
            highlight_pos = highlight_pos - 1
        End If
    End Sub

    Public Function valueString() As String

        If offset <> 0 Then
            Return "" + (number - offset).ToString
        Else
            Return "" + number.ToString
        End If


    End Function

    Protected Overridable Function displayPrefix(ByVal range As Integer) As Formatting.prefix
        Return CalibratorLimits.prefixForDisplay(range)
    End Function

    Protected Overridable Function commandPrefix(ByVal range As Integer) As Formatting.prefix
        Return CalibratorLimits.prefixForCommand(range)
    End Function

    Protected Overridable Function unit(ByVal range As Integer) As CalibratorLimits.unit
        Return CalibratorLimits.unitForRange(range)
    End Function

    ''' <summary>
    ''' One '0' per digit, with a point before the decimal places. For example, 5 digits and 2
    ''' places give "000.00".
    ''' </summary>
    Protected Overridable Function formatString(ByVal range As Integer) As System.Text.StringBuilder 'look at the range and decide the format to use, returns stringbuilder
        Dim sb As New System.Text.StringBuilder
        For i As Integer = 0 To MAXDIGITS(range) - decimalPlaces(range) - 1
            sb.Append("0"c)
        Next

        If decimalPlaces(range) > 0 Then
            sb.Append("."c)
            For i As Integer = 0 To decimalPlaces(range) - 1
                sb.Append("0"c)
            Next
        End If

        Return sb
    End Function

    Protected Overridable Function decimalPlaces(ByVal range As Integer) As Integer
        Return CalibratorLimits.dpForRange(range)
    End Function

    Protected Overridable Function MAXDIGITS(ByVal range As Integer) As Integer
        Return CalibratorLimits.maxDigitsForRange(range)
    End Function


    Private Function formattedString(ByVal range As Integer, ByVal hasFocus As Boolean, ByVal prefix As Formatting.prefix, ByVal IsFreqDisplay As Boolean) As String
        Try
            ' Dividing by the prefix scale makes the digits read in the prefixed unit.
            Dim pre_parse As Decimal = number / Formatting.prefixScaleFactor(prefix)
            Dim num As Decimal = Fix(pre_parse)
            Dim dec As Decimal = Math.Abs(pre_parse - num)

            Dim sb As System.Text.StringBuilder = formatString(range)

            ' Index where '&' goes, just before the highlighted digit. For example, with "000.00",
            ' position 1 gives 5-2-1=2, so "00&0.00", and position -1 gives 4, so "000.&00". In a
            ' custom numeric format '&' is copied unchanged.
            Dim insert_amt As Integer = MAXDIGITS(range) - decimalPlaces(range) - highlight_pos

            Try
                If hasFocus AndAlso highlight_pos <> 0 Then
                    If insert_amt >= 0 AndAlso insert_amt < sb.Length Then
                        sb = sb.Insert(insert_amt, "&")
                    Else
                        ' When the cursor lies outside the current format, for example after
                        ' moving to a range with fewer digits, formatting also resets
                        ' highlight_pos to 1.
                        sb = sb.Insert(MAXDIGITS(range) - decimalPlaces(range) - 1, "&")
                        highlight_pos = 1
                    End If
                End If
            Catch ex As Exception
                FormMessage.ShowAutoCloseMessage("Error setting digit cursor", 0.5, True, False)
            End Try


            ' Leading '0's become '#', which prints nothing for a non-significant zero. The loop
            ' stops at the point, at the cursor, or before the last integer digit, so the
            ' highlighted digit and at least one digit always show. For example, "00000" holding
            ' 50 becomes "####0" and shows "50".
            If IsFreqDisplay Then ' if frequency, make leading zeros '#'
                For i As Integer = 0 To sb.Length - 1 - 1
                    If sb(i) = "."c Then Exit For
                    If sb(i) = "&"c Then Exit For
                    If sb(i + 1) = "."c Then Exit For 'make the last digit '0'

                    If sb(i) = "0"c Then
                        sb(i) = "#"c
                    End If
                Next
            End If

            ' Result is the formatted number, then the prefix text, then the unit text.
            Return "" + pre_parse.ToString(sb.ToString) + Formatting.prefixString(prefix) + CalibratorLimits.unitString(unit(range))

        Catch ex As Exception
            FormMessage.ShowMessage("A problem occurred while formatting display (formattedstring)." + vbCr + "Parameters : " + range.ToString + " : " + hasFocus.ToString + " : " + prefix.ToString + " : " + IsFreqDisplay.ToString + " : " + vbCr + "Click OK to continue")

            ' Any formatting failure shows a message and displays "0".
            Return "0"
        End Try

    End Function


    ''' <summary>
    ''' Same layout as formattedString, applied to offset. It can also reset highlight_pos.
    ''' </summary>
    Private Function formattedOffsetString(ByVal range As Integer, ByVal hasFocus As Boolean, ByVal prefix As Formatting.prefix, ByVal IsFreqDisplay As Boolean) As String
        Try
            Dim pre_parse As Decimal = offset / Formatting.prefixScaleFactor(prefix)
            Dim num As Decimal = CInt(Fix(pre_parse))
            Dim dec As Decimal = Math.Abs(pre_parse - num)

            Dim sb As System.Text.StringBuilder = formatString(range)

            Dim insert_amt As Integer = MAXDIGITS(range) - decimalPlaces(range) - highlight_pos

            Try
                If hasFocus AndAlso highlight_pos <> 0 Then
                    If insert_amt >= 0 AndAlso insert_amt < sb.Length Then
                        sb = sb.Insert(insert_amt, "&")
                    Else
                        sb = sb.Insert(MAXDIGITS(range) - decimalPlaces(range) - 1, "&")
                        highlight_pos = 1
                    End If
                End If
            Catch ex As Exception
                FormMessage.ShowAutoCloseMessage("Error setting digit cursor", 0.5, True, False)
            End Try

            If IsFreqDisplay Then ' if frequency, make leading zeros '#'
                For i As Integer = 0 To sb.Length - 1 - 1
                    If sb(i) = "."c Then Exit For
                    If sb(i) = "&"c Then Exit For
                    If sb(i + 1) = "."c Then Exit For 'make the last digit '0'
                    If sb(i) = "0"c Then
                        sb(i) = "#"c
                    End If
                Next
            End If


            Return "" + pre_parse.ToString(sb.ToString) + Formatting.prefixString(prefix) + CalibratorLimits.unitString(unit(range))
        Catch ex As Exception
            FormMessage.ShowMessage("A problem occurred while formatting display (formattedstring)." + vbCr + "Parameters : " + range.ToString + " : " + hasFocus.ToString + " : " + prefix.ToString + " : " + IsFreqDisplay.ToString + " : " + vbCr + "Click OK to continue")

            Return "0"
        End Try
    End Function


    Public Function formattedStringForDisplay(ByVal range As Integer, ByVal hasFocus As Boolean, ByVal IsFreqDisplay As Boolean) As String
        Return formattedString(range, hasFocus, displayPrefix(range), IsFreqDisplay)
    End Function

    Public Function formattedOffsetforDisplay(ByVal range As Integer, ByVal hasFocus As Boolean, ByVal isFreqDisplay As Boolean) As String

        Return formattedOffsetString(range, hasFocus, displayPrefix(range), isFreqDisplay)
    End Function


    Public Function formattedStringForCommand(ByVal range As Integer) As String

        ' Divided by the command prefix scale, then by coil_turns when above zero. For example, 10
        ' with 5 turns sends 2. Zero or negative turns leave the value unchanged.
        Dim value As Decimal = (number + offset) / Formatting.prefixScaleFactor(commandPrefix(range))
        If Settings.coil_turns > 0 Then
            value = value / Settings.coil_turns
        End If
        Return value.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
