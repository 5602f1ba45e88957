<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDevIPAddr
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call.
        Me.MdiParent = My.Forms.frmMDI
        My.Forms.frmMDI.Show()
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
    Public WithEvents DeviceIPMapControl As CompassShellTools.ctlCompIPAddress
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDevIPAddr))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CtlCompIPAddress1 = New CompassShellTools.ctlCompIPAddress
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'CtlCompIPAddress1
        '
        Me.CtlCompIPAddress1.BackColor = System.Drawing.Color.Transparent
        Me.CtlCompIPAddress1.BackgroundImage = CType(resources.GetObject("CtlCompIPAddress1.BackgroundImage"), System.Drawing.Image)
        Me.CtlCompIPAddress1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CtlCompIPAddress1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtlCompIPAddress1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlCompIPAddress1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CtlCompIPAddress1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CtlCompIPAddress1.Location = New System.Drawing.Point(0, 0)
        Me.CtlCompIPAddress1.Name = "CtlCompIPAddress1"
        Me.CtlCompIPAddress1.Size = New System.Drawing.Size(1276, 774)
        Me.CtlCompIPAddress1.TabIndex = 0
        '
        'frmDevIPAddr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1276, 774)
        Me.Controls.Add(Me.CtlCompIPAddress1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDevIPAddr"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Tag = "#c177#"
        Me.Text = "Device - IP Mappings"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlCompIPAddress1 As CompassShellTools.ctlCompIPAddress
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region
End Class
