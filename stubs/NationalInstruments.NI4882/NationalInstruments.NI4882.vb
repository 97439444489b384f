' Stand-in for the NI-488.2 .NET assembly (not served here): a GPIB board whose listeners are TCP peers
' on this machine. The environment variable GPIB_LISTENERS lists them as "PAD=127.0.0.1:PORT;PAD2=...".
' A listener is present when its peer accepts a connection. Write sends the text (a LF is added if
' missing, standing in for EOI); ReadString returns what arrives up to a LF or a short quiet gap.
' With GPIB_NO_NDAC set the board cannot watch the NDAC line, so FindListeners fails (ECAP).
Imports System.Net
Imports System.Net.Sockets

Namespace NationalInstruments.NI4882
    ''' <summary>Order as in ConnectionEnums.vb of CommunicationsLib, which maps by position.</summary>
    Public Enum TimeoutValue
        None
        T10us
        T30us
        T100us
        T300us
        T1ms
        T3ms
        T10ms
        T30ms
        T100ms
        T300ms
        T1s
        T3s
        T10s
        T30s
        T100s
        T300s
        T1000s
    End Enum

    Public Class GpibStatus
    End Class

    Public Class Address
        Public Sub New(primaryAddress As Byte)
            Me.PrimaryAddress = primaryAddress
        End Sub
        Public Property PrimaryAddress As Byte
        Public Overrides Function ToString() As String
            Return PrimaryAddress.ToString()
        End Function
    End Class

    Public Class AddressCollection
        Inherits System.Collections.ObjectModel.Collection(Of Address)
    End Class

    Public Class Board
        Implements IDisposable
        ' Microseconds for each TimeoutValue; None waits for ever.
        Private Shared ReadOnly Micros As Integer() = {-1, 10, 30, 100, 300, 1000, 3000, 10000, 30000, 100000, 300000,
            1000000, 3000000, 10000000, 30000000, 100000000, 300000000, 1000000000}
        Private Const QuietMicros As Integer = 50000
        Private ReadOnly peers As New Dictionary(Of Byte, IPEndPoint)
        Private ReadOnly links As New Dictionary(Of Byte, Socket)

        Public Sub New(boardNumber As Integer)
            Me.BoardNumber = boardNumber
            IOTimeout = TimeoutValue.T10s
            For Each item As String In If(Environment.GetEnvironmentVariable("GPIB_LISTENERS"), "").Split(";"c)
                Dim parts As String() = item.Split("="c)
                If parts.Length <> 2 Then Continue For
                Dim hostPort As String() = parts(1).Trim().Split(":"c)
                peers(CByte(parts(0).Trim())) = New IPEndPoint(IPAddress.Parse(hostPort(0)), CInt(hostPort(1)))
            Next
        End Sub

        Public ReadOnly Property BoardNumber As Integer
        Public Property IOTimeout As TimeoutValue

        Public Sub SendInterfaceClear()
            Clear()
        End Sub

        Public Function FindListeners() As AddressCollection
            If Environment.GetEnvironmentVariable("GPIB_NO_NDAC") IsNot Nothing Then Throw New InvalidOperationException("ECAP: the board cannot monitor NDAC")
            Dim found As New AddressCollection()
            For Each pad As Byte In peers.Keys.OrderBy(Function(p) p)
                If Link(pad) IsNot Nothing Then found.Add(New Address(pad))
            Next
            Return found
        End Function

        Public Function FindListener(address As Address) As Boolean
            Return address IsNot Nothing AndAlso Link(address.PrimaryAddress) IsNot Nothing
        End Function

        ''' <summary>Device clear: input the device has sent and nobody read is dropped.</summary>
        Public Sub Clear(address As Address)
            Dim s As Socket = Link(address.PrimaryAddress)
            If s Is Nothing Then Return
            Dim buf(4095) As Byte
            While s.Available > 0
                s.Receive(buf)
            End While
        End Sub

        Public Sub Clear()
            For Each pad As Byte In links.Keys.ToList()
                Clear(New Address(pad))
            Next
        End Sub

        Public Sub Write(address As Address, data As String)
            If Not data.EndsWith(vbLf) Then data &= vbLf
            Needed(address).Send(System.Text.Encoding.ASCII.GetBytes(data))
        End Sub

        Public Function ReadString(address As Address) As String
            Return System.Text.Encoding.ASCII.GetString(ReadByteArray(address))
        End Function

        Public Function ReadByteArray(address As Address) As Byte()
            Dim s As Socket = Needed(address)
            Dim got As New List(Of Byte)
            Dim buf(4095) As Byte
            Do
                If Not s.Poll(If(got.Count = 0, Micros(IOTimeout), QuietMicros), SelectMode.SelectRead) Then
                    If got.Count = 0 Then Throw New TimeoutException("GPIB read timed out (" & IOTimeout.ToString() & ")")
                    Exit Do
                End If
                Dim n As Integer = s.Receive(buf)
                If n = 0 Then Exit Do
                got.AddRange(buf.Take(n))
            Loop Until got(got.Count - 1) = 10
            Return got.ToArray()
        End Function

        ' The open connection to the listener at pad, opened on first use; Nothing if it does not answer.
        Private Function Link(pad As Byte) As Socket
            Dim s As Socket = Nothing
            If links.TryGetValue(pad, s) AndAlso Not (s.Poll(0, SelectMode.SelectRead) AndAlso s.Available = 0) Then Return s
            links.Remove(pad)
            If s IsNot Nothing Then s.Close()
            If Not peers.ContainsKey(pad) Then Return Nothing
            s = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Try
                s.Connect(peers(pad))
            Catch ex As SocketException
                s.Close()
                Return Nothing
            End Try
            links(pad) = s
            Return s
        End Function

        Private Function Needed(address As Address) As Socket
            Dim s As Socket = If(address Is Nothing, Nothing, Link(address.PrimaryAddress))
            If s Is Nothing Then Throw New InvalidOperationException("No listener at that address")
            Return s
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each s As Socket In links.Values
                s.Close()
            Next
            links.Clear()
        End Sub
    End Class
End Namespace
