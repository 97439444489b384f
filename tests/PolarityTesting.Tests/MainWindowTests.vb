''' <summary>
''' The start and the rules that it rests on: config.xml into the cable list, the ports that
''' count as connected, and the header names on the header labels.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub FirstStartMakesConfigAndSettings()
        NewHome()
        Dim main = OpenMain()

        Dim config = XDocument.Load(Folder & "config.xml")
        Assert.Equal({"TypeA12Channel", "TypeA24Channel", "TypeB12Channel", "TypeB24Channel", "TypeC12Channel", "TypeC24Channel"},
                     config.Root.Elements("type").Select(Function(t) t.@name))
        Assert.Equal({"Cable Type A", "Cable Type B", "Cable Type C"}, main.cmbCable.Items.Cast(Of String))
        Assert.Equal("Part Number", main.lblCust1.Text)
        main.DrawToBitmap(New Drawing.Bitmap(main.Width, main.Height), main.ClientRectangle) ' paints the window

        ClickOn(main.lblClose)
        Dim settings = XDocument.Load(Folder & "settings.xml")
        Assert.Equal(Folder & "config.xml", settings.Root.Element("ConfigFile").Value)
    End Sub

    ' The borderless window's bottom-right 16 pixels answer the hit test as its resize
    ' corner, and a point above them does not.
    <Fact>
    Public Sub BottomRightCornerIsTheResizeCorner()
        NewHome()
        Dim main = OpenMain()
        Dim hitTest = Function(x As Integer, y As Integer)
                          Dim p = main.PointToScreen(New Drawing.Point(x, y))
                          Dim args As Object() = {Message.Create(main.Handle, &H84, IntPtr.Zero, New IntPtr(p.Y << 16 Or p.X))}
                          GetType(frmPolarity).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, args)
                          Return CType(args(0), Message).Result.ToInt32()
                      End Function
        Assert.Equal(17, hitTest(main.Width - 4, main.Height - 4))
        Assert.NotEqual(17, hitTest(main.Width - 4, main.Height - 40))
    End Sub
End Class
