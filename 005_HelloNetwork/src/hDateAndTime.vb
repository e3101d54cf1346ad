' Provides shared date and time helpers: interval bounds for a day, a Monday-based week or a
' month, week numbers, conversions between TimeSpan values and colon-separated text, and
' fixed-format strings for display, file names and XML. The nested WorkAtTimeOfDayClass stores a
' validated clock time and round-trips it through TimeStringFromSpan and TimeStringToSpan in its
' XML property. It also remembers the date it was last marked as run. AlreadyClass wraps a
' Stopwatch so a repeatedly called handler can act at most once per interval. The only shared
' state is static locals built on first use.
Imports System.ComponentModel
Imports System.Globalization

Public Class hDateAndTime

    ''' <summary>
    ''' Sentinel for a date with no value; IsDateTimeValid rejects it because its year is not
    ''' greater than 1777.
    ''' </summary>
    Public Shared ReadOnly DateTimeUndefined As DateTime = New DateTime(1777, 7, 7, 7, 7, 7, 777)

    ''' <summary>
    ''' Nothing assigns the default DateTime, 0001-01-01 00:00:00, which IsDateTimeValid also
    ''' rejects.
    ''' </summary>
    Public Shared ReadOnly DateTimeBlank As DateTime = Nothing

    ''' <summary>
    ''' Standard format for the DateTimeCombo date picker. Eg [Fri 2022/11/18 12:49].
    ''' </summary>
    Public Shared ReadOnly DatePickerFormatA As String = "ddd dd/MM/yyyy HH:mm"

    ''' <summary>
    ''' Standard format for the DateTimeCombo date picker. Eg [Fri 2022-11-18 12:49].
    ''' </summary>
    Public Shared ReadOnly DatePickerFormatB As String = "ddd yyyy-MM-dd HH:mm"


    ''' <summary>
    ''' Returns the newest date.
    ''' </summary>
    Public Shared Function Newest(Dates() As DateTime) As DateTime
        ' Starting at MinValue means an empty array returns DateTime.MinValue.
        Newest = DateTime.MinValue
        For Each X In Dates
            If X > Newest Then Newest = X
        Next
    End Function

    ''' <summary>
    ''' Returns the oldest date.
    ''' </summary>
    Public Shared Function Oldest(Dates() As DateTime) As DateTime
        ' Starting at MaxValue means an empty array returns DateTime.MaxValue.
        Oldest = DateTime.MaxValue
        For Each X In Dates
            If X < Oldest Then Oldest = X
        Next
    End Function

    ''' <summary>
    ''' Get month interval form a specific date. Last date is not included in interval.
    ''' </summary>
    ''' <param name="Input">Date within month to find bounds of.</param>
    Public Shared Sub GetMonthInterval(Input As DateTime, ByRef First As DateTime, ByRef Last As DateTime)
        ' Subtracting Day-1 days from the midnight date gives the first of the month. For example,
        ' 2022-11-18 15:00 gives First 2022-11-01 00:00 and Last 2022-12-01, so callers test First
        ' <= d < Last.
        First = Input.Date.AddDays(1 - Input.Date.Day)
        Last = First.AddMonths(1)
    End Sub

    Public Shared Sub GetWeekInterval(Input As DateTime, ByRef First As DateTime, ByRef Last As DateTime)
        ' Weeks start on Monday; Sunday is 0 in DayOfWeek, so it goes back six days. Friday
        ' 2022-11-18 (DayOfWeek 5) gives 2022-11-14, Sunday 2022-11-20 also gives 2022-11-14, and
        ' Last is 2022-11-21.
        First = If(Input.DayOfWeek = DayOfWeek.Sunday, Input.Date.AddDays(-6), Input.Date.AddDays(1 - Input.DayOfWeek))
        Last = First.AddDays(7)
    End Sub

    Public Shared Sub GetDayInterval(Input As DateTime, ByRef First As DateTime, ByRef Last As DateTime)
        ' The time of day is dropped, so First is midnight and Last is the next midnight.
        First = Input.Date
        Last = First.AddDays(1)
    End Sub

    Public Shared Function GetStartOfWeek(Input As DateTime) As DateTime
        ' Uses the same Monday rule as GetWeekInterval but returns only the start.
        Return If(Input.DayOfWeek = DayOfWeek.Sunday, Input.Date.AddDays(-6), Input.Date.AddDays(1 - Input.DayOfWeek))
    End Function


    Public Shared Function IsDateTimeValid(DateTime As DateTime) As Boolean
        ' Compares only the year, so any date in 1777 counts as invalid, not only
        ' DateTimeUndefined.
        Return DateTime.Year > 1777
    End Function


    ''' <param name="DK">If true then use Denmark Monday-week vs Sweden Sunday-week. Otherwise use default system setting.</param>
    Public Shared Function WeekNumber(DT As DateTime, DK As Boolean) As Integer
        ' Static locals are built on the first call and reused by later calls.
        Static Gregory As GregorianCalendar = New GregorianCalendar()

        If DK Then
            Static DanishCulture As CultureInfo = New CultureInfo("da-DK")
            Return Gregory.GetWeekOfYear(DT, DanishCulture.DateTimeFormat.CalendarWeekRule, DanishCulture.DateTimeFormat.FirstDayOfWeek)
        Else
            ' Reads the current culture on each call, so the result follows the thread's culture
            ' at that moment.
            Return Gregory.GetWeekOfYear(DT, CultureInfo.CurrentCulture.DateTimeFormat.CalendarWeekRule, CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek)
        End If
    End Function


    Public Shared Function TimeStringToSpan(Input As String) As TimeSpan
        ' Count 4 keeps any further colons in the last part, so "1:2:3:4:5" leaves "4:5", which
        ' Integer.Parse rejects with a FormatException.
        Dim Array() As String = Input.Split(Separator:=":", Count:=4)
        For X = 0 To Array.Length - 1
            ' Empty fields count as zero, so "::30" is 30 seconds and an empty string gives
            ' TimeSpan.Zero.
            If Len(Array(X)) = 0 Then Array(X) = "0"
        Next

        Dim Seconds As Integer
        Dim Minutes As Integer = 0
        Dim Hours As Integer = 0
        Dim Days As Integer = 0
        ' Fields are read from the right: the last is always seconds, then minutes, hours and
        ' days. Values are not range-checked, so "90" becomes 1 minute 30 seconds and "1:02:03:04"
        ' is 1 day 2 hours 3 minutes 4 seconds.
        If Array.Length = 1 Then
            Seconds = Integer.Parse(Array(0))
        ElseIf Array.Length = 2 Then
            Seconds = Integer.Parse(Array(1))
            Minutes = Integer.Parse(Array(0))
        ElseIf Array.Length = 3 Then
            Seconds = Integer.Parse(Array(2))
            Minutes = Integer.Parse(Array(1))
            Hours = Integer.Parse(Array(0))
        ElseIf Array.Length = 4 Then
            Seconds = Integer.Parse(Array(3))
            Minutes = Integer.Parse(Array(2))
            Hours = Integer.Parse(Array(1))
            Days = Integer.Parse(Array(0))
        Else
            Throw New ArgumentException("Wrong argument count.")
        End If

        Return TimeSpan.FromDays(Days) + TimeSpan.FromSeconds(Seconds) + TimeSpan.FromMinutes(Minutes) + TimeSpan.FromHours(Hours)

    End Function

    Public Shared Function TimeStringFromSpan(Input As TimeSpan) As String
        ' Days are printed only when nonzero, giving "1:02:03:04" for that span and "00:01:30" for
        ' 90 seconds. Milliseconds are dropped, and both forms parse back through
        ' TimeStringToSpan.
        If Input.Days <> 0 Then
            Return Input.Days.ToString & ":" & Input.Hours.ToString.PadLeft(2, "0") & ":" & Input.Minutes.ToString.PadLeft(2, "0") & ":" & Input.Seconds.ToString.PadLeft(2, "0")
        Else
            Return Input.Hours.ToString.PadLeft(2, "0") & ":" & Input.Minutes.ToString.PadLeft(2, "0") & ":" & Input.Seconds.ToString.PadLeft(2, "0")
        End If
    End Function


    Public Shared Function DateTimeToStdString(DateTime As DateTime) As String
        ' An unescaped colon in a DateTime custom format is the culture's time separator, so the
        ' output can vary with the current culture.
        Return DateTime.ToString("yyyy-MM-dd_HH:mm:ss")
    End Function

    Public Shared Function TimeSpanToStdString(TimeSpan As TimeSpan) As String
        ' TimeSpan custom formats need literal characters escaped, and ddd pads days to at least
        ' three digits, so 1 day 2:03:04 prints "001_02:03:04".
        Return TimeSpan.ToString("ddd\_hh\:mm\:ss")
    End Function

    Public Shared Function TimeSpanToShortString(TimeSpan As TimeSpan) As String
        ' Math.Abs puts negative spans in the same band as positive ones. Under a minute shows
        ' rounded seconds, so 42.6 gives "43s"; under a day 3725 seconds gives "01:02:05"; longer
        ' spans use the day form.
        If Math.Abs(TimeSpan.TotalSeconds) < 60 Then
            Return TimeSpan.TotalSeconds.ToString("N0") & "s"
        ElseIf Math.Abs(TimeSpan.TotalHours) < 24 Then
            Return TimeSpan.ToString("hh\:mm\:ss")
        Else
            Return TimeSpan.ToString("ddd\_hh\:mm\:ss")
        End If
    End Function

    Public Shared Function SecondsToShortString(Seconds As Double) As String
        Return TimeSpanToShortString(TimeSpan.FromSeconds(Seconds))
    End Function

    Public Shared Function DateTimeToStdStringFileSystem(DateTime As DateTime) As String
        ' Having no colons or dashes lets the text sit in file names and sort in time order, while
        ' ffff adds ten-thousandths of a second, as in "20221118_124905.1234".
        Return DateTime.ToString("yyyyMMdd_HHmmss.ffff")
    End Function

    Public Shared Function DateTimeToStdStringFileSystemShort(DateTime As DateTime) As String
        Return DateTime.ToString("yyyyMMdd_HHmmss")
    End Function

    Public Shared Function DateToStdStringFileSystem(DateTime As DateTime) As String
        Return DateTime.ToString("yyyyMMdd")
    End Function


    '''<summary>Convert DateTime to String suitable for Xml text.</summary>
    Public Shared Function DateTimeToXMLString(DateTime As DateTime) As String
        ' The "O" round-trip format keeps full tick precision and the Kind, written as a Z suffix
        ' for UTC or an offset for local times.
        Return DateTime.ToString("O", CultureInfo.InvariantCulture)
    End Function

    '''<summary>Convert String (in Xml text format) to DateTime.</summary>
    Public Shared Function DateTimeFromXMLString([String] As String) As DateTime
        ' RoundtripKind restores that Kind, so a value written by DateTimeToXMLString parses back
        ' with the same Kind.
        Return DateTime.Parse([String], CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
    End Function

    '''<summary>Only the date part of DateTime.</summary>
    Public Shared Function DateFromDateTime(Input As DateTime) As DateTime
        Return Input.Date
    End Function


    '''<summary>A specific time of day.</summary>
    <Serializable>
    Public Class WorkAtTimeOfDayClass

        ''' <summary>
        ''' Starts at zero, which lies inside Minimum to Maximum.
        ''' </summary>
        Private hTOD As New TimeSpan
        ''' <summary>The point of day. Some clock time.</summary>
        <Category("Time.")>
        <Xml.Serialization.XmlIgnore>
        Public Property TOD As TimeSpan
            Get
                Return hTOD
            End Get
            Set(Value As TimeSpan)
                ' Bounds are inclusive from 00:00:00 to 23:59:59, so 24:00, a negative span or
                ' 23:59:59.5 throws.
                If Value < Minimum() OrElse Value > Maximum() Then
                    Throw New ArgumentException($"Value minimum is {Minimum.ToString} and maximum is {Maximum.ToString}.")
                End If
                hTOD = Value
            End Set
        End Property

        '''<summary>The point of day. Some clock time in XML native time format.</summary>
        <Browsable(False)>
        Public Property TODXML As String
            Get
                ' TOD is excluded from XML, so this string is what gets serialized; because TOD
                ' stays under a day, it is always "HH:mm:ss".
                Return TimeStringFromSpan(TOD)
            End Get
            Set(Value As String)
                ' Passing through TOD applies the same range check, so assigning "25:00:00"
                ' throws.
                TOD = TimeStringToSpan(Value)
            End Set
        End Property

        ''' <summary>Show the CustomClass in the debugger.</summary>
        Public Overrides Function ToString() As String
            Return TimeStringFromSpan(TOD)
        End Function

        Private hLastDate As New DateTime
        ''' <summary>
        ''' Gets or sets whether it has run today.
        ''' If setting to FALSE then no need to pass a parameter.
        ''' </summary>
        <Browsable(False)>
        <Xml.Serialization.XmlIgnore>
        Public Property RanToday As Boolean
            Get
                ' True only on the same local date as the last assignment of True, and turns False
                ' after local midnight or on an assignment of False.
                Return hLastDate.Equals(DateTime.Today)
            End Get
            Set(value As Boolean)
                ' A default DateTime never equals DateTime.Today, so assigning False clears the
                ' mark.
                hLastDate = If(value, DateTime.Today, New DateTime)
            End Set
        End Property

        Public Shared Function Minimum() As TimeSpan
            Static Value As New TimeSpan
            Return Value
        End Function

        Public Shared Function Maximum() As TimeSpan
            ' Computed once on first call as 24 hours minus one second.
            Static Value As TimeSpan = TimeSpan.FromHours(24) - TimeSpan.FromSeconds(1)
            Return Value
        End Function


        Public Shared Function Sort(First As WorkAtTimeOfDayClass, Second As WorkAtTimeOfDayClass) As Integer
            ' Matches Comparison(Of WorkAtTimeOfDayClass), so it can be passed to List.Sort to
            ' order items by time of day.
            Return TimeSpan.Compare(First.TOD, Second.TOD)
        End Function

    End Class


    '''<summary>OBSOLETE. A specific time of day.</summary>
    <Serializable>
    Public Class TimeOfDayClass_DEPRECIATED

        Private hHour As Integer
        ''' <summary>0-24.</summary>
        <Category("Time.")>
        Public Property Hour() As Integer
            Get
                Return hHour
            End Get
            Set(Value As Integer)
                ' The range is inclusive, so 24 is accepted.
                If Value < 0 OrElse Value > 24 Then
                    Throw New IndexOutOfRangeException("Value must be 0-24")
                End If
                hHour = Value
            End Set
        End Property

        Private hMinute As Integer
        ''' <summary>0-60.</summary>
        <Category("Time.")>
        Public Property Minute() As Integer
            Get
                Return hMinute
            End Get
            Set(Value As Integer)
                ' The range is inclusive, so 60 is accepted, and TOD then rolls it into the next
                ' hour.
                If Value < 0 OrElse Value > 60 Then
                    Throw New IndexOutOfRangeException("Value must be 0-60")
                End If
                hMinute = Value
            End Set
        End Property

        ''' <summary>Time of day.</summary>
        Public Function TOD() As TimeSpan
            ' Midnight returns a ten-second span instead of zero, which still sorts before 00:01.
            If hHour = 0 AndAlso hMinute = 0 Then
                Return TimeSpan.FromSeconds(10)
            Else
                Return TimeSpan.FromHours(hHour) + TimeSpan.FromMinutes(hMinute)
            End If
        End Function

        ''' <summary>Show the CustomClass in the debugger.</summary>
        Public Overrides Function ToString() As String
            Return Hour.ToString.PadLeft(2, "0"c) & ":" & Minute.ToString.PadLeft(2, "0"c)
        End Function

        Public Shared Function Sort(First As TimeOfDayClass_DEPRECIATED, Second As TimeOfDayClass_DEPRECIATED) As Integer
            Return TimeSpan.Compare(First.TOD, Second.TOD)
        End Function
    End Class


    Public Class AlreadyClass
        ''' <summary>
        ''' Until Start is passed as True or Start or Restart is called, elapsed time is zero and
        ''' Already returns False for any non-negative ms.
        ''' </summary>
        Private ReadOnly Ticker As New Stopwatch

        Public Sub New(Start As Boolean)
            If Start Then Ticker.Start()
        End Sub

        ''' <summary>
        ''' Already should be called from a timer, and if it has been at least N milliseconds since the last then it returns true.
        ''' </summary>
        Public Function Already(ms As Long) As Boolean
            ' The test is strictly greater, so with ms = 1000 a call at exactly 1000 ms returns
            ' False. On True the watch restarts from zero, so the next True needs another full
            ' interval.
            If Ticker.ElapsedMilliseconds > ms Then
                Ticker.Reset() : Ticker.Start()
                Return True
            End If
            Return False
        End Function

        Public Sub [Stop]()
            Ticker.Stop()
        End Sub

        Public Sub Start()
            Ticker.Start()
        End Sub

        Public Sub Restart()
            Ticker.Reset() : Ticker.Start()
        End Sub

        Public Sub Reset()
            ' Reset zeroes and stops the watch, unlike Restart, which also starts it again.
            Ticker.Reset()
        End Sub
    End Class

End Class
