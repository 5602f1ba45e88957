<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectUnattended
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub  New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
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
	Public WithEvents _cmdOKCancel_0 As System.Windows.Forms.Button
	Public WithEvents _cmdOKCancel_1 As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectUnattended))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me._cmdOKCancel_0 = New System.Windows.Forms.Button
		Me._cmdOKCancel_1 = New System.Windows.Forms.Button
		Me._optServerType_0 = New System.Windows.Forms.RadioButton
		Me._optServerType_1 = New System.Windows.Forms.RadioButton
		Me._optServerType_2 = New System.Windows.Forms.RadioButton
		Me.SuspendLayout()
		'
		'_cmdOKCancel_0
		'
		Me._cmdOKCancel_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me._cmdOKCancel_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdOKCancel_0.FlatAppearance.BorderSize = 0
		Me._cmdOKCancel_0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me._cmdOKCancel_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me._cmdOKCancel_0.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)

		Me._cmdOKCancel_0.ForeColor = System.Drawing.Color.White
		Me._cmdOKCancel_0.Location = New System.Drawing.Point(48, 77)
		Me._cmdOKCancel_0.Name = "_cmdOKCancel_0"
		Me._cmdOKCancel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdOKCancel_0.Size = New System.Drawing.Size(93, 27)
		Me._cmdOKCancel_0.TabIndex = 4
		Me._cmdOKCancel_0.Tag = "#c193#"
		Me._cmdOKCancel_0.Text = "&Ok"
		Me._cmdOKCancel_0.UseVisualStyleBackColor = False
		'
		'_cmdOKCancel_1
		'
		Me._cmdOKCancel_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me._cmdOKCancel_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdOKCancel_1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me._cmdOKCancel_1.FlatAppearance.BorderSize = 0
		Me._cmdOKCancel_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me._cmdOKCancel_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me._cmdOKCancel_1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)

		Me._cmdOKCancel_1.ForeColor = System.Drawing.Color.White
		Me._cmdOKCancel_1.Location = New System.Drawing.Point(208, 77)
		Me._cmdOKCancel_1.Name = "_cmdOKCancel_1"
		Me._cmdOKCancel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdOKCancel_1.Size = New System.Drawing.Size(93, 27)
		Me._cmdOKCancel_1.TabIndex = 5
		Me._cmdOKCancel_1.Tag = "#c194#"
		Me._cmdOKCancel_1.Text = "&Cancel"
		Me._cmdOKCancel_1.UseVisualStyleBackColor = False
		'
		'_optServerType_0
		'
		Me._optServerType_0.AutoSize = True
		Me._optServerType_0.BackColor = System.Drawing.Color.Transparent
		Me._optServerType_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)

		Me._optServerType_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._optServerType_0.Location = New System.Drawing.Point(22, 27)
		Me._optServerType_0.Name = "_optServerType_0"
		Me._optServerType_0.Size = New System.Drawing.Size(70, 19)
		Me._optServerType_0.TabIndex = 1
		Me._optServerType_0.TabStop = True
		Me._optServerType_0.Text = "Norvibex"
		Me._optServerType_0.UseVisualStyleBackColor = False
		'
		'_optServerType_1
		'
		Me._optServerType_1.AutoSize = True
		Me._optServerType_1.BackColor = System.Drawing.Color.Transparent
		Me._optServerType_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)

		Me._optServerType_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._optServerType_1.Location = New System.Drawing.Point(143, 27)
		Me._optServerType_1.Name = "_optServerType_1"
		Me._optServerType_1.Size = New System.Drawing.Size(44, 19)
		Me._optServerType_1.TabIndex = 2
		Me._optServerType_1.TabStop = True
		Me._optServerType_1.Text = "FBII"
		Me._optServerType_1.UseVisualStyleBackColor = False
		'
		'_optServerType_2
		'
		Me._optServerType_2.AutoSize = True
		Me._optServerType_2.BackColor = System.Drawing.Color.Transparent
		Me._optServerType_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)

		Me._optServerType_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._optServerType_2.Location = New System.Drawing.Point(243, 27)
		Me._optServerType_2.Name = "_optServerType_2"
		Me._optServerType_2.Size = New System.Drawing.Size(82, 19)
		Me._optServerType_2.TabIndex = 3
		Me._optServerType_2.TabStop = True
		Me._optServerType_2.Text = "ADT Focus"
		Me._optServerType_2.UseVisualStyleBackColor = False
		'
		'frmSelectUnattended
		'
		Me.AcceptButton = Me._cmdOKCancel_0
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.CancelButton = Me._cmdOKCancel_1
		Me.ClientSize = New System.Drawing.Size(366, 127)
		Me.ControlBox = False
		Me.Controls.Add(Me._optServerType_2)
		Me.Controls.Add(Me._optServerType_1)
		Me.Controls.Add(Me._optServerType_0)
		Me.Controls.Add(Me._cmdOKCancel_0)
		Me.Controls.Add(Me._cmdOKCancel_1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)

		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(183, 218)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSelectUnattended"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Tag = "#c189#"
		Me.Text = "Select Unattended Server"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents _optServerType_0 As System.Windows.Forms.RadioButton
	Friend WithEvents _optServerType_1 As System.Windows.Forms.RadioButton
	Friend WithEvents _optServerType_2 As System.Windows.Forms.RadioButton
#End Region 
End Class
