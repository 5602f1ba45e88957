<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmBrowseTemplates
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
	Public WithEvents cmdok As System.Windows.Forms.Button
	Public WithEvents cmdcancel As System.Windows.Forms.Button
	Public WithEvents lblName As System.Windows.Forms.Label
	Public WithEvents lblrevision As System.Windows.Forms.Label
	Public WithEvents lblacct As System.Windows.Forms.Label
	Public WithEvents vseForm As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBrowseTemplates))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.vseForm = New System.Windows.Forms.Panel
		Me.tgTemplates = New System.Windows.Forms.DataGridView
		Me.cmdok = New System.Windows.Forms.Button
		Me.cmdcancel = New System.Windows.Forms.Button
		Me.lblName = New System.Windows.Forms.Label
		Me.lblrevision = New System.Windows.Forms.Label
		Me.lblacct = New System.Windows.Forms.Label
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		Me.vseForm.SuspendLayout()
		CType(Me.tgTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'vseForm
		'
		Me.vseForm.BackColor = System.Drawing.Color.Transparent
		Me.vseForm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.vseForm.Controls.Add(Me.tgTemplates)
		Me.vseForm.Controls.Add(Me.cmdok)
		Me.vseForm.Controls.Add(Me.cmdcancel)
		Me.vseForm.Controls.Add(Me.lblName)
		Me.vseForm.Controls.Add(Me.lblrevision)
		Me.vseForm.Controls.Add(Me.lblacct)
		Me.vseForm.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.vseForm.ForeColor = System.Drawing.SystemColors.WindowText
		Me.vseForm.Location = New System.Drawing.Point(0, 0)
		Me.vseForm.Name = "vseForm"
		Me.vseForm.Size = New System.Drawing.Size(648, 341)
		Me.vseForm.TabIndex = 0
		'
		'tgTemplates
		'
		Me.tgTemplates.AllowUserToAddRows = False
		Me.tgTemplates.AllowUserToDeleteRows = False
		Me.tgTemplates.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		Me.tgTemplates.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
		Me.tgTemplates.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.tgTemplates.Location = New System.Drawing.Point(57, 85)
		Me.tgTemplates.MultiSelect = False
		Me.tgTemplates.Name = "tgTemplates"
		Me.tgTemplates.ReadOnly = True
		Me.tgTemplates.RowHeadersVisible = False
		Me.tgTemplates.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.tgTemplates.Size = New System.Drawing.Size(524, 201)
		Me.tgTemplates.TabIndex = 7
		'
		'cmdok
		'
		Me.cmdok.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.cmdok.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdok.FlatAppearance.BorderSize = 0
		Me.cmdok.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.cmdok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdok.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.cmdok.ForeColor = System.Drawing.Color.White
		Me.cmdok.Location = New System.Drawing.Point(404, 293)
		Me.cmdok.Name = "cmdok"
		Me.cmdok.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdok.Size = New System.Drawing.Size(85, 29)
		Me.cmdok.TabIndex = 3
		Me.cmdok.Text = "&OK"
		Me.cmdok.UseVisualStyleBackColor = False
		'
		'cmdcancel
		'
		Me.cmdcancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.cmdcancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdcancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdcancel.FlatAppearance.BorderSize = 0
		Me.cmdcancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.cmdcancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdcancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.cmdcancel.ForeColor = System.Drawing.Color.White
		Me.cmdcancel.Location = New System.Drawing.Point(496, 293)
		Me.cmdcancel.Name = "cmdcancel"
		Me.cmdcancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdcancel.Size = New System.Drawing.Size(85, 29)
		Me.cmdcancel.TabIndex = 2
		Me.cmdcancel.Text = "&Cancel"
		Me.cmdcancel.UseVisualStyleBackColor = False
		'
		'lblName
		'
		Me.lblName.BackColor = System.Drawing.Color.Transparent
		Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblName.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblName.Location = New System.Drawing.Point(9, 8)
		Me.lblName.Name = "lblName"
		Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblName.Size = New System.Drawing.Size(399, 25)
		Me.lblName.TabIndex = 6
		Me.lblName.Text = "Name: Jane Sample"
		'
		'lblrevision
		'
		Me.lblrevision.BackColor = System.Drawing.Color.Transparent
		Me.lblrevision.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblrevision.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblrevision.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblrevision.Location = New System.Drawing.Point(10, 60)
		Me.lblrevision.Name = "lblrevision"
		Me.lblrevision.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblrevision.Size = New System.Drawing.Size(346, 22)
		Me.lblrevision.TabIndex = 5
		Me.lblrevision.Text = "Revision: Vista50-1"
		'
		'lblacct
		'
		Me.lblacct.BackColor = System.Drawing.Color.Transparent
		Me.lblacct.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblacct.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblacct.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblacct.Location = New System.Drawing.Point(9, 35)
		Me.lblacct.Name = "lblacct"
		Me.lblacct.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblacct.Size = New System.Drawing.Size(352, 22)
		Me.lblacct.TabIndex = 4
		Me.lblacct.Text = "Rcvr - Acct #: 01 - 1111"
		'
		'frmBrowseTemplates
		'
		Me.AcceptButton = Me.cmdok
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.CancelButton = Me.cmdcancel
		Me.ClientSize = New System.Drawing.Size(647, 338)
		Me.Controls.Add(Me.vseForm)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(118, 133)
		Me.Name = "frmBrowseTemplates"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Tag = "#c0#"
		Me.Text = "Update Panel Data from Template"
		Me.vseForm.ResumeLayout(False)
		CType(Me.tgTemplates, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents tgTemplates As System.Windows.Forms.DataGridView
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region 
End Class
