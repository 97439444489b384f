' Lets the operator choose which test units are used and in what order. On load it drops every PT5
' from the shared gSettings.DeviceList, rescans serial ports for PT5 units and USB for PT1 units,
' and shows up to six of them, one per row, each with a position box and a close label. Choosing a
' number that another row holds swaps the two rows' numbers and the matching DeviceList entries,
' so list position n-1 holds the unit whose row shows n. A close label releases that unit, removes
' it from the list and renumbers the rows left.
Imports CommunicationsLib

Public Class ConnectionConfig
    ''' <summary>
    ''' Row controls indexed 0 to 5 by row; row i starts out showing DeviceList(i).
    ''' </summary>
    Dim connectionNumbers() As ComboBox
    Dim connectionLabels() As Label
    Dim closeLabels() As Label
    ''' <summary>
    ''' Gates the selection handler. It is False while boxes are filled or renumbered, so setting a
    ''' selection in code does not start a swap.
    ''' </summary>
    Dim loaded = False

    Private Sub ConnectionConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        connectionNumbers = {cmbDevice1, cmbDevice2, cmbDevice3, cmbDevice4, cmbDevice5, cmbDevice6}
        connectionLabels = {lblDevice1, lblDevice2, lblDevice3, lblDevice4, lblDevice5, lblDevice6}
        closeLabels = {Label1, Label2, Label3, Label4, Label5, Label6}

        ' Walks backward so RemoveAt does not shift entries not yet visited. Every PT5 is released
        ' and dropped, and the serial scan below builds the PT5 entries anew; PT1 entries are left
        ' for the USB step.
        For i = gSettings.DeviceList.Count - 1 To 0 Step -1
            If TypeOf (gSettings.DeviceList(i)) Is PT5 Then
                gSettings.DeviceList(i).Release()
                gSettings.DeviceList.RemoveAt(i)
            End If
        Next


        Dim addresses As String()
        Dim com As AddressQueryableCommunications = New ComPort

        ' An exception ends the serial scan, but units added before it stay in the list.
        Try
            addresses = com.GetAllAddresses()

            If addresses IsNot Nothing Then
                For n = 0 To addresses.Length - 1
                    Dim pt5Device As New PT5(addresses(n), 57600, "None", 8, "One")
                    pt5Device.Initialize()
                    ' A unit is kept only if Initialize leaves it a non-empty Name and no listed
                    ' device has the same port address; otherwise it is released at once.
                    If Not String.IsNullOrEmpty(pt5Device.Name) And Not gSettings.DeviceList.Any(Function(dev) dev.Port.Address = pt5Device.Port.Address) Then
                        gSettings.DeviceList.Add(pt5Device)
                    Else
                        pt5Device.Release()
                        pt5Device = Nothing
                    End If
                Next
            End If
        Catch ex As Exception
            ' The operator is told that the serial scan stopped, so a short list is not taken as
            ' all there is.
            MsgBox(ex.Message)
        End Try

        Try
            Dim usbPort As New USB
            Dim usbAddresses As String()
            Dim pt1Device As PT1
            usbAddresses = Nothing
            If usbPort IsNot Nothing Then
                usbAddresses = usbPort.GetAllAddresses()
            End If

            If usbAddresses IsNot Nothing Then
                For n As Integer = 0 To usbAddresses.Length - 1
                    ' Uses the same acceptance test as the serial scan, so a USB unit kept in the
                    ' list from an earlier load is not added a second time.
                    pt1Device = New PT1(usbAddresses(n), False, 5025)
                    pt1Device.Initialize()
                    If Not String.IsNullOrEmpty(pt1Device.Name) And Not gSettings.DeviceList.Any(Function(dev) dev.Port.Address = pt1Device.Port.Address) Then
                        gSettings.DeviceList.Add(pt1Device)
                    Else
                        pt1Device.Release()
                        pt1Device = Nothing
                    End If
                Next
            Else
                ' When the USB query returns Nothing, every listed PT1 on a USB port is released
                ' and removed, walking backward for the same reason as above.
                For i As Integer = gSettings.DeviceList.Count - 1 To 0 Step -1
                    If TypeOf (gSettings.DeviceList(i)) Is PT1 AndAlso TypeOf (gSettings.DeviceList(i).Port) Is USB AndAlso usbAddresses Is Nothing Then
                        gSettings.DeviceList(i).Release()
                        gSettings.DeviceList.RemoveAt(i)
                    End If
                Next
            End If

        Catch ex As Exception
            ' USB errors are shown to the operator, as serial scan errors are.
            MsgBox(ex.Message)
        End Try

        ' There are only six rows, so only the first six devices are listed. Every box gets the
        ' numbers 1 to the rows shown, so each can pick any of those positions.
        For i = 0 To Math.Min(gSettings.DeviceList.Count, 6) - 1
            For Each box In connectionNumbers
                box.Items.Add((i + 1).ToString)
            Next
            connectionLabels(i).Text = gSettings.DeviceList(i).Name
            closeLabels(i).Visible = True
            connectionLabels(i).Visible = True
            connectionLabels(i).Enabled = True
            connectionNumbers(i).Visible = True
            connectionNumbers(i).Enabled = True
            ' This selection does not swap anything, because loaded is still False.
            connectionNumbers(i).SelectedItem = (i + 1).ToString
        Next
        loaded = True
        Refresh()
    End Sub

    Private Sub cmbDevice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDevice4.SelectedIndexChanged, cmbDevice3.SelectedIndexChanged, cmbDevice2.SelectedIndexChanged, cmbDevice1.SelectedIndexChanged, cmbDevice6.SelectedIndexChanged, cmbDevice5.SelectedIndexChanged
        ' The handler runs after the sender already shows its new number. index is the sender's
        ' row, and secondIndex is the other enabled row showing the same number; if several rows
        ' match, the last one wins.
        Dim senderObj As ComboBox = sender
        Dim index As Integer = -1
        Dim secondIndex As Integer = -1
        Dim boxList As New List(Of String)

        If loaded Then
            If senderObj.Enabled Then
                For i = 0 To 5
                    If connectionNumbers(i).Enabled Then
                        If connectionNumbers(i) Is senderObj Then
                            index = i
                        ElseIf connectionNumbers(i).Text = senderObj.Text Then
                            secondIndex = i
                        End If
                    End If
                Next
                For Each item As Object In senderObj.Items
                    boxList.Add(item.ToString)

                Next
                ' boxList ends up holding the one number no other enabled box uses. For example,
                ' with boxes 1,2,3, picking 2 in box 1 removes "2" and "3" and leaves {"1"}. Box 2
                ' then shows 1, and the units at places 2 and 1, which the two numbers name, swap.
                ' Rows of no unit have no number.
                For j = 0 To 5
                    If connectionNumbers(j).Enabled AndAlso connectionNumbers(j).SelectedItem IsNot Nothing Then
                        ' The duplicate row is skipped, but its number is also the sender's new
                        ' one, so that number is removed anyway. What is left is the sender's old
                        ' number.
                        If j <> secondIndex Then
                            boxList.Remove(connectionNumbers(j).SelectedItem.ToString)
                        End If
                    End If
                Next

                If index > -1 And secondIndex > -1 Then
                    ' Setting the other box's Text raises this handler again for that box. There
                    ' it finds no duplicate, so no second swap follows. DeviceList is then swapped
                    ' at the new and old numbers, which keeps position n-1 in step with number n.
                    connectionNumbers(secondIndex).Text = boxList(0)
                    swapPositions(CInt(senderObj.Text) - 1, CInt(boxList(0)) - 1)
                End If
            End If
            Me.Refresh()
        End If
    End Sub

    Private Sub swapPositions(index1 As Integer, index2 As Integer)
        ' Swaps two DeviceList entries; equal indexes leave the list as it was.
        Dim temp As Device = gSettings.DeviceList(index1)
        gSettings.DeviceList(index1) = gSettings.DeviceList(index2)
        gSettings.DeviceList(index2) = temp
    End Sub

    ''' <summary>
    ''' After a removal the rows left are numbered 1 to Count in their order, so the rows numbered
    ''' above the removed one move up one number, and each box offers only those numbers. The
    ''' swap logic does not run while the numbers are set.
    ''' </summary>
    Private Sub Renumber()
        loaded = False
        ' ToList fixes the set and order of rows before any box is cleared, because clearing
        ' changes the Text and SelectedItem that Where and OrderBy read. For example, rows
        ' numbered 1, 3 and 4 after removing 2 become 1, 2 and 3.
        Dim rows = connectionNumbers.Where(Function(b) b.Enabled AndAlso b.SelectedItem IsNot Nothing).OrderBy(Function(b) CInt(b.Text)).ToList()
        For Each box In rows
            box.Items.Clear()
            box.Items.AddRange(Enumerable.Range(1, rows.Count).Select(Function(n) n.ToString).ToArray())
            box.SelectedItem = (rows.IndexOf(box) + 1).ToString
        Next
        loaded = True
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Setting DialogResult tells a ShowDialog caller that the choice was confirmed. DeviceList
        ' has already been changed in place by the swaps and removals.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ' The row's number is read before its box is cleared. RemoveAt shifts later devices down
        ' one place, and Renumber then moves the higher row numbers down one to match. For
        ' example, removing row 2 of 4 leaves the rows numbered 3 and 4 showing 2 and 3.
        gSettings.DeviceList(CInt(cmbDevice1.Text) - 1).Release()
        gSettings.DeviceList.RemoveAt(CInt(cmbDevice1.Text) - 1)
        Label1.Visible = False
        Label1.Enabled = False
        lblDevice1.Text = ""
        lblDevice1.Visible = False
        cmbDevice1.Visible = False
        ' The box is disabled before Renumber runs, so it is left out of the rows counted.
        cmbDevice1.Enabled = False
        cmbDevice1.SelectedItem = -1
        Renumber()

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        ' Rows 2 to 6 repeat the removal of row 1, each for its own controls.
        gSettings.DeviceList(CInt(cmbDevice2.Text) - 1).Release()
        gSettings.DeviceList.RemoveAt(CInt(cmbDevice2.Text) - 1)
        Label2.Visible = False
        Label2.Enabled = False
        lblDevice2.Text = ""
        lblDevice2.Visible = False
        cmbDevice2.Visible = False
        cmbDevice2.Enabled = False
        cmbDevice2.SelectedItem = -1
        Renumber()
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        gSettings.DeviceList(CInt(cmbDevice3.Text) - 1).Release()
        gSettings.DeviceList.RemoveAt(CInt(cmbDevice3.Text) - 1)
        Label3.Visible = False
        Label3.Enabled = False
        lblDevice3.Text = ""
        lblDevice3.Visible = False
        cmbDevice3.Visible = False
        cmbDevice3.Enabled = False
        cmbDevice3.SelectedItem = -1
        Renumber()
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click
        gSettings.DeviceList(CInt(cmbDevice4.Text) - 1).Release()
        gSettings.DeviceList.RemoveAt(CInt(cmbDevice4.Text) - 1)
        Label4.Visible = False
        Label4.Enabled = False
        lblDevice4.Text = ""
        lblDevice4.Visible = False
        cmbDevice4.Visible = False
        cmbDevice4.Enabled = False
        cmbDevice4.SelectedItem = -1
        Renumber()
    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        gSettings.DeviceList(CInt(cmbDevice5.Text) - 1).Release()
        gSettings.DeviceList.RemoveAt(CInt(cmbDevice5.Text) - 1)
        Label5.Visible = False
        Label5.Enabled = False
        lblDevice5.Text = ""
        lblDevice5.Visible = False
        cmbDevice5.Visible = False
        cmbDevice5.Enabled = False
        cmbDevice5.SelectedItem = -1
        Renumber()
    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click
        ' Row 6 keeps the same order of steps: remove the device by its number, hide and disable
        ' the row, then renumber.
        gSettings.DeviceList(CInt(cmbDevice6.Text) - 1).Release()
        gSettings.DeviceList.RemoveAt(CInt(cmbDevice6.Text) - 1)
        Label6.Visible = False
        Label6.Enabled = False
        lblDevice6.Text = ""
        lblDevice6.Visible = False
        cmbDevice6.Visible = False
        cmbDevice6.Enabled = False
        cmbDevice6.SelectedItem = -1
        Renumber()
    End Sub
End Class
