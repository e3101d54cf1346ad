' Supplies small images for processes and files. Images are cached by executable path, and a
' supplied default image or a drawn placeholder is used when extraction fails. GetIconFromProcess
' resolves the process's main module path and returns the cached image for it, or calls
' GetIconFromFile and remembers the result, so later requests for that path reuse the same Image
' instance. Errors from each step are appended to an optional caller list. GetApplicationIcon
' caches the entry assembly's icon in a shared field on its first call.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports Microsoft.Win32

Public Class hIcons
#Region "Private Classes"

    Private Class ExeIconClass
        Public PathName As String
        Public Icon As Image = Nothing
    End Class

#End Region

#Region "Private Properties"

    Private Shared ApplicationIcon As Icon
    ''' <summary>
    ''' Cache searched linearly by path; entries are added but never removed, so it grows with each
    ''' distinct path seen.
    ''' </summary>
    Private Shared ReadOnly ExeIconList As New List(Of ExeIconClass)

#End Region

#Region "Public Functions"

    Public Shared Function GetIconFromProcess(Process As Process, DefaultIcon As Byte(), ByRef Errors As List(Of String)) As Image
        Dim PathName As String = String.Empty

        Try
            ' Reading MainModule can throw for processes whose modules can't be read; the path
            ' then stays empty.
            If Not Process.MainModule Is Nothing Then PathName = Process.MainModule.FileName
        Catch EX As Exception
            If Not Errors Is Nothing Then Errors.Add(EX.Message)
            PathName = String.Empty
        End Try

        ' An empty path is cached too, so all unreadable processes share one entry and one
        ' fallback image. The comparison is case-sensitive, so paths differing only in case get
        ' separate entries.
        For Each EI As ExeIconClass In ExeIconList
            If String.Equals(PathName, EI.PathName, StringComparison.InvariantCulture) Then Return EI.Icon
        Next

        Dim NewItem As New ExeIconClass
        NewItem.PathName = PathName
        NewItem.Icon = GetIconFromFile(PathName, DefaultIcon, Errors)
        ExeIconList.Add(NewItem)

        Return NewItem.Icon
    End Function
    Public Shared Function GetIconFromFile(PathName As String, DefaultIcon As Byte(), ByRef Errors As List(Of String)) As Bitmap
        Try
            If PathName.Length > 0 Then
                Using Ico As Icon = Icon.ExtractAssociatedIcon(PathName)
                    Return Ico.ToBitmap
                End Using
            Else
                ' Routes an empty path into the catch so it takes the same fallback as a failed
                ' extraction.
                Throw New IOException("")
            End If
        Catch EX As Exception
            If Not Errors Is Nothing Then Errors.Add(EX.Message)
            ' The caller's default image bytes win; the drawn 32x32 placeholder is used only when
            ' none are given.
            If Not DefaultIcon Is Nothing Then
                ' A copy, as an image read from a stream needs that stream open for its life.
                Using str As New MemoryStream(DefaultIcon), Img As Image = Image.FromStream(str)
                    Return New Bitmap(Img)
                End Using
            Else
                Return GetDefault(32, 32)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Draws a blue square with a white "?" at the top left; the caller owns the returned bitmap.
    ''' </summary>
    Public Shared Function GetDefault(Width As Integer, Height As Integer) As Bitmap
        Dim Placeholder As Bitmap = New Bitmap(Width, Height)
        Using gr As Graphics = Graphics.FromImage(Placeholder), Fnt As New Font("Comic", 9, FontStyle.Bold)
            gr.Clear(Color.Blue)
            gr.DrawString("?", Fnt, Brushes.White, New RectangleF(0, 0, Placeholder.Width, Placeholder.Height))
            Return Placeholder
        End Using
    End Function
    Public Shared Function GetApplicationIcon(OnFail As Icon) As Icon
        ' A failure caches OnFail, so later calls return that icon whatever they pass. A retry
        ' happens only if OnFail was Nothing.
        If ApplicationIcon Is Nothing Then
            Try
                ApplicationIcon = Icon.ExtractAssociatedIcon(Reflection.Assembly.GetEntryAssembly.Location)
            Catch ex As Exception
                ApplicationIcon = OnFail
            End Try
        End If
        Return ApplicationIcon
    End Function

#End Region

End Class
