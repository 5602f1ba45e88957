Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Frmdst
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
    Public WithEvents btnclose As System.Windows.Forms.Button
    Public WithEvents Btnok As System.Windows.Forms.Button
    Public WithEvents _Cmbdstmonth_0 As System.Windows.Forms.ComboBox
    Public WithEvents _Cmbdstweek_0 As System.Windows.Forms.ComboBox
    Public WithEvents _Cmbdstmonth_1 As System.Windows.Forms.ComboBox
    Public WithEvents _Cmbdstweek_1 As System.Windows.Forms.ComboBox
    Public WithEvents btnupdate As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents dst As System.Windows.Forms.GroupBox
    Public WithEvents Cmbdstmonth As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents Cmbdstweek As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmdst))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.dst = New System.Windows.Forms.GroupBox
        Me.btnclose = New System.Windows.Forms.Button
        Me._Cmbdstmonth_0 = New System.Windows.Forms.ComboBox
        Me._Cmbdstweek_0 = New System.Windows.Forms.ComboBox
        Me._Cmbdstmonth_1 = New System.Windows.Forms.ComboBox
        Me._Cmbdstweek_1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnupdate = New System.Windows.Forms.Button
        Me.Btnok = New System.Windows.Forms.Button
        Me.Cmbdstmonth = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.Cmbdstweek = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.dst.SuspendLayout()
        CType(Me.Cmbdstmonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Cmbdstweek, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.dst.BackColor = System.Drawing.Color.Transparent
        Me.dst.Controls.Add(Me.btnclose)
        Me.dst.Controls.Add(Me._Cmbdstmonth_0)
        Me.dst.Controls.Add(Me._Cmbdstweek_0)
        Me.dst.Controls.Add(Me._Cmbdstmonth_1)
        Me.dst.Controls.Add(Me._Cmbdstweek_1)
        Me.dst.Controls.Add(Me.Label1)
        Me.dst.Controls.Add(Me.Label2)
        Me.dst.Controls.Add(Me.Label3)
        Me.dst.Controls.Add(Me.Label4)
        Me.dst.Controls.Add(Me.btnupdate)
        Me.dst.Controls.Add(Me.Btnok)
        Me.dst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dst.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.dst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.dst.Location = New System.Drawing.Point(0, 0)
        Me.dst.Name = "dst"
        Me.dst.Padding = New System.Windows.Forms.Padding(0)
        Me.dst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dst.Size = New System.Drawing.Size(408, 153)
        Me.dst.TabIndex = 0
        Me.dst.TabStop = False
        Me.dst.Text = "New DST Defaults"
        Me.btnclose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnclose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnclose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnclose.FlatAppearance.BorderSize = 0
        Me.btnclose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnclose.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnclose.ForeColor = System.Drawing.Color.White
        Me.btnclose.Location = New System.Drawing.Point(245, 116)
        Me.btnclose.Name = "btnclose"
        Me.btnclose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnclose.Size = New System.Drawing.Size(151, 26)
        Me.btnclose.TabIndex = 6
        Me.btnclose.Text = "&Cancel"
        Me.btnclose.UseVisualStyleBackColor = False
        Me._Cmbdstmonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._Cmbdstmonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Cmbdstmonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Cmbdstmonth_0.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me._Cmbdstmonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Cmbdstmonth.SetIndex(Me._Cmbdstmonth_0, CType(0, Short))
        Me._Cmbdstmonth_0.Location = New System.Drawing.Point(66, 46)
        Me._Cmbdstmonth_0.Name = "_Cmbdstmonth_0"
        Me._Cmbdstmonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Cmbdstmonth_0.Size = New System.Drawing.Size(152, 22)
        Me._Cmbdstmonth_0.TabIndex = 1
        Me._Cmbdstweek_0.BackColor = System.Drawing.SystemColors.Window
        Me._Cmbdstweek_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Cmbdstweek_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Cmbdstweek_0.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me._Cmbdstweek_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Cmbdstweek.SetIndex(Me._Cmbdstweek_0, CType(0, Short))
        Me._Cmbdstweek_0.Location = New System.Drawing.Point(244, 46)
        Me._Cmbdstweek_0.Name = "_Cmbdstweek_0"
        Me._Cmbdstweek_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Cmbdstweek_0.Size = New System.Drawing.Size(152, 22)
        Me._Cmbdstweek_0.TabIndex = 2
        Me._Cmbdstmonth_1.BackColor = System.Drawing.SystemColors.Window
        Me._Cmbdstmonth_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Cmbdstmonth_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Cmbdstmonth_1.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me._Cmbdstmonth_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Cmbdstmonth.SetIndex(Me._Cmbdstmonth_1, CType(1, Short))
        Me._Cmbdstmonth_1.Location = New System.Drawing.Point(64, 81)
        Me._Cmbdstmonth_1.Name = "_Cmbdstmonth_1"
        Me._Cmbdstmonth_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Cmbdstmonth_1.Size = New System.Drawing.Size(152, 22)
        Me._Cmbdstmonth_1.TabIndex = 3
        Me._Cmbdstweek_1.BackColor = System.Drawing.SystemColors.Window
        Me._Cmbdstweek_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Cmbdstweek_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._Cmbdstweek_1.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me._Cmbdstweek_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Cmbdstweek.SetIndex(Me._Cmbdstweek_1, CType(1, Short))
        Me._Cmbdstweek_1.Location = New System.Drawing.Point(244, 81)
        Me._Cmbdstweek_1.Name = "_Cmbdstweek_1"
        Me._Cmbdstweek_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Cmbdstweek_1.Size = New System.Drawing.Size(152, 22)
        Me._Cmbdstweek_1.TabIndex = 4
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(12, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(31, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Start"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(12, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(27, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "End"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Location = New System.Drawing.Point(63, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(43, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Month"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(242, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(56, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Weekend"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnupdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnupdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnupdate.FlatAppearance.BorderSize = 0
        Me.btnupdate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnupdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnupdate.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnupdate.ForeColor = System.Drawing.Color.White
        Me.btnupdate.Location = New System.Drawing.Point(66, 116)
        Me.btnupdate.Name = "btnupdate"
        Me.btnupdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnupdate.Size = New System.Drawing.Size(152, 26)
        Me.btnupdate.TabIndex = 5
        Me.btnupdate.Text = "&Update  Download32.ini"
        Me.btnupdate.UseVisualStyleBackColor = False
        Me.Btnok.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.Btnok.Cursor = System.Windows.Forms.Cursors.Default
        Me.Btnok.FlatAppearance.BorderSize = 0
        Me.Btnok.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.Btnok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btnok.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Btnok.ForeColor = System.Drawing.Color.White
        Me.Btnok.Location = New System.Drawing.Point(52, 116)
        Me.Btnok.Name = "Btnok"
        Me.Btnok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Btnok.Size = New System.Drawing.Size(129, 25)
        Me.Btnok.TabIndex = 4
        Me.Btnok.Text = "&OK"
        Me.Btnok.UseVisualStyleBackColor = False
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnclose
        Me.ClientSize = New System.Drawing.Size(408, 153)
        Me.Controls.Add(Me.dst)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(400, 252)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frmdst"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DST Defaults"
        Me.dst.ResumeLayout(False)
        Me.dst.PerformLayout()
        CType(Me.Cmbdstmonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Cmbdstweek, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
