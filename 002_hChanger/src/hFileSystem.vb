Imports System.IO

''' <summary>
''' Folders and Start menu links of the running program.
''' </summary>
Public Class hFileSystem

    ''' <summary>
    ''' The name of the program this file is compiled into, e.g. "hChanger".
    ''' </summary>
    Public Shared Function ApplicationName() As String
        Return Reflection.Assembly.GetExecutingAssembly.GetName.Name
    End Function

    ''' <summary>
    ''' ApplicationData\SolreVex\ProgramName\ with a trailing separator, created when missing.
    ''' </summary>
    Public Shared Function ApplicationDataUserFolder() As String
        Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SolreVex", ApplicationName())
        Directory.CreateDirectory(Folder)
        Return Folder & Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' A temp folder of this user and process, with a trailing separator. Not created here.
    ''' </summary>
    Public Shared Function UserProcessTempFolder() As String
        Return Path.Combine(Path.GetTempPath, $"{ApplicationName()}_{Environment.UserName}_{Process.GetCurrentProcess.Id}") & Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' Create True puts a link to the running program in the Start menu's Programs\SolreVex
    ''' folder, False removes it. Replace True writes the link again when it is already there.
    ''' </summary>
    Public Shared Sub SetStartMenuLinkSolreVex(Create As Boolean, Replace As Boolean)
        Try
            Dim Shell As Object = CreateObject("WScript.Shell")
            Dim Folder As String = Path.Combine(CStr(Shell.SpecialFolders("Programs")), "SolreVex")
            Dim Link As String = Path.Combine(Folder, ApplicationName() & ".lnk")

            If Not Create Then
                If File.Exists(Link) Then File.Delete(Link)
                Exit Sub
            End If
            If File.Exists(Link) AndAlso Not Replace Then Exit Sub

            Directory.CreateDirectory(Folder)
            Dim Shortcut As Object = Shell.CreateShortcut(Link)
            Shortcut.TargetPath = Reflection.Assembly.GetExecutingAssembly.Location
            Shortcut.WorkingDirectory = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
            Shortcut.Description = ApplicationName()
            Shortcut.Save()
        Catch ex As Exception
            ' A missing link does not keep the program from running.
        End Try
    End Sub

End Class
