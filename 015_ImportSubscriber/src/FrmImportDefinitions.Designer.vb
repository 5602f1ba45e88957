Partial Friend Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents TxtDefaultExtension As System.Windows.Forms.TextBox
	Public WithEvents txtFieldLength As System.Windows.Forms.TextBox
	Public WithEvents lblFieldLength As System.Windows.Forms.Label
	Public WithEvents fraFixedLength As System.Windows.Forms.Panel
	Public WithEvents TxtAsciiValue As System.Windows.Forms.TextBox
	Public WithEvents lblAscii As System.Windows.Forms.Label
	Public WithEvents lblAsciiValue As System.Windows.Forms.Label
	Public WithEvents FraFieldDelimiter As System.Windows.Forms.Panel
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblFileExtn As System.Windows.Forms.Label
	Public WithEvents FrmFieldDefinitions As System.Windows.Forms.GroupBox
	Public WithEvents cmbImportAction As System.Windows.Forms.ComboBox
	Public WithEvents fraImportAction As System.Windows.Forms.GroupBox
	Public WithEvents LblWait As System.Windows.Forms.Label
#End Region 
End Class
