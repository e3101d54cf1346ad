Imports System.Globalization
Imports System.IO
Imports System.Math
Imports System.Text

Public Class hString

	''' <summary>
	''' Counts how many instances of a character (e.g. a semicolon) appear in a string (e.g. a CSV string).
	''' </summary>
	Public Shared Function Count(CountThis As Char, [In] As String) As Integer

		Dim Number As Integer = 0

		For Each C As Char In [In]
			If C.Equals(CountThis) Then
				Number += 1
			End If
		Next

		Return Number

	End Function

	''' <summary>
	''' Sorts a list of strings in place with String.Compare and returns it.
	''' </summary>
	Public Shared Function SortStrings(Strings As List(Of String)) As List(Of String)

		' Sorts the caller's list in place and returns the same instance, comparing with the
		' current culture.
		Strings.Sort(New Comparison(Of String)(AddressOf SortString))
		Return Strings

	End Function
	Private Shared Function SortString(ByVal First As String, ByVal Second As String) As Integer

		Return String.Compare(First, Second)

	End Function

	''' <summary>
	''' Compares two strings by their digits only, every other char is replaced with "-".
	''' </summary>
	Public Shared Function SortStringByDigits(ByVal First As String, ByVal Second As String) As Integer

		' This is still a string comparison, so the digit runs compare char by char rather than by
		' numeric value.
		Return String.Compare(OnlyDigit(First, "-"), OnlyDigit(Second, "-"), StringComparison.CurrentCulture)

	End Function

	''' <summary>
	''' Sorts strings by the contained integer: ("test2", "test10") --> -1
	''' </summary>
	Public Shared Function SortStringByInteger(ByVal First As String, ByVal Second As String) As Integer

		' All digits are concatenated, so "a1b2" compares as 12. A string with no ASCII digits
		' throws FormatException, and more digits than fit in an Integer throw OverflowException.
		Return Integer.Parse(OnlyDigit(First, ""), NumberStyles.Integer).CompareTo(Integer.Parse(OnlyDigit(Second, ""), NumberStyles.Integer))

	End Function

	''' <summary>
	''' Encodes a string as UTF-8 and returns it as Base64.
	''' </summary>
	Public Shared Function StringToBase64([String] As String) As String

		Return Convert.ToBase64String(Encoding.UTF8.GetBytes([String]))

	End Function

	''' <summary>
	''' Decodes a Base64 string to UTF-8 text.
	''' </summary>
	Public Shared Function StringFromBase64([String] As String) As String

		' Throws FormatException if the input is not valid Base64.
		Return Encoding.UTF8.GetString(Convert.FromBase64String([String]))

	End Function

	''' <summary>
	''' Replaces only the first occurance of SearchFor with ReplaceWith.
	''' </summary>
	Public Shared Function ReplaceFirst(Input As String, SearchFor As String, ReplaceWith As String) As String

		' IndexOf("") returns 0, so without this check an empty SearchFor would insert ReplaceWith
		' at the start.
		If SearchFor.Length = 0 Then
			Return Input
		Else
			' IndexOf(String) compares with the current culture, not ordinally.
			Dim Index As Integer = Input.IndexOf(SearchFor)

			If Index < 0 Then
				Return Input
			Else
				Return Input.Substring(0, Index) & ReplaceWith & Input.Substring(Index + SearchFor.Length)
			End If
		End If

	End Function

	''' <summary>
	''' Truncates a string to MaxChars, keeping its start and adding an Indicator at the end. If string is shorter or equal MaxChars, it will not be truncated.
	''' </summary>
	Public Shared Function AtMostStart(Input As String, MaxChars As Integer, Optional Indicator As String = Symbols.Ellipsis) As String

		If Input.Length <= MaxChars Then
			Return Input
		Else
			' MaxChars must be at least Indicator.Length, or Substring throws. "abcdefgh" with 5
			' gives "abcd…".
			Return Input.Substring(0, MaxChars - Indicator.Length) & Indicator
		End If

	End Function

	''' <summary>
	''' Truncates a string to MaxChars, keeping its end and adding an Indicator at the start. If string is shorter or equal MaxChars, it will not be truncated. This function is used for keeping the tail of a string readable.
	''' </summary>
	Public Shared Function AtMostEnd(Input As String, MaxChars As Integer, Optional Indicator As String = Symbols.Ellipsis) As String

		If Input.Length <= MaxChars Then
			Return Input
		Else
			' "abcdefgh" with 5 gives "…efgh": the start index is 8 - 5 + 1 = 4.
			Return Indicator & Input.Substring(Input.Length - MaxChars + Indicator.Length)
		End If

	End Function

	''' <summary>
	''' Truncates a string to MaxChars including an Indicator in the middle of the string. If string is shorter or equal MaxChars, it will not be truncated. Indicator will be replacing those chars. This function is used to retain the start and the end of a string readable. Also see AtMostStart() and AtMostEnd.
	''' </summary>
	Public Shared Function AtMostMiddle(Input As String, MaxChars As Integer, Optional Indicator As String = Symbols.Ellipsis) As String

		If Input.Length <= MaxChars Then
			Return Input
		Else
			' "abcdefghij" with 5 gives a half of (5 - 1) \ 2 = 2 and a result of "ab…ij". When
			' MaxChars minus the indicator is odd, the result is one char short of MaxChars.
			Dim HalfMaxChars As Integer = (MaxChars - Indicator.Length) \ 2

			' When there is no room for at least one char on each side, the string is cut without
			' any indicator.
			If HalfMaxChars < 1 Then
				Return Input.Substring(0, MaxChars)
			Else
				Dim SB As New StringBuilder(MaxChars)

				SB.Append(Input.Substring(0, HalfMaxChars)) : SB.Append(Indicator) : SB.Append(Input.Substring(Input.Length - HalfMaxChars))

				Return SB.ToString
			End If
		End If

	End Function

	''' <summary>
	''' Returns String.Empty if Input is Nothing, else returns the input unchanged.
	''' </summary>
	Public Shared Function EmptyNotNothing(Input As String) As String

		If Input Is Nothing Then
			Return String.Empty
		Else
			Return Input
		End If

	End Function

	Public Shared Sub RemoveEmptyLinesTB(ByRef Textbox As TextBox)

		Dim Lines As New List(Of String)

		For Each Line As String In Textbox.Lines
			' Only zero-length lines are dropped; lines holding only whitespace stay. No CRLF
			' follows the last line.
			If Line.Length > 0 Then Lines.Add(Line)
		Next

		Textbox.Clear()
		For i As Integer = 0 To Lines.Count - 1
			Textbox.AppendText(Lines(i))
			If i < Lines.Count - 1 Then Textbox.AppendText(vbCrLf)
		Next

	End Sub

	''' <summary>
	''' Splits a String into a String() using a line break (CRLF/vbNewLine) as delimiter
	''' </summary>
	Public Shared Function StringToArray(Input As String, SkipEmptyLines As Boolean) As String()

		' RemoveEmptyEntries drops only zero-length lines, not lines holding only whitespace.
		If SkipEmptyLines Then
			Return Input.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
		Else
			Return Input.Split(New String() {vbCrLf}, StringSplitOptions.None)
		End If

	End Function

	''' <summary>
	''' joins a String() into a String, every list item is on its own line.
	''' </summary>
	Public Shared Function ArrayToString(Input As String()) As String

		Dim U As New StringBuilder(1024)

		For Each L As String In Input
			' A newline follows every item, the last one included. An empty array gives "".
			U.AppendLine(L)
		Next

		Return U.ToString

	End Function

	''' <summary>
	''' joins a String() into a String, every list item is on its own line.
	''' </summary>
	Public Shared Function ArrayToLines(Input As String()) As String

		Dim U As New StringBuilder(64)

		For Each L As String In Input
			U.AppendLine(L)
		Next

		Return U.ToString

	End Function

	''' <summary>
	''' joins a String() into a String, every list item is separated with a comma and whitespace
	''' </summary>
	Public Shared Function ArrayToLine(Input As String()) As String

		Dim SB As New StringBuilder(64)

		For i As Integer = 0 To Input.Count - 1
			SB.Append(Input(i))
			If i < Input.Count - 1 Then SB.Append(", ")
		Next

		Return SB.ToString

	End Function

	''' <summary>
	''' joins a List(Of String) into a String, every list item is on its own line.
	''' </summary>
	Public Shared Function ListToLines(Input As List(Of String)) As String

		Dim U As New StringBuilder(64)

		For Each L As String In Input
			U.AppendLine(L)
		Next

		Return U.ToString

	End Function

	''' <summary>
	''' joins a List(Of String) into a String, every list item is separated with a comma and whitespace
	''' </summary>
	Public Shared Function ListToLine(Input As List(Of String)) As String

		Dim SB As New StringBuilder(64)

		For i As Integer = 0 To Input.Count - 1
			SB.Append(Input(i))
			If i < Input.Count - 1 Then SB.Append(", ")
		Next

		Return SB.ToString

	End Function

	''' <summary>
	''' joins a List(Of String) into a String(with CRLF as delimiter)
	''' </summary>
	Public Shared Function ListToString(Input As List(Of String)) As String

		Dim U As New StringBuilder(1024)

		For Each L As String In Input
			U.AppendLine(L)
		Next

		Return U.ToString

	End Function

	''' <summary>
	''' joins a List(Of String) into a String, every list item is wrapped in quotes (") and separated with a whitespace to pass multiple arguments on the command line.
	''' </summary>
	Public Shared Function ListToCMDArgs(Input As List(Of String)) As String

		Dim SB As New StringBuilder(64)

		For i As Integer = 0 To Input.Count - 1

			' The quotes keep an item that contains spaces together as one argument.
			SB.Append("""") : SB.Append(Input(i)) : SB.Append("""")

			If i < Input.Count - 1 Then SB.Append(" ")

		Next

		Return SB.ToString

	End Function

	''' <summary>
	''' joins a String() into a String, every list item is wrapped in quotes (") and separated with a whitespace to pass multiple arguments on the command line.
	''' </summary>
	Public Shared Function ArrayToCMDArgs(Input As String()) As String

		Dim SB As New StringBuilder(64)

		For i As Integer = 0 To Input.Count - 1

			SB.Append("""") : SB.Append(Input(i)) : SB.Append("""")

			If i < Input.Count - 1 Then SB.Append(" ")

		Next

		Return SB.ToString

	End Function

	''' <summary>
	''' Returns the DateTime in the accepted standard time format YYYY-MM-DD_hh:mm:ss
	''' </summary>
	Public Shared Function DateTimeToStdString(DateTime As Date) As String
		' ":" in a custom format is the culture's time separator, so the output is not fixed
		' across cultures. The colons also make this unusable in Windows file names, which the
		' FileSystem variants avoid.
		Return DateTime.ToString("yyyy-MM-dd_HH:mm:ss")
	End Function

	''' <summary>
	''' Returns the TimeSpan in the standard format Days_HH:mm:ss
	''' </summary>
	Public Shared Function TimeSpanToStdString(TimeSpan As TimeSpan) As String
		' "ddd" pads days to at least three digits: 5 days 12 hours gives "005_12:00:00". The
		' backslashes mark "_" and ":" as literals, which custom TimeSpan formats require.
		Return TimeSpan.ToString("ddd\_hh\:mm\:ss")
	End Function

	''' <summary>
	''' Returns the TimeSpan in a short format showing only seconds, or hours, minutes, seconds, or days formatted appropriatly like 3s, 00:15:00, 005_12:00:00.
	''' </summary>
	Public Shared Function TimeSpanToShortString(TimeSpan As TimeSpan) As String

		If Abs(TimeSpan.TotalSeconds) < 60 Then
			' "N0" rounds and adds group separators, so 59.6 s shows as "60s".
			Return TimeSpan.TotalSeconds.ToString("N0") & "s"
		ElseIf Abs(TimeSpan.TotalHours) < 24 Then
			Return TimeSpan.ToString("hh\:mm\:ss")
		Else
			Return TimeSpan.ToString("ddd\_hh\:mm\:ss")
		End If

	End Function

	''' <summary>
	''' Returns the number of seconds in a short format showing only seconds, or hours, minutes, seconds, or days formatted appropriatly like 3s, 00:15:00, 005_12:00:00.
	''' </summary>
	Public Shared Function SecondsToShortString(Seconds As Double) As String
		Return TimeSpanToShortString(TimeSpan.FromSeconds(Seconds))
	End Function

	''' <summary>
	''' Returns the DateTime in the accepted standard time format YYYYMMDD_HHmmss.ffff (e.g. 20210130_105532.7528), to be used with the filesystem or in log file names.
	''' </summary>
	Public Shared Function DateTimeToStdStringFileSystem(DateTime As Date) As String
		Return DateTime.ToString("yyyyMMdd_HHmmss.ffff")
	End Function


	''' <summary>
	''' Returns the DateTime in the accepted standard time format YYYYMMDD_HHmmss (e.g. 20210130_105532), to be used with the filesystem.
	''' </summary>
	Public Shared Function DateTimeToStdStringFileSystemShort(DateTime As Date) As String
		Return DateTime.ToString("yyyyMMdd_HHmmss")
	End Function

	''' <summary>
	''' Returns the DateTime in the accepted standard date format YYYYMMDD (e.g. 20210130, equals 30th of January 2021), to be used with the filesystem, e.g. as directory name.
	''' </summary>
	Public Shared Function DateToStdStringFileSystem(DateTime As Date) As String
		Return DateTime.ToString("yyyyMMdd")
	End Function
	''' <summary>
	''' Returns the DateTime in the accepted XML format YYYY-MM-DDThh:mm:ssTZD.
	''' </summary>
	Public Shared Function DateTimeToXMLString(DateTime As Date) As String
		' "O" keeps the Kind (Z for Utc, an offset for Local), and RoundtripKind restores it on
		' parse.
		Return DateTime.ToString("O", CultureInfo.InvariantCulture)
	End Function

	''' <summary>
	''' Returns a DateTime from an XML formatted string (YYYY-MM-DDThh:mm:ssTZD).
	''' </summary>
	Public Shared Function DateTimeFromXMLString([String] As String) As Date
		Return Date.Parse([String], CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
	End Function

	''' <summary>
	''' Returns only the date part of the DateTime
	''' </summary>
	Public Shared Function DateFromDateTime(Input As Date) As Date
		Return Input.Date
	End Function

	''' <summary>
	''' Replaces every char which is not a letter or digit with Substitute
	''' </summary>
	Public Shared Function OnlyLetterOrDigit(Input As String, Substitute As String) As String

		Dim U As New StringBuilder(64)

		For Each C As Char In Input
			If Char.IsLetterOrDigit(C) Then
				U.Append(C)
			Else
				U.Append(Substitute)
			End If
		Next

		Return U.ToString

	End Function

	''' <summary>
	''' Replaces every char which is not a digit with Substitute
	''' </summary>
	Public Shared Function OnlyDigit(Input As String, Substitute As String) As String

		Dim U As New StringBuilder(64)

		For Each C As Char In Input
			If Char.IsDigit(C) Then
				U.Append(C)
			Else
				U.Append(Substitute)
			End If
		Next

		Return U.ToString

	End Function

	''' <summary>
	''' Checks if the string contains only digits
	''' </summary>
	Public Shared Function IsOnlyDigits(Input As String) As Boolean
		' Empty input returns True. Char.IsDigit also accepts non-ASCII Unicode digits.
		For Each C As Char In Input
			If Char.IsDigit(C) = False Then Return False
		Next
		Return True
	End Function

	''' <summary>
	''' Trims whitespace from every string of a String() and removes the empty ones.
	''' </summary>
	Public Shared Function TrimStringArray(Input As String()) As String()

		Dim U As New List(Of String)

		For Each L As String In Input
			L = L.Trim
			If L.Length > 0 Then U.Add(L)
		Next

		Return U.ToArray

	End Function


	''' <summary>
	''' Trims whitespace from every string of a List(of String) and removes the empty ones.
	''' </summary>
	Public Shared Function TrimStringList(Input As List(Of String)) As List(Of String)

		Dim U As New List(Of String)

		For Each L As String In Input
			L = L.Trim
			If L.Length > 0 Then U.Add(L)
		Next

		Return U

	End Function

	''' <summary>
	''' Joins the input to one line. (Removes all whitespaces except spaces, including newlines)
	''' </summary>
	Public Shared Function OnlyOneLine(Input As String) As String

		Dim SB As New StringBuilder(64)

		For Each C As Char In Input

			If Char.IsWhiteSpace(C) Then

				' Every other whitespace char, tabs and newlines included, is dropped rather than
				' replaced, so "a\r\nb" gives "ab".
				If C = " " Then
					SB.Append(C)
				End If
			Else
				SB.Append(C)
			End If
		Next

		Return SB.ToString

	End Function

	''' <summary>
	''' Returns the first value in the string as a decimal
	''' </summary>
	Public Shared Function ValueDecimal(Input As String, Optional ByRef Invert As Boolean = False) As Decimal

		' Parses only the text before the first space, so "12.5 kg" yields 12.5. Neither parse
		' allows thousands separators, so a string written with the other decimal convention fails
		' the first attempt. Invert is ByRef and is left holding whichever convention succeeded,
		' so a caller can pass it into the next call and have that convention tried first.
		Dim Result As Decimal
		Dim Str As String = Input.Split(" "c)(0)

		If Invert Then
			Str = InvertDecimalSeparator(Str)
		End If

		Try
			Result = Decimal.Parse(Str, NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingSign, CultureInfo.CurrentCulture)
		Catch E As Exception
			' On a culture whose decimal separator is ",", "7.5" fails the first parse, "7,5" then
			' parses as 7.5 and Invert flips to True. If the second parse also fails, its
			' exception reaches the caller.
			Invert = Not Invert
			Str = InvertDecimalSeparator(Str)
			Result = Decimal.Parse(Str, NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingSign, CultureInfo.CurrentCulture)
		End Try

		Return Result

	End Function

	''' <summary>
	''' Inverts the decimal and thousand separator
	''' </summary>
	Public Shared Function InvertDecimalSeparator([String] As String) As String

		Dim SB As New StringBuilder(32)
		' "1,234.5" becomes "1.234,5".
		For i As Integer = 0 To [String].Length - 1
			If [String](i) = "." Then
				SB.Append(",")
			ElseIf [String](i) = "," Then
				SB.Append(".")
			Else
				SB.Append([String](i))
			End If

		Next

		Return SB.ToString

	End Function


	''' <summary>
	''' Returns a Byte() from a string containing % encoded hex (like %2F%7F). Replaces all characters not in " "c - "~"c with "_".
	''' </summary>
	Public Shared Function PercentEncodingToByte(Input As String) As Byte()

		Dim List As New Generic.List(Of Byte)

		' add 2 padding chars to avoid index checking
		Input = Input & "00"

		Dim Index As Integer = 0
		' With the "00" padding, the loop stops before the padding chars themselves, so they are
		' never emitted. Every "%" still has two chars after it to read.
		While Index <= Input.Length - 3

			' found % escape char
			If Input(Index) = Chr(37) Then

				' Throws FormatException if the two chars after "%" are not hex digits.
				List.Add(Convert.ToByte(Input.Substring(Index + 1, 2), 16))
				Index += 3

			Else

				' replace everything outside " " - "~" with "_"
				If Input(Index) >= " "c AndAlso Input(Index) <= "~"c Then
					List.Add(Convert.ToByte(Input(Index)))
				Else
					' 95 is "_", which stands in for every char outside the printable ASCII range.
					List.Add(95)
				End If

				Index += 1
			End If

		End While

		' create corresponding array
		Dim MessageBytes As Byte() = New Byte(List.Count - 1) {}

		' copy a list to a message array
		List.CopyTo(MessageBytes)

		Return MessageBytes

	End Function

	''' <summary>
	''' Returns a percent encoded hex string from a Byte().
	''' </summary>
	Public Shared Function ByteToPercentEncoding(Input As Byte()) As String

		Dim U As New StringBuilder

		For Each B As Byte In Input
			' 37 is "%", so it is always escaped; otherwise decoding would read a literal "%" as
			' the start of an escape. Byte 10 becomes "%0A".
			If B > 31 AndAlso B < 127 AndAlso Not B = 37 Then
				U.Append(Convert.ToChar(B))
			Else
				U.Append("%")
				U.Append(Hex(B).PadLeft(2, "0"c))
			End If
		Next

		Return U.ToString

	End Function


	''' <summary>
	''' Returns the Input with every char except 0-9, a-z and A-Z replaced by HexMark followed by its hex code (e.g. %20).
	''' </summary>
	Public Shared Function PercentEncode(Input As String, Optional ByVal HexMark As Char = Chr(37)) As String

		Dim U As New StringBuilder

		For Each C As Char In Input
			If C >= "0"c AndAlso C <= "9"c Then
				U.Append(C)
			ElseIf C >= "a"c AndAlso C <= "z"c Then
				U.Append(C)
			ElseIf C >= "A"c AndAlso C <= "Z"c Then
				U.Append(C)
			Else
				' Hex digits are padded to two; a char above &HFF, each half of a surrogate pair
				' too, takes "u" and four (e.g. "€" gives %u20AC), as DecodePercentEncoding reads.
				U.Append(HexMark) : U.Append(If(AscW(C) > &HFF, "u" & Hex(AscW(C)).PadLeft(4, "0"c), Hex(AscW(C)).PadLeft(2, "0"c)))
			End If
		Next

		Return U.ToString

	End Function

	''' <summary>
	''' Returns the Input with all the % encoded hex (like %2F%7F) decoded to chars
	''' </summary>
	Public Shared Function DecodePercentEncoding(Input As String, Optional ByVal HexMark As Char = Chr(37)) As String

		Dim SB As New StringBuilder(Input.Length)

		Dim Index As Integer = 0
		' A mark with fewer than two chars after it is copied literally, so "a%4" stays "a%4".
		While Index <= Input.Length - 1

			' found % escape char
			If Input(Index) = HexMark AndAlso Index < Input.Length - 5 AndAlso Input(Index + 1) = "u"c Then

				' "u" and four hex digits give one char, as PercentEncode writes those above &HFF.
				SB.Append(ChrW(Convert.ToInt32(Input.Substring(Index + 2, 4), 16))) : Index += 6

			ElseIf Input(Index) = HexMark AndAlso Index < Input.Length - 2 Then

				' Each hex pair becomes one char in the range U+0000 to U+00FF. No UTF-8 decoding
				' is done, so "%C3%A9" yields two chars.
				If Index < Input.Length - 2 Then SB.Append(ChrW(Convert.ToByte(Input.Substring(Index + 1, 2), 16)))

				Index += 3

			Else

				SB.Append(Input(Index)) : Index += 1

			End If

		End While

		Return SB.ToString

	End Function

	''' <summary>
	''' Decodes all XML Entity references (&amp;quot; -> ")
	''' </summary>
	Public Shared Function DecodeXMLEntityReferences(Input As String) As String

		Dim SB As New StringBuilder(Input)

		SB.Replace("&lt;", "<")
		SB.Replace("&gt;", ">")
		SB.Replace("&quot;", CStr(Chr(34)))
		SB.Replace("&apos;", CStr(Chr(39)))
		' Last, so that "&amp;lt;" gives "&lt;" and is not decoded twice.
		SB.Replace("&amp;", "&")

		Return SB.ToString

	End Function

	''' <summary>
	''' Formats a Byte() to a Hex String with 2 hex digits per byte and an optional Separator
	''' </summary>
	Public Shared Function BytesToHexString(Bytes As Byte(), Separator As String) As String

		Dim SB As New StringBuilder(Bytes.Length * (2 + Separator.Length))

		For i As Integer = 0 To Bytes.Length - 1

			SB.Append(Hex(Bytes(i)).PadLeft(2, "0"c))
			If i < Bytes.Length - 1 Then SB.Append(Separator)

		Next

		Return SB.ToString

	End Function

	''' <summary>
	''' Parses a hex string (e.g. AF01) into a Byte(), skipping all chars which are not hex digits
	''' </summary>
	Public Shared Function HexStringToBytes([String] As String) As Byte()

		Dim SB As New StringBuilder([String].Length)

		' appending allowed chars and skipping not allowed chars
		For Each Ch As Char In [String]
			If IsHexChar(Ch) Then SB.Append(Ch)
		Next

		[String] = SB.ToString

		Dim Bytes As New List(Of Byte)

		Dim Index As Integer

		' Non-hex chars are filtered out before pairing, so "AF-01" gives {&HAF, &H01}. With an
		' odd digit count the last digit is dropped: "ABC" gives {&HAB}.
		For Index = 0 To [String].Length - 2 Step 2

			Bytes.Add(Convert.ToByte([String].Substring(Index, 2), 16))

		Next

		Return Bytes.ToArray

	End Function

	Public Shared Function IsHexChar(Input As Char) As Boolean

		If (Input >= "0" AndAlso Input <= "9") OrElse (Input >= "A" AndAlso Input <= "F") OrElse (Input >= "a" AndAlso Input <= "f") Then
			Return True
		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Parses intervals separated by ";" (e.g. "1-5; 7.5-9") into a list of IntervalClass. If InputFormatted is not Nothing, it is set to the parsed intervals as text.
	''' </summary>
	Public Shared Function GetIntervals(Input As String, Optional ByRef InputFormatted As String = Nothing) As List(Of IntervalClass)

		Dim List As New List(Of IntervalClass)
		' Shared by every interval in the loop, so once ValueDecimal has settled on a separator
		' convention, every later bound is tried with that convention first.
		Dim Invert As Boolean = False

		For Each StringElm As String In Input.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

			Static Splitter As Char() = {"-"c}
			' Because empty entries are removed, any element that does not split into exactly two
			' non-empty parts goes to the "Range error" branch.
			Dim Bounds As String() = StringElm.Split(Splitter, StringSplitOptions.RemoveEmptyEntries)

			If Bounds.Length = 2 Then
				Try
					Dim Interval As New IntervalClass
					Interval.Start = ValueDecimal(Bounds(0).Trim, Invert)
					Interval.End = ValueDecimal(Bounds(1).Trim, Invert)
					List.Add(Interval)
				Catch ex As Exception
					' Any failure while parsing a bound, including a FormatException from
					' ValueDecimal, is rethrown as an ArgumentException with the original
					' exception dropped.
					Throw New ArgumentException("Numeric error " & StringElm)
				End Try
			Else
				Throw New ArgumentException("Range error " & StringElm)
			End If
		Next

		' write the parsed intervals back as text
		If InputFormatted IsNot Nothing Then
			' Only filled when the caller passes a non-Nothing value, e.g. String.Empty. "1-5;
			' 7.5-9" comes back as "1-5; 7.5-9;": Trim removes only the final space, and each
			' number is written with the current culture.
			InputFormatted = String.Empty
			For Each IC As IntervalClass In List
				InputFormatted &= IC.Start.ToString & "-" & IC.End.ToString & "; "
			Next
			InputFormatted = InputFormatted.Trim
		End If

		Return List

	End Function

	Public Class IntervalClass
		Public Start As Decimal = 0D
		Public [End] As Decimal = 0D
		Public Function Includes(Input As Decimal) As Boolean
			' Both bounds are exclusive, so for 1-5 neither 1 nor 5 is included. If Start is not
			' below End, nothing is included.
			Return Start < Input AndAlso Input < [End]
		End Function
	End Class

	''' <summary>
	''' Translates lone CR and lone LF to Windows newlines (CRLF), e.g. for TextBoxes.
	''' </summary>
	Public Shared Function ToNewline(Input As String) As String

		' Capacity is doubled for the worst case, in which every char is a lone CR or LF. Empty
		' input skips the loop and returns "".
		Dim U As New StringBuilder(Input.Length * 2)
		Dim L As Integer = Input.Length - 1

		For i As Integer = 0 To L
			' The last char is handled on its own so that Input(i + 1) is never read past the end.
			' An existing CRLF is kept as is, while "a\rb\nc" becomes "a\r\nb\r\nc".
			If i = L Then
				If Input(i) = vbCr OrElse (Input(i) = vbLf AndAlso Not (i > 0 AndAlso Input(i - 1) = vbCr)) Then
					U.Append(vbCrLf)
				Else
					U.Append(Input(i))
				End If
			ElseIf (Input(i) = vbCr AndAlso Not Input(i + 1) = vbLf) OrElse (Input(i) = vbLf AndAlso Not (i > 0 AndAlso Input(i - 1) = vbCr)) Then
				U.Append(vbCrLf)
			Else
				U.Append(Input(i))
			End If
		Next

		Return U.ToString

	End Function

	''' <summary>
	''' Checks if Match is Like any of the Patterns, returns after the first positive match. Optionally lowercases Match and the Patterns (in place) first.
	''' </summary>
	Public Shared Function MatchWithPatternsInList(Match As String, MatchToLower As Boolean, Patterns As List(Of String), PatternsToLower As Boolean) As Boolean

		If MatchToLower Then Match = Match.ToLower(CultureInfo.CurrentUICulture)

		' Lowercases the caller's list in place, so the change outlives this call.
		If PatternsToLower Then StringsToLower(Patterns)

		For Each Pattern As String In Patterns
			' Uses the VB Like operator, so "*", "?", "#" and "[...]" in a pattern are wildcards,
			' not literal text.
			If Match Like Pattern Then Return True
		Next

		Return False

	End Function

	''' <summary>
	''' Lowercases a list of strings in place
	''' </summary>
	Public Shared Sub StringsToLower(ByRef List As List(Of String))

		For i As Integer = 0 To List.Count - 1
			List(i) = List(i).ToLower(CultureInfo.CurrentUICulture)
		Next

	End Sub

	''' <summary>
	''' Checks if a String, SearchFor can be found in any String in a String() SearchIn.
	''' </summary>
	Public Shared Function IsPartOf(SearchFor As String, SearchIn As String(), IgnoreCase As Boolean) As Boolean

		For Each Test As String In SearchIn
			If IgnoreCase Then
				' With IgnoreCase the match is culture-aware (invariant culture), while Contains
				' matches ordinally. An empty SearchFor is found in every string.
				If Not Test.IndexOf(SearchFor, StringComparison.InvariantCultureIgnoreCase) < 0 Then Return True
			Else
				If Test.Contains(SearchFor) Then Return True
			End If
		Next

		Return False

	End Function

	''' <summary>
	''' Checks if a String, SearchFor can be found in any String in a List(Of String) SearchIn.
	''' </summary>
	Public Shared Function IsPartOf(SearchFor As String, SearchIn As List(Of String), IgnoreCase As Boolean) As Boolean

		For Each Test As String In SearchIn
			If IgnoreCase Then
				If Not Test.IndexOf(SearchFor, StringComparison.InvariantCultureIgnoreCase) < 0 Then Return True
			Else
				If Test.Contains(SearchFor) Then Return True
			End If
		Next

		Return False

	End Function

	''' <summary>
	''' Checks if a String, SearchFor is contained in a SearchIn
	''' </summary>
	Public Shared Function IsPartOf(SearchFor As String, SearchIn As String, IgnoreCase As Boolean) As Boolean

		If IgnoreCase Then
			If Not SearchIn.IndexOf(SearchFor, StringComparison.InvariantCultureIgnoreCase) < 0 Then Return True
		Else
			If SearchIn.Contains(SearchFor) Then Return True
		End If

		Return False

	End Function

	''' <summary>
	''' Checks if any String in a String() SearchFor is contained in a SearchIn.
	''' </summary>
	Public Shared Function IsPartOf(SearchFor As String(), SearchIn As String, IgnoreCase As Boolean) As Boolean

		For Each Test As String In SearchFor
			If IgnoreCase Then
				If Not SearchIn.IndexOf(Test, StringComparison.InvariantCultureIgnoreCase) < 0 Then Return True
			Else
				If SearchIn.Contains(Test) Then Return True
			End If
		Next

		Return False

	End Function

	''' <summary>
	''' Checks if any String in a List(Of String) SearchFor is contained in a SearchIn.
	''' </summary>
	Public Shared Function IsPartOf(SearchFor As List(Of String), SearchIn As String, IgnoreCase As Boolean) As Boolean

		For Each Test As String In SearchFor
			If IgnoreCase Then
				If Not SearchIn.IndexOf(Test, StringComparison.InvariantCultureIgnoreCase) < 0 Then Return True
			Else
				If SearchIn.Contains(Test) Then Return True
			End If
		Next

		Return False

	End Function

	''' <summary>
	''' Checks if a String, SearchFor equals any String in a List(Of String) List.
	''' </summary>
	Public Shared Function IsInList(SearchFor As String, List As List(Of String), IgnoreCase As Boolean) As Boolean

		For Each Test As String In List
			' String.Compare with a Boolean uses the current culture.
			If String.Compare(SearchFor, Test, IgnoreCase) = 0 Then Return True
		Next

		Return False

	End Function

	''' <summary>
	''' Checks if a String, SearchFor equals any String in a String() List.
	''' </summary>
	Public Shared Function IsInList(SearchFor As String, List As String(), IgnoreCase As Boolean) As Boolean

		For Each Test As String In List
			If String.Compare(SearchFor, Test, IgnoreCase) = 0 Then Return True
		Next

		Return False

	End Function

	''' <summary>
	''' Compares char by char at the same positions and returns the number of equal chars divided by the length of the longer string.
	''' </summary>
	Public Shared Function RatioSharedChars(A As String, B As String) As Decimal

		Dim LongestLength, ShortestLength As Integer

		If A.Length > B.Length Then
			LongestLength = A.Length : ShortestLength = B.Length
		Else
			LongestLength = B.Length : ShortestLength = A.Length
		End If

		Dim CommonChars As Integer

		For X As Integer = 0 To ShortestLength - 1
			If A(X) = B(X) Then CommonChars += 1
		Next

		' Two empty strings are alike. "abc" and "abd" give 2 / 3.
		If LongestLength = 0 Then Return 1D
		Return CDec(CommonChars) / LongestLength

	End Function

	''' <summary>
	''' Cleans a String for a Zebra Printer (ZPL). Only specific chars will be left unchanged: "a-z" "A-Z" "0-9" "." "-" ":" " " "\r" "\n". "æ" "ø" "å" (and capitals) will be translated to "ae" "oe" "aa". All other chars will be removed.
	''' </summary>
	Public Shared Sub ZPLClean(ByRef StringToClear As String)

		' The capacity is doubled because æ, ø and å expand to two chars. Tabs and every other
		' char not listed are dropped.
		Dim SB As New StringBuilder(StringToClear.Length * 2)

		For Each C As Char In StringToClear
			If C >= "a" And C <= "z" Then 'a-z
				SB.Append(C)
			ElseIf C >= "A" And C <= "Z" Then 'A-Z
				SB.Append(C)
			ElseIf C >= "0" And C <= "9" Then '0-9
				SB.Append(C)
			ElseIf C = "." Or C = "-" Or C = ":" Or C = " " Or C = vbCr Or C = vbLf Then
				SB.Append(C)
			ElseIf C = "æ" Then
				SB.Append("ae")
			ElseIf C = "Æ" Then
				SB.Append("AE")
			ElseIf C = "ø" Then
				SB.Append("oe")
			ElseIf C = "Ø" Then
				SB.Append("OE")
			ElseIf C = "å" Then
				SB.Append("aa")
			ElseIf C = "Å" Then
				SB.Append("AA")
			End If
		Next

		StringToClear = SB.ToString

	End Sub

	''' <summary>
	''' Generates a random string of printable ASCII chars (33-126)
	''' </summary>
	Public Shared Function RandomASCII(Length As Integer) As String

		' Random is not thread-safe. The lock lets concurrent callers share the single Static
		' instance.
		Static Locker As New Object

		SyncLock Locker

			Static Random As New Random()

			Dim SB As New StringBuilder(Length)

			For i As Integer = 1 To Length
				' The upper bound of Next is exclusive, so chars range from 33 to 126. A negative
				' Length throws from the StringBuilder constructor, and 0 gives "".
				SB.Append(ChrW(Random.Next(33, 127)))
			Next

			Return SB.ToString()

		End SyncLock

	End Function

	''' <summary>
	''' Returns a new globally unique identifier (GUID) as 32 uppercase hex digits without dashes.
	''' </summary>
	Public Shared Function NewCleanGUID() As String

		' "N" gives 32 lowercase hex digits without dashes, which are then uppercased.
		Return Guid.NewGuid.ToString("N").ToUpperInvariant

	End Function

	''' <summary>
	''' Returns the first letter of every run of letters in the Input, joined together. Chars which are not IsLetter() (e.g. '!', '2', '_') separate the words.
	''' </summary>
	Public Shared Function GetInitials(Input As String) As String

		Dim SB As New StringBuilder(16)
		Dim LastIsLetter As Boolean = False

		For Each Ch As Char In Input.ToString

			' "hello_world 2go" gives "hwg".
			If Char.IsLetter(Ch) Then
				If LastIsLetter = False Then
					SB.Append(Ch)
					LastIsLetter = True
				End If
			Else
				LastIsLetter = False
			End If

		Next

		Return SB.ToString

	End Function
	''' <summary>
	''' Does .Trim first, then splits the Input on spaces, uppercases the first char of every word and joins the words.
	''' </summary>
	Public Shared Function GetCamelCase(Input As String) As String

		Input = Input.Trim

		If Input.Length = 0 Then

			Return String.Empty

		Else

			Dim U As New StringBuilder(16)

			For Each W As String In Input.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)

				' W(0) is a Char widened to String for ToUpper, which uses the current culture.
				' Only spaces split words, so "hello  world" gives "HelloWorld", while tabs stay
				' inside words.
				U.Append(ToUpper(W(0)))

				If W.Length > 1 Then U.Append(W.Substring(1))

			Next

			Return U.ToString

		End If

	End Function

	Public Shared Function ToUpper(Input As String) As String

		Return Input.ToUpper

	End Function

	''' <summary>
	''' Opens a new UTF-8 StreamWriter on Stream, with a BOM if BOM is True
	''' </summary>
	Public Shared Function GetUTFStreamWriter(ByRef Stream As Stream, BOM As Boolean) As StreamWriter

		' Encoding.UTF8 writes a BOM, while the StreamWriter default encoding is UTF-8 without
		' one. Disposing the writer also closes Stream.
		If BOM Then
			Return New StreamWriter(Stream, Encoding.UTF8)
		Else
			Return New StreamWriter(Stream)
		End If

	End Function


	''' <summary>
	''' Takes an Enum type and returns a String listing Numbers and corresponding Names, one per line: 1 - Name1, 2 - Name2...
	''' </summary>
	Public Shared Function HumanReadableEnum(ByVal EnumType As Type) As String

		Dim U As New StringBuilder(256)

		For i As Integer = 0 To [Enum].GetValues(EnumType).Length - 1

			' EnumType must be an Enum type, or GetValues throws ArgumentException.
			Dim V As Decimal = [Enum].GetValues(EnumType)(i)
			U.Append(V.ToString) : U.Append(" - ") : U.AppendLine([Enum].GetName(EnumType, [Enum].GetValues(EnumType)(i)))

		Next

		Return U.ToString

	End Function

	''' <summary>
	''' Sorts the lines of a TSV (tab seperated values) by the given Column and returns them. Column starts from 0.
	''' </summary>
	Public Shared Function SortTSV(TSV As String, Column As Integer, StringComparison As StringComparison, SkipEmptyLines As Boolean) As String

		' Lines are split only on CRLF, so text that uses lone LF stays one line. ToNewline can be
		' applied first.
		Dim Result() As String = StringToArray(TSV, SkipEmptyLines)

		If Result.Count > 1 Then

			Dim Sorted As Boolean

			' Bubble sort: passes repeat until a pass makes no swap. It only swaps when the
			' comparison is above 0, so equal keys keep their order.
			Do
				Sorted = True

				For i As Integer = 0 To Result.Count - 2

					Dim x1 As String = Result(i)
					Dim x2 As String = Result(i + 1)

					' Both lines are split again on every comparison. A line with fewer than
					' Column + 1 tab-separated fields, including an empty line kept with
					' SkipEmptyLines False when Column > 0, throws IndexOutOfRangeException.
					If String.Compare(x1.Split(New String() {vbTab}, StringSplitOptions.None)(Column), x2.Split(New String() {vbTab}, StringSplitOptions.None)(Column), StringComparison) > 0 Then
						'swap
						Result(i) = x2
						Result(i + 1) = x1
						'remember we had to swap
						Sorted = False
					End If

				Next

			Loop Until Sorted

		End If

		' ArrayToString puts a newline after every line, including the last.
		Return ArrayToString(Result)

	End Function

	''' <summary>
	''' Returns the input string without the specified string IF it ends with this. Removing an empty string will do nothing.
	''' </summary>
	Public Shared Function RemoveEnd(Input As String, Remove As String, Optional Comparison As StringComparison = StringComparison.Ordinal) As String

		' An empty Remove matches every string, and the Substring then returns it unchanged.
		If Input.EndsWith(Remove, Comparison) = False Then Return Input

		Return Input.Substring(0, Input.Length - Remove.Length)

	End Function

	''' <summary>
	''' Returns the input string without the specified string IF it starts with this. Removing an empty string will do nothing.
	''' </summary>
	Public Shared Function RemoveStart(Input As String, Remove As String, Optional Comparison As StringComparison = StringComparison.Ordinal) As String

		If Input.StartsWith(Remove, Comparison) = False Then Return Input

		Return Input.Substring(Remove.Length, Input.Length - Remove.Length)

	End Function

	''' <summary>
	''' Adds a " " after every char of Input which is in After, unless a whitespace follows
	''' </summary>
	Public Shared Function AddSpaceAfter(Input As String, After As String()) As String

		Dim SB As New StringBuilder(Input.Length * 2)

		For i As Integer = 0 To Input.Length - 1
			SB.Append(Input(i))
			' The char is passed to IsInList as a one-char string, so each entry in After is
			' matched against a single char.
			If IsInList(Input(i), After, False) AndAlso Not Char.IsWhiteSpace(GetCharsAt(Input, i + 1, i + 1)) Then SB.Append(" ")
		Next

		Return SB.ToString

	End Function

	Public Shared Function AddSpaceBefore(Input As String, Before As String()) As String

		Dim SB As New StringBuilder(Input.Length * 2)

		For i As Integer = 0 To Input.Length - 1
			If IsInList(Input(i), Before, False) AndAlso Not Char.IsWhiteSpace(GetCharsAt(Input, i - 1, i - 1)) Then SB.Append(" ")
			SB.Append(Input(i))
		Next

		Return SB.ToString

	End Function

	''' <summary>
	''' Returns the chars of Input from Start to End (both included). Start below 0 is set to 0, End beyond the string is set to the last char, if End is before Start returns String.Empty
	''' </summary>
	Public Shared Function GetCharsAt(Input As String, Start As Integer, [End] As Integer) As String

		' A Start beyond the end makes End less than Start, which returns String.Empty.
		If Input.Length = 0 Then Return Input

		If Start < 0 Then Start = 0

		If [End] > Input.Length - 1 Then [End] = Input.Length - 1

		If [End] < Start Then Return String.Empty

		Return Input.Substring(Start, [End] - Start + 1)

	End Function


	''' <summary>
	''' Returns the length of the longest line
	''' </summary>
	Public Shared Function LongestLineLength(Input As String) As Integer

		Dim Longest As Integer = 0
		For Each Line As String In Input.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
			If Line.Length > Longest Then Longest = Line.Length
		Next
		Return Longest

	End Function

	''' <summary>
	''' Checks if two strings differs more than X characters
	''' </summary>
	Public Shared Function IsMoreCharsThanXDifferent(First As String, Second As String, X As Integer) As Boolean

		' A length difference greater than X is enough on its own. Otherwise only the positions
		' within the shorter string are compared, so "abc" and "abxy" with X = 1 return False.
		If Abs(First.Length - Second.Length) > X Then Return True

		Dim Diff As Integer = 0
		Dim ShortestLength As Integer = First.Length : If Second.Length < ShortestLength Then ShortestLength = Second.Length

		For i As Integer = 0 To ShortestLength - 1
			If Not First(i) = Second(i) Then
				Diff += 1
				If Diff > X Then Return True
			End If
		Next

		Return False

	End Function

	''' <summary>
	''' Splits Input on SplitOn, everything between two Enclose chars is kept as one item. Empty items are skipped. The rest of Input is added as final item.
	''' </summary>
	Public Shared Function SplitConditional(Input As String, SplitOn As Char, Enclose As Char) As List(Of String)

		' 'a,"b,c",d' with "," and '"' gives "a", "b,c", "d". A closing Enclose always adds an
		' item, so an enclosed pair with nothing inside adds "". Text directly before an opening
		' Enclose is merged into the enclosed item.
		Dim List As New List(Of String)
		Dim Ignore As Boolean = False
		Dim SB As New StringBuilder(Input.Length)

		For i As Integer = 0 To Input.Length - 1

			If Ignore Then

				If Input(i) = Enclose Then
					Ignore = False
					List.Add(SB.ToString)
					SB.Clear()
				Else
					SB.Append(Input(i))
					' make sure last is added to list even if last is inside Enclose chars
					If i = Input.Length - 1 Then List.Add(SB.ToString)
				End If

			ElseIf Input(i) = Enclose Then

				Ignore = True

			ElseIf Input(i) = SplitOn Then
				' only add to list if SB has length so we never add empty entrys on the list
				If SB.Length Then
					List.Add(SB.ToString)
					SB.Clear()
				End If

			Else

				SB.Append(Input(i))
				' make sure last is added to list
				If i = Input.Length - 1 Then List.Add(SB.ToString)

			End If
		Next

		Return List

	End Function

	''' <summary>
	''' Many of these symbols lie above U+FFFF and are two UTF-16 chars long, so their Length is 2,
	''' which counts when one is used as an Indicator in AtMostStart and the related functions.
	''' </summary>
	Public Class Symbols

		' Arrows
		Public Const LeftArrow As String = "←"
		Public Const RightArrow As String = "→"
		Public Const UpArrow As String = "↑"
		Public Const DownArrow As String = "↓"
		Public Const NorthWestArrow As String = "↖"
		Public Const NorthEastArrow As String = "↗"
		Public Const SouthEastArrow As String = "↘"
		Public Const SouthWestArrow As String = "↙"
		Public Const LeftRightArrow As String = "↔"
		Public Const UpDownArrow As String = "↕"
		Public Const DownBackArrow As String = "↩"
		Public Const Degree As String = "°"
		Public Const Diamond As String = "◇"
		Public Const Box As String = "□"
		Public Const CheckBox As String = "☐"
		Public Const CheckBoxCheckMark As String = "☑"
		Public Const CheckBoxX As String = "☒"
		Public Const CheckMark As String = "✔"
		Public Const Folder As String = "📁"
		Public Const FolderOpen As String = "📂"
		' Cats
		Public Const Cat As String = "🐱"
		Public Const CatSmiling As String = "😺"
		Public Const CatGrinning As String = "😸"
		Public Const CatHorrified As String = "🙀"
		Public Const CatLovingIt As String = "😻"

		Public Const MC As String = "🏍"

		Public Const SmileyTilde As String = "⍨"
		Public Const SmileyJapan As String = "ツ"
		Public Const FacePalm As String = "🤦"
		Public Const Shrug As String = "🤷"
		Public Const ExclamationUpside As String = "¡"
		Public Const QuestionUpside As String = "¿"
		Public Const QuestionLR As String = "⸮"
		Public Const ExclamationQuestion As String = "‽"
		Public Const HederaV As String = "❦"
		Public Const HederaH As String = "❧"

		Public Const Dagger As String = "†"
		Public Const DaggerDouble As String = "‡"

		' Grafx
		Public Const Boom As String = "💥" ' Impact
		Public Const PopCorn As String = "🍿"
		Public Const Clown As String = "🤡"
		Public Const HourglassDone As String = "⌛"
		Public Const HourglassNotDone As String = "⏳"
		Public Const NoSmile As String = "😶"
		Public Const Palm As String = "🌴"
		' Emoji
		Public Const Confetti As String = "🎉"
		Public Const Mushroom As String = "🍄"
		Public Const Broccoli As String = "🥦"
		Public Const MappleLeaf As String = "🍁"
		Public Const Chocolate As String = "🍫"
		Public Const SwearFace As String = "🤬"
		Public Const Alien As String = "👽"
		Public Const Skull As String = "💀"
		Public Const SpaceShip As String = "🛸"
		Public Const Blackout As String = "█" 'ChrW(&H2588)
		Public Const Mate As String = "🧉"
		Public Const Herb As String = "🌿"

		' Whitespaces
		Public Const ZeroWidthSpace As String = ChrW(&H200B)
		Public Const Windows As String = "⊞"

		Public Const Fire As String = "🔥"

		' Simple grafx
		Public Const Star As String = "☆"
		Public Const StarFilled As String = "★"
		Public Const Stars As String = "✨"
		Public Const Asterism As String = "⁂"
		Public Const StarSmall As String = "⭐"

		' Animals
		Public Const Chicken As String = "🐔"
		Public Const Snail As String = "🐌"
		Public Const Monkey As String = "🐒"
		Public Const Gorilla As String = "🦍"
		Public Const Orangutang As String = "🦧"
		Public Const Sloth As String = "🦥"

		Public Const UpLeCorner As String = "『"
		Public Const LoRrCorner As String = "』"

		Public Const LCorners As String = "【"
		Public Const RCorners As String = "】"

		Public Const HorizontalBar As String = "―"
		Public Const LDoubleCitation As String = "《"
		Public Const RDoubleCitation As String = "》"
		Public Const CrossHair As String = "✛"
		Public Const CrossHairBold As String = "✜"

		Public Const Wave As String = "🌊"
		Public Const SOS As String = "🆘"

		' Ellipsis_Symbols and others
		Public Const Ellipsis As String = "…"
		Public Const EllipsisMiddle As String = "⋯"
		Public Const EllipsisVertical As String = "⋮"
		Public Const EllipsisUp As String = "⋰"
		Public Const EllipsisDown As String = "⋱"
		Public Const MenuIcon As String = "≡"
		Public Const ReferenceMark As String = "※"
		Public Const SignWarning As String = "⚠"
		Public Const Shield As String = "🛡"
		Public Const ChessPawn As String = "♟"
		Public Const Locked As String = "🔒"
		Public Const UnLocked As String = "🔓"
		Public Const Cane As String = "🩼"
		Public Const ThumbUp As String = "👍"
		Public Const ThumbDown As String = "👎"
		Public Const UnicodeError As String = "�"
		Public Const NotInFont As String = ChrW(&HDBFF) & ChrW(&HDFEE)
		Public Const Speaker As String = "🔊"
		Public Const ClipBoard As String = "📋"
		Public Const BatteryFull As String = "🔋"
		Public Const BatteryLow As String = "🪫"
		Public Const PowerPlug As String = "🔌"
		Public Const Ratio As String = "∶"
		Public Const Asterix8 As String = "✳"
		Public Const FallingDiagonal As String = "╲"
		Public Const Alpha As String = "Α"
		Public Const Beta As String = "Β"
		Public Const Omega As String = "Ω"

		' Special chars
		Public Const StartTX As Char = ChrW(&H2)
		Public Const EndTX As Char = ChrW(&H3)
		Public Const FileSep As Char = ChrW(&H1C)
		Public Const RecSep As Char = ChrW(&H1E)
		Public Const GroupSep As Char = ChrW(&H1D)

	End Class

End Class
