<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlShellTools
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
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
    Friend WithEvents vseShellTools As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlShellTools))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.vseShellTools = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'vseShellTools
        '
        Me.vseShellTools.BackColor = System.Drawing.Color.Transparent
        Me.vseShellTools.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vseShellTools.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseShellTools.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseShellTools.Location = New System.Drawing.Point(0, 0)
        Me.vseShellTools.Name = "vseShellTools"
        Me.vseShellTools.Size = New System.Drawing.Size(414, 312)
        Me.vseShellTools.TabIndex = 0
        '
        'ctlShellTools
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.vseShellTools)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctlShellTools"
        Me.Size = New System.Drawing.Size(417, 315)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
