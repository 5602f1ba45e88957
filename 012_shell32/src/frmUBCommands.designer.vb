<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUBCommands
#Region "Windows Form Designer generated code "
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
    Public WithEvents cmdPrintLog As System.Windows.Forms.Button
    Public WithEvents lblText_Message As System.Windows.Forms.TextBox
    Public WithEvents lstResults As System.Windows.Forms.ListBox
    Public WithEvents txtgrpname As System.Windows.Forms.TextBox
    Public WithEvents _optTable_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optTable_0 As System.Windows.Forms.RadioButton
    Public WithEvents lblPartition As System.Windows.Forms.Label
    Public WithEvents lblMessage As System.Windows.Forms.Label
    Public WithEvents lblFailed As System.Windows.Forms.Label
    Public WithEvents lbl1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUBCommands))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.cmdClose = New System.Windows.Forms.Button()
Me.cmdPrintLog = New System.Windows.Forms.Button()
Me.lblText_Message = New System.Windows.Forms.TextBox()
Me.lstResults = New System.Windows.Forms.ListBox()
Me.txtgrpname = New System.Windows.Forms.TextBox()
Me._optTable_1 = New System.Windows.Forms.RadioButton()
Me._optTable_0 = New System.Windows.Forms.RadioButton()
Me.lblPartition = New System.Windows.Forms.Label()
Me.lblMessage = New System.Windows.Forms.Label()
Me.lblFailed = New System.Windows.Forms.Label()
Me.lbl1 = New System.Windows.Forms.Label()
Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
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
Me.cmdClose.Location = New System.Drawing.Point(483, 265)
Me.cmdClose.Name = "cmdClose"
Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdClose.Size = New System.Drawing.Size(85, 27)
Me.cmdClose.TabIndex = 7
Me.cmdClose.Text = "&Close"
Me.cmdClose.UseVisualStyleBackColor = False
'
'cmdPrintLog
'
Me.cmdPrintLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
Me.cmdPrintLog.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdPrintLog.FlatAppearance.BorderSize = 0
Me.cmdPrintLog.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
Me.cmdPrintLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdPrintLog.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
Me.cmdPrintLog.ForeColor = System.Drawing.Color.White
Me.cmdPrintLog.Location = New System.Drawing.Point(355, 267)
Me.cmdPrintLog.Name = "cmdPrintLog"
Me.cmdPrintLog.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdPrintLog.Size = New System.Drawing.Size(85, 27)
Me.cmdPrintLog.TabIndex = 6
Me.cmdPrintLog.Text = "&Print Log"
Me.cmdPrintLog.UseVisualStyleBackColor = False
'
'lblText_Message
'
Me.lblText_Message.AcceptsReturn = True
Me.lblText_Message.BackColor = System.Drawing.SystemColors.Window
Me.lblText_Message.Cursor = System.Windows.Forms.Cursors.IBeam
Me.lblText_Message.Enabled = False
Me.lblText_Message.Font = New System.Drawing.Font("Calibri", 9.0!)
Me.lblText_Message.ForeColor = System.Drawing.SystemColors.WindowText
Me.lblText_Message.Location = New System.Drawing.Point(19, 171)
Me.lblText_Message.MaxLength = 0
Me.lblText_Message.Multiline = True
Me.lblText_Message.Name = "lblText_Message"
Me.lblText_Message.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblText_Message.Size = New System.Drawing.Size(588, 86)
Me.lblText_Message.TabIndex = 5
'
'lstResults
'
Me.lstResults.BackColor = System.Drawing.SystemColors.Window
Me.lstResults.Cursor = System.Windows.Forms.Cursors.Default
Me.lstResults.Font = New System.Drawing.Font("Calibri", 9.0!)
Me.lstResults.ForeColor = System.Drawing.SystemColors.WindowText
Me.lstResults.ItemHeight = 14
Me.lstResults.Location = New System.Drawing.Point(19, 52)
Me.lstResults.Name = "lstResults"
Me.lstResults.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lstResults.Size = New System.Drawing.Size(588, 88)
Me.lstResults.TabIndex = 4
'
'txtgrpname
'
Me.txtgrpname.AcceptsReturn = True
Me.txtgrpname.BackColor = System.Drawing.SystemColors.Window
Me.txtgrpname.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtgrpname.Enabled = False
Me.txtgrpname.Font = New System.Drawing.Font("Calibri", 9.0!)
Me.txtgrpname.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtgrpname.Location = New System.Drawing.Point(429, 8)
Me.txtgrpname.MaxLength = 0
Me.txtgrpname.Name = "txtgrpname"
Me.txtgrpname.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtgrpname.Size = New System.Drawing.Size(168, 22)
Me.txtgrpname.TabIndex = 3
'
'_optTable_1
'
Me._optTable_1.BackColor = System.Drawing.Color.Transparent
Me._optTable_1.Cursor = System.Windows.Forms.Cursors.Default
Me._optTable_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
Me._optTable_1.ForeColor = System.Drawing.SystemColors.WindowText
Me._optTable_1.Location = New System.Drawing.Point(122, 8)
Me._optTable_1.Name = "_optTable_1"
Me._optTable_1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me._optTable_1.Size = New System.Drawing.Size(104, 18)
Me._optTable_1.TabIndex = 2
Me._optTable_1.TabStop = True
Me._optTable_1.Text = "&Activity Log"
Me._optTable_1.UseVisualStyleBackColor = False
'
'_optTable_0
'
Me._optTable_0.BackColor = System.Drawing.Color.Transparent
Me._optTable_0.Cursor = System.Windows.Forms.Cursors.Default
Me._optTable_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
Me._optTable_0.ForeColor = System.Drawing.SystemColors.WindowText
Me._optTable_0.Location = New System.Drawing.Point(9, 8)
Me._optTable_0.Name = "_optTable_0"
Me._optTable_0.RightToLeft = System.Windows.Forms.RightToLeft.No
Me._optTable_0.Size = New System.Drawing.Size(104, 18)
Me._optTable_0.TabIndex = 1
Me._optTable_0.TabStop = True
Me._optTable_0.Text = "&Commands"
Me._optTable_0.UseVisualStyleBackColor = False
'
'lblPartition
'
Me.lblPartition.BackColor = System.Drawing.Color.Transparent
Me.lblPartition.Cursor = System.Windows.Forms.Cursors.Default
Me.lblPartition.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
Me.lblPartition.ForeColor = System.Drawing.SystemColors.WindowText
Me.lblPartition.Location = New System.Drawing.Point(19, 265)
Me.lblPartition.Name = "lblPartition"
Me.lblPartition.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblPartition.Size = New System.Drawing.Size(113, 18)
Me.lblPartition.TabIndex = 0
Me.lblPartition.Text = "Partition 1"
'
'lblMessage
'
Me.lblMessage.BackColor = System.Drawing.Color.Transparent
Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
Me.lblMessage.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
Me.lblMessage.ForeColor = System.Drawing.SystemColors.WindowText
Me.lblMessage.Location = New System.Drawing.Point(19, 150)
Me.lblMessage.Name = "lblMessage"
Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblMessage.Size = New System.Drawing.Size(150, 18)
Me.lblMessage.TabIndex = 0
Me.lblMessage.Text = "Message"
'
'lblFailed
'
Me.lblFailed.BackColor = System.Drawing.Color.Transparent
Me.lblFailed.Cursor = System.Windows.Forms.Cursors.Default
Me.lblFailed.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
Me.lblFailed.ForeColor = System.Drawing.SystemColors.WindowText
Me.lblFailed.Location = New System.Drawing.Point(119, 35)
Me.lblFailed.Name = "lblFailed"
Me.lblFailed.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblFailed.Size = New System.Drawing.Size(85, 15)
Me.lblFailed.TabIndex = 0
Me.lblFailed.Text = "* = Failed"
'
'lbl1
'
Me.lbl1.BackColor = System.Drawing.Color.Transparent
Me.lbl1.Cursor = System.Windows.Forms.Cursors.Default
Me.lbl1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
Me.lbl1.ForeColor = System.Drawing.SystemColors.WindowText
Me.lbl1.Location = New System.Drawing.Point(285, 8)
Me.lbl1.Name = "lbl1"
Me.lbl1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lbl1.Size = New System.Drawing.Size(143, 21)
Me.lbl1.TabIndex = 0
Me.lbl1.Text = "Mass Download Job name"
'
'frmUBCommands
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
Me.CancelButton = Me.cmdClose
Me.ClientSize = New System.Drawing.Size(616, 303)
Me.Controls.Add(Me.cmdClose)
Me.Controls.Add(Me.cmdPrintLog)
Me.Controls.Add(Me.lblText_Message)
Me.Controls.Add(Me.lstResults)
Me.Controls.Add(Me.txtgrpname)
Me.Controls.Add(Me._optTable_1)
Me.Controls.Add(Me._optTable_0)
Me.Controls.Add(Me.lblPartition)
Me.Controls.Add(Me.lblMessage)
Me.Controls.Add(Me.lblFailed)
Me.Controls.Add(Me.lbl1)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.DoubleBuffered = True
Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
Me.ForeColor = System.Drawing.SystemColors.WindowText
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Location = New System.Drawing.Point(80, 230)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmUBCommands"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Unattended Batch Commands"
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
#End Region 
End Class
