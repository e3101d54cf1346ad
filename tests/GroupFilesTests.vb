Imports System.ComponentModel
Imports GroupFiles

Public Class GroupFilesTests

    ''' <summary>
    ''' Declaration order runs Input, Switches, Input, Input, so an unsorted listing opens the Input
    ''' header twice and Switches once: three header lines.
    ''' </summary>
    Public Class Options
        <Category("Input."), Description("Folder to read.")>
        Public Property Path As String = "."
        <Category("Switches."), Description("Talk more.")>
        Public Property Verbose As Boolean = False
        <Category("Input."), Description("Who asks.")>
        Public Property Owner As String
        <Category("Input."), Description("Files to group.")>
        Public Property Files As New List(Of String)
        ''' <summary>
        ''' Only Nothing is rejected here, which is what a bare "Files" argument passes, as its
        ''' error line shows.
        ''' </summary>
        Public Sub FilesAdd(Value As String)
            If Value Is Nothing Then Throw New ArgumentException("Files needs a value.")
            Files.Add(Value)
        End Sub
    End Class

    <Fact>
    Public Sub ArgumentsFillTheSettingsAndReportWhatFails()
        Dim Settings As Object = New Options
        ' Names match in any case, a value splits at its first colon only ("FILES:b:c" adds
        ' "b:c"), Verbose ends True after the bare "verbose", and "'Path:skipped" leaves Path
        ' unchanged without an error line.
        Dim Errors = SettingsRWClass.SetSettingsFromCMDArgs(Settings, {"Verbose:x", "Path:C:\x y", "verbose", "Owner:Ann", "Files:a", "FILES:b:c", "Unknown:1", "'Path:skipped", "Files"})
        Assert.Equal("C:\x y", Settings.Path)
        Assert.True(Settings.Verbose)
        Assert.Equal("Ann", Settings.Owner)
        Assert.Equal({"a", "b:c"}, Settings.Files)
        Assert.Equal({"Unknown:1 -> Unknown and/or UnknownAdd not found on Settings.", "Files -> Files needs a value."}, Errors.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub FormattedInfoGroupsByCategoryAndAlignsTheDescriptions()
        Dim Settings As New Options With {.Path = ".", .Owner = "Ann"}
        Settings.Files.AddRange({"a", "b c"})
        Dim Unsorted = SettingsRWClass.GetFormattedInfo(SettingsRWClass.GetPropertiesInfo(Settings), False, False).Split({Environment.NewLine}, StringSplitOptions.None)
        ' Unsorted input repeats a category header when it comes back.
        Assert.Equal(3, Unsorted.Count(Function(L) L.StartsWith("   ")))
        Dim Sorted = SettingsRWClass.GetFormattedInfo(SettingsRWClass.GetPropertiesInfo(Settings), True, True).Split({Environment.NewLine}, StringSplitOptions.None)
        ' Descriptions start at column 17, counted on the unquoted text: "Files:a" takes 7
        ' characters plus 10 spaces, "Files:b c" 9 plus 8 and then gains quotes for its space;
        ' each list element gets its own line.
        Assert.Equal({"",
                      "   Input:",
                      "Files:a" & Space(10) & "Files to group.",
                      """Files:b c""" & Space(8) & "Files to group.",
                      "Path:." & Space(11) & "Folder to read.",
                      "Owner:Ann" & Space(8) & "Who asks.",
                      "",
                      "   Switches:",
                      "Verbose:False" & Space(4) & "Talk more.",
                      ""}, Sorted)
        Dim ByCategory = SettingsRWClass.GetFormattedInfo(SettingsRWClass.GetPropertiesInfo(Settings), False, True).Split({Environment.NewLine}, StringSplitOptions.None)
        ' Grouping without sorting keeps declaration order inside a category, so Path comes first
        ' under Input, after the blank line and the header.
        Assert.StartsWith("Path:.", ByCategory(2))
    End Sub

End Class
