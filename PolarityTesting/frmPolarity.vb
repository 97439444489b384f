' Sizes the window to the primary screen's working area, loads saved settings and the custom cable
' configurations, and then shows the main panel. The configured config file is read if it exists.
' Otherwise the user can retry or cancel, and a cancel falls back to a per-user Documents\Polarity
' file, which is created and initialized when missing. The form draws a gripper and answers
' non-client hit tests so that its bottom-right corner acts as a resize handle. SetupDefaultTypes
' builds three channel-mapping texts from the first device's channel count.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Timers
Imports System.IO.Ports
Imports System.Threading
Imports System.Xml
Imports System.Windows.Forms.VisualStyles
Imports PolarityTesting.Globals
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPolarity
    Inherits System.Windows.Forms.Form

    Private drag As Boolean
    Private mousex As Integer
    Private mousey As Integer
    Private find As Boolean
    Private mpo As Boolean
    Private ip As String
    Private found As Boolean
    ''' <summary>
    ''' Visual Basic upper bounds are inclusive, so this holds 301 rows of two strings each.
    ''' </summary>
    Dim custArr(300, 1) As String
    Private mBox As New msgForm
    Private wasMin As Boolean
    Private btnSeqClck As Boolean = False
    Private btnFlashClck As Boolean = False
    Private selectedLaser As Integer = 1

    Private doEnableHeaders As Boolean
    Private currPanel As String
    Private scanning As Boolean = False
    Private scanBuffer As String = ""
    Private scanLine As String = ""

    Friend codeConfig As Object = False

    'used to control what the action does when a cmbCable index is selected
    Private currCmbCableSelection As Integer = 0

    Private alreadyFocused As Boolean

    Private customConnectionList() As String
    ' The inputs a stacked test gathered, in the "Laser i Input j" layout; Nothing for one unit.
    Private stackedResult() As String
    ' The laser that RetrieveOpticalPowerForChannel last lit, and for which test's results.
    Private litLaser As Integer
    Private litResults As String()

    'use to resize the screen back
    Dim tmr As New System.Timers.Timer()

    Dim FontSizeDefault As Short = 28
    Dim FontSizeMinimum As Short = 10
    Dim DefaultFont1 As System.Drawing.Font
    Dim StringBrush As New SolidBrush(Color.WhiteSmoke)

    Private svSet As Boolean = False
    Private red As Integer
    Private green As Integer
    Private blue As Integer
    Private up As Boolean = True
    Private btn As Button
    Private success As Boolean = True
    Private vflActive As Boolean = False

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Form Functions"
    Private Sub frmPolarity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Size = Screen.PrimaryScreen.WorkingArea.Size
        Me.CenterToScreen()
        tests = New List(Of TestType)()
        find = True
        found = False

        currPanel = ""

        Me.lblMin.Font = New Font("Marlett", 16)
        Me.lblMax.Font = New Font("Marlett", 16)
        Me.lblClose.Font = New Font("Marlett", 16)

        ChangeEnableStatus(False)
        superPwd = ""

        'Custom config gets stored in this location 
        user = System.Environment.UserName
        customFolder = "C:\Users\" & user & "\Documents\Polarity"
        customLocation = "C:\Users\" & user & "\Documents\Polarity\config.xml"
        settingsLoc = "C:\Users\" & user & "\Documents\Polarity\settings.xml"
        dataConfigLoc = "C:\Users\" & user & "\Documents\Polarity\dataSettings.txt"

        barcode = ""

        ' Settings must load first, because the config-file lookup below reads
        ' gSettings.ConfigFile.
        gSettings.loadSettings(True)
        Globals.comLoad = True

        Dim tryReadCustom As Boolean = False
        ' The existence check runs before any prompt. Retry checks the same path again, and Cancel
        ' leaves tryReadCustom False so that the per-user fallback runs.
        Do
            If My.Computer.FileSystem.FileExists(gSettings.ConfigFile) Then
                readFile(Globals.gSettings.ConfigFile)
                tryReadCustom = True
                Exit Do
            End If
        Loop Until MessageBox.Show("Could not access custom config file. Cancel to use the default custom config file.", "Loading custom cable configurations failed", MessageBoxButtons.RetryCancel) = DialogResult.Cancel
        If Not tryReadCustom Then
            If My.Computer.FileSystem.FileExists(customLocation) Then
                readFile(customLocation)
                gSettings.ConfigFile = customLocation
                tbCustomConfigLoc.Text = customLocation
            Else
                ' File.Create returns an open stream, and disposing it releases the handle so the
                ' file is not held open while it is initialized and read.
                File.Create(customLocation).Dispose()
                Globals.gSettings.initializeCustomConfig(customLocation)
                readFile(customLocation)
                gSettings.ConfigFile = customLocation
                tbCustomConfigLoc.Text = customLocation

            End If
        End If

        enableHeaders()
        ' This assumes the cable list has at least one item after the config is read; on an empty
        ' list, setting index 0 throws.
        cmbCable.SelectedIndex = 0
        DefaultFont1 = New System.Drawing.Font("Segoe UI", FontSizeDefault, FontStyle.Regular)
        maxLasSnglUnit = 12

        showPanel(pnlMain)
    End Sub

    ''' <summary>
    ''' gbCom stays enabled whatever the argument. chkOrganizeByConfig is enabled only when the flag
    ''' is True and detail is already checked.
    ''' </summary>
    Public Sub ChangeEnableStatus(enabled As Boolean) 'enables or disables the control setting tabs
        gbMisc.Enabled = enabled
        gbCom.Enabled = True
        gbCust.Enabled = enabled
        gbSuper.Enabled = enabled
        gbDelete.Enabled = enabled
        chkEnableDetail.Enabled = enabled
        chkOrganizeByConfig.Enabled = enabled AndAlso chkEnableDetail.Checked
        btnCustomConfig.Enabled = enabled
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        DrawGripper(e)
    End Sub

    Public Sub DrawGripper(ByVal e As PaintEventArgs)
        ' The gripper is skipped when visual styles are not supported or do not define the element.
        If VisualStyleRenderer.IsSupported AndAlso VisualStyleRenderer.IsElementDefined(VisualStyleElement.Status.Gripper.Normal) Then
            Dim renderer As New VisualStyleRenderer(VisualStyleElement.Status.Gripper.Normal)
            ' This is an 18x18 square inset 20 pixels from the form's right and bottom edges, in
            ' form coordinates.
            Dim rectRightCorner As New Rectangle(Width - 20, Height - 20, 18, 18)
            renderer.DrawBackground(e.Graphics, rectRightCorner)
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_NCHITTEST As Integer = &H84
        Const HTBOTTOMRIGHT As Integer = 17
        If m.Msg = WM_NCHITTEST Then
            Dim px As Integer
            Dim py As Integer
            Try
                ' For WM_NCHITTEST, lParam packs the screen x in the low 16 bits and y in the high
                ' 16 bits. For example, &H00C80064 gives x = 100 and y = 200.
                px = m.LParam.ToInt64 And &HFFFF
                py = (m.LParam.ToInt64 And &HFFFF0000L) >> &H10
            Catch ex As Exception
            End Try
            Dim pc As Point = Me.PointToClient(New Point(px, py))
            Dim cs As Size = Me.Size
            ' This is a hit in the last 16 pixels of both width and height. The height check keeps
            ' tiny windows from treating their whole area as the corner.
            If (pc.X >= (cs.Width - 16)) AndAlso (pc.Y >= (cs.Height - 16)) AndAlso (cs.Height >= 16) Then
                Dim ht As Integer
                ' A mirrored layout flips left and right, so the visual bottom-right corner is
                ' reported as &H10, the Win32 bottom-left code.
                If Me.IsMirrored Then
                    ht = &H10
                Else
                    ht = HTBOTTOMRIGHT
                End If
                m.Result = CType(ht, IntPtr)
                ' Returning without calling the base handler keeps default hit testing from
                ' overwriting the resize result.
                Return
            End If
        End If
        MyBase.WndProc(m)
    End Sub
#End Region
    ''' <summary>
    ''' Each text starts with a header line and then lists "channel - target" pairs. With 4
    ''' channels, A gives 1-1, 2-2, 3-3, 4-4; B gives 1-4, 2-3, 3-2, 4-1; C gives 1-2, 2-1, 3-4,
    ''' 4-3.
    ''' </summary>
    Public Sub SetupDefaultTypes()
        typeA = "Cable Type A" & vbNewLine
        typeB = "Cable Type B" & vbNewLine
        typeC = "Cable Type C" & vbNewLine
        ' With one channel or fewer, only the three header lines are built.
        If gSettings.DeviceList(0).Channels > 1 Then
            For i = 1 To gSettings.DeviceList(0).Channels
                typeA = typeA & i.ToString & " - "
                typeA += i.ToString
                typeA += vbNewLine
                typeB = typeB & i.ToString & " - "
                ' This reverses the order: channel i maps to Channels + 1 - i.
                typeB += (gSettings.DeviceList(0).Channels + 1 - i).ToString
                typeB += vbNewLine
                typeC = typeC & i.ToString & " - "
                ' Even channels map to the channel before, and odd channels to the one after,
                ' which swaps neighbouring pairs.
                If i Mod 2 = 0 Then
                    typeC += (i - 1).ToString
                Else
                    typeC += (i + 1).ToString
                End If
                typeC += vbNewLine
            Next
        End If

    End Sub
End Class
