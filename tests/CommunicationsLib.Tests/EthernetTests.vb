Imports System.Net
Imports System.Net.Sockets
Imports CommunicationsLib

''' <summary>
''' Ethernet in client and listen mode against a TCP peer on 127.0.0.1.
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

            ' With and without a termination character, "1." arrives first and the rest later.
            eth.ReadTimeout = 1000
            eth.EOMDelay = 300
            For Each term As Char In {vbLf, Nothing}
                eth.TerminationCharacter = term
                Send(peer, "1.")
                StartPeer(Sub()
                              System.Threading.Thread.Sleep(100)
                              Send(peer, "23,V" & vbCrLf)
                          End Sub)
                Assert.Equal("1.23,V", eth.Read(True))
            Next
            ' A peer that closes before the termination character ends the read with an error.
            eth.TerminationCharacter = vbLf
            Send(peer, "cut")
            peer.Close()
            Assert.Equal(GetType(Exception), ReadEnds(eth))
        End Using
        eth.Open = False
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ListenModeAcceptsOnePeer()
        Dim port As Integer = FreePort()
        Dim eth As New Ethernet("127.0.0.1", port, True)
        eth.ReadTimeout = 300
        ' The second round opens the same port again after the first is closed.
        For round As Integer = 1 To 2
            Dim client As New TcpClient()
            Dim connecting = StartPeer(Sub()
                                           For i As Integer = 1 To 50
                                               Try
                                                   client.Connect(IPAddress.Loopback, port)
                                                   Exit For
                                               Catch ex As SocketException
                                                   System.Threading.Thread.Sleep(100)
                                               End Try
                                           Next
                                       End Sub)
            eth.Open = True
            Assert.True(connecting.Join(5000))
            Send(client, "hello" & vbCrLf)
            Assert.Equal("hello", eth.Read(True))
            eth.Write("ok")
            Assert.Equal("ok", Receive(client, 2))
            ' No reply: the read times out after ReadTimeout.
            Assert.Equal(GetType(SocketException), ReadEnds(eth))
            eth.Open = False
            client.Close()
        Next
    End Sub

    ''' <summary>
    ''' The type of the exception that ends a Read, or Nothing if the Read is still going after 3 s.
    ''' </summary>
    Private Function ReadEnds(eth As Ethernet) As Type
        Dim ended As Type = Nothing
        Dim reading = StartPeer(Sub()
                                    Try
                                        eth.Read(True)
                                    Catch ex As Exception
                                        ended = ex.GetType()
                                    End Try
                                End Sub)
        reading.Join(3000)
        Return ended
    End Function
End Class
