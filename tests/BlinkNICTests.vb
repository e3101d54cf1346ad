Imports BlinkNIC

Public Class BlinkNICTests

    ''' <summary>
    ''' Flags makes Light Or Glossy a valid value, 5, which the field dump writes as the names of
    ''' its set bits, "Light Glossy".
    ''' </summary>
    <Flags>
    Public Enum Shades
        Light = 1
        Dark = 2
        Glossy = 4
    End Enum

    ''' <summary>
    ''' Each member covers one case of the reflection helpers: padded strings to trim, a field
    ''' holding Nothing, a flags enum, a filled and an empty list, and two properties to tell apart
    ''' from the fields.
    ''' </summary>
    Public Class Sample
        Public Name As String = "  Ann  "
        Public Count As Integer = 3
        Public Missing As String = Nothing
        Public Shade As Shades = Shades.Light Or Shades.Glossy
        Public Items As New List(Of String) From {"a", "b"}
        Public Empty As New List(Of Integer)
        Public Property Title As String = " T "
        Public Property Tags As String() = {"x", "y"}
    End Class

    <Fact>
    Public Sub MembersByNameFindTheDeclaredSpellingInAnyCase()
        Dim S As New Sample
        Assert.Equal("Name", hReflection.GetPublicFieldName(S, "nAmE"))
        Assert.Equal("Name", hReflection.GetPublicFieldName(GetType(Sample), "NAME"))
        ' Title is a property, so the field lookup gives an empty string rather than throwing.
        Assert.Equal("", hReflection.GetPublicFieldName(S, "Title"))
        Assert.Equal("Title", hReflection.GetPublicPropertyName(GetType(Sample), "title"))
        Assert.Equal(3, hReflection.GetPublicFieldOrPropertyValue(S, "Count"))
        Assert.Equal(" T ", hReflection.GetPublicFieldOrPropertyValue(S, "Title"))
        Assert.Equal(" T ", hReflection.GetPublicPropertyValue(S, "Title"))
        ' The value getter needs the exact spelling: "count" finds no field and the call throws
        ' NullReferenceException, unlike the name lookups above.
        Assert.Throws(Of NullReferenceException)(Function() hReflection.GetPublicFieldValue(S, "count"))
    End Sub

    <Fact>
    Public Sub ComparisonsSkipMembersHoldingNothing()
        Dim S As New Sample
        ' A field matches when its value's text equals the argument, so Count 3 matches "3"; "T"
        ' matches nothing, since Title is a property and holds " T ".
        Assert.True(hReflection.IsAFieldValueEqualTo(S, "3"))
        Assert.False(hReflection.IsAFieldValueEqualTo(S, "T"))
        Assert.True(hReflection.IsAPropertyValueEqualTo(S, " T "))
        Assert.True(hReflection.IsAFieldValueNothing(S))
        ' With Missing set to "", no field holds Nothing any more.
        S.Missing = ""
        Assert.False(hReflection.IsAFieldValueNothing(S))
    End Sub

    <Fact>
    Public Sub ListingsLeaveOutIgnoredNames()
        Dim S As New Sample
        Dim Fields = hReflection.GetPublicFields(S, {"items", "Empty"})
        ' Ignore matches the exact spelling only.
        Assert.Equal({"Name", "Count", "Missing", "Shade", "Items"}, Fields.Select(Function(F) F.Name))
        Assert.Equal("  Ann  ", Fields(0).Value)
        Assert.Equal({"Name", "Count", "Missing", "Shade", "Items", "Empty"}, hReflection.GetPublicFieldNames(GetType(Sample), {}))
        Assert.Equal({"Tags"}, hReflection.GetPublicPropertyNames(S, {"Title"}))
        Assert.Equal(" T ", hReflection.GetPublicProperties(S, {"Tags"}).Single.Value)
        ' All six fields are counted, Nothing included, since no ignore list is given.
        Assert.Equal(6, hReflection.GetPublicFieldValues(S).Count)
    End Sub

    <Fact>
    Public Sub TextDumpsShowNothingEnumsAndLists()
        Dim Lines = hReflection.GetPublicFieldInfos(New Sample).Split({vbCrLf, vbLf}, StringSplitOptions.None)
        ' Nothing prints as [Nothing], an empty list as [Empty], and a list as one "Name index:
        ' value" line per element; splitting on both line endings leaves no trailing empty entry,
        ' so the dump ends without a new line.
        Assert.Equal({"Name:   Ann  ", "Count: 3", "Missing: [Nothing]", "Shade: Light Glossy", "Items 0: a", "Items 1: b", "Empty: [Empty]"}, Lines)
        Dim Props = hReflection.GetPublicPropertyInfos(New Sample With {.Title = Nothing}).Split({vbCrLf, vbLf}, StringSplitOptions.None)
        Assert.Equal({"Title: [Nothing]", "Tags 0: x", "Tags 1: y"}, Props)
    End Sub

    <Fact>
    Public Sub TrimmingTouchesOnlyStringsAndTurnsNothingToEmptyWhenAsked()
        Dim S As Object = New Sample
        ' False trims strings only, so Missing stays Nothing and Count stays 3; S is an Object, so
        ' its members are read late-bound.
        hReflection.TrimFieldsAndProperties(S, False)
        Assert.Equal("Ann", S.Name)
        Assert.Equal("T", S.Title)
        Assert.Null(S.Missing)
        hReflection.TrimFieldsAndProperties(S, True)
        Assert.Equal("", S.Missing)
        Assert.Equal(3, S.Count)
    End Sub

End Class
