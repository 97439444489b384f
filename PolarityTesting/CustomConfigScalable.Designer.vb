<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomConfigScalable
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtPolarity = New System.Windows.Forms.TextBox()
        Me.lblPolarityType = New System.Windows.Forms.Label()
        Me.cmbNumberFibers = New System.Windows.Forms.ComboBox()
        Me.lblNumberFibers = New System.Windows.Forms.Label()
        Me.dgvMappingFirstPart = New System.Windows.Forms.DataGridView()
        Me.dgvMappingSecondPart = New System.Windows.Forms.DataGridView()
        Me.lblDisplayed = New System.Windows.Forms.Label()
        Me.cmbCurrentView = New System.Windows.Forms.ComboBox()
        Me.btnFillA = New System.Windows.Forms.Button()
        Me.btnFillB = New System.Windows.Forms.Button()
        Me.btnFillC = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnDiscover = New System.Windows.Forms.Button()
        Me.bgwDiscover = New System.ComponentModel.BackgroundWorker()
        CType(Me.dgvMappingFirstPart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMappingSecondPart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(13, 377)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(92, 43)
        Me.btnSave.TabIndex = 326
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'txtPolarity
        '
        Me.txtPolarity.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPolarity.Location = New System.Drawing.Point(13, 325)
        Me.txtPolarity.Name = "txtPolarity"
        Me.txtPolarity.Size = New System.Drawing.Size(191, 43)
        Me.txtPolarity.TabIndex = 325
        '
        'lblPolarityType
        '
        Me.lblPolarityType.AutoSize = True
        Me.lblPolarityType.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPolarityType.Location = New System.Drawing.Point(8, 297)
        Me.lblPolarityType.Name = "lblPolarityType"
        Me.lblPolarityType.Size = New System.Drawing.Size(123, 25)
        Me.lblPolarityType.TabIndex = 324
        Me.lblPolarityType.Text = "Polarity Type:"
        '
        'cmbNumberFibers
        '
        Me.cmbNumberFibers.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbNumberFibers.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNumberFibers.FormatString = "N0"
        Me.cmbNumberFibers.FormattingEnabled = True
        Me.cmbNumberFibers.Items.AddRange(New Object() {"8", "12", "16", "24", "32", "36", "48", "60", "72", "96", "120", "144"})
        Me.cmbNumberFibers.Location = New System.Drawing.Point(194, 12)
        Me.cmbNumberFibers.MaxDropDownItems = 13
        Me.cmbNumberFibers.Name = "cmbNumberFibers"
        Me.cmbNumberFibers.Size = New System.Drawing.Size(107, 45)
        Me.cmbNumberFibers.TabIndex = 327
        '
        'lblNumberFibers
        '
        Me.lblNumberFibers.AutoSize = True
        Me.lblNumberFibers.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberFibers.Location = New System.Drawing.Point(26, 25)
        Me.lblNumberFibers.Name = "lblNumberFibers"
        Me.lblNumberFibers.Size = New System.Drawing.Size(162, 25)
        Me.lblNumberFibers.TabIndex = 328
        Me.lblNumberFibers.Text = "Number of Fibers:"
        '
        'dgvMappingFirstPart
        '
        Me.dgvMappingFirstPart.AllowUserToAddRows = False
        Me.dgvMappingFirstPart.AllowUserToDeleteRows = False
        Me.dgvMappingFirstPart.AllowUserToResizeColumns = False
        Me.dgvMappingFirstPart.AllowUserToResizeRows = False
        Me.dgvMappingFirstPart.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMappingFirstPart.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.dgvMappingFirstPart.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMappingFirstPart.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvMappingFirstPart.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMappingFirstPart.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMappingFirstPart.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMappingFirstPart.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvMappingFirstPart.Location = New System.Drawing.Point(2, 88)
        Me.dgvMappingFirstPart.Name = "dgvMappingFirstPart"
        Me.dgvMappingFirstPart.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        Me.dgvMappingFirstPart.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgvMappingFirstPart.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvMappingFirstPart.Size = New System.Drawing.Size(1064, 68)
        Me.dgvMappingFirstPart.RowTemplate.Height = 30
        Me.dgvMappingFirstPart.TabIndex = 329
        '
        'dgvMappingSecondPart
        '
        Me.dgvMappingSecondPart.AllowUserToAddRows = False
        Me.dgvMappingSecondPart.AllowUserToDeleteRows = False
        Me.dgvMappingSecondPart.AllowUserToResizeColumns = False
        Me.dgvMappingSecondPart.AllowUserToResizeRows = False
        Me.dgvMappingSecondPart.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMappingSecondPart.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.dgvMappingSecondPart.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMappingSecondPart.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvMappingSecondPart.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMappingSecondPart.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvMappingSecondPart.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMappingSecondPart.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvMappingSecondPart.Location = New System.Drawing.Point(2, 188)
        Me.dgvMappingSecondPart.Name = "dgvMappingSecondPart"
        Me.dgvMappingSecondPart.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        Me.dgvMappingSecondPart.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgvMappingSecondPart.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvMappingSecondPart.Size = New System.Drawing.Size(1064, 68)
        Me.dgvMappingSecondPart.RowTemplate.Height = 30
        Me.dgvMappingSecondPart.TabIndex = 330
        '
        'lblDisplayed
        '
        Me.lblDisplayed.AutoSize = True
        Me.lblDisplayed.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisplayed.Location = New System.Drawing.Point(350, 25)
        Me.lblDisplayed.Name = "lblDisplayed"
        Me.lblDisplayed.Size = New System.Drawing.Size(181, 25)
        Me.lblDisplayed.TabIndex = 331
        Me.lblDisplayed.Text = "Currently Displayed:"
        '
        'cmbCurrentView
        '
        Me.cmbCurrentView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurrentView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbCurrentView.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCurrentView.FormattingEnabled = True
        Me.cmbCurrentView.Location = New System.Drawing.Point(537, 12)
        Me.cmbCurrentView.MaxDropDownItems = 13
        Me.cmbCurrentView.Name = "cmbCurrentView"
        Me.cmbCurrentView.Size = New System.Drawing.Size(145, 45)
        Me.cmbCurrentView.TabIndex = 332
        '
        'btnFillA
        '
        Me.btnFillA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFillA.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFillA.Location = New System.Drawing.Point(260, 323)
        Me.btnFillA.Name = "btnFillA"
        Me.btnFillA.Size = New System.Drawing.Size(94, 45)
        Me.btnFillA.TabIndex = 333
        Me.btnFillA.Text = "Type A"
        Me.btnFillA.UseVisualStyleBackColor = True
        '
        'btnFillB
        '
        Me.btnFillB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFillB.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFillB.Location = New System.Drawing.Point(383, 323)
        Me.btnFillB.Name = "btnFillB"
        Me.btnFillB.Size = New System.Drawing.Size(94, 45)
        Me.btnFillB.TabIndex = 334
        Me.btnFillB.Text = "Type B"
        Me.btnFillB.UseVisualStyleBackColor = True
        '
        'btnFillC
        '
        Me.btnFillC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFillC.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFillC.Location = New System.Drawing.Point(508, 323)
        Me.btnFillC.Name = "btnFillC"
        Me.btnFillC.Size = New System.Drawing.Size(94, 45)
        Me.btnFillC.TabIndex = 335
        Me.btnFillC.Text = "Type C"
        Me.btnFillC.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(822, 323)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(94, 45)
        Me.btnClear.TabIndex = 336
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnDiscover
        '
        Me.btnDiscover.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDiscover.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDiscover.Location = New System.Drawing.Point(633, 323)
        Me.btnDiscover.Name = "btnDiscover"
        Me.btnDiscover.Size = New System.Drawing.Size(94, 45)
        Me.btnDiscover.TabIndex = 337
        Me.btnDiscover.Text = "Discover"
        Me.btnDiscover.UseVisualStyleBackColor = True
        '
        'CustomConfigScalable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1066, 426)
        Me.Controls.Add(Me.btnDiscover)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnFillC)
        Me.Controls.Add(Me.btnFillB)
        Me.Controls.Add(Me.btnFillA)
        Me.Controls.Add(Me.cmbCurrentView)
        Me.Controls.Add(Me.lblDisplayed)
        Me.Controls.Add(Me.dgvMappingSecondPart)
        Me.Controls.Add(Me.dgvMappingFirstPart)
        Me.Controls.Add(Me.lblNumberFibers)
        Me.Controls.Add(Me.cmbNumberFibers)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtPolarity)
        Me.Controls.Add(Me.lblPolarityType)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Name = "CustomConfigScalable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Custom Config"
        CType(Me.dgvMappingFirstPart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMappingSecondPart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtPolarity As System.Windows.Forms.TextBox
    Friend WithEvents lblPolarityType As System.Windows.Forms.Label
    Friend WithEvents cmbNumberFibers As System.Windows.Forms.ComboBox
    Friend WithEvents lblNumberFibers As System.Windows.Forms.Label
    Friend WithEvents dgvMappingFirstPart As System.Windows.Forms.DataGridView
    Friend WithEvents dgvMappingSecondPart As System.Windows.Forms.DataGridView
    Friend WithEvents lblDisplayed As System.Windows.Forms.Label
    Friend WithEvents cmbCurrentView As System.Windows.Forms.ComboBox
    Friend WithEvents btnFillA As System.Windows.Forms.Button
    Friend WithEvents btnFillB As System.Windows.Forms.Button
    Friend WithEvents btnFillC As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnDiscover As System.Windows.Forms.Button
    Friend WithEvents bgwDiscover As System.ComponentModel.BackgroundWorker
End Class
