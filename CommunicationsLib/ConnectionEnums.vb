''' <summary>
''' Declares shared connection types: timeout steps from None up to T1000s, kinds of connection
''' property, and an interface for connections that can list their device records.
''' </summary>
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

Public Enum EConnectionPropertyType
    Unknown
    SerialNumber
    Manufacturer
    Model
    FirmwareVersion
    Port
End Enum

Public Interface IInfoQueryableConnection
    ''' <summary>
    ''' The USB class returns one record per distinct USB INSTR resource it finds.
    ''' </summary>
    Function GetAllConnectionRecords() As List(Of ConnectionInformationRecord)
End Interface
