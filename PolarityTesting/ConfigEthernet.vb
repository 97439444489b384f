' Tests a network connection to a PT1 unit at a typed IP address and port, and lets the user add
' that unit to the global device list. Test cleans up the address, releases any earlier unit, then
' builds and initializes a new PT1. A non-empty Name counts as success. The result also sets the
' add button's caption, which btnAddDevice_Click reads to choose between cancelling and adding
' ethDevice.
Imports System.Text.RegularExpressions

Public Class ConfigEthernet

    Public ethDevice As PT1

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Test()
    End Sub

    Sub Test()
        Try
            Dim portNumber As Integer
            ' An empty or unparsable port leaves portNumber at 0.
            Integer.TryParse(mtbPort.Text, portNumber)

            Dim ipAddress As String = Regex.Replace(mtbIP.Text, "0*([0-9]+)", "${1}")
            ipAddress = ipAddress.Replace(" ", "")
            ipAddress = ipAddress.Replace(",", ".")

            ' A unit connected by an earlier Test is let go first, so its port does not stay open.
            If ethDevice IsNot Nothing Then ethDevice.Release()
            ethDevice = New PT1(ipAddress, True, portNumber)
            ethDevice.Initialize()

        Catch ex As Exception
            ' The early exit skips the Name check below, which would otherwise run on a unit whose
            ' setup threw.
            lblEthTest.ForeColor = Color.DarkRed
            lblEthTest.Text = "Failed to connect"
            btnAddDevice.Text = "Cancel"
            Exit Sub
        End Try

        If Not String.IsNullOrEmpty(ethDevice.Name) Then
            lblEthTest.ForeColor = Color.Green
            lblEthTest.Text = "Connected"
            btnAddDevice.Text = "Add Device"
        Else
            lblEthTest.ForeColor = Color.Red
            lblEthTest.Text = "Failed to connect"
            btnAddDevice.Text = "Cancel"
            ethDevice.Release()
            ethDevice = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens the connection with a one-second read timeout and returns the reply to "*IDN?". The
    ''' Finally block closes the port on every path, and any exception yields Nothing.
    ''' </summary>
    Private Function setUpEthConnection(address As String, port As Integer) As String
        Dim Ethernet As CommunicationsLib.Ethernet = Nothing

        Try
            Ethernet = New CommunicationsLib.Ethernet() With
            {
                .ReadTimeout = 1000
            }
            Ethernet.Address = address
            Ethernet.Port = port
            Ethernet.Open = True

            Return Ethernet.Query("*IDN?" & vbLf)
        Catch ex As Exception
        Finally
            If Ethernet IsNot Nothing Then
                If Ethernet.Open Then Ethernet.Open = False
            End If
        End Try

        Return Nothing
    End Function


    Private Sub btnAddDevice_Click(sender As Object, e As EventArgs) Handles btnAddDevice.Click
        If btnAddDevice.Text = "Cancel" Then
            DialogResult = DialogResult.Cancel
        Else
            ' A unit whose address is already listed is not added again, but the dialog still
            ' returns OK.
            If Not (Globals.gSettings.DeviceList.Any(Function(dev) dev.Port.Address = ethDevice.Port.Address)) Then
                Globals.gSettings.DeviceList.Add(ethDevice)
            End If
            DialogResult = DialogResult.OK
        End If
        Close()
    End Sub

    Private Sub ConfigEthernet_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblEthTest.Text = ""
        btnAddDevice.Text = "Cancel"
    End Sub

    Private Sub mtbPort_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mtbPort.KeyPress
        ' With an empty box, the caret moves to the start so typing fills the mask from its first
        ' position.
        If mtbPort.Text = "" Then
            mtbPort.SelectionStart = 0
            mtbPort.SelectionLength = 0
        End If
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            Test()
        End If
    End Sub

    Private Sub lblEthTest_Click(sender As Object, e As EventArgs) Handles lblEthTest.Click

    End Sub
End Class
