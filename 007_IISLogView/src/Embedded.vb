''' <summary>
''' Files embedded in the program at build time, as bytes.
''' </summary>
Public Class Embedded

    ''' <summary>
    ''' IIS status codes with their substatus, e.g. 404.3.
    ''' </summary>
    Public Shared ReadOnly Property HTTP_Status_IIS_2_txt As Byte()
        Get
            Return Read("HTTP_Status_IIS_2.txt")
        End Get
    End Property

    ''' <summary>
    ''' General HTTP status codes.
    ''' </summary>
    Public Shared ReadOnly Property HTTP_Status_WikiP_txt As Byte()
        Get
            Return Read("HTTP_Status_WikiP.txt")
        End Get
    End Property

    Private Shared Function Read(Name As String) As Byte()
        Using Resource As IO.Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Name), Bytes As New IO.MemoryStream
            Resource.CopyTo(Bytes)
            Return Bytes.ToArray
        End Using
    End Function

End Class
