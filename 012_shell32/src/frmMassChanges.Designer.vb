<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMassChanges
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tvSelectedFeature = New System.Windows.Forms.TreeView
        Me.tvPanelFeature = New System.Windows.Forms.TreeView
        Me.btnRemoveAllFeature = New System.Windows.Forms.Button
        Me.btnRemoveSingleFeature = New System.Windows.Forms.Button
        Me.btnAddAllFeature = New System.Windows.Forms.Button
        Me.btnAddSingleFeature = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnFindPrevious = New System.Windows.Forms.Button
        Me.btnFindNext = New System.Windows.Forms.Button
        Me.btnFirstFind = New System.Windows.Forms.Button
        Me.chkBxSerchSelectedFeature = New System.Windows.Forms.CheckBox
        Me.txtBxSearchString = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.tvSelectedFeature)
        Me.Panel1.Controls.Add(Me.tvPanelFeature)
        Me.Panel1.Controls.Add(Me.btnRemoveAllFeature)
        Me.Panel1.Controls.Add(Me.btnRemoveSingleFeature)
        Me.Panel1.Controls.Add(Me.btnAddAllFeature)
        Me.Panel1.Controls.Add(Me.btnAddSingleFeature)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(14, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(763, 571)
        Me.Panel1.TabIndex = 0
        '
        'tvSelectedFeature
        '
        Me.tvSelectedFeature.Font = New System.Drawing.Font("Calibri", 11.0!)
        Me.tvSelectedFeature.Location = New System.Drawing.Point(458, 197)
        Me.tvSelectedFeature.Name = "tvSelectedFeature"
        Me.tvSelectedFeature.Size = New System.Drawing.Size(287, 349)
        Me.tvSelectedFeature.TabIndex = 11
        '
        'tvPanelFeature
        '
        Me.tvPanelFeature.Font = New System.Drawing.Font("Calibri", 11.0!)
        Me.tvPanelFeature.Location = New System.Drawing.Point(33, 197)
        Me.tvPanelFeature.Name = "tvPanelFeature"
        Me.tvPanelFeature.Size = New System.Drawing.Size(314, 349)
        Me.tvPanelFeature.TabIndex = 10
        '
        'btnRemoveAllFeature
        '
        Me.btnRemoveAllFeature.BackColor = System.Drawing.Color.Transparent
        Me.btnRemoveAllFeature.FlatAppearance.BorderSize = 0
        Me.btnRemoveAllFeature.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btnRemoveAllFeature.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveAllFeature.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnRemoveAllFeature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnRemoveAllFeature.Location = New System.Drawing.Point(366, 493)
        Me.btnRemoveAllFeature.Name = "btnRemoveAllFeature"
        Me.btnRemoveAllFeature.Size = New System.Drawing.Size(59, 33)
        Me.btnRemoveAllFeature.TabIndex = 8
        Me.btnRemoveAllFeature.Text = "<<"
        Me.btnRemoveAllFeature.UseVisualStyleBackColor = False
        '
        'btnRemoveSingleFeature
        '
        Me.btnRemoveSingleFeature.BackColor = System.Drawing.Color.Transparent
        Me.btnRemoveSingleFeature.FlatAppearance.BorderSize = 0
        Me.btnRemoveSingleFeature.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btnRemoveSingleFeature.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveSingleFeature.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnRemoveSingleFeature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnRemoveSingleFeature.Location = New System.Drawing.Point(366, 448)
        Me.btnRemoveSingleFeature.Name = "btnRemoveSingleFeature"
        Me.btnRemoveSingleFeature.Size = New System.Drawing.Size(59, 38)
        Me.btnRemoveSingleFeature.TabIndex = 7
        Me.btnRemoveSingleFeature.Text = "<"
        Me.btnRemoveSingleFeature.UseVisualStyleBackColor = False
        '
        'btnAddAllFeature
        '
        Me.btnAddAllFeature.BackColor = System.Drawing.Color.Transparent
        Me.btnAddAllFeature.FlatAppearance.BorderSize = 0
        Me.btnAddAllFeature.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btnAddAllFeature.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddAllFeature.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnAddAllFeature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnAddAllFeature.Location = New System.Drawing.Point(367, 254)
        Me.btnAddAllFeature.Name = "btnAddAllFeature"
        Me.btnAddAllFeature.Size = New System.Drawing.Size(59, 35)
        Me.btnAddAllFeature.TabIndex = 6
        Me.btnAddAllFeature.Text = ">>"
        Me.btnAddAllFeature.UseVisualStyleBackColor = False
        '
        'btnAddSingleFeature
        '
        Me.btnAddSingleFeature.BackColor = System.Drawing.Color.Transparent
        Me.btnAddSingleFeature.FlatAppearance.BorderSize = 0
        Me.btnAddSingleFeature.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btnAddSingleFeature.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddSingleFeature.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnAddSingleFeature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnAddSingleFeature.Location = New System.Drawing.Point(369, 210)
        Me.btnAddSingleFeature.Name = "btnAddSingleFeature"
        Me.btnAddSingleFeature.Size = New System.Drawing.Size(59, 37)
        Me.btnAddSingleFeature.TabIndex = 5
        Me.btnAddSingleFeature.Text = ">"
        Me.btnAddSingleFeature.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(455, 164)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Selected Features"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(29, 164)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Panel Features"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.btnFindPrevious)
        Me.GroupBox1.Controls.Add(Me.btnFindNext)
        Me.GroupBox1.Controls.Add(Me.btnFirstFind)
        Me.GroupBox1.Controls.Add(Me.chkBxSerchSelectedFeature)
        Me.GroupBox1.Controls.Add(Me.txtBxSearchString)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupBox1.Location = New System.Drawing.Point(8, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(738, 134)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search String"
        '
        'btnFindPrevious
        '
        Me.btnFindPrevious.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnFindPrevious.FlatAppearance.BorderSize = 0
        Me.btnFindPrevious.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnFindPrevious.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFindPrevious.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnFindPrevious.ForeColor = System.Drawing.Color.White
        Me.btnFindPrevious.Location = New System.Drawing.Point(580, 76)
        Me.btnFindPrevious.Name = "btnFindPrevious"
        Me.btnFindPrevious.Size = New System.Drawing.Size(146, 37)
        Me.btnFindPrevious.TabIndex = 4
        Me.btnFindPrevious.Text = "Find Previous"
        Me.btnFindPrevious.UseVisualStyleBackColor = False
        '
        'btnFindNext
        '
        Me.btnFindNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnFindNext.FlatAppearance.BorderSize = 0
        Me.btnFindNext.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnFindNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFindNext.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnFindNext.ForeColor = System.Drawing.Color.White
        Me.btnFindNext.Location = New System.Drawing.Point(432, 76)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(139, 37)
        Me.btnFindNext.TabIndex = 3
        Me.btnFindNext.Text = "Find Next"
        Me.btnFindNext.UseVisualStyleBackColor = False
        '
        'btnFirstFind
        '
        Me.btnFirstFind.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnFirstFind.FlatAppearance.BorderSize = 0
        Me.btnFirstFind.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnFirstFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFirstFind.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnFirstFind.ForeColor = System.Drawing.Color.White
        Me.btnFirstFind.Location = New System.Drawing.Point(278, 76)
        Me.btnFirstFind.Name = "btnFirstFind"
        Me.btnFirstFind.Size = New System.Drawing.Size(145, 37)
        Me.btnFirstFind.TabIndex = 2
        Me.btnFirstFind.Text = "Find First"
        Me.btnFirstFind.UseVisualStyleBackColor = False
        '
        'chkBxSerchSelectedFeature
        '
        Me.chkBxSerchSelectedFeature.AutoSize = True
        Me.chkBxSerchSelectedFeature.BackColor = System.Drawing.Color.Transparent
        Me.chkBxSerchSelectedFeature.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkBxSerchSelectedFeature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkBxSerchSelectedFeature.Location = New System.Drawing.Point(19, 76)
        Me.chkBxSerchSelectedFeature.Name = "chkBxSerchSelectedFeature"
        Me.chkBxSerchSelectedFeature.Size = New System.Drawing.Size(185, 19)
        Me.chkBxSerchSelectedFeature.TabIndex = 1
        Me.chkBxSerchSelectedFeature.Text = "Search in the selected  Feature"
        Me.chkBxSerchSelectedFeature.UseVisualStyleBackColor = False
        '
        'txtBxSearchString
        '
        Me.txtBxSearchString.Location = New System.Drawing.Point(24, 33)
        Me.txtBxSearchString.Name = "txtBxSearchString"
        Me.txtBxSearchString.Size = New System.Drawing.Size(691, 23)
        Me.txtBxSearchString.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnOk)
        Me.Panel2.Controls.Add(Me.btnSave)
        Me.Panel2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Panel2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel2.Location = New System.Drawing.Point(205, 603)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(356, 71)
        Me.Panel2.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(233, 18)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(99, 37)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnOk.FlatAppearance.BorderSize = 0
        Me.btnOk.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(125, 18)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(98, 37)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnSave.FlatAppearance.BorderSize = 0
        Me.btnSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(15, 18)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(98, 37)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(0, 0)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(75, 23)
        Me.Button11.TabIndex = 0
        '
        'frmMassChanges
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(792, 689)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Name = "frmMassChanges"
        Me.Text = "frmMassChanges"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnFindPrevious As System.Windows.Forms.Button
    Friend WithEvents btnFindNext As System.Windows.Forms.Button
    Friend WithEvents btnFirstFind As System.Windows.Forms.Button
    Friend WithEvents chkBxSerchSelectedFeature As System.Windows.Forms.CheckBox
    Friend WithEvents txtBxSearchString As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAllFeature As System.Windows.Forms.Button
    Friend WithEvents btnRemoveSingleFeature As System.Windows.Forms.Button
    Friend WithEvents btnAddAllFeature As System.Windows.Forms.Button
    Friend WithEvents btnAddSingleFeature As System.Windows.Forms.Button
    Friend WithEvents tvPanelFeature As System.Windows.Forms.TreeView
    Friend WithEvents tvSelectedFeature As System.Windows.Forms.TreeView
    Friend WithEvents Button11 As System.Windows.Forms.Button
End Class
