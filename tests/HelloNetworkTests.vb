Imports HelloNetwork
Imports Tests.BlinkNICTests

Public Class HelloNetworkTests

    Private Shared ReadOnly NL As String = Environment.NewLine

    <Fact>
    Public Sub BlinkShowsQueuedMessagesOnTheFormAndKeepsAHistory()
        UI.Run(
            Sub()
                Dim F As New Form, B As New Button, T As New TextBox With {.Multiline = True}
                F.Controls.AddRange({B, T})
                F.Show()
                ' No NotifyIcon is passed; a False fifth argument, as in Off below, turns blinking
                ' off.
                Dim Blinker As New BlinkClass(F, B, T, Nothing, True, False)

                Blinker.Blink(BlinkClass.BlinkType.Warning, " Disk low ", "Only 1 GB left.", False, False, Nothing)
                ' The form changes after Blink returns, so the colour is polled; by then the
                ' button shows the title trimmed and the text box holds "Kind - Title" and then
                ' the message.
                Assert.True(WaitFor(Function() F.BackColor = Color.Yellow, 2000))
                Assert.Equal("Disk low", B.Text)
                Assert.Equal({"Warning - Disk low", "Only 1 GB left."}, T.Lines)

                ' A lower level does not recolour while the warning holds, and the colour resets.
                Blinker.Blink(BlinkClass.BlinkType.OK, "Fine", "", False, False, Nothing)
                Assert.True(WaitFor(Function() B.Text = "Fine", 2000))
                Assert.Equal(Color.Yellow, F.BackColor)
                Assert.True(WaitFor(Function() F.BackColor = Form.DefaultBackColor, 3000))

                Blinker.Blink(BlinkClass.BlinkType.Error, "Broken", "", False, False, Nothing)
                Assert.True(WaitFor(Function() F.BackColor = Color.Red, 2000))

                ' The history button gives one message listing the last three blinks newest first,
                ' Broken before Disk low, and its text returns to the prompt.
                B.PerformClick()
                Assert.True(WaitFor(Function() Messages.Count = 1, 2000))
                Assert.StartsWith("Last 3 messages.", Messages(0))
                Assert.True(Messages(0).IndexOf("Broken") < Messages(0).IndexOf("Disk low"))
                Assert.Equal("Click for last messages.", B.Text)

                Dim Off As New BlinkClass(F, B, T, Nothing, False, False)
                Off.Blink(BlinkClass.BlinkType.Error, "Ignored", "", False, False, Nothing)
                ' With blinking off, "Ignored" does not reach the text box even after Pump(300).
                Pump(300)
                Assert.DoesNotContain("Ignored", T.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub CryptRoundTripsAndRejectsAWrongPassword()
        Dim Secret = hCrypt.EncryptStringToBase64("secret text", "pw", "ab", 1)
        ' Salts under 8 chars get a fixed suffix and counts under 1000 become 1000.
        Assert.Equal("secret text", hCrypt.DecryptStringFromBase64(Secret, "pw", "abLazyCat!", 999))
        Try
            ' A wrong password either throws CryptographicException or decrypts to other text;
            ' both outcomes pass.
            Assert.NotEqual("secret text", hCrypt.DecryptStringFromBase64(Secret, "wrong", "ab", 1))
        Catch ex As Security.Cryptography.CryptographicException
        End Try

        Dim Key = Enumerable.Range(1, 32).Select(Function(I) CByte(I)).ToArray
        Dim Sealed = hCrypt.Encrypt(Key, {1, 2, 3})
        ' Three plain bytes come back as 32 sealed bytes under the 32-byte key 1 to 32.
        Assert.Equal(32, Sealed.Length)
        Assert.Equal(New Byte() {1, 2, 3}, hCrypt.Decrypt(Key, Sealed))
        Assert.Equal(New Byte() {9}, hCrypt.Decrypt("pw", "salt", 1000, hCrypt.Encrypt("pw", "salt", 1000, {9})))
    End Sub

    <Fact>
    Public Sub HashesAndRotations()
        Assert.Equal("ADD8B8154DF7A734D2947A981F4E61C5366710D610040E5B54894D1006E89283CBA082287ED5DD4C25CDAA5AF56D24AB9FBEDC56897130B0B5F3E50C7F9EE6DF", hCrypt.SHA512AsString("abc"))
        ' The object overload also yields 128 hex digits, the 64 bytes of a SHA-512 digest.
        Assert.Equal(128, hCrypt.SHA512AsString(CObj(42)).Length)
        Assert.Equal("Uryyb, Jbeyq!", hCrypt.ROT13("Hello, World!"))
        ' ROT5 moves each digit by 5 modulo 10, 2 to 7 and 0 to 5; ROT18 turns letters by 13 and
        ' digits by 5, A to N, b to o, 9 to 4.
        Assert.Equal("7579", hCrypt.ROT5("2024"))
        Assert.Equal("No4", hCrypt.ROT18("Ab9"))
        ' Since 13 plus 13 is 26 and 5 plus 5 is 10, two passes give back the input.
        Assert.Equal("Ab9", hCrypt.ROT18(hCrypt.ROT18("Ab9")))
    End Sub

    <Fact>
    Public Sub DateIntervalsRunMondayToMondayAndExcludeTheirEnd()
        Dim First, Last As Date
        ' Intervals end at the start of the next period, so November ends on 1 December at
        ' midnight.
        hDateAndTime.GetMonthInterval(#11/18/2022 2:30:00 PM#, First, Last)
        Assert.Equal((#11/1/2022#, #12/1/2022#), (First, Last))
        hDateAndTime.GetWeekInterval(#11/18/2022 2:30:00 PM#, First, Last)
        ' 18 November 2022 is a Friday; its week runs from Monday the 14th to the next Monday.
        Assert.Equal((#11/14/2022#, #11/21/2022#), (First, Last))
        ' Sunday the 20th still belongs to the week of Monday the 14th, so weeks start on Monday.
        hDateAndTime.GetWeekInterval(#11/20/2022#, First, Last)
        Assert.Equal(#11/14/2022#, First)
        Assert.Equal(#11/14/2022#, hDateAndTime.GetStartOfWeek(#11/20/2022 11:00:00 PM#))
        hDateAndTime.GetDayInterval(#11/18/2022 2:30:00 PM#, First, Last)
        Assert.Equal((#11/18/2022#, #11/19/2022#), (First, Last))
        ' 3 January 2021, a Sunday, gets week 53; Monday the 4th opens week 1.
        Assert.Equal(53, hDateAndTime.WeekNumber(#1/3/2021#, True))
        Assert.Equal(1, hDateAndTime.WeekNumber(#1/4/2021#, True))
        Assert.False(hDateAndTime.IsDateTimeValid(hDateAndTime.DateTimeUndefined))
    End Sub

    <Fact>
    Public Sub TimeStringsReadFromTheRightAndWriteBack()
        ' Parts are read from the right: seconds, minutes, hours, days.
        Assert.Equal(New TimeSpan(1, 2, 3, 4), hDateAndTime.TimeStringToSpan("1:02:03:04"))
        Assert.Equal(TimeSpan.FromSeconds(90), hDateAndTime.TimeStringToSpan("90"))
        ' An empty part counts as zero, so "1::5" is one hour and five seconds; a lone number is
        ' seconds.
        Assert.Equal(New TimeSpan(1, 0, 5), hDateAndTime.TimeStringToSpan("1::5"))
        ' Five parts have nothing to map to and throw FormatException.
        Assert.Throws(Of FormatException)(Function() hDateAndTime.TimeStringToSpan("1:2:3:4:5"))
        Assert.Equal("1:02:03:04", hDateAndTime.TimeStringFromSpan(New TimeSpan(1, 2, 3, 4)))
        Assert.Equal("05:06:07", hDateAndTime.TimeStringFromSpan(New TimeSpan(5, 6, 7)))
        Dim UTC As New Date(2022, 11, 18, 12, 49, 5, DateTimeKind.Utc)
        Assert.Equal(UTC, hDateAndTime.DateTimeFromXMLString(hDateAndTime.DateTimeToXMLString(UTC)))
        Assert.Equal("20221118_124905", hDateAndTime.DateTimeToStdStringFileSystemShort(UTC))
    End Sub

    <Fact>
    Public Sub WorkAtTimeOfDayKeepsItsRangeAndItsXmlForm()
        Dim Work As New hDateAndTime.WorkAtTimeOfDayClass With {.TOD = New TimeSpan(23, 59, 59)}
        ' TOD accepts up to 23:59:59; a full 24 hours throws ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Work.TOD = TimeSpan.FromHours(24))
        Work.TODXML = "07:30:00"
        Dim Serializer As New Xml.Serialization.XmlSerializer(GetType(hDateAndTime.WorkAtTimeOfDayClass))
        Dim Text As New IO.StringWriter
        Serializer.Serialize(Text, Work)
        ' XmlSerializer writes TOD through its TODXML string, which sets TOD again when read.
        Assert.Contains("<TODXML>07:30:00</TODXML>", Text.ToString)
        Dim Back = CType(Serializer.Deserialize(New IO.StringReader(Text.ToString)), hDateAndTime.WorkAtTimeOfDayClass)
        Assert.Equal(New TimeSpan(7, 30, 0), Back.TOD)
        Assert.False(Back.RanToday)
        Back.RanToday = True
        Assert.True(Back.RanToday)
        Back.RanToday = False
        Assert.False(Back.RanToday)
    End Sub

    <Fact>
    Public Sub AlreadyFiresOnceTheTimeHasPassedAndRestarts()
        Dim Never As New hDateAndTime.AlreadyClass(False)
        Dim Timer As New hDateAndTime.AlreadyClass(True)
        Assert.False(Timer.Already(100))
        Threading.Thread.Sleep(150)
        ' A timer built with False does not fire even for 0 ms.
        Assert.False(Never.Already(0))
        Assert.True(Timer.Already(100))
        ' Firing restarts the timer, so the very next call is False; hForms.DoEvents uses this to
        ' pump at most once per interval.
        Assert.False(Timer.Already(100))
    End Sub

    <Fact>
    Public Sub StringEncodings()
        Assert.Equal("äb", hString.StringFromBase64(hString.StringToBase64("äb")))
        ' Characters below 256 become %XX, as é gives %E9; others become %uXXXX per UTF-16 unit,
        ' so the emoji gives a surrogate pair.
        Assert.Equal("a%20b%2F%E9", hString.PercentEncode("a b/é"))
        Assert.Equal("%u20AC%uD83D%uDE00", hString.PercentEncode("€😀"))
        Assert.Equal("é€😀", hString.DecodePercentEncoding("%E9%u20AC%uD83D%uDE00"))
        Assert.Equal("a b/", hString.DecodePercentEncoding("a%20b%2F"))
        Assert.Equal("a%4", hString.DecodePercentEncoding("a%4"))
        Assert.Equal("A%25%0A", hString.ByteToPercentEncoding({65, 37, 10}))
        Assert.Equal(New Byte() {65, 37, 10, 95}, hString.PercentEncodingToByte("A%25%0A" & vbTab))
        Assert.Equal("AF-01", hString.BytesToHexString({&HAF, 1}, "-"))
        ' Characters that are not hex digits are skipped, and an odd last digit, the C of ABC, is
        ' dropped.
        Assert.Equal(New Byte() {&HAF, 1}, hString.HexStringToBytes("AF-01x"))
        Assert.Equal(New Byte() {&HAB}, hString.HexStringToBytes("ABC"))
        Assert.Equal("<a & ""b"">", hString.DecodeXMLEntityReferences("&lt;a &amp; &quot;b&quot;&gt;"))
        ' Decoding is a single pass: &amp;lt; becomes the text &lt;, not <.
        Assert.Equal("&lt;b&gt;", hString.DecodeXMLEntityReferences("&amp;lt;b&amp;gt;"))
    End Sub

    <Fact>
    Public Sub StringTruncation()
        ' The ellipsis counts toward the limit: 5 keeps four characters plus the ellipsis.
        Assert.Equal("abcd…", hString.AtMostStart("abcdefgh", 5))
        Assert.Equal("…efgh", hString.AtMostEnd("abcdefgh", 5))
        ' Middle keeps two characters on each side of the ellipsis; with a limit of 2, only the
        ' first two remain and no ellipsis.
        Assert.Equal("ab…ij", hString.AtMostMiddle("abcdefghij", 5))
        Assert.Equal("ab", hString.AtMostMiddle("abcdefghij", 2))
        Assert.Equal("abc", hString.AtMostStart("abc", 3))
    End Sub

    <Fact>
    Public Sub StringJoinsAndSplits()
        Assert.Equal("a, b", hString.ListToLine(New List(Of String) From {"a", "b"}))
        Assert.Equal("a" & NL & "b" & NL, hString.ListToLines(New List(Of String) From {"a", "b"}))
        Assert.Equal("""a b"" ""c""", hString.ArrayToCMDArgs({"a b", "c"}))
        Assert.Equal({"a", "b"}, hString.StringToArray("a" & vbCrLf & vbCrLf & "b", True))
        ' True drops the empty line between a and b; False keeps it as a third entry.
        Assert.Equal(3, hString.StringToArray("a" & vbCrLf & vbCrLf & "b", False).Length)
        ' Separators inside quotes stay in the field and the quotes go; the empty field between
        ' two commas is dropped.
        Assert.Equal({"a", "b,c", "d"}, hString.SplitConditional("a,""b,c"",,d", ","c, """"c))
        Assert.Equal({"NOT", "UserAgent", "Mozilla/5.0 (X11"}, hString.SplitConditional("NOT UserAgent ""Mozilla/5.0 (X11""", " "c, """"c))
        ' A quoted empty field is kept as an empty string.
        Assert.Equal({"x", ""}, hString.SplitConditional("x """"", " "c, """"c))
    End Sub

    <Fact>
    Public Sub StringMatching()
        Assert.True(hString.IsPartOf("OO", "foo", True))
        Assert.False(hString.IsPartOf("OO", "foo", False))
        Assert.True(hString.IsPartOf("x", {"abc", "xyz"}, False))
        Assert.True(hString.IsPartOf({"q", "b"}, "abc", False))
        Assert.True(hString.IsInList("A", {"a"}, True))
        Assert.False(hString.IsInList("A", New List(Of String) From {"a"}, False))
        Dim Patterns As New List(Of String) From {"*.TXT"}
        Assert.True(hString.MatchWithPatternsInList("File.TXT", True, Patterns, True))
        ' Matching with True lowercased the pattern inside the caller's list.
        Assert.Equal("*.txt", Patterns(0))
        Assert.Equal(2D / 3D, hString.RatioSharedChars("abc", "abd"))
        Assert.True(hString.IsMoreCharsThanXDifferent("abc", "xyc", 1))
    End Sub

    <Fact>
    Public Sub StringSorting()
        Assert.Equal({"a", "b", "c"}, hString.SortStrings(New List(Of String) From {"c", "a", "b"}))
        ' The numbers in the names are compared, 2 before 10, where text order would put test10
        ' first.
        Assert.Equal(-1, hString.SortStringByInteger("test2", "test10"))
        Assert.Throws(Of FormatException)(Function() hString.SortStringByInteger("none", "test10"))
        ' Equal keys keep their order.
        Assert.Equal("a" & vbTab & "1" & NL & "c" & vbTab & "2" & NL & "b" & vbTab & "2" & NL,
                     hString.SortTSV("c" & vbTab & "2" & vbCrLf & "b" & vbTab & "2" & vbCrLf & "a" & vbTab & "1" & vbCrLf, 1, StringComparison.Ordinal, True))
    End Sub

    <Fact>
    Public Sub NumberAndIntervalParsing()
        Dim Invert As Boolean = False
        ' The leading number is read and the unit after it ignored; a dot leaves Invert False.
        Assert.Equal(12.5D, hString.ValueDecimal("12.5 kg", Invert))
        Assert.False(Invert)
        ' A decimal comma is read too and sets Invert to True.
        Assert.Equal(7.5D, hString.ValueDecimal("7,5", Invert))
        Assert.True(Invert)
        Dim Formatted As String = String.Empty
        Dim Intervals = hString.GetIntervals("1-5; 7.5-9", Formatted)
        ' Formatted gets the intervals written back, each one ended with a semicolon.
        Assert.Equal("1-5; 7.5-9;", Formatted)
        ' The lower bound is excluded: 1 is not in 1-5, 3 is.
        Assert.False(Intervals(0).Includes(1))
        Assert.True(Intervals(0).Includes(3))
        Assert.True(Intervals(1).Includes(8))
        ' Three parts give a "Range error", a bound that is not a number a "Numeric error".
        Assert.StartsWith("Range error", Assert.Throws(Of ArgumentException)(Function() hString.GetIntervals("1-2-3")).Message)
        Assert.StartsWith("Numeric error", Assert.Throws(Of ArgumentException)(Function() hString.GetIntervals("a-5")).Message)
    End Sub

    <Fact>
    Public Sub StringCleaning()
        Assert.Equal("-1-2", hString.OnlyDigit("a1b2", "-"))
        Assert.Equal({"a"}, hString.TrimStringArray({" a ", "  ", ""}))
        Assert.Equal("ab c", hString.OnlyOneLine("a" & vbCrLf & "b c" & vbTab))
        Assert.Equal("file", hString.RemoveEnd("file.txt", ".txt"))
        Assert.Equal("file.txt", hString.RemoveStart("file.txt", ".txt"))
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf & "c", hString.ToNewline("a" & vbCr & "b" & vbLf & "c"))
        Dim Label = "Æbleø~^1"
        ' Label is changed in place: Æ becomes AE, ø becomes oe, and ~ and ^ are removed.
        hString.ZPLClean(Label)
        Assert.Equal("AEbleoe1", Label)
        ' Words split at underscore and space give their first letters; the digit of 2go is
        ' skipped for g.
        Assert.Equal("hwg", hString.GetInitials("hello_world 2go"))
        Assert.Equal("HelloWorld", hString.GetCamelCase(" hello  world "))
        Assert.Equal("a, b", hString.AddSpaceAfter("a,b", {","}))
    End Sub

    <Flags>
    Public Enum Sides
        None = 0
        Left = 1
        Right = 2
        Top = 4
    End Enum

    <Fact>
    Public Sub EnumsStepNameAndSplitFlags()
        ' Next after the last member wraps to the first, and previous before the first wraps to
        ' the last.
        Assert.Equal(Shades.Light, hEnums.GetNextEnum(GetType(Shades), Shades.Glossy))
        Assert.Equal(Shades.Glossy, hEnums.GetPrevEnum(GetType(Shades), Shades.Light))
        Assert.Null(hEnums.GetNextEnum(GetType(Shades), 1))
        Assert.Equal(Shades.Dark, hEnums.GetEnumFromName(GetType(Shades), "dark", True))
        ' False makes the name lookup case-sensitive, so dark is not found.
        Assert.Null(hEnums.GetEnumFromName(GetType(Shades), "dark", False))
        ' 13 is 8 plus 4 plus 1; only 4 and 1 are members, so the unmatched 8 is left out.
        Assert.Equal("Light Glossy", hEnums.GetValueNames(GetType(Shades), 13))
        Assert.Equal("Dark", hEnums.GetValueNames(GetType(Shades), 2))
        Assert.Equal("", hEnums.GetValueNames(GetType(Shades), 0))
        ' A zero member is not part of any combination.
        Assert.Equal("Left Top", hEnums.GetValueNames(GetType(Sides), 5))
        Assert.Equal("Left Top", IISLogView.hEnums.GetValueNames(GetType(Sides), 5))
    End Sub

End Class
