<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmIPAddressMap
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmIPAddressMap))
        Me.lblAct_IPAddress = New System.Windows.Forms.Label()
        Me.lblTrans_IPAddress = New System.Windows.Forms.Label()
        Me.btn_Ok = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.edTransIPAddr = New shell32.IPAddressControl()
        Me.Iccd_Identifier = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblAct_IPAddress
        '
        Me.lblAct_IPAddress.AutoSize = True
        Me.lblAct_IPAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAct_IPAddress.Location = New System.Drawing.Point(29, 25)
        Me.lblAct_IPAddress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAct_IPAddress.Name = "lblAct_IPAddress"
        Me.lblAct_IPAddress.Size = New System.Drawing.Size(105, 13)
        Me.lblAct_IPAddress.TabIndex = 0
        Me.lblAct_IPAddress.Text = "Sim ICCID (7 Digits) :"
        '
        'lblTrans_IPAddress
        '
        Me.lblTrans_IPAddress.AutoSize = True
        Me.lblTrans_IPAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblTrans_IPAddress.Location = New System.Drawing.Point(29, 64)
        Me.lblTrans_IPAddress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTrans_IPAddress.Name = "lblTrans_IPAddress"
        Me.lblTrans_IPAddress.Size = New System.Drawing.Size(99, 13)
        Me.lblTrans_IPAddress.TabIndex = 0
        Me.lblTrans_IPAddress.Text = "Router IP Address :"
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
        Me.btn_Ok.Location = New System.Drawing.Point(185, 93)
        Me.btn_Ok.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Ok.Name = "btn_Ok"
        Me.btn_Ok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Ok.Size = New System.Drawing.Size(63, 25)
        Me.btn_Ok.TabIndex = 3
        Me.btn_Ok.Text = "&Ok"
        Me.btn_Ok.UseVisualStyleBackColor = False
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
        Me.btn_Cancel.Location = New System.Drawing.Point(258, 93)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Cancel.Size = New System.Drawing.Size(63, 25)
        Me.btn_Cancel.TabIndex = 4
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = False
        '
        'edTransIPAddr
        '
        Me.edTransIPAddr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.edTransIPAddr.Location = New System.Drawing.Point(185, 57)
        Me.edTransIPAddr.Name = "edTransIPAddr"
        Me.edTransIPAddr.Size = New System.Drawing.Size(136, 20)
        Me.edTransIPAddr.TabIndex = 2
        Me.edTransIPAddr.Text = "0.0.0.0"
        '
        'Iccd_Identifier
        '
        Me.Iccd_Identifier.Location = New System.Drawing.Point(185, 17)
        Me.Iccd_Identifier.MaxLength = 7
        Me.Iccd_Identifier.Name = "Iccd_Identifier"
        Me.Iccd_Identifier.Size = New System.Drawing.Size(136, 20)
        Me.Iccd_Identifier.TabIndex = 1
        '
        'FrmIPAddressMap
        '
        Me.AcceptButton = Me.btn_Ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(370, 138)
        Me.Controls.Add(Me.Iccd_Identifier)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Ok)
        Me.Controls.Add(Me.lblTrans_IPAddress)
        Me.Controls.Add(Me.lblAct_IPAddress)
        Me.Controls.Add(Me.edTransIPAddr)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmIPAddressMap"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IP Address Mapping"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents edTransIPAddr As IPAddressControl
    Friend WithEvents lblAct_IPAddress As Label
    Friend WithEvents lblTrans_IPAddress As Label
    Friend WithEvents btn_Ok As Button
    Friend WithEvents btn_Cancel As Button
    Friend WithEvents Iccd_Identifier As TextBox
End Class
