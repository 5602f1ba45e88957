Partial Friend Class FrmImportSubscribers
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportSubscribers))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportSelAction = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuImportAction_1 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuImportAction_2 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuImportAction_3 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuImportAction_4 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuImportAction_5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActionSkipFile = New System.Windows.Forms.ToolStripMenuItem
        Me.VSEForm = New System.Windows.Forms.Panel
        Me.cmdAdvOptions = New System.Windows.Forms.Button
        Me.ImportProgressBar = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkIgnoreFirst = New System.Windows.Forms.CheckBox
        Me.txtAcct = New System.Windows.Forms.TextBox
        Me.TxtReceiverGroup = New System.Windows.Forms.TextBox
        Me.VSEProgress = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.lblDeleted = New System.Windows.Forms.Label
        Me.LblRecord = New System.Windows.Forms.Label
        Me.LblAdded = New System.Windows.Forms.Label
        Me.LblUpdated = New System.Windows.Forms.Label
        Me.LblAccountNumber = New System.Windows.Forms.Label
        Me.LblReceiverGroup = New System.Windows.Forms.Label
        Me.CmbImportSources = New System.Windows.Forms.ComboBox
        Me.BtnImport = New System.Windows.Forms.Button
        Me.BtnClose = New System.Windows.Forms.Button
        Me.lblAcct = New System.Windows.Forms.Label
        Me.lblEscape = New System.Windows.Forms.Label
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog
        Me.mnuImportAction = New Microsoft.VisualBasic.Compatibility.VB6.ToolStripMenuItemArray(Me.components)
        Me.CtlSingleList1 = New PanelsListBox.ctlSingleList
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.
        'Do not modify it using the code editor.
        Me.MainMenu1.SuspendLayout()
        Me.VSEForm.SuspendLayout()
        Me.VSEProgress.SuspendLayout()
        CType(Me.mnuImportAction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.BackColor = System.Drawing.Color.Transparent
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(352, 24)
        Me.MainMenu1.TabIndex = 0
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImportSelAction, Me.mnuActionSkipFile})
        Me.mnuOptions.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuOptions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuImportSelAction
        '
        Me.mnuImportSelAction.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuImportAction_1, Me._mnuImportAction_2, Me._mnuImportAction_3, Me._mnuImportAction_4, Me._mnuImportAction_5})
        Me.mnuImportSelAction.Name = "mnuImportSelAction"
        Me.mnuImportSelAction.Size = New System.Drawing.Size(197, 22)
        Me.mnuImportSelAction.Text = "Default Import Action"
        '
        '_mnuImportAction_1
        '
        Me.mnuImportAction.SetIndex(Me._mnuImportAction_1, CType(1, Short))
        Me._mnuImportAction_1.Name = "_mnuImportAction_1"
        Me._mnuImportAction_1.Size = New System.Drawing.Size(145, 22)
        Me._mnuImportAction_1.Text = "Add only"
        '
        '_mnuImportAction_2
        '
        Me.mnuImportAction.SetIndex(Me._mnuImportAction_2, CType(2, Short))
        Me._mnuImportAction_2.Name = "_mnuImportAction_2"
        Me._mnuImportAction_2.Size = New System.Drawing.Size(145, 22)
        Me._mnuImportAction_2.Text = "Update Only"
        '
        '_mnuImportAction_3
        '
        Me._mnuImportAction_3.Checked = True
        Me._mnuImportAction_3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuImportAction.SetIndex(Me._mnuImportAction_3, CType(3, Short))
        Me._mnuImportAction_3.Name = "_mnuImportAction_3"
        Me._mnuImportAction_3.Size = New System.Drawing.Size(145, 22)
        Me._mnuImportAction_3.Text = "Add / Update"
        '
        '_mnuImportAction_4
        '
        Me.mnuImportAction.SetIndex(Me._mnuImportAction_4, CType(4, Short))
        Me._mnuImportAction_4.Name = "_mnuImportAction_4"
        Me._mnuImportAction_4.Size = New System.Drawing.Size(145, 22)
        Me._mnuImportAction_4.Text = "Delete"
        '
        '_mnuImportAction_5
        '
        Me._mnuImportAction_5.Enabled = False
        Me.mnuImportAction.SetIndex(Me._mnuImportAction_5, CType(5, Short))
        Me._mnuImportAction_5.Name = "_mnuImportAction_5"
        Me._mnuImportAction_5.Size = New System.Drawing.Size(145, 22)
        Me._mnuImportAction_5.Text = "Ignore"
        Me._mnuImportAction_5.Visible = False
        '
        'mnuActionSkipFile
        '
        Me.mnuActionSkipFile.Name = "mnuActionSkipFile"
        Me.mnuActionSkipFile.Size = New System.Drawing.Size(197, 22)
        Me.mnuActionSkipFile.Text = "Skip Action in Input file"
        '
        'VSEForm
        '
        Me.VSEForm.BackColor = System.Drawing.Color.Transparent
        Me.VSEForm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VSEForm.Controls.Add(Me.cmdAdvOptions)
        Me.VSEForm.Controls.Add(Me.ImportProgressBar)
        Me.VSEForm.Controls.Add(Me.Label2)
        Me.VSEForm.Controls.Add(Me.Label1)
        Me.VSEForm.Controls.Add(Me.chkIgnoreFirst)
        Me.VSEForm.Controls.Add(Me.txtAcct)
        Me.VSEForm.Controls.Add(Me.TxtReceiverGroup)
        Me.VSEForm.Controls.Add(Me.VSEProgress)
        Me.VSEForm.Controls.Add(Me.CmbImportSources)
        Me.VSEForm.Controls.Add(Me.BtnImport)
        Me.VSEForm.Controls.Add(Me.BtnClose)
        Me.VSEForm.Controls.Add(Me.lblAcct)
        Me.VSEForm.Controls.Add(Me.lblEscape)
        Me.VSEForm.Location = New System.Drawing.Point(1, 24)
        Me.VSEForm.Name = "VSEForm"
        Me.VSEForm.Size = New System.Drawing.Size(348, 311)
        Me.VSEForm.TabIndex = 0
        '
        'cmdAdvOptions
        '
        Me.cmdAdvOptions.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdAdvOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdvOptions.FlatAppearance.BorderSize = 0
        Me.cmdAdvOptions.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdAdvOptions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAdvOptions.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdAdvOptions.ForeColor = System.Drawing.Color.White
        Me.cmdAdvOptions.Location = New System.Drawing.Point(240, 24)
        Me.cmdAdvOptions.Name = "cmdAdvOptions"
        Me.cmdAdvOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdvOptions.Size = New System.Drawing.Size(98, 22)
        Me.cmdAdvOptions.TabIndex = 7
        Me.cmdAdvOptions.Text = "More &Options"
        Me.cmdAdvOptions.UseVisualStyleBackColor = False
        Me.cmdAdvOptions.Visible = False
        '
        'ImportProgressBar
        '
        Me.ImportProgressBar.Location = New System.Drawing.Point(11, 281)
        Me.ImportProgressBar.Name = "ImportProgressBar"
        Me.ImportProgressBar.Size = New System.Drawing.Size(327, 15)
        Me.ImportProgressBar.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(13, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Receiver"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(13, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Import Sources"
        '
        'chkIgnoreFirst
        '
        Me.chkIgnoreFirst.AutoSize = True
        Me.chkIgnoreFirst.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreFirst.Checked = True
        Me.chkIgnoreFirst.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoreFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreFirst.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkIgnoreFirst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkIgnoreFirst.Location = New System.Drawing.Point(208, 72)
        Me.chkIgnoreFirst.Name = "chkIgnoreFirst"
        Me.chkIgnoreFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreFirst.Size = New System.Drawing.Size(130, 19)
        Me.chkIgnoreFirst.TabIndex = 4
        Me.chkIgnoreFirst.Text = "Ignore Header row  "
        Me.chkIgnoreFirst.UseVisualStyleBackColor = False
        '
        'txtAcct
        '
        Me.txtAcct.AcceptsReturn = True
        Me.txtAcct.BackColor = System.Drawing.SystemColors.Window
        Me.txtAcct.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcct.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAcct.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtAcct.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAcct.Location = New System.Drawing.Point(104, 73)
        Me.txtAcct.MaxLength = 0
        Me.txtAcct.Name = "txtAcct"
        Me.txtAcct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAcct.Size = New System.Drawing.Size(72, 23)
        Me.txtAcct.TabIndex = 3
        '
        'TxtReceiverGroup
        '
        Me.TxtReceiverGroup.AcceptsReturn = True
        Me.TxtReceiverGroup.BackColor = System.Drawing.SystemColors.Window
        Me.TxtReceiverGroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtReceiverGroup.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReceiverGroup.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.TxtReceiverGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtReceiverGroup.Location = New System.Drawing.Point(16, 73)
        Me.TxtReceiverGroup.MaxLength = 6
        Me.TxtReceiverGroup.Name = "TxtReceiverGroup"
        Me.TxtReceiverGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReceiverGroup.Size = New System.Drawing.Size(72, 23)
        Me.TxtReceiverGroup.TabIndex = 2
        Me.TxtReceiverGroup.Tag = "Receiver Group"
        Me.TxtReceiverGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'VSEProgress
        '
        Me.VSEProgress.BackColor = System.Drawing.Color.Transparent
        Me.VSEProgress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VSEProgress.Controls.Add(Me.Label10)
        Me.VSEProgress.Controls.Add(Me.Label9)
        Me.VSEProgress.Controls.Add(Me.Label7)
        Me.VSEProgress.Controls.Add(Me.Label6)
        Me.VSEProgress.Controls.Add(Me.Label5)
        Me.VSEProgress.Controls.Add(Me.Label4)
        Me.VSEProgress.Controls.Add(Me.Label3)
        Me.VSEProgress.Controls.Add(Me.cmdClear)
        Me.VSEProgress.Controls.Add(Me.lblDeleted)
        Me.VSEProgress.Controls.Add(Me.LblRecord)
        Me.VSEProgress.Controls.Add(Me.LblAdded)
        Me.VSEProgress.Controls.Add(Me.LblUpdated)
        Me.VSEProgress.Controls.Add(Me.LblAccountNumber)
        Me.VSEProgress.Controls.Add(Me.LblReceiverGroup)
        Me.VSEProgress.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.VSEProgress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VSEProgress.Location = New System.Drawing.Point(10, 102)
        Me.VSEProgress.Name = "VSEProgress"
        Me.VSEProgress.Size = New System.Drawing.Size(329, 157)
        Me.VSEProgress.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label10.Location = New System.Drawing.Point(227, 103)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 15)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Deleted"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Location = New System.Drawing.Point(124, 103)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 15)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Updated"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Location = New System.Drawing.Point(22, 103)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Added"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Location = New System.Drawing.Point(168, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Account Number"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(20, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Receiver Group"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(20, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Record #"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Location = New System.Drawing.Point(3, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Processing"
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.FlatAppearance.BorderSize = 0
        Me.cmdClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClear.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdClear.ForeColor = System.Drawing.Color.White
        Me.cmdClear.Location = New System.Drawing.Point(250, 5)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(71, 22)
        Me.cmdClear.TabIndex = 8
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'lblDeleted
        '
        Me.lblDeleted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDeleted.Location = New System.Drawing.Point(230, 127)
        Me.lblDeleted.Name = "lblDeleted"
        Me.lblDeleted.Size = New System.Drawing.Size(74, 20)
        Me.lblDeleted.TabIndex = 0
        '
        'LblRecord
        '
        Me.LblRecord.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblRecord.Location = New System.Drawing.Point(111, 22)
        Me.LblRecord.Name = "LblRecord"
        Me.LblRecord.Size = New System.Drawing.Size(133, 20)
        Me.LblRecord.TabIndex = 0
        '
        'LblAdded
        '
        Me.LblAdded.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblAdded.Location = New System.Drawing.Point(27, 127)
        Me.LblAdded.Name = "LblAdded"
        Me.LblAdded.Size = New System.Drawing.Size(74, 20)
        Me.LblAdded.TabIndex = 0
        '
        'LblUpdated
        '
        Me.LblUpdated.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblUpdated.Location = New System.Drawing.Point(127, 127)
        Me.LblUpdated.Name = "LblUpdated"
        Me.LblUpdated.Size = New System.Drawing.Size(75, 20)
        Me.LblUpdated.TabIndex = 0
        '
        'LblAccountNumber
        '
        Me.LblAccountNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblAccountNumber.Location = New System.Drawing.Point(172, 79)
        Me.LblAccountNumber.Name = "LblAccountNumber"
        Me.LblAccountNumber.Size = New System.Drawing.Size(132, 19)
        Me.LblAccountNumber.TabIndex = 0
        '
        'LblReceiverGroup
        '
        Me.LblReceiverGroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblReceiverGroup.Location = New System.Drawing.Point(25, 79)
        Me.LblReceiverGroup.Name = "LblReceiverGroup"
        Me.LblReceiverGroup.Size = New System.Drawing.Size(132, 19)
        Me.LblReceiverGroup.TabIndex = 0
        '
        'CmbImportSources
        '
        Me.CmbImportSources.BackColor = System.Drawing.SystemColors.Window
        Me.CmbImportSources.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbImportSources.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbImportSources.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmbImportSources.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbImportSources.Location = New System.Drawing.Point(16, 22)
        Me.CmbImportSources.Name = "CmbImportSources"
        Me.CmbImportSources.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbImportSources.Size = New System.Drawing.Size(181, 23)
        Me.CmbImportSources.TabIndex = 1
        Me.CmbImportSources.Tag = "Import Sources"
        '
        'BtnImport
        '
        Me.BtnImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.BtnImport.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnImport.FlatAppearance.BorderSize = 0
        Me.BtnImport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.BtnImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImport.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.BtnImport.ForeColor = System.Drawing.Color.White
        Me.BtnImport.Location = New System.Drawing.Point(240, 4)
        Me.BtnImport.Name = "BtnImport"
        Me.BtnImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnImport.Size = New System.Drawing.Size(98, 22)
        Me.BtnImport.TabIndex = 5
        Me.BtnImport.Text = "I&mport"
        Me.BtnImport.UseVisualStyleBackColor = False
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
        Me.BtnClose.Location = New System.Drawing.Point(240, 36)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnClose.Size = New System.Drawing.Size(98, 22)
        Me.BtnClose.TabIndex = 6
        Me.BtnClose.Text = "C&lose"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'lblAcct
        '
        Me.lblAcct.BackColor = System.Drawing.Color.Transparent
        Me.lblAcct.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAcct.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblAcct.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblAcct.Location = New System.Drawing.Point(104, 49)
        Me.lblAcct.Name = "lblAcct"
        Me.lblAcct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAcct.Size = New System.Drawing.Size(130, 19)
        Me.lblAcct.TabIndex = 0
        Me.lblAcct.Text = "Starting Account No."
        '
        'lblEscape
        '
        Me.lblEscape.BackColor = System.Drawing.Color.Transparent
        Me.lblEscape.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEscape.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEscape.ForeColor = System.Drawing.Color.Red
        Me.lblEscape.Location = New System.Drawing.Point(200, 258)
        Me.lblEscape.Name = "lblEscape"
        Me.lblEscape.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEscape.Size = New System.Drawing.Size(139, 20)
        Me.lblEscape.TabIndex = 0
        Me.lblEscape.Text = "Press Escape to Cancel"
        Me.lblEscape.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblEscape.Visible = False
        '
        'CtlSingleList1
        '
        Me.CtlSingleList1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CtlSingleList1.BackgroundImage = CType(resources.GetObject("CtlSingleList1.BackgroundImage"), System.Drawing.Image)
        Me.CtlSingleList1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CtlSingleList1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtlSingleList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CtlSingleList1.Location = New System.Drawing.Point(183, -55)
        Me.CtlSingleList1.MinimumSize = New System.Drawing.Size(154, 58)
        Me.CtlSingleList1.Name = "CtlSingleList1"
        Me.CtlSingleList1.panel_type_rev_id = 0
        Me.CtlSingleList1.Size = New System.Drawing.Size(154, 78)
        Me.CtlSingleList1.TabIndex = 2
        Me.CtlSingleList1.Visible = False
        '
        'FrmImportSubscribers
        '
        Me.AcceptButton = Me.BtnImport
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(352, 338)
        Me.Controls.Add(Me.VSEForm)
        Me.Controls.Add(Me.CtlSingleList1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(238, 188)
        Me.Name = "FrmImportSubscribers"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Subscribers"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.VSEForm.ResumeLayout(False)
        Me.VSEForm.PerformLayout()
        Me.VSEProgress.ResumeLayout(False)
        Me.VSEProgress.PerformLayout()
        CType(Me.mnuImportAction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
