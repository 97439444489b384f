''' <summary>
''' Talks to one instrument at one primary address through a shared NI-488.2 board; every NI type is
''' loaded by reflection and every board call is late-bound, so the assembly must be loadable at run
''' time.
''' </summary>
<Serializable()> Public Class GPIBIO
    Inherits AddressQueryableCommunications 'This class implements the GPIB_IO device. 
#Region "   Notes" '----------------------------------------------------------------------------------
    'Normally the GPIB interface is used to send byte data, but this class uses the 
    '  interface to write text to the device. 
#End Region
#Region "   Class Level Declarations" '--------------------------------------------------------------
#Region "       Constants" '------------------------------------------------------------------------
    'The string constants contain the names that identifiy various types within 
    '  the National Instruments "NationalInstruments.NI4882" assembly.
    Private Const sDllName As String = "NationalInstruments.NI4882"
    Private Const sStatusName As String = "NationalInstruments.NI4882.GpibStatus"
    Private Const sAddressName As String = "NationalInstruments.NI4882.Address"
    Private Const sBoardName As String = "NationalInstruments.NI4882.Board"
    Private Const sAddressCollection As String = "NationalInstruments.NI4882.AddressCollection"
    Private Const sTimeoutValue As String = "NationalInstruments.NI4882.TimeoutValue"

    Private dll As System.Reflection.Assembly ' Handle for the "National Instruments.NI4882" dll .
    Private statusType As System.Type ' Handle to the Published Status class within the dll .
    Private addressType As System.Type ' Handle to the Published Address class.
    Private boardType As System.Type ' Handle to the Published Board class.
    Private collectionType As System.Type ' Handle to the Published collection class.
    Private timeoutValueType As System.Type ' Contains the TimeoutValue Enumerator .
    Private timeoutFields As System.Reflection.FieldInfo()
    ''' <summary>
    ''' Device addresses must be 1 to 30; 0 is the controller's own address and is rejected.
    ''' </summary>
    Private Const intMaxAddress As Integer = 30 'largest allowable Address .
    'Delay added between commands
    Private Const GPIBdelay As Integer = 25
#End Region '-----------------------------------------------------------------------------------------
#Region "       Variables" '-----------------------------------------------------------------------
    Private MyAddress As Object 'Primary address of the device.
    Private MyStatus As Object 'GPIB status of the device
    ''' <summary>
    ''' CtrlBoard and BoardInUse are Shared, so all GPIBIO instances use one board; reinitializing
    ''' or closing it from one instance affects every other.
    ''' </summary>
    Private Shared CtrlBoard As Object ' Handle for the Board control .
    Private Shared BoardInUse As Boolean = False ' True when the board has been initialized .
#End Region '-----------------------------------------------------------------------------------------
#End Region '-----------------------------------------------------------------------------------------
#Region "   Public Methods" '------------------------------------------------------------------------
    ''' <summary>
    ''' MyAddress stays Nothing until Address is assigned, so reads and writes need an address
    ''' first.
    ''' </summary>
    Sub New()
        MyBase.New()
        dll = System.Reflection.Assembly.Load(sDllName)
        statusType = dll.GetType(sStatusName)
        addressType = dll.GetType(sAddressName)
        boardType = dll.GetType(sBoardName)
        collectionType = dll.GetType(sAddressCollection)
        timeoutValueType = dll.GetType(sTimeoutValue)
        timeoutFields = timeoutValueType.GetFields
        MyStatus = statusType.GetConstructor(System.Type.EmptyTypes).Invoke(Nothing)
        ' Assigning board forces a reinitialization of the shared board, including an interface
        ' clear; the BoardInit(False) below acts only if that failed.
        Me.board = 0
        QueryDelay = GPIBdelay
        BoardInit(False)
    End Sub

    ''' <summary>
    ''' boardIndex is left at 0 here, and the board is initialized only if no instance has done so
    ''' already.
    ''' </summary>
    Sub New(ByVal intPAD As Integer)
        MyBase.New()
        dll = System.Reflection.Assembly.Load(sDllName)
        statusType = dll.GetType(sStatusName)
        addressType = dll.GetType(sAddressName)
        boardType = dll.GetType(sBoardName)
        collectionType = dll.GetType(sAddressCollection)
        timeoutValueType = dll.GetType(sTimeoutValue)
        timeoutFields = timeoutValueType.GetFields
        MyStatus = statusType.GetConstructor(System.Type.EmptyTypes).Invoke(Nothing)
        QueryDelay = GPIBdelay
        BoardInit(False)
        If intPAD > 0 And intPAD <= intMaxAddress Then
            ' Verify that the specified PAD is valid .
            Dim tmp_types(0) As Type ' Hold the argument types used by the constructor .
            Dim tmp_args(0) As Object ' Hold the arguments to be passed to the constructor .
            tmp_types(0) = GetType(System.Byte)
            ' CByte cannot overflow here because the check above limits intPAD to 1..30.
            tmp_args(0) = CByte(intPAD)
            MyAddress = addressType.GetConstructor(tmp_types).Invoke(tmp_args)
            ' A device clear is sent only when the device answers as a listener.
            If Connected Then CtrlBoard.Clear(MyAddress)
        Else
            ' An out-of-range address is reported through CommError rather than thrown, and
            ' MyAddress stays Nothing.
            CommError = "Invalid Address"
        End If
    End Sub

#Region "       Properties" '---------------------------------------------------------------------
    Private boardIndex As Integer

    '''<value>Board ID</value>
    Public Property board() As Integer
        Get
            Return boardIndex '  Return the number of the board in use .
        End Get
        Set(ByVal value As Integer)
            boardIndex = value
            '  Set the board number and re - initialize the board.
            BoardInit(True)
        End Set
    End Property

    '''<value>Primary address of the device. (Reading or writing)
    ''' '1' to '30' represent the device's primary addresses. 
    ''' '0' represents the controller's primary address.</value>
    Public Overrides Property Address() As String
        Get
            ' Requires a valid address to have been set, since MyAddress is Nothing until then.
            Return MyAddress.PrimaryAddress.ToString
        End Get
        Set(ByVal value As String)
            Dim intPAD As Integer
            Dim tmp_types(0) As Type ' Hold the argument types used by the constructor .
            Dim tmp_args(0) As Object ' Hold the arguments to be passed to the constructor .
            ' CInt throws on non-numeric text; an out-of-range number only sets CommError and
            ' keeps the previous address.
            intPAD = CInt(value)
            If intPAD > 0 And intPAD <= intMaxAddress Then
                ' Verify that the specified PAD is valid .
                tmp_types(0) = GetType(System.Byte)
                tmp_args(0) = CByte(intPAD)
                MyAddress = addressType.GetConstructor(tmp_types).Invoke(tmp_args)
                If Connected Then CtrlBoard.Clear(MyAddress)
            Else
                CommError = "Invalid Address"
            End If
        End Set
    End Property

    ''' <value>Check if GPIB device is connected (Read-Only)</value>
    Public Overrides ReadOnly Property Connected() As Boolean
        Get
            Try
                If BoardInUse Then
                    ' Probes the bus on every call, so this costs a GPIB transaction each time.
                    Return CtrlBoard.FindListener(MyAddress)
                Else
                    Return False
                End If
            Catch ex As System.InvalidOperationException
                ' InvalidOperationException from the probe counts as not connected; any other
                ' error is wrapped and rethrown.
                Return False
            Catch ex As Exception
                Throw New Exception("GPIB Error", ex)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reports the shared board state, not whether this particular device answers.
    ''' </summary>
    Public Overrides Property Open() As Boolean
        Get
            Try
                If BoardInUse Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As System.InvalidOperationException
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            If value Then
                If Not BoardInUse Then
                    ' Initialize the board .
                    BoardInit(False)
                End If
            Else
                If Not CtrlBoard Is Nothing Then
                    ' Disposing the shared board closes it for every instance, not just this one.
                    CtrlBoard.Dispose()
                    CtrlBoard = Nothing
                End If
                BoardInUse = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Initializes the controller board.
    ''' </summary>
    ''' <param name="forceInit">If <c>True</c> force board to initialize, even if 
    ''' already in use. If <c>False</c> and board already in use, take no action.</param>
    Private Sub BoardInit(ByVal forceInit As Boolean)
        If Not BoardInUse Or forceInit Then
            ' The old board is disposed before a new one is built for boardIndex.
            If BoardInUse And Not CtrlBoard Is Nothing Then CtrlBoard.Dispose()

            Try
                Dim tmp_types(0) As Type ' Hold the argument types used by the constructor .
                Dim tmp_args(0) As Object ' Hold the arguments to be passed to the constructor .
                tmp_types(0) = GetType(System.Int32)
                tmp_args(0) = boardIndex
                ' Errors from building the board are swallowed and leave BoardInUse False, so
                ' callers see them only through Open or Connected.
                CtrlBoard = boardType.GetConstructor(tmp_types).Invoke(tmp_args)
                ' Resets the bus so every device starts from a known state.
                CtrlBoard.SendInterfaceClear()
                Try
                    CtrlBoard.FindListeners()
                    ' Initialize Board complete .
                    BoardInUse = True
                Catch ex As Exception
                    CtrlBoard.Dispose()
                    CtrlBoard = Nothing
                    BoardInUse = False
                End Try
            Catch ex As Exception
                BoardInUse = False
            End Try
        End If
    End Sub
#End Region
#Region "       Methods" '-------------------------------------------------------------------------
    Public Overrides Sub Write(ByVal strCommand As String)
        CtrlBoard.Write(MyAddress, strCommand)
    End Sub

    Public Overloads Function Read() As Byte()
        Return CtrlBoard.ReadByteArray(MyAddress)
    End Function

    ''' <summary>
    ''' Returns an empty string instead of throwing when the device does not answer; Trim removes
    ''' trailing terminator whitespace.
    ''' </summary>
    Public Overrides Function Read(ByVal readableOnly As Boolean) As String
        Dim response As String = String.Empty
        If Connected Then
            response = CtrlBoard.ReadString(MyAddress)
        End If
        Return response.Trim
    End Function

    Public Overrides Function GetAllAddresses() As String()
        Dim listeners As Object = Nothing
        Try
            BoardInit(False)
            listeners = CtrlBoard.FindListeners
            ' With no listeners the count is 0, so the bound is -1 and an empty array is returned.
            Dim addresses(CInt(listeners.Count - 1)) As String
            Dim n As Integer = 0
            For Each x As Object In listeners
                addresses(n) = CStr(x.PrimaryAddress)
                n += 1
            Next
            Return addresses
        Catch
            ' Any failure, including an uninitialized board, returns Nothing rather than an empty
            ' array.
            Return Nothing
        End Try
    End Function

    Public Overrides Sub Flush()
        If Connected Then CtrlBoard.Clear()
    End Sub

    ''' <summary>
    ''' GetFields on an enum returns the instance field value__ first, so the loop starts at 1 and
    ''' positions are shifted by one: field 6 maps to TimeoutValue 5 (T1ms), and setting T1ms reads
    ''' field 6.
    ''' </summary>
    Public Property Timeout() As TimeoutValue
        Get
            Dim i As Integer
            If CtrlBoard Is Nothing Then Call BoardInit(False)
            For i = 1 To timeoutFields.Length - 1
                If timeoutFields(i).GetValue(timeoutValueType) = CtrlBoard.IOTimeout Then
                    Return CType(i - 1, TimeoutValue)
                End If
            Next
            ' -1 means the board's current timeout matched no field; it is not a defined
            ' TimeoutValue member.
            Return -1
        End Get
        Set(ByVal value As TimeoutValue)
            If CtrlBoard Is Nothing Then Call BoardInit(False)
            CtrlBoard.IOTimeout = timeoutFields(CInt(value) + 1).GetValue(timeoutValueType)
        End Set
    End Property
#End Region '-----------------------------------------------------------------------------------------
#End Region '-----------------------------------------------------------------------------------------
End Class

''' <summary>
''' Talks to a USB instrument through an IVI VISA message-based session, sending and receiving raw
''' bytes.
''' </summary>
<Serializable()> Public Class USB
    Inherits AddressQueryableCommunications
    Implements IInfoQueryableConnection
    Const USBdelay As Integer = 0 ' Should be 300 or so, but now using NI-VISA to talk to instruments

    Private addr As String
    Private isOpen As Boolean = False
    Private visa As Ivi.Visa.IMessageBasedSession
    Private iTimeout As Integer = 5000
    Private idToNameLookup As Dictionary(Of String, String) = New Dictionary(Of String, String)

#Region "Public Methods"

    Public Sub New()
        addr = ""
        QueryDelay = USBdelay
        DefaultIDToNameProvider.PopulateDefaultIDToNameMap(Me)
        ' Read keeps reading until this character arrives, so it must match what the instrument
        ' sends at the end of a reply.
        Me.TerminationCharacter = vbNullChar
    End Sub

#End Region

#Region "Properties"

    Public Overrides Property Address As String
        Get
            Return addr
        End Get
        Set(value As String)
            If FindAddress(value) Then
                'Device exists - go ahead and set address
                addr = value

                If addr IsNot Nothing Then
                    ' Reassigning the stored timeout pushes it to the session if one is open.
                    Timeout = Timeout
                Else
                    visa = Nothing
                End If
            Else
                Throw New Exception("Address does not match a connected USB device")
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Connected As Boolean
        Get
            ' Only checks that the address is still found; no session needs to be open.
            If Not FindAddress(addr) Then Return False
            Return True
        End Get
    End Property

    Public Property TerminationCharacter As Char

    Public Overrides Property Open As Boolean
        Get
            Return isOpen
        End Get
        Set(value As Boolean)

            If value Then
                ' The session is kept only if it is an INSTR resource; the stored timeout is
                ' applied after opening. A session already open is closed first.
                If visa IsNot Nothing Then visa.Dispose()
                visa = Ivi.Visa.GlobalResourceManager.Open(addr)
                If Not visa.ResourceClass = "INSTR" Then
                    visa.Dispose()
                    Throw New Exception("Opening " & addr & " failed.")
                End If
                isOpen = True
                visa.TimeoutMilliseconds = iTimeout
            Else
                isOpen = False
                If visa IsNot Nothing Then
                    visa.Dispose()
                    visa = Nothing
                End If
            End If
        End Set
    End Property

    Public Property Timeout() As Integer
        Get
            Return iTimeout
        End Get
        Set(ByVal value As Integer)
            iTimeout = value
            ' The timeout is always stored, and it is applied to the session on the next Open if
            ' none is open now.
            If visa IsNot Nothing And isOpen Then visa.TimeoutMilliseconds = iTimeout
        End Set
    End Property

#End Region

#Region "Methods"

    Public Overrides Function GetAllAddresses() As String()
        Try
            ' VISA pattern for USB instrument resources; Distinct drops duplicate entries.
            Dim Addresses As List(Of String) = Ivi.Visa.GlobalResourceManager.Find("USB?*INSTR")
            Return Addresses.Distinct.ToArray
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetAllConnectionRecords() As List(Of ConnectionInformationRecord) Implements IInfoQueryableConnection.GetAllConnectionRecords
        Dim connectionRecords As New List(Of ConnectionInformationRecord)
        Dim connectionRecord As ConnectionInformationRecord
        Dim addrSplit As String()
        Dim propertyValue As String = String.Empty
        Try
            For Each resourceAddress As String In Ivi.Visa.GlobalResourceManager.Find("USB?*INSTR").Distinct
                connectionRecord = New ConnectionInformationRecord(resourceAddress)
                ' Splitting on a single colon leaves empty entries between the "::" pairs:
                ' "USB0::0x1234::0x5678::SN01::INSTR" gives 9 parts, with vendor ID at 2, model ID
                ' at 4 and serial at 6.
                addrSplit = resourceAddress.Split(New Char() {":"c})
                If addrSplit.Length > 3 Then
                    ' Known IDs are replaced by their mapped name; unknown ones are reported as
                    ' the raw ID.
                    If Not idToNameLookup.TryGetValue(addrSplit(2), propertyValue) Then propertyValue = addrSplit(2)
                    connectionRecord.Properties.Add(New ConnectionProperty(EConnectionPropertyType.Manufacturer, propertyValue))
                End If
                If addrSplit.Length > 5 Then
                    If Not idToNameLookup.TryGetValue(addrSplit(4), propertyValue) Then propertyValue = addrSplit(4)
                    connectionRecord.Properties.Add(New ConnectionProperty(EConnectionPropertyType.Model, propertyValue))
                End If
                If addrSplit.Length > 7 Then
                    propertyValue = addrSplit(6)
                    connectionRecord.Properties.Add(New ConnectionProperty(EConnectionPropertyType.SerialNumber, propertyValue))
                End If
                connectionRecords.Add(connectionRecord)
            Next
        Catch ex As Exception
        End Try
        ' Errors are swallowed, so the records built before a failure are still returned.
        Return connectionRecords
    End Function

    Public Overrides Function Read(readableOnly As Boolean) As String
        Dim buffer As Byte()
        Dim returnValue As String = String.Empty
        Do
            buffer = visa.RawIO.Read(4096)
            returnValue &= System.Text.Encoding.UTF8.GetString(buffer, 0, buffer.Length)

        Loop Until returnValue.Contains(TerminationCharacter)
        If returnValue = String.Empty Then
            Throw New Exception("Read from device failed")
        End If
        ' Drops the final character, which is expected to be the terminator.
        Return returnValue.Substring(0, returnValue.Length - 1) 'Take the last character as a carraige return... strip them off

    End Function

    Public Overrides Sub Write(strCommand As String)
        ' No terminator is added, so strCommand must carry whatever ending the instrument needs.
        visa.RawIO.Write(strCommand)
    End Sub

    ''' <summary>
    ''' A later mapping for the same ID replaces the earlier name.
    ''' </summary>
    Public Sub AddIDToNameMapping(id As String, name As String)
        If idToNameLookup.ContainsKey(id) Then
            idToNameLookup(id) = name
        Else
            idToNameLookup.Add(id, name)
        End If
    End Sub

#End Region

End Class
