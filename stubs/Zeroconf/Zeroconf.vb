' Stand-in for the Zeroconf package (not served here): mDNS resolve and browse.
' It hands on to Makaretu.Dns.Multicast: real mDNS queries go out and the PTR, SRV, TXT and A/AAAA
' records that come back during the scan time make up the hosts. Nothing is canned.
Imports Makaretu.Dns

Namespace Zeroconf
    Public Interface IService
        ReadOnly Property Name As String
        ReadOnly Property Port As Integer
        ReadOnly Property Properties As IReadOnlyList(Of IReadOnlyDictionary(Of String, String))
    End Interface

    Public Interface IZeroconfHost
        ReadOnly Property Id As String
        ReadOnly Property DisplayName As String
        ReadOnly Property IPAddresses As IReadOnlyList(Of String)
        ReadOnly Property Services As IReadOnlyDictionary(Of String, IService)
    End Interface

    Friend Class Service
        Implements IService
        Public Property Name As String Implements IService.Name
        Public Property Port As Integer Implements IService.Port
        Public Property Properties As IReadOnlyList(Of IReadOnlyDictionary(Of String, String)) Implements IService.Properties
    End Class

    Friend Class ZeroconfHost
        Implements IZeroconfHost
        Public Property Id As String Implements IZeroconfHost.Id
        Public Property DisplayName As String Implements IZeroconfHost.DisplayName
        Public Property IPAddresses As IReadOnlyList(Of String) Implements IZeroconfHost.IPAddresses
        Public Property Services As IReadOnlyDictionary(Of String, IService) Implements IZeroconfHost.Services

        ' HostFilters match against this text.
        Public Overrides Function ToString() As String
            Return "Id: " & Id & ", DisplayName: " & DisplayName & ", IPs: " & String.Join(", ", IPAddresses) &
                ", Services: " & String.Join(", ", Services.Keys)
        End Function
    End Class

    ''' <summary>
    ''' Unlike the Zeroconf package, whose ResolveAsync and BrowseDomainsAsync also take a
    ''' CancellationToken, these two methods take none, so a scan here cannot be cancelled and runs
    ''' until ScanAsync returns.
    ''' </summary>
    Public Class ZeroconfResolver
        Private Const ServicesName As String = "_services._dns-sd._udp.local."

        ''' <summary>Finds the instances of one service (e.g. "_pt1._tcp.local."); Services is keyed by that text.</summary>
        Public Shared Async Function ResolveAsync(protocol As String, Optional scanTime As TimeSpan = Nothing, Optional retries As Integer = 2, Optional retryDelayMilliseconds As Integer = 2000, Optional callback As Action(Of IZeroconfHost) = Nothing) As Task(Of IReadOnlyList(Of IZeroconfHost))
            Dim hosts As List(Of IZeroconfHost) = Await ScanAsync(Function(s, ask) s.Hosts(protocol, ask), scanTime, retries, retryDelayMilliseconds)
            ' This stub calls the callback for each host only after the whole scan has finished.
            ' The Zeroconf package calls it as each response arrives during the scan.
            If callback IsNot Nothing Then hosts.ForEach(callback)
            Return hosts
        End Function

        ''' <summary>Browses the service types; each group is a service name and holds the addresses of the hosts offering it.</summary>
        Public Shared Async Function BrowseDomainsAsync(Optional scanTime As TimeSpan = Nothing, Optional retries As Integer = 2, Optional retryDelayMilliseconds As Integer = 2000, Optional callback As Action(Of String, String) = Nothing) As Task(Of ILookup(Of String, String))
            Dim pairs As List(Of KeyValuePair(Of String, String)) = Await ScanAsync(
                Function(s, ask)
                    Dim found As New List(Of KeyValuePair(Of String, String))
                    Dim names As List(Of DomainName) = s.Targets(ServicesName)
                    If names.Count = 0 Then ask.Add(New Question With {.Name = ServicesName, .Type = DnsType.PTR})
                    For Each svc As DomainName In names
                        For Each h As IZeroconfHost In s.Hosts(svc.ToString(), ask)
                            For Each a As String In h.IPAddresses
                                found.Add(New KeyValuePair(Of String, String)(svc.ToString(), a))
                            Next
                        Next
                    Next
                    Return found.Distinct().ToList()
                End Function, scanTime, retries, retryDelayMilliseconds)
            ' The callback runs here once for each distinct service and address pair, and only
            ' after the scan has ended. The Zeroconf package calls it while responses are still
            ' coming in.
            If callback IsNot Nothing Then pairs.ForEach(Sub(p) callback(p.Key, p.Value))
            Return pairs.ToLookup(Function(p) p.Key, Function(p) p.Value)
        End Function

        ' look(session, ask) returns what the records gathered so far give and adds the questions still
        ' open to ask. Open questions are sent and answers gathered for scanTime; when a scan brought no
        ' progress the same questions are retried after retryDelay, at most retries times.
        Private Shared Async Function ScanAsync(Of T)(look As Func(Of Session, List(Of Question), T), scanTime As TimeSpan, retries As Integer, retryDelay As Integer) As Task(Of T)
            If scanTime <= TimeSpan.Zero Then scanTime = TimeSpan.FromSeconds(2)
            Using s As New Session()
                Dim lastAsked As String = Nothing
                Dim tries As Integer = 0
                Dim stages As Integer = 0
                Do
                    Dim ask As New List(Of Question)
                    Dim result As T = look(s, ask)
                    Dim key As String = String.Join(";", ask.Select(Function(q) q.Name.ToString() & "/" & q.Type.ToString()))
                    If ask.Count = 0 Then Return result
                    If key = lastAsked Then
                        tries += 1
                        If tries > retries Then Return result
                        Await Task.Delay(retryDelay)
                    Else
                        stages += 1
                        If stages > 8 Then Return result
                    End If
                    lastAsked = key
                    s.Send(ask)
                    Await Task.Delay(scanTime)
                Loop
            End Using
        End Function
    End Class

    ' One mDNS client for one scan: gathers every record of every answer it hears.
    Friend Class Session
        Implements IDisposable
        Private ReadOnly mdns As New MulticastService()
        Private ReadOnly records As New List(Of ResourceRecord)
        Private Shared ReadOnly rnd As New Random()

        Public Sub New()
            AddHandler mdns.AnswerReceived,
                Sub(sender, e)
                    SyncLock records
                        records.AddRange(e.Message.Answers)
                        records.AddRange(e.Message.AdditionalRecords)
                    End SyncLock
                End Sub
            mdns.Start()
        End Sub

        Public Sub Send(ask As List(Of Question))
            ' A fresh id keeps a repeated query from being dropped as a duplicate by responders.
            Dim m As New Message()
            SyncLock rnd
                m.Id = CUShort(rnd.Next(1, 65535))
            End SyncLock
            m.Questions.AddRange(ask)
            mdns.SendQuery(m)
        End Sub

        Private Function Named(Of R As ResourceRecord)(name As DomainName) As List(Of R)
            SyncLock records
                Return records.OfType(Of R)().Where(Function(x) x.Name = name).ToList()
            End SyncLock
        End Function

        Public Function Targets(name As String) As List(Of DomainName)
            Return Named(Of PTRRecord)(New DomainName(name)).Select(Function(p) p.DomainName).Distinct().ToList()
        End Function

        ' The hosts found so far for the service; the questions still open are added to ask.
        Public Function Hosts(protocol As String, ask As List(Of Question)) As List(Of IZeroconfHost)
            Dim result As New List(Of IZeroconfHost)
            Dim instances As List(Of DomainName) = Targets(protocol)
            If instances.Count = 0 Then ask.Add(New Question With {.Name = protocol, .Type = DnsType.PTR})
            For Each inst As DomainName In instances
                Dim srv As SRVRecord = Named(Of SRVRecord)(inst).FirstOrDefault()
                Dim txts As List(Of TXTRecord) = Named(Of TXTRecord)(inst)
                If srv Is Nothing Then ask.Add(New Question With {.Name = inst, .Type = DnsType.SRV})
                If txts.Count = 0 Then ask.Add(New Question With {.Name = inst, .Type = DnsType.TXT})
                If srv Is Nothing Then Continue For
                Dim addrs As List(Of String) = Named(Of AddressRecord)(srv.Target).Select(Function(a) a.Address.ToString()).Distinct().ToList()
                If addrs.Count = 0 Then
                    ask.Add(New Question With {.Name = srv.Target, .Type = DnsType.A})
                    Continue For
                End If
                Dim props As New List(Of IReadOnlyDictionary(Of String, String))
                For Each txt As TXTRecord In txts
                    Dim d As New Dictionary(Of String, String)
                    For Each entry As String In txt.Strings
                        Dim i As Integer = entry.IndexOf("="c)
                        If i < 0 Then d(entry) = String.Empty Else d(entry.Substring(0, i)) = entry.Substring(i + 1)
                    Next
                    props.Add(d)
                Next
                Dim svc As New Service With {.Name = protocol, .Port = srv.Port, .Properties = props}
                result.Add(New ZeroconfHost With {.Id = srv.Target.ToString(), .DisplayName = inst.Labels(0), .IPAddresses = addrs,
                           .Services = New Dictionary(Of String, IService) From {{protocol, svc}}})
            Next
            Return result
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mdns.Stop()
            mdns.Dispose()
        End Sub
    End Class
End Namespace
