<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DS_Configuration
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DS_Configuration))
        Me.dgIPAddressMap = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_Delete = New System.Windows.Forms.Button()
        Me.btn_Edit = New System.Windows.Forms.Button()
        Me.btn_Add = New System.Windows.Forms.Button()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.txt_URL = New System.Windows.Forms.TextBox()
        Me.lblURL = New System.Windows.Forms.Label()
        Me.txt_retry_count = New System.Windows.Forms.TextBox()
        Me.txt_rfrsh_intrval = New System.Windows.Forms.TextBox()
        Me.txt_retry_intrval = New System.Windows.Forms.TextBox()
        Me.lbl_retry_intrval = New System.Windows.Forms.Label()
        Me.lbl_refresh_intrval = New System.Windows.Forms.Label()
        Me.lbl_retry_count = New System.Windows.Forms.Label()
        Me.lbl_Max_btch_allwd = New System.Windows.Forms.Label()
        Me.txt_Max_btch_allwd = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbl_hlp_MaxSentitemstoDisp = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblhlp_retry_intrval = New System.Windows.Forms.Label()
        Me.txtMaxSentitemstoDisp = New System.Windows.Forms.TextBox()
        Me.txtRprtpath = New System.Windows.Forms.TextBox()
        Me.txtRprtSrvrURL = New System.Windows.Forms.TextBox()
        Me.lblMaxSentItemstoDisp = New System.Windows.Forms.Label()
        Me.lblReportPath = New System.Windows.Forms.Label()
        Me.lblRprtSrvrUrl = New System.Windows.Forms.Label()
        CType(Me.dgIPAddressMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgIPAddressMap
        '
        Me.dgIPAddressMap.AllowUserToAddRows = False
        Me.dgIPAddressMap.AllowUserToDeleteRows = False
        Me.dgIPAddressMap.AllowUserToResizeColumns = False
        Me.dgIPAddressMap.AllowUserToResizeRows = False
        Me.dgIPAddressMap.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.dgIPAddressMap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgIPAddressMap.Location = New System.Drawing.Point(12, 24)
        Me.dgIPAddressMap.Margin = New System.Windows.Forms.Padding(2)
        Me.dgIPAddressMap.MultiSelect = False
        Me.dgIPAddressMap.Name = "dgIPAddressMap"
        Me.dgIPAddressMap.RowHeadersVisible = False
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgIPAddressMap.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgIPAddressMap.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgIPAddressMap.Size = New System.Drawing.Size(504, 212)
        Me.dgIPAddressMap.TabIndex = 9
        Me.dgIPAddressMap.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.btn_Delete)
        Me.GroupBox1.Controls.Add(Me.btn_Edit)
        Me.GroupBox1.Controls.Add(Me.btn_Add)
        Me.GroupBox1.Controls.Add(Me.dgIPAddressMap)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(10, 333)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(540, 290)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Network Address Translation"
        '
        'btn_Delete
        '
        Me.btn_Delete.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Delete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Delete.FlatAppearance.BorderSize = 0
        Me.btn_Delete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Delete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Delete.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Delete.ForeColor = System.Drawing.Color.White
        Me.btn_Delete.Location = New System.Drawing.Point(394, 252)
        Me.btn_Delete.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Delete.Name = "btn_Delete"
        Me.btn_Delete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Delete.Size = New System.Drawing.Size(122, 25)
        Me.btn_Delete.TabIndex = 12
        Me.btn_Delete.Text = "&Delete"
        Me.btn_Delete.UseVisualStyleBackColor = False
        '
        'btn_Edit
        '
        Me.btn_Edit.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Edit.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Edit.FlatAppearance.BorderSize = 0
        Me.btn_Edit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Edit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Edit.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Edit.ForeColor = System.Drawing.Color.White
        Me.btn_Edit.Location = New System.Drawing.Point(203, 252)
        Me.btn_Edit.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Edit.Name = "btn_Edit"
        Me.btn_Edit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Edit.Size = New System.Drawing.Size(122, 25)
        Me.btn_Edit.TabIndex = 11
        Me.btn_Edit.Text = "&Edit"
        Me.btn_Edit.UseVisualStyleBackColor = False
        '
        'btn_Add
        '
        Me.btn_Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Add.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Add.FlatAppearance.BorderSize = 0
        Me.btn_Add.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Add.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Add.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Add.ForeColor = System.Drawing.Color.White
        Me.btn_Add.Location = New System.Drawing.Point(12, 252)
        Me.btn_Add.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Add.Size = New System.Drawing.Size(122, 25)
        Me.btn_Add.TabIndex = 10
        Me.btn_Add.Text = "&Add"
        Me.btn_Add.UseVisualStyleBackColor = False
        '
        'btn_Close
        '
        Me.btn_Close.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Close.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.FlatAppearance.BorderSize = 0
        Me.btn_Close.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Close.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Close.ForeColor = System.Drawing.Color.White
        Me.btn_Close.Location = New System.Drawing.Point(213, 639)
        Me.btn_Close.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Close.Size = New System.Drawing.Size(122, 25)
        Me.btn_Close.TabIndex = 13
        Me.btn_Close.Text = "&Close"
        Me.btn_Close.UseVisualStyleBackColor = False
        '
        'btn_Save
        '
        Me.btn_Save.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Save.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Save.FlatAppearance.BorderSize = 0
        Me.btn_Save.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Save.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Save.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Save.ForeColor = System.Drawing.Color.White
        Me.btn_Save.Location = New System.Drawing.Point(228, 290)
        Me.btn_Save.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Save.Size = New System.Drawing.Size(122, 25)
        Me.btn_Save.TabIndex = 8
        Me.btn_Save.Text = "&Save"
        Me.btn_Save.UseVisualStyleBackColor = False
        '
        'txt_URL
        '
        Me.txt_URL.Location = New System.Drawing.Point(228, 21)
        Me.txt_URL.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_URL.Name = "txt_URL"
        Me.txt_URL.Size = New System.Drawing.Size(301, 20)
        Me.txt_URL.TabIndex = 0
        '
        'lblURL
        '
        Me.lblURL.AutoSize = True
        Me.lblURL.BackColor = System.Drawing.Color.Transparent
        Me.lblURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURL.Location = New System.Drawing.Point(16, 25)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(171, 16)
        Me.lblURL.TabIndex = 9
        Me.lblURL.Text = "Compass Web Server URL"
        '
        'txt_retry_count
        '
        Me.txt_retry_count.Location = New System.Drawing.Point(228, 120)
        Me.txt_retry_count.MaxLength = 2
        Me.txt_retry_count.Name = "txt_retry_count"
        Me.txt_retry_count.Size = New System.Drawing.Size(74, 20)
        Me.txt_retry_count.TabIndex = 3
        '
        'txt_rfrsh_intrval
        '
        Me.txt_rfrsh_intrval.Location = New System.Drawing.Point(228, 87)
        Me.txt_rfrsh_intrval.MaxLength = 3
        Me.txt_rfrsh_intrval.Name = "txt_rfrsh_intrval"
        Me.txt_rfrsh_intrval.Size = New System.Drawing.Size(74, 20)
        Me.txt_rfrsh_intrval.TabIndex = 2
        '
        'txt_retry_intrval
        '
        Me.txt_retry_intrval.Location = New System.Drawing.Point(228, 54)
        Me.txt_retry_intrval.MaxLength = 3
        Me.txt_retry_intrval.Name = "txt_retry_intrval"
        Me.txt_retry_intrval.Size = New System.Drawing.Size(74, 20)
        Me.txt_retry_intrval.TabIndex = 1
        '
        'lbl_retry_intrval
        '
        Me.lbl_retry_intrval.AutoSize = True
        Me.lbl_retry_intrval.BackColor = System.Drawing.Color.Transparent
        Me.lbl_retry_intrval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_retry_intrval.Location = New System.Drawing.Point(16, 58)
        Me.lbl_retry_intrval.Name = "lbl_retry_intrval"
        Me.lbl_retry_intrval.Size = New System.Drawing.Size(185, 16)
        Me.lbl_retry_intrval.TabIndex = 30
        Me.lbl_retry_intrval.Text = "SMS Send Retry Interval (Min)"
        '
        'lbl_refresh_intrval
        '
        Me.lbl_refresh_intrval.AutoSize = True
        Me.lbl_refresh_intrval.BackColor = System.Drawing.Color.Transparent
        Me.lbl_refresh_intrval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_refresh_intrval.Location = New System.Drawing.Point(16, 91)
        Me.lbl_refresh_intrval.Name = "lbl_refresh_intrval"
        Me.lbl_refresh_intrval.Size = New System.Drawing.Size(163, 16)
        Me.lbl_refresh_intrval.TabIndex = 31
        Me.lbl_refresh_intrval.Text = "DLR Refresh Interval (Min)"
        '
        'lbl_retry_count
        '
        Me.lbl_retry_count.AutoSize = True
        Me.lbl_retry_count.BackColor = System.Drawing.Color.Transparent
        Me.lbl_retry_count.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_retry_count.Location = New System.Drawing.Point(16, 124)
        Me.lbl_retry_count.Name = "lbl_retry_count"
        Me.lbl_retry_count.Size = New System.Drawing.Size(191, 16)
        Me.lbl_retry_count.TabIndex = 32
        Me.lbl_retry_count.Text = "Maximum Allowed Retry Count "
        '
        'lbl_Max_btch_allwd
        '
        Me.lbl_Max_btch_allwd.AutoSize = True
        Me.lbl_Max_btch_allwd.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Max_btch_allwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Max_btch_allwd.Location = New System.Drawing.Point(16, 157)
        Me.lbl_Max_btch_allwd.Name = "lbl_Max_btch_allwd"
        Me.lbl_Max_btch_allwd.Size = New System.Drawing.Size(204, 16)
        Me.lbl_Max_btch_allwd.TabIndex = 34
        Me.lbl_Max_btch_allwd.Text = "Max Allowed Batches For Outbox"
        '
        'txt_Max_btch_allwd
        '
        Me.txt_Max_btch_allwd.Location = New System.Drawing.Point(228, 153)
        Me.txt_Max_btch_allwd.MaxLength = 2
        Me.txt_Max_btch_allwd.Name = "txt_Max_btch_allwd"
        Me.txt_Max_btch_allwd.Size = New System.Drawing.Size(74, 20)
        Me.txt_Max_btch_allwd.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.lbl_hlp_MaxSentitemstoDisp)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lblhlp_retry_intrval)
        Me.GroupBox2.Controls.Add(Me.txtMaxSentitemstoDisp)
        Me.GroupBox2.Controls.Add(Me.txtRprtpath)
        Me.GroupBox2.Controls.Add(Me.txtRprtSrvrURL)
        Me.GroupBox2.Controls.Add(Me.lblMaxSentItemstoDisp)
        Me.GroupBox2.Controls.Add(Me.lblReportPath)
        Me.GroupBox2.Controls.Add(Me.lblRprtSrvrUrl)
        Me.GroupBox2.Controls.Add(Me.lbl_retry_intrval)
        Me.GroupBox2.Controls.Add(Me.lbl_Max_btch_allwd)
        Me.GroupBox2.Controls.Add(Me.txt_retry_intrval)
        Me.GroupBox2.Controls.Add(Me.txt_Max_btch_allwd)
        Me.GroupBox2.Controls.Add(Me.btn_Save)
        Me.GroupBox2.Controls.Add(Me.lbl_retry_count)
        Me.GroupBox2.Controls.Add(Me.txt_URL)
        Me.GroupBox2.Controls.Add(Me.lbl_refresh_intrval)
        Me.GroupBox2.Controls.Add(Me.txt_rfrsh_intrval)
        Me.GroupBox2.Controls.Add(Me.lblURL)
        Me.GroupBox2.Controls.Add(Me.txt_retry_count)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(540, 322)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'lbl_hlp_MaxSentitemstoDisp
        '
        Me.lbl_hlp_MaxSentitemstoDisp.AutoSize = True
        Me.lbl_hlp_MaxSentitemstoDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_hlp_MaxSentitemstoDisp.Location = New System.Drawing.Point(321, 187)
        Me.lbl_hlp_MaxSentitemstoDisp.Name = "lbl_hlp_MaxSentitemstoDisp"
        Me.lbl_hlp_MaxSentitemstoDisp.Size = New System.Drawing.Size(64, 15)
        Me.lbl_hlp_MaxSentitemstoDisp.TabIndex = 42
        Me.lbl_hlp_MaxSentitemstoDisp.Text = "[ 1 - 9999 ]"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(321, 154)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 15)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "[ 1 - 15 ]"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(321, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 15)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "[ 1 - 99 ]"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(321, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 15)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "[ 1 - 999 ]"
        '
        'lblhlp_retry_intrval
        '
        Me.lblhlp_retry_intrval.AutoSize = True
        Me.lblhlp_retry_intrval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblhlp_retry_intrval.Location = New System.Drawing.Point(321, 54)
        Me.lblhlp_retry_intrval.Name = "lblhlp_retry_intrval"
        Me.lblhlp_retry_intrval.Size = New System.Drawing.Size(57, 15)
        Me.lblhlp_retry_intrval.TabIndex = 38
        Me.lblhlp_retry_intrval.Text = "[ 1 - 999 ]"
        '
        'txtMaxSentitemstoDisp
        '
        Me.txtMaxSentitemstoDisp.Location = New System.Drawing.Point(228, 186)
        Me.txtMaxSentitemstoDisp.MaxLength = 4
        Me.txtMaxSentitemstoDisp.Name = "txtMaxSentitemstoDisp"
        Me.txtMaxSentitemstoDisp.Size = New System.Drawing.Size(74, 20)
        Me.txtMaxSentitemstoDisp.TabIndex = 5
        '
        'txtRprtpath
        '
        Me.txtRprtpath.Location = New System.Drawing.Point(228, 252)
        Me.txtRprtpath.Name = "txtRprtpath"
        Me.txtRprtpath.Size = New System.Drawing.Size(301, 20)
        Me.txtRprtpath.TabIndex = 7
        '
        'txtRprtSrvrURL
        '
        Me.txtRprtSrvrURL.Location = New System.Drawing.Point(228, 219)
        Me.txtRprtSrvrURL.Name = "txtRprtSrvrURL"
        Me.txtRprtSrvrURL.Size = New System.Drawing.Size(301, 20)
        Me.txtRprtSrvrURL.TabIndex = 6
        '
        'lblMaxSentItemstoDisp
        '
        Me.lblMaxSentItemstoDisp.AutoSize = True
        Me.lblMaxSentItemstoDisp.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxSentItemstoDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxSentItemstoDisp.Location = New System.Drawing.Point(16, 190)
        Me.lblMaxSentItemstoDisp.Name = "lblMaxSentItemstoDisp"
        Me.lblMaxSentItemstoDisp.Size = New System.Drawing.Size(161, 16)
        Me.lblMaxSentItemstoDisp.TabIndex = 37
        Me.lblMaxSentItemstoDisp.Text = "Max Sent Items to Display"
        '
        'lblReportPath
        '
        Me.lblReportPath.AutoSize = True
        Me.lblReportPath.BackColor = System.Drawing.Color.Transparent
        Me.lblReportPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportPath.Location = New System.Drawing.Point(16, 256)
        Me.lblReportPath.Name = "lblReportPath"
        Me.lblReportPath.Size = New System.Drawing.Size(79, 16)
        Me.lblReportPath.TabIndex = 12
        Me.lblReportPath.Text = "Report Path"
        '
        'lblRprtSrvrUrl
        '
        Me.lblRprtSrvrUrl.AutoSize = True
        Me.lblRprtSrvrUrl.BackColor = System.Drawing.Color.Transparent
        Me.lblRprtSrvrUrl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRprtSrvrUrl.Location = New System.Drawing.Point(16, 223)
        Me.lblRprtSrvrUrl.Name = "lblRprtSrvrUrl"
        Me.lblRprtSrvrUrl.Size = New System.Drawing.Size(112, 16)
        Me.lblRprtSrvrUrl.TabIndex = 35
        Me.lblRprtSrvrUrl.Text = "Report Server Url"
        '
        'DS_Configuration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(561, 675)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DS_Configuration"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compass Server Configuration"
        CType(Me.dgIPAddressMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgIPAddressMap As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_Add As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents btn_Delete As System.Windows.Forms.Button
    Friend WithEvents btn_Edit As System.Windows.Forms.Button
    Friend WithEvents btn_Save As System.Windows.Forms.Button
    Friend WithEvents txt_URL As System.Windows.Forms.TextBox
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents txt_retry_count As System.Windows.Forms.TextBox
    Friend WithEvents txt_rfrsh_intrval As System.Windows.Forms.TextBox
    Friend WithEvents txt_retry_intrval As System.Windows.Forms.TextBox
    Friend WithEvents lbl_retry_intrval As System.Windows.Forms.Label
    Friend WithEvents lbl_refresh_intrval As System.Windows.Forms.Label
    Friend WithEvents lbl_retry_count As System.Windows.Forms.Label
    Friend WithEvents lbl_Max_btch_allwd As System.Windows.Forms.Label
    Friend WithEvents txt_Max_btch_allwd As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblReportPath As System.Windows.Forms.Label
    Friend WithEvents lblRprtSrvrUrl As System.Windows.Forms.Label
    Friend WithEvents txtMaxSentitemstoDisp As System.Windows.Forms.TextBox
    Friend WithEvents txtRprtpath As System.Windows.Forms.TextBox
    Friend WithEvents txtRprtSrvrURL As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxSentItemstoDisp As System.Windows.Forms.Label
    Friend WithEvents lblhlp_retry_intrval As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_hlp_MaxSentitemstoDisp As System.Windows.Forms.Label
End Class
