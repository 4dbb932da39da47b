''' <summary>
''' Turns a range code and a value into specification text: a percentage of the absolute value plus
''' a floor, scaled to an SI prefix, rounded, and followed by the range's unit. LoadSpecifications
''' must run first, because it fills the shared SpecificationArray from a comma-separated file.
''' CalculateSpecification then picks a row by model, range, frequency, value, wiring mode or
''' thermocouple type, and reads column 8 as the percentage and column 9 as the floor. A separate
''' XML path has LoadSpecificationsOld build band elements into specroot, and FindBand picks a band
''' by unit, value and frequency and returns its ppm and floor as a SpecResult.
''' </summary>
Friend Class Specifications

	''' <summary>
	''' Each row is one line of the specification file and each column one of its comma-separated
	''' fields, all kept as strings, with empty fields stored as "0". It starts as a 2 by 2 array of
	''' Nothing and keeps that shape until LoadSpecifications reads a file, so any
	''' CalculateSpecification case called before a successful load indexes rows that do not exist.
	''' </summary>
	Public Shared SpecificationArray(1, 1) As String
	''' <summary>
	''' Pair returned by FindBand: set carries the band's SetPPM value and floor an absolute floor,
	''' either read directly or derived from FloorPPM. Both are 0 when no band matches.
	''' </summary>
	Private Structure SpecResult
		Public [set] As Double
		Public floor As Double
		Sub New(ByVal [set] As Double, ByVal floor As Double)
			Me.[set] = [set]
			Me.floor = floor
		End Sub
	End Structure
	''' <summary>
	''' Root Specs element whose children are the Band elements that FindBand filters. Within this
	''' file only LoadSpecificationsOld assigns it, so FindBand depends on that method having run
	''' first.
	''' </summary>
	Private Shared specroot As XElement
	''' <summary>
	''' Builds a fixed band table as XML, writes it to test.xml next to the assembly's code base,
	''' then reads it back into specroot. FindBand therefore queries what was parsed from disk
	''' rather than the in-memory tree, and each call overwrites the previous test.xml.
	''' </summary>
	Private Shared Sub LoadSpecificationsOld()
		Dim xdoc As XDocument
		Dim testfile As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase) & "\test.xml"
		' Each Band holds Unit, Low and High limits, SetPPM and an absolute Floor. The first five
		' bands have no FreqLow/FreqHigh, so FindBand uses only them when frequency is 0. The last
		' five share the 0 to 0.2 value span and differ only by frequency window (10-44, 45-999,
		' 1000-19999, 20000-99999, 100000-500000), so every integer frequency from 10 to 500000
		' falls in exactly one of them. Adjacent DC bands share edges: 0.2 is both a High and the
		' next Low.
		Dim spec As XElement = New XElement("Specs", _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 0), _
								New XElement("High", 0.2), _
								New XElement("SetPPM", 15), _
								New XElement("Floor", 0.000002)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 0.2), _
								New XElement("High", 2), _
								New XElement("SetPPM", 9), _
								New XElement("Floor", 0.0000025)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 2), _
								New XElement("High", 20), _
								New XElement("SetPPM", 8), _
								New XElement("Floor", 0.000024)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 20), _
								New XElement("High", 200), _
								New XElement("SetPPM", 12), _
								New XElement("Floor", 0.00024)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 200), _
								New XElement("High", 1025), _
								New XElement("SetPPM", 12), _
								New XElement("Floor", 0.0024)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 0), _
								New XElement("High", 0.2), _
								New XElement("FreqLow", 10), _
								New XElement("FreqHigh", 44), _
								New XElement("SetPPM", 800), _
								New XElement("Floor", 0.000015)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 0), _
								New XElement("High", 0.2), _
								New XElement("FreqLow", 45), _
								New XElement("FreqHigh", 999), _
								New XElement("SetPPM", 160), _
								New XElement("Floor", 0.000015)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 0), _
								New XElement("High", 0.2), _
								New XElement("FreqLow", 1000), _
								New XElement("FreqHigh", 19999), _
								New XElement("SetPPM", 200), _
								New XElement("Floor", 0.000028)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 0), _
								New XElement("High", 0.2), _
								New XElement("FreqLow", 20000), _
								New XElement("FreqHigh", 99999), _
								New XElement("SetPPM", 1000), _
								New XElement("Floor", 0.00004)), _
						New XElement("Band", _
								New XElement("Unit", "V"), _
								New XElement("Low", 0), _
								New XElement("High", 0.2), _
								New XElement("FreqLow", 100000), _
								New XElement("FreqHigh", 500000), _
								New XElement("SetPPM", 4000), _
								New XElement("Floor", 0.0001)))

		xdoc = New XDocument(spec)
		' Using disposes the writer and closes the file before XElement.Load opens it two lines
		' later. Flush pushes buffered output to the file before that happens.
		Using xdw As Xml.XmlWriter = Xml.XmlWriter.Create(testfile)
			xdoc.WriteTo(xdw)
			xdw.Flush()
		End Using
		' The loaded element is the Specs root, so its Elements() are the Band elements that
		' FindBand queries.
		specroot = XElement.Load(testfile)
	End Sub
	''' <summary>
	''' Reads Settings.SpecificationFilePath into SpecificationArray, one row per
	''' carriage-return-separated line and one column per comma-separated field, with the first line
	''' fixing the column count. When the file is absent nothing happens and the previous array
	''' stays in place. Any exception while reading or parsing is caught and shown through
	''' FormMessage.ShowAutoCloseMessage with the translated prefix and the exception text, and is
	''' not rethrown.
	''' </summary>
	Public Shared Sub LoadSpecifications()

		' Lines are split on CR alone, and the LF of a CRLF pair is trimmed off each field later,
		' so CRLF and CR-only files give the same rows. A file with no CR at all comes back as a
		' single piece.
		Dim sep() As Char = {ControlChars.Cr}
		Dim linesep() As Char = {ControlChars.Lf}

		Try
			If System.IO.File.Exists(Settings.SpecificationFilePath) Then
				Using sr1 As IO.StreamReader = IO.File.OpenText(Settings.SpecificationFilePath)
					' Example: "a,b" CR LF "c,d" CR LF splits into "a,b", LF+"c,d" and a lone LF.
					' The Trim below removes the leading LF of the second piece, and nrows drops
					' the last piece.
					Dim lines() As String = sr1.ReadToEnd.Split(sep)
					Dim Values() As String = lines(0).Split(","c)
					' The upper row bound is one less than the piece count, so the final piece
					' (the remainder after the last CR, often empty or a lone LF) is never stored.
					' Three pieces give nrows 1, filling rows 0 and 1. An empty file gives one
					' piece and nrows -1, so the loop copies nothing.
					Dim nrows As Integer = lines.Length - 2
					' The column bound comes from the first line only. A later line with fewer
					' fields makes Values(v) throw inside the loop; the Catch reports it after the
					' array has already been re-dimensioned and partly filled. Extra fields on
					' later lines are ignored. CalculateSpecification reads column 9, so the first
					' line needs at least ten fields.
					Dim ncols As Integer = Values.Length - 1
					' ReDim without Preserve discards everything from any earlier load before the
					' new rows are copied in.
					ReDim SpecificationArray(nrows, ncols)
					For l = 0 To nrows
						Values = lines(l).Split(","c)
						For v = 0 To ncols
							' Empty fields become "0" so that Convert.ToDecimal in
							' CalculateSpecification, which cannot parse an empty string, still
							' gets a number from the percentage column.
							If Values(v) = "" Then Values(v) = "0"
							' Trim(linesep) strips the LF that follows each CR; otherwise it would
							' stay at the start of the first field of every line after the first.
							SpecificationArray(l, v) = Values(v).Trim(linesep)
						Next
					Next
					sr1.Close()
				End Using
			End If
		Catch ex As Exception
			' The error is only displayed. Callers get no exception and no status value, and carry
			' on with whatever SpecificationArray holds at that point.
			FormMessage.ShowAutoCloseMessage(File_io.translate("An Error occurred while loading specifications") & " " & ex.ToString, 5, False, False)
		End Try


	End Sub

	''' <summary>
	''' Finds the band in specroot whose Unit equals unit exactly and whose inclusive Low..High span
	''' contains value. Frequency 0 restricts the search to bands without frequency limits; any
	''' other frequency restricts it to bands whose inclusive FreqLow..FreqHigh window contains it.
	''' When several bands match, the one with the smallest SetPPM wins. Returns that band's SetPPM
	''' and floor, or (0, 0) when nothing matches.
	''' </summary>
	Private Shared Function FindBand(ByVal unit As String, ByVal value As Double, ByVal frequency As Integer) As SpecResult
		Dim bandunits As String = unit
		Dim bandval As Double = value
		Dim bandfreq As Integer = frequency
		Dim results As IEnumerable(Of XElement)
		' Frequency 0 means no frequency: a band qualifies only if it has neither FreqHigh nor
		' FreqLow. With the table built above, unit "V" and value 1 match just the 0.2-2 band.
		If bandfreq = 0 Then
			results = From band In specroot.Elements _
						Where CStr(band.Element("Unit")).Equals(bandunits) _
						AndAlso CDbl(band.Element("Low")) <= bandval _
						AndAlso CDbl(band.Element("High")) >= bandval _
						AndAlso band.Elements("FreqHigh").Count = 0 _
						AndAlso band.Elements("FreqLow").Count = 0 _
						Select band
		Else
			' A non-zero frequency requires both frequency elements. Each Count check comes before
			' its conversion, and AndAlso short-circuits, so a missing element is never converted.
			' With the table above, value 0.1 and frequency 44 match only the 10-44 band, and
			' frequency 45 only the 45-999 band.
			results = From band In specroot.Elements _
						Where CStr(band.Element("Unit")).Equals(bandunits) _
						AndAlso CDbl(band.Element("Low")) <= bandval _
						AndAlso CDbl(band.Element("High")) >= bandval _
						AndAlso band.Elements("FreqHigh").Count > 0 _
						AndAlso CInt(Fix(band.Element("FreqHigh"))) >= bandfreq _
						AndAlso band.Elements("FreqLow").Count > 0 _
						AndAlso CInt(Fix(band.Element("FreqLow"))) <= bandfreq _
						Select band
		End If

		Dim result As XElement
		Dim floor As Double
		Dim setppm As Double

		' An empty result skips straight to the (0, 0) return at the end.
		If results.Count > 0 Then
			If results.Count = 1 Then
				result = results.First
			Else
				' Overlapping bands are resolved by ascending SetPPM, and the first (tightest) is
				' taken. Example: value 0.2 with frequency 0 matches both 0-0.2 (SetPPM 15) and
				' 0.2-2 (SetPPM 9), so the 0.2-2 band is returned with floor 0.0000025.
				results = From band In results Order By CDbl(band.Element("SetPPM"))
				result = results.First
			End If

			' Both parts default to 0, so a band lacking SetPPM or any floor element still returns
			' a result with that part zero.
			setppm = 0
			floor = 0
			If result.Elements("SetPPM").Count > 0 Then
				setppm = CDbl(result.Element("SetPPM"))
			End If
			' A literal Floor takes priority; FloorPPM is only consulted when Floor is absent.
			If result.Elements("Floor").Count > 0 Then
				floor = CDbl(result.Element("Floor"))
			Else
				If result.Elements("FloorPPM").Count > 0 Then
					' FloorPPM is scaled by the band's High limit to give an absolute floor.
					' FloorPPM 10 on a band with High 20 gives 10 × 20 / 1000000 = 0.0002.
					floor = CDbl(result.Element("FloorPPM")) * CDbl(result.Element("High")) / 1000000
				End If
			End If

			Return New SpecResult(setppm, floor)
		End If

		' No matching band, whether from an unknown unit or a value outside every span, gives 0
		' set and 0 floor rather than an error.
		Return New SpecResult(0, 0)
	End Function
	''' <summary>
	''' Returns the specification for range at value as text: |value| × percentage / 100 + floor,
	''' scaled and rounded for display, followed by the SI prefix and the unit string for the range.
	''' model_number decides whether range is matched against list_range_4010 or list_range, and
	''' which row layout of SpecificationArray applies. frequency selects a row only for the
	''' multi-segment AC ranges. thermocouple_type, tcAutoCJ and tcUnits matter only for tc_C.
	''' </summary>
	Public Shared Function CalculateSpecification(ByVal range As Integer, ByVal value As Decimal, ByVal frequency As Decimal, Optional ByVal thermocouple_type As String = "K", Optional ByVal tcAutoCJ As Boolean = True, Optional ByVal tcUnits As Integer = 0) As String
		' siprefix chooses the display multiplier and sivalue the rounding digits, but only when
		' Settings.specificationDisplayMode is 1. In any other mode siprefix is replaced by a
		' CalibratorLimits lookup and sivalue is not used.
		Dim sivalue As Integer
		Dim siprefix As Integer
		' _set holds the percentage from column 8 and flr the floor from column 9. Both stay 0
		' when no case assigns them, which makes the computed figure 0.
		Dim _set As Decimal
		Dim flr As Decimal
		' Stays empty unless the display step matches a prefix code from 2 upward.
		Dim prefixText As String = ""
		' Fixed column indices into every row read below: p (8) is the percentage and f (9) the
		' floor.
		Dim p As Integer = 8
		Dim f As Integer = 9
		' For model 4010 the rows read run from 1 up to 200; for other models they run up to 208.
		' SpecificationArray must have at least that many rows, or the indexing throws. Because
		' this Select sits outside the Try below, that exception reaches the caller. Row 0, the
		' file's first line, is never read.
		If model_number = 4010 Then
			Select Case range
				' DC ranges read rows 1 to 5 in the order listed, with their own prefix codes and
				' rounding digits used only in display mode 1.
				Case list_range_4010.DC_200mV
					_set = Convert.ToDecimal(SpecificationArray(1, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(1, f))
					siprefix = 3
					sivalue = 3
				Case list_range_4010.DC_2V
					_set = Convert.ToDecimal(SpecificationArray(2, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(2, f))
					siprefix = 3
					sivalue = 3
				Case list_range_4010.DC_20V
					_set = Convert.ToDecimal(SpecificationArray(3, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(3, f))
					siprefix = 3
					sivalue = 6
				Case list_range_4010.DC_200V
					_set = Convert.ToDecimal(SpecificationArray(4, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(4, f))
					siprefix = 4
					sivalue = 4
				Case list_range_4010.DC_1000V
					_set = Convert.ToDecimal(SpecificationArray(5, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(5, f))
					siprefix = 4
					sivalue = 3
				' Single-band AC ranges read rows 6 to 10. Of the ranges in this group, only
				' AC_1000V_45Hz_1kHz also checks value.
				Case list_range_4010.AC_200mV_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(6, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(6, f))
					siprefix = 2
					sivalue = 3
				Case list_range_4010.AC_2V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(7, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(7, f))
					siprefix = 2
					sivalue = 2
				Case list_range_4010.AC_20V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(8, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(8, f))
					siprefix = 2
					sivalue = 1
				Case list_range_4010.AC_200V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(9, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(9, f))
					siprefix = 3
					sivalue = 3
				Case list_range_4010.AC_700V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(10, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(10, f))
					siprefix = 3
					sivalue = 2
				Case list_range_4010.AC_1000V_45Hz_1kHz
					' Split on value: 20 or below reads row 11 and anything higher reads row 12,
					' so 20 gives row 11 and 20.5 gives row 12. The general-model branch always
					' uses row 11 for this range.
					If value <= 20 Then
						_set = Convert.ToDecimal(SpecificationArray(11, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(11, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(12, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(12, f))
					End If
					siprefix = 4
					sivalue = 1
				' Multi-segment AC ranges pick a row from frequency. Segments are tested top to
				' bottom and each Is < bound is exclusive, so a frequency equal to a bound falls
				' into the next segment. For example, 1000 skips < 1000 and lands on row 15
				' through < 20000.
				Case list_range_4010.AC_200mV_10Hz_20kHz
					siprefix = 3
					sivalue = 2
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(13, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(13, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(14, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(14, f))
						Case Is < 20000
							_set = Convert.ToDecimal(SpecificationArray(15, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(15, f))
						Case Is < 100000
							_set = Convert.ToDecimal(SpecificationArray(16, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(16, f))
						Case Is <= 500000
							_set = Convert.ToDecimal(SpecificationArray(17, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(17, f))
						' Frequencies above the last bound, such as 600000 here, reach Case Else,
						' which assigns nothing. _set and flr then stay 0 and the returned figure
						' is 0.
						Case Else
					End Select
				' Six segments on rows 18 to 23. The top segment runs from 500000 to 1000000
				' inclusive, higher than any other AC range in this branch.
				Case list_range_4010.AC_2V_10Hz_20kHz
					siprefix = 4
					sivalue = 3
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(18, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(18, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(19, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(19, f))
						Case Is < 20000
							_set = Convert.ToDecimal(SpecificationArray(20, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(20, f))
						Case Is < 100000
							_set = Convert.ToDecimal(SpecificationArray(21, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(21, f))
						Case Is < 500000
							_set = Convert.ToDecimal(SpecificationArray(22, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(22, f))
						Case Is <= 1000000
							_set = Convert.ToDecimal(SpecificationArray(23, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(23, f))
						Case Else
					End Select
				' Four segments on rows 24 to 27, topping out at 100000 inclusive.
				Case list_range_4010.AC_20V_10Hz_20kHz
					siprefix = 4
					sivalue = 2
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(24, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(24, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(25, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(25, f))
						Case Is < 20000
							_set = Convert.ToDecimal(SpecificationArray(26, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(26, f))
						Case Is <= 100000
							_set = Convert.ToDecimal(SpecificationArray(27, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(27, f))
						Case Else
					End Select
				' Rows 28 to 32. The middle boundaries are 10000 and 40000 instead of the 20000
				' used by the lower voltage ranges.
				Case list_range_4010.AC_200V_45Hz_20kHz
					siprefix = 4
					sivalue = 2
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(28, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(28, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(29, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(29, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(30, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(30, f))
						Case Is < 40000
							_set = Convert.ToDecimal(SpecificationArray(31, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(31, f))
						Case Is <= 100000
							_set = Convert.ToDecimal(SpecificationArray(32, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(32, f))
						Case Else
					End Select
				' Rows 33 to 36, with the top segment ending at 20000 inclusive.
				Case list_range_4010.AC_700V_45Hz_10kHz
					siprefix = 4
					sivalue = 1
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(33, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(33, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(34, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(34, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(35, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(35, f))
						Case Is <= 20000
							_set = Convert.ToDecimal(SpecificationArray(36, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(36, f))
						Case Else
					End Select
				' Rows 37 to 40 with bounds 45, 1000, 10000 and 30000 inclusive. The next two
				' ranges and AC_20A_45Hz_30kHz repeat these bounds on rows 41-44, 45-48 and 49-52.
				Case list_range_4010.AC_1000V_45Hz_30kHz
					siprefix = 2
					sivalue = 1
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(37, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(37, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(38, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(38, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(39, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(39, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(40, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(40, f))
						Case Else
					End Select
				Case list_range_4010.AC_2000V_45Hz_30kHz
					siprefix = 3
					sivalue = 3
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(41, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(41, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(42, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(42, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(43, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(43, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(44, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(44, f))
						Case Else
					End Select
				Case list_range_4010.AC_5000V_45Hz_500Hz
					siprefix = 3
					sivalue = 1
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(45, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(45, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(46, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(46, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(47, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(47, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(48, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(48, f))
						Case Else
					End Select
				Case list_range_4010.AC_20A_45Hz_30kHz
					siprefix = 4
					sivalue = 2
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(49, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(49, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(50, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(50, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(51, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(51, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(52, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(52, f))
						Case Else
					End Select
				' Five segments on rows 53 to 57, with an extra boundary at 5000 between 1000 and
				' 10000.
				Case list_range_4010.AC_20A_45Hz_5kHz
					siprefix = 4
					sivalue = 1
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(53, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(53, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(54, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(54, f))
						Case Is < 5000
							_set = Convert.ToDecimal(SpecificationArray(55, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(55, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(56, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(56, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(57, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(57, f))
						Case Else
					End Select
				' Rows 58 to 62. This range has a boundary at 100, and its top segment ends at
				' 10000 inclusive.
				Case list_range_4010.AC_1A_10Hz_5kHz
					siprefix = 4
					sivalue = 1
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(58, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(58, f))
						Case Is < 100
							_set = Convert.ToDecimal(SpecificationArray(59, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(59, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(60, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(60, f))
						Case Is < 5000
							_set = Convert.ToDecimal(SpecificationArray(61, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(61, f))
						Case Is <= 10000
							_set = Convert.ToDecimal(SpecificationArray(62, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(62, f))
						Case Else
					End Select
				' Capacitance ranges read rows 63 to 70 when ohms_Mode is OhmsMode.TwoWire and
				' rows 75 to 82 for any other mode, a fixed offset of 12 between the two rows of
				' each range.
				Case list_range_4010.Cap_1nF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(63, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(63, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(75, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(75, f))
					End If

				Case list_range_4010.Cap_10nF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(64, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(64, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(76, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(76, f))
					End If

				Case list_range_4010.Cap_100nF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(65, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(65, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(77, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(77, f))
					End If


				Case list_range_4010.Cap_1uF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(66, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(66, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(78, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(78, f))
					End If


				Case list_range_4010.Cap_10uF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(67, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(67, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(79, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(79, f))
					End If

				Case list_range_4010.Cap_100uF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(68, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(68, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(80, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(80, f))
					End If

				Case list_range_4010.Cap_1000uF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(69, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(69, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(81, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(81, f))
					End If

				Case list_range_4010.Cap_10mF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(70, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(70, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(82, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(82, f))
					End If

				' The four largest capacitance ranges use one row each, 71 to 74, whatever
				' ohms_Mode is.
				Case list_range_4010.Cap_30mF
					siprefix = 4
					sivalue = 1
					_set = Convert.ToDecimal(SpecificationArray(71, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(71, f))
				Case list_range_4010.Cap_300mF
					siprefix = 4
					sivalue = 1
					_set = Convert.ToDecimal(SpecificationArray(72, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(72, f))
				Case list_range_4010.Cap_3F
					siprefix = 4
					sivalue = 1
					_set = Convert.ToDecimal(SpecificationArray(73, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(73, f))
				Case list_range_4010.Cap_30F
					siprefix = 4
					sivalue = 1
					_set = Convert.ToDecimal(SpecificationArray(74, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(74, f))

				' Frequency ranges read rows 83 to 89. Prefix code 1 has no case in the display
				' step, so in mode 1 these figures stay in base units with no prefix.
				Case list_range_4010.Freq_1Hz
					_set = Convert.ToDecimal(SpecificationArray(83, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(83, f))
					siprefix = 1
					sivalue = 1
				Case list_range_4010.Freq_10Hz
					_set = Convert.ToDecimal(SpecificationArray(84, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(84, f))
					siprefix = 1
					sivalue = 1
				Case list_range_4010.Freq_100Hz
					_set = Convert.ToDecimal(SpecificationArray(85, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(85, f))
					siprefix = 1
					sivalue = 1
				Case list_range_4010.Freq_1kHz
					_set = Convert.ToDecimal(SpecificationArray(86, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(86, f))
					siprefix = 1
					sivalue = 1
				Case list_range_4010.Freq_10kHz
					_set = Convert.ToDecimal(SpecificationArray(87, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(87, f))
					siprefix = 1
					sivalue = 1
				Case list_range_4010.Freq_100kHz
					_set = Convert.ToDecimal(SpecificationArray(88, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(88, f))
					siprefix = 1
					sivalue = 1
				Case list_range_4010.Freq_1MHz
					_set = Convert.ToDecimal(SpecificationArray(89, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(89, f))
					siprefix = 1
					sivalue = 1

				' Period ranges read rows 90 to 96. The first four use prefix code 3 (micro in
				' display mode 1) and the last three code 1 (no prefix).
				Case list_range_4010.Period_300ms_3Hz
					_set = Convert.ToDecimal(SpecificationArray(90, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(90, f))
					siprefix = 3
					sivalue = 1
				Case list_range_4010.Period_33ms_30Hz
					_set = Convert.ToDecimal(SpecificationArray(91, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(91, f))
					siprefix = 3
					sivalue = 1
				Case list_range_4010.Period_3_3ms_300Hz
					_set = Convert.ToDecimal(SpecificationArray(92, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(92, f))
					siprefix = 3
					sivalue = 1
				Case list_range_4010.Period_300_3us_3kHz
					_set = Convert.ToDecimal(SpecificationArray(93, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(93, f))
					siprefix = 3
					sivalue = 1
				Case list_range_4010.Period_33_3us_30kHz
					_set = Convert.ToDecimal(SpecificationArray(94, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(94, f))
					siprefix = 1
					sivalue = 1
				Case list_range_4010.Period_16_6us_60kHz
					_set = Convert.ToDecimal(SpecificationArray(95, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(95, f))
					siprefix = 1
					sivalue = 1
				Case list_range_4010.Period_3_3us_300kHz
					_set = Convert.ToDecimal(SpecificationArray(96, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(96, f))
					siprefix = 1
					sivalue = 1
				' VHighAmp reads row 97; VLowAmp, handled further down, reads row 98.
				Case list_range_4010.VHighAmp
					_set = Convert.ToDecimal(SpecificationArray(97, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(97, f))
					siprefix = 1
					sivalue = 1

				' AC ranges named by frequency read consecutive rows 99 to 106.
				Case list_range_4010.Hz1AC
					_set = Convert.ToDecimal(SpecificationArray(99, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(99, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.Hz10AC
					_set = Convert.ToDecimal(SpecificationArray(100, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(100, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.Hz100AC
					_set = Convert.ToDecimal(SpecificationArray(101, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(101, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.Hz1kAC
					_set = Convert.ToDecimal(SpecificationArray(102, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(102, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.Hz2_5kAC
					_set = Convert.ToDecimal(SpecificationArray(103, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(103, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.Hz10kAC
					_set = Convert.ToDecimal(SpecificationArray(104, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(104, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.Hz25kAC
					_set = Convert.ToDecimal(SpecificationArray(105, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(105, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.Hz50kAC
					_set = Convert.ToDecimal(SpecificationArray(106, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(106, f))
					siprefix = 4
					sivalue = 1


				' tc_mV, tc_V and the RTD ranges read consecutive rows 167 to 181 in the order
				' listed.
				Case list_range_4010.tc_mV
					_set = Convert.ToDecimal(SpecificationArray(167, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(167, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.tc_V
					_set = Convert.ToDecimal(SpecificationArray(168, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(168, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Pt50
					_set = Convert.ToDecimal(SpecificationArray(169, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(169, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Pt100_385
					_set = Convert.ToDecimal(SpecificationArray(170, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(170, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Pt200
					_set = Convert.ToDecimal(SpecificationArray(171, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(171, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Pt500
					_set = Convert.ToDecimal(SpecificationArray(172, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(172, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Pt1000
					_set = Convert.ToDecimal(SpecificationArray(173, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(173, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Ni120
					_set = Convert.ToDecimal(SpecificationArray(174, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(174, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Cu10
					_set = Convert.ToDecimal(SpecificationArray(175, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(175, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_mV
					_set = Convert.ToDecimal(SpecificationArray(176, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(176, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_ohms
					_set = Convert.ToDecimal(SpecificationArray(177, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(177, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_ituOhms
					_set = Convert.ToDecimal(SpecificationArray(178, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(178, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Pt100_392
					_set = Convert.ToDecimal(SpecificationArray(179, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(179, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Pt100_JIS
					_set = Convert.ToDecimal(SpecificationArray(180, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(180, f))
					siprefix = 4
					sivalue = 1
				Case list_range_4010.rtd_Cu50
					_set = Convert.ToDecimal(SpecificationArray(181, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(181, f))
					siprefix = 4
					sivalue = 1

				' Source ranges read rows 182 to 186. Source_200nA is scaled by prefix code 2 and
				' rounded to 0 digits in display mode 1; the others round to 1 digit.
				Case list_range_4010.Source_200nA
					_set = Convert.ToDecimal(SpecificationArray(182, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(182, f))
					siprefix = 2
					sivalue = 0
				Case list_range_4010.Source_2uA
					_set = Convert.ToDecimal(SpecificationArray(183, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(183, f))
					siprefix = 2
					sivalue = 1
				Case list_range_4010.Source_20uA
					_set = Convert.ToDecimal(SpecificationArray(184, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(184, f))
					siprefix = 3
					sivalue = 1
				Case list_range_4010.Source_200uA
					_set = Convert.ToDecimal(SpecificationArray(185, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(185, f))
					siprefix = 3
					sivalue = 1
				Case list_range_4010.Source_2mA
					_set = Convert.ToDecimal(SpecificationArray(186, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(186, f))
					siprefix = 3
					sivalue = 1

				' SingleMs and VLowAmp sit outside the row order of their neighbours, at rows 166
				' and 98.
				Case list_range_4010.SingleMs
					_set = Convert.ToDecimal(SpecificationArray(166, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(166, f))
					siprefix = 4
					sivalue = 0
				Case list_range_4010.VLowAmp
					_set = Convert.ToDecimal(SpecificationArray(98, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(98, f))
					siprefix = 4
					sivalue = 2
				' Thermocouple temperature: the row depends on thermocouple_type and on which of
				' that type's temperature segments value falls in, using rows 122 to 165 for this
				' model. Prefix code 0 leaves the figure unscaled in display mode 1, rounded to 2
				' digits.
				Case list_range_4010.tc_C

					siprefix = 0
					sivalue = 2
					' Type letters are compared case-sensitively. A letter not listed here, or a
					' value past the type's last segment, assigns nothing, so the percentage is 0
					' and the floor is only what the adjustments after the type checks add.
					If thermocouple_type = "K" Then
						' Example for K: value -50 is not < -100 but is < -25, so row 128 is used.
						' Value 1370 reads row 131, and 1371 falls through with no row.
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(127, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(127, f))
							Case Is < -25
								_set = Convert.ToDecimal(SpecificationArray(128, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(128, f))
							Case Is < 120
								_set = Convert.ToDecimal(SpecificationArray(129, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(129, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(130, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(130, f))
							Case Is <= 1370
								_set = Convert.ToDecimal(SpecificationArray(131, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(131, f))
						End Select
					ElseIf thermocouple_type = "J" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(122, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(122, f))
							Case Is < -30
								_set = Convert.ToDecimal(SpecificationArray(123, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(123, f))
							Case Is < 150
								_set = Convert.ToDecimal(SpecificationArray(124, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(124, f))
							Case Is < 760
								_set = Convert.ToDecimal(SpecificationArray(125, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(125, f))
							Case Is <= 1200
								_set = Convert.ToDecimal(SpecificationArray(126, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(126, f))
						End Select
					ElseIf thermocouple_type = "T" Then
						' Type T has no inclusive top case, so any value of 400 or more leaves
						' _set and flr unassigned.
						Select Case value
							Case Is < -150
								_set = Convert.ToDecimal(SpecificationArray(132, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(132, f))
							Case Is < 0
								_set = Convert.ToDecimal(SpecificationArray(133, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(133, f))
							Case Is < 120
								_set = Convert.ToDecimal(SpecificationArray(134, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(134, f))
							Case Is < 400
								_set = Convert.ToDecimal(SpecificationArray(135, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(135, f))
						End Select
					ElseIf thermocouple_type = "R" Then
						' R and S share the same segment bounds (250, 1000, and 1760 inclusive),
						' on rows 136-138 and 139-141.
						Select Case value
							Case Is < 250
								_set = Convert.ToDecimal(SpecificationArray(136, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(136, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(137, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(137, f))
							Case Is <= 1760
								_set = Convert.ToDecimal(SpecificationArray(138, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(138, f))
						End Select
					ElseIf thermocouple_type = "S" Then
						Select Case value
							Case Is < 250
								_set = Convert.ToDecimal(SpecificationArray(139, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(139, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(140, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(140, f))
							Case Is <= 1760
								_set = Convert.ToDecimal(SpecificationArray(141, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(141, f))
						End Select
					ElseIf thermocouple_type = "B" Then
						' Type B starts its segments at 800 and ends at 1820 inclusive, on rows
						' 142 to 145.
						Select Case value
							Case Is < 800
								_set = Convert.ToDecimal(SpecificationArray(142, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(142, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(143, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(143, f))
							Case Is < 1550
								_set = Convert.ToDecimal(SpecificationArray(144, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(144, f))
							Case Is <= 1820
								_set = Convert.ToDecimal(SpecificationArray(145, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(145, f))
						End Select
					ElseIf thermocouple_type = "N" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(146, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(146, f))
							Case Is < -25
								_set = Convert.ToDecimal(SpecificationArray(147, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(147, f))
							Case Is < 120
								_set = Convert.ToDecimal(SpecificationArray(148, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(148, f))
							Case Is < 410
								_set = Convert.ToDecimal(SpecificationArray(149, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(149, f))
							Case Is <= 1300
								_set = Convert.ToDecimal(SpecificationArray(150, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(150, f))
						End Select
					ElseIf thermocouple_type = "E" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(151, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(151, f))
							Case Is < -25
								_set = Convert.ToDecimal(SpecificationArray(152, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(152, f))
							Case Is < 350
								_set = Convert.ToDecimal(SpecificationArray(153, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(153, f))
							Case Is < 650
								_set = Convert.ToDecimal(SpecificationArray(154, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(154, f))
							Case Is <= 1000
								_set = Convert.ToDecimal(SpecificationArray(155, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(155, f))
						End Select
					ElseIf thermocouple_type = "L" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(156, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(156, f))
							Case Is < 800
								_set = Convert.ToDecimal(SpecificationArray(157, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(157, f))
							Case Is <= 900
								_set = Convert.ToDecimal(SpecificationArray(158, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(158, f))
						End Select
					ElseIf thermocouple_type = "U" Then
						' Type U has only two segments, split at 0, on rows 159 and 160.
						Select Case value
							Case Is < 0
								_set = Convert.ToDecimal(SpecificationArray(159, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(159, f))
							Case Is <= 600
								_set = Convert.ToDecimal(SpecificationArray(160, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(160, f))
						End Select
					ElseIf thermocouple_type = "C" Then
						' Type C has five segments on rows 161 to 165, ending at 2316 inclusive.
						Select Case value
							Case Is < 150
								_set = Convert.ToDecimal(SpecificationArray(161, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(161, f))
							Case Is < 650
								_set = Convert.ToDecimal(SpecificationArray(162, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(162, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(163, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(163, f))
							Case Is < 1800
								_set = Convert.ToDecimal(SpecificationArray(164, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(164, f))
							Case Is <= 2316
								_set = Convert.ToDecimal(SpecificationArray(165, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(165, f))
						End Select
					End If

					' When tcAutoCJ is True (the default), a fixed 0.2 is added to the floor after
					' the row lookup. Even an unmatched type or temperature therefore yields a
					' floor of 0.2.
					If tcAutoCJ Then flr = flr + 0.2D
					' tcUnits 1 multiplies the floor by 1.8, including the 0.2 just added: a row
					' floor of 0.3 becomes (0.3 + 0.2) × 1.8 = 0.9. The percentage term computed
					' at the end is not scaled.
					If tcUnits = 1 Then
						flr *= 1.8D
					End If


				' Offset_5M reads row 197 for values up to what NumConv.Convert_To_Base returns
				' for "5MR", and row 198 above it. Neither offset case sets siprefix or sivalue,
				' so both stay 0 and display mode 1 adds no prefix.
				Case list_range_4010.Offset_5M
					If value <= NumConv.Convert_To_Base("5MR") Then
						_set = Convert.ToDecimal(SpecificationArray(197, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(197, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(198, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(198, f))
					End If

				Case list_range_4010.Offset_1M
					_set = Convert.ToDecimal(SpecificationArray(200, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(200, f))

				' These offset ranges match with an empty body. They behave exactly like a range
				' no case lists: _set and flr stay 0 and the result is 0.
				Case list_range_4010.Offset_10k, list_range_4010.Offset_5M_FourWire, list_range_4010.Short_FourWire, list_range_4010.Offset_0V_200mV_20V, list_range_4010.Offset_0V_2V, list_range_4010.Offset_0V_200V, list_range_4010.Offset_0V_1000V, list_range_4010.Offset_0V_ACmA, list_range_4010.Offset_0V_DCmA, list_range_4010.Offset_0V_5A, list_range_4010.Offset_0V_VoltageBoost, list_range_4010.Offset_0V_CurrentBoost, list_range_4010.Offset_0V_5MR, list_range_4010.Offset_0Hz_300ms_3s, list_range_4010.Offset_0Hz_33ms_300ms, list_range_4010.Offset_0Hz_3_3ms_33ms, list_range_4010.Offset_0Hz_300_3us, list_range_4010.Offset_0Hz_33_3us, list_range_4010.Offset_0Hz_16_6us, list_range_4010.Offset_0Hz_3_3us, list_range_4010.Offset_0A_1mA_3V, list_range_4010.Offset_0A_5mA_15V, list_range_4010.Offset_0A_3_5A_30V, list_range_4010.Offset_0V_2uV_300mV, list_range_4010.Offset_0V_2V_300V, list_range_4010.Offset_0V_100uV_20mV, list_range_4010.Offset_0V_50mV_6V, list_range_4010.Offset_0V_200mV_200pF, list_range_4010.Offset_0V_6nF_600nF, list_range_4010.Offset_0V_600mWF, list_range_4010.Offset_0V_5F, list_range_4010.Offset_0Hz_10mHz_1Hz, list_range_4010.Offset_0Hz_10Hz_100Hz, list_range_4010.Offset_0Hz_10kHz_100kHz, list_range_4010.Offset_0Hz_100kHz_1MHz

			End Select
		Else
			' Every other model uses list_range and its own row layout. DC and single-band AC
			' ranges share rows 1 to 11 with the 4010 layout. The frequency-segmented ranges add
			' segments below 20 (or 10) and at 50000, which shifts later rows, so capacitance
			' onward sits 8 rows higher than for model 4010.
			Select Case range
				Case list_range.DC_200mV
					_set = Convert.ToDecimal(SpecificationArray(1, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(1, f))
					siprefix = 3
					sivalue = 3
				Case list_range.DC_2V
					_set = Convert.ToDecimal(SpecificationArray(2, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(2, f))
					siprefix = 3
					sivalue = 3
				Case list_range.DC_20V
					_set = Convert.ToDecimal(SpecificationArray(3, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(3, f))
					siprefix = 3
					sivalue = 6
				Case list_range.DC_200V
					_set = Convert.ToDecimal(SpecificationArray(4, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(4, f))
					siprefix = 4
					sivalue = 4
				Case list_range.DC_1000V
					_set = Convert.ToDecimal(SpecificationArray(5, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(5, f))
					siprefix = 4
					sivalue = 3
				Case list_range.AC_200mV_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(6, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(6, f))
					siprefix = 2
					sivalue = 3
				Case list_range.AC_2V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(7, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(7, f))
					siprefix = 2
					sivalue = 2
				Case list_range.AC_20V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(8, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(8, f))
					siprefix = 2
					sivalue = 1
				Case list_range.AC_200V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(9, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(9, f))
					siprefix = 3
					sivalue = 3
				Case list_range.AC_700V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(10, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(10, f))
					siprefix = 3
					sivalue = 2
				' In this layout AC_1000V_45Hz_1kHz always reads row 11; there is no value split.
				Case list_range.AC_1000V_45Hz_1kHz
					_set = Convert.ToDecimal(SpecificationArray(11, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(11, f))
					siprefix = 4
					sivalue = 1
				' Rows 12 to 17 with bounds 45, 10000, 20000, 50000, 100000 and 500000 inclusive.
				' Frequency 15000 fails < 45 and < 10000 and reads row 14.
				Case list_range.AC_200mV_10Hz_20kHz
					siprefix = 3
					sivalue = 2
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(12, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(12, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(13, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(13, f))
						Case Is < 20000
							_set = Convert.ToDecimal(SpecificationArray(14, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(14, f))
						Case Is < 50000
							_set = Convert.ToDecimal(SpecificationArray(15, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(15, f))
						Case Is < 100000
							_set = Convert.ToDecimal(SpecificationArray(16, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(16, f))
						Case Is <= 500000
							_set = Convert.ToDecimal(SpecificationArray(17, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(17, f))
						Case Else
					End Select
				' Same bounds as the previous range, on rows 18 to 23.
				Case list_range.AC_2V_10Hz_20kHz
					siprefix = 4
					sivalue = 3
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(18, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(18, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(19, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(19, f))
						Case Is < 20000
							_set = Convert.ToDecimal(SpecificationArray(20, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(20, f))
						Case Is < 50000
							_set = Convert.ToDecimal(SpecificationArray(21, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(21, f))
						Case Is < 100000
							_set = Convert.ToDecimal(SpecificationArray(22, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(22, f))
						Case Is <= 500000
							_set = Convert.ToDecimal(SpecificationArray(23, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(23, f))
						Case Else
					End Select
				' Rows 24 to 28, ending at 100000 inclusive.
				Case list_range.AC_20V_10Hz_20kHz
					siprefix = 4
					sivalue = 2
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(24, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(24, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(25, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(25, f))
						Case Is < 20000
							_set = Convert.ToDecimal(SpecificationArray(26, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(26, f))
						Case Is < 50000
							_set = Convert.ToDecimal(SpecificationArray(27, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(27, f))
						Case Is <= 100000
							_set = Convert.ToDecimal(SpecificationArray(28, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(28, f))
						Case Else
					End Select
				' Rows 29 to 33 with bounds 45, 10000, 20000, 40000 and 100000 inclusive.
				Case list_range.AC_200V_45Hz_20kHz
					siprefix = 4
					sivalue = 2
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(29, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(29, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(30, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(30, f))
						Case Is < 20000
							_set = Convert.ToDecimal(SpecificationArray(31, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(31, f))
						Case Is < 40000
							_set = Convert.ToDecimal(SpecificationArray(32, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(32, f))
						Case Is <= 100000
							_set = Convert.ToDecimal(SpecificationArray(33, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(33, f))
						Case Else
					End Select
				' Rows 34 to 37 with bounds 45, 1000, 5000 and 10000 inclusive.
				Case list_range.AC_700V_45Hz_10kHz
					siprefix = 4
					sivalue = 1
					Select Case frequency
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(34, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(34, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(35, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(35, f))
						Case Is < 5000
							_set = Convert.ToDecimal(SpecificationArray(36, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(36, f))
						Case Is <= 10000
							_set = Convert.ToDecimal(SpecificationArray(37, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(37, f))
						Case Else
					End Select
				' Six segments starting with < 20, on rows 38 to 43. The next two ranges and
				' AC_20A_45Hz_30kHz repeat this pattern on rows 44-49, 50-55 and 56-61.
				Case list_range.AC_1000V_45Hz_30kHz
					siprefix = 2
					sivalue = 1
					Select Case frequency
						Case Is < 20
							_set = Convert.ToDecimal(SpecificationArray(38, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(38, f))
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(39, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(39, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(40, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(40, f))
						Case Is < 5000
							_set = Convert.ToDecimal(SpecificationArray(41, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(41, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(42, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(42, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(43, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(43, f))
						Case Else
					End Select
				Case list_range.AC_2000V_45Hz_30kHz
					siprefix = 3
					sivalue = 3
					Select Case frequency
						Case Is < 20
							_set = Convert.ToDecimal(SpecificationArray(44, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(44, f))
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(45, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(45, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(46, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(46, f))
						Case Is < 5000
							_set = Convert.ToDecimal(SpecificationArray(47, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(47, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(48, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(48, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(49, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(49, f))
						Case Else
					End Select
				Case list_range.AC_5000V_45Hz_500Hz
					siprefix = 3
					sivalue = 1
					Select Case frequency
						Case Is < 20
							_set = Convert.ToDecimal(SpecificationArray(50, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(50, f))
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(51, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(51, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(52, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(52, f))
						Case Is < 5000
							_set = Convert.ToDecimal(SpecificationArray(53, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(53, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(54, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(54, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(55, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(55, f))
						Case Else
					End Select
				Case list_range.AC_20A_45Hz_30kHz
					siprefix = 4
					sivalue = 2
					Select Case frequency
						Case Is < 20
							_set = Convert.ToDecimal(SpecificationArray(56, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(56, f))
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(57, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(57, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(58, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(58, f))
						Case Is < 5000
							_set = Convert.ToDecimal(SpecificationArray(59, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(59, f))
						Case Is < 10000
							_set = Convert.ToDecimal(SpecificationArray(60, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(60, f))
						Case Is <= 30000
							_set = Convert.ToDecimal(SpecificationArray(61, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(61, f))
						Case Else
					End Select
				' Rows 62 to 66, with the top segment ending at 10000 inclusive.
				Case list_range.AC_20A_45Hz_5kHz
					siprefix = 4
					sivalue = 1
					Select Case frequency
						Case Is < 20
							_set = Convert.ToDecimal(SpecificationArray(62, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(62, f))
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(63, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(63, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(64, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(64, f))
						Case Is < 5000
							_set = Convert.ToDecimal(SpecificationArray(65, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(65, f))
						Case Is <= 10000
							_set = Convert.ToDecimal(SpecificationArray(66, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(66, f))
						Case Else
					End Select
				' Rows 67 to 70, with a first bound of 10 and the top segment ending at 5000
				' inclusive.
				Case list_range.AC_1A_10Hz_5kHz
					siprefix = 4
					sivalue = 1
					Select Case frequency
						Case Is < 10
							_set = Convert.ToDecimal(SpecificationArray(67, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(67, f))
						Case Is < 45
							_set = Convert.ToDecimal(SpecificationArray(68, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(68, f))
						Case Is < 1000
							_set = Convert.ToDecimal(SpecificationArray(69, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(69, f))
						Case Is <= 5000
							_set = Convert.ToDecimal(SpecificationArray(70, p))
							flr = NumConv.Convert_To_Base(SpecificationArray(70, f))
						Case Else
					End Select
				' Two-wire capacitance rows are 71 to 78 and the other-mode rows 83 to 90, again
				' 12 apart.
				Case list_range.Cap_1nF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(71, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(71, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(83, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(83, f))
					End If
				Case list_range.Cap_10nF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(72, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(72, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(84, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(84, f))
					End If
				Case list_range.Cap_100nF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(73, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(73, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(85, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(85, f))
					End If
				Case list_range.Cap_1uF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(74, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(74, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(86, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(86, f))
					End If
				Case list_range.Cap_10uF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(75, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(75, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(87, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(87, f))
					End If
				Case list_range.Cap_100uF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(76, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(76, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(88, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(88, f))
					End If
				Case list_range.Cap_1000uF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(77, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(77, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(89, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(89, f))
					End If
				Case list_range.Cap_10mF
					siprefix = 4
					sivalue = 1
					If ohms_Mode = OhmsMode.TwoWire Then
						_set = Convert.ToDecimal(SpecificationArray(78, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(78, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(90, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(90, f))
					End If

				' Rows 79 to 82, one per range, whatever ohms_Mode is.
				Case list_range.Cap_30mF
					siprefix = 4
					sivalue = 1
					_set = Convert.ToDecimal(SpecificationArray(79, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(79, f))
				Case list_range.Cap_300mF
					siprefix = 4
					sivalue = 1
					_set = Convert.ToDecimal(SpecificationArray(80, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(80, f))
				Case list_range.Cap_3F
					siprefix = 4
					sivalue = 1
					_set = Convert.ToDecimal(SpecificationArray(81, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(81, f))
				Case list_range.Cap_30F
					siprefix = 4
					sivalue = 1
					_set = Convert.ToDecimal(SpecificationArray(82, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(82, f))

				' Frequency ranges read rows 91 to 97.
				Case list_range.Freq_1Hz
					_set = Convert.ToDecimal(SpecificationArray(91, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(91, f))
					siprefix = 1
					sivalue = 1
				Case list_range.Freq_10Hz
					_set = Convert.ToDecimal(SpecificationArray(92, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(92, f))
					siprefix = 1
					sivalue = 1
				Case list_range.Freq_100Hz
					_set = Convert.ToDecimal(SpecificationArray(93, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(93, f))
					siprefix = 1
					sivalue = 1
				Case list_range.Freq_1kHz
					_set = Convert.ToDecimal(SpecificationArray(94, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(94, f))
					siprefix = 1
					sivalue = 1
				Case list_range.Freq_10kHz
					_set = Convert.ToDecimal(SpecificationArray(95, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(95, f))
					siprefix = 1
					sivalue = 1
				Case list_range.Freq_100kHz
					_set = Convert.ToDecimal(SpecificationArray(96, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(96, f))
					siprefix = 1
					sivalue = 1
				Case list_range.Freq_1MHz
					_set = Convert.ToDecimal(SpecificationArray(97, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(97, f))
					siprefix = 1
					sivalue = 1

				' Period ranges read rows 98 to 104, with the same prefix codes as the 4010
				' layout.
				Case list_range.Period_300ms_3Hz
					_set = Convert.ToDecimal(SpecificationArray(98, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(98, f))
					siprefix = 3
					sivalue = 1
				Case list_range.Period_33ms_30Hz
					_set = Convert.ToDecimal(SpecificationArray(99, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(99, f))
					siprefix = 3
					sivalue = 1
				Case list_range.Period_3_3ms_300Hz
					_set = Convert.ToDecimal(SpecificationArray(100, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(100, f))
					siprefix = 3
					sivalue = 1
				Case list_range.Period_300_3us_3kHz
					_set = Convert.ToDecimal(SpecificationArray(101, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(101, f))
					siprefix = 3
					sivalue = 1
				Case list_range.Period_33_3us_30kHz
					_set = Convert.ToDecimal(SpecificationArray(102, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(102, f))
					siprefix = 1
					sivalue = 1
				Case list_range.Period_16_6us_60kHz
					_set = Convert.ToDecimal(SpecificationArray(103, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(103, f))
					siprefix = 1
					sivalue = 1
				Case list_range.Period_3_3us_300kHz
					_set = Convert.ToDecimal(SpecificationArray(104, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(104, f))
					siprefix = 1
					sivalue = 1
				' VHighAmp reads row 105; VLowAmp is read from row 106 further down.
				Case list_range.VHighAmp
					_set = Convert.ToDecimal(SpecificationArray(105, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(105, f))
					siprefix = 1
					sivalue = 1

				' AC ranges named by frequency read rows 107 to 114.
				Case list_range.Hz1AC
					_set = Convert.ToDecimal(SpecificationArray(107, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(107, f))
					siprefix = 4
					sivalue = 1
				Case list_range.Hz10AC
					_set = Convert.ToDecimal(SpecificationArray(108, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(108, f))
					siprefix = 4
					sivalue = 1
				Case list_range.Hz100AC
					_set = Convert.ToDecimal(SpecificationArray(109, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(109, f))
					siprefix = 4
					sivalue = 1
				Case list_range.Hz1kAC
					_set = Convert.ToDecimal(SpecificationArray(110, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(110, f))
					siprefix = 4
					sivalue = 1
				Case list_range.Hz2_5kAC
					_set = Convert.ToDecimal(SpecificationArray(111, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(111, f))
					siprefix = 4
					sivalue = 1
				Case list_range.Hz10kAC
					_set = Convert.ToDecimal(SpecificationArray(112, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(112, f))
					siprefix = 4
					sivalue = 1
				Case list_range.Hz25kAC
					_set = Convert.ToDecimal(SpecificationArray(113, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(113, f))
					siprefix = 4
					sivalue = 1
				Case list_range.Hz50kAC
					_set = Convert.ToDecimal(SpecificationArray(114, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(114, f))
					siprefix = 4
					sivalue = 1

				' tc_mV, tc_V and the RTD ranges read rows 175 to 189 in the order listed.
				Case list_range.tc_mV
					_set = Convert.ToDecimal(SpecificationArray(175, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(175, f))
					siprefix = 4
					sivalue = 1
				Case list_range.tc_V
					_set = Convert.ToDecimal(SpecificationArray(176, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(176, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Pt50
					_set = Convert.ToDecimal(SpecificationArray(177, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(177, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Pt100_385
					_set = Convert.ToDecimal(SpecificationArray(178, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(178, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Pt200
					_set = Convert.ToDecimal(SpecificationArray(179, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(179, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Pt500
					_set = Convert.ToDecimal(SpecificationArray(180, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(180, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Pt1000
					_set = Convert.ToDecimal(SpecificationArray(181, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(181, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Ni120
					_set = Convert.ToDecimal(SpecificationArray(182, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(182, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Cu10
					_set = Convert.ToDecimal(SpecificationArray(183, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(183, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_mV
					_set = Convert.ToDecimal(SpecificationArray(184, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(184, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_ohms
					_set = Convert.ToDecimal(SpecificationArray(185, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(185, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_ituOhms
					_set = Convert.ToDecimal(SpecificationArray(186, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(186, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Pt100_392
					_set = Convert.ToDecimal(SpecificationArray(187, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(187, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Pt100_JIS
					_set = Convert.ToDecimal(SpecificationArray(188, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(188, f))
					siprefix = 4
					sivalue = 1
				Case list_range.rtd_Cu50
					_set = Convert.ToDecimal(SpecificationArray(189, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(189, f))
					siprefix = 4
					sivalue = 1

				' Source ranges read rows 190 to 194, with the same prefix codes and digits as the
				' 4010 layout.
				Case list_range.Source_200nA
					_set = Convert.ToDecimal(SpecificationArray(190, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(190, f))
					siprefix = 2
					sivalue = 0
				Case list_range.Source_2uA
					_set = Convert.ToDecimal(SpecificationArray(191, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(191, f))
					siprefix = 2
					sivalue = 1
				Case list_range.Source_20uA
					_set = Convert.ToDecimal(SpecificationArray(192, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(192, f))
					siprefix = 3
					sivalue = 1
				Case list_range.Source_200uA
					_set = Convert.ToDecimal(SpecificationArray(193, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(193, f))
					siprefix = 3
					sivalue = 1
				Case list_range.Source_2mA
					_set = Convert.ToDecimal(SpecificationArray(194, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(194, f))
					siprefix = 3
					sivalue = 1

				' SingleMs reads row 174.
				Case list_range.SingleMs
					_set = Convert.ToDecimal(SpecificationArray(174, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(174, f))
					siprefix = 4
					sivalue = 0
				Case list_range.VLowAmp
					_set = Convert.ToDecimal(SpecificationArray(106, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(106, f))
					siprefix = 4
					sivalue = 2
				' Thermocouple rows run from 130 to 173, each 8 higher than in the 4010 branch,
				' with the same temperature segments and the same unassigned outcome for unknown
				' types or out-of-range values.
				Case list_range.tc_C

					siprefix = 0
					sivalue = 2
					If thermocouple_type = "K" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(135, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(135, f))
							Case Is < -25
								_set = Convert.ToDecimal(SpecificationArray(136, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(136, f))
							Case Is < 120
								_set = Convert.ToDecimal(SpecificationArray(137, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(137, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(138, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(138, f))
							Case Is <= 1370
								_set = Convert.ToDecimal(SpecificationArray(139, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(139, f))
						End Select
					ElseIf thermocouple_type = "J" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(130, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(130, f))
							Case Is < -30
								_set = Convert.ToDecimal(SpecificationArray(131, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(131, f))
							Case Is < 150
								_set = Convert.ToDecimal(SpecificationArray(132, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(132, f))
							Case Is < 760
								_set = Convert.ToDecimal(SpecificationArray(133, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(133, f))
							Case Is <= 1200
								_set = Convert.ToDecimal(SpecificationArray(134, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(134, f))
						End Select
					ElseIf thermocouple_type = "T" Then
						Select Case value
							Case Is < -150
								_set = Convert.ToDecimal(SpecificationArray(140, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(140, f))
							Case Is < 0
								_set = Convert.ToDecimal(SpecificationArray(141, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(141, f))
							Case Is < 120
								_set = Convert.ToDecimal(SpecificationArray(142, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(142, f))
							Case Is < 400
								_set = Convert.ToDecimal(SpecificationArray(143, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(143, f))
						End Select
					ElseIf thermocouple_type = "R" Then
						Select Case value
							Case Is < 250
								_set = Convert.ToDecimal(SpecificationArray(144, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(144, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(145, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(145, f))
							Case Is <= 1760
								_set = Convert.ToDecimal(SpecificationArray(146, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(146, f))
						End Select
					ElseIf thermocouple_type = "S" Then
						Select Case value
							Case Is < 250
								_set = Convert.ToDecimal(SpecificationArray(147, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(147, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(148, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(148, f))
							Case Is <= 1760
								_set = Convert.ToDecimal(SpecificationArray(149, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(149, f))
						End Select
					ElseIf thermocouple_type = "B" Then
						Select Case value
							Case Is < 800
								_set = Convert.ToDecimal(SpecificationArray(150, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(150, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(151, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(151, f))
							Case Is < 1550
								_set = Convert.ToDecimal(SpecificationArray(152, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(152, f))
							Case Is <= 1820
								_set = Convert.ToDecimal(SpecificationArray(153, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(153, f))
						End Select
					ElseIf thermocouple_type = "N" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(154, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(154, f))
							Case Is < -25
								_set = Convert.ToDecimal(SpecificationArray(155, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(155, f))
							Case Is < 120
								_set = Convert.ToDecimal(SpecificationArray(156, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(156, f))
							Case Is < 410
								_set = Convert.ToDecimal(SpecificationArray(157, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(157, f))
							Case Is <= 1300
								_set = Convert.ToDecimal(SpecificationArray(158, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(158, f))
						End Select
					ElseIf thermocouple_type = "E" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(159, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(159, f))
							Case Is < -25
								_set = Convert.ToDecimal(SpecificationArray(160, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(160, f))
							Case Is < 350
								_set = Convert.ToDecimal(SpecificationArray(161, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(161, f))
							Case Is < 650
								_set = Convert.ToDecimal(SpecificationArray(162, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(162, f))
							Case Is <= 1000
								_set = Convert.ToDecimal(SpecificationArray(163, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(163, f))
						End Select
					ElseIf thermocouple_type = "L" Then
						Select Case value
							Case Is < -100
								_set = Convert.ToDecimal(SpecificationArray(164, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(164, f))
							Case Is < 800
								_set = Convert.ToDecimal(SpecificationArray(165, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(165, f))
							Case Is <= 900
								_set = Convert.ToDecimal(SpecificationArray(166, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(166, f))
						End Select
					ElseIf thermocouple_type = "U" Then
						Select Case value
							Case Is < 0
								_set = Convert.ToDecimal(SpecificationArray(167, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(167, f))
							Case Is <= 600
								_set = Convert.ToDecimal(SpecificationArray(168, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(168, f))
						End Select
					ElseIf thermocouple_type = "C" Then
						Select Case value
							Case Is < 150
								_set = Convert.ToDecimal(SpecificationArray(169, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(169, f))
							Case Is < 650
								_set = Convert.ToDecimal(SpecificationArray(170, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(170, f))
							Case Is < 1000
								_set = Convert.ToDecimal(SpecificationArray(171, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(171, f))
							Case Is < 1800
								_set = Convert.ToDecimal(SpecificationArray(172, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(172, f))
							Case Is <= 2316
								_set = Convert.ToDecimal(SpecificationArray(173, p))
								flr = NumConv.Convert_To_Base(SpecificationArray(173, f))
						End Select
					End If
					' Same order as the 4010 branch: the 0.2 is added before the 1.8 scaling, so
					' it is scaled too.
					If tcAutoCJ Then flr += 0.2D
					If tcUnits = 1 Then
						flr *= 1.8D
					End If

				' Rows 205 and 206, split at the same "5MR" value as the 4010 branch.
				Case list_range.Offset_5M
					If value <= NumConv.Convert_To_Base("5MR") Then
						_set = Convert.ToDecimal(SpecificationArray(205, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(205, f))
					Else
						_set = Convert.ToDecimal(SpecificationArray(206, p))
						flr = NumConv.Convert_To_Base(SpecificationArray(206, f))
					End If

				' Row 208. Ranges with no Case in this Select leave _set and flr at 0, giving a
				' result of 0.
				Case list_range.Offset_1M
					_set = Convert.ToDecimal(SpecificationArray(208, p))
					flr = NumConv.Convert_To_Base(SpecificationArray(208, f))
			End Select
		End If


		' The figure is a percentage of the absolute value plus the floor, computed in Decimal, so
		' the sign of value never matters. Example: value -1.5 with _set 0.002 and flr 0.00001
		' gives 1.5 × 0.00002 + 0.00001 = 0.00004.
		Dim tmp As Decimal = Math.Abs(value) * (_set / 100)
		tmp += flr
		' Only prefix scaling and rounding are guarded. Any exception here is discarded, and tmp
		' and prefixText keep whatever they held when it occurred, so the returned text may be
		' unscaled or unrounded.
		Try
			' Mode 1 uses the per-case siprefix and sivalue from the Select above. Continuing the
			' example with prefix code 3: 0.00004 × 1000000 = 40, prefix μ, then rounded to 3
			' digits.
			If Settings.specificationDisplayMode = 1 Then
				' Codes 2 to 6 map to n, μ, m, k and M. Code 0, code 1 or any other value leaves
				' tmp in base units with no prefix.
				Select Case siprefix
					Case 2
						tmp *= 1000000000
						prefixText = "n"
					Case 3
						tmp *= 1000000
						prefixText = "μ"
					Case 4
						tmp *= 1000
						prefixText = "m"
					Case 5
						tmp /= 1000
						prefixText = "k"
					Case 6
						tmp /= 1000000
						prefixText = "M"
					Case Else
						prefixText = ""
				End Select
				' Rounding happens after scaling, so sivalue counts digits of the prefixed figure.
				' Decimal Math.Round rounds halves to even, so 0.0125 at 3 digits gives 0.012.
				tmp = Math.Round(tmp, sivalue)
			Else
				' Any other display mode ignores the per-case values.
				' CalibratorLimits.prefixForDisplay(range) supplies the prefix code, which here
				' may also be 7 for G, and CalibratorLimits.dpForRange(range) supplies the
				' rounding digits.
				siprefix = CalibratorLimits.prefixForDisplay(range)
				Select Case siprefix
					Case 2
						tmp *= 1000000000
						prefixText = "n"
					Case 3
						tmp *= 1000000
						prefixText = "μ"
					Case 4
						tmp *= 1000
						prefixText = "m"
					Case 5
						tmp /= 1000
						prefixText = "k"
					Case 6
						tmp /= 1000000
						prefixText = "M"
					Case 7
						tmp /= 1000000000
						prefixText = "G"
					Case Else
						prefixText = ""
				End Select
				tmp = Math.Round(tmp, CalibratorLimits.dpForRange(range))
			End If
		Catch ex As Exception
		End Try

		' The number, prefix letter and unit string are joined with no separator, so the example
		' reads 40μ followed by whatever CalibratorLimits.unitString returns. Decimal.ToString
		' uses the current culture's decimal separator.
		Return tmp.ToString() + prefixText + CalibratorLimits.unitString(CalibratorLimits.unitForRange(range))
	End Function
End Class
