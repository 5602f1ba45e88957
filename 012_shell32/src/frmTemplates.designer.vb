Partial Class frmTemplates
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplates))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lblrecodpos = New System.Windows.Forms.Label()
        Me.tg_templates = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.txtPageNumber = New System.Windows.Forms.TextBox()
        Me.cmdPrevPage_2 = New System.Windows.Forms.Button()
        Me.cmdPrevPage_3 = New System.Windows.Forms.Button()
        Me.cmdPrevPage_4 = New System.Windows.Forms.Button()
        Me.cmdPrevPage_0 = New System.Windows.Forms.Button()
        Me.cmdPrevPage_1 = New System.Windows.Forms.Button()
        Me.vsePageno = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CmdEdit = New System.Windows.Forms.Button()
        Me.CmdImport = New System.Windows.Forms.Button()
        Me.CmdExport = New System.Windows.Forms.Button()
        Me.VseSearch = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTemplateNameBegin = New System.Windows.Forms.TextBox()
        Me.ctlSingleList1 = New PanelsListBox.ctlSingleList()
        Me.cmdrefresh_0 = New System.Windows.Forms.Button()
        Me.cmdrefresh_1 = New System.Windows.Forms.Button()
        Me.chkAllRevisions = New System.Windows.Forms.CheckBox()
        Me.vseRecords = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.cmdaddTemplate = New System.Windows.Forms.Button()
        Me.cmdclose = New System.Windows.Forms.Button()
        Me.cmdCopyToTemplate = New System.Windows.Forms.Button()
        Me.cmdTemplateModify = New System.Windows.Forms.Button()
        Me.cmddelete = New System.Windows.Forms.Button()
        Me.txtRecordPos = New System.Windows.Forms.TextBox()
        Me.timerPanelOpen = New System.Windows.Forms.Timer(Me.components)
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.GroupBox2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.tg_templates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.VseSearch.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Controls.Add(Me.SplitContainer1)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1016, 734)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Available Templates"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 123)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1010, 548)
        Me.Panel3.TabIndex = 0
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.SplitContainer2)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(14, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(981, 517)
        Me.Panel8.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblrecodpos)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.tg_templates)
        Me.SplitContainer2.Size = New System.Drawing.Size(981, 517)
        Me.SplitContainer2.SplitterDistance = 25
        Me.SplitContainer2.TabIndex = 0
        '
        'lblrecodpos
        '
        Me.lblrecodpos.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblrecodpos.Location = New System.Drawing.Point(819, 0)
        Me.lblrecodpos.Name = "lblrecodpos"
        Me.lblrecodpos.Size = New System.Drawing.Size(162, 25)
        Me.lblrecodpos.TabIndex = 0
        '
        'tg_templates
        '
        Me.tg_templates.AllowUserToAddRows = False
        Me.tg_templates.AllowUserToDeleteRows = False
        Me.tg_templates.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.tg_templates.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.tg_templates.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.tg_templates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tg_templates.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.tg_templates.Location = New System.Drawing.Point(0, 0)
        Me.tg_templates.MultiSelect = False
        Me.tg_templates.Name = "tg_templates"
        Me.tg_templates.ReadOnly = True
        Me.tg_templates.RowHeadersVisible = False
        Me.tg_templates.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.tg_templates.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_templates.Size = New System.Drawing.Size(981, 488)
        Me.tg_templates.TabIndex = 0
        Me.tg_templates.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel7)
        Me.Panel1.Controls.Add(Me.vsePageno)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(14, 517)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(981, 31)
        Me.Panel1.TabIndex = 0
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.txtPageNumber)
        Me.Panel7.Controls.Add(Me.cmdPrevPage_2)
        Me.Panel7.Controls.Add(Me.cmdPrevPage_3)
        Me.Panel7.Controls.Add(Me.cmdPrevPage_4)
        Me.Panel7.Controls.Add(Me.cmdPrevPage_0)
        Me.Panel7.Controls.Add(Me.cmdPrevPage_1)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(593, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(388, 31)
        Me.Panel7.TabIndex = 0
        '
        'txtPageNumber
        '
        Me.txtPageNumber.AcceptsReturn = True
        Me.txtPageNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPageNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPageNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPageNumber.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtPageNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPageNumber.Location = New System.Drawing.Point(10, 6)
        Me.txtPageNumber.MaxLength = 9
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPageNumber.Size = New System.Drawing.Size(40, 22)
        Me.txtPageNumber.TabIndex = 14
        '
        'cmdPrevPage_2
        '
        Me.cmdPrevPage_2.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrevPage_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_2.FlatAppearance.BorderSize = 0
        Me.cmdPrevPage_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdPrevPage_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrevPage_2.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPrevPage_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdPrevPage_2.Location = New System.Drawing.Point(179, 5)
        Me.cmdPrevPage_2.Name = "cmdPrevPage_2"
        Me.cmdPrevPage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_2.Size = New System.Drawing.Size(40, 22)
        Me.cmdPrevPage_2.TabIndex = 18
        Me.cmdPrevPage_2.Tag = "2"
        Me.cmdPrevPage_2.Text = ">>"
        Me.cmdPrevPage_2.UseVisualStyleBackColor = False
        '
        'cmdPrevPage_3
        '
        Me.cmdPrevPage_3.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrevPage_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_3.FlatAppearance.BorderSize = 0
        Me.cmdPrevPage_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdPrevPage_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrevPage_3.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPrevPage_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdPrevPage_3.Location = New System.Drawing.Point(220, 5)
        Me.cmdPrevPage_3.Name = "cmdPrevPage_3"
        Me.cmdPrevPage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_3.Size = New System.Drawing.Size(40, 22)
        Me.cmdPrevPage_3.TabIndex = 19
        Me.cmdPrevPage_3.Tag = "3"
        Me.cmdPrevPage_3.Text = ">>|"
        Me.cmdPrevPage_3.UseVisualStyleBackColor = False
        '
        'cmdPrevPage_4
        '
        Me.cmdPrevPage_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdPrevPage_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_4.FlatAppearance.BorderSize = 0
        Me.cmdPrevPage_4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdPrevPage_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrevPage_4.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPrevPage_4.ForeColor = System.Drawing.Color.White
        Me.cmdPrevPage_4.Location = New System.Drawing.Point(56, 5)
        Me.cmdPrevPage_4.Name = "cmdPrevPage_4"
        Me.cmdPrevPage_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_4.Size = New System.Drawing.Size(40, 22)
        Me.cmdPrevPage_4.TabIndex = 15
        Me.cmdPrevPage_4.Tag = "4"
        Me.cmdPrevPage_4.Text = "&Go"
        Me.cmdPrevPage_4.UseVisualStyleBackColor = False
        '
        'cmdPrevPage_0
        '
        Me.cmdPrevPage_0.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrevPage_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_0.FlatAppearance.BorderSize = 0
        Me.cmdPrevPage_0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdPrevPage_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrevPage_0.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPrevPage_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdPrevPage_0.Location = New System.Drawing.Point(97, 4)
        Me.cmdPrevPage_0.Name = "cmdPrevPage_0"
        Me.cmdPrevPage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_0.Size = New System.Drawing.Size(40, 22)
        Me.cmdPrevPage_0.TabIndex = 16
        Me.cmdPrevPage_0.Tag = "0"
        Me.cmdPrevPage_0.Text = "|<<"
        Me.cmdPrevPage_0.UseVisualStyleBackColor = False
        '
        'cmdPrevPage_1
        '
        Me.cmdPrevPage_1.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrevPage_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_1.FlatAppearance.BorderSize = 0
        Me.cmdPrevPage_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdPrevPage_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrevPage_1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPrevPage_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdPrevPage_1.Location = New System.Drawing.Point(138, 5)
        Me.cmdPrevPage_1.Name = "cmdPrevPage_1"
        Me.cmdPrevPage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_1.Size = New System.Drawing.Size(40, 22)
        Me.cmdPrevPage_1.TabIndex = 17
        Me.cmdPrevPage_1.Tag = "1"
        Me.cmdPrevPage_1.Text = "<<"
        Me.cmdPrevPage_1.UseVisualStyleBackColor = False
        '
        'vsePageno
        '
        Me.vsePageno.AutoSize = True
        Me.vsePageno.BackColor = System.Drawing.Color.Transparent
        Me.vsePageno.Cursor = System.Windows.Forms.Cursors.Default
        Me.vsePageno.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.vsePageno.ForeColor = System.Drawing.Color.Black
        Me.vsePageno.Location = New System.Drawing.Point(669, 9)
        Me.vsePageno.Name = "vsePageno"
        Me.vsePageno.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.vsePageno.Size = New System.Drawing.Size(0, 14)
        Me.vsePageno.TabIndex = 24
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(995, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(15, 548)
        Me.Panel5.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(14, 548)
        Me.Panel4.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 19)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmdEdit)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmdImport)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmdExport)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.VseSearch)
        Me.SplitContainer1.Size = New System.Drawing.Size(1010, 104)
        Me.SplitContainer1.SplitterDistance = 128
        Me.SplitContainer1.TabIndex = 1
        '
        'CmdEdit
        '
        Me.CmdEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdEdit.FlatAppearance.BorderSize = 0
        Me.CmdEdit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEdit.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmdEdit.ForeColor = System.Drawing.Color.White
        Me.CmdEdit.Location = New System.Drawing.Point(19, 5)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdEdit.Size = New System.Drawing.Size(94, 27)
        Me.CmdEdit.TabIndex = 1
        Me.CmdEdit.Text = "&Edit"
        Me.CmdEdit.UseVisualStyleBackColor = False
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
        Me.CmdImport.Location = New System.Drawing.Point(19, 69)
        Me.CmdImport.Name = "CmdImport"
        Me.CmdImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdImport.Size = New System.Drawing.Size(94, 27)
        Me.CmdImport.TabIndex = 3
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
        Me.CmdExport.Location = New System.Drawing.Point(19, 37)
        Me.CmdExport.Name = "CmdExport"
        Me.CmdExport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExport.Size = New System.Drawing.Size(94, 27)
        Me.CmdExport.TabIndex = 2
        Me.CmdExport.Text = "E&xport"
        Me.CmdExport.UseVisualStyleBackColor = False
        '
        'VseSearch
        '
        Me.VseSearch.BackColor = System.Drawing.Color.Transparent
        Me.VseSearch.Controls.Add(Me.GroupBox1)
        Me.VseSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VseSearch.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.VseSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VseSearch.Location = New System.Drawing.Point(0, 0)
        Me.VseSearch.Name = "VseSearch"
        Me.VseSearch.Size = New System.Drawing.Size(878, 104)
        Me.VseSearch.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtTemplateNameBegin)
        Me.GroupBox1.Controls.Add(Me.ctlSingleList1)
        Me.GroupBox1.Controls.Add(Me.cmdrefresh_0)
        Me.GroupBox1.Controls.Add(Me.cmdrefresh_1)
        Me.GroupBox1.Controls.Add(Me.chkAllRevisions)
        Me.GroupBox1.Controls.Add(Me.vseRecords)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(878, 104)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(24, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Template Name begins with"
        '
        'txtTemplateNameBegin
        '
        Me.txtTemplateNameBegin.AcceptsReturn = True
        Me.txtTemplateNameBegin.BackColor = System.Drawing.SystemColors.Window
        Me.txtTemplateNameBegin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTemplateNameBegin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTemplateNameBegin.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtTemplateNameBegin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTemplateNameBegin.Location = New System.Drawing.Point(27, 53)
        Me.txtTemplateNameBegin.MaxLength = 30
        Me.txtTemplateNameBegin.Name = "txtTemplateNameBegin"
        Me.txtTemplateNameBegin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTemplateNameBegin.Size = New System.Drawing.Size(360, 22)
        Me.txtTemplateNameBegin.TabIndex = 1
        Me.txtTemplateNameBegin.Tag = "Template Name Begins with"
        Me.txtTemplateNameBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ctlSingleList1
        '
        Me.ctlSingleList1.BackColor = System.Drawing.Color.Transparent
        Me.ctlSingleList1.BackgroundImage = CType(resources.GetObject("ctlSingleList1.BackgroundImage"), System.Drawing.Image)
        Me.ctlSingleList1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ctlSingleList1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ctlSingleList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ctlSingleList1.Location = New System.Drawing.Point(399, 21)
        Me.ctlSingleList1.MinimumSize = New System.Drawing.Size(154, 62)
        Me.ctlSingleList1.Name = "ctlSingleList1"
        Me.ctlSingleList1.panel_type_rev_id = 0
        Me.ctlSingleList1.Size = New System.Drawing.Size(181, 62)
        Me.ctlSingleList1.TabIndex = 2
        '
        'cmdrefresh_0
        '
        Me.cmdrefresh_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdrefresh_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdrefresh_0.FlatAppearance.BorderSize = 0
        Me.cmdrefresh_0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdrefresh_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdrefresh_0.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdrefresh_0.ForeColor = System.Drawing.Color.White
        Me.cmdrefresh_0.Location = New System.Drawing.Point(704, 21)
        Me.cmdrefresh_0.Name = "cmdrefresh_0"
        Me.cmdrefresh_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdrefresh_0.Size = New System.Drawing.Size(129, 27)
        Me.cmdrefresh_0.TabIndex = 4
        Me.cmdrefresh_0.Tag = "0"
        Me.cmdrefresh_0.Text = "&Search"
        Me.cmdrefresh_0.UseVisualStyleBackColor = False
        '
        'cmdrefresh_1
        '
        Me.cmdrefresh_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdrefresh_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdrefresh_1.FlatAppearance.BorderSize = 0
        Me.cmdrefresh_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdrefresh_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdrefresh_1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdrefresh_1.ForeColor = System.Drawing.Color.White
        Me.cmdrefresh_1.Location = New System.Drawing.Point(704, 60)
        Me.cmdrefresh_1.Name = "cmdrefresh_1"
        Me.cmdrefresh_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdrefresh_1.Size = New System.Drawing.Size(129, 27)
        Me.cmdrefresh_1.TabIndex = 5
        Me.cmdrefresh_1.Tag = "1"
        Me.cmdrefresh_1.Text = "All Accou&nts"
        Me.cmdrefresh_1.UseVisualStyleBackColor = False
        '
        'chkAllRevisions
        '
        Me.chkAllRevisions.BackColor = System.Drawing.Color.Transparent
        Me.chkAllRevisions.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkAllRevisions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkAllRevisions.Location = New System.Drawing.Point(586, 53)
        Me.chkAllRevisions.Name = "chkAllRevisions"
        Me.chkAllRevisions.Size = New System.Drawing.Size(111, 22)
        Me.chkAllRevisions.TabIndex = 3
        Me.chkAllRevisions.Text = "All Revs"
        Me.chkAllRevisions.UseVisualStyleBackColor = False
        '
        'vseRecords
        '
        Me.vseRecords.BackColor = System.Drawing.Color.Transparent
        Me.vseRecords.Location = New System.Drawing.Point(88, 81)
        Me.vseRecords.Name = "vseRecords"
        Me.vseRecords.Size = New System.Drawing.Size(10, 36)
        Me.vseRecords.TabIndex = 0
        Me.vseRecords.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 671)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1010, 60)
        Me.Panel2.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.cmdaddTemplate)
        Me.Panel6.Controls.Add(Me.cmdclose)
        Me.Panel6.Controls.Add(Me.cmdCopyToTemplate)
        Me.Panel6.Controls.Add(Me.cmdTemplateModify)
        Me.Panel6.Controls.Add(Me.cmddelete)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1194, 60)
        Me.Panel6.TabIndex = 0
        '
        'cmdaddTemplate
        '
        Me.cmdaddTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdaddTemplate.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdaddTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdaddTemplate.FlatAppearance.BorderSize = 0
        Me.cmdaddTemplate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdaddTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdaddTemplate.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdaddTemplate.ForeColor = System.Drawing.Color.White
        Me.cmdaddTemplate.Location = New System.Drawing.Point(73, 16)
        Me.cmdaddTemplate.Name = "cmdaddTemplate"
        Me.cmdaddTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdaddTemplate.Size = New System.Drawing.Size(135, 30)
        Me.cmdaddTemplate.TabIndex = 9
        Me.cmdaddTemplate.Text = "&Add"
        Me.cmdaddTemplate.UseVisualStyleBackColor = False
        '
        'cmdclose
        '
        Me.cmdclose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdclose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdclose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdclose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdclose.FlatAppearance.BorderSize = 0
        Me.cmdclose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdclose.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdclose.ForeColor = System.Drawing.Color.White
        Me.cmdclose.Location = New System.Drawing.Point(785, 16)
        Me.cmdclose.Name = "cmdclose"
        Me.cmdclose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdclose.Size = New System.Drawing.Size(135, 30)
        Me.cmdclose.TabIndex = 13
        Me.cmdclose.Text = "&Close"
        Me.cmdclose.UseVisualStyleBackColor = False
        '
        'cmdCopyToTemplate
        '
        Me.cmdCopyToTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdCopyToTemplate.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdCopyToTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopyToTemplate.FlatAppearance.BorderSize = 0
        Me.cmdCopyToTemplate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdCopyToTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCopyToTemplate.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdCopyToTemplate.ForeColor = System.Drawing.Color.White
        Me.cmdCopyToTemplate.Location = New System.Drawing.Point(429, 16)
        Me.cmdCopyToTemplate.Name = "cmdCopyToTemplate"
        Me.cmdCopyToTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopyToTemplate.Size = New System.Drawing.Size(135, 30)
        Me.cmdCopyToTemplate.TabIndex = 11
        Me.cmdCopyToTemplate.Text = "C&ustomer Data"
        Me.cmdCopyToTemplate.UseVisualStyleBackColor = False
        '
        'cmdTemplateModify
        '
        Me.cmdTemplateModify.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdTemplateModify.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdTemplateModify.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTemplateModify.FlatAppearance.BorderSize = 0
        Me.cmdTemplateModify.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdTemplateModify.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTemplateModify.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdTemplateModify.ForeColor = System.Drawing.Color.White
        Me.cmdTemplateModify.Location = New System.Drawing.Point(251, 16)
        Me.cmdTemplateModify.Name = "cmdTemplateModify"
        Me.cmdTemplateModify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTemplateModify.Size = New System.Drawing.Size(135, 30)
        Me.cmdTemplateModify.TabIndex = 10
        Me.cmdTemplateModify.Text = "&Modify"
        Me.cmdTemplateModify.UseVisualStyleBackColor = False
        '
        'cmddelete
        '
        Me.cmddelete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmddelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmddelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmddelete.FlatAppearance.BorderSize = 0
        Me.cmddelete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmddelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmddelete.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmddelete.ForeColor = System.Drawing.Color.White
        Me.cmddelete.Location = New System.Drawing.Point(607, 16)
        Me.cmddelete.Name = "cmddelete"
        Me.cmddelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmddelete.Size = New System.Drawing.Size(135, 30)
        Me.cmddelete.TabIndex = 12
        Me.cmddelete.Text = "&Delete"
        Me.cmddelete.UseVisualStyleBackColor = False
        '
        'txtRecordPos
        '
        Me.txtRecordPos.AcceptsReturn = True
        Me.txtRecordPos.BackColor = System.Drawing.Color.PowderBlue
        Me.txtRecordPos.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRecordPos.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRecordPos.Dock = System.Windows.Forms.DockStyle.Right
        Me.txtRecordPos.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtRecordPos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRecordPos.Location = New System.Drawing.Point(978, 0)
        Me.txtRecordPos.MaxLength = 0
        Me.txtRecordPos.Name = "txtRecordPos"
        Me.txtRecordPos.ReadOnly = True
        Me.txtRecordPos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRecordPos.Size = New System.Drawing.Size(216, 15)
        Me.txtRecordPos.TabIndex = 25
        Me.txtRecordPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRecordPos.Visible = False
        '
        'timerPanelOpen
        '
        Me.timerPanelOpen.Interval = 550
        '
        'frmTemplates
        '
        Me.AcceptButton = Nothing
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdclose
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.GroupBox2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(122, 133)
        Me.Name = "frmTemplates"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Tag = "#c197#"
        Me.Text = "Available Templates"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.tg_templates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.VseSearch.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
