Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Diagnostics

' GPIBIO on the NI-488.2 stand-in board, whose listeners are TCP peers named in GPIB_LISTENERS.
Public Class GpibTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance listens on its own free port. Dispose stops the listener, which makes the
    ''' blocked AcceptTcpClient throw SocketException, and that ends the accept thread through the
    ''' empty Catch.
    ''' </summary>
    Private ReadOnly peer As TcpListener

    ' A loopback peer that answers "*IDN?" like a PT1 and ignores anything else.
    Public Sub New()
        peer = New TcpListener(IPAddress.Loopback, 0)
        peer.Start()
        ' A background thread, so a thread still blocked in AcceptTcpClient never keeps the test
        ' process alive.
        Dim t As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim client As TcpClient = peer.AcceptTcpClient()
                        ' Each connection gets its own thread, so several GPIB addresses mapped to
                        ' this one port, such as 5 and 7 in ListsOnlyTheListenersThatAnswer, can
                        ' be served at the same time.
                        Dim serve As New Threading.Thread(
                            Sub()
                                Using client
                                    Dim reader As New StreamReader(client.GetStream(), Text.Encoding.ASCII)
                                    ' ReadLine returns Nothing once the client closes, which ends
                                    ' the loop; Using then disposes the client.
                                    Dim line As String = reader.ReadLine()
                                    While line IsNot Nothing
                                        ' Trim tolerates a trailing CR or spaces. Any other line
                                        ' gets no reply, which is what lets MapsTimeoutBothWays
                                        ' time out after "*CLS".
                                        If line.Trim() = "*IDN?" Then
                                            Dim reply As Byte() = Text.Encoding.ASCII.GetBytes("Company,PT1,SN1,1.3.8" & vbLf)
                                            client.GetStream().Write(reply, 0, reply.Length)
                                        End If
                                        line = reader.ReadLine()
                                    End While
                                End Using
                            End Sub) With {.IsBackground = True}
                        serve.Start()
                    Loop
                Catch ex As SocketException
                End Try
            End Sub) With {.IsBackground = True}
        t.Start()
        ' The format is address=host:port, with entries separated by ";" as in
        ' ListsOnlyTheListenersThatAnswer. The variable is process-wide, so it is set before any
        ' GPIBIO board is built.
        Environment.SetEnvironmentVariable("GPIB_LISTENERS", "5=127.0.0.1:" & PeerPort)
    End Sub

    Private ReadOnly Property PeerPort As Integer
        Get
            Return CType(peer.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        peer.Stop()
        ' Cleared so a value from this test cannot reach a later one that builds a fresh board.
        Environment.SetEnvironmentVariable("GPIB_LISTENERS", Nothing)
    End Sub

    <Fact>
    Public Sub WritesIdnAndReadsTheReply()
        Dim g As New GPIBIO() ' forces a fresh board, which reads GPIB_LISTENERS
        g.Address = "5"
        Assert.Equal("5", g.Address)
        ' Open is True only because the board's listener scan succeeded; compare
        ' BoardWhoseListenerScanFailsIsNotInUse, where it is False.
        Assert.True(g.Open)
        Assert.True(g.Connected)
        g.Write("*IDN?")
        Assert.Equal("Company,PT1,SN1,1.3.8", g.Read(True))
        Assert.Equal("Company,PT1,SN1,1.3.8", g.Query("*IDN?"))
        Dim g2 As New GPIBIO(5) ' board already in use: shared
        Assert.Equal("Company,PT1,SN1,1.3.8", g2.Query("*IDN?"))
    End Sub

    <Fact>
    Public Sub ListsOnlyTheListenersThatAnswer()
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim closedPort As Integer = CType(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        ' Addresses 7 and 5 reach the live peer, and 9 points at a port whose listener was just
        ' stopped. The expected {"5", "7"} shows the answering addresses come back in ascending
        ' order, not in variable order, and 9 is left out.
        Environment.SetEnvironmentVariable("GPIB_LISTENERS", "7=127.0.0.1:" & PeerPort & ";5=127.0.0.1:" & PeerPort & ";9=127.0.0.1:" & closedPort)
        Dim g As New GPIBIO()
        Assert.Equal(New String() {"5", "7"}, g.GetAllAddresses())
        Assert.True(g.FindAddress("7"))
        ' Selecting an address that does not answer raises no error: Connected is False and Read
        ' returns an empty string.
        g.Address = "9"
        Assert.False(g.Connected)
        Assert.Equal(String.Empty, g.Read(True))
    End Sub

    <Fact>
    Public Sub MapsTimeoutBothWays()
        Dim g As New GPIBIO()
        ' CtrlBoard is a private Shared field, read by reflection; being Shared, one board serves
        ' every GPIBIO instance. Values are compared through ToString because the board's
        ' IOTimeout is a different type whose member names match TimeoutValue.
        Dim board As Object = GetType(GPIBIO).GetField("CtrlBoard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        For Each v As TimeoutValue In [Enum].GetValues(GetType(TimeoutValue))
            g.Timeout = v
            Assert.Equal(v.ToString(), board.IOTimeout.ToString())
            Assert.Equal(v, g.Timeout)
        Next
        ' The board's value is used for reads: a command with no reply times out after T30ms.
        g.Address = "5"
        g.Timeout = TimeoutValue.T30ms
        g.Write("*CLS")
        Dim watch As Stopwatch = Stopwatch.StartNew()
        ' The peer never answers "*CLS", so the read must throw TimeoutException. The 2000 ms
        ' bound leaves wide margin over 30 ms and still catches a board that ignored the setting.
        Assert.Throws(Of TimeoutException)(Sub() g.Read(True))
        Assert.InRange(watch.ElapsedMilliseconds, 0, 2000)
    End Sub

    <Fact>
    Public Sub AddressZeroIsInvalid()
        ' Both the constructor and the Address setter report address 0 through CommError instead
        ' of throwing.
        Dim g As New GPIBIO(0)
        Assert.Equal("Invalid Address", g.CommError)
        Dim g2 As New GPIBIO()
        g2.Address = "0"
        Assert.Equal("Invalid Address", g2.CommError)
    End Sub

    <Fact>
    Public Sub BoardWhoseListenerScanFailsIsNotInUse()
        ' The variable makes the fresh board's listener scan fail. It is process-wide, so the
        ' Finally clears it even when an assert fails.
        Environment.SetEnvironmentVariable("GPIB_NO_NDAC", "1")
        Try
            Dim g As New GPIBIO() ' forces a fresh board, whose listener scan fails
            Assert.False(g.Open)
            g.Address = "5"
            Assert.False(g.Connected)
            Assert.Equal(String.Empty, g.Read(True))
        Finally
            Environment.SetEnvironmentVariable("GPIB_NO_NDAC", Nothing)
        End Try
    End Sub
End Class
