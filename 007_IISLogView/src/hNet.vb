Imports System.Net

Public Class hNet

    ''' <summary>
    ''' The host name and aliases of Address, from a reverse DNS lookup. Empty when the lookup
    ''' fails or gives back only the address itself.
    ''' </summary>
    Public Shared Function DNSReverseLookup(Address As IPAddress) As List(Of String)
        Dim Names As New List(Of String)
        Try
            Dim Entry As IPHostEntry = Dns.GetHostEntry(Address)
            If Entry.HostName <> Address.ToString Then Names.Add(Entry.HostName)
            Names.AddRange(Entry.Aliases)
        Catch ex As Exception
        End Try
        Return Names
    End Function

End Class
