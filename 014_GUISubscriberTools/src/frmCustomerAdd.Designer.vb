Partial Friend Class frmCustomerAdd
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents vseMACNet As System.Windows.Forms.Panel
    Public WithEvents vseForm As System.Windows.Forms.Panel
#End Region
End Class
