<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPassword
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
	Public WithEvents Check2 As System.Windows.Forms.CheckBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents cmdDatabase As System.Windows.Forms.Button
	Public WithEvents cmbDatabase As System.Windows.Forms.ComboBox
	Public dlgDatabaseOpen As System.Windows.Forms.OpenFileDialog
	Public WithEvents BtnExit As System.Windows.Forms.Button
	Public WithEvents BtnOK As System.Windows.Forms.Button
	Public WithEvents TxtUserName As System.Windows.Forms.TextBox
	Public WithEvents TxtUserPassword As System.Windows.Forms.TextBox
	Public WithEvents chkHybrid As System.Windows.Forms.CheckBox
	Public WithEvents chkProvider As System.Windows.Forms.CheckBox
	Public WithEvents lblSelectDB As System.Windows.Forms.Label
	Public WithEvents lbDSNname As System.Windows.Forms.Label
	Public WithEvents lblEnableHyblid As System.Windows.Forms.Label
	Public WithEvents lblMessage2 As System.Windows.Forms.Label
	Public WithEvents LblSysLogin As System.Windows.Forms.Label
	Public WithEvents LblMessage As System.Windows.Forms.Label
	Public WithEvents lblDatabasePath As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents lblPassword As System.Windows.Forms.Label
	Public WithEvents lblOperator As System.Windows.Forms.Label
	Public WithEvents VSElasticform As System.Windows.Forms.Panel
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPassword))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.VSElasticform = New System.Windows.Forms.Panel()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.lblSelectDB = New System.Windows.Forms.Label()
		Me.Check1 = New System.Windows.Forms.CheckBox()
		Me.cmdDatabase = New System.Windows.Forms.Button()
		Me.cmbDatabase = New System.Windows.Forms.ComboBox()
		Me.BtnExit = New System.Windows.Forms.Button()
		Me.BtnOK = New System.Windows.Forms.Button()
		Me.TxtUserName = New System.Windows.Forms.TextBox()
		Me.TxtUserPassword = New System.Windows.Forms.TextBox()
		Me.chkHybrid = New System.Windows.Forms.CheckBox()
		Me.chkProvider = New System.Windows.Forms.CheckBox()
		Me.lbDSNname = New System.Windows.Forms.Label()
		Me.lblEnableHyblid = New System.Windows.Forms.Label()
		Me.lblMessage2 = New System.Windows.Forms.Label()
		Me.LblSysLogin = New System.Windows.Forms.Label()
		Me.LblMessage = New System.Windows.Forms.Label()
		Me.lblDatabasePath = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblCopyright = New System.Windows.Forms.Label()
		Me.lblPassword = New System.Windows.Forms.Label()
		Me.lblOperator = New System.Windows.Forms.Label()
		Me.Check2 = New System.Windows.Forms.CheckBox()
		Me.dlgDatabaseOpen = New System.Windows.Forms.OpenFileDialog()
		Me.VSElasticform.SuspendLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'VSElasticform
		'
		Me.VSElasticform.BackColor = System.Drawing.Color.Transparent
		Me.VSElasticform.Controls.Add(Me.PictureBox1)
		Me.VSElasticform.Controls.Add(Me.lblSelectDB)
		Me.VSElasticform.Controls.Add(Me.Check1)
		Me.VSElasticform.Controls.Add(Me.cmdDatabase)
		Me.VSElasticform.Controls.Add(Me.cmbDatabase)
		Me.VSElasticform.Controls.Add(Me.BtnExit)
		Me.VSElasticform.Controls.Add(Me.BtnOK)
		Me.VSElasticform.Controls.Add(Me.TxtUserName)
		Me.VSElasticform.Controls.Add(Me.TxtUserPassword)
		Me.VSElasticform.Controls.Add(Me.chkHybrid)
		Me.VSElasticform.Controls.Add(Me.chkProvider)
		Me.VSElasticform.Controls.Add(Me.lbDSNname)
		Me.VSElasticform.Controls.Add(Me.lblEnableHyblid)
		Me.VSElasticform.Controls.Add(Me.lblMessage2)
		Me.VSElasticform.Controls.Add(Me.LblSysLogin)
		Me.VSElasticform.Controls.Add(Me.LblMessage)
		Me.VSElasticform.Controls.Add(Me.lblDatabasePath)
		Me.VSElasticform.Controls.Add(Me.Label3)
		Me.VSElasticform.Controls.Add(Me.Label2)
		Me.VSElasticform.Controls.Add(Me.Label1)
		Me.VSElasticform.Controls.Add(Me.lblCopyright)
		Me.VSElasticform.Controls.Add(Me.lblPassword)
		Me.VSElasticform.Controls.Add(Me.lblOperator)
		Me.VSElasticform.Controls.Add(Me.Check2)
		Me.VSElasticform.Cursor = System.Windows.Forms.Cursors.Default
		Me.VSElasticform.Dock = System.Windows.Forms.DockStyle.Fill
		Me.VSElasticform.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.VSElasticform.ForeColor = System.Drawing.SystemColors.WindowText
		Me.VSElasticform.Location = New System.Drawing.Point(0, 0)
		Me.VSElasticform.Margin = New System.Windows.Forms.Padding(2)
		Me.VSElasticform.Name = "VSElasticform"
		Me.VSElasticform.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.VSElasticform.Size = New System.Drawing.Size(413, 177)
		Me.VSElasticform.TabIndex = 5
		Me.VSElasticform.TabStop = True
		'
		'PictureBox1
		'
		Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(129, 122)
		Me.PictureBox1.TabIndex = 25
		Me.PictureBox1.TabStop = False
		'
		'lblSelectDB
		'
		Me.lblSelectDB.AutoSize = True
		Me.lblSelectDB.BackColor = System.Drawing.Color.Transparent
		Me.lblSelectDB.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelectDB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblSelectDB.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblSelectDB.Location = New System.Drawing.Point(146, 113)
		Me.lblSelectDB.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblSelectDB.Name = "lblSelectDB"
		Me.lblSelectDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelectDB.Size = New System.Drawing.Size(89, 15)
		Me.lblSelectDB.TabIndex = 24
		Me.lblSelectDB.Text = "Select Database"
		'
		'Check1
		'
		Me.Check1.BackColor = System.Drawing.Color.Transparent
		Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check1.Location = New System.Drawing.Point(0, 0)
		Me.Check1.Margin = New System.Windows.Forms.Padding(2)
		Me.Check1.Name = "Check1"
		Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check1.Size = New System.Drawing.Size(15, 13)
		Me.Check1.TabIndex = 16
		Me.Check1.UseVisualStyleBackColor = False
		Me.Check1.Visible = False
		'
		'cmdDatabase
		'
		Me.cmdDatabase.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
		Me.cmdDatabase.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDatabase.FlatAppearance.BorderSize = 0
		Me.cmdDatabase.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(42, 149, 218)
		Me.cmdDatabase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdDatabase.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.cmdDatabase.ForeColor = System.Drawing.Color.White
		Me.cmdDatabase.Location = New System.Drawing.Point(10, 134)
		Me.cmdDatabase.Margin = New System.Windows.Forms.Padding(2)
		Me.cmdDatabase.Name = "cmdDatabase"
		Me.cmdDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDatabase.Size = New System.Drawing.Size(99, 20)
		Me.cmdDatabase.TabIndex = 6
		Me.cmdDatabase.Tag = "#c55#"
		Me.cmdDatabase.Text = "Select &Database"
		Me.cmdDatabase.UseVisualStyleBackColor = False
		'
		'cmbDatabase
		'
		Me.cmbDatabase.BackColor = System.Drawing.SystemColors.Window
		Me.cmbDatabase.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbDatabase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbDatabase.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbDatabase.Location = New System.Drawing.Point(147, 135)
		Me.cmbDatabase.Margin = New System.Windows.Forms.Padding(2)
		Me.cmbDatabase.Name = "cmbDatabase"
		Me.cmbDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbDatabase.Size = New System.Drawing.Size(247, 22)
		Me.cmbDatabase.TabIndex = 7
		'
		'BtnExit
		'
		Me.BtnExit.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
		Me.BtnExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnExit.FlatAppearance.BorderSize = 0
		Me.BtnExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(42, 149, 218)
		Me.BtnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnExit.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnExit.ForeColor = System.Drawing.Color.White
		Me.BtnExit.Location = New System.Drawing.Point(315, 70)
		Me.BtnExit.Margin = New System.Windows.Forms.Padding(2)
		Me.BtnExit.Name = "BtnExit"
		Me.BtnExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnExit.Size = New System.Drawing.Size(79, 24)
		Me.BtnExit.TabIndex = 3
		Me.BtnExit.Tag = "#c56#"
		Me.BtnExit.Text = "E&xit"
		Me.BtnExit.UseVisualStyleBackColor = False
		'
		'BtnOK
		'
		Me.BtnOK.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
		Me.BtnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnOK.FlatAppearance.BorderSize = 0
		Me.BtnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(42, 149, 218)
		Me.BtnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnOK.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnOK.ForeColor = System.Drawing.Color.White
		Me.BtnOK.Location = New System.Drawing.Point(218, 70)
		Me.BtnOK.Margin = New System.Windows.Forms.Padding(2)
		Me.BtnOK.Name = "BtnOK"
		Me.BtnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnOK.Size = New System.Drawing.Size(79, 24)
		Me.BtnOK.TabIndex = 2
		Me.BtnOK.Tag = "#c57#"
		Me.BtnOK.Text = "&Ok"
		Me.BtnOK.UseVisualStyleBackColor = False
		'
		'TxtUserName
		'
		Me.TxtUserName.AcceptsReturn = True
		Me.TxtUserName.BackColor = System.Drawing.SystemColors.Window
		Me.TxtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtUserName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtUserName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtUserName.Location = New System.Drawing.Point(218, 20)
		Me.TxtUserName.Margin = New System.Windows.Forms.Padding(2)
		Me.TxtUserName.MaxLength = 25
		Me.TxtUserName.Name = "TxtUserName"
		Me.TxtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtUserName.Size = New System.Drawing.Size(176, 20)
		Me.TxtUserName.TabIndex = 0
		Me.TxtUserName.Tag = "Operator: "
		'
		'TxtUserPassword
		'
		Me.TxtUserPassword.AcceptsReturn = True
		Me.TxtUserPassword.BackColor = System.Drawing.SystemColors.Window
		Me.TxtUserPassword.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtUserPassword.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtUserPassword.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtUserPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.TxtUserPassword.Location = New System.Drawing.Point(218, 46)
		Me.TxtUserPassword.Margin = New System.Windows.Forms.Padding(2)
		Me.TxtUserPassword.MaxLength = 10
		Me.TxtUserPassword.Name = "TxtUserPassword"
		Me.TxtUserPassword.PasswordChar = "*"c
		Me.TxtUserPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtUserPassword.Size = New System.Drawing.Size(176, 20)
		Me.TxtUserPassword.TabIndex = 1
		Me.TxtUserPassword.Tag = "Password:"
		'
		'chkHybrid
		'
		Me.chkHybrid.BackColor = System.Drawing.Color.Transparent
		Me.chkHybrid.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkHybrid.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkHybrid.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkHybrid.Location = New System.Drawing.Point(5, 185)
		Me.chkHybrid.Margin = New System.Windows.Forms.Padding(2)
		Me.chkHybrid.Name = "chkHybrid"
		Me.chkHybrid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkHybrid.Size = New System.Drawing.Size(15, 13)
		Me.chkHybrid.TabIndex = 13
		Me.chkHybrid.UseVisualStyleBackColor = False
		Me.chkHybrid.Visible = False
		'
		'chkProvider
		'
		Me.chkProvider.BackColor = System.Drawing.Color.Transparent
		Me.chkProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkProvider.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.chkProvider.ForeColor = System.Drawing.SystemColors.WindowText
		Me.chkProvider.Location = New System.Drawing.Point(5, 128)
		Me.chkProvider.Margin = New System.Windows.Forms.Padding(2)
		Me.chkProvider.Name = "chkProvider"
		Me.chkProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkProvider.Size = New System.Drawing.Size(129, 17)
		Me.chkProvider.TabIndex = 8
		Me.chkProvider.Tag = "#c58#"
		Me.chkProvider.Text = "Provider: SQL Server"
		Me.chkProvider.UseVisualStyleBackColor = False
		Me.chkProvider.Visible = False
		'
		'lbDSNname
		'
		Me.lbDSNname.BackColor = System.Drawing.Color.Transparent
		Me.lbDSNname.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbDSNname.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbDSNname.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbDSNname.Location = New System.Drawing.Point(12, 158)
		Me.lbDSNname.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lbDSNname.Name = "lbDSNname"
		Me.lbDSNname.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbDSNname.Size = New System.Drawing.Size(113, 15)
		Me.lbDSNname.TabIndex = 21
		Me.lbDSNname.Visible = False
		'
		'lblEnableHyblid
		'
		Me.lblEnableHyblid.BackColor = System.Drawing.Color.Transparent
		Me.lblEnableHyblid.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnableHyblid.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEnableHyblid.ForeColor = System.Drawing.Color.Black
		Me.lblEnableHyblid.Location = New System.Drawing.Point(21, 147)
		Me.lblEnableHyblid.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblEnableHyblid.Name = "lblEnableHyblid"
		Me.lblEnableHyblid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnableHyblid.Size = New System.Drawing.Size(54, 13)
		Me.lblEnableHyblid.TabIndex = 15
		Me.lblEnableHyblid.Tag = "#c59#"
		Me.lblEnableHyblid.Text = "Hybrid"
		Me.lblEnableHyblid.Visible = False
		'
		'lblMessage2
		'
		Me.lblMessage2.BackColor = System.Drawing.Color.Transparent
		Me.lblMessage2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMessage2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMessage2.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblMessage2.Location = New System.Drawing.Point(144, 99)
		Me.lblMessage2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblMessage2.Name = "lblMessage2"
		Me.lblMessage2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMessage2.Size = New System.Drawing.Size(250, 16)
		Me.lblMessage2.TabIndex = 23
		Me.lblMessage2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'LblSysLogin
		'
		Me.LblSysLogin.AutoSize = True
		Me.LblSysLogin.BackColor = System.Drawing.Color.Transparent
		Me.LblSysLogin.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblSysLogin.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.LblSysLogin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LblSysLogin.Location = New System.Drawing.Point(230, 2)
		Me.LblSysLogin.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.LblSysLogin.Name = "LblSysLogin"
		Me.LblSysLogin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblSysLogin.Size = New System.Drawing.Size(81, 15)
		Me.LblSysLogin.TabIndex = 4
		Me.LblSysLogin.Tag = "#c60#"
		Me.LblSysLogin.Text = "System Login "
		'
		'LblMessage
		'
		Me.LblMessage.BackColor = System.Drawing.Color.Transparent
		Me.LblMessage.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblMessage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblMessage.ForeColor = System.Drawing.Color.FromArgb(128, 0, 0)
		Me.LblMessage.Location = New System.Drawing.Point(0, 0)
		Me.LblMessage.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.LblMessage.Name = "LblMessage"
		Me.LblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblMessage.Size = New System.Drawing.Size(225, 13)
		Me.LblMessage.TabIndex = 22
		Me.LblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.LblMessage.Visible = False
		'
		'lblDatabasePath
		'
		Me.lblDatabasePath.BackColor = System.Drawing.Color.Transparent
		Me.lblDatabasePath.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDatabasePath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDatabasePath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDatabasePath.Location = New System.Drawing.Point(149, 116)
		Me.lblDatabasePath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblDatabasePath.Name = "lblDatabasePath"
		Me.lblDatabasePath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDatabasePath.Size = New System.Drawing.Size(253, 16)
		Me.lblDatabasePath.TabIndex = 20
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.Color.Black
		Me.Label3.Location = New System.Drawing.Point(0, 0)
		Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(134, 13)
		Me.Label3.TabIndex = 19
		Me.Label3.Tag = "#c61#"
		Me.Label3.Text = "Enable Hybrid Option"
		Me.Label3.Visible = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.Black
		Me.Label2.Location = New System.Drawing.Point(0, 0)
		Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(134, 13)
		Me.Label2.TabIndex = 18
		Me.Label2.Tag = "#c62#"
		Me.Label2.Text = "Enable Hybrid Option"
		Me.Label2.Visible = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(128, 0, 0)
		Me.Label1.Location = New System.Drawing.Point(0, 0)
		Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(92, 16)
		Me.Label1.TabIndex = 14
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.Label1.Visible = False
		'
		'lblCopyright
		'
		Me.lblCopyright.AutoSize = True
		Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
		Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyright.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblCopyright.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblCopyright.Location = New System.Drawing.Point(123, 157)
		Me.lblCopyright.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblCopyright.Name = "lblCopyright"
		Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyright.Size = New System.Drawing.Size(279, 15)
		Me.lblCopyright.TabIndex = 12
		Me.lblCopyright.Tag = "#c63#"
		Me.lblCopyright.Text = "Copyright � 2012 to Honeywell (All rights reserved)"
		Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblPassword
		'
		Me.lblPassword.BackColor = System.Drawing.Color.Transparent
		Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPassword.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblPassword.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblPassword.Location = New System.Drawing.Point(144, 48)
		Me.lblPassword.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblPassword.Name = "lblPassword"
		Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPassword.Size = New System.Drawing.Size(64, 16)
		Me.lblPassword.TabIndex = 10
		Me.lblPassword.Tag = "#c64#"
		Me.lblPassword.Text = "Password:"
		'
		'lblOperator
		'
		Me.lblOperator.AutoSize = True
		Me.lblOperator.BackColor = System.Drawing.Color.Transparent
		Me.lblOperator.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOperator.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblOperator.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblOperator.Location = New System.Drawing.Point(144, 22)
		Me.lblOperator.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblOperator.Name = "lblOperator"
		Me.lblOperator.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOperator.Size = New System.Drawing.Size(57, 15)
		Me.lblOperator.TabIndex = 9
		Me.lblOperator.Tag = "#c65#"
		Me.lblOperator.Text = "Operator:"
		'
		'Check2
		'
		Me.Check2.BackColor = System.Drawing.Color.Transparent
		Me.Check2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Check2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Check2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Check2.Location = New System.Drawing.Point(0, 0)
		Me.Check2.Margin = New System.Windows.Forms.Padding(2)
		Me.Check2.Name = "Check2"
		Me.Check2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Check2.Size = New System.Drawing.Size(15, 13)
		Me.Check2.TabIndex = 17
		Me.Check2.UseVisualStyleBackColor = False
		'
		'FrmPassword
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(240, 240, 240)
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.CancelButton = Me.BtnExit
		Me.ClientSize = New System.Drawing.Size(413, 177)
		Me.Controls.Add(Me.VSElasticform)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(169, 161)
		Me.Margin = New System.Windows.Forms.Padding(2)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmPassword"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Tag = "#c54#"
		Me.Text = "Compass 2.0 Windows Downloader"
		Me.VSElasticform.ResumeLayout(False)
		Me.VSElasticform.PerformLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
