' Wires application forms to a compiled HTML Help file. HelpViewer_Initialize must run first: it
' creates the help viewer and the utility object whose ini_get supplies both the .chm path and the
' path of a text file of help ids, and later help calls depend on these two fields. ShowHelp opens
' the index, contents, search or a context topic through the viewer. GenerateHelpIds reads
' '#'-delimited ids from form and control Tag strings through ParseTag, looks each up with
' GetHelpIdFromText, and stores the numbers as HelpProvider keywords. Errors are reported in
' message boxes rather than raised to callers.
Option Strict Off
Option Explicit On

Module HelpViewer

	Private m_objHtmlHelp As CompassHelpViewer.clsHtmlHelp
	Private objCompassUtil As CompassUtil.Common

	Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

	''' <summary>
	''' Values run consecutively from 101: index 101, contents 102, search 103, context 104.
	''' </summary>
	Public Enum tagHELPTYPE
		HELP_INDEX = 101
		HELP_CONTENTS
		HELP_SEARCH
		HELP_CONTEXT
	End Enum

	''' <summary>
	''' Returns -1 on success; any early exit or trapped error leaves the Short default of 0.
	''' </summary>
	Public Function HelpViewer_Initialize() As Short

        On Error GoTo ErrorHandler

        m_objHtmlHelp = New CompassHelpViewer.clsHtmlHelpClass
        objCompassUtil = New CompassUtil.CommonClass

        If m_objHtmlHelp Is Nothing Then
            Exit Function
        End If

        If objCompassUtil Is Nothing Then
            Exit Function
        End If

        ' The path is discarded here, but reading it at start-up means a failing ini_get surfaces
        ' as a message box now.
        GetFilePath()
        Return -1

Exit Function

ErrorHandler:    'Error trapping code.
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Initialize")
		Exit Function

    End Function

    Public Function HelpViewer_ShutDown() As Short

        On Error GoTo ErrorHandler

        ' After this, ShowHelp and GenerateHelpIds fall into their message-box handlers until
        ' HelpViewer_Initialize runs again.
        m_objHtmlHelp = Nothing
        objCompassUtil = Nothing
        Return -1

Exit Function

ErrorHandler:    'Error trapping code.
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - ShutDown")
		Exit Function

	End Function

    Public Function ShowHelp(ByRef hlpType As tagHELPTYPE, ByRef nId As Short)

        On Error GoTo ErrorHandler

        Dim nRetVal As Integer
        Dim nHelpId As Integer

        ' The Short id is widened to Integer for ShowContext and is used only for HELP_CONTEXT.
        nHelpId = nId

        ' Each viewer call's result only decides an early exit; ShowHelp returns no value in any
        ' case, and an unknown type does nothing.
        Select Case hlpType

            Case tagHELPTYPE.HELP_INDEX
                nRetVal = m_objHtmlHelp.ShowIndex()
                If nRetVal Then
                    Exit Function
                End If

            Case tagHELPTYPE.HELP_CONTENTS
                nRetVal = m_objHtmlHelp.ShowContents()
                If nRetVal Then
                    Exit Function
                End If

            Case tagHELPTYPE.HELP_SEARCH
                nRetVal = m_objHtmlHelp.ShowSearch()
                If nRetVal Then
                    Exit Function
                End If

            Case tagHELPTYPE.HELP_CONTEXT
                nRetVal = m_objHtmlHelp.ShowContext(nHelpId)
                If nRetVal Then
                    Exit Function
                End If

            Case Else
                Exit Function
        End Select

        Exit Function

ErrorHandler:    'Error trapping code.
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - ShowHelp")
		Exit Function
    End Function

    Public Function SubClassingControlsKeyDown(ByRef frmRef As System.Windows.Forms.Form)

        On Error GoTo Errorhandler

        Dim objControl As System.Windows.Forms.Control
        Dim objHelpProvider As New System.Windows.Forms.HelpProvider
        Dim strControl As String

        For Each objControl In frmRef.Controls

            strControl = vbNullString
            strControl = TypeName(objControl)

            Select Case LCase(strControl)
                Case "commandbutton", "listview", "form", "frame", "vscrollbar", "listbox", "panel", "tdbgrid"

            End Select

        Next

        Exit Function

Errorhandler:    'Error trapping code.
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Subclassing Controls")
        Exit Function
    End Function

    Public Function GenerateHelpIds(ByRef frmRef As System.Windows.Forms.Form, ByRef nProtocolID As Short)

        On Error GoTo ErrorHandler

        Dim objControl As System.Windows.Forms.Control
        Dim objHelpProvider As New System.Windows.Forms.HelpProvider
        Dim nHelpId As Integer
        Dim strControl As String
        Dim strCtrlId As String
		Dim strDefault As String
        Dim strModule As String
        Dim strInstance As String


        objHelpProvider.HelpNamespace = GetFilePath()
        strInstance = frmRef.Tag

        ' The ini section is the form name with a nonzero protocol id appended, e.g. Name frmMain
        ' and protocol 3 give section frmMain3.
        If nProtocolID <> 0 Then
            strModule = frmRef.Name & nProtocolID
        Else
            strModule = frmRef.Name
        End If

        ' The form's own id becomes strDefault, the fallback for the controls below; with no Tag
        ' it stays empty.
        If strInstance <> vbNullString Then
			If ParseTag(strInstance, strCtrlId) = -1 Then
				strDefault = CStr(GetHelpIdFromText(strCtrlId, strDefault, strModule))
				objHelpProvider.SetHelpKeyword(frmRef, strDefault)
			End If
        End If

        ' Only the form's direct children are visited, so controls inside a panel or group box are
        ' not reached.
        For Each objControl In frmRef.Controls

            strControl = vbNullString
            strControl = TypeName(objControl)
            strInstance = objControl.Tag

            ' TypeName gives the class name, which is lowercased for matching, e.g. a Button
            ' becomes "button".
            Select Case LCase(strControl)
                Case "commandbutton", "listview", "form", "frame", "vscrollbar", "listbox", "panel", "tdbgrid", "button", "groupbox"
                    ' Every matched control starts with keyword "0", so one without a usable id
                    ' still has a value for the check below.
                    objHelpProvider.SetHelpKeyword(objControl, CStr(0))

                    If strInstance <> vbNullString Then
                        strCtrlId = vbNullString
                        If ParseTag(strInstance, strCtrlId) = -1 And strCtrlId <> vbNullString Then
							nHelpId = GetHelpIdFromText(strCtrlId, strDefault, strModule)
							objHelpProvider.SetHelpKeyword(objControl, CStr(nHelpId))
						End If

						' A lookup that produced 0 (no '#' pair, missing key, empty value or
						' failed conversion) falls back to the form's id.
						If objHelpProvider.GetHelpKeyword(objControl) = 0 And strDefault <> vbNullString Then
							objHelpProvider.SetHelpKeyword(objControl, strDefault)
						End If
                    End If
            End Select

        Next

        Exit Function

ErrorHandler:    'Error trapping code.
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Generate Help Ids")
        Exit Function
    End Function

    ''' <summary>
    ''' Extracts the text between the first two '#' characters, e.g. "abc#cmdOK#x" has '#' at 4 and
    ''' 10, so Mid(tag, 5, 5) gives "cmdOK", and "##" gives an empty id. Returns -1 whether or not a
    ''' pair was found, leaving strCtrlId unchanged when none was; 0 only after a trapped error.
    ''' </summary>
    Public Function ParseTag(ByRef strTag As String, ByRef strCtrlId As String) As Short
        Dim stTest As String
        Dim nStart As Integer
        Dim nLen As Integer

        On Error GoTo ErrorHandler

        ParseTag = 0

        nStart = InStr(strTag, "#")

        If nStart > 0 Then

            nLen = InStr(CInt(nStart) + 1, strTag, "#")

            If nLen > nStart Then
                stTest = Mid(strTag, nStart + 1, nLen - 1 - nStart)
                strCtrlId = stTest

            End If

        End If

        ParseTag = -1

        Exit Function

ErrorHandler:    'Error trapping code.
        MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Parse Tag")
        Exit Function
    End Function

	Private Function GetHelpIdFromText(ByRef strCtrlId As String, ByRef strDefault As String, ByRef strModuleCaption As String) As Integer
		Dim nRet As Short
		Dim strFileName As String
		Dim strBuffer As String
		Dim nSize As Integer
		Dim strCtrlCaption As String

		On Error GoTo ErrorHandler

		GetHelpIdFromText = 0

        If objCompassUtil Is Nothing Then
			Exit Function
		End If

        ' The id file is read in ini format: the section is the module name and the key is the
        ' control id.
        strFileName = objCompassUtil.ini_get("helpfileinfo", "helpIds", "c:\compass\Help\HelpIds.txt")
		' GetPrivateProfileString returns how many characters it copied into this 255-character
		' buffer, and only those are kept.
		strBuffer = New String(vbNullChar, 255)
		nSize = Len(strBuffer)

		nRet = ShowAboutBox.HelpViewer.GetPrivateProfileString(strModuleCaption, strCtrlId, strDefault, strBuffer, nSize, strFileName)

		If nRet > 0 Then
			strCtrlCaption = Left(strBuffer, nRet)
		Else
			strCtrlCaption = strDefault
		End If

		If strCtrlCaption <> vbNullString Then
			' A non-numeric value makes CInt raise, which lands in the handler and returns 0 after
			' a message box.
			GetHelpIdFromText = CInt(Trim(strCtrlCaption))
		End If

		Exit Function

ErrorHandler:
		GetHelpIdFromText = 0
		MsgBox(Err.Description, MsgBoxStyle.Information, "Compass 2.0 Help - Generate Help From Text File")
        Exit Function
    End Function

	''' <summary>
	''' The compiled help file: Compass20Help.chm in the ini's [helpfileinfo] helpfilepath folder.
	''' </summary>
	Private Function GetFilePath() As String
		GetFilePath = objCompassUtil.ini_get("helpfileinfo", "helpfilepath", "c:\compass") & "\Compass20Help.chm"
	End Function
End Module
