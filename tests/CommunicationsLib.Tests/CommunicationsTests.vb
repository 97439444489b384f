Imports System.Net
Imports System.Net.Sockets
Imports CommunicationsLib

''' <summary>
''' Query and CommError of the base class, through an Ethernet link.
''' </summary>
Public Class CommunicationsTests
    <Fact>
    Public Sub QueryWaitsQueryDelayAndCommErrorKeepsTheFault()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim eth As New Ethernet("127.0.0.1", PortOf(listener))
        eth.ReadTimeout = 300
        eth.QueryDelay = 500
        eth.Open = True
        Using peer As TcpClient = listener.AcceptTcpClient()
            ' The reply comes in two parts; the QueryDelay lets both arrive before the read. (Under
            ' Mono, Ethernet.Write's SocketFlags.Partial holds the command back about 200 ms.)
            StartPeer(Sub()
                          Receive(peer, 6)
                          Send(peer, "1")
                          System.Threading.Thread.Sleep(50)
                          Send(peer, "2" & vbCrLf)
                      End Sub)
            Assert.Equal("12", eth.Query("CHAN?" & vbLf))

            Dim ex = Assert.ThrowsAny(Of Exception)(Function() eth.Read(False))
            Assert.Equal(ex.Message, eth.CommError)
        End Using
        eth.Open = False
        listener.Stop()
    End Sub
End Class
