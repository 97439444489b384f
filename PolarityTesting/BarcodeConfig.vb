''' <summary>
''' Edits the named header configurations of gSettings: which code prefix (configID) selects a
''' configuration, the cable type it picks, and where each of the seven header fields sits in the
''' scanned code. Changes go to gSettings at once; the settings Save (svSettings) writes them to
''' settings.xml. While the dialog is open the main window sends scans to tbScanResult
''' (frmPolarity.codeConfig).
''' </summary>
Public Class BarcodeConfig

    Private fieldNames As TextBox()
    Private startIndexes As NumericUpDown()
    Private endIndexes As NumericUpDown()
    Private autoIncs As CheckBox()

    Private Sub BarcodeConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fieldNames = {tbField1, tbField2, tbField3, tbField4, tbField5, tbField6, tbField7}
        startIndexes = {nudStart1, nudStart2, nudStart3, nudStart4, nudStart5, nudStart6, nudStart7}
        endIndexes = {nudEnd1, nudEnd2, nudEnd3, nudEnd4, nudEnd5, nudEnd6, nudEnd7}
        autoIncs = {cbAuto1, cbAuto2, cbAuto3, cbAuto4, cbAuto5, cbAuto6, cbAuto7}

        ' From now on a scan in the main window lands in tbScanResult instead of the headers.
        frmPolarity.codeConfig = True

        ' The cable types the main window offers; a name not listed can still be typed.
        For Each cable In frmPolarity.cmbCable.Items
            cmbTestType.Items.Add(cable)
        Next

        ListConfigs(Globals.gSettings.ActiveHeaderConfig.name)
    End Sub

    Private Sub BarcodeConfig_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        frmPolarity.codeConfig = False
    End Sub

    ''' <summary>
    ''' Lists the configuration names in gSettings order and selects selectName, which shows it.
    ''' </summary>
    Private Sub ListConfigs(selectName As String)
        cmbConfigs.Items.Clear()
        cmbConfigs.Items.AddRange(Globals.gSettings.listHeaderConfigNames())
        cmbConfigs.SelectedItem = selectName
    End Sub

    Private Sub cmbConfigs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbConfigs.SelectedIndexChanged
        If cmbConfigs.SelectedIndex = -1 Then Return
        Dim cfg = Globals.gSettings.listHeaderConfigs(cmbConfigs.SelectedIndex)
        tbName.Text = cfg.name
        tbConfigID.Text = cfg.configID
        cmbTestType.Text = cfg.testType
        nudBarcodeLength.Value = cfg.barcodeLength
        For i = 0 To 6
            ' Unused header slots are named "--" and shown empty.
            fieldNames(i).Text = If(cfg(i).name = "--", "", cfg(i).name)
            startIndexes(i).Value = cfg(i).startIndex
            endIndexes(i).Value = cfg(i).endIndex
            autoIncs(i).Checked = cfg(i).autoInc
        Next
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        cmbConfigs.SelectedIndex = -1
        tbName.Text = ""
        tbConfigID.Text = ""
        cmbTestType.Text = ""
        nudBarcodeLength.Value = 0
        For i = 0 To 6
            fieldNames(i).Text = ""
            startIndexes(i).Value = 0
            endIndexes(i).Value = 0
            autoIncs(i).Checked = False
        Next
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim cfg As New HeaderConfiguration({}, CInt(nudBarcodeLength.Value))
        cfg.name = tbName.Text
        ' An empty code ID must stay Nothing: every barcode starts with "", so it would match all
        ' scans in processScanResults. An empty cable type likewise means none.
        cfg.configID = If(tbConfigID.Text = "", Nothing, tbConfigID.Text)
        cfg.testType = If(cmbTestType.Text = "", Nothing, cmbTestType.Text)
        For i = 0 To 6
            cfg(i) = New CustomField(If(fieldNames(i).Text = "", "--", fieldNames(i).Text), autoIncs(i).Checked,
                                     CInt(startIndexes(i).Value), CInt(endIndexes(i).Value))
        Next
        Globals.gSettings.SaveHeaderConfig(cfg)

        ListConfigs(cfg.name)
        RefreshMainWindow()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Globals.gSettings.deleteHeaderConfig(cmbConfigs.Text)
        ListConfigs(Globals.gSettings.ActiveHeaderConfig.name)
        RefreshMainWindow()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebinds the main window's header configuration list the way its settings panel fills it
    ''' (lblSettings_Click), keeping the active configuration selected.
    ''' </summary>
    Private Sub RefreshMainWindow()
        Dim selected = Globals.gSettings.ActiveHeaderConfig.name
        frmPolarity.cmbHeaderConfig.DataSource = Globals.gSettings.listHeaderConfigNames
        frmPolarity.cmbHeaderConfig.SelectedItem = selected
    End Sub
End Class
