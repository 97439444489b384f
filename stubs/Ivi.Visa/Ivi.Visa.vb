' Stand-in for the IVI VISA driver stack (not served here). It keeps the part of the Ivi.Visa
' surface that USB uses and reaches each "instrument" over TCP on this machine:
' the environment variable VISA_RESOURCES lists them as NAME=HOST:PORT;NAME2=HOST:PORT2, e.g.
' USB0::0x1234::0xD008::SN001::INSTR=127.0.0.1:5601
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

Namespace Ivi.Visa
    Public Interface IMessageBasedRawIO
        Function Read(count As Long) As Byte()
        Sub Write(buffer As String)
    End Interface

    Public Interface IVisaSession
        Inherits IDisposable
        ReadOnly Property ResourceClass As String
        Property TimeoutMilliseconds As Integer
    End Interface

    Public Interface IMessageBasedSession
        Inherits IVisaSession
        ReadOnly Property RawIO As IMessageBasedRawIO
    End Interface

    Public Class GlobalResourceManager
        ''' <summary>
        ''' The resources named in VISA_RESOURCES, by name, with their "HOST:PORT".
        ''' </summary>
        Private Shared Function Resources() As Dictionary(Of String, String)
            Dim list As New Dictionary(Of String, String)
            Dim setting As String = Environment.GetEnvironmentVariable("VISA_RESOURCES")
            If setting Is Nothing Then Return list
            For Each entry As String In setting.Split(";"c)
                Dim eq As Integer = entry.LastIndexOf("="c)
                If eq > 0 Then list(entry.Substring(0, eq).Trim()) = entry.Substring(eq + 1).Trim()
            Next
            Return list
        End Function

        ''' <summary>
        ''' Returns a List(Of String) of the known resources matching the VISA pattern, in which
        ''' "?" is any one character and "*" repeats the one before it ("?*" is any text).
        ''' </summary>
        Public Shared Function Find(pattern As String) As IEnumerable(Of String)
            Dim expr As String = "^"
            For Each c As Char In pattern
                If c = "?"c Then
                    expr &= "."
                ElseIf c = "*"c Then
                    expr &= "*"
                Else
                    expr &= Regex.Escape(c)
                End If
            Next
            Dim match As New Regex(expr & "$", RegexOptions.IgnoreCase)
            Return Resources.Keys.Where(Function(name) match.IsMatch(name)).ToList()
        End Function

        ''' <summary>
        ''' Connects to the resource's TCP address; an unknown name throws.
        ''' </summary>
        Public Shared Function Open(resourceName As String) As IVisaSession
            Dim target As String = Nothing
            If Not Resources.TryGetValue(resourceName, target) Then
                Throw New ArgumentException("VISA resource not found: " & resourceName)
            End If
            Dim colon As Integer = target.LastIndexOf(":"c)
            Return New TcpSession(resourceName, target.Substring(0, colon), CInt(target.Substring(colon + 1)))
        End Function
    End Class

    ''' <summary>
    ''' A message-based session carried over one TCP connection.
    ''' </summary>
    Friend Class TcpSession
        Implements IMessageBasedSession, IMessageBasedRawIO

        Private tcp As TcpClient
        Private sName As String

        Public Sub New(name As String, host As String, port As Integer)
            sName = name
            tcp = New TcpClient(host, port)
            TimeoutMilliseconds = 2000
        End Sub

        Public ReadOnly Property ResourceClass As String Implements IVisaSession.ResourceClass
            Get
                Return sName.Substring(sName.LastIndexOf("::") + 2)
            End Get
        End Property

        Public Property TimeoutMilliseconds As Integer Implements IVisaSession.TimeoutMilliseconds

        Public ReadOnly Property RawIO As IMessageBasedRawIO Implements IMessageBasedSession.RawIO
            Get
                Return Me
            End Get
        End Property

        Public Sub Write(buffer As String) Implements IMessageBasedRawIO.Write
            Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(buffer)
            tcp.GetStream().Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>
        ''' Returns the bytes received, up to count, waiting up to TimeoutMilliseconds for them.
        ''' </summary>
        Public Function Read(count As Long) As Byte() Implements IMessageBasedRawIO.Read
            Dim bytes(CInt(count) - 1) As Byte
            Dim n As Integer
            tcp.Client.ReceiveTimeout = TimeoutMilliseconds
            Try
                n = tcp.Client.Receive(bytes)
            Catch ex As SocketException
                Throw New TimeoutException("VISA read timeout on " & sName, ex)
            End Try
            If n = 0 Then Throw New System.IO.IOException("VISA connection closed: " & sName)
            ReDim Preserve bytes(n - 1)
            Return bytes
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            tcp.Close()
        End Sub
    End Class
End Namespace
