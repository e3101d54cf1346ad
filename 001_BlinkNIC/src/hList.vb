Public Class hList

    ''' <summary>
    ''' String is enumerable but counts as a single value; any other IEnumerable is a list.
    ''' </summary>
    Public Shared Function IsListOrArray(Type As Type) As Boolean

        If Type Is GetType(String) Then Return False

        Return GetType(IEnumerable).IsAssignableFrom(Type)

    End Function

    ''' <summary>
    ''' A header line with the member names, then one line per item with the values of its public
    ''' fields, and of its public properties when Properties is True. Separator inside a value is
    ''' replaced with Replacement, Nothing gives an empty value. MaxRows -1 means all items.
    ''' </summary>
    Public Shared Function ListToTSV(Items As IEnumerable, Properties As Boolean, Header As Boolean, Ignore() As String, MaxRows As Integer, Separator As String, Replacement As String) As String

        Dim SB As New Text.StringBuilder(4096)
        Dim Rows As Integer = 0

        For Each Item As Object In Items
            If MaxRows >= 0 AndAlso Rows >= MaxRows Then Exit For

            Dim Members As List(Of hReflection.NameValueClass) = hReflection.GetPublicFields(Item, Ignore)
            If Properties Then Members.AddRange(hReflection.GetPublicProperties(Item, Ignore))

            If Header AndAlso Rows = 0 Then
                For i As Integer = 0 To Members.Count - 1
                    SB.Append(Members(i).Name)
                    If i < Members.Count - 1 Then SB.Append(Separator)
                Next
                SB.AppendLine()
            End If

            For i As Integer = 0 To Members.Count - 1
                If Members(i).Value IsNot Nothing Then SB.Append(Members(i).Value.ToString.Replace(Separator, Replacement))
                If i < Members.Count - 1 Then SB.Append(Separator)
            Next
            SB.AppendLine()

            Rows += 1
        Next

        Return SB.ToString

    End Function

End Class
