Imports System.IO.Ports

''' <summary>
''' Serial link to an instrument (a PT5) on a COM port.
''' </summary>
<Serializable()> Public Class ComPort
    Inherits AddressQueryableCommunications

    Private sp As SerialPort
    Private rdTimeout As Integer = 1000 'Wait in ms for the first byte of a reply
    ''' <summary>
    ''' A reply ends when no new byte has come for this many ms after a CR or LF. A PT5 sends a
    ''' long reply (CON) in parts over time, so one receive is not the whole reply.
    ''' </summary>
    Private Const QuietTime As Integer = 100

    Public Sub New()
        sp = New SerialPort()
    End Sub

    ''' <param name="parity">Name of a Parity member, such as "None".</param>
    ''' <param name="stopbits">Name of a StopBits member, such as "One".</param>
    Public Sub New(port As String, baud As Integer, parity As String, databits As Integer, stopbits As String)
        sp = New SerialPort(port, baud, [Enum].Parse(GetType(System.IO.Ports.Parity), parity), databits, [Enum].Parse(GetType(System.IO.Ports.StopBits), stopbits))
    End Sub

    Public ReadOnly Property Baud As Integer
        Get
            Return sp.BaudRate
        End Get
    End Property

    ''' <value>How long a Read waits in ms for the first byte of a reply.</value>
    Public Property ReadTimeout As Integer
        Get
            Return rdTimeout
        End Get
        Set(value As Integer)
            rdTimeout = value
        End Set
    End Property

    ''' <value>The port name, such as "COM1" or "/dev/ttyS0".</value>
    Public Overrides Property Address As String
        Get
            Return sp.PortName
        End Get
        Set(value As String)
            sp.PortName = value
        End Set
    End Property

    Public Overrides Property Open As Boolean
        Get
            Return sp.IsOpen
        End Get
        Set(value As Boolean)
            If value And Not sp.IsOpen Then
                sp.Open()
            ElseIf Not value And sp.IsOpen Then
                sp.Close()
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Connected As Boolean
        Get
            Return sp.IsOpen
        End Get
    End Property

    Public Overrides Sub Write(strCommand As String)
        sp.Write(strCommand)
    End Sub

    ''' <summary>
    ''' Waits up to ReadTimeout ms for the first byte (TimeoutException if none comes), then reads
    ''' until the text ends with CR or LF and the line has been quiet for QuietTime ms; text that
    ''' does not end a line is read on until ReadTimeout has passed. Inner CRs are kept;
    ''' readableOnly trims trailing CR, LF and spaces.
    ''' </summary>
    Public Overrides Function Read(readableOnly As Boolean) As String
        Dim resp As String = String.Empty
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do While sp.BytesToRead = 0
            If watch.ElapsedMilliseconds >= rdTimeout Then
                CommError = "Timeout while reading " & sp.PortName
                Throw New TimeoutException(CommError)
            End If
            System.Threading.Thread.Sleep(10)
        Loop
        Dim quiet As Stopwatch = Stopwatch.StartNew()
        Do
            If sp.BytesToRead > 0 Then
                resp &= sp.ReadExisting()
                quiet.Restart()
            Else
                System.Threading.Thread.Sleep(10)
            End If
        Loop Until quiet.ElapsedMilliseconds >= QuietTime AndAlso
            (resp.EndsWith(vbCr) OrElse resp.EndsWith(vbLf) OrElse watch.ElapsedMilliseconds >= rdTimeout)
        If readableOnly Then resp = resp.TrimEnd()
        Return resp
    End Function

    ''' <summary>
    ''' Discards what has been received and not yet read.
    ''' </summary>
    Public Overrides Sub Flush()
        If sp.IsOpen Then sp.DiscardInBuffer()
    End Sub

    Public Overrides Function GetAllAddresses() As String()
        Return SerialPort.GetPortNames()
    End Function
End Class
