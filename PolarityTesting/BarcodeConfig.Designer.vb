<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BarcodeConfig
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblConfigs = New System.Windows.Forms.Label()
        Me.cmbConfigs = New System.Windows.Forms.ComboBox()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.lblName = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.lblConfigID = New System.Windows.Forms.Label()
        Me.tbConfigID = New System.Windows.Forms.TextBox()
        Me.lblBarcodeLength = New System.Windows.Forms.Label()
        Me.nudBarcodeLength = New System.Windows.Forms.NumericUpDown()
        Me.lblTestType = New System.Windows.Forms.Label()
        Me.cmbTestType = New System.Windows.Forms.ComboBox()
        Me.lblScanResult = New System.Windows.Forms.Label()
        Me.tbScanResult = New System.Windows.Forms.TextBox()
        Me.lblHdrField = New System.Windows.Forms.Label()
        Me.lblHdrStart = New System.Windows.Forms.Label()
        Me.lblHdrEnd = New System.Windows.Forms.Label()
        Me.lblHdrAuto = New System.Windows.Forms.Label()
        Me.lblRow1 = New System.Windows.Forms.Label()
        Me.tbField1 = New System.Windows.Forms.TextBox()
        Me.nudStart1 = New System.Windows.Forms.NumericUpDown()
        Me.nudEnd1 = New System.Windows.Forms.NumericUpDown()
        Me.cbAuto1 = New System.Windows.Forms.CheckBox()
        Me.lblRow2 = New System.Windows.Forms.Label()
        Me.tbField2 = New System.Windows.Forms.TextBox()
        Me.nudStart2 = New System.Windows.Forms.NumericUpDown()
        Me.nudEnd2 = New System.Windows.Forms.NumericUpDown()
        Me.cbAuto2 = New System.Windows.Forms.CheckBox()
        Me.lblRow3 = New System.Windows.Forms.Label()
        Me.tbField3 = New System.Windows.Forms.TextBox()
        Me.nudStart3 = New System.Windows.Forms.NumericUpDown()
        Me.nudEnd3 = New System.Windows.Forms.NumericUpDown()
        Me.cbAuto3 = New System.Windows.Forms.CheckBox()
        Me.lblRow4 = New System.Windows.Forms.Label()
        Me.tbField4 = New System.Windows.Forms.TextBox()
        Me.nudStart4 = New System.Windows.Forms.NumericUpDown()
        Me.nudEnd4 = New System.Windows.Forms.NumericUpDown()
        Me.cbAuto4 = New System.Windows.Forms.CheckBox()
        Me.lblRow5 = New System.Windows.Forms.Label()
        Me.tbField5 = New System.Windows.Forms.TextBox()
        Me.nudStart5 = New System.Windows.Forms.NumericUpDown()
        Me.nudEnd5 = New System.Windows.Forms.NumericUpDown()
        Me.cbAuto5 = New System.Windows.Forms.CheckBox()
        Me.lblRow6 = New System.Windows.Forms.Label()
        Me.tbField6 = New System.Windows.Forms.TextBox()
        Me.nudStart6 = New System.Windows.Forms.NumericUpDown()
        Me.nudEnd6 = New System.Windows.Forms.NumericUpDown()
        Me.cbAuto6 = New System.Windows.Forms.CheckBox()
        Me.lblRow7 = New System.Windows.Forms.Label()
        Me.tbField7 = New System.Windows.Forms.TextBox()
        Me.nudStart7 = New System.Windows.Forms.NumericUpDown()
        Me.nudEnd7 = New System.Windows.Forms.NumericUpDown()
        Me.cbAuto7 = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.nudBarcodeLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEnd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEnd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStart3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEnd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStart4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEnd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStart5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEnd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStart6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEnd6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStart7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEnd7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblConfigs
        '
        Me.lblConfigs.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigs.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblConfigs.Location = New System.Drawing.Point(18, 17)
        Me.lblConfigs.Size = New System.Drawing.Size(140, 25)
        Me.lblConfigs.Text = "Configuration"
        Me.lblConfigs.Name = "lblConfigs"
        Me.lblConfigs.TabIndex = 0
        '
        'cmbConfigs
        '
        Me.cmbConfigs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConfigs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbConfigs.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbConfigs.FormattingEnabled = True
        Me.cmbConfigs.Location = New System.Drawing.Point(160, 14)
        Me.cmbConfigs.Size = New System.Drawing.Size(300, 29)
        Me.cmbConfigs.Name = "cmbConfigs"
        Me.cmbConfigs.TabIndex = 1
        '
        'btnNew
        '
        Me.btnNew.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNew.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnNew.Location = New System.Drawing.Point(476, 12)
        Me.btnNew.Size = New System.Drawing.Size(104, 34)
        Me.btnNew.Text = "New"
        Me.btnNew.Name = "btnNew"
        Me.btnNew.TabIndex = 2
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblName.Location = New System.Drawing.Point(18, 55)
        Me.lblName.Size = New System.Drawing.Size(140, 25)
        Me.lblName.Text = "Name"
        Me.lblName.Name = "lblName"
        Me.lblName.TabIndex = 3
        '
        'tbName
        '
        Me.tbName.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbName.Location = New System.Drawing.Point(160, 52)
        Me.tbName.Size = New System.Drawing.Size(300, 29)
        Me.tbName.Name = "tbName"
        Me.tbName.TabIndex = 4
        '
        'lblConfigID
        '
        Me.lblConfigID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigID.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblConfigID.Location = New System.Drawing.Point(18, 93)
        Me.lblConfigID.Size = New System.Drawing.Size(140, 25)
        Me.lblConfigID.Text = "Code ID"
        Me.lblConfigID.Name = "lblConfigID"
        Me.lblConfigID.TabIndex = 5
        '
        'tbConfigID
        '
        Me.tbConfigID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbConfigID.Location = New System.Drawing.Point(160, 90)
        Me.tbConfigID.Size = New System.Drawing.Size(140, 29)
        Me.tbConfigID.Name = "tbConfigID"
        Me.tbConfigID.TabIndex = 6
        '
        'lblBarcodeLength
        '
        Me.lblBarcodeLength.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBarcodeLength.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblBarcodeLength.Location = New System.Drawing.Point(316, 93)
        Me.lblBarcodeLength.Size = New System.Drawing.Size(110, 25)
        Me.lblBarcodeLength.Text = "Code length"
        Me.lblBarcodeLength.Name = "lblBarcodeLength"
        Me.lblBarcodeLength.TabIndex = 7
        '
        'nudBarcodeLength
        '
        Me.nudBarcodeLength.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudBarcodeLength.Location = New System.Drawing.Point(430, 90)
        Me.nudBarcodeLength.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudBarcodeLength.Size = New System.Drawing.Size(80, 29)
        Me.nudBarcodeLength.Name = "nudBarcodeLength"
        Me.nudBarcodeLength.TabIndex = 8
        '
        'lblTestType
        '
        Me.lblTestType.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestType.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTestType.Location = New System.Drawing.Point(18, 131)
        Me.lblTestType.Size = New System.Drawing.Size(140, 25)
        Me.lblTestType.Text = "Cable type"
        Me.lblTestType.Name = "lblTestType"
        Me.lblTestType.TabIndex = 9
        '
        'cmbTestType
        '
        Me.cmbTestType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbTestType.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTestType.FormattingEnabled = True
        Me.cmbTestType.Location = New System.Drawing.Point(160, 128)
        Me.cmbTestType.Size = New System.Drawing.Size(300, 29)
        Me.cmbTestType.Name = "cmbTestType"
        Me.cmbTestType.TabIndex = 10
        '
        'lblScanResult
        '
        Me.lblScanResult.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanResult.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblScanResult.Location = New System.Drawing.Point(18, 169)
        Me.lblScanResult.Size = New System.Drawing.Size(140, 25)
        Me.lblScanResult.Text = "Scanned code"
        Me.lblScanResult.Name = "lblScanResult"
        Me.lblScanResult.TabIndex = 11
        '
        'tbScanResult
        '
        Me.tbScanResult.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbScanResult.Location = New System.Drawing.Point(160, 166)
        Me.tbScanResult.Size = New System.Drawing.Size(420, 29)
        Me.tbScanResult.Name = "tbScanResult"
        Me.tbScanResult.TabIndex = 12
        '
        'lblHdrField
        '
        Me.lblHdrField.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHdrField.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHdrField.Location = New System.Drawing.Point(44, 210)
        Me.lblHdrField.Size = New System.Drawing.Size(200, 25)
        Me.lblHdrField.Text = "Field name"
        Me.lblHdrField.Name = "lblHdrField"
        Me.lblHdrField.TabIndex = 13
        '
        'lblHdrStart
        '
        Me.lblHdrStart.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHdrStart.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHdrStart.Location = New System.Drawing.Point(256, 210)
        Me.lblHdrStart.Size = New System.Drawing.Size(80, 25)
        Me.lblHdrStart.Text = "Start"
        Me.lblHdrStart.Name = "lblHdrStart"
        Me.lblHdrStart.TabIndex = 14
        '
        'lblHdrEnd
        '
        Me.lblHdrEnd.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHdrEnd.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHdrEnd.Location = New System.Drawing.Point(342, 210)
        Me.lblHdrEnd.Size = New System.Drawing.Size(80, 25)
        Me.lblHdrEnd.Text = "End"
        Me.lblHdrEnd.Name = "lblHdrEnd"
        Me.lblHdrEnd.TabIndex = 15
        '
        'lblHdrAuto
        '
        Me.lblHdrAuto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHdrAuto.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblHdrAuto.Location = New System.Drawing.Point(424, 210)
        Me.lblHdrAuto.Size = New System.Drawing.Size(80, 25)
        Me.lblHdrAuto.Text = "Auto Inc"
        Me.lblHdrAuto.Name = "lblHdrAuto"
        Me.lblHdrAuto.TabIndex = 16
        '
        'lblRow1
        '
        Me.lblRow1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRow1.Location = New System.Drawing.Point(18, 245)
        Me.lblRow1.Size = New System.Drawing.Size(22, 25)
        Me.lblRow1.Text = "1"
        Me.lblRow1.Name = "lblRow1"
        Me.lblRow1.TabIndex = 17
        '
        'tbField1
        '
        Me.tbField1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbField1.Location = New System.Drawing.Point(44, 242)
        Me.tbField1.Size = New System.Drawing.Size(200, 29)
        Me.tbField1.Name = "tbField1"
        Me.tbField1.TabIndex = 18
        '
        'nudStart1
        '
        Me.nudStart1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudStart1.Location = New System.Drawing.Point(256, 242)
        Me.nudStart1.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudStart1.Size = New System.Drawing.Size(74, 29)
        Me.nudStart1.Name = "nudStart1"
        Me.nudStart1.TabIndex = 19
        '
        'nudEnd1
        '
        Me.nudEnd1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEnd1.Location = New System.Drawing.Point(342, 242)
        Me.nudEnd1.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudEnd1.Size = New System.Drawing.Size(74, 29)
        Me.nudEnd1.Name = "nudEnd1"
        Me.nudEnd1.TabIndex = 20
        '
        'cbAuto1
        '
        Me.cbAuto1.Location = New System.Drawing.Point(448, 248)
        Me.cbAuto1.Size = New System.Drawing.Size(18, 18)
        Me.cbAuto1.UseVisualStyleBackColor = True
        Me.cbAuto1.Name = "cbAuto1"
        Me.cbAuto1.TabIndex = 21
        '
        'lblRow2
        '
        Me.lblRow2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRow2.Location = New System.Drawing.Point(18, 282)
        Me.lblRow2.Size = New System.Drawing.Size(22, 25)
        Me.lblRow2.Text = "2"
        Me.lblRow2.Name = "lblRow2"
        Me.lblRow2.TabIndex = 22
        '
        'tbField2
        '
        Me.tbField2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbField2.Location = New System.Drawing.Point(44, 279)
        Me.tbField2.Size = New System.Drawing.Size(200, 29)
        Me.tbField2.Name = "tbField2"
        Me.tbField2.TabIndex = 23
        '
        'nudStart2
        '
        Me.nudStart2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudStart2.Location = New System.Drawing.Point(256, 279)
        Me.nudStart2.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudStart2.Size = New System.Drawing.Size(74, 29)
        Me.nudStart2.Name = "nudStart2"
        Me.nudStart2.TabIndex = 24
        '
        'nudEnd2
        '
        Me.nudEnd2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEnd2.Location = New System.Drawing.Point(342, 279)
        Me.nudEnd2.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudEnd2.Size = New System.Drawing.Size(74, 29)
        Me.nudEnd2.Name = "nudEnd2"
        Me.nudEnd2.TabIndex = 25
        '
        'cbAuto2
        '
        Me.cbAuto2.Location = New System.Drawing.Point(448, 285)
        Me.cbAuto2.Size = New System.Drawing.Size(18, 18)
        Me.cbAuto2.UseVisualStyleBackColor = True
        Me.cbAuto2.Name = "cbAuto2"
        Me.cbAuto2.TabIndex = 26
        '
        'lblRow3
        '
        Me.lblRow3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRow3.Location = New System.Drawing.Point(18, 319)
        Me.lblRow3.Size = New System.Drawing.Size(22, 25)
        Me.lblRow3.Text = "3"
        Me.lblRow3.Name = "lblRow3"
        Me.lblRow3.TabIndex = 27
        '
        'tbField3
        '
        Me.tbField3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbField3.Location = New System.Drawing.Point(44, 316)
        Me.tbField3.Size = New System.Drawing.Size(200, 29)
        Me.tbField3.Name = "tbField3"
        Me.tbField3.TabIndex = 28
        '
        'nudStart3
        '
        Me.nudStart3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudStart3.Location = New System.Drawing.Point(256, 316)
        Me.nudStart3.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudStart3.Size = New System.Drawing.Size(74, 29)
        Me.nudStart3.Name = "nudStart3"
        Me.nudStart3.TabIndex = 29
        '
        'nudEnd3
        '
        Me.nudEnd3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEnd3.Location = New System.Drawing.Point(342, 316)
        Me.nudEnd3.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudEnd3.Size = New System.Drawing.Size(74, 29)
        Me.nudEnd3.Name = "nudEnd3"
        Me.nudEnd3.TabIndex = 30
        '
        'cbAuto3
        '
        Me.cbAuto3.Location = New System.Drawing.Point(448, 322)
        Me.cbAuto3.Size = New System.Drawing.Size(18, 18)
        Me.cbAuto3.UseVisualStyleBackColor = True
        Me.cbAuto3.Name = "cbAuto3"
        Me.cbAuto3.TabIndex = 31
        '
        'lblRow4
        '
        Me.lblRow4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRow4.Location = New System.Drawing.Point(18, 356)
        Me.lblRow4.Size = New System.Drawing.Size(22, 25)
        Me.lblRow4.Text = "4"
        Me.lblRow4.Name = "lblRow4"
        Me.lblRow4.TabIndex = 32
        '
        'tbField4
        '
        Me.tbField4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbField4.Location = New System.Drawing.Point(44, 353)
        Me.tbField4.Size = New System.Drawing.Size(200, 29)
        Me.tbField4.Name = "tbField4"
        Me.tbField4.TabIndex = 33
        '
        'nudStart4
        '
        Me.nudStart4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudStart4.Location = New System.Drawing.Point(256, 353)
        Me.nudStart4.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudStart4.Size = New System.Drawing.Size(74, 29)
        Me.nudStart4.Name = "nudStart4"
        Me.nudStart4.TabIndex = 34
        '
        'nudEnd4
        '
        Me.nudEnd4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEnd4.Location = New System.Drawing.Point(342, 353)
        Me.nudEnd4.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudEnd4.Size = New System.Drawing.Size(74, 29)
        Me.nudEnd4.Name = "nudEnd4"
        Me.nudEnd4.TabIndex = 35
        '
        'cbAuto4
        '
        Me.cbAuto4.Location = New System.Drawing.Point(448, 359)
        Me.cbAuto4.Size = New System.Drawing.Size(18, 18)
        Me.cbAuto4.UseVisualStyleBackColor = True
        Me.cbAuto4.Name = "cbAuto4"
        Me.cbAuto4.TabIndex = 36
        '
        'lblRow5
        '
        Me.lblRow5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRow5.Location = New System.Drawing.Point(18, 393)
        Me.lblRow5.Size = New System.Drawing.Size(22, 25)
        Me.lblRow5.Text = "5"
        Me.lblRow5.Name = "lblRow5"
        Me.lblRow5.TabIndex = 37
        '
        'tbField5
        '
        Me.tbField5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbField5.Location = New System.Drawing.Point(44, 390)
        Me.tbField5.Size = New System.Drawing.Size(200, 29)
        Me.tbField5.Name = "tbField5"
        Me.tbField5.TabIndex = 38
        '
        'nudStart5
        '
        Me.nudStart5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudStart5.Location = New System.Drawing.Point(256, 390)
        Me.nudStart5.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudStart5.Size = New System.Drawing.Size(74, 29)
        Me.nudStart5.Name = "nudStart5"
        Me.nudStart5.TabIndex = 39
        '
        'nudEnd5
        '
        Me.nudEnd5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEnd5.Location = New System.Drawing.Point(342, 390)
        Me.nudEnd5.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudEnd5.Size = New System.Drawing.Size(74, 29)
        Me.nudEnd5.Name = "nudEnd5"
        Me.nudEnd5.TabIndex = 40
        '
        'cbAuto5
        '
        Me.cbAuto5.Location = New System.Drawing.Point(448, 396)
        Me.cbAuto5.Size = New System.Drawing.Size(18, 18)
        Me.cbAuto5.UseVisualStyleBackColor = True
        Me.cbAuto5.Name = "cbAuto5"
        Me.cbAuto5.TabIndex = 41
        '
        'lblRow6
        '
        Me.lblRow6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRow6.Location = New System.Drawing.Point(18, 430)
        Me.lblRow6.Size = New System.Drawing.Size(22, 25)
        Me.lblRow6.Text = "6"
        Me.lblRow6.Name = "lblRow6"
        Me.lblRow6.TabIndex = 42
        '
        'tbField6
        '
        Me.tbField6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbField6.Location = New System.Drawing.Point(44, 427)
        Me.tbField6.Size = New System.Drawing.Size(200, 29)
        Me.tbField6.Name = "tbField6"
        Me.tbField6.TabIndex = 43
        '
        'nudStart6
        '
        Me.nudStart6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudStart6.Location = New System.Drawing.Point(256, 427)
        Me.nudStart6.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudStart6.Size = New System.Drawing.Size(74, 29)
        Me.nudStart6.Name = "nudStart6"
        Me.nudStart6.TabIndex = 44
        '
        'nudEnd6
        '
        Me.nudEnd6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEnd6.Location = New System.Drawing.Point(342, 427)
        Me.nudEnd6.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudEnd6.Size = New System.Drawing.Size(74, 29)
        Me.nudEnd6.Name = "nudEnd6"
        Me.nudEnd6.TabIndex = 45
        '
        'cbAuto6
        '
        Me.cbAuto6.Location = New System.Drawing.Point(448, 433)
        Me.cbAuto6.Size = New System.Drawing.Size(18, 18)
        Me.cbAuto6.UseVisualStyleBackColor = True
        Me.cbAuto6.Name = "cbAuto6"
        Me.cbAuto6.TabIndex = 46
        '
        'lblRow7
        '
        Me.lblRow7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblRow7.Location = New System.Drawing.Point(18, 467)
        Me.lblRow7.Size = New System.Drawing.Size(22, 25)
        Me.lblRow7.Text = "7"
        Me.lblRow7.Name = "lblRow7"
        Me.lblRow7.TabIndex = 47
        '
        'tbField7
        '
        Me.tbField7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbField7.Location = New System.Drawing.Point(44, 464)
        Me.tbField7.Size = New System.Drawing.Size(200, 29)
        Me.tbField7.Name = "tbField7"
        Me.tbField7.TabIndex = 48
        '
        'nudStart7
        '
        Me.nudStart7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudStart7.Location = New System.Drawing.Point(256, 464)
        Me.nudStart7.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudStart7.Size = New System.Drawing.Size(74, 29)
        Me.nudStart7.Name = "nudStart7"
        Me.nudStart7.TabIndex = 49
        '
        'nudEnd7
        '
        Me.nudEnd7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudEnd7.Location = New System.Drawing.Point(342, 464)
        Me.nudEnd7.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.nudEnd7.Size = New System.Drawing.Size(74, 29)
        Me.nudEnd7.Name = "nudEnd7"
        Me.nudEnd7.TabIndex = 50
        '
        'cbAuto7
        '
        Me.cbAuto7.Location = New System.Drawing.Point(448, 470)
        Me.cbAuto7.Size = New System.Drawing.Size(18, 18)
        Me.cbAuto7.UseVisualStyleBackColor = True
        Me.cbAuto7.Name = "cbAuto7"
        Me.cbAuto7.TabIndex = 51
        '
        'btnSave
        '
        Me.btnSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnSave.Location = New System.Drawing.Point(252, 513)
        Me.btnSave.Size = New System.Drawing.Size(104, 34)
        Me.btnSave.Text = "Save"
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 52
        '
        'btnDelete
        '
        Me.btnDelete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelete.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnDelete.Location = New System.Drawing.Point(364, 513)
        Me.btnDelete.Size = New System.Drawing.Size(104, 34)
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.TabIndex = 53
        '
        'btnClose
        '
        Me.btnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnClose.Location = New System.Drawing.Point(476, 513)
        Me.btnClose.Size = New System.Drawing.Size(104, 34)
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 54
        '
        'BarcodeConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(598, 561)
        Me.Controls.Add(Me.lblConfigs)
        Me.Controls.Add(Me.cmbConfigs)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lblConfigID)
        Me.Controls.Add(Me.tbConfigID)
        Me.Controls.Add(Me.lblBarcodeLength)
        Me.Controls.Add(Me.nudBarcodeLength)
        Me.Controls.Add(Me.lblTestType)
        Me.Controls.Add(Me.cmbTestType)
        Me.Controls.Add(Me.lblScanResult)
        Me.Controls.Add(Me.tbScanResult)
        Me.Controls.Add(Me.lblHdrField)
        Me.Controls.Add(Me.lblHdrStart)
        Me.Controls.Add(Me.lblHdrEnd)
        Me.Controls.Add(Me.lblHdrAuto)
        Me.Controls.Add(Me.lblRow1)
        Me.Controls.Add(Me.tbField1)
        Me.Controls.Add(Me.nudStart1)
        Me.Controls.Add(Me.nudEnd1)
        Me.Controls.Add(Me.cbAuto1)
        Me.Controls.Add(Me.lblRow2)
        Me.Controls.Add(Me.tbField2)
        Me.Controls.Add(Me.nudStart2)
        Me.Controls.Add(Me.nudEnd2)
        Me.Controls.Add(Me.cbAuto2)
        Me.Controls.Add(Me.lblRow3)
        Me.Controls.Add(Me.tbField3)
        Me.Controls.Add(Me.nudStart3)
        Me.Controls.Add(Me.nudEnd3)
        Me.Controls.Add(Me.cbAuto3)
        Me.Controls.Add(Me.lblRow4)
        Me.Controls.Add(Me.tbField4)
        Me.Controls.Add(Me.nudStart4)
        Me.Controls.Add(Me.nudEnd4)
        Me.Controls.Add(Me.cbAuto4)
        Me.Controls.Add(Me.lblRow5)
        Me.Controls.Add(Me.tbField5)
        Me.Controls.Add(Me.nudStart5)
        Me.Controls.Add(Me.nudEnd5)
        Me.Controls.Add(Me.cbAuto5)
        Me.Controls.Add(Me.lblRow6)
        Me.Controls.Add(Me.tbField6)
        Me.Controls.Add(Me.nudStart6)
        Me.Controls.Add(Me.nudEnd6)
        Me.Controls.Add(Me.cbAuto6)
        Me.Controls.Add(Me.lblRow7)
        Me.Controls.Add(Me.tbField7)
        Me.Controls.Add(Me.nudStart7)
        Me.Controls.Add(Me.nudEnd7)
        Me.Controls.Add(Me.cbAuto7)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BarcodeConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Barcode Configuration"
        Me.TopMost = True
        CType(Me.nudBarcodeLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEnd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEnd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStart3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEnd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStart4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEnd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStart5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEnd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStart6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEnd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStart7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEnd7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblConfigs As Windows.Forms.Label
    Friend WithEvents cmbConfigs As Windows.Forms.ComboBox
    Friend WithEvents btnNew As Windows.Forms.Button
    Friend WithEvents lblName As Windows.Forms.Label
    Friend WithEvents tbName As Windows.Forms.TextBox
    Friend WithEvents lblConfigID As Windows.Forms.Label
    Friend WithEvents tbConfigID As Windows.Forms.TextBox
    Friend WithEvents lblBarcodeLength As Windows.Forms.Label
    Friend WithEvents nudBarcodeLength As Windows.Forms.NumericUpDown
    Friend WithEvents lblTestType As Windows.Forms.Label
    Friend WithEvents cmbTestType As Windows.Forms.ComboBox
    Friend WithEvents lblScanResult As Windows.Forms.Label
    Friend WithEvents tbScanResult As Windows.Forms.TextBox
    Friend WithEvents lblHdrField As Windows.Forms.Label
    Friend WithEvents lblHdrStart As Windows.Forms.Label
    Friend WithEvents lblHdrEnd As Windows.Forms.Label
    Friend WithEvents lblHdrAuto As Windows.Forms.Label
    Friend WithEvents lblRow1 As Windows.Forms.Label
    Friend WithEvents tbField1 As Windows.Forms.TextBox
    Friend WithEvents nudStart1 As Windows.Forms.NumericUpDown
    Friend WithEvents nudEnd1 As Windows.Forms.NumericUpDown
    Friend WithEvents cbAuto1 As Windows.Forms.CheckBox
    Friend WithEvents lblRow2 As Windows.Forms.Label
    Friend WithEvents tbField2 As Windows.Forms.TextBox
    Friend WithEvents nudStart2 As Windows.Forms.NumericUpDown
    Friend WithEvents nudEnd2 As Windows.Forms.NumericUpDown
    Friend WithEvents cbAuto2 As Windows.Forms.CheckBox
    Friend WithEvents lblRow3 As Windows.Forms.Label
    Friend WithEvents tbField3 As Windows.Forms.TextBox
    Friend WithEvents nudStart3 As Windows.Forms.NumericUpDown
    Friend WithEvents nudEnd3 As Windows.Forms.NumericUpDown
    Friend WithEvents cbAuto3 As Windows.Forms.CheckBox
    Friend WithEvents lblRow4 As Windows.Forms.Label
    Friend WithEvents tbField4 As Windows.Forms.TextBox
    Friend WithEvents nudStart4 As Windows.Forms.NumericUpDown
    Friend WithEvents nudEnd4 As Windows.Forms.NumericUpDown
    Friend WithEvents cbAuto4 As Windows.Forms.CheckBox
    Friend WithEvents lblRow5 As Windows.Forms.Label
    Friend WithEvents tbField5 As Windows.Forms.TextBox
    Friend WithEvents nudStart5 As Windows.Forms.NumericUpDown
    Friend WithEvents nudEnd5 As Windows.Forms.NumericUpDown
    Friend WithEvents cbAuto5 As Windows.Forms.CheckBox
    Friend WithEvents lblRow6 As Windows.Forms.Label
    Friend WithEvents tbField6 As Windows.Forms.TextBox
    Friend WithEvents nudStart6 As Windows.Forms.NumericUpDown
    Friend WithEvents nudEnd6 As Windows.Forms.NumericUpDown
    Friend WithEvents cbAuto6 As Windows.Forms.CheckBox
    Friend WithEvents lblRow7 As Windows.Forms.Label
    Friend WithEvents tbField7 As Windows.Forms.TextBox
    Friend WithEvents nudStart7 As Windows.Forms.NumericUpDown
    Friend WithEvents nudEnd7 As Windows.Forms.NumericUpDown
    Friend WithEvents cbAuto7 As Windows.Forms.CheckBox
    Friend WithEvents btnSave As Windows.Forms.Button
    Friend WithEvents btnDelete As Windows.Forms.Button
    Friend WithEvents btnClose As Windows.Forms.Button
End Class
