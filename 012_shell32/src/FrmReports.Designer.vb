Partial Class FrmReports
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReports))
        Me.txtduress = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkUnsolicited = New System.Windows.Forms.CheckBox()
        Me.rbtn2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbZnRptOptn = New System.Windows.Forms.ComboBox()
        Me.txtCriteria = New System.Windows.Forms.TextBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.txtDuressCode = New System.Windows.Forms.TextBox()
        Me.port = New System.Windows.Forms.Panel()
        Me.CmbPortdetails = New System.Windows.Forms.ComboBox()
        Me.Lblport = New System.Windows.Forms.Label()
        Me.CmdGenerate = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblsubtype = New System.Windows.Forms.Label()
        Me.cboReportType = New System.Windows.Forms.ComboBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pnlUserReport = New System.Windows.Forms.Panel()
        Me.pnlGenerateReport = New System.Windows.Forms.Panel()
        Me.cmdGeneraterpt = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.LblReportType = New System.Windows.Forms.Label()
        Me.CboSubRptType = New System.Windows.Forms.ComboBox()
        Me.GrpRecdetails = New System.Windows.Forms.Panel()
        Me.GrpRec = New System.Windows.Forms.GroupBox()
        Me.lbltotal = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtto = New System.Windows.Forms.TextBox()
        Me.txtfrm = New System.Windows.Forms.TextBox()
        Me.SearchPorts = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txthostname = New System.Windows.Forms.TextBox()
        Me.EDATE = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SDATE = New System.Windows.Forms.DateTimePicker()
        Me.chkRFJam = New System.Windows.Forms.CheckBox()
        Me.GrpUnattended = New System.Windows.Forms.GroupBox()
        Me.CSDate0 = New System.Windows.Forms.DateTimePicker()
        Me.CSDate1 = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboUnattended = New System.Windows.Forms.ComboBox()
        Me.pnlDates = New System.Windows.Forms.Panel()
        Me.pnlUnattendedReport = New System.Windows.Forms.Panel()
        Me.rbtn1 = New System.Windows.Forms.RadioButton()
        Me.rbtn = New System.Windows.Forms.RadioButton()
        Me.clndrfrmDate = New System.Windows.Forms.MonthCalendar()
        Me.clndrToDate = New System.Windows.Forms.MonthCalendar()
        Me.lblfrmDate = New System.Windows.Forms.Label()
        Me.lbltoDate = New System.Windows.Forms.Label()
        Me.cmnSaveSave = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rbtn2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.port.SuspendLayout()
        Me.pnlUserReport.SuspendLayout()
        Me.pnlGenerateReport.SuspendLayout()
        Me.GrpRecdetails.SuspendLayout()
        Me.GrpRec.SuspendLayout()
        Me.SearchPorts.SuspendLayout()
        Me.GrpUnattended.SuspendLayout()
        Me.pnlDates.SuspendLayout()
        Me.pnlUnattendedReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtduress
        '
        Me.txtduress.Location = New System.Drawing.Point(143, 26)
        Me.txtduress.Name = "txtduress"
        Me.txtduress.Size = New System.Drawing.Size(116, 23)
        Me.txtduress.TabIndex = 1
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.CheckFileExists = True
        Me.SaveFileDialog1.FileName = "Report"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code Report"
        '
        'chkUnsolicited
        '
        Me.chkUnsolicited.AutoSize = True
        Me.chkUnsolicited.Location = New System.Drawing.Point(201, 68)
        Me.chkUnsolicited.Name = "chkUnsolicited"
        Me.chkUnsolicited.Size = New System.Drawing.Size(85, 19)
        Me.chkUnsolicited.TabIndex = 4
        Me.chkUnsolicited.Text = "Unsolicited"
        Me.chkUnsolicited.UseVisualStyleBackColor = True
        Me.chkUnsolicited.Visible = False
        '
        'rbtn2
        '
        Me.rbtn2.BackColor = System.Drawing.Color.Transparent
        Me.rbtn2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rbtn2.Controls.Add(Me.Panel1)
        Me.rbtn2.Controls.Add(Me.txtDuressCode)
        Me.rbtn2.Controls.Add(Me.port)
        Me.rbtn2.Controls.Add(Me.CmdGenerate)
        Me.rbtn2.Controls.Add(Me.cmdExit)
        Me.rbtn2.Controls.Add(Me.lblsubtype)
        Me.rbtn2.Controls.Add(Me.cboReportType)
        Me.rbtn2.Controls.Add(Me.lblStatus)
        Me.rbtn2.Controls.Add(Me.pnlUserReport)
        Me.rbtn2.Controls.Add(Me.LblReportType)
        Me.rbtn2.Controls.Add(Me.CboSubRptType)
        Me.rbtn2.Controls.Add(Me.GrpRecdetails)
        Me.rbtn2.Controls.Add(Me.SearchPorts)
        Me.rbtn2.Controls.Add(Me.chkUnsolicited)
        Me.rbtn2.Controls.Add(Me.chkRFJam)
        Me.rbtn2.Controls.Add(Me.GrpUnattended)
        Me.rbtn2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.rbtn2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.rbtn2.Location = New System.Drawing.Point(12, 12)
        Me.rbtn2.Name = "rbtn2"
        Me.rbtn2.Size = New System.Drawing.Size(631, 242)
        Me.rbtn2.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.cmbZnRptOptn)
        Me.Panel1.Controls.Add(Me.txtCriteria)
        Me.Panel1.Controls.Add(Me.label9)
        Me.Panel1.Location = New System.Drawing.Point(192, 71)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(414, 87)
        Me.Panel1.TabIndex = 11
        Me.Panel1.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(223, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(141, 15)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "For example: SW00, QC00"
        '
        'cmbZnRptOptn
        '
        Me.cmbZnRptOptn.BackColor = System.Drawing.SystemColors.Window
        Me.cmbZnRptOptn.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbZnRptOptn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZnRptOptn.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmbZnRptOptn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbZnRptOptn.FormattingEnabled = True
        Me.cmbZnRptOptn.Items.AddRange(New Object() {"--Select--", "Receiver Group", "First Name", "Last Name", "Business"})
        Me.cmbZnRptOptn.Location = New System.Drawing.Point(78, 15)
        Me.cmbZnRptOptn.Name = "cmbZnRptOptn"
        Me.cmbZnRptOptn.Size = New System.Drawing.Size(121, 23)
        Me.cmbZnRptOptn.TabIndex = 1
        '
        'txtCriteria
        '
        Me.txtCriteria.Location = New System.Drawing.Point(223, 15)
        Me.txtCriteria.MaxLength = 50
        Me.txtCriteria.Multiline = True
        Me.txtCriteria.Name = "txtCriteria"
        Me.txtCriteria.Size = New System.Drawing.Size(160, 40)
        Me.txtCriteria.TabIndex = 2
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(18, 20)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(45, 15)
        Me.label9.TabIndex = 0
        Me.label9.Text = "Criteria"
        '
        'txtDuressCode
        '
        Me.txtDuressCode.AcceptsReturn = True
        Me.txtDuressCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtDuressCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDuressCode.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtDuressCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDuressCode.Location = New System.Drawing.Point(500, 37)
        Me.txtDuressCode.MaxLength = 0
        Me.txtDuressCode.Name = "txtDuressCode"
        Me.txtDuressCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDuressCode.Size = New System.Drawing.Size(64, 23)
        Me.txtDuressCode.TabIndex = 3
        Me.txtDuressCode.Visible = False
        '
        'port
        '
        Me.port.Controls.Add(Me.CmbPortdetails)
        Me.port.Controls.Add(Me.Lblport)
        Me.port.Location = New System.Drawing.Point(494, 42)
        Me.port.Name = "port"
        Me.port.Size = New System.Drawing.Size(127, 74)
        Me.port.TabIndex = 9
        Me.port.Visible = False
        '
        'CmbPortdetails
        '
        Me.CmbPortdetails.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPortdetails.FormattingEnabled = True
        Me.CmbPortdetails.Location = New System.Drawing.Point(4, 24)
        Me.CmbPortdetails.Name = "CmbPortdetails"
        Me.CmbPortdetails.Size = New System.Drawing.Size(123, 23)
        Me.CmbPortdetails.TabIndex = 1
        '
        'Lblport
        '
        Me.Lblport.AutoSize = True
        Me.Lblport.Location = New System.Drawing.Point(4, 3)
        Me.Lblport.Name = "Lblport"
        Me.Lblport.Size = New System.Drawing.Size(76, 15)
        Me.Lblport.TabIndex = 0
        Me.Lblport.Text = "Port Number"
        '
        'CmdGenerate
        '
        Me.CmdGenerate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdGenerate.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdGenerate.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdGenerate.FlatAppearance.BorderSize = 0
        Me.CmdGenerate.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdGenerate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdGenerate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdGenerate.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmdGenerate.ForeColor = System.Drawing.Color.White
        Me.CmdGenerate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CmdGenerate.Location = New System.Drawing.Point(129, 173)
        Me.CmdGenerate.Name = "CmdGenerate"
        Me.CmdGenerate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdGenerate.Size = New System.Drawing.Size(126, 37)
        Me.CmdGenerate.TabIndex = 12
        Me.CmdGenerate.Tag = "#c85#"
        Me.CmdGenerate.Text = "&Generate Report"
        Me.CmdGenerate.UseVisualStyleBackColor = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.FlatAppearance.BorderSize = 0
        Me.cmdExit.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExit.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdExit.ForeColor = System.Drawing.Color.White
        Me.cmdExit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdExit.Location = New System.Drawing.Point(383, 173)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(126, 37)
        Me.cmdExit.TabIndex = 13
        Me.cmdExit.Tag = "#c85#"
        Me.cmdExit.Text = "&Exit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'lblsubtype
        '
        Me.lblsubtype.BackColor = System.Drawing.Color.Transparent
        Me.lblsubtype.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblsubtype.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblsubtype.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.lblsubtype.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblsubtype.Location = New System.Drawing.Point(200, 8)
        Me.lblsubtype.Name = "lblsubtype"
        Me.lblsubtype.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblsubtype.Size = New System.Drawing.Size(144, 23)
        Me.lblsubtype.TabIndex = 0
        Me.lblsubtype.Text = "Choose Report Sub Type"
        Me.lblsubtype.UseMnemonic = False
        Me.lblsubtype.Visible = False
        '
        'cboReportType
        '
        Me.cboReportType.BackColor = System.Drawing.SystemColors.Window
        Me.cboReportType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReportType.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cboReportType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboReportType.Location = New System.Drawing.Point(3, 37)
        Me.cboReportType.Name = "cboReportType"
        Me.cboReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboReportType.Size = New System.Drawing.Size(187, 23)
        Me.cboReportType.TabIndex = 1
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(38, 376)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 20)
        Me.lblStatus.TabIndex = 0
        '
        'pnlUserReport
        '
        Me.pnlUserReport.Controls.Add(Me.Label1)
        Me.pnlUserReport.Controls.Add(Me.txtduress)
        Me.pnlUserReport.Controls.Add(Me.pnlGenerateReport)
        Me.pnlUserReport.Location = New System.Drawing.Point(4, 344)
        Me.pnlUserReport.Name = "pnlUserReport"
        Me.pnlUserReport.Size = New System.Drawing.Size(394, 65)
        Me.pnlUserReport.TabIndex = 10
        Me.pnlUserReport.Visible = False
        '
        'pnlGenerateReport
        '
        Me.pnlGenerateReport.Controls.Add(Me.cmdGeneraterpt)
        Me.pnlGenerateReport.Controls.Add(Me.btnCancel)
        Me.pnlGenerateReport.Location = New System.Drawing.Point(233, 51)
        Me.pnlGenerateReport.Name = "pnlGenerateReport"
        Me.pnlGenerateReport.Size = New System.Drawing.Size(276, 46)
        Me.pnlGenerateReport.TabIndex = 11
        Me.pnlGenerateReport.Visible = False
        '
        'cmdGeneraterpt
        '
        Me.cmdGeneraterpt.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdGeneraterpt.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGeneraterpt.FlatAppearance.BorderSize = 0
        Me.cmdGeneraterpt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdGeneraterpt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGeneraterpt.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.cmdGeneraterpt.ForeColor = System.Drawing.Color.White
        Me.cmdGeneraterpt.Location = New System.Drawing.Point(0, 12)
        Me.cmdGeneraterpt.Name = "cmdGeneraterpt"
        Me.cmdGeneraterpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGeneraterpt.Size = New System.Drawing.Size(105, 31)
        Me.cmdGeneraterpt.TabIndex = 2
        Me.cmdGeneraterpt.Tag = "#c174#"
        Me.cmdGeneraterpt.Text = "Generate Report"
        Me.cmdGeneraterpt.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(168, 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(105, 31)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Tag = "#c174#"
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'LblReportType
        '
        Me.LblReportType.BackColor = System.Drawing.Color.Transparent
        Me.LblReportType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblReportType.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblReportType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.LblReportType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LblReportType.Location = New System.Drawing.Point(12, 8)
        Me.LblReportType.Name = "LblReportType"
        Me.LblReportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblReportType.Size = New System.Drawing.Size(121, 23)
        Me.LblReportType.TabIndex = 0
        Me.LblReportType.Text = "Choose Report Type"
        Me.LblReportType.UseMnemonic = False
        '
        'CboSubRptType
        '
        Me.CboSubRptType.BackColor = System.Drawing.SystemColors.Window
        Me.CboSubRptType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboSubRptType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboSubRptType.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CboSubRptType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboSubRptType.Location = New System.Drawing.Point(201, 37)
        Me.CboSubRptType.Name = "CboSubRptType"
        Me.CboSubRptType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboSubRptType.Size = New System.Drawing.Size(281, 23)
        Me.CboSubRptType.TabIndex = 2
        Me.CboSubRptType.Visible = False
        '
        'GrpRecdetails
        '
        Me.GrpRecdetails.Controls.Add(Me.GrpRec)
        Me.GrpRecdetails.Location = New System.Drawing.Point(194, 67)
        Me.GrpRecdetails.Name = "GrpRecdetails"
        Me.GrpRecdetails.Size = New System.Drawing.Size(399, 95)
        Me.GrpRecdetails.TabIndex = 5
        Me.GrpRecdetails.Visible = False
        '
        'GrpRec
        '
        Me.GrpRec.Controls.Add(Me.lbltotal)
        Me.GrpRec.Controls.Add(Me.Label6)
        Me.GrpRec.Controls.Add(Me.Label5)
        Me.GrpRec.Controls.Add(Me.txtto)
        Me.GrpRec.Controls.Add(Me.txtfrm)
        Me.GrpRec.Location = New System.Drawing.Point(5, 3)
        Me.GrpRec.Name = "GrpRec"
        Me.GrpRec.Size = New System.Drawing.Size(302, 89)
        Me.GrpRec.TabIndex = 7
        Me.GrpRec.TabStop = False
        Me.GrpRec.Text = "Record details"
        '
        'lbltotal
        '
        Me.lbltotal.AutoSize = True
        Me.lbltotal.ForeColor = System.Drawing.Color.Red
        Me.lbltotal.Location = New System.Drawing.Point(11, 66)
        Me.lbltotal.Name = "lbltotal"
        Me.lbltotal.Size = New System.Drawing.Size(109, 15)
        Me.lbltotal.TabIndex = 0
        Me.lbltotal.Text = "Total focus record :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(175, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "To"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "From"
        '
        'txtto
        '
        Me.txtto.Location = New System.Drawing.Point(176, 37)
        Me.txtto.Name = "txtto"
        Me.txtto.Size = New System.Drawing.Size(100, 23)
        Me.txtto.TabIndex = 2
        '
        'txtfrm
        '
        Me.txtfrm.Location = New System.Drawing.Point(9, 37)
        Me.txtfrm.Name = "txtfrm"
        Me.txtfrm.Size = New System.Drawing.Size(100, 23)
        Me.txtfrm.TabIndex = 1
        '
        'SearchPorts
        '
        Me.SearchPorts.Controls.Add(Me.Button1)
        Me.SearchPorts.Controls.Add(Me.Label4)
        Me.SearchPorts.Controls.Add(Me.txthostname)
        Me.SearchPorts.Controls.Add(Me.EDATE)
        Me.SearchPorts.Controls.Add(Me.Label3)
        Me.SearchPorts.Controls.Add(Me.Label2)
        Me.SearchPorts.Controls.Add(Me.SDATE)
        Me.SearchPorts.Location = New System.Drawing.Point(197, 41)
        Me.SearchPorts.Name = "SearchPorts"
        Me.SearchPorts.Size = New System.Drawing.Size(295, 122)
        Me.SearchPorts.TabIndex = 8
        Me.SearchPorts.TabStop = False
        Me.SearchPorts.Text = "Search Ports"
        Me.SearchPorts.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(226, 21)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(52, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Search"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 35)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Unattended server name"
        '
        'txthostname
        '
        Me.txthostname.Location = New System.Drawing.Point(111, 22)
        Me.txthostname.Name = "txthostname"
        Me.txthostname.Size = New System.Drawing.Size(100, 23)
        Me.txthostname.TabIndex = 1
        '
        'EDATE
        '
        Me.EDATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EDATE.Location = New System.Drawing.Point(111, 91)
        Me.EDATE.Name = "EDATE"
        Me.EDATE.Size = New System.Drawing.Size(98, 23)
        Me.EDATE.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "End Date"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Start Date"
        '
        'SDATE
        '
        Me.SDATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.SDATE.Location = New System.Drawing.Point(111, 57)
        Me.SDATE.Name = "SDATE"
        Me.SDATE.Size = New System.Drawing.Size(100, 23)
        Me.SDATE.TabIndex = 2
        '
        'chkRFJam
        '
        Me.chkRFJam.AutoSize = True
        Me.chkRFJam.Checked = True
        Me.chkRFJam.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRFJam.Location = New System.Drawing.Point(129, 94)
        Me.chkRFJam.Name = "chkRFJam"
        Me.chkRFJam.Size = New System.Drawing.Size(317, 19)
        Me.chkRFJam.TabIndex = 10
        Me.chkRFJam.Text = "List only the Account for which RF Jamming is disabled"
        Me.chkRFJam.UseVisualStyleBackColor = True
        Me.chkRFJam.Visible = False
        '
        'GrpUnattended
        '
        Me.GrpUnattended.Controls.Add(Me.CSDate0)
        Me.GrpUnattended.Controls.Add(Me.CSDate1)
        Me.GrpUnattended.Controls.Add(Me.Label8)
        Me.GrpUnattended.Controls.Add(Me.Label7)
        Me.GrpUnattended.Controls.Add(Me.cboUnattended)
        Me.GrpUnattended.Location = New System.Drawing.Point(195, 25)
        Me.GrpUnattended.Name = "GrpUnattended"
        Me.GrpUnattended.Size = New System.Drawing.Size(424, 100)
        Me.GrpUnattended.TabIndex = 9
        Me.GrpUnattended.TabStop = False
        Me.GrpUnattended.Text = "Unattended Report Type"
        Me.GrpUnattended.Visible = False
        '
        'CSDate0
        '
        Me.CSDate0.Location = New System.Drawing.Point(223, 67)
        Me.CSDate0.Name = "CSDate0"
        Me.CSDate0.Size = New System.Drawing.Size(194, 23)
        Me.CSDate0.TabIndex = 3
        '
        'CSDate1
        '
        Me.CSDate1.Location = New System.Drawing.Point(6, 67)
        Me.CSDate1.Name = "CSDate1"
        Me.CSDate1.Size = New System.Drawing.Size(194, 23)
        Me.CSDate1.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(226, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 15)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "To Date"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "From Date"
        '
        'cboUnattended
        '
        Me.cboUnattended.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnattended.FormattingEnabled = True
        Me.cboUnattended.Location = New System.Drawing.Point(6, 20)
        Me.cboUnattended.Name = "cboUnattended"
        Me.cboUnattended.Size = New System.Drawing.Size(407, 23)
        Me.cboUnattended.TabIndex = 1
        '
        'pnlDates
        '
        Me.pnlDates.Controls.Add(Me.pnlUnattendedReport)
        Me.pnlDates.Controls.Add(Me.clndrfrmDate)
        Me.pnlDates.Controls.Add(Me.clndrToDate)
        Me.pnlDates.Controls.Add(Me.lblfrmDate)
        Me.pnlDates.Controls.Add(Me.lbltoDate)
        Me.pnlDates.Location = New System.Drawing.Point(304, 289)
        Me.pnlDates.Name = "pnlDates"
        Me.pnlDates.Size = New System.Drawing.Size(399, 27)
        Me.pnlDates.TabIndex = 12
        Me.pnlDates.Visible = False
        '
        'pnlUnattendedReport
        '
        Me.pnlUnattendedReport.Controls.Add(Me.rbtn1)
        Me.pnlUnattendedReport.Controls.Add(Me.rbtn)
        Me.pnlUnattendedReport.Location = New System.Drawing.Point(125, 83)
        Me.pnlUnattendedReport.Name = "pnlUnattendedReport"
        Me.pnlUnattendedReport.Size = New System.Drawing.Size(556, 73)
        Me.pnlUnattendedReport.TabIndex = 14
        Me.pnlUnattendedReport.Visible = False
        '
        'rbtn1
        '
        Me.rbtn1.AutoSize = True
        Me.rbtn1.Checked = True
        Me.rbtn1.Location = New System.Drawing.Point(80, 19)
        Me.rbtn1.Name = "rbtn1"
        Me.rbtn1.Size = New System.Drawing.Size(202, 17)
        Me.rbtn1.TabIndex = 0
        Me.rbtn1.TabStop = True
        Me.rbtn1.Text = "Focus Unattended Job Failure Details"
        Me.rbtn1.UseVisualStyleBackColor = True
        '
        'rbtn
        '
        Me.rbtn.AutoSize = True
        Me.rbtn.Location = New System.Drawing.Point(80, 44)
        Me.rbtn.Name = "rbtn"
        Me.rbtn.Size = New System.Drawing.Size(228, 17)
        Me.rbtn.TabIndex = 1
        Me.rbtn.Text = "Report of Job not completed at first attempt"
        Me.rbtn.UseVisualStyleBackColor = True
        '
        'clndrfrmDate
        '
        Me.clndrfrmDate.Location = New System.Drawing.Point(23, 33)
        Me.clndrfrmDate.Name = "clndrfrmDate"
        Me.clndrfrmDate.TabIndex = 7
        '
        'clndrToDate
        '
        Me.clndrToDate.Location = New System.Drawing.Point(304, 33)
        Me.clndrToDate.Name = "clndrToDate"
        Me.clndrToDate.TabIndex = 8
        '
        'lblfrmDate
        '
        Me.lblfrmDate.AutoSize = True
        Me.lblfrmDate.Location = New System.Drawing.Point(3, 20)
        Me.lblfrmDate.Name = "lblfrmDate"
        Me.lblfrmDate.Size = New System.Drawing.Size(53, 13)
        Me.lblfrmDate.TabIndex = 0
        Me.lblfrmDate.Text = "FromDate"
        '
        'lbltoDate
        '
        Me.lbltoDate.AutoSize = True
        Me.lbltoDate.Location = New System.Drawing.Point(281, 20)
        Me.lbltoDate.Name = "lbltoDate"
        Me.lbltoDate.Size = New System.Drawing.Size(43, 13)
        Me.lbltoDate.TabIndex = 0
        Me.lbltoDate.Text = "ToDate"
        '
        'FrmReports
        '
        Me.AcceptButton = Me.CmdGenerate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(655, 266)
        Me.Controls.Add(Me.rbtn2)
        Me.Controls.Add(Me.pnlDates)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmReports"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compass Reports"
        Me.rbtn2.ResumeLayout(False)
        Me.rbtn2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.port.ResumeLayout(False)
        Me.port.PerformLayout()
        Me.pnlUserReport.ResumeLayout(False)
        Me.pnlUserReport.PerformLayout()
        Me.pnlGenerateReport.ResumeLayout(False)
        Me.GrpRecdetails.ResumeLayout(False)
        Me.GrpRec.ResumeLayout(False)
        Me.GrpRec.PerformLayout()
        Me.SearchPorts.ResumeLayout(False)
        Me.SearchPorts.PerformLayout()
        Me.GrpUnattended.ResumeLayout(False)
        Me.GrpUnattended.PerformLayout()
        Me.pnlDates.ResumeLayout(False)
        Me.pnlDates.PerformLayout()
        Me.pnlUnattendedReport.ResumeLayout(False)
        Me.pnlUnattendedReport.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
