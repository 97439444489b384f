''' <summary>
''' One found instrument: its address and the properties that the search learned of it.
''' </summary>
<Serializable()> Public Class ConnectionInformationRecord
    Public Property Address As String
    Public Property Properties As New List(Of ConnectionProperty)

    Public Sub New(ByVal strAddress As String)
        Address = strAddress
    End Sub
End Class

<Serializable()> Public Class ConnectionProperty
    Public Property PropertyType As EConnectionPropertyType
    Public Property Value As String

    Public Sub New(ByVal type As EConnectionPropertyType, ByVal strValue As String)
        PropertyType = type
        Value = strValue
    End Sub
End Class

''' <summary>
''' The USB product IDs that this program knows by name.
''' </summary>
Public Class DefaultIDToNameProvider
    Public Shared Sub PopulateDefaultIDToNameMap(ByVal usb As USB)
        usb.AddIDToNameMapping("0xD008", "PT1")
    End Sub
End Class
