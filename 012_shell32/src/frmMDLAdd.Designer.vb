Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMDLAdd
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        IsInitializing = True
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
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents txtCreate As System.Windows.Forms.TextBox
    Public WithEvents vsElastic6 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDLAdd))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.vsePanel = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtCreate = New System.Windows.Forms.TextBox
        Me.vsElastic6 = New System.Windows.Forms.Label
        Me.vsePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'vsePanel
        '
        Me.vsePanel.BackColor = System.Drawing.Color.Transparent
        Me.vsePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vsePanel.Controls.Add(Me.Label1)
        Me.vsePanel.Controls.Add(Me.btnOK)
        Me.vsePanel.Controls.Add(Me.btnCancel)
        Me.vsePanel.Controls.Add(Me.txtCreate)
        Me.vsePanel.Controls.Add(Me.vsElastic6)
        Me.vsePanel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vsePanel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vsePanel.Location = New System.Drawing.Point(14, 12)
        Me.vsePanel.Name = "vsePanel"
        Me.vsePanel.Size = New System.Drawing.Size(478, 107)
        Me.vsePanel.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.vsePanel, "Mass Download Job")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(27, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mass Download Job Name"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.FlatAppearance.BorderSize = 0
        Me.btnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(124, 63)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(83, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Tag = "#c0#"
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(267, 63)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(83, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'txtCreate
        '
        Me.txtCreate.AcceptsReturn = True
        Me.txtCreate.BackColor = System.Drawing.SystemColors.Window
        Me.txtCreate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCreate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCreate.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtCreate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCreate.Location = New System.Drawing.Point(208, 22)
        Me.txtCreate.MaxLength = 20
        Me.txtCreate.Name = "txtCreate"
        Me.txtCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCreate.Size = New System.Drawing.Size(241, 22)
        Me.txtCreate.TabIndex = 0
        Me.txtCreate.Tag = "Mass Download Job Name"
        '
        'vsElastic6
        '
        Me.vsElastic6.Location = New System.Drawing.Point(176, 51)
        Me.vsElastic6.Name = "vsElastic6"
        Me.vsElastic6.Size = New System.Drawing.Size(113, 50)
        Me.vsElastic6.TabIndex = 0
        Me.vsElastic6.Visible = False
        '
        'frmMDLAdd
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(512, 134)
        Me.Controls.Add(Me.vsePanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(115, 266)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMDLAdd"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "#c0#"
        Me.Text = "Create Mass Download Job"
        Me.vsePanel.ResumeLayout(False)
        Me.vsePanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vsePanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
