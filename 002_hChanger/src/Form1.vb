' Main window that cycles through web pages from the settings, each in its own tab and browser,
' and can fill one or all monitors. Load reads the settings, writes a demo settings file, and adds
' the pause button, page tabs and optional system tab. It then starts two timers. ChangePage
' refreshes pages that are due and switches tabs when the shown page's time is up; it relies on
' tab i holding Settings.Pages(i). SpotMe places the window borderless over the chosen area.
Imports System.IO
Imports System.Windows.Forms

Public Class Form1

    Public Settings As SettingsClass

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Oups
        Icon = hIcons.GetApplicationIcon(Icon)
        ' Freezes the designer size as the smallest size the user can shrink to.
        MinimumSize = Size
        Log("Start")
        Settings = SettingsClass.LoadSettings

        Using Browser As New WebBrowser
            Log("Browser: " & Browser.Version.ToString)
        End Using

        ' Save a DemoSettings.xml every time.
        Dim DemoSettings As New SettingsClass With {
            .MonitorNumber = -1,
            .LocAndSize = New SettingsClass.Rectangle(200, 100, 300, 250)
        }
        Dim Qwant As New SettingsClass.PageClass With {
            .ShortName = "Qwant",
            .URL = "https://qwant.com",
            .RefreshEverySeconds = 3600
        }
        DemoSettings.Pages.Add(Qwant)
        Dim Sellalix As New SettingsClass.PageClass With {
            .ShortName = "SELLALIX",
            .URL = "https://www.demo-page.example",
            .RefreshEverySeconds = 3600
        }
        DemoSettings.Pages.Add(Sellalix)
        ' Written on every start with two sample pages; it does not replace the Settings loaded
        ' above.
        SettingsClass.SaveSettings(hFileSystem.ApplicationDataUserFolder() & "Demo-Settings.xml", DemoSettings)

        ' Setup anything that can commit exceptions.
        If Settings.ShowPauseButton Then
            Pause.Checked = False
            Pause.Appearance = Appearance.Button
            Pause.Text = "Pause"
            Controls.Add(Pause)
            Pause.AutoSize = True
            Pause.Font = New Font(Pause.Font.FontFamily, Pause.Font.Size * 0.8)
            Pause.TextAlign = ContentAlignment.MiddleCenter
            Pause.Top = ClientRectangle.Top
            ' The Top and Right anchors keep the button in the top-right corner when the window
            ' resizes.
            Pause.Left = ClientRectangle.Right - Pause.Width
            Pause.Anchor = AnchorStyles.Top + AnchorStyles.Right
            Pause.BringToFront()
        End If

        ' Setup things that can take long time and that we don't need to monitor for exceptions.
        SpotMe.Interval = 30
        ' The short first interval lets the form appear before SpotMe_Tick repositions it; the
        ' tick then sets its own one-minute interval.
        SpotMe.Start()

        ' Page tabs are added before the system tab, so the system tab's index equals
        ' Settings.Pages.Count.
        SetupPages(Settings.Pages)
        SetupSystemPage()

        ChangePage.Interval = 1000
        ChangePage.Start()
    End Sub

    Private Sub Form1_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Log("Stop")
    End Sub

    Private Sub SetupPages(Pages As List(Of SettingsClass.PageClass))
        For Each p In Pages

            ' Create TabPage.
            Dim tb = New TabPage(p.ShortName)
            TC_Pages.TabPages.Add(tb)
            ' The tab and browser are kept on the page object so ChangePage_Tick can refresh and
            ' select them by page.
            p.TabPage = tb

            ' Create Browser and add to TabPage.
            Dim Browser = New WebBrowser
            tb.Controls.Add(Browser)
            p.Browser = Browser
            Browser.Dock = DockStyle.Fill

            ' Suppress script errors.
            Browser.ScriptErrorsSuppressed = True

            ' Set URL into Browser.
            Try
                Browser.Url = New Uri(p.URL)
            Catch ex As Exception
                ' Invalid URL, never refresh.
                tb.Text = "INVALID: " & p.URL
                ' A RefreshAt in the year 9999 never falls before Now, so the refresh loop skips
                ' this page.
                p.RefreshAt = New DateTime(year:=9999, month:=1, day:=1)
            End Try
        Next
    End Sub
    Private Sub SetupSystemPage()
        If Not Settings.ShowSystemPage Then Exit Sub

        Dim tb = New TabPage("<System>")
        TC_Pages.TabPages.Add(tb)

        Dim txt As New TextBox
        txt.ScrollBars = ScrollBars.Both
        txt.ReadOnly = True
        txt.Multiline = True
        txt.WordWrap = False
        txt.Font = New Font(txt.Font.FontFamily, txt.Font.Size * 0.8)
        txt.Dock = DockStyle.Fill
        tb.Controls.Add(txt)

        ' Show settings.
        txt.Text = BuildTimeStampModule.GetBuildInfo & vbCrLf &
            SettingsFile() & vbCrLf & vbCrLf
        Try
            ' Detects the encoding from a byte order mark; on failure the error is logged and the
            ' page keeps only the header and help text.
            Using sr As New StreamReader(SettingsFile, True)
                txt.AppendText(sr.ReadToEnd())
            End Using
        Catch ex As Exception
            Log("Showing settings." & vbCrLf & ex.Message)
        End Try

        ' Help how to modify settings.
        txt.AppendText(
            vbCrLf & vbCrLf &
            "Settings are read from %appdata%\SolreVex\hChanger\Settings.xml or the only commandline argument pointing to a file." & vbCrLf &
            "%appdata%\SolreVex\hChanger\Demo-Settings.xml is written at startup." & vbCrLf &
            "MonitorNumber -1 for a normal window, 0 for all screens or screen number as seen from Identify." & vbCrLf &
            "When using LocAndSize (not zeroes) MonitorNumber is ignored. Use TimeAndPlace.exe to understand or measure Windows coordinates." & vbCrLf &
            "SystemPage is this page." & vbCrLf &
            "PauseButton allows user to pause changing." & vbCrLf &
            "ShortName is shown in tab." & vbCrLf &
            "ShowForSeconds before changing tab." & vbCrLf &
            "URL is the base page." & vbCrLf &
            "RefreshEverySeconds is time between F5." & vbCrLf &
            "ResetURL sets page back to URL before refresh."
            )
    End Sub
    Private Function IsUpdatePaused() As Boolean
        Static ChangeCount As Integer = 0
        If Pause.Checked Then
            ChangeCount += 1
            ' ChangePage ticks every second, so a pause ends itself after 301 paused ticks, about
            ' five minutes. Rotation resumes on the next tick.
            If ChangeCount > 300 Then
                ChangeCount = 0
                Pause.Checked = False
            End If
            Return True
        Else
            ChangeCount = 0
            Return False
        End If

    End Function
    Private WithEvents ChangePage As New Timer
    Private Sub ChangePage_Tick(sender As Object, e As EventArgs) Handles ChangePage.Tick
        If IsUpdatePaused() Then Exit Sub

        ' Returns while the system tab is selected, so nothing is refreshed or rotated until
        ' another tab is chosen.
        If TC_Pages.SelectedIndex < 0 OrElse TC_Pages.SelectedIndex >= Settings.Pages.Count Then Exit Sub

        Dim CurrentPageIndex As Integer = TC_Pages.SelectedIndex
        Dim CurrentPage = Settings.Pages(CurrentPageIndex)
        Dim Now As Date = DateTime.Now

        ' Is it time to refresh any page?
        For ix = 0 To Settings.Pages.Count - 1
            ' A due page that is on screen is skipped unless it is the only page. Its RefreshAt
            ' stays in the past, so it refreshes on the first tick after another tab is shown.
            If Settings.Pages(ix).RefreshAt < Now Then
                ' Do not refresh currently viewed page if other pages wait for refresh.
                If ix <> CurrentPageIndex OrElse Settings.Pages.Count = 1 Then
                    ' Should be reset to original URL, such as a login page or like a chatbox list page.
                    If Settings.Pages(ix).ResetURL Then
                        ' Navigating to URL again discards wherever the page has moved to, instead
                        ' of reloading the current address.
                        Settings.Pages(ix).Browser.Url = New Uri(Settings.Pages(ix).URL)
                    Else
                        Settings.Pages(ix).Browser.Refresh(WebBrowserRefreshOption.Completely)
                    End If
                    Settings.Pages(ix).RefreshAt = Now + TimeSpan.FromSeconds(Settings.Pages(ix).RefreshEverySeconds)
                End If
            End If
        Next

        ' Is it time to go somewhere else?
        If CurrentPage.ShowFinish < Now Then
            ' Show the next page until reaching the system page.
            Dim nextPageIndex As Integer = GetNextPage(CurrentPageIndex, Settings.Pages.Count + 1)
            TC_Pages.SelectedTab = Settings.Pages(nextPageIndex).TabPage
            ' Only the newly shown page gets a deadline; the page left behind keeps its old
            ' ShowFinish until it is shown again.
            Settings.Pages(nextPageIndex).ShowFinish = Now + TimeSpan.FromSeconds(Settings.Pages(nextPageIndex).ShowForSeconds)
        End If

    End Sub
    ''' <summary>
    ''' Called with Pages.Count + 1, so it returns 0 once CurrentPage reaches Pages.Count - 1. For 3
    ''' pages: 0 goes to 1, 1 to 2, and 2 wraps to 0.
    ''' </summary>
    Private Function GetNextPage(CurrentPage As Integer, TotalCount As Integer) As Integer
        If CurrentPage < TotalCount - 2 Then
            Return CurrentPage + 1
        Else
            Return 0
        End If
    End Function

    Private WithEvents SpotMe As New Timer
    Private Sub SpotMe_Tick(sender As Object, e As EventArgs) Handles SpotMe.Tick
        ' Restarted only outside normal-window mode, so with MonitorNumber -1 and no LocAndSize
        ' the tick runs once.
        SpotMe.Stop()
        If Settings.MonitorNumber = -1 AndAlso Not Settings.LocAndSize.IsSet() Then
            ' Do not simulate a F11.
        Else
            Cursor.Position = New Point(32000, 32000)
            TopMost = True
            WindowState = FormWindowState.Normal
            FormBorderStyle = FormBorderStyle.None
            Try
                If Settings.MonitorNumber = 0 AndAlso Not Settings.LocAndSize.IsSet() Then
                    ' monitor=0 spreads across ALL monitors, unless LocAndSize is set.
                    Dim Left As Integer = &H10001
                    Dim Top As Integer = &H10001
                    Dim Bottom As Integer = -&H10001
                    Dim Right As Integer = -&H10001
                    For Each scr In Screen.AllScreens
                        If scr.Bounds.Left < Left Then Left = scr.Bounds.Left
                        If scr.Bounds.Top < Top Then Top = scr.Bounds.Top
                        If scr.Bounds.Bottom > Bottom Then Bottom = scr.Bounds.Bottom
                        If scr.Bounds.Right > Right Then Right = scr.Bounds.Right
                    Next
                    Height = Bottom - Top
                    Width = Right - Left
                    Me.Top = Top
                    Me.Left = Left
                ElseIf Settings.LocAndSize.IsSet() Then
                    Bounds = Settings.LocAndSize.DrawingRectangle
                Else
                    ' MonitorNumber counts from 1; a number beyond Screen.AllScreens throws, and
                    ' the Catch below handles it.
                    Bounds = Screen.AllScreens(Settings.MonitorNumber - 1).Bounds
                End If
            Catch ex As Exception
                FormBorderStyle = FormBorderStyle.Sizable
                ' On any failure, falls back to a sizable window over the primary screen's working
                ' area.
                Bounds = Screen.PrimaryScreen.WorkingArea
                Log("Spotting monitor " & Settings.MonitorNumber.ToString)
            End Try
            ' Monitors should not be plugged in and out very much. Let's take one check every minute.
            SpotMe.Interval = 60000
            SpotMe.Start()
        End If
    End Sub

    Public Shared Sub Log(Message As String)
        ' The static lock serialises all calls, and any failed event log write is swallowed, so
        ' Log never throws.
        Static o As New Object
        SyncLock o
            Try
                EventLog.WriteEntry("Application", "hChanger - " & Message, EventLogEntryType.Information)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    Public Function SettingsFile() As String
        ' First parameter is path to this executable.
        If Environment.GetCommandLineArgs().Length = 2 Then
            Return Environment.GetCommandLineArgs()(1)
        Else
            Return hFileSystem.ApplicationDataUserFolder() & "Settings.xml"
        End If
    End Function


    Public Sub Oups(sender As Object, e As UnhandledExceptionEventArgs)
        Log(e.ExceptionObject.ToString)
        Static o As New Object
        ' Each exception is logged first, then its message box waits its turn on the shared lock.
        SyncLock o
            MsgBox("Unhandled error has been logged. Restart program and contact support.", MsgBoxStyle.Critical)
            Application.Exit()
        End SyncLock
    End Sub

End Class
