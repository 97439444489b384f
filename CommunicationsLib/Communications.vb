''' <summary>
''' Base of every instrument link: open/close, address, write, read and a query that writes, waits
''' QueryDelay ms and reads the reply.
''' </summary>
<Serializable()> Public MustInherit Class Communications
    Private iQueryDelay As Integer
    Private sCommError As String = String.Empty

    Public MustOverride Property Open() As Boolean
    Public MustOverride Property Address() As String
    Public MustOverride ReadOnly Property Connected() As Boolean
    Public MustOverride Sub Write(ByVal strCommand As String)
    Public MustOverride Function Read(ByVal readableOnly As Boolean) As String
    ''' <summary>
    ''' Discards pending input; a link without a receive buffer has nothing to discard.
    ''' </summary>
    Public Overridable Sub Flush()
    End Sub

    ''' <value>Delay in ms between the write and the read of a Query.</value>
    Public Property QueryDelay() As Integer
        Get
            Return iQueryDelay
        End Get
        Set(ByVal value As Integer)
            iQueryDelay = value
        End Set
    End Property

    ''' <value>The last error that the link met.</value>
    Public Property CommError() As String
        Get
            Return sCommError
        End Get
        Set(ByVal value As String)
            sCommError = value
        End Set
    End Property

    Public Overridable Function Query(ByVal strCommand As String) As String
        Write(strCommand)
        If QueryDelay > 0 Then System.Threading.Thread.Sleep(QueryDelay)
        Return Read(True)
    End Function
End Class

''' <summary>
''' A link whose possible addresses can be listed.
''' </summary>
<Serializable()> Public MustInherit Class AddressQueryableCommunications
    Inherits Communications

    Public MustOverride Function GetAllAddresses() As String()

    ''' <summary>
    ''' True when the address is among those found now.
    ''' </summary>
    Public Function FindAddress(ByVal strAddress As String) As Boolean
        Dim addresses As String() = GetAllAddresses()
        Return addresses IsNot Nothing AndAlso addresses.Contains(strAddress)
    End Function
End Class
