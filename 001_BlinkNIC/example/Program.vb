Imports BlinkNIC

''' <summary>
''' hReflection on an object of the example's own: find a member by name in any case, list the
''' fields and properties with their values, trim its strings.
''' </summary>
Module Program

    Public Class Pet
        Public Name As String = "  Rex  "
        Public Age As Integer = 4
        Public Vet As String = Nothing
        Public Toys As New List(Of String) From {"ball", "rope"}
        Public Property Owner As String = " Kim "
    End Class

    Sub Main()
        Dim Rex As Object = New Pet

        Dim Field = hReflection.GetPublicFieldName(Rex, "NAME")
        Console.WriteLine($"Member found for ""NAME"": {Field} = '{hReflection.GetPublicFieldOrPropertyValue(Rex, Field)}'")
        Console.WriteLine($"Member found for ""owner"": {hReflection.GetPublicPropertyName(Rex, "owner")}")
        Console.WriteLine()
        Console.WriteLine("Fields:")
        Console.WriteLine(hReflection.GetPublicFieldInfos(Rex))
        Console.WriteLine()
        Console.WriteLine("Properties:")
        Console.WriteLine(hReflection.GetPublicPropertyInfos(Rex))
        Console.WriteLine()

        hReflection.TrimFieldsAndProperties(Rex, True)
        Console.WriteLine($"Trimmed: Name '{Rex.Name}', Owner '{Rex.Owner}', Vet '{Rex.Vet}'")
    End Sub

End Module
