' Module-level helpers behind the subscriber (customer account) screens: they start the scheduler
' executable for one account, build the panel-revision filter used to page subscriber lists from
' the session station, and carry out delete, restore and purge on accounts. Accounts whose product
' row has panel_name_id 1002 go through the site-details objects and the station's Piranha calls,
' and all others go through clsSubscriber and the plain station calls. IterateSubscriberRecordset
' and IterateSubscriberRecordset_pri walk a list, ask for one confirmation, then call
' DeleteAccount, RestoreAccount, PurgeAccount or their Piranha variants for each row. The shared
' mobjstation field, and gObjStation in the list loaders, are set from gobjSession.Station the
' first time they are found empty. Most procedures report errors through DisplayErrorMsg or a
' message box instead of returning them.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module Subscribers
	'======================================================================
	'Need to use Station object instead of DBAccount object
	'Move As much validations to Station Object instead of Subscriber object
	'Subscriber object exposes properties and Station objects has business logics
	'======================================================================
	'May not be needed, so will take this off on final release
	Private mobjstation As CompassStationServer.clsStation
	''' <summary>
	''' Filled by DefaultAccount and by RestoreAccount. DefaultAccount releases it on exit, while
	''' RestoreAccount leaves its last loaded subscriber in place.
	''' </summary>
	Private mSelectedSubscriber As PanelServer.clsSubscriber
	Public arrMapRevIDToText(,) As String

	Public nCountMigratableList As Short

	''' <summary>
	''' These values serve as SubscriberType for the loaders and as the action code for the iterate
	''' procedures. DELETED_SUBSCRIBERS and CMD_RESTORE share the value 0, so action 0 means restore
	''' and 2 (CMD_DELETE) means delete. Any other action value, such as CMD_PURGE = 1, purges.
	''' </summary>
	Public Const PURGED_SUBSCRIBERS As Short = -1
	Public Const ACTIVE_SUBSCRIBERS As Short = 1
	Public Const TEMPLATE_SUBSCRIBERS As Short = 2
	Public Const DELETED_SUBSCRIBERS As Short = 0
	Public Const CMD_RESTORE As Short = 0
	Public Const CMD_PURGE As Short = 1
	Public Const CMD_DELETE As Short = 2
	''' <summary>
	''' Child-application identifiers. Schedule is passed to ChildApp.StartChildAppSynchronous when
	''' the scheduler starts; the call sites write it as SCHEDULE, and Visual Basic names ignore
	''' case.
	''' </summary>
	Public Const MODEMSETUP As Short = 1
	Public Const Schedule As Short = 2
	Public Const VIEWER As Short = 3
	Public Const UNATTENDED As Short = 4
	Public Const EXPORTUTIL As Short = 6
	Public Const PA32 As Short = 7
	Public Const PROCESS_EVENTVIEWER As Integer = 5
	Public Const BUGREPORTER As Integer = 8
	Public Const FUTILITY As Short = 9
	Public Const KILLEXES As Short = 10
	Public Const SMSBROADCAST As Short = 11
	Public Const APPLAUNCHER As Short = 12

	Public New_ExportCriteria As clsSort

	''' <summary>
	''' Builds a scheduler command line for one account that also carries the group and panel
	''' revision IDs, then starts it through ChildApp. A non-positive accountId returns at once. If
	''' the account's detail recordset is missing or empty, a message is shown and nothing is
	''' launched. The executable name comes from Products.SchedulerEXEName for the account's
	''' panel_type_rev_id, and an empty name stops with message 753.
	''' </summary>
	Public Sub ScheduleSubscriberCommMDL(ByVal accountId As Integer, ByVal l32BitSupports As Integer, ByVal groupID As Integer)
		' Purpose is to start schedule exe without going through
		' The NT service
		On Error GoTo PROC_ERR

		Dim strProgramExe As String
		Dim oProg As SystemUtilityDNET.clsIniFile
		Dim l As Integer
		Dim rec As ADODB.Recordset
		Dim strClientEXE As String
		Dim intPanelTyperevId As Integer
		Dim l_blnOa As String
		Dim Subscriber As PanelServer.clsSubscriber

		If accountId <= 0 Then
			Exit Sub
		Else
			oProg = New SystemUtilityDNET.clsIniFile
			If oProg Is Nothing Then
				Exit Sub
			Else
				strClientEXE = oProg.ini_get("Programs", "exepath", "c:\compass\exe")
				' The exepath setting (default c:\compass\exe) becomes the folder prefix unless
				' its upper-case form equals the current directory with a trailing backslash. In
				' that case the prefix is empty and the command starts with a backslash. For
				' example, exepath D:\APP\ with current directory D:\APP gives an empty prefix.
				' Exepath D:\APP with the same directory does not match, so D:\APP is kept.
				If UCase(strClientEXE) <> CurDir() & IIf(Right(CurDir(), 1) <> "\", "\", "") Then
					strProgramExe = strClientEXE
				Else
					strProgramExe = ""
				End If
				rec = New ADODB.Recordset
				Subscriber = New PanelServer.clsSubscriber
				Subscriber.Load(gobjSession, accountId, "", "")
				rec = Subscriber.Detail()
				If (Not rec Is Nothing) Then
					If rec.EOF Then
						strResInfo = mobjCompassErrRes.Description(725)
						MsgBox(CStr(accountId) & Chr(13) & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
						GoTo ExitProc
					End If
				Else
					strResInfo = mobjCompassErrRes.Description(1001)
					MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
					GoTo ExitProc
				End If

				' This panel revision selects the scheduler executable and also fills the
				' Panel_Type_Rev_ID switch.
				intPanelTyperevId = rec.Fields.Item("panel_type_rev_id").Value

				Dim strtempexename As String = Products.SchedulerEXEName(intPanelTyperevId)
				If strtempexename = "" Then 'not able get the exe name for the panel_type_rev_id.
					strResInfo = mobjCompassErrRes.Description(753)
					MsgBox(strResInfo & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
				Else
					' A value of 1, or -1 (Visual Basic True), selects 32-bit. Any other value,
					' including 0, selects 16-bit.
					If l32BitSupports = 1 Or l32BitSupports = -1 Then
						l = 32
					Else
						l = 16
					End If
					' InStr returns a position, so a match of "client" anywhere, in any letter
					' case, takes the client branch. A 16-bit account swaps the name for the
					' PanelSupported/FBII16BitApp entry (default Client_16.exe) and later adds
					' /LaunchedFrom20=1. The client switches are /account_id with an underscore,
					' /m=I, /schedule and /NOVER.
					If InStr(1, strtempexename, "client", CompareMethod.Text) Then
						' "in client exe we have _16.exe for 16 bit and .exe for 32 bit support"
						If l = 16 Then
							strtempexename = oProg.ini_get("PanelSupported", "FBII16BitApp", "Client_16.exe")
						End If
						strProgramExe = strProgramExe & "\" & strtempexename
						strProgramExe = strProgramExe & " /account_id=" & CStr(accountId) & " /m=I  /schedule  /NOVER"

						strProgramExe = strProgramExe & " /Group_id=" & groupID
						strProgramExe = strProgramExe & " /Panel_Type_Rev_ID=" & intPanelTyperevId

						If l = 16 Then
							strProgramExe = strProgramExe & " /LaunchedFrom20=1"
						End If
					Else
						' Other executables get /accountid without an underscore and /HybridMode
						' set to 32 or 16. For example, account 42, group 7, revision 15, 32-bit,
						' prefix C:\compass\exe and scheduler name S.exe give
						' "C:\compass\exe\S.exe /accountid=42 /Group_id=7 /Panel_Type_Rev_ID=15
						' /HybridMode=32", followed by /odbc and /u.
						strProgramExe = strProgramExe & "\" & strtempexename
						strProgramExe = strProgramExe & " /accountid=" & CStr(accountId)

						strProgramExe = strProgramExe & " /Group_id=" & groupID
						strProgramExe = strProgramExe & " /Panel_Type_Rev_ID=" & intPanelTyperevId

						strProgramExe = strProgramExe & " /HybridMode=" & l
					End If
					If gODBC = 1 Then
						l_blnOa = "1"
					Else
						l_blnOa = "0"
					End If
					' Str puts a leading space before a non-negative number, and Trim removes it,
					' so signon 5 gives /u=5. The gODBC value is written unchanged.
					strProgramExe = strProgramExe & " /odbc=" & gODBC & " /u=" & Trim(Str(gSignonId))
					' The flag is set before the launch call, so it is already True if
					' StartChildAppSynchronous raises an error.
					blnSchedulerOpen = True
					ChildApp.StartChildAppSynchronous(strProgramExe, SCHEDULE, False)
				End If
			End If
		End If
' The normal path, the early message exits and the error handler all end here, where the recordset
' and subscriber references are dropped.
ExitProc:
		If Not rec Is Nothing Then
			rec = Nothing
		End If
		If Not Subscriber Is Nothing Then
			Subscriber = Nothing
		End If
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "ScheduleSubscriberCommMDL")
		End Select
		Resume ExitProc
	End Sub
	''' <summary>
	''' Starts the scheduler for one account in the same way as ScheduleSubscriberCommMDL, but with
	''' no group or revision switches, /odbc fixed at 1, and the caller's mode appended last as
	''' /mode. When bFocus is True the scheduler-name lookup must still succeed, but the command
	''' always uses Schedule.exe with /HybridMode=32, whatever l32BitSupports says.
	''' </summary>
	Public Sub ScheduleSubscriberComm(ByVal accountId As Integer, ByVal l32BitSupports As Integer, ByVal mode As Integer, Optional ByVal bFocus As Boolean = False)
		' Purpose is to start schedule exe MODALY
		' It will lock the Cust. screen
		On Error GoTo PROC_ERR

		Dim strProgramExe As String
		Dim oProg As SystemUtilityDNET.clsIniFile
		Dim l As Integer
		Dim rec As ADODB.Recordset
		Dim strClientEXE As String
		Dim intPanelTyperevId As Integer
		Dim strtempexename As String
		Dim Subscriber As PanelServer.clsSubscriber

		If accountId <= 0 Then
			Exit Sub
		Else
			oProg = New SystemUtilityDNET.clsIniFile
			If oProg Is Nothing Then
				Exit Sub
			Else
				strClientEXE = oProg.ini_get("Programs", "exepath", "c:\compass\exe")
				If UCase(strClientEXE) <> CurDir() & IIf(Right(CurDir(), 1) <> "\", "\", "") Then
					strProgramExe = strClientEXE
				Else
					strProgramExe = ""
				End If
				rec = New ADODB.Recordset
				Subscriber = New PanelServer.clsSubscriber
				Subscriber.Load(gobjSession, accountId, "", "")
				rec = Subscriber.Detail()
				If (Not rec Is Nothing) Then
					If rec.EOF Then
						strResInfo = mobjCompassErrRes.Description(725)
						MsgBox(CStr(accountId) & Chr(13) & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
						GoTo ExitProc
					End If
				Else
					strResInfo = mobjCompassErrRes.Description(1001)
					MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
					GoTo ExitProc
				End If

				intPanelTyperevId = CInt(rec.Fields.Item("panel_type_rev_id").Value)

				'get the Schedule module name
				strtempexename = Products.SchedulerEXEName(intPanelTyperevId)
				If strtempexename = "" Then 'not able get the exe name for the panel_type_rev_id.
					strResInfo = mobjCompassErrRes.Description(753)
					MsgBox(strResInfo & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, I18N(57, "Company ID is Future"))
				Else
					If l32BitSupports = 1 Or l32BitSupports = -1 Then
						l = 32
					Else
						l = 16
					End If
					If bFocus Then
						strProgramExe = strProgramExe & "\Schedule.exe"
						strProgramExe = strProgramExe & " /accountid=" & CStr(accountId)

						strProgramExe = strProgramExe & " /HybridMode=" & 32

					ElseIf InStr(1, strtempexename, "client", CompareMethod.Text) Then
						' "in client exe we have _16.exe for 16 bit and .exe for 32 bit support"
						If l = 16 Then
							strtempexename = oProg.ini_get("PanelSupported", "FBII16BitApp", "Client_16.exe")
						End If
						strProgramExe = strProgramExe & "\" & strtempexename
						strProgramExe = strProgramExe & " /account_id=" & CStr(accountId) & " /m=I  /schedule  /NOVER"

						If l = 16 Then
							strProgramExe = strProgramExe & " /LaunchedFrom20=1"
						End If
					Else
						strProgramExe = strProgramExe & "\" & strtempexename
						strProgramExe = strProgramExe & " /accountid=" & CStr(accountId)
						strProgramExe = strProgramExe & " /HybridMode=" & l
					End If
					' Here the odbc switch is the literal 1, not gODBC. /mode comes after /u,
					' giving for example "... /odbc=1 /u=5 /mode=3".
					strProgramExe = strProgramExe & " /odbc=1 /u=" & Trim(Str(gSignonId))

					blnSchedulerOpen = True
					strProgramExe = strProgramExe & " /mode=" & mode
					ChildApp.StartChildAppSynchronous(strProgramExe, SCHEDULE, False)
				End If
			End If
		End If
ExitProc:
		If Not rec Is Nothing Then
			rec = Nothing
		End If
		If Not Subscriber Is Nothing Then
			Subscriber = Nothing
		End If
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "ScheduleSubscriberComm")
		End Select
		Resume ExitProc
	End Sub
	''' <summary>
	''' Passes the account to DBSubscriber.MarkJobsForDeletion, and any error goes to
	''' DisplayErrorMsg.
	''' </summary>
	Public Sub DeleteJobsforAccount(ByVal Account_ID As Integer)
		'get all the panels that are marked for deletion based on the system
		'perform the necessary action.
		On Error GoTo PROC_ERR
		Dim objsubscriber As DBPanelServerDNET.DBSubscriber
		Dim result As Integer
		'The most common case is where we mark the panel for deletion.
		objsubscriber = New DBPanelServerDNET.DBSubscriber
		If objsubscriber Is Nothing Then
			Exit Sub
		Else
			result = objsubscriber.MarkJobsForDeletion(Account_ID)
		End If
ExitProc:
		If Not objsubscriber Is Nothing Then
			objsubscriber = Nothing
		End If
		Exit Sub
PROC_ERR:
		DisplayErrorMsg(Err.Number, Err.Description, "DeleteJobsforAccount")
		Resume ExitProc
	End Sub
	''' <summary>
	''' Marks one account as deleted through the shared station, then logs history entry 2164 with
	''' the panel and user IDs. The product list is filtered to lPanelId to read its panel_name_id.
	''' A value of 1002 selects MarkForDeletionInPiranha; any other value selects MarkForDeletion,
	''' including 0 when no product row matches. A result of 707 shows message 1004, but the history
	''' entry is still written.
	''' </summary>
	Public Sub DeleteAccount(ByVal Account_ID As Integer, ByVal lPanelId As Integer, ByVal lUserId As Integer)
		'
		'set that particular record with deleted attribute

		Dim result As Integer
		Dim RECOID As Integer
		On Error GoTo PROC_ERR
		If mobjstation Is Nothing Then
			mobjstation = New CompassStationServer.clsStation
			mobjstation = gobjSession.Station
		End If
		' The shared product recordset's filter is saved and put back after the lookup, so other
		' users of grecAllProducts keep their own view.
		Dim strCurrentFilter As Object = Products.grecAllProducts.Filter
		Products.grecAllProducts.Filter = "panel_type_rev_id=" & lPanelId
		RECOID = 0
		If Products.grecAllProducts.RecordCount > 0 Then
			RECOID = Products.grecAllProducts.Fields.Item("panel_name_id").Value
		End If
		Products.grecAllProducts.Filter = strCurrentFilter

		If RECOID <> 1002 Then
			result = mobjstation.MarkForDeletion(Account_ID)  'this would change the Account record only
		Else
			result = mobjstation.MarkForDeletionInPiranha(Account_ID)
		End If
		If result = 707 Then
			strResInfo = mobjCompassErrRes.Description(1004)
			MsgBox(strResInfo, 0, DOWNLOAD_CAPTION)
		End If
		LogHistory(2164, "----", "ACCOUNT DELETED", lPanelId, lUserId, 1)
ExitProc:
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			' This error number is reported as an account already in the deleted list that must be
			' purged first. Every other error goes to DisplayErrorMsg.
			Case -2147217900
				strResInfo = I18N(374, "This Record is already there in Deleted list.") & Chr(13) & I18N(375, "Please purge it before deleting the same record from the customer list.")
				MsgBox(strResInfo, 64, DOWNLOAD_CAPTION)
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "DeleteAccount")
		End Select
		Resume ExitProc
	End Sub

	''' <summary>
	''' Returns the upper-cased operator name, then " as of " and the in-use time when that time is
	''' not null, then a carriage return. This happens only when InUse is non-zero. When
	''' objSubscriber is Nothing or not in use, the result is Nothing, which Visual Basic treats as
	''' equal to "". Callers can therefore test the result against an empty string.
	''' </summary>
	Public Function InUseMessage(ByVal objSubscriber As PanelServer.clsSubscriber) As String

		Dim recTemp As ADODB.Recordset
		Dim sTemp As String
		Dim nSignonTempId As Integer
		Dim tdOldOperatorDate As Object
		On Error GoTo PROC_ERR
		'check the in use status from that result.
		'this code is tested for this particular scenario
		If Not objSubscriber Is Nothing Then
			Dim sttus As Short
			sttus = objSubscriber.InUse
			If Not sttus = False Then
				recTemp = New ADODB.Recordset
				recTemp = objSubscriber.CurrentUseage
				' CurrentUseage supplies the usage row. The "" & prefix turns a null name into an
				' empty string.
				sTemp = "" & recTemp.Fields.Item("Name").Value
				nSignonTempId = "" & recTemp.Fields.Item("Operator_id").Value
				tdOldOperatorDate = recTemp.Fields.Item("operator_Date").Value
				If Not IsDBNull(nSignonTempId) Then
					If Not IsDBNull(tdOldOperatorDate) Then
						' English, or a blank language setting, gets a month-first date with a
						' 12-hour time and an A or P marker. Other languages get a day-first date
						' followed by the system time format (ttttt).
						If UTILITY.gLanguage = "English" Or Trim(UTILITY.gLanguage) = "" Then
							InUseMessage = Trim(UCase(sTemp)) & I18N(516, " as of ") & VB6.Format(tdOldOperatorDate, "mmm/dd hh:nn A/P") & Chr(13)
						Else
							InUseMessage = Trim(UCase(sTemp)) & I18N(516, " as of ") & VB6.Format(tdOldOperatorDate, "dd/mmm ttttt") & Chr(13)
						End If
					Else
						InUseMessage = Trim(UCase(sTemp)) & Chr(13)
					End If
				End If
			End If
		End If
ExitProc:
		If Not recTemp Is Nothing Then
			recTemp = Nothing
		End If
		Exit Function
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "InUseMessage")
		End Select
		Resume ExitProc
	End Function
	''' <summary>
	''' Applies restore, delete or purge to each row of the dataset's first table, taking
	''' Account_ID, panel_type_rev_id, receiver_group and account_number from the row. One OK/Cancel
	''' confirmation comes before the first row. Cancel, or Escape pressed during the loop, jumps
	''' straight to ExitProc and skips the summary messages. Accounts that could not be handled only
	''' set flags, and each flag gives one message after the loop. A Nothing dataset shows message
	''' 754, 755 or 756 instead.
	''' </summary>
	Public Sub IterateSubscriberRecordset_pri(ByVal recSubscribers As DataSet, ByVal action As Short)
		'This procedure evaluates the records at the specified cursor.
		On Error GoTo PROC_ERR
		Dim lStationNo, lrecoid As Integer
		Dim ActionCtr As Short
		Dim blnDeleteError, blnSkippedSomeAccounts, blnDeleteAccount, skippedAccountsInUse As Boolean
		Dim nTempStationID As Integer
		Dim InUseMsg, sTempAcctNumber, sTempRG, sTemp As String
		Dim objsubscriber As PanelServer.clsSubscriber
		Dim objSiteDetails As PanelServer.clsSiteDetails
		Dim dbobjSubscribers As DBPanelServerDNET.DBSubscriber
		Dim dbobjSiteDetails As DBPanelServerDNET.DBSiteDetails
		Dim RSSubscriberDetails As ADODB.Recordset
		objsubscriber = New PanelServer.clsSubscriber
		objSiteDetails = New PanelServer.clsSiteDetails
		RSSubscriberDetails = New ADODB.Recordset
		skippedAccountsInUse = False
		If recSubscribers Is Nothing Then
			'If No Records to Display
			If action = DELETED_SUBSCRIBERS Then  'Restore
				strResInfo = mobjCompassErrRes.Description(754)
				MsgBox(strResInfo, 16, DOWNLOAD_CAPTION)
			ElseIf action = CMD_DELETE Then  'delete
				strResInfo = mobjCompassErrRes.Description(755)
				MsgBox(strResInfo, 16, DOWNLOAD_CAPTION)
			Else  'purge
				strResInfo = mobjCompassErrRes.Description(756)
				MsgBox(strResInfo, 16, DOWNLOAD_CAPTION)
			End If
		Else
			Dim nRetState As Short
			' 27 is the Escape virtual-key code. This first reading is thrown away, so an Escape
			' press noted before the procedure began does not stop the loop's own checks.
			nRetState = GetAsyncKeyState(27)
			' ActionCtr is a Short used as a flag: False (0) until the user confirms, then True
			' (-1). This way the prompt appears only once per call.
			ActionCtr = False
			'If Action is restore
			If action = DELETED_SUBSCRIBERS Then  'Restore
				InUseMsg = I18N(508, "You are about to restore all records, do you wish to continue? ") & Chr(13)
				InUseMsg = InUseMsg & I18N(507, "Restore the customer's data?") & Chr(13) & Chr(13)
				'If action is delete
			ElseIf action = CMD_DELETE Then  'delete
				InUseMsg = I18N(504, "You are about to delete all customer list records, do you wish to continue?") & Chr(13)
			Else  'If action is Purge
				InUseMsg = I18N(505, "You are about to purge all records, do you wish to continue? ") & Chr(13)
				InUseMsg = InUseMsg & I18N(506, "Warning: All customer data (including HISTORY DATA) will be purged from the system!") & Chr(13) & Chr(13)
			End If
			dbobjSubscribers = New DBPanelServerDNET.DBSubscriber
			dbobjSiteDetails = New DBPanelServerDNET.DBSiteDetails
			If dbobjSubscribers Is Nothing Or dbobjSiteDetails Is Nothing Then
				GoTo ExitProc
			End If

			With recSubscribers.Tables(0)
				System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
				Dim iRow As Integer

				' With zero rows the loop is skipped, so no confirmation is shown and no summary
				' flag is set.
				For iRow = 0 To .Rows.Count - 1

					nRetState = GetAsyncKeyState(27)
					If nRetState Then
						GoTo ExitProc
					End If
					If Not ActionCtr Then
						If MsgBox(InUseMsg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, I18N(549, "Purge All Record Warning")) = MsgBoxResult.Cancel Then
							GoTo ExitProc
						Else
							ActionCtr = True
						End If
					End If

					lStationNo = .Rows(iRow).Item("Account_ID").ToString

					nTempStationID = .Rows(iRow).Item("panel_type_rev_id").ToString

					' getAllProducts runs for every row before the filter is applied. The matching
					' product's panel_name_id picks the branch. An unknown revision leaves 0,
					' which falls into the subscriber branch.
					getAllProducts()
					Dim strCurrentFilter As Object = grecAllProducts.Filter
					grecAllProducts.Filter = "panel_type_rev_id=" & nTempStationID
					Dim gridpanelNameid As Integer = 0
					If grecAllProducts.RecordCount > 0 Then
						gridpanelNameid = grecAllProducts.Fields.Item("panel_name_id").Value
					End If
					grecAllProducts.Filter = strCurrentFilter

					If gridpanelNameid <> 1002 Then
						objsubscriber.Load(gobjSession, lStationNo, "", "")
						RSSubscriberDetails = objsubscriber.Detail
						sTempRG = .Rows(iRow).Item("receiver_group").ToString
						sTempAcctNumber = .Rows(iRow).Item("account_number").ToString
						' Panel_ID becomes the lPanelId argument when this account is passed to
						' DeleteAccount below.
						lrecoid = RSSubscriberDetails.Fields.Item("Panel_ID").Value
						'If restore is pressed
						If action = DELETED_SUBSCRIBERS Then   'if action is restore
							' If the same account number and receiver group are already available
							' among active accounts, the restore is skipped and the summary flag
							' is set. Otherwise RestoreAccount runs its own checks before
							' restoring.
							If dbobjSubscribers.IsAccountAvailable(sTempAcctNumber, sTempRG) Then
								blnDeleteAccount = True
							Else
								RestoreAccount(lStationNo, sTempRG, sTempAcctNumber)
							End If
						ElseIf action = CMD_DELETE Then
							' Delete is refused when the same pair is already among the deleted
							' accounts. Otherwise the subscriber is reloaded and checked. A
							' non-null group_id (a Mass Download assignment) or a non-empty in-use
							' message skips the account and sets its own summary flag.
							If dbobjSubscribers.IsAccountDeleted(sTempAcctNumber, sTempRG) = True Then
								blnDeleteError = True
							Else

								objsubscriber.Load(gobjSession, lStationNo, "", "")
								RSSubscriberDetails = objsubscriber.Detail
								' Reusing InUseMsg here is harmless, because the confirmation
								' prompt was already shown when ActionCtr was set on the first
								' row.
								InUseMsg = InUseMessage(objsubscriber)

								'Changed for Mass Download Enhancement
								If IsDBNull(RSSubscriberDetails.Fields.Item("group_id").Value) Then
									If InUseMsg = "" Then
										DeleteAccount((lStationNo), lrecoid, gSignonId)
									Else
										skippedAccountsInUse = True
									End If
								Else
									blnSkippedSomeAccounts = True
								End If
								'Changes Ends Here
							End If
						Else
							' Any action other than 0 or 2 purges the account with no further
							' check.
							PurgeAccount(lStationNo)
						End If
					Else
						' Site-details branch. The site name is passed where the subscriber branch
						' passes the receiver group, and the product revision goes to
						' DeleteAccount. This branch makes no in-use or Mass Download check before
						' deleting.
						objSiteDetails.Load(gobjSession, lStationNo, "", "")
						RSSubscriberDetails = objSiteDetails.Detail
						sTemp = RSSubscriberDetails.Fields.Item("site_name").Value
						sTempAcctNumber = RSSubscriberDetails.Fields.Item("account_number").Value
						lrecoid = RSSubscriberDetails.Fields.Item("panel_type_rev_id").Value
						'If restore is pressed
						If action = DELETED_SUBSCRIBERS Then   'if action is restore
							If dbobjSiteDetails.IsAccountAvailable(sTempAcctNumber, sTemp) Then
								blnDeleteAccount = True
							Else
								RestorePiranhaAccount(lStationNo, sTemp, sTempAcctNumber)
							End If
						ElseIf action = CMD_DELETE Then
							If dbobjSiteDetails.IsAccountDeleted(sTempAcctNumber, sTemp) = True Then
								blnDeleteError = True
							Else
								DeleteAccount((lStationNo), lrecoid, gSignonId)
							End If
						Else
							PurgePiranhaAccount(lStationNo)
						End If

					End If
				Next
			End With

			' Each kind of skipped account produces at most one message after the loop, however
			' many rows it affected.
			If blnDeleteError Then
				strResInfo = I18N(60, "Some of the accounts are not deleted,") & Chr(13) & I18N(61, "Since Account(s) with the same Receiver Group/Account Number combination exist(s) in the Deleted accounts.") & Chr(13) & I18N(62, "Please Purge those accounts before deleting !")
				MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
			End If
			If blnDeleteAccount Then
				strResInfo = I18N(63, "Some of the accounts are not Restored,") & Chr(13) & I18N(61, "Since Account(s) with the same Receiver Group/Account Number combination exist(s) in the Deleted accounts.") & Chr(13) & I18N(62, "Please Purge those accounts before deleting !")
				MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
			End If
			'Changed for Mass Download Enhancement
			If blnSkippedSomeAccounts Then
				MsgBox(I18N(380, "Accounts assigned to the Mass Download Job name cannot be deleted.Please unassign and then proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			End If
			'Changes Ends Here
			'Bug 8441 If the account is in use it cannot be deleted.
			If skippedAccountsInUse Then
				MsgBox("Accounts in use cannot be deleted.Accounts might be open by some other operator", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			End If
		End If
' The wait cursor set before the loop is reset here on every exit path, including Escape, Cancel
' and errors.
ExitProc:
		If Not RSSubscriberDetails Is Nothing Then
			RSSubscriberDetails = Nothing
		End If
		If Not objsubscriber Is Nothing Then
			objsubscriber = Nothing
		End If
		System.Windows.Forms.Cursor.Current = Cursors.Default
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "IterateSubscriberRecordset")
		End Select
		Resume ExitProc
	End Sub
	''' <summary>
	''' Builds the panel-revision array that limits a subscriber page, then calls
	''' gObjStation.LoadSubscribers. If the criteria name a product and AllRevs equals True (-1),
	''' every revision of that product is listed; otherwise only the product ID is listed. With no
	''' product, a hybrid option of 0 and g_blnOnly32BitPanels set, every 32-bit product revision is
	''' listed instead. If no rule applies, the array stays unassigned.
	''' </summary>
	Public Function LoadSubscribers(ByVal SubscriberType As Short, ByRef New_criteria As clsSort, ByRef nCtPage As Short) As ADODB.Recordset
		Dim rec_Renamed As New ADODB.Recordset
		Dim pRev_Renamed As ADODB.Recordset
		Dim objProducts As PTServerDNET.clsProducts
		Dim intCounter As Short
		Dim intPanelPower, i, iPanel32Bit As Integer
		Dim intAllPanelRevs() As Integer
		Dim nPanelStarting As Short
		'
		Dim rRev_Renamed As ADODB.Recordset
		On Error GoTo PROC_ERR

		Dim nIndex As Short
		Dim strRCVR_CriteriaEntered, strBeginning As String
		Dim nPTRID, nAllRevs As Integer
		If New_criteria Is Nothing Then
			nIndex = 0
			strRCVR_CriteriaEntered = ""
			strBeginning = ""
			nPTRID = 0
			nAllRevs = -1
		Else
			With New_criteria
				nIndex = .Index
				strRCVR_CriteriaEntered = .rcvr
				strBeginning = .Begin
				nPTRID = .ptrid
				nAllRevs = .AllRevs
			End With
		End If
		If nPTRID <> 0 Then

			If nAllRevs = True Then
				pRev_Renamed = New ADODB.Recordset
				objProducts = New PTServerDNET.clsProducts
				pRev_Renamed = objProducts.PanelTypeAllRevs(nPTRID)
				If Not pRev_Renamed Is Nothing Then
					Dim varPanelsArray(,) As Object
					' GetRows returns a two-dimensional array indexed (field, row) that holds only
					' panel_type_rev_id, so UBound of dimension 2 is the last row index. For three
					' revisions UBound is 2 and ReDim gives slots 0 to 3. The loop fills slots 0
					' to 2, and slot 3 stays 0.
					varPanelsArray = pRev_Renamed.GetRows(-1, ADODB.BookmarkEnum.adBookmarkFirst, "panel_type_rev_id")
					intPanelPower = UBound(varPanelsArray, 2) 'get max value of panel array
					ReDim intAllPanelRevs(intPanelPower + 1)

					For intCounter = 0 To intPanelPower
						intAllPanelRevs(intCounter) = varPanelsArray(0, intCounter)
					Next
					pRev_Renamed = Nothing
				End If
			Else
				' ReDim(1) gives two slots. The product ID goes in slot 0, and slot 1 stays 0.
				ReDim intAllPanelRevs(1)
				intAllPanelRevs(0) = nPTRID
			End If
		End If

		' This branch needs nPTRID to be 0, so it never overwrites an array built above. Filtering
		' a clone leaves the filter and position of grecAllProducts unchanged. For four matching
		' revisions, ReDim gives slots 0 to 4, the loop fills slots 0 to 3, and slot 4 stays 0.
		If nPTRID = 0 And g_lHybridOption = 0 And g_blnOnly32BitPanels Then
			rRev_Renamed = grecAllProducts.Clone(ADODB.LockTypeEnum.adLockUnspecified)
			rRev_Renamed.Filter = "[32BitSupports] = 1"
			iPanel32Bit = rRev_Renamed.RecordCount
			If iPanel32Bit > 0 Then
				ReDim intAllPanelRevs(iPanel32Bit)
				For i = 0 To iPanel32Bit - 1
					intAllPanelRevs(i) = rRev_Renamed.Fields.Item("panel_type_rev_id").Value
					rRev_Renamed.MoveNext()
				Next
			End If
		End If

		' The clsStation created first is replaced at once by the session's station, which later
		' calls then reuse.
		If gObjStation Is Nothing Then
			gObjStation = New CompassStationServer.clsStation
			gObjStation = gobjSession.Station
		End If

		' The page number is copied into nPanelStarting for the call, and g_nMaxPageNo is read
		' from it afterwards; nCtPage itself is not assigned. If an error happens before the call,
		' the function returns the empty Recordset made by the As New declaration.
		nPanelStarting = nCtPage
		'Call the method in the DBPanelServerDNET, for PiranhaDevelopment
		rec_Renamed = gObjStation.LoadSubscribers(nIndex, strRCVR_CriteriaEntered, strBeginning, intAllPanelRevs, SubscriberType, nPanelStarting)
		g_nMaxPageNo = nPanelStarting
ExitProc:
		LoadSubscribers = rec_Renamed
		rec_Renamed = Nothing
		Exit Function
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "LoadSubscribers")
		End Select
		Resume ExitProc
	End Function
	'This function returns a dataTable with filled Panel_names 
	Public Function FillPanelnames(ByVal mRecSubscriberListInput As DataTable) As DataTable
		' Adds a Panel_names string column, defaulting to DISABLED, then fills it for each row
		' from Products.panelNameUsed on that row's panel_type_rev_id. The same table object is
		' changed and returned. Any exception, such as a table that already has Panel_names or a
		' row whose revision is null, is shown with its stack trace, and the function then returns
		' Nothing.
		Try
			Dim i As Integer
			Dim dataType As System.Type = System.Type.GetType("System.String")
			Dim newDataColumn As New System.Data.DataColumn("Panel_names", dataType)
			newDataColumn.DefaultValue = "DISABLED"
			newDataColumn.ColumnName = "Panel_names"
			' Add the Column to the DataColumnCollection.
			mRecSubscriberListInput.Columns.Add(newDataColumn)
			Dim revID As String
			For i = 0 To mRecSubscriberListInput.Rows.Count - 1
				revID = mRecSubscriberListInput.Rows(i)("panel_type_rev_id")
				mRecSubscriberListInput.Rows(i)("Panel_names") = Products.panelNameUsed(revID)
			Next
			Return mRecSubscriberListInput
		Catch ex As Exception
			MessageBox.Show(ex.Message + ex.StackTrace)
		End Try
	End Function
	'New function to get the Sorted values of a Recordset
	Public Function LoadSubscribers_Pri(ByVal SubscriberType As Short, ByRef New_criteria As clsSort, ByRef nCtPage As Short, ByVal SortStr As String, ByRef recordsCount As Integer) As DataSet
		' Uses the same revision rules as LoadSubscribers, but returns a DataSet from
		' gObjStation.LoadSubscribers_Pri. It also passes the sort string, the criteria's start
		' and end dates, and the caller's recordsCount variable. The array starts with one zero
		' slot, so the station always receives an array; with no product and no 32-bit rule, that
		' array is just {0}.
		On Error GoTo PROC_ERR
		Dim rec_Renamed As New DataSet
		Dim pRev_Renamed As ADODB.Recordset
		Dim objProducts As PTServerDNET.clsProducts
		Dim intCounter As Short
		Dim intPanelPower, i, iPanel32Bit As Integer
		Dim intAllPanelRevs(0) As Integer
		Dim nPanelStarting As Short
		Dim rRev_Renamed As ADODB.Recordset
		Dim nIndex As Short
		Dim strRCVR_CriteriaEntered, strBeginning, dtStart, dtEnd As String
		Dim nPTRID, nAllRevs As Integer
		If New_criteria Is Nothing Then
			nIndex = 0
			strRCVR_CriteriaEntered = ""
			strBeginning = ""
			nPTRID = 0
			nAllRevs = -1
			dtStart = ""
			dtEnd = ""
		Else
			With New_criteria
				nIndex = .Index
				strRCVR_CriteriaEntered = .rcvr
				strBeginning = .Begin
				nPTRID = .ptrid
				nAllRevs = .AllRevs
				dtStart = .dtStart
				dtEnd = .dtEnd
			End With
		End If
		If nPTRID <> 0 Then

			If nAllRevs = True Then
				pRev_Renamed = New ADODB.Recordset
				objProducts = New PTServerDNET.clsProducts
				pRev_Renamed = objProducts.PanelTypeAllRevs(nPTRID)
				If Not pRev_Renamed Is Nothing Then
					Dim strArray(,) As Object
					strArray = pRev_Renamed.GetRows(-1, ADODB.BookmarkEnum.adBookmarkFirst, "panel_type_rev_id")
					'get max value of panel array
					intPanelPower = UBound(strArray, 2)
					' Here the revisions start at slot 1 and slot 0 stays 0. Three revisions give
					' UBound 2 and slots 0 to 3, with the IDs in slots 1 to 3. Without AllRevs,
					' the product ID goes into the single slot 0.
					ReDim intAllPanelRevs(intPanelPower + 1)
					For intCounter = 0 To intPanelPower
						intAllPanelRevs(intCounter + 1) = strArray(0, intCounter)
					Next
					pRev_Renamed = Nothing
				End If
			Else
				intAllPanelRevs(0) = nPTRID
			End If
		End If
		If nPTRID = 0 And g_lHybridOption = 0 And g_blnOnly32BitPanels Then
			rRev_Renamed = grecAllProducts.Clone(ADODB.LockTypeEnum.adLockUnspecified)
			rRev_Renamed.Filter = "[32BitSupports] = 1"
			iPanel32Bit = rRev_Renamed.RecordCount
			If iPanel32Bit > 0 Then
				ReDim intAllPanelRevs(iPanel32Bit)
				For i = 0 To iPanel32Bit - 1
					intAllPanelRevs(i) = rRev_Renamed.Fields.Item("panel_type_rev_id").Value
					rRev_Renamed.MoveNext()
				Next
			End If
		End If
		If gObjStation Is Nothing Then
			gObjStation = New CompassStationServer.clsStation
			gObjStation = gobjSession.Station
		End If

		nPanelStarting = nCtPage
		'Call the method in the DBPanelServerDNET, for PiranhaDevelopment
		rec_Renamed = gObjStation.LoadSubscribers_Pri(nIndex, strRCVR_CriteriaEntered, strBeginning, intAllPanelRevs, SubscriberType, nPanelStarting, SortStr, dtStart, dtEnd, recordsCount)
		g_nMaxPageNo = nPanelStarting
ExitProc:
		LoadSubscribers_Pri = rec_Renamed
		rec_Renamed = Nothing
		Exit Function
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "LoadSubscribers")
		End Select
		Resume ExitProc
	End Function
	''' <summary>
	''' Loads the account into mSelectedSubscriber, opens an edit and calls Default_SavedData. A
	''' state of 0 shows message 758. History entry 1305 is logged either way, using the loaded
	''' subscriber's panel ID, and the field is released on exit.
	''' </summary>
	Public Sub DefaultAccount(ByVal Account_ID As Integer)
		Dim state As Short
		'copy the original data in a string
		'send the default details from the websetup data to dbsubscriber
		'i.e move the data into the selectedaccount object and call begindEdit,Save then
		On Error GoTo PROC_ERR
		mSelectedSubscriber = New PanelServer.clsSubscriber
		state = mSelectedSubscriber.Load(gobjSession, Account_ID, "", "")
		mSelectedSubscriber.BeginEdit()

		state = mSelectedSubscriber.Default_SavedData()
		If state = 0 Then
			strResInfo = mobjCompassErrRes.Description(758)
			MsgBox(strResInfo, 0, DOWNLOAD_CAPTION)
		End If
		'Log data changes to the HISTORY
		LogHistory(1305, "Old Data", "Defaulted Data", (mSelectedSubscriber.GetPanelId), gSignonId, 1)
ExitProc:
		If Not mSelectedSubscriber Is Nothing Then
			mSelectedSubscriber = Nothing
		End If
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "DefaultAccount")
		End Select
		Resume ExitProc
	End Sub
	''' <summary>
	''' Restores one deleted subscriber after two checks. First, the account is loaded by ID,
	''' receiver group and account number. A state above 0 shows that the pair is in use by the
	''' named first and last name, and nothing is restored. Next, if IsAccountAvailable reports the
	''' pair among active customers, a message is shown and the procedure stops. Only then is
	''' RestoreDeletedAccount called, and a result of 708 shows an error naming the pair.
	''' </summary>
	Public Sub RestoreAccount(ByVal Account_ID As Integer, ByVal receiver_group As String, ByVal account_number As String)
		'As per the solution delivered to the customer we will just change the status of the
		'account.
		On Error GoTo PROC_ERR
		Dim result As Integer
		Dim rec As ADODB.Recordset
		Dim firstname As String
		Dim lastname As String
		Dim state As Short
		Dim objsubscriber As DBPanelServerDNET.DBSubscriber


		If mobjstation Is Nothing Then
			mobjstation = New CompassStationServer.clsStation
			mobjstation = gobjSession.Station
		End If

		mSelectedSubscriber = New PanelServer.clsSubscriber
		state = mSelectedSubscriber.Load(gobjSession, Account_ID, receiver_group, account_number)
		If state > 0 Then
			rec = New ADODB.Recordset
			rec = mSelectedSubscriber.Detail()
			firstname = "" & rec.Fields.Item("first_name").Value
			lastname = "" & rec.Fields.Item("last_name").Value
			'Check for the inuse status of the account
			MsgBox(I18N(230, "Cannot restore this account.") & Chr(13) & I18N(382, "Receiver Group ") & RTrim(receiver_group) & I18N(383, " Account number ") & RTrim(account_number) & Chr(13) & I18N(384, "already in use by ") & firstname & " " & lastname, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
		Else
			'you can safely restore the account.
			objsubscriber = New DBPanelServerDNET.DBSubscriber
			If Not objsubscriber Is Nothing Then
				Dim sttus As Short
				sttus = objsubscriber.IsAccountAvailable(account_number, receiver_group)
				If sttus <> False Then
					MsgBox(I18N(385, "This account cannot be Restored ! ") & Chr(13) & I18N(386, "An Account with the same Receiver Group/Account Number combination exists in the Customers Screen!"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
					objsubscriber = Nothing
					GoTo ExitProc
				End If
			End If
			result = mobjstation.RestoreDeletedAccount((Account_ID))
			If result = 708 Then
				MsgBox(I18N(387, "Error restoring this account.") & Chr(13) & I18N(382, "Receiver Group ") & RTrim(receiver_group) & I18N(383, " Account number ") & RTrim(account_number), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			End If
		End If
ExitProc:
		If Not rec Is Nothing Then
			rec = Nothing
		End If
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "RestoreAccount")
		End Select
		Resume ExitProc
	End Sub

	''' <summary>
	''' Site-details counterpart of RestoreAccount, where receiver_group carries the site name. Here
	''' a Load state of 0 is the case reported as in use, with the contact name shown. A non-zero
	''' state goes on to the availability check and then RestoreDeletedAccountInPiranha. A result
	''' that compares equal to Nothing shows the restore error.
	''' </summary>
	Public Sub RestorePiranhaAccount(ByVal Account_ID As Integer, ByVal receiver_group As String, ByVal account_number As String)
		'As per the solution delivered to the customer we will just change the status of the
		'account.
		On Error GoTo PROC_ERR
		Dim result As Object
		Dim rec As ADODB.Recordset
		Dim contactName As String
		Dim state As Short
		Dim objSiteDetails As DBPanelServerDNET.DBSiteDetails

		If mobjstation Is Nothing Then
			mobjstation = New CompassStationServer.clsStation
			mobjstation = gobjSession.Station
		End If

		Dim objClsSiteDetails As New PanelServer.clsSiteDetails
		state = objClsSiteDetails.Load(gobjSession, Account_ID, receiver_group, account_number)
		If state = 0 Then
			rec = New ADODB.Recordset
			rec = objClsSiteDetails.Detail()
			contactName = "" & rec.Fields.Item("contact_name").Value
			'Check for the inuse status of the account
			MsgBox(I18N(230, "Cannot restore this account.") & Chr(13) & I18N(388, "Site Name ") & RTrim(receiver_group) & I18N(383, " Account number ") & RTrim(account_number) & Chr(13) & I18N(384, "already in use by ") & contactName, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
		Else
			'you can safely restore the account.
			objSiteDetails = New DBPanelServerDNET.DBSiteDetails
			If Not objSiteDetails Is Nothing Then
				Dim sttus As Short
				sttus = objSiteDetails.IsAccountAvailable(account_number, receiver_group)
				If sttus <> False Then
					MsgBox(I18N(385, "This account cannot be Restored ! ") & Chr(13) & I18N(386, "An Account with the same Receiver Group/Account Number combination exists in the Customers Screen!"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
					objSiteDetails = Nothing
					GoTo ExitProc
				End If
			End If
			result = mobjstation.RestoreDeletedAccountInPiranha(Account_ID)
			If result = Nothing Then
				MsgBox(I18N(387, "Error restoring this account.") & Chr(13) & I18N(382, "Receiver Group ") & RTrim(receiver_group) & I18N(383, " Account number ") & RTrim(account_number), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			End If
		End If
ExitProc:
		If Not rec Is Nothing Then
			rec = Nothing
		End If
		If Not objClsSiteDetails Is Nothing Then
			objClsSiteDetails = Nothing
		End If
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "RestorePiranhaAccount")
		End Select
		Resume ExitProc
	End Sub
	'Changed for Mass Download Enhancement
	Public Function IsMassDownloadJobAssigned(ByRef lAccId As Integer, ByRef strJobName As String) As Boolean
		' Date 2 June 06
		' This function returns True or False depending on whether the subscriber account is assign to a Mass Download Job.
		Dim objSubscriber As PanelServer.clsSubscriber
		' Returns True when the account's detail row has a non-null group_id. In that case
		' strJobName is set from the GroupName table if a matching row with a non-null groupname
		' exists; otherwise it keeps the caller's value. The query text is built by appending the
		' group_id value. Entry, account ID and exit are traced. An error is traced with
		' LogTraceError, and the function returns whatever had been set by then.
		Dim rsGetMDLJobName As ADODB.Recordset
		Dim SqlQuery As String
		Dim i As Integer
		Dim scriptText As String
		On Error GoTo PROC_ERR
		i = 0
		scriptText = "Download32.exe->Subscribers.bas->IsMassDownloadJobAssigned"
		LogTraceInfo(i, scriptText, "Function Entry")
		i = 0
		scriptText = "Download32.exe->Subscribers.bas->IsMassDownloadJobAssigned"
		LogTraceInfo(i, scriptText, "lAccId = " & lAccId)
		Dim objSubscriber1 As PanelServer.clsSubscriber
		Dim rsGroupId As ADODB.Recordset
		IsMassDownloadJobAssigned = False
		objSubscriber1 = New PanelServer.clsSubscriber
		rsGroupId = New ADODB.Recordset
		objSubscriber1.Load(gobjSession, lAccId, "", "")
		rsGroupId = objSubscriber1.Detail
		If IsDBNull(rsGroupId.Fields.Item("group_id").Value) Then 'if the group_id for that subscriber is null
			IsMassDownloadJobAssigned = False
		Else
			SqlQuery = "Select Groupname from GroupName where group_id = " & rsGroupId.Fields.Item("group_id").Value
			objSubscriber = New PanelServer.clsSubscriber
			If Not objSubscriber Is Nothing Then
				rsGetMDLJobName = objSubscriber.GetMDLJobNames(SqlQuery)
				If rsGetMDLJobName.RecordCount > 0 Then
					If Not IsDBNull(rsGetMDLJobName.Fields.Item("groupname").Value) Then
						strJobName = rsGetMDLJobName.Fields.Item("groupname").Value
					End If
				End If
				objSubscriber = Nothing
				rsGetMDLJobName = Nothing
				IsMassDownloadJobAssigned = True
			End If
		End If
ExitProc:
		If Not rsGroupId Is Nothing Then
			rsGroupId = Nothing
		End If
		If Not objSubscriber1 Is Nothing Then
			objSubscriber1 = Nothing
		End If
		i = 0
		scriptText = "Download32.exe->Subscribers.bas->IsMassDownloadJobAssigned"
		LogTraceInfo(i, scriptText, "Function Exit")
		Exit Function
PROC_ERR:
		i = 0
		scriptText = "Download32.exe->Subscribers.bas->IsMassDownloadJobAssigned"
		LogTraceError(i, scriptText, Err.Description, Err.Number)
		GoTo ExitProc
	End Function
	''' <summary>
	''' Reads the operator list from the shared station and calls SyncOperator for each operator's
	''' user_id, passing two empty strings. An empty list shows message 631 and exits directly, so
	''' the exit trace is not written in that case. Errors are both traced and shown to the user.
	''' </summary>
	Public Sub SyncOpertorsToPiranha()
		On Error GoTo PROC_ERR
		Dim objCompassOperator As CompassStationServer.clsOperator
		Dim lRec As ADODB.Recordset
		Dim i As Integer
		Dim scriptText As String
		i = 0
		scriptText = "Download32.exe->Subscribers.bas->SyncOpertorsToPiranha"
		LogTraceInfo(i, scriptText, "Function Entry")
		objCompassOperator = New CompassStationServer.clsOperator
		If mobjstation Is Nothing Then
			mobjstation = New CompassStationServer.clsStation
			mobjstation = gobjSession.Station
		End If
		lRec = New ADODB.Recordset
		lRec = mobjstation.OperatorsList
		If lRec.BOF Or lRec.EOF Then
			strResInfo = mobjCompassErrRes.Description(631)
			MsgBox(strResInfo, 64, DOWNLOAD_CAPTION)
			Exit Sub
		End If
		i = 0
		scriptText = "Download32.exe->Subscribers.bas->SyncOpertorsToPiranha"
		LogTraceInfo(i, scriptText, "objCompassStationServer.SyncOperator")
		Do While Not lRec.EOF
			'call BL object to Sysnc the Operators table of Compass with the Operators table in Fiji
			objCompassOperator.SyncOperator((lRec.Fields.Item("user_id").Value), "", "")
			lRec.MoveNext()
		Loop
ExitProc:
		i = 0
		scriptText = "Download32.exe->Subscribers.bas->SyncOpertorsToPiranha"
		LogTraceInfo(i, scriptText, "Function Exit")
		If Not lRec Is Nothing Then
			lRec = Nothing
		End If
		If Not objCompassOperator Is Nothing Then
			objCompassOperator = Nothing
		End If
		Exit Sub
PROC_ERR:
		i = 0
		scriptText = "Subscribers->SyncOpertorsToPiranha"
		LogTraceError(i, scriptText, Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "Subscribers->SyncOpertorsToPiranha")
		End Select
		Resume ExitProc
	End Sub
	''' <summary>
	''' ADO counterpart of IterateSubscriberRecordset_pri. It reads the receiver group and account
	''' number from each account's detail row rather than from the list. There are further
	''' differences. Escape leaves the loop with Exit Do, so the summary messages still appear. The
	''' delete path has no in-use check. A Nothing recordset shows its message in the plain OK
	''' style.
	''' </summary>
	Public Sub IterateSubscriberRecordset(ByVal recSubscribers As ADODB.Recordset, ByVal action As Short)

		'This procedure evaluates the records at the specified cursor.
		On Error GoTo PROC_ERR
		Dim nStID, lrecoid As Integer
		Dim ActionCtr As Short
		Dim blnDeleteError, blnSkippedSomeAccounts, blnDeleteAccount As Boolean
		Dim nTempStationID As Integer
		Dim InUseMsg, sTempAcctNumber, sTempRG, sTemp As String
		Dim objsubscriber As PanelServer.clsSubscriber
		Dim objSiteDetails As PanelServer.clsSiteDetails
		Dim dbobjSubscribers As DBPanelServerDNET.DBSubscriber
		Dim dbobjSiteDetails As DBPanelServerDNET.DBSiteDetails
		Dim RSSubscriberDetails As ADODB.Recordset
		objsubscriber = New PanelServer.clsSubscriber
		objSiteDetails = New PanelServer.clsSiteDetails
		RSSubscriberDetails = New ADODB.Recordset
		If recSubscribers Is Nothing Then
			'If No Records to Display
			If action = DELETED_SUBSCRIBERS Then  'Restore
				strResInfo = mobjCompassErrRes.Description(754)
				MsgBox(strResInfo, 0, DOWNLOAD_CAPTION)
			ElseIf action = CMD_DELETE Then  'delete
				strResInfo = mobjCompassErrRes.Description(755)
				MsgBox(strResInfo, 0, DOWNLOAD_CAPTION)
			Else  'purge
				strResInfo = mobjCompassErrRes.Description(756)
				MsgBox(strResInfo, 0, DOWNLOAD_CAPTION)
			End If
		Else
			Dim nRetState As Short
			nRetState = GetAsyncKeyState(27)
			ActionCtr = False
			'If Action is restore
			If action = DELETED_SUBSCRIBERS Then  'Restore
				InUseMsg = I18N(457, "You are about to restore all records, do you wish to continue? ") & Chr(13)
				InUseMsg = InUseMsg & I18N(458, "Restore the customer's data?") & Chr(13) & Chr(13)
				'If action is delete
			ElseIf action = CMD_DELETE Then  'delete
				InUseMsg = I18N(459, "You are about to delete all customer list records, do you wish to continue?") & Chr(13)
			Else  'If action is Purge
				InUseMsg = I18N(460, "You are about to purge all records, do you wish to continue? ") & Chr(13)
				InUseMsg = InUseMsg & I18N(461, "Warning: All customer data (including HISTORY DATA) will be purged from the system!") & Chr(13) & Chr(13)
			End If
			dbobjSubscribers = New DBPanelServerDNET.DBSubscriber
			dbobjSiteDetails = New DBPanelServerDNET.DBSiteDetails
			If dbobjSubscribers Is Nothing Or dbobjSiteDetails Is Nothing Then
				GoTo ExitProc
			End If
			With recSubscribers
				' MoveFirst rewinds the caller's own recordset, and the loop leaves it at EOF,
				' which is where the caller finds it afterwards.
				.MoveFirst()
				System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
				Do Until .EOF
					nRetState = GetAsyncKeyState(27)
					If nRetState Then
						Exit Do
					End If
					If Not ActionCtr Then
						If MsgBox(InUseMsg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
							GoTo ExitProc
						Else
							ActionCtr = True
						End If
					End If
					nTempStationID = .Fields.Item("panel_type_rev_id").Value
					nStID = .Fields.Item("Account_ID").Value
					getAllProducts()
					Dim strCurrentFilter As Object = grecAllProducts.Filter
					grecAllProducts.Filter = "panel_type_rev_id=" & nTempStationID
					Dim gridpanelNameid As Integer = 0
					If grecAllProducts.RecordCount > 0 Then
						gridpanelNameid = grecAllProducts.Fields.Item("panel_name_id").Value
					End If
					grecAllProducts.Filter = strCurrentFilter

					If gridpanelNameid <> 1002 Then
						objsubscriber.Load(gobjSession, nStID, "", "")
						RSSubscriberDetails = objsubscriber.Detail
						sTempRG = RSSubscriberDetails.Fields.Item("receiver_group").Value
						sTempAcctNumber = RSSubscriberDetails.Fields.Item("account_number").Value
						lrecoid = RSSubscriberDetails.Fields.Item("Panel_ID").Value
						'If restore is pressed
						If action = DELETED_SUBSCRIBERS Then   'if action is restore
							If dbobjSubscribers.IsAccountAvailable(sTempAcctNumber, sTempRG) Then
								blnDeleteAccount = True
							Else
								RestoreAccount((nStID), sTempRG, sTempAcctNumber)
							End If
						ElseIf action = CMD_DELETE Then
							If dbobjSubscribers.IsAccountDeleted(sTempAcctNumber, sTempRG) = True Then
								blnDeleteError = True
							Else
								'Changed for Mass Download Enhancement
								If IsDBNull(RSSubscriberDetails.Fields.Item("group_id").Value) Then
									DeleteAccount((nStID), lrecoid, gSignonId)
								Else
									blnSkippedSomeAccounts = True
								End If
								'Changes Ends Here
							End If
						Else
							PurgeAccount((nStID))
						End If
					Else
						objSiteDetails.Load(gobjSession, nStID, "", "")
						RSSubscriberDetails = objSiteDetails.Detail
						sTemp = RSSubscriberDetails.Fields.Item("site_name").Value
						sTempAcctNumber = RSSubscriberDetails.Fields.Item("account_number").Value
						lrecoid = RSSubscriberDetails.Fields.Item("panel_type_rev_id").Value
						'If restore is pressed
						If action = DELETED_SUBSCRIBERS Then   'if action is restore
							If dbobjSiteDetails.IsAccountAvailable(sTempAcctNumber, sTemp) Then
								blnDeleteAccount = True
							Else
								RestorePiranhaAccount((nStID), sTemp, sTempAcctNumber)
							End If
						ElseIf action = CMD_DELETE Then
							If dbobjSiteDetails.IsAccountDeleted(sTempAcctNumber, sTemp) = True Then
								blnDeleteError = True
							Else
								DeleteAccount((nStID), lrecoid, gSignonId)
							End If
						Else
							PurgePiranhaAccount((nStID))
						End If

					End If
					.MoveNext()
				Loop
			End With
			If blnDeleteError Then
				strResInfo = I18N(376, "Some of the accounts are not deleted,") & Chr(13) & I18N(377, "Since Account(s) with the same Receiver Group/Account Number combination exist(s) in the Deleted accounts.") & Chr(13) & I18N(378, "Please Purge those accounts before deleting !")
				MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
			End If
			If blnDeleteAccount Then
				strResInfo = I18N(379, "Some of the accounts are not Restored,") & Chr(13) & I18N(377, "Since Account(s) with the same Receiver Group/Account Number combination exist(s) in the Deleted accounts.") & Chr(13) & I18N(378, "Please Purge those accounts before deleting !")
				MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
			End If
			'Changed for Mass Download Enhancement
			If blnSkippedSomeAccounts Then
				MsgBox(I18N(380, "Accounts assigned to the Mass Download Job name cannot be deleted.Please unassign and then proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			End If
			'Changes Ends Here
		End If
ExitProc:
		If Not RSSubscriberDetails Is Nothing Then
			RSSubscriberDetails = Nothing
		End If
		If Not objsubscriber Is Nothing Then
			objsubscriber = Nothing
		End If
		System.Windows.Forms.Cursor.Current = Cursors.Default
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "IterateSubscriberRecordset")
		End Select
		Resume ExitProc
	End Sub
	''' <summary>
	''' Asks the shared station to purge one deleted account. A result that compares equal to
	''' Nothing shows "Account cannot be purged !". Any error raised here ends the procedure without
	''' a message.
	''' </summary>
	Public Sub PurgeAccount(ByVal Account_ID As Integer)
		'send all the accounts to BLto purge all the accounts
		'from the db.
		Dim result As Object
		On Error GoTo PROC_ERR
		If mobjstation Is Nothing Then
			mobjstation = New CompassStationServer.clsStation
			mobjstation = gobjSession.Station
		End If
		result = mobjstation.PurgeDeletedAccount((Account_ID))
		If result = Nothing Then
			strResInfo = I18N(381, "Account cannot be purged !")
			MsgBox(strResInfo, 16, DOWNLOAD_CAPTION)
		End If
ExitProc:
		Exit Sub
PROC_ERR:
		Resume ExitProc

	End Sub
	''' <summary>
	''' Counterpart of PurgeAccount that calls PurgeDeletedAccountPiranha. Unlike PurgeAccount, it
	''' reports errors through DisplayErrorMsg.
	''' </summary>
	Public Sub PurgePiranhaAccount(ByVal Account_ID As Integer)
		'send all the accounts to BLto purge all the accounts
		'from the db.
		On Error GoTo PROC_ERR
		Dim result As Object
		If mobjstation Is Nothing Then
			mobjstation = New CompassStationServer.clsStation
			mobjstation = gobjSession.Station
		End If
		result = mobjstation.PurgeDeletedAccountPiranha(Account_ID)
		If result = Nothing Then
			strResInfo = I18N(381, "Account cannot be purged !")
			MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
		End If
ExitProc:
		Exit Sub
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "PurgePiranhaAccount")
		End Select
		Resume ExitProc

	End Sub
	''' <summary>
	''' Uses the same station call, page handling and 32-bit rule as LoadSubscribers, but lays out
	''' the revision array differently. Product revisions start at slot 1 and slot 0 stays 0. A
	''' single product ID goes into slot 1 of a two-slot array, leaving slot 0 at 0.
	''' </summary>
	Public Function LoadSubscribers_Export(ByVal SubscriberType As Short, ByRef New_criteria As clsSort, ByRef nCtPage As Short) As ADODB.Recordset
		Dim rec_Renamed As New ADODB.Recordset
		Dim pRev As ADODB.Recordset
		Dim objProducts As PTServerDNET.clsProducts
		Dim intCounter As Short
		Dim intPanelPower, i, iPanel32Bit As Integer
		Dim intAllPanelRevs() As Integer
		Dim nPanelStarting As Short

		Dim rRev As ADODB.Recordset
		On Error GoTo PROC_ERR

		Dim nIndex As Short
		Dim strRCVR_CriteriaEntered, strBeginning As String
		Dim nPTRID, nAllRevs As Integer
		If New_criteria Is Nothing Then
			nIndex = 0
			strRCVR_CriteriaEntered = ""
			strBeginning = ""
			nPTRID = 0
			nAllRevs = -1
		Else
			With New_criteria
				nIndex = .Index
				strRCVR_CriteriaEntered = .rcvr
				strBeginning = .Begin
				nPTRID = .ptrid
				nAllRevs = .AllRevs
			End With
		End If
		If nPTRID <> 0 Then

			If nAllRevs = True Then
				pRev = New ADODB.Recordset
				objProducts = New PTServerDNET.clsProducts
				pRev = objProducts.PanelTypeAllRevs(nPTRID)
				If Not pRev Is Nothing Then
					Dim strArray(,) As Object
					strArray = pRev.GetRows(-1, ADODB.BookmarkEnum.adBookmarkFirst, "panel_type_rev_id")
					intPanelPower = UBound(strArray, 2) 'get max value of panel array
					ReDim intAllPanelRevs(intPanelPower + 1)

					For intCounter = 0 To intPanelPower
						intAllPanelRevs(intCounter + 1) = strArray(0, intCounter)
					Next
					pRev = Nothing
				End If
			Else
				ReDim intAllPanelRevs(1)
				intAllPanelRevs(1) = nPTRID
			End If
		End If

		If nPTRID = 0 And g_lHybridOption = 0 And g_blnOnly32BitPanels Then
			rRev = grecAllProducts.Clone(ADODB.LockTypeEnum.adLockUnspecified)
			rRev.Filter = "[32BitSupports] = 1"
			iPanel32Bit = rRev.RecordCount
			If iPanel32Bit > 0 Then
				ReDim intAllPanelRevs(iPanel32Bit)
				For i = 0 To iPanel32Bit - 1
					intAllPanelRevs(i) = rRev.Fields.Item("panel_type_rev_id").Value

					rRev.MoveNext()
				Next
			End If
		End If

		If gObjStation Is Nothing Then
			gObjStation = New CompassStationServer.clsStation
			gObjStation = gobjSession.Station
		End If

		nPanelStarting = nCtPage
		'Call the method in the DBPanelServerDNET, for PiranhaDevelopment
		rec_Renamed = gObjStation.LoadSubscribers(nIndex, strRCVR_CriteriaEntered, strBeginning, intAllPanelRevs, SubscriberType, nPanelStarting)
		g_nMaxPageNo = nPanelStarting
ExitProc:
		LoadSubscribers_Export = rec_Renamed
		rec_Renamed = Nothing

		Exit Function
PROC_ERR:
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "LoadSubscribers_Export")
		End Select
		Resume ExitProc
	End Function

End Module
