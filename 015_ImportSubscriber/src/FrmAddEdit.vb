' A fixed-size dialog whose caption comes from Tag; the caller sets SetImportSID before showing it
' and reads ActionComplete, SetImportSID and SetDesc after it closes.
Option Strict Off
Option Explicit On
''' <summary>
''' Name dialog of an import/export source. SetImportSID above 0 renames that source, otherwise a
''' new source is added; ActionComplete is 1 when the database took the name.
''' </summary>
Friend Class FrmAddEdit
	Inherits System.Windows.Forms.Form
	Public WithEvents TxtDescription As New System.Windows.Forms.TextBox With {.Left = 12, .Top = 12, .Width = 260, .MaxLength = 50}
	Public WithEvents BtnOK As New System.Windows.Forms.Button With {.Left = 116, .Top = 44, .Text = "OK"}
	Public WithEvents BtnCancel As New System.Windows.Forms.Button With {.Left = 197, .Top = 44, .Text = "Cancel"}
	Public ActionComplete As Short
	Public SetImportSID As Integer
	Public SetDesc As String

	Public Sub New()
		MyBase.New()
		Name = "FrmAddEdit"
		FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		MaximizeBox = False
		MinimizeBox = False
		StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		ClientSize = New System.Drawing.Size(284, 78)
		Controls.AddRange(New System.Windows.Forms.Control() {TxtDescription, BtnOK, BtnCancel})
		AcceptButton = BtnOK
		CancelButton = BtnCancel
	End Sub

	Private Sub FrmAddEdit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' The caption is taken from Tag, so the caller sets Tag before the form loads.
		Text = CStr(Tag)
	End Sub

	Private Sub BtnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnOK.Click
		Dim objImport As New DBPanelServerDNET.DBImportDefinition
		Dim strDesc As String = Trim(TxtDescription.Text)
		' A blank or all-space name is ignored, and the dialog stays open with no message.
		If strDesc = "" Then Exit Sub
		If SetImportSID > 0 Then
			' A rename counts as done only when the call returns -1; any other value shows the
			' in-use message.
			If objImport.UpdateDefinitionName(SetImportSID, strDesc) = -1 Then ActionComplete = 1
		Else
			' The return of AddNew overwrites SetImportSID. A failed add leaves it at 0 or below,
			' so the next OK click tries to add again.
			SetImportSID = objImport.AddNew(strDesc)
			If SetImportSID > 0 Then ActionComplete = 1
		End If
		If ActionComplete = 1 Then
			SetDesc = strDesc
			Close()
		Else
			' Resource 97 supplies the text appended to the trimmed name.
			MsgBox(strDesc & I18N(97, " is already in use !"), MsgBoxStyle.Critical, Text)
		End If
	End Sub

	Private Sub BtnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnCancel.Click
		Close()
	End Sub
End Class
