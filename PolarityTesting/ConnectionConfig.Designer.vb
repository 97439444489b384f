<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionConfig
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
        Me.lblDevice1 = New System.Windows.Forms.Label()
        Me.cmbDevice1 = New System.Windows.Forms.ComboBox()
        Me.cmbDevice2 = New System.Windows.Forms.ComboBox()
        Me.cmbDevice3 = New System.Windows.Forms.ComboBox()
        Me.cmbDevice4 = New System.Windows.Forms.ComboBox()
        Me.cmbDevice5 = New System.Windows.Forms.ComboBox()
        Me.cmbDevice6 = New System.Windows.Forms.ComboBox()
        Me.lblDevice2 = New System.Windows.Forms.Label()
        Me.lblDevice3 = New System.Windows.Forms.Label()
        Me.lblDevice4 = New System.Windows.Forms.Label()
        Me.lblDevice5 = New System.Windows.Forms.Label()
        Me.lblDevice6 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblDevice1
        '
        Me.lblDevice1.AutoSize = True
        Me.lblDevice1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevice1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDevice1.Location = New System.Drawing.Point(31, 23)
        Me.lblDevice1.Name = "lblDevice1"
        Me.lblDevice1.Size = New System.Drawing.Size(83, 25)
        Me.lblDevice1.TabIndex = 4
        Me.lblDevice1.Text = "Device 1"
        Me.lblDevice1.Visible = False
        '
        'cmbDevice1
        '
        Me.cmbDevice1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbDevice1.Font = New System.Drawing.Font("Segoe UI", 16.25!)
        Me.cmbDevice1.FormattingEnabled = True
        Me.cmbDevice1.Location = New System.Drawing.Point(254, 16)
        Me.cmbDevice1.Name = "cmbDevice1"
        Me.cmbDevice1.Size = New System.Drawing.Size(121, 38)
        Me.cmbDevice1.TabIndex = 10
        Me.cmbDevice1.Visible = False
        '
        'cmbDevice2
        '
        Me.cmbDevice2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbDevice2.Font = New System.Drawing.Font("Segoe UI", 16.25!)
        Me.cmbDevice2.FormattingEnabled = True
        Me.cmbDevice2.Location = New System.Drawing.Point(254, 61)
        Me.cmbDevice2.Name = "cmbDevice2"
        Me.cmbDevice2.Size = New System.Drawing.Size(121, 38)
        Me.cmbDevice2.TabIndex = 11
        Me.cmbDevice2.Visible = False
        '
        'cmbDevice3
        '
        Me.cmbDevice3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbDevice3.Font = New System.Drawing.Font("Segoe UI", 16.25!)
        Me.cmbDevice3.FormattingEnabled = True
        Me.cmbDevice3.Location = New System.Drawing.Point(254, 105)
        Me.cmbDevice3.Name = "cmbDevice3"
        Me.cmbDevice3.Size = New System.Drawing.Size(121, 38)
        Me.cmbDevice3.TabIndex = 12
        Me.cmbDevice3.Visible = False
        '
        'cmbDevice4
        '
        Me.cmbDevice4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbDevice4.Font = New System.Drawing.Font("Segoe UI", 16.25!)
        Me.cmbDevice4.FormattingEnabled = True
        Me.cmbDevice4.Location = New System.Drawing.Point(254, 149)
        Me.cmbDevice4.Name = "cmbDevice4"
        Me.cmbDevice4.Size = New System.Drawing.Size(121, 38)
        Me.cmbDevice4.TabIndex = 13
        Me.cmbDevice4.Visible = False
        '
        'cmbDevice5
        '
        Me.cmbDevice5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbDevice5.Font = New System.Drawing.Font("Segoe UI", 16.25!)
        Me.cmbDevice5.FormattingEnabled = True
        Me.cmbDevice5.Location = New System.Drawing.Point(254, 193)
        Me.cmbDevice5.Name = "cmbDevice5"
        Me.cmbDevice5.Size = New System.Drawing.Size(121, 38)
        Me.cmbDevice5.TabIndex = 14
        Me.cmbDevice5.Visible = False
        '
        'cmbDevice6
        '
        Me.cmbDevice6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbDevice6.Font = New System.Drawing.Font("Segoe UI", 16.25!)
        Me.cmbDevice6.FormattingEnabled = True
        Me.cmbDevice6.Location = New System.Drawing.Point(254, 237)
        Me.cmbDevice6.Name = "cmbDevice6"
        Me.cmbDevice6.Size = New System.Drawing.Size(121, 38)
        Me.cmbDevice6.TabIndex = 15
        Me.cmbDevice6.Visible = False
        '
        'lblDevice2
        '
        Me.lblDevice2.AutoSize = True
        Me.lblDevice2.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.lblDevice2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDevice2.Location = New System.Drawing.Point(31, 68)
        Me.lblDevice2.Name = "lblDevice2"
        Me.lblDevice2.Size = New System.Drawing.Size(83, 25)
        Me.lblDevice2.TabIndex = 16
        Me.lblDevice2.Text = "Device 2"
        Me.lblDevice2.Visible = False
        '
        'lblDevice3
        '
        Me.lblDevice3.AutoSize = True
        Me.lblDevice3.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.lblDevice3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDevice3.Location = New System.Drawing.Point(31, 112)
        Me.lblDevice3.Name = "lblDevice3"
        Me.lblDevice3.Size = New System.Drawing.Size(83, 25)
        Me.lblDevice3.TabIndex = 17
        Me.lblDevice3.Text = "Device 3"
        Me.lblDevice3.Visible = False
        '
        'lblDevice4
        '
        Me.lblDevice4.AutoSize = True
        Me.lblDevice4.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.lblDevice4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDevice4.Location = New System.Drawing.Point(31, 156)
        Me.lblDevice4.Name = "lblDevice4"
        Me.lblDevice4.Size = New System.Drawing.Size(83, 25)
        Me.lblDevice4.TabIndex = 18
        Me.lblDevice4.Text = "Device 4"
        Me.lblDevice4.Visible = False
        '
        'lblDevice5
        '
        Me.lblDevice5.AutoSize = True
        Me.lblDevice5.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.lblDevice5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDevice5.Location = New System.Drawing.Point(31, 200)
        Me.lblDevice5.Name = "lblDevice5"
        Me.lblDevice5.Size = New System.Drawing.Size(83, 25)
        Me.lblDevice5.TabIndex = 19
        Me.lblDevice5.Text = "Device 5"
        Me.lblDevice5.Visible = False
        '
        'lblDevice6
        '
        Me.lblDevice6.AutoSize = True
        Me.lblDevice6.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.lblDevice6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDevice6.Location = New System.Drawing.Point(31, 244)
        Me.lblDevice6.Name = "lblDevice6"
        Me.lblDevice6.Size = New System.Drawing.Size(83, 25)
        Me.lblDevice6.TabIndex = 20
        Me.lblDevice6.Text = "Device 6"
        Me.lblDevice6.Visible = False
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnOK.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnOK.Location = New System.Drawing.Point(254, 336)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(121, 49)
        Me.btnOK.TabIndex = 21
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Marlett", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label1.Location = New System.Drawing.Point(384, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "r"
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Marlett", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label2.Location = New System.Drawing.Point(384, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 16)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "r"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Marlett", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label3.Location = New System.Drawing.Point(384, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "r"
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Marlett", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.Location = New System.Drawing.Point(384, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "r"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Marlett", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.Location = New System.Drawing.Point(384, 204)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 16)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "r"
        Me.Label5.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Marlett", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label6.Location = New System.Drawing.Point(384, 248)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 16)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "r"
        Me.Label6.Visible = False
        '
        'ConnectionConfig
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(414, 397)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblDevice6)
        Me.Controls.Add(Me.lblDevice5)
        Me.Controls.Add(Me.lblDevice4)
        Me.Controls.Add(Me.lblDevice3)
        Me.Controls.Add(Me.lblDevice2)
        Me.Controls.Add(Me.cmbDevice6)
        Me.Controls.Add(Me.cmbDevice5)
        Me.Controls.Add(Me.cmbDevice4)
        Me.Controls.Add(Me.cmbDevice3)
        Me.Controls.Add(Me.cmbDevice2)
        Me.Controls.Add(Me.cmbDevice1)
        Me.Controls.Add(Me.lblDevice1)
        Me.Name = "ConnectionConfig"
        Me.Text = "Connection Config"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDevice1 As Label
    Friend WithEvents cmbDevice1 As ComboBox
    Friend WithEvents cmbDevice2 As ComboBox
    Friend WithEvents cmbDevice3 As ComboBox
    Friend WithEvents cmbDevice4 As ComboBox
    Friend WithEvents cmbDevice5 As ComboBox
    Friend WithEvents cmbDevice6 As ComboBox
    Friend WithEvents lblDevice2 As Label
    Friend WithEvents lblDevice3 As Label
    Friend WithEvents lblDevice4 As Label
    Friend WithEvents lblDevice5 As Label
    Friend WithEvents lblDevice6 As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
End Class
