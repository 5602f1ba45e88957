<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCustomerSL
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCustomerSL))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Tg_Panels_SL = New System.Windows.Forms.DataGridView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.CommPrivLabl = New System.Windows.Forms.Label()
        Me.BtnModifyDl = New System.Windows.Forms.Button()
        Me.BtnConnectUl = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TimerPanelOpen = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.Tg_Panels_SL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Tg_Panels_SL)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1272, 751)
        Me.Panel1.TabIndex = 0
        '
        'Tg_Panels_SL
        '
        Me.Tg_Panels_SL.AllowUserToAddRows = False
        Me.Tg_Panels_SL.AllowUserToDeleteRows = False
        Me.Tg_Panels_SL.AllowUserToOrderColumns = True
        Me.Tg_Panels_SL.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Tg_Panels_SL.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.Tg_Panels_SL.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.Tg_Panels_SL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Tg_Panels_SL.ColumnHeadersHeight = 26
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tg_Panels_SL.DefaultCellStyle = DataGridViewCellStyle1
        Me.Tg_Panels_SL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tg_Panels_SL.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Tg_Panels_SL.Location = New System.Drawing.Point(29, 100)
        Me.Tg_Panels_SL.MultiSelect = False
        Me.Tg_Panels_SL.Name = "Tg_Panels_SL"
        Me.Tg_Panels_SL.RowHeadersVisible = False
        Me.Tg_Panels_SL.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tg_Panels_SL.Size = New System.Drawing.Size(1213, 551)
        Me.Tg_Panels_SL.TabIndex = 62
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(1242, 100)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(30, 551)
        Me.Panel4.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 100)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(29, 551)
        Me.Panel3.TabIndex = 2
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.CommPrivLabl)
        Me.Panel5.Controls.Add(Me.BtnModifyDl)
        Me.Panel5.Controls.Add(Me.BtnConnectUl)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 651)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1272, 100)
        Me.Panel5.TabIndex = 4
        '
        'CommPrivLabl
        '
        Me.CommPrivLabl.AutoSize = True
        Me.CommPrivLabl.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CommPrivLabl.ForeColor = System.Drawing.Color.Red
        Me.CommPrivLabl.Location = New System.Drawing.Point(8, 78)
        Me.CommPrivLabl.Name = "CommPrivLabl"
        Me.CommPrivLabl.Size = New System.Drawing.Size(226, 15)
        Me.CommPrivLabl.TabIndex = 2
        Me.CommPrivLabl.Text = "You don't have communication privilege."
        Me.CommPrivLabl.Visible = False
        '
        'BtnModifyDl
        '
        Me.BtnModifyDl.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.BtnModifyDl.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.BtnModifyDl.ForeColor = System.Drawing.Color.White
        Me.BtnModifyDl.Location = New System.Drawing.Point(809, 28)
        Me.BtnModifyDl.Name = "BtnModifyDl"
        Me.BtnModifyDl.Size = New System.Drawing.Size(169, 40)
        Me.BtnModifyDl.TabIndex = 1
        Me.BtnModifyDl.Text = "Program a new customer account"
        Me.BtnModifyDl.UseVisualStyleBackColor = False
        '
        'BtnConnectUl
        '
        Me.BtnConnectUl.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.BtnConnectUl.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.BtnConnectUl.ForeColor = System.Drawing.Color.White
        Me.BtnConnectUl.Location = New System.Drawing.Point(202, 28)
        Me.BtnConnectUl.Name = "BtnConnectUl"
        Me.BtnConnectUl.Size = New System.Drawing.Size(177, 40)
        Me.BtnConnectUl.TabIndex = 0
        Me.BtnConnectUl.Text = "Communicate to panel"
        Me.BtnConnectUl.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1272, 100)
        Me.Panel2.TabIndex = 1
        '
        'TimerPanelOpen
        '
        '
        'FrmCustomerSL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1272, 751)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Name = "FrmCustomerSL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Available Panels"
        Me.Panel1.ResumeLayout(False)
        CType(Me.Tg_Panels_SL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BtnModifyDl As System.Windows.Forms.Button
    Friend WithEvents BtnConnectUl As System.Windows.Forms.Button
    Friend WithEvents Tg_Panels_SL As System.Windows.Forms.DataGridView
    Friend WithEvents TimerPanelOpen As System.Windows.Forms.Timer
    Friend WithEvents CommPrivLabl As System.Windows.Forms.Label
End Class
