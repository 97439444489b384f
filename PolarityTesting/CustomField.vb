''' <summary>
''' Holds one named field of a barcode configuration, with an auto-increment flag and a start and
''' end index. HeaderConfiguration keeps seven of these and writes each out as
''' name;autoInc;start;end.
''' </summary>
Structure CustomField
    Private _name As String
    Private _startIndex As Short
    Private _endIndex As Short
    Private _autoInc As Boolean

    ''' <summary>
    ''' Used for name-only slots, including the "--" placeholders, so the indices start at zero and
    ''' auto-increment is off.
    ''' </summary>
    Friend Sub New(ByVal newName As String)
        _name = newName
        _autoInc = False
        _startIndex = 0
        _endIndex = 0
    End Sub


    ''' <summary>
    ''' The Integer indices are narrowed into Short fields, so a value outside -32768..32767 raises
    ''' OverflowException here.
    ''' </summary>
    Friend Sub New(ByVal name As String, ByVal autoInc As Boolean, ByVal startIndex As Integer, ByVal endIndex As Integer)
        _name = name
        _autoInc = autoInc
        _startIndex = startIndex
        _endIndex = endIndex
    End Sub


    Friend Property name() As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Friend Property startIndex() As Short
        Get
            Return _startIndex
        End Get
        Set(value As Short)
            _startIndex = value
        End Set
    End Property

    Friend Property endIndex() As Short
        Get
            Return _endIndex
        End Get
        Set(value As Short)
            _endIndex = value
        End Set
    End Property

    Friend Property autoInc() As Boolean
        Get
            Return _autoInc
        End Get
        Set(value As Boolean)
            _autoInc = value
        End Set
    End Property

End Structure
