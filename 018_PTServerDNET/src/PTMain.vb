' Holds the server's shared constants for product, panel and trace-log ids, and routines that
' build an empty import-field recordset and decide whether a project may move from one panel model
' or revision to another. Each routine logs entry and exit through LogTraceInfo, and on error logs
' through LogTraceError and then re-raises the same error to its caller. Both trace routines share
' the module-level objTrace, creating it on first use and dropping it after any tracing failure so
' that the next call builds a new one. The check routines return 0 to allow a change and -1 to
' refuse it.
Option Strict Off
Option Explicit On

Imports TracesLib
Imports ADODB
Module PTMain
	
	Public Language As String
	Public Const ENGLISH As String = "English"
	
	' Products
	Public Const NORVIBEX As Short = 1
	Public Const FIRST_ALERT As Short = 2
	Public Const FBII As Short = 3
	Public Const APEX As Short = 4
	Public Const ADT As Short = 5
	Public Const FOCUS As Short = 40
	Public Const SLOMINS As Short = 105
	Public Const PRO1_PROFESSIONAL As Short = 43
	Public Const PRO1 As Short = 42
	Public Const ADT_PROFESSIONAL As Short = 55
	Public Const SECURITYLINK_PROFESSIONAL As Short = 56
	Public Const FUTURE As Short = 10
	
	'        Specific generic field ids
	Public Const GFID_USER_ACCESS_CODE As Short = 2
	Public Const GFID_ZONE_RESPONSE_TYPE As Short = 131
	
	'Panel Account number
	Public Const MAX_ACCOUNT_NUMBER_FOR_SITE As Short = 10
	Public Const DEFAULT_ACCOUNT_NUMBER_FOR_SITE As Short = 4

	Public Const RET_COULD_NOT_INITIALIZE_OBJECT As Short = 1001
	
	''' <summary>
	''' Shared by LogTraceInfo and LogTraceError; it stays Nothing until the first trace call and is
	''' reset to Nothing after any tracing error.
	''' </summary>
	Public objTrace As Diagnose

	Public Const SHELL_TRACE_LOG As Short = 0
	Public Const USER_INTERACTION_TRACE_LOG As Short = 7
	Public gstrComponentName As String

	Public Const PT_SERVER_NAME As String = "PTServer"
	
	Public Const FA1220C As Short = 17
	Public Const FA1220CV As Short = 21
	Public Const VISTA10SE As Short = 32
	Public Const VISTA10ADTE As Short = 60
	Public Const VISTA50P As Short = 13
	Public Const VISTA50PADT As Short = 77
	Public Const TYPE_4110DL As Short = 15
	Public Const TYPE_4110DLA As Short = 106
	Public Const TYPE_VISTA10 As Short = 31
	Public Const TYPE_VISTA10A As Short = 132
	Public Const TYPE_VISTA20 As Short = 42
	Public Const TYPE_VISTA20A As Short = 129
	Public Const VISTA20SE As Short = 56
	Public Const VISTA20HWSE As Short = 59
	Public Const F200P As Short = 146
	Public Const F200B As Short = 143
	Public Const CADETCN As Short = 144
	Public Const F200PLUS As Short = 137
	Public Const CADET As Short = 147
	Public Const FOCUSCadetP1 As Short = 217
	
	Public Const VISTA128B As Short = 86
	Public Const Vista100 As Short = 45
	Public Const FA1600C As Short = 63
	Public Const Vista128FB As Short = 79
	Public Const Vista32FB As Short = 121
	
	''' <summary>
	''' The two Char arrays are marshalled inline as fixed blocks of 16 and 12 characters rather
	''' than as references.
	''' </summary>
	Public Structure ProductStruct
		Dim panelTypeRevId As Integer
		<VBFixedString(16), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)> Public name_text() As Char
		Dim Company_id As Integer
		<VBFixedString(12), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Public exeName() As Char
		Dim panel_name_id As Integer
	End Structure
	
	''' <summary>
	''' Returns a recordset that has only its five field definitions appended and has not been
	''' opened, so the caller must Open it before adding rows.
	''' </summary>
	Public Function make_import_source_fields_recordset() As ADODB.Recordset
        On Error GoTo trap_err
        Dim rs_local As ADODB.Recordset

        rs_local = New ADODB.Recordset
        LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->make_import_source_fields_recordset", "Function Entry")
        With rs_local
            .Fields.Append("field_id", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("description", ADODB.DataTypeEnum.adBSTR)
            .Fields.Append("field_length", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("Jet_field_name", ADODB.DataTypeEnum.adBSTR)
            .Fields.Append("Field_order", ADODB.DataTypeEnum.adSmallInt)
        End With
        make_import_source_fields_recordset = rs_local
        rs_local = Nothing
cleanup:
        LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->make_import_source_fields_recordset", "Function Exit")
        Exit Function
trap_err:
        LogTraceError(SHELL_TRACE_LOG, "PTServer->PTMain->make_import_source_fields_recordset", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume cleanup
    End Function
	
	''' <summary>
	''' Returns 0 when the ids are equal, when orig_panel_name_id is 0 (no earlier panel), or when
	''' the two ids form one of the listed compatible pairs, and -1 for any other change;
	''' orig_panel_name_id is only read, never written. For example orig 17 and new 21 gives 0, and
	''' orig 13 and new 77 gives -1.
	''' </summary>
	Function check_change_panel_type(ByRef orig_panel_name_id As Integer, ByVal new_panel_name_id As Integer) As Short
		'Purpose             : Check change panel type prod 33
		
		
		On Error GoTo trap_err
		
		
		check_change_panel_type = 0
		
		LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->check_change_panel_type", "Function Entry")
		
		LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->check_change_panel_type", "Original Panel Name Id=" & CStr(orig_panel_name_id))
		LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->check_change_panel_type", "New Panel Name id= " & CStr(new_panel_name_id))
		
		' Only a real change away from an existing panel is checked; anything else keeps the
		' default 0.
		If new_panel_name_id <> orig_panel_name_id And orig_panel_name_id <> 0 Then 
			If (new_panel_name_id = FA1220C And orig_panel_name_id = FA1220CV) Or (new_panel_name_id = FA1220CV And orig_panel_name_id = FA1220C) Then
				'do nothing
			ElseIf (new_panel_name_id = VISTA10SE And orig_panel_name_id = VISTA10ADTE) Or (new_panel_name_id = VISTA10ADTE And orig_panel_name_id = VISTA10SE) Then 
				'do nothing
			ElseIf (new_panel_name_id = TYPE_4110DL And orig_panel_name_id = TYPE_4110DLA) Or (new_panel_name_id = TYPE_4110DLA And orig_panel_name_id = TYPE_4110DL) Then 
				'do nothing
			ElseIf (new_panel_name_id = TYPE_VISTA10 And orig_panel_name_id = TYPE_VISTA10A) Or (new_panel_name_id = TYPE_VISTA10A And orig_panel_name_id = TYPE_VISTA10) Then 
				'do nothing
			ElseIf (new_panel_name_id = TYPE_VISTA20 And orig_panel_name_id = TYPE_VISTA20A) Or (new_panel_name_id = TYPE_VISTA20A And orig_panel_name_id = TYPE_VISTA20) Then 
				'do nothing
			ElseIf (new_panel_name_id = F200P And orig_panel_name_id = F200PLUS) Or (new_panel_name_id = F200PLUS And orig_panel_name_id = F200P) Then 
				'do nothing
			ElseIf (new_panel_name_id = F200P And orig_panel_name_id = CADET) Or (new_panel_name_id = CADET And orig_panel_name_id = F200P) Then 
				'do nothing
			ElseIf (new_panel_name_id = F200PLUS And orig_panel_name_id = CADET) Or (new_panel_name_id = CADET And orig_panel_name_id = F200PLUS) Then 
				'do nothing
			ElseIf (new_panel_name_id = F200P And orig_panel_name_id = FOCUSCadetP1) Or (new_panel_name_id = FOCUSCadetP1 And orig_panel_name_id = F200P) Then 
				'do nothing
			ElseIf (new_panel_name_id = F200PLUS And orig_panel_name_id = FOCUSCadetP1) Or (new_panel_name_id = FOCUSCadetP1 And orig_panel_name_id = F200PLUS) Then 
				'do nothing
			ElseIf (new_panel_name_id = VISTA20SE And orig_panel_name_id = VISTA20HWSE) Or (new_panel_name_id = VISTA20HWSE And orig_panel_name_id = VISTA20SE) Then 
				'do nothing
			ElseIf new_panel_name_id = VISTA50P And orig_panel_name_id = VISTA50PADT Then 
				'do nothing
			Else
				check_change_panel_type = -1
			End If
		End If
		
cleanup: 
		LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->check_change_panel_type", "Function Exit")
		Exit Function
trap_err: 
		LogTraceError(SHELL_TRACE_LOG, "PTServer->PTMain->check_change_panel_type", Err.Description, Err.Number)
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume cleanup
	End Function
	
    'Function added (as a workaround for PQA Bug No. PP4021) to check whether
    'the panel to which the project is being changed has default norvibex mapping
    Function check_default_norvibex(ByVal panel_Type_rev_id As Integer, ByVal panel_name_id As Integer, ByVal new_panel_type_rev_id As Integer) As Short
        On Error GoTo trap_err

        LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->check_default_norvibex", "Function Entry")
        LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->check_default_norvibex", "panel_Type_rev_id=" & CStr(panel_Type_rev_id))
        LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->check_default_norvibex", "new_panel_type_rev_id=" & CStr(new_panel_type_rev_id))

        ' Panel ids outside the four cases below always return 0.
        check_default_norvibex = 0

        Select Case panel_name_id
            Case Vista128FB
                ' Each case refuses only a drop from at or above that panel's threshold revision
                ' to below it. For example Vista128FB going from 331 to 330 returns -1, while
                ' going from 340 to 331 or from 300 to 320 returns 0.
                If (panel_Type_rev_id >= 331) And (new_panel_type_rev_id < 331) Then
                    check_default_norvibex = -1
                End If
            Case Vista32FB
                If (panel_Type_rev_id >= 323) And (new_panel_type_rev_id < 323) Then
                    check_default_norvibex = -1
                End If
            Case VISTA128B
                If (panel_Type_rev_id >= 322) And (new_panel_type_rev_id < 322) Then
                    check_default_norvibex = -1
                End If
            Case FA1600C
                If (panel_Type_rev_id >= 301) And (new_panel_type_rev_id < 301) Then
                    check_default_norvibex = -1
                End If
        End Select

cleanup:
        LogTraceInfo(SHELL_TRACE_LOG, "PTServer->PTMain->check_default_norvibex", "Function Exit")
        Exit Function
trap_err:
        LogTraceError(SHELL_TRACE_LOG, "PTServer->PTMain->check_default_norvibex", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume cleanup
    End Function
	
	Public ReadOnly Property ComponentName() As String
		Get
			' Returns whatever was last stored in gstrComponentName; nothing in this module
			' assigns it.
			ComponentName = gstrComponentName
		End Get
	End Property
	
	Function CheckSession()
		
	End Function
	
	Function GetSessionFixedPath() As String

        On Error GoTo trap_err

        ' CheckSession has no body, so it returns Nothing, which converts to False here, and the
        ' function goes on to return an empty string.
        If CheckSession() Then
            Exit Function
        End If

        GetSessionFixedPath = ""

cleanup:
        Exit Function
trap_err:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume cleanup
    End Function
	'************************************************************************************
	' PROCEDURE    : sub	LogTraceInfo
	' DESCRIPTION  : capture the trace information
	'************************************************************************************
	Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
		On Error GoTo trap_err
		' Creates the trace object lazily, so the first trace call in a process pays the
		' construction cost.
		If objTrace Is Nothing Then objTrace = New DiagnoseClass
		If Not objTrace Is Nothing Then objTrace.Trace_Info(nEnum, strContext, strMsg)
		
cleanup: 
		Exit Sub
trap_err: 
		' Redirects further errors to cleanup so that a failure inside this handler cannot loop
		' back into it.
		On Error GoTo cleanup
		' Both branches clear objTrace, so the next trace call creates a fresh DiagnoseClass.
		Select Case Err.Number
			Case 462
				objTrace = Nothing
				
			Case Else
				objTrace = Nothing
		End Select
		
		Resume cleanup
	End Sub
	
	'************************************************************************************
	' PROCEDURE    : sub	LogTraceError
	' DESCRIPTION  : logs the error messages
	'************************************************************************************
	
	Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)
		
		Dim ErrSave_Number As Integer
		Dim ErrSave_HelpContext As Integer
		Dim ErrSave_Description, ErrSave_HelpFile, ErrSave_Source As String
		
		' Captured before On Error GoTo resets Err, because the restore at cleanup depends on
		' these saved values.
		ErrSave_Description = Err.Description
		ErrSave_Number = Err.Number
		ErrSave_HelpFile = Err.HelpFile
		ErrSave_Source = Err.Source
		ErrSave_HelpContext = Err.HelpContext
		
		
		On Error GoTo trap_err
		If objTrace Is Nothing Then objTrace = New DiagnoseClass
		If Not objTrace Is Nothing Then objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
cleanup: 
		' Restores the caller's error even when tracing itself failed, so the caller's re-raise
		' reports the original error and not a tracing error.
		Err.Description = ErrSave_Description
		Err.Number = ErrSave_Number
		Err.HelpFile = ErrSave_HelpFile
		Err.Source = ErrSave_Source
		Err.HelpContext = ErrSave_HelpContext
		
		Exit Sub
trap_err: 
		On Error GoTo cleanup
		Select Case Err.Number
			Case 462
				objTrace = Nothing
				
			Case Else
				objTrace = Nothing
		End Select
		
		Resume cleanup
	End Sub
End Module
