' Stand-in for the Zeroconf package (not served here): mDNS resolve and browse.
' SKELETON: to be implemented on Makaretu.Dns.Multicast.
Namespace Zeroconf
    Public Interface IService
        ReadOnly Property Port As Integer
        ReadOnly Property Properties As IReadOnlyList(Of IReadOnlyDictionary(Of String, String))
    End Interface

    Public Interface IZeroconfHost
        ReadOnly Property IPAddresses As IReadOnlyList(Of String)
        ReadOnly Property Services As IReadOnlyDictionary(Of String, IService)
    End Interface

    Public Class ZeroconfResolver
        Public Shared Function ResolveAsync(protocol As String, Optional scanTime As TimeSpan = Nothing, Optional retries As Integer = 2, Optional retryDelayMilliseconds As Integer = 2000, Optional callback As Action(Of IZeroconfHost) = Nothing) As Task(Of IReadOnlyList(Of IZeroconfHost))
            Throw New NotImplementedException()
        End Function

        Public Shared Function BrowseDomainsAsync(Optional scanTime As TimeSpan = Nothing, Optional retries As Integer = 2, Optional retryDelayMilliseconds As Integer = 2000, Optional callback As Action(Of String, String) = Nothing) As Task(Of ILookup(Of String, String))
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
