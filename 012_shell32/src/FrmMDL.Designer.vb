Option Strict Off
Option Explicit On

''' <summary>
''' FrmMDL's controls (the form's designer code was not in the tree). The tab control fills the form:
''' Assign (accounts outside the job left, in the job right), Schedule, Status (job list or one job's accounts,
''' swapped by the code) and Mass Changes. Controls that share a place are shown one at a time by the code.
''' </summary>
Partial Friend Class FrmMDL
    ' Used only by enable_customer_controls (FrmMDL.MoreInfoStatusPaging.vb, a copy of the customer form's); not placed on the form.
    Friend fraViewButtons As System.Windows.Forms.Panel
    Friend fraCustomers As System.Windows.Forms.Panel
    Friend cmdOrder As System.Windows.Forms.Button
    Friend cmdGroup As System.Windows.Forms.Button
    Friend cmdStation As System.Windows.Forms.Button
    Friend fraSchedule As System.Windows.Forms.Panel
    Friend cmbCustomSort As System.Windows.Forms.ComboBox
    Friend cmbSearchById As System.Windows.Forms.ComboBox
    Friend txtCustomBeginning As System.Windows.Forms.TextBox
    Friend cmdCustomSearch As System.Windows.Forms.Button
    Friend cmdFind As System.Windows.Forms.Button
    Friend cmdSaveComment As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.MdlTab = New System.Windows.Forms.TabControl()
        Me._MdlTab_TabPage0 = New System.Windows.Forms.TabPage()
        Me._MdlTab_TabPage1 = New System.Windows.Forms.TabPage()
        Me._MdlTab_TabPage2 = New System.Windows.Forms.TabPage()
        Me._MdlTab_TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblCustomerAccounts = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me._CSDate2_0 = New System.Windows.Forms.DateTimePicker()
        Me._CSDate2_1 = New System.Windows.Forms.DateTimePicker()
        Me.txtrcvr1 = New System.Windows.Forms.TextBox()
        Me.txtbegin1 = New System.Windows.Forms.TextBox()
        Me.combopanel1 = New PanelsListBox.ctlSingleList()
        Me.checkallrev = New System.Windows.Forms.CheckBox()
        Me._cmdsearch_0 = New System.Windows.Forms.Button()
        Me._cmdsearch_1 = New System.Windows.Forms.Button()
        Me.cmbsort2 = New System.Windows.Forms.ComboBox()
        Me.cmdSortRefresh2 = New System.Windows.Forms.Button()
        Me.tg_panel_1 = New System.Windows.Forms.DataGridView()
        Me._vseAddModify_1 = New System.Windows.Forms.Panel()
        Me._cmdFirstAM_1 = New System.Windows.Forms.Button()
        Me._cmdPreviousAM_1 = New System.Windows.Forms.Button()
        Me._txtPageNumberAM_1 = New System.Windows.Forms.TextBox()
        Me._cmdGoAM_1 = New System.Windows.Forms.Button()
        Me._cmdNextAM_1 = New System.Windows.Forms.Button()
        Me._cmdLastAM_1 = New System.Windows.Forms.Button()
        Me._lblTotalPagesAM_1 = New System.Windows.Forms.Label()
        Me._lblrecordposassign_1 = New System.Windows.Forms.Label()
        Me.chkAllAcc = New System.Windows.Forms.CheckBox()
        Me.Txtgrpname = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me._CSDate1_0 = New System.Windows.Forms.DateTimePicker()
        Me._CSDate1_1 = New System.Windows.Forms.DateTimePicker()
        Me.txtrcvr2 = New System.Windows.Forms.TextBox()
        Me.txtbegin2 = New System.Windows.Forms.TextBox()
        Me.combopanel = New PanelsListBox.ctlSingleList()
        Me.checkallrev1 = New System.Windows.Forms.CheckBox()
        Me._cmdsearch1_0 = New System.Windows.Forms.Button()
        Me._cmdsearch1_1 = New System.Windows.Forms.Button()
        Me.cmbsort1 = New System.Windows.Forms.ComboBox()
        Me.cmdSortRefresh1 = New System.Windows.Forms.Button()
        Me.tg_panel_0 = New System.Windows.Forms.DataGridView()
        Me._vseAddModify_0 = New System.Windows.Forms.Panel()
        Me._cmdFirstAM_0 = New System.Windows.Forms.Button()
        Me._cmdPreviousAM_0 = New System.Windows.Forms.Button()
        Me._txtPageNumberAM_0 = New System.Windows.Forms.TextBox()
        Me._cmdGoAM_0 = New System.Windows.Forms.Button()
        Me._cmdNextAM_0 = New System.Windows.Forms.Button()
        Me._cmdLastAM_0 = New System.Windows.Forms.Button()
        Me._lblTotalPagesAM_0 = New System.Windows.Forms.Label()
        Me._lblrecordposassign_0 = New System.Windows.Forms.Label()
        Me.vfrmassign = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me._Cmdassign_0 = New System.Windows.Forms.Button()
        Me._Cmdassign_1 = New System.Windows.Forms.Button()
        Me._Cmdassign_2 = New System.Windows.Forms.Button()
        Me.cmdDetails = New System.Windows.Forms.Button()
        Me.Cmdback = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.vsElastic5 = New System.Windows.Forms.Panel()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.tg_panel1 = New System.Windows.Forms.DataGridView()
        Me.cmdCloseSubWindow = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.Panel()
        Me.txtname = New System.Windows.Forms.Label()
        Me.tg_schedule = New System.Windows.Forms.DataGridView()
        Me.cmdschedule = New System.Windows.Forms.Button()
        Me.cmdRefresh1 = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.vseSearch = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtstatus = New System.Windows.Forms.TextBox()
        Me.txtbegin = New System.Windows.Forms.TextBox()
        Me.txtgroup = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtrcvr = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbsort = New System.Windows.Forms.ComboBox()
        Me.ctlSingleList1 = New PanelsListBox.ctlSingleList()
        Me.chkAllRevisions = New System.Windows.Forms.CheckBox()
        Me._cmdsrch_2 = New System.Windows.Forms.Button()
        Me._cmdsrch_3 = New System.Windows.Forms.Button()
        Me.vseUnattended = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbBatchStatus1 = New System.Windows.Forms.ComboBox()
        Me.cmbBatchStatus = New System.Windows.Forms.ComboBox()
        Me.LabelStartDate = New System.Windows.Forms.Label()
        Me._CSDate_1 = New System.Windows.Forms.DateTimePicker()
        Me.LabelEndDate = New System.Windows.Forms.Label()
        Me._CSDate_0 = New System.Windows.Forms.DateTimePicker()
        Me.vsElastic12 = New System.Windows.Forms.Panel()
        Me.cmbBatchStatusMI = New System.Windows.Forms.ComboBox()
        Me.txtstatusgrp = New System.Windows.Forms.Label()
        Me.tg_status = New System.Windows.Forms.DataGridView()
        Me.tg_moreinfo = New System.Windows.Forms.DataGridView()
        Me.vseButtonsMDLL = New System.Windows.Forms.Panel()
        Me.cmdFirstMDll = New System.Windows.Forms.Button()
        Me.cmdPreviousMDll = New System.Windows.Forms.Button()
        Me.txtPageNumberMDll = New System.Windows.Forms.TextBox()
        Me.cmdGoMDll = New System.Windows.Forms.Button()
        Me.cmdNextMDll = New System.Windows.Forms.Button()
        Me.cmdLastMDll = New System.Windows.Forms.Button()
        Me.lblTotalPagesMDll = New System.Windows.Forms.Label()
        Me.lblRecordPosMDll = New System.Windows.Forms.Label()
        Me.vseback = New System.Windows.Forms.Panel()
        Me.btnmoreinfo = New System.Windows.Forms.Button()
        Me.cmdDelStatus = New System.Windows.Forms.Button()
        Me.vsElastic6 = New System.Windows.Forms.Panel()
        Me.BtnBack = New System.Windows.Forms.Button()
        Me.cmdactivitylog = New System.Windows.Forms.Button()
        Me.btnmoreinfo_del = New System.Windows.Forms.Button()
        Me.tg_config = New System.Windows.Forms.DataGridView()
        Me.cmdconfig = New System.Windows.Forms.Button()
        Me.cmdConfigClose = New System.Windows.Forms.Button()
        Me.fraViewButtons = New System.Windows.Forms.Panel()
        Me.fraCustomers = New System.Windows.Forms.Panel()
        Me.cmdOrder = New System.Windows.Forms.Button()
        Me.cmdGroup = New System.Windows.Forms.Button()
        Me.cmdStation = New System.Windows.Forms.Button()
        Me.fraSchedule = New System.Windows.Forms.Panel()
        Me.cmbCustomSort = New System.Windows.Forms.ComboBox()
        Me.cmbSearchById = New System.Windows.Forms.ComboBox()
        Me.txtCustomBeginning = New System.Windows.Forms.TextBox()
        Me.cmdCustomSearch = New System.Windows.Forms.Button()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.cmdSaveComment = New System.Windows.Forms.Button()
        Me.MdlTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCustomerAccounts
        '
        Me.lblCustomerAccounts.Name = "lblCustomerAccounts"
        Me.lblCustomerAccounts.SetBounds(4, 4, 240, 18)
        Me.lblCustomerAccounts.Text = "Customer Accounts"
        Me._MdlTab_TabPage0.Controls.Add(Me.lblCustomerAccounts)
        '
        'GroupBox3
        '
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.SetBounds(4, 24, 440, 104)
        Me.GroupBox3.Text = "Search"
        Me._MdlTab_TabPage0.Controls.Add(Me.GroupBox3)
        '
        'Label7
        '
        Me.Label7.Name = "Label7"
        Me.Label7.SetBounds(8, 16, 95, 16)
        Me.Label7.Text = "Rcvr#"
        Me.GroupBox3.Controls.Add(Me.Label7)
        '
        'Label9
        '
        Me.Label9.Name = "Label9"
        Me.Label9.SetBounds(110, 16, 200, 16)
        Me.Label9.Text = "Acct # Begins with"
        Me.GroupBox3.Controls.Add(Me.Label9)
        '
        '_CSDate2_0
        '
        Me._CSDate2_0.Name = "_CSDate2_0"
        Me._CSDate2_0.SetBounds(8, 34, 97, 22)
        Me._CSDate2_0.Visible = False
        Me._CSDate2_0.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.GroupBox3.Controls.Add(Me._CSDate2_0)
        '
        '_CSDate2_1
        '
        Me._CSDate2_1.Name = "_CSDate2_1"
        Me._CSDate2_1.SetBounds(110, 34, 120, 22)
        Me._CSDate2_1.Visible = False
        Me._CSDate2_1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.GroupBox3.Controls.Add(Me._CSDate2_1)
        '
        'txtrcvr1
        '
        Me.txtrcvr1.Name = "txtrcvr1"
        Me.txtrcvr1.SetBounds(8, 34, 97, 22)
        Me.GroupBox3.Controls.Add(Me.txtrcvr1)
        '
        'txtbegin1
        '
        Me.txtbegin1.Name = "txtbegin1"
        Me.txtbegin1.SetBounds(110, 34, 120, 22)
        Me.GroupBox3.Controls.Add(Me.txtbegin1)
        '
        'combopanel1
        '
        Me.combopanel1.Name = "combopanel1"
        Me.combopanel1.SetBounds(238, 34, 194, 22)
        Me.GroupBox3.Controls.Add(Me.combopanel1)
        '
        'checkallrev
        '
        Me.checkallrev.Name = "checkallrev"
        Me.checkallrev.SetBounds(238, 60, 194, 20)
        Me.checkallrev.Text = "All Revisions"
        Me.GroupBox3.Controls.Add(Me.checkallrev)
        '
        '_cmdsearch_0
        '
        Me._cmdsearch_0.Name = "_cmdsearch_0"
        Me._cmdsearch_0.SetBounds(8, 66, 90, 28)
        Me._cmdsearch_0.Text = "&Search"
        Me.GroupBox3.Controls.Add(Me._cmdsearch_0)
        '
        '_cmdsearch_1
        '
        Me._cmdsearch_1.Name = "_cmdsearch_1"
        Me._cmdsearch_1.SetBounds(104, 66, 90, 28)
        Me._cmdsearch_1.Text = "Show &All"
        Me.GroupBox3.Controls.Add(Me._cmdsearch_1)
        '
        'cmbsort2
        '
        Me.cmbsort2.Name = "cmbsort2"
        Me.cmbsort2.SetBounds(4, 134, 300, 22)
        Me.cmbsort2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._MdlTab_TabPage0.Controls.Add(Me.cmbsort2)
        '
        'cmdSortRefresh2
        '
        Me.cmdSortRefresh2.Name = "cmdSortRefresh2"
        Me.cmdSortRefresh2.SetBounds(310, 132, 90, 26)
        Me.cmdSortRefresh2.Text = "Sort"
        Me._MdlTab_TabPage0.Controls.Add(Me.cmdSortRefresh2)
        '
        'tg_panel_1
        '
        Me.tg_panel_1.Name = "tg_panel_1"
        Me.tg_panel_1.SetBounds(4, 162, 440, 400)
        Me.tg_panel_1.AllowUserToAddRows = False
        Me.tg_panel_1.AllowUserToDeleteRows = False
        Me.tg_panel_1.ReadOnly = True
        Me.tg_panel_1.RowHeadersVisible = False
        Me.tg_panel_1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._MdlTab_TabPage0.Controls.Add(Me.tg_panel_1)
        '
        '_vseAddModify_1
        '
        Me._vseAddModify_1.Name = "_vseAddModify_1"
        Me._vseAddModify_1.SetBounds(4, 566, 440, 30)
        Me._MdlTab_TabPage0.Controls.Add(Me._vseAddModify_1)
        '
        '_cmdFirstAM_1
        '
        Me._cmdFirstAM_1.Name = "_cmdFirstAM_1"
        Me._cmdFirstAM_1.SetBounds(0, 2, 32, 26)
        Me._cmdFirstAM_1.Text = "|<"
        Me._vseAddModify_1.Controls.Add(Me._cmdFirstAM_1)
        '
        '_cmdPreviousAM_1
        '
        Me._cmdPreviousAM_1.Name = "_cmdPreviousAM_1"
        Me._cmdPreviousAM_1.SetBounds(34, 2, 32, 26)
        Me._cmdPreviousAM_1.Text = "<"
        Me._vseAddModify_1.Controls.Add(Me._cmdPreviousAM_1)
        '
        '_txtPageNumberAM_1
        '
        Me._txtPageNumberAM_1.Name = "_txtPageNumberAM_1"
        Me._txtPageNumberAM_1.SetBounds(70, 4, 44, 22)
        Me._vseAddModify_1.Controls.Add(Me._txtPageNumberAM_1)
        '
        '_cmdGoAM_1
        '
        Me._cmdGoAM_1.Name = "_cmdGoAM_1"
        Me._cmdGoAM_1.SetBounds(118, 2, 40, 26)
        Me._cmdGoAM_1.Text = "Go"
        Me._vseAddModify_1.Controls.Add(Me._cmdGoAM_1)
        '
        '_cmdNextAM_1
        '
        Me._cmdNextAM_1.Name = "_cmdNextAM_1"
        Me._cmdNextAM_1.SetBounds(160, 2, 32, 26)
        Me._cmdNextAM_1.Text = ">"
        Me._vseAddModify_1.Controls.Add(Me._cmdNextAM_1)
        '
        '_cmdLastAM_1
        '
        Me._cmdLastAM_1.Name = "_cmdLastAM_1"
        Me._cmdLastAM_1.SetBounds(194, 2, 32, 26)
        Me._cmdLastAM_1.Text = ">|"
        Me._vseAddModify_1.Controls.Add(Me._cmdLastAM_1)
        '
        '_lblTotalPagesAM_1
        '
        Me._lblTotalPagesAM_1.Name = "_lblTotalPagesAM_1"
        Me._lblTotalPagesAM_1.SetBounds(232, 6, 200, 18)
        Me._vseAddModify_1.Controls.Add(Me._lblTotalPagesAM_1)
        '
        '_lblrecordposassign_1
        '
        Me._lblrecordposassign_1.Name = "_lblrecordposassign_1"
        Me._lblrecordposassign_1.SetBounds(4, 600, 300, 18)
        Me._MdlTab_TabPage0.Controls.Add(Me._lblrecordposassign_1)
        '
        'chkAllAcc
        '
        Me.chkAllAcc.Name = "chkAllAcc"
        Me.chkAllAcc.SetBounds(250, 2, 194, 20)
        Me.chkAllAcc.Text = "All accounts"
        Me._MdlTab_TabPage0.Controls.Add(Me.chkAllAcc)
        '
        'Txtgrpname
        '
        Me.Txtgrpname.Name = "Txtgrpname"
        Me.Txtgrpname.SetBounds(556, 4, 240, 18)
        Me.Txtgrpname.Text = "Accounts"
        Me._MdlTab_TabPage0.Controls.Add(Me.Txtgrpname)
        '
        'GroupBox2
        '
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.SetBounds(556, 24, 440, 104)
        Me.GroupBox2.Text = "Search"
        Me._MdlTab_TabPage0.Controls.Add(Me.GroupBox2)
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.SetBounds(8, 16, 95, 16)
        Me.Label6.Text = "Rcvr#"
        Me.GroupBox2.Controls.Add(Me.Label6)
        '
        'Label8
        '
        Me.Label8.Name = "Label8"
        Me.Label8.SetBounds(110, 16, 200, 16)
        Me.Label8.Text = "Acct # Begins with"
        Me.GroupBox2.Controls.Add(Me.Label8)
        '
        '_CSDate1_0
        '
        Me._CSDate1_0.Name = "_CSDate1_0"
        Me._CSDate1_0.SetBounds(8, 34, 97, 22)
        Me._CSDate1_0.Visible = False
        Me._CSDate1_0.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.GroupBox2.Controls.Add(Me._CSDate1_0)
        '
        '_CSDate1_1
        '
        Me._CSDate1_1.Name = "_CSDate1_1"
        Me._CSDate1_1.SetBounds(110, 34, 120, 22)
        Me._CSDate1_1.Visible = False
        Me._CSDate1_1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.GroupBox2.Controls.Add(Me._CSDate1_1)
        '
        'txtrcvr2
        '
        Me.txtrcvr2.Name = "txtrcvr2"
        Me.txtrcvr2.SetBounds(8, 34, 97, 22)
        Me.GroupBox2.Controls.Add(Me.txtrcvr2)
        '
        'txtbegin2
        '
        Me.txtbegin2.Name = "txtbegin2"
        Me.txtbegin2.SetBounds(110, 34, 120, 22)
        Me.GroupBox2.Controls.Add(Me.txtbegin2)
        '
        'combopanel
        '
        Me.combopanel.Name = "combopanel"
        Me.combopanel.SetBounds(238, 34, 194, 22)
        Me.GroupBox2.Controls.Add(Me.combopanel)
        '
        'checkallrev1
        '
        Me.checkallrev1.Name = "checkallrev1"
        Me.checkallrev1.SetBounds(238, 60, 194, 20)
        Me.checkallrev1.Text = "All Revisions"
        Me.GroupBox2.Controls.Add(Me.checkallrev1)
        '
        '_cmdsearch1_0
        '
        Me._cmdsearch1_0.Name = "_cmdsearch1_0"
        Me._cmdsearch1_0.SetBounds(8, 66, 90, 28)
        Me._cmdsearch1_0.Text = "&Search"
        Me.GroupBox2.Controls.Add(Me._cmdsearch1_0)
        '
        '_cmdsearch1_1
        '
        Me._cmdsearch1_1.Name = "_cmdsearch1_1"
        Me._cmdsearch1_1.SetBounds(104, 66, 90, 28)
        Me._cmdsearch1_1.Text = "Show &All"
        Me.GroupBox2.Controls.Add(Me._cmdsearch1_1)
        '
        'cmbsort1
        '
        Me.cmbsort1.Name = "cmbsort1"
        Me.cmbsort1.SetBounds(556, 134, 300, 22)
        Me.cmbsort1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._MdlTab_TabPage0.Controls.Add(Me.cmbsort1)
        '
        'cmdSortRefresh1
        '
        Me.cmdSortRefresh1.Name = "cmdSortRefresh1"
        Me.cmdSortRefresh1.SetBounds(862, 132, 90, 26)
        Me.cmdSortRefresh1.Text = "Sort"
        Me._MdlTab_TabPage0.Controls.Add(Me.cmdSortRefresh1)
        '
        'tg_panel_0
        '
        Me.tg_panel_0.Name = "tg_panel_0"
        Me.tg_panel_0.SetBounds(556, 162, 440, 400)
        Me.tg_panel_0.AllowUserToAddRows = False
        Me.tg_panel_0.AllowUserToDeleteRows = False
        Me.tg_panel_0.ReadOnly = True
        Me.tg_panel_0.RowHeadersVisible = False
        Me.tg_panel_0.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._MdlTab_TabPage0.Controls.Add(Me.tg_panel_0)
        '
        '_vseAddModify_0
        '
        Me._vseAddModify_0.Name = "_vseAddModify_0"
        Me._vseAddModify_0.SetBounds(556, 566, 440, 30)
        Me._MdlTab_TabPage0.Controls.Add(Me._vseAddModify_0)
        '
        '_cmdFirstAM_0
        '
        Me._cmdFirstAM_0.Name = "_cmdFirstAM_0"
        Me._cmdFirstAM_0.SetBounds(0, 2, 32, 26)
        Me._cmdFirstAM_0.Text = "|<"
        Me._vseAddModify_0.Controls.Add(Me._cmdFirstAM_0)
        '
        '_cmdPreviousAM_0
        '
        Me._cmdPreviousAM_0.Name = "_cmdPreviousAM_0"
        Me._cmdPreviousAM_0.SetBounds(34, 2, 32, 26)
        Me._cmdPreviousAM_0.Text = "<"
        Me._vseAddModify_0.Controls.Add(Me._cmdPreviousAM_0)
        '
        '_txtPageNumberAM_0
        '
        Me._txtPageNumberAM_0.Name = "_txtPageNumberAM_0"
        Me._txtPageNumberAM_0.SetBounds(70, 4, 44, 22)
        Me._vseAddModify_0.Controls.Add(Me._txtPageNumberAM_0)
        '
        '_cmdGoAM_0
        '
        Me._cmdGoAM_0.Name = "_cmdGoAM_0"
        Me._cmdGoAM_0.SetBounds(118, 2, 40, 26)
        Me._cmdGoAM_0.Text = "Go"
        Me._vseAddModify_0.Controls.Add(Me._cmdGoAM_0)
        '
        '_cmdNextAM_0
        '
        Me._cmdNextAM_0.Name = "_cmdNextAM_0"
        Me._cmdNextAM_0.SetBounds(160, 2, 32, 26)
        Me._cmdNextAM_0.Text = ">"
        Me._vseAddModify_0.Controls.Add(Me._cmdNextAM_0)
        '
        '_cmdLastAM_0
        '
        Me._cmdLastAM_0.Name = "_cmdLastAM_0"
        Me._cmdLastAM_0.SetBounds(194, 2, 32, 26)
        Me._cmdLastAM_0.Text = ">|"
        Me._vseAddModify_0.Controls.Add(Me._cmdLastAM_0)
        '
        '_lblTotalPagesAM_0
        '
        Me._lblTotalPagesAM_0.Name = "_lblTotalPagesAM_0"
        Me._lblTotalPagesAM_0.SetBounds(232, 6, 200, 18)
        Me._vseAddModify_0.Controls.Add(Me._lblTotalPagesAM_0)
        '
        '_lblrecordposassign_0
        '
        Me._lblrecordposassign_0.Name = "_lblrecordposassign_0"
        Me._lblrecordposassign_0.SetBounds(556, 600, 300, 18)
        Me._MdlTab_TabPage0.Controls.Add(Me._lblrecordposassign_0)
        '
        'vfrmassign
        '
        Me.vfrmassign.Name = "vfrmassign"
        Me.vfrmassign.SetBounds(450, 162, 100, 200)
        Me._MdlTab_TabPage0.Controls.Add(Me.vfrmassign)
        '
        'GroupBox1
        '
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.SetBounds(0, 0, 100, 200)
        Me.vfrmassign.Controls.Add(Me.GroupBox1)
        '
        '_Cmdassign_0
        '
        Me._Cmdassign_0.Name = "_Cmdassign_0"
        Me._Cmdassign_0.SetBounds(6, 18, 88, 28)
        Me._Cmdassign_0.Text = "Assign >>"
        Me.GroupBox1.Controls.Add(Me._Cmdassign_0)
        '
        '_Cmdassign_1
        '
        Me._Cmdassign_1.Name = "_Cmdassign_1"
        Me._Cmdassign_1.SetBounds(6, 52, 88, 28)
        Me._Cmdassign_1.Text = "<< Remove"
        Me.GroupBox1.Controls.Add(Me._Cmdassign_1)
        '
        '_Cmdassign_2
        '
        Me._Cmdassign_2.Name = "_Cmdassign_2"
        Me._Cmdassign_2.SetBounds(6, 86, 88, 28)
        Me._Cmdassign_2.Text = "Clear"
        Me.GroupBox1.Controls.Add(Me._Cmdassign_2)
        '
        'cmdDetails
        '
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.SetBounds(6, 120, 88, 28)
        Me.cmdDetails.Text = "Details"
        Me.GroupBox1.Controls.Add(Me.cmdDetails)
        '
        'Cmdback
        '
        Me.Cmdback.Name = "Cmdback"
        Me.Cmdback.SetBounds(6, 154, 88, 28)
        Me.Cmdback.Text = "Close"
        Me.GroupBox1.Controls.Add(Me.Cmdback)
        '
        'Panel1
        '
        Me.Panel1.Name = "Panel1"
        Me.Panel1.SetBounds(150, 162, 700, 400)
        Me.Panel1.Visible = False
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._MdlTab_TabPage0.Controls.Add(Me.Panel1)
        '
        'vsElastic5
        '
        Me.vsElastic5.Name = "vsElastic5"
        Me.vsElastic5.SetBounds(0, 0, 698, 360)
        Me.Panel1.Controls.Add(Me.vsElastic5)
        '
        'lblDetails
        '
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.SetBounds(8, 6, 680, 34)
        Me.vsElastic5.Controls.Add(Me.lblDetails)
        '
        'tg_panel1
        '
        Me.tg_panel1.Name = "tg_panel1"
        Me.tg_panel1.SetBounds(8, 42, 680, 314)
        Me.tg_panel1.AllowUserToAddRows = False
        Me.tg_panel1.AllowUserToDeleteRows = False
        Me.tg_panel1.ReadOnly = True
        Me.tg_panel1.RowHeadersVisible = False
        Me.tg_panel1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_panel1.MultiSelect = False
        Me.vsElastic5.Controls.Add(Me.tg_panel1)
        '
        'cmdCloseSubWindow
        '
        Me.cmdCloseSubWindow.Name = "cmdCloseSubWindow"
        Me.cmdCloseSubWindow.SetBounds(588, 364, 100, 28)
        Me.cmdCloseSubWindow.Text = "Close"
        Me.Panel1.Controls.Add(Me.cmdCloseSubWindow)
        '
        'Frame1
        '
        Me.Frame1.Name = "Frame1"
        Me.Frame1.SetBounds(4, 4, 990, 28)
        Me._MdlTab_TabPage1.Controls.Add(Me.Frame1)
        '
        'txtname
        '
        Me.txtname.Name = "txtname"
        Me.txtname.SetBounds(4, 6, 900, 18)
        Me.Frame1.Controls.Add(Me.txtname)
        '
        'tg_schedule
        '
        Me.tg_schedule.Name = "tg_schedule"
        Me.tg_schedule.SetBounds(4, 36, 990, 524)
        Me.tg_schedule.AllowUserToAddRows = False
        Me.tg_schedule.AllowUserToDeleteRows = False
        Me.tg_schedule.ReadOnly = True
        Me.tg_schedule.RowHeadersVisible = False
        Me.tg_schedule.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_schedule.MultiSelect = False
        Me._MdlTab_TabPage1.Controls.Add(Me.tg_schedule)
        '
        'cmdschedule
        '
        Me.cmdschedule.Name = "cmdschedule"
        Me.cmdschedule.SetBounds(4, 566, 110, 30)
        Me.cmdschedule.Text = "&Schedule"
        Me._MdlTab_TabPage1.Controls.Add(Me.cmdschedule)
        '
        'cmdRefresh1
        '
        Me.cmdRefresh1.Name = "cmdRefresh1"
        Me.cmdRefresh1.SetBounds(120, 566, 110, 30)
        Me.cmdRefresh1.Text = "&Refresh"
        Me._MdlTab_TabPage1.Controls.Add(Me.cmdRefresh1)
        '
        'cmdCancel
        '
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.SetBounds(236, 566, 110, 30)
        Me.cmdCancel.Text = "&Close"
        Me._MdlTab_TabPage1.Controls.Add(Me.cmdCancel)
        '
        'vseSearch
        '
        Me.vseSearch.Name = "vseSearch"
        Me.vseSearch.SetBounds(4, 4, 990, 90)
        Me._MdlTab_TabPage2.Controls.Add(Me.vseSearch)
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.SetBounds(8, 4, 220, 16)
        Me.Label4.Text = "Mass Download job name begins"
        Me.vseSearch.Controls.Add(Me.Label4)
        '
        'txtstatus
        '
        Me.txtstatus.Name = "txtstatus"
        Me.txtstatus.SetBounds(8, 22, 200, 22)
        Me.vseSearch.Controls.Add(Me.txtstatus)
        '
        'txtbegin
        '
        Me.txtbegin.Name = "txtbegin"
        Me.txtbegin.SetBounds(8, 22, 200, 22)
        Me.txtbegin.Visible = False
        Me.vseSearch.Controls.Add(Me.txtbegin)
        '
        'txtgroup
        '
        Me.txtgroup.Name = "txtgroup"
        Me.txtgroup.SetBounds(8, 22, 200, 22)
        Me.txtgroup.Visible = False
        Me.vseSearch.Controls.Add(Me.txtgroup)
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.SetBounds(232, 4, 80, 16)
        Me.Label3.Text = "Rcvr#"
        Me.Label3.Visible = False
        Me.vseSearch.Controls.Add(Me.Label3)
        '
        'txtrcvr
        '
        Me.txtrcvr.Name = "txtrcvr"
        Me.txtrcvr.SetBounds(232, 22, 80, 22)
        Me.txtrcvr.Visible = False
        Me.vseSearch.Controls.Add(Me.txtrcvr)
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.SetBounds(320, 4, 120, 16)
        Me.Label5.Text = "Sort by"
        Me.Label5.Visible = False
        Me.vseSearch.Controls.Add(Me.Label5)
        '
        'cmbsort
        '
        Me.cmbsort.Name = "cmbsort"
        Me.cmbsort.SetBounds(320, 22, 220, 22)
        Me.cmbsort.Visible = False
        Me.cmbsort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.vseSearch.Controls.Add(Me.cmbsort)
        '
        'ctlSingleList1
        '
        Me.ctlSingleList1.Name = "ctlSingleList1"
        Me.ctlSingleList1.SetBounds(548, 22, 220, 22)
        Me.ctlSingleList1.Visible = False
        Me.vseSearch.Controls.Add(Me.ctlSingleList1)
        '
        'chkAllRevisions
        '
        Me.chkAllRevisions.Name = "chkAllRevisions"
        Me.chkAllRevisions.SetBounds(776, 22, 150, 20)
        Me.chkAllRevisions.Text = "All Revisions"
        Me.chkAllRevisions.Visible = False
        Me.vseSearch.Controls.Add(Me.chkAllRevisions)
        '
        '_cmdsrch_2
        '
        Me._cmdsrch_2.Name = "_cmdsrch_2"
        Me._cmdsrch_2.SetBounds(8, 54, 100, 28)
        Me._cmdsrch_2.Text = "&Search"
        Me.vseSearch.Controls.Add(Me._cmdsrch_2)
        '
        '_cmdsrch_3
        '
        Me._cmdsrch_3.Name = "_cmdsrch_3"
        Me._cmdsrch_3.SetBounds(114, 54, 100, 28)
        Me._cmdsrch_3.Text = "Show &All"
        Me.vseSearch.Controls.Add(Me._cmdsrch_3)
        '
        'vseUnattended
        '
        Me.vseUnattended.Name = "vseUnattended"
        Me.vseUnattended.SetBounds(4, 98, 990, 30)
        Me._MdlTab_TabPage2.Controls.Add(Me.vseUnattended)
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.SetBounds(4, 6, 60, 16)
        Me.Label2.Text = "Status"
        Me.vseUnattended.Controls.Add(Me.Label2)
        '
        'cmbBatchStatus1
        '
        Me.cmbBatchStatus1.Name = "cmbBatchStatus1"
        Me.cmbBatchStatus1.SetBounds(68, 3, 200, 22)
        Me.cmbBatchStatus1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.vseUnattended.Controls.Add(Me.cmbBatchStatus1)
        '
        'cmbBatchStatus
        '
        Me.cmbBatchStatus.Name = "cmbBatchStatus"
        Me.cmbBatchStatus.SetBounds(68, 3, 200, 22)
        Me.cmbBatchStatus.Visible = False
        Me.cmbBatchStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.vseUnattended.Controls.Add(Me.cmbBatchStatus)
        '
        'LabelStartDate
        '
        Me.LabelStartDate.Name = "LabelStartDate"
        Me.LabelStartDate.SetBounds(284, 6, 70, 16)
        Me.LabelStartDate.Text = "Start Date"
        Me.vseUnattended.Controls.Add(Me.LabelStartDate)
        '
        '_CSDate_1
        '
        Me._CSDate_1.Name = "_CSDate_1"
        Me._CSDate_1.SetBounds(356, 3, 130, 22)
        Me._CSDate_1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.vseUnattended.Controls.Add(Me._CSDate_1)
        '
        'LabelEndDate
        '
        Me.LabelEndDate.Name = "LabelEndDate"
        Me.LabelEndDate.SetBounds(500, 6, 70, 16)
        Me.LabelEndDate.Text = "End Date"
        Me.vseUnattended.Controls.Add(Me.LabelEndDate)
        '
        '_CSDate_0
        '
        Me._CSDate_0.Name = "_CSDate_0"
        Me._CSDate_0.SetBounds(572, 3, 130, 22)
        Me._CSDate_0.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.vseUnattended.Controls.Add(Me._CSDate_0)
        '
        'vsElastic12
        '
        Me.vsElastic12.Name = "vsElastic12"
        Me.vsElastic12.SetBounds(4, 98, 990, 30)
        Me.vsElastic12.Visible = False
        Me._MdlTab_TabPage2.Controls.Add(Me.vsElastic12)
        '
        'cmbBatchStatusMI
        '
        Me.cmbBatchStatusMI.Name = "cmbBatchStatusMI"
        Me.cmbBatchStatusMI.SetBounds(68, 3, 200, 22)
        Me.cmbBatchStatusMI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.vsElastic12.Controls.Add(Me.cmbBatchStatusMI)
        '
        'txtstatusgrp
        '
        Me.txtstatusgrp.Name = "txtstatusgrp"
        Me.txtstatusgrp.SetBounds(4, 132, 600, 18)
        Me.txtstatusgrp.Visible = False
        Me._MdlTab_TabPage2.Controls.Add(Me.txtstatusgrp)
        '
        'tg_status
        '
        Me.tg_status.Name = "tg_status"
        Me.tg_status.SetBounds(4, 152, 990, 404)
        Me.tg_status.AllowUserToAddRows = False
        Me.tg_status.AllowUserToDeleteRows = False
        Me.tg_status.ReadOnly = True
        Me.tg_status.RowHeadersVisible = False
        Me.tg_status.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_status.MultiSelect = False
        Me._MdlTab_TabPage2.Controls.Add(Me.tg_status)
        '
        'tg_moreinfo
        '
        Me.tg_moreinfo.Name = "tg_moreinfo"
        Me.tg_moreinfo.SetBounds(4, 152, 990, 404)
        Me.tg_moreinfo.Visible = False
        Me.tg_moreinfo.AllowUserToAddRows = False
        Me.tg_moreinfo.AllowUserToDeleteRows = False
        Me.tg_moreinfo.ReadOnly = True
        Me.tg_moreinfo.RowHeadersVisible = False
        Me.tg_moreinfo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_moreinfo.MultiSelect = False
        Me._MdlTab_TabPage2.Controls.Add(Me.tg_moreinfo)
        '
        'vseButtonsMDLL
        '
        Me.vseButtonsMDLL.Name = "vseButtonsMDLL"
        Me.vseButtonsMDLL.SetBounds(4, 558, 990, 30)
        Me._MdlTab_TabPage2.Controls.Add(Me.vseButtonsMDLL)
        '
        'cmdFirstMDll
        '
        Me.cmdFirstMDll.Name = "cmdFirstMDll"
        Me.cmdFirstMDll.SetBounds(0, 2, 32, 26)
        Me.cmdFirstMDll.Text = "|<"
        Me.vseButtonsMDLL.Controls.Add(Me.cmdFirstMDll)
        '
        'cmdPreviousMDll
        '
        Me.cmdPreviousMDll.Name = "cmdPreviousMDll"
        Me.cmdPreviousMDll.SetBounds(34, 2, 32, 26)
        Me.cmdPreviousMDll.Text = "<"
        Me.vseButtonsMDLL.Controls.Add(Me.cmdPreviousMDll)
        '
        'txtPageNumberMDll
        '
        Me.txtPageNumberMDll.Name = "txtPageNumberMDll"
        Me.txtPageNumberMDll.SetBounds(70, 4, 44, 22)
        Me.vseButtonsMDLL.Controls.Add(Me.txtPageNumberMDll)
        '
        'cmdGoMDll
        '
        Me.cmdGoMDll.Name = "cmdGoMDll"
        Me.cmdGoMDll.SetBounds(118, 2, 40, 26)
        Me.cmdGoMDll.Text = "Go"
        Me.vseButtonsMDLL.Controls.Add(Me.cmdGoMDll)
        '
        'cmdNextMDll
        '
        Me.cmdNextMDll.Name = "cmdNextMDll"
        Me.cmdNextMDll.SetBounds(160, 2, 32, 26)
        Me.cmdNextMDll.Text = ">"
        Me.vseButtonsMDLL.Controls.Add(Me.cmdNextMDll)
        '
        'cmdLastMDll
        '
        Me.cmdLastMDll.Name = "cmdLastMDll"
        Me.cmdLastMDll.SetBounds(194, 2, 32, 26)
        Me.cmdLastMDll.Text = ">|"
        Me.vseButtonsMDLL.Controls.Add(Me.cmdLastMDll)
        '
        'lblTotalPagesMDll
        '
        Me.lblTotalPagesMDll.Name = "lblTotalPagesMDll"
        Me.lblTotalPagesMDll.SetBounds(232, 6, 220, 18)
        Me.vseButtonsMDLL.Controls.Add(Me.lblTotalPagesMDll)
        '
        'lblRecordPosMDll
        '
        Me.lblRecordPosMDll.Name = "lblRecordPosMDll"
        Me.lblRecordPosMDll.SetBounds(460, 6, 220, 18)
        Me.vseButtonsMDLL.Controls.Add(Me.lblRecordPosMDll)
        '
        'vseback
        '
        Me.vseback.Name = "vseback"
        Me.vseback.SetBounds(4, 592, 990, 34)
        Me._MdlTab_TabPage2.Controls.Add(Me.vseback)
        '
        'btnmoreinfo
        '
        Me.btnmoreinfo.Name = "btnmoreinfo"
        Me.btnmoreinfo.SetBounds(0, 2, 110, 28)
        Me.btnmoreinfo.Text = "&More Info"
        Me.vseback.Controls.Add(Me.btnmoreinfo)
        '
        'cmdDelStatus
        '
        Me.cmdDelStatus.Name = "cmdDelStatus"
        Me.cmdDelStatus.SetBounds(116, 2, 110, 28)
        Me.cmdDelStatus.Text = "&Delete"
        Me.vseback.Controls.Add(Me.cmdDelStatus)
        '
        'vsElastic6
        '
        Me.vsElastic6.Name = "vsElastic6"
        Me.vsElastic6.SetBounds(4, 592, 990, 34)
        Me.vsElastic6.Visible = False
        Me._MdlTab_TabPage2.Controls.Add(Me.vsElastic6)
        '
        'BtnBack
        '
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.SetBounds(0, 2, 110, 28)
        Me.BtnBack.Text = "&Back"
        Me.vsElastic6.Controls.Add(Me.BtnBack)
        '
        'cmdactivitylog
        '
        Me.cmdactivitylog.Name = "cmdactivitylog"
        Me.cmdactivitylog.SetBounds(116, 2, 110, 28)
        Me.cmdactivitylog.Text = "Activity &Log"
        Me.vsElastic6.Controls.Add(Me.cmdactivitylog)
        '
        'btnmoreinfo_del
        '
        Me.btnmoreinfo_del.Name = "btnmoreinfo_del"
        Me.btnmoreinfo_del.SetBounds(232, 2, 110, 28)
        Me.btnmoreinfo_del.Text = "&Delete"
        Me.vsElastic6.Controls.Add(Me.btnmoreinfo_del)
        '
        'tg_config
        '
        Me.tg_config.Name = "tg_config"
        Me.tg_config.SetBounds(4, 4, 990, 556)
        Me.tg_config.AllowUserToAddRows = False
        Me.tg_config.AllowUserToDeleteRows = False
        Me.tg_config.ReadOnly = True
        Me.tg_config.RowHeadersVisible = False
        Me.tg_config.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tg_config.MultiSelect = False
        Me._MdlTab_TabPage3.Controls.Add(Me.tg_config)
        '
        'cmdconfig
        '
        Me.cmdconfig.Name = "cmdconfig"
        Me.cmdconfig.SetBounds(4, 566, 110, 30)
        Me.cmdconfig.Text = "&Configure"
        Me._MdlTab_TabPage3.Controls.Add(Me.cmdconfig)
        '
        'cmdConfigClose
        '
        Me.cmdConfigClose.Name = "cmdConfigClose"
        Me.cmdConfigClose.SetBounds(120, 566, 110, 30)
        Me.cmdConfigClose.Text = "&Close"
        Me._MdlTab_TabPage3.Controls.Add(Me.cmdConfigClose)
        '
        'MdlTab
        '
        Me._MdlTab_TabPage0.Name = "_MdlTab_TabPage0"
        Me._MdlTab_TabPage0.Text = "Assign"
        Me.MdlTab.Controls.Add(Me._MdlTab_TabPage0)
        Me._MdlTab_TabPage1.Name = "_MdlTab_TabPage1"
        Me._MdlTab_TabPage1.Text = "Schedule"
        Me.MdlTab.Controls.Add(Me._MdlTab_TabPage1)
        Me._MdlTab_TabPage2.Name = "_MdlTab_TabPage2"
        Me._MdlTab_TabPage2.Text = "Status"
        Me.MdlTab.Controls.Add(Me._MdlTab_TabPage2)
        Me._MdlTab_TabPage3.Name = "_MdlTab_TabPage3"
        Me._MdlTab_TabPage3.Text = "Mass Changes"
        Me.MdlTab.Controls.Add(Me._MdlTab_TabPage3)
        Me.MdlTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MdlTab.Name = "MdlTab"
        '
        'FrmMDL
        '
        Me.ClientSize = New System.Drawing.Size(1004, 660)
        Me.Controls.Add(Me.MdlTab)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Name = "FrmMDL"
        Me.Text = "Mass Download job"
        Me.MdlTab.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
