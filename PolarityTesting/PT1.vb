' Drives a PT1 or PTM polarity tester over Ethernet or USB by sending LF-terminated text commands
' through the port chosen in the constructor. Initialize must run first: it sets termination and
' timeouts, opens the port, and reads the identity to fill the name, firmware version and channel
' count. If the identity does not match, it closes the port again. FindBrightestLaser corrects its
' reading according to the firmware version. Test starts a run, polls the operation status until
' it reports 0, then splits the result line into Result. Release closes the port and drops it.
Imports CommunicationsLib
Imports System.Text.RegularExpressions
Imports System.Threading

Public Class PT1
    Inherits Device

#Region "Properties"
    ''' <summary>
    ''' Selects the port type here and the cast targets in Initialize, so the two must agree; it
    ''' also sets the polling interval in Test.
    ''' </summary>
    Private isEthernet As Boolean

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
    ''' On USB the address is assigned after construction, and ethport is ignored.
    ''' </summary>
    Public Sub New(ByVal address As String, ByVal eth As Boolean, Optional ByVal ethport As Integer = 5025)
        Me.isEthernet = eth

        If isEthernet Then
            Me.Port = New Ethernet(address, ethport, False)
        Else
            Me.Port = New USB()
            Me.Port.Address = address
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Initializes the Device
    ''' </summary>
    Public Overrides Sub Initialize()
        Dim identity As String = ""

        If isEthernet Then
            Port.QueryDelay = 100
            CType(Port, Ethernet).ReadTimeout = 1000
            ' Replies end with LF, so every command below is terminated with vbLf.
            CType(Port, Ethernet).TerminationCharacter = ControlChars.Lf
        Else
            CType(Port, USB).TerminationCharacter = ControlChars.Lf
        End If

        Try
            If Not (Me.Port.Open) Then
                Me.Port.Open = True
            End If

            ' A short pause after opening, before the first query.
            System.Threading.Thread.Sleep(10)
            identity = Me.Port.Query("*IDN?" + vbLf)

            If identity IsNot Nothing AndAlso (identity.Contains("PT1") OrElse identity.Contains("PTM")) Then
                ' Chr(44) is a comma. For example, the identity "A,PT1,B,1.3.5" on USB gives the
                ' name "PT1 on USB" and the version text "1.3.5".
                _name = identity.Split(Chr(44))(1) & " on "
                If isEthernet Then
                    _name &= Me.Port.Address
                Else
                    _name &= "USB"
                End If

                Dim version As String = identity.Split(Chr(44))(3)
                ' Removing the last period turns "1.3.5" into "1.35", which then parses as 1.35.
                version = version.Remove(version.LastIndexOf("."), 1) ' Remove extra period in PT1 version
                ' A new NumberFormatInfo uses "." as the decimal separator whatever the machine
                ' culture.
                Me.FWVersion = Double.Parse(version, Globalization.NumberStyles.Float, New System.Globalization.NumberFormatInfo())
                ' The text reply is converted implicitly, so a non-numeric reply throws into the
                ' Catch; a reply of 0 is queried once more.
                Me.Channels = Me.Port.Query("CHAN?" & vbLf)
                Thread.Sleep(10)
                If (Me.Channels = 0) Then
                    Me.Channels = Me.Port.Query("CHAN?" & vbLf)
                End If

                Thread.Sleep(10)
                Me.Port.Write("LCL 0" & vbLf)
                Thread.Sleep(10)
            Else
                _name = String.Empty

                If Me.Port IsNot Nothing AndAlso Me.Port.Open Then
                    Me.Port.Open = False
                End If
            End If

        Catch ex As Exception
            ' A reply whose version or channel count does not parse leaves no name, so callers
            ' do not take the device as initialized.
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
        Me.Port.Write("VFL" & fiber.ToString() & vbLf)
    End Sub
    ''' <summary>
    ''' VFL
    ''' </summary>
    Public Overrides Sub Fvfl(ByVal fiber As Integer)
        Me.Port.Write("FVFL" & fiber.ToString() & vbLf)
    End Sub

    ''' <summary>
    ''' Lasers Off
    ''' </summary>
    Public Overrides Sub LasersOff()
        Me.Port.Write("LAS:OFF" & vbLf)
        Thread.Sleep(25)
    End Sub

    ''' <summary>
    ''' Triggers Laser Detect
    ''' </summary>
    Public Overrides Function FindBrightestLaser(ByVal fiber As Integer) As String
        Dim retVal As String
        Dim sResult As String = ""

        ' The reply is read only after a fixed 200 ms wait, rather than through Query.
        Me.Port.Write("DETECT" & fiber.ToString() & "?" & vbLf)
        Thread.Sleep(200)

        sResult = Me.Port.Read(False).Trim()

        If IsNumeric(sResult) Then
            'If Fib num = 3 and returns 3 then good
            'If Fib Num = 3 and returns 2 then bad, older PT versions
            'If older version
            If Me.FWVersion < 1.31 OrElse Me.FWVersion >= 1.38 Then
                retVal = sResult
            Else
                retVal = (Integer.Parse(sResult) - 1).ToString
            End If
        Else
            ' A non-numeric reply, including an empty one, means no laser was found.
            retVal = ""
        End If


        Return retVal

    End Function

    ''' <summary>
    ''' Runs the Test
    ''' </summary>
    Public Overrides Sub Test(ByVal numFibers As Integer)
        Dim sTest As String = ""
        ' Starts nonzero so that the loop ends only on a reported 0. A failed status query throws
        ' out of Test, so no unfinished result is read.
        Dim status As Short = 4
        Dim bWaitForCompletion As Boolean = True
        Dim sStatus As String = ""

        If isEthernet Then
            Me.Port.QueryDelay = 100
        End If

        Me.Port.Write("TEST:START" & numFibers.ToString() & vbLf)

        While bWaitForCompletion
            ' Ethernet polls every 200 ms and USB every 25 ms. There is no timeout, so the loop
            ' runs until a status of 0 arrives.
            If isEthernet Then
                Thread.Sleep(200)
            Else
                Thread.Sleep(25)
            End If

            Try
                sStatus = Me.Port.Query("STATus:OPERation:CONDition?" & vbLf)

                ' A non-numeric status is ignored and polling continues.
                If IsNumeric(sStatus) Then
                    Short.TryParse(sStatus, status)
                    If status = 0 Then
                        bWaitForCompletion = False
                    End If
                End If
            Catch ex As Exception
                Throw
            End Try
        End While

        sTest = Me.Port.Query("TEST:RESULT?" & vbLf)

        ' Quotes are stripped before splitting, so a reply of "\"1,2,3\"" gives {"1","2","3"}.
        sTest = sTest.Replace(ControlChars.Quote, "").Trim()
        _result = Regex.Split(sTest, ",")

    End Sub


    ''' <summary>
    ''' Unlike Test, this starts the run with an appended *OPC? query and polls every 25 ms on both
    ''' port types. Any exception while reading the status, including a non-numeric reply that
    ''' CShort cannot convert, ends polling, and the result is read anyway.
    ''' </summary>
    Public Sub Testfaileth(ByVal numFibers As Integer)
        Dim sTest As String = ""

        Dim bWaitForCompletion As Boolean = True
        If isEthernet Then
            Me.Port.QueryDelay = 100
        End If

        Me.Port.Query("TEST:START" & numFibers.ToString() & "*OPC?" & vbLf)

        While bWaitForCompletion
            Thread.Sleep(25)
            Try
                Dim status As Short = CShort(Me.Port.Query("STATus:OPERation:CONDition?" & vbLf))
                If status = 0 Then
                    bWaitForCompletion = False
                End If

            Catch ex As Exception
                bWaitForCompletion = False
            End Try
        End While

        sTest = Me.Port.Query("TEST:RESULT?" & vbLf)

        sTest = sTest.Replace(ControlChars.Quote, "").Trim()
        _result = Regex.Split(sTest, ",")

    End Sub

    ''' <summary>
    ''' Disconnects the PT
    ''' </summary>
    Public Overrides Sub Release()

        ' Port ends up as Nothing in either branch, so Initialize cannot be called again on this
        ' instance until a new Port is assigned.
        If Not Me.Port Is Nothing AndAlso Me.Port.Open Then
            Me.Port.Open = False
            Me.Port = Nothing
        End If

        If Not Me.Port Is Nothing Then
            Me.Port = Nothing
        End If

    End Sub

End Class
