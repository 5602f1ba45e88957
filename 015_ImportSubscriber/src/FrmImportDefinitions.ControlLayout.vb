Partial Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportDefinitions))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
		Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuHelpInfo = New System.Windows.Forms.ToolStripMenuItem()
		Me.FrmSelFields = New System.Windows.Forms.GroupBox()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.Button1 = New System.Windows.Forms.Button()
		Me._btnInsert_2 = New System.Windows.Forms.Button()
		Me.btnImportActionHelp = New System.Windows.Forms.Button()
		Me.BtnRemoveAll = New System.Windows.Forms.Button()
		Me._btnInsert_1 = New System.Windows.Forms.Button()
		Me.BtnRemove = New System.Windows.Forms.Button()
		Me._btnInsert_0 = New System.Windows.Forms.Button()
		Me.LstSelectedFields = New System.Windows.Forms.ListBox()
		Me.LstImportFields = New System.Windows.Forms.ListBox()
		Me.lblAvailFields = New System.Windows.Forms.Label()
		Me.lblSelFields = New System.Windows.Forms.Label()
		Me.TimerPopulateSourceDetails = New System.Windows.Forms.Timer(components)
		Me.BtnCancel = New System.Windows.Forms.Button()
		Me.BtnSave = New System.Windows.Forms.Button()
		Me.FraRcvrGrp = New System.Windows.Forms.GroupBox()
		Me.ChkAllowOverride = New System.Windows.Forms.CheckBox()
		Me.TxtReceiverGroup = New System.Windows.Forms.TextBox()
		Me.BtnClose = New System.Windows.Forms.Button()
		Me.BtnTest = New System.Windows.Forms.Button()
		Me.BtnImport = New System.Windows.Forms.Button()
		Me.FraImpSrc = New System.Windows.Forms.GroupBox()
		Me.BtnClear = New System.Windows.Forms.Button()
		Me.BtnDelete = New System.Windows.Forms.Button()
		Me.BtnEdit = New System.Windows.Forms.Button()
		Me.BtnAdd = New System.Windows.Forms.Button()
		Me.lstImpSources = New System.Windows.Forms.ListBox()
		Me.FrmFieldDefinitions = New System.Windows.Forms.GroupBox()
		Me.FraFieldDelimiter = New System.Windows.Forms.Panel()
		Me._cmbDelimiter_3 = New System.Windows.Forms.RadioButton()
		Me._cmbDelimiter_2 = New System.Windows.Forms.RadioButton()
		Me._cmbDelimiter_1 = New System.Windows.Forms.RadioButton()
		Me._cmbDelimiter_0 = New System.Windows.Forms.RadioButton()
		Me.TxtAsciiValue = New System.Windows.Forms.TextBox()
		Me.lblAscii = New System.Windows.Forms.Label()
		Me.lblAsciiValue = New System.Windows.Forms.Label()
		Me.fraFixedLength = New System.Windows.Forms.Panel()
		Me.ChkCRBetweenRecords = New System.Windows.Forms.CheckBox()
		Me.txtFieldLength = New System.Windows.Forms.TextBox()
		Me.lblFieldLength = New System.Windows.Forms.Label()
		Me._optFormat_0 = New System.Windows.Forms.RadioButton()
		Me._optFormat_1 = New System.Windows.Forms.RadioButton()
		Me._optFormat_2 = New System.Windows.Forms.RadioButton()
		Me.TxtDefaultExtension = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblFileExtn = New System.Windows.Forms.Label()
		Me.fraImportAction = New System.Windows.Forms.GroupBox()
		Me.cmbImportAction = New System.Windows.Forms.ComboBox()
		Me.LblWait = New System.Windows.Forms.Label()
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
		Me.MainMenu1.SuspendLayout()
		Me.FrmSelFields.SuspendLayout()
		Me.FraRcvrGrp.SuspendLayout()
		Me.FraImpSrc.SuspendLayout()
		Me.FrmFieldDefinitions.SuspendLayout()
		Me.FraFieldDelimiter.SuspendLayout()
		Me.fraFixedLength.SuspendLayout()
		Me.fraImportAction.SuspendLayout()
		Me.SuspendLayout()
		'
		'MainMenu1
		'
		Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuHelp})
		Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
		Me.MainMenu1.Name = "MainMenu1"
		Me.MainMenu1.Size = New System.Drawing.Size(520, 25)
		Me.MainMenu1.TabIndex = 33
		Me.MainMenu1.Visible = False
		'
		'mnuFile
		'
		Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileExit})
		Me.mnuFile.Name = "mnuFile"
		Me.mnuFile.Size = New System.Drawing.Size(37, 21)
		Me.mnuFile.Text = "&File"
		Me.mnuFile.Visible = False
		'
		'mnuFileExit
		'
		Me.mnuFileExit.Name = "mnuFileExit"
		Me.mnuFileExit.Size = New System.Drawing.Size(92, 22)
		Me.mnuFileExit.Text = "&Exit"
		'
		'mnuHelp
		'
		Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpInfo})
		Me.mnuHelp.Name = "mnuHelp"
		Me.mnuHelp.Size = New System.Drawing.Size(44, 21)
		Me.mnuHelp.Text = "&Help"
		Me.mnuHelp.Visible = False
		'
		'mnuHelpInfo
		'
		Me.mnuHelpInfo.Name = "mnuHelpInfo"
		Me.mnuHelpInfo.Size = New System.Drawing.Size(95, 22)
		Me.mnuHelpInfo.Text = "Info"
		'
		'FrmSelFields
		'
		Me.FrmSelFields.BackColor = System.Drawing.Color.Transparent
		Me.FrmSelFields.Controls.Add(Me.Button2)
		Me.FrmSelFields.Controls.Add(Me.Button1)
		Me.FrmSelFields.Controls.Add(Me._btnInsert_2)
		Me.FrmSelFields.Controls.Add(Me.btnImportActionHelp)
		Me.FrmSelFields.Controls.Add(Me.BtnRemoveAll)
		Me.FrmSelFields.Controls.Add(Me._btnInsert_1)
		Me.FrmSelFields.Controls.Add(Me.BtnRemove)
		Me.FrmSelFields.Controls.Add(Me._btnInsert_0)
		Me.FrmSelFields.Controls.Add(Me.LstSelectedFields)
		Me.FrmSelFields.Controls.Add(Me.LstImportFields)
		Me.FrmSelFields.Controls.Add(Me.lblAvailFields)
		Me.FrmSelFields.Controls.Add(Me.lblSelFields)
		Me.FrmSelFields.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.FrmSelFields.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FrmSelFields.Location = New System.Drawing.Point(184, 211)
		Me.FrmSelFields.Name = "FrmSelFields"
		Me.FrmSelFields.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmSelFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrmSelFields.Size = New System.Drawing.Size(349, 292)
		Me.FrmSelFields.TabIndex = 3
		Me.FrmSelFields.TabStop = False
		Me.FrmSelFields.Text = "Select Fields"
		'
		'Button2
		'
		Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.Button2.FlatAppearance.BorderSize = 0
		Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Button2.Font = New System.Drawing.Font("Webdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
		Me.Button2.ForeColor = System.Drawing.Color.White
		Me.Button2.Location = New System.Drawing.Point(164, 94)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(19, 25)
		Me.Button2.TabIndex = 17
		Me.Button2.Text = "6"
		Me.Button2.UseVisualStyleBackColor = False
		'
		'Button1
		'
		Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.Button1.FlatAppearance.BorderSize = 0
		Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Button1.Font = New System.Drawing.Font("Webdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
		Me.Button1.ForeColor = System.Drawing.Color.White
		Me.Button1.Location = New System.Drawing.Point(164, 66)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(19, 25)
		Me.Button1.TabIndex = 16
		Me.Button1.Text = "5"
		Me.Button1.UseVisualStyleBackColor = False
		'
		'_btnInsert_2
		'
		Me._btnInsert_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me._btnInsert_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._btnInsert_2.FlatAppearance.BorderSize = 0
		Me._btnInsert_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me._btnInsert_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me._btnInsert_2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._btnInsert_2.ForeColor = System.Drawing.Color.White
		Me._btnInsert_2.Location = New System.Drawing.Point(156, 191)
		Me._btnInsert_2.Name = "_btnInsert_2"
		Me._btnInsert_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._btnInsert_2.Size = New System.Drawing.Size(36, 27)
		Me._btnInsert_2.TabIndex = 20
		Me._btnInsert_2.Text = ">>"
		Me._btnInsert_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._btnInsert_2.UseVisualStyleBackColor = False
		'
		'btnImportActionHelp
		'
		Me.btnImportActionHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnImportActionHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnImportActionHelp.FlatAppearance.BorderSize = 0
		Me.btnImportActionHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnImportActionHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnImportActionHelp.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnImportActionHelp.ForeColor = System.Drawing.Color.White
		Me.btnImportActionHelp.Location = New System.Drawing.Point(143, 17)
		Me.btnImportActionHelp.Name = "btnImportActionHelp"
		Me.btnImportActionHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnImportActionHelp.Size = New System.Drawing.Size(41, 22)
		Me.btnImportActionHelp.TabIndex = 24
		Me.btnImportActionHelp.Text = "Help"
		Me.btnImportActionHelp.UseVisualStyleBackColor = False
		Me.btnImportActionHelp.Visible = False
		'
		'BtnRemoveAll
		'
		Me.BtnRemoveAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnRemoveAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnRemoveAll.FlatAppearance.BorderSize = 0
		Me.BtnRemoveAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnRemoveAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnRemoveAll.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BtnRemoveAll.ForeColor = System.Drawing.Color.White
		Me.BtnRemoveAll.Location = New System.Drawing.Point(156, 247)
		Me.BtnRemoveAll.Name = "BtnRemoveAll"
		Me.BtnRemoveAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnRemoveAll.Size = New System.Drawing.Size(36, 27)
		Me.BtnRemoveAll.TabIndex = 22
		Me.BtnRemoveAll.Text = "<<"
		Me.BtnRemoveAll.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.BtnRemoveAll.UseVisualStyleBackColor = False
		'
		'_btnInsert_1
		'
		Me._btnInsert_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me._btnInsert_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._btnInsert_1.FlatAppearance.BorderSize = 0
		Me._btnInsert_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me._btnInsert_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me._btnInsert_1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._btnInsert_1.ForeColor = System.Drawing.Color.White
		Me._btnInsert_1.Location = New System.Drawing.Point(156, 135)
		Me._btnInsert_1.Name = "_btnInsert_1"
		Me._btnInsert_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._btnInsert_1.Size = New System.Drawing.Size(36, 27)
		Me._btnInsert_1.TabIndex = 18
		Me._btnInsert_1.Text = ">|"
		Me._btnInsert_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._btnInsert_1.UseVisualStyleBackColor = False
		'
		'BtnRemove
		'
		Me.BtnRemove.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnRemove.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnRemove.FlatAppearance.BorderSize = 0
		Me.BtnRemove.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnRemove.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BtnRemove.ForeColor = System.Drawing.Color.White
		Me.BtnRemove.Location = New System.Drawing.Point(156, 219)
		Me.BtnRemove.Name = "BtnRemove"
		Me.BtnRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnRemove.Size = New System.Drawing.Size(36, 27)
		Me.BtnRemove.TabIndex = 21
		Me.BtnRemove.Text = "<"
		Me.BtnRemove.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.BtnRemove.UseVisualStyleBackColor = False
		'
		'_btnInsert_0
		'
		Me._btnInsert_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me._btnInsert_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._btnInsert_0.FlatAppearance.BorderSize = 0
		Me._btnInsert_0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me._btnInsert_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me._btnInsert_0.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._btnInsert_0.ForeColor = System.Drawing.Color.White
		Me._btnInsert_0.Location = New System.Drawing.Point(156, 163)
		Me._btnInsert_0.Name = "_btnInsert_0"
		Me._btnInsert_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._btnInsert_0.Size = New System.Drawing.Size(36, 27)
		Me._btnInsert_0.TabIndex = 19
		Me._btnInsert_0.Text = ">"
		Me._btnInsert_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me._btnInsert_0.UseVisualStyleBackColor = False
		'
		'LstSelectedFields
		'
		Me.LstSelectedFields.BackColor = System.Drawing.Color.White
		Me.LstSelectedFields.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LstSelectedFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.LstSelectedFields.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.LstSelectedFields.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LstSelectedFields.ItemHeight = 15
		Me.LstSelectedFields.Location = New System.Drawing.Point(200, 57)
		Me.LstSelectedFields.Name = "LstSelectedFields"
		Me.LstSelectedFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LstSelectedFields.Size = New System.Drawing.Size(137, 227)
		Me.LstSelectedFields.TabIndex = 23
		Me.LstSelectedFields.Tag = "Selected Fields"
		'
		'LstImportFields
		'
		Me.LstImportFields.BackColor = System.Drawing.SystemColors.Window
		Me.LstImportFields.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LstImportFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.LstImportFields.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.LstImportFields.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LstImportFields.ItemHeight = 15
		Me.LstImportFields.Location = New System.Drawing.Point(11, 55)
		Me.LstImportFields.Name = "LstImportFields"
		Me.LstImportFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LstImportFields.Size = New System.Drawing.Size(137, 227)
		Me.LstImportFields.Sorted = True
		Me.LstImportFields.TabIndex = 15
		Me.LstImportFields.Tag = "Available Fields"
		'
		'lblAvailFields
		'
		Me.lblAvailFields.BackColor = System.Drawing.Color.Transparent
		Me.lblAvailFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAvailFields.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblAvailFields.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblAvailFields.Location = New System.Drawing.Point(8, 35)
		Me.lblAvailFields.Name = "lblAvailFields"
		Me.lblAvailFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAvailFields.Size = New System.Drawing.Size(97, 18)
		Me.lblAvailFields.TabIndex = 0
		Me.lblAvailFields.Text = "Available Fields"
		'
		'lblSelFields
		'
		Me.lblSelFields.BackColor = System.Drawing.Color.Transparent
		Me.lblSelFields.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelFields.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblSelFields.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblSelFields.Location = New System.Drawing.Point(200, 35)
		Me.lblSelFields.Name = "lblSelFields"
		Me.lblSelFields.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelFields.Size = New System.Drawing.Size(89, 18)
		Me.lblSelFields.TabIndex = 0
		Me.lblSelFields.Text = "Selected Fields"
		'
		'TimerPopulateSourceDetails
		'
		Me.TimerPopulateSourceDetails.Interval = 400
		'
		'BtnCancel
		'
		Me.BtnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnCancel.Enabled = False
		Me.BtnCancel.FlatAppearance.BorderSize = 0
		Me.BtnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnCancel.ForeColor = System.Drawing.Color.White
		Me.BtnCancel.Location = New System.Drawing.Point(392, 173)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnCancel.Size = New System.Drawing.Size(69, 27)
		Me.BtnCancel.TabIndex = 26
		Me.BtnCancel.Text = "&Cancel"
		Me.BtnCancel.UseVisualStyleBackColor = False
		'
		'BtnSave
		'
		Me.BtnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnSave.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnSave.FlatAppearance.BorderSize = 0
		Me.BtnSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnSave.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnSave.ForeColor = System.Drawing.Color.White
		Me.BtnSave.Location = New System.Drawing.Point(288, 173)
		Me.BtnSave.Name = "BtnSave"
		Me.BtnSave.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnSave.Size = New System.Drawing.Size(69, 27)
		Me.BtnSave.TabIndex = 25
		Me.BtnSave.Text = "&Save"
		Me.BtnSave.UseVisualStyleBackColor = False
		'
		'FraRcvrGrp
		'
		Me.FraRcvrGrp.BackColor = System.Drawing.Color.Transparent
		Me.FraRcvrGrp.Controls.Add(Me.ChkAllowOverride)
		Me.FraRcvrGrp.Controls.Add(Me.TxtReceiverGroup)
		Me.FraRcvrGrp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.FraRcvrGrp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FraRcvrGrp.Location = New System.Drawing.Point(311, 61)
		Me.FraRcvrGrp.Name = "FraRcvrGrp"
		Me.FraRcvrGrp.Padding = New System.Windows.Forms.Padding(0)
		Me.FraRcvrGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraRcvrGrp.Size = New System.Drawing.Size(121, 78)
		Me.FraRcvrGrp.TabIndex = 4
		Me.FraRcvrGrp.TabStop = False
		Me.FraRcvrGrp.Text = "Receiver Group"
		'
		'ChkAllowOverride
		'
		Me.ChkAllowOverride.AutoSize = True
		Me.ChkAllowOverride.BackColor = System.Drawing.Color.Transparent
		Me.ChkAllowOverride.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.ChkAllowOverride.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ChkAllowOverride.Location = New System.Drawing.Point(DEFAULT_FIELD_LENGTH, 53)
		Me.ChkAllowOverride.Name = "ChkAllowOverride"
		Me.ChkAllowOverride.Size = New System.Drawing.Size(104, 19)
		Me.ChkAllowOverride.TabIndex = 28
		Me.ChkAllowOverride.Text = "Allow &Override"
		Me.ChkAllowOverride.UseVisualStyleBackColor = False
		'
		'TxtReceiverGroup
		'
		Me.TxtReceiverGroup.AcceptsReturn = True
		Me.TxtReceiverGroup.BackColor = System.Drawing.SystemColors.Window
		Me.TxtReceiverGroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtReceiverGroup.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtReceiverGroup.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.TxtReceiverGroup.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtReceiverGroup.Location = New System.Drawing.Point(24, 25)
		Me.TxtReceiverGroup.MaxLength = 6
		Me.TxtReceiverGroup.Name = "TxtReceiverGroup"
		Me.TxtReceiverGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtReceiverGroup.Size = New System.Drawing.Size(77, 23)
		Me.TxtReceiverGroup.TabIndex = 27
		'
		'BtnClose
		'
		Me.BtnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtnClose.FlatAppearance.BorderSize = 0
		Me.BtnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnClose.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnClose.ForeColor = System.Drawing.Color.White
		Me.BtnClose.Location = New System.Drawing.Point(423, 19)
		Me.BtnClose.Name = "BtnClose"
		Me.BtnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnClose.Size = New System.Drawing.Size(69, 27)
		Me.BtnClose.TabIndex = 31
		Me.BtnClose.Text = "&Close"
		Me.BtnClose.UseVisualStyleBackColor = False
		'
		'BtnTest
		'
		Me.BtnTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnTest.FlatAppearance.BorderSize = 0
		Me.BtnTest.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnTest.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnTest.ForeColor = System.Drawing.Color.White
		Me.BtnTest.Location = New System.Drawing.Point(344, 19)
		Me.BtnTest.Name = "BtnTest"
		Me.BtnTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnTest.Size = New System.Drawing.Size(69, 27)
		Me.BtnTest.TabIndex = 30
		Me.BtnTest.Text = "&Preview"
		Me.BtnTest.UseVisualStyleBackColor = False
		'
		'BtnImport
		'
		Me.BtnImport.AutoSize = True
		Me.BtnImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnImport.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnImport.FlatAppearance.BorderSize = 0
		Me.BtnImport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnImport.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnImport.ForeColor = System.Drawing.Color.White
		Me.BtnImport.Location = New System.Drawing.Point(264, 19)
		Me.BtnImport.Name = "BtnImport"
		Me.BtnImport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnImport.Size = New System.Drawing.Size(69, 27)
		Me.BtnImport.TabIndex = 29
		Me.BtnImport.Text = "&Import"
		Me.BtnImport.UseVisualStyleBackColor = False
		'
		'FraImpSrc
		'
		Me.FraImpSrc.BackColor = System.Drawing.Color.Transparent
		Me.FraImpSrc.Controls.Add(Me.BtnClear)
		Me.FraImpSrc.Controls.Add(Me.BtnDelete)
		Me.FraImpSrc.Controls.Add(Me.BtnEdit)
		Me.FraImpSrc.Controls.Add(Me.BtnAdd)
		Me.FraImpSrc.Controls.Add(Me.lstImpSources)
		Me.FraImpSrc.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.FraImpSrc.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FraImpSrc.Location = New System.Drawing.Point(8, 14)
		Me.FraImpSrc.Name = "FraImpSrc"
		Me.FraImpSrc.Padding = New System.Windows.Forms.Padding(0)
		Me.FraImpSrc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraImpSrc.Size = New System.Drawing.Size(225, 189)
		Me.FraImpSrc.TabIndex = 1
		Me.FraImpSrc.TabStop = False
		Me.FraImpSrc.Text = "Import Sources"
		'
		'BtnClear
		'
		Me.BtnClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnClear.FlatAppearance.BorderSize = 0
		Me.BtnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnClear.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnClear.ForeColor = System.Drawing.Color.White
		Me.BtnClear.Location = New System.Drawing.Point(8, 125)
		Me.BtnClear.Name = "BtnClear"
		Me.BtnClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnClear.Size = New System.Drawing.Size(24, 17)
		Me.BtnClear.TabIndex = 2
		Me.BtnClear.Text = "..."
		Me.BtnClear.UseVisualStyleBackColor = False
		'
		'BtnDelete
		'
		Me.BtnDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnDelete.FlatAppearance.BorderSize = 0
		Me.BtnDelete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnDelete.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnDelete.ForeColor = System.Drawing.Color.White
		Me.BtnDelete.Location = New System.Drawing.Point(143, 158)
		Me.BtnDelete.Name = "BtnDelete"
		Me.BtnDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnDelete.Size = New System.Drawing.Size(65, 27)
		Me.BtnDelete.TabIndex = 5
		Me.BtnDelete.Text = "&Delete"
		Me.BtnDelete.UseVisualStyleBackColor = False
		'
		'BtnEdit
		'
		Me.BtnEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnEdit.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnEdit.FlatAppearance.BorderSize = 0
		Me.BtnEdit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnEdit.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnEdit.ForeColor = System.Drawing.Color.White
		Me.BtnEdit.Location = New System.Drawing.Point(80, 158)
		Me.BtnEdit.Name = "BtnEdit"
		Me.BtnEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnEdit.Size = New System.Drawing.Size(57, 27)
		Me.BtnEdit.TabIndex = 4
		Me.BtnEdit.Text = "&Edit"
		Me.BtnEdit.UseVisualStyleBackColor = False
		'
		'BtnAdd
		'
		Me.BtnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.BtnAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.BtnAdd.FlatAppearance.BorderSize = 0
		Me.BtnAdd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.BtnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BtnAdd.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.BtnAdd.ForeColor = System.Drawing.Color.White
		Me.BtnAdd.Location = New System.Drawing.Point(8, 158)
		Me.BtnAdd.Name = "BtnAdd"
		Me.BtnAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BtnAdd.Size = New System.Drawing.Size(65, 27)
		Me.BtnAdd.TabIndex = 3
		Me.BtnAdd.Text = "&Add"
		Me.BtnAdd.UseVisualStyleBackColor = False
		'
		'lstImpSources
		'
		Me.lstImpSources.BackColor = System.Drawing.SystemColors.Window
		Me.lstImpSources.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstImpSources.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lstImpSources.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstImpSources.ItemHeight = 15
		Me.lstImpSources.Location = New System.Drawing.Point(16, 17)
		Me.lstImpSources.Name = "lstImpSources"
		Me.lstImpSources.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstImpSources.Size = New System.Drawing.Size(193, 94)
		Me.lstImpSources.TabIndex = 1
		'
		'FrmFieldDefinitions
		'
		Me.FrmFieldDefinitions.BackColor = System.Drawing.Color.Transparent
		Me.FrmFieldDefinitions.Controls.Add(Me.FraFieldDelimiter)
		Me.FrmFieldDefinitions.Controls.Add(Me.fraFixedLength)
		Me.FrmFieldDefinitions.Controls.Add(Me._optFormat_0)
		Me.FrmFieldDefinitions.Controls.Add(Me._optFormat_1)
		Me.FrmFieldDefinitions.Controls.Add(Me._optFormat_2)
		Me.FrmFieldDefinitions.Controls.Add(Me.TxtDefaultExtension)
		Me.FrmFieldDefinitions.Controls.Add(Me.Label2)
		Me.FrmFieldDefinitions.Controls.Add(Me.Label1)
		Me.FrmFieldDefinitions.Controls.Add(Me.lblFileExtn)
		Me.FrmFieldDefinitions.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.FrmFieldDefinitions.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FrmFieldDefinitions.Location = New System.Drawing.Point(8, 211)
		Me.FrmFieldDefinitions.Name = "FrmFieldDefinitions"
		Me.FrmFieldDefinitions.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmFieldDefinitions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrmFieldDefinitions.Size = New System.Drawing.Size(169, 292)
		Me.FrmFieldDefinitions.TabIndex = 2
		Me.FrmFieldDefinitions.TabStop = False
		Me.FrmFieldDefinitions.Text = "File Properties"
		'
		'FraFieldDelimiter
		'
		Me.FraFieldDelimiter.BackColor = System.Drawing.Color.Transparent
		Me.FraFieldDelimiter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.FraFieldDelimiter.Controls.Add(Me._cmbDelimiter_3)
		Me.FraFieldDelimiter.Controls.Add(Me._cmbDelimiter_2)
		Me.FraFieldDelimiter.Controls.Add(Me._cmbDelimiter_1)
		Me.FraFieldDelimiter.Controls.Add(Me._cmbDelimiter_0)
		Me.FraFieldDelimiter.Controls.Add(Me.TxtAsciiValue)
		Me.FraFieldDelimiter.Controls.Add(Me.lblAscii)
		Me.FraFieldDelimiter.Controls.Add(Me.lblAsciiValue)
		Me.FraFieldDelimiter.Cursor = System.Windows.Forms.Cursors.Default
		Me.FraFieldDelimiter.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.FraFieldDelimiter.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FraFieldDelimiter.Location = New System.Drawing.Point(21, 149)
		Me.FraFieldDelimiter.Name = "FraFieldDelimiter"
		Me.FraFieldDelimiter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraFieldDelimiter.Size = New System.Drawing.Size(129, 130)
		Me.FraFieldDelimiter.TabIndex = DEFAULT_FIELD_LENGTH
		Me.FraFieldDelimiter.Text = "Field Delimiter"
		'
		'_cmbDelimiter_3
		'
		Me._cmbDelimiter_3.AutoSize = True
		Me._cmbDelimiter_3.Location = New System.Drawing.Point(13, 77)
		Me._cmbDelimiter_3.Name = "_cmbDelimiter_3"
		Me._cmbDelimiter_3.Size = New System.Drawing.Size(55, 19)
		Me._cmbDelimiter_3.TabIndex = 13
		Me._cmbDelimiter_3.TabStop = True
		Me._cmbDelimiter_3.Tag = "3"
		Me._cmbDelimiter_3.Text = "Other"
		Me._cmbDelimiter_3.UseVisualStyleBackColor = True
		'
		'_cmbDelimiter_2
		'
		Me._cmbDelimiter_2.AutoSize = True
		Me._cmbDelimiter_2.Location = New System.Drawing.Point(13, 54)
		Me._cmbDelimiter_2.Name = "_cmbDelimiter_2"
		Me._cmbDelimiter_2.Size = New System.Drawing.Size(56, 19)
		Me._cmbDelimiter_2.TabIndex = 12
		Me._cmbDelimiter_2.TabStop = True
		Me._cmbDelimiter_2.Tag = "2"
		Me._cmbDelimiter_2.Text = "Space"
		Me._cmbDelimiter_2.UseVisualStyleBackColor = True
		'
		'_cmbDelimiter_1
		'
		Me._cmbDelimiter_1.AutoSize = True
		Me._cmbDelimiter_1.Location = New System.Drawing.Point(13, 32)
		Me._cmbDelimiter_1.Name = "_cmbDelimiter_1"
		Me._cmbDelimiter_1.Size = New System.Drawing.Size(45, 19)
		Me._cmbDelimiter_1.TabIndex = 11
		Me._cmbDelimiter_1.TabStop = True
		Me._cmbDelimiter_1.Tag = "1"
		Me._cmbDelimiter_1.Text = "Tab"
		Me._cmbDelimiter_1.UseVisualStyleBackColor = True
		'
		'_cmbDelimiter_0
		'
		Me._cmbDelimiter_0.AutoSize = True
		Me._cmbDelimiter_0.Location = New System.Drawing.Point(13, 9)
		Me._cmbDelimiter_0.Name = "_cmbDelimiter_0"
		Me._cmbDelimiter_0.Size = New System.Drawing.Size(68, 19)
		Me._cmbDelimiter_0.TabIndex = DEFAULT_FIELD_LENGTH
		Me._cmbDelimiter_0.TabStop = True
		Me._cmbDelimiter_0.Tag = "0"
		Me._cmbDelimiter_0.Text = "Comma"
		Me._cmbDelimiter_0.UseVisualStyleBackColor = True
		'
		'TxtAsciiValue
		'
		Me.TxtAsciiValue.AcceptsReturn = True
		Me.TxtAsciiValue.BackColor = System.Drawing.SystemColors.Window
		Me.TxtAsciiValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtAsciiValue.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtAsciiValue.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.TxtAsciiValue.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtAsciiValue.Location = New System.Drawing.Point(72, 97)
		Me.TxtAsciiValue.MaxLength = 3
		Me.TxtAsciiValue.Name = "TxtAsciiValue"
		Me.TxtAsciiValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtAsciiValue.Size = New System.Drawing.Size(33, 23)
		Me.TxtAsciiValue.TabIndex = 14
		Me.TxtAsciiValue.Tag = "ASCII #"
		'
		'lblAscii
		'
		Me.lblAscii.BackColor = System.Drawing.Color.Transparent
		Me.lblAscii.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAscii.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblAscii.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblAscii.Location = New System.Drawing.Point(16, 101)
		Me.lblAscii.Name = "lblAscii"
		Me.lblAscii.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAscii.Size = New System.Drawing.Size(49, 18)
		Me.lblAscii.TabIndex = 0
		Me.lblAscii.Text = "ASCII #"
		'
		'lblAsciiValue
		'
		Me.lblAsciiValue.BackColor = System.Drawing.Color.Transparent
		Me.lblAsciiValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAsciiValue.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblAsciiValue.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblAsciiValue.Location = New System.Drawing.Point(104, 112)
		Me.lblAsciiValue.Name = "lblAsciiValue"
		Me.lblAsciiValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAsciiValue.Size = New System.Drawing.Size(17, 18)
		Me.lblAsciiValue.TabIndex = 0
		'
		'fraFixedLength
		'
		Me.fraFixedLength.BackColor = System.Drawing.Color.Transparent
		Me.fraFixedLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.fraFixedLength.Controls.Add(Me.ChkCRBetweenRecords)
		Me.fraFixedLength.Controls.Add(Me.txtFieldLength)
		Me.fraFixedLength.Controls.Add(Me.lblFieldLength)
		Me.fraFixedLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraFixedLength.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.fraFixedLength.ForeColor = System.Drawing.SystemColors.WindowText
		Me.fraFixedLength.Location = New System.Drawing.Point(8, 145)
		Me.fraFixedLength.Name = "fraFixedLength"
		Me.fraFixedLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFixedLength.Size = New System.Drawing.Size(153, 93)
		Me.fraFixedLength.TabIndex = 11
		Me.fraFixedLength.Visible = False
		'
		'ChkCRBetweenRecords
		'
		Me.ChkCRBetweenRecords.AutoSize = True
		Me.ChkCRBetweenRecords.BackColor = System.Drawing.Color.Transparent
		Me.ChkCRBetweenRecords.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkCRBetweenRecords.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ChkCRBetweenRecords.Location = New System.Drawing.Point(17, 16)
		Me.ChkCRBetweenRecords.Name = "ChkCRBetweenRecords"
		Me.ChkCRBetweenRecords.Size = New System.Drawing.Size(117, 19)
		Me.ChkCRBetweenRecords.TabIndex = 19
		Me.ChkCRBetweenRecords.Text = "<CRLF> Records"
		Me.ChkCRBetweenRecords.UseVisualStyleBackColor = False
		'
		'txtFieldLength
		'
		Me.txtFieldLength.AcceptsReturn = True
		Me.txtFieldLength.BackColor = System.Drawing.SystemColors.Window
		Me.txtFieldLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtFieldLength.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFieldLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFieldLength.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFieldLength.Location = New System.Drawing.Point(104, 49)
		Me.txtFieldLength.MaxLength = 2
		Me.txtFieldLength.Name = "txtFieldLength"
		Me.txtFieldLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFieldLength.Size = New System.Drawing.Size(25, 20)
		Me.txtFieldLength.TabIndex = 16
		'
		'lblFieldLength
		'
		Me.lblFieldLength.BackColor = System.Drawing.Color.Transparent
		Me.lblFieldLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFieldLength.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblFieldLength.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblFieldLength.Location = New System.Drawing.Point(8, 51)
		Me.lblFieldLength.Name = "lblFieldLength"
		Me.lblFieldLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFieldLength.Size = New System.Drawing.Size(133, 18)
		Me.lblFieldLength.TabIndex = 0
		Me.lblFieldLength.Text = "Field Length"
		'
		'_optFormat_0
		'
		Me._optFormat_0.AutoSize = True
		Me._optFormat_0.BackColor = System.Drawing.Color.Transparent
		Me._optFormat_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._optFormat_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._optFormat_0.Location = New System.Drawing.Point(14, 123)
		Me._optFormat_0.Name = "_optFormat_0"
		Me._optFormat_0.Size = New System.Drawing.Size(109, 19)
		Me._optFormat_0.TabIndex = 9
		Me._optFormat_0.TabStop = True
		Me._optFormat_0.Tag = "0"
		Me._optFormat_0.Text = "Text - Delimited"
		Me._optFormat_0.UseVisualStyleBackColor = False
		'
		'_optFormat_1
		'
		Me._optFormat_1.AutoSize = True
		Me._optFormat_1.BackColor = System.Drawing.Color.Transparent
		Me._optFormat_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._optFormat_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._optFormat_1.Location = New System.Drawing.Point(14, 103)
		Me._optFormat_1.Name = "_optFormat_1"
		Me._optFormat_1.Size = New System.Drawing.Size(125, 19)
		Me._optFormat_1.TabIndex = 8
		Me._optFormat_1.TabStop = True
		Me._optFormat_1.Tag = "1"
		Me._optFormat_1.Text = "Text - Fixed Length"
		Me._optFormat_1.UseVisualStyleBackColor = False
		'
		'_optFormat_2
		'
		Me._optFormat_2.AutoSize = True
		Me._optFormat_2.BackColor = System.Drawing.Color.Transparent
		Me._optFormat_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me._optFormat_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._optFormat_2.Location = New System.Drawing.Point(14, 65)
		Me._optFormat_2.Name = "_optFormat_2"
		Me._optFormat_2.Size = New System.Drawing.Size(132, 19)
		Me._optFormat_2.TabIndex = 7
		Me._optFormat_2.TabStop = True
		Me._optFormat_2.Tag = "2"
		Me._optFormat_2.Text = "Excel -Tab delimited"
		Me._optFormat_2.UseVisualStyleBackColor = False
		'
		'TxtDefaultExtension
		'
		Me.TxtDefaultExtension.AcceptsReturn = True
		Me.TxtDefaultExtension.BackColor = System.Drawing.SystemColors.Window
		Me.TxtDefaultExtension.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TxtDefaultExtension.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtDefaultExtension.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtDefaultExtension.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtDefaultExtension.Location = New System.Drawing.Point(120, 25)
		Me.TxtDefaultExtension.MaxLength = 3
		Me.TxtDefaultExtension.Name = "TxtDefaultExtension"
		Me.TxtDefaultExtension.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtDefaultExtension.Size = New System.Drawing.Size(37, 20)
		Me.TxtDefaultExtension.TabIndex = 6
		Me.TxtDefaultExtension.Tag = "Default Extension"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label2.Location = New System.Drawing.Point(64, 85)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(80, 15)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "text file"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Location = New System.Drawing.Point(8, 43)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(113, 18)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Format"
		'
		'lblFileExtn
		'
		Me.lblFileExtn.BackColor = System.Drawing.Color.Transparent
		Me.lblFileExtn.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFileExtn.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblFileExtn.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblFileExtn.Location = New System.Drawing.Point(8, 25)
		Me.lblFileExtn.Name = "lblFileExtn"
		Me.lblFileExtn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFileExtn.Size = New System.Drawing.Size(105, 18)
		Me.lblFileExtn.TabIndex = 0
		Me.lblFileExtn.Text = "Default Extension"
		'
		'fraImportAction
		'
		Me.fraImportAction.BackColor = System.Drawing.Color.Transparent
		Me.fraImportAction.Controls.Add(Me.cmbImportAction)
		Me.fraImportAction.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraImportAction.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraImportAction.Location = New System.Drawing.Point(539, 97)
		Me.fraImportAction.Name = "fraImportAction"
		Me.fraImportAction.Padding = New System.Windows.Forms.Padding(0)
		Me.fraImportAction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraImportAction.Size = New System.Drawing.Size(49, 36)
		Me.fraImportAction.TabIndex = 0
		Me.fraImportAction.TabStop = False
		Me.fraImportAction.Text = "Import Action"
		Me.fraImportAction.Visible = False
		'
		'cmbImportAction
		'
		Me.cmbImportAction.BackColor = System.Drawing.SystemColors.Window
		Me.cmbImportAction.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbImportAction.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbImportAction.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbImportAction.Location = New System.Drawing.Point(16, 25)
		Me.cmbImportAction.Name = "cmbImportAction"
		Me.cmbImportAction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbImportAction.Size = New System.Drawing.Size(89, 22)
		Me.cmbImportAction.TabIndex = 33
		'
		'LblWait
		'
		Me.LblWait.BackColor = System.Drawing.Color.Transparent
		Me.LblWait.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblWait.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblWait.ForeColor = System.Drawing.Color.Red
		Me.LblWait.Location = New System.Drawing.Point(303, 146)
		Me.LblWait.Name = "LblWait"
		Me.LblWait.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblWait.Size = New System.Drawing.Size(170, 18)
		Me.LblWait.TabIndex = 0
		Me.LblWait.Text = "Wait Message"
		Me.LblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.LblWait.Visible = False
		'
		'FrmImportDefinitions
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.CancelButton = Me.BtnClose
		Me.ClientSize = New System.Drawing.Size(545, 535)
		Me.Controls.Add(Me.FrmSelFields)
		Me.Controls.Add(Me.BtnCancel)
		Me.Controls.Add(Me.BtnSave)
		Me.Controls.Add(Me.FraRcvrGrp)
		Me.Controls.Add(Me.BtnClose)
		Me.Controls.Add(Me.BtnTest)
		Me.Controls.Add(Me.BtnImport)
		Me.Controls.Add(Me.FraImpSrc)
		Me.Controls.Add(Me.FrmFieldDefinitions)
		Me.Controls.Add(Me.fraImportAction)
		Me.Controls.Add(Me.LblWait)
		Me.Controls.Add(Me.MainMenu1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(87, 140)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmImportDefinitions"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Tag = "#c3#"
		Me.Text = "Define Import Sources"
		Me.MainMenu1.ResumeLayout(False)
		Me.MainMenu1.PerformLayout()
		Me.FrmSelFields.ResumeLayout(False)
		Me.FraRcvrGrp.ResumeLayout(False)
		Me.FraRcvrGrp.PerformLayout()
		Me.FraImpSrc.ResumeLayout(False)
		Me.FrmFieldDefinitions.ResumeLayout(False)
		Me.FrmFieldDefinitions.PerformLayout()
		Me.FraFieldDelimiter.ResumeLayout(False)
		Me.FraFieldDelimiter.PerformLayout()
		Me.fraFixedLength.ResumeLayout(False)
		Me.fraFixedLength.PerformLayout()
		Me.fraImportAction.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
