<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGenericMigrate
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdcancel As System.Windows.Forms.Button
	Public WithEvents cmdok As System.Windows.Forms.Button
    Public WithEvents vseMigrateFrom As System.Windows.Forms.Panel
    Public WithEvents vseMigrateTo As System.Windows.Forms.Panel
    Public WithEvents vseform As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGenericMigrate))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.vseform = New System.Windows.Forms.Panel
        Me.lblName = New System.Windows.Forms.Label
        Me.lblacct = New System.Windows.Forms.Label
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.cmdok = New System.Windows.Forms.Button
        Me.vseMigrateFrom = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblPanelRevision = New System.Windows.Forms.Label
        Me.lblselpanelrev = New System.Windows.Forms.Label
        Me.lblPanelName = New System.Windows.Forms.Label
        Me.lblselPanelName = New System.Windows.Forms.Label
        Me.vseMigrateTo = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbMigrateToPanelrev = New System.Windows.Forms.ComboBox
        Me.cmbMigrateTOPanelName = New System.Windows.Forms.ComboBox
        Me.vseform.SuspendLayout()
        Me.vseMigrateFrom.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.vseMigrateTo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'vseform
        '
        Me.vseform.BackColor = System.Drawing.Color.Transparent
        Me.vseform.Controls.Add(Me.lblName)
        Me.vseform.Controls.Add(Me.lblacct)
        Me.vseform.Controls.Add(Me.cmdcancel)
        Me.vseform.Controls.Add(Me.cmdok)
        Me.vseform.Controls.Add(Me.vseMigrateFrom)
        Me.vseform.Controls.Add(Me.vseMigrateTo)
        Me.vseform.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vseform.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseform.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseform.Location = New System.Drawing.Point(0, 0)
        Me.vseform.Name = "vseform"
        Me.vseform.Size = New System.Drawing.Size(340, 403)
        Me.vseform.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName.Location = New System.Drawing.Point(11, 7)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(317, 35)
        Me.lblName.TabIndex = 0
        Me.lblName.Tag = "#c126#"
        Me.lblName.Text = "Name: Alex Sample"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblacct
        '
        Me.lblacct.BackColor = System.Drawing.Color.Transparent
        Me.lblacct.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblacct.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblacct.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblacct.Location = New System.Drawing.Point(11, 53)
        Me.lblacct.Name = "lblacct"
        Me.lblacct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblacct.Size = New System.Drawing.Size(291, 22)
        Me.lblacct.TabIndex = 0
        Me.lblacct.Tag = "#c125#"
        Me.lblacct.Text = "Rcvr - Acct #: 01 - 1111"
        Me.lblacct.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdcancel
        '
        Me.cmdcancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdcancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdcancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdcancel.FlatAppearance.BorderSize = 0
        Me.cmdcancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdcancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdcancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdcancel.ForeColor = System.Drawing.Color.White
        Me.cmdcancel.Location = New System.Drawing.Point(187, 356)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdcancel.Size = New System.Drawing.Size(98, 32)
        Me.cmdcancel.TabIndex = 4
        Me.cmdcancel.Tag = "#c121#"
        Me.cmdcancel.Text = "&Cancel"
        Me.cmdcancel.UseVisualStyleBackColor = False
        '
        'cmdok
        '
        Me.cmdok.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdok.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdok.FlatAppearance.BorderSize = 0
        Me.cmdok.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdok.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdok.ForeColor = System.Drawing.Color.White
        Me.cmdok.Location = New System.Drawing.Point(54, 356)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdok.Size = New System.Drawing.Size(98, 32)
        Me.cmdok.TabIndex = 3
        Me.cmdok.Tag = "#c122#"
        Me.cmdok.Text = "&Migrate"
        Me.cmdok.UseVisualStyleBackColor = False
        '
        'vseMigrateFrom
        '
        Me.vseMigrateFrom.BackColor = System.Drawing.Color.Transparent
        Me.vseMigrateFrom.Controls.Add(Me.GroupBox2)
        Me.vseMigrateFrom.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseMigrateFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseMigrateFrom.Location = New System.Drawing.Point(28, 78)
        Me.vseMigrateFrom.Name = "vseMigrateFrom"
        Me.vseMigrateFrom.Size = New System.Drawing.Size(288, 130)
        Me.vseMigrateFrom.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblPanelRevision)
        Me.GroupBox2.Controls.Add(Me.lblselpanelrev)
        Me.GroupBox2.Controls.Add(Me.lblPanelName)
        Me.GroupBox2.Controls.Add(Me.lblselPanelName)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(288, 130)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Migrate From"
        '
        'lblPanelRevision
        '
        Me.lblPanelRevision.Location = New System.Drawing.Point(48, 72)
        Me.lblPanelRevision.Name = "lblPanelRevision"
        Me.lblPanelRevision.Size = New System.Drawing.Size(83, 15)
        Me.lblPanelRevision.TabIndex = 0
        Me.lblPanelRevision.Text = "PanelRevision:"
        '
        'lblselpanelrev
        '
        Me.lblselpanelrev.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblselpanelrev.Location = New System.Drawing.Point(48, 93)
        Me.lblselpanelrev.Name = "lblselpanelrev"
        Me.lblselpanelrev.Size = New System.Drawing.Size(188, 23)
        Me.lblselpanelrev.TabIndex = 0
        '
        'lblPanelName
        '
        Me.lblPanelName.Location = New System.Drawing.Point(48, 19)
        Me.lblPanelName.Name = "lblPanelName"
        Me.lblPanelName.Size = New System.Drawing.Size(71, 15)
        Me.lblPanelName.TabIndex = 0
        Me.lblPanelName.Text = "PanelName:"
        '
        'lblselPanelName
        '
        Me.lblselPanelName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblselPanelName.Location = New System.Drawing.Point(48, 37)
        Me.lblselPanelName.Name = "lblselPanelName"
        Me.lblselPanelName.Size = New System.Drawing.Size(188, 23)
        Me.lblselPanelName.TabIndex = 0
        '
        'vseMigrateTo
        '
        Me.vseMigrateTo.BackColor = System.Drawing.Color.Transparent
        Me.vseMigrateTo.Controls.Add(Me.GroupBox1)
        Me.vseMigrateTo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseMigrateTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseMigrateTo.Location = New System.Drawing.Point(28, 214)
        Me.vseMigrateTo.Name = "vseMigrateTo"
        Me.vseMigrateTo.Size = New System.Drawing.Size(288, 130)
        Me.vseMigrateTo.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbMigrateToPanelrev)
        Me.GroupBox1.Controls.Add(Me.cmbMigrateTOPanelName)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 130)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Migrate To"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(48, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "PanelRevision:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PanelName:"
        '
        'cmbMigrateToPanelrev
        '
        Me.cmbMigrateToPanelrev.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMigrateToPanelrev.FormattingEnabled = True
        Me.cmbMigrateToPanelrev.Location = New System.Drawing.Point(48, 92)
        Me.cmbMigrateToPanelrev.Name = "cmbMigrateToPanelrev"
        Me.cmbMigrateToPanelrev.Size = New System.Drawing.Size(188, 23)
        Me.cmbMigrateToPanelrev.TabIndex = 2
        '
        'cmbMigrateTOPanelName
        '
        Me.cmbMigrateTOPanelName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMigrateTOPanelName.FormattingEnabled = True
        Me.cmbMigrateTOPanelName.Location = New System.Drawing.Point(48, 35)
        Me.cmbMigrateTOPanelName.Name = "cmbMigrateTOPanelName"
        Me.cmbMigrateTOPanelName.Size = New System.Drawing.Size(188, 23)
        Me.cmbMigrateTOPanelName.TabIndex = 1
        '
        'frmGenericMigrate
        '
        Me.AcceptButton = Me.cmdok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdcancel
        Me.ClientSize = New System.Drawing.Size(340, 403)
        Me.Controls.Add(Me.vseform)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(121, 39)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGenericMigrate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "#c119#"
        Me.Text = "Migrate Panels"
        Me.vseform.ResumeLayout(False)
        Me.vseMigrateFrom.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.vseMigrateTo.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblselpanelrev As System.Windows.Forms.Label
    Friend WithEvents lblselPanelName As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPanelRevision As System.Windows.Forms.Label
    Friend WithEvents lblPanelName As System.Windows.Forms.Label
    Public WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents lblacct As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbMigrateToPanelrev As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMigrateTOPanelName As System.Windows.Forms.ComboBox
#End Region
End Class
