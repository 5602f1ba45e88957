<System.Runtime.InteropServices.ProgId("ctlPurgeEventLogs_NET.ctlPurgeEventLogs")> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlPurgeEventLogs
	Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        'This call is required by the Windows Form Designer.
		InitializeComponent()
        UserControl_Initialize()
        IsInitializing = False
    End Sub
	'UserControl overrides dispose to clean up the component list.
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
	Friend WithEvents _optDateRange_2 As System.Windows.Forms.RadioButton
	Friend WithEvents _optDateRange_1 As System.Windows.Forms.RadioButton
	Friend WithEvents _optDateRange_0 As System.Windows.Forms.RadioButton
	Friend WithEvents frmDateRange As System.Windows.Forms.Panel
	Friend WithEvents cmdPurgeEventLogs As System.Windows.Forms.Button
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents txtAccount As System.Windows.Forms.TextBox
	Friend WithEvents _optReceiverAccount_0 As System.Windows.Forms.RadioButton
	Friend WithEvents _optReceiverAccount_1 As System.Windows.Forms.RadioButton
	Friend WithEvents txtReceiver As System.Windows.Forms.TextBox
	Friend WithEvents frmReceiverAccount As System.Windows.Forms.Panel
    Friend WithEvents vsePurgeEventLogs As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlPurgeEventLogs))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.frmDateRange = New System.Windows.Forms.Panel
        Me.txt_Date_Range = New System.Windows.Forms.Label
        Me._optDateRange_2 = New System.Windows.Forms.RadioButton
        Me._optDateRange_1 = New System.Windows.Forms.RadioButton
        Me._optDateRange_0 = New System.Windows.Forms.RadioButton
        Me.cmdPurgeEventLogs = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.frmReceiverAccount = New System.Windows.Forms.Panel
        Me.txt_Rcvr_Acc_No = New System.Windows.Forms.Label
        Me.txtAccount = New System.Windows.Forms.TextBox
        Me._optReceiverAccount_0 = New System.Windows.Forms.RadioButton
        Me._optReceiverAccount_1 = New System.Windows.Forms.RadioButton
        Me.txtReceiver = New System.Windows.Forms.TextBox
        Me.vsePurgeEventLogs = New System.Windows.Forms.Panel
        Me.pnlStatus = New System.Windows.Forms.ProgressBar
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.frmDateRange.SuspendLayout()
        Me.frmReceiverAccount.SuspendLayout()
        Me.vsePurgeEventLogs.SuspendLayout()
        Me.SuspendLayout()
        '
        'frmDateRange
        '
        Me.frmDateRange.BackColor = System.Drawing.Color.Transparent
        Me.frmDateRange.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.frmDateRange.Controls.Add(Me.txt_Date_Range)
        Me.frmDateRange.Controls.Add(Me._optDateRange_2)
        Me.frmDateRange.Controls.Add(Me._optDateRange_1)
        Me.frmDateRange.Controls.Add(Me._optDateRange_0)
        Me.frmDateRange.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.frmDateRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.frmDateRange.Location = New System.Drawing.Point(60, 153)
        Me.frmDateRange.Name = "frmDateRange"
        Me.frmDateRange.Size = New System.Drawing.Size(245, 97)
        Me.frmDateRange.TabIndex = 0
        '
        'txt_Date_Range
        '
        Me.txt_Date_Range.AutoSize = True
        Me.txt_Date_Range.BackColor = System.Drawing.Color.Transparent
        Me.txt_Date_Range.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txt_Date_Range.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_Date_Range.Location = New System.Drawing.Point(5, 4)
        Me.txt_Date_Range.Name = "txt_Date_Range"
        Me.txt_Date_Range.Size = New System.Drawing.Size(76, 17)
        Me.txt_Date_Range.TabIndex = 0
        Me.txt_Date_Range.Text = "Date Range"
        '
        '_optDateRange_2
        '
        Me._optDateRange_2.BackColor = System.Drawing.Color.Transparent
        Me._optDateRange_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDateRange_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDateRange_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDateRange_2.Location = New System.Drawing.Point(33, 70)
        Me._optDateRange_2.Name = "_optDateRange_2"
        Me._optDateRange_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDateRange_2.Size = New System.Drawing.Size(190, 17)
        Me._optDateRange_2.TabIndex = 7
        Me._optDateRange_2.Text = "12 Months or Older"
        Me._optDateRange_2.UseVisualStyleBackColor = False
        '
        '_optDateRange_1
        '
        Me._optDateRange_1.BackColor = System.Drawing.Color.Transparent
        Me._optDateRange_1.Checked = True
        Me._optDateRange_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDateRange_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDateRange_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDateRange_1.Location = New System.Drawing.Point(33, 45)
        Me._optDateRange_1.Name = "_optDateRange_1"
        Me._optDateRange_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDateRange_1.Size = New System.Drawing.Size(181, 19)
        Me._optDateRange_1.TabIndex = 6
        Me._optDateRange_1.TabStop = True
        Me._optDateRange_1.Text = "6 Months or Older"
        Me._optDateRange_1.UseVisualStyleBackColor = False
        '
        '_optDateRange_0
        '
        Me._optDateRange_0.BackColor = System.Drawing.Color.Transparent
        Me._optDateRange_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDateRange_0.Enabled = False
        Me._optDateRange_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDateRange_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDateRange_0.Location = New System.Drawing.Point(33, 22)
        Me._optDateRange_0.Name = "_optDateRange_0"
        Me._optDateRange_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDateRange_0.Size = New System.Drawing.Size(190, 26)
        Me._optDateRange_0.TabIndex = 5
        Me._optDateRange_0.Text = "All Event Logs"
        Me._optDateRange_0.UseVisualStyleBackColor = False
        '
        'cmdPurgeEventLogs
        '
        Me.cmdPurgeEventLogs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdPurgeEventLogs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPurgeEventLogs.FlatAppearance.BorderSize = 0
        Me.cmdPurgeEventLogs.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdPurgeEventLogs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPurgeEventLogs.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPurgeEventLogs.ForeColor = System.Drawing.Color.White
        Me.cmdPurgeEventLogs.Location = New System.Drawing.Point(57, 274)
        Me.cmdPurgeEventLogs.Name = "cmdPurgeEventLogs"
        Me.cmdPurgeEventLogs.RightToLeft = System.Windows.Forms.RightToLeft.No
        ' 22 pixels high: Mono draws no caption on a 21-pixel button in this font.
        Me.cmdPurgeEventLogs.Size = New System.Drawing.Size(146, 22)
        Me.cmdPurgeEventLogs.TabIndex = 8
        Me.cmdPurgeEventLogs.Text = "&PurgeEventLogs"
        Me.cmdPurgeEventLogs.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.Location = New System.Drawing.Point(184, 253)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        ' 22 pixels high: Mono draws no caption on a 21-pixel button in this font.
        Me.cmdClose.Size = New System.Drawing.Size(74, 22)
        Me.cmdClose.TabIndex = 9
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'frmReceiverAccount
        '
        Me.frmReceiverAccount.BackColor = System.Drawing.Color.Transparent
        Me.frmReceiverAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.frmReceiverAccount.Controls.Add(Me.txt_Rcvr_Acc_No)
        Me.frmReceiverAccount.Controls.Add(Me.txtAccount)
        Me.frmReceiverAccount.Controls.Add(Me._optReceiverAccount_0)
        Me.frmReceiverAccount.Controls.Add(Me._optReceiverAccount_1)
        Me.frmReceiverAccount.Controls.Add(Me.txtReceiver)
        Me.frmReceiverAccount.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.frmReceiverAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.frmReceiverAccount.Location = New System.Drawing.Point(61, 32)
        Me.frmReceiverAccount.Name = "frmReceiverAccount"
        Me.frmReceiverAccount.Size = New System.Drawing.Size(245, 106)
        Me.frmReceiverAccount.TabIndex = 0
        '
        'txt_Rcvr_Acc_No
        '
        Me.txt_Rcvr_Acc_No.AutoSize = True
        Me.txt_Rcvr_Acc_No.BackColor = System.Drawing.Color.Transparent
        Me.txt_Rcvr_Acc_No.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txt_Rcvr_Acc_No.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_Rcvr_Acc_No.Location = New System.Drawing.Point(7, 3)
        Me.txt_Rcvr_Acc_No.Name = "txt_Rcvr_Acc_No"
        Me.txt_Rcvr_Acc_No.Size = New System.Drawing.Size(209, 17)
        Me.txt_Rcvr_Acc_No.TabIndex = 0
        Me.txt_Rcvr_Acc_No.Text = "Receiver Group / Account Number"
        '
        'txtAccount
        '
        Me.txtAccount.AcceptsReturn = True
        Me.txtAccount.BackColor = System.Drawing.SystemColors.Window
        Me.txtAccount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAccount.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAccount.Location = New System.Drawing.Point(124, 72)
        Me.txtAccount.MaxLength = 4
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAccount.Size = New System.Drawing.Size(82, 26)
        Me.txtAccount.TabIndex = 4
        '
        '_optReceiverAccount_0
        '
        Me._optReceiverAccount_0.BackColor = System.Drawing.Color.Transparent
        Me._optReceiverAccount_0.Checked = True
        Me._optReceiverAccount_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optReceiverAccount_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optReceiverAccount_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optReceiverAccount_0.Location = New System.Drawing.Point(34, 26)
        Me._optReceiverAccount_0.Name = "_optReceiverAccount_0"
        Me._optReceiverAccount_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optReceiverAccount_0.Size = New System.Drawing.Size(213, 17)
        Me._optReceiverAccount_0.TabIndex = 1
        Me._optReceiverAccount_0.TabStop = True
        Me._optReceiverAccount_0.Text = "All Accounts"
        Me._optReceiverAccount_0.UseVisualStyleBackColor = False
        '
        '_optReceiverAccount_1
        '
        Me._optReceiverAccount_1.BackColor = System.Drawing.Color.Transparent
        Me._optReceiverAccount_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optReceiverAccount_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optReceiverAccount_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optReceiverAccount_1.Location = New System.Drawing.Point(34, 46)
        Me._optReceiverAccount_1.Name = "_optReceiverAccount_1"
        Me._optReceiverAccount_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optReceiverAccount_1.Size = New System.Drawing.Size(229, 17)
        Me._optReceiverAccount_1.TabIndex = 2
        Me._optReceiverAccount_1.Text = "Specific Receiver / Account"
        Me._optReceiverAccount_1.UseVisualStyleBackColor = False
        '
        'txtReceiver
        '
        Me.txtReceiver.AcceptsReturn = True
        Me.txtReceiver.BackColor = System.Drawing.SystemColors.Window
        Me.txtReceiver.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReceiver.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReceiver.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReceiver.Location = New System.Drawing.Point(34, 72)
        Me.txtReceiver.MaxLength = 6
        Me.txtReceiver.Name = "txtReceiver"
        Me.txtReceiver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReceiver.Size = New System.Drawing.Size(82, 26)
        Me.txtReceiver.TabIndex = 3
        '
        'vsePurgeEventLogs
        '
        Me.vsePurgeEventLogs.BackColor = System.Drawing.Color.Transparent
        Me.vsePurgeEventLogs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vsePurgeEventLogs.Controls.Add(Me.pnlStatus)
        Me.vsePurgeEventLogs.Controls.Add(Me.cmdClose)
        Me.vsePurgeEventLogs.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vsePurgeEventLogs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vsePurgeEventLogs.Location = New System.Drawing.Point(42, 19)
        Me.vsePurgeEventLogs.Name = "vsePurgeEventLogs"
        Me.vsePurgeEventLogs.Size = New System.Drawing.Size(281, 329)
        Me.vsePurgeEventLogs.TabIndex = 0
        '
        'pnlStatus
        '
        Me.pnlStatus.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlStatus.Location = New System.Drawing.Point(16, 301)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(246, 11)
        Me.pnlStatus.TabIndex = 0
        Me.pnlStatus.Visible = False
        '
        'ctlPurgeEventLogs
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.frmDateRange)
        Me.Controls.Add(Me.cmdPurgeEventLogs)
        Me.Controls.Add(Me.frmReceiverAccount)
        Me.Controls.Add(Me.vsePurgeEventLogs)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Name = "ctlPurgeEventLogs"
        Me.Size = New System.Drawing.Size(369, 373)
        Me.frmDateRange.ResumeLayout(False)
        Me.frmDateRange.PerformLayout()
        Me.frmReceiverAccount.ResumeLayout(False)
        Me.frmReceiverAccount.PerformLayout()
        Me.vsePurgeEventLogs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txt_Rcvr_Acc_No As System.Windows.Forms.Label
    Friend WithEvents txt_Date_Range As System.Windows.Forms.Label
    Friend WithEvents pnlStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region 
End Class
