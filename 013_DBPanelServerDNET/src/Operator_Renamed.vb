' Defines the security option and operator record types, and the string codecs that carry them as
' fixed-width character records with one character per byte. Security options live in arrays of
' SecurityOptionProps. SetDefaultPropsFromRec fills one from an ADO recordset (zero-based), and
' Map_Str_to_SecurityOptions fills one from a string (one-based, with slot 0 left default).
' getOptionValue and setOptionValue read and change entries, finding them with the linear
' DxArrayScanNum. Each option travels as 6 characters and an operator as 128; the Map_* functions
' split or join these records and pair StringToByteArray and ByteArrayToString with BitConverter
' for the integer fields. Errors are mostly trapped and logged or turned into return codes;
' getOptionValue re-raises errors other than 9.
Option Strict Off
Option Explicit On

Public Module Operator_Renamed
	'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFFA6B-8D58-4049-9522-66F75D0329C2"'
	'declare the structure types
	Structure SecurityOptionProps
		Dim option_id As Integer
		Dim Value As Short
	End Structure
	
	Structure OperatorProps
		Dim operator_id As Integer
		''' <summary>
		''' Fixed at 25 characters here, but the string record gives Name and new_name 50-character
		''' slots and password a 20-character slot, so these declared lengths differ from the
		''' serialized layout.
		''' </summary>
		<VBFixedString(25),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray,SizeConst:=25)> Public Name() As Char
		<VBFixedString(25),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray,SizeConst:=25)> Public new_name() As Char
		<VBFixedString(10),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray,SizeConst:=10)> Public password() As Char
		Dim group_id As Integer
		Dim User_type_id As Integer
	End Structure
	
	Structure SecurityOptionPass
		''' <summary>
		''' Six characters: four for option_id and two for Value, one byte per character.
		''' </summary>
		<VBFixedString(6),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray,SizeConst:=6)> Public Buffer() As Char
	End Structure
	
	Structure OperatorPass
		''' <summary>
		''' 128 characters = 4 + 50 + 50 + 20 + 4, the operator_id, Name, new_name, password and
		''' group_id slots.
		''' </summary>
		<VBFixedString(128),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray,SizeConst:=128)> Public Buffer() As Char
	End Structure
	
	'global constants
	'***************************************************************************************************
	'THE FOLLOWING CONSTANTS ARE LOADED INTO THE SECURITY OPTIONS TABLE. YOU MUST ASSIGN
	'THE PROPER VALUE IN THIS TABLE TO RUN.
	Public Const SO_MASTER As Short = 1
	Public Const ZONE_SCREEN_ENABLED As Short = 2
	Public Const HISTORY_SCREEN_ENABLED As Short = 3
	Public Const USER_SCREEN_ENABLED As Short = 4
	Public Const ADD_USERS As Short = 5
	Public Const MODIFY_USERS As Short = 6
	''' <summary>
	''' Ids have gaps (7, 12 and 28 are not declared here) and are not in order, so they serve as
	''' keys matched by value rather than as array positions.
	''' </summary>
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
	Public Const DEVICE_OR_IP As Short = 25
	Public Const MIGRATE_ACCOUNT As Short = 27
	Public Const READ_ONLY As Short = 26
	'********************************************************************************************************************
	'THE FOLLOWING CONSTANTS ARE FOR SETTING CUSTOM PRIVILEGES IN THE DEFAULT GROUPS. YOU CAN ADD YOUR OWN IF NEEDED.
	Public Const PRIVILIGE_STRING_NOZONE As Short = -7 '(&HFFF9)
	Public Const PRIVILIGE_STRING_NOCOMM As Integer = -63489
	Public Const PRIVILIGE_STRING_NOZONE_NOCOMM As Integer = -63495
	Public Const PRIVILIGE_STRING_ALL As Short = -1 '(&HFFFF)
	Public Const PRIVILIGE_STRING_NOUSER As Integer = -524290
	Public Const PRIVILIGE_STRING_NOUSER_NOCOMM As Integer = -587778
	Public Const PRIVILIGE_STRING_NOUSER_NOCOMM_NOZONE As Integer = -587784
	Public Const PRIVILIGE_STRING_NOUSER_NOZONE As Integer = -524296
	
	'FEATURES ID IN TABLE CONFIGURATION_OPTIONS DBSERVER
	Public Const PIRANHA_FEATURE As Integer = 1001
	
	'global constants
	'***************************************************************************************************
	'THE FOLLOWING CONSTANTS ARE LOADED INTO THE PREFERENCE OPTIONS FROM VB SIDE. YOU MUST ASSIGN
	'THE PROPER VALUE IN THIS TABLE TO RUN.
	Public Const PREF_SORT As Short = 1
	Public Const PREF_BEGIN As Short = 2
	Public Const PREF_CUST_GRID_LAYOUT As Short = 3
	Public Const PREF_RCVRGRP As Short = 4
	Public Const PREF_OPERATOR_SAVE As Short = 5
	Public Const PREF_BATCH_GRID_LAYOUT As Short = 6
	Public Const PREF_UNATT_GRID_LAYOUT As Short = 7
	Public Const PREF_CUST_GRID_COLUMNS As Short = 8
	Public Const PREF_BATCH_GRID_COLUMNS As Short = 9
	Public Const PREF_UNATT_GRID_COLUMNS As Short = 10
	
	''' <summary>
	''' Copies each row's global_options_id and Default columns into a zero-based array sized from
	''' RecordCount, so a 3-row recordset yields indexes 0 to 2. The array is left untouched when
	''' the recordset is Nothing or empty, and the return value is never assigned, so callers get 0
	''' whether the copy succeeded or an error was logged.
	''' </summary>
	Function SetDefaultPropsFromRec(ByRef recOptions As ADODB.Recordset, ByRef TempDefaultSecurityOptions() As SecurityOptionProps) As Short
		On Error GoTo ErrHandler
		
		Dim rc As Short
		Dim i As Short
		LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "Function Entry")
		
		If Not recOptions Is Nothing Then
			' Rewinds first so a recordset already read elsewhere is still copied from its first
			' row.
			recOptions.MoveFirst()
			If Not recOptions.EOF Then
				' The array is sized from RecordCount, so the recordset must report a real count;
				' ADO gives -1 for cursors that cannot count.
				rc = recOptions.RecordCount
                LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "count = " & CStr(rc))
				ReDim TempDefaultSecurityOptions(rc - 1)
				For i = 0 To rc - 1
					TempDefaultSecurityOptions(i).option_id = CInt(recOptions.Fields("global_options_id").Value)
					TempDefaultSecurityOptions(i).Value = CShort(recOptions.Fields("Default").Value)
                    LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "TempDefaultSecurityOptions(i).option_id = " & CStr(TempDefaultSecurityOptions(i).option_id))
                    LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "TempDefaultSecurityOptions(i).Value = " & CStr(TempDefaultSecurityOptions(i).Value))
                    ' MoveNext inside the counted loop keeps row i aligned with slot i.
                    recOptions.MoveNext()
				Next 
			End If
		End If
		
		LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "Function Exit")
		Exit Function
		
ErrHandler: 
		LogTraceError(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "************************ERROR*****************", Err.Number)
		LogTraceError(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", Err.Description, Err.Number)
	End Function
	
	''' <summary>
	''' Overwrites the Value of the first entry whose option_id matches SingleOption and returns 0.
	''' An unknown id leaves the array unchanged and returns 610, and a runtime error returns its
	''' Err.Number.
	''' </summary>
	Function setOptionValue(ByRef SingleOption As SecurityOptionProps, ByRef SecurityOptions() As SecurityOptionProps) As Short
		On Error GoTo ErrHandler
		
		Dim rc As Integer
		Dim SOV As Stamina.Dx32Type
        LogTraceInfo(0, "DBPanelServer   Operator.bas   setOptionValue", "Function Entry")
		SOV.Gen1 = 0
		SOV.Gen2 = -2
		
		rc = DxArrayScanNum(SecurityOptions, SingleOption.option_id)
		If rc >= 0 Then
			SecurityOptions(rc).Value = SingleOption.Value
            LogTraceInfo(0, "DBPanelServer   Operator.bas   setOptionValue", "SecurityOptions(rc).Value = " & CStr(SecurityOptions(rc).Value))
		Else
			setOptionValue = 610
            LogTraceInfo(0, "DBPanelServer   Operator.bas   setOptionValue", "setOptionValue = " & CStr(setOptionValue))
		End If
		
		LogTraceInfo(0, "DBPanelServer   Operator.bas   setOptionValue", "Function Exit")
		Exit Function
		
ErrHandler: 
        LogTraceError(0, "DBPanelServer   Operator.bas   setOptionValue", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   Operator.bas   setOptionValue", Err.Description, Err.Number)
		setOptionValue = Err.Number
	End Function
	
	''' <summary>
	''' Returns the stored Value for option_id, or 610 when no entry has that id or the upper bound
	''' is 0 or less. An array holding only slot 0 therefore counts as empty, which matches the
	''' one-based arrays built by Map_Str_to_SecurityOptions.
	''' </summary>
	Function getOptionValue(ByRef option_id As Integer, ByRef SecurityOptions() As SecurityOptionProps) As Short
		On Error GoTo ErrHandler1
		
        Dim rc As Short
        Dim SOV As Integer
		
        LogTraceInfo(0, "DBPanelServer   Operator.bas   getOptionValue", "Function Entry")
		'SecurityOptions array may not have been initialized so check UBound before checking for value!!!
100: rc = UBound(SecurityOptions)
		If rc > 0 Then
			SOV = DxArrayScanNum(SecurityOptions, option_id)
			If SOV >= 0 Then
				getOptionValue = SecurityOptions(SOV).Value
			Else
				getOptionValue = 610
			End If
		Else
			getOptionValue = 610
		End If
        LogTraceInfo(0, "DBPanelServer   Operator.bas   getOptionValue", "getOptionValue = " & CStr(getOptionValue))
		
' Success falls through into this label, so it doubles as the common exit that logs Function Exit.
ErrHandler: 
		LogTraceInfo(0, "DBPanelServer   Operator.bas   getOptionValue", "Function Exit")
		Exit Function
		
ErrHandler1: 
        LogTraceError(0, "DBPanelServer   Operator.bas   getOptionValue", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   Operator.bas   getOptionValue", Err.Description, Err.Number)
		
		' Error 9 at label 100 sets rc to 0 and resumes at the If, which then returns 610; any
		' other error number is raised again to the caller. Error 9 from elsewhere reaches Resume
		' ErrHandler and leaves through the exit label with the result still 0.
		Select Case Err.Number
			Case 9
				If Erl = 100 Then
					rc = 0
					Resume Next
				End If
			Case Else
				Err.Raise(Err.Number, Err.Source, Err.Description, Nothing, Nothing)
		End Select
		Resume ErrHandler
	End Function
	
	''' <summary>
	''' Splits the string into fixed-width option records and decodes each into a freshly sized
	''' array. Returns True on success, False for a string that is empty, shorter than one record or
	''' ragged, or an Err.Number. Slots are filled from index 1, so slot 0 keeps default values; an
	''' 18-character string gives 3 records in slots 1 to 3 with upper bound 3.
	''' </summary>
	Public Function Map_Str_to_SecurityOptions(ByRef str_SecurityOptions As String, ByRef SecurityOptions() As SecurityOptionProps) As Object
		
		Dim rc As Short
		Dim num_elements As Short
		Dim SecurityOptionPass As SecurityOptionPass
		Dim total_length As Short
		Dim option_length As Short
		Dim remainder_length As Short
		Dim start_point As Integer
		Dim counter As Short
		On Error GoTo ErrHandler
        LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_Str_to_SecurityOptions", "Function Entry")
		' The record width is taken from the fixed-length SecurityOptionPass, so it tracks that
		' declaration and the 4 + 2 characters SecurityPassToSecurityProps takes apart.
		option_length = Len(SecurityOptionPass)
		total_length = Len(str_SecurityOptions)
		num_elements = total_length \ option_length
		If num_elements <= 0 Then
			'UPGRADE_WARNING: Couldn't resolve default property of object Map_Str_to_SecurityOptions. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Map_Str_to_SecurityOptions = False
			Exit Function
		End If
		' A leftover of even one character means the string is not a whole number of records, so
		' nothing is decoded and the caller's array stays as it was.
		remainder_length = total_length Mod option_length
		If remainder_length Then
			'UPGRADE_WARNING: Couldn't resolve default property of object Map_Str_to_SecurityOptions. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Map_Str_to_SecurityOptions = False
			Exit Function
		End If
		ReDim SecurityOptions(num_elements)
		start_point = 1
		For rc = 1 To num_elements
			' Mid is 1-based, so start_point begins at 1 and advances one record width per pass:
			' 1, 7, 13 for a width of 6.
			SecurityOptionPass.Buffer = Mid(str_SecurityOptions, start_point, option_length)
			SecurityPassToSecurityProps(SecurityOptionPass, SecurityOptions(rc))
			start_point = start_point + option_length
		Next rc
		'UPGRADE_WARNING: Couldn't resolve default property of object Map_Str_to_SecurityOptions. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Map_Str_to_SecurityOptions = True
		LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_Str_to_SecurityOptions", "Function Exit")
		Exit Function
		
ErrHandler: 
        LogTraceError(0, "DBPanelServer   Operator.bas   Map_Str_to_SecurityOptions", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   Operator.bas   Map_Str_to_SecurityOptions", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				'UPGRADE_WARNING: Couldn't resolve default property of object Map_Str_to_SecurityOptions. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Map_Str_to_SecurityOptions = Err.Number
		End Select
	End Function
	
	''' <summary>
	''' Appends each option from index 1 up to the upper bound as a packed record, skipping slot 0
	''' to mirror Map_Str_to_SecurityOptions. The text is added to whatever str_SecurityOptions
	''' already holds, so callers pass an empty string to get only these records. The result is True
	''' (-1) or an Err.Number.
	''' </summary>
	Public Function Map_SecurityOptions_to_Str(ByRef SecurityOptions() As SecurityOptionProps, ByRef str_SecurityOptions As String) As Short
		Dim rc As Short
		Dim num_entries As Short
		Dim SecurityOptionPass As SecurityOptionPass
		On Error GoTo ErrHandler
        LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "Function Entry")
		num_entries = UBound(SecurityOptions)
        For rc = 1 To num_entries
                SecurityOptionPass.Buffer = PackSecurityOption(SecurityOptions(rc))
                str_SecurityOptions = str_SecurityOptions & SecurityOptionPass.Buffer
        Next rc
		Map_SecurityOptions_to_Str = True
		LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "Function Exit")
		Exit Function
		
ErrHandler: 
        LogTraceError(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				Map_SecurityOptions_to_Str = Err.Number
		End Select
	End Function
	
	''' <summary>
	''' Builds one option record: the 4 bytes of option_id, then the 2 bytes of Value, in
	''' BitConverter's machine byte order, each byte as one character. On a little-endian machine,
	''' option_id 5 with Value 1 gives the characters for bytes 5,0,0,0,1,0.
	''' </summary>
	Private Function PackSecurityOption(ByRef Props As SecurityOptionProps) As String
		Dim id_part As String = ""
		Dim value_part As String = ""
		ByteArrayToString(BitConverter.GetBytes(Props.option_id), id_part)
		ByteArrayToString(BitConverter.GetBytes(Props.Value), value_part)
		PackSecurityOption = id_part & value_part
	End Function
	
	''' <summary>
	''' Serializes an operator as a 128-character record: 4 characters of operator_id, Name and
	''' new_name each padded or cut to 50 by LSet, password padded or cut to 20, then 4 characters
	''' of group_id. User_type_id is not written. Returns True (-1) on success; on error it is
	''' logged and the result stays 0.
	''' </summary>
	Public Function Map_OperatorProperties_to_str(ByRef OperatorProperties As OperatorProps, ByRef str_OperatorProperties As String) As Short
		
		Dim rc As Short
		Dim num_entries As Short
		Dim OperatorPass As OperatorPass
		On Error GoTo ErrHandler
		LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "Function Entry")
        Dim id_part As String = ""
        Dim group_part As String = ""
        ByteArrayToString(BitConverter.GetBytes(OperatorProperties.operator_id), id_part)
        ByteArrayToString(BitConverter.GetBytes(OperatorProperties.group_id), group_part)
        ' These widths must match the offsets OperatorPassToOperatorProps reads back: 0, 4, 54,
        ' 104 and 124.
        OperatorPass.Buffer = id_part & LSet(New String(OperatorProperties.Name), 50) & LSet(New String(OperatorProperties.new_name), 50) & LSet(New String(OperatorProperties.password), 20) & group_part
        str_OperatorProperties = OperatorPass.Buffer
		Map_OperatorProperties_to_str = True
		LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "Function Exit")
		Exit Function
		
ErrHandler: 
        LogTraceError(0, "DBPanelServer   Operator.bas   Map_OperatorProperties_to_str", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   Operator.bas   Map_OperatorProperties_to_str", Err.Description, Err.Number)
	End Function
	
	''' <summary>
	''' Decodes only a string whose length equals the OperatorPass width; any other length returns 0
	''' (False) and leaves OperatorProperties as the caller passed it.
	''' </summary>
	Public Function Map_str_to_OperatorProperties(ByRef str_OperatorProperties As String, ByRef OperatorProperties As OperatorProps) As Short
		
		Dim OperatorPass As OperatorPass
		On Error GoTo ErrHandler
        LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_str_to_OperatorProperties", "Function Entry")
		If Len(str_OperatorProperties) = Len(OperatorPass) Then
			OperatorPass.Buffer = str_OperatorProperties
			OperatorPassToOperatorProps(OperatorPass, OperatorProperties)
			Map_str_to_OperatorProperties = True
		End If
        LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_str_to_OperatorProperties", "Function Exit")
		Exit Function
		
ErrHandler: 
        LogTraceError(0, "DBPanelServer   Operator.bas   Map_str_to_OperatorProperties", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   Operator.bas   Map_str_to_OperatorProperties", Err.Description, Err.Number)
	End Function
	
	''' <summary>
	''' Cuts the buffer into the slices written by Map_OperatorProperties_to_str: bytes 0-3
	''' operator_id, 4-53 Name, 54-103 new_name, 104-123 password, 124-127 group_id. Any error, such
	''' as a buffer shorter than 128 characters, exits silently, keeping the fields already decoded.
	''' </summary>
	Private Function OperatorPassToOperatorProps(ByVal VOperatorPass As OperatorPass, ByRef ROperatorProps As OperatorProps) As Short
		Dim total_bytes() As Byte
		Dim local_byte_buffer(3) As Byte
		Dim local_string_Name As String
		Dim local_string_new_name As String
		Dim local_string_password As String
		Dim local_string_empid As String
		Dim counter As Integer
		Dim bytes_processed As Integer
		
		On Error GoTo ErrHandler
        StringToByteArray(VOperatorPass.Buffer, total_bytes)
		bytes_processed = 0
		For counter = 0 To 3
			local_byte_buffer(counter) = total_bytes(counter)
		Next counter
		
		ROperatorProps.operator_id = BitConverter.ToInt32(local_byte_buffer, 0)
		' bytes_processed is the running offset; each block adds its buffer length so the next
		' slice starts right after it.
		bytes_processed = bytes_processed + local_byte_buffer.Length
		
		ReDim local_byte_buffer(49)
		For counter = 0 To 49
			local_byte_buffer(counter) = total_bytes(bytes_processed + counter)
		Next counter
		ByteArrayToString(local_byte_buffer, local_string_Name)
		' The whole 50-character slice is stored, so the LSet padding from serialization comes
		' back as trailing spaces.
		ROperatorProps.Name = local_string_Name
		bytes_processed = bytes_processed + local_byte_buffer.Length
		
		ReDim local_byte_buffer(49)
		For counter = 0 To 49
			local_byte_buffer(counter) = total_bytes(bytes_processed + counter)
		Next counter
		ByteArrayToString(local_byte_buffer, local_string_new_name)
		ROperatorProps.new_name = local_string_new_name
		bytes_processed = bytes_processed + local_byte_buffer.Length
		
		ReDim local_byte_buffer(19)
		For counter = 0 To 19
			local_byte_buffer(counter) = total_bytes(bytes_processed + counter)
		Next counter
		ByteArrayToString(local_byte_buffer, local_string_password)
		ROperatorProps.password = local_string_password
		bytes_processed = bytes_processed + local_byte_buffer.Length
		
		ReDim local_byte_buffer(3)
		For counter = 0 To 3
			local_byte_buffer(counter) = total_bytes(bytes_processed + counter)
		Next counter
		
		ROperatorProps.group_id = BitConverter.ToInt32(local_byte_buffer, 0)
		
' Successful decoding falls through into this label, so both paths simply exit and the result is
' always 0.
ErrHandler: 
		Exit Function
	End Function
	
	''' <summary>
	''' Reads the first 4 bytes of the record as option_id and the next 2 as Value, the reverse of
	''' PackSecurityOption. Errors exit silently, as in OperatorPassToOperatorProps.
	''' </summary>
	Private Function SecurityPassToSecurityProps(ByVal VSecurityPass As SecurityOptionPass, ByRef RSecurityProps As SecurityOptionProps) As Short
		Dim total_bytes() As Byte
		Dim local_byte_buffer(3) As Byte
		Dim counter As Integer
		Dim bytes_processed As Integer
		On Error GoTo ErrHandler
        StringToByteArray(VSecurityPass.Buffer, total_bytes)
		bytes_processed = 0
		For counter = 0 To 3
			local_byte_buffer(counter) = total_bytes(counter)
		Next counter
		RSecurityProps.option_id = BitConverter.ToInt32(local_byte_buffer, 0)
		bytes_processed = bytes_processed + local_byte_buffer.Length
		
		ReDim local_byte_buffer(1)
		For counter = 0 To 1
			local_byte_buffer(counter) = total_bytes(bytes_processed + counter)
		Next counter
		RSecurityProps.Value = BitConverter.ToInt16(local_byte_buffer, 0)
		
ErrHandler: 
		Exit Function
	End Function
	
	''' <summary>
	''' Turns each character into one byte with Asc and returns 0, -1 for an empty string (leaving
	''' the array unassigned), or the Err.Number of a failure. Asc and Chr use the system ANSI code
	''' page above 127, so encoder and decoder need the same code page for bytes to round-trip.
	''' </summary>
	Public Function StringToByteArray(ByVal str As String, ByRef returnedbyteArray() As Byte) As Integer
		On Error GoTo ErrHandler
		Dim string_chararray() As Char
		Dim count As Integer
		
		If Len(str) <= 0 Then
			StringToByteArray = -1
			Exit Function
		End If
		
		string_chararray = str.ToCharArray
		ReDim returnedbyteArray(string_chararray.Length - 1)
		For count = 0 To string_chararray.Length - 1
			returnedbyteArray(count) = Asc(string_chararray(count))
		Next count
		
		StringToByteArray = 0
		
Exit_enable_security: 
		Exit Function
		
ErrHandler: 
		If Err.Number <> 0 Then
			StringToByteArray = Err.Number
			GoTo Exit_enable_security
		End If
	End Function
	
	''' <summary>
	''' Appends Chr of each byte, so an N-byte array becomes an N-character string; an Integer from
	''' BitConverter.GetBytes yields 4 characters and a Short 2. An empty array returns -1 and
	''' leaves returnedString as it was.
	''' </summary>
	Public Function ByteArrayToString(ByVal byteArray() As Byte, ByRef returnedString As String) As Integer
		Dim b As Byte
		
		On Error GoTo ErrHandler
		
		If byteArray.Length <= 0 Then
			ByteArrayToString = -1
			Exit Function
		End If
		
		' Cleared first because the argument is ByRef and may arrive holding text; concatenating
		' onto Nothing starts from an empty string.
		returnedString = Nothing
		For Each b In byteArray
			returnedString = returnedString & Chr(b)
		Next b
		
		ByteArrayToString = 0
		
Exit_enable_security: 
		Exit Function
		
ErrHandler: 
		If Err.Number <> 0 Then
			ByteArrayToString = Err.Number
			GoTo Exit_enable_security
		End If
	End Function

	''' <summary>
	''' The Stamina array scan the callers above name: index of the first entry with option_id, or -1.
	''' </summary>
	Function DxArrayScanNum(ByRef SecurityOptions() As SecurityOptionProps, ByVal option_id As Integer) As Integer
		Dim i As Integer
		' The scan starts at index 0, so the default slot 0 left by Map_Str_to_SecurityOptions,
		' with option_id 0, is checked too; with duplicate ids the lowest index wins.
		For i = 0 To UBound(SecurityOptions)
			If SecurityOptions(i).option_id = option_id Then Return i
		Next
		Return -1
	End Function
End Module
