' Wraps an HTML help viewer for forms. HelpViewer_Initialize creates the viewer and a utility
' object, ShowHelp opens the index, contents, search or a context topic, and HelpViewer_ShutDown
' releases both. GenerateHelpIds reads a control ID from a form's Tag and looks it up in an
' INI-style help IDs file, using the form name as the section. Each routine reports errors in a
' message box rather than raising them.
Option Strict Off
Option Explicit On

Partial Public Module HelpViewer

	''' <summary>
	''' Created by HelpViewer_Initialize and released by HelpViewer_ShutDown. The module is shared by
	''' the forms of several parts, so ShowHelp creates it again when another form's ShutDown released it.
	''' </summary>
	Private m_objHtmlHelp As CompassHelpViewer.clsHtmlHelp
	''' <summary>
	''' GetHelpIdFromText returns 0 while this is Nothing, which is before Initialize and after
	''' ShutDown.
	''' </summary>
	Private objCompassUtil As CompassUtil.Common


	' Help Initialisation And ShutDown
	Public Function HelpViewer_Initialize() As Short
		On Error GoTo ErrHelpViewer_Initialize

		' The result is 0 on failure; assigning True to the Short result gives -1 on success.
		HelpViewer_Initialize = 0

		'initialise Help objects then set initialised flag
		m_objHtmlHelp = New CompassHelpViewer.clsHtmlHelp
		objCompassUtil = New CompassUtil.Common

		If m_objHtmlHelp Is Nothing Then Exit Function
		If objCompassUtil Is Nothing Then Exit Function

		GetFilePath()

		HelpViewer_Initialize = True


		Exit Function
ErrHelpViewer_Initialize:
		MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Initialize")
	End Function

	Public Function HelpViewer_ShutDown() As Short
		On Error GoTo ErrHelpViewer_ShutDown

		HelpViewer_ShutDown = 0

		' Releasing both lets the next ShowHelp call build them again through
		' HelpViewer_Initialize.
		m_objHtmlHelp = Nothing
		objCompassUtil = Nothing

		HelpViewer_ShutDown = True

		Exit Function
ErrHelpViewer_ShutDown:
		MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - ShutDown")
	End Function

	''' <summary>
	''' ShowHelp maps each value to one viewer call; for any other value it returns without showing
	''' help.
	''' </summary>
	Public Enum tagHELPTYPE
		HELP_INDEX = 101
		HELP_CONTENTS = 102
		HELP_SEARCH = 103
		HELP_CONTEXT = 104
	End Enum

	Public Function ShowHelp(ByRef hlpType As tagHELPTYPE, ByRef nId As Short) As Object
		On Error GoTo ErrShowHelp

		ShowHelp = 0

		Dim nRet As Integer
		Dim nWindowID As Integer

		nWindowID = nId
		If m_objHtmlHelp Is Nothing Then HelpViewer_Initialize()

		Select Case hlpType
			Case tagHELPTYPE.HELP_INDEX
				nRet = m_objHtmlHelp.ShowIndex

				If nRet = 0 Then Exit Function
			Case tagHELPTYPE.HELP_CONTENTS
				nRet = m_objHtmlHelp.ShowContents
				If nRet = 0 Then Exit Function
			Case tagHELPTYPE.HELP_SEARCH
				nRet = m_objHtmlHelp.ShowSearch
				If nRet = 0 Then Exit Function
			Case tagHELPTYPE.HELP_CONTEXT
				nRet = m_objHtmlHelp.ShowContext(nWindowID)
				If nRet = 0 Then Exit Function
			Case Else
				Exit Function
		End Select

		Exit Function
ErrShowHelp:
		MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - ShowHelp")
	End Function

	Public Function SubClassingControlsKeyDown(ByRef frmRef As System.Windows.Forms.Form) As Object
		' This functions subclasses sys controls and listens to the help key (F1)
		On Error GoTo HelpViewer_SubClassingControlsKeyDownError


		Dim ctlTmp As System.Windows.Forms.Control
		Dim strTmp As String

		' Only the form's direct child controls are visited; controls inside containers are not
		' reached.
		For	Each ctlTmp In  frmRef.Controls
			strTmp = vbNullString
			strTmp = TypeName(ctlTmp)

			If LCase(strTmp) = "commandbutton" Or LCase(strTmp) = "listview" Or LCase(strTmp) = "form" Or LCase(strTmp) = "frame" Or LCase(strTmp) = "vscrollbar" Or LCase(strTmp) = "listbox" Or LCase(strTmp) = "vselastic" Or LCase(strTmp) = "tdbgrid" Then
				' need to subclass for appropriate messages to be trapped

			End If
		Next ctlTmp

		Exit Function
HelpViewer_SubClassingControlsKeyDownError: 
		MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Subclassing Controls")
	End Function


	Public Function GenerateHelpIds(ByRef frmRef As System.Windows.Forms.Form, ByRef nProtocolID As Short) As Object
		On Error GoTo ErrGenerateHelpIds

		Dim strCtrlId As String
		Dim strTag As String
		Dim strRet As String
		Dim strModCap As String
		Dim res As Short

		strTag = frmRef.Tag

		' A nonzero protocol ID is appended to the form name to choose the help section, e.g.
		' frmMain with 3 gives frmMain3.
		If nProtocolID Then
			strModCap = frmRef.Name & nProtocolID
		Else
			strModCap = frmRef.Name
		End If

		If strTag <> vbNullString Then
			res = ParseTag(strTag, strCtrlId)
			If res = True Then
				' strRet is still empty when passed as the default, and the Integer help ID comes
				' back converted to text.
				strRet = GetHelpIdFromText(strCtrlId, strRet, strModCap)
			End If
		End If

		Exit Function
ErrGenerateHelpIds:
		MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Generate Help Ids")
	End Function

	Public Function ParseTag(ByRef strTag As Object, ByRef strCtrlId As Object) As Short
		On Error GoTo ErrParseTag

		Dim lCol1Index As Integer
		Dim lCol2Index As Integer
		Dim lLength As Integer
		Dim strTmp As String

		ParseTag = False

		lCol1Index = InStr(strTag, "#")

		If lCol1Index > 0 Then
			' Example: for the tag "abc#1234#x" the # signs are at 4 and 9, so Mid takes 4
			' characters from 5, giving "1234".
			lCol2Index = InStr(lCol1Index + 1, strTag, "#")

			If lCol2Index > lCol1Index Then
				strTmp = Mid(strTag, lCol1Index + 1, lCol2Index - 1 - lCol1Index)
				strCtrlId = strTmp
			End If
		End If

		' True (-1) is returned whenever no error occurs, even if the tag has no # pair and
		' strCtrlId is left unchanged.
		ParseTag = True

		Exit Function
ErrParseTag:
		MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Parse Tag")
	End Function

	Private Function GetHelpIdFromText(ByRef strCtrlId As String, ByRef strDefault As String, ByRef strModuleCaption As String) As Integer
		On Error GoTo ErrGetHelpIdFromText
		Dim nStrLen As Integer

		Dim strHelpIdsFile As String
		Dim lRet As Short
		Dim strTmp As String
		Dim strRet As String

		GetHelpIdFromText = 0

		If (objCompassUtil Is Nothing) Then Exit Function

		' The help IDs file path comes from the helpfileinfo/helpIds setting, with the listed path
		' as its default.
		strHelpIdsFile = objCompassUtil.ini_get("helpfileinfo", "helpIds", "c:\compass\Help\HelpIds.txt")

		' A 255-character null buffer receives the value; GetPrivateProfileString returns how many
		' characters it copied.
		strTmp = New String(Chr(0), 255)
		nStrLen = Len(strTmp)

		lRet = GetPrivateProfileString(strModuleCaption, strCtrlId, strDefault, strTmp, nStrLen, strHelpIdsFile)

		' If nothing was copied, the caller's default is used; otherwise the copied characters are
		' cut from the buffer.
		If lRet <= 0 Then
			strRet = strDefault
		Else
			strRet = Left(strTmp, lRet)
		End If

		If Not (strRet = vbNullString) Then
			' The trimmed text is converted to Integer; non-numeric text raises an error, and the
			' handler then returns 0 after a message.
			GetHelpIdFromText = Trim(strRet)
			Exit Function
		End If

		Exit Function
ErrGetHelpIdFromText:
		GetHelpIdFromText = 0
		MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Generate Help From Text File")
	End Function

End Module
