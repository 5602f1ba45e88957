<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmActivity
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim Date_Time_CellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim Activity_Details_CellStyle As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Date_Time_CellStyle1 = New System.Windows.Forms.DataGridViewCellStyle
        Activity_Details_CellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmActivity))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lbrec = New System.Windows.Forms.Label
        Me.lblport = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.CmdBack = New System.Windows.Forms.Button
        Me.DgActivity = New System.Windows.Forms.DataGridView
        Me.Date_Time = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ROWID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Activity_Details = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.vseButtons = New System.Windows.Forms.Panel
        Me.lblRecords = New System.Windows.Forms.Label
        Me.txtPageNumber = New System.Windows.Forms.TextBox
        Me._cmdPrevPage_4 = New System.Windows.Forms.Button
        Me._cmdPrevPage_0 = New System.Windows.Forms.Button
        Me._cmdPrevPage_1 = New System.Windows.Forms.Button
        Me._cmdPrevPage_2 = New System.Windows.Forms.Button
        Me._cmdPrevPage_3 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.DgActivity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.vseButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.lbrec)
        Me.Panel1.Controls.Add(Me.lblport)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(999, 40)
        Me.Panel1.TabIndex = 0
        '
        'lbrec
        '
        Me.lbrec.AutoSize = True
        Me.lbrec.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lbrec.ForeColor = System.Drawing.Color.Red
        Me.lbrec.Location = New System.Drawing.Point(470, 18)
        Me.lbrec.Name = "lbrec"
        Me.lbrec.Size = New System.Drawing.Size(0, 19)
        Me.lbrec.TabIndex = 0
        '
        'lblport
        '
        Me.lblport.AutoSize = True
        Me.lblport.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblport.Location = New System.Drawing.Point(172, 13)
        Me.lblport.Name = "lblport"
        Me.lblport.Size = New System.Drawing.Size(0, 19)
        Me.lblport.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.Location = New System.Drawing.Point(18, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Activity details for port :"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(18, 525)
        Me.Panel2.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(18, 534)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(981, 31)
        Me.Panel3.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(972, 40)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(27, 494)
        Me.Panel4.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.CmdBack)
        Me.Panel5.Controls.Add(Me.DgActivity)
        Me.Panel5.Controls.Add(Me.vseButtons)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(18, 40)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(954, 494)
        Me.Panel5.TabIndex = 1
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
        Me.CmdBack.Location = New System.Drawing.Point(376, 453)
        Me.CmdBack.Name = "CmdBack"
        Me.CmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdBack.Size = New System.Drawing.Size(116, 35)
        Me.CmdBack.TabIndex = 0
        Me.CmdBack.Text = "Back"
        Me.CmdBack.UseVisualStyleBackColor = False
        '
        'DgActivity
        '
        Me.DgActivity.AllowUserToAddRows = False
        Me.DgActivity.AllowUserToDeleteRows = False
        Me.DgActivity.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.DgActivity.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DgActivity.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.DgActivity.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DgActivity.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DgActivity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgActivity.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DgActivity.ColumnHeadersHeight = 26
        Me.DgActivity.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Date_Time, Me.ROWID, Me.Activity_Details})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgActivity.DefaultCellStyle = DataGridViewCellStyle5
        Me.DgActivity.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DgActivity.Location = New System.Drawing.Point(0, 0)
        Me.DgActivity.MultiSelect = False
        Me.DgActivity.Name = "DgActivity"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgActivity.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DgActivity.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.DgActivity.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DgActivity.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.DgActivity.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgActivity.Size = New System.Drawing.Size(950, 419)
        Me.DgActivity.TabIndex = 0
        '
        'Date_Time
        '
        Me.Date_Time.DataPropertyName = "Date_Time"
        Date_Time_CellStyle1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Date_Time.DefaultCellStyle = Date_Time_CellStyle1
        Me.Date_Time.HeaderText = "Date Time"
        Me.Date_Time.Name = "Date_Time"
        Me.Date_Time.ReadOnly = True
        Me.Date_Time.Width = 218
        '
        'ROWID
        '
        Me.ROWID.DataPropertyName = "ROWID"
        Me.ROWID.HeaderText = "ROWID"
        Me.ROWID.Name = "ROWID"
        Me.ROWID.ReadOnly = True
        Me.ROWID.Visible = False
        '
        'Activity_Details
        '
        Me.Activity_Details.DataPropertyName = "Error_text"
        Activity_Details_CellStyle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Activity_Details_CellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Activity_Details.DefaultCellStyle = Activity_Details_CellStyle
        Me.Activity_Details.HeaderText = "Activity Details"
        Me.Activity_Details.Name = "Activity_Details"
        Me.Activity_Details.ReadOnly = True
        Me.Activity_Details.Width = 730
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
        Me.vseButtons.Location = New System.Drawing.Point(600, 430)
        Me.vseButtons.Name = "vseButtons"
        Me.vseButtons.Size = New System.Drawing.Size(328, 35)
        Me.vseButtons.TabIndex = 0
        '
        'lblRecords
        '
        Me.lblRecords.AutoSize = True
        Me.lblRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblRecords.Location = New System.Drawing.Point(247, 11)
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
        Me.txtPageNumber.Location = New System.Drawing.Point(9, 9)
        Me.txtPageNumber.MaxLength = 0
        Me.txtPageNumber.Multiline = True
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPageNumber.Size = New System.Drawing.Size(37, 20)
        Me.txtPageNumber.TabIndex = 2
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
        Me._cmdPrevPage_4.Location = New System.Drawing.Point(52, 8)
        Me._cmdPrevPage_4.Name = "_cmdPrevPage_4"
        Me._cmdPrevPage_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_4.Size = New System.Drawing.Size(39, 22)
        Me._cmdPrevPage_4.TabIndex = 3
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
        Me._cmdPrevPage_0.Location = New System.Drawing.Point(97, 9)
        Me._cmdPrevPage_0.Name = "_cmdPrevPage_0"
        Me._cmdPrevPage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_0.Size = New System.Drawing.Size(43, 20)
        Me._cmdPrevPage_0.TabIndex = 4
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
        Me._cmdPrevPage_1.Location = New System.Drawing.Point(138, 9)
        Me._cmdPrevPage_1.Name = "_cmdPrevPage_1"
        Me._cmdPrevPage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_1.Size = New System.Drawing.Size(34, 20)
        Me._cmdPrevPage_1.TabIndex = 5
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
        Me._cmdPrevPage_2.Location = New System.Drawing.Point(172, 9)
        Me._cmdPrevPage_2.Name = "_cmdPrevPage_2"
        Me._cmdPrevPage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_2.Size = New System.Drawing.Size(37, 20)
        Me._cmdPrevPage_2.TabIndex = 6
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
        Me._cmdPrevPage_3.Location = New System.Drawing.Point(205, 9)
        Me._cmdPrevPage_3.Name = "_cmdPrevPage_3"
        Me._cmdPrevPage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_3.Size = New System.Drawing.Size(35, 20)
        Me._cmdPrevPage_3.TabIndex = 7
        Me._cmdPrevPage_3.Text = ">>|"
        Me._cmdPrevPage_3.UseVisualStyleBackColor = False
        '
        'FrmActivity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(999, 565)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FrmActivity"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activity Details Report"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        CType(Me.DgActivity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.vseButtons.ResumeLayout(False)
        Me.vseButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Public WithEvents vseButtons As System.Windows.Forms.Panel
    Public WithEvents txtPageNumber As System.Windows.Forms.TextBox
    Public WithEvents _cmdPrevPage_4 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_0 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_1 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_2 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_3 As System.Windows.Forms.Button
    Friend WithEvents DgActivity As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents CmdBack As System.Windows.Forms.Button
    Friend WithEvents lblport As System.Windows.Forms.Label
    Friend WithEvents Date_Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ROWID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Activity_Details As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents lbrec As System.Windows.Forms.Label
End Class
