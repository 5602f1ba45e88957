<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDevIPMap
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDevIPMap))
        Me.Device = New System.Windows.Forms.TextBox()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.btn_Ok = New System.Windows.Forms.Button()
        Me.lblTrans_IPAddress = New System.Windows.Forms.Label()
        Me.lblAct_IPAddress = New System.Windows.Forms.Label()
        Me.edTransIPAddr = New shell32.IPAddressControl()
        Me.SuspendLayout()
        '
        'Device
        '
        Me.Device.Location = New System.Drawing.Point(190, 14)
        Me.Device.MaxLength = 7
        Me.Device.Name = "Device"
        Me.Device.Size = New System.Drawing.Size(136, 20)
        Me.Device.TabIndex = 7
        '
        'btn_Cancel
        '
        Me.btn_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.FlatAppearance.BorderSize = 0
        Me.btn_Cancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Cancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btn_Cancel.ForeColor = System.Drawing.Color.White
        Me.btn_Cancel.Location = New System.Drawing.Point(263, 90)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Cancel.Size = New System.Drawing.Size(63, 25)
        Me.btn_Cancel.TabIndex = 10
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = False
        '
        'btn_Ok
        '
        Me.btn_Ok.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Ok.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Ok.FlatAppearance.BorderSize = 0
        Me.btn_Ok.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Ok.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btn_Ok.ForeColor = System.Drawing.Color.White
        Me.btn_Ok.Location = New System.Drawing.Point(190, 90)
        Me.btn_Ok.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Ok.Name = "btn_Ok"
        Me.btn_Ok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Ok.Size = New System.Drawing.Size(63, 25)
        Me.btn_Ok.TabIndex = 9
        Me.btn_Ok.Text = "&Ok"
        Me.btn_Ok.UseVisualStyleBackColor = False
        '
        'lblTrans_IPAddress
        '
        Me.lblTrans_IPAddress.AutoSize = True
        Me.lblTrans_IPAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblTrans_IPAddress.Location = New System.Drawing.Point(34, 61)
        Me.lblTrans_IPAddress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTrans_IPAddress.Name = "lblTrans_IPAddress"
        Me.lblTrans_IPAddress.Size = New System.Drawing.Size(64, 13)
        Me.lblTrans_IPAddress.TabIndex = 5
        Me.lblTrans_IPAddress.Text = "IP Address :"
        '
        'lblAct_IPAddress
        '
        Me.lblAct_IPAddress.AutoSize = True
        Me.lblAct_IPAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAct_IPAddress.Location = New System.Drawing.Point(34, 22)
        Me.lblAct_IPAddress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAct_IPAddress.Name = "lblAct_IPAddress"
        Me.lblAct_IPAddress.Size = New System.Drawing.Size(78, 13)
        Me.lblAct_IPAddress.TabIndex = 6
        Me.lblAct_IPAddress.Text = "Device Name :"
        '
        'edTransIPAddr
        '
        Me.edTransIPAddr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.edTransIPAddr.Location = New System.Drawing.Point(190, 54)
        Me.edTransIPAddr.Name = "edTransIPAddr"
        Me.edTransIPAddr.Size = New System.Drawing.Size(136, 20)
        Me.edTransIPAddr.TabIndex = 8
        Me.edTransIPAddr.Text = "0.0.0.0"
        '
        'FrmDevIPMap
        '
        Me.AcceptButton = Me.btn_Ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(360, 128)
        Me.Controls.Add(Me.Device)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Ok)
        Me.Controls.Add(Me.lblTrans_IPAddress)
        Me.Controls.Add(Me.lblAct_IPAddress)
        Me.Controls.Add(Me.edTransIPAddr)
        Me.DoubleBuffered = True
        Me.Name = "FrmDevIPMap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Device IP Mapping"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Device As System.Windows.Forms.TextBox
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_Ok As System.Windows.Forms.Button
    Friend WithEvents lblTrans_IPAddress As System.Windows.Forms.Label
    Friend WithEvents lblAct_IPAddress As System.Windows.Forms.Label
    Friend WithEvents edTransIPAddr As IPAddressControl
End Class
