<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDuressStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDuressStatus))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.DgDuressRpt = New System.Windows.Forms.DataGridView()
        Me.lbrec = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CmdBack = New System.Windows.Forms.Button()
        Me.vseButtons = New System.Windows.Forms.Panel()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.txtPageNumber = New System.Windows.Forms.TextBox()
        Me._cmdPrevPage_4 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_0 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_1 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_2 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_3 = New System.Windows.Forms.Button()
        Me.Search = New System.Windows.Forms.GroupBox()
        Me.lblpanel = New System.Windows.Forms.Label()
        Me.CmbPanelList = New System.Windows.Forms.ComboBox()
        Me.btnsearch = New System.Windows.Forms.Button()
        Me.txtbegin = New System.Windows.Forms.TextBox()
        Me.txtrcvr = New System.Windows.Forms.TextBox()
        Me.SortBy1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkAllRevisions = New System.Windows.Forms.CheckBox()
        Me.cmbsort = New System.Windows.Forms.ComboBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.DgDuressRpt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.vseButtons.SuspendLayout()
        Me.Search.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(738, 538)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.Search)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(738, 538)
        Me.Panel2.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Controls.Add(Me.lbrec)
        Me.Panel6.Controls.Add(Me.Panel4)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(23, 80)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(692, 458)
        Me.Panel6.TabIndex = 0
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.DgDuressRpt)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(692, 409)
        Me.Panel7.TabIndex = 0
        '
        'DgDuressRpt
        '
        Me.DgDuressRpt.AllowUserToAddRows = False
        Me.DgDuressRpt.AllowUserToDeleteRows = False
        Me.DgDuressRpt.AllowUserToOrderColumns = True
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.DgDuressRpt.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DgDuressRpt.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DgDuressRpt.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DgDuressRpt.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DgDuressRpt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgDuressRpt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DgDuressRpt.ColumnHeadersHeight = 26
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgDuressRpt.DefaultCellStyle = DataGridViewCellStyle9
        Me.DgDuressRpt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgDuressRpt.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DgDuressRpt.Location = New System.Drawing.Point(0, 0)
        Me.DgDuressRpt.MultiSelect = False
        Me.DgDuressRpt.Name = "DgDuressRpt"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgDuressRpt.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DgDuressRpt.RowHeadersVisible = False
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.DgDuressRpt.RowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DgDuressRpt.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.DgDuressRpt.RowTemplate.Height = 24
        Me.DgDuressRpt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgDuressRpt.Size = New System.Drawing.Size(692, 409)
        Me.DgDuressRpt.TabIndex = 7
        Me.DgDuressRpt.TabStop = False
        '
        'lbrec
        '
        Me.lbrec.AutoSize = True
        Me.lbrec.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lbrec.Location = New System.Drawing.Point(817, 447)
        Me.lbrec.Name = "lbrec"
        Me.lbrec.Size = New System.Drawing.Size(0, 15)
        Me.lbrec.TabIndex = 63
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.CmdBack)
        Me.Panel4.Controls.Add(Me.vseButtons)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 409)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(692, 49)
        Me.Panel4.TabIndex = 0
        '
        'CmdBack
        '
        Me.CmdBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdBack.FlatAppearance.BorderSize = 0
        Me.CmdBack.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdBack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBack.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmdBack.ForeColor = System.Drawing.Color.White
        Me.CmdBack.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CmdBack.Location = New System.Drawing.Point(252, 3)
        Me.CmdBack.Name = "CmdBack"
        Me.CmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdBack.Size = New System.Drawing.Size(116, 35)
        Me.CmdBack.TabIndex = 10
        Me.CmdBack.Text = "Back"
        Me.CmdBack.UseVisualStyleBackColor = False
        '
        'vseButtons
        '
        Me.vseButtons.Controls.Add(Me.lblRecords)
        Me.vseButtons.Controls.Add(Me.txtPageNumber)
        Me.vseButtons.Controls.Add(Me._cmdPrevPage_4)
        Me.vseButtons.Controls.Add(Me._cmdPrevPage_0)
        Me.vseButtons.Controls.Add(Me._cmdPrevPage_1)
        Me.vseButtons.Controls.Add(Me._cmdPrevPage_2)
        Me.vseButtons.Controls.Add(Me._cmdPrevPage_3)
        Me.vseButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.vseButtons.Location = New System.Drawing.Point(400, 0)
        Me.vseButtons.Name = "vseButtons"
        Me.vseButtons.Size = New System.Drawing.Size(292, 49)
        Me.vseButtons.TabIndex = 0
        '
        'lblRecords
        '
        Me.lblRecords.AutoSize = True
        Me.lblRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblRecords.Location = New System.Drawing.Point(227, 11)
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(66, 21)
        Me.lblRecords.TabIndex = 0
        Me.lblRecords.Text = "Page 1 of 1"
        Me.lblRecords.UseCompatibleTextRendering = True
        '
        'txtPageNumber
        '
        Me.txtPageNumber.AcceptsReturn = True
        Me.txtPageNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPageNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPageNumber.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtPageNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPageNumber.Location = New System.Drawing.Point(3, 9)
        Me.txtPageNumber.MaxLength = 9
        Me.txtPageNumber.Multiline = True
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPageNumber.Size = New System.Drawing.Size(37, 20)
        Me.txtPageNumber.TabIndex = 8
        '
        '_cmdPrevPage_4
        '
        Me._cmdPrevPage_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdPrevPage_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdPrevPage_4.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdPrevPage_4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdPrevPage_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_4.ForeColor = System.Drawing.Color.White
        Me._cmdPrevPage_4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me._cmdPrevPage_4.Location = New System.Drawing.Point(40, 8)
        Me._cmdPrevPage_4.Name = "_cmdPrevPage_4"
        Me._cmdPrevPage_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_4.Size = New System.Drawing.Size(39, 22)
        Me._cmdPrevPage_4.TabIndex = 9
        Me._cmdPrevPage_4.Text = "Go"
        Me._cmdPrevPage_4.UseVisualStyleBackColor = False
        '
        '_cmdPrevPage_0
        '
        Me._cmdPrevPage_0.BackColor = System.Drawing.Color.Transparent
        Me._cmdPrevPage_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdPrevPage_0.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_0.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me._cmdPrevPage_0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me._cmdPrevPage_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmdPrevPage_0.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me._cmdPrevPage_0.Location = New System.Drawing.Point(79, 9)
        Me._cmdPrevPage_0.Name = "_cmdPrevPage_0"
        Me._cmdPrevPage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_0.Size = New System.Drawing.Size(43, 20)
        Me._cmdPrevPage_0.TabIndex = 10
        Me._cmdPrevPage_0.Text = "|<<"
        Me._cmdPrevPage_0.UseVisualStyleBackColor = False
        '
        '_cmdPrevPage_1
        '
        Me._cmdPrevPage_1.BackColor = System.Drawing.Color.Transparent
        Me._cmdPrevPage_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdPrevPage_1.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me._cmdPrevPage_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me._cmdPrevPage_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmdPrevPage_1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me._cmdPrevPage_1.Location = New System.Drawing.Point(122, 9)
        Me._cmdPrevPage_1.Name = "_cmdPrevPage_1"
        Me._cmdPrevPage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_1.Size = New System.Drawing.Size(34, 20)
        Me._cmdPrevPage_1.TabIndex = 1
        Me._cmdPrevPage_1.Text = "<<"
        Me._cmdPrevPage_1.UseVisualStyleBackColor = False
        '
        '_cmdPrevPage_2
        '
        Me._cmdPrevPage_2.BackColor = System.Drawing.Color.Transparent
        Me._cmdPrevPage_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdPrevPage_2.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me._cmdPrevPage_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me._cmdPrevPage_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmdPrevPage_2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me._cmdPrevPage_2.Location = New System.Drawing.Point(155, 9)
        Me._cmdPrevPage_2.Name = "_cmdPrevPage_2"
        Me._cmdPrevPage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_2.Size = New System.Drawing.Size(37, 20)
        Me._cmdPrevPage_2.TabIndex = 11
        Me._cmdPrevPage_2.Text = ">>"
        Me._cmdPrevPage_2.UseVisualStyleBackColor = False
        '
        '_cmdPrevPage_3
        '
        Me._cmdPrevPage_3.BackColor = System.Drawing.Color.Transparent
        Me._cmdPrevPage_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdPrevPage_3.FlatAppearance.BorderSize = 0
        Me._cmdPrevPage_3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me._cmdPrevPage_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me._cmdPrevPage_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdPrevPage_3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdPrevPage_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmdPrevPage_3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me._cmdPrevPage_3.Location = New System.Drawing.Point(192, 9)
        Me._cmdPrevPage_3.Name = "_cmdPrevPage_3"
        Me._cmdPrevPage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_3.Size = New System.Drawing.Size(35, 20)
        Me._cmdPrevPage_3.TabIndex = 12
        Me._cmdPrevPage_3.Text = ">>|"
        Me._cmdPrevPage_3.UseVisualStyleBackColor = False
        '
        'Search
        '
        Me.Search.Controls.Add(Me.lblpanel)
        Me.Search.Controls.Add(Me.CmbPanelList)
        Me.Search.Controls.Add(Me.btnsearch)
        Me.Search.Controls.Add(Me.txtbegin)
        Me.Search.Controls.Add(Me.txtrcvr)
        Me.Search.Controls.Add(Me.SortBy1)
        Me.Search.Controls.Add(Me.Label3)
        Me.Search.Controls.Add(Me.Label2)
        Me.Search.Controls.Add(Me.chkAllRevisions)
        Me.Search.Controls.Add(Me.cmbsort)
        Me.Search.Dock = System.Windows.Forms.DockStyle.Top
        Me.Search.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Search.Location = New System.Drawing.Point(23, 0)
        Me.Search.Name = "Search"
        Me.Search.Size = New System.Drawing.Size(692, 80)
        Me.Search.TabIndex = 0
        Me.Search.TabStop = False
        Me.Search.Text = "Search"
        '
        'lblpanel
        '
        Me.lblpanel.AutoSize = True
        Me.lblpanel.Location = New System.Drawing.Point(364, 22)
        Me.lblpanel.Name = "lblpanel"
        Me.lblpanel.Size = New System.Drawing.Size(36, 15)
        Me.lblpanel.TabIndex = 0
        Me.lblpanel.Text = "Panel"
        '
        'CmbPanelList
        '
        Me.CmbPanelList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPanelList.FormattingEnabled = True
        Me.CmbPanelList.Location = New System.Drawing.Point(364, 43)
        Me.CmbPanelList.Name = "CmbPanelList"
        Me.CmbPanelList.Size = New System.Drawing.Size(113, 23)
        Me.CmbPanelList.TabIndex = 4
        '
        'btnsearch
        '
        Me.btnsearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnsearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnsearch.FlatAppearance.BorderSize = 0
        Me.btnsearch.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnsearch.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnsearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnsearch.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnsearch.ForeColor = System.Drawing.Color.White
        Me.btnsearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnsearch.Location = New System.Drawing.Point(574, 27)
        Me.btnsearch.Name = "btnsearch"
        Me.btnsearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnsearch.Size = New System.Drawing.Size(116, 35)
        Me.btnsearch.TabIndex = 6
        Me.btnsearch.Text = "Search"
        Me.btnsearch.UseVisualStyleBackColor = False
        '
        'txtbegin
        '
        Me.txtbegin.Location = New System.Drawing.Point(238, 43)
        Me.txtbegin.Name = "txtbegin"
        Me.txtbegin.Size = New System.Drawing.Size(116, 23)
        Me.txtbegin.TabIndex = 3
        '
        'txtrcvr
        '
        Me.txtrcvr.Location = New System.Drawing.Point(130, 43)
        Me.txtrcvr.MaxLength = 6
        Me.txtrcvr.Name = "txtrcvr"
        Me.txtrcvr.Size = New System.Drawing.Size(102, 23)
        Me.txtrcvr.TabIndex = 2
        '
        'SortBy1
        '
        Me.SortBy1.BackColor = System.Drawing.Color.Transparent
        Me.SortBy1.Cursor = System.Windows.Forms.Cursors.Default
        Me.SortBy1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.SortBy1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.SortBy1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SortBy1.Location = New System.Drawing.Point(7, 22)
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
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(238, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Acc# Begins with"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(130, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Receiver #"
        '
        'chkAllRevisions
        '
        Me.chkAllRevisions.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkAllRevisions.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAllRevisions.Location = New System.Drawing.Point(490, 41)
        Me.chkAllRevisions.Name = "chkAllRevisions"
        Me.chkAllRevisions.Size = New System.Drawing.Size(91, 21)
        Me.chkAllRevisions.TabIndex = 5
        Me.chkAllRevisions.Text = "All Revisions"
        '
        'cmbsort
        '
        Me.cmbsort.BackColor = System.Drawing.SystemColors.Window
        Me.cmbsort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbsort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsort.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmbsort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbsort.Location = New System.Drawing.Point(7, 43)
        Me.cmbsort.Name = "cmbsort"
        Me.cmbsort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbsort.Size = New System.Drawing.Size(117, 23)
        Me.cmbsort.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(715, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(23, 538)
        Me.Panel5.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(23, 538)
        Me.Panel3.TabIndex = 0
        '
        'FrmDuressStatus
        '
        Me.AcceptButton = Me.btnsearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.CmdBack
        Me.ClientSize = New System.Drawing.Size(738, 538)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(754, 576)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(754, 576)
        Me.Name = "FrmDuressStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Duress Status Report"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        CType(Me.DgDuressRpt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.vseButtons.ResumeLayout(False)
        Me.vseButtons.PerformLayout()
        Me.Search.ResumeLayout(False)
        Me.Search.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Search As System.Windows.Forms.GroupBox
    Friend WithEvents lblpanel As System.Windows.Forms.Label
    Friend WithEvents CmbPanelList As System.Windows.Forms.ComboBox
    Public WithEvents btnsearch As System.Windows.Forms.Button
    Friend WithEvents txtbegin As System.Windows.Forms.TextBox
    Friend WithEvents txtrcvr As System.Windows.Forms.TextBox
    Public WithEvents SortBy1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents chkAllRevisions As System.Windows.Forms.CheckBox
    Public WithEvents cmbsort As System.Windows.Forms.ComboBox
    Friend WithEvents DgDuressRpt As System.Windows.Forms.DataGridView
    Public WithEvents CmdBack As System.Windows.Forms.Button
    Public WithEvents vseButtons As System.Windows.Forms.Panel
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Public WithEvents txtPageNumber As System.Windows.Forms.TextBox
    Public WithEvents _cmdPrevPage_4 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_0 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_1 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_2 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_3 As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents lbrec As System.Windows.Forms.Label

End Class
