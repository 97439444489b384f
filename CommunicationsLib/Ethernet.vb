' Provides a TCP channel that either connects out to a remote IP address and port or waits for a
' single incoming connection, then sends ASCII text or raw bytes and reads the replies. The Open
' property creates and tears down the socket, and Read, RawRead, Write, WriteRaw and Flush act
' only while that socket reports connected. Read collects bytes until TerminationCharacter arrives
' or, when none is set, until no data is pending after EOMDelay, and it tolerates up to
' RetryAttempts exceptions. GetAllAddresses and GetAllConnectionRecords use Zeroconf discovery: a
' set ServiceName resolves hosts of that service, filtered by HostFilters, and an empty one
' browses domains.
Imports System.Net.Sockets
Imports System.Net
Imports Zeroconf

<Serializable>
Public Class Ethernet
    Inherits AddressQueryableCommunications
    Implements IInfoQueryableConnection

    ''' <summary>
    ''' Holds the live socket. It is Nothing while closed, and the Open getter and Connected are
    ''' both derived from it.
    ''' </summary>
    Private tcp As Socket
    Private TargetIPAdd As System.Net.IPAddress 'The address of the remote host
    Private bListen As Boolean 'Normal ("TCP Client") is outgoing connection, Listen ("TCP Server") allows an incoming connection.
    Private portNum As Integer 'The remote port number
    ''' <summary>
    ''' Used both as the socket's ReceiveTimeout and as the wait for an outgoing connect. The
    ''' ReadTimeout setter keeps it within 0 to 65535.
    ''' </summary>
    Private rdTimeout As Integer = 1000 'Timeout for reading data in ms
    ''' <summary>
    ''' Given to QueryDelay by the first two constructors only.
    ''' </summary>
    Private Const Ethdelay As Integer = 25
    Private Const ValidChars As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789,-"
    ''' <summary>
    ''' Read with readableOnly cuts the response after the last character found in this set.
    ''' </summary>
    Private readchars() As Char = ValidChars.ToCharArray
    ''' <summary>
    ''' Nothing (the zero Char) means there is no termination character, so Read decides the end of
    ''' a message by timing instead.
    ''' </summary>
    Private cTerminationCharacter As Char
    Private iRetryAttempts As Integer 'Number of Times to attempt to receive data after missing EOT Char
    ''' <summary>
    ''' Milliseconds Read sleeps before it checks whether more data is pending. This only applies
    ''' when there is no termination character.
    ''' </summary>
    Private iEOMDelay As Integer

    ''' <summary>
    ''' Leaves no address and a port of -1, so Address and Port must be set before Open is set to
    ''' True.
    ''' </summary>
    Public Sub New()
        'Set default values
        Me.TargetIPAdd = Nothing
        Me.portNum = -1
        Me.QueryDelay = Ethdelay
        Me.Listen = False
        Me.cTerminationCharacter = Nothing
        Me.iRetryAttempts = 0
        Me.EOMDelay = 1
        Me.ServiceName = String.Empty
        Me.HostFilters = New String() {}
        Me.AddressScanTime = 100
    End Sub


    Public Sub New(strAddress As String, iPort As Integer, Optional bListen As Boolean = False)
        ' TryParse writes TargetIPAdd directly. An invalid address throws before the port is
        ' checked.
        If Not System.Net.IPAddress.TryParse(strAddress, TargetIPAdd) Then
            Me.TargetIPAdd = Nothing
            Throw New ArgumentException("Invalid IP address")
        End If
        If iPort < 0 OrElse iPort > 65535 Then
            Me.portNum = -1
            Throw New ArgumentException("Invalid port number")
        End If
        Me.portNum = iPort
        Me.QueryDelay = Ethdelay
        Me.Listen = bListen
        Me.cTerminationCharacter = Nothing
        Me.iRetryAttempts = 0
        Me.EOMDelay = 1
        Me.ServiceName = String.Empty
        Me.HostFilters = New String() {}
        Me.AddressScanTime = 100
    End Sub

    ''' <summary>
    ''' Wraps a socket that is already connected, taking its address and port from RemoteEndPoint.
    ''' QueryDelay and Listen are not assigned here.
    ''' </summary>
    Public Sub New(sSocket As Socket)
        tcp = sSocket
        TargetIPAdd = CType(tcp.RemoteEndPoint, IPEndPoint).Address
        portNum = CType(tcp.RemoteEndPoint, IPEndPoint).Port
        Me.cTerminationCharacter = Nothing
        Me.iRetryAttempts = 0
        Me.EOMDelay = 1
        Me.ServiceName = String.Empty
        Me.HostFilters = New String() {}
        Me.AddressScanTime = 100
    End Sub

    ''' <summary>
    ''' Zeroconf service name used by the discovery methods. An empty string makes them browse
    ''' domains instead.
    ''' </summary>
    Public Property ServiceName As String
    ''' <summary>
    ''' Every entry must appear in a discovered host's ToString text for that host to be kept. An
    ''' empty array keeps all hosts.
    ''' </summary>
    Public Property HostFilters As String()
    ''' <summary>
    ''' Zeroconf scan time in milliseconds.
    ''' </summary>
    Public Property AddressScanTime As Integer


    ''' <summary>
    ''' Whether the communication behaves as a TCP client or TCP server,
    ''' </summary>
    Public Property Listen() As Boolean
        Get
            Return bListen
        End Get
        Set(ByVal Value As Boolean)
            ' A change made while the connection is open is silently ignored.
            If Not Open Then bListen = Value
        End Set
    End Property

    Public Property EOMDelay As Integer 'Delay between packets received to determine whether the EOM character is being received
        Get
            Return iEOMDelay
        End Get
        Set(value As Integer)
            iEOMDelay = value
        End Set
    End Property

    Public Property TerminationCharacter As Char
        Get
            Return cTerminationCharacter
        End Get
        Set(value As Char)
            cTerminationCharacter = value
        End Set
    End Property
    ''' <summary>
    ''' Number of exceptions Read absorbs before rethrowing. With 0, the first exception propagates.
    ''' </summary>
    Public Property RetryAttempts As Integer
        Get
            Return iRetryAttempts
        End Get
        Set(value As Integer)
            iRetryAttempts = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the address of the remote or local host
    ''' </summary>
    Public Overrides Property Address() As String
        Get
            If TargetIPAdd IsNot Nothing Then
                Return TargetIPAdd.ToString
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            ' An empty string clears the address without error. Any other unparsable text also
            ' clears it, and then throws.
            If Not System.Net.IPAddress.TryParse(Value, TargetIPAdd) Then
                TargetIPAdd = Nothing
                If Value <> String.Empty Then
                    Throw New ArgumentException("Invalid IP address")
                End If
            End If
        End Set
    End Property

    'Opens or closes the connection
    Public Overrides Property Open() As Boolean
        Get
            Return (tcp IsNot Nothing AndAlso tcp.Connected)
        End Get
        Set(value As Boolean)
            ' Setting True on an open connection returns with no change. Setting False on a closed
            ' one only records CommError.
            If value AndAlso Me.Open Then
                Return
            ElseIf value = Me.Open Then
                If value Then
                    Me.CommError = "Error, Ethernet port alreay open"
                Else
                    Me.CommError = "Error, Ethernet port already closed"
                End If
            Else
                ' Both opening and closing require an address to be set.
                If TargetIPAdd Is Nothing Then
                    Throw New ArgumentException("No IP address specified")
                End If
                If value Then
                    ' In client mode this endpoint only supplies the address family. In listen
                    ' mode it is bound locally, so TargetIPAdd must be a local interface address
                    ' and Port the local port.
                    Dim localEP As IPEndPoint = New IPEndPoint(TargetIPAdd, Me.Port)
                    Dim Listener As Socket
                    Try

                        If Listen = False Then

                            tcp = New Socket(localEP.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
                            tcp.ReceiveTimeout = Me.ReadTimeout
                            tcp.SendTimeout = 100
                            ' The connect runs asynchronously, and the wait is capped at
                            ' ReadTimeout (1000 ms by default). The result of WaitOne is ignored;
                            ' a timeout is caught by the Connected check below.
                            tcp.BeginConnect(TargetIPAdd, Me.Port, Nothing, Nothing).AsyncWaitHandle.WaitOne(Me.ReadTimeout, True)
                            System.Threading.Thread.Sleep(1)


                        Else
                            Listener = New Socket(localEP.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
                            Listener.Bind(localEP)
                            ' The backlog is one. Accept blocks with no timeout until a peer
                            ' connects. Only the accepted socket is kept; the listener is closed.
                            Listener.Listen(1)
                            tcp = Listener.Accept()
                            Listener.Close()
                            tcp.ReceiveTimeout = Me.ReadTimeout
                        End If


                        If Not tcp.Connected Then
                            Throw New Exception("Timeout while opening connection")
                        End If
                    Catch ex As Exception
                        ' Ensures a failed open leaves tcp as Nothing, so Open reads False, before
                        ' the exception is rethrown.
                        If Listener IsNot Nothing Then Listener.Close()
                        If tcp IsNot Nothing Then tcp.Close()
                        tcp = Nothing
                        Throw ex
                    End Try
                Else
                    ' Disconnect happens before Close, and clearing tcp makes Open report False
                    ' afterwards.
                    tcp.Disconnect(False)
                    tcp.Close()
                    tcp = Nothing
                End If
            End If
        End Set
    End Property

    Public Property Port As Integer
        Get
            Return portNum
        End Get
        Set(Value As Integer)
            ' An out-of-range value discards the previous port, setting it to -1 before throwing.
            If Value < 0 OrElse Value > 65535 Then
                Me.portNum = -1
                Throw New ArgumentException("Invalid port number")
            Else
                portNum = Value
            End If
        End Set
    End Property

    'For a write/read operation: how long to wait in ms for any response before timing out?
    Public Property ReadTimeout() As Integer
        Get
            Return rdTimeout
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 OrElse Value > 65535 Then
                ' An invalid value restores the 1000 ms default before throwing.
                Me.rdTimeout = 1000
                Throw New ArgumentException("Invalid timeout")
            Else
                rdTimeout = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Receives into a 128-byte buffer and appends each non-zero byte as a char. With a terminator,
    ''' it loops until the text contains that terminator, cuts at its first occurrence and drops
    ''' anything after it. Without one, it stops once no data is pending after EOMDelay. Returns an
    ''' empty string when not open.
    ''' </summary>
    Public Overrides Function Read(readableOnly As Boolean) As String
        Dim bytes(127) As Byte
        Dim resp As String = String.Empty
        Dim numTimes As Integer = 0
        Dim attempts As Integer = 0
        If Me.Open Then
            tcp.Blocking = True
            resp = String.Empty
            Do While True
                Try
                    If numTimes > 0 Then
                        ' Receive only overwrites the bytes it returns, while the loop appends the
                        ' whole buffer. Without clearing, stale bytes from the previous receive
                        ' would be appended again.
                        System.Array.Clear(bytes, 0, bytes.Length)
                    End If

                    ' Zero bytes are skipped, so NUL characters never reach the response. Each
                    ' byte becomes one char with no decoding. A receive of nothing means the peer
                    ' closed, so a termination character can no longer come.
                    If tcp.Receive(bytes, 0, bytes.Length, SocketFlags.Partial) = 0 AndAlso TerminationCharacter <> Nothing Then
                        Throw New Exception("Connection closed by the remote host")
                    End If
                    ' Counts successful receives, which caps the loop when no terminator is set.
                    numTimes += 1
                    For i As Integer = 0 To bytes.Length - 1
                        If bytes(i) <> Nothing Then
                            resp += Convert.ToChar(bytes(i))
                        End If
                    Next

                    ' Without a terminator, every receive enters this block.
                    If TerminationCharacter = Nothing OrElse resp.Contains(TerminationCharacter) Then
                        If TerminationCharacter <> Nothing Then
                            ' Example: "OK" followed by CR LF, with LF as the terminator, becomes
                            ' "OK" plus CR. The readable trim below then leaves "OK".
                            resp = resp.Substring(0, resp.IndexOf(TerminationCharacter))
                        End If

                        ' Everything after the last character in ValidChars is removed. For
                        ' example, "1.23,V" followed by CR LF becomes "1.23,V". If the text has no
                        ' valid character, the result is an empty string. Without a termination
                        ' character more may follow, so the trim waits until the read ends.
                        If readableOnly AndAlso TerminationCharacter <> Nothing Then resp = resp.Substring(0, resp.LastIndexOfAny(Me.readchars) + 1)
                        If TerminationCharacter = Nothing Then
                            System.Threading.Thread.Sleep(Me.EOMDelay)
                            If tcp.Available > 0 Then
                                ' Once more than 5 receives have occurred, the read stops even
                                ' though data is pending. The rest stays in the socket for the
                                ' next call.
                                If numTimes > 5 Then
                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                        ElseIf resp <> String.Empty Then
                            Exit Do
                        End If
                    End If

                Catch ex As Exception
                    ' Receive timeouts count as attempts too, and resp is kept across them. With
                    ' RetryAttempts set to 2, the third exception is rethrown.
                    attempts += 1
                    If attempts > RetryAttempts Then
                        Me.CommError = ex.Message
                        Throw ex
                    End If
                End Try
            Loop
            If readableOnly AndAlso TerminationCharacter = Nothing Then resp = resp.Substring(0, resp.LastIndexOfAny(Me.readchars) + 1)
        Else
            ' No exception is raised here. The caller gets an empty string and must check
            ' CommError.
            Me.CommError = "Connection not established"
        End If
        Return resp
    End Function


    'Read the specified number of bytes
    Public Function RawRead(numRead As Integer) As Byte()
        ' Reads until numRead bytes have arrived or the peer closes the connection (Receive
        ' returns 0). A receive timeout sets CommError and rethrows.
        Dim receiveTotal As Integer
        Dim bytesRead As Integer
        ' Math.Max keeps the size valid. A numRead of -3 gives bytes(-1), an empty array, and the
        ' loop never runs.
        Dim bytes(Math.Max(numRead, 0) - 1) As Byte
        receiveTotal = 0
        bytesRead = 0
        If Me.Open Then
            tcp.Blocking = True
            While receiveTotal < numRead
                bytesRead = 0
                Try
                    ' The offset receiveTotal makes each receive fill the space after the bytes
                    ' already read.
                    bytesRead = tcp.Receive(bytes, receiveTotal, bytes.Length - receiveTotal, SocketFlags.None)
                    receiveTotal += bytesRead
                Catch ex As Exception
                    Me.CommError = ex.Message
                    Throw ex
                End Try
                If bytesRead = 0 Then
                    Exit While
                End If
            End While
        Else
            Throw New ArgumentException("No connection established")
        End If
        ' Shrinks the array to what actually arrived. For example, asking for 10 bytes when the
        ' peer closes after 4 returns 4 bytes.
        ReDim Preserve bytes(receiveTotal - 1)
        Return bytes
    End Function

    ''' <summary>
    ''' Sends the text encoded as ASCII. On failure it closes the connection, records the message
    ''' and rethrows. If the socket already reports disconnected, the Open setter only records a
    ''' message, which the line after it then overwrites.
    ''' </summary>
    Public Overrides Sub Write(ByVal strCommand As String)
        Dim bytes() As Byte
        If Me.Open Then
            bytes = System.Text.Encoding.ASCII.GetBytes(strCommand)
            tcp.Blocking = True
            Try
                tcp.Send(bytes, bytes.Length, SocketFlags.Partial)
            Catch ex As Exception
                Me.Open = False
                Me.CommError = ex.Message
                Throw ex
            End Try
        Else
            Throw New ArgumentException("No connection established")
        End If
    End Sub

    'Allow byte-array writes
    Public Sub WriteRaw(ByRef buffer As Byte())
        If Me.Open Then
            tcp.Blocking = True
            Try
                tcp.Send(buffer, buffer.Length, SocketFlags.Partial)
            Catch ex As Exception
                Me.Open = False
                Me.CommError = ex.Message
                Throw ex
            End Try
        Else
            Throw New ArgumentException("No connection established")
        End If
    End Sub

    Public Overrides ReadOnly Property Connected As Boolean
        Get
            If tcp Is Nothing Then
                Return False
            Else
                Return tcp.Connected
            End If
        End Get
    End Property

    'Immediately empty the receive buffer
    Public Overrides Sub Flush()
        If Me.Connected Then
            ' VB array bounds make this buffer Available + 1 bytes long. The Receive call then
            ' discards the bytes that were pending at that moment; data arriving later stays in
            ' the socket.
            Dim FlushBuff(tcp.Available) As Byte
            If Me.Connected AndAlso tcp.Available > 0 Then
                tcp.Receive(FlushBuff, tcp.Available, SocketFlags.Partial)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns discovered addresses as strings. The caller is blocked until each discovery task
    ''' completes.
    ''' </summary>
    Public Overrides Function GetAllAddresses() As String()
        Dim strList As New List(Of String)
        Dim foundServices As ILookup(Of String, String)
        Dim svcAddresses() As String = Nothing
        If Me.ServiceName <> String.Empty Then
            Dim asyncRequest As Task(Of IReadOnlyList(Of IZeroconfHost)) = ZeroconfResolver.ResolveAsync(ServiceName, TimeSpan.FromMilliseconds(AddressScanTime), 2,, Nothing)
            Task.WaitAll(asyncRequest)
            Dim FoundHosts As IReadOnlyList(Of IZeroconfHost) = asyncRequest.Result
            ' A resolve that finds no hosts is repeated once with the same settings.
            If FoundHosts.Count = 0 Then
                asyncRequest = ZeroconfResolver.ResolveAsync(ServiceName, TimeSpan.FromMilliseconds(AddressScanTime), 2,, Nothing)
                Task.WaitAll(asyncRequest)
                FoundHosts = asyncRequest.Result
            End If
            For Each foundHost As IZeroconfHost In FoundHosts
                Dim bContinue As Boolean = True
                ' A host is dropped as soon as any filter string is missing from its ToString
                ' text.
                If Me.HostFilters IsNot Nothing Then 'If host filters are specified, only return an address for hosts on the filter list
                    For i As Integer = 0 To HostFilters.Length - 1
                        If Not foundHost.ToString().Contains(HostFilters(i)) Then
                            bContinue = False
                        End If
                    Next
                End If
                If bContinue Then
                    For Each hostAddress As String In foundHost.IPAddresses
                        strList.Add(hostAddress)
                    Next
                End If
            Next
        Else
            ' Without ServiceName, the keys of the lookup are ignored and every value in every
            ' group is returned.
            Dim asyncRequest As Task(Of ILookup(Of String, String)) = ZeroconfResolver.BrowseDomainsAsync(TimeSpan.FromMilliseconds(AddressScanTime), 2,, Nothing)
            Task.WaitAll(asyncRequest)
            foundServices = asyncRequest.Result
            For Each serviceGroup As IGrouping(Of String, String) In foundServices
                svcAddresses = serviceGroup.ToArray
                For i As Integer = 0 To svcAddresses.Length - 1
                    strList.Add(svcAddresses(i))
                Next
            Next
        End If
        Return strList.ToArray
    End Function

    ''' <summary>
    ''' Uses the same discovery and filtering as GetAllAddresses. Each address of a kept host
    ''' becomes a record holding the service port plus the properties from the service's first
    ''' property set. This requires the host's Services to contain ServiceName.
    ''' </summary>
    Public Function GetAllConnectionRecords() As System.Collections.Generic.List(Of ConnectionInformationRecord) Implements IInfoQueryableConnection.GetAllConnectionRecords
        Dim records As New List(Of ConnectionInformationRecord)
        Dim connRecord As ConnectionInformationRecord
        Dim PropType As EConnectionPropertyType
        Dim foundServices As ILookup(Of String, String)
        If Me.ServiceName <> String.Empty Then
            Dim asyncRequest As Task(Of IReadOnlyList(Of IZeroconfHost)) = ZeroconfResolver.ResolveAsync(ServiceName, TimeSpan.FromMilliseconds(AddressScanTime), 2,, Nothing)
            Task.WaitAll(asyncRequest)
            Dim FoundHosts As IReadOnlyList(Of IZeroconfHost) = asyncRequest.Result
            If FoundHosts.Count = 0 Then
                asyncRequest = ZeroconfResolver.ResolveAsync(ServiceName, TimeSpan.FromMilliseconds(AddressScanTime), 2,, Nothing)
                Task.WaitAll(asyncRequest)
                FoundHosts = asyncRequest.Result
            End If
            For Each foundHost As IZeroconfHost In FoundHosts
                Dim bContinue As Boolean = True
                If Me.HostFilters IsNot Nothing Then 'If host filters are specified, only return an address for hosts on the filter list
                    For i As Integer = 0 To HostFilters.Length - 1
                        If Not foundHost.ToString().Contains(HostFilters(i)) Then
                            bContinue = False
                        End If
                    Next
                End If
                If bContinue Then
                    For Each hostAddress As String In foundHost.IPAddresses
                        connRecord = New ConnectionInformationRecord(hostAddress)
                        connRecord.Properties.Add(New ConnectionProperty(EConnectionPropertyType.Port, CStr(foundHost.Services(ServiceName).Port)))
                        For propI As Integer = 0 To foundHost.Services(ServiceName).Properties(0).Count - 1
                            ' Known keys map to typed properties. Any other key is still kept, as
                            ' Unknown, together with its value.
                            Select Case foundHost.Services(ServiceName).Properties(0).Keys(propI)
                                Case "SerialNumber"
                                    PropType = EConnectionPropertyType.SerialNumber
                                Case "Manufacturer"
                                    PropType = EConnectionPropertyType.Manufacturer
                                Case "Model"
                                    PropType = EConnectionPropertyType.Model
                                Case "FirmwareVersion"
                                    PropType = EConnectionPropertyType.FirmwareVersion
                                Case Else
                                    PropType = EConnectionPropertyType.Unknown
                            End Select
                            connRecord.Properties.Add(New ConnectionProperty(PropType, foundHost.Services(ServiceName).Properties(0).Values(propI)))
                        Next
                        records.Add(connRecord)
                    Next
                End If
            Next
        Else
            ' Browsing yields records that hold only an address, with no properties.
            Dim asyncRequest As Task(Of ILookup(Of String, String)) = ZeroconfResolver.BrowseDomainsAsync(TimeSpan.FromMilliseconds(AddressScanTime), 2,, Nothing)
            Task.WaitAll(asyncRequest)
            foundServices = asyncRequest.Result
            For Each serviceGroup As IGrouping(Of String, String) In foundServices
                For Each addrStr As String In serviceGroup
                    records.Add(New ConnectionInformationRecord(addrStr))
                Next
            Next
        End If
        Return records
    End Function
End Class
