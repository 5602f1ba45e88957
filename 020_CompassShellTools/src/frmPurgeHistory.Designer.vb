<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurgeHistory
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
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
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdPurgeHistory As System.Windows.Forms.Button
	Public WithEvents _optDateRange_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optDateRange_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optDateRange_0 As System.Windows.Forms.RadioButton
	Public WithEvents frmDateRange As System.Windows.Forms.GroupBox
	Public WithEvents txtAccount As System.Windows.Forms.TextBox
	Public WithEvents _optReceiverAccount_0 As System.Windows.Forms.RadioButton
	Public WithEvents _optReceiverAccount_1 As System.Windows.Forms.RadioButton
	Public WithEvents txtReceiver As System.Windows.Forms.TextBox
	Public WithEvents frmReceiverAccount As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurgeHistory))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdPurgeHistory = New System.Windows.Forms.Button()
        Me.frmDateRange = New System.Windows.Forms.GroupBox()
        Me._optDateRange_2 = New System.Windows.Forms.RadioButton()
        Me._optDateRange_1 = New System.Windows.Forms.RadioButton()
        Me._optDateRange_0 = New System.Windows.Forms.RadioButton()
        Me.frmReceiverAccount = New System.Windows.Forms.GroupBox()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me._optReceiverAccount_0 = New System.Windows.Forms.RadioButton()
        Me._optReceiverAccount_1 = New System.Windows.Forms.RadioButton()
        Me.txtReceiver = New System.Windows.Forms.TextBox()
        Me.pnlStatus = New System.Windows.Forms.ProgressBar()
        Me.frmDateRange.SuspendLayout()
        Me.frmReceiverAccount.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.Location = New System.Drawing.Point(210, 228)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(90, 22)
        Me.cmdClose.TabIndex = 9
        Me.cmdClose.Tag = "#c16#"
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdPurgeHistory
        '
        Me.cmdPurgeHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdPurgeHistory.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPurgeHistory.FlatAppearance.BorderSize = 0
        Me.cmdPurgeHistory.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdPurgeHistory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPurgeHistory.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPurgeHistory.ForeColor = System.Drawing.Color.White
        Me.cmdPurgeHistory.Location = New System.Drawing.Point(14, 228)
        Me.cmdPurgeHistory.Name = "cmdPurgeHistory"
        Me.cmdPurgeHistory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPurgeHistory.Size = New System.Drawing.Size(148, 22)
        Me.cmdPurgeHistory.TabIndex = 8
        Me.cmdPurgeHistory.Tag = "#c17#"
        Me.cmdPurgeHistory.Text = "Purge History"
        Me.cmdPurgeHistory.UseVisualStyleBackColor = False
        '
        'frmDateRange
        '
        Me.frmDateRange.BackColor = System.Drawing.Color.Transparent
        Me.frmDateRange.Controls.Add(Me._optDateRange_2)
        Me.frmDateRange.Controls.Add(Me._optDateRange_1)
        Me.frmDateRange.Controls.Add(Me._optDateRange_0)
        Me.frmDateRange.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.frmDateRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.frmDateRange.Location = New System.Drawing.Point(14, 122)
        Me.frmDateRange.Name = "frmDateRange"
        Me.frmDateRange.Padding = New System.Windows.Forms.Padding(0)
        Me.frmDateRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmDateRange.Size = New System.Drawing.Size(286, 97)
        Me.frmDateRange.TabIndex = 0
        Me.frmDateRange.TabStop = False
        Me.frmDateRange.Tag = "#c18#"
        Me.frmDateRange.Text = "Date Range"
        '
        '_optDateRange_2
        '
        Me._optDateRange_2.BackColor = System.Drawing.Color.Transparent
        Me._optDateRange_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDateRange_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDateRange_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDateRange_2.Location = New System.Drawing.Point(9, 69)
        Me._optDateRange_2.Name = "_optDateRange_2"
        Me._optDateRange_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDateRange_2.Size = New System.Drawing.Size(224, 17)
        Me._optDateRange_2.TabIndex = 7
        Me._optDateRange_2.TabStop = True
        Me._optDateRange_2.Tag = "#c19#"
        Me._optDateRange_2.Text = "12 Months or Older"
        Me._optDateRange_2.UseVisualStyleBackColor = False
        '
        '_optDateRange_1
        '
        Me._optDateRange_1.BackColor = System.Drawing.Color.Transparent
        Me._optDateRange_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDateRange_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDateRange_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDateRange_1.Location = New System.Drawing.Point(9, 40)
        Me._optDateRange_1.Name = "_optDateRange_1"
        Me._optDateRange_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDateRange_1.Size = New System.Drawing.Size(224, 22)
        Me._optDateRange_1.TabIndex = 6
        Me._optDateRange_1.TabStop = True
        Me._optDateRange_1.Tag = "#c20#"
        Me._optDateRange_1.Text = "6 Months or Older"
        Me._optDateRange_1.UseVisualStyleBackColor = False
        '
        '_optDateRange_0
        '
        Me._optDateRange_0.BackColor = System.Drawing.Color.Transparent
        Me._optDateRange_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDateRange_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDateRange_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDateRange_0.Location = New System.Drawing.Point(9, 17)
        Me._optDateRange_0.Name = "_optDateRange_0"
        Me._optDateRange_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDateRange_0.Size = New System.Drawing.Size(224, 18)
        Me._optDateRange_0.TabIndex = 5
        Me._optDateRange_0.TabStop = True
        Me._optDateRange_0.Tag = "#c21#"
        Me._optDateRange_0.Text = "All History Data"
        Me._optDateRange_0.UseVisualStyleBackColor = False
        '
        'frmReceiverAccount
        '
        Me.frmReceiverAccount.BackColor = System.Drawing.Color.Transparent
        Me.frmReceiverAccount.Controls.Add(Me.txtAccount)
        Me.frmReceiverAccount.Controls.Add(Me._optReceiverAccount_0)
        Me.frmReceiverAccount.Controls.Add(Me._optReceiverAccount_1)
        Me.frmReceiverAccount.Controls.Add(Me.txtReceiver)
        Me.frmReceiverAccount.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.frmReceiverAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.frmReceiverAccount.Location = New System.Drawing.Point(14, 5)
        Me.frmReceiverAccount.Name = "frmReceiverAccount"
        Me.frmReceiverAccount.Padding = New System.Windows.Forms.Padding(0)
        Me.frmReceiverAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmReceiverAccount.Size = New System.Drawing.Size(286, 112)
        Me.frmReceiverAccount.TabIndex = 0
        Me.frmReceiverAccount.TabStop = False
        Me.frmReceiverAccount.Tag = "#c22#"
        Me.frmReceiverAccount.Text = "Receiver Group / Account Number"
        '
        'txtAccount
        '
        Me.txtAccount.AcceptsReturn = True
        Me.txtAccount.BackColor = System.Drawing.SystemColors.Window
        Me.txtAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAccount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAccount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAccount.Location = New System.Drawing.Point(117, 82)
        Me.txtAccount.MaxLength = 4
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAccount.Size = New System.Drawing.Size(85, 20)
        Me.txtAccount.TabIndex = 4
        '
        '_optReceiverAccount_0
        '
        Me._optReceiverAccount_0.BackColor = System.Drawing.Color.Transparent
        Me._optReceiverAccount_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optReceiverAccount_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optReceiverAccount_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optReceiverAccount_0.Location = New System.Drawing.Point(9, 25)
        Me._optReceiverAccount_0.Name = "_optReceiverAccount_0"
        Me._optReceiverAccount_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optReceiverAccount_0.Size = New System.Drawing.Size(224, 18)
        Me._optReceiverAccount_0.TabIndex = 1
        Me._optReceiverAccount_0.TabStop = True
        Me._optReceiverAccount_0.Tag = "#c23#"
        Me._optReceiverAccount_0.Text = "All Accounts"
        Me._optReceiverAccount_0.UseVisualStyleBackColor = False
        '
        '_optReceiverAccount_1
        '
        Me._optReceiverAccount_1.BackColor = System.Drawing.Color.Transparent
        Me._optReceiverAccount_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optReceiverAccount_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optReceiverAccount_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optReceiverAccount_1.Location = New System.Drawing.Point(9, 50)
        Me._optReceiverAccount_1.Name = "_optReceiverAccount_1"
        Me._optReceiverAccount_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optReceiverAccount_1.Size = New System.Drawing.Size(224, 23)
        Me._optReceiverAccount_1.TabIndex = 2
        Me._optReceiverAccount_1.TabStop = True
        Me._optReceiverAccount_1.Tag = "#c24#"
        Me._optReceiverAccount_1.Text = "Specific Receiver / Account"
        Me._optReceiverAccount_1.UseVisualStyleBackColor = False
        '
        'txtReceiver
        '
        Me.txtReceiver.AcceptsReturn = True
        Me.txtReceiver.BackColor = System.Drawing.SystemColors.Window
        Me.txtReceiver.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReceiver.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReceiver.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReceiver.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReceiver.Location = New System.Drawing.Point(28, 81)
        Me.txtReceiver.MaxLength = 6
        Me.txtReceiver.Name = "txtReceiver"
        Me.txtReceiver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReceiver.Size = New System.Drawing.Size(66, 22)
        Me.txtReceiver.TabIndex = 3
        '
        'pnlStatus
        '
        Me.pnlStatus.ForeColor = System.Drawing.Color.White
        Me.pnlStatus.Location = New System.Drawing.Point(14, 258)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(286, 10)
        Me.pnlStatus.TabIndex = 0
        '
        'frmPurgeHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(308, 277)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdPurgeHistory)
        Me.Controls.Add(Me.frmDateRange)
        Me.Controls.Add(Me.frmReceiverAccount)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(180, 120)
        Me.Name = "frmPurgeHistory"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "#c15#"
        Me.Text = "Purge History"
        Me.frmDateRange.ResumeLayout(False)
        Me.frmReceiverAccount.ResumeLayout(False)
        Me.frmReceiverAccount.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents pnlStatus As System.Windows.Forms.ProgressBar
#End Region
End Class
