Option Strict Off
Option Explicit On

Imports CompassUtil.Util
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmHelpHybrid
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
	Public WithEvents lstNonSupported As System.Windows.Forms.ListBox
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents lstPanel As System.Windows.Forms.ListBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHelpHybrid))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstNonSupported = New System.Windows.Forms.ListBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lstPanel = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.listBtn = New System.Windows.Forms.Button()
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'lstNonSupported
        '
        Me.lstNonSupported.BackColor = System.Drawing.SystemColors.Window
        Me.lstNonSupported.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstNonSupported.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.lstNonSupported.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstNonSupported.ItemHeight = 14
        Me.lstNonSupported.Location = New System.Drawing.Point(327, 197)
        Me.lstNonSupported.Name = "lstNonSupported"
        Me.lstNonSupported.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstNonSupported.Size = New System.Drawing.Size(234, 172)
        Me.lstNonSupported.Sorted = True
        Me.lstNonSupported.TabIndex = 2
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.FlatAppearance.BorderSize = 0
        Me.cmdOk.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOk.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdOk.ForeColor = System.Drawing.Color.White
        Me.cmdOk.Location = New System.Drawing.Point(224, 395)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(141, 27)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Tag = "#c129#"
        Me.cmdOk.Text = "&OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'lstPanel
        '
        Me.lstPanel.BackColor = System.Drawing.SystemColors.Window
        Me.lstPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPanel.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.lstPanel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPanel.ItemHeight = 14
        Me.lstPanel.Location = New System.Drawing.Point(37, 197)
        Me.lstPanel.Name = "lstPanel"
        Me.lstPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPanel.Size = New System.Drawing.Size(234, 172)
        Me.lstPanel.Sorted = True
        Me.lstPanel.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(308, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(281, 36)
        Me.Label5.TabIndex = 0
        Me.Label5.Tag = "#c130#"
        Me.Label5.Text = " List of Panels supported only by Compass 16 :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(9, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(281, 36)
        Me.Label4.TabIndex = 0
        Me.Label4.Tag = "#c131#"
        Me.Label4.Text = " List of Panels supported by Compass 2.0 :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(19, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(561, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "#c132#"
        Me.Label1.Text = "Information about Operation of Unattended Servers in Hybrid mode :"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(34, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(550, 50)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(34, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(550, 40)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "2. Compass 2.0 application may fail to handle incoming calls from unsupported pan" &
    "els." & vbCrLf & "    In case of unsolicited mode, use separate phone lines for Compass-16 and" &
    " 2.0." & vbCrLf
        '
        'listBtn
        '
        Me.listBtn.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.listBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.listBtn.FlatAppearance.BorderSize = 0
        Me.listBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.listBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.listBtn.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.listBtn.ForeColor = System.Drawing.Color.White
        Me.listBtn.Location = New System.Drawing.Point(381, 395)
        Me.listBtn.Name = "listBtn"
        Me.listBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.listBtn.Size = New System.Drawing.Size(141, 27)
        Me.listBtn.TabIndex = 4
        Me.listBtn.Tag = "#c129#"
        Me.listBtn.Text = "&ExportList"
        Me.listBtn.UseVisualStyleBackColor = False
        '
        'frmHelpHybrid
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(596, 440)
        Me.Controls.Add(Me.listBtn)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstNonSupported)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lstPanel)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelpHybrid"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "#c128#"
        Me.Text = "0"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents listBtn As System.Windows.Forms.Button
	Public WithEvents CMDialog1Save As System.Windows.Forms.SaveFileDialog
#End Region 
End Class
