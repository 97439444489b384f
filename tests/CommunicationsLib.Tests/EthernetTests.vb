Imports System.Net
Imports System.Net.Sockets
Imports CommunicationsLib

''' <summary>
''' C2 against a TCP peer on 127.0.0.1.
''' </summary>
Public Class EthernetTests
    <Fact>
    Public Sub ClientReadsToTerminationTrimsAndRetries()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim eth As New Ethernet("127.0.0.1", PortOf(listener))
        eth.ReadTimeout = 300
        eth.Open = True
        Using peer As TcpClient = listener.AcceptTcpClient()
            eth.Write("*IDN?" & vbLf)
            Assert.Equal("*IDN?" & vbLf, Receive(peer, 6))

            eth.TerminationCharacter = vbLf
            Send(peer, "PT1,12" & vbLf & "rest")
            Assert.Equal("PT1,12", eth.Read(False))

            eth.TerminationCharacter = Nothing
            Send(peer, "1.23,V" & vbCrLf)
            Assert.Equal("1.23,V", eth.Read(True))

            ' The first receive times out after 300 ms; the retry gets the late reply.
            eth.TerminationCharacter = vbLf
            eth.RetryAttempts = 1
            StartPeer(Sub()
                          System.Threading.Thread.Sleep(450)
                          Send(peer, "late" & vbLf)
                      End Sub)
            Assert.Equal("late", eth.Read(False))
        End Using
        eth.Open = False
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ListenModeAcceptsOnePeer()
        Dim port As Integer = FreePort()
        Dim eth As New Ethernet("127.0.0.1", port, True)
        Dim opening = StartPeer(Sub() eth.Open = True)
        Dim client As New TcpClient()
        For i As Integer = 1 To 50
            Try
                client.Connect(IPAddress.Loopback, port)
                Exit For
            Catch ex As SocketException
                System.Threading.Thread.Sleep(100)
            End Try
        Next
        Assert.True(opening.Join(5000))
        Send(client, "hello" & vbCrLf)
        Assert.Equal("hello", eth.Read(True))
        eth.Write("ok")
        Assert.Equal("ok", Receive(client, 2))
        eth.Open = False
        client.Close()
    End Sub
End Class
