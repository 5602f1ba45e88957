' Looks up a user's security option value by option id, keeping one user's options cached in
' memory. A lookup for a new user reloads all of that user's rows from User_Security_Options. If
' the user has no row for the option, the default from Global_Security_Options is used. Calling
' with both ids 0 clears the cache.
Option Strict Off
Option Explicit On

Module SECURITY
	''' <summary>
	''' Id of the user whose rows are now in user_options; 0 means nothing is cached.
	''' </summary>
	Dim sql_user_id As Short
	
	Public signon_name As String
	Public signon_password As String
	Public signon_id As Integer
	
	
	''' <summary>
	''' Option ids that callers pass as option_id; they match Global_Option_ID in both option
	''' tables.
	''' </summary>
	Public Const MASTER As Short = 1
	Public Const ZONE_SCREEN_ENABLED As Short = 2
	Public Const HISTORY_SCREEN_ENABLED As Short = 3
	Public Const USER_SCREEN_ENABLED As Short = 4
	Public Const ADD_USERS As Short = 5
	Public Const MODIFY_USERS As Short = 6
	Public Const ADD_MODIFY_USERS_ONLY As Short = 29
	Public Const ADD_SUBSCRIBER As Short = 8
	Public Const EDIT_SUBSCRIBER As Short = 9
	Public Const DELETE_SUBSCRIBER As Short = 10
	Public Const ACCESS_PANELS As Short = 11
	Public Const VIEW_USER_CODE As Short = 13
	Public Const DEFAULT_SCREEN_ENABLED As Short = 14
	Public Const MIGRATE_PANELS As Short = 15
	Public Const RESTORE_DELETE As Short = 16
	Public Const PRINT_DATA As Short = 17
	Public Const CONVERT As Short = 18
	Public Const VIEW_CSID_IN_PANELS As Short = 19
	Public Const CHANGE_CSID_IN_PANELS As Short = 20
	Public Const EDIT_IMPORT_SUBSCRIBER As Short = 21
	Public Const IMPORT_EXPORT_PANELS As Short = 22
	Public Const COMMUNICATIONS As Short = 23
	Public Const REPORT As Short = 24
    Public Const FOCUSREAD As Short = 26

	Structure user_options_structure
		Dim Global_Option_ID As Integer
		Dim Value As String
	End Structure
	''' <summary>
	''' Number of filled entries; while loading, the array can hold spare slots past this count.
	''' </summary>
	Dim user_options_count As Integer
	Dim user_options() As user_options_structure
	
	Function get_option_value(ByRef option_id As Integer, ByRef user_id As Integer) As String
		
		Dim value As String
		Dim temp_Renamed As Integer
		Dim temp_string_Renamed As String
		Dim connection_handle As Integer
		Dim ret_code As Short
		
		On Error GoTo ERROR_Renamed
		
		' Reset call: clears the cache so the next lookup reloads from the database.
		If option_id = 0 And user_id = 0 Then
			user_options = (Nothing)
			user_options_count = 0
			sql_user_id = 0
			Exit Function
		End If
		
		
		Dim default_answer(20) As Byte
		
		Dim val_temp As Integer
		Dim counter As Short
		Dim sql As String
		Dim rs As ADODB.Recordset
		' Reloads only when the requested user differs from the cached one, so repeated lookups
		' for one user query the table once.
		If sql_user_id <> user_id Then
			user_options = (Nothing)
			sql_user_id = 0
            user_options_count = 0
			sql = "select global_option_id, value from User_Security_Options"
			sql = sql & " WHERE user_id = " & user_id
			
			rs = GLOBAL_Renamed.GetDownloadRecords(sql)
			Do While Not rs.EOF
				
				user_options_count = user_options_count + 1
				If IsDBNull(rs.Fields("Value").Value) Then
					temp_string_Renamed = ""
				Else
                    temp_string_Renamed = rs.Fields("Value").Value
				End If
				temp_Renamed = rs.Fields("Global_Option_ID").Value
				' Grows the array in blocks of 64: when count is 1, (0 And 63) is 0 and the array
				' is resized to indices 0..63; when count is 65, it grows to 0..127.
				If (user_options_count - 1) And 63 Then
				Else
					ReDim Preserve user_options(user_options_count - 1 + 63)
				End If
				
				user_options(user_options_count - 1).Global_Option_ID = temp_Renamed
				user_options(user_options_count - 1).Value = temp_string_Renamed
				rs.MoveNext()
			Loop 
			
			rs.Close()
			rs = Nothing
			sql_user_id = user_id
			' Trims the spare slots so the upper bound is count minus 1; with no rows the array
			' stays Nothing.
			If user_options_count Then
				ReDim Preserve user_options(user_options_count - 1)
			End If
		End If
		
		' Found flag: -1 when the option is found, so Not temp_Renamed is False only after a
		' match.
		temp_Renamed = 0
		For counter = 0 To user_options_count - 1
            If user_options(counter).Global_Option_ID = option_id Then
                get_option_value = user_options(counter).Value
                temp_Renamed = -1
                Exit For
            End If
		Next 
		
		
		' Falls back to the global default; that table is read once, kept in tbl_Global_options
		' and filtered per call.
		If Not temp_Renamed Then
			If tbl_Global_options Is Nothing Then
				sql = "SELECT * FROM Global_Security_Options"
				tbl_Global_options = GLOBAL_Renamed.GetFixedRecords(sql)
			End If
			
			tbl_Global_options.Filter = "Global_Options_Id=" & option_id
			' Unknown option id: reports it and leaves the result unset.
			If tbl_Global_options.EOF Then
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				pseudoMsgBox("Internal error - Option " & Str(option_id) & " not found.", 0, "get_option_value", 1)
			Else
				
				If IsDBNull(tbl_Global_options.Fields("DEFAULT").Value) Then
					get_option_value = ""
				Else
					get_option_value = tbl_Global_options.Fields("DEFAULT").Value
				End If
			End If
			
		End If
CLEAN_UP: 
		If connection_handle Then ret_code = mysqlFreeStmt(connection_handle, 1)
		On Error Resume Next
		If Not rs Is Nothing Then
			If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
			rs = Nothing
		End If
		
        Exit Function
		
' Any error is shown to the user, then control continues at CLEAN_UP.
ERROR_Renamed: 
		Select Case Err.Number
			Case Else
				pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString, 16, "get_option_value", 1)
		End Select
		Resume CLEAN_UP
	End Function
End Module
