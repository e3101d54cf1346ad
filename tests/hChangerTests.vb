Imports hChanger

Public Class hChangerTests

    ''' <summary>
    ''' UI points XDG_CONFIG_HOME at Temp/config, so the program's ApplicationData folder resolves
    ''' here and it reads Settings.xml from this folder.
    ''' </summary>
    Private Shared ReadOnly Folder As String = IO.Path.Combine(UI.Temp, "config", "SolreVex", "hChanger")

    Private Shared Sub WriteSettings(Xml As String)
        IO.Directory.CreateDirectory(Folder)
        IO.File.WriteAllText(IO.Path.Combine(Folder, "Settings.xml"), Xml)
    End Sub

    ''' <summary>
    ''' Builds one PageClass element. ResetURL is lowercased because Boolean.ToString gives True,
    ''' while XML booleans are written true or false.
    ''' </summary>
    Private Shared Function Page(Name As String, URL As String, Optional ShowFor As Integer = 8, Optional Refresh As Integer = 300, Optional Reset As Boolean = False) As String
        Return $"<PageClass><ShortName>{Name}</ShortName><ShowForSeconds>{ShowFor}</ShowForSeconds><URL>{URL}</URL><RefreshEverySeconds>{Refresh}</RefreshEverySeconds><ResetURL>{Reset.ToString.ToLower}</ResetURL></PageClass>"
    End Function

    ''' <summary>
    ''' Passing Extra replaces the default ShowSystemPage element rather than adding to it.
    ''' </summary>
    Private Shared Function Settings(Pages As String, Optional Extra As String = "<ShowSystemPage>true</ShowSystemPage>") As String
        Return $"<?xml version=""1.0""?><SettingsClass>{Extra}<Pages>{Pages}</Pages></SettingsClass>"
    End Function

    ''' <summary>
    ''' The running form, as the application framework makes it: the default instance.
    ''' </summary>
    Private Shared Function Start() As Form1
        ' Uses the same My.Forms default instance the application framework shows. The 200 ms pump
        ' lets its load events run before the asserts.
        Dim F = Global.hChanger.My.MyProject.Forms.Form1
        F.Show()
        Pump(200)
        Return F
    End Function

    <Fact>
    Public Sub StartShowsOneTabPerPageAndRepairsTheSettings()
        ' Three pages: a normal one, one with an empty name and ShowForSeconds 0, and one whose
        ' URL cannot be parsed.
        WriteSettings(Settings(Page("Alpha", "http://127.0.0.1:9/a") & Page("", "http://127.0.0.1:9/b", ShowFor:=0) & Page("Bad", "not a url")))
        UI.Run(
            Sub()
                Dim F = Start()
                ' An empty name shows as BLANK and an unparsable URL as INVALID: plus the URL. The
                ' system page is expected last.
                Assert.Equal({"Alpha", "BLANK", "INVALID: not a url", "<System>"}, F.TC_Pages.TabPages.Cast(Of TabPage).Select(Function(T) T.Text))
                ' ShowForSeconds 0 is raised to 1, and the invalid page gets a RefreshAt in year
                ' 9999, so it is never due.
                Assert.Equal(1, F.Settings.Pages(1).ShowForSeconds)
                Assert.Equal(9999, F.Settings.Pages(2).RefreshAt.Year)
                Assert.Empty(Messages)
                Assert.Contains("SELLALIX", IO.File.ReadAllText(IO.Path.Combine(Folder, "Demo-Settings.xml")))
            End Sub)

        ' Truncated XML must produce exactly one message, a read error with tips, and leave no
        ' pages and no tabs at all.
        WriteSettings("<SettingsClass><Pages>")
        UI.Run(
            Sub()
                Dim F = Start()
                Assert.Contains("Reading settings from disk.", Messages.Single)
                Assert.Contains("Tips:", Messages.Single)
                Assert.Empty(F.Settings.Pages)
                Assert.Equal(0, F.TC_Pages.TabCount)
            End Sub)
    End Sub

    <Fact>
    Public Sub PagesRotateWithoutTheSystemPageAndRefreshWhenDue()
        ' A and B refresh every second, with A resetting its URL; C has refresh 0, which the
        ' program turns into a year-9999 RefreshAt.
        WriteSettings(Settings(Page("A", "http://127.0.0.1:9/a", ShowFor:=1, Refresh:=1, Reset:=True) & Page("B", "http://127.0.0.1:9/b", ShowFor:=1, Refresh:=1) & Page("C", "http://127.0.0.1:9/c", ShowFor:=1, Refresh:=0)))
        UI.Run(
            Sub()
                Dim F = Start()
                Dim FirstRefresh = F.Settings.Pages(0).RefreshAt
                Dim Seen As New HashSet(Of Integer)
                ' The condition always ends False, so WaitFor pumps for the full 6 seconds while
                ' Seen records every index that gets selected.
                WaitFor(Function() Seen.Add(F.TC_Pages.SelectedIndex) AndAlso False, 6000)
                Assert.Equal({0, 1, 2}, Seen.OrderBy(Function(I) I))
                ' A RefreshAt more than a second after the first one shows that a refresh moved it
                ' forward.
                Assert.True(F.Settings.Pages(0).RefreshAt > FirstRefresh.AddSeconds(1))
                Assert.True(F.Settings.Pages(1).RefreshAt > FirstRefresh.AddSeconds(1))
                Assert.Equal(9999, F.Settings.Pages(2).RefreshAt.Year)
                Assert.Empty(Messages)

                ' On the system page the rotation stops.
                F.TC_Pages.SelectedIndex = 3
                ' 2.5 seconds covers two 1-second showings, so an unchanged index shows that
                ' rotation has stopped.
                Pump(2500)
                Assert.Equal(3, F.TC_Pages.SelectedIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub PauseHoldsTheRotationUntilItsCountRunsOut()
        WriteSettings(Settings(Page("A", "http://127.0.0.1:9/a", ShowFor:=1) & Page("B", "http://127.0.0.1:9/b", ShowFor:=1), "<ShowPauseButton>true</ShowPauseButton>"))
        UI.Run(
            Sub()
                Dim F = Start()
                ' Pause is a private field, so it is fetched by reflection.
                Dim Pause = CType(GetPrivate(F, "Pause"), CheckBox)
                Assert.Equal("Pause", Pause.Text)
                Pause.Checked = True
                Dim Index = F.TC_Pages.SelectedIndex
                Pump(2500)
                Assert.Equal(Index, F.TC_Pages.SelectedIndex)
                ' Each call counts the pause down. The test expects 300 calls to exhaust the count
                ' and uncheck Pause.
                For i = 1 To 300
                    CallPrivate(F, "IsUpdatePaused")
                Next
                Assert.False(Pause.Checked)
                Assert.True(WaitFor(Function() F.TC_Pages.SelectedIndex <> Index, 3000))
            End Sub)
    End Sub

    <Fact>
    Public Sub SystemPageShowsBuildSettingsAndHelp()
        Dim Xml = Settings(Page("A", "http://127.0.0.1:9/a"))
        WriteSettings(Xml)
        UI.Run(
            Sub()
                Dim F = Start()
                ' With one page, the system page is tab 1, and it holds a single TextBox.
                Dim Text = F.TC_Pages.TabPages(1).Controls.OfType(Of TextBox).Single.Text
                ' The text is a build line, the settings path, a blank line, and then the settings
                ' XML exactly as written.
                Assert.StartsWith("Release build: 2026-11-17" & vbCrLf & IO.Path.Combine(Folder, "Settings.xml") & vbCrLf & vbCrLf & Xml, Text)
                Assert.Contains("MonitorNumber -1 for a normal window", Text)
                Assert.EndsWith("ResetURL sets page back to URL before refresh.", Text)
            End Sub)
    End Sub

    ''' <summary>
    ''' Cases: -1 with no size gives a sizable normal window; any width gives a borderless window at
    ''' the given bounds; 0 or 1 gives a borderless window over the first screen; 5 gives a sizable
    ''' window filling the primary working area.
    ''' </summary>
    <Theory>
    <InlineData(-1, 0, FormBorderStyle.Sizable)>
    <InlineData(-1, 800, FormBorderStyle.None)>
    <InlineData(0, 0, FormBorderStyle.None)>
    <InlineData(0, 800, FormBorderStyle.None)>
    <InlineData(1, 0, FormBorderStyle.None)>
    <InlineData(5, 0, FormBorderStyle.Sizable)>
    Public Sub WindowPlacementFollowsMonitorNumberAndLocAndSize(Monitor As Integer, Width As Integer, Border As FormBorderStyle)
        ' Height is half the width, so width 800 gives bounds 10, 20, 800, 400, and width 0 gives
        ' no size.
        WriteSettings(Settings(Page("A", "http://127.0.0.1:9/a"), $"<MonitorNumber>{Monitor}</MonitorNumber><LocAndSize><Left>10</Left><Top>20</Top><Width>{Width}</Width><Height>{Width \ 2}</Height></LocAndSize>"))
        UI.Run(
            Sub()
                Dim F = Start()
                Pump(300)
                Assert.Equal(Border, F.FormBorderStyle)
                ' Select Case True takes the first branch that holds, so -1 with width 800 is
                ' checked as a sized window.
                Select Case True
                    Case Monitor = -1 AndAlso Width = 0
                        Assert.False(F.TopMost)
                        Assert.Equal(F.MinimumSize, F.Size)
                    Case Width > 0
                        Assert.True(F.TopMost)
                        Assert.Equal(New Rectangle(10, 20, 800, 400), F.Bounds)
                    Case Monitor = 5
                        Assert.Equal(Screen.PrimaryScreen.WorkingArea, F.Bounds)
                    Case Else
                        Assert.Equal(Screen.AllScreens(0).Bounds, F.Bounds)
                End Select
            End Sub)
    End Sub

    <Fact>
    Public Sub StartAndStopAreLogged()
        WriteSettings(Settings(Page("A", "http://127.0.0.1:9/a")))
        ' UI sets MONO_EVENTLOG_TYPE so that event log entries are written as files under this
        ' folder.
        Dim Logs = IO.Path.Combine(UI.Temp, "eventlog")
        UI.Run(
            Sub()
                ' Closing and then pumping lets the closing handlers write the Stop entry before
                ' the files are read.
                Start().Close()
                Pump(200)
            End Sub)
        Dim Entries = IO.Directory.GetFiles(Logs, "*.log", IO.SearchOption.AllDirectories).Select(Function(File) IO.File.ReadAllText(File)).ToList
        Assert.Contains(Entries, Function(E) E.Contains("hChanger - Start"))
        Assert.Contains(Entries, Function(E) E.Contains("hChanger - Stop"))
    End Sub

End Class
