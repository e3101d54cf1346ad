Imports IISLogView

Public Class IISLogViewTests

    ''' <summary>
    ''' Every test writes its log folders below this one; WriteLog gives each log set a subfolder,
    ''' so a load sees only the files meant for that test.
    ''' </summary>
    Private Shared ReadOnly Logs As String = IO.Path.Combine(UI.Temp, "logs")
    ''' <summary>
    ''' Day1 is two days back and Day2 one day back. Both fall inside the form's default range of
    ''' ten days either side of today, so their entries pass the date filter, while entries 30 and
    ''' 200 days old do not.
    ''' </summary>
    Private Shared ReadOnly Day1 As String = Date.Today.AddDays(-2).ToString("yyyy-MM-dd")
    Private Shared ReadOnly Day2 As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd")

    ''' <summary>
    ''' Writes a log file into a folder of its own under Logs and returns the folder.
    ''' </summary>
    Private Shared Function WriteLog(Folder As String, Name As String, ParamArray Lines() As String) As String
        ' CreateDirectory does nothing when the folder exists, so two calls with the same folder,
        ' as in IISFolder, put both files side by side. WriteAllLines replaces a file of the same
        ' name, so a rerun rewrites the logs instead of appending.
        Dim Path = IO.Path.Combine(Logs, Folder)
        IO.Directory.CreateDirectory(Path)
        IO.File.WriteAllLines(IO.Path.Combine(Path, Name), Lines)
        Return Path
    End Function

    ''' <summary>
    ''' Two IIS files with different #Fields orders; two entries, 30 and 200 days old, are out of
    ''' the range.
    ''' </summary>
    Private Shared Function IISFolder() As String
        ' This file holds five entries: three on Day1 and the two old ones. The "+" signs in the
        ' user agent are expected back as spaces, as the loading test checks for Entries(2).
        WriteLog("iis", "u_ex1.log",
                 "#Software: Microsoft Internet Information Services 10.0",
                 "#Fields: date time s-ip cs-method cs-uri-stem cs-uri-query s-port cs-username c-ip cs(User-Agent) cs(Referer) sc-status sc-substatus sc-win32-status time-taken",
                 $"{Day1} 10:00:01 10.0.0.5 GET /index.html - 80 - 127.0.0.1 Mozilla/5.0+(Windows+NT+10.0) - 200 0 0 15",
                 $"{Day1} 10:00:02 10.0.0.5 GET /missing.ext - 80 - 192.0.2.7 curl/8.0 - 404 3 50 3",
                 $"{Day1} 10:00:03 10.0.0.5 POST /login - 443 bob 198.51.100.9 Mozilla/5.0+(X11) - 401 1 1326 20",
                 $"{Date.Today.AddDays(-30):yyyy-MM-dd} 09:00:00 10.0.0.5 GET /old - 80 - 127.0.0.1 curl/8.0 - 200 0 0 1",
                 $"{Date.Today.AddDays(-200):yyyy-MM-dd} 08:00:00 10.0.0.5 GET /older - 80 - 192.0.2.200 curl/8.0 - 200 0 0 1")
        ' The second file lists its fields in another order, with c-ip third and s-ip last, so
        ' columns must be taken from the #Fields line and not by position. Together the two files
        ' give 7 entries, 5 of them in range.
        Return WriteLog("iis", "u_ex2.log",
                        "#Fields: date time c-ip cs-method cs-uri-stem sc-status sc-substatus sc-win32-status s-ip",
                        $"{Day2} 11:00:00 203.0.113.4 GET /api 500 19 13 10.0.0.5",
                        $"{Day2} 11:00:05 127.0.0.1 GET /api 999 0 0 10.0.0.5")
    End Function

    ''' <summary>
    ''' Reaches Form1's non-public shared DNSCache field by reflection. The setter lets Start swap
    ''' in an empty dictionary, so no lookup from an earlier test carries over.
    ''' </summary>
    Private Shared Property DNSCache As Dictionary(Of Net.IPAddress, String)
        Get
            Return GetType(Form1).GetField("DNSCache", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        End Get
        Set(Value As Dictionary(Of Net.IPAddress, String))
            GetType(Form1).GetField("DNSCache", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Value)
        End Set
    End Property

    ''' <summary>
    ''' Same reflection for the shared Entries list. It has no setter, so Start empties the existing
    ''' list in place. The tests expect entries oldest first: after loading IISFolder, index 0 is
    ''' the 200 days old entry and index 5 is the Status 500 one.
    ''' </summary>
    Private Shared ReadOnly Property Entries As List(Of Form1.EntryClass)
        Get
            Return GetType(Form1).GetField("Entries", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        End Get
    End Property

    ''' <summary>
    ''' The running form (the default instance, which the shared code reaches) with fresh settings.
    ''' </summary>
    Private Shared Function Start(Optional Cache As String = "") As Form1
        ' The settings are reset before the form is shown, so its start-up reads no search terms,
        ' IIS mode, no source folder and the given DNS cache string.
        With Global.IISLogView.My.MySettings.Default
            .SearchTerms = New Specialized.StringCollection
            .IIS = True
            .SourceFolder = String.Empty
            .DNSCache = Cache
        End With
        ' The shared fields outlive one form, so they are reset here along with the settings.
        DNSCache = New Dictionary(Of Net.IPAddress, String)
        Entries.Clear()
        Dim F = Global.IISLogView.My.MyProject.Forms.Form1
        ' Show runs the form's load code, which fills the title, the date range and the status
        ' text that the first test checks right after Start returns.
        F.Show()
        Pump(300)
        Return F
    End Function

    Private Shared Sub LoadFolder(F As Form1, Folder As String)
        ' The folder goes into the setting before the click; the tests rely on the select-folder
        ' click loading the folder named there.
        Global.IISLogView.My.MySettings.Default.SourceFolder = Folder
        F.SelectFolderUI.PerformClick()
    End Sub

    ''' <summary>
    ''' Types the terms into the search box and leaves it, as its LostFocus does.
    ''' </summary>
    Private Shared Sub SetTerms(F As Form1, ParamArray Terms() As String)
        ' Terms go one per line. After SettingsFromUI the box holds the terms as the form rewrote
        ' them: "status 404" followed by an empty line comes back as "Status 404".
        F.SearchTermsUI.Text = String.Join(vbCrLf, Terms)
        CallPrivate(F, "SettingsFromUI")
    End Sub

    Private Shared Function Column(F As Form1, Name As String) As List(Of String)
        ' Name must match a header text exactly; with no match FindIndex gives -1, and reading
        ' SubItems(-1) throws.
        Dim Index = F.ResultUI.Columns.Cast(Of ColumnHeader).ToList.FindIndex(Function(C) C.Text = Name)
        Return F.ResultUI.Items.Cast(Of ListViewItem).Select(Function(Row) Row.SubItems(Index).Text).ToList
    End Function

    <Fact>
    Public Sub StartSetsTitleRangeAndLoadsTheSavedDNSCache()
        ' The saved cache is a base64 string of a serialized dictionary; its one entry gives the
        ' "1 entries loaded" status.
        Dim Saved = hSerialize.ObjectToBase64Bin(New Dictionary(Of Net.IPAddress, String) From {{Net.IPAddress.Parse("127.0.0.1"), "localhost"}})
        UI.Run(
            Sub()
                Dim F = Start(Saved)
                Assert.Equal("IISLogView", F.Text)
                Assert.Equal(Date.Today.AddDays(-10), F.StartDTUI.Value)
                Assert.Equal(Date.Today.AddDays(10), F.EndDTUI.Value)
                Assert.StartsWith("Release build: 2026-11-25", F.StatusUI.Text)
                Assert.Contains("DNSCache has 1 entries loaded.", F.StatusUI.Text)
                Assert.Equal("localhost", DNSCache(Net.IPAddress.Parse("127.0.0.1")))
            End Sub)
        UI.Run(
            Sub()
                ' A string that is not base64 must leave an error in the status rather than stop
                ' start-up.
                Dim F = Start("not base64")
                Assert.Contains("Error loading DNSCache:", F.StatusUI.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub LoadingReadsIISAndApacheLogsAndListsParseErrors()
        Dim IIS = IISFolder()
        ' Select folder reads the folder's own files, not those of its subfolders.
        WriteLog(IO.Path.Combine("iis", "sub"), "u_ex3.log", "#Fields: date time c-ip sc-status", $"{Day2} 12:00:00 127.0.0.1 200")
        Dim Broken = WriteLog("broken", "broken.log",
                              "#Fields: date time c-ip cs-method cs-uri-stem sc-status",
                              $"{Day2} 12:00:00 127.0.0.1 GET /ok 200",
                              $"{Day2} 12:00:01 not-an-ip GET /bad 200",
                              $"{Day2} 12:00:02 127.0.0.1 GET /after 200")
        ' The invariant culture keeps the abbreviated month name in English whatever the machine's
        ' culture is.
        Dim A = Date.Today.AddDays(-1).ToString("dd/MMM/yyyy", Globalization.CultureInfo.InvariantCulture)
        ' Four combined-format lines: two good ones, one whose status "abc" is not a number, and
        ' one whose request quote is never closed.
        Dim Apache = WriteLog("apache", "access.log",
                              $"127.0.0.1 - frank [{A}:13:55:36 +0000] ""GET /apache_pb.gif HTTP/1.0"" 200 2326 ""http://www.example.com/start.html"" ""Mozilla/4.08 [en] (Win98; I ;Nav)""",
                              $"192.0.2.10 - - [{A}:13:56:00 +0000] ""POST /form HTTP/1.1"" 404 512 ""-"" ""curl/8.0""",
                              $"192.0.2.11 - - [{A}:13:57:00 +0000] ""GET /x HTTP/1.1"" abc 512 ""-"" ""curl/8.0""",
                              $"192.0.2.12 - - [{A}:13:58:00 +0000] ""GET /y HTTP/1.1 200 5")
        UI.Run(
            Sub()
                Dim F = Start()
                LoadFolder(F, IIS)
                ' "Files: 2" because the subfolder's file is not read; 7 entries are loaded, and
                ' the 5 inside the date range are listed.
                Assert.Contains($"Files: 2{vbCrLf}MB: 0{vbCrLf}Entries: 7{vbCrLf}Entries filtered: 5", F.StatusUI.Text)
                Assert.Equal(5, F.ResultUI.Items.Count)
                Assert.Equal("Mozilla/5.0 (Windows NT 10.0)", Entries(2).UserAgent)
                Assert.Equal((500L, 19L, 13L), (Entries(5).Status, Entries(5).StatusSub, Entries(5).StatusWin))
                Assert.Empty(Messages)

                LoadFolder(F, Broken)
                ' The message is cut at the first line break at or after position 70. The prefix
                ' up to "Line:" is shorter than that, so the cut falls after the quoted log line,
                ' and only the file, the line number and the line itself are compared.
                Assert.Equal("Errors parsing files.: broken.log ~ Line# (1-indexed):3" & vbCrLf & $"Line:{Day2} 12:00:01 not-an-ip GET /bad 200", Messages.Single.Substring(0, Messages.Single.IndexOf(vbCrLf, 70)))
                Assert.Single(Entries)

                F.IISApacheUI.Checked = False
                Assert.Equal("Apache", F.IISApacheUI.Text)
                LoadFolder(F, Apache)
                ' A line that parses but does not convert has no line number; a malformed one has.
                Assert.Contains("access.log ~ Line# (1-indexed):-1" & vbCrLf & "Line:" & vbCrLf & "Input string was not in a correct format.", Messages(1))
                ' Both Apache reports are in Messages(1), because the broken folder's message is
                ' still first in the list.
                Assert.Contains("access.log ~ Line# (1-indexed):4" & vbCrLf & $"Line:192.0.2.12 - - [{A}:13:58:00 +0000] ""GET /y HTTP/1.1 200 5", Messages(1))
                ' Only the two good lines become entries.
                Assert.Equal(2, Entries.Count)
                Assert.Equal(("frank", "GET", "/apache_pb.gif", "HTTP/1.0", 2326L), (Entries(0).C_UserName, Entries(0).Method, Entries(0).URIStem, Entries(0).HTTP_V, Entries(0).SentBytes))
                Assert.Equal("Mozilla/4.08 [en] (Win98; I ;Nav)", Entries(0).UserAgent)

                ' Selected files, in IIS mode again.
                F.IISApacheUI.Checked = True
                ' The chosen file sits in the IIS folder; after a files load the SourceFolder
                ' setting becomes that file's folder.
                UI.FileName = IO.Path.Combine(IIS, "u_ex2.log")
                F.SelectFilesUI.PerformClick()
                UI.FileName = String.Empty
                ' A files load reports "Entries :" with a space, unlike the folder load's status.
                Assert.Contains($"Files: 1{vbCrLf}MB: 0{vbCrLf}Entries : 2", F.StatusUI.Text)
                Assert.Equal(IIS, Global.IISLogView.My.MySettings.Default.SourceFolder)
            End Sub)
    End Sub

    <Fact>
    Public Sub FilterTakesTheDateRangeAndTheSearchTerms()
        Dim IIS = IISFolder()
        UI.Run(
            Sub()
                Dim F = Start()
                LoadFolder(F, IIS)

                ' The empty second term is dropped and the field name is capitalized.
                SetTerms(F, "status 404", "")
                Assert.Equal("Status 404", F.SearchTermsUI.Text)
                F.ReFilterUI.PerformClick()
                Assert.Equal({"404"}, Column(F, "Status"))

                ' "Status 40" matches both 404 and 401, and the NOT term hits the 401 row, whose
                ' client is 198.51.100.9. With NotWins checked the NOT match removes that row;
                ' unchecked, the positive match keeps it, giving 404 then 401.
                SetTerms(F, "Status 40", "not C_IP 198.51")
                F.ReFilterUI.PerformClick()
                Assert.Equal({"404"}, Column(F, "Status"))
                F.NotWinsUI.Checked = False
                F.ReFilterUI.PerformClick()
                Assert.Equal({"404", "401"}, Column(F, "Status"))

                ' Only NOT terms: everything stays unless NOT wins.
                SetTerms(F, "NOT C_IP 127.0.0.1")
                F.ReFilterUI.PerformClick()
                ' With NotWins unchecked, a NOT-only filter keeps all five in-range rows.
                Assert.Equal(5, F.ResultUI.Items.Count)
                F.NotWinsUI.Checked = True
                CallPrivate(F, "OnKeyDown", New KeyEventArgs(Keys.F5))
                Assert.Equal({"192.0.2.7", "198.51.100.9", "203.0.113.4"}, Column(F, "C_IP"))

                ' Terms typed with the caret still in the box count at F5.
                F.SearchTermsUI.Focus()
                ' The text is set without SetTerms, so no LostFocus step runs before the key
                ' press.
                F.SearchTermsUI.Text = "Status 401"
                CallPrivate(F, "OnKeyDown", New KeyEventArgs(Keys.F5))
                Assert.Equal({"401"}, Column(F, "Status"))

                ' A leading apostrophe turns a term off, and a quoted value may hold spaces and a
                ' parenthesis. Only the 401 row, with the X11 agent, is left, and the box keeps
                ' the text as typed.
                SetTerms(F, "'Status 404", "UserAgent ""Mozilla/5.0 (X11""")
                Assert.Equal("'Status 404" & vbCrLf & "UserAgent ""Mozilla/5.0 (X11""", F.SearchTermsUI.Text)
                F.ReFilterUI.PerformClick()
                Assert.Equal({"401"}, Column(F, "Status"))

                ' With the range starting yesterday, only the two Day2 entries remain; SetTerms
                ' with no terms clears the filter.
                F.StartDTUI.Value = Date.Today.AddDays(-1)
                SetTerms(F)
                F.ReFilterUI.PerformClick()
                Assert.Equal({"500", "999"}, Column(F, "Status"))

                ' Nothing to list: the header stays, with no row to click.
                SetTerms(F, "Status 302")
                F.ReFilterUI.PerformClick()
                Assert.Equal(22, F.ResultUI.Columns.Count)
                Assert.Empty(F.ResultUI.Items)

                ' A bad term is reported and no load starts.
                SetTerms(F, "Bogus 1", "Status")
                ' Both term errors come in one message, one line each.
                Assert.Equal("Error parsing SearchTerms.: Bogus is not recognized as a field name." & vbCrLf & "Status must have 2 or 3 parts separated by space." & vbCrLf, Messages.Single)
                Assert.Equal("Bogus 1" & vbCrLf & "Status", F.SearchTermsUI.Text)
                ' With invalid terms the folder click adds a second message and loads nothing, so
                ' the 7 entries from before stay.
                F.SelectFolderUI.PerformClick()
                Assert.Equal(2, Messages.Count)
                Assert.Equal(7, Entries.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub ResultRowsCarryTheirIndexAndExplainTheirStatus()
        Dim IIS = IISFolder()
        UI.Run(
            Sub()
                Dim F = Start()
                LoadFolder(F, IIS)
                Assert.Equal({"Index", "TimeStamp", "S_IP", "Host", "S_HostName", "SiteName", "Method", "HTTP_V", "URIStem", "URIQuery", "S_Port", "C_UserName", "Cookie", "C_IP", "UserAgent", "Referrer", "Status", "StatusSub", "StatusWin", "Time_ms", "SentBytes", "RecBytes"},
                             F.ResultUI.Columns.Cast(Of ColumnHeader).Select(Function(C) C.Text))
                ' Each row's Tag is its index in Entries. Indexes 0 and 1 are the old,
                ' out-of-range entries, so the rows carry 2 to 6.
                Assert.Equal({2, 3, 4, 5, 6}, F.ResultUI.Items.Cast(Of ListViewItem).Select(Function(Row) CInt(Row.Tag)))
                ' Column 14 is UserAgent.
                Assert.True(F.ResultUI.Columns(14).Width > 150)

                ' Exact substatus from the IIS list, else the general list, else unknown.
                For Each Expected In {(1, "Status: 404, StatusSub: 3 - MIME type restriction - "), (2, "Status: 401, StatusSub: 1 - Logon failed - "),
                                      (3, "Status: 500, StatusSub: 19 - Configuration data is invalid - "), (0, "Status: 200, StatusSub: 0 - OK - The request succeeded."),
                                      (4, "Status: 999, StatusSub: 0 - Unknown Status. - ")}
                    ' Clearing first leaves one row selected, so the status describes that row
                    ' alone. Rows 0 to 4 are entries 2 to 6.
                    F.ResultUI.SelectedItems.Clear()
                    F.ResultUI.Items(Expected.Item1).Selected = True
                    Assert.Contains(Expected.Item2, F.StatusUI.Text)
                    ' Only row 1, the 404 entry, has a win32 status other than 0. Its status text
                    ' ends with the Win32Exception message for 50.
                    If Expected.Item1 = 1 Then Assert.EndsWith("WinStatus: " & New ComponentModel.Win32Exception(50).Message, F.StatusUI.Text)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub OnlyTheNewest50000AreListedAndStopEndsALoad()
        ' 50010 entries, two per second: I \ 2 gives the time and I Mod 2 the status, so I = 3 is
        ' 00:00:01 with status 201. The last time is 25004 seconds, under a day, so hh:mm:ss never
        ' wraps.
        Dim Lines = {"#Fields: date time c-ip sc-status"}.Concat(Enumerable.Range(0, 50010).Select(Function(I) $"{Day2} {TimeSpan.FromSeconds(I \ 2):hh\:mm\:ss} 127.0.0.1 {200 + I Mod 2}")).ToArray
        Dim Big = WriteLog("big", "big.log", Lines)
        Dim Spoken As New IO.StringWriter
        ' Standard error goes to a StringWriter, so the test can read what the form writes to the
        ' console.
        Console.SetError(Spoken)
        UI.Run(
            Sub()
                Dim F = Start()
                LoadFolder(F, Big)
                Assert.Contains("Too many to list, only listing newest 50,000 !", F.StatusUI.Text)
                Assert.Equal(50000, F.ResultUI.Items.Count)
                ' 50010 less 50000 leaves the 10 oldest unlisted, so the first row holds entry 10.
                Assert.Equal(10, CInt(F.ResultUI.Items(0).Tag))
                Assert.Contains("Too many entries, only newest 50000 shown.", Spoken.ToString)
                Assert.Contains("IIS log finished.", Spoken.ToString)

                ' A Forms Timer ticks on the UI thread, so Stop is clicked only while the load
                ' lets window messages through.
                Dim Clicker As New Timer With {.Interval = 200}
                AddHandler Clicker.Tick, Sub() F.StopUI.PerformClick()
                Clicker.Start()
                LoadFolder(F, Big)
                Clicker.Stop()
                Assert.Contains("User stop requested, work incomplete.", Messages.Single)
                ' The stop may land during reading or during listing, so either the entries or the
                ' rows must fall short.
                Assert.True(Entries.Count < 50010 OrElse F.ResultUI.Items.Count < 50000)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClientNamesAreResolvedCachedShownAndCleared()
        Dim IIS = IISFolder()
        UI.Run(
            Sub()
                Dim F = Start()
                LoadFolder(F, IIS)
                ' From 300 days back, all seven entries are in range, including the 200 days old
                ' one.
                F.StartDTUI.Value = Date.Today.AddDays(-300)

                SetTerms(F, "C_Hostnames localhost")
                F.ReFilterUI.PerformClick()
                ' Without resolving, no names are looked up, so nothing matches and the cache
                ' stays empty.
                Assert.EndsWith("Entries filtered: 0", F.StatusUI.Text)
                Assert.Empty(DNSCache)

                F.ResolveClient100DaysUI.Checked = True
                F.ReFilterUI.PerformClick()
                Assert.Equal(3, F.ResultUI.Items.Count)
                Assert.Equal("localhost", DNSCache(Net.IPAddress.Parse("127.0.0.1")))
                Assert.Equal("-", DNSCache(Net.IPAddress.Parse("192.0.2.7")))
                Assert.Equal("4", F.DNSCountUI.Text)

                ' All ages: the 200 days old entry is looked up too.
                F.ResolveClientUI.Checked = True
                F.ReFilterUI.PerformClick()
                Assert.Equal("-", DNSCache(Net.IPAddress.Parse("192.0.2.200")))
                Assert.Equal("5", F.DNSCountUI.Text)

                F.ViewDNSUI.PerformClick()
                ' The page is written to the process temp folder, with a count line and a tab
                ' between each address and its name.
                Dim Page = IO.File.ReadAllText(IO.Path.Combine(hFileSystem.UserProcessTempFolder, "DNSCache.html"))
                Assert.Contains($"DNS entries count: 5{Environment.NewLine}", Page)
                Assert.Contains($"127.0.0.1{vbTab}localhost", Page)

                ' Clear only the unresolved ones, then all.
                Messages.Clear()
                ' The first Yes answers "Really?" and the second answers "Only clear unresolved?",
                ' so the "-" entries go and localhost stays.
                Answers.Enqueue(DialogResult.Yes) : Answers.Enqueue(DialogResult.Yes)
                F.ClearDNSUI.PerformClick()
                Assert.Equal("1", F.DNSCountUI.Text)
                Assert.Equal({Net.IPAddress.Parse("127.0.0.1")}, DNSCache.Keys)
                ' Closing stores the cache back in the settings, which the next run reads.
                F.Close()
            End Sub)
        Assert.NotEmpty(Global.IISLogView.My.MySettings.Default.DNSCache)
        Dim Saved = Global.IISLogView.My.MySettings.Default.DNSCache
        UI.Run(
            Sub()
                Dim F = Start(Saved)
                Assert.Contains("DNSCache has 1 entries loaded.", F.StatusUI.Text)
                ' Yes and then No clears every entry.
                Answers.Enqueue(DialogResult.Yes) : Answers.Enqueue(DialogResult.No)
                F.ClearDNSUI.PerformClick()
                Assert.Equal("0", F.DNSCountUI.Text)
                Assert.Equal({"Clearing cache will slow down next runs.: Really?", "IISLogView: Only clear unresolved?"}, Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub RowsGoToTheClipboardAndEntriesToAFile()
        Dim IIS = IISFolder()
        Dim TSV = IO.Path.Combine(Logs, "entries.tsv")
        UI.Run(
            Sub()
                Dim F = Start()
                LoadFolder(F, IIS)
                ' Rows 1 and 2 hold entries 3 and 4; the copy is a header line plus one
                ' tab-separated line per selected row.
                F.ResultUI.Items(1).Selected = True
                F.ResultUI.Items(2).Selected = True
                F.ToClipUI.PerformClick()
                Dim Clip = Clipboard.GetText.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                Assert.Equal(3, Clip.Length)
                Assert.StartsWith("Index" & vbTab & "TimeStamp" & vbTab & "S_IP", Clip(0))
                Assert.StartsWith("3" & vbTab, Clip(1))
                ' Row 1 is the 404 entry, with Status, StatusSub and StatusWin of 404, 3 and 50.
                Assert.Contains(vbTab & "404" & vbTab & "3" & vbTab & "50" & vbTab, Clip(1))

                UI.FileName = TSV
                F.ToFileUI.PerformClick()
                UI.FileName = String.Empty
            End Sub)
        Dim Lines = IO.File.ReadAllLines(TSV)
        ' A header plus all 7 entries, in range or not. Lines(3) is entry 2, the Windows agent,
        ' with all 22 fields.
        Assert.Equal(8, Lines.Length)
        Assert.StartsWith("Index" & vbTab & "TimeStamp" & vbTab & "S_IP" & vbTab & "Host", Lines(0))
        Assert.Equal(22, Lines(3).Split(ControlChars.Tab).Length)
        Assert.Contains(vbTab & "Mozilla/5.0 (Windows NT 10.0)" & vbTab, Lines(3))
    End Sub

    <Fact>
    Public Sub ToggleViewsSwapsTheSizesOfStatusAndResults()
        UI.Run(
            Sub()
                Dim F = Start()
                ' These sizes are taken before the toggle. A second toggle must bring the status
                ' box back to the search box's height and the list's right edge back to the status
                ' box's right edge.
                Dim Status = F.StatusUI.Height, Results = F.ResultUI.Width
                F.ToggleViewsUI.PerformClick()
                Assert.True(F.StatusUI.Height > Status)
                Assert.True(F.ResultUI.Width < Results)
                F.ToggleViewsUI.PerformClick()
                Assert.Equal(F.SearchTermsUI.Height, F.StatusUI.Height)
                Assert.Equal(F.StatusUI.Right - F.ResultUI.Left, F.ResultUI.Width)
            End Sub)
    End Sub

End Class
