''' <summary>
''' A polarity test through the main window against DeviceSim: one unit, and two units
''' stacked for 24 fibres; then the rules it rests on (result layout per unit kind and firmware,
''' a custom type with a dark fibre, a miswired cable as type X).
''' </summary>
Public Class TestJobTests

    <Fact>
    Public Sub SingleUnitFindsReversedCable()
        Using New Sim("--unit", Pt5("2.20"), "--cable", "B")
            Dim main = Start()
            Assert.DoesNotContain("TypeA24Channel", main.cmbCable.Items.Cast(Of String)) ' more fibres than one unit has
            Assert.Equal(Enumerable.Range(1, 12).Select(Function(i) i & ">" & (13 - i)), RunTest(main, "Cable Type B"))
            Assert.Equal(New String("v"c, 12), Marks(main))
            Assert.Equal("Cable Type B", Globals.typePol)
            Assert.Equal("PASS", main.lblStatus.Text)
        End Using
    End Sub

    ' Two units stacked for one 24-fibre cable, straight or crossing between the units, with a
    ' fibre left dark; firmware below 2.6 reads each detector twice, later firmware once.
    <Theory>
    <InlineData("2.70", "A", 0)>
    <InlineData("2.20", "B", 0)>
    <InlineData("2.70", "A", 17)>
    Public Sub StackedUnits(firmware As String, cable As String, dark As Integer)
        Dim wiring = Enumerable.Range(1, 24).Where(Function(i) i <> dark).Select(Function(i) i & ":" & If(cable = "A", i, 25 - i))
        Using New Sim("--unit", Pt5(firmware), "--unit", Pt5(firmware, 2), "--cable", "map=" & String.Join(",", wiring))
            Dim main = Start(devices:=Dev(1) & Dev(2))
            Assert.Equal(Enumerable.Range(1, 24).Select(Function(i) i & ">" & If(i = dark, "-", If(cable = "A", i, 25 - i).ToString())), RunTest(main, "Type" & cable & "24Channel"))
            Assert.Equal(String.Concat(Enumerable.Range(1, 24).Select(Function(i) If(i = dark, "x", "v"))), Marks(main))
            Assert.Equal(If(dark = 0, "Cable Type Type" & cable & "24Channel", "Cable Type X"), Globals.typePol)
            Assert.Equal(If(dark = 0, "PASS", "FAIL"), main.lblStatus.Text)
        End Using
    End Sub

    ' A unit's own test comes back as CR-separated inputs (PT5 above 2.11), as "Laser i Input j"
    ' words (PT5 at or below 2.11) or as a quoted list (PT1); each case also walks one of the
    ' straight, parallel and reversed checks.
    <Theory>
    <InlineData("pt5:12:2.10:tcp=127.0.0.1:6111:pty=/dev/ttyS_COM11", "C")>
    <InlineData("pt1:12:1.3.8:tcp=127.0.0.1:6121", "A")>
    Public Sub ResultLayouts(unit As String, cable As String)
        Using New Sim("--unit", unit, "--cable", cable)
            Dim main = Start(devices:=If(unit.StartsWith("pt1"), "", Dev(1)))
            If unit.StartsWith("pt1") Then
                gSettings.DeviceList.Add(New PT1("127.0.0.1", True, 6121))
                Assert.True(main.checkConnection(gSettings.DeviceList(0)))
            End If
            Dim expected = Enumerable.Range(1, 12).Select(Function(i) i & ">" & If(cable = "A", i, If(i Mod 2 = 1, i + 1, i - 1)))
            Assert.Equal(expected, RunTest(main, "Cable Type " & cable))
            Assert.Equal("Cable Type " & cable, Globals.typePol)
            Assert.Equal("PASS", main.lblStatus.Text)
        End Using
    End Sub

    ' A custom pair "12 -> 0" expects fibre 12 dark: a dark fibre passes, a lit one fails there.
    <Theory>
    <InlineData("map=1:1,2:2,3:3,4:4,5:5,6:6,7:7,8:8,9:9,10:10,11:11", "Cable Type Dark12", "PASS", "vvvvvvvvvvvv")>
    <InlineData("A", "Cable Type X", "FAIL", "vvvvvvvvvvvx")>
    Public Sub CustomTypeWithDarkFibre(cable As String, type As String, status As String, checks As String)
        Using New Sim("--unit", Pt5("2.20"), "--cable", cable)
            Dim main = Start(Config("Dark12", Enumerable.Range(1, 12).Select(Function(i) i & ":" & If(i = 12, 0, i))))
            Dim grid = RunTest(main, "Dark12")
            Assert.Equal("12>" & If(cable = "A", 12, 0), grid.Last())
            Assert.Equal(type, Globals.typePol)
            Assert.Equal(status, main.lblStatus.Text)
            Assert.Equal(checks, Marks(main))
        End Using
    End Sub

    <Fact>
    Public Sub MiswiredCableIsTypeXAndFails()
        Using New Sim("--unit", Pt5("2.20"), "--cable", "map=1:1,2:2,3:4,4:3,6:6,7:7,8:8,9:9,10:10,11:11,12:12")
            Dim main = Start()
            Assert.Equal({"3>4", "4>3", "5>0"}, RunTest(main, "Cable Type A").Skip(2).Take(3))
            Assert.Equal("Cable Type X", Globals.typePol)
            Assert.Equal("FAIL", main.lblStatus.Text)
            Assert.Equal("vvxxxvvvvvvv", Marks(main))
        End Using
    End Sub
End Class

''' <summary>
''' Starting the program on units of DeviceSim and running a test as the user does; shared with
''' ExportTests. Unit n is served on 127.0.0.1:611n and /dev/ttyS_COM1n.
''' </summary>
Friend Module Bench
    Friend Function Pt5(firmware As String, Optional n As Integer = 1) As String
        Return "pt5:12:" & firmware & ":tcp=127.0.0.1:611" & n & ":pty=/dev/ttyS_COM1" & n
    End Function

    Friend Function Dev(n As Integer) As String
        ' settings.xml is read element by element; an element must be followed by text.
        Return "<device>/dev/ttyS_COM1" & n & "</device>" & vbLf
    End Function

    Friend Function Config(name As String, pairs As IEnumerable(Of String)) As String
        Return New XElement("root", New XElement("type", New XAttribute("name", name), pairs.Select(Function(p) _
            New XElement("pair", New XElement("from", p.Split(":"c)(0)), New XElement("to", p.Split(":"c)(1)))))).ToString()
    End Function

    ''' <summary>
    ''' The main window on a fresh home whose settings.xml lists the units (probed on start) and
    ''' holds extra elements; without a config.xml the program writes its default one.
    ''' </summary>
    Friend Function Start(Optional configXml As String = Nothing, Optional devices As String = "<device>/dev/ttyS_COM11</device>", Optional extra As String = "") As frmPolarity
        NewHome(Settings(Folder & "config.xml", devices).Replace("</root>", extra & "</root>"), configXml)
        CachedMarks()
        Return OpenMain()
    End Function

    ''' <summary>
    ''' Selects the cable, clicks Test and gives the grid as "output>input" rows.
    ''' </summary>
    Friend Function RunTest(main As frmPolarity, cable As String) As String()
        main.cmbCable.SelectedItem = cable
        Assert.Equal(cable, main.cmbCable.SelectedItem)
        main.btnTest.PerformClick()
        Return main.dgvResult.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value & ">" & r.Cells(1).Value)).ToArray()
    End Function

    ''' <summary>
    ''' The status column: v for the check image, x for the incorrect one.
    ''' </summary>
    Friend Function Marks(main As frmPolarity) As String
        Dim check = PolarityTesting.My.Resources.check, incorrect = PolarityTesting.My.Resources.incorrect
        Return String.Concat(main.dgvResult.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(r.Cells(2).Value Is check, "v", If(r.Cells(2).Value Is incorrect, "x", "?"))))
    End Function

    ' The placeholder check and incorrect images have the same pixels and each read makes a new
    ' Bitmap, so the program's resources are read through a cache and the marks told apart by
    ' identity.
    Private Sub CachedMarks()
        GetType(frmPolarity).Assembly.GetType("PolarityTesting.My.Resources.Resources").
            GetField("resourceMan", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, New ResourceCache)
    End Sub

    Private Class ResourceCache
        Inherits Resources.ResourceManager
        Private ReadOnly cache As New Dictionary(Of String, Object)
        Public Sub New()
            MyBase.New("PolarityTesting.Resources", GetType(frmPolarity).Assembly)
        End Sub
        Public Overrides Function GetObject(name As String, culture As Globalization.CultureInfo) As Object
            If Not cache.ContainsKey(name) Then cache(name) = MyBase.GetObject(name, culture)
            Return cache(name)
        End Function
    End Class
End Module
