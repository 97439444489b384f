Partial Class frmPolarity
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPolarity))
        Me.lblMin = New System.Windows.Forms.Label()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.lblClose = New System.Windows.Forms.Label()
        Me.lblSettings = New System.Windows.Forms.Label()
        Me.lblVFL = New System.Windows.Forms.Label()
        Me.lbljgrpol = New System.Windows.Forms.Label()
        Me.lblAbout = New System.Windows.Forms.Label()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.gbSuper = New System.Windows.Forms.GroupBox()
        Me.btnBarcodeConfig = New System.Windows.Forms.Button()
        Me.btnUpdatePwd = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.gbDelete = New System.Windows.Forms.GroupBox()
        Me.btnBrowseConfig = New System.Windows.Forms.Button()
        Me.tbCustomConfigLoc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.cmbDelete = New System.Windows.Forms.ComboBox()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.gbMisc = New System.Windows.Forms.GroupBox()
        Me.cbForce1 = New System.Windows.Forms.CheckBox()
        Me.cbBeep = New System.Windows.Forms.CheckBox()
        Me.cbOverwrite = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.detailedConfigSaveFileNote = New System.Windows.Forms.Label()
        Me.chkOrganizeByConfig = New System.Windows.Forms.CheckBox()
        Me.detailedSaveFileNote = New System.Windows.Forms.Label()
        Me.chkEnableDetail = New System.Windows.Forms.CheckBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbExcelLoc = New System.Windows.Forms.TextBox()
        Me.gbCust = New System.Windows.Forms.GroupBox()
        Me.lbSelectConfig = New System.Windows.Forms.Label()
        Me.cmbHeaderConfig = New System.Windows.Forms.ComboBox()
        Me.cbAuto3 = New System.Windows.Forms.CheckBox()
        Me.cbAuto2 = New System.Windows.Forms.CheckBox()
        Me.cbAuto1 = New System.Windows.Forms.CheckBox()
        Me.tb1 = New System.Windows.Forms.TextBox()
        Me.tb2 = New System.Windows.Forms.TextBox()
        Me.tb3 = New System.Windows.Forms.TextBox()
        Me.cbAuto7 = New System.Windows.Forms.CheckBox()
        Me.cbAuto6 = New System.Windows.Forms.CheckBox()
        Me.cbAuto5 = New System.Windows.Forms.CheckBox()
        Me.cbAuto4 = New System.Windows.Forms.CheckBox()
        Me.tb4 = New System.Windows.Forms.TextBox()
        Me.tb5 = New System.Windows.Forms.TextBox()
        Me.tb6 = New System.Windows.Forms.TextBox()
        Me.tb7 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSupervisor = New System.Windows.Forms.Button()
        Me.gbCom = New System.Windows.Forms.GroupBox()
        Me.btnAddEth = New System.Windows.Forms.Button()
        Me.btnConnectionConfig = New System.Windows.Forms.Button()
        Me.lblConnectedDevices = New System.Windows.Forms.Label()
        Me.btnCustomConfig = New System.Windows.Forms.Button()
        Me.lblMeasure = New System.Windows.Forms.Label()
        Me.pnlVFL = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnTurnOff = New System.Windows.Forms.Button()
        Me.btnSequence = New System.Windows.Forms.Button()
        Me.gbVFL = New System.Windows.Forms.GroupBox()
        Me.flpVFL = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.gbTesting = New System.Windows.Forms.GroupBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCable = New System.Windows.Forms.Label()
        Me.cmbCable = New System.Windows.Forms.ComboBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.gbResults = New System.Windows.Forms.GroupBox()
        Me.dgvResult = New System.Windows.Forms.DataGridView()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.gbHeaders = New System.Windows.Forms.GroupBox()
        Me.btnScanMode = New System.Windows.Forms.Button()
        Me.chbScanAutoRun = New System.Windows.Forms.CheckBox()
        Me.lblCust1 = New System.Windows.Forms.Label()
        Me.tbCust1 = New System.Windows.Forms.TextBox()
        Me.tbCust2 = New System.Windows.Forms.TextBox()
        Me.tbCust3 = New System.Windows.Forms.TextBox()
        Me.lblCust3 = New System.Windows.Forms.Label()
        Me.lblCust2 = New System.Windows.Forms.Label()
        Me.tbCust4 = New System.Windows.Forms.TextBox()
        Me.lblCust4 = New System.Windows.Forms.Label()
        Me.tbCust5 = New System.Windows.Forms.TextBox()
        Me.lblCust5 = New System.Windows.Forms.Label()
        Me.tbCust6 = New System.Windows.Forms.TextBox()
        Me.lblCust6 = New System.Windows.Forms.Label()
        Me.tbCust7 = New System.Windows.Forms.TextBox()
        Me.lblCust7 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.scannerPort = New System.IO.Ports.SerialPort(Me.components)
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlSettings.SuspendLayout()
        Me.gbSuper.SuspendLayout()
        Me.gbDelete.SuspendLayout()
        Me.gbMisc.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbCust.SuspendLayout()
        Me.gbCom.SuspendLayout()
        Me.pnlVFL.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbVFL.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.gbTesting.SuspendLayout()
        Me.gbResults.SuspendLayout()
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbHeaders.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMin
        '
        Me.lblMin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMin.AutoSize = True
        Me.lblMin.BackColor = System.Drawing.Color.Transparent
        Me.lblMin.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMin.Location = New System.Drawing.Point(901, 15)
        Me.lblMin.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Size = New System.Drawing.Size(13, 13)
        Me.lblMin.TabIndex = 42
        Me.lblMin.Text = "0"
        '
        'lblMax
        '
        Me.lblMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMax.AutoSize = True
        Me.lblMax.BackColor = System.Drawing.Color.Transparent
        Me.lblMax.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMax.Location = New System.Drawing.Point(940, 15)
        Me.lblMax.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(13, 13)
        Me.lblMax.TabIndex = 43
        Me.lblMax.Text = "1"
        '
        'lblClose
        '
        Me.lblClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClose.AutoSize = True
        Me.lblClose.BackColor = System.Drawing.Color.Transparent
        Me.lblClose.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblClose.Location = New System.Drawing.Point(980, 15)
        Me.lblClose.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblClose.Name = "lblClose"
        Me.lblClose.Size = New System.Drawing.Size(10, 13)
        Me.lblClose.TabIndex = 44
        Me.lblClose.Text = "r"
        '
        'lblSettings
        '
        Me.lblSettings.AutoSize = True
        Me.lblSettings.BackColor = System.Drawing.Color.Transparent
        Me.lblSettings.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettings.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSettings.Location = New System.Drawing.Point(11, 159)
        Me.lblSettings.Name = "lblSettings"
        Me.lblSettings.Size = New System.Drawing.Size(119, 32)
        Me.lblSettings.TabIndex = 45
        Me.lblSettings.Text = "SETTINGS"
        '
        'lblVFL
        '
        Me.lblVFL.AutoSize = True
        Me.lblVFL.BackColor = System.Drawing.Color.Transparent
        Me.lblVFL.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVFL.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblVFL.Location = New System.Drawing.Point(11, 199)
        Me.lblVFL.Name = "lblVFL"
        Me.lblVFL.Size = New System.Drawing.Size(53, 32)
        Me.lblVFL.TabIndex = 46
        Me.lblVFL.Text = "VFL"
        '
        'lbljgrpol
        '
        Me.lbljgrpol.AutoSize = True
        Me.lbljgrpol.BackColor = System.Drawing.Color.Transparent
        Me.lbljgrpol.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbljgrpol.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lbljgrpol.Location = New System.Drawing.Point(102, 5)
        Me.lbljgrpol.Name = "lbljgrpol"
        Me.lbljgrpol.Size = New System.Drawing.Size(47, 45)
        Me.lbljgrpol.TabIndex = 48
        Me.lbljgrpol.Text = "Polarity" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Test" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "System"
        '
        'lblAbout
        '
        Me.lblAbout.AutoSize = True
        Me.lblAbout.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblAbout.Location = New System.Drawing.Point(11, 239)
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(91, 32)
        Me.lblAbout.TabIndex = 49
        Me.lblAbout.Text = "ABOUT"
        '
        'pnlSettings
        '
        Me.pnlSettings.BackColor = System.Drawing.Color.Transparent
        Me.pnlSettings.Controls.Add(Me.gbSuper)
        Me.pnlSettings.Controls.Add(Me.btnSave)
        Me.pnlSettings.Controls.Add(Me.gbDelete)
        Me.pnlSettings.Controls.Add(Me.gbMisc)
        Me.pnlSettings.Controls.Add(Me.GroupBox1)
        Me.pnlSettings.Controls.Add(Me.gbCust)
        Me.pnlSettings.Controls.Add(Me.btnSupervisor)
        Me.pnlSettings.Controls.Add(Me.gbCom)
        Me.pnlSettings.Controls.Add(Me.btnCustomConfig)
        Me.pnlSettings.Location = New System.Drawing.Point(137, 64)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(881, 646)
        Me.pnlSettings.TabIndex = 51
        '
        'gbSuper
        '
        Me.gbSuper.BackColor = System.Drawing.Color.Transparent
        Me.gbSuper.Controls.Add(Me.btnBarcodeConfig)
        Me.gbSuper.Controls.Add(Me.btnUpdatePwd)
        Me.gbSuper.Font = New System.Drawing.Font("Segoe UI", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSuper.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbSuper.Location = New System.Drawing.Point(606, 134)
        Me.gbSuper.Name = "gbSuper"
        Me.gbSuper.Size = New System.Drawing.Size(268, 153)
        Me.gbSuper.TabIndex = 52
        Me.gbSuper.TabStop = False
        Me.gbSuper.Text = "Supervisor Settings"
        '
        'btnBarcodeConfig
        '
        Me.btnBarcodeConfig.BackColor = System.Drawing.Color.Transparent
        Me.btnBarcodeConfig.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnBarcodeConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBarcodeConfig.Font = New System.Drawing.Font("Segoe UI", 13.5!)
        Me.btnBarcodeConfig.Location = New System.Drawing.Point(58, 29)
        Me.btnBarcodeConfig.Name = "btnBarcodeConfig"
        Me.btnBarcodeConfig.Size = New System.Drawing.Size(186, 54)
        Me.btnBarcodeConfig.TabIndex = 38
        Me.btnBarcodeConfig.Text = "Configure Barcodes"
        Me.btnBarcodeConfig.UseVisualStyleBackColor = False
        '
        'btnUpdatePwd
        '
        Me.btnUpdatePwd.BackColor = System.Drawing.Color.Transparent
        Me.btnUpdatePwd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnUpdatePwd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdatePwd.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdatePwd.Location = New System.Drawing.Point(58, 96)
        Me.btnUpdatePwd.Name = "btnUpdatePwd"
        Me.btnUpdatePwd.Size = New System.Drawing.Size(186, 48)
        Me.btnUpdatePwd.TabIndex = 37
        Me.btnUpdatePwd.Text = "Update Password"
        Me.btnUpdatePwd.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnSave.Location = New System.Drawing.Point(757, 560)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(118, 68)
        Me.btnSave.TabIndex = 51
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'gbDelete
        '
        Me.gbDelete.BackColor = System.Drawing.Color.Transparent
        Me.gbDelete.Controls.Add(Me.btnBrowseConfig)
        Me.gbDelete.Controls.Add(Me.tbCustomConfigLoc)
        Me.gbDelete.Controls.Add(Me.Label1)
        Me.gbDelete.Controls.Add(Me.btnEdit)
        Me.gbDelete.Controls.Add(Me.cmbDelete)
        Me.gbDelete.Controls.Add(Me.btnDel)
        Me.gbDelete.Font = New System.Drawing.Font("Segoe UI", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDelete.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbDelete.Location = New System.Drawing.Point(601, 294)
        Me.gbDelete.Name = "gbDelete"
        Me.gbDelete.Size = New System.Drawing.Size(274, 260)
        Me.gbDelete.TabIndex = 50
        Me.gbDelete.TabStop = False
        Me.gbDelete.Text = "Custom Cable Config"
        '
        'btnBrowseConfig
        '
        Me.btnBrowseConfig.AutoSize = True
        Me.btnBrowseConfig.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowseConfig.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnBrowseConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseConfig.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseConfig.Location = New System.Drawing.Point(182, 87)
        Me.btnBrowseConfig.Name = "btnBrowseConfig"
        Me.btnBrowseConfig.Size = New System.Drawing.Size(86, 44)
        Me.btnBrowseConfig.TabIndex = 44
        Me.btnBrowseConfig.Text = "Browse"
        Me.btnBrowseConfig.UseVisualStyleBackColor = False
        '
        'tbCustomConfigLoc
        '
        Me.tbCustomConfigLoc.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCustomConfigLoc.Location = New System.Drawing.Point(11, 52)
        Me.tbCustomConfigLoc.Name = "tbCustomConfigLoc"
        Me.tbCustomConfigLoc.Size = New System.Drawing.Size(258, 29)
        Me.tbCustomConfigLoc.TabIndex = 43
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 21)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Custom Config Location:"
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.Color.Transparent
        Me.btnEdit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEdit.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(90, 210)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(86, 44)
        Me.btnEdit.TabIndex = 41
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = False
        '
        'cmbDelete
        '
        Me.cmbDelete.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDelete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDelete.DropDownWidth = 645
        Me.cmbDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbDelete.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDelete.FormattingEnabled = True
        Me.cmbDelete.IntegralHeight = False
        Me.cmbDelete.Location = New System.Drawing.Point(11, 166)
        Me.cmbDelete.MaxDropDownItems = 24
        Me.cmbDelete.Name = "cmbDelete"
        Me.cmbDelete.Size = New System.Drawing.Size(258, 38)
        Me.cmbDelete.TabIndex = 40
        '
        'btnDel
        '
        Me.btnDel.BackColor = System.Drawing.Color.Transparent
        Me.btnDel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDel.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDel.Location = New System.Drawing.Point(182, 210)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(86, 44)
        Me.btnDel.TabIndex = 39
        Me.btnDel.Text = "Delete"
        Me.btnDel.UseVisualStyleBackColor = False
        '
        'gbMisc
        '
        Me.gbMisc.BackColor = System.Drawing.Color.Transparent
        Me.gbMisc.Controls.Add(Me.cbForce1)
        Me.gbMisc.Controls.Add(Me.cbBeep)
        Me.gbMisc.Controls.Add(Me.cbOverwrite)
        Me.gbMisc.Font = New System.Drawing.Font("Segoe UI", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbMisc.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbMisc.Location = New System.Drawing.Point(606, 4)
        Me.gbMisc.Name = "gbMisc"
        Me.gbMisc.Size = New System.Drawing.Size(269, 124)
        Me.gbMisc.TabIndex = 49
        Me.gbMisc.TabStop = False
        Me.gbMisc.Text = "Miscellaneous"
        '
        'cbForce1
        '
        Me.cbForce1.AutoSize = True
        Me.cbForce1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbForce1.Location = New System.Drawing.Point(11, 62)
        Me.cbForce1.Name = "cbForce1"
        Me.cbForce1.Size = New System.Drawing.Size(142, 25)
        Me.cbForce1.TabIndex = 21
        Me.cbForce1.Text = "Enforce Headers"
        Me.cbForce1.UseVisualStyleBackColor = True
        '
        'cbBeep
        '
        Me.cbBeep.AutoSize = True
        Me.cbBeep.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBeep.Location = New System.Drawing.Point(11, 91)
        Me.cbBeep.Name = "cbBeep"
        Me.cbBeep.Size = New System.Drawing.Size(133, 25)
        Me.cbBeep.TabIndex = 3
        Me.cbBeep.Text = "Beep on failure"
        Me.cbBeep.UseVisualStyleBackColor = True
        '
        'cbOverwrite
        '
        Me.cbOverwrite.AutoSize = True
        Me.cbOverwrite.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbOverwrite.Location = New System.Drawing.Point(11, 32)
        Me.cbOverwrite.Name = "cbOverwrite"
        Me.cbOverwrite.Size = New System.Drawing.Size(159, 25)
        Me.cbOverwrite.TabIndex = 1
        Me.cbOverwrite.Text = "Overwrite Headers"
        Me.cbOverwrite.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.detailedConfigSaveFileNote)
        Me.GroupBox1.Controls.Add(Me.chkOrganizeByConfig)
        Me.GroupBox1.Controls.Add(Me.detailedSaveFileNote)
        Me.GroupBox1.Controls.Add(Me.chkEnableDetail)
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.tbExcelLoc)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox1.Location = New System.Drawing.Point(240, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(356, 239)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Excel Export Settings"
        '
        'detailedConfigSaveFileNote
        '
        Me.detailedConfigSaveFileNote.ForeColor = System.Drawing.Color.Yellow
        Me.detailedConfigSaveFileNote.Location = New System.Drawing.Point(6, 164)
        Me.detailedConfigSaveFileNote.Name = "detailedConfigSaveFileNote"
        Me.detailedConfigSaveFileNote.Size = New System.Drawing.Size(344, 69)
        Me.detailedConfigSaveFileNote.TabIndex = 43
        Me.detailedConfigSaveFileNote.Text = "*Results will be saved under" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "*filename*-*config*.xlsx" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "where *con" &
    "fig* is the config name"
        Me.detailedConfigSaveFileNote.Visible = False
        '
        'chkOrganizeByConfig
        '
        Me.chkOrganizeByConfig.AutoSize = True
        Me.chkOrganizeByConfig.Location = New System.Drawing.Point(31, 131)
        Me.chkOrganizeByConfig.Name = "chkOrganizeByConfig"
        Me.chkOrganizeByConfig.Size = New System.Drawing.Size(176, 27)
        Me.chkOrganizeByConfig.TabIndex = 42
        Me.chkOrganizeByConfig.Text = "Organize by Config"
        Me.chkOrganizeByConfig.UseVisualStyleBackColor = True
        '
        'detailedSaveFileNote
        '
        Me.detailedSaveFileNote.ForeColor = System.Drawing.Color.Yellow
        Me.detailedSaveFileNote.Location = New System.Drawing.Point(6, 164)
        Me.detailedSaveFileNote.Name = "detailedSaveFileNote"
        Me.detailedSaveFileNote.Size = New System.Drawing.Size(344, 69)
        Me.detailedSaveFileNote.TabIndex = 41
        Me.detailedSaveFileNote.Text = "*Results will be saved under" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "*filename*-#.xlsx" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "where # is the numbe" &
    "r of fibers"
        Me.detailedSaveFileNote.Visible = False
        '
        'chkEnableDetail
        '
        Me.chkEnableDetail.AutoSize = True
        Me.chkEnableDetail.Location = New System.Drawing.Point(10, 98)
        Me.chkEnableDetail.Name = "chkEnableDetail"
        Me.chkEnableDetail.Size = New System.Drawing.Size(202, 27)
        Me.chkEnableDetail.TabIndex = 40
        Me.chkEnableDetail.Text = "Export Detailed Report"
        Me.chkEnableDetail.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.AutoSize = True
        Me.btnBrowse.BackColor = System.Drawing.Color.Transparent
        Me.btnBrowse.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(237, 90)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(103, 52)
        Me.btnBrowse.TabIndex = 37
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Save File:"
        '
        'tbExcelLoc
        '
        Me.tbExcelLoc.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbExcelLoc.Location = New System.Drawing.Point(10, 54)
        Me.tbExcelLoc.Name = "tbExcelLoc"
        Me.tbExcelLoc.Size = New System.Drawing.Size(330, 29)
        Me.tbExcelLoc.TabIndex = 0
        '
        'gbCust
        '
        Me.gbCust.BackColor = System.Drawing.Color.Transparent
        Me.gbCust.Controls.Add(Me.lbSelectConfig)
        Me.gbCust.Controls.Add(Me.cmbHeaderConfig)
        Me.gbCust.Controls.Add(Me.cbAuto3)
        Me.gbCust.Controls.Add(Me.cbAuto2)
        Me.gbCust.Controls.Add(Me.cbAuto1)
        Me.gbCust.Controls.Add(Me.tb1)
        Me.gbCust.Controls.Add(Me.tb2)
        Me.gbCust.Controls.Add(Me.tb3)
        Me.gbCust.Controls.Add(Me.cbAuto7)
        Me.gbCust.Controls.Add(Me.cbAuto6)
        Me.gbCust.Controls.Add(Me.cbAuto5)
        Me.gbCust.Controls.Add(Me.cbAuto4)
        Me.gbCust.Controls.Add(Me.tb4)
        Me.gbCust.Controls.Add(Me.tb5)
        Me.gbCust.Controls.Add(Me.tb6)
        Me.gbCust.Controls.Add(Me.tb7)
        Me.gbCust.Controls.Add(Me.Label4)
        Me.gbCust.Font = New System.Drawing.Font("Segoe UI", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCust.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbCust.Location = New System.Drawing.Point(7, 248)
        Me.gbCust.Name = "gbCust"
        Me.gbCust.Size = New System.Drawing.Size(589, 307)
        Me.gbCust.TabIndex = 44
        Me.gbCust.TabStop = False
        Me.gbCust.Text = "Custom Fields"
        '
        'lbSelectConfig
        '
        Me.lbSelectConfig.AutoSize = True
        Me.lbSelectConfig.Location = New System.Drawing.Point(314, 240)
        Me.lbSelectConfig.Name = "lbSelectConfig"
        Me.lbSelectConfig.Size = New System.Drawing.Size(179, 23)
        Me.lbSelectConfig.TabIndex = 19
        Me.lbSelectConfig.Text = "Select Header  Config:"
        '
        'cmbHeaderConfig
        '
        Me.cmbHeaderConfig.BackColor = System.Drawing.SystemColors.Window
        Me.cmbHeaderConfig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHeaderConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbHeaderConfig.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbHeaderConfig.FormattingEnabled = True
        Me.cmbHeaderConfig.Location = New System.Drawing.Point(314, 271)
        Me.cmbHeaderConfig.Name = "cmbHeaderConfig"
        Me.cmbHeaderConfig.Size = New System.Drawing.Size(259, 29)
        Me.cmbHeaderConfig.TabIndex = 18
        '
        'cbAuto3
        '
        Me.cbAuto3.AutoSize = True
        Me.cbAuto3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAuto3.Location = New System.Drawing.Point(160, 186)
        Me.cbAuto3.Name = "cbAuto3"
        Me.cbAuto3.Size = New System.Drawing.Size(136, 25)
        Me.cbAuto3.TabIndex = 17
        Me.cbAuto3.Text = "Auto Increment"
        Me.cbAuto3.UseVisualStyleBackColor = True
        '
        'cbAuto2
        '
        Me.cbAuto2.AutoSize = True
        Me.cbAuto2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAuto2.Location = New System.Drawing.Point(160, 124)
        Me.cbAuto2.Name = "cbAuto2"
        Me.cbAuto2.Size = New System.Drawing.Size(136, 25)
        Me.cbAuto2.TabIndex = 16
        Me.cbAuto2.Text = "Auto Increment"
        Me.cbAuto2.UseVisualStyleBackColor = True
        '
        'cbAuto1
        '
        Me.cbAuto1.AutoSize = True
        Me.cbAuto1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAuto1.Location = New System.Drawing.Point(160, 63)
        Me.cbAuto1.Name = "cbAuto1"
        Me.cbAuto1.Size = New System.Drawing.Size(136, 25)
        Me.cbAuto1.TabIndex = 15
        Me.cbAuto1.Text = "Auto Increment"
        Me.cbAuto1.UseVisualStyleBackColor = True
        '
        'tb1
        '
        Me.tb1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb1.Location = New System.Drawing.Point(18, 61)
        Me.tb1.Name = "tb1"
        Me.tb1.Size = New System.Drawing.Size(126, 29)
        Me.tb1.TabIndex = 14
        Me.tb1.Text = "Part Number"
        '
        'tb2
        '
        Me.tb2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb2.Location = New System.Drawing.Point(18, 122)
        Me.tb2.Name = "tb2"
        Me.tb2.Size = New System.Drawing.Size(126, 29)
        Me.tb2.TabIndex = 13
        Me.tb2.Text = "Serial Number"
        '
        'tb3
        '
        Me.tb3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb3.Location = New System.Drawing.Point(18, 184)
        Me.tb3.Name = "tb3"
        Me.tb3.Size = New System.Drawing.Size(126, 29)
        Me.tb3.TabIndex = 12
        Me.tb3.Text = "Operator"
        '
        'cbAuto7
        '
        Me.cbAuto7.AutoSize = True
        Me.cbAuto7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAuto7.Location = New System.Drawing.Point(456, 184)
        Me.cbAuto7.Name = "cbAuto7"
        Me.cbAuto7.Size = New System.Drawing.Size(136, 25)
        Me.cbAuto7.TabIndex = 11
        Me.cbAuto7.Text = "Auto Increment"
        Me.cbAuto7.UseVisualStyleBackColor = True
        '
        'cbAuto6
        '
        Me.cbAuto6.AutoSize = True
        Me.cbAuto6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAuto6.Location = New System.Drawing.Point(456, 125)
        Me.cbAuto6.Name = "cbAuto6"
        Me.cbAuto6.Size = New System.Drawing.Size(136, 25)
        Me.cbAuto6.TabIndex = 10
        Me.cbAuto6.Text = "Auto Increment"
        Me.cbAuto6.UseVisualStyleBackColor = True
        '
        'cbAuto5
        '
        Me.cbAuto5.AutoSize = True
        Me.cbAuto5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAuto5.Location = New System.Drawing.Point(456, 63)
        Me.cbAuto5.Name = "cbAuto5"
        Me.cbAuto5.Size = New System.Drawing.Size(136, 25)
        Me.cbAuto5.TabIndex = 9
        Me.cbAuto5.Text = "Auto Increment"
        Me.cbAuto5.UseVisualStyleBackColor = True
        '
        'cbAuto4
        '
        Me.cbAuto4.AutoSize = True
        Me.cbAuto4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAuto4.Location = New System.Drawing.Point(160, 243)
        Me.cbAuto4.Name = "cbAuto4"
        Me.cbAuto4.Size = New System.Drawing.Size(136, 25)
        Me.cbAuto4.TabIndex = 8
        Me.cbAuto4.Text = "Auto Increment"
        Me.cbAuto4.UseVisualStyleBackColor = True
        '
        'tb4
        '
        Me.tb4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb4.Location = New System.Drawing.Point(18, 240)
        Me.tb4.Name = "tb4"
        Me.tb4.Size = New System.Drawing.Size(126, 29)
        Me.tb4.TabIndex = 7
        '
        'tb5
        '
        Me.tb5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb5.Location = New System.Drawing.Point(314, 61)
        Me.tb5.Name = "tb5"
        Me.tb5.Size = New System.Drawing.Size(126, 29)
        Me.tb5.TabIndex = 5
        '
        'tb6
        '
        Me.tb6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb6.Location = New System.Drawing.Point(314, 123)
        Me.tb6.Name = "tb6"
        Me.tb6.Size = New System.Drawing.Size(126, 29)
        Me.tb6.TabIndex = 3
        '
        'tb7
        '
        Me.tb7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb7.Location = New System.Drawing.Point(314, 182)
        Me.tb7.Name = "tb7"
        Me.tb7.Size = New System.Drawing.Size(126, 29)
        Me.tb7.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 21)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Field Names"
        '
        'btnSupervisor
        '
        Me.btnSupervisor.AutoSize = True
        Me.btnSupervisor.BackColor = System.Drawing.Color.Transparent
        Me.btnSupervisor.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnSupervisor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSupervisor.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSupervisor.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnSupervisor.Location = New System.Drawing.Point(8, 561)
        Me.btnSupervisor.Name = "btnSupervisor"
        Me.btnSupervisor.Size = New System.Drawing.Size(181, 68)
        Me.btnSupervisor.TabIndex = 46
        Me.btnSupervisor.Text = "Supervisor"
        Me.btnSupervisor.UseVisualStyleBackColor = False
        '
        'gbCom
        '
        Me.gbCom.BackColor = System.Drawing.Color.Transparent
        Me.gbCom.Controls.Add(Me.btnAddEth)
        Me.gbCom.Controls.Add(Me.btnConnectionConfig)
        Me.gbCom.Controls.Add(Me.lblConnectedDevices)
        Me.gbCom.Font = New System.Drawing.Font("Segoe UI", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCom.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbCom.Location = New System.Drawing.Point(7, 3)
        Me.gbCom.Name = "gbCom"
        Me.gbCom.Size = New System.Drawing.Size(228, 239)
        Me.gbCom.TabIndex = 43
        Me.gbCom.TabStop = False
        Me.gbCom.Text = "Connection Settings"
        '
        'btnAddEth
        '
        Me.btnAddEth.BackColor = System.Drawing.Color.Transparent
        Me.btnAddEth.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnAddEth.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddEth.Location = New System.Drawing.Point(6, 170)
        Me.btnAddEth.Name = "btnAddEth"
        Me.btnAddEth.Size = New System.Drawing.Size(105, 63)
        Me.btnAddEth.TabIndex = 3
        Me.btnAddEth.Text = "Add Ethernet"
        Me.btnAddEth.UseVisualStyleBackColor = False
        '
        'btnConnectionConfig
        '
        Me.btnConnectionConfig.BackColor = System.Drawing.Color.Transparent
        Me.btnConnectionConfig.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnConnectionConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConnectionConfig.Location = New System.Drawing.Point(117, 170)
        Me.btnConnectionConfig.Name = "btnConnectionConfig"
        Me.btnConnectionConfig.Size = New System.Drawing.Size(105, 63)
        Me.btnConnectionConfig.TabIndex = 2
        Me.btnConnectionConfig.Text = "Configure"
        Me.btnConnectionConfig.UseVisualStyleBackColor = False
        '
        'lblConnectedDevices
        '
        Me.lblConnectedDevices.AutoSize = True
        Me.lblConnectedDevices.Location = New System.Drawing.Point(20, 44)
        Me.lblConnectedDevices.Name = "lblConnectedDevices"
        Me.lblConnectedDevices.Size = New System.Drawing.Size(169, 23)
        Me.lblConnectedDevices.TabIndex = 0
        Me.lblConnectedDevices.Text = "0 Connected Devices"
        '
        'btnCustomConfig
        '
        Me.btnCustomConfig.BackColor = System.Drawing.Color.Transparent
        Me.btnCustomConfig.Enabled = False
        Me.btnCustomConfig.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnCustomConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCustomConfig.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustomConfig.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnCustomConfig.Location = New System.Drawing.Point(195, 561)
        Me.btnCustomConfig.Name = "btnCustomConfig"
        Me.btnCustomConfig.Size = New System.Drawing.Size(169, 68)
        Me.btnCustomConfig.TabIndex = 45
        Me.btnCustomConfig.Text = "Custom Config"
        Me.btnCustomConfig.UseVisualStyleBackColor = False
        '
        'lblMeasure
        '
        Me.lblMeasure.AutoSize = True
        Me.lblMeasure.BackColor = System.Drawing.Color.Transparent
        Me.lblMeasure.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeasure.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMeasure.Location = New System.Drawing.Point(11, 118)
        Me.lblMeasure.MinimumSize = New System.Drawing.Size(112, 32)
        Me.lblMeasure.Name = "lblMeasure"
        Me.lblMeasure.Size = New System.Drawing.Size(119, 32)
        Me.lblMeasure.TabIndex = 52
        Me.lblMeasure.Text = "MEASURE"
        '
        'pnlVFL
        '
        Me.pnlVFL.BackColor = System.Drawing.Color.Transparent
        Me.pnlVFL.Controls.Add(Me.GroupBox3)
        Me.pnlVFL.Controls.Add(Me.GroupBox2)
        Me.pnlVFL.Controls.Add(Me.gbVFL)
        Me.pnlVFL.ForeColor = System.Drawing.Color.Transparent
        Me.pnlVFL.Location = New System.Drawing.Point(135, 62)
        Me.pnlVFL.Name = "pnlVFL"
        Me.pnlVFL.Size = New System.Drawing.Size(883, 645)
        Me.pnlVFL.TabIndex = 54
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox3.Location = New System.Drawing.Point(512, 115)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Size = New System.Drawing.Size(243, 128)
        Me.GroupBox3.TabIndex = 160
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Shortcuts"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(6, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 17)
        Me.Label10.TabIndex = 165
        Me.Label10.Text = "Flashing Mode:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 54)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 17)
        Me.Label9.TabIndex = 164
        Me.Label9.Text = "Previous: "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 17)
        Me.Label8.TabIndex = 163
        Me.Label8.Text = "Next: "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(73, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 17)
        Me.Label6.TabIndex = 161
        Me.Label6.Text = "Left Arrow"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(113, 85)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 44)
        Me.Label7.TabIndex = 162
        Me.Label7.Text = "Right-click on channel"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(48, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 17)
        Me.Label5.TabIndex = 160
        Me.Label5.Text = "Right Arrow/Space"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnTurnOff)
        Me.GroupBox2.Controls.Add(Me.btnSequence)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBox2.Location = New System.Drawing.Point(512, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(243, 104)
        Me.GroupBox2.TabIndex = 159
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'btnTurnOff
        '
        Me.btnTurnOff.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnTurnOff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTurnOff.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTurnOff.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnTurnOff.Location = New System.Drawing.Point(132, 28)
        Me.btnTurnOff.Name = "btnTurnOff"
        Me.btnTurnOff.Size = New System.Drawing.Size(92, 58)
        Me.btnTurnOff.TabIndex = 159
        Me.btnTurnOff.Text = "Turn Off Lasers"
        Me.btnTurnOff.UseVisualStyleBackColor = True
        '
        'btnSequence
        '
        Me.btnSequence.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnSequence.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSequence.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSequence.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnSequence.Location = New System.Drawing.Point(22, 28)
        Me.btnSequence.Name = "btnSequence"
        Me.btnSequence.Size = New System.Drawing.Size(92, 58)
        Me.btnSequence.TabIndex = 157
        Me.btnSequence.Text = "Flash in Sequence"
        Me.btnSequence.UseVisualStyleBackColor = True
        '
        'gbVFL
        '
        Me.gbVFL.Controls.Add(Me.flpVFL)
        Me.gbVFL.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbVFL.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbVFL.Location = New System.Drawing.Point(6, 3)
        Me.gbVFL.Name = "gbVFL"
        Me.gbVFL.Size = New System.Drawing.Size(499, 606)
        Me.gbVFL.TabIndex = 156
        Me.gbVFL.TabStop = False
        Me.gbVFL.Text = "Visual Fault Locator"
        '
        'flpVFL
        '
        Me.flpVFL.AutoScroll = True
        Me.flpVFL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpVFL.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flpVFL.Location = New System.Drawing.Point(3, 25)
        Me.flpVFL.Name = "flpVFL"
        Me.flpVFL.Size = New System.Drawing.Size(493, 578)
        Me.flpVFL.TabIndex = 0
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.Transparent
        Me.pnlMain.Controls.Add(Me.gbTesting)
        Me.pnlMain.Controls.Add(Me.gbResults)
        Me.pnlMain.Controls.Add(Me.gbHeaders)
        Me.pnlMain.Location = New System.Drawing.Point(135, 64)
        Me.pnlMain.MaximumSize = New System.Drawing.Size(904, 646)
        Me.pnlMain.MinimumSize = New System.Drawing.Size(765, 520)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(883, 646)
        Me.pnlMain.TabIndex = 50
        '
        'gbTesting
        '
        Me.gbTesting.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.gbTesting.BackColor = System.Drawing.Color.Transparent
        Me.gbTesting.Controls.Add(Me.lblStatus)
        Me.gbTesting.Controls.Add(Me.Label3)
        Me.gbTesting.Controls.Add(Me.lblCable)
        Me.gbTesting.Controls.Add(Me.cmbCable)
        Me.gbTesting.Controls.Add(Me.btnTest)
        Me.gbTesting.Font = New System.Drawing.Font("Segoe UI", 13.0!)
        Me.gbTesting.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbTesting.Location = New System.Drawing.Point(602, 1)
        Me.gbTesting.Margin = New System.Windows.Forms.Padding(2)
        Me.gbTesting.MaximumSize = New System.Drawing.Size(226, 511)
        Me.gbTesting.MinimumSize = New System.Drawing.Size(202, 0)
        Me.gbTesting.Name = "gbTesting"
        Me.gbTesting.Padding = New System.Windows.Forms.Padding(2)
        Me.gbTesting.Size = New System.Drawing.Size(226, 350)
        Me.gbTesting.TabIndex = 3
        Me.gbTesting.TabStop = False
        Me.gbTesting.Text = "Testing"
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 28.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(90, 113)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(126, 54)
        Me.lblStatus.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.Label3.Location = New System.Drawing.Point(12, 126)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 25)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Status:"
        '
        'lblCable
        '
        Me.lblCable.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCable.AutoSize = True
        Me.lblCable.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCable.Location = New System.Drawing.Point(11, 29)
        Me.lblCable.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCable.Name = "lblCable"
        Me.lblCable.Size = New System.Drawing.Size(85, 21)
        Me.lblCable.TabIndex = 21
        Me.lblCable.Text = "Cable Type"
        '
        'cmbCable
        '
        Me.cmbCable.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbCable.BackColor = System.Drawing.Color.White
        Me.cmbCable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCable.DropDownWidth = 645
        Me.cmbCable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbCable.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCable.FormattingEnabled = True
        Me.cmbCable.IntegralHeight = False
        Me.cmbCable.Location = New System.Drawing.Point(13, 57)
        Me.cmbCable.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbCable.MaxDropDownItems = 22
        Me.cmbCable.Name = "cmbCable"
        Me.cmbCable.Size = New System.Drawing.Size(203, 40)
        Me.cmbCable.TabIndex = 20
        '
        'btnTest
        '
        Me.btnTest.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTest.Font = New System.Drawing.Font("Segoe UI", 16.0!)
        Me.btnTest.Location = New System.Drawing.Point(13, 177)
        Me.btnTest.Margin = New System.Windows.Forms.Padding(2)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(202, 162)
        Me.btnTest.TabIndex = 0
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'gbResults
        '
        Me.gbResults.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.gbResults.BackColor = System.Drawing.Color.Transparent
        Me.gbResults.Controls.Add(Me.dgvResult)
        Me.gbResults.Controls.Add(Me.txtResult)
        Me.gbResults.Font = New System.Drawing.Font("Segoe UI", 13.0!)
        Me.gbResults.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbResults.Location = New System.Drawing.Point(303, 1)
        Me.gbResults.MaximumSize = New System.Drawing.Size(331, 639)
        Me.gbResults.MinimumSize = New System.Drawing.Size(225, 639)
        Me.gbResults.Name = "gbResults"
        Me.gbResults.Size = New System.Drawing.Size(282, 639)
        Me.gbResults.TabIndex = 41
        Me.gbResults.TabStop = False
        Me.gbResults.Text = "Results"
        '
        'dgvResult
        '
        Me.dgvResult.AllowUserToAddRows = False
        Me.dgvResult.AllowUserToDeleteRows = False
        Me.dgvResult.AllowUserToResizeColumns = False
        Me.dgvResult.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.dgvResult.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvResult.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvResult.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvResult.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvResult.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 13.0!)
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvResult.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 13.0!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvResult.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvResult.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvResult.EnableHeadersVisualStyles = False
        Me.dgvResult.GridColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.dgvResult.Location = New System.Drawing.Point(6, 26)
        Me.dgvResult.Name = "dgvResult"
        Me.dgvResult.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgvResult.RowHeadersVisible = False
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.dgvResult.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvResult.Size = New System.Drawing.Size(270, 601)
        Me.dgvResult.RowTemplate.Height = 30
        Me.dgvResult.ColumnHeadersHeight = 30
        Me.dgvResult.TabIndex = 0
        '
        'txtResult
        '
        Me.txtResult.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtResult.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtResult.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtResult.Font = New System.Drawing.Font("Segoe UI", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtResult.Location = New System.Drawing.Point(6, 26)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ReadOnly = True
        Me.txtResult.Size = New System.Drawing.Size(269, 606)
        Me.txtResult.TabIndex = 4
        '
        'gbHeaders
        '
        Me.gbHeaders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbHeaders.BackColor = System.Drawing.Color.Transparent
        Me.gbHeaders.Controls.Add(Me.btnScanMode)
        Me.gbHeaders.Controls.Add(Me.chbScanAutoRun)
        Me.gbHeaders.Controls.Add(Me.lblCust1)
        Me.gbHeaders.Controls.Add(Me.tbCust1)
        Me.gbHeaders.Controls.Add(Me.tbCust2)
        Me.gbHeaders.Controls.Add(Me.tbCust3)
        Me.gbHeaders.Controls.Add(Me.lblCust3)
        Me.gbHeaders.Controls.Add(Me.lblCust2)
        Me.gbHeaders.Controls.Add(Me.tbCust4)
        Me.gbHeaders.Controls.Add(Me.lblCust4)
        Me.gbHeaders.Controls.Add(Me.tbCust5)
        Me.gbHeaders.Controls.Add(Me.lblCust5)
        Me.gbHeaders.Controls.Add(Me.tbCust6)
        Me.gbHeaders.Controls.Add(Me.lblCust6)
        Me.gbHeaders.Controls.Add(Me.tbCust7)
        Me.gbHeaders.Controls.Add(Me.lblCust7)
        Me.gbHeaders.Font = New System.Drawing.Font("Segoe UI", 13.0!)
        Me.gbHeaders.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.gbHeaders.Location = New System.Drawing.Point(4, 1)
        Me.gbHeaders.MaximumSize = New System.Drawing.Size(303, 639)
        Me.gbHeaders.MinimumSize = New System.Drawing.Size(225, 639)
        Me.gbHeaders.Name = "gbHeaders"
        Me.gbHeaders.Size = New System.Drawing.Size(282, 639)
        Me.gbHeaders.TabIndex = 40
        Me.gbHeaders.TabStop = False
        Me.gbHeaders.Text = "Headers"
        '
        'btnScanMode
        '
        Me.btnScanMode.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSlateGray
        Me.btnScanMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScanMode.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScanMode.Location = New System.Drawing.Point(10, 560)
        Me.btnScanMode.Name = "btnScanMode"
        Me.btnScanMode.Size = New System.Drawing.Size(110, 64)
        Me.btnScanMode.TabIndex = 55
        Me.btnScanMode.Text = "Scan Mode"
        Me.btnScanMode.UseVisualStyleBackColor = True
        '
        'chbScanAutoRun
        '
        Me.chbScanAutoRun.AutoSize = True
        Me.chbScanAutoRun.Location = New System.Drawing.Point(126, 580)
        Me.chbScanAutoRun.Name = "chbScanAutoRun"
        Me.chbScanAutoRun.Size = New System.Drawing.Size(162, 29)
        Me.chbScanAutoRun.TabIndex = 54
        Me.chbScanAutoRun.Text = "Run test on scan"
        Me.chbScanAutoRun.UseVisualStyleBackColor = True
        '
        'lblCust1
        '
        Me.lblCust1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCust1.AutoSize = True
        Me.lblCust1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCust1.Location = New System.Drawing.Point(46, 41)
        Me.lblCust1.Name = "lblCust1"
        Me.lblCust1.Size = New System.Drawing.Size(0, 21)
        Me.lblCust1.TabIndex = 42
        '
        'tbCust1
        '
        Me.tbCust1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tbCust1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCust1.Location = New System.Drawing.Point(47, 68)
        Me.tbCust1.Name = "tbCust1"
        Me.tbCust1.Size = New System.Drawing.Size(183, 33)
        Me.tbCust1.TabIndex = 39
        '
        'tbCust2
        '
        Me.tbCust2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tbCust2.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCust2.Location = New System.Drawing.Point(47, 139)
        Me.tbCust2.Name = "tbCust2"
        Me.tbCust2.Size = New System.Drawing.Size(183, 33)
        Me.tbCust2.TabIndex = 40
        '
        'tbCust3
        '
        Me.tbCust3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tbCust3.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCust3.Location = New System.Drawing.Point(47, 210)
        Me.tbCust3.Name = "tbCust3"
        Me.tbCust3.Size = New System.Drawing.Size(183, 33)
        Me.tbCust3.TabIndex = 41
        '
        'lblCust3
        '
        Me.lblCust3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCust3.AutoSize = True
        Me.lblCust3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCust3.Location = New System.Drawing.Point(46, 186)
        Me.lblCust3.Name = "lblCust3"
        Me.lblCust3.Size = New System.Drawing.Size(0, 21)
        Me.lblCust3.TabIndex = 43
        '
        'lblCust2
        '
        Me.lblCust2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCust2.AutoSize = True
        Me.lblCust2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCust2.Location = New System.Drawing.Point(46, 115)
        Me.lblCust2.Name = "lblCust2"
        Me.lblCust2.Size = New System.Drawing.Size(0, 21)
        Me.lblCust2.TabIndex = 44
        '
        'tbCust4
        '
        Me.tbCust4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tbCust4.Enabled = False
        Me.tbCust4.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCust4.Location = New System.Drawing.Point(47, 281)
        Me.tbCust4.Name = "tbCust4"
        Me.tbCust4.Size = New System.Drawing.Size(183, 33)
        Me.tbCust4.TabIndex = 42
        '
        'lblCust4
        '
        Me.lblCust4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCust4.AutoSize = True
        Me.lblCust4.Enabled = False
        Me.lblCust4.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblCust4.Location = New System.Drawing.Point(46, 257)
        Me.lblCust4.Name = "lblCust4"
        Me.lblCust4.Size = New System.Drawing.Size(0, 21)
        Me.lblCust4.TabIndex = 46
        '
        'tbCust5
        '
        Me.tbCust5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tbCust5.Enabled = False
        Me.tbCust5.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCust5.Location = New System.Drawing.Point(47, 353)
        Me.tbCust5.Name = "tbCust5"
        Me.tbCust5.Size = New System.Drawing.Size(183, 33)
        Me.tbCust5.TabIndex = 43
        '
        'lblCust5
        '
        Me.lblCust5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCust5.AutoSize = True
        Me.lblCust5.Enabled = False
        Me.lblCust5.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblCust5.Location = New System.Drawing.Point(46, 328)
        Me.lblCust5.Name = "lblCust5"
        Me.lblCust5.Size = New System.Drawing.Size(0, 21)
        Me.lblCust5.TabIndex = 48
        '
        'tbCust6
        '
        Me.tbCust6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tbCust6.Enabled = False
        Me.tbCust6.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCust6.Location = New System.Drawing.Point(47, 423)
        Me.tbCust6.Name = "tbCust6"
        Me.tbCust6.Size = New System.Drawing.Size(183, 33)
        Me.tbCust6.TabIndex = 44
        '
        'lblCust6
        '
        Me.lblCust6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCust6.AutoSize = True
        Me.lblCust6.Enabled = False
        Me.lblCust6.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblCust6.Location = New System.Drawing.Point(46, 399)
        Me.lblCust6.Name = "lblCust6"
        Me.lblCust6.Size = New System.Drawing.Size(0, 21)
        Me.lblCust6.TabIndex = 50
        '
        'tbCust7
        '
        Me.tbCust7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tbCust7.Enabled = False
        Me.tbCust7.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCust7.Location = New System.Drawing.Point(47, 495)
        Me.tbCust7.Name = "tbCust7"
        Me.tbCust7.Size = New System.Drawing.Size(183, 33)
        Me.tbCust7.TabIndex = 45
        '
        'lblCust7
        '
        Me.lblCust7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCust7.AutoSize = True
        Me.lblCust7.Enabled = False
        Me.lblCust7.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblCust7.Location = New System.Drawing.Point(46, 470)
        Me.lblCust7.Name = "lblCust7"
        Me.lblCust7.Size = New System.Drawing.Size(0, 21)
        Me.lblCust7.TabIndex = 52
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.cybevel_logo_stacked_white_small_text
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(91, 82)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 47
        Me.PictureBox1.TabStop = False
        '
        'frmPolarity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1024, 733)
        Me.Controls.Add(Me.lblMeasure)
        Me.Controls.Add(Me.lblAbout)
        Me.Controls.Add(Me.lbljgrpol)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblVFL)
        Me.Controls.Add(Me.lblSettings)
        Me.Controls.Add(Me.lblClose)
        Me.Controls.Add(Me.lblMax)
        Me.Controls.Add(Me.lblMin)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlVFL)
        Me.Controls.Add(Me.pnlSettings)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1022, 726)
        Me.Name = "frmPolarity"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cybevel Polarity Testing"
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        Me.gbSuper.ResumeLayout(False)
        Me.gbDelete.ResumeLayout(False)
        Me.gbDelete.PerformLayout()
        Me.gbMisc.ResumeLayout(False)
        Me.gbMisc.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbCust.ResumeLayout(False)
        Me.gbCust.PerformLayout()
        Me.gbCom.ResumeLayout(False)
        Me.gbCom.PerformLayout()
        Me.pnlVFL.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.gbVFL.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.gbTesting.ResumeLayout(False)
        Me.gbTesting.PerformLayout()
        Me.gbResults.ResumeLayout(False)
        Me.gbResults.PerformLayout()
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbHeaders.ResumeLayout(False)
        Me.gbHeaders.PerformLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
