Imports System.Text.RegularExpressions
Imports System.Threading
Imports CommunicationsLib

Public Class PT5
    Inherits Device

#Region "Properties"
    Private _result() As String
    ''' <summary>
    ''' Test results
    ''' </summary>
    Public Overrides ReadOnly Property Result() As String()
        Get
            Return _result
        End Get
    End Property

    ''' <summary>
    ''' Constructor for PT
    ''' </summary>
    ''' <param name="prt">Comm Port string</param>
    ''' <param name="baud">Comm Port baud</param>
    Public Sub New(ByVal prt As String, ByVal baud As Integer, ByVal parity As String, ByVal databits As Integer, ByVal stopbits As String)
        Me.Port = New ComPort(prt, baud, parity, databits, stopbits)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Initializes the Device
    ''' </summary>
    Public Overrides Sub Initialize()
        Dim identity As String = ""
        Try
            ' The constructor always assigns a ComPort, so this cast holds.
            CType(Me.Port, ComPort).ReadTimeout = 500
            Me.Port.QueryDelay = 25
            Me.Port.Open = True

            identity = Query("IDN?")

            If identity IsNot Nothing AndAlso identity.Contains("PT5") Then
                ' The identity reply is comma-separated: field 1 is the model and field 3 is the
                ' firmware version. A reply with fewer than four fields throws, and the Catch
                ' below clears the name and closes the port.
                _name = identity.Split(Chr(44))(1) & " on " & Me.Port.Address
                ' Any "Syntax error" text in the version field is stripped so that the number
                ' parses.
                Dim version As String = identity.Split(Chr(44))(3).Replace("Syntax error", "").Trim()
                ' A new NumberFormatInfo uses "." as the decimal separator under any culture, so
                ' "2.6" parses as 2.6 on comma-locale machines.
                Me.FWVersion = Double.Parse(version, Globalization.NumberStyles.Float, New System.Globalization.NumberFormatInfo())
                Me.Channels = Me.Port.Query("CHN?")
            Else
                _name = String.Empty

                If Me.Port IsNot Nothing AndAlso Me.Port.Open Then
                    Me.Port.Open = False
                End If
            End If

        Catch ex As Exception
            _name = String.Empty
            If Me.Port IsNot Nothing AndAlso Me.Port.Open Then
                Me.Port.Open = False
            End If
        End Try

    End Sub

    ''' <summary>
    ''' VFL
    ''' </summary>
    Public Overrides Sub Vfl(ByVal fiber As Integer)
        ' The fiber is padded to two digits: 3 sends "VFL 03" and 12 sends "VFL 12".
        If fiber < 10 Then
            Write("VFL 0" & fiber.ToString())
        Else
            Write("VFL " & fiber.ToString())
        End If

        Thread.Sleep(10)
    End Sub

    ''' <summary>
    ''' VFL
    ''' </summary>
    Public Overrides Sub Fvfl(ByVal fiber As Integer)
        ' Firmware 2.3 and later takes a fiber number; earlier firmware gets a bare "FVFL".
        If Me.FWVersion >= 2.3 Then
            Write("FVFL " & fiber.ToString())
        Else
            Write("FVFL")
        End If

    End Sub

    ''' <summary>
    ''' Lasers Off
    ''' </summary>
    Public Overrides Sub LasersOff()
        Write("LAS 00")
    End Sub

    ''' <summary>
    ''' Triggers Laser Detect
    ''' </summary>
    Public Overrides Function FindBrightestLaser(ByVal fiber As Integer) As String
        Dim retVal As String

        Dim sBrightness As String = ""
        ' Below 2.6 the reading goes through a separate SerialPort on the same address and baud.
        ' The first line read is dropped, and the value is whatever arrives during the next 500
        ' ms. ReadLine throws TimeoutException after 1000 ms of silence; the port is closed
        ' either way.
        If FWVersion < 2.6 Then
                Dim serComm As New IO.Ports.SerialPort(Me.Port.Address, CType(Port, CommunicationsLib.ComPort).Baud) With {
                .ReadTimeout = 1000
            }

            serComm.Open()
            Try
                serComm.Write("B")
                Thread.Sleep(100)
                sBrightness = serComm.ReadLine()
                Thread.Sleep(500)
                sBrightness = serComm.ReadExisting()
            Finally
                serComm.Close()
            End Try
        Else
            sBrightness = Query("B")
        End If

        ' The reply is "<fiber> <level>". The fiber is returned only when the level is above 21:
        ' "4 35" gives "4" and "4 12" gives "". An empty string means no fiber was found.
        Dim resultArry() As String = sBrightness.Split(" ")
        If (resultArry.Length > 1) AndAlso IsNumeric(resultArry(1)) AndAlso (CInt(resultArry(1))) > 21 Then
            retVal = resultArry(0)
        Else
            retVal = ""

        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Runs the Test
    ''' </summary>
    Public Overrides Sub Test(ByVal numFibers As Integer)
        Dim sTest As String = ""

        ' The timeout scales with fiber and device count: 12 fibers with 2 devices gives 12*300*2
        ' = 7200 ms.
        CType(Me.Port, CommunicationsLib.ComPort).ReadTimeout = (numFibers * 300) * gSettings.DeviceList.Count

        Write("CON" & numFibers.ToString())

        sTest = Me.Port.Read(False)

        ' Above 2.11 results are separated by CR. Earlier replies are split on whitespace and
        ' between a digit and a following "L": "12L3" gives "12", "L3".
        If Me.FWVersion > 2.11 Then
            _result = Regex.Split(sTest, "\r")
        Else
            _result = Regex.Split(sTest, "\s+|(?<=\d)(?=L)")
        End If

    End Sub

    ''' <summary>
    ''' Disconnects the PT
    ''' </summary>
    Public Overrides Sub Release()

        ' Port ends as Nothing whether or not it was open; after that Write does nothing and Query
        ' returns "".
        If Not Me.Port Is Nothing AndAlso Me.Port.Open Then
            Me.Port.Open = False
            Me.Port = Nothing
        End If

        If Not Me.Port Is Nothing Then
            Me.Port = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Sends the command string over USB
    ''' </summary>
    ''' <param name="command"></param>
    Public Sub Write(ByVal command As String)
        If Not Me.Port Is Nothing AndAlso Me.Port.Open Then
            Me.Port.Write(command)
        End If

    End Sub

    ''' <summary>
    ''' Sends the command and reads the response
    ''' </summary>
    ''' <param name="command"></param>
    Public Function Query(command As String) As String
        ' Returns "" with no port or a closed port, which fails the "PT5" check in Initialize.
        If (Not Me.Port Is Nothing) AndAlso Me.Port.Open Then
            Return Me.Port.Query(command)
        End If
        Return ""

    End Function

#End Region

End Class
