''' <summary>
''' Shared helpers for engineering-notation text and per-range scale factors; only
''' convert_to_scaled_number touches anything outside its own arguments, through a shared setting.
''' </summary>
Public Class NumConv


  ''' <summary>
  ''' Returns the value of text such as "10k" or "2.5mV". Up to two trailing non-digit characters
  ''' form the suffix, and only the first of them picks the multiplier: "2.5mV" gives 2.5 × 0.001 =
  ''' 0.0025 and "10V" gives 10. Prefixes are case-sensitive ("m" is milli, "M" is mega), and an
  ''' unknown first letter multiplies by 1.
  ''' </summary>
  Public Shared Function Convert_To_Base(ByVal Value_String As String) As Decimal

    ' Convert engineering string (i.e. with exponent in letter format, e.g. 10k) to number
    ' Letters are: f (femto) p (pico) n (nano) u (micro) m (milli)
    ' k,M,G,T (kilo,Mega,Giga,Tera)
    ' Create a base value for speeding execution: otherwise when converting
    ' multiple calibration ranges, constantly recalculating the base value

    Dim string_value As String = ""
    Dim number_value As Decimal
    Dim exponent_string As String = ""
    Dim exponent_value As Decimal

    string_value = Value_String
    'sometimes there's a "4" at the end of the string, to denote a 4 wire measurement
    If Not IsNumeric(Right$(string_value, 1)) Then
      exponent_string = Right$(string_value, 1)
      string_value = Left$(string_value, Len(string_value) - 1)
    End If
    If Not IsNumeric(Right$(string_value, 1)) Then
      exponent_string = Right$(string_value, 1) & exponent_string
      string_value = Left$(string_value, Len(string_value) - 1)
    End If
    ' Len(Value_String) - Len(exponent_string) equals Len(string_value), so all the remaining text
    ' is kept. The String-to-Decimal conversion throws if that text is not a number.
    number_value = Trim(Left(string_value, Len(Value_String) - Len(exponent_string)))
    If exponent_string <> "" Then
      Select Case Left$(exponent_string, 1)

        Case "T"
          'Tera
          exponent_value = 1000000000000

        Case "G"
          'Giga
          exponent_value = 1000000000

        Case "M"
          'Mega
          exponent_value = 1000000

        Case "k", "K"
          'Kilo
          exponent_value = 1000

        Case "m"
          'Milli
          exponent_value = 0.001

        Case "u", "μ"
          'Micro
          exponent_value = 0.000001

        Case "n"
          'Nano
          exponent_value = 0.000000001

        Case "p"
          'Pico
          exponent_value = 0.000000000001

        Case "f"
          'Femto
          exponent_value = 0.000000000000001

        Case "a"
          'atto
          exponent_value = 0.000000000000000001

        Case Else
          exponent_value = 1
      End Select
      number_value = number_value * exponent_value
    End If

    Return number_value
  End Function


  ''' <summary>
  ''' True only for ASCII '0' to '9'; '.', '-' and letters give False. Only the first character of a
  ''' longer string is tested, and an empty string throws.
  ''' </summary>
  Public Shared Function IsNumeric(ByVal Check_Char As String) As Boolean
    'this function returns true if the character passed is a numeric character
    Dim ascii_code As Integer

    ascii_code = (Asc(Check_Char))
    If (ascii_code >= 48) And (ascii_code <= 57) Then
      Return True
    Else
      Return False
    End If
  End Function


  ''' <summary>
  ''' Collects trailing non-digit characters and stops at the first digit from the right: "10kV"
  ''' gives "kV", "" gives "", and a string with no digits comes back whole.
  ''' </summary>
  Public Shared Function ExtractUnits(ByVal NumberPlusUnits As String) As String
    'extract all characters that are not numeric
    Dim loop_counter As Integer
    Dim return_string As String

    return_string = ""
    For loop_counter = Len(NumberPlusUnits) To 1 Step -1
      If IsNumeric(Mid$(NumberPlusUnits, loop_counter, 1)) Then Exit For
      return_string = Mid(NumberPlusUnits, loop_counter, 1) & return_string
    Next
    Return return_string
  End Function


  ''' <summary>
  ''' A length beyond the string is clipped. A negative length throws inside, and the whole string
  ''' is returned instead.
  ''' </summary>
  Public Shared Function Left(ByVal Str As String, ByVal Length As Integer) As String
    Try
      'return the leftmost characters of the string
      Return Str.Substring(0, Math.Min(Length, Str.Length))
    Catch ex As Exception
      Return Str
    End Try
  End Function

  ''' <summary>
  ''' A length of zero or less gives "". A length longer than the string throws inside, and the
  ''' whole string is returned instead.
  ''' </summary>
  Public Shared Function Right(ByVal Str As String, ByVal Length As Integer) As String
    Try
      'return the rightmost characters of the string
      If Length > 0 Then
        Return Str.Substring(Str.Length - Length, Length)
      Else
        Return ""
      End If
    Catch ex As Exception
      Return Str
    End Try
  End Function


  ''' <summary>
  ''' Bands are chosen on the absolute range with strict less-than, so exactly 10 V lands in the
  ''' 10^-7 band, not 10^-8. Units are case-sensitive, and a unit other than V, A, R or F returns 0.
  ''' </summary>
  Public Shared Function GetZBitCalc(ByVal base_unit As String, ByVal base_range As Double) As Double
    'return how many bits of the DAC to set to zero for a given range
    'assumes calibrating with 44bit DACs, and standards use 32 bit
    If base_unit = "V" Then
      'volts
      'voltage range is determined by a resistive divider that reduces the output signal level
      'before passing it to the opamp stage. These are the values when using +-11V at the buffer output
      Select Case Math.Abs(base_range)
        Case Is < 1
          Return 10 ^ -9
        Case Is < 10
          Return 10 ^ -8
        Case Is < 100
          Return 10 ^ -7
        Case Is < 500
          Return 10 ^ -6
        Case Else
          Return 10 ^ -5
      End Select
    ElseIf base_unit = "A" Then
      'amps
      'current range is set by switching a resistor in series with a 25k resistor
      'with a supply voltage of 11V:
      Select Case Math.Abs(base_range)
        Case Is < 0.001
          Return 2 * 10 ^ -12
        Case Is < 0.01
          Return 1 * 10 ^ -11
        Case Is < 0.1
          Return 1 * 10 ^ -10
        Case Is < 1
          Return 1 * 10 ^ -9
        Case Is < 10
          Return 2 * 10 ^ -8
        Case Else
          Return 2 * 10 ^ -7
      End Select
    ElseIf base_unit = "R" Then
      '2450-31030R
      '0-25Ω  
      '25-250Ω  
      '250Ω-2.5kΩ  
      '2.5kΩ-25kΩ   
      '25kΩ-250kΩ 
      '250kΩ-2.5MΩ 
      '2.5MΩ-25MΩ 
      '25MΩ-250MΩ 
      'we have 5 resistors in series. Top 2 switched in any combination, 
      'seems a reasonable guess to use the switch circuit that has them both in and then out
      'resistance used in creating current, with a supply voltage of 14 .5V
      '10;100;1k;10k;100k;1M;10M;100M;1G
      'the 1G range isn't specified, so assume for numbers over 100M, it's 1G
      Select Case Math.Abs(base_range)
        Case Is < 25
          Return 1 * 10 ^ -6
        Case Is < 250
          Return 1 * 10 ^ -5
        Case Is < 2500
          Return 0.0001
        Case Is < 25000
          Return 0.001
        Case Is < 250000
          Return 0.01
        Case Is < 2500000
          Return 0.1
        Case Is < 25000000
          Return 1
        Case Is < 250000000
          Return 10
        Case Else
          Return 100
      End Select
    ElseIf base_unit = "F" Then
      '0-25Ω  
      '25-250Ω  
      '250Ω-2.5kΩ  
      '2.5kΩ-25kΩ   
      '25kΩ-250kΩ 
      '250kΩ-2.5MΩ 
      '2.5MΩ-25MΩ 
      If Math.Abs(base_range) < 25 Then
        Return 1 * 10 ^ -6
      ElseIf Math.Abs(base_range) < 250 Then
        Return 1 * 10 ^ -5
      ElseIf Math.Abs(base_range) < 2500 Then
        Return 1 * 10 ^ -4
      ElseIf Math.Abs(base_range) < 25000 Then
        Return 1 * 10 ^ -3
      ElseIf Math.Abs(base_range) < 250000 Then
        Return 1 * 10 ^ -2
      ElseIf Math.Abs(base_range) < 2500000 Then
        Return 1 * 10 ^ -1
      Else
        Return 1
      End If
    End If
  End Function
  ''' <summary>
  ''' Multiplies the measured base value by a fixed power of ten for each range code; for example,
  ''' code 44 turns 1.5E-6 into 1.5. Codes not listed, such as 53 or 71, return 0.
  ''' </summary>
  Public Shared Function GetScaledCalFactor(ByVal MeasuredBaseValue As Decimal, ByVal SelectedRange As Integer) As Decimal
    'return measured base value, scaled to full scale for this range
    Select Case SelectedRange
      Case 41
        'DCV 64 100 mV
        Return MeasuredBaseValue * CDec(10 ^ 8)
      Case 42
        'DCV 256 100 mV
        Return MeasuredBaseValue * CDec(10 ^ 8)
      Case 43
        'DCV 65536 10 mV
        Return MeasuredBaseValue * CDec(10 ^ 7)
      Case 44
        'DCV 0.1 1 mV
        Return MeasuredBaseValue * CDec(10 ^ 6)
      Case 45
        'DCV 0.1 100 uV
        Return MeasuredBaseValue * CDec(10 ^ 5)
      Case 46
        'DCV 16 10 uV
        Return MeasuredBaseValue * CDec(10 ^ 4)
      Case 47
        'DCV 65536 1 uV
        Return MeasuredBaseValue * CDec(10 ^ 3)
      Case 48
        'DCV 0.25 100nV
        Return MeasuredBaseValue * CDec(10 ^ 2)
      Case 49
        'DCV 256 10nV
        Return MeasuredBaseValue * CDec(10 ^ 1)
      Case 50
        'DCV 65536 1nV
        Return MeasuredBaseValue * CDec(10 ^ 0)
      Case 51
        'DCV 0.475 100pV
        Return MeasuredBaseValue * CDec(10 ^ -1)
      Case 52
        'DCV 65536 10pV
        Return MeasuredBaseValue * CDec(10 ^ -2)

      ' At 10^16, a base value above about 7.9E12 overflows Decimal and throws.
      Case 61
        'DCI 131072 5nA
        Return MeasuredBaseValue * CDec(10 ^ 16)
      Case 62
        'DCI 131072 10nA
        Return MeasuredBaseValue * CDec(10 ^ 16)
      Case 63
        'DCI 131072 100nA
        Return MeasuredBaseValue * CDec(10 ^ 16)
      Case 64
        'DCI 131072 1uA
        Return MeasuredBaseValue * CDec(10 ^ 16)
      Case 65
        'DCI 65536 10uA
        Return MeasuredBaseValue * CDec(10 ^ 14)
      Case 66
        'DCI 1024 100uA
        Return MeasuredBaseValue * CDec(10 ^ 13)
      Case 67
        'DCI 16 1mA
        Return MeasuredBaseValue * CDec(10 ^ 12)
      Case 68
        'DCI 256 10mA
        Return MeasuredBaseValue * CDec(10 ^ 11)
      Case 69
        'DCI 65536 100mA
        Return MeasuredBaseValue * CDec(10 ^ 10)
      Case 70
        'DCI 2 500mA
        Return MeasuredBaseValue * CDec(10 ^ 9)

      Case 76
        Return MeasuredBaseValue * CDec(10 ^ 10)
      Case 77
        Return MeasuredBaseValue * CDec(10 ^ 9)
      Case 78
        Return MeasuredBaseValue * CDec(10 ^ 9)
      Case 79
        Return MeasuredBaseValue * CDec(10 ^ 9)
      Case 80
        Return MeasuredBaseValue * CDec(10 ^ 9)

      Case 81
        Return MeasuredBaseValue * CDec(10 ^ 8)
      Case 82
        Return MeasuredBaseValue * CDec(10 ^ 7)
      Case 83
        Return MeasuredBaseValue * CDec(10 ^ 6)
      Case 86
        Return MeasuredBaseValue * CDec(10 ^ 5)
      Case 87
        Return MeasuredBaseValue * CDec(10 ^ 7)
      Case 88
        Return MeasuredBaseValue * CDec(10 ^ 6)
      Case 89
        Return MeasuredBaseValue * CDec(10 ^ 6)
      Case 90
        Return MeasuredBaseValue * CDec(10 ^ 5)
      Case 91
        Return MeasuredBaseValue * CDec(10 ^ 5)
      Case 92
        Return MeasuredBaseValue * CDec(10 ^ 5)
      Case 93
        Return MeasuredBaseValue * CDec(10 ^ 5)
    End Select

  End Function
  ''' <summary>
  ''' Splits on "E" after upper-casing, so "1.23e3" also gives 1230. Text without an E throws on the
  ''' missing second part.
  ''' </summary>
  Public Shared Function Convert_Exponent(ByVal Value_String As String) As Decimal

    'This converts number with exponent to regular number.
    ' e.g. 1.23E3 becomes 1230

    Dim string_value As String = ""
    Dim number_value As Decimal
    Dim exponent_value As Decimal
    Dim new_exponent As Decimal
    Dim exponent_string As String = ""
    Dim split_values() As String

    string_value = Value_String
    Value_String = Value_String.ToUpper
    'format of string must be (base)e(exponent)
    split_values = Split(Value_String, "E")
    ' Both parts are parsed with the current culture's decimal separator.
    exponent_value = Convert.ToDecimal(split_values(1))
    number_value = Convert.ToDecimal(split_values(0))

    ' Only whole exponents from -5 to 9 scale the base. Zero, any other exponent and fractional
    ' ones leave it unchanged, so "2E12" returns 2.
    Select Case exponent_value
      Case -5
        new_exponent = 0.00001
      Case -4
        new_exponent = 0.0001
      Case -3
        new_exponent = 0.001
      Case -2
        new_exponent = 0.01
      Case -1
        new_exponent = 0.1
      Case 1
        new_exponent = 10
      Case 2
        new_exponent = 100
      Case 3
        new_exponent = 1000
      Case 4
        new_exponent = 10000
      Case 5
        new_exponent = 100000
      Case 6
        new_exponent = 1000000
      Case 7
        new_exponent = 10000000
      Case 8
        new_exponent = 100000000
      Case 9
        new_exponent = 1000000000
      Case Else
        new_exponent = 1
    End Select

    Return number_value * new_exponent
  End Function

  ''' <summary>
  ''' Picks the prefix that brings the magnitude into the range 1 to under 1000; for example, 0.0047
  ''' gives 4.7 with "m". Values of 1E15 or more stay at 1000 T or above, and anything below 1E-15,
  ''' zero included, uses atto.
  ''' </summary>
  Public Shared Function convert_to_scaled_number(ByVal base_value As Double) As Double
    Dim divisor As Double = 0
    Dim str_units As String = ""


    Select Case Math.Abs(base_value)
      Case Is >= 1000000000000
        divisor = 1000000000000
        str_units = "T"
      Case Is >= 1000000000
        divisor = 1000000000
        str_units = "G"
      Case Is >= 1000000
        divisor = 1000000
        str_units = "M"
      Case Is >= 1000
        divisor = 1000
        str_units = "k"
      Case Is >= 1
        divisor = 1
        str_units = ""
      Case Is >= 0.001
        divisor = 0.001
        str_units = "m"
      Case Is >= 0.000001
        divisor = 0.000001
        str_units = "u"
      Case Is >= 0.000000001
        divisor = 0.000000001
        str_units = "n"
      Case Is >= 0.000000000001
        divisor = 0.000000000001
        str_units = "p"
      Case Is >= 0.000000000000001
        divisor = 0.000000000000001
        str_units = "f"
      Case Else
        divisor = 0.000000000000000001
        str_units = "a"
    End Select
    convert_to_scaled_number = base_value / divisor
    'a quick and awful way to alter a global setting so I don't have to write code
    Settings.convert_to_scaled_number_units = str_units
  End Function
End Class
