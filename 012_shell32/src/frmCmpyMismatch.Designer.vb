<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCmpyMismatch
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCmpyMismatch))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me._OptPanelName_1 = New System.Windows.Forms.RadioButton
        Me._OptPanelName_0 = New System.Windows.Forms.RadioButton
        Me.GrpPanelName = New System.Windows.Forms.GroupBox
        Me.lblNameMismatch = New System.Windows.Forms.Label
        Me.GrpPanelName.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatAppearance.BorderSize = 0
        Me.cmdCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdCancel.ForeColor = System.Drawing.Color.White
        Me.cmdCancel.Location = New System.Drawing.Point(191, 205)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(79, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatAppearance.BorderSize = 0
        Me.cmdOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdOK.ForeColor = System.Drawing.Color.White
        Me.cmdOK.Location = New System.Drawing.Point(98, 205)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(79, 27)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        '_OptPanelName_1
        '
        Me._OptPanelName_1.BackColor = System.Drawing.Color.Transparent
        Me._OptPanelName_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptPanelName_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._OptPanelName_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._OptPanelName_1.Location = New System.Drawing.Point(28, 67)
        Me._OptPanelName_1.Name = "_OptPanelName_1"
        Me._OptPanelName_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptPanelName_1.Size = New System.Drawing.Size(216, 27)
        Me._OptPanelName_1.TabIndex = 2
        Me._OptPanelName_1.Text = "&First Alert Names Only"
        Me._OptPanelName_1.UseVisualStyleBackColor = False
        '
        '_OptPanelName_0
        '
        Me._OptPanelName_0.BackColor = System.Drawing.Color.Transparent
        Me._OptPanelName_0.Checked = True
        Me._OptPanelName_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptPanelName_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._OptPanelName_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._OptPanelName_0.Location = New System.Drawing.Point(28, 25)
        Me._OptPanelName_0.Name = "_OptPanelName_0"
        Me._OptPanelName_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptPanelName_0.Size = New System.Drawing.Size(216, 27)
        Me._OptPanelName_0.TabIndex = 1
        Me._OptPanelName_0.TabStop = True
        Me._OptPanelName_0.Text = "&Norvibex Names Only"
        Me._OptPanelName_0.UseVisualStyleBackColor = False
        '
        'GrpPanelName
        '
        Me.GrpPanelName.BackColor = System.Drawing.Color.Transparent
        Me.GrpPanelName.Controls.Add(Me._OptPanelName_1)
        Me.GrpPanelName.Controls.Add(Me._OptPanelName_0)
        Me.GrpPanelName.Location = New System.Drawing.Point(48, 76)
        Me.GrpPanelName.Name = "GrpPanelName"
        Me.GrpPanelName.Size = New System.Drawing.Size(272, 110)
        Me.GrpPanelName.TabIndex = 9
        Me.GrpPanelName.TabStop = False
        Me.GrpPanelName.Text = "Choose Panel names to use"
        '
        'lblNameMismatch
        '
        Me.lblNameMismatch.BackColor = System.Drawing.Color.Transparent
        Me.lblNameMismatch.Location = New System.Drawing.Point(11, 9)
        Me.lblNameMismatch.Name = "lblNameMismatch"
        Me.lblNameMismatch.Size = New System.Drawing.Size(346, 58)
        Me.lblNameMismatch.TabIndex = 10
        Me.lblNameMismatch.Text = "Both NORVIBEX and FIRST ALERT companies are turned on! For some panels,two sets of n" & _
            "ames will appear, an Norvibex name and a First Alert name.Choose which naming sche" & _
            "me to use!"
        '
        'frmCmpyMismatch
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(369, 243)
        Me.Controls.Add(Me.lblNameMismatch)
        Me.Controls.Add(Me.GrpPanelName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCmpyMismatch"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Norvibex and First Alert Name Mismatch"
        Me.GrpPanelName.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents _OptPanelName_1 As System.Windows.Forms.RadioButton
    Public WithEvents _OptPanelName_0 As System.Windows.Forms.RadioButton
    Friend WithEvents GrpPanelName As System.Windows.Forms.GroupBox
    Friend WithEvents lblNameMismatch As System.Windows.Forms.Label
End Class
