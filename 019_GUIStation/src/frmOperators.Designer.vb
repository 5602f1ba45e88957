Partial Class frmOperators
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOperators))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog
		Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog
		Me.vseForm = New System.Windows.Forms.Panel
		Me.VSeCurrent = New System.Windows.Forms.Panel
		Me.lbUserType = New System.Windows.Forms.Label
		Me.TxtBxUserType = New System.Windows.Forms.TextBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.CmdImport = New System.Windows.Forms.Button
		Me.CmdExport = New System.Windows.Forms.Button
		Me.TxtName = New System.Windows.Forms.TextBox
		Me.lstOperators = New System.Windows.Forms.ListBox
		Me.PanelControls = New System.Windows.Forms.Panel
		Me.btnupdate = New System.Windows.Forms.Button
		Me.btnclose = New System.Windows.Forms.Button
		Me.btnAdd = New System.Windows.Forms.Button
		Me.btnpassword = New System.Windows.Forms.Button
		Me.LblSaveChanges = New System.Windows.Forms.Label
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btndelete = New System.Windows.Forms.Button
		Me.VSEPanelApplication = New System.Windows.Forms.Panel
		Me._chkOtherAccess_14 = New System.Windows.Forms.CheckBox
		Me.Label10 = New System.Windows.Forms.Label
		Me.VSEOther = New System.Windows.Forms.Panel
		Me._chkOtherAccess_12 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_13 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_11 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_10 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_9 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_8 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_7 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_6 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_5 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_4 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_3 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_2 = New System.Windows.Forms.CheckBox
		Me._chkOtherAccess_0 = New System.Windows.Forms.CheckBox
		Me.Label9 = New System.Windows.Forms.Label
		Me._chkOtherAccess_1 = New System.Windows.Forms.CheckBox
		Me.VSESubscriber = New System.Windows.Forms.Panel
		Me._chkSubAccess_4 = New System.Windows.Forms.CheckBox
		Me._chkSubAccess_5 = New System.Windows.Forms.CheckBox
		Me._chkSubAccess_3 = New System.Windows.Forms.CheckBox
		Me._chkSubAccess_2 = New System.Windows.Forms.CheckBox
		Me._chkSubAccess_1 = New System.Windows.Forms.CheckBox
		Me._chkSubAccess_0 = New System.Windows.Forms.CheckBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.VSEUser = New System.Windows.Forms.Panel
		Me.chkuser_code_modify = New System.Windows.Forms.CheckBox
		Me.chkuser_code_add = New System.Windows.Forms.CheckBox
		Me.chkuser_code_view = New System.Windows.Forms.CheckBox
		Me.chkuser_enabled = New System.Windows.Forms.CheckBox
		Me.VSESecure = New System.Windows.Forms.Panel
		Me.Label3 = New System.Windows.Forms.Label
		Me.cmbgroups = New System.Windows.Forms.ComboBox
		Me.vseAdd = New System.Windows.Forms.Panel
		Me.lbUsrType = New System.Windows.Forms.Label
		Me.CmbBxUserType = New System.Windows.Forms.ComboBox
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.txtnewuserpassword = New System.Windows.Forms.TextBox
		Me.txtnewuser = New System.Windows.Forms.TextBox
		Me.txtnewuserpassword2 = New System.Windows.Forms.TextBox
		Me.timerLstOperators = New System.Windows.Forms.Timer(Me.components)
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		Me.chkuser_code_add_modify_without_view = New System.Windows.Forms.CheckBox
		Me.vseForm.SuspendLayout()
		Me.VSeCurrent.SuspendLayout()
		Me.PanelControls.SuspendLayout()
		Me.VSEPanelApplication.SuspendLayout()
		Me.VSEOther.SuspendLayout()
		Me.VSESubscriber.SuspendLayout()
		Me.VSEUser.SuspendLayout()
		Me.VSESecure.SuspendLayout()
		Me.vseAdd.SuspendLayout()
		Me.SuspendLayout()
		'
		'vseForm
		'
		Me.vseForm.BackColor = System.Drawing.Color.Transparent
		Me.vseForm.Controls.Add(Me.VSeCurrent)
		Me.vseForm.Controls.Add(Me.PanelControls)
		Me.vseForm.Controls.Add(Me.VSEPanelApplication)
		Me.vseForm.Controls.Add(Me.VSEOther)
		Me.vseForm.Controls.Add(Me.VSESubscriber)
		Me.vseForm.Controls.Add(Me.VSEUser)
		Me.vseForm.Controls.Add(Me.VSESecure)
		Me.vseForm.Controls.Add(Me.vseAdd)
		Me.vseForm.Dock = System.Windows.Forms.DockStyle.Fill
		Me.vseForm.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.vseForm.ForeColor = System.Drawing.SystemColors.WindowText
		Me.vseForm.Location = New System.Drawing.Point(0, 0)
		Me.vseForm.Name = "vseForm"
		Me.vseForm.Size = New System.Drawing.Size(685, 632)
		Me.vseForm.TabIndex = 0
		'
		'VSeCurrent
		'
		Me.VSeCurrent.BackColor = System.Drawing.Color.Transparent
		Me.VSeCurrent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.VSeCurrent.Controls.Add(Me.lbUserType)
		Me.VSeCurrent.Controls.Add(Me.TxtBxUserType)
		Me.VSeCurrent.Controls.Add(Me.Label8)
		Me.VSeCurrent.Controls.Add(Me.Label7)
		Me.VSeCurrent.Controls.Add(Me.CmdImport)
		Me.VSeCurrent.Controls.Add(Me.CmdExport)
		Me.VSeCurrent.Controls.Add(Me.TxtName)
		Me.VSeCurrent.Controls.Add(Me.lstOperators)
		Me.VSeCurrent.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.VSeCurrent.ForeColor = System.Drawing.SystemColors.WindowText
		Me.VSeCurrent.Location = New System.Drawing.Point(10, 7)
		Me.VSeCurrent.Name = "VSeCurrent"
		Me.VSeCurrent.Size = New System.Drawing.Size(308, 231)
		Me.VSeCurrent.TabIndex = 1
		'
		'lbUserType
		'
		Me.lbUserType.AutoSize = True
		Me.lbUserType.BackColor = System.Drawing.Color.Transparent
		Me.lbUserType.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lbUserType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lbUserType.Location = New System.Drawing.Point(5, 153)
		Me.lbUserType.Name = "lbUserType"
		Me.lbUserType.Size = New System.Drawing.Size(59, 15)
		Me.lbUserType.TabIndex = 0
		Me.lbUserType.Text = "User Type"
		Me.lbUserType.Visible = False
		'
		'TxtBxUserType
		'
		Me.TxtBxUserType.Location = New System.Drawing.Point(82, 148)
		Me.TxtBxUserType.Name = "TxtBxUserType"
		Me.TxtBxUserType.ReadOnly = True
		Me.TxtBxUserType.Size = New System.Drawing.Size(200, 23)
		Me.TxtBxUserType.TabIndex = 3
		Me.TxtBxUserType.Visible = False
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label8.Location = New System.Drawing.Point(5, 126)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(39, 15)
		Me.Label8.TabIndex = 0
		Me.Label8.Text = "Name"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label7.Location = New System.Drawing.Point(5, 6)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(102, 15)
		Me.Label7.TabIndex = 0
		Me.Label7.Text = "Current Operators"
		'
		'CmdImport
		'
		Me.CmdImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.CmdImport.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdImport.FlatAppearance.BorderSize = 0
		Me.CmdImport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.CmdImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.CmdImport.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.CmdImport.ForeColor = System.Drawing.Color.White
		Me.CmdImport.Location = New System.Drawing.Point(199, 187)
		Me.CmdImport.Name = "CmdImport"
		Me.CmdImport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdImport.Size = New System.Drawing.Size(83, 29)
		Me.CmdImport.TabIndex = 5
		Me.CmdImport.Tag = "#c6#"
		Me.CmdImport.Text = "&Import"
		Me.CmdImport.UseVisualStyleBackColor = False
		'
		'CmdExport
		'
		Me.CmdExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.CmdExport.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdExport.FlatAppearance.BorderSize = 0
		Me.CmdExport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.CmdExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.CmdExport.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.CmdExport.ForeColor = System.Drawing.Color.White
		Me.CmdExport.Location = New System.Drawing.Point(82, 187)
		Me.CmdExport.Name = "CmdExport"
		Me.CmdExport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdExport.Size = New System.Drawing.Size(83, 29)
		Me.CmdExport.TabIndex = 4
		Me.CmdExport.Text = "E&xport"
		Me.CmdExport.UseVisualStyleBackColor = False
		'
		'TxtName
		'
		Me.TxtName.AcceptsReturn = True
		Me.TxtName.BackColor = System.Drawing.SystemColors.Window
		Me.TxtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtName.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtName.Location = New System.Drawing.Point(82, 119)
		Me.TxtName.MaxLength = 25
		Me.TxtName.Name = "TxtName"
		Me.TxtName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtName.Size = New System.Drawing.Size(200, 22)
		Me.TxtName.TabIndex = 2
		Me.TxtName.Tag = "Name"
		'
		'lstOperators
		'
		Me.lstOperators.BackColor = System.Drawing.Color.White
		Me.lstOperators.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lstOperators.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstOperators.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstOperators.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstOperators.ItemHeight = 14
		Me.lstOperators.Location = New System.Drawing.Point(82, 27)
		Me.lstOperators.Name = "lstOperators"
		Me.lstOperators.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstOperators.Size = New System.Drawing.Size(200, 86)
		Me.lstOperators.Sorted = True
		Me.lstOperators.TabIndex = 1
		'
		'PanelControls
		'
		Me.PanelControls.Controls.Add(Me.btnupdate)
		Me.PanelControls.Controls.Add(Me.btnclose)
		Me.PanelControls.Controls.Add(Me.btnAdd)
		Me.PanelControls.Controls.Add(Me.btnpassword)
		Me.PanelControls.Controls.Add(Me.LblSaveChanges)
		Me.PanelControls.Controls.Add(Me.btnCancel)
		Me.PanelControls.Controls.Add(Me.btndelete)
		Me.PanelControls.Location = New System.Drawing.Point(12, 553)
		Me.PanelControls.Name = "PanelControls"
		Me.PanelControls.Size = New System.Drawing.Size(661, 70)
		Me.PanelControls.TabIndex = 7
		'
		'btnupdate
		'
		Me.btnupdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnupdate.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnupdate.FlatAppearance.BorderSize = 0
		Me.btnupdate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnupdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnupdate.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnupdate.ForeColor = System.Drawing.Color.White
		Me.btnupdate.Location = New System.Drawing.Point(189, 29)
		Me.btnupdate.Name = "btnupdate"
		Me.btnupdate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnupdate.Size = New System.Drawing.Size(115, 32)
		Me.btnupdate.TabIndex = 35
		Me.btnupdate.Text = "&Update"
		Me.btnupdate.UseVisualStyleBackColor = False
		'
		'btnclose
		'
		Me.btnclose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnclose.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnclose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnclose.FlatAppearance.BorderSize = 0
		Me.btnclose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnclose.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnclose.ForeColor = System.Drawing.Color.White
		Me.btnclose.Location = New System.Drawing.Point(549, 29)
		Me.btnclose.Name = "btnclose"
		Me.btnclose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnclose.Size = New System.Drawing.Size(105, 32)
		Me.btnclose.TabIndex = 38
		Me.btnclose.Text = "&Close"
		Me.btnclose.UseVisualStyleBackColor = False
		'
		'btnAdd
		'
		Me.btnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnAdd.FlatAppearance.BorderSize = 0
		Me.btnAdd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnAdd.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnAdd.ForeColor = System.Drawing.Color.White
		Me.btnAdd.Location = New System.Drawing.Point(309, 29)
		Me.btnAdd.Name = "btnAdd"
		Me.btnAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnAdd.Size = New System.Drawing.Size(115, 32)
		Me.btnAdd.TabIndex = 36
		Me.btnAdd.Text = "&Add"
		Me.btnAdd.UseVisualStyleBackColor = False
		'
		'btnpassword
		'
		Me.btnpassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnpassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnpassword.FlatAppearance.BorderSize = 0
		Me.btnpassword.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnpassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnpassword.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnpassword.ForeColor = System.Drawing.Color.White
		Me.btnpassword.Location = New System.Drawing.Point(3, 29)
		Me.btnpassword.Name = "btnpassword"
		Me.btnpassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnpassword.Size = New System.Drawing.Size(181, 32)
		Me.btnpassword.TabIndex = 34
		Me.btnpassword.Tag = "#c4#"
		Me.btnpassword.Text = "Change &Password / User Type"
		Me.btnpassword.UseVisualStyleBackColor = False
		'
		'LblSaveChanges
		'
		Me.LblSaveChanges.BackColor = System.Drawing.Color.Transparent
		Me.LblSaveChanges.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblSaveChanges.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.LblSaveChanges.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.LblSaveChanges.Location = New System.Drawing.Point(132, 7)
		Me.LblSaveChanges.Name = "LblSaveChanges"
		Me.LblSaveChanges.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblSaveChanges.Size = New System.Drawing.Size(115, 18)
		Me.LblSaveChanges.TabIndex = 0
		Me.LblSaveChanges.Text = "Save Changes"
		Me.LblSaveChanges.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.LblSaveChanges.Visible = False
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.FlatAppearance.BorderSize = 0
		Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnCancel.ForeColor = System.Drawing.Color.White
		Me.btnCancel.Location = New System.Drawing.Point(550, 29)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(105, 32)
		Me.btnCancel.TabIndex = 41
		Me.btnCancel.Text = "&Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'btndelete
		'
		Me.btndelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btndelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.btndelete.FlatAppearance.BorderSize = 0
		Me.btndelete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btndelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btndelete.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btndelete.ForeColor = System.Drawing.Color.White
		Me.btndelete.Location = New System.Drawing.Point(429, 29)
		Me.btndelete.Name = "btndelete"
		Me.btndelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btndelete.Size = New System.Drawing.Size(115, 32)
		Me.btndelete.TabIndex = 37
		Me.btndelete.Text = "&Delete"
		Me.btndelete.UseVisualStyleBackColor = False
		'
		'VSEPanelApplication
		'
		Me.VSEPanelApplication.BackColor = System.Drawing.Color.Transparent
		Me.VSEPanelApplication.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.VSEPanelApplication.Controls.Add(Me._chkOtherAccess_14)
		Me.VSEPanelApplication.Controls.Add(Me.Label10)
		Me.VSEPanelApplication.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.VSEPanelApplication.ForeColor = System.Drawing.SystemColors.WindowText
		Me.VSEPanelApplication.Location = New System.Drawing.Point(333, 489)
		Me.VSEPanelApplication.Name = "VSEPanelApplication"
		Me.VSEPanelApplication.Size = New System.Drawing.Size(340, 59)
		Me.VSEPanelApplication.TabIndex = 6
		'
		'_chkOtherAccess_14
		'
		Me._chkOtherAccess_14.AutoSize = True
		Me._chkOtherAccess_14.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_14.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_14.Location = New System.Drawing.Point(23, 23)
		Me._chkOtherAccess_14.Name = "_chkOtherAccess_14"
		Me._chkOtherAccess_14.Size = New System.Drawing.Size(220, 19)
		Me._chkOtherAccess_14.TabIndex = 33
		Me._chkOtherAccess_14.Text = "Enable Read only mode for Focus PA"
		Me._chkOtherAccess_14.UseVisualStyleBackColor = False
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.Color.Transparent
		Me.Label10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label10.Location = New System.Drawing.Point(3, 5)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(100, 15)
		Me.Label10.TabIndex = 0
		Me.Label10.Text = "Panel Application"
		'
		'VSEOther
		'
		Me.VSEOther.BackColor = System.Drawing.Color.Transparent
		Me.VSEOther.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_12)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_13)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_11)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_10)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_9)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_8)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_7)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_6)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_5)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_4)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_3)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_2)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_0)
		Me.VSEOther.Controls.Add(Me.Label9)
		Me.VSEOther.Controls.Add(Me._chkOtherAccess_1)
		Me.VSEOther.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.VSEOther.ForeColor = System.Drawing.SystemColors.WindowText
		Me.VSEOther.Location = New System.Drawing.Point(333, 181)
		Me.VSEOther.Name = "VSEOther"
		Me.VSEOther.Size = New System.Drawing.Size(340, 302)
		Me.VSEOther.TabIndex = 5
		'
		'_chkOtherAccess_12
		'
		Me._chkOtherAccess_12.AutoSize = True
		Me._chkOtherAccess_12.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_12.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_12.Location = New System.Drawing.Point(23, 255)
		Me._chkOtherAccess_12.Name = "_chkOtherAccess_12"
		Me._chkOtherAccess_12.Size = New System.Drawing.Size(180, 19)
		Me._chkOtherAccess_12.TabIndex = 31
		Me._chkOtherAccess_12.Text = "Device or Computer IP Name"
		Me._chkOtherAccess_12.UseVisualStyleBackColor = False
		Me._chkOtherAccess_12.Visible = False
		'
		'_chkOtherAccess_13
		'
		Me._chkOtherAccess_13.AutoSize = True
		Me._chkOtherAccess_13.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_13.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_13.Location = New System.Drawing.Point(23, 276)
		Me._chkOtherAccess_13.Name = "_chkOtherAccess_13"
		Me._chkOtherAccess_13.Size = New System.Drawing.Size(115, 19)
		Me._chkOtherAccess_13.TabIndex = 32
		Me._chkOtherAccess_13.Text = "Migrate Account"
		Me._chkOtherAccess_13.UseVisualStyleBackColor = False
		Me._chkOtherAccess_13.Visible = False
		'
		'_chkOtherAccess_11
		'
		Me._chkOtherAccess_11.AutoSize = True
		Me._chkOtherAccess_11.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_11.Location = New System.Drawing.Point(23, 234)
		Me._chkOtherAccess_11.Name = "_chkOtherAccess_11"
		Me._chkOtherAccess_11.Size = New System.Drawing.Size(61, 19)
		Me._chkOtherAccess_11.TabIndex = 30
		Me._chkOtherAccess_11.Text = "Report"
		Me._chkOtherAccess_11.UseVisualStyleBackColor = False
		Me._chkOtherAccess_11.Visible = False
		'
		'_chkOtherAccess_10
		'
		Me._chkOtherAccess_10.AutoSize = True
		Me._chkOtherAccess_10.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_10.Location = New System.Drawing.Point(23, 213)
		Me._chkOtherAccess_10.Name = "_chkOtherAccess_10"
		Me._chkOtherAccess_10.Size = New System.Drawing.Size(118, 19)
		Me._chkOtherAccess_10.TabIndex = 29
		Me._chkOtherAccess_10.Text = "Communications"
		Me._chkOtherAccess_10.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_9
		'
		Me._chkOtherAccess_9.AutoSize = True
		Me._chkOtherAccess_9.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_9.Location = New System.Drawing.Point(23, 192)
		Me._chkOtherAccess_9.Name = "_chkOtherAccess_9"
		Me._chkOtherAccess_9.Size = New System.Drawing.Size(186, 19)
		Me._chkOtherAccess_9.TabIndex = 28
		Me._chkOtherAccess_9.Text = "Edit Import/Export Subscribers"
		Me._chkOtherAccess_9.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_8
		'
		Me._chkOtherAccess_8.AutoSize = True
		Me._chkOtherAccess_8.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_8.Location = New System.Drawing.Point(23, 171)
		Me._chkOtherAccess_8.Name = "_chkOtherAccess_8"
		Me._chkOtherAccess_8.Size = New System.Drawing.Size(228, 19)
		Me._chkOtherAccess_8.TabIndex = 27
		Me._chkOtherAccess_8.Text = "Change CSID / Proprietary ID in Panels"
		Me._chkOtherAccess_8.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_7
		'
		Me._chkOtherAccess_7.AutoSize = True
		Me._chkOtherAccess_7.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_7.Location = New System.Drawing.Point(23, 150)
		Me._chkOtherAccess_7.Name = "_chkOtherAccess_7"
		Me._chkOtherAccess_7.Size = New System.Drawing.Size(212, 19)
		Me._chkOtherAccess_7.TabIndex = 26
		Me._chkOtherAccess_7.Text = "View CSID / Proprietary ID in Panels"
		Me._chkOtherAccess_7.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_6
		'
		Me._chkOtherAccess_6.AutoSize = True
		Me._chkOtherAccess_6.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_6.Location = New System.Drawing.Point(23, 129)
		Me._chkOtherAccess_6.Name = "_chkOtherAccess_6"
		Me._chkOtherAccess_6.Size = New System.Drawing.Size(159, 19)
		Me._chkOtherAccess_6.TabIndex = 25
		Me._chkOtherAccess_6.Text = "Template Screen Enabled"
		Me._chkOtherAccess_6.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_5
		'
		Me._chkOtherAccess_5.AutoSize = True
		Me._chkOtherAccess_5.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_5.Location = New System.Drawing.Point(23, 108)
		Me._chkOtherAccess_5.Name = "_chkOtherAccess_5"
		Me._chkOtherAccess_5.Size = New System.Drawing.Size(147, 19)
		Me._chkOtherAccess_5.TabIndex = 24
		Me._chkOtherAccess_5.Text = "History Screen Enabled"
		Me._chkOtherAccess_5.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_4
		'
		Me._chkOtherAccess_4.AutoSize = True
		Me._chkOtherAccess_4.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_4.Location = New System.Drawing.Point(23, 87)
		Me._chkOtherAccess_4.Name = "_chkOtherAccess_4"
		Me._chkOtherAccess_4.Size = New System.Drawing.Size(136, 19)
		Me._chkOtherAccess_4.TabIndex = 23
		Me._chkOtherAccess_4.Text = "Zone Screen Enabled"
		Me._chkOtherAccess_4.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_3
		'
		Me._chkOtherAccess_3.AutoSize = True
		Me._chkOtherAccess_3.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_3.Location = New System.Drawing.Point(23, 66)
		Me._chkOtherAccess_3.Name = "_chkOtherAccess_3"
		Me._chkOtherAccess_3.Size = New System.Drawing.Size(78, 19)
		Me._chkOtherAccess_3.TabIndex = 22
		Me._chkOtherAccess_3.Text = "Print Data"
		Me._chkOtherAccess_3.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_2
		'
		Me._chkOtherAccess_2.AutoSize = True
		Me._chkOtherAccess_2.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_2.Location = New System.Drawing.Point(23, 45)
		Me._chkOtherAccess_2.Name = "_chkOtherAccess_2"
		Me._chkOtherAccess_2.Size = New System.Drawing.Size(292, 19)
		Me._chkOtherAccess_2.TabIndex = 21
		Me._chkOtherAccess_2.Text = "Restore / Purge Customer and Mass Download job"
		Me._chkOtherAccess_2.UseVisualStyleBackColor = False
		'
		'_chkOtherAccess_0
		'
		Me._chkOtherAccess_0.AutoSize = True
		Me._chkOtherAccess_0.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_0.Location = New System.Drawing.Point(23, 24)
		Me._chkOtherAccess_0.Name = "_chkOtherAccess_0"
		Me._chkOtherAccess_0.Size = New System.Drawing.Size(99, 19)
		Me._chkOtherAccess_0.TabIndex = 20
		Me._chkOtherAccess_0.Text = "Administrator"
		Me._chkOtherAccess_0.UseVisualStyleBackColor = False
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.Color.Transparent
		Me.Label9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label9.Location = New System.Drawing.Point(3, 2)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(76, 15)
		Me.Label9.TabIndex = 0
		Me.Label9.Text = "Other Access"
		'
		'_chkOtherAccess_1
		'
		Me._chkOtherAccess_1.AutoSize = True
		Me._chkOtherAccess_1.BackColor = System.Drawing.Color.Transparent
		Me._chkOtherAccess_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkOtherAccess_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkOtherAccess_1.Location = New System.Drawing.Point(23, 44)
		Me._chkOtherAccess_1.Name = "_chkOtherAccess_1"
		Me._chkOtherAccess_1.Size = New System.Drawing.Size(121, 19)
		Me._chkOtherAccess_1.TabIndex = 34
		Me._chkOtherAccess_1.Text = "Convert Accounts"
		Me._chkOtherAccess_1.UseVisualStyleBackColor = False
		Me._chkOtherAccess_1.Visible = False
		'
		'VSESubscriber
		'
		Me.VSESubscriber.BackColor = System.Drawing.Color.Transparent
		Me.VSESubscriber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.VSESubscriber.Controls.Add(Me._chkSubAccess_4)
		Me.VSESubscriber.Controls.Add(Me._chkSubAccess_5)
		Me.VSESubscriber.Controls.Add(Me._chkSubAccess_3)
		Me.VSESubscriber.Controls.Add(Me._chkSubAccess_2)
		Me.VSESubscriber.Controls.Add(Me._chkSubAccess_1)
		Me.VSESubscriber.Controls.Add(Me._chkSubAccess_0)
		Me.VSESubscriber.Controls.Add(Me.Label2)
		Me.VSESubscriber.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.VSESubscriber.ForeColor = System.Drawing.SystemColors.WindowText
		Me.VSESubscriber.Location = New System.Drawing.Point(333, 82)
		Me.VSESubscriber.Name = "VSESubscriber"
		Me.VSESubscriber.Size = New System.Drawing.Size(340, 95)
		Me.VSESubscriber.TabIndex = 4
		'
		'_chkSubAccess_4
		'
		Me._chkSubAccess_4.AutoSize = True
		Me._chkSubAccess_4.BackColor = System.Drawing.Color.Transparent
		Me._chkSubAccess_4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkSubAccess_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkSubAccess_4.Location = New System.Drawing.Point(162, 65)
		Me._chkSubAccess_4.Name = "_chkSubAccess_4"
		Me._chkSubAccess_4.Size = New System.Drawing.Size(104, 19)
		Me._chkSubAccess_4.TabIndex = 19
		Me._chkSubAccess_4.Text = "Migrate Panels"
		Me._chkSubAccess_4.UseVisualStyleBackColor = False
		Me._chkSubAccess_4.Visible = False
		'
		'_chkSubAccess_5
		'
		Me._chkSubAccess_5.AutoSize = True
		Me._chkSubAccess_5.BackColor = System.Drawing.Color.Transparent
		Me._chkSubAccess_5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkSubAccess_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkSubAccess_5.Location = New System.Drawing.Point(162, 40)
		Me._chkSubAccess_5.Name = "_chkSubAccess_5"
		Me._chkSubAccess_5.Size = New System.Drawing.Size(106, 19)
		Me._chkSubAccess_5.TabIndex = 17
		Me._chkSubAccess_5.Text = "Import / Export"
		Me._chkSubAccess_5.UseVisualStyleBackColor = False
		'
		'_chkSubAccess_3
		'
		Me._chkSubAccess_3.AutoSize = True
		Me._chkSubAccess_3.BackColor = System.Drawing.Color.Transparent
		Me._chkSubAccess_3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkSubAccess_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkSubAccess_3.Location = New System.Drawing.Point(162, 18)
		Me._chkSubAccess_3.Name = "_chkSubAccess_3"
		Me._chkSubAccess_3.Size = New System.Drawing.Size(101, 19)
		Me._chkSubAccess_3.TabIndex = 15
		Me._chkSubAccess_3.Text = "Modify Panels"
		Me._chkSubAccess_3.UseVisualStyleBackColor = False
		'
		'_chkSubAccess_2
		'
		Me._chkSubAccess_2.AutoSize = True
		Me._chkSubAccess_2.BackColor = System.Drawing.Color.Transparent
		Me._chkSubAccess_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkSubAccess_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkSubAccess_2.Location = New System.Drawing.Point(22, 63)
		Me._chkSubAccess_2.Name = "_chkSubAccess_2"
		Me._chkSubAccess_2.Size = New System.Drawing.Size(59, 19)
		Me._chkSubAccess_2.TabIndex = 18
		Me._chkSubAccess_2.Text = "Delete"
		Me._chkSubAccess_2.UseVisualStyleBackColor = False
		'
		'_chkSubAccess_1
		'
		Me._chkSubAccess_1.AutoSize = True
		Me._chkSubAccess_1.BackColor = System.Drawing.Color.Transparent
		Me._chkSubAccess_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkSubAccess_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkSubAccess_1.Location = New System.Drawing.Point(22, 43)
		Me._chkSubAccess_1.Name = "_chkSubAccess_1"
		Me._chkSubAccess_1.Size = New System.Drawing.Size(46, 19)
		Me._chkSubAccess_1.TabIndex = 16
		Me._chkSubAccess_1.Text = "Edit"
		Me._chkSubAccess_1.UseVisualStyleBackColor = False
		'
		'_chkSubAccess_0
		'
		Me._chkSubAccess_0.AutoSize = True
		Me._chkSubAccess_0.BackColor = System.Drawing.Color.Transparent
		Me._chkSubAccess_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._chkSubAccess_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._chkSubAccess_0.Location = New System.Drawing.Point(22, 20)
		Me._chkSubAccess_0.Name = "_chkSubAccess_0"
		Me._chkSubAccess_0.Size = New System.Drawing.Size(48, 19)
		Me._chkSubAccess_0.TabIndex = 14
		Me._chkSubAccess_0.Text = "Add"
		Me._chkSubAccess_0.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label2.Location = New System.Drawing.Point(0, 3)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(101, 15)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "Subscriber Access"
		'
		'VSEUser
		'
		Me.VSEUser.BackColor = System.Drawing.Color.Transparent
		Me.VSEUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.VSEUser.Controls.Add(Me.chkuser_code_add_modify_without_view)
		Me.VSEUser.Controls.Add(Me.chkuser_code_modify)
		Me.VSEUser.Controls.Add(Me.chkuser_code_add)
		Me.VSEUser.Controls.Add(Me.chkuser_code_view)
		Me.VSEUser.Controls.Add(Me.chkuser_enabled)
		Me.VSEUser.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.VSEUser.ForeColor = System.Drawing.SystemColors.WindowText
		Me.VSEUser.Location = New System.Drawing.Point(333, 7)
		Me.VSEUser.Name = "VSEUser"
		Me.VSEUser.Size = New System.Drawing.Size(340, 71)
		Me.VSEUser.TabIndex = 3
		'
		'chkuser_code_modify
		'
		Me.chkuser_code_modify.AutoSize = True
		Me.chkuser_code_modify.BackColor = System.Drawing.Color.Transparent
		Me.chkuser_code_modify.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkuser_code_modify.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkuser_code_modify.Location = New System.Drawing.Point(162, 28)
		Me.chkuser_code_modify.Name = "chkuser_code_modify"
		Me.chkuser_code_modify.Size = New System.Drawing.Size(95, 19)
		Me.chkuser_code_modify.TabIndex = 12
		Me.chkuser_code_modify.Text = "Modify Users"
		Me.chkuser_code_modify.UseVisualStyleBackColor = False
		'
		'chkuser_code_add
		'
		Me.chkuser_code_add.AutoSize = True
		Me.chkuser_code_add.BackColor = System.Drawing.Color.Transparent
		Me.chkuser_code_add.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkuser_code_add.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkuser_code_add.Location = New System.Drawing.Point(22, 46)
		Me.chkuser_code_add.Name = "chkuser_code_add"
		Me.chkuser_code_add.Size = New System.Drawing.Size(79, 19)
		Me.chkuser_code_add.TabIndex = 13
		Me.chkuser_code_add.Text = "Add Users"
		Me.chkuser_code_add.UseVisualStyleBackColor = False
		'
		'chkuser_code_view
		'
		Me.chkuser_code_view.AutoSize = True
		Me.chkuser_code_view.BackColor = System.Drawing.Color.Transparent
		Me.chkuser_code_view.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkuser_code_view.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkuser_code_view.Location = New System.Drawing.Point(22, 25)
		Me.chkuser_code_view.Name = "chkuser_code_view"
		Me.chkuser_code_view.Size = New System.Drawing.Size(108, 19)
		Me.chkuser_code_view.TabIndex = 11
		Me.chkuser_code_view.Text = "View User Code"
		Me.chkuser_code_view.UseVisualStyleBackColor = False
		'
		'chkuser_enabled
		'
		Me.chkuser_enabled.AutoSize = True
		Me.chkuser_enabled.BackColor = System.Drawing.Color.Transparent
		Me.chkuser_enabled.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkuser_enabled.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkuser_enabled.Location = New System.Drawing.Point(8, 3)
		Me.chkuser_enabled.Name = "chkuser_enabled"
		Me.chkuser_enabled.Size = New System.Drawing.Size(126, 19)
		Me.chkuser_enabled.TabIndex = 10
		Me.chkuser_enabled.Text = "User Screen Access"
		Me.chkuser_enabled.UseVisualStyleBackColor = False
		'
		'VSESecure
		'
		Me.VSESecure.BackColor = System.Drawing.Color.Transparent
		Me.VSESecure.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.VSESecure.Controls.Add(Me.Label3)
		Me.VSESecure.Controls.Add(Me.cmbgroups)
		Me.VSESecure.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.VSESecure.ForeColor = System.Drawing.SystemColors.WindowText
		Me.VSESecure.Location = New System.Drawing.Point(12, 255)
		Me.VSESecure.Name = "VSESecure"
		Me.VSESecure.Size = New System.Drawing.Size(306, 52)
		Me.VSESecure.TabIndex = 2
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label3.Location = New System.Drawing.Point(3, 2)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(85, 15)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "Security Group"
		'
		'cmbgroups
		'
		Me.cmbgroups.BackColor = System.Drawing.SystemColors.Window
		Me.cmbgroups.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbgroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbgroups.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbgroups.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbgroups.Location = New System.Drawing.Point(80, 20)
		Me.cmbgroups.Name = "cmbgroups"
		Me.cmbgroups.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbgroups.Size = New System.Drawing.Size(200, 22)
		Me.cmbgroups.Sorted = True
		Me.cmbgroups.TabIndex = 0
		Me.cmbgroups.TabStop = False
		'
		'vseAdd
		'
		Me.vseAdd.BackColor = System.Drawing.Color.Transparent
		Me.vseAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.vseAdd.Controls.Add(Me.lbUsrType)
		Me.vseAdd.Controls.Add(Me.CmbBxUserType)
		Me.vseAdd.Controls.Add(Me.Label6)
		Me.vseAdd.Controls.Add(Me.Label5)
		Me.vseAdd.Controls.Add(Me.Label4)
		Me.vseAdd.Controls.Add(Me.Label1)
		Me.vseAdd.Controls.Add(Me.txtnewuserpassword)
		Me.vseAdd.Controls.Add(Me.txtnewuser)
		Me.vseAdd.Controls.Add(Me.txtnewuserpassword2)
		Me.vseAdd.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.vseAdd.ForeColor = System.Drawing.SystemColors.WindowText
		Me.vseAdd.Location = New System.Drawing.Point(10, 7)
		Me.vseAdd.Name = "vseAdd"
		Me.vseAdd.Size = New System.Drawing.Size(308, 204)
		Me.vseAdd.TabIndex = 0
		'
		'lbUsrType
		'
		Me.lbUsrType.AutoSize = True
		Me.lbUsrType.BackColor = System.Drawing.Color.Transparent
		Me.lbUsrType.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lbUsrType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lbUsrType.Location = New System.Drawing.Point(5, 156)
		Me.lbUsrType.Name = "lbUsrType"
		Me.lbUsrType.Size = New System.Drawing.Size(59, 15)
		Me.lbUsrType.TabIndex = 0
		Me.lbUsrType.Text = "User Type"
		Me.lbUsrType.Visible = False
		'
		'CmbBxUserType
		'
		Me.CmbBxUserType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbBxUserType.FormattingEnabled = True
		Me.CmbBxUserType.Items.AddRange(New Object() {"Normal User", "Super User"})
		Me.CmbBxUserType.Location = New System.Drawing.Point(120, 153)
		Me.CmbBxUserType.Name = "CmbBxUserType"
		Me.CmbBxUserType.Size = New System.Drawing.Size(179, 23)
		Me.CmbBxUserType.TabIndex = 9
		Me.CmbBxUserType.Visible = False
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label6.Location = New System.Drawing.Point(3, 117)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(96, 15)
		Me.Label6.TabIndex = 0
		Me.Label6.Text = "Retype Password"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label5.Location = New System.Drawing.Point(3, 75)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(84, 15)
		Me.Label5.TabIndex = 0
		Me.Label5.Text = "New Password"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label4.Location = New System.Drawing.Point(3, 37)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(39, 15)
		Me.Label4.TabIndex = 0
		Me.Label4.Text = "Name"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Location = New System.Drawing.Point(3, 2)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(79, 15)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Add Operator"
		'
		'txtnewuserpassword
		'
		Me.txtnewuserpassword.AcceptsReturn = True
		Me.txtnewuserpassword.BackColor = System.Drawing.SystemColors.Window
		Me.txtnewuserpassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtnewuserpassword.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtnewuserpassword.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtnewuserpassword.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtnewuserpassword.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtnewuserpassword.Location = New System.Drawing.Point(121, 70)
		Me.txtnewuserpassword.MaxLength = 10
		Me.txtnewuserpassword.Name = "txtnewuserpassword"
		Me.txtnewuserpassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtnewuserpassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtnewuserpassword.Size = New System.Drawing.Size(179, 22)
		Me.txtnewuserpassword.TabIndex = 7
		Me.txtnewuserpassword.Tag = "New Password"
		'
		'txtnewuser
		'
		Me.txtnewuser.AcceptsReturn = True
		Me.txtnewuser.BackColor = System.Drawing.SystemColors.Window
		Me.txtnewuser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtnewuser.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtnewuser.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtnewuser.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtnewuser.Location = New System.Drawing.Point(122, 32)
		Me.txtnewuser.MaxLength = 25
		Me.txtnewuser.Name = "txtnewuser"
		Me.txtnewuser.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtnewuser.Size = New System.Drawing.Size(179, 22)
		Me.txtnewuser.TabIndex = 6
		Me.txtnewuser.Tag = "Name"
		'
		'txtnewuserpassword2
		'
		Me.txtnewuserpassword2.AcceptsReturn = True
		Me.txtnewuserpassword2.BackColor = System.Drawing.SystemColors.Window
		Me.txtnewuserpassword2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtnewuserpassword2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtnewuserpassword2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtnewuserpassword2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtnewuserpassword2.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtnewuserpassword2.Location = New System.Drawing.Point(121, 112)
		Me.txtnewuserpassword2.MaxLength = 10
		Me.txtnewuserpassword2.Name = "txtnewuserpassword2"
		Me.txtnewuserpassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtnewuserpassword2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtnewuserpassword2.Size = New System.Drawing.Size(179, 22)
		Me.txtnewuserpassword2.TabIndex = 8
		Me.txtnewuserpassword2.Tag = "Retype Password"
		'
		'timerLstOperators
		'
		Me.timerLstOperators.Enabled = True
		Me.timerLstOperators.Interval = 550
		'
		'chkuser_code_add_modify_without_view
		'
		Me.chkuser_code_add_modify_without_view.AutoSize = True
		Me.chkuser_code_add_modify_without_view.BackColor = System.Drawing.Color.Transparent
		Me.chkuser_code_add_modify_without_view.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkuser_code_add_modify_without_view.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkuser_code_add_modify_without_view.Location = New System.Drawing.Point(162, 47)
		Me.chkuser_code_add_modify_without_view.Name = "chkuser_code_add_modify_without_view"
		Me.chkuser_code_add_modify_without_view.Size = New System.Drawing.Size(198, 21)
		Me.chkuser_code_add_modify_without_view.TabIndex = 14
		Me.chkuser_code_add_modify_without_view.Text = "Add/Modify Users (No View)"
		Me.chkuser_code_add_modify_without_view.UseVisualStyleBackColor = False
		'
		'frmOperators
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.CancelButton = Me.btnclose
		Me.ClientSize = New System.Drawing.Size(685, 632)
		Me.Controls.Add(Me.vseForm)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(-175, 61)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmOperators"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Tag = "#c0#"
		Me.Text = "Operators"
		Me.vseForm.ResumeLayout(False)
		Me.VSeCurrent.ResumeLayout(False)
		Me.VSeCurrent.PerformLayout()
		Me.PanelControls.ResumeLayout(False)
		Me.VSEPanelApplication.ResumeLayout(False)
		Me.VSEPanelApplication.PerformLayout()
		Me.VSEOther.ResumeLayout(False)
		Me.VSEOther.PerformLayout()
		Me.VSESubscriber.ResumeLayout(False)
		Me.VSESubscriber.PerformLayout()
		Me.VSEUser.ResumeLayout(False)
		Me.VSEUser.PerformLayout()
		Me.VSESecure.ResumeLayout(False)
		Me.VSESecure.PerformLayout()
		Me.vseAdd.ResumeLayout(False)
		Me.vseAdd.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
