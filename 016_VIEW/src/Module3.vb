' Declares the data layouts, global state and decode32.dll entry points that work on e2 buffers
' and panel-feature layouts, and adds database and print helpers that use that state.
' Get_Account_Number_Common runs one ODBC query on the shared connection hdbc. It turns the
' null-terminated character buffers it fetches into strings with BytesToString. panel_name_used
' reads the active-company list through is_company_active and prefers a substitute name from the
' database, falling back to the shared tbl_panel_names recordset. It keeps the last result in two
' module fields, so a repeated id costs no query. Both panel-name lookups retry certain database
' errors after a random pause of one to four seconds, and Print_Heading_Data lays out an account
' heading through PrintData.
Imports ADODB
Imports System.Text
Imports Microsoft.VisualBasic.Compatibility

Module Module3

    Public Declare Function GetLastError Lib "kernel32" () As Integer
    Public Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short

    ''' <summary>
    ''' Holds one 128-byte block, since VBFixedArray(127) gives bounds 0 to 127. In .NET the
    ''' attribute does not allocate, so Initialize must be called on each value before e2_128_block
    ''' is indexed, or the array is Nothing.
    ''' </summary>
    Public Structure e2_segment_structure
        <VBFixedArray(127)> Dim e2_128_block() As Byte
        Public Sub Initialize()
            ReDim e2_128_block(127)
        End Sub
    End Structure

    ''' <summary>
    ''' Keeps a 256-byte default_value next to the feature id and repeat count; as with the other
    ''' structures here, Initialize must run first so the buffer exists.
    ''' </summary>
    Public Structure non_e2_cache_structure
        Public global_feature_id As Integer
        Public repeat_count As Short
        <VBFixedArray(255)> Public default_value() As Byte
        Public Sub Initialize()
            ReDim default_value(255)
        End Sub
    End Structure

    ''' <summary>
    ''' Adds four more 256-byte default buffers, a 60-byte description and a 256-byte Field_number
    ''' buffer to a panel_feature_structure. Initialize allocates only these byte arrays; the Char
    ''' arrays inside pf are not touched and stay Nothing until assigned.
    ''' </summary>
    Public Structure panel_feature_Cache_structure
        Public pf As panel_feature_structure
        <VBFixedArray(255)> Dim default_value2() As Byte
        <VBFixedArray(255)> Dim default_value3() As Byte
        <VBFixedArray(255)> Dim default_value4() As Byte
        <VBFixedArray(255)> Dim default_value5() As Byte
        Public vb_structure As Short
        <VBFixedArray(59)> Dim global_description() As Byte
        Public group_id As Integer
        <VBFixedArray(255)> Dim Field_number() As Byte
        Public field_number_index As Short
        Public hide_history As Short

        Public Sub Initialize()
            ReDim default_value2(255)
            ReDim default_value3(255)
            ReDim default_value4(255)
            ReDim default_value5(255)
            ReDim global_description(59)
            ReDim Field_number(255)
        End Sub
    End Structure

    Public Structure merge_structure
        Public global_feature_id As Integer
        Public repeat As Short
    End Structure
    Public Structure merge_changes_structure
        Public global_feature_id As Integer
        Public repeat As Short
        ''' <summary>
        ''' old_value is an Object so a value of any type can be kept with the global_feature_id and
        ''' repeat pair.
        ''' </summary>
        Public old_value As Object
    End Structure

    ''' <summary>
    ''' Arrays of this type are passed ByRef to e2_decode and e2_compare, while e2_create declares
    ''' its error array as Object(). Each entry carries two positions, a nibble offset into the e2
    ''' data and a byte offset into the VB-side structure, beside the code and the error_value and
    ''' new_value Objects.
    ''' </summary>
    Public Structure e2_error_structure
        Public glf_id As Integer
        Public e2_nibble_offset As Integer
        Public vb_byte_offset As Integer
        Public repeat As Short
        Public error_code As Short
        Public error_value As Object
        Public new_value As Object
    End Structure

    ''' <summary>
    ''' Uses fixed buffers of 36 bytes for the description and 16 for the operator name; Initialize
    ''' must run before use so both arrays exist.
    ''' </summary>
    Public Structure History1_structure
        Public Date_Renamed As Double
        Public feature_index As Short
        Public value_index As Short
        <VBFixedArray(35)> Public global_description() As Byte
        <VBFixedArray(15)> Public operator_name() As Byte
        Public Sub Initialize()
            ReDim global_description(35)
            ReDim operator_name(15)
        End Sub
    End Structure

    ''' <summary>
    ''' old_value and new_value are Object, so any value type fits, and safe_to_merge is a Short
    ''' flag; compare_history is an array of these records.
    ''' </summary>
    Public Structure history_structure
        Public global_feature_id As Integer
        Public repeat As Short
        Public old_value As Object
        Public new_value As Object
        Public description As String
        Public safe_to_merge As Short
    End Structure

    Public Structure non_e2_values_structure
        Public global_feature_id As Integer
        Public repeat_count As Short
        Public saved_value As String
    End Structure
    Public Structure non_e2_string_structure
        Public Value As String
    End Structure
    ''' <summary>
    ''' Unlike non_e2_cache_structure, default_value here has no fixed size, so its length is
    ''' whatever the caller allocates.
    ''' </summary>
    Public Structure non_e2_panel_features_structure
        Public global_feature_id As Integer
        Public repeat_count As Short
        Public default_value() As Byte
    End Structure

    ''' <summary>
    ''' Carries the same e2 layout fields as panel_feature_structure, but with Byte arrays of no
    ''' fixed size instead of 256-element Char arrays. It also has four extra default buffers,
    ''' vb_structure and hide_history, and lacks multiplier and additive. Values therefore cannot be
    ''' assigned between the two types directly and must be copied field by field.
    ''' </summary>
    Public Structure panel_features_array_structure
        Public default_value() As Byte
        Public default_value2() As Byte
        Public default_value3() As Byte
        Public default_value4() As Byte
        Public default_value5() As Byte
        Public e2_nibble_start As Integer
        Public e2_nibble_length As Short
        Public e2_nibble_mask As Short
        Public e2_nibble_binary As Short
        Public e2_nibble_reverse As Short
        Public e2_bit_start As Short
        Public e2_bit_length As Short
        Public value_min As Short
        Public value_max As Short
        Public value_invalid() As Byte
        Public conversion_space As Short
        Public conversion_map() As Byte
        Public decode_routine_id As Integer
        Public repeat_count As Short
        Public nibble_offset As Short
        Public bit_offset As Short
        Public address_breaks() As Byte
        Public vb_start As Short
        Public vb_type_length As Short
        Public VB_OFFSET As Short
        Public vb_address_breaks() As Byte
        Public global_feature_id As Integer
        Public vb_structure As Short
        Public hide_history As Short
    End Structure

    ''' <summary>
    ''' Uses fixed buffers of 24 bytes for the form name and 36 for the control name; Initialize
    ''' allocates both.
    ''' </summary>
    Public Structure form_frame_privilege_struct
        <VBFixedArray(23)> Dim form_name() As Byte
        <VBFixedArray(35)> Dim Control_Name() As Byte
        Dim privilege As Short
        Dim control_number As Short
        Public Sub Initialize()
            ReDim form_name(23)
            ReDim Control_Name(35)
        End Sub
    End Structure

    ''' <summary>
    ''' Initialize allocates only the 35-byte description; Field_number has no fixed size and stays
    ''' Nothing until something sizes it.
    ''' </summary>
    Public Structure global_desc_array_structure
        Public glf_id As Integer
        <VBFixedArray(34)> Public description() As Byte
        Public group_id As Integer
        Public Field_number() As Byte
        Public field_number_index As Short
        Public vb_start As Short
        Public Sub Initialize()
            ReDim description(34)
        End Sub
    End Structure

    Public Structure Subscriber_structure
        Public First_name As String
        Public last_name As String
        Public Business As String
        Public Address1 As String
        Public Address2 As String
        Public City As String
        Public state As String
        Public Zip As String
        Public zip_ext As String
        Public phone_voice As String
        Public phone_fax As String
        Public notes As String
        Public date_entered As Double
        Public date_modify As Double
        Public user_field1 As String
        Public user_field2 As String
        Public subscriber_status As Short
    End Structure

    ''' <summary>
    ''' word has no fixed size, unlike the 16-byte buffers of the two cache structures below.
    ''' </summary>
    Public Structure norvibex_fixed_words
        Public word_id As Integer
        Public word() As Byte
        Public Value As Short
    End Structure

    Public Structure norvibex_words_cache_structure
        <VBFixedArray(15)> Public norvibex_word() As Byte
        Public spoken As Short
        Public Sub Initialize()
            ReDim norvibex_word(15)
        End Sub
    End Structure
    Public Structure relay_word_cache_structure
        <VBFixedArray(15)> Public relay_word() As Byte
        Public alpha_num As Short
        Public Sub Initialize()
            ReDim relay_word(15)
        End Sub
    End Structure

    ''' <summary>
    ''' Keeps a 13-byte word buffer beside Integer zone and relay values; Initialize allocates the
    ''' buffer.
    ''' </summary>
    Public Structure norvibex_words_cache_structure_old
        Public zone_alpha_num As Integer
        <VBFixedArray(12)> Public word() As Byte
        Public zone_spoken As Short
        Public relay_alpha_num As Integer
        Public word_id As Integer
        Public Sub Initialize()
            ReDim word(12)
        End Sub
    End Structure

    ''' <summary>
    ''' Each Char array carries MarshalAs ByValArray with SizeConst 256, so marshalling lays it out
    ''' inline as 256 elements among the numeric fields. VBFixedString(256) gives the same length
    ''' for VB file I/O. There is no Initialize here, so the arrays are Nothing until assigned.
    ''' </summary>
    Public Structure panel_feature_structure
        <VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256)> Public default_value() As Char
        Dim decode_routine_id As Integer
        Dim global_feature_id As Integer
        Dim e2_nibble_start As Integer
        Dim e2_nibble_length As Short
        Dim e2_nibble_mask As Short
        Dim e2_nibble_binary As Short
        Dim e2_nibble_reverse As Short
        Dim e2_bit_start As Short
        Dim e2_bit_length As Short
        Dim value_min As Short
        Dim value_max As Short
        <VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256)> Public value_invalid() As Char
        <VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256)> Public conversion_map() As Char
        Dim conversion_space As Short
        Dim repeat_count As Short
        Dim nibble_offset As Short
        Dim bit_offset As Short
        <VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256)> Public address_breaks() As Char
        Dim vb_start As Short
        Dim vb_type_length As Short
        Dim VB_OFFSET As Short
        Dim multiplier As Short
        <VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256)> Public vb_address_breaks() As Char
        Dim additive As Short
    End Structure

    Public Declare Function e2_decode Lib "decode32.dll" Alias "_e2_decode@24" (ByRef e2 As Object, ByVal e2_length As Integer, ByRef panel_feature_struct As Object, ByRef vb_struct As Object, ByVal vb_len As Short, ByRef e2_error() As e2_error_structure) As Short
    Public Declare Function e2_create Lib "decode32.dll" Alias "_e2_create@48" (ByRef e2 As Object, ByVal e2_length As Integer, ByRef old_e2 As Object, ByVal old_e2_length As Integer, ByRef history_array() As Object, ByVal Compare As Short, ByRef diff As Short, ByRef panel_feature_struct As Object, ByRef vb_struct As Object, ByVal vb_len As Short, ByRef e2_error() As Object, ByVal error_checking As Short) As Short
    Public Declare Function e2_compare Lib "decode32.dll" Alias "_e2_compare@36" (ByRef e2 As Object, ByVal e2_length As Integer, ByRef old_e2 As Object, ByVal old_e2_length As Integer, ByRef history_array() As Object, ByRef diff As Short, ByRef panel_feature_struct As Object, ByRef e2_error() As e2_error_structure, ByVal error_checking As Short) As Short
    Public Declare Function e2_getinfo Lib "decode32.dll" Alias "_e2_getinfo@12" (ByVal e2_len As Integer, ByRef panel_feature_struct As Object, ByRef e2_infoarray() As Object) As Short
    Public Declare Function e2_getdefault Lib "decode32.dll" Alias "_e2_getdefault@16" (ByRef panel_feature_struct As Object, ByRef vb_struct As Object, ByVal vb_len As Short, ByVal error_checking As Short) As Short
    Public Declare Function e2_decode_array Lib "decode32.dll" Alias "_e2_decode_array@16" (ByRef e2 As Object, ByVal e2_len As Integer, ByRef panel_feature_struct As Object, ByRef Print_array() As Object) As Short
    Public Declare Function store_vbvalue Lib "decode32.dll" Alias "_store_vbvalue@20" (ByRef panel_feature_struct As Object, ByRef vb_struct As Object, ByVal vb_len As Short, ByVal repeat As Short, ByRef vb_value As Object) As Short
    Public Declare Function zmid Lib "decode32.dll" Alias "_zmid@8" (ByRef lpData As Object, ByVal offset As Integer) As Short
    Public Declare Sub zset Lib "decode32.dll" Alias "_zset@12" (ByVal strng As String, ByVal offset As Integer, ByVal newchar As Short)
    Public Declare Sub zmemcpy Lib "decode32.dll" Alias "_zmemcpy@20" (ByRef Dest As Object, ByVal deststart As Integer, ByRef src As Object, ByVal srcstart As Integer, ByVal length As Integer)
    Public Declare Function fire_vbevent Lib "decode32.dll" Alias "_fire_vbevent@8" (ByRef vbcontrol As Object, ByVal vb_event As Short) As Short
    Public Declare Function getversion Lib "kernel32" Alias "GetVersion" () As Integer

    ''' <summary>
    ''' Decodes the bytes in the system's ANSI code page, one byte per character, and keeps the text
    ''' before the first null character. For example, bytes 41 42 00 give "AB". The text must contain a null
    ''' character, because without one the length given to Left is -1.
    ''' </summary>
    Public Function BytesToString(ByRef byte_array() As Byte) As String
        Dim tempstr As String
        Dim temp_char As String
        Dim stept As String

        tempstr = System.Text.Encoding.Default.GetString(byte_array)
        temp_char = Chr(0)
        ' stept is a String, so the position is held as text and turned back into a number by CInt
        ' below. InStr is one-based, hence the minus one.
        stept = InStr(tempstr, temp_char) - 1
        BytesToString = Left(tempstr, CInt(stept))

    End Function

    Public Const CUSTOMWORDMAX As Short = 20

    Public ge2_new_corrupt As Short

    Public Const VB_STRUCT_MERGE_CHANGES As Short = 2
    Public Const VB_STRUCT_E2_NEW_DEFAULT As Short = -1
    Public Const SUBCLASS_ADD As Short = -1
    Public Const SUBCLASS_REMOVE As Short = 0

    Public gUpLoadAvailable As Short
    Private mE2_Upload_compressed_from_database() As Byte
    Public gE2_Length As Integer
    Public gEventLog_Length As Integer

    Public gEvent_desc_function1 As String
    Public gEvent_desc_function2 As String

    '*********************

    Public CMSERVER As Short
    Public glbsiteinit As Short
    Public CMServer_Only As Short
    Public gWriteLastModifiedTime As Short
    Public gWriteLastUpDnTime As Short
    Public gStationCSID As String

    '*** OLD Panel Type Rev Id stamped on upload from database to compare unit ***
    Public gPanel_Type_Rev_ID_at_startup As Integer

    '*** New Panel Type Rev ID and Pf defaults for Setup Wizard

    '*** SEE FEATURES.GET_PF_DEFAULTS for more information ***
    Public gDefault_number_for_pf As Integer

    Public gView_Only As Short

    'SQL Constants for DBSelect2000
    Public Const SQL_ATTR_MAX_ROWS As Short = 1
    'Compare Diff values
    Public Const CR_COMPARE As Short = 1
    Public Const CR_CREATE As Short = 2

    Public gODBC As Short

    Public Account_ID As Integer
    Public gReceiver_group As String

    Public gAccount_Number As String
    Public frmsplash_lbltitle As System.Windows.Forms.Label
    Public g_panel_name As Integer
    Public g_panel_rev As Short
    Public g_panel_sub_rev As Short

    Public gUse_Cache As Short
    Public gCachePath As String
    ''' <summary>
    ''' These arrays are declared without bounds and are Nothing until ReDim gives them a size.
    ''' </summary>
    Public voiced_words() As norvibex_fixed_words
    Public norvibex_words() As norvibex_fixed_words
    Public custom_words() As norvibex_fixed_words
    '''''Norvibex customized words''''''''
    Public customwordcount As Short
    Public user_id As Integer
    Public group_id As Integer
    Public tbl_groups As DAO.Recordset
    Public group_name As String
    Public panel_family_group_id As Integer
    Public panel_family_id As Integer
    Public tbl_privileges As DAO.Recordset
    Public panel_type_rev_id As Integer
    Public tbl_panel_type_revision As ADODB.Recordset
    ''' <summary>
    ''' panel_name_used reads panel_name_id and panel_name from this recordset and moves its cursor.
    ''' It must be open before that call, and other code using it will see the changed position.
    ''' </summary>
    Public tbl_panel_names As ADODB.Recordset
    Public tbl_Global_options As ADODB.Recordset
    Public tbl_Preferences As ADODB.Recordset
    Public tbl_Global As DAO.Recordset
    Public panel_id As Integer
    Public tbl_panel_changes_detail As DAO.Recordset

    '** For e2_decode *****
    Public e2 As String
    ''' <summary>
    ''' Each element is an e2_segment_structure whose 128-byte block exists only after Initialize is
    ''' called on that element.
    ''' </summary>
    Public e2_segment() As e2_segment_structure
    Public close_cache_form As Short
    Public Current_view As String
    Public form_frame_privilege() As form_frame_privilege_struct

    Private non_e2_pf() As non_e2_panel_features_structure '* used for non e2 pf
    Private non_e2_saved() As non_e2_string_structure '* used for non e2 pf
    Public pfroy As panel_feature_structure
    Public global_desc_array() As global_desc_array_structure
    Public Subscriber As Subscriber_structure
    Public relay_spoken_words() As Short

    Public compare_history() As history_structure

    Private Const SC_CLEAR_HEADER_ID As Short = 1
    Private Const SC_STORE_CHANGES As Short = 2
    Private mCompare_E2_Has_Error As Short

    Public Const ERR_E2VAL_INVALID As Short = -278
    Public Const ERR_E2VAL2_INVALID As Short = -279

    Private panel_features_array() As panel_features_array_structure
    Private pf_array_panel_type_rev_id As Integer

    '***** BITS RETURNED FROM FUNCTION e2_create ******
    Public Const CR_E2_CREATE As Short = 1
    ''' <summary>
    ''' The values are distinct powers of two, so several fit in one Short and each can be tested
    ''' with And; for example CR_E2_CREATE Or CR_E2_STORE_HISTORY is 5.
    ''' </summary>
    Public Const CR_E2_COMPARE As Short = 2
    Public Const CR_E2_STORE_HISTORY As Short = 4
    Public Const CR_E2_STORE_CHANGES As Short = 8
    Public Const CR_PF_CLEAR As Short = 16
    Public Const CR_E2_DEFAULT_NO_VB As Short = 32
    Public Const CR_E2_CHANGE_EXISTS As Short = 64
    '***** END BITS RETURNED FROM FUNCTION e2_create ******

    '******************
    'Return Values For e2_create
    '******************
    Public Const RET_SUCCESS As Short = 0
    ''' <summary>
    ''' These are distinct powers of two as well, with RET_SUCCESS as 0 meaning no bit set, so
    ''' RET_NO_COMPARE Or RET_NO_ACTION is 5.
    ''' </summary>
    Public Const RET_NO_COMPARE As Short = 1
    Public Const RET_INVALID_BASE_E2 As Short = 2
    Public Const RET_NO_ACTION As Short = 4
    Public Const RET_INVALID_PANEL_TYPE As Short = 8
    Public Const RET_INVALID_DIFFS As Short = 16
    Public Const RET_SUCCESS_CHANGES_EXIST As Short = 32


    ''' <summary>
    ''' The S suffix makes each hex literal a Short, the same type as the vb_event parameter of
    ''' fire_vbevent.
    ''' </summary>
    Public Const FIRE_LINKCLOSE As Short = &H2S

    Public Const FIRE_LOAD As Short = &H6S
    Public Const FIRE_RESIZE As Short = &H7S
    Public Const FIRE_ACTIVATE As Short = &HAS
    Public Const FIRE_DEACTIVATE As Short = &HBS
    Public Const FIRE_CLICK As Short = &HCS
    Public Const FIRE_DBLCLICK As Short = &HDS
    Public Const FIRE_GOTFOCUS As Short = &HES
    Public Const FIRE_LOSTFOCUS As Short = &H12S
    Public Const FIRE_PAINT As Short = &H16S

    Public security_admin As Short
    Public security_enabled As Short

    '***** BITS FOR SEGMENT_ONLY 
    Public Const SEG_INITIALIZE As Short = 1
    ''' <summary>
    ''' Like the other segment bits, these are powers of two (1, 2, 4, 8), so they can be combined
    ''' with Or.
    ''' </summary>
    Private Const SEG_WRITE_E2_UPLOAD As Short = 2
    Private Const SEG_INITIALIZE_USING_E2_UPLOAD As Short = 4
    Public Const SEG_DISABLE_ECHO_OF_UNUSED_ADDRESS As Short = 8
    '***** END BITS FOR SEGMENT_ONLY ******

    Private last_panel_name_id As Integer 'added 12-29-00 to track the last panel name id looked up
    ''' <summary>
    ''' Together with last_panel_name_id this is a one-entry cache for panel_name_used. An empty
    ''' name counts as no entry, so at start, with id 0 and an empty name, even a request for id 0
    ''' queries the database.
    ''' </summary>
    Private last_panel_name As String 'added 12-29-00 to hold last printed panel name to save database hits

    '******END ADDED 12-29-00******************

    Public Function Get_Account_Number_Common(ByVal Account_ID As Integer, ByRef RecvrGroup As String) As String
        ' Returns the account number for Account_ID and writes the receiver group into RecvrGroup.
        ' On a zero id, or when gODBC is off, it returns Nothing and leaves RecvrGroup unchanged.
        ' On an execute failure it returns "0000". A missing row or a failed column read ends the
        ' program.
        On Error GoTo ErrorHandler
        Dim db_error_Renamed As Short
        Dim statement_handle As Integer
        Dim Account__Number As String
        Dim odbc_error As Integer
        Dim retcode_account_number As Short
        Dim retcode_reciever_group As Short

        ' Dim x(100) gives 101 bytes, indices 0 to 100, and UBound gives 100, which is the length
        ' passed to SQLGetData, so the driver never writes the last byte.
        Dim temp_bytes_account_number(100) As Byte
        Dim temp_bytes_reciever_grp(100) As Byte


        ' A message is shown, and DoneError returns the unassigned Account__Number, which is
        ' Nothing.
        If Account_ID = 0 Then
            pseudoMsgBox("Invalid Account ID of 0 was passed in.", , "Get_Account_Number")
            GoTo DoneError
        End If


        ' With ODBC off the database is skipped without a message, and the result is Nothing as in
        ' the zero-id case.
        If gODBC = False Then
            GoTo DoneError
        End If

        ' The statement is allocated on the shared connection hdbc; every path after this frees it
        ' either just below or in DoneError.
        db_error_Renamed = mySQLAllocStmt(hdbc, statement_handle)
        ' Account_ID is an Integer, so the concatenated text holds only digits and an optional
        ' minus sign.
        Dim sql As String = "SELECT account_number, receiver_group FROM subscriber WHERE account_id = " & Account_ID
        db_error_Renamed = SQLExecDirect(statement_handle, sql, Len(sql))
        ' Accepts the ODBC codes 0 (success), 1 (success with info) and 100 (no data). Any other
        ' code returns "0000", and DoneError frees the handle because it is still non-zero.
        If db_error_Renamed <> 0 And db_error_Renamed <> 1 And db_error_Renamed <> 100 Then
            odbc_error = odbc_showError(statement_handle, "SELECT account_number, receiver_group FROM ")
            Account__Number = "0000"
            GoTo DoneError
        End If

        ' Anything but 0 or 1 ends the program here, including 100 when no subscriber row matches.
        ' An account id with no row gets through execute with 0 and then stops at this fetch.
        db_error_Renamed = SQLFetch(statement_handle)

        If db_error_Renamed <> 0 And db_error_Renamed <> 1 Then
            odbc_error = odbc_showError(statement_handle, "SQLFetch Get_Account_Number_Common")
            ' The handle is freed before End because End stops the program at once and DoneError
            ' would not run.
            db_error_Renamed = mysqlFreeStmt(statement_handle, 1)
            pseudoMsgBox("Could not Fetch Acount Number from SQL Server based on account_id = " & Account_ID)
            pseudoMsgBox("Terminating the Application.  ")
            End
        End If

        ' Column 1 is read with target type 1, SQL_C_CHAR, which the driver null-terminates. A
        ' value too long for the buffer is cut and returns 1, which is accepted, so BytesToString
        ' always finds a terminator. The length or null indicator goes into
        ' retcode_account_number.
        db_error_Renamed = SQLGetData(statement_handle, 1, 1, temp_bytes_account_number(0), UBound(temp_bytes_account_number), retcode_account_number)

        If db_error_Renamed <> 0 And db_error_Renamed <> 1 Then
            odbc_error = odbc_showError(statement_handle, "SQLGetData Get_Account_Number_Common")
            db_error_Renamed = mysqlFreeStmt(statement_handle, 1)
            pseudoMsgBox("Could not Get Data from SQL Server based on account_id = " & Account_ID)
            pseudoMsgBox("Terminating the Application.  ")
            End
        End If

        ' -1 is the ODBC null indicator, so a null account number is reported as "0000".
        If retcode_account_number = -1 Then
            Account__Number = "0000"
        Else
            Account__Number = BytesToString(temp_bytes_account_number)
        End If

        ' Column 2 is read the same way as column 1, into its own 101-byte buffer and indicator.
        db_error_Renamed = SQLGetData(statement_handle, 2, 1, temp_bytes_reciever_grp(0), UBound(temp_bytes_reciever_grp), retcode_reciever_group)


        If db_error_Renamed <> 0 And db_error_Renamed <> 1 Then
            odbc_error = odbc_showError(statement_handle, "SQLGetData Get_Account_Number_Common")
            db_error_Renamed = mysqlFreeStmt(statement_handle, 1)
            pseudoMsgBox("Could not Get Data from SQL Server based on account_id = " & Account_ID)
            pseudoMsgBox("Terminating the Application.  ")
            End
        End If

        ' A null receiver group becomes an empty string rather than Nothing.
        If retcode_reciever_group = -1 Then
            RecvrGroup = ""
        Else
            RecvrGroup = BytesToString(temp_bytes_reciever_grp)
        End If

        db_error_Renamed = mysqlFreeStmt(statement_handle, 1)
        ' Zeroing the handle stops DoneError from freeing the same statement a second time.
        statement_handle = 0


DoneError:
        ' DoneError frees the handle only when it is still non-zero, which happens after an
        ' execute failure or a runtime error.
        If statement_handle Then db_error_Renamed = mysqlFreeStmt(statement_handle, 1)
        Get_Account_Number_Common = Account__Number

        Exit Function

ErrorHandler:

        ' Any runtime error shows a message and returns whatever Account__Number holds at that
        ' point, possibly Nothing.
        Select Case Err.Number

            Case Else

                pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "Get_Account_Number_Common")
                Resume DoneError
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Returns -1 when i occurs in ActiveCompanies as a whole number, otherwise 0. With "12,3", i =
    ''' 2 is found at position 2 but follows the digit 1, and no later match exists, so the result
    ''' is 0. With "123", i = 12 starts at 1 but Val reads 123, so the result is also 0.
    ''' </summary>
    Public Function is_company_active(ByRef i As Short, ByRef ActiveCompanies As String) As Short
        On Error GoTo ErrorHandler

        Dim retval As Short

        ' An empty or blank list means no company is active.
        If Len(Trim(ActiveCompanies)) = 0 Then
            is_company_active = 0
        Else
            ' Each occurrence of the digits of i that does not follow a digit is checked. Val then
            ' reads the number that starts there and stops at the first non-numeric character.
            retval = InStr(ActiveCompanies, Trim(Str(i)))
            Do While retval > 0
                ' OrElse is needed, because with retval = 1 the Mid call would start at 0 and
                ' raise an error. Val skips spaces, so entries separated only by blanks read as
                ' one number: in "1 2" the value read at 1 is 12, and 1 is not found.
                If retval = 1 OrElse Not IsNumeric(Mid(ActiveCompanies, retval - 1, 1)) Then
                    If Val(Mid(ActiveCompanies, retval)) = i Then Exit Do
                End If
                ' The search resumes one character past the previous hit, so every occurrence is
                ' tried before the loop ends with 0.
                retval = InStr(retval + 1, ActiveCompanies, Trim(Str(i)))
            Loop
            ' The loop leaves retval at 0 or at a confirmed match, and this check turns that into
            ' the -1 or 0 result.
            If retval = 0 Then
                is_company_active = 0
            ElseIf Val(Mid(ActiveCompanies, retval)) = i Then
                is_company_active = -1
            Else
                is_company_active = 0
            End If
        End If

DoneError:

        Exit Function

ErrorHandler:

        Select Case Err.Number

            Case Else

                ' An error shows a message and returns the default 0.
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "is_company_active")
                Resume DoneError
                Resume

        End Select

    End Function

    ''' <summary>
    ''' Returns a display name for panel_name_id. It prefers a substitute name from
    ''' panel_name_substitute_or_adds that belongs to an active company, then panel_name from
    ''' tbl_panel_names. If neither is found it returns "Panel_name_id " followed by the id.
    ''' </summary>
    Public Function panel_name_used(ByVal panel_name_id As Integer) As String 'modified to return just panel name not alarm company name 12-20-00
        On Error GoTo ErrorHandler
        Static error_count As Short
        Dim db_error_Renamed As Short
        Dim dummy As String
        Dim strSQL As String
        Dim tbl_temp As ADODB.Recordset
        Dim acrounym As String
        Dim AlarmCompany As String
        Dim name_conflict As Short
        Dim find_panel_name As Short

        ' A matching id with a non-empty cached name skips every query and returns the cached
        ' text.
        If panel_name_id <> last_panel_name_id Or Len(last_panel_name) = 0 Then 'added 12-29-00 to avoid reaccessing a known value

            strSQL = "SELECT panel_name FROM panel_name_substitute_or_adds"

            ' company_active = -1 limits the substitutes to companies flagged active in the
            ' companies table.
            strSQL = strSQL & " WHERE panel_name_id = " & panel_name_id & " AND company_id IN (SELECT company_id FROM companies WHERE company_active = -1)"

            ' get data

            tbl_temp = GetFixedRecords(strSQL)

            ' With no substitute row, control falls through to SKIP_PROCESSING and the primary
            ' recordset.
            If Not tbl_temp.EOF Then

                dummy = g_strActiveCompanies
                acrounym = dummy

                name_conflict = 0
                ' is_company_active returns only 0 or -1, so this bitwise And works as a logical
                ' And: -1 And -1 is -1, and anything with 0 is 0.
                If is_company_active(2, dummy) And is_company_active(1, dummy) Then
                    name_conflict = -1
                End If

                If name_conflict Then
                    ' Only the value "norvibex", in any letter case, changes the outcome below.
                    ' Every other value, including the "off" passed here, keeps the substitute
                    ' name.
                    AlarmCompany = ini_get("General", "Company_name_mismatch", "off")
                Else
                    AlarmCompany = Internationalization.I18N(1, "no name conflict exist between norvibex and first alert")
                End If

                ' A null substitute name is treated like no row and falls back to tbl_panel_names.
                If Not IsDBNull(tbl_temp.Fields("panel_name").Value) Then

                    ' create string
                    If name_conflict Then
                        ' Each listed id has its own test of company numbers. When that test holds
                        ' and AlarmCompany matches the first value checked, the substitute is
                        ' skipped and the name comes from tbl_panel_names. The other two branches
                        ' and the failed test all keep the substitute, so they give the same
                        ' result.
                        Select Case panel_name_id
                            Case 67
                                If is_company_active(2, acrounym) And _
                                    (is_company_active(14, acrounym) Or _
                                     is_company_active(16, acrounym) Or _
                                     is_company_active(17, acrounym) Or _
                                     is_company_active(18, acrounym) Or _
                                     is_company_active(19, acrounym) Or _
                                     is_company_active(25, acrounym) Or _
                                     is_company_active(26, acrounym) Or _
                                     is_company_active(27, acrounym) Or _
                                     is_company_active(32, acrounym) Or _
                                     is_company_active(33, acrounym) Or _
                                     is_company_active(37, acrounym) Or _
                                     is_company_active(39, acrounym) Or _
                                     is_company_active(46, acrounym)) Then
                                    If LCase(AlarmCompany) = "norvibex" Then
                                        GoTo SKIP_PROCESSING
                                    ElseIf LCase(AlarmCompany) = "first alert" Then 'need some string to display 6-19-00
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    Else 'take any other thing user may enter
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    End If
                                Else
                                    last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                End If
                            Case 76
                                If is_company_active(2, acrounym) And _
                                    (is_company_active(5, acrounym) Or _
                                     is_company_active(11, acrounym) Or _
                                     is_company_active(21, acrounym) Or _
                                     is_company_active(46, acrounym)) Then
                                    If LCase(AlarmCompany) = "norvibex" Then
                                        GoTo SKIP_PROCESSING
                                    ElseIf LCase(AlarmCompany) = "first alert" Then 'need some string to display 6-19-00
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    Else 'take any other thing user may enter
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    End If
                                Else
                                    last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                End If
                            Case 158
                                If is_company_active(2, acrounym) And is_company_active(5, acrounym) Then
                                    If LCase(AlarmCompany) = "norvibex" Then
                                        GoTo SKIP_PROCESSING
                                    ElseIf LCase(AlarmCompany) = "first alert" Then 'need some string to display 6-19-00
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    Else 'take any other thing user may enter
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    End If
                                Else
                                    last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                End If
                            Case 170
                                If is_company_active(49, acrounym) And is_company_active(5, acrounym) Then
                                    If LCase(AlarmCompany) = "norvibex" Then
                                        GoTo SKIP_PROCESSING
                                    ElseIf LCase(AlarmCompany) = "first alert" Then 'need some string to display 6-19-00
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    Else 'take any other thing user may enter
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    End If
                                Else
                                    last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                End If
                            Case 218
                                If is_company_active(2, acrounym) And is_company_active(5, acrounym) Then
                                    If LCase(AlarmCompany) = "norvibex" Then
                                        GoTo SKIP_PROCESSING
                                    ElseIf LCase(AlarmCompany) = "first alert" Then 'need some string to display 6-19-00
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    Else 'take any other thing user may enter
                                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                    End If
                                Else
                                    last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                                End If
                            ' Ids not listed keep the substitute name even when both checked
                            ' companies are active.
                            Case Else
                                last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                        End Select
                    Else
                        last_panel_name = CStr(tbl_temp.Fields("panel_name").Value)
                    End If
                Else
                    GoTo SKIP_PROCESSING
                End If
                GoTo CLOSE_TEMP
            End If

SKIP_PROCESSING:

            ' find_panel_name is a local Short that starts at 0 on each call. The search runs only
            ' when the recordset is at BOF or EOF or on another row; a cursor already on this id
            ' is reused as is.
            If tbl_panel_names.BOF Or tbl_panel_names.EOF Then
                find_panel_name = -1
            ElseIf tbl_panel_names.Fields("panel_name_id").Value <> panel_name_id Then
                find_panel_name = -1
            End If

            If find_panel_name Then
                ' Find searches from the first row toward the end. A miss leaves EOF set and
                ' produces the placeholder text below.
                tbl_panel_names.MoveFirst()
                tbl_panel_names.Find("panel_name_id=" & panel_name_id, , ADODB.SearchDirectionEnum.adSearchForward)
            End If

            ' For id 42 with no matching row the result is "Panel_name_id 42".
            If Not tbl_panel_names.EOF Then
                last_panel_name = CStr(tbl_panel_names.Fields("panel_name").Value)
            Else
                last_panel_name = "Panel_name_id " & panel_name_id
            End If

CLOSE_TEMP:
            ' The substitute path and the fallback path both arrive here, so the temporary
            ' recordset is closed once per query.
            tbl_temp.Close()
            tbl_temp = Nothing
            ' Storing the id makes the next call with the same id a cache hit; error exits skip
            ' this line, so the cache is not updated for them.
            last_panel_name_id = panel_name_id 'made this change 12-29-00 to set the global
        End If

        panel_name_used = last_panel_name

DoneError:
        ' DoneError is also the normal exit, so a successful call resets the retry count kept in
        ' the Static error_count.
        error_count = 0
        Exit Function

ErrorHandler:
        Select Case Err.Number
            ' Error 3197 resumes the failing statement at once, with no count and no delay.
            Case 3197
                Resume
            ' Errors 3186 and 3260 are counted. On the sixth in a row CheckUserInput decides: 1
            ' resets the count to 1 and keeps retrying, and any other value gives up through
            ' DoneError with the function's value unset.
            Case 3186, 3260
                error_count = error_count + 1
                If error_count > 5 Then
                    db_error_Renamed = CheckUserInput
                    If db_error_Renamed = 1 Then
                        error_count = 1 ' These numbers will repeat forever.  User can quit out of loop or try to fix problem.
                    Else
                        Resume DoneError
                    End If
                End If
                Application.DoEvents()
                ' OLE dates count in days, so seconds are divided by 86400. Rnd lies in [0, 1), so
                ' the pause runs from 1 up to under 4 seconds; Rnd 0.5 gives 2.5 seconds.
                Dim due As Double = Now.ToOADate + (3 * Rnd() + 1) / 86400.0 ' Wait 1 to 4 Seconds        
                ' DoEvents inside the wait keeps the window responding while it waits.
                While Now <= Date.FromOADate(due)
                    Application.DoEvents()
                End While
                ' Resume runs the statement that raised the error again after the pause.
                Resume
            Case Else

                ' Other errors show a message and leave through DoneError, so the function value
                ' may be unset and the cache is left as it was.
                pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "Panel_name_used")
                Resume DoneError
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Returns panel_rev_text for panel_type_rev_id, or "Panel Type Rev ID - " and the id. Id 5
    ''' with no row or a null text gives "Panel Type Rev ID - 5".
    ''' </summary>
    Public Function panel_name_used_with_rev(ByVal panel_type_rev_id As Integer) As String
        On Error GoTo ErrorHandler
        Static error_count As Short
        Dim db_error_Renamed As Short
        Dim strSQL As String
        Dim tbl_temp As ADODB.Recordset


        ' get data
        panel_name_used_with_rev = "Panel Type Rev ID" & " - " & panel_type_rev_id
        strSQL = "SELECT panel_rev_text FROM panel_type_revision"
        strSQL = strSQL & " WHERE panel_type_rev_id = " & panel_type_rev_id
        tbl_temp = GetFixedRecords(strSQL)

        If Not tbl_temp.EOF Then
            ' A row's text is used only when EOF is false and RecordCount is above zero; any other
            ' case keeps the fallback text.
            If tbl_temp.RecordCount > 0 Then
                If Not IsDBNull(tbl_temp.Fields(0).Value) Then
                    panel_name_used_with_rev = tbl_temp.Fields(0).Value
                Else
                    panel_name_used_with_rev = "Panel Type Rev ID" & " - " & panel_type_rev_id
                End If
            Else
                panel_name_used_with_rev = "Panel Type Rev ID" & " - " & panel_type_rev_id
            End If
        Else
            panel_name_used_with_rev = "Panel Type Rev ID" & " - " & panel_type_rev_id
        End If
        tbl_temp.Close()
        tbl_temp = Nothing

DoneError:
        error_count = 0
        Exit Function

ErrorHandler:
        ' Uses the same retry rules as panel_name_used, with its own Static counter for this
        ' function.
        Select Case Err.Number
            Case 3197
                Resume
            Case 3186, 3260
                error_count = error_count + 1
                If error_count > 5 Then
                    db_error_Renamed = CheckUserInput
                    If db_error_Renamed = 1 Then
                        error_count = 1 ' These numbers will repeat forever.  User can quit out of loop or try to fix problem.
                    Else
                        Resume DoneError
                    End If
                End If
                Application.DoEvents()
                Dim due As Double = Now.ToOADate + (3 * Rnd() + 1) / 86400.0 ' Wait 1 to 4 Seconds        
                While Now <= Date.FromOADate(due)
                    Application.DoEvents()
                End While
                Resume
            Case Else

                pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "Panel_name_used_with_rev")
                Resume DoneError
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Prints four labels, each followed by its value, through PrintData. Labels pass "B" and
    ''' values a blank in the sixth argument, and only the first call passes "Arial" and 12.
    ''' </summary>
    Public Sub Print_Heading_Data(ByVal rcvr_acct As String, ByVal acct_name As String, ByVal Business As String) 'used print public class

        On Error GoTo ErrorHandler

        Dim dummy_str As String = "Arial"
        Dim dumdat As String

        PrintData("Rcvr-Acct#:", 2, -3, -1, -1, "B", 12, dummy_str, 12, dummy_str)

        PrintData(rcvr_acct, 14, 0, -1, 0, " ", 0, "", 0, "")

        PrintData("Date:", 44, 0, -1, 0, "B", 0, "", 0, "")
        ' Date and time come from two separate Now calls joined by a space. The date gives the
        ' full month name, the day without a leading zero and a four-digit year, followed by the
        ' medium time format.
        dumdat = VB6.Format(Now, "mmmm d, yyyy") & " " & VB6.Format(Now, "medium time")
        PrintData(dumdat, 54, 0, -1, 0, " ", 0, "", 0, "")

        PrintData("Name:", 2, -1.5, -1, -1, "B", 0, "", 0, "")

        ' A name of 18 characters or fewer goes through PrintData like the other values; one of 19
        ' or more goes through CenterPrint.
        If Len(acct_name) > 18 Then
            CenterPrint(acct_name, 0, 10, 43, " ", 0, "Arial", "Arial")
        Else
            PrintData(acct_name, 14, 0, -1, 0, " ", 0, "", 0, "")
        End If

        PrintData("Business:", 44, 0, -1, 0, "B", 0, "", 0, "")
        PrintData(Business, 54, 0, -1, 0, " ", 0, "", 0, "")

DoneError:
        Exit Sub

ErrorHandler:
        ' Any error shows a message and ends the heading, so items after the failing call are not
        ' printed.
        Select Case Err.Number
            Case Else

                pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "Print_Heading_Data")
                Resume DoneError
                Resume
        End Select
    End Sub
End Module
