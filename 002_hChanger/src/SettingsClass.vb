' Holds the program's settings and moves them to and from an XML file with XmlSerializer.
' LoadSettings reads Form1.SettingsFile and then normalises each page. It also seeds each page's
' runtime timers, ShowFinish and RefreshAt. These timers are marked XmlIgnore, as are the page's
' tab and browser, so none of them are written to the file. Any load failure is logged, shown to
' the user and replaced by a default SettingsClass. SaveSettings writes the whole object to the
' given path and only logs failures.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<Serializable>
Public Class SettingsClass
    <Serializable>
    Public Class Rectangle
        Public Left As Integer = 0
        Public Top As Integer = 0
        Public Width As Integer = 0
        Public Height As Integer = 0

        Public Sub New(Left As Integer, Top As Integer, Width As Integer, Height As Integer)
            Me.Left = Left
            Me.Top = Top
            Me.Width = Width
            Me.Height = Height
        End Sub
        ''' <summary>
        ''' Public parameterless constructor, which XmlSerializer needs to rebuild a Rectangle from
        ''' the file.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Only Width and Height decide this, so an all-zero default rectangle reports False even
        ''' if Left or Top were set.
        ''' </summary>
        Public Function IsSet() As Boolean
            Return Me.Width <> 0 OrElse Me.Height <> 0
        End Function
        Public Function DrawingRectangle() As Drawing.Rectangle
            Return New Drawing.Rectangle(Me.Left, Me.Top, Me.Width, Me.Height)
        End Function
    End Class
    Public Class PageClass
        Public ShortName As String = ""
        Public ShowForSeconds As Integer = 8
        Public URL As String = ""
        Public RefreshEverySeconds As Integer = 300
        Public ResetURL As Boolean = False
        <XmlIgnore> Public ShowFinish As Date
        <XmlIgnore> Public RefreshAt As Date
        <XmlIgnore> Public TabPage As TabPage
        <XmlIgnore> Public Browser As WebBrowser
    End Class

    Public MonitorNumber As Integer = -1
    Public LocAndSize As New SettingsClass.Rectangle()
    Public ShowSystemPage As Boolean = False
    Public ShowPauseButton As Boolean = False
    Public Pages As List(Of PageClass) = New List(Of PageClass)

    Public Shared Function LoadSettings() As SettingsClass
        Dim ReturnVal As New SettingsClass
        Try
            Dim xs As New XmlSerializer(GetType(SettingsClass))

            Using fstr As New FileStream(Form1.SettingsFile, FileMode.Open, FileAccess.Read)
                ReturnVal = DirectCast(xs.Deserialize(fstr), SettingsClass)
            End Using

            ' Runs only after a successful deserialize, so every page starts its timers counting
            ' from load time.
            For Each Pg As PageClass In ReturnVal.Pages
                If Pg.ShortName = "" Then Pg.ShortName = "BLANK"
                ' Show time is clamped to at least one second, e.g. 0 or -5 becomes 1.
                If Pg.ShowForSeconds < 1 Then Pg.ShowForSeconds = 1
                Pg.ShowFinish = Date.Now + TimeSpan.FromSeconds(Pg.ShowForSeconds)
                ' Any interval below 1 turns refresh off: it is stored as 0 and RefreshAt is
                ' pushed to a far-future date that a running clock won't reach.
                If Pg.RefreshEverySeconds < 1 Then
                    Pg.RefreshEverySeconds = 0
                    Pg.RefreshAt = New Date(9999, 1, 1)
                Else
                    Pg.RefreshAt = Date.Now + TimeSpan.FromSeconds(Pg.RefreshEverySeconds)
                End If
            Next
        Catch ex As Exception
            Form1.Log("Reading settings from disk." + vbCrLf + ex.Message)
            MsgBox("Reading settings from disk." + vbCrLf + ex.Message + vbCrLf + "Tips:" + vbCrLf + "Settings.txt must be saved in UTF8 format." + vbCrLf + "Some characters must be escaped, such as: &amp; for &" + vbCrLf + "See http://en.wikipedia.org/wiki/Xml#Escaping .")
            ' Any failure, including one in the loop above, discards everything read and falls
            ' back to defaults: no pages and MonitorNumber -1.
            ReturnVal = New SettingsClass
        End Try
        Return ReturnVal
    End Function
    Public Shared Sub SaveSettings(PathName As String, Settings As SettingsClass)
        Dim xs As New XmlSerializer(GetType(SettingsClass))

        Try
            ' FileMode.Create replaces any existing file, so the old contents are gone once the
            ' stream opens.
            Using fstr As New FileStream(PathName, FileMode.Create, FileAccess.ReadWrite)
                xs.Serialize(fstr, Settings)
            End Using
        Catch ex As Exception
            Form1.Log("Writing settings to disk." + vbCrLf + ex.Message)
        End Try
    End Sub
End Class
