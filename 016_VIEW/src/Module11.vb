' Holds shared declarations for serial modem work and panel download batches: record layouts for
' subscribers, modem settings and queued commands, kernel32 file and comm-port entry points with
' their Win32 constants and structures, and module-level globals that other modules read and set.
' Two routines carry logic. Unattended_Create_Tables builds the three unattended-batch tables,
' their indexes, a foreign key and grants over one ODBC statement handle, and stops at the first
' step that fails. GetOperator finds which user currently holds a subscriber's panel, through raw
' ODBC or an ADO recordset depending on gODBC. It treats a hold as lapsed after one hour for the
' unattended server or after one day for anyone else.
Option Strict Off
Option Explicit On
Module Module11
	'////////////////////////////////////////////////////////////////////////////////////
	'\*
	'\Filename   : MODULE11.BAS
	'\powerpad   : Common data modem-related routines.
	'\Date       : 12/27/95
	'\Version    : 1.0
	'\*
	'////////////////////////////////////////////////////////////////////////////////////

	Public Structure subscriber_structure_local
		''' <summary>
		''' Subscriber record with fixed-width text fields whose SizeConst values add up to 342
		''' characters of text besides the numeric fields. Each Char array must be dimensioned to
		''' exactly its SizeConst before the record is marshalled, or the marshaller rejects the
		''' embedded array length.
		''' </summary>
		Dim panel_id As Integer
		Dim subscriber_status As Short
		<VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Public account_number() As Char
		<VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)> Public Receiver_Group() As Char
		<VBFixedString(41), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Public Business() As Char
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Public last_name() As Char
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Public First_name() As Char
		<VBFixedString(35), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=35)> Public Address1() As Char
		<VBFixedString(35), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=35)> Public Address2() As Char
		<VBFixedString(22), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=22)> Public City() As Char
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Public state() As Char
		<VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Public Zip() As Char
		<VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> Public zip_ext() As Char
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Public phone_voice() As Char
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Public phone_fax() As Char
		Dim msg_enable As Short
		Dim date_entered As Double
		Dim date_modify As Double

		<VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Public user_field1() As Char
		<VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Public user_field2() As Char
	End Structure

	''' <summary>
	''' Full modem settings, with the AT command strings kept as variable-length Strings while the
	''' F7702 codes are small fixed Char arrays.
	''' </summary>
	Public Structure modem_parameters_structure
		Dim model As String
		Dim CommandLength As Short
		Dim data_baud_rate As Short
		Dim command_baud_rate As Short
		Dim touch_tone As Short
		Dim reset_command As String
		Dim at1 As String
		Dim at2 As String
		Dim at3 As String
		Dim at4 As String
		Dim Aux_AT_Commands As String
		Dim software_volume_control As Short
		Dim speaker_volume As Short
		Dim speaker_mode As Short
		Dim require_f7702 As Short
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Public F7702_Local_Code() As Char
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Public F7702_Remote_Code() As Char
		''' <summary>
		''' Ring count and carrier duration are one character each here but Short in
		''' modem_ini_structure, so copying between the two structures needs a conversion in each
		''' direction.
		''' </summary>
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> Public F7702_Ring_Count() As Char
		<VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> Public F7702_Carrier_Duration() As Char
		Dim F7702_Mode As Short
		Dim Editable As Short
		Dim CallerIDCommand As String
	End Structure
	''' <summary>
	''' Smaller set of modem choices (model, tone dialing, speaker, extra AT commands, F7702
	''' settings), without the reset and init command strings that modem_parameters_structure holds.
	''' </summary>
	Public Structure modem_ini_structure
		Dim Modem_Model As String
		Dim touch_tone As Short
		Dim speaker_volume As Short
		Dim speaker_on As Short
		Dim speaker_off_after_connect As Short
		Dim Aux_AT_Commands As String
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Public F7702_Local_Code() As Char
		<VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Public F7702_Remote_Code() As Char
		Dim F7702_Ring_Count As Short
		Dim F7702_Carrier_Duration As Short
		Dim F7702_Mode As Short
	End Structure

	''' <summary>
	''' Both ReadFile declarations bind the same kernel32 entry, one with a Short buffer and one
	''' with a Byte buffer. Passing an array's first element ByRef hands Windows the array's
	''' address, and nNumberOfBytesToRead counts bytes, so a Short buffer of n elements holds at
	''' most 2*n bytes.
	''' </summary>
	Public Declare Function ReadFile Lib "kernel32" (ByVal hFile As Integer, ByRef lpBuffer As Short, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
	Public Declare Function ReadFile Lib "kernel32"  Alias "ReadFile"(ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
	Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
	Public Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As Integer) As Integer
	Public Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Integer) As Integer
	''' <summary>
	''' AsAny lets a String, an array or another object be marshalled as the raw buffer.
	''' lpOverlapped is a plain Integer, so a value of 0 means no OVERLAPPED structure is passed.
	''' </summary>
	Public Declare Function WriteFile Lib "kernel32"  Alias "WriteFile"(ByVal hFile As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AsAny)> ByVal lpBuffer As Object, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As Integer) As Integer
	''' <summary>
	''' Aliased to CreateFileA, so the file name is marshalled as an ANSI string; a failed open
	''' returns INVALID_HANDLE_VALUE (-1) instead of a handle.
	''' </summary>
	Public Declare Function CreateFile Lib "kernel32"  Alias "CreateFileA"(ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
	Public Declare Function FlushFileBuffers Lib "kernel32" (ByVal hFile As Integer) As Integer
	Public Declare Function ClearCommBreak Lib "kernel32" (ByVal nCid As Integer) As Integer
	Public Declare Function SetCommTimeouts Lib "kernel32" (ByVal hFile As Integer, ByRef lpCommTimeouts As COMMTIMEOUTS) As Integer
	''' <summary>
	''' nFunc takes one of the escape codes declared further down, such as SETDTR or CLRRTS.
	''' </summary>
	Public Declare Function EscapeCommFunction Lib "kernel32" (ByVal nCid As Integer, ByVal nFunc As Integer) As Integer
	Public Declare Function PurgeComm Lib "kernel32" (ByVal hFile As Integer, ByVal dwFlags As Integer) As Integer
	Public Declare Function GetCommMask Lib "kernel32" (ByVal hFile As Integer, ByRef dwEvtMask As Integer) As Integer
	''' <summary>
	''' Returns milliseconds since Windows started as a 32-bit value that wraps to zero after about
	''' 49.7 days, so elapsed time is taken as the difference of two readings.
	''' </summary>
	Public Declare Function GetTickCount Lib "kernel32" () As Integer
	Public Declare Function SetCommBreak Lib "kernel32" (ByVal nCid As Integer) As Integer
	''' <summary>
	''' Windows requires DCBlength to hold the structure's byte size before this call; for this
	''' layout that is 4+4+4+2+2+2+8+2 = 28.
	''' </summary>
	Public Declare Function SetCommState Lib "kernel32"  Alias "SetCommState"(ByVal hCommDev As Integer, ByRef lpDCB As DCB) As Integer

	''' <summary>
	''' Field order and sizes follow the Win32 OVERLAPPED layout of five 32-bit values.
	''' </summary>
	Public Structure OVERLAPPED
		Dim Internal As Integer
		Dim InternalHigh As Integer
		Dim offset As Integer
		Dim OffsetHigh As Integer
		Dim hEvent As Integer
	End Structure

	''' <summary>
	''' When passed to Windows, nLength must hold the structure size, which is 12 bytes for these
	''' three 32-bit fields. CreateFile here takes lpSecurityAttributes as an Integer, so passing 0
	''' means no attributes are supplied.
	''' </summary>
	Public Structure SECURITY_ATTRIBUTES
		Dim nLength As Integer
		Dim lpSecurityDescriptor As Integer
		Dim bInheritHandle As Integer
	End Structure

	''' <summary>
	''' Holds one of the MESSAGETYPE_ values below, where 0 means none.
	''' </summary>
	Public gMessageType As Short
	Public Const MESSAGETYPE_NONE As Short = 0
	Public Const MESSAGETYPE_DIALER_OFF As Short = 1
	Public Const MESSAGETYPE_DIALER_ON As Short = 2
	Public Const MESSAGETYPE_SYSTEM_OFF As Short = 3
	Public Const MESSAGETYPE_SYSTEM_ON As Short = 4
	Public Family_Affinity As Short

	Public mnuDLZonesInfoVar As Short
	Public mnuULZonesInfoVar As Short
	Public mnuDLKeyfobInfoVar As Short
	Public mnuULKeyfobInfoVar As Short
	Public mnuDLUserCodesInfoVar As Short
	Public mnuULUserCodesInfoVar As Short
	Public mnuDLOutputDevInfoVar As Short
	Public mnuULOutputDevInfoVar As Short

	Public gRepeatBatch As Short

	'********************************************
	'* Global Variables For System Configuration
	'********************************************
	Public gbIncomingCall As Short
	Public gbCallingPanel As Short
	Public gCIDSIABit As Short
	Public gSchedule As Short
	Public EngineeringSuperDebugger As Short
	Public gTeleSmart As Short
	Public lPanel_Id As Integer

	Public gF7702Test As Short
	Public lReceiver_Group As String
	Public lAccount_number As String

	Public Structure download_commands_structure
		Dim Download_Commands_id As Short
		Dim command_description As String
		Dim command_id As Integer
	End Structure

	Public Structure commands_structure
		'UPGRADE_WARNING: Fixed-length string size must fit in the buffer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3C1E4426-0B80-443E-B943-0627CD55D48B"'
		<VBFixedString(32), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)> Public command_description() As Char
		Dim command_id As Integer
	End Structure

	Public Structure download_command_steps_structure
		Dim download_command_steps_id As Short
		Dim Download_Commands_id As Short
		Dim Send_Queue_Array_Element As send_queue_array_structure
	End Structure

	Public Structure send_queue_array_structure
		Dim Sequence As Short
		Dim Multi_Command As Short
		Dim commandBytes As String
		Dim command_description As String
		Dim command_id As Integer
		Dim E2Start As Integer
		Dim E2length As Short
		Dim sub_Sequence As Short
		Dim CRCPacket As Short
		Dim repeat As Short
		Dim sequenceOffset As Short
	End Structure


	Public gStateData_Array() As StateData_Structure
	Public gStateData_Text() As String

	''' <summary>
	''' Laid out as 4+4+2+2 bytes plus the 4-byte dummy_padding, 16 bytes in all, which is an even
	''' multiple of 8.
	''' </summary>
	Public Structure StateData_Structure
		Dim panel_type_rev_id As Integer
		Dim command_id As Integer
		Dim Sequence_Number As Short
		Dim State_Data_Text_Index As Short
		Dim dummy_padding As Integer ' Double align ?!?
	End Structure

	''' <summary>
	''' The values run 0 to 7, then 9 and 10. No constant uses 8, so a stored 8 matches none of
	''' these names.
	''' </summary>
	Public Const UN_STATE_PENDING As Short = 0
	Public Const UN_STATE_EDITING As Short = 1
	Public Const UN_STATE_PROCESSING As Short = 2
	Public Const UN_STATE_FINISHED As Short = 3
	Public Const UN_STATE_ERROR_NO_RETRY As Short = 4
	Public Const UN_STATE_PRIORITY As Short = 5
	Public Const UN_STATE_FINISHED_WITH_INFO As Short = 6
	Public Const UN_STATE_WAITING_FOR_CALLBACK As Short = 7

	Public Const UN_STATE_PENDING_RETRY As Short = 9
	Public Const UN_STATE_DELETED As Short = 10
	Public Const SQL_MAX_ROWS As Short = 1

	''' <summary>
	''' Mirrors several Unattended_Batches columns (Unattended_Batch_ID, Account_ID,
	''' Last_Attempt_DateTime held as a Double, Retry_Count) next to receiver group, account number
	''' and last name text.
	''' </summary>
	Public Structure Unattended_Batch_Array_structure
		Dim Unattended_Batch_ID As Integer
		Dim Account_ID As Integer
		Dim Last_Attempt_DateTime As Double
		Dim retry_count As Short
		Dim Receiver_Group As String
		Dim account_number As String
		Dim last_name As String
		Dim comm_exe As Short
	End Structure

	Public Const EVENT_LOG_SL150_TYPE As Short = 8
	Public gEvent_Log_V20_format As Short

	''' <summary>
	''' Creates Unattended_Batches, Unattended_Batch_Commands and Unattended_Errors on the hdbc
	''' connection, then their indexes, a foreign key and grants, all through one statement handle.
	''' Each step runs only if every earlier step succeeded. The first failure shows the ODBC error
	''' and jumps to Exit_Sub, so running this when a table already exists stops at that CREATE and
	''' creates nothing after it.
	''' </summary>
	Public Sub Unattended_Create_Tables()
		On Error GoTo ERROR_HANDLER
		Dim hstmt As Integer
		Dim sSQLCmd As String
		Dim ODBCretCode As Short

		' hstmt starts at 0. Exit_Sub drops it only when allocation left it nonzero, and that
		' check covers both normal and error exits.
		ODBCretCode = mySQLAllocStmt(hdbc, hstmt)


		' ANSI_PADDING is a SQL Server session option that decides, at column creation time,
		' whether varchar and varbinary columns keep trailing blanks or zero bytes. Turning it on
		' here makes the columns below keep them. Only SQL_ERROR stops the routine at this step;
		' any other return code carries on.
		sSQLCmd = "SET ANSI_PADDING ON"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode = SQL_ERROR Then
			GoTo Exit_Sub
		End If

		' CREATE the extra tables for forms and such
		sSQLCmd = "CREATE TABLE Unattended_Batches"
		' IDENTITY (1, 1) numbers batches from 1 upward in steps of 1, so the first inserted batch
		' gets id 1.
		sSQLCmd = sSQLCmd & " (Unattended_Batch_ID int IDENTITY (1, 1) NOT NULL PRIMARY KEY NONCLUSTERED"
		sSQLCmd = sSQLCmd & ", Account_ID int NOT NULL"
		sSQLCmd = sSQLCmd & ", User_ID int NOT NULL"
		sSQLCmd = sSQLCmd & ", Communications_exe tinyint NOT NULL"
		sSQLCmd = sSQLCmd & ", CSID_in_Panel bit NOT NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", Chosen_CSID varchar(8) NULL"
		sSQLCmd = sSQLCmd & ", Account_in_Panel bit NOT NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", PC_Initiated bit NOT NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", Panel_Phone_Number varchar(20) NULL"
		sSQLCmd = sSQLCmd & ", CallBack_Phone_Number varchar(20) NULL"
		sSQLCmd = sSQLCmd & ", Answering_Machine_Defeat bit NOT NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", Request_No_Callback tinyint NOT NULL DEFAULT 0"
		' varbinary(255) stores raw bytes, and with ANSI_PADDING on, trailing zero bytes are kept
		' rather than trimmed.
		sSQLCmd = sSQLCmd & ", logon_Status_Results_String varbinary(255) NULL"
		sSQLCmd = sSQLCmd & ", logon_decodeTable_String varbinary(255) NULL"
		sSQLCmd = sSQLCmd & ", Processing_State smallint NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", disconnect_dateTime datetime NULL"
		sSQLCmd = sSQLCmd & ", disconnect_error_message varchar(255) NULL"
		sSQLCmd = sSQLCmd & ", batch_command_id_had_error int NULL"
		sSQLCmd = sSQLCmd & ", Submit_DateTime datetime NULL"
		sSQLCmd = sSQLCmd & ", Start_DateTime datetime NULL"
		sSQLCmd = sSQLCmd & ", End_DateTime datetime NULL"
		sSQLCmd = sSQLCmd & ", Start_Time datetime NULL"
		sSQLCmd = sSQLCmd & ", End_Time datetime NULL"
		' A new batch gets Max_Retries 4 and Retry_Count 0 unless the insert supplies values.
		sSQLCmd = sSQLCmd & ", Max_Retries tinyint NOT NULL DEFAULT 4"
		sSQLCmd = sSQLCmd & ", Retry_Count tinyint NOT NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", Last_Attempt_DateTime datetime NULL"
		sSQLCmd = sSQLCmd & ", hWnd int NULL"
		sSQLCmd = sSQLCmd & ", state tinyint NOT NULL DEFAULT 0"
		' timestamp is a row version that SQL Server changes on every update of the row; it holds
		' no date or time.
		sSQLCmd = sSQLCmd & ", upsize_ts timestamp NULL"
		sSQLCmd = sSQLCmd & ")"

		' Success and success-with-info both count as success. Any other code is reported by
		' odbc_showError and ends the routine.
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, "CREATE Unattended_Batches")
			GoTo Exit_Sub
		End If


		sSQLCmd = "CREATE TABLE Unattended_Batch_Commands"
		' The primary key is NONCLUSTERED so the unique clustered index on (Unattended_Batch_ID,
		' sequence), created below, can be the table's single clustered index.
		sSQLCmd = sSQLCmd & " (Unattended_Batch_Command_ID int IDENTITY (1, 1) NOT NULL PRIMARY KEY NONCLUSTERED"
		sSQLCmd = sSQLCmd & ", Unattended_Batch_ID int NOT NULL"
		' sequence is tinyint, so a batch numbers its commands from 0 to 255 only, and the unique
		' index below rejects a repeated sequence within one batch.
		sSQLCmd = sSQLCmd & ", sequence tinyint NOT NULL"
		sSQLCmd = sSQLCmd & ", command varchar(32) NOT NULL"
		sSQLCmd = sSQLCmd & ", command_text varchar(64) NOT NULL"
		sSQLCmd = sSQLCmd & ", partition tinyint NULL"
		sSQLCmd = sSQLCmd & ", PC_Initiated bit NOT NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", string_parameter varchar(255) NULL"
		sSQLCmd = sSQLCmd & ", results_string varbinary(255) NULL"
		sSQLCmd = sSQLCmd & ", results_status smallint NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", results_text_message varchar(255) NULL"
		sSQLCmd = sSQLCmd & ", results_success bit NOT NULL DEFAULT 0"
		sSQLCmd = sSQLCmd & ", results_DateTime datetime NULL"
		' The eight varbinary(128) slots, Binary_Data0 to Binary_Data7, give each command up to
		' 1024 bytes of binary data in total.
		sSQLCmd = sSQLCmd & ", Binary_Data0 varbinary(128) NULL"
		sSQLCmd = sSQLCmd & ", Binary_Data1 varbinary(128) NULL"
		sSQLCmd = sSQLCmd & ", Binary_Data2 varbinary(128) NULL"
		sSQLCmd = sSQLCmd & ", Binary_Data3 varbinary(128) NULL"
		sSQLCmd = sSQLCmd & ", Binary_Data4 varbinary(128) NULL"
		sSQLCmd = sSQLCmd & ", Binary_Data5 varbinary(128) NULL"
		sSQLCmd = sSQLCmd & ", Binary_Data6 varbinary(128) NULL"
		sSQLCmd = sSQLCmd & ", Binary_Data7 varbinary(128) NULL"
		sSQLCmd = sSQLCmd & ", message_all_partition tinyint NULL"
		sSQLCmd = sSQLCmd & ", upsize_ts timestamp NULL"
		sSQLCmd = sSQLCmd & ")"

		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, "Unattended_Batch_Commands")
			GoTo Exit_Sub
		End If

		sSQLCmd = "CREATE TABLE Unattended_Errors"
		' This primary key is also NONCLUSTERED, which leaves the clustered index for Batch_ID
		' below.
		sSQLCmd = sSQLCmd & " (Unattended_Error_ID int IDENTITY (1, 1) NOT NULL PRIMARY KEY NONCLUSTERED"
		sSQLCmd = sSQLCmd & ", Batch_ID int NOT NULL"
		sSQLCmd = sSQLCmd & ", Account_ID int NOT NULL"
		sSQLCmd = sSQLCmd & ", Error_text varchar(255) NOT NULL"
		' Date_Time defaults to CURRENT_TIMESTAMP, so an insert that omits it records the server's
		' time of the insert.
		sSQLCmd = sSQLCmd & ", Date_Time datetime NOT NULL DEFAULT CURRENT_TIMESTAMP"
		sSQLCmd = sSQLCmd & ", routine varchar(64) NOT NULL"
		sSQLCmd = sSQLCmd & ", severity tinyint NOT NULL"
		sSQLCmd = sSQLCmd & ", upsize_ts timestamp NULL"
		sSQLCmd = sSQLCmd & ")"

		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, "Unattended_Batch_Commands")
			GoTo Exit_Sub
		End If

		' Indexes are created only after the tables exist. The name Account_ID is used again below
		' for an index on Unattended_Batches, which SQL Server accepts because index names need
		' only be unique within one table.
		sSQLCmd = "CREATE INDEX Account_ID ON Unattended_Errors (Account_ID, Date_Time)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		' Batch_ID is not unique, so this clustered index only stores each batch's error rows
		' together and rejects no duplicates.
		sSQLCmd = "CREATE CLUSTERED INDEX Batch_ID ON Unattended_Errors (Batch_ID)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		sSQLCmd = "CREATE INDEX Date_Time ON Unattended_Errors (Date_Time)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		sSQLCmd = "CREATE INDEX Account_ID ON Unattended_Batches (Account_ID)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		sSQLCmd = "CREATE INDEX End_DateTime ON Unattended_Batches (End_DateTime)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		sSQLCmd = "CREATE INDEX Last_Attempt_DateTime ON Unattended_Batches (Last_Attempt_DateTime)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		sSQLCmd = "CREATE INDEX Start_DateTime ON Unattended_Batches (Start_DateTime)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		' The composite key lets one index filter on State and then range over Start_DateTime.
		sSQLCmd = "CREATE INDEX State_Start_DateTime ON Unattended_Batches (State, Start_DateTime)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		' UNIQUE plus CLUSTERED orders command rows by batch and then by sequence, and a second
		' row with the same pair fails to insert.
		sSQLCmd = "CREATE UNIQUE CLUSTERED INDEX Unattended_Batch_ID "
		sSQLCmd = sSQLCmd & " ON Unattended_Batch_Commands (Unattended_Batch_ID, sequence)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		' The foreign key is added after both tables and the referenced primary key exist. From
		' then on every Unattended_Batch_Commands row needs a matching Unattended_Batches row, so
		' a batch must be inserted before its commands and deleted after them.
		sSQLCmd = "ALTER TABLE Unattended_Batch_Commands"
		sSQLCmd = sSQLCmd & " ADD CONSTRAINT FK_Unattended_Batch_ID "
		sSQLCmd = sSQLCmd & " FOREIGN KEY (Unattended_Batch_ID) "
		sSQLCmd = sSQLCmd & " REFERENCES Unattended_Batches(Unattended_Batch_ID)"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		' GRANT ALL TO PUBLIC gives every database user full rights on each of the three tables.
		sSQLCmd = "GRANT ALL ON Unattended_Batches TO PUBLIC"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		sSQLCmd = "GRANT ALL ON Unattended_Batch_Commands TO PUBLIC"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		sSQLCmd = "GRANT ALL ON Unattended_Errors TO PUBLIC"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
			ODBCretCode = odbc_showError(hstmt, sSQLCmd)
			GoTo Exit_Sub
		End If

		' Restores the session's padding option. Any earlier failure jumps straight to Exit_Sub,
		' so this line runs only when every step succeeded.
		sSQLCmd = "SET ANSI_PADDING OFF"
		ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
		If ODBCretCode = SQL_ERROR Then
			GoTo Exit_Sub
		End If

Exit_Sub:
		' The Integer handle is tested as a Boolean, so any nonzero handle is dropped with
		' SQL_DROP.
		If hstmt Then
			ODBCretCode = mysqlFreeStmt(hstmt, SQL_DROP)
		End If
		Exit Sub

ERROR_HANDLER: 
		' Every runtime error is shown with its number and text, then control resumes at Exit_Sub
		' so the statement handle is still freed.
		Select Case Err.Number
			Case Else
				Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), MB_ICONSTOP + MB_OK, "Unattended_Create_Tables", 1)
		End Select
		Resume Exit_Sub
		Resume
	End Sub


	''' <summary>
	''' PARITY_NONE (0) and PARITY_EVEN (2) equal the Win32 values for the DCB Parity byte.
	''' </summary>
	Public gParity As Short
	Public gParityShouldBeEven As Short
	Public Const PARITY_NONE As Short = 0  '//No parity bit sent with character
	Public Const PARITY_EVEN As Short = 2
	''' <summary>
	''' GetOperator treats this operator id as the unattended server and gives it a one-hour hold
	''' instead of one day.
	''' </summary>
	Public Const UNATTENDED_SERVER_USER As Short = -2

	Public gBaudRate As Short

	'*********************
	'* Begin Caller ID
	'*********************
	Public gCallerIDEnabled As Short  'Current state of ringing detection
	Public gCallerIDCapable As Short 'Can caller id be detected for this system
	Public gCallerIDInformation As String 'Caller ID Information
	Public gCallerIDState As Short 'Current CallerId activity
	Public gCallerPartialID As String

	Public Const CALLER_ID_RESET As Short = 0 'No call started
	Public Const CALLER_ID_INFO_PENDING As Short = 1 'Waiting for caller id information
	Public Const CALLER_ID_INFO_STARTED As Short = 2 'Caller id info trickling in

	'******************
	'* End Caller ID
	'******************

	'**************************************************************************
	'* Misc Common Globals
	'**************************************************************************
	Public gFirstName As String
	Public glastName As String
	Public gAccountNumber As String

	Public RESPONSE_QUICK_TIMEOUT_OK As Short
	Public Const NO_MODEM As String = "< None >"


	Private mAllModems As Short
	Private Const ModemsExcluded As Short = 1
	Private Const ModemsIncluded As Short = 2
	Public Const CM_Normal As Short = 0
	Public Const CM_ClearLastReturnedBad As Short = 1


	Public gWaitForCommandState As Short
	Public CMD_OK_CONNECT As String 'CMD_OK_CONNECT
	Public CMD_OK As String 'CMD_OK
	Public CMD_CONNECT As String 'CMD_CONNECT
	Public CMD_NOCARRIER As String 'CMD_NOCARRIER
	Public CMD_OK_CONNECT_NOCARRIER As String 'CMD_OK_CONNECT_NOCARRIER
	Public CMD_CR_OK As String 'CMD_CR_OK


	''' <summary>
	''' Values 1 to 6 match the Win32 EscapeCommFunction codes for XOFF/XON, RTS and DTR. RESETDEV
	''' and the GETMAX/GETBASEIRQ values follow in sequence after them.
	''' </summary>
	Public Const SETXOFF As Short = 1
	Public Const SETXON As Short = 2
	Public Const SETRTS As Short = 3
	Public Const CLRRTS As Short = 4
	Public Const SETDTR As Short = 5
	Public Const CLRDTR As Short = 6
	Public Const RESETDEV As Short = 7
	Public Const GETMAXLPT As Short = 8
	Public Const GETMAXCOM As Short = 9
	Public Const GETBASEIRQ As Short = 10
	Public gCompany_List As String
	Public Const C_VARTEC As Short = 15
	Public gCommPort As Short

	'MODEM SETUP
	Public Const GENERIC_WRITE As Integer = &H40000000

	''' <summary>
	''' &amp;H80000000 as an Integer literal is negative (-2147483648). This value and GENERIC_WRITE
	''' are single bits, so read and write access combine with Or.
	''' </summary>
	Public Const GENERIC_READ As Integer = &H80000000

	Public Const FILE_ATTRIBUTE_NORMAL As Integer = 128

	''' <summary>
	''' CREATE_ALWAYS (2) replaces any existing file, and OPEN_ALWAYS (4) opens the file or creates
	''' it if missing; both are dwCreationDisposition values for CreateFile.
	''' </summary>
	Public Const CREATE_ALWAYS As Short = 2

	Public Const OPEN_ALWAYS As Short = 4

	''' <summary>
	''' Declared as Short -1, it widens to Integer -1, the value CreateFile returns on failure.
	''' </summary>
	Public Const INVALID_HANDLE_VALUE As Short = -1

	''' <summary>
	''' All values are milliseconds. A read's total limit is ReadTotalTimeoutMultiplier times the
	''' bytes requested plus ReadTotalTimeoutConstant, so 10 and 100 for a 50-byte read give 600 ms.
	''' ReadIntervalTimeout limits the gap between two received bytes.
	''' </summary>
	Public Structure COMMTIMEOUTS
		Dim ReadIntervalTimeout As Integer
		Dim ReadTotalTimeoutMultiplier As Integer
		Dim ReadTotalTimeoutConstant As Integer
		Dim WriteTotalTimeoutMultiplier As Integer
		Dim WriteTotalTimeoutConstant As Integer
	End Structure

	''' <summary>
	''' Follows the Win32 DCB field order. fBitFields packs the flag bits (binary mode, parity
	''' checking, flow control and others) into one 32-bit value, so single flags are set or cleared
	''' with Or and And masks.
	''' </summary>
	Public Structure DCB
		Dim DCBlength As Integer
		Dim BaudRate As Integer
		Dim fBitFields As Integer
		Dim wReserved As Short
		Dim XonLim As Short
		Dim XoffLim As Short
		Dim ByteSize As Byte
		Dim Parity As Byte
		Dim StopBits As Byte
		Dim XonChar As Byte
		Dim XoffChar As Byte
		Dim ErrorChar As Byte
		Dim EofChar As Byte
		Dim EvtChar As Byte
		Dim wReserved1 As Short
	End Structure
	Public PortConfig As DCB

	'Response values
	Public Const fail As Short = 0
	''' <summary>
	''' Values 1, 2 and 4 each occupy a separate bit, and fail is 0.
	''' </summary>
	Public Const PR_SUCCESS As Short = 1
	Public Const PR_INVALID_LENGTH As Short = 2
	Public Const PR_BAD_CRC As Short = 4


	'Modem parameter data.
	Public modem_Parameters As modem_parameters_structure

	'Modem response parameters.
	Public gCmdExpectedArray() As String 'dynamic array holds response expected
	Public commandExpected As String 'This variable is the one we use in our code
	Public gCommandReturned As String
	Public response As String

	Public tbl_modem_types_fixed As DAO.Recordset
	Public tbl_modem_types_custom As DAO.Recordset

	Public gParent_Panel_Type_Rev_ID As Integer
	Public g_Panel_Name_ID As Integer

	'typeDef for Stamina Control
	Public Const NO_MODE As Short = 0    'set when no panels have backup mode set
	Public Const LOCAL_MODE As Short = 1 'set when at leat one panel has backup mode set
	Public Const REMOTE_MODE As Short = 2 'this is currently disabled (not needed)
	Public Const MODEM_ADD_MODE As Short = 1
	Public Const MODEM_EDIT_MODE As Short = 2

	''' <summary>
	''' ONCOMM_NORMAL (1) and ONCOMM_FLUSH (2) are distinct modes, and the flush mode is described
	''' below.
	''' </summary>
	Public Const ONCOMM_NORMAL As Short = 1

	'Flush the communications at start and after successful modem setup
	Public Const ONCOMM_FLUSH As Short = 2
	Public gCommDirty As Short
	Public gMaxCommPorts As Short

	Private mReceivedResponse As Short

	Public gStart_DateTime As Double
	Public gEnd_DateTime As Double
	Public gIncreasePriority As Short
	Public gLstSelected As System.Windows.Forms.ListBox
	Public gLstBatches As System.Windows.Forms.ListBox
    Public gtxtSelected As System.Windows.Forms.TextBox
	Public glstBatches_Index As Short
	Public gMilitaryTimeDate As Short
	Public gCurrentExecutable As Short


    ''' <summary>
    ''' Looks up the operator holding the panel for Account_ID and returns 0 on normal completion or
    ''' an error number. Results come back through the ByRef arguments: panel_id, subscriber_status
    ''' (-1 when no subscriber row is found), Oper_user_id and oper_date (DBNull when nobody holds
    ''' the panel or the hold has lapsed), and oper_user_name. hstmt is passed ByVal, so the
    ''' statement allocated here is local to the call and dropped before return.
    ''' </summary>
    Public Function GetOperator(ByVal hstmt As Integer, ByVal Account_ID As Integer, ByRef panel_id As Integer, ByRef subscriber_status As Short, ByRef Oper_user_id As Object, ByRef oper_user_name As String, ByRef oper_date As Object) As Short
        On Error GoTo ERROR_HANDLER
        ' Counts record-in-use retries across the whole call and starts at 0.
        Dim tried_resume As Short
        Dim oper_user_id_length As Short
        Dim sSQLCmd As String
        Dim odbc_operator_date As Double
        Dim odbc_oper_user_id As Integer
        Dim rsTemp As ADODB.Recordset
        Dim ODBCretCode As Short
        Dim dWaitUntil As Double

        ' Only the first returned row is read on either path.
        sSQLCmd = "SELECT operator_user_id, operator_date, Subscriber_status, subscriber.panel_id"
        sSQLCmd = sSQLCmd & " FROM Panel INNER JOIN subscriber ON panel.panel_id = subscriber.panel_id"
        sSQLCmd = sSQLCmd & " WHERE subscriber.account_id = " & CStr(Account_ID)
        ' gODBC selects the raw ODBC path. Otherwise the same query runs through
        ' GetDownloadRecords into an ADO recordset.
        If gODBC Then
            ODBCretCode = mySQLAllocStmt(hdbc, hstmt)
            ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
            ' When no row comes back, or the execute failed so the fetch fails too,
            ' subscriber_status is set to -1 and the other outputs are left as passed in.
            ODBCretCode = SQLFetch(hstmt)
            If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
                subscriber_status = -1
                GoTo Exit_Sub
            End If
            ' oper_user_id_length is reused as the length indicator for every column, and
            ' SQL_NULL_DATA there marks a NULL value, which maps to DBNull for the two operator
            ' fields.
            ODBCretCode = ODBC_GetData(hstmt, 1, odbc_oper_user_id, oper_user_id_length)
            If oper_user_id_length = SQL_NULL_DATA Then
                Oper_user_id = System.DBNull.Value
            Else
                Oper_user_id = odbc_oper_user_id
            End If
            ODBCretCode = ODBC_GetData(hstmt, 2, odbc_operator_date, oper_user_id_length)
            If oper_user_id_length = SQL_NULL_DATA Then
                oper_date = System.DBNull.Value
            Else
                oper_date = odbc_operator_date
            End If
            ' The indicator is not examined for columns 3 and 4; ODBC_GetData writes straight into
            ' subscriber_status and panel_id.
            ODBCretCode = ODBC_GetData(hstmt, 3, subscriber_status, oper_user_id_length)
            ODBCretCode = ODBC_GetData(hstmt, 4, panel_id, oper_user_id_length)
            ' SQL_CLOSE closes the cursor only, and the handle itself is dropped at Exit_Sub.
            ODBCretCode = mysqlFreeStmt(hstmt, SQL_CLOSE)

        Else

            rsTemp = GetDownloadRecords(sSQLCmd)
            ' A RecordCount of 0 or less means no subscriber row and gives the same -1 result as
            ' the ODBC path.
            If rsTemp.RecordCount <= 0 Then
                subscriber_status = -1
                GoTo Exit_Sub
            Else
                rsTemp.MoveFirst()
            End If
            Oper_user_id = rsTemp.Fields("operator_user_id").Value
            oper_date = rsTemp.Fields("operator_date").Value
            ' On this path a NULL status becomes 0.
            If IsDBNull(rsTemp.Fields("subscriber_status").Value) Then
                subscriber_status = 0
            Else
                subscriber_status = rsTemp.Fields("subscriber_status").Value
            End If
            panel_id = rsTemp.Fields("panel_id").Value
            Call rsTemp.Close()
            'UPGRADE_NOTE: Object rsTemp may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            rsTemp = Nothing
        End If
        ' A user id of 0 is treated like NULL, meaning nobody holds the panel. With Option Strict
        ' Off, the comparison with 0 is made late bound on whatever type the field returned.
        If Not IsDBNull(Oper_user_id) AndAlso Oper_user_id = 0 Then
            Oper_user_id = System.DBNull.Value
        End If
        If Not IsDBNull(Oper_user_id) Then
            ' A hold by the unattended server lapses one hour after oper_date, so a hold stamped
            ' 10:00 is reported free just after 11:00, and both outputs are then cleared to
            ' DBNull. When oper_date is NULL, the hold does not lapse.
            If Oper_user_id = UNATTENDED_SERVER_USER Then
                'Note: Unattended Server Can Hog This Panel for 1 hour
                If Not IsDBNull(oper_date) Then
                    If Now > OperDateToDate(oper_date).AddHours(1) Then
                        Oper_user_id = System.DBNull.Value
                        oper_date = System.DBNull.Value
                        GoTo Exit_Sub
                    End If
                End If
                ' The name is fixed text, so the users table is not queried for the server.
                oper_user_name = "Unattended Server"
            Else
                If Not IsDBNull(oper_date) Then
                    ' One day is added to operator_date, so any other operator's hold lapses 24
                    ' hours after operator_date (a hold from 09:00 today is free after 09:00
                    ' tomorrow). On lapse, oper_user_name is left as the caller passed it.
                    If Now > OperDateToDate(oper_date).AddDays(1) Then
                        Oper_user_id = System.DBNull.Value
                        oper_date = System.DBNull.Value
                        GoTo Exit_Sub
                    End If
                End If
                ' Looks up the holder's name. If no user row comes back, oper_user_name keeps the
                ' value the caller passed in.
                sSQLCmd = "SELECT name FROM users WHERE user_id = " & CStr(Oper_user_id)
                If gODBC Then
                    ODBCretCode = mySQLAllocStmt(hdbc, hstmt)
                    ODBCretCode = SQLExecDirect(hstmt, sSQLCmd, Len(sSQLCmd))
                    ' An execute error is reported through odbc_showError, then control falls
                    ' through to Exit_Sub with the name unchanged and the function still returning
                    ' 0.
                    If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
                        ODBCretCode = odbc_showError(hstmt, sSQLCmd)
                    Else
                        ODBCretCode = SQLFetch(hstmt)
                        If ODBCretCode <> SQL_SUCCESS And ODBCretCode <> SQL_SUCCESS_WITH_INFO Then
                            GoTo Exit_Sub
                        End If
                        ODBCretCode = ODBC_GetData(hstmt, 1, oper_user_name, oper_user_id_length)
                        ODBCretCode = mysqlFreeStmt(hstmt, SQL_CLOSE)
                    End If


                Else
                    rsTemp = GetDownloadRecords(sSQLCmd)
                    If rsTemp.RecordCount <= 0 Then
                        GoTo Exit_Sub
                    Else
                        rsTemp.MoveFirst()
                    End If
                    oper_user_name = "" & rsTemp.Fields("Name").Value
                    Call rsTemp.Close()
                    'UPGRADE_NOTE: Object rsTemp may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                    rsTemp = Nothing
                End If
            End If
        End If
Exit_Sub:
        ' Drops the statement handle that was allocated last. This is reached on normal
        ' completion, on early exits and from the error handler.
        If hstmt Then
            ODBCretCode = mysqlFreeStmt(hstmt, SQL_DROP)
        End If
        Exit Function

ERROR_HANDLER: 
        ' Error 3197 retries the failing statement at once, with no count and no delay.
        If Err.Number = 3197 Then
            Resume
        End If
        ' Each record-in-use retry waits a random 1 to 4 seconds. (3 * Rnd() + 1) seconds divided
        ' by 86400 seconds per day gives the OLE date fraction added to Now, so Rnd() = 0.5 gives
        ' a 2.5-second wait.
        If Err.Number = 3186 Or Err.Number = 3260 Then 'record in use by another user
            tried_resume = tried_resume + 1
            ' The first five such errors retry silently, and on the sixth tried_resume exceeds 5
            ' and CheckUserInput decides. A result of 1 sets the count back to 1, which allows
            ' four more silent retries before asking again; any other result returns the error
            ' number.
            If tried_resume > 5 Then
                ODBCretCode = CheckUserInput()
                If ODBCretCode = 1 Then
                    tried_resume = 1
                Else
                    GetOperator = Err.Number
                    Resume Exit_Sub
                End If
            End If
            ' DoEvents keeps the window responsive while the loop spins until Now passes
            ' dWaitUntil.
            System.Windows.Forms.Application.DoEvents()
            dWaitUntil = Now.ToOADate() + (3 * Rnd() + 1) / CDbl(24 * 60 * 60)
            Do Until Now > Date.FromOADate(dWaitUntil)
                System.Windows.Forms.Application.DoEvents()
            Loop
            Resume
        Else
            ' Any other error is shown in pseudoMsgBox and returned as the function result.
            Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), MB_ICONSTOP + MB_OK, "GetOperator", 1)
            GetOperator = Err.Number
            Resume Exit_Sub
        End If
        Resume
    End Function

    ' oper_date holds a Date from ADO or an OLE date Double from ODBC.
    Private Function OperDateToDate(ByVal oper_date As Object) As Date
        If TypeOf oper_date Is Date Then
            Return CDate(oper_date)
        End If
        ' A value that is not a Date goes through CDbl, so it must be numeric: an OLE Automation
        ' date of whole days plus a fraction for the time of day, where .25 is 06:00.
        Return Date.FromOADate(CDbl(oper_date))
    End Function
End Module
