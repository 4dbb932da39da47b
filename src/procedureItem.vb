''' <summary>
''' Describes one step of a test procedure: its nominal value, unit, tolerance, measured result, and
''' text fields for prompts, uncertainties and custom data. Display properties format these values
''' with unit prefixes. The pass, marginal or fail verdict comes from how far the result sits from
''' nominal, taken as a percentage of the tolerance. resetToNominal clears a step before a run, and
''' GetDataLine writes every field as one semicolon-separated record.
''' </summary>
Class ProcedureItem 'class for a step in a test procidure 
    Public testNumber As Integer
    Public testType As Integer
    Public testFunc As TestFuncs
    Public testIPType As Integer
    Public testTitle As String
    Public testNominal As Decimal
    Public testUnit As CalibratorLimits.unit
    Public testFrequency As Decimal
    Public testTolerance As Decimal
    ''' <summary>
    ''' Compared with Settings.over_range to tell an over-range reading from a measured value.
    ''' </summary>
    Public testResult As Decimal
    Public testPrompt As String
    Public testShowPrompt As Boolean
    Public testCalPrompt As String
    Public testCalImage As String
    Public testMeterRange As String
    Public testAccPerRead As Decimal
    Public testAccPerRange As Decimal
    Public testAccZero As String
    Public testValueDP As Integer
    Public testReadDP As Integer
    Public testCoilTurns As Integer
    Public testDualUnits As Boolean
    Public testPeakHold As Boolean
    Public testAdjust As Boolean
    Public testSamples As Integer
    Public testAutoStep As String
    Public testStability As String
    Public testFormula As String
    Public testAdjustPercent As Integer
    Public testPrintType As Integer
    Public testUncert As String
    Public testCompleted As Boolean
    Public testPreCommands As String
    Public testPostCommands As String
    Public testUncertImported As String
    Public testUncertStability As String
    Public testUncertNoise As String
    Public testUncertResolution As String
    Public testUncert1 As String
    Public testUncertTitle1 As String
    Public testUncert2 As String
    Public testUncertTitle2 As String
    Public testUncert3 As String
    Public testUncertTitle3 As String
    Public testUncert4 As String
    Public testUncertTitle4 As String
    Public testUncert5 As String
    Public testUncertTitle5 As String
    Public testUncert6 As String
    Public testUncertTitle6 As String
    Public testUncert7 As String
    Public testUncertTitle7 As String
    Public testUncert8 As String
    Public testUncertTitle8 As String
    Public testUncert9 As String
    Public testUncertTitle9 As String
    Public testUncert10 As String
    Public testUncertTitle10 As String
    Public testCustom1 As String
    Public testCustom2 As String
    Public testCustom3 As String
    Public testCustom4 As String
    Public testCustom5 As String
    Public testCustom6 As String
    Public testCustom7 As String
    Public testCustom8 As String
    Public testCustom9 As String
    Public testCustom10 As String

    ''' <summary>
    ''' GetDataLine stores these by numeric value (NONE 0, DCV 1 and so on), so moving members
    ''' changes what saved records mean.
    ''' </summary>
    Friend Enum TestFuncs
        NONE
        DCV
        DCI
        ACV
        ACI
        OHM
        CAP
        IND
        MARK
        FREQ
        F10
        F11
        F12
        TK
        TJ
        TB
        TE
        TN
        TR
        TS
        TT
        PRT
        F22
        F23
        F24
        F25
        F26
        F27
        F28
        F29
        F30
        TC
        TL
        TU
    End Enum
    ''' <summary>
    ''' The later names are aliases: METER_TEST and test_meter equal METER (2), and MEASURE_TEST and
    ''' test_measure equal MEASURE (3).
    ''' </summary>
    Friend Enum TestTypes
        NONE
        SCOPE
        METER
        MEASURE
        GENERAL
        PASSFAIL
        PRINT
        METER_TEST = METER
        test_meter = METER
        MEASURE_TEST = MEASURE
        test_measure = MEASURE
    End Enum
    Friend Enum IPTypes
        ip_deviate
        ip_kb_manual
        ip_interface
        ip_kb_deviate
    End Enum
    ''' <summary>
    ''' CUSTOM_ENTRY shares the value of ip_kb_manual, which is 1.
    ''' </summary>
    Friend Enum TestIPTypes
        CUSTOM_ENTRY = IPTypes.ip_kb_manual
    End Enum

    Public Property Test() As Integer
        Get
            Return testNumber
        End Get
        Set(ByVal value As Integer)
            testNumber = value
        End Set
    End Property
    ''' <summary>
    ''' The frequency with "Hz" is appended only when it is above zero; otherwise the text ends with
    ''' a space.
    ''' </summary>
    Public ReadOnly Property NominalFormatted() As String
        Get
            Return Formatting.FormatNumberWithPrefix(testNominal, 4) & CalibratorLimits.unitString(testUnit) & " " & If(testFrequency > 0, testFrequency & "Hz", "")
        End Get
    End Property
    Public ReadOnly Property ToleranceFormatted() As String
        Get
            Return Formatting.FormatNumberWithPrefix(testTolerance, 2) & CalibratorLimits.unitString(testUnit)
        End Get
    End Property
    Public ReadOnly Property ToleranceLowFormatted() As String
        Get
            ' The low and high variants differ only by the "-" or "+" prefix, so the tolerance
            ' band is symmetric about nominal.
            Return "-" & Formatting.FormatNumberWithPrefix(testTolerance, 2) & CalibratorLimits.unitString(testUnit)
        End Get
    End Property
    Public ReadOnly Property ToleranceHighFormatted() As String
        Get
            Return "+" & Formatting.FormatNumberWithPrefix(testTolerance, 2) & CalibratorLimits.unitString(testUnit)
        End Get
    End Property
    ''' <summary>
    ''' Steps not yet run show "Not Completed", and a completed result equal to Settings.over_range
    ''' shows "Over-range" instead of a number.
    ''' </summary>
    Public ReadOnly Property Result() As String
        Get
            If testCompleted Then
                If testResult <> Settings.over_range Then
                    Return Formatting.FormatNumberWithPrefix(testResult, 4) & CalibratorLimits.unitString(testUnit) & " " & If(testFrequency > 0, testFrequency & "Hz", "")
                Else
                    Return "Over-range"
                End If
            Else
                Return "Not Completed"
            End If
        End Get
    End Property

    Public ReadOnly Property PercentToleranceFormatted() As String
        Get
            ' Uses And, so both sides are evaluated; only completed, in-range results get a
            ' percentage, and all others show "--".
            If testCompleted And testResult <> Settings.over_range Then
                ' Beyond ±999 the text is ">999%". Otherwise Convert.ToInt32 rounds to the nearest
                ' whole number with halves going to the even one, so 50.5 shows "50%".
                If Math.Abs(Percent_Tolerance()) > 999 Then
                    Return ">999%"
                Else
                    Return Convert.ToInt32(Percent_Tolerance()).ToString() + "%"
                End If
            Else
                Return "--"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives the deviation as a percentage of nominal: nominal 10 and result 10.2 give 2. A zero
    ''' nominal returns 0 instead of dividing.
    ''' </summary>
    Function Percent_Nominal() As Decimal
        If testNominal <> 0 Then
            Percent_Nominal = ((testResult - testNominal) / testNominal) * 100
        Else
            Percent_Nominal = 0
        End If
    End Function
    ''' <summary>
    ''' Gives the deviation as a percentage of the tolerance: nominal 10, result 10.05 and tolerance
    ''' 0.1 give 50. A zero tolerance returns 0, which ResultPFM then reports as PASS.
    ''' </summary>
    Function Percent_Tolerance() As Decimal
        If testTolerance <> 0 Then
            Percent_Tolerance = ((testResult - testNominal) / testTolerance) * 100
        Else
            Percent_Tolerance = 0
        End If
    End Function
    Public ReadOnly Property ResultPFM() As String
        Get
            If testCompleted And testResult <> Settings.over_range Then
                ' At or beyond the tolerance (100 or more) is FAIL, from 90 up to 100 is MARGINAL,
                ' and below 90 is PASS. With tolerance 0.1 about nominal 10, a result of 10.095
                ' gives 95, so MARGINAL.
                If Math.Abs(Percent_Tolerance()) >= 100 Then
                    Return "FAIL"
                Else
                    If Math.Abs(Percent_Tolerance()) >= 90 Then
                        Return "MARGINAL"
                    Else
                        Return "PASS"
                    End If
                End If
            Else
                Return "--"
            End If
        End Get
    End Property
    ''' <summary>
    ''' With the result back at nominal, Percent_Tolerance is 0 until a new reading is stored.
    ''' </summary>
    Friend Sub resetToNominal()
        testCompleted = False
        testResult = testNominal
    End Sub
    ''' <summary>
    ''' Percent_Tolerance is divided by 100 because "P2" multiplies by 100 again: 50 becomes 0.5 and
    ''' shows as 50.00 with a percent sign.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _
            Formatting.FormatNumberWithPrefix(testNominal, 4) & CalibratorLimits.unitString(testUnit) & " " & _
            Formatting.FormatNumberWithPrefix(testResult, 4) & CalibratorLimits.unitString(testUnit) & " (" & (Percent_Tolerance() / 100).ToString("P2") & ") "
    End Function

    ''' <summary>
    ''' columnWidths needs at least six entries, one per column. PadLeft right-aligns each text but
    ''' never shortens it, so an over-long value pushes later columns right.
    ''' </summary>
    Public Function ToPrinterString(ByVal columnWidths() As Integer) As String
        Dim num1 As String = Me.testNumber.ToString
        Dim nom1 As String = Me.NominalFormatted
        Dim res1 As String = Me.Result
        Dim tol1 As String = Me.ToleranceFormatted
        Dim pct1 As String = Me.PercentToleranceFormatted
        Dim pfm1 As String = Me.ResultPFM
        ToPrinterString = num1.PadLeft(columnWidths(0), " "c) & nom1.PadLeft(columnWidths(1), " "c) & res1.PadLeft(columnWidths(2), " "c) & tol1.PadLeft(columnWidths(3), " "c) & pct1.PadLeft(columnWidths(4)) & pfm1.PadLeft(columnWidths(5), " "c)
    End Function

    ''' <summary>
    ''' Every field is followed by ";", so the record ends with one. Booleans are written as "1" or
    ''' empty. Numbers use the current culture's format, which Main sets to a "." decimal point.
    ''' </summary>
    Function GetDataLine() As String
        Dim datastring As String = ""
        Try
            datastring = testNumber & ";"
            datastring &= testType & ";"
            ' CType on an enum yields its number, so testFunc DCI writes "2".
            datastring &= CType(testFunc, String) & ";"
            datastring &= testIPType & ";"
            datastring &= testTitle & ";"
            datastring &= testNominal & ";"
            datastring &= CType(testUnit, String) & ";"
            datastring &= testFrequency & ";"
            datastring &= testTolerance & ";"
            datastring &= testResult & ";"
            datastring &= testPrompt & ";"
            If testShowPrompt Then datastring &= "1;" Else datastring &= ";"
            datastring &= testCalPrompt & ";"
            datastring &= testCalImage & ";"
            datastring &= testMeterRange & ";"
            datastring &= testAccPerRead & ";"
            datastring &= testAccPerRange & ";"
            datastring &= testAccZero & ";"
            datastring &= testValueDP & ";"
            datastring &= testReadDP & ";"
            datastring &= testCoilTurns & ";"
            If testDualUnits Then datastring &= "1;" Else datastring &= ";"
            If testPeakHold Then datastring &= "1;" Else datastring &= ";"
            If testAdjust Then datastring &= "1;" Else datastring &= ";"
            datastring &= testSamples & ";"
            datastring &= testAutoStep & ";"
            datastring &= testStability & ";"
            datastring &= testFormula & ";"
            datastring &= testAdjustPercent & ";"
            datastring &= testPrintType & ";"
            datastring &= testUncert & ";"
            If testCompleted Then datastring &= "1;" Else datastring &= ";"
            datastring &= testPreCommands & ";"
            datastring &= testPostCommands & ";"
            datastring &= testUncertImported & ";"
            datastring &= testUncertStability & ";"
            datastring &= testUncertNoise & ";"
            datastring &= testUncertResolution & ";"
            datastring &= testUncert1 & ";"
            datastring &= testUncertTitle1 & ";"
            datastring &= testUncert2 & ";"
            datastring &= testUncertTitle2 & ";"
            datastring &= testUncert3 & ";"
            datastring &= testUncertTitle3 & ";"
            datastring &= testUncert4 & ";"
            datastring &= testUncertTitle4 & ";"
            datastring &= testUncert5 & ";"
            datastring &= testUncertTitle5 & ";"
            datastring &= testUncert6 & ";"
            datastring &= testUncertTitle6 & ";"
            datastring &= testUncert7 & ";"
            datastring &= testUncertTitle7 & ";"
            datastring &= testUncert8 & ";"
            datastring &= testUncertTitle8 & ";"
            datastring &= testUncert9 & ";"
            datastring &= testUncertTitle9 & ";"
            datastring &= testUncert10 & ";"
            datastring &= testUncertTitle10 & ";"
            datastring &= testCustom1 & ";"
            datastring &= testCustom2 & ";"
            datastring &= testCustom3 & ";"
            datastring &= testCustom4 & ";"
            datastring &= testCustom5 & ";"
            datastring &= testCustom6 & ";"
            datastring &= testCustom7 & ";"
            datastring &= testCustom8 & ";"
            datastring &= testCustom9 & ";"
            datastring &= testCustom10 & ";"

            Return datastring
        Catch ex As Exception
            ' On any exception, the partial record is shown and "Line Error" is returned in place
            ' of the record.
            FormMessage.ShowMessage("Error exporting formatted line " & Me.testNumber.ToString & vbCr & vbCr & datastring)
            Return "Line Error"
        End Try
    End Function
End Class
