' Opens the subscriber detail dialog for the account selected on the customer form, but only after
' checking that the account has a panel, that the panel has an executable name and that the OS can
' run it. The click handler copies global settings onto a subscriber tools object. It then opens
' either the site-details form or the subscriber form, depending on bIsPiranha. Unless the dialog
' is cancelled, it may broadcast a registered window message, and it then refreshes the form.
Option Strict Off
Option Explicit On

Imports PanelServer
Imports PanelsListBox
Imports System.data.OleDb

Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form
#Region "Declarations"


	'Selected Account ID  AND Rev ID

#End Region

#Region "Subscriber Controls"

	Private Sub cmdSubscriberDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSubscriberDetail.Click


		Dim subscriber As clsSubscriber
		Dim SiteDetails As clsSiteDetails
		Dim objSubscriberTools As GUISubscriberTools.clsSubscriberTools

		On Error GoTo Err_Handler
		Dim IValue As Integer
		Dim lStrStriStr As String

		' A zero or negative account ID means no account is selected, so the click does nothing.
		If mSelectedAccountId <= 0 Then Exit Sub
		'If module has no panel, then exit
		If mSelectedRevID = 0 Then
			MsgBox(Internationalization.I18N(118, "This customer has no panel selected!"), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, GLOBAL_Renamed.DOWNLOAD_CAPTION)
			Exit Sub
		End If



		'If the exe file name is null then exit
		If Products.exe_file_name(mSelectedRevID) = vbNullString Then
			Dim lstrPanelName As String
			lstrPanelName = Products.PanelName(mSelectedRevID)
			MsgBox(Internationalization.I18N(119, "Panel selected is not supported by the active companies/Panel not Supported - ") & lstrPanelName, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, GLOBAL_Renamed.DOWNLOAD_CAPTION)
			Exit Sub
		End If

		' When 16-bit apps are unsupported, panels for which IsPA32 is False are refused; the
		' message shown depends on whether the OS major version is below 6.
		If (Not GLOBAL_Renamed.blnSupport16BitApps And Products.IsPA32(mSelectedRevID) = False) Then
			lStrStriStr = Internationalization.I18N(78, "The current OS does not support 16-bit Applications")
			If System.Environment.OSVersion.Version.Major < 6 Then
				lStrStriStr = Internationalization.I18N(466, "Panel is not supported for the Standard User")
			End If
			MsgBox(lStrStriStr, MsgBoxStyle.Information + MsgBoxStyle.OKOnly, GLOBAL_Renamed.DOWNLOAD_CAPTION)
			Exit Sub
		End If

		objSubscriberTools = New GUISubscriberTools.clsSubscriberTools
		objSubscriberTools.focusReadOnlyPA = GLOBAL_Renamed.SUB_READ_ONLY
		objSubscriberTools.SetOptionValues = GLOBAL_Renamed.g_strCmdLineHybrid
		objSubscriberTools.PrintDataValue = GLOBAL_Renamed.SUB_PRINT
		objSubscriberTools.EditDataValue = GLOBAL_Renamed.SUB_EDIT_SUBSCRIBER
		objSubscriberTools.IsPac = GLOBAL_Renamed.g_IsPAC
		objSubscriberTools.IsRenvenor = GLOBAL_Renamed.g_IsRENVENOR
		' subscriber stays Nothing in the Piranha branch, so the broadcast below can only follow
		' the non-Piranha form.
		If bIsPiranha Then
			SiteDetails = New clsSiteDetails
			objSubscriberTools.ShowDetailFormPiranha((GLOBAL_Renamed.gobjSession), mSelectedAccountId, SiteDetails)
		Else
			subscriber = New clsSubscriber
			objSubscriberTools.ShowDetailForm((GLOBAL_Renamed.gobjSession), mSelectedAccountId, subscriber)
		End If

		If Not objSubscriberTools.CancelPressed Then
			Dim wmStr As String
			If Not (subscriber Is Nothing) Then
				' InUse of 1 or -1 triggers a broadcast to all top-level windows using the message
				' ID registered for this string, which resolves to the same ID in any process that
				' registers it.
				If (subscriber.InUse = 1 Or subscriber.InUse = -1) Then
					wmStr = "CHANGE_DETAILS-{1B0E4761-7E24-4fb1-9A06-CDC872E4B4AC}"
					IValue = RegisterWindowMessage(wmStr)
					SendMessage(HWND_BROADCAST, IValue, 0, Nothing)
				End If
			End If
			mSelectedAccountIDforRefresh = mSelectedAccountId
			RefreshMe()
		End If

		If Not objSubscriberTools Is Nothing Then
			objSubscriberTools = Nothing
		End If

		If Not (subscriber Is Nothing) Then
			subscriber = Nothing
		End If


		Exit Sub

Err_Handler:
		' After the error is shown, Resume Next continues at the statement after the failing one,
		' so the later checks and cleanup still run.
		DisplayErrorMsg(Err.Number, Err.Description, "cmdSubscriberDetail_Click")
		Resume Next

	End Sub

#End Region


	Private Sub cmdPanelModify_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPanelModify.Enter
		' blnHeader is cleared each time the panel modify button gains focus.
		blnHeader = False
	End Sub
End Class
