Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class hSerialize

    ''' <summary>
    ''' The object, which must be serializable, as BinaryFormatter bytes in Base64.
    ''' </summary>
    Public Shared Function ObjectToBase64Bin([Object] As Object) As String
        Using MS As New MemoryStream
            Dim BF As New BinaryFormatter
            BF.Serialize(MS, [Object])
            Return Convert.ToBase64String(MS.ToArray)
        End Using
    End Function

    ''' <summary>
    ''' Reads what ObjectToBase64Bin wrote into the caller's variable. Bad input throws and leaves
    ''' the variable as it was.
    ''' </summary>
    Public Shared Sub Base64ToObjectBin(Base64 As String, ByRef [Object] As Object)
        Using MS As New MemoryStream(Convert.FromBase64String(Base64))
            Dim BF As New BinaryFormatter
            [Object] = BF.Deserialize(MS)
        End Using
    End Sub

End Class
