Imports System.Net
Imports System.Net.Sockets
Imports CommunicationsLib

''' <summary>
''' The serial port is a socat pty (/dev/ttyS_COM47) whose other end is a TCP connection to the
''' test. Mono opens a pty only with libptyfix.so in LD_PRELOAD (see stubs/ptyfix/ptyfix.c).
''' </summary>
Public Class ComPortTests
    <Fact>
    Public Sub ComPortTalksOverPty()
        Const link As String = "/dev/ttyS_COM47"
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim socat As Process = Process.Start("socat", "pty,raw,echo=0,link=" & link & " tcp:127.0.0.1:" & PortOf(listener))
        Dim port As New ComPort(link, 57600, "None", 8, "One")
        Dim peer As TcpClient = Nothing
        Try
            Dim accept = listener.AcceptTcpClientAsync()
            Assert.True(accept.Wait(5000), "socat did not connect")
            peer = accept.Result
            Assert.Contains(link, port.GetAllAddresses())

            port.ReadTimeout = 300
            port.Open = True
            Assert.Throws(Of TimeoutException)(Function() port.Read(False))

            ' A reply in parts comes back whole, inner CRs kept.
            port.Write("CON3")
            Assert.Equal("CON3", Receive(peer, 4))
            port.ReadTimeout = 2000
            StartPeer(Sub()
                          Send(peer, "CON3" & vbCr & "2")
                          System.Threading.Thread.Sleep(250)
                          Send(peer, vbCr & "0" & vbCr & "1" & vbCrLf)
                      End Sub)
            Assert.Equal("CON3" & vbCr & "2" & vbCr & "0" & vbCr & "1" & vbCrLf, port.Read(False))

            StartPeer(Sub()
                          Receive(peer, 4)
                          Send(peer, "DeviceSim,PT5-12,SN0001,2.20" & vbCrLf)
                      End Sub)
            Assert.Equal("DeviceSim,PT5-12,SN0001,2.20", port.Query("IDN?"))

            Send(peer, "stale" & vbCrLf)
            System.Threading.Thread.Sleep(200)
            port.Flush()
            port.ReadTimeout = 300
            Assert.Throws(Of TimeoutException)(Function() port.Read(True))

            port.Open = False
            Assert.False(port.Connected)
        Finally
            port.Open = False
            ' Closing the TCP end lets socat end and remove its link; a killed socat leaves it.
            If peer IsNot Nothing Then peer.Close()
            If Not socat.WaitForExit(3000) Then socat.Kill()
            listener.Stop()
        End Try
    End Sub
End Class
