<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRFJamming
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRFJamming))
        Me.chkLynx = New System.Windows.Forms.CheckBox()
        Me.chkVista = New System.Windows.Forms.CheckBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.btnConfigure = New System.Windows.Forms.Button()
        Me.rbRFJammingWithoutReport = New System.Windows.Forms.RadioButton()
        Me.rbRFJammingWithReport = New System.Windows.Forms.RadioButton()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.chkVistaCommercial = New System.Windows.Forms.CheckBox()
        Me.DgRFJamming = New System.Windows.Forms.DataGridView()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.txtPageNumber = New System.Windows.Forms.TextBox()
        Me._cmdPrevPage_4 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_0 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_1 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_2 = New System.Windows.Forms.Button()
        Me._cmdPrevPage_3 = New System.Windows.Forms.Button()
        Me.btnsearch = New System.Windows.Forms.Button()
        Me.LblTotRecords = New System.Windows.Forms.Label()
        CType(Me.DgRFJamming, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkLynx
        '
        Me.chkLynx.AutoSize = True
        Me.chkLynx.BackColor = System.Drawing.Color.Transparent
        Me.chkLynx.Location = New System.Drawing.Point(33, 12)
        Me.chkLynx.Name = "chkLynx"
        Me.chkLynx.Size = New System.Drawing.Size(195, 17)
        Me.chkLynx.TabIndex = 1
        Me.chkLynx.Text = "Enable RF Jamming for Lynx Panels"
        Me.chkLynx.UseVisualStyleBackColor = False
        '
        'chkVista
        '
        Me.chkVista.AutoSize = True
        Me.chkVista.BackColor = System.Drawing.Color.Transparent
        Me.chkVista.Location = New System.Drawing.Point(32, 93)
        Me.chkVista.Name = "chkVista"
        Me.chkVista.Size = New System.Drawing.Size(251, 17)
        Me.chkVista.TabIndex = 4
        Me.chkVista.Text = "Enable RF Jamming for Vista Residential Panels"
        Me.chkVista.UseVisualStyleBackColor = False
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
        Me.cmdExit.Location = New System.Drawing.Point(350, 510)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(98, 28)
        Me.cmdExit.TabIndex = 15
        Me.cmdExit.Tag = "#c85#"
        Me.cmdExit.Text = "&Exit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'btnConfigure
        '
        Me.btnConfigure.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnConfigure.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnConfigure.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnConfigure.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnConfigure.FlatAppearance.BorderSize = 0
        Me.btnConfigure.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnConfigure.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnConfigure.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigure.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnConfigure.ForeColor = System.Drawing.Color.White
        Me.btnConfigure.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnConfigure.Location = New System.Drawing.Point(130, 510)
        Me.btnConfigure.Name = "btnConfigure"
        Me.btnConfigure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnConfigure.Size = New System.Drawing.Size(111, 28)
        Me.btnConfigure.TabIndex = 14
        Me.btnConfigure.Tag = "#c85#"
        Me.btnConfigure.Text = "&Update Database"
        Me.btnConfigure.UseVisualStyleBackColor = False
        '
        'rbRFJammingWithoutReport
        '
        Me.rbRFJammingWithoutReport.AutoSize = True
        Me.rbRFJammingWithoutReport.BackColor = System.Drawing.Color.Transparent
        Me.rbRFJammingWithoutReport.Enabled = False
        Me.rbRFJammingWithoutReport.Location = New System.Drawing.Point(70, 39)
        Me.rbRFJammingWithoutReport.Name = "rbRFJammingWithoutReport"
        Me.rbRFJammingWithoutReport.Size = New System.Drawing.Size(158, 17)
        Me.rbRFJammingWithoutReport.TabIndex = 2
        Me.rbRFJammingWithoutReport.Text = "RF Jamming Without Report"
        Me.rbRFJammingWithoutReport.UseVisualStyleBackColor = False
        '
        'rbRFJammingWithReport
        '
        Me.rbRFJammingWithReport.AutoSize = True
        Me.rbRFJammingWithReport.BackColor = System.Drawing.Color.Transparent
        Me.rbRFJammingWithReport.Checked = True
        Me.rbRFJammingWithReport.Enabled = False
        Me.rbRFJammingWithReport.Location = New System.Drawing.Point(70, 66)
        Me.rbRFJammingWithReport.Name = "rbRFJammingWithReport"
        Me.rbRFJammingWithReport.Size = New System.Drawing.Size(143, 17)
        Me.rbRFJammingWithReport.TabIndex = 3
        Me.rbRFJammingWithReport.TabStop = True
        Me.rbRFJammingWithReport.Text = "RF Jamming With Report"
        Me.rbRFJammingWithReport.UseVisualStyleBackColor = False
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInfo.ForeColor = System.Drawing.Color.Red
        Me.lblInfo.Location = New System.Drawing.Point(270, 9)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(288, 50)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Note: Once the Update Database operation completes,a dowload operation should be " & _
            "initiated to have the changes downloaded to the Panel"
        '
        'chkVistaCommercial
        '
        Me.chkVistaCommercial.AutoSize = True
        Me.chkVistaCommercial.BackColor = System.Drawing.Color.Transparent
        Me.chkVistaCommercial.Location = New System.Drawing.Point(32, 123)
        Me.chkVistaCommercial.Name = "chkVistaCommercial"
        Me.chkVistaCommercial.Size = New System.Drawing.Size(253, 17)
        Me.chkVistaCommercial.TabIndex = 5
        Me.chkVistaCommercial.Text = "Enable RF Jamming for Vista Commercial Panels"
        Me.chkVistaCommercial.UseVisualStyleBackColor = False
        '
        'DgRFJamming
        '
        Me.DgRFJamming.AllowUserToAddRows = False
        Me.DgRFJamming.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgRFJamming.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DgRFJamming.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgRFJamming.DefaultCellStyle = DataGridViewCellStyle2
        Me.DgRFJamming.Location = New System.Drawing.Point(32, 146)
        Me.DgRFJamming.Name = "DgRFJamming"
        Me.DgRFJamming.RowHeadersVisible = False
        Me.DgRFJamming.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgRFJamming.Size = New System.Drawing.Size(526, 314)
        Me.DgRFJamming.TabIndex = 7
        '
        'lblRecords
        '
        Me.lblRecords.AutoSize = True
        Me.lblRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblRecords.Location = New System.Drawing.Point(492, 477)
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
        Me.txtPageNumber.Location = New System.Drawing.Point(268, 475)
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
        Me._cmdPrevPage_4.Location = New System.Drawing.Point(305, 474)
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
        Me._cmdPrevPage_0.Location = New System.Drawing.Point(344, 475)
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
        Me._cmdPrevPage_1.Location = New System.Drawing.Point(387, 475)
        Me._cmdPrevPage_1.Name = "_cmdPrevPage_1"
        Me._cmdPrevPage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_1.Size = New System.Drawing.Size(34, 20)
        Me._cmdPrevPage_1.TabIndex = 11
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
        Me._cmdPrevPage_2.Location = New System.Drawing.Point(420, 475)
        Me._cmdPrevPage_2.Name = "_cmdPrevPage_2"
        Me._cmdPrevPage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_2.Size = New System.Drawing.Size(37, 20)
        Me._cmdPrevPage_2.TabIndex = 12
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
        Me._cmdPrevPage_3.Location = New System.Drawing.Point(457, 475)
        Me._cmdPrevPage_3.Name = "_cmdPrevPage_3"
        Me._cmdPrevPage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdPrevPage_3.Size = New System.Drawing.Size(35, 20)
        Me._cmdPrevPage_3.TabIndex = 13
        Me._cmdPrevPage_3.Text = ">>|"
        Me._cmdPrevPage_3.UseVisualStyleBackColor = False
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
        Me.btnsearch.Location = New System.Drawing.Point(366, 75)
        Me.btnsearch.Name = "btnsearch"
        Me.btnsearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnsearch.Size = New System.Drawing.Size(116, 35)
        Me.btnsearch.TabIndex = 6
        Me.btnsearch.Text = "Search"
        Me.btnsearch.UseVisualStyleBackColor = False
        '
        'LblTotRecords
        '
        Me.LblTotRecords.AutoSize = True
        Me.LblTotRecords.BackColor = System.Drawing.Color.Transparent
        Me.LblTotRecords.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblTotRecords.Location = New System.Drawing.Point(33, 474)
        Me.LblTotRecords.Name = "LblTotRecords"
        Me.LblTotRecords.Size = New System.Drawing.Size(58, 21)
        Me.LblTotRecords.TabIndex = 0
        Me.LblTotRecords.Text = "0 Records"
        Me.LblTotRecords.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblTotRecords.UseCompatibleTextRendering = True
        '
        'frmRFJamming
        '
        Me.AcceptButton = Me.btnConfigure
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(594, 548)
        Me.Controls.Add(Me.LblTotRecords)
        Me.Controls.Add(Me.btnsearch)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.txtPageNumber)
        Me.Controls.Add(Me._cmdPrevPage_4)
        Me.Controls.Add(Me._cmdPrevPage_0)
        Me.Controls.Add(Me._cmdPrevPage_1)
        Me.Controls.Add(Me._cmdPrevPage_2)
        Me.Controls.Add(Me._cmdPrevPage_3)
        Me.Controls.Add(Me.DgRFJamming)
        Me.Controls.Add(Me.chkVistaCommercial)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.rbRFJammingWithReport)
        Me.Controls.Add(Me.rbRFJammingWithoutReport)
        Me.Controls.Add(Me.btnConfigure)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.chkVista)
        Me.Controls.Add(Me.chkLynx)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 576)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 576)
        Me.Name = "frmRFJamming"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RF Jamming Configuration"
        CType(Me.DgRFJamming, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkLynx As System.Windows.Forms.CheckBox
    Friend WithEvents chkVista As System.Windows.Forms.CheckBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents btnConfigure As System.Windows.Forms.Button
    Friend WithEvents rbRFJammingWithoutReport As System.Windows.Forms.RadioButton
    Friend WithEvents rbRFJammingWithReport As System.Windows.Forms.RadioButton
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents chkVistaCommercial As System.Windows.Forms.CheckBox
    Friend WithEvents DgRFJamming As System.Windows.Forms.DataGridView
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Public WithEvents txtPageNumber As System.Windows.Forms.TextBox
    Public WithEvents _cmdPrevPage_4 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_0 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_1 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_2 As System.Windows.Forms.Button
    Public WithEvents _cmdPrevPage_3 As System.Windows.Forms.Button
    Public WithEvents btnsearch As System.Windows.Forms.Button
    Friend WithEvents LblTotRecords As System.Windows.Forms.Label
End Class
