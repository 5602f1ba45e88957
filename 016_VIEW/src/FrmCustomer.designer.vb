Partial Class FrmCustomer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCustomer))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.PanelSortby = New System.Windows.Forms.Panel()
        Me.lblSortBy = New System.Windows.Forms.Label()
        Me.cmbsort = New System.Windows.Forms.ComboBox()
        Me.txtrcvr = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel113 = New System.Windows.Forms.Panel()
        Me.chkAllRevisions = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtbegin = New System.Windows.Forms.TextBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me._cmdrefresh_0 = New System.Windows.Forms.Button()
        Me._cmdrefresh_1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.cmbBatchStatus = New System.Windows.Forms.ComboBox()
        Me.lblBatchStatus = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.BtnGenRpt = New System.Windows.Forms.Button()
        Me.cmdDateDefaults = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me._CSDate_0 = New System.Windows.Forms.DateTimePicker()
        Me._CSDate_1 = New System.Windows.Forms.DateTimePicker()
        Me._optView_0 = New System.Windows.Forms.RadioButton()
        Me._optView_2 = New System.Windows.Forms.RadioButton()
        Me.vseUnattended = New System.Windows.Forms.Panel()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me._cmdPrevPage_3 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_2 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_1 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_0 = New System.Windows.Forms.Button()
        Me.vseFirst1024 = New System.Windows.Forms.Label()
        Me._cmdPrevPage_4 = New System.Windows.Forms.Button()
        Me.txtPageNumber = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tg_customer = New System.Windows.Forms.DataGridView()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.btndefaultTG = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSchedule = New System.Windows.Forms.Button()
        Me.CmdCopy = New System.Windows.Forms.Button()
        Me.DataSubscriber = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btndelete = New System.Windows.Forms.Button()
        Me.btndetail = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PanelCustomer = New System.Windows.Forms.Panel()
        Me.VsePanel = New System.Windows.Forms.Panel()
        Me.txtRecordPos = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.txtLastCommunication = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.cmnSaveSave = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ctlSingleList1 = New PanelsListBox.ctlSingleList()
        Me.Panel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.PanelSortby.SuspendLayout()
        Me.Panel113.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.tg_customer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PanelCustomer.SuspendLayout()
        Me.VsePanel.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.vseUnattended)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1008, 152)
        Me.Panel1.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.SplitContainer1)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(376, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(632, 152)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Search"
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel14)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel13)
        Me.SplitContainer1.Size = New System.Drawing.Size(626, 130)
        Me.SplitContainer1.SplitterDistance = 500
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 57
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.PanelSortby)
        Me.Panel14.Controls.Add(Me.Panel113)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(500, 130)
        Me.Panel14.TabIndex = 56
        '
        'PanelSortby
        '
        Me.PanelSortby.Controls.Add(Me.lblSortBy)
        Me.PanelSortby.Controls.Add(Me.cmbsort)
        Me.PanelSortby.Controls.Add(Me.txtrcvr)
        Me.PanelSortby.Controls.Add(Me.Label1)
        Me.PanelSortby.Location = New System.Drawing.Point(3, 11)
        Me.PanelSortby.Name = "PanelSortby"
        Me.PanelSortby.Size = New System.Drawing.Size(255, 56)
        Me.PanelSortby.TabIndex = 53
        Me.PanelSortby.Visible = False
        '
        'lblSortBy
        '
        Me.lblSortBy.AutoSize = True
        Me.lblSortBy.BackColor = System.Drawing.Color.Transparent
        Me.lblSortBy.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblSortBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSortBy.Location = New System.Drawing.Point(4, 3)
        Me.lblSortBy.Name = "lblSortBy"
        Me.lblSortBy.Size = New System.Drawing.Size(47, 15)
        Me.lblSortBy.TabIndex = 52
        Me.lblSortBy.Text = "Sort by:"
        '
        'cmbsort
        '
        Me.cmbsort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsort.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmbsort.FormattingEnabled = True
        Me.cmbsort.Location = New System.Drawing.Point(3, 24)
        Me.cmbsort.Name = "cmbsort"
        Me.cmbsort.Size = New System.Drawing.Size(141, 23)
        Me.cmbsort.TabIndex = 5
        '
        'txtrcvr
        '
        Me.txtrcvr.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtrcvr.Location = New System.Drawing.Point(149, 24)
        Me.txtrcvr.Name = "txtrcvr"
        Me.txtrcvr.Size = New System.Drawing.Size(102, 23)
        Me.txtrcvr.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(125, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Receiver"
        '
        'Panel113
        '
        Me.Panel113.Controls.Add(Me.chkAllRevisions)
        Me.Panel113.Controls.Add(Me.ctlSingleList1)
        Me.Panel113.Controls.Add(Me.Label2)
        Me.Panel113.Controls.Add(Me.txtbegin)
        Me.Panel113.Location = New System.Drawing.Point(259, 11)
        Me.Panel113.Name = "Panel113"
        Me.Panel113.Size = New System.Drawing.Size(241, 116)
        Me.Panel113.TabIndex = 54
        '
        'chkAllRevisions
        '
        Me.chkAllRevisions.AutoSize = True
        Me.chkAllRevisions.BackColor = System.Drawing.Color.Transparent
        Me.chkAllRevisions.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkAllRevisions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllRevisions.Location = New System.Drawing.Point(180, 92)
        Me.chkAllRevisions.Name = "chkAllRevisions"
        Me.chkAllRevisions.Size = New System.Drawing.Size(64, 19)
        Me.chkAllRevisions.TabIndex = 9
        Me.chkAllRevisions.Text = "All revs"
        Me.chkAllRevisions.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Account #"
        '
        'txtbegin
        '
        Me.txtbegin.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtbegin.Location = New System.Drawing.Point(5, 25)
        Me.txtbegin.Name = "txtbegin"
        Me.txtbegin.Size = New System.Drawing.Size(233, 23)
        Me.txtbegin.TabIndex = 7
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me._cmdrefresh_0)
        Me.Panel13.Controls.Add(Me._cmdrefresh_1)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(121, 130)
        Me.Panel13.TabIndex = 55
        '
        '_cmdrefresh_0
        '
        Me._cmdrefresh_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdrefresh_0.FlatAppearance.BorderSize = 0
        Me._cmdrefresh_0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdrefresh_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdrefresh_0.ForeColor = System.Drawing.Color.White
        Me._cmdrefresh_0.Location = New System.Drawing.Point(3, 29)
        Me._cmdrefresh_0.Name = "_cmdrefresh_0"
        Me._cmdrefresh_0.Size = New System.Drawing.Size(128, 30)
        Me._cmdrefresh_0.TabIndex = 10
        Me._cmdrefresh_0.Text = "&Search"
        Me._cmdrefresh_0.UseVisualStyleBackColor = False
        '
        '_cmdrefresh_1
        '
        Me._cmdrefresh_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdrefresh_1.FlatAppearance.BorderSize = 0
        Me._cmdrefresh_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdrefresh_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdrefresh_1.ForeColor = System.Drawing.Color.White
        Me._cmdrefresh_1.Location = New System.Drawing.Point(7, 93)
        Me._cmdrefresh_1.Name = "_cmdrefresh_1"
        Me._cmdrefresh_1.Size = New System.Drawing.Size(128, 30)
        Me._cmdrefresh_1.TabIndex = 11
        Me._cmdrefresh_1.Text = "All Accou&nts"
        Me._cmdrefresh_1.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Panel15)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(370, 152)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Unattended"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.cmbBatchStatus)
        Me.Panel15.Controls.Add(Me.lblBatchStatus)
        Me.Panel15.Controls.Add(Me.Panel12)
        Me.Panel15.Controls.Add(Me._optView_0)
        Me.Panel15.Controls.Add(Me._optView_2)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel15.Location = New System.Drawing.Point(3, 19)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(364, 130)
        Me.Panel15.TabIndex = 42
        '
        'cmbBatchStatus
        '
        Me.cmbBatchStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBatchStatus.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmbBatchStatus.FormattingEnabled = True
        Me.cmbBatchStatus.Location = New System.Drawing.Point(13, 22)
        Me.cmbBatchStatus.Name = "cmbBatchStatus"
        Me.cmbBatchStatus.Size = New System.Drawing.Size(260, 23)
        Me.cmbBatchStatus.TabIndex = 0
        Me.cmbBatchStatus.Visible = False
        '
        'lblBatchStatus
        '
        Me.lblBatchStatus.AutoSize = True
        Me.lblBatchStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblBatchStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBatchStatus.Location = New System.Drawing.Point(17, 4)
        Me.lblBatchStatus.Name = "lblBatchStatus"
        Me.lblBatchStatus.Size = New System.Drawing.Size(60, 15)
        Me.lblBatchStatus.TabIndex = 1
        Me.lblBatchStatus.Text = "Job Status"
        Me.lblBatchStatus.Visible = False
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.BtnGenRpt)
        Me.Panel12.Controls.Add(Me.cmdDateDefaults)
        Me.Panel12.Controls.Add(Me.Label6)
        Me.Panel12.Controls.Add(Me.Label5)
        Me.Panel12.Controls.Add(Me._CSDate_0)
        Me.Panel12.Controls.Add(Me._CSDate_1)
        Me.Panel12.Location = New System.Drawing.Point(3, 51)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(367, 76)
        Me.Panel12.TabIndex = 41
        '
        'BtnGenRpt
        '
        Me.BtnGenRpt.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.BtnGenRpt.FlatAppearance.BorderSize = 0
        Me.BtnGenRpt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.BtnGenRpt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGenRpt.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.BtnGenRpt.ForeColor = System.Drawing.Color.White
        Me.BtnGenRpt.Location = New System.Drawing.Point(255, 42)
        Me.BtnGenRpt.Name = "BtnGenRpt"
        Me.BtnGenRpt.Size = New System.Drawing.Size(105, 29)
        Me.BtnGenRpt.TabIndex = 4
        Me.BtnGenRpt.Text = "Generate Report"
        Me.BtnGenRpt.UseVisualStyleBackColor = False
        Me.BtnGenRpt.Visible = False
        '
        'cmdDateDefaults
        '
        Me.cmdDateDefaults.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdDateDefaults.FlatAppearance.BorderSize = 0
        Me.cmdDateDefaults.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdDateDefaults.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDateDefaults.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdDateDefaults.ForeColor = System.Drawing.Color.White
        Me.cmdDateDefaults.Location = New System.Drawing.Point(255, 10)
        Me.cmdDateDefaults.Name = "cmdDateDefaults"
        Me.cmdDateDefaults.Size = New System.Drawing.Size(35, 25)
        Me.cmdDateDefaults.TabIndex = 3
        Me.cmdDateDefaults.Text = "!"
        Me.cmdDateDefaults.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(-1, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 15)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "End Date"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(-1, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 15)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Start Date"
        '
        '_CSDate_0
        '
        Me._CSDate_0.CustomFormat = "MM/dd/yyyy"
        Me._CSDate_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._CSDate_0.Location = New System.Drawing.Point(63, 42)
        Me._CSDate_0.Name = "_CSDate_0"
        Me._CSDate_0.Size = New System.Drawing.Size(186, 23)
        Me._CSDate_0.TabIndex = 2
        Me._CSDate_0.Value = New Date(2012, 3, 16, 0, 0, 0, 0)
        '
        '_CSDate_1
        '
        Me._CSDate_1.CustomFormat = "MM/dd/yyyy"
        Me._CSDate_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._CSDate_1.Location = New System.Drawing.Point(63, 10)
        Me._CSDate_1.Name = "_CSDate_1"
        Me._CSDate_1.Size = New System.Drawing.Size(186, 23)
        Me._CSDate_1.TabIndex = 1
        Me._CSDate_1.Value = New Date(2012, 3, 16, 0, 0, 0, 0)
        '
        '_optView_0
        '
        Me._optView_0.AutoSize = True
        Me._optView_0.BackColor = System.Drawing.Color.Transparent
        Me._optView_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optView_0.Location = New System.Drawing.Point(8, 6)
        Me._optView_0.Name = "_optView_0"
        Me._optView_0.Size = New System.Drawing.Size(98, 19)
        Me._optView_0.TabIndex = 39
        Me._optView_0.TabStop = True
        Me._optView_0.Text = "Customer List"
        Me._optView_0.UseVisualStyleBackColor = False
        Me._optView_0.Visible = False
        '
        '_optView_2
        '
        Me._optView_2.AutoSize = True
        Me._optView_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optView_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optView_2.Location = New System.Drawing.Point(8, 32)
        Me._optView_2.Name = "_optView_2"
        Me._optView_2.Size = New System.Drawing.Size(113, 19)
        Me._optView_2.TabIndex = 40
        Me._optView_2.TabStop = True
        Me._optView_2.Text = "Unattended Jobs"
        Me._optView_2.UseVisualStyleBackColor = True
        Me._optView_2.Visible = False
        '
        'vseUnattended
        '
        Me.vseUnattended.Location = New System.Drawing.Point(0, 0)
        Me.vseUnattended.Name = "vseUnattended"
        Me.vseUnattended.Size = New System.Drawing.Size(367, 176)
        Me.vseUnattended.TabIndex = 2
        '
        'lblRecords
        '
        Me.lblRecords.AutoSize = True
        Me.lblRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblRecords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecords.Location = New System.Drawing.Point(128, 11)
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(0, 15)
        Me.lblRecords.TabIndex = 55
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.lblRecords)
        Me.Panel3.Controls.Add(Me._cmdPrevPage_3)
        Me.Panel3.Controls.Add(Me._cmdPrevPage_2)
        Me.Panel3.Controls.Add(Me._cmdPrevPage_1)
        Me.Panel3.Controls.Add(Me._cmdPrevPage_0)
        Me.Panel3.Controls.Add(Me.vseFirst1024)
        Me.Panel3.Controls.Add(Me._cmdPrevPage_4)
        Me.Panel3.Controls.Add(Me.txtPageNumber)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(541, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(467, 27)
        Me.Panel3.TabIndex = 54
        '
        '_cmdPrevPage_3
        '
        Me._cmdPrevPage_3.BackColor = System.Drawing.Color.Transparent
        Me._cmdPrevPage_3.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdPrevPage_3.Location = New System.Drawing.Point(411, 3)
        Me._cmdPrevPage_3.Name = "_cmdPrevPage_3"
        Me._cmdPrevPage_3.Size = New System.Drawing.Size(45, 25)
        Me._cmdPrevPage_3.TabIndex = 21
        Me._cmdPrevPage_3.Text = ">>|"
        Me._cmdPrevPage_3.UseVisualStyleBackColor = False
        '
        '_cmdPrevPage_2
        '
        Me._cmdPrevPage_2.BackColor = System.Drawing.Color.Transparent
        Me._cmdPrevPage_2.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdPrevPage_2.Location = New System.Drawing.Point(363, 3)
        Me._cmdPrevPage_2.Name = "_cmdPrevPage_2"
        Me._cmdPrevPage_2.Size = New System.Drawing.Size(45, 25)
        Me._cmdPrevPage_2.TabIndex = 20
        Me._cmdPrevPage_2.Text = ">>"
        Me._cmdPrevPage_2.UseVisualStyleBackColor = False
        '
        '_cmdPrevPage_1
        '
        Me._cmdPrevPage_1.BackColor = System.Drawing.Color.Transparent
        Me._cmdPrevPage_1.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdPrevPage_1.Location = New System.Drawing.Point(315, 3)
        Me._cmdPrevPage_1.Name = "_cmdPrevPage_1"
        Me._cmdPrevPage_1.Size = New System.Drawing.Size(45, 25)
        Me._cmdPrevPage_1.TabIndex = 19
        Me._cmdPrevPage_1.Text = "<<"
        Me._cmdPrevPage_1.UseVisualStyleBackColor = False
        '
        '_cmdPrevPage_0
        '
        Me._cmdPrevPage_0.BackColor = System.Drawing.Color.Transparent
        Me._cmdPrevPage_0.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdPrevPage_0.Location = New System.Drawing.Point(267, 3)
        Me._cmdPrevPage_0.Name = "_cmdPrevPage_0"
        Me._cmdPrevPage_0.Size = New System.Drawing.Size(45, 25)
        Me._cmdPrevPage_0.TabIndex = 18
        Me._cmdPrevPage_0.Text = "|<<"
        Me._cmdPrevPage_0.UseVisualStyleBackColor = False
        '
        'vseFirst1024
        '
        Me.vseFirst1024.AutoSize = True
        Me.vseFirst1024.BackColor = System.Drawing.Color.Transparent
        Me.vseFirst1024.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseFirst1024.ForeColor = System.Drawing.SystemColors.ControlText
        Me.vseFirst1024.Location = New System.Drawing.Point(132, 8)
        Me.vseFirst1024.Name = "vseFirst1024"
        Me.vseFirst1024.Size = New System.Drawing.Size(101, 15)
        Me.vseFirst1024.TabIndex = 55
        Me.vseFirst1024.Text = "First 1024 Records"
        '
        '_cmdPrevPage_4
        '
        Me._cmdPrevPage_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdPrevPage_4.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdPrevPage_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_4.ForeColor = System.Drawing.Color.White
        Me._cmdPrevPage_4.Location = New System.Drawing.Point(65, 3)
        Me._cmdPrevPage_4.Name = "_cmdPrevPage_4"
        Me._cmdPrevPage_4.Size = New System.Drawing.Size(45, 25)
        Me._cmdPrevPage_4.TabIndex = 17
        Me._cmdPrevPage_4.Text = "Go"
        Me._cmdPrevPage_4.UseVisualStyleBackColor = False
        '
        'txtPageNumber
        '
        Me.txtPageNumber.AcceptsReturn = True
        Me.txtPageNumber.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtPageNumber.Location = New System.Drawing.Point(8, 3)
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.Size = New System.Drawing.Size(49, 23)
        Me.txtPageNumber.TabIndex = 16
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.tg_customer)
        Me.Panel2.Controls.Add(Me.Panel8)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 152)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1008, 476)
        Me.Panel2.TabIndex = 1
        '
        'tg_customer
        '
        Me.tg_customer.AllowUserToAddRows = False
        Me.tg_customer.AllowUserToDeleteRows = False
        Me.tg_customer.AllowUserToOrderColumns = True
        Me.tg_customer.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.tg_customer.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.tg_customer.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.tg_customer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tg_customer.ColumnHeadersHeight = 26
        Me.tg_customer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tg_customer.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.tg_customer.Location = New System.Drawing.Point(14, 27)
        Me.tg_customer.MultiSelect = False
        Me.tg_customer.Name = "tg_customer"
        Me.tg_customer.RowHeadersVisible = False
        Me.tg_customer.RowHeadersWidth = 50
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tg_customer.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.tg_customer.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_customer.Size = New System.Drawing.Size(980, 449)
        Me.tg_customer.TabIndex = 0
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(994, 27)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(14, 449)
        Me.Panel8.TabIndex = 44
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(0, 27)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(14, 449)
        Me.Panel7.TabIndex = 43
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.btndefaultTG)
        Me.Panel6.Controls.Add(Me.Panel3)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1008, 27)
        Me.Panel6.TabIndex = 42
        '
        'btndefaultTG
        '
        Me.btndefaultTG.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btndefaultTG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btndefaultTG.Location = New System.Drawing.Point(13, 2)
        Me.btndefaultTG.Name = "btndefaultTG"
        Me.btndefaultTG.Size = New System.Drawing.Size(35, 25)
        Me.btndefaultTG.TabIndex = 41
        Me.btndefaultTG.Text = "!"
        Me.btndefaultTG.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.btnSchedule)
        Me.GroupBox1.Controls.Add(Me.CmdCopy)
        Me.GroupBox1.Controls.Add(Me.DataSubscriber)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(20, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(388, 65)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Panel"
        '
        'btnSchedule
        '
        Me.btnSchedule.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnSchedule.FlatAppearance.BorderSize = 0
        Me.btnSchedule.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnSchedule.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSchedule.ForeColor = System.Drawing.Color.White
        Me.btnSchedule.Location = New System.Drawing.Point(236, 20)
        Me.btnSchedule.Name = "btnSchedule"
        Me.btnSchedule.Size = New System.Drawing.Size(128, 30)
        Me.btnSchedule.TabIndex = 13
        Me.btnSchedule.Text = "Schedu&le"
        Me.btnSchedule.UseVisualStyleBackColor = False
        '
        'CmdCopy
        '
        Me.CmdCopy.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdCopy.FlatAppearance.BorderSize = 0
        Me.CmdCopy.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCopy.ForeColor = System.Drawing.Color.White
        Me.CmdCopy.Location = New System.Drawing.Point(29, 20)
        Me.CmdCopy.Name = "CmdCopy"
        Me.CmdCopy.Size = New System.Drawing.Size(128, 30)
        Me.CmdCopy.TabIndex = 12
        Me.CmdCopy.Text = "&Copy"
        Me.CmdCopy.UseVisualStyleBackColor = False
        '
        'DataSubscriber
        '
        Me.DataSubscriber.BackColor = System.Drawing.Color.Red
        Me.DataSubscriber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataSubscriber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataSubscriber.ForeColor = System.Drawing.Color.Black
        Me.DataSubscriber.Location = New System.Drawing.Point(29, 30)
        Me.DataSubscriber.Name = "DataSubscriber"
        Me.DataSubscriber.Size = New System.Drawing.Size(79, 20)
        Me.DataSubscriber.TabIndex = 25
        Me.DataSubscriber.Text = "DataSubscriber"
        Me.DataSubscriber.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.btndelete)
        Me.GroupBox2.Controls.Add(Me.btndetail)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(12, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(388, 65)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Customer"
        Me.GroupBox2.Visible = False
        '
        'btndelete
        '
        Me.btndelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btndelete.FlatAppearance.BorderSize = 0
        Me.btndelete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btndelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btndelete.ForeColor = System.Drawing.Color.White
        Me.btndelete.Location = New System.Drawing.Point(208, 20)
        Me.btndelete.Name = "btndelete"
        Me.btndelete.Size = New System.Drawing.Size(128, 30)
        Me.btndelete.TabIndex = 15
        Me.btndelete.Text = "&Delete"
        Me.btndelete.UseVisualStyleBackColor = False
        '
        'btndetail
        '
        Me.btndetail.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btndetail.FlatAppearance.BorderSize = 0
        Me.btndetail.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btndetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btndetail.ForeColor = System.Drawing.Color.White
        Me.btndetail.Location = New System.Drawing.Point(36, 20)
        Me.btndetail.Name = "btndetail"
        Me.btndetail.Size = New System.Drawing.Size(128, 30)
        Me.btndetail.TabIndex = 14
        Me.btndetail.Text = "D&etail"
        Me.btndetail.UseVisualStyleBackColor = False
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdExit.FlatAppearance.BorderSize = 0
        Me.cmdExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExit.ForeColor = System.Drawing.Color.White
        Me.cmdExit.Location = New System.Drawing.Point(414, 24)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(128, 30)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.PanelCustomer)
        Me.Panel4.Controls.Add(Me.VsePanel)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 28)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1008, 74)
        Me.Panel4.TabIndex = 42
        '
        'PanelCustomer
        '
        Me.PanelCustomer.Controls.Add(Me.cmdExit)
        Me.PanelCustomer.Controls.Add(Me.GroupBox2)
        Me.PanelCustomer.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelCustomer.Location = New System.Drawing.Point(457, 0)
        Me.PanelCustomer.Name = "PanelCustomer"
        Me.PanelCustomer.Size = New System.Drawing.Size(551, 74)
        Me.PanelCustomer.TabIndex = 7
        '
        'VsePanel
        '
        Me.VsePanel.BackColor = System.Drawing.Color.Transparent
        Me.VsePanel.Controls.Add(Me.GroupBox1)
        Me.VsePanel.Location = New System.Drawing.Point(5, 0)
        Me.VsePanel.Name = "VsePanel"
        Me.VsePanel.Size = New System.Drawing.Size(446, 74)
        Me.VsePanel.TabIndex = 3
        Me.VsePanel.Visible = False
        '
        'txtRecordPos
        '
        Me.txtRecordPos.AutoSize = True
        Me.txtRecordPos.Dock = System.Windows.Forms.DockStyle.Right
        Me.txtRecordPos.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtRecordPos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRecordPos.Location = New System.Drawing.Point(1008, 0)
        Me.txtRecordPos.Name = "txtRecordPos"
        Me.txtRecordPos.Size = New System.Drawing.Size(0, 15)
        Me.txtRecordPos.TabIndex = 55
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.Transparent
        Me.Panel9.Controls.Add(Me.txtRecordPos)
        Me.Panel9.Controls.Add(Me.txtLastCommunication)
        Me.Panel9.Controls.Add(Me.Panel4)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel9.Location = New System.Drawing.Point(0, 628)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(1008, 102)
        Me.Panel9.TabIndex = 45
        '
        'txtLastCommunication
        '
        Me.txtLastCommunication.AutoSize = True
        Me.txtLastCommunication.BackColor = System.Drawing.Color.Transparent
        Me.txtLastCommunication.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtLastCommunication.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtLastCommunication.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLastCommunication.Location = New System.Drawing.Point(0, 0)
        Me.txtLastCommunication.Name = "txtLastCommunication"
        Me.txtLastCommunication.Size = New System.Drawing.Size(0, 15)
        Me.txtLastCommunication.TabIndex = 44
        Me.txtLastCommunication.Visible = False
        '
        'Panel11
        '
        Me.Panel11.AutoSize = True
        Me.Panel11.BackColor = System.Drawing.Color.Transparent
        Me.Panel11.Controls.Add(Me.Panel2)
        Me.Panel11.Controls.Add(Me.Panel9)
        Me.Panel11.Controls.Add(Me.Panel1)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(0, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(1008, 730)
        Me.Panel11.TabIndex = 46
        '
        'ctlSingleList1
        '
        Me.ctlSingleList1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ctlSingleList1.BackgroundImage = CType(resources.GetObject("ctlSingleList1.BackgroundImage"), System.Drawing.Image)
        Me.ctlSingleList1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ctlSingleList1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlSingleList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ctlSingleList1.Location = New System.Drawing.Point(1, 54)
        Me.ctlSingleList1.MinimumSize = New System.Drawing.Size(154, 62)
        Me.ctlSingleList1.Name = "ctlSingleList1"
        Me.ctlSingleList1.panel_type_rev_id = 0
        Me.ctlSingleList1.Size = New System.Drawing.Size(191, 62)
        Me.ctlSingleList1.TabIndex = 8
        '
        'FrmCustomer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel11)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCustomer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.PanelSortby.ResumeLayout(False)
        Me.PanelSortby.PerformLayout()
        Me.Panel113.ResumeLayout(False)
        Me.Panel113.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.tg_customer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.PanelCustomer.ResumeLayout(False)
        Me.VsePanel.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
