<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmUBCommands
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdPrintLog As System.Windows.Forms.Button
    Public WithEvents _optTable_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optTable_0 As System.Windows.Forms.RadioButton
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents lstResults As System.Windows.Forms.ListBox
    Public WithEvents lblPartition As System.Windows.Forms.Label
    Public WithEvents lblFailed As System.Windows.Forms.Label
    Public WithEvents lblDate As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUBCommands))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPrintLog = New System.Windows.Forms.Button
        Me._optTable_1 = New System.Windows.Forms.RadioButton
        Me._optTable_0 = New System.Windows.Forms.RadioButton
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lstResults = New System.Windows.Forms.ListBox
        Me.lblPartition = New System.Windows.Forms.Label
        Me.lblFailed = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdPrintLog
        '
        Me.cmdPrintLog.AutoSize = True
        Me.cmdPrintLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdPrintLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrintLog.Enabled = False
        Me.cmdPrintLog.FlatAppearance.BorderSize = 0
        Me.cmdPrintLog.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdPrintLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrintLog.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdPrintLog.ForeColor = System.Drawing.Color.White
        Me.cmdPrintLog.Location = New System.Drawing.Point(283, 202)
        Me.cmdPrintLog.Name = "cmdPrintLog"
        Me.cmdPrintLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrintLog.Size = New System.Drawing.Size(76, 30)
        Me.cmdPrintLog.TabIndex = 9
        Me.cmdPrintLog.Tag = "#c76#"
        Me.cmdPrintLog.Text = "Print Log"
        Me.cmdPrintLog.UseVisualStyleBackColor = False
        '
        '_optTable_1
        '
        Me._optTable_1.BackColor = System.Drawing.Color.Transparent
        Me._optTable_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optTable_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optTable_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optTable_1.Location = New System.Drawing.Point(148, 4)
        Me._optTable_1.Name = "_optTable_1"
        Me._optTable_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optTable_1.Size = New System.Drawing.Size(114, 21)
        Me._optTable_1.TabIndex = 8
        Me._optTable_1.TabStop = True
        Me._optTable_1.Tag = "#c77#"
        Me._optTable_1.Text = "Activity Log"
        Me._optTable_1.UseVisualStyleBackColor = False
        '
        '_optTable_0
        '
        Me._optTable_0.BackColor = System.Drawing.Color.Transparent
        Me._optTable_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optTable_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optTable_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optTable_0.Location = New System.Drawing.Point(10, 4)
        Me._optTable_0.Name = "_optTable_0"
        Me._optTable_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optTable_0.Size = New System.Drawing.Size(97, 17)
        Me._optTable_0.TabIndex = 7
        Me._optTable_0.TabStop = True
        Me._optTable_0.Tag = "#c78#"
        Me._optTable_0.Text = "Commands"
        Me._optTable_0.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.Location = New System.Drawing.Point(398, 202)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(69, 30)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Tag = "#c79#"
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'lstResults
        '
        Me.lstResults.BackColor = System.Drawing.SystemColors.Window
        Me.lstResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstResults.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstResults.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lstResults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lstResults.HorizontalScrollbar = True
        Me.lstResults.ItemHeight = 15
        Me.lstResults.Location = New System.Drawing.Point(7, 61)
        Me.lstResults.Name = "lstResults"
        Me.lstResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstResults.Size = New System.Drawing.Size(731, 107)
        Me.lstResults.TabIndex = 0
        '
        'lblPartition
        '
        Me.lblPartition.BackColor = System.Drawing.Color.Transparent
        Me.lblPartition.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPartition.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblPartition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPartition.Location = New System.Drawing.Point(12, 184)
        Me.lblPartition.Name = "lblPartition"
        Me.lblPartition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPartition.Size = New System.Drawing.Size(124, 17)
        Me.lblPartition.TabIndex = 5
        Me.lblPartition.Tag = "#c80#"
        Me.lblPartition.Text = "Partition 1"
        '
        'lblFailed
        '
        Me.lblFailed.BackColor = System.Drawing.Color.Transparent
        Me.lblFailed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFailed.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblFailed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFailed.Location = New System.Drawing.Point(11, 29)
        Me.lblFailed.Name = "lblFailed"
        Me.lblFailed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFailed.Size = New System.Drawing.Size(83, 17)
        Me.lblFailed.TabIndex = 2
        Me.lblFailed.Tag = "#c83#"
        Me.lblFailed.Text = "* = Failed"
        '
        'lblDate
        '
        Me.lblDate.BackColor = System.Drawing.Color.Transparent
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDate.Location = New System.Drawing.Point(156, 29)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(162, 17)
        Me.lblDate.TabIndex = 1
        Me.lblDate.Tag = "#c84#"
        Me.lblDate.Text = "Date 12/31/99"
        Me.lblDate.Visible = False
        '
        'PrintDocument1
        '
        '
        'HelpProvider1
        '
        '
        'btnRefresh
        '
        Me.btnRefresh.AutoSize = True
        Me.btnRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRefresh.FlatAppearance.BorderSize = 0
        Me.btnRefresh.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnRefresh.ForeColor = System.Drawing.Color.White
        Me.btnRefresh.Location = New System.Drawing.Point(618, 16)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRefresh.Size = New System.Drawing.Size(76, 30)
        Me.btnRefresh.TabIndex = 10
        Me.btnRefresh.Tag = "#c76#"
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'frmUBCommands
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(750, 252)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.cmdPrintLog)
        Me.Controls.Add(Me._optTable_1)
        Me.Controls.Add(Me._optTable_0)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lstResults)
        Me.Controls.Add(Me.lblPartition)
        Me.Controls.Add(Me.lblFailed)
        Me.Controls.Add(Me.lblDate)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(63, 152)
        Me.MaximizeBox = False
        Me.Name = "frmUBCommands"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "#c75#"
        Me.Text = "Unattended Batch Commands"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Public WithEvents btnRefresh As System.Windows.Forms.Button
End Class
