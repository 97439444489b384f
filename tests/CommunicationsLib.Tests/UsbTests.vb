Imports System.Net
Imports System.Net.Sockets
Imports CommunicationsLib

''' <summary>
''' USB through the Ivi.Visa stand-in, which reaches the instrument named in VISA_RESOURCES over TCP.
''' </summary>
Public Class UsbTests
    ''' <summary>
    ''' SN001 in this resource name is the value the connection record reports as its SerialNumber.
    ''' </summary>
    Const Name As String = "USB0::0x1234::0xD008::SN001::INSTR"

    <Fact>
    Public Sub UsbListsRecordsAndTalks()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' Two resources are mapped, but USB lists only the USB0 one; the TCPIP entry, pointing at
        ' port 1, never appears.
        Environment.SetEnvironmentVariable("VISA_RESOURCES", Name & "=127.0.0.1:" & PortOf(listener) & ";TCPIP0::10.0.0.9::INSTR=127.0.0.1:1")
        Dim usb As New USB
        Assert.Equal({Name}, usb.GetAllAddresses())
        Dim props = usb.GetAllConnectionRecords().Single().Properties
        Assert.Equal("PT1", props.Single(Function(p) p.PropertyType = EConnectionPropertyType.Model).Value)
        Assert.Equal("SN001", props.Single(Function(p) p.PropertyType = EConnectionPropertyType.SerialNumber).Value)

        usb.Address = Name
        usb.Timeout = 300
        usb.TerminationCharacter = vbLf
        ' Timeout 300 bounds the second Read below: with nothing left to receive, it throws
        ' TimeoutException.
        usb.Open = True
        Using peer As TcpClient = listener.AcceptTcpClient()
            usb.Write("*IDN?" & vbLf)
            Assert.Equal("*IDN?" & vbLf, Receive(peer, 6))
            Send(peer, "DeviceSim,PT1-12" & vbLf)
            ' The LF termination character ends the read and is stripped from the result.
            Assert.Equal("DeviceSim,PT1-12", usb.Read(False))
            Assert.Throws(Of TimeoutException)(Function() usb.Read(False))
        End Using
        usb.Open = False
        listener.Stop()
    End Sub

    <Fact>
    Public Sub UsbRejectsAddressNotConnected()
        ' An empty list means no resource exists, so Connected is False and setting an address
        ' throws.
        Environment.SetEnvironmentVariable("VISA_RESOURCES", "")
        Dim usb As New USB
        Assert.False(usb.Connected)
        Assert.Throws(Of Exception)(Sub() usb.Address = Name)
    End Sub
End Class
