<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmTestDelimited
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
	Public WithEvents chkIgnoreFirst As System.Windows.Forms.CheckBox
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents txtNRec As System.Windows.Forms.TextBox
	Public WithEvents chkAll As System.Windows.Forms.CheckBox
	Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTestDelimited))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.chkIgnoreFirst = New System.Windows.Forms.CheckBox
		Me.cmdTest = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.txtNRec = New System.Windows.Forms.TextBox
		Me.chkAll = New System.Windows.Forms.CheckBox
		Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog
		Me.Label1 = New System.Windows.Forms.Label
		Me.DataGridView1 = New System.Windows.Forms.DataGridView
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'chkIgnoreFirst
		'
		Me.chkIgnoreFirst.BackColor = System.Drawing.Color.Transparent
		Me.chkIgnoreFirst.Checked = True
		Me.chkIgnoreFirst.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkIgnoreFirst.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkIgnoreFirst.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkIgnoreFirst.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkIgnoreFirst.Location = New System.Drawing.Point(159, 31)
		Me.chkIgnoreFirst.Name = "chkIgnoreFirst"
		Me.chkIgnoreFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkIgnoreFirst.Size = New System.Drawing.Size(121, 28)
		Me.chkIgnoreFirst.TabIndex = 3
		Me.chkIgnoreFirst.Tag = "#c65#"
		Me.chkIgnoreFirst.Text = "Ignore First Line"
		Me.chkIgnoreFirst.UseVisualStyleBackColor = False
		Me.chkIgnoreFirst.Visible = False
		'
		'cmdTest
		'
		Me.cmdTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest.FlatAppearance.BorderSize = 0
		Me.cmdTest.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.cmdTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdTest.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.cmdTest.ForeColor = System.Drawing.Color.White
		Me.cmdTest.Location = New System.Drawing.Point(311, 8)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(73, 25)
		Me.cmdTest.TabIndex = 4
		Me.cmdTest.Tag = "#c66#"
		Me.cmdTest.Text = "&Preview"
		Me.cmdTest.UseVisualStyleBackColor = False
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
		Me.cmdClose.Location = New System.Drawing.Point(408, 8)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(73, 25)
		Me.cmdClose.TabIndex = 5
		Me.cmdClose.Tag = "#c67#"
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'txtNRec
		'
		Me.txtNRec.AcceptsReturn = True
		Me.txtNRec.BackColor = System.Drawing.SystemColors.Window
		Me.txtNRec.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNRec.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.txtNRec.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNRec.Location = New System.Drawing.Point(91, 8)
		Me.txtNRec.MaxLength = 0
		Me.txtNRec.Name = "txtNRec"
		Me.txtNRec.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNRec.Size = New System.Drawing.Size(33, 23)
		Me.txtNRec.TabIndex = 1
		'
		'chkAll
		'
		Me.chkAll.BackColor = System.Drawing.Color.Transparent
		Me.chkAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAll.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkAll.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkAll.Location = New System.Drawing.Point(159, 11)
		Me.chkAll.Name = "chkAll"
		Me.chkAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAll.Size = New System.Drawing.Size(89, 17)
		Me.chkAll.TabIndex = 2
		Me.chkAll.Tag = "#c68#"
		Me.chkAll.Text = "All Records"
		Me.chkAll.UseVisualStyleBackColor = False
		'
		'CMDialog1Open
		'
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Location = New System.Drawing.Point(16, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(82, 17)
		Me.Label1.TabIndex = 0
		Me.Label1.Tag = "#c69#"
		Me.Label1.Text = "# of Records"
		'
		'DataGridView1
		'
		Me.DataGridView1.AllowUserToAddRows = False
		Me.DataGridView1.AllowUserToDeleteRows = False
		Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
		Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DataGridView1.Location = New System.Drawing.Point(12, 65)
		Me.DataGridView1.Name = "DataGridView1"
		Me.DataGridView1.ReadOnly = True
		Me.DataGridView1.RowHeadersVisible = False
		Me.DataGridView1.Size = New System.Drawing.Size(469, 225)
		Me.DataGridView1.TabIndex = 6
		'
		'FrmTestDelimited
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.ClientSize = New System.Drawing.Size(499, 346)
		Me.Controls.Add(Me.DataGridView1)
		Me.Controls.Add(Me.chkIgnoreFirst)
		Me.Controls.Add(Me.cmdTest)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.txtNRec)
		Me.Controls.Add(Me.chkAll)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(113, 125)
		Me.Name = "FrmTestDelimited"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Tag = "#c64#"
		Me.Text = "Test"
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region 
End Class
