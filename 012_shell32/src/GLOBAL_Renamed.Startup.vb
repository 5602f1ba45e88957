Option Strict Off
Option Explicit On
Imports PanelsListBox
Imports GUISubscriberTools
Imports CompassShellTools
Imports GUIUtility
Imports CompassStationServer
Imports DBPanelServerDNET
Imports CompassErrorsDNET
Imports System.Data.SqlClient
Imports PanelServer
Imports SystemUtilityDNET
Imports ADODB
Partial Module GLOBAL_Renamed
	
	
	
	''' <summary>
	''' Returns in hwnd the window at screen point pt, or 0 when there is none. For a window that is
	''' not minimized, it then takes the child window under the point, if there is one.
	''' </summary>
	Public Sub GetControlFromPoint(ByRef pt As POINTAPI, ByRef hwnd As Integer)
        Dim hParent As Integer
        Dim pt2 As POINTAPI
		
		
		'UPGRADE_WARNING: Couldn't resolve default property of object pt. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		pt2.x = pt.x
		'UPGRADE_WARNING: Couldn't resolve default property of object pt.y. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		pt2.y = pt.y
		
		hwnd = WindowFromPoint(pt.x, pt.y)
		
		If hwnd = 0 Then Exit Sub
		
		'   I don't really like what I'm doing here, but after several
		'   hours unsuccessfully trying to find another way to do this,
		'   I've decided to compromise and let it go this way!
		If Not IsIconic(hwnd) Then
			'UPGRADE_WARNING: Couldn't resolve default property of object pt2. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ScreenToClient(hwnd, pt2) ' convert from screen to client coordinates
            ' ChildWindowFromPoint gives 0 when the point is outside hwnd, and hwnd itself when
            ' the point lies on no child. hwnd is replaced only by a nonzero result.
            hParent = ChildWindowFromPoint(hwnd, pt2.x, pt2.y)
            If hParent Then hwnd = hParent
        End If
		
		If (GetParent(hwnd) = 0) And IsIconic(hwnd) Then
		End If
		
	End Sub
	
	''' <summary>
	''' Returns the Tag of the control in F.Controls whose window handle equals ctlhwnd. Only direct
	''' children of F are searched, and the result is Nothing when none matches.
	''' </summary>
	Public Function FindTag(ByRef F As System.Windows.Forms.Form, ByRef ctlhwnd As Integer) As String
		'UPGRADE_ISSUE: Label FindTag was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1CA3AD97-E2B8-46C1-AA5F-8B51A77C5A55"'
		On Error GoTo FindTagErr
		
		Dim hwnd As Integer
		Dim i As Short
		Dim obwnd As Integer
		'UPGRADE_WARNING: Arrays in structure Controls may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFB-EA359CB9FC48"'
		For i = 0 To F.Controls.Count - 1
            'UPGRADE_WARNING: Couldn't resolve default property of object F.Controls().Handle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            obwnd = F.Controls.Item(i).Handle.ToInt32
            If obwnd = ctlhwnd Then
                'UPGRADE_WARNING: Couldn't resolve default property of object F.Controls().Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                FindTag = F.Controls.Item(i).Tag
                Exit For
            End If
        Next i
		Exit Function
		
FindTagErr: 
		'UPGRADE_WARNING: VB.ErrObject has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="BA08EC03-DEE7-4414-AC8B-F2A39DC34904"'
        Select Case Err.Number
            ' Error 438 (object does not support this property or method) resumes at the next
            ' statement. Any other error is shown and the function returns.
            Case 438
                Resume Next
        End Select
        DisplayErrorMsg(Err.Number, Err.Description, "FindTag")
		
	End Function
	
	Public Function FindForm(ByRef F As System.Windows.Forms.Form, ByRef frmhwnd As Integer) As System.Windows.Forms.Form

		'UPGRADE_ISSUE: Label FindForm was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1CA3AD97-E2B8-46C1-AA5F-8B51A77C5A55"'
		On Error GoTo FindFormErr
		
		Exit Function
		
FindFormErr: 
        DisplayErrorMsg(Err.Number, Err.Description, "FindForm")

	End Function
	
	''' <summary>
	''' Drops the references to the session, the session manager and the connector. Calling it when
	''' they are already Nothing does nothing.
	''' </summary>
	Public Sub closeSession()
		Dim ncounter As Short
		If Not gobjSession Is Nothing Then
			'UPGRADE_NOTE: Object gobjSession may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			gobjSession = Nothing
		End If
		If Not gobjSessionManager Is Nothing Then
			'UPGRADE_NOTE: Object gobjSessionManager may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			gobjSessionManager = Nothing
		End If
		'UPGRADE_NOTE: Object gssTest may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not gssTest Is Nothing Then
			'UPGRADE_NOTE: Object gssTest may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			gssTest = Nothing
		End If
	End Sub
	
	''' <summary>
	''' The Connector is used only to obtain SessionManager. Because gssTest is set back to Nothing,
	''' every call creates a new Connector and replaces gobjSessionManager.
	''' </summary>
	Public Sub OpenSession()
		If gssTest Is Nothing Then
			gssTest = New SessionServer.Connector
			gobjSessionManager = gssTest.SessionManager
			gssTest = Nothing
		End If
	End Sub
	
	
	
	Public Sub centerform(ByRef F As System.Windows.Forms.Form)
		' The clsGUIUtils helper is created on first use and reused afterwards.
		If mojGUIGLobals Is Nothing Then
			mojGUIGLobals = New clsGUIUtils
		End If
		
		mojGUIGLobals.centerform(F)
	End Sub
	
	''' <summary>
	''' Returns the text between the first and the second "|", cut before the first "~" if it
	''' contains one. For example, "|A7~3|text|" gives "A7", and "|A7|text|" also gives "A7". With
	''' fewer than two "|" it returns an empty string.
	''' </summary>
	Public Function ParseHelpMessage(ByRef tagprop As String) As String
		'Parse help message from sTagProp where format will be
		'|objid|helpmessagetext| or
		'|objid|helpmessageid~client number|
		Dim startpos As Short
		Dim endpos As Short
		Dim mTextstring As String
		Dim RetVal As String
		mTextstring = ""
		startpos = InStr(tagprop, "|")
		If startpos > 0 Then
			endpos = InStr(startpos + 1, tagprop, "|")
			If endpos > 0 Then
				mTextstring = Mid(tagprop, startpos + 1, endpos - startpos - 1)
				Dim nstartpos As Short
				nstartpos = InStr(mTextstring, "~")
				If nstartpos > 0 Then
					RetVal = Mid(mTextstring, nstartpos + 1)
					mTextstring = Left(mTextstring, nstartpos - 1)
				End If
			End If
		End If
		
		ParseHelpMessage = mTextstring
	End Function
	
	
	''' <summary>
	''' Accepts any string of at least 11 characters whose 3rd and 7th characters are "-". Nothing
	''' else is checked, so "12-345-6789" and "ab-cde-fghij" both pass. A Nothing argument raises an
	''' error, which the handler turns into False.
	''' </summary>
	Public Function PAC_Reciever_Validation(ByVal txtRcvrGroup As String) As Boolean

        'UPGRADE_ISSUE: Label PAC_Reciever_Validation was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1CA3AD97-E2B8-46C1-AA5F-8B51A77C5A55"'
        On Error GoTo ErrorHandler

        Dim lTrace As Integer = 0
        Dim sTrace As String = "GUIsubscriberTools->Frmcustad.vb->PAC_Reciever_Validation"
        LogTraceInfo(lTrace, sTrace, "Function ENTRY")

		If txtRcvrGroup.Length < 11 Then
			MsgBox("Receiver group length is not equal to 11" & Chr(13) & "Receiver Field should be in AA-BBB-CCCC Format" & Chr(13) & "AA = Primary Subsystem " & Chr(13) & "BBB = Primary Group" & Chr(13) & "CCCC = Primary Subscriber ID", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
			PAC_Reciever_Validation = False
			Exit Function
		Else
			'-- Change the functionality such that only character position 3 and 7 should have dash (-)
			Dim IsReceiverFormatValid As Boolean = False
			' The length check above guarantees that indexes 2 and 6 exist.
			If (txtRcvrGroup.Substring(2, 1).ToString <> "-") Or (txtRcvrGroup.Substring(6, 1).ToString <> "-") Then
				MsgBox("Receiver Field should be in AA-BBB-CCCC Format" & Chr(13) & "AA = Primary Subsystem " & Chr(13) & "BBB = Primary Group" & Chr(13) & "CCCC = Primary Subscriber ID", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
				PAC_Reciever_Validation = False
				Exit Function
			Else
				PAC_Reciever_Validation = True
			End If

		End If

        ' Only a valid value reaches this exit trace. Rejected values leave early without it.
        lTrace = 0
        sTrace = "GUIsubscriberTools->Frmcustad.vb->PAC_Reciever_Validation"
        LogTraceInfo(lTrace, sTrace, "Function EXIT")

        Exit Function
ErrorHandler:
        'init
        PAC_Reciever_Validation = False

	End Function
	''' <summary>
	''' Reads the operator's security options into the SUB_ globals and applies them to menus and
	''' toolbars. The options are read only when frmMDI.blnEventOperatorCalled is False and an
	''' operator is set. Otherwise the values already held in the SUB_ globals are applied again.
	''' </summary>
	Public Sub get_security_access()
		On Error GoTo Get_Security_AccessErr
		If frmMDI.blnEventOperatorCalled = False Then
			If gObjCurrentOperator Is Nothing = False Then
				'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				SUB_MASTER = gObjCurrentOperator.SecurityOption(1) 'security number for users option
				'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				SUB_RESTORE_DELETE = CStr(gObjCurrentOperator.SecurityOption(16)) 'security number for RESTORE/DELETE
				'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				SUB_CONVERT = CStr(gObjCurrentOperator.SecurityOption(18)) 'security number for CONVERT
				'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				SUB_ImportExport = CStr(gObjCurrentOperator.SecurityOption(22) ) 'security number for Import Export
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				SUB_EDIT_IMPORT_SUBSCRIBER = CStr(gObjCurrentOperator.SecurityOption(21) ) 'security number for EDIT- IMPORT SUBSCRIBER SOURCE

                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				SUB_PRINT = gObjCurrentOperator.SecurityOption(17) 'security number for PRINTS
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_TEMPLATE_SCREEN = gObjCurrentOperator.SecurityOption(14) 'security number for template screen of users option
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_COMMUNICATIONS = gObjCurrentOperator.SecurityOption(23) 'security number for communications
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_REPORT = gObjCurrentOperator.SecurityOption(24) 'security number for reports
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_REPORT = gObjCurrentOperator.SecurityOption(24) '25 new reports
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_DEVICE_OR_IP = gObjCurrentOperator.SecurityOption(25) 'security number for device and IP des
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_MIGRATE_ACC = gObjCurrentOperator.SecurityOption(27) 'security number for migrate accoun
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_READ_ONLY = gObjCurrentOperator.SecurityOption(26) 'security number for Read only
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_EDIT_SUBSCRIBER = gObjCurrentOperator.SecurityOption(9) 'security number for subscriber optio
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_ADD_SUBSCRIBER = gObjCurrentOperator.SecurityOption(8) 'security number for subscriber option
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_ACCESS_PANELS = gObjCurrentOperator.SecurityOption(11) 'security number for initiate panels popup menu access
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_VIEW_USER_CODE = gObjCurrentOperator.SecurityOption(13) 'security number for user import export option
                'UPGRADE_WARNING: Couldn't resolve default property of object gObjCurrentOperator.SecurityOption. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SUB_ZONE_SCREEN_ENABLED = gObjCurrentOperator.SecurityOption(2) 'security number for editing file in subscriber screen for opener_group, opener_emp,Closer_group,closer_emp
			End If
			
			
		End If
		
		'UPGRADE_WARNING: Form property frmMDI.mnuUsers has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuUsers.Enabled = SUB_MASTER
		'UPGRADE_WARNING: Enabled property of frmMDI.ToolbarOperator has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.ToolbarOperator.Enabled = SUB_MASTER
		'UPGRADE_WARNING: Form property frmMDI.mnuStation has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuStation.Enabled = SUB_MASTER
		'UPGRADE_WARNING: Form property frmMDI.mnuFilePurgeHistory has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuFilePurgeHistory.Enabled = SUB_MASTER
		'comment for disable old edit subscriber menu
		If (SUB_MASTER Or SUB_COMMUNICATIONS) Then
			frmMDI.mnuFileParser.Enabled = True
		Else
			frmMDI.mnuFileParser.Enabled = False
		End If
		frmMDI.mnuReports.Enabled = SUB_REPORT
		' The IP address menu is set only for BRARANIX. Otherwise it keeps its current state.
		If g_IsBRARANIX Then
            frmMDI.mnuFileIPAddress.Enabled = SUB_DEVICE_OR_IP
		End If
		frmMDI.mnuToolsExportSubscribers.Enabled = SUB_EDIT_IMPORT_SUBSCRIBER 'This value will be same as editing import SUBSCRIBER Source
		frmMDI.mnuToolsDefineImportSources.Enabled = SUB_EDIT_IMPORT_SUBSCRIBER 'This value will be same as editing import SUBSCRIBER Source
		frmMDI.mnuDSTUpdateDownloadIni.Enabled = SUB_MASTER
		'UPGRADE_WARNING: Form property frmMDI.mnuViewLog has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuViewLog.Enabled = SUB_ACCESS_PANELS
		'UPGRADE_WARNING: Form property frmMDI.mnuConfigureRFJamming has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuConfigureRFJamming.Enabled = SUB_ACCESS_PANELS
		
		'Disable the editing for MasterCard number for security reason. Bug# 39057
		If nCustomersLoaded Then
            ' Frmcustomer is touched only once customers are loaded.
            Frmcustomer.UpdateControlsForPiranha()
		End If
        frmMDI.mnuPurgeEventLogs.Enabled = SUB_MASTER
		' The modem toolbar button is disabled whenever the 16-bit UI is launched, whatever the
		' operator's options.
		If g_bLaunch16bitUI Then
			frmMDI.ToolBarModem.Enabled = False
		Else
			frmMDI.ToolBarModem.Enabled = True
		End If
		'UPGRADE_WARNING: Form property frmMDI.mnuRestore has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuRestore.Enabled = SUB_RESTORE_DELETE
		'UPGRADE_WARNING: Form property frmMDI.mnuMass has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuMass.Enabled = SUB_RESTORE_DELETE
		'UPGRADE_WARNING: Form property frmMDI.mnuFileLogoutOptions has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuFileLogoutOptions.Enabled = SUB_MASTER
		frmMDI.mnuToolsRenameReceiver.Enabled = SUB_MASTER
		frmMDI.mnuFileReceiverGroup.Enabled = SUB_MASTER
		'UPGRADE_WARNING: Form property frmMDI.mnuPrintSetup has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuPrintSetup.Enabled = SUB_PRINT
		'UPGRADE_WARNING: Form property frmMDI.mnuFilePrint has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuFilePrint.Enabled = SUB_PRINT
		
		'UPGRADE_WARNING: Enabled property of frmMDI.ToolbarUnAttended has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.ToolbarUnAttended.Enabled = SUB_COMMUNICATIONS
		If g_IsBRARANIX Then
			'UPGRADE_WARNING: Enabled property of frmMDI.BtnReports has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
			frmMDI.BtnReports.Enabled = SUB_REPORT
		End If
		If (SUB_MASTER Or SUB_COMMUNICATIONS) Then
			frmMDI.mnuFileParser.Enabled = True
		Else
			frmMDI.mnuFileParser.Enabled = False
		End If
		'UPGRADE_WARNING: Form property frmMDI.mnuConvert has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuConvert.Enabled = SUB_CONVERT
		
        ' gobjSession must be set at this point. If it is Nothing, the error handler shows the
        ' error and leaves, and none of the menu settings below are applied.
        gMaxAccountNumberSize = gobjSession.LocalOptions.MaxAcctNumSize

        'UPGRADE_WARNING: Form property frmMDI.mnuToolsExportAccount has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
        frmMDI.mnuToolsExportAccount.Enabled = SUB_ImportExport
        frmMDI.mnuToolsImportAccount.Enabled = SUB_ImportExport
        frmMDI.mnuExportAccount.Enabled = SUB_ImportExport
		frmMDI.mnuToolsDefineImportSources.Enabled = SUB_EDIT_IMPORT_SUBSCRIBER

		frmMDI.toolbarTemplates.Enabled = SUB_TEMPLATE_SCREEN
		' The templates menu copies the toolbar button, so the two always agree.
		frmMDI.mnuTemplates.Enabled = frmMDI.toolbarTemplates.Enabled
		'UPGRADE_WARNING: Form property frmMDI.mnuSecurity has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
		frmMDI.mnuSecurity.Enabled = SUB_MASTER
		
		' The connect and modify buttons need the communications option and stay disabled while
		' gPanelExeOpen is set. The label is shown exactly when the option is missing.
		If g_IsEvdario Then
			'UPGRADE_WARNING: Enabled property of FrmCustomerSL.BtnConnectUl has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
			FrmCustomerSL.BtnConnectUl.Enabled = (CBool(SUB_COMMUNICATIONS) And (Not gPanelExeOpen))
			'UPGRADE_WARNING: Enabled property of FrmCustomerSL.BtnModifyDl has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
			FrmCustomerSL.BtnModifyDl.Enabled = (CBool(SUB_COMMUNICATIONS) And (Not gPanelExeOpen))
			'UPGRADE_WARNING: Visible property of FrmCustomerSL.CommPrivLabl has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
			FrmCustomerSL.CommPrivLabl.Visible = Not CBool(SUB_COMMUNICATIONS)
		End If
		
Get_Security_AccessExit: 
		Exit Sub
		
Get_Security_AccessErr: 
        DisplayErrorMsg(Err.Number, Err.Description, "get_security_access")
		Resume Get_Security_AccessExit
	End Sub
	
	
	''' <summary>
	''' Walks the top-level windows from the first one in Z order and returns the first whose
	''' trimmed title starts with task_list_name. It returns 0 when none does. For example,
	''' "Compass" matches the title "Compass - Main".
	''' </summary>
	Public Function gethandle(ByVal task_list_name As String, ByRef First_Form As System.Windows.Forms.Form) As Integer
		
		Dim hwnd As Integer
		Dim l As Short
		Dim slen As Short
		Dim sSearchName As String
		
		slen = Len(task_list_name)
		
		'UPGRADE_WARNING: Couldn't resolve default property of object First_Form.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		
		First_Form.Text = I18N(313, "Second Norvibex downloader")
        gethandle = 0
        
        hwnd = GetWindow(First_Form.Handle.ToInt32, GW_HWNDFIRST)
		
		
		Do While hwnd <> 0
			l = GetWindowTextLength(hwnd)
			' The extra character leaves room for the terminating null. GetWindowText returns the
			' number of characters copied, which is 0 for a window without a title.
			sSearchName = Space(l + 1)
			l = GetWindowText(hwnd, sSearchName, l + 1)
			
			If l > 0 Then
				If Left(Trim(sSearchName), slen) = Trim(task_list_name) Then
					gethandle = hwnd
					Exit Do
				End If
			End If
			
			hwnd = GetWindow(hwnd, GW_HWNDNEXT)
			' DoEvents lets queued messages run between windows, so other code may execute during
			' the walk.
			Application.DoEvents()
		Loop 
		
		
	End Function
	
	<System.STAThread()> Public Sub Main()
		
		On Error GoTo ErrHandler
		
		Dim retCode As Integer
		Dim lResult As Integer
		
		' Startup stops at once when IsSecondInstance returns -1, before any event signal, process
		' check or database work.
		If IsSecondInstance = -1 Then Exit Sub
        ''name of the event should be unique in the calling dll try to include your guid
        retCode = OpenEvent(EVENT_ALL_ACCESS, 1, "6AB27F04-4706-4110-87C0-16C481923508_START_COMPASS")
        ' OpenEvent returns 0 when no process has created this named event, and then nothing is
        ' signalled. The handle is closed after SetEvent so this process keeps no reference to the
        ' event.
        If retCode <> 0 Then
            lResult = SetEvent(retCode)
            'Close the handle
            CloseHandle(retCode)
        End If

        Dim i4 As Integer
		
        Dim blnDatabaseManagerisRunning As Boolean
        Dim strChildAppName As String
        strChildAppName = "DatabaseManagementUtility"
        i4 = GetExistingProcess(strChildAppName)
        If i4 > 0 Then
            blnDatabaseManagerisRunning = True
        End If
        ' This program does not start while the Database Management Utility runs. Startup ends
        ' before the localizer or the session is set up, so this message is read through I18N
        ' before InitLocalizer has run.
        If blnDatabaseManagerisRunning Then
            MsgBox(I18N(316, "DatabaseManagementUtility utility is found running! Please exit from DatabaseManagementUtility and then launch Compass. "), MsgBoxStyle.Exclamation, Download_Caption)
            Exit Sub
        End If

        Dim blnschedulerisRunning As Boolean
        blnschedulerisRunning = False
        i4 = -1

        strChildAppName = SCHEDULER_UI_EXE
        i4 = GetExistingProcess(strChildAppName)

        ' The scheduler is looked for under both its short and its long executable name, and
        ' either one counts as running.
        If (i4 > 0) Then
            blnschedulerisRunning = True
        Else
            strChildAppName = SCHEDULER_UI_EXE_LONG
            i4 = GetExistingProcess(strChildAppName)
            If (i4 > 0) Then
                blnschedulerisRunning = True
            End If
        End If

        ' KillCompassApps is started only when the scheduler is not found under either name.
        If Not blnschedulerisRunning Then
            '---Put the call to Kill all Compass processes here
            LogTraceInfo(0, "Download32.exe->Main", "KillAllCompassProcess-start")
            Dim objSysUtil As New SystemUtilityDNET.clsIniFile
            Dim strcompasspath As String
            Dim strprogramName As String
            ' Without an exepath entry, the default c:\Compass folder is used.
            strcompasspath = objSysUtil.ini_get("programs", "exepath", "c:\Compass")
            strprogramName = strcompasspath & "\KillCompassApps.exe"
            Call StartChildAppSynchronous(strprogramName, 10)
            If Not objSysUtil Is Nothing Then
                objSysUtil = Nothing
            End If
            LogTraceInfo(0, "Download32.exe->Main", "KillAllCompassProcess-End")
        End If

        LogTraceInfo(0, "Download32.exe->Main", "InitLocalizer-Start")
        ' The localizer and the Shell32 module are set up here, before the captions below are read
        ' through I18N.
        Call InitLocalizer()
        LogTraceInfo(0, "Download32.exe->Main", "InitLocalizer-Ends")

        LogTraceInfo(0, "Download32.exe->Main", "SetI8NModule-Starts")
        Call SetI8NModule("Shell32", "Shell")
        LogTraceInfo(0, "Download32.exe->Main", "SetI8NModule-Ends")


        Dim objSysTemUtility As SystemUtilityDNET.ClsCommonFunctions

        objSysTemUtility = New ClsCommonFunctions
        If Not objSysTemUtility Is Nothing Then
            blnSupport16BitApps = objSysTemUtility.Support16BitApps()
            objSysTemUtility = Nothing
        End If
		
		' blnIsVista is True exactly when 16-bit applications are not supported.
		' ChangeNetworkLibrary below runs only in that case, and only after GetOdbcValue.
		blnIsVista = Not blnSupport16BitApps
        LogTraceInfo(0, "Download32.exe->Main", "blnIsVista = Not blnSupport16BitApps")

        LogTraceInfo(0, "Download32.exe->Main", "GetOdbcValue-Start")
		Call GetOdbcValue
        LogTraceInfo(0, "Download32.exe->Main", "GetOdbcValue-Ends")

		'change the network library before each use -Vista changes.
		If blnIsVista Then
            LogTraceInfo(0, "Download32.exe->Main", "b4 calling ChangeNetworkLibrary")
            Call ChangeNetworkLibrary()
            LogTraceInfo(0, "Download32.exe->Main", "After calling ChangeNetworkLibrary")
		End If
        Download_Caption = I18N(11, DOWNLOAD32_WINDOW)
        NETWORK_WARNING = I18N(11, "Network Warning")
		UTILITY.communication_mode = 2
		UTILITY.gSQLServerIsBusy = 0
		
        LogTraceInfo(0, "Download32.exe->Main", "b4 calling OpenSession")
		Call OpenSession()
        LogTraceInfo(0, "Download32.exe->Main", "After calling OpenSession")

		Call HandleTables()
		
		Call SetRF_Entries()
        LogTraceInfo(0, "Download32.exe->Main", "before LoadFeatureOptions")
        LogTraceInfo(0, "Download32.exe->Main", "After LoadFeatureOptions")
		Dim objDB As PTDBServerDNET.clsDBProduct
		'UPGRADE_NOTE: strActiveCompaniesNoParent was upgraded to strActiveCompaniesNoParent_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim strActiveCompaniesNoParent_Renamed As String = ""

		objDB = New PTDBServerDNET.clsDBProduct
		strActiveCompaniesNoParent_Renamed = objDB.get_DBActiveCompaniesNOParents()
        LogTraceInfo(0, "Download32.exe->Main", "strActiveCompaniesNoParent =  " & strActiveCompaniesNoParent_Renamed)
		' With no active company, startup ends here, before the login dialog is shown.
		If strActiveCompaniesNoParent_Renamed = String.Empty Then
			MsgBox(I18N(312, "No Company is active. Please run the Personality Disk to enable companies or call Tech Support"), MsgBoxStyle.OkOnly, Download_Caption)
			Exit Sub
		End If
        objDB = Nothing

        Call Initialize_Company_Build()
        ' When both 106 and 107 are active, only g_IsPAC is set, because the two checks are
        ' exclusive.
        If IsCompanyActive(106, strActiveCompaniesNoParent_Renamed) Then
            g_IsPAC = True
        ElseIf IsCompanyActive(107, strActiveCompaniesNoParent_Renamed) Then
            g_IsRENVENOR = True
        End If


        ' The company name is taken from the 16-bit ini file first, then from the normal ini file,
        ' and a name found in either one ends up written to both. An empty string counts as
        ' missing, because a VB string compared with Nothing is equal when it is empty.
        If g_IsBRARANIX Then
            'Read the company name(Citadel/First Alert) from the ini file
            Dim strCompanyName As String = ""
            Dim objSysUtil As New SystemUtilityDNET.clsIniFile
            strCompanyName = objSysUtil.ini_get_16("General", "Company_name_mismatch", "")

            If strCompanyName = Nothing Then
                strCompanyName = objSysUtil.ini_get("General", "Company_name_mismatch", "")
            Else
                Call objSysUtil.ini_write("General", "Company_name_mismatch", strCompanyName)
            End If
            ' With no stored name, the operator is asked only when companies 1, 2 and 5 are all
            ' active. Otherwise First Alert is used. The chosen or default name is written to the
            ' normal ini file only.
            If strCompanyName = Nothing Then
                strCompanyName = objSysUtil.ini_get("General", "Company_name_mismatch", "")
                If IsCompanyActive(1, strActiveCompaniesNoParent_Renamed) And IsCompanyActive(2, strActiveCompaniesNoParent_Renamed) And IsCompanyActive(5, strActiveCompaniesNoParent_Renamed) Then
                    ' -1 means no choice was made. If the dialog leaves it unchanged, no case
                    ' matches, the name stays empty and nothing is written, so the question comes
                    ' up again on the next start.
                    nActiveCompy = -1
                    ' The default cursor is set so the dialog can be used, and the wait cursor is
                    ' put back after it closes.
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    frmCmpyMismatch.ShowDialog()
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    Select Case nActiveCompy
                        Case 0
                            strCompanyName = "Norvibex"
                        Case 1
                            strCompanyName = "First Alert"
                    End Select
                    LogTraceInfo(0, "Download32.exe->Main", "before objSysUtil.ini_write")
                    If Not strCompanyName = Nothing Then
                        objSysUtil.ini_write("General", "Company_name_mismatch", strCompanyName)
                    End If
                    LogTraceInfo(0, "Download32.exe->Main", "After objSysUtil.ini_write")
                Else
                    strCompanyName = "First Alert"
                    objSysUtil.ini_write("General", "Company_name_mismatch", strCompanyName)
                End If
            Else
                LogTraceInfo(0, "Download32.exe->Main", "before ini_write(")
                objSysUtil.ini_write("General", "Company_name_mismatch", strCompanyName)
                objSysUtil.ini_write_16("General", "Company_name_mismatch", strCompanyName)
                LogTraceInfo(0, "Download32.exe->Main", "After ini_write(")
            End If
            objSysUtil = Nothing
        End If

        ' This only ever sets the flag to True. When none of 1, 95, 42 or 5 is active, the flag
        ' keeps whatever value it already had.
        If IsCompanyActive(1, strActiveCompaniesNoParent_Renamed) Or _
           IsCompanyActive(95, strActiveCompaniesNoParent_Renamed) Or _
           IsCompanyActive(42, strActiveCompaniesNoParent_Renamed) Or _
           IsCompanyActive(5, strActiveCompaniesNoParent_Renamed) Then _
            gAllowLargeAcctNums = True

        If g_IsIntl And g_IsPAC Then
			Dim rs As Recordset
			rs = New Recordset
			Dim objDBstation As New DBPanelServerDNET.DBStation
			rs = objDBstation.Detail
			' These captions are written to the station record on every start when both flags are
			' set, replacing whatever values it held.
			rs.Fields("user_field1_caption").Value = "Phone Number (GSM)"
			rs.Fields("User_field2_caption").Value = "SIM ICCID"
			objDBstation.UpdateDetail(rs)
			If Not rs Is Nothing Then
				rs = Nothing
			End If

            Dim objMultiUserServ As DBPanelServerDNET.clsDisconnectedRecordset
            Dim strQuery As String

            rs = New Recordset
            objMultiUserServ = New DBPanelServerDNET.clsDisconnectedRecordset
            ' Feature 6 is not requested, so at most eight rows come back, which matches the eight
            ' slots (0 to 7) of strFeature_value.
            strQuery = "SELECT [Feature_Value] from [Global_Feature] WHERE [Feature_ID] in (1,2,3,4,5,7,8,9) ORDER BY [Feature_ID];"

            rs = objMultiUserServ.Execute(strQuery)
            If rs.RecordCount > 0 Then
                Dim strFeature_value(7) As String
                Dim nCount As Integer
                rs.MoveFirst()
                nCount = 0
                Do While Not rs.EOF
                    If Not IsDBNull(rs.Fields("Feature_Value").Value) Then
                        ' Slots are filled in row order, which is Feature_ID order 1,2,3,4,5,7,8,9.
                        ' Slots past the last row stay Nothing.
                        strFeature_value(nCount) = rs.Fields("Feature_Value").Value.ToString
                    Else
                        strFeature_value(nCount) = Nothing
                    End If
                    nCount = nCount + 1
                    rs.MoveNext()
                Loop
                Call ChangeSMSServer(strFeature_value)
            End If
            If Not rs Is Nothing Then
                rs = Nothing
            End If
            If Not objDBstation Is Nothing Then
                objDBstation = Nothing
            End If
            If Not objMultiUserServ Is Nothing Then
                objMultiUserServ = Nothing
            End If
        End If

        System.Windows.Forms.Application.EnableVisualStyles()
		System.Windows.Forms.Application.DoEvents()
        LogTraceInfo(0, "Download32.exe->Main", "After DoEvents")

        'UPGRADE_ISSUE: App property App.Title was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_issues/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        System.Reflection.Assembly.GetExecutingAssembly.GetName.Name = I18N(319, "Compass 2.0 Universal Downloader")
        LogTraceInfo(0, "Download32.exe->Main", "After Reflection")

		' The upper bound is inclusive, so gProcess must hold MAX_PROCESS_COUNT + 1 entries.
		For i4 = 0 To MAX_PROCESS_COUNT
            gProcess(i4).hProcess = 0
		Next i4
		
		gFormSplashLoaded = 1
		
		If gFormSplashLoaded = 1 Then
			If gFormSplashLoaded Then
				frmsplash.Close()
			End If
			frmpassword.ShowDialog()
			' When login did not succeed, the mutex handle is closed here before Main returns.
			If gLoggedIn = 0 Then Call CloseHandle(m_lMutex)
		Else
			'UPGRADE_WARNING: Cursor property frmsplash.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			'UPGRADE_WARNING: Visible property of frmsplash.Lbldesc has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
			frmsplash.Lbldesc.Visible = False
			'UPGRADE_WARNING: Enabled property of frmsplash.cmdOK has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AAAD-4069-B0D6-D9BB4BE0567C"'
			frmsplash.cmdOK.Enabled = True
		End If
		
		Exit Sub
		
' Errors 364 and 91 (object variable not set) are skipped silently. Any other error is shown and
' the mutex handle is closed. Resume Next then carries on with the line after the failing one, so
' startup continues.
ErrHandler: 
		'UPGRADE_WARNING: VB.ErrObject has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="BA08EC03-DEE7-4414-AC8B-F2A39DC34904"'
		Select Case Err.Number
			Case 364 'History Increment Error
				Resume Next
			Case 91
				Resume Next
		End Select
		DisplayErrorMsg(Err.Number, Err.Description, "Main")
		Call CloseHandle(m_lMutex) 'Release the Mutex object
		Resume Next
	End Sub
	
	''' <summary>
	''' Ends the program when another process with the same name is running. GetProcessesByName
	''' includes this process, so an upper bound above 0 means at least two. End stops the program
	''' at once, without the usual form closing events.
	''' </summary>
	Public Sub secondinstance()
		Dim retval As Short
		Dim lParentHwnd As Short
		'UPGRADE_WARNING: VB.App.PrevInstance() has been upgraded to System.Diagnostics.Process.GetProcessesByName(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="98B87B1A-9E31-4A59-8B00-5C04F5CB5B5C"'
		If UBound(System.Diagnostics.Process.GetProcessesByName((System.Diagnostics.Process.GetCurrentProcess.ProcessName))) > 0 Then
            'UPGRADE_ISSUE: App property App.Title was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_issues/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            System.Reflection.Assembly.GetExecutingAssembly.GetName.Name = I18N(320, "Second Downloader")
            If lParentHwnd = 0 Then
                MsgBox(I18N(321, "You can only run one copy of the Windows Downloader.") & vbNewLine & I18N(322, "Try Ctrl-Esc after choosing OK for this message."), MsgBoxStyle.SystemModal Or MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Download_Caption)
                End
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object lParentHwnd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				retval = ShowWindow(lParentHwnd, 1)
				'UPGRADE_WARNING: Couldn't resolve default property of object lParentHwnd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				retval = SFocus(lParentHwnd)
			End If
			End
		End If
	End Sub
End Module
