<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZoneAlphaMapping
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZoneAlphaMapping))
        Me.dgZoneAlphaMap = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtFocusSearch = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rbOptnBoth = New System.Windows.Forms.RadioButton
        Me.rbOptn250 = New System.Windows.Forms.RadioButton
        Me.rbOptn128 = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnSearch = New System.Windows.Forms.Button
        Me.btnAllWords = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btn_Add = New System.Windows.Forms.Button
        Me.btn_Edit = New System.Windows.Forms.Button
        Me.btn_Delete = New System.Windows.Forms.Button
        Me.btn_Close = New System.Windows.Forms.Button
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtPageNumber = New System.Windows.Forms.TextBox
        Me._cmdPrevPage_4 = New System.Windows.Forms.Button
        Me.lblRecords = New System.Windows.Forms.Label
        Me._cmdPrevPage_0 = New System.Windows.Forms.Button
        Me._cmdPrevPage_1 = New System.Windows.Forms.Button
        Me._cmdPrevPage_2 = New System.Windows.Forms.Button
        Me._cmdPrevPage_3 = New System.Windows.Forms.Button
        Me.LblTotRecords = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        CType(Me.dgZoneAlphaMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgZoneAlphaMap
        '
        Me.dgZoneAlphaMap.AllowUserToAddRows = False
        Me.dgZoneAlphaMap.AllowUserToDeleteRows = False
        Me.dgZoneAlphaMap.AllowUserToResizeColumns = False
        Me.dgZoneAlphaMap.AllowUserToResizeRows = False
        Me.dgZoneAlphaMap.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgZoneAlphaMap.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.dgZoneAlphaMap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgZoneAlphaMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgZoneAlphaMap.Location = New System.Drawing.Point(0, 0)
        Me.dgZoneAlphaMap.Margin = New System.Windows.Forms.Padding(2)
        Me.dgZoneAlphaMap.MultiSelect = False
        Me.dgZoneAlphaMap.Name = "dgZoneAlphaMap"
        Me.dgZoneAlphaMap.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgZoneAlphaMap.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgZoneAlphaMap.RowTemplate.Height = 24
        Me.dgZoneAlphaMap.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgZoneAlphaMap.Size = New System.Drawing.Size(867, 415)
        Me.dgZoneAlphaMap.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(929, 76)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtFocusSearch)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(356, 13)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(344, 56)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Search Options"
        '
        'txtFocusSearch
        '
        Me.txtFocusSearch.Location = New System.Drawing.Point(211, 22)
        Me.txtFocusSearch.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFocusSearch.Name = "txtFocusSearch"
        Me.txtFocusSearch.Size = New System.Drawing.Size(124, 23)
        Me.txtFocusSearch.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(9, 27)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Focus Point Description begins with"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbOptnBoth)
        Me.GroupBox2.Controls.Add(Me.rbOptn250)
        Me.GroupBox2.Controls.Add(Me.rbOptn128)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(333, 56)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Panel"
        '
        'rbOptnBoth
        '
        Me.rbOptnBoth.AutoSize = True
        Me.rbOptnBoth.BackColor = System.Drawing.Color.Transparent
        Me.rbOptnBoth.Location = New System.Drawing.Point(267, 23)
        Me.rbOptnBoth.Margin = New System.Windows.Forms.Padding(2)
        Me.rbOptnBoth.Name = "rbOptnBoth"
        Me.rbOptnBoth.Size = New System.Drawing.Size(57, 19)
        Me.rbOptnBoth.TabIndex = 0
        Me.rbOptnBoth.Text = "BOTH"
        Me.rbOptnBoth.UseVisualStyleBackColor = False
        '
        'rbOptn250
        '
        Me.rbOptn250.AutoSize = True
        Me.rbOptn250.BackColor = System.Drawing.Color.Transparent
        Me.rbOptn250.Location = New System.Drawing.Point(119, 24)
        Me.rbOptn250.Margin = New System.Windows.Forms.Padding(2)
        Me.rbOptn250.Name = "rbOptn250"
        Me.rbOptn250.Size = New System.Drawing.Size(144, 19)
        Me.rbOptn250.TabIndex = 2
        Me.rbOptn250.Text = "TYCMSM250/TYC250F"
        Me.rbOptn250.UseVisualStyleBackColor = False
        '
        'rbOptn128
        '
        Me.rbOptn128.AutoSize = True
        Me.rbOptn128.BackColor = System.Drawing.Color.Transparent
        Me.rbOptn128.Checked = True
        Me.rbOptn128.Location = New System.Drawing.Point(14, 24)
        Me.rbOptn128.Margin = New System.Windows.Forms.Padding(2)
        Me.rbOptn128.Name = "rbOptn128"
        Me.rbOptn128.Size = New System.Drawing.Size(93, 19)
        Me.rbOptn128.TabIndex = 1
        Me.rbOptn128.TabStop = True
        Me.rbOptn128.Text = "TYCMSM128"
        Me.rbOptn128.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnSearch)
        Me.Panel3.Controls.Add(Me.btnAllWords)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(708, 18)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(219, 56)
        Me.Panel3.TabIndex = 3
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnSearch.FlatAppearance.BorderSize = 0
        Me.btnSearch.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(20, 17)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(88, 27)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "&Search"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'btnAllWords
        '
        Me.btnAllWords.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnAllWords.FlatAppearance.BorderSize = 0
        Me.btnAllWords.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnAllWords.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAllWords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnAllWords.ForeColor = System.Drawing.Color.White
        Me.btnAllWords.Location = New System.Drawing.Point(124, 17)
        Me.btnAllWords.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAllWords.Name = "btnAllWords"
        Me.btnAllWords.Size = New System.Drawing.Size(88, 27)
        Me.btnAllWords.TabIndex = 2
        Me.btnAllWords.Text = "&All Words"
        Me.btnAllWords.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.btn_Add)
        Me.Panel1.Controls.Add(Me.btn_Edit)
        Me.Panel1.Controls.Add(Me.btn_Delete)
        Me.Panel1.Controls.Add(Me.btn_Close)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 523)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(929, 49)
        Me.Panel1.TabIndex = 4
        '
        'btn_Add
        '
        Me.btn_Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Add.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Add.FlatAppearance.BorderSize = 0
        Me.btn_Add.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Add.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Add.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btn_Add.ForeColor = System.Drawing.Color.White
        Me.btn_Add.Location = New System.Drawing.Point(168, 13)
        Me.btn_Add.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Add.Size = New System.Drawing.Size(106, 22)
        Me.btn_Add.TabIndex = 1
        Me.btn_Add.Text = "&Add"
        Me.btn_Add.UseVisualStyleBackColor = False
        '
        'btn_Edit
        '
        Me.btn_Edit.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Edit.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Edit.FlatAppearance.BorderSize = 0
        Me.btn_Edit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Edit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Edit.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btn_Edit.ForeColor = System.Drawing.Color.White
        Me.btn_Edit.Location = New System.Drawing.Point(330, 13)
        Me.btn_Edit.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Edit.Name = "btn_Edit"
        Me.btn_Edit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Edit.Size = New System.Drawing.Size(106, 22)
        Me.btn_Edit.TabIndex = 2
        Me.btn_Edit.Text = "&Edit"
        Me.btn_Edit.UseVisualStyleBackColor = False
        '
        'btn_Delete
        '
        Me.btn_Delete.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Delete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Delete.FlatAppearance.BorderSize = 0
        Me.btn_Delete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Delete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Delete.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btn_Delete.ForeColor = System.Drawing.Color.White
        Me.btn_Delete.Location = New System.Drawing.Point(492, 13)
        Me.btn_Delete.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Delete.Name = "btn_Delete"
        Me.btn_Delete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Delete.Size = New System.Drawing.Size(106, 22)
        Me.btn_Delete.TabIndex = 3
        Me.btn_Delete.Text = "&Delete"
        Me.btn_Delete.UseVisualStyleBackColor = False
        '
        'btn_Close
        '
        Me.btn_Close.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btn_Close.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.FlatAppearance.BorderSize = 0
        Me.btn_Close.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Close.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btn_Close.ForeColor = System.Drawing.Color.White
        Me.btn_Close.Location = New System.Drawing.Point(654, 13)
        Me.btn_Close.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Close.Size = New System.Drawing.Size(106, 22)
        Me.btn_Close.TabIndex = 4
        Me.btn_Close.Text = "&Close"
        Me.btn_Close.UseVisualStyleBackColor = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.Panel2)
        Me.Panel5.Controls.Add(Me.LblTotRecords)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 491)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(929, 32)
        Me.Panel5.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.txtPageNumber)
        Me.Panel2.Controls.Add(Me._cmdPrevPage_4)
        Me.Panel2.Controls.Add(Me.lblRecords)
        Me.Panel2.Controls.Add(Me._cmdPrevPage_0)
        Me.Panel2.Controls.Add(Me._cmdPrevPage_1)
        Me.Panel2.Controls.Add(Me._cmdPrevPage_2)
        Me.Panel2.Controls.Add(Me._cmdPrevPage_3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(633, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(296, 32)
        Me.Panel2.TabIndex = 1
        '
        'txtPageNumber
        '
        Me.txtPageNumber.AcceptsReturn = True
        Me.txtPageNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPageNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPageNumber.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtPageNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPageNumber.Location = New System.Drawing.Point(18, 6)
        Me.txtPageNumber.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPageNumber.MaxLength = 9
        Me.txtPageNumber.Multiline = True
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPageNumber.Size = New System.Drawing.Size(32, 18)
        Me.txtPageNumber.TabIndex = 1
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
        Me._cmdPrevPage_4.Location = New System.Drawing.Point(50, 5)
        Me._cmdPrevPage_4.Margin = New System.Windows.Forms.Padding(2)
        Me._cmdPrevPage_4.Name = "_cmdPrevPage_4"
        Me._cmdPrevPage_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_4.Size = New System.Drawing.Size(34, 20)
        Me._cmdPrevPage_4.TabIndex = 2
        Me._cmdPrevPage_4.Text = "Go"
        Me._cmdPrevPage_4.UseVisualStyleBackColor = False
        '
        'lblRecords
        '
        Me.lblRecords.AutoSize = True
        Me.lblRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblRecords.Location = New System.Drawing.Point(224, 7)
        Me.lblRecords.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(66, 21)
        Me.lblRecords.TabIndex = 0
        Me.lblRecords.Text = "Page 1 of 1"
        Me.lblRecords.UseCompatibleTextRendering = True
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
        Me._cmdPrevPage_0.Location = New System.Drawing.Point(91, 5)
        Me._cmdPrevPage_0.Margin = New System.Windows.Forms.Padding(2)
        Me._cmdPrevPage_0.Name = "_cmdPrevPage_0"
        Me._cmdPrevPage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_0.Size = New System.Drawing.Size(38, 22)
        Me._cmdPrevPage_0.TabIndex = 3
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
        Me._cmdPrevPage_1.Location = New System.Drawing.Point(126, 5)
        Me._cmdPrevPage_1.Margin = New System.Windows.Forms.Padding(2)
        Me._cmdPrevPage_1.Name = "_cmdPrevPage_1"
        Me._cmdPrevPage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_1.Size = New System.Drawing.Size(38, 22)
        Me._cmdPrevPage_1.TabIndex = 4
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
        Me._cmdPrevPage_2.Location = New System.Drawing.Point(158, 5)
        Me._cmdPrevPage_2.Margin = New System.Windows.Forms.Padding(2)
        Me._cmdPrevPage_2.Name = "_cmdPrevPage_2"
        Me._cmdPrevPage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_2.Size = New System.Drawing.Size(38, 22)
        Me._cmdPrevPage_2.TabIndex = 5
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
        Me._cmdPrevPage_3.Location = New System.Drawing.Point(190, 5)
        Me._cmdPrevPage_3.Margin = New System.Windows.Forms.Padding(2)
        Me._cmdPrevPage_3.Name = "_cmdPrevPage_3"
        Me._cmdPrevPage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_3.Size = New System.Drawing.Size(38, 22)
        Me._cmdPrevPage_3.TabIndex = 6
        Me._cmdPrevPage_3.Text = ">>|"
        Me._cmdPrevPage_3.UseVisualStyleBackColor = False
        '
        'LblTotRecords
        '
        Me.LblTotRecords.AutoSize = True
        Me.LblTotRecords.BackColor = System.Drawing.Color.Transparent
        Me.LblTotRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblTotRecords.Location = New System.Drawing.Point(16, 7)
        Me.LblTotRecords.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTotRecords.Name = "LblTotRecords"
        Me.LblTotRecords.Size = New System.Drawing.Size(58, 21)
        Me.LblTotRecords.TabIndex = 0
        Me.LblTotRecords.Text = "0 Records"
        Me.LblTotRecords.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblTotRecords.UseCompatibleTextRendering = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 76)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(31, 415)
        Me.Panel4.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Transparent
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(898, 76)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(31, 415)
        Me.Panel6.TabIndex = 0
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.dgZoneAlphaMap)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(31, 76)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(867, 415)
        Me.Panel7.TabIndex = 2
        '
        'frmZoneAlphaMapping
        '
        Me.AcceptButton = Me.btn_Add
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(929, 572)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(935, 600)
        Me.MinimizeBox = False
        Me.Name = "frmZoneAlphaMapping"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zone Alpha Words Mapping"
        CType(Me.dgZoneAlphaMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgZoneAlphaMap As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnAllWords As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_Add As System.Windows.Forms.Button
    Friend WithEvents btn_Edit As System.Windows.Forms.Button
    Friend WithEvents btn_Delete As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents _cmdPrevPage_0 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_4 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_1 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_2 As System.Windows.Forms.Button
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Public WithEvents txtPageNumber As System.Windows.Forms.TextBox
    Public WithEvents _cmdPrevPage_3 As System.Windows.Forms.Button
    Friend WithEvents LblTotRecords As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOptn250 As System.Windows.Forms.RadioButton
    Friend WithEvents rbOptn128 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFocusSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents rbOptnBoth As System.Windows.Forms.RadioButton
End Class
