<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlRenameReceiverGrp
#Region "Windows Form Designer generated code "
	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents _txtReceiver_0 As System.Windows.Forms.TextBox
	Friend WithEvents _txtReceiver_1 As System.Windows.Forms.TextBox
	Friend WithEvents cmdRenameReceiver As System.Windows.Forms.Button
	Friend WithEvents cmdCheckConflicts As System.Windows.Forms.Button
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents txt_Old_Rcvr As System.Windows.Forms.Label
	Friend WithEvents txt_New_Rcvr As System.Windows.Forms.Label
	Friend WithEvents vsElastic1 As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlRenameReceiverGrp))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.vsElastic1 = New System.Windows.Forms.Panel()
        Me.chkConflict = New System.Windows.Forms.CheckBox()
        Me._txtReceiver_0 = New System.Windows.Forms.TextBox()
        Me._txtReceiver_1 = New System.Windows.Forms.TextBox()
        Me.cmdRenameReceiver = New System.Windows.Forms.Button()
        Me.cmdCheckConflicts = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.txt_Old_Rcvr = New System.Windows.Forms.Label()
        Me.txt_New_Rcvr = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.vsElastic1.SuspendLayout()
        Me.SuspendLayout()
        '
        'vsElastic1
        '
        Me.vsElastic1.BackColor = System.Drawing.Color.Transparent
        Me.vsElastic1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vsElastic1.Controls.Add(Me.chkConflict)
        Me.vsElastic1.Controls.Add(Me._txtReceiver_0)
        Me.vsElastic1.Controls.Add(Me._txtReceiver_1)
        Me.vsElastic1.Controls.Add(Me.cmdRenameReceiver)
        Me.vsElastic1.Controls.Add(Me.cmdCheckConflicts)
        Me.vsElastic1.Controls.Add(Me.cmdClose)
        Me.vsElastic1.Controls.Add(Me.txt_Old_Rcvr)
        Me.vsElastic1.Controls.Add(Me.txt_New_Rcvr)
        Me.vsElastic1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vsElastic1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vsElastic1.Location = New System.Drawing.Point(32, 19)
        Me.vsElastic1.Name = "vsElastic1"
        Me.vsElastic1.Size = New System.Drawing.Size(305, 198)
        Me.vsElastic1.TabIndex = 0
        '
        'chkConflict
        '
        Me.chkConflict.AutoSize = True
        Me.chkConflict.BackColor = System.Drawing.Color.Transparent
        Me.chkConflict.Enabled = False
        Me.chkConflict.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkConflict.Location = New System.Drawing.Point(32, 84)
        Me.chkConflict.Name = "chkConflict"
        Me.chkConflict.Size = New System.Drawing.Size(197, 19)
        Me.chkConflict.TabIndex = 3
        Me.chkConflict.Text = "Rename accounts not in conflict"
        Me.chkConflict.UseVisualStyleBackColor = False
        '
        '_txtReceiver_0
        '
        Me._txtReceiver_0.AcceptsReturn = True
        Me._txtReceiver_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtReceiver_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._txtReceiver_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReceiver_0.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReceiver_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReceiver_0.Location = New System.Drawing.Point(189, 17)
        Me._txtReceiver_0.MaxLength = 6
        Me._txtReceiver_0.Name = "_txtReceiver_0"
        Me._txtReceiver_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReceiver_0.Size = New System.Drawing.Size(81, 22)
        Me._txtReceiver_0.TabIndex = 1
        '
        '_txtReceiver_1
        '
        Me._txtReceiver_1.AcceptsReturn = True
        Me._txtReceiver_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtReceiver_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._txtReceiver_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReceiver_1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReceiver_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReceiver_1.Location = New System.Drawing.Point(189, 50)
        Me._txtReceiver_1.MaxLength = 6
        Me._txtReceiver_1.Name = "_txtReceiver_1"
        Me._txtReceiver_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReceiver_1.Size = New System.Drawing.Size(81, 22)
        Me._txtReceiver_1.TabIndex = 2
        '
        'cmdRenameReceiver
        '
        Me.cmdRenameReceiver.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdRenameReceiver.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRenameReceiver.FlatAppearance.BorderSize = 0
        Me.cmdRenameReceiver.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdRenameReceiver.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRenameReceiver.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdRenameReceiver.ForeColor = System.Drawing.Color.White
        Me.cmdRenameReceiver.Location = New System.Drawing.Point(161, 150)
        Me.cmdRenameReceiver.Name = "cmdRenameReceiver"
        Me.cmdRenameReceiver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRenameReceiver.Size = New System.Drawing.Size(113, 32)
        Me.cmdRenameReceiver.TabIndex = 6
        Me.cmdRenameReceiver.Text = "&Rename Receiver"
        Me.cmdRenameReceiver.UseVisualStyleBackColor = False
        '
        'cmdCheckConflicts
        '
        Me.cmdCheckConflicts.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdCheckConflicts.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCheckConflicts.FlatAppearance.BorderSize = 0
        Me.cmdCheckConflicts.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdCheckConflicts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCheckConflicts.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdCheckConflicts.ForeColor = System.Drawing.Color.White
        Me.cmdCheckConflicts.Location = New System.Drawing.Point(161, 110)
        Me.cmdCheckConflicts.Name = "cmdCheckConflicts"
        Me.cmdCheckConflicts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCheckConflicts.Size = New System.Drawing.Size(113, 32)
        Me.cmdCheckConflicts.TabIndex = 4
        Me.cmdCheckConflicts.Text = "&Check Conflicts"
        Me.cmdCheckConflicts.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.Location = New System.Drawing.Point(29, 149)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(85, 32)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "&Exit"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'txt_Old_Rcvr
        '
        Me.txt_Old_Rcvr.BackColor = System.Drawing.Color.Transparent
        Me.txt_Old_Rcvr.Cursor = System.Windows.Forms.Cursors.Default
        Me.txt_Old_Rcvr.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txt_Old_Rcvr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_Old_Rcvr.Location = New System.Drawing.Point(29, 17)
        Me.txt_Old_Rcvr.Name = "txt_Old_Rcvr"
        Me.txt_Old_Rcvr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_Old_Rcvr.Size = New System.Drawing.Size(157, 17)
        Me.txt_Old_Rcvr.TabIndex = 0
        Me.txt_Old_Rcvr.Text = "Old Receiver"
        '
        'txt_New_Rcvr
        '
        Me.txt_New_Rcvr.BackColor = System.Drawing.Color.Transparent
        Me.txt_New_Rcvr.Cursor = System.Windows.Forms.Cursors.Default
        Me.txt_New_Rcvr.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txt_New_Rcvr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_New_Rcvr.Location = New System.Drawing.Point(29, 52)
        Me.txt_New_Rcvr.Name = "txt_New_Rcvr"
        Me.txt_New_Rcvr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_New_Rcvr.Size = New System.Drawing.Size(149, 17)
        Me.txt_New_Rcvr.TabIndex = 0
        Me.txt_New_Rcvr.Text = "New Receiver"
        '
        'HelpProvider1
        '
        '
        'ctlRenameReceiverGrp
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.vsElastic1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Name = "ctlRenameReceiverGrp"
        Me.Size = New System.Drawing.Size(375, 230)
        Me.vsElastic1.ResumeLayout(False)
        Me.vsElastic1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkConflict As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region
End Class
