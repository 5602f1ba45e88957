<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDevIPAddrNew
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDevIPAddrNew))
        Me.btn_Delete = New System.Windows.Forms.Button
        Me.btn_Edit = New System.Windows.Forms.Button
        Me.btn_Add = New System.Windows.Forms.Button
        Me.btn_Close = New System.Windows.Forms.Button
        Me.LblTotRecords = New System.Windows.Forms.Label
        Me.lblRecords = New System.Windows.Forms.Label
        Me.txtPageNumber = New System.Windows.Forms.TextBox
        Me._cmdPrevPage_4 = New System.Windows.Forms.Button
        Me._cmdPrevPage_0 = New System.Windows.Forms.Button
        Me._cmdPrevPage_1 = New System.Windows.Forms.Button
        Me._cmdPrevPage_2 = New System.Windows.Forms.Button
        Me._cmdPrevPage_3 = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.dgIPAddressMap = New System.Windows.Forms.DataGridView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.dgIPAddressMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.btn_Delete.Location = New System.Drawing.Point(676, 17)
        Me.btn_Delete.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Delete.Name = "btn_Delete"
        Me.btn_Delete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Delete.Size = New System.Drawing.Size(142, 27)
        Me.btn_Delete.TabIndex = 7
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
        Me.btn_Edit.Location = New System.Drawing.Point(459, 17)
        Me.btn_Edit.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Edit.Name = "btn_Edit"
        Me.btn_Edit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Edit.Size = New System.Drawing.Size(142, 27)
        Me.btn_Edit.TabIndex = 6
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
        Me.btn_Add.Location = New System.Drawing.Point(242, 17)
        Me.btn_Add.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Add.Size = New System.Drawing.Size(142, 27)
        Me.btn_Add.TabIndex = 5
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
        Me.btn_Close.Location = New System.Drawing.Point(893, 17)
        Me.btn_Close.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_Close.Size = New System.Drawing.Size(142, 27)
        Me.btn_Close.TabIndex = 8
        Me.btn_Close.Text = "&Close"
        Me.btn_Close.UseVisualStyleBackColor = False
        '
        'LblTotRecords
        '
        Me.LblTotRecords.AutoSize = True
        Me.LblTotRecords.BackColor = System.Drawing.Color.Transparent
        Me.LblTotRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblTotRecords.Location = New System.Drawing.Point(21, 9)
        Me.LblTotRecords.Name = "LblTotRecords"
        Me.LblTotRecords.Size = New System.Drawing.Size(58, 21)
        Me.LblTotRecords.TabIndex = 119
        Me.LblTotRecords.Text = "0 Records"
        Me.LblTotRecords.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblTotRecords.UseCompatibleTextRendering = True
        '
        'lblRecords
        '
        Me.lblRecords.AutoSize = True
        Me.lblRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblRecords.Location = New System.Drawing.Point(318, 9)
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(66, 21)
        Me.lblRecords.TabIndex = 118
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
        Me.txtPageNumber.Location = New System.Drawing.Point(43, 7)
        Me.txtPageNumber.MaxLength = 9
        Me.txtPageNumber.Multiline = True
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPageNumber.Size = New System.Drawing.Size(42, 21)
        Me.txtPageNumber.TabIndex = 117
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
        Me._cmdPrevPage_4.Location = New System.Drawing.Point(86, 6)
        Me._cmdPrevPage_4.Name = "_cmdPrevPage_4"
        Me._cmdPrevPage_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_4.Size = New System.Drawing.Size(45, 24)
        Me._cmdPrevPage_4.TabIndex = 116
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
        Me._cmdPrevPage_0.Location = New System.Drawing.Point(145, 7)
        Me._cmdPrevPage_0.Name = "_cmdPrevPage_0"
        Me._cmdPrevPage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_0.Size = New System.Drawing.Size(50, 22)
        Me._cmdPrevPage_0.TabIndex = 115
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
        Me._cmdPrevPage_1.Location = New System.Drawing.Point(196, 7)
        Me._cmdPrevPage_1.Name = "_cmdPrevPage_1"
        Me._cmdPrevPage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_1.Size = New System.Drawing.Size(40, 22)
        Me._cmdPrevPage_1.TabIndex = 114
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
        Me._cmdPrevPage_2.Location = New System.Drawing.Point(234, 7)
        Me._cmdPrevPage_2.Name = "_cmdPrevPage_2"
        Me._cmdPrevPage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_2.Size = New System.Drawing.Size(43, 22)
        Me._cmdPrevPage_2.TabIndex = 113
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
        Me._cmdPrevPage_3.Location = New System.Drawing.Point(277, 7)
        Me._cmdPrevPage_3.Name = "_cmdPrevPage_3"
        Me._cmdPrevPage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_3.Size = New System.Drawing.Size(41, 22)
        Me._cmdPrevPage_3.TabIndex = 112
        Me._cmdPrevPage_3.Text = ">>|"
        Me._cmdPrevPage_3.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1276, 723)
        Me.Panel2.TabIndex = 10
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btn_Add)
        Me.Panel3.Controls.Add(Me.btn_Edit)
        Me.Panel3.Controls.Add(Me.btn_Delete)
        Me.Panel3.Controls.Add(Me.btn_Close)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 663)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1276, 60)
        Me.Panel3.TabIndex = 11
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1276, 663)
        Me.Panel4.TabIndex = 12
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Panel1)
        Me.Panel5.Controls.Add(Me.LblTotRecords)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 624)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1276, 39)
        Me.Panel5.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.dgIPAddressMap)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1276, 624)
        Me.Panel6.TabIndex = 1
        '
        'dgIPAddressMap
        '
        Me.dgIPAddressMap.AllowUserToAddRows = False
        Me.dgIPAddressMap.AllowUserToDeleteRows = False
        Me.dgIPAddressMap.AllowUserToResizeColumns = False
        Me.dgIPAddressMap.AllowUserToResizeRows = False
        Me.dgIPAddressMap.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgIPAddressMap.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.dgIPAddressMap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgIPAddressMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgIPAddressMap.Location = New System.Drawing.Point(0, 0)
        Me.dgIPAddressMap.Margin = New System.Windows.Forms.Padding(2)
        Me.dgIPAddressMap.MultiSelect = False
        Me.dgIPAddressMap.Name = "dgIPAddressMap"
        Me.dgIPAddressMap.RowHeadersVisible = False
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgIPAddressMap.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgIPAddressMap.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgIPAddressMap.Size = New System.Drawing.Size(1276, 624)
        Me.dgIPAddressMap.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me._cmdPrevPage_0)
        Me.Panel1.Controls.Add(Me._cmdPrevPage_4)
        Me.Panel1.Controls.Add(Me._cmdPrevPage_1)
        Me.Panel1.Controls.Add(Me._cmdPrevPage_2)
        Me.Panel1.Controls.Add(Me.lblRecords)
        Me.Panel1.Controls.Add(Me.txtPageNumber)
        Me.Panel1.Controls.Add(Me._cmdPrevPage_3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(881, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(395, 39)
        Me.Panel1.TabIndex = 120
        '
        'FrmDevIPAddrNew
        '
        Me.AcceptButton = Me.btn_Add
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(1276, 723)
        Me.Controls.Add(Me.Panel2)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmDevIPAddrNew"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Tag = "#c177#"
        Me.Text = "Device - IP Mapping"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        CType(Me.dgIPAddressMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_Delete As System.Windows.Forms.Button
    Friend WithEvents btn_Edit As System.Windows.Forms.Button
    Friend WithEvents btn_Add As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents LblTotRecords As System.Windows.Forms.Label
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Public WithEvents txtPageNumber As System.Windows.Forms.TextBox
    Public WithEvents _cmdPrevPage_4 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_0 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_1 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_2 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_3 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents dgIPAddressMap As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
