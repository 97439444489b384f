''' <summary>
''' State shared by the main window, the dialogs and the settings: the one clsSettings, the custom
''' cable types, the paths of the user's Polarity folder and the outcome of the last test.
''' </summary>
Module Globals
    Public gSettings As New clsSettings
    Public tests As List(Of TestType)
    Public barcode As String
    Public customFolder As String
    Public customLocation As String
    Public settingsLoc As String
    Public dataConfigLoc As String
    Public user As String
    Public superPwd As String
    Public unlocked As Boolean
    Public typeA As String
    Public typeB As String
    Public typeC As String
    Public typePol As String
    Public status As String
    Public tested As Boolean
    Public pass As Integer
    Public currLength As Integer
    Public maxLasSnglUnit As Integer
    Public reSizing As Boolean
    Public secondaryBGColor As Color = Color.FromArgb(64, 64, 64)
    Public scanTimer As System.Threading.Timer
    Public ScanningBarcode As Boolean
    Public connection As String
    Public comLoad As Boolean

    ''' <summary>
    ''' True when the unit at index has a port with an address; with -1, when any unit has one.
    ''' </summary>
    Public Function CheckNonEmptyPort(index As Integer) As Boolean
        If index = -1 Then
            Return gSettings.DeviceList.Any(Function(dev) dev.Port IsNot Nothing AndAlso Not String.IsNullOrEmpty(dev.Port.Address))
        End If
        Return index < gSettings.DeviceList.Count AndAlso gSettings.DeviceList(index).Port IsNot Nothing AndAlso Not String.IsNullOrEmpty(gSettings.DeviceList(index).Port.Address)
    End Function
End Module

''' <summary>
''' A custom cable type from the config file: its name and its output -> input pairs.
''' </summary>
Public Class TestType
    Public Property Name As String
    Public Property Pairs As New List(Of Pair)

    Public Sub New(name As String)
        Me.Name = name
    End Sub
End Class

Public Class Pair
    Public Property XFrom As Integer
    Public Property XTo As Integer

    Public Sub New(from As Integer, [to] As Integer)
        XFrom = from
        XTo = [to]
    End Sub
End Class

''' <summary>
''' Argument of CustomConfigScalable's discovery worker: the number of fibres to discover.
''' </summary>
Public Class WorkerArgs
    Public Property Length As Integer
End Class

Public Class FontAdjustment
End Class

Public Enum SystemTypes
    PT5
    PT1
End Enum
