''' <summary>
''' Stand-in for the Windows shell's COM object "WScript.Shell", which does not exist under Mono.
''' CreateObject("WScript.Shell") finds this class by its ProgId. Only the members that
''' hFileSystem.SetStartMenuLinkSolreVex calls are here; a shortcut is written as a plain text file.
''' </summary>
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell

    ''' <summary>
    ''' The Start menu lives under ApplicationData/Start Menu here, e.g. "Programs" gives
    ''' ~/.config/Start Menu/Programs.
    ''' </summary>
    Public Function SpecialFolders(Name As String) As String
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Start Menu", Name)
    End Function

    Public Function CreateShortcut(PathName As String) As WScriptShortcut
        Return New WScriptShortcut With {.FullName = PathName}
    End Function

End Class

Public Class WScriptShortcut

    Public FullName As String = String.Empty
    Public TargetPath As String = String.Empty
    Public WorkingDirectory As String = String.Empty
    Public Description As String = String.Empty

    Public Sub Save()
        IO.File.WriteAllLines(FullName, {"[Shortcut]", "TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory, "Description=" & Description})
    End Sub

End Class
