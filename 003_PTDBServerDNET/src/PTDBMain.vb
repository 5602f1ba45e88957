''' <summary>
''' Holds the shared database connection strings, the shared trace object and helper routines for
''' the PTDB server. Main reads both connection strings from the registry into module globals, and
''' other code reads them from there. LogTraceInfo and LogTraceError share one lazily created
''' TracesLib.Diagnose; after any failure it is dropped, so the next call builds a new one.
''' get_real_panel_rev_text reports its own errors through LogTraceError before raising them again.
''' command_Line_Get reads "/option=value" tokens from a space-separated argument string.
''' </summary>
Module PTDBMain
	
	Public objTrace As TracesLib.Diagnose
	Public gStrConnect As String
	Public gStrConnectWrite As String
	Public Const SHELL_TRACE_LOG As Short = 0
	Public Const USER_INTERACTION_TRACE_LOG As Short = 7
	Public strDBActiveCompanies As String
	Public strDBActiveCompaniesNOParents As String

	Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

	Public Sub getDecodeRoutine(ByRef ptrid As Object, ByRef gfid As Object)


	End Sub

	Public Sub get_feature_choice2(ByRef ptrid As Object, ByRef gfid As Object)


	End Sub

	Public Sub IsEuopean()


	End Sub

	Public Sub get_feature_choice(ByRef ptrid As Object, ByRef gfid As Object)


	End Sub

	Public Sub getCIDCodes()


	End Sub

	Public Sub getPanelRevText(ByRef ptrid As Object)


	End Sub

	Public Sub getPanelNameSubstitute()


	End Sub

	Public Sub getNorvibexWords()


	End Sub

	Public Sub getPfArray()


	End Sub

	Public Sub getNonE2PanelFeatures()


	End Sub

	Public Sub getGlobalFeatureDescription(ByRef gfid As Object)


	End Sub

	Public Sub getEntireStateTable()


	End Sub

	Public Sub getUniqueStateData()


	End Sub

	Public Sub GetModemListbyCompany(ByRef company_id As Object)


	End Sub

	Public Sub getCommunicationsCommandsList()


	End Sub

	Public Sub getPanelList2()


	End Sub

	Public Sub get_active_companies_no_parent()


	End Sub

	Public Sub getDefaultSecurityOptionValue(ByRef option_id As Object)


	End Sub

	Public Sub GetAllRevsfora_given_panel_name(ByRef panel_name_id As Object)


	End Sub

	Public Sub GetActiveCompanies()


	End Sub

	Public Sub Get_fixed_mdb_revision()


	End Sub

	Public Sub FutureExecuteCustomQuery(ByRef sql As Object)


	End Sub

	Public Sub getAllPanelTypeInfo(ByRef ptrid As Object)


	End Sub

	''' <summary>
	''' Builds a panel revision label from panel_name plus the part of panel_rev_text after its
	''' first dash. If panel_name also has a dash, one more leading segment of that part is dropped.
	''' </summary>
	Public Function get_real_panel_rev_text(ByVal panel_name As String, ByVal panel_rev_text As String) As String

		On Error GoTo get_real_panel_rev_text_Error

		' This default is returned unchanged when panel_rev_text ends right after its first dash,
		' because the extension is then empty.
		get_real_panel_rev_text = panel_rev_text

		Dim insert_point As Short
		Dim insert_point2 As Short
		insert_point = InStr(panel_name, "-")

		Dim name_extension As String
		' If panel_rev_text has no dash, InStr gives 0, so Mid starts at 1 and the extension is
		' the whole text.
		name_extension = Mid(panel_rev_text, InStr(panel_rev_text, "-") + 1)
		insert_point2 = InStr(name_extension, "-")

		' Example: panel_name "ABC" and rev "X-1.2" give the extension "1.2" with no dashes
		' anywhere, so the result is "ABC-1.2".
		If InStr(panel_rev_text, "-") = 0 And insert_point = 0 Then
			get_real_panel_rev_text = panel_name
		ElseIf name_extension <> vbNullString Then
			If insert_point2 = 0 And insert_point = 0 Then
				get_real_panel_rev_text = panel_name & "-" & name_extension
			ElseIf insert_point2 <> 0 And insert_point = 0 Then
				get_real_panel_rev_text = panel_name & "-" & name_extension

			ElseIf insert_point2 <> 0 And insert_point <> 0 Then
				' Example: panel_name "ABC-D" and rev "X-E-1.2" give the extension "E-1.2", whose
				' part after its dash leaves "ABC-D-1.2".
				get_real_panel_rev_text = panel_name & "-" & Mid(name_extension, InStr(name_extension, "-") + 1)

			Else
				' Reached when panel_name has a dash but the extension has none, so the name is
				' used by itself.
				get_real_panel_rev_text = panel_name
			End If
		End If

		GoTo get_real_panel_rev_text_End

get_real_panel_rev_text_Error: 

		Select Case Err.Number
			Case Else
				' The error is logged and then raised again, so the caller still gets it;
				' LogTraceError puts Err back as it found it.
				Call PTDBMain.LogTraceError(SHELL_TRACE_LOG, "PTDBServer->PTDBMain->get_real_panel_rev_text", Err.Description, Err.Number)
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume get_real_panel_rev_text_End
		End Select
		Resume

get_real_panel_rev_text_End: 
	End Function

	''' <summary>
	''' If the registry read fails, a warning is written to the application log and the connection
	''' strings stay Nothing.
	''' </summary>
	Public Sub Main()

		On Error GoTo Main_Error

		Dim CR As SystemUtilityDNET.CRegistry
		CR = New SystemUtilityDNET.CRegistry
		CR.key = "Software\Honeywell\COMPASS\ConnectionString"
		PTDBMain.gStrConnect = CR.GetValue("FixedOS")
		PTDBMain.gStrConnectWrite = CR.GetValue("FixedOS")

		GoTo Main_End

Main_Error: 

		Select Case Err.Number
			Case Else
				My.Application.Log.WriteEntry(Err.Description & "(" & Err.Number & ")", TraceEventType.Warning)
				Resume Main_End
		End Select
		Resume

Main_End: 
		CR = Nothing
	End Sub

	''' <summary>
	''' Returns the text after "/option=" from the first non-empty token that contains
	''' command_option, or else DEFAULT_Renamed. Example: "/db=x /log=1" with "log" gives "1".
	''' </summary>
	Public Function command_Line_Get(ByVal command_option As String, ByVal DEFAULT_Renamed As Object, ByVal cmdArg As String) As Object
		Dim result_Renamed As Object
		Dim cmdLine() As String
		Dim Entry As Integer


		On Error GoTo Sub_Error

		result_Renamed = DEFAULT_Renamed

		cmdLine = cmdArg.Split(" "c)
		For Entry = 0 To cmdLine.Length - 1
			If (cmdLine(Entry).Length > 0) Then
				If cmdLine(Entry).Contains(command_option) Then
					Return cmdLine(Entry).Replace("/" & command_option & "=", "").Trim
				Else
					result_Renamed = DEFAULT_Renamed
				End If
			Else
				result_Renamed = DEFAULT_Renamed
			End If
		Next Entry

		GoTo Sub_End

' Any error, such as a Nothing cmdArg, falls through to return the default, which was set before
' the split.
Sub_Error: 
Sub_End: 
		Return result_Renamed
	End Function

	Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
		On Error GoTo LogTraceInfo_Err

		' If creation or tracing fails, the handler clears objTrace, so a later call tries to
		' create it again.
		If objTrace Is Nothing Then
			objTrace = New TracesLib.Diagnose
		End If

		If Not objTrace Is Nothing Then
			Call objTrace.Trace_Info(nEnum, strContext, strMsg)
		End If

		GoTo LogTraceInfo_End

LogTraceInfo_Err: 
		Select Case Err.Number
			Case 462
				objTrace = Nothing
			Case Else
				objTrace = Nothing
		End Select

LogTraceInfo_End: 
	End Sub

	Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)
		Dim lDesc As String
		Dim lNum As Integer
		Dim lHelpFile As String
		Dim lSource As String
		Dim lHelpContext As Integer

		' Err is copied here because the On Error statement below and any tracing failure would
		' reset or overwrite it.
		lDesc = Err.Description
		lNum = Err.Number
		lHelpFile = Err.HelpFile
		lSource = Err.Source
		lHelpContext = Err.HelpContext


		On Error GoTo LogTraceError_Err

		If objTrace Is Nothing Then
			objTrace = New TracesLib.Diagnose
		End If

		If Not objTrace Is Nothing Then
			Call objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
		End If

		GoTo LogTraceError_End

LogTraceError_Err: 
		Select Case Err.Number
			Case 462
				objTrace = Nothing
			Case Else
				objTrace = Nothing
		End Select

LogTraceError_End: 

		' Putting back the caller's error lets a handler that calls this routine still raise the
		' original error afterwards.
		Err.Description = lDesc
		Err.Number = lNum
		Err.HelpFile = lHelpFile
		Err.Source = lSource
		Err.HelpContext = lHelpContext
	End Sub

End Module
