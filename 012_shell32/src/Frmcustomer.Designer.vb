Partial Class Frmcustomer
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim GroupBox2 As System.Windows.Forms.GroupBox
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmcustomer))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.vseRecords = New System.Windows.Forms.Panel()
        Me.cmdUnattendedViewer = New System.Windows.Forms.Button()
        Me.SortBy1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNoRecords = New System.Windows.Forms.Label()
        Me.chkAllRevisions = New System.Windows.Forms.CheckBox()
        Me.cmbsort = New System.Windows.Forms.ComboBox()
        Me.ctlSingleList1_old = New PanelsListBox.ctlSingleList()
        Me.CSDate_0 = New System.Windows.Forms.DateTimePicker()
        Me.CSDate_1 = New System.Windows.Forms.DateTimePicker()
        Me.txtrcvr = New System.Windows.Forms.TextBox()
        Me.txtbegin = New System.Windows.Forms.TextBox()
        Me.txtgroup = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.cmdrefresh_0 = New System.Windows.Forms.Button()
        Me.cmdrefresh_1 = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.vseButtonsMDLL = New System.Windows.Forms.Panel()
        Me.txtPageNumberMDll = New System.Windows.Forms.TextBox()
        Me.cmdGoMDll = New System.Windows.Forms.Button()
        Me.cmdFirstMDll = New System.Windows.Forms.Button()
        Me.cmdPreviousMDll = New System.Windows.Forms.Button()
        Me.cmdNextMDll = New System.Windows.Forms.Button()
        Me.cmdLastMDll = New System.Windows.Forms.Button()
        Me.vsElastic2 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timerPanelOpen = New System.Windows.Forms.Timer(Me.components)
        Me.vsElastic5 = New System.Windows.Forms.Panel()
        Me.btnMDLAdd = New System.Windows.Forms.Button()
        Me.cmdmodify = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.btndelete1 = New System.Windows.Forms.Button()
        Me.cmdmod = New System.Windows.Forms.Button()
        Me.vsElastic6 = New System.Windows.Forms.Panel()
        Me.cmdFirstRecordSet = New System.Windows.Forms.Button()
        Me.cmdPrevRecordSet = New System.Windows.Forms.Button()
        Me.cmdNextRecordSet = New System.Windows.Forms.Button()
        Me.cmdLastRecordSet = New System.Windows.Forms.Button()
        Me.VsePanel = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmdMigrate = New System.Windows.Forms.Button()
        Me.cmddefault = New System.Windows.Forms.Button()
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.CmdCopySubscriber = New System.Windows.Forms.Button()
        Me.CmdSchedule = New System.Windows.Forms.Button()
        Me.cmdPanelModify = New System.Windows.Forms.Button()
        Me.cmdTemplateSubscriber = New System.Windows.Forms.Button()
        Me.cmdMigrateSubscriber = New System.Windows.Forms.Button()
        Me.vseButtons = New System.Windows.Forms.Panel()
        Me.cmdPrevPage_0 = New System.Windows.Forms.Button()
        Me.cmdPrevPage_1 = New System.Windows.Forms.Button()
        Me.cmdPrevPage_2 = New System.Windows.Forms.Button()
        Me.cmdPrevPage_3 = New System.Windows.Forms.Button()
        Me.vsElastic3 = New System.Windows.Forms.Panel()
        Me.vsElastic1 = New System.Windows.Forms.Panel()
        Me.cmbBatchStatusMI = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optView_1 = New System.Windows.Forms.RadioButton()
        Me.optView_0 = New System.Windows.Forms.RadioButton()
        Me.optView_2 = New System.Windows.Forms.RadioButton()
        Me.vsElastic4 = New System.Windows.Forms.Panel()
        Me.btndefaultTG = New System.Windows.Forms.Button()
        Me.VseSearch = New System.Windows.Forms.Panel()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.lblTotalPagesMDll = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.tg_customer = New System.Windows.Forms.DataGridView()
        Me.tg_group = New System.Windows.Forms.DataGridView()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.panelDB = New System.Windows.Forms.Panel()
        Me.lblSDB = New System.Windows.Forms.Label()
        Me.CmbSwitchDB = New System.Windows.Forms.ComboBox()
        Me.cmdDbRefresh = New System.Windows.Forms.Button()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.lblRecordPosMDll = New System.Windows.Forms.Label()
        Me.txtRecordPos = New System.Windows.Forms.Label()
        Me.VsElasticForm = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.VseCustomer = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmdSubscriberDetail = New System.Windows.Forms.Button()
        Me.cmdAddSubscriber = New System.Windows.Forms.Button()
        Me.btndelete = New System.Windows.Forms.Button()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cmdPrevPage_4 = New System.Windows.Forms.Button()
        Me.vsePageno = New System.Windows.Forms.Label()
        Me.txtPageNumber = New System.Windows.Forms.TextBox()
        Me.txtstatusgrp = New System.Windows.Forms.Label()
        Me.lblLastCommunication = New System.Windows.Forms.Label()
        Me.txtLastCommunication = New System.Windows.Forms.Label()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        GroupBox2 = New System.Windows.Forms.GroupBox()
        GroupBox2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.vseRecords.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.vseButtonsMDLL.SuspendLayout()
        Me.vsElastic5.SuspendLayout()
        Me.VsePanel.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.vseButtons.SuspendLayout()
        Me.vsElastic1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.VseSearch.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.tg_customer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tg_group, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.panelDB.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.VsElasticForm.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.VseCustomer.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        GroupBox2.BackColor = System.Drawing.Color.Transparent
        GroupBox2.Controls.Add(Me.SplitContainer1)
        GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        GroupBox2.Location = New System.Drawing.Point(0, 0)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New System.Drawing.Size(1018, 101)
        GroupBox2.TabIndex = 1
        GroupBox2.TabStop = False
        GroupBox2.Text = "Search"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 19)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.vseRecords)
        Me.SplitContainer1.Panel1.Controls.Add(Me.SortBy1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblNoRecords)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkAllRevisions)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbsort)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ctlSingleList1_old)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CSDate_0)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CSDate_1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtrcvr)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtbegin)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtgroup)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1012, 79)
        Me.SplitContainer1.SplitterDistance = 885
        Me.SplitContainer1.TabIndex = 0
        '
        'vseRecords
        '
        Me.vseRecords.BackColor = System.Drawing.Color.Transparent
        Me.vseRecords.Controls.Add(Me.cmdUnattendedViewer)
        Me.vseRecords.Location = New System.Drawing.Point(154, 57)
        Me.vseRecords.Name = "vseRecords"
        Me.vseRecords.Size = New System.Drawing.Size(124, 24)
        Me.vseRecords.TabIndex = 0
        Me.vseRecords.Visible = False
        '
        'cmdUnattendedViewer
        '
        Me.cmdUnattendedViewer.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdUnattendedViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUnattendedViewer.FlatAppearance.BorderSize = 0
        Me.cmdUnattendedViewer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdUnattendedViewer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdUnattendedViewer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUnattendedViewer.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdUnattendedViewer.ForeColor = System.Drawing.Color.White
        Me.cmdUnattendedViewer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdUnattendedViewer.Location = New System.Drawing.Point(20, 3)
        Me.cmdUnattendedViewer.Name = "cmdUnattendedViewer"
        Me.cmdUnattendedViewer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUnattendedViewer.Size = New System.Drawing.Size(89, 24)
        Me.cmdUnattendedViewer.TabIndex = 11
        Me.cmdUnattendedViewer.Text = "Unattended Jobs"
        Me.cmdUnattendedViewer.UseVisualStyleBackColor = False
        Me.cmdUnattendedViewer.Visible = False
        '
        'SortBy1
        '
        Me.SortBy1.BackColor = System.Drawing.Color.Transparent
        Me.SortBy1.Cursor = System.Windows.Forms.Cursors.Default
        Me.SortBy1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.SortBy1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.SortBy1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SortBy1.Location = New System.Drawing.Point(14, 7)
        Me.SortBy1.Name = "SortBy1"
        Me.SortBy1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SortBy1.Size = New System.Drawing.Size(63, 17)
        Me.SortBy1.TabIndex = 0
        Me.SortBy1.Text = "Sort By"
        Me.SortBy1.UseMnemonic = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(422, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Acc# Begins with"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(211, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Receiver #"
        '
        'lblNoRecords
        '
        Me.lblNoRecords.AutoSize = True
        Me.lblNoRecords.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.lblNoRecords.ForeColor = System.Drawing.Color.Red
        Me.lblNoRecords.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNoRecords.Location = New System.Drawing.Point(427, 56)
        Me.lblNoRecords.Name = "lblNoRecords"
        Me.lblNoRecords.Size = New System.Drawing.Size(78, 17)
        Me.lblNoRecords.TabIndex = 0
        Me.lblNoRecords.Text = "No Records"
        Me.lblNoRecords.Visible = False
        '
        'chkAllRevisions
        '
        Me.chkAllRevisions.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkAllRevisions.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAllRevisions.Location = New System.Drawing.Point(814, 24)
        Me.chkAllRevisions.Name = "chkAllRevisions"
        Me.chkAllRevisions.Size = New System.Drawing.Size(90, 31)
        Me.chkAllRevisions.TabIndex = 7
        Me.chkAllRevisions.Text = "All Revisions"
        '
        'cmbsort
        '
        Me.cmbsort.BackColor = System.Drawing.SystemColors.Window
        Me.cmbsort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbsort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsort.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmbsort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbsort.Location = New System.Drawing.Point(7, 28)
        Me.cmbsort.Name = "cmbsort"
        Me.cmbsort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbsort.Size = New System.Drawing.Size(190, UIFID_PHONELOCKOUT)
        Me.cmbsort.TabIndex = 1
        '
        'ctlSingleList1_old
        '
        Me.ctlSingleList1_old.BackColor = System.Drawing.Color.Transparent
        Me.ctlSingleList1_old.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ctlSingleList1_old.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ctlSingleList1_old.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ctlSingleList1_old.Location = New System.Drawing.Point(633, -1)
        Me.ctlSingleList1_old.MinimumSize = New System.Drawing.Size(154, 62)
        Me.ctlSingleList1_old.Name = "ctlSingleList1_old"
        Me.ctlSingleList1_old.panel_type_rev_id = 0
        Me.ctlSingleList1_old.Size = New System.Drawing.Size(184, 62)
        Me.ctlSingleList1_old.TabIndex = 6
        '
        'CSDate_0
        '
        Me.CSDate_0.Location = New System.Drawing.Point(210, 28)
        Me.CSDate_0.Name = "CSDate_0"
        Me.CSDate_0.Size = New System.Drawing.Size(207, 23)
        Me.CSDate_0.TabIndex = 4
        '
        'CSDate_1
        '
        Me.CSDate_1.Location = New System.Drawing.Point(427, 29)
        Me.CSDate_1.Name = "CSDate_1"
        Me.CSDate_1.Size = New System.Drawing.Size(204, 23)
        Me.CSDate_1.TabIndex = 5
        '
        'txtrcvr
        '
        Me.txtrcvr.AcceptsReturn = True
        Me.txtrcvr.BackColor = System.Drawing.SystemColors.Window
        Me.txtrcvr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtrcvr.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtrcvr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtrcvr.Location = New System.Drawing.Point(212, 29)
        Me.txtrcvr.MaxLength = 6
        Me.txtrcvr.Name = "txtrcvr"
        Me.txtrcvr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtrcvr.Size = New System.Drawing.Size(205, UIFID_PHONELOCKOUT)
        Me.txtrcvr.TabIndex = 2
        Me.txtrcvr.Tag = "Rcvr #"
        '
        'txtbegin
        '
        Me.txtbegin.AcceptsReturn = True
        Me.txtbegin.BackColor = System.Drawing.SystemColors.Window
        Me.txtbegin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtbegin.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtbegin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtbegin.Location = New System.Drawing.Point(423, 30)
        Me.txtbegin.MaxLength = WM_PAINT
        Me.txtbegin.Name = "txtbegin"
        Me.txtbegin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtbegin.Size = New System.Drawing.Size(212, UIFID_PHONELOCKOUT)
        Me.txtbegin.TabIndex = 3
        Me.txtbegin.Tag = "Acct # Begins with"
        '
        'txtgroup
        '
        Me.txtgroup.AcceptsReturn = True
        Me.txtgroup.BackColor = System.Drawing.SystemColors.Window
        Me.txtgroup.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtgroup.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.txtgroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtgroup.Location = New System.Drawing.Point(424, 30)
        Me.txtgroup.MaxLength = 20
        Me.txtgroup.Name = "txtgroup"
        Me.txtgroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtgroup.Size = New System.Drawing.Size(207, 20)
        Me.txtgroup.TabIndex = 31
        Me.txtgroup.Tag = "Mass Download Job  Name begins with"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel9)
        Me.Panel2.Controls.Add(Me.Panel8)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(123, 79)
        Me.Panel2.TabIndex = 0
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.cmdrefresh_0)
        Me.Panel9.Controls.Add(Me.cmdrefresh_1)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel9.Location = New System.Drawing.Point(10, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(145, 79)
        Me.Panel9.TabIndex = 2
        '
        'cmdrefresh_0
        '
        Me.cmdrefresh_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdrefresh_0.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdrefresh_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdrefresh_0.FlatAppearance.BorderSize = 0
        Me.cmdrefresh_0.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdrefresh_0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdrefresh_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdrefresh_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdrefresh_0.ForeColor = System.Drawing.Color.White
        Me.cmdrefresh_0.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdrefresh_0.Location = New System.Drawing.Point(6, 3)
        Me.cmdrefresh_0.Name = "cmdrefresh_0"
        Me.cmdrefresh_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdrefresh_0.Size = New System.Drawing.Size(117, 33)
        Me.cmdrefresh_0.TabIndex = 1
        Me.cmdrefresh_0.Tag = "0"
        Me.cmdrefresh_0.Text = "&Search"
        Me.cmdrefresh_0.UseVisualStyleBackColor = False
        '
        'cmdrefresh_1
        '
        Me.cmdrefresh_1.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdrefresh_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdrefresh_1.FlatAppearance.BorderSize = 0
        Me.cmdrefresh_1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdrefresh_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdrefresh_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdrefresh_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdrefresh_1.ForeColor = System.Drawing.Color.White
        Me.cmdrefresh_1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdrefresh_1.Location = New System.Drawing.Point(6, 43)
        Me.cmdrefresh_1.Name = "cmdrefresh_1"
        Me.cmdrefresh_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdrefresh_1.Size = New System.Drawing.Size(117, 33)
        Me.cmdrefresh_1.TabIndex = 2
        Me.cmdrefresh_1.Tag = "1"
        Me.cmdrefresh_1.Text = "All Accou&nts"
        Me.cmdrefresh_1.UseVisualStyleBackColor = False
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(10, 79)
        Me.Panel8.TabIndex = 0
        '
        'vseButtonsMDLL
        '
        Me.vseButtonsMDLL.Controls.Add(Me.txtPageNumberMDll)
        Me.vseButtonsMDLL.Controls.Add(Me.cmdGoMDll)
        Me.vseButtonsMDLL.Controls.Add(Me.cmdFirstMDll)
        Me.vseButtonsMDLL.Controls.Add(Me.cmdPreviousMDll)
        Me.vseButtonsMDLL.Controls.Add(Me.cmdNextMDll)
        Me.vseButtonsMDLL.Controls.Add(Me.cmdLastMDll)
        Me.vseButtonsMDLL.Controls.Add(Me.vsElastic2)
        Me.vseButtonsMDLL.Location = New System.Drawing.Point(69, -3)
        Me.vseButtonsMDLL.Name = "vseButtonsMDLL"
        Me.vseButtonsMDLL.Size = New System.Drawing.Size(328, 35)
        Me.vseButtonsMDLL.TabIndex = 2
        '
        'txtPageNumberMDll
        '
        Me.txtPageNumberMDll.AcceptsReturn = True
        Me.txtPageNumberMDll.BackColor = System.Drawing.SystemColors.Window
        Me.txtPageNumberMDll.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPageNumberMDll.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtPageNumberMDll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPageNumberMDll.Location = New System.Drawing.Point(23, 7)
        Me.txtPageNumberMDll.MaxLength = 0
        Me.txtPageNumberMDll.Multiline = True
        Me.txtPageNumberMDll.Name = "txtPageNumberMDll"
        Me.txtPageNumberMDll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPageNumberMDll.Size = New System.Drawing.Size(37, 20)
        Me.txtPageNumberMDll.TabIndex = 1
        '
        'cmdGoMDll
        '
        Me.cmdGoMDll.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdGoMDll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGoMDll.FlatAppearance.BorderSize = 0
        Me.cmdGoMDll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdGoMDll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdGoMDll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGoMDll.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdGoMDll.ForeColor = System.Drawing.Color.White
        Me.cmdGoMDll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdGoMDll.Location = New System.Drawing.Point(69, 7)
        Me.cmdGoMDll.Name = "cmdGoMDll"
        Me.cmdGoMDll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGoMDll.Size = New System.Drawing.Size(39, UIFID_PHONELOCKOUT)
        Me.cmdGoMDll.TabIndex = 2
        Me.cmdGoMDll.Text = "Go"
        Me.cmdGoMDll.UseVisualStyleBackColor = False
        '
        'cmdFirstMDll
        '
        Me.cmdFirstMDll.BackColor = System.Drawing.Color.Transparent
        Me.cmdFirstMDll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFirstMDll.FlatAppearance.BorderSize = 0
        Me.cmdFirstMDll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdFirstMDll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdFirstMDll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFirstMDll.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdFirstMDll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdFirstMDll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdFirstMDll.Location = New System.Drawing.Point(97, 8)
        Me.cmdFirstMDll.Name = "cmdFirstMDll"
        Me.cmdFirstMDll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFirstMDll.Size = New System.Drawing.Size(43, 20)
        Me.cmdFirstMDll.TabIndex = 3
        Me.cmdFirstMDll.Text = "|<<"
        Me.cmdFirstMDll.UseVisualStyleBackColor = False
        '
        'cmdPreviousMDll
        '
        Me.cmdPreviousMDll.BackColor = System.Drawing.Color.Transparent
        Me.cmdPreviousMDll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPreviousMDll.FlatAppearance.BorderSize = 0
        Me.cmdPreviousMDll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdPreviousMDll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdPreviousMDll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPreviousMDll.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPreviousMDll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdPreviousMDll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPreviousMDll.Location = New System.Drawing.Point(138, 8)
        Me.cmdPreviousMDll.Name = "cmdPreviousMDll"
        Me.cmdPreviousMDll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPreviousMDll.Size = New System.Drawing.Size(34, 20)
        Me.cmdPreviousMDll.TabIndex = 4
        Me.cmdPreviousMDll.Text = "<<"
        Me.cmdPreviousMDll.UseVisualStyleBackColor = False
        '
        'cmdNextMDll
        '
        Me.cmdNextMDll.BackColor = System.Drawing.Color.Transparent
        Me.cmdNextMDll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextMDll.FlatAppearance.BorderSize = 0
        Me.cmdNextMDll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdNextMDll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdNextMDll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNextMDll.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdNextMDll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdNextMDll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdNextMDll.Location = New System.Drawing.Point(172, 8)
        Me.cmdNextMDll.Name = "cmdNextMDll"
        Me.cmdNextMDll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextMDll.Size = New System.Drawing.Size(37, 20)
        Me.cmdNextMDll.TabIndex = 5
        Me.cmdNextMDll.Text = ">>"
        Me.cmdNextMDll.UseVisualStyleBackColor = False
        '
        'cmdLastMDll
        '
        Me.cmdLastMDll.BackColor = System.Drawing.Color.Transparent
        Me.cmdLastMDll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLastMDll.FlatAppearance.BorderSize = 0
        Me.cmdLastMDll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdLastMDll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdLastMDll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLastMDll.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdLastMDll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdLastMDll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdLastMDll.Location = New System.Drawing.Point(205, 8)
        Me.cmdLastMDll.Name = "cmdLastMDll"
        Me.cmdLastMDll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLastMDll.Size = New System.Drawing.Size(35, 20)
        Me.cmdLastMDll.TabIndex = 6
        Me.cmdLastMDll.Text = ">>|"
        Me.cmdLastMDll.UseVisualStyleBackColor = False
        '
        'vsElastic2
        '
        Me.vsElastic2.Location = New System.Drawing.Point(QS_ALLINPUT, WM_PAINT)
        Me.vsElastic2.Name = "vsElastic2"
        Me.vsElastic2.Size = New System.Drawing.Size(58, 10)
        Me.vsElastic2.TabIndex = 0
        Me.vsElastic2.Visible = False
        '
        'timerPanelOpen
        '
        Me.timerPanelOpen.Interval = 550
        '
        'vsElastic5
        '
        Me.vsElastic5.Controls.Add(Me.btnMDLAdd)
        Me.vsElastic5.Controls.Add(Me.cmdmodify)
        Me.vsElastic5.Controls.Add(Me.cmdEdit)
        Me.vsElastic5.Controls.Add(Me.btndelete1)
        Me.vsElastic5.Controls.Add(Me.cmdmod)
        Me.vsElastic5.Controls.Add(Me.vsElastic6)
        Me.vsElastic5.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.vsElastic5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.vsElastic5.Location = New System.Drawing.Point(129, 38)
        Me.vsElastic5.Name = "vsElastic5"
        Me.vsElastic5.Size = New System.Drawing.Size(704, 41)
        Me.vsElastic5.TabIndex = 1
        '
        'btnMDLAdd
        '
        Me.btnMDLAdd.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnMDLAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMDLAdd.FlatAppearance.BorderSize = 0
        Me.btnMDLAdd.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnMDLAdd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnMDLAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMDLAdd.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnMDLAdd.ForeColor = System.Drawing.Color.White
        Me.btnMDLAdd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMDLAdd.Location = New System.Drawing.Point(13, 7)
        Me.btnMDLAdd.Name = "btnMDLAdd"
        Me.btnMDLAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnMDLAdd.Size = New System.Drawing.Size(117, 34)
        Me.btnMDLAdd.TabIndex = 1
        Me.btnMDLAdd.Tag = "#c95# "
        Me.btnMDLAdd.Text = "&Add"
        Me.btnMDLAdd.UseVisualStyleBackColor = False
        '
        'cmdmodify
        '
        Me.cmdmodify.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdmodify.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdmodify.FlatAppearance.BorderSize = 0
        Me.cmdmodify.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdmodify.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdmodify.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdmodify.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdmodify.ForeColor = System.Drawing.Color.White
        Me.cmdmodify.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdmodify.Location = New System.Drawing.Point(427, 7)
        Me.cmdmodify.Name = "cmdmodify"
        Me.cmdmodify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdmodify.Size = New System.Drawing.Size(117, 34)
        Me.cmdmodify.TabIndex = 4
        Me.cmdmodify.Tag = "#c94#"
        Me.cmdmodify.Text = "Mass &Download"
        Me.cmdmodify.UseVisualStyleBackColor = False
        '
        'cmdEdit
        '
        Me.cmdEdit.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit.FlatAppearance.BorderSize = 0
        Me.cmdEdit.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdEdit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEdit.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdEdit.ForeColor = System.Drawing.Color.White
        Me.cmdEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdEdit.Location = New System.Drawing.Point(288, 7)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit.Size = New System.Drawing.Size(117, 34)
        Me.cmdEdit.TabIndex = 3
        Me.cmdEdit.Tag = "#c96#"
        Me.cmdEdit.Text = "D&etail"
        Me.cmdEdit.UseVisualStyleBackColor = False
        '
        'btndelete1
        '
        Me.btndelete1.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btndelete1.Cursor = System.Windows.Forms.Cursors.Default
        Me.btndelete1.FlatAppearance.BorderSize = 0
        Me.btndelete1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btndelete1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btndelete1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btndelete1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btndelete1.ForeColor = System.Drawing.Color.White
        Me.btndelete1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btndelete1.Location = New System.Drawing.Point(151, 7)
        Me.btndelete1.Name = "btndelete1"
        Me.btndelete1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btndelete1.Size = New System.Drawing.Size(117, 34)
        Me.btndelete1.TabIndex = 2
        Me.btndelete1.Tag = "#c99#"
        Me.btndelete1.Text = "De&lete"
        Me.btndelete1.UseVisualStyleBackColor = False
        '
        'cmdmod
        '
        Me.cmdmod.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdmod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdmod.FlatAppearance.BorderSize = 0
        Me.cmdmod.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdmod.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdmod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdmod.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdmod.ForeColor = System.Drawing.Color.White
        Me.cmdmod.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdmod.Location = New System.Drawing.Point(565, 7)
        Me.cmdmod.Name = "cmdmod"
        Me.cmdmod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdmod.Size = New System.Drawing.Size(117, 34)
        Me.cmdmod.TabIndex = 5
        Me.cmdmod.Text = "&Mass Changes"
        Me.cmdmod.UseVisualStyleBackColor = False
        Me.cmdmod.Visible = False
        '
        'vsElastic6
        '
        Me.vsElastic6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vsElastic6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.vsElastic6.Location = New System.Drawing.Point(199, 44)
        Me.vsElastic6.Name = "vsElastic6"
        Me.vsElastic6.Size = New System.Drawing.Size(129, 13)
        Me.vsElastic6.TabIndex = 0
        Me.vsElastic6.Visible = False
        '
        'cmdFirstRecordSet
        '
        Me.cmdFirstRecordSet.BackColor = System.Drawing.Color.Transparent
        Me.cmdFirstRecordSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFirstRecordSet.FlatAppearance.BorderSize = 0
        Me.cmdFirstRecordSet.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdFirstRecordSet.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdFirstRecordSet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFirstRecordSet.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdFirstRecordSet.ForeColor = System.Drawing.Color.Black
        Me.cmdFirstRecordSet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdFirstRecordSet.Location = New System.Drawing.Point(113, 3)
        Me.cmdFirstRecordSet.Name = "cmdFirstRecordSet"
        Me.cmdFirstRecordSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFirstRecordSet.Size = New System.Drawing.Size(36, 20)
        Me.cmdFirstRecordSet.TabIndex = 3
        Me.cmdFirstRecordSet.Text = "|<<"
        Me.cmdFirstRecordSet.UseVisualStyleBackColor = False
        '
        'cmdPrevRecordSet
        '
        Me.cmdPrevRecordSet.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrevRecordSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevRecordSet.FlatAppearance.BorderSize = 0
        Me.cmdPrevRecordSet.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdPrevRecordSet.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdPrevRecordSet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrevRecordSet.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPrevRecordSet.ForeColor = System.Drawing.Color.Black
        Me.cmdPrevRecordSet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPrevRecordSet.Location = New System.Drawing.Point(150, 3)
        Me.cmdPrevRecordSet.Name = "cmdPrevRecordSet"
        Me.cmdPrevRecordSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevRecordSet.Size = New System.Drawing.Size(35, 20)
        Me.cmdPrevRecordSet.TabIndex = 4
        Me.cmdPrevRecordSet.Text = "<<"
        Me.cmdPrevRecordSet.UseVisualStyleBackColor = False
        '
        'cmdNextRecordSet
        '
        Me.cmdNextRecordSet.BackColor = System.Drawing.Color.Transparent
        Me.cmdNextRecordSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextRecordSet.FlatAppearance.BorderSize = 0
        Me.cmdNextRecordSet.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdNextRecordSet.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdNextRecordSet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNextRecordSet.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdNextRecordSet.ForeColor = System.Drawing.Color.Black
        Me.cmdNextRecordSet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdNextRecordSet.Location = New System.Drawing.Point(187, 3)
        Me.cmdNextRecordSet.Name = "cmdNextRecordSet"
        Me.cmdNextRecordSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextRecordSet.Size = New System.Drawing.Size(44, 20)
        Me.cmdNextRecordSet.TabIndex = 5
        Me.cmdNextRecordSet.Text = ">>"
        Me.cmdNextRecordSet.UseVisualStyleBackColor = False
        '
        'cmdLastRecordSet
        '
        Me.cmdLastRecordSet.BackColor = System.Drawing.Color.Transparent
        Me.cmdLastRecordSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLastRecordSet.FlatAppearance.BorderSize = 0
        Me.cmdLastRecordSet.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.cmdLastRecordSet.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.cmdLastRecordSet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLastRecordSet.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdLastRecordSet.ForeColor = System.Drawing.Color.Black
        Me.cmdLastRecordSet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdLastRecordSet.Location = New System.Drawing.Point(230, 3)
        Me.cmdLastRecordSet.Name = "cmdLastRecordSet"
        Me.cmdLastRecordSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLastRecordSet.Size = New System.Drawing.Size(37, 20)
        Me.cmdLastRecordSet.TabIndex = 6
        Me.cmdLastRecordSet.Text = ">>|"
        Me.cmdLastRecordSet.UseVisualStyleBackColor = False
        '
        'VsePanel
        '
        Me.VsePanel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.VsePanel.BackColor = System.Drawing.Color.Transparent
        Me.VsePanel.Controls.Add(Me.GroupBox4)
        Me.VsePanel.Location = New System.Drawing.Point(4, 41)
        Me.VsePanel.Name = "VsePanel"
        Me.VsePanel.Size = New System.Drawing.Size(706, 70)
        Me.VsePanel.TabIndex = 4
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.cmdMigrate)
        Me.GroupBox4.Controls.Add(Me.cmddefault)
        Me.GroupBox4.Controls.Add(Me.cmdViewLog)
        Me.GroupBox4.Controls.Add(Me.CmdCopySubscriber)
        Me.GroupBox4.Controls.Add(Me.CmdSchedule)
        Me.GroupBox4.Controls.Add(Me.cmdPanelModify)
        Me.GroupBox4.Controls.Add(Me.cmdTemplateSubscriber)
        Me.GroupBox4.Controls.Add(Me.cmdMigrateSubscriber)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(706, 70)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Panel Options"
        '
        'cmdMigrate
        '
        Me.cmdMigrate.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdMigrate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMigrate.Enabled = False
        Me.cmdMigrate.FlatAppearance.BorderSize = 0
        Me.cmdMigrate.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdMigrate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdMigrate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMigrate.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdMigrate.ForeColor = System.Drawing.Color.White
        Me.cmdMigrate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdMigrate.Location = New System.Drawing.Point(504, 28)
        Me.cmdMigrate.Name = "cmdMigrate"
        Me.cmdMigrate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMigrate.Size = New System.Drawing.Size(90, 34)
        Me.cmdMigrate.TabIndex = 6
        Me.cmdMigrate.Tag = ""
        Me.cmdMigrate.Text = "&Migrate"
        Me.cmdMigrate.UseVisualStyleBackColor = False
        '
        'cmddefault
        '
        Me.cmddefault.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmddefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmddefault.FlatAppearance.BorderSize = 0
        Me.cmddefault.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmddefault.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmddefault.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmddefault.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmddefault.ForeColor = System.Drawing.Color.White
        Me.cmddefault.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmddefault.Location = New System.Drawing.Point(108, 28)
        Me.cmddefault.Name = "cmddefault"
        Me.cmddefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmddefault.Size = New System.Drawing.Size(90, 34)
        Me.cmddefault.TabIndex = 2
        Me.cmddefault.Tag = "#c83#"
        Me.cmddefault.Text = "Defa&ult"
        Me.cmddefault.UseVisualStyleBackColor = False
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdViewLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdViewLog.FlatAppearance.BorderSize = 0
        Me.cmdViewLog.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdViewLog.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdViewLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdViewLog.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdViewLog.ForeColor = System.Drawing.Color.White
        Me.cmdViewLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdViewLog.Location = New System.Drawing.Point(603, 28)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdViewLog.Size = New System.Drawing.Size(90, 34)
        Me.cmdViewLog.TabIndex = 7
        Me.cmdViewLog.Tag = "#c82#"
        Me.cmdViewLog.Text = "&View Log"
        Me.cmdViewLog.UseVisualStyleBackColor = False
        '
        'CmdCopySubscriber
        '
        Me.CmdCopySubscriber.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdCopySubscriber.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCopySubscriber.FlatAppearance.BorderSize = 0
        Me.CmdCopySubscriber.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdCopySubscriber.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdCopySubscriber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCopySubscriber.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmdCopySubscriber.ForeColor = System.Drawing.Color.White
        Me.CmdCopySubscriber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CmdCopySubscriber.Location = New System.Drawing.Point(207, 28)
        Me.CmdCopySubscriber.Name = "CmdCopySubscriber"
        Me.CmdCopySubscriber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCopySubscriber.Size = New System.Drawing.Size(90, 34)
        Me.CmdCopySubscriber.TabIndex = 3
        Me.CmdCopySubscriber.Tag = "#c84#"
        Me.CmdCopySubscriber.Text = "&Copy"
        Me.CmdCopySubscriber.UseVisualStyleBackColor = False
        '
        'CmdSchedule
        '
        Me.CmdSchedule.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdSchedule.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdSchedule.FlatAppearance.BorderSize = 0
        Me.CmdSchedule.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdSchedule.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdSchedule.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSchedule.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmdSchedule.ForeColor = System.Drawing.Color.White
        Me.CmdSchedule.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CmdSchedule.Location = New System.Drawing.Point(405, 28)
        Me.CmdSchedule.Name = "CmdSchedule"
        Me.CmdSchedule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdSchedule.Size = New System.Drawing.Size(90, 34)
        Me.CmdSchedule.TabIndex = 5
        Me.CmdSchedule.Tag = "#c86#"
        Me.CmdSchedule.Text = "Schedu&le"
        Me.CmdSchedule.UseVisualStyleBackColor = False
        '
        'cmdPanelModify
        '
        Me.cmdPanelModify.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdPanelModify.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanelModify.FlatAppearance.BorderSize = 0
        Me.cmdPanelModify.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdPanelModify.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdPanelModify.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPanelModify.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPanelModify.ForeColor = System.Drawing.Color.White
        Me.cmdPanelModify.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPanelModify.Location = New System.Drawing.Point(306, 28)
        Me.cmdPanelModify.Name = "cmdPanelModify"
        Me.cmdPanelModify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanelModify.Size = New System.Drawing.Size(90, 34)
        Me.cmdPanelModify.TabIndex = 4
        Me.cmdPanelModify.Tag = "#c85#"
        Me.cmdPanelModify.Text = "&Modify"
        Me.cmdPanelModify.UseVisualStyleBackColor = False
        '
        'cmdTemplateSubscriber
        '
        Me.cmdTemplateSubscriber.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdTemplateSubscriber.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTemplateSubscriber.FlatAppearance.BorderSize = 0
        Me.cmdTemplateSubscriber.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdTemplateSubscriber.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdTemplateSubscriber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTemplateSubscriber.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdTemplateSubscriber.ForeColor = System.Drawing.Color.White
        Me.cmdTemplateSubscriber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdTemplateSubscriber.Location = New System.Drawing.Point(9, 28)
        Me.cmdTemplateSubscriber.Name = "cmdTemplateSubscriber"
        Me.cmdTemplateSubscriber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTemplateSubscriber.Size = New System.Drawing.Size(90, 34)
        Me.cmdTemplateSubscriber.TabIndex = 1
        Me.cmdTemplateSubscriber.Tag = "#c88#"
        Me.cmdTemplateSubscriber.Text = "Tem&plate"
        Me.cmdTemplateSubscriber.UseVisualStyleBackColor = False
        '
        'cmdMigrateSubscriber
        '
        Me.cmdMigrateSubscriber.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdMigrateSubscriber.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMigrateSubscriber.FlatAppearance.BorderSize = 0
        Me.cmdMigrateSubscriber.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdMigrateSubscriber.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdMigrateSubscriber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMigrateSubscriber.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdMigrateSubscriber.ForeColor = System.Drawing.Color.White
        Me.cmdMigrateSubscriber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdMigrateSubscriber.Location = New System.Drawing.Point(179, 21)
        Me.cmdMigrateSubscriber.Name = "cmdMigrateSubscriber"
        Me.cmdMigrateSubscriber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMigrateSubscriber.Size = New System.Drawing.Size(90, 34)
        Me.cmdMigrateSubscriber.TabIndex = 20
        Me.cmdMigrateSubscriber.Tag = "#c87#"
        Me.cmdMigrateSubscriber.Text = "M&igrate"
        Me.cmdMigrateSubscriber.UseVisualStyleBackColor = False
        Me.cmdMigrateSubscriber.Visible = False
        '
        'vseButtons
        '
        Me.vseButtons.Controls.Add(Me.cmdPrevPage_0)
        Me.vseButtons.Controls.Add(Me.cmdPrevPage_1)
        Me.vseButtons.Controls.Add(Me.cmdPrevPage_2)
        Me.vseButtons.Controls.Add(Me.cmdPrevPage_3)
        Me.vseButtons.Controls.Add(Me.vsElastic3)
        Me.vseButtons.Location = New System.Drawing.Point(310, 26)
        Me.vseButtons.Name = "vseButtons"
        Me.vseButtons.Size = New System.Drawing.Size(48, 76)
        Me.vseButtons.TabIndex = 0
        Me.vseButtons.Visible = False
        '
        'cmdPrevPage_0
        '
        Me.cmdPrevPage_0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevPage_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_0.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmdPrevPage_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevPage_0.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPrevPage_0.Location = New System.Drawing.Point(190, 10)
        Me.cmdPrevPage_0.Name = "cmdPrevPage_0"
        Me.cmdPrevPage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_0.Size = New System.Drawing.Size(35, 17)
        Me.cmdPrevPage_0.TabIndex = 0
        Me.cmdPrevPage_0.TabStop = False
        Me.cmdPrevPage_0.Text = "|<<"
        Me.cmdPrevPage_0.UseVisualStyleBackColor = False
        '
        'cmdPrevPage_1
        '
        Me.cmdPrevPage_1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevPage_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmdPrevPage_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevPage_1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPrevPage_1.Location = New System.Drawing.Point(224, 10)
        Me.cmdPrevPage_1.Name = "cmdPrevPage_1"
        Me.cmdPrevPage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_1.Size = New System.Drawing.Size(36, 17)
        Me.cmdPrevPage_1.TabIndex = 0
        Me.cmdPrevPage_1.TabStop = False
        Me.cmdPrevPage_1.Text = "<<"
        Me.cmdPrevPage_1.UseVisualStyleBackColor = False
        '
        'cmdPrevPage_2
        '
        Me.cmdPrevPage_2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevPage_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmdPrevPage_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevPage_2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPrevPage_2.Location = New System.Drawing.Point(259, 10)
        Me.cmdPrevPage_2.Name = "cmdPrevPage_2"
        Me.cmdPrevPage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_2.Size = New System.Drawing.Size(35, 17)
        Me.cmdPrevPage_2.TabIndex = 0
        Me.cmdPrevPage_2.TabStop = False
        Me.cmdPrevPage_2.Text = ">>"
        Me.cmdPrevPage_2.UseVisualStyleBackColor = False
        '
        'cmdPrevPage_3
        '
        Me.cmdPrevPage_3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevPage_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmdPrevPage_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevPage_3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPrevPage_3.Location = New System.Drawing.Point(293, 10)
        Me.cmdPrevPage_3.Name = "cmdPrevPage_3"
        Me.cmdPrevPage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_3.Size = New System.Drawing.Size(36, 17)
        Me.cmdPrevPage_3.TabIndex = 0
        Me.cmdPrevPage_3.TabStop = False
        Me.cmdPrevPage_3.Text = ">>|"
        Me.cmdPrevPage_3.UseVisualStyleBackColor = False
        '
        'vsElastic3
        '
        Me.vsElastic3.Location = New System.Drawing.Point(130, 35)
        Me.vsElastic3.Name = "vsElastic3"
        Me.vsElastic3.Size = New System.Drawing.Size(86, 11)
        Me.vsElastic3.TabIndex = 0
        Me.vsElastic3.Visible = False
        '
        'vsElastic1
        '
        Me.vsElastic1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsElastic1.BackColor = System.Drawing.Color.Transparent
        Me.vsElastic1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.vsElastic1.Controls.Add(Me.cmbBatchStatusMI)
        Me.vsElastic1.Location = New System.Drawing.Point(6, 12)
        Me.vsElastic1.Name = "vsElastic1"
        Me.vsElastic1.Size = New System.Drawing.Size(0, 85)
        Me.vsElastic1.TabIndex = 1
        '
        'cmbBatchStatusMI
        '
        Me.cmbBatchStatusMI.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBatchStatusMI.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbBatchStatusMI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBatchStatusMI.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.cmbBatchStatusMI.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBatchStatusMI.Location = New System.Drawing.Point(55, 136)
        Me.cmbBatchStatusMI.Name = "cmbBatchStatusMI"
        Me.cmbBatchStatusMI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBatchStatusMI.Size = New System.Drawing.Size(113, UIFID_PHONELOCKOUT)
        Me.cmbBatchStatusMI.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.optView_1)
        Me.GroupBox1.Controls.Add(Me.optView_0)
        Me.GroupBox1.Controls.Add(Me.vseButtons)
        Me.GroupBox1.Controls.Add(Me.optView_2)
        Me.GroupBox1.Controls.Add(Me.vsElastic4)
        Me.GroupBox1.Location = New System.Drawing.Point(48, -96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(276, 140)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'optView_1
        '
        Me.optView_1.BackColor = System.Drawing.Color.Transparent
        Me.optView_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optView_1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.optView_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.optView_1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optView_1.Location = New System.Drawing.Point(6, 55)
        Me.optView_1.Name = "optView_1"
        Me.optView_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optView_1.Size = New System.Drawing.Size(209, UIFID_PHONELOCKOUT)
        Me.optView_1.TabIndex = 0
        Me.optView_1.Tag = "1"
        Me.optView_1.Text = "Unattended Jobs"
        Me.optView_1.UseVisualStyleBackColor = False
        '
        'optView_0
        '
        Me.optView_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.optView_0.Checked = True
        Me.optView_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optView_0.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.optView_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.optView_0.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optView_0.Location = New System.Drawing.Point(6, 16)
        Me.optView_0.Name = "optView_0"
        Me.optView_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optView_0.Size = New System.Drawing.Size(209, 19)
        Me.optView_0.TabIndex = 36
        Me.optView_0.TabStop = True
        Me.optView_0.Tag = "0"
        Me.optView_0.Text = "Customer List"
        Me.optView_0.UseVisualStyleBackColor = False
        '
        'optView_2
        '
        Me.optView_2.BackColor = System.Drawing.Color.Transparent
        Me.optView_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optView_2.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.optView_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.optView_2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optView_2.Location = New System.Drawing.Point(6, 107)
        Me.optView_2.Name = "optView_2"
        Me.optView_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optView_2.Size = New System.Drawing.Size(209, 19)
        Me.optView_2.TabIndex = 0
        Me.optView_2.Tag = "2"
        Me.optView_2.Text = "Mass Download Jobs"
        Me.optView_2.UseVisualStyleBackColor = False
        '
        'vsElastic4
        '
        Me.vsElastic4.Location = New System.Drawing.Point(55, 105)
        Me.vsElastic4.Name = "vsElastic4"
        Me.vsElastic4.Size = New System.Drawing.Size(35, 34)
        Me.vsElastic4.TabIndex = 0
        Me.vsElastic4.Visible = False
        '
        'btndefaultTG
        '
        Me.btndefaultTG.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btndefaultTG.Cursor = System.Windows.Forms.Cursors.Default
        Me.btndefaultTG.FlatAppearance.BorderSize = 0
        Me.btndefaultTG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btndefaultTG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btndefaultTG.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btndefaultTG.ForeColor = System.Drawing.Color.White
        Me.btndefaultTG.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btndefaultTG.Location = New System.Drawing.Point(18, 11)
        Me.btndefaultTG.Name = "btndefaultTG"
        Me.btndefaultTG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btndefaultTG.Size = New System.Drawing.Size(20, UIFID_PHONELOCKOUT)
        Me.btndefaultTG.TabIndex = 1
        Me.btndefaultTG.Text = "!"
        Me.btndefaultTG.UseVisualStyleBackColor = False
        '
        'VseSearch
        '
        Me.VseSearch.BackColor = System.Drawing.Color.Transparent
        Me.VseSearch.Controls.Add(GroupBox2)
        Me.VseSearch.Controls.Add(Me.Text1)
        Me.VseSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.VseSearch.Location = New System.Drawing.Point(0, 0)
        Me.VseSearch.Name = "VseSearch"
        Me.VseSearch.Size = New System.Drawing.Size(1018, 101)
        Me.VseSearch.TabIndex = 0
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(57, 0)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(851, 20)
        Me.Text1.TabIndex = UIFID_PHONELOCKOUT
        Me.Text1.Text = "Text1"
        Me.Text1.Visible = False
        '
        'lblTotalPagesMDll
        '
        Me.lblTotalPagesMDll.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalPagesMDll.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotalPagesMDll.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblTotalPagesMDll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.lblTotalPagesMDll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTotalPagesMDll.Location = New System.Drawing.Point(41, 3)
        Me.lblTotalPagesMDll.Name = "lblTotalPagesMDll"
        Me.lblTotalPagesMDll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalPagesMDll.Size = New System.Drawing.Size(139, 18)
        Me.lblTotalPagesMDll.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Panel7)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 101)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1018, 520)
        Me.Panel1.TabIndex = 1
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.tg_customer)
        Me.Panel7.Controls.Add(Me.tg_group)
        Me.Panel7.Controls.Add(Me.Panel11)
        Me.Panel7.Controls.Add(Me.Panel10)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 39)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(1018, 481)
        Me.Panel7.TabIndex = 2
        '
        'tg_customer
        '
        Me.tg_customer.AllowUserToAddRows = False
        Me.tg_customer.AllowUserToDeleteRows = False
        Me.tg_customer.AllowUserToOrderColumns = True
        Me.tg_customer.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.tg_customer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tg_customer.ColumnHeadersHeight = 26
        Me.tg_customer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tg_customer.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.tg_customer.Location = New System.Drawing.Point(18, 0)
        Me.tg_customer.MultiSelect = False
        Me.tg_customer.Name = "tg_customer"
        Me.tg_customer.RowHeadersVisible = False
        Me.tg_customer.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_customer.Size = New System.Drawing.Size(986, 481)
        Me.tg_customer.TabIndex = 2
        '
        'tg_group
        '
        Me.tg_group.AllowUserToAddRows = False
        Me.tg_group.AllowUserToDeleteRows = False
        Me.tg_group.AllowUserToOrderColumns = True
        Me.tg_group.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.tg_group.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.tg_group.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.tg_group.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tg_group.ColumnHeadersHeight = 26
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Calibri", 9.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.tg_group.DefaultCellStyle = DataGridViewCellStyle1
        Me.tg_group.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tg_group.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.tg_group.Location = New System.Drawing.Point(18, 0)
        Me.tg_group.MultiSelect = False
        Me.tg_group.Name = "tg_group"
        Me.tg_group.RowHeadersVisible = False
        Me.tg_group.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_group.Size = New System.Drawing.Size(986, 481)
        Me.tg_group.TabIndex = 61
        '
        'Panel11
        '
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel11.Location = New System.Drawing.Point(1004, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(14, 481)
        Me.Panel11.TabIndex = 0
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(18, 481)
        Me.Panel10.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.panelDB)
        Me.Panel6.Controls.Add(Me.Panel13)
        Me.Panel6.Controls.Add(Me.btndefaultTG)
        Me.Panel6.Controls.Add(Me.lblTotalPagesMDll)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1018, 39)
        Me.Panel6.TabIndex = 1
        '
        'panelDB
        '
        Me.panelDB.Controls.Add(Me.lblSDB)
        Me.panelDB.Controls.Add(Me.CmbSwitchDB)
        Me.panelDB.Controls.Add(Me.cmdDbRefresh)
        Me.panelDB.Location = New System.Drawing.Point(61, 3)
        Me.panelDB.Name = "panelDB"
        Me.panelDB.Size = New System.Drawing.Size(511, QS_PAINT)
        Me.panelDB.TabIndex = 2
        Me.panelDB.Visible = False
        '
        'lblSDB
        '
        Me.lblSDB.AutoSize = True
        Me.lblSDB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblSDB.Location = New System.Drawing.Point(6, 10)
        Me.lblSDB.Name = "lblSDB"
        Me.lblSDB.Size = New System.Drawing.Size(93, WM_PAINT)
        Me.lblSDB.TabIndex = 0
        Me.lblSDB.Text = "Switch Database"
        '
        'CmbSwitchDB
        '
        Me.CmbSwitchDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSwitchDB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmbSwitchDB.FormattingEnabled = True
        Me.CmbSwitchDB.Location = New System.Drawing.Point(122, 6)
        Me.CmbSwitchDB.Name = "CmbSwitchDB"
        Me.CmbSwitchDB.Size = New System.Drawing.Size(176, 23)
        Me.CmbSwitchDB.TabIndex = 1
        '
        'cmdDbRefresh
        '
        Me.cmdDbRefresh.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdDbRefresh.Location = New System.Drawing.Point(349, 6)
        Me.cmdDbRefresh.Name = "cmdDbRefresh"
        Me.cmdDbRefresh.Size = New System.Drawing.Size(75, 23)
        Me.cmdDbRefresh.TabIndex = 2
        Me.cmdDbRefresh.Text = "Refresh"
        Me.cmdDbRefresh.UseVisualStyleBackColor = True
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.lblRecordPosMDll)
        Me.Panel13.Controls.Add(Me.txtRecordPos)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel13.Location = New System.Drawing.Point(578, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(440, 39)
        Me.Panel13.TabIndex = 0
        '
        'lblRecordPosMDll
        '
        Me.lblRecordPosMDll.BackColor = System.Drawing.Color.Transparent
        Me.lblRecordPosMDll.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecordPosMDll.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRecordPosMDll.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblRecordPosMDll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.lblRecordPosMDll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRecordPosMDll.Location = New System.Drawing.Point(124, 0)
        Me.lblRecordPosMDll.Name = "lblRecordPosMDll"
        Me.lblRecordPosMDll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecordPosMDll.Size = New System.Drawing.Size(316, 39)
        Me.lblRecordPosMDll.TabIndex = 0
        '
        'txtRecordPos
        '
        Me.txtRecordPos.AutoSize = True
        Me.txtRecordPos.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtRecordPos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.txtRecordPos.Location = New System.Drawing.Point(287, 20)
        Me.txtRecordPos.Name = "txtRecordPos"
        Me.txtRecordPos.Size = New System.Drawing.Size(0, 13)
        Me.txtRecordPos.TabIndex = 0
        '
        'VsElasticForm
        '
        Me.VsElasticForm.AutoSize = True
        Me.VsElasticForm.BackColor = System.Drawing.Color.Transparent
        Me.VsElasticForm.Controls.Add(Me.Panel1)
        Me.VsElasticForm.Controls.Add(Me.Panel3)
        Me.VsElasticForm.Controls.Add(Me.VseSearch)
        Me.VsElasticForm.Controls.Add(Me.vsElastic1)
        Me.VsElasticForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VsElasticForm.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.VsElasticForm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VsElasticForm.Location = New System.Drawing.Point(0, 0)
        Me.VsElasticForm.Name = "VsElasticForm"
        Me.VsElasticForm.Size = New System.Drawing.Size(1018, 736)
        Me.VsElasticForm.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 621)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1018, 115)
        Me.Panel3.TabIndex = 2
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.vsElastic5)
        Me.Panel5.Controls.Add(Me.VseCustomer)
        Me.Panel5.Controls.Add(Me.VsePanel)
        Me.Panel5.Controls.Add(Me.Panel12)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1018, 115)
        Me.Panel5.TabIndex = 2
        '
        'VseCustomer
        '
        Me.VseCustomer.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.VseCustomer.AutoSize = True
        Me.VseCustomer.BackColor = System.Drawing.Color.Transparent
        Me.VseCustomer.Controls.Add(Me.GroupBox3)
        Me.VseCustomer.Location = New System.Drawing.Point(706, 41)
        Me.VseCustomer.Name = "VseCustomer"
        Me.VseCustomer.Size = New System.Drawing.Size(295, 70)
        Me.VseCustomer.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.cmdSubscriberDetail)
        Me.GroupBox3.Controls.Add(Me.cmdAddSubscriber)
        Me.GroupBox3.Controls.Add(Me.btndelete)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(295, 70)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Customer Options"
        '
        'cmdSubscriberDetail
        '
        Me.cmdSubscriberDetail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdSubscriberDetail.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdSubscriberDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSubscriberDetail.FlatAppearance.BorderSize = 0
        Me.cmdSubscriberDetail.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdSubscriberDetail.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdSubscriberDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSubscriberDetail.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdSubscriberDetail.ForeColor = System.Drawing.Color.White
        Me.cmdSubscriberDetail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSubscriberDetail.Location = New System.Drawing.Point(5, 27)
        Me.cmdSubscriberDetail.Name = "cmdSubscriberDetail"
        Me.cmdSubscriberDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSubscriberDetail.Size = New System.Drawing.Size(90, 34)
        Me.cmdSubscriberDetail.TabIndex = 1
        Me.cmdSubscriberDetail.Tag = "#c90#"
        Me.cmdSubscriberDetail.Text = "D&etail"
        Me.cmdSubscriberDetail.UseVisualStyleBackColor = False
        '
        'cmdAddSubscriber
        '
        Me.cmdAddSubscriber.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdAddSubscriber.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdAddSubscriber.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddSubscriber.FlatAppearance.BorderSize = 0
        Me.cmdAddSubscriber.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdAddSubscriber.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdAddSubscriber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddSubscriber.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdAddSubscriber.ForeColor = System.Drawing.Color.White
        Me.cmdAddSubscriber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdAddSubscriber.Location = New System.Drawing.Point(103, 27)
        Me.cmdAddSubscriber.Name = "cmdAddSubscriber"
        Me.cmdAddSubscriber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddSubscriber.Size = New System.Drawing.Size(90, 34)
        Me.cmdAddSubscriber.TabIndex = 2
        Me.cmdAddSubscriber.Tag = "#c91#"
        Me.cmdAddSubscriber.Text = "&Add"
        Me.cmdAddSubscriber.UseVisualStyleBackColor = False
        '
        'btndelete
        '
        Me.btndelete.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btndelete.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btndelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btndelete.FlatAppearance.BorderSize = 0
        Me.btndelete.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btndelete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btndelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btndelete.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btndelete.ForeColor = System.Drawing.Color.White
        Me.btndelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btndelete.Location = New System.Drawing.Point(201, 27)
        Me.btndelete.Name = "btndelete"
        Me.btndelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btndelete.Size = New System.Drawing.Size(90, 34)
        Me.btndelete.TabIndex = 3
        Me.btndelete.Tag = "#c92#"
        Me.btndelete.Text = "&Delete"
        Me.btndelete.UseVisualStyleBackColor = False
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.txtstatusgrp)
        Me.Panel12.Controls.Add(Me.Panel4)
        Me.Panel12.Controls.Add(Me.lblLastCommunication)
        Me.Panel12.Controls.Add(Me.txtLastCommunication)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(0, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(1018, 34)
        Me.Panel12.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cmdLastRecordSet)
        Me.Panel4.Controls.Add(Me.cmdFirstRecordSet)
        Me.Panel4.Controls.Add(Me.cmdNextRecordSet)
        Me.Panel4.Controls.Add(Me.cmdPrevRecordSet)
        Me.Panel4.Controls.Add(Me.cmdPrevPage_4)
        Me.Panel4.Controls.Add(Me.vseButtonsMDLL)
        Me.Panel4.Controls.Add(Me.vsePageno)
        Me.Panel4.Controls.Add(Me.txtPageNumber)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(624, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(394, 34)
        Me.Panel4.TabIndex = 1
        '
        'cmdPrevPage_4
        '
        Me.cmdPrevPage_4.BackColor = System.Drawing.Color.FromArgb(UIFID_PHONELOCKOUT, CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdPrevPage_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevPage_4.FlatAppearance.BorderSize = 0
        Me.cmdPrevPage_4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdPrevPage_4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdPrevPage_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrevPage_4.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPrevPage_4.ForeColor = System.Drawing.Color.White
        Me.cmdPrevPage_4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPrevPage_4.Location = New System.Drawing.Point(44, 3)
        Me.cmdPrevPage_4.Name = "cmdPrevPage_4"
        Me.cmdPrevPage_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevPage_4.Size = New System.Drawing.Size(42, 23)
        Me.cmdPrevPage_4.TabIndex = 2
        Me.cmdPrevPage_4.TabStop = False
        Me.cmdPrevPage_4.Text = "Go"
        Me.cmdPrevPage_4.UseVisualStyleBackColor = False
        '
        'vsePageno
        '
        Me.vsePageno.BackColor = System.Drawing.Color.Transparent
        Me.vsePageno.Cursor = System.Windows.Forms.Cursors.Default
        Me.vsePageno.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vsePageno.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.vsePageno.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.vsePageno.Location = New System.Drawing.Point(273, 5)
        Me.vsePageno.Name = "vsePageno"
        Me.vsePageno.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.vsePageno.Size = New System.Drawing.Size(121, 17)
        Me.vsePageno.TabIndex = 0
        '
        'txtPageNumber
        '
        Me.txtPageNumber.AcceptsReturn = True
        Me.txtPageNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPageNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPageNumber.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.txtPageNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPageNumber.Location = New System.Drawing.Point(3, 3)
        Me.txtPageNumber.MaxLength = 0
        Me.txtPageNumber.Multiline = True
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPageNumber.Size = New System.Drawing.Size(35, 20)
        Me.txtPageNumber.TabIndex = 1
        '
        'txtstatusgrp
        '
        Me.txtstatusgrp.BackColor = System.Drawing.Color.Transparent
        Me.txtstatusgrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtstatusgrp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtstatusgrp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtstatusgrp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtstatusgrp.Location = New System.Drawing.Point(442, 28)
        Me.txtstatusgrp.Name = "txtstatusgrp"
        Me.txtstatusgrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtstatusgrp.Size = New System.Drawing.Size(418, WM_PAINT)
        Me.txtstatusgrp.TabIndex = 0
        Me.txtstatusgrp.Text = "Mass Download Job name"
        '
        'lblLastCommunication
        '
        Me.lblLastCommunication.AutoSize = True
        Me.lblLastCommunication.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblLastCommunication.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLastCommunication.Location = New System.Drawing.Point(24, 11)
        Me.lblLastCommunication.Name = "lblLastCommunication"
        Me.lblLastCommunication.Size = New System.Drawing.Size(0, WM_PAINT)
        Me.lblLastCommunication.TabIndex = 0
        '
        'txtLastCommunication
        '
        Me.txtLastCommunication.AutoSize = True
        Me.txtLastCommunication.Location = New System.Drawing.Point(30, 12)
        Me.txtLastCommunication.Name = "txtLastCommunication"
        Me.txtLastCommunication.Size = New System.Drawing.Size(0, 14)
        Me.txtLastCommunication.TabIndex = 3
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'Frmcustomer
        '
        Me.AcceptButton = Me.cmdViewLog
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1018, 736)
        Me.Controls.Add(Me.VsElasticForm)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(122, 133)
        Me.Name = "Frmcustomer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Tag = "#c0#"
        Me.Text = "Customers"
        GroupBox2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.vseRecords.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.vseButtonsMDLL.ResumeLayout(False)
        Me.vseButtonsMDLL.PerformLayout()
        Me.vsElastic5.ResumeLayout(False)
        Me.VsePanel.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.vseButtons.ResumeLayout(False)
        Me.vsElastic1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.VseSearch.ResumeLayout(False)
        Me.VseSearch.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        CType(Me.tg_customer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tg_group, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.panelDB.ResumeLayout(False)
        Me.panelDB.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.VsElasticForm.ResumeLayout(False)
        Me.VsElasticForm.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.VseCustomer.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
