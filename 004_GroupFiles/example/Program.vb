Imports System.ComponentModel
Imports GroupFiles

''' <summary>
''' A settings class filled from this example's own command line, e.g.
''' Folder:/tmp Recursive Pattern:*.txt Pattern:*.log
''' </summary>
Module Program

    ''' <summary>
    ''' GetFormattedInfo prints from these attributes: each Category becomes an indented header and
    ''' each Description stands aligned after its Name:Value entry.
    ''' </summary>
    Public Class GroupSettings
        <Category("Input."), Description("Folder to group.")>
        Public Property Folder As String = "."

        <Category("Input."), Description("Also read sub folders.")>
        Public Property Recursive As Boolean = False

        <Category("Filter."), Description("File name pattern, may be given more than once.")>
        Public Property Pattern As New List(Of String)

        ''' <summary>
        ''' Each Pattern:value argument reaches this method, so repeated ones add up; IsNullOrEmpty
        ''' rejects a bare Pattern as well as an empty value, and the exception's message becomes
        ''' that argument's error line.
        ''' </summary>
        Public Sub PatternAdd(Value As String)
            If String.IsNullOrEmpty(Value) Then Throw New ArgumentException("Pattern needs a value, as in Pattern:*.txt")
            Pattern.Add(Value)
        End Sub
    End Class

    Sub Main()
        Dim Settings As Object = New GroupSettings
        Dim Errors = SettingsRWClass.SetSettingsFromCMDArgs(Settings, Environment.GetCommandLineArgs)
        ' One line per failed argument; the other arguments are still applied.
        If Errors.Length > 0 Then
            Console.WriteLine("Errors:")
            Console.Write(Errors)
        End If
        Console.Write(SettingsRWClass.GetFormattedInfo(SettingsRWClass.GetPropertiesInfo(Settings), True, True))
    End Sub

End Module
