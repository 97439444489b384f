''' <summary>
''' Keeps a barcode configuration: a name, a barcode length, an optional config ID and test type,
''' and exactly seven CustomField slots. One constructor fills the slots from a list of names and
''' pads any empty ones with "--". ToString flattens everything into one comma-separated line, and
''' the string constructor parses that line back. The two must therefore keep the same order: name,
''' length, ID, test type, then seven name;autoInc;start;end groups. Fields are reached by position
''' through the default property, or by name.
''' </summary>
Public Class HeaderConfiguration

#Region "Properties"



    Dim _name As String
    Friend Property testType As String
    Friend Property name() As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Dim _barcodeLength As Short
    Friend Property barcodeLength() As Short
        Get
            Return _barcodeLength
        End Get
        Set(value As Short)
            _barcodeLength = value
        End Set
    End Property

    ''' <summary>
    ''' An upper bound of 6 gives seven slots, indices 0 to 6.
    ''' </summary>
    Dim _customFieldList(6) As CustomField
    ''' <summary>
    ''' Returns the backing array itself, so assigning an element through it changes this
    ''' configuration.
    ''' </summary>
    Friend ReadOnly Property FieldList As CustomField()
        Get
            Return _customFieldList
        End Get
    End Property

    Default Friend Property fieldAt(ByVal index As Short) As CustomField
        Get
            ' Only the upper bound is checked here; a negative index still fails, with the array's
            ' own IndexOutOfRangeException.
            If index < 7 Then
                Return _customFieldList(index)
            End If
            Throw New IndexOutOfRangeException("Attempted to get code field outside config range")
        End Get
        Set(value As CustomField)
            If index < 7 Then
                _customFieldList(index) = value
            Else
                Throw New IndexOutOfRangeException("Attempted to set code field outside config range")
            End If
        End Set
    End Property

    Friend Property fieldByName(ByVal name As String) As CustomField
        Get
            ' Returns a copy of the first matching slot, because CustomField is a structure; to
            ' change a field, assign it back through the setter.
            For Each customF As CustomField In _customFieldList
                If customF.name = name Then
                    Return customF
                End If
            Next
            Throw New Collections.Generic.KeyNotFoundException("Could not find a code field with the provided name")
        End Get
        Set(value As CustomField)
            ' Replaces only the first slot with a matching name, so when there are duplicates,
            ' such as several "--" placeholders, later ones cannot be reached by name.
            For i = 0 To _customFieldList.Length - 1
                If _customFieldList(i).name = name Then
                    _customFieldList(i) = value
                    Exit Property
                End If
            Next
            Throw New Collections.Generic.KeyNotFoundException("Could not find a code field with the provided name")
        End Set
    End Property

#End Region

#Region "Constructors"

    Friend Sub New(ByVal fieldNames As String(), Optional ByVal barcodeLength As Integer = 0)
        _name = "New Barcode Config"
        _barcodeLength = barcodeLength

        ' More than seven names is rejected, while fewer are padded.
        If fieldNames.Length > 7 Then Throw New ArgumentException("Too many field names provided to barcode configuration constructor.")

        For i = 0 To 6
            If fieldNames.Length > i Then
                _customFieldList(i) = New CustomField(fieldNames(i))
            Else
                _customFieldList(i) = New CustomField("--")
            End If
        Next

    End Sub

    Public Overrides Function ToString() As String
        Dim retString As String
        ' For example, a configuration with all defaults gives "New Barcode Config,0,None,None"
        ' followed by seven ",--;False;0;0" groups.
        retString = _name & "," & barcodeLength.ToString() & ","

        If configID IsNot Nothing Then
            retString &= (configID & ",")
        Else
            retString &= "None,"
        End If

        If testType IsNot Nothing Then
            retString &= testType
        Else
            retString &= "None"
        End If

        For Each customF As CustomField In _customFieldList
            retString &= ("," & customF.name & ";" & customF.autoInc.ToString() & ";" &
                          customF.startIndex.ToString() & ";" & customF.endIndex.ToString())
        Next
        Return retString
    End Function

    Friend Sub New(ByVal loadString As String)
        ' Commas separate the top-level values and semicolons separate the values inside each
        ' field, so names must not contain either character. A line with fewer than eleven
        ' comma-separated parts throws IndexOutOfRangeException.
        Dim loadSplit As String() = loadString.Split(",")
        'fields;auto Inc;start index; end index
        _name = loadSplit(0)
        _barcodeLength = CShort(loadSplit(1))
        ' "None" maps back to an unset value, so an ID that is literally "None" does not survive a
        ' round trip.
        If loadSplit(2) <> "None" Then
            _configID = loadSplit(2)
        End If

        If loadSplit(3) <> "None" Then
            _testType = loadSplit(3)
        End If

        For i = 0 To 6
            Dim customFieldInfo As String() = loadSplit(i + 4).Split(";")
            ' CBool reads the "True"/"False" text that ToString wrote.
            _customFieldList(i) = New CustomField(customFieldInfo(0), CBool(customFieldInfo(1)), CInt(customFieldInfo(2)), CInt(customFieldInfo(3)))
        Next

    End Sub

#End Region
    Friend Property configID As String

End Class
