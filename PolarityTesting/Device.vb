''' <summary>
''' Device Class exposes the standard test functions
''' </summary>
Public MustInherit Class Device

#Region "Properties"


    Private _port As CommunicationsLib.Communications
    Protected _name As String
    Private _channels As Integer
    Private _fwVersion As Double
    ''' <summary>
    ''' PT5 and PT1 fill this in Test; until Test has run it is Nothing.
    ''' </summary>
    MustOverride ReadOnly Property Result() As String()

    ''' <summary>
    ''' The subclass constructors assign the link and Release sets it to Nothing, so a released
    ''' device has no port.
    ''' </summary>
    Public Property Port() As CommunicationsLib.Communications
        Get
            Return _port
        End Get
        Set(ByVal value As CommunicationsLib.Communications)
            _port = value
        End Set
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public Property Channels() As Integer
        Get
            Return _channels
        End Get
        Set(ByVal value As Integer)
            _channels = value
        End Set
    End Property
    ''' <summary>
    ''' This is parsed from the identity reply in Initialize and stays 0 until that succeeds.
    ''' Subclasses choose command syntax by comparing it with fixed thresholds.
    ''' </summary>
    Public Property FWVersion() As Double
        Get
            Return _fwVersion
        End Get
        Set(ByVal value As Double)
            _fwVersion = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Initializes the Device
    ''' </summary>
    Public MustOverride Sub Initialize()

    ''' <summary>
    ''' Releases streams and closes connection
    ''' </summary>
    Public MustOverride Sub Release()

    ''' <summary>
    ''' Triggers the laser specified
    ''' </summary>
    Public MustOverride Sub Vfl(ByVal fiber As Integer)
    ''' <summary>
    ''' Triggers Continuous Laser
    ''' </summary>
    Public MustOverride Sub Fvfl(ByVal fiber As Integer)

    ''' <summary>
    ''' Lasers Off
    ''' </summary>
    Public MustOverride Sub LasersOff()

    ''' <summary>
    ''' Triggers Laser Detect
    ''' </summary>
    Public MustOverride Function FindBrightestLaser(ByVal fiber As Integer) As String

    ''' <summary>
    ''' Runs the Test
    ''' </summary>
    Public MustOverride Sub Test(ByVal numFibers As Integer)
End Class
