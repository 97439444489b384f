Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The far end of a link under test: a TCP peer on 127.0.0.1.
''' </summary>
Module TestPeer
    Function PortOf(listener As TcpListener) As Integer
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = PortOf(l)
        l.Stop()
    End Function

    ''' <summary>
    ''' Runs the peer's part on its own thread (the thread pool can be slow to start one).
    ''' </summary>
    Function StartPeer(work As System.Threading.ThreadStart) As System.Threading.Thread
        StartPeer = New System.Threading.Thread(work) With {.IsBackground = True}
        StartPeer.Start()
    End Function

    Sub Send(peer As TcpClient, text As String)
        Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(text)
        peer.GetStream().Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>
    ''' Reads exactly count bytes, waiting up to 3 s.
    ''' </summary>
    Function Receive(peer As TcpClient, count As Integer) As String
        Dim bytes(count - 1) As Byte
        Dim n As Integer = 0
        peer.ReceiveTimeout = 3000
        While n < count
            n += peer.GetStream().Read(bytes, n, count - n)
        End While
        Return System.Text.Encoding.ASCII.GetString(bytes)
    End Function
End Module
