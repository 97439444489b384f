Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Reflection
Imports Zeroconf

''' <summary>
''' A fact that runs only where mDNS cannot leave the machine: inside the network namespace that
''' stubs/netns-run.sh makes, whose only interfaces are lo and its veth pair mdns0/mdns1. Anywhere else
''' it is skipped before anything is sent.
''' </summary>
Public Class NetnsFactAttribute
    Inherits FactAttribute

    ''' <summary>
    ''' xUnit builds the attribute while discovering tests, so this check runs before any test body
    ''' and before the class constructor; a non-Nothing Skip makes xUnit report the fact as skipped
    ''' instead of running it.
    ''' </summary>
    Public Sub New()
        Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        ' The fact runs only when all three hold: the variable is set, at least one interface
        ' exists, and every interface name is lo, mdns0 or mdns1. The Length check matters because
        ' All over an empty array returns True.
        If Environment.GetEnvironmentVariable("MDNS_NETNS") Is Nothing OrElse nics.Length = 0 OrElse
           Not nics.All(Function(n) n.Name = "lo" OrElse n.Name = "mdns0" OrElse n.Name = "mdns1") Then
            Skip = "mDNS runs only inside a network namespace: bash stubs/netns-run.sh dotnet test ... --filter Category=Discovery"
        End If
    End Sub
End Class

' Ethernet finds a PT1 advertised by an mDNS responder (Makaretu ServiceDiscovery, reached late-bound
' since the Makaretu assemblies come with the Zeroconf stand-in and are not referenced here).
<Trait("Category", "Discovery")>
Public Class DiscoveryTests
    Implements IDisposable

    ''' <summary>
    ''' Fully qualified with the trailing root dot; the browse key in
    ''' BrowseWithoutServiceNameListsTheUnit has no trailing dot.
    ''' </summary>
    Private Const Service As String = "_pt1._tcp.local."
    ''' <summary>
    ''' Both fields are typed Object, so every call on them is late bound. They stay Nothing when
    ''' the constructor returns early, which is why Dispose tests them first.
    ''' </summary>
    Private ReadOnly mdns As Object
    Private ReadOnly sd As Object

    ''' <summary>
    ''' xUnit makes a new instance for each fact, so every fact advertises and later tears down its
    ''' own responder.
    ''' </summary>
    Public Sub New()
        If Environment.GetEnvironmentVariable("MDNS_NETNS") Is Nothing Then Return ' skipped: send nothing
        Dim dns As Assembly = Assembly.Load("Makaretu.Dns")
        Dim mc As Assembly = Assembly.Load("Makaretu.Dns.Multicast")
        Dim nameType As Type = dns.GetType("Makaretu.Dns.DomainName")
        Dim profile As Object = Activator.CreateInstance(mc.GetType("Makaretu.Dns.ServiceProfile"),
            Activator.CreateInstance(nameType, "PT1-SN1"), Activator.CreateInstance(nameType, "_pt1._tcp"),
            CUShort(5025), New IPAddress() {IPAddress.Loopback})
        ' Each AddProperty pair is advertised with the service;
        ' GetAllConnectionRecordsGivesPortAndProperties expects each one back under its own
        ' EConnectionPropertyType.
        profile.AddProperty("SerialNumber", "SN1")
        profile.AddProperty("Manufacturer", "Company")
        profile.AddProperty("Model", "PT1")
        profile.AddProperty("FirmwareVersion", "1.3.8")
        ' The one-element array holding Nothing makes Activator look for a one-parameter
        ' constructor and pass it a null argument.
        mdns = Activator.CreateInstance(mc.GetType("Makaretu.Dns.MulticastService"), New Object() {Nothing})
        sd = Activator.CreateInstance(mc.GetType("Makaretu.Dns.ServiceDiscovery"), mdns)
        ' The profile is registered before Start, so it is known by the time the service begins
        ' answering queries.
        sd.Advertise(profile)
        mdns.Start()
    End Sub

    ''' <summary>
    ''' The discovery object is disposed first, then the multicast service it was built on is
    ''' stopped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If sd IsNot Nothing Then sd.Dispose()
        If mdns IsNot Nothing Then mdns.Stop()
    End Sub

    Private Shared Function NewEthernet(ParamArray filters As String()) As Ethernet
        Return New Ethernet() With {.ServiceName = Service, .AddressScanTime = 500, .HostFilters = filters}
    End Function

    <NetnsFact>
    Public Sub GetAllAddressesFindsTheUnit()
        Assert.Equal(New String() {"127.0.0.1"}, NewEthernet().GetAllAddresses())
    End Sub

    <NetnsFact>
    Public Sub GetAllConnectionRecordsGivesPortAndProperties()
        ' Assert.Single checks that exactly one record came back and returns that record.
        Dim rec As ConnectionInformationRecord = Assert.Single(NewEthernet().GetAllConnectionRecords())
        Assert.Equal("127.0.0.1", rec.Address)
        ' Unknown entries are dropped before ToDictionary, which throws on a repeated key, so
        ' several Unknown properties would otherwise fail the test.
        Dim props As Dictionary(Of EConnectionPropertyType, String) = rec.Properties.
            Where(Function(p) p.PropertyType <> EConnectionPropertyType.Unknown).ToDictionary(Function(p) p.PropertyType, Function(p) p.Value)
        Assert.Equal("5025", props(EConnectionPropertyType.Port))
        Assert.Equal("SN1", props(EConnectionPropertyType.SerialNumber))
        Assert.Equal("Company", props(EConnectionPropertyType.Manufacturer))
        Assert.Equal("PT1", props(EConnectionPropertyType.Model))
        Assert.Equal("1.3.8", props(EConnectionPropertyType.FirmwareVersion))
    End Sub

    <NetnsFact>
    Public Sub HostFiltersKeepOrDropTheUnit()
        Assert.Equal(New String() {"127.0.0.1"}, NewEthernet("PT1-SN1", "127.0.0.1").GetAllAddresses())
        Assert.Single(NewEthernet("PT1-SN1").GetAllConnectionRecords())
        Assert.Empty(NewEthernet("PT1-SN2").GetAllAddresses())
        Assert.Empty(NewEthernet("PT1-SN1", "10.0.0.9").GetAllConnectionRecords())
    End Sub

    <NetnsFact>
    Public Sub BrowseWithoutServiceNameListsTheUnit()
        ' Result blocks until the 500 ms browse completes; the lookup groups the found addresses
        ' by service type.
        Dim browse As ILookup(Of String, String) = ZeroconfResolver.BrowseDomainsAsync(TimeSpan.FromMilliseconds(500)).Result
        Assert.Equal(New String() {"127.0.0.1"}, browse("_pt1._tcp.local").ToArray())
        ' Without a ServiceName, Ethernet browses every service type, so Contains is used rather
        ' than an exact list.
        Dim eth As New Ethernet() With {.AddressScanTime = 500}
        Assert.Contains("127.0.0.1", eth.GetAllAddresses())
        Assert.Contains(eth.GetAllConnectionRecords(), Function(r) r.Address = "127.0.0.1")
    End Sub
End Class
