<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ConfigEthernet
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
        Me.lblEthTest = New System.Windows.Forms.Label()
        Me.btnAddDevice = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.mtbPort = New System.Windows.Forms.MaskedTextBox()
        Me.mtbIP = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblEthTest
        '
        Me.lblEthTest.AutoSize = True
        Me.lblEthTest.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEthTest.Location = New System.Drawing.Point(24, 155)
        Me.lblEthTest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEthTest.Name = "lblEthTest"
        Me.lblEthTest.Size = New System.Drawing.Size(0, 25)
        Me.lblEthTest.TabIndex = 14
        '
        'btnAddDevice
        '
        Me.btnAddDevice.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAddDevice.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnAddDevice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddDevice.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddDevice.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnAddDevice.Location = New System.Drawing.Point(137, 188)
        Me.btnAddDevice.Name = "btnAddDevice"
        Me.btnAddDevice.Size = New System.Drawing.Size(104, 34)
        Me.btnAddDevice.TabIndex = 13
        Me.btnAddDevice.Text = "Add Device"
        '
        'btnTest
        '
        Me.btnTest.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTest.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btnTest.Location = New System.Drawing.Point(28, 105)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(142, 31)
        Me.btnTest.TabIndex = 12
        Me.btnTest.Text = "Test Connection"
        '
        'mtbPort
        '
        Me.mtbPort.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mtbPort.Location = New System.Drawing.Point(50, 63)
        Me.mtbPort.Margin = New System.Windows.Forms.Padding(2)
        Me.mtbPort.Mask = "####"
        Me.mtbPort.Name = "mtbPort"
        Me.mtbPort.Size = New System.Drawing.Size(61, 33)
        Me.mtbPort.TabIndex = 11
        Me.mtbPort.Text = "5025"
        '
        'mtbIP
        '
        Me.mtbIP.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mtbIP.Location = New System.Drawing.Point(50, 19)
        Me.mtbIP.Margin = New System.Windows.Forms.Padding(2)
        Me.mtbIP.Mask = "###.###.###.###"
        Me.mtbIP.Name = "mtbIP"
        Me.mtbIP.Size = New System.Drawing.Size(192, 33)
        Me.mtbIP.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(2, 66)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 25)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Port"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(24, 21)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 25)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "IP"
        '
        'ConfigEthernet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(253, 225)
        Me.Controls.Add(Me.lblEthTest)
        Me.Controls.Add(Me.btnAddDevice)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.mtbPort)
        Me.Controls.Add(Me.mtbIP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "ConfigEthernet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ConfigEthernet"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnAddDevice As Windows.Forms.Button
    Friend WithEvents btnTest As Windows.Forms.Button
    Friend WithEvents mtbPort As Windows.Forms.MaskedTextBox
    Friend WithEvents mtbIP As Windows.Forms.MaskedTextBox
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents lblEthTest As Windows.Forms.Label
End Class
