' Holds shared state, startup and data helpers for the viewer program. Main reads the
' fixed-database connection string from the registry, settles paths, ODBC and hybrid options from
' the command line, ini file and registry, stops a second instance, and then shows the MDI form
' modally. Queries go through GetFixedRecords and GetDownloadRecords, which open their connection
' for each call and hand back detached client-side recordsets. The fixed connection must therefore
' be closed between calls, while the download connection is rebuilt from the registry on every
' call. Panel lookups (grecAllProducts, grecPA32, panels_list, Panel_type_Rev_Text) are filled by
' PanelInformation and getPA32 and read by the name and support helpers. User preferences are
' stored only where they differ from the defaults Access_Setup loads into tbl_Preferences.
Option Strict Off
Option Explicit On
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

Module GLOBAL_Renamed
    ''' <summary>
    ''' Created on first use by LogTraceInfo or LogTraceError and set back to Nothing after any
    ''' tracing error, so the next trace call builds a fresh tracer.
    ''' </summary>
    Public objTrace As TracesLib.Diagnose

    ''' <summary>
    ''' Comma-separated ids of active companies, in the form get_DBActiveCompaniesNOParents
    ''' produces, which yields "-1" when no company is active. The text is pasted straight into SQL
    ''' IN (...) lists and searched after wrapping it in commas, so it must hold only ids and
    ''' commas.
    ''' </summary>
    Public g_strActiveCompanies As String
    Public rstUserSecurityOptions As ADODB.Recordset
    Public rstPanel As ADODB.Recordset
    ''' <summary>
    ''' The ADO branch of set_user_preferences filters this recordset on its User and Preference
    ''' fields to find an existing row. It must already be open before that branch runs, and the
    ''' filter stays set after the call.
    ''' </summary>
    Public rstUserPreference As ADODB.Recordset
    ''' <summary>
    ''' InitConnectionString gives it a connection string but leaves it closed. GetFixedRecords,
    ''' GetPanelInfo, get_DBProductsList1 and get_DBActiveCompaniesNOParents each open it, read a
    ''' detached recordset and close it again. It must be closed whenever one of them is called,
    ''' because opening an already open ADO connection raises an error.
    ''' </summary>
    Public g_cnFixed As ADODB.Connection
    ''' <summary>
    ''' FormSqlString closes and reopens it with the connection string read from the registry.
    ''' GetDownloadRecords and UpdateDownloadRecords call FormSqlString before every statement.
    ''' </summary>
    Public g_cnDownload As ADODB.Connection

    ''' <summary>
    ''' Only its ConnectionString is used. FormSqlString copies the download connection string into
    ''' it, and GetDownloadRecords1 builds a separate ODBC connection from that text, so
    ''' FormSqlString must have run before GetDownloadRecords1.
    ''' </summary>
    Public g_DownloadConn As ADODB.Connection

    ''' <summary>
    ''' Product list loaded by PanelInformation. IsSupported32Bit and PanelNameUsed clear its filter
    ''' and move its cursor with Find, so code that keeps a position in it must not call them in
    ''' between.
    ''' </summary>
    Public grecAllProducts As ADODB.Recordset
    ''' <summary>
    ''' Registry key read by InitConnectionString; REGKEY_FIXED names the value that holds the fixed
    ''' database connection string.
    ''' </summary>
    Public Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Public Const REGKEY_FIXED As String = "FixedOS"
    Public Const REGKEY_DOWNLOAD As String = "DownloadOS"
    ''' <summary>
    ''' Key and value name read by GetHybridOption, which returns 1 when the value is missing, not
    ''' numeric or cannot be read.
    ''' </summary>
    Public Const REGPATH_HYBRID As String = "Software\Honeywell\COMPASS"
    Public Const REGKEY_HYBRID As String = "Hybrid"
    ''' <summary>
    ''' Values GetHybridOption can return. Main reads the ShowAllPanels ini setting only when the
    ''' option is 0.
    ''' </summary>
    Public Enum Hybrid_Option
        Disable_HybridMode = 0
        Enable_HybridMode = 1
    End Enum
    Enum HYBRID_MODE
        mode_32bit = 32
        Mode_16Bit = 16
    End Enum

    ''' <summary>
    ''' g_strPanelsSupported and g_strCompaniesSupported are filled by GetPanelsSupported as comma
    ''' lists of panel name ids and company ids. get_DBProductsList1 puts them into IN (...) lists
    ''' to compute the 32BitSupports column and treats either list being empty as all panels
    ''' supported.
    ''' </summary>
    Public g_strPanelsSupported As String
    Public g_lHybridOption As Integer
    ''' <summary>
    ''' Main sets it to True only when the hybrid option is 0 and the ShowAllPanels key under
    ''' Download32 is 0.
    ''' </summary>
    Public g_blnOnly32BitPanels As Boolean
    Public blnPanelAvailable As Boolean
    Public g_strCompaniesSupported As String

    Public g_strCmdLineHybrid As String


    ''' <summary>
    ''' When False, PanelNameUsed appends " (DISABLED)" to every panel whose IsPA32 value is not 1.
    ''' Main sets it from ClsCommonFunctions.Support16BitApps.
    ''' </summary>
    Public blnSupport16BitApps As Boolean = False
    Public gADT As Short
    Public gSubscriberDetails As Subscriber_Panel_structure
    Public nDeleteOption As Short
    Public g_IsTemplateID As Boolean
    Public g_isPAC As Boolean = False
    Public g_IsRENVENOR As Boolean = False
    ''' <summary>
    ''' Access_Setup fills user_name and password once, guarded by its static flag. Attach_tables
    ''' uses them to open objAccess2kCon, so Access_Setup has to run before Attach_tables.
    ''' </summary>
    Public user_name, password, Unatt_SQL As String
    Public strPrintPanel_Name As String
    Public DOWNLOAD_CAPTION As String
    Public Const HISTORY_NONE As String = "----"
    ''' <summary>
    ''' Localized texts set by InitLanguageStrings; they stay Nothing until Main calls it.
    ''' </summary>
    Public HISTORY_JOB_DELETED As String
    Public HISTORY_LOG_DELETED As String
    Public Const GID_LOG_DELETED As Integer = 2448
    Public Const GID_JOB_DELETED As Integer = 2383
    ''' <summary>
    ''' Localized title of the customer window, set by InitLanguageStrings. secondinstance looks for
    ''' a window with exactly this title, so InitLanguageStrings must run before it.
    ''' </summary>
    Public VIEWER_WINDOW As String
    Public Const VIEWER_EXE As String = "View"
    Public Const SW_SHOWMAXIMIZED As Short = 3
    Public Const KEY_ESCAPE As Integer = &H1B
    ''' <summary>
    ''' Captions for the two user fields. Only the ADO branch of PanelInfoOnAccountId fills them,
    ''' from the station row with station_id 1, so under ODBC they keep whatever value they had.
    ''' </summary>
    Public muser_field1 As String
    Public muser_field2 As String
    Public gUnattended_batch_id As Integer
    Public gAllow_unattended_modes As Short
    Public gUnattended_Action As Short
    Public gUnattended_Company As Short

    ''' <summary>
    ''' Company ids that IsCompanyActive and the InStr checks in PanelInformation compare against
    ''' the active list. BRARANIX_COMPANY_ID is the same id as BRARANIX, held as text.
    ''' </summary>
    Public Const BRARANIX_COMPANY_ID As String = "5"
    Private Const NORVIBEX As Short = 1
    Private Const FIRST_ALERT As Short = 2
    Public Const SHELL_TRACE_LOG As Short = 0
    Public Const USER_INTERACTION_TRACE_LOG As Short = 7
    Private Const BRARANIX As Short = 5
    ''' <summary>
    ''' PanelInformation sets it to -1 when id 5 is in the active list and does not reset it
    ''' otherwise.
    ''' </summary>
    Public gBRARANIX As Short
    Public mMarked() As Short ' defines whether entry in the gf_list is marked for activity
    ''' <summary>
    ''' Returned by the ODBC branch of get_user_preference when no row exists, and tested by
    ''' set_user_preferences to choose INSERT over UPDATE or DELETE. A stored value equal to this
    ''' text reads the same as a missing row.
    ''' </summary>
    Private Const USER_PREFERENCE_NOT_FOUND As String = "NOT_FOUND"
    Public gMultiple_CSID As Short
    Public gFormSplashLoaded As Short

    ''' <summary>
    ''' Feature id that getPA32 passes to GetUIFeatureRSOnUIFeatureId to load grecPA32.
    ''' </summary>
    Public Const UI_FID_ISPA32 As String = "40001"


    'client characteristics
    Public gIS() As Import_Source_Structure
    Public gISCount As Short

    Public gSubscriberPanel() As Subscriber_Panel_structure
    Public gSubscriberPanelCount As Short
    Public gCustomer1DataControl As Short
    Public gTemplateDataControl As Short
    Public gTemplateCOL_Panel_Revision As Short

    Public gTemplateCOL_Panel_Name As Short
    Public gTemplateCOL_Panel_Type_Rev_ID As Short
    Public gTemplateCOL_Template_Name As Short
    Public gTemplateCOL_Account_ID As Short
    Public gTemplateCOL_Panel_ID As Short
    ''' <summary>
    ''' PanelInformation fills it with one entry for each run of equal panel_rev_text in the product
    ''' list, in list order. After the fill its upper bound is the entry count minus one.
    ''' </summary>
    Public panels_list() As panels_list_structure
    ''' <summary>
    ''' Indexed directly by panel_type_rev_id, not by position. PanelInformation grows it to each id
    ''' it meets, so ids without a row leave default entries (Nothing text, zero ids) in the gaps.
    ''' </summary>
    Public Panel_type_Rev_Text() As Panel_Type_Rev_Text_Structure
    ''' <summary>
    ''' Created on first use by LogHistory and reused for every later history line.
    ''' </summary>
    Dim m_objErrLogger As ERRORHANDLERLib.ErrorLogger
    Public dsGenRptrecords As New DataSet
    Public DSJobs As New DataSet
    ''' <summary>
    ''' Connection string that FormSqlString last read from the registry. When it is empty the
    ''' download connection stays closed.
    ''' </summary>
    Public SqlConnStr As String = ""
    ''' <summary>
    ''' Opened by Attach_tables on the fixed database file under fixedPath.
    ''' </summary>
    Public objAccess2kCon As ADODB.Connection = New ADODB.Connection
    ''' <summary>
    ''' Maps panel_type_rev_id, as text, to a display name; Fill_Names fills it. Dictionary.Add
    ''' throws on a key that is already present.
    ''' </summary>
    Public PanelNameCollection As New Dictionary(Of String, String)
    ''' <summary>
    ''' Supplies the texts for error numbers 100 to 1000 in DisplayErrorMsg.
    ''' </summary>
    Public mobjCompassErrRes As New CompassErrorsDNET.clsAppError

    ' security options of the signed on user
    Public develop As Short
    Public mdi_loaded As Short
    ''' <summary>
    ''' Option values returned by SECURITY.get_option_value for the signed-on user.
    ''' enable_customer_controls and get_security_access turn them into flags with CShort or CBool,
    ''' where "0" means denied and any other number allowed. A non-numeric value raises a conversion
    ''' error.
    ''' </summary>
    Public SUB_MASTER As String
    Public SUB_CONVERT As String
    Public SUB_ImportExport As String
    Public SUB_RESTORE_DELETE As String
    Public SUB_ADD_SUBSCRIBER As String
    Public SUB_DELETE_SUBSCRIBER As String
    Public SUB_ACCESS_PANELS As String
    Public SUB_MIGRATE_PANELS As String
    Public SUB_PRINT As String
    Public SUB_Comm As String
    Public SUB_REPORT As String
    Public SUB_READ_ONLY As String
    Public SUB_EDIT_SUBSCRIBER As String
    Public Const EXE_REV As String = "Downloader 04/03/96"

    ' paths
    Public mdbpath As String
    Public fixedPath As String
    Public exepath As String
    Public bitmap_Path As String
    Public suffix As String

    ''' <summary>
    ''' When nonzero, enable_customer_controls leaves the delete, panel, copy and report buttons as
    ''' they are instead of applying the security options.
    ''' </summary>
    Public Panel_Open As Short
    Public template_open As Short
    Public Privilig_changes_made As Short
    Public from_customer As Short
    ''' <summary>
    ''' Set to -1 by enable_customer_controls when the user's panel access option is 0, and to 0
    ''' when it is not.
    ''' </summary>
    Public gno_access As Short

    Public Structure Copy_structure
        'panel_structure
        Dim Receiver_Group As String
        Dim account_number As String
        Dim panel_id As Integer
        Dim panel_type_rev_id As Integer

    End Structure
    ''' <summary>
    ''' Fields marked VBFixedString with ByValArray marshalling are fixed-length Char arrays laid
    ''' out inline at the given width when the structure is marshalled. The arrays start as Nothing
    ''' until whoever fills the structure allocates them.
    ''' </summary>
    Public Structure Edit_Template_Structure
        <VBFixedString(30), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=30)> Dim Template_Name() As Char
        Dim Account_ID As Integer
        Dim panel_id As Integer
        Dim panel_type_rev_id As Integer

        <VBFixedString(16), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=16)> Dim panel_rev_text() As Char

    End Structure

    ''' <summary>
    ''' Fixed-width counterpart of Import_Source_Structure. Each data field is followed by an
    ''' Integer field with the same name plus _ind, and text is held in fixed-width Char arrays.
    ''' </summary>
    Public Structure IS_Structure 'import source table
        Dim Import_Source_ID As Integer
        Dim Import_Source_ID_ind As Integer
        <VBFixedString(51), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=51)> Dim description() As Char
        Dim Description_ind As Integer
        <VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=4)> Dim Default_file_extension() As Char
        Dim Default_file_extension_ind As Integer
        Dim File_type As Short
        Dim File_type_ind As Integer
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> Dim Delimiters() As Char
        Dim Delimiters_ind As Integer
        Dim CR_between_records As Short
        Dim CR_between_records_ind As Integer
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> Dim Default_receiver_group() As Char
        Dim Default_receiver_group_ind As Integer
        Dim Allow_Override_receiver_group As Short
        Dim Allow_Override_receiver_group_ind As Integer
    End Structure
    ''' <summary>
    ''' String-based form of an import source row, used by the gIS array, whose element count is
    ''' kept in gISCount.
    ''' </summary>
    Public Structure Import_Source_Structure
        Dim Import_Source_ID As Integer
        Dim description As String
        Dim Default_file_extension As String
        Dim File_type As Short
        Dim Delimiters As String
        Dim CR_between_records As Short
        Dim Default_receiver_group As String
        Dim Allow_Override_receiver_group As Short
    End Structure

    Public Structure Panels_list_structure
        Dim panel_rev_text As String
        Dim panel_type_rev_id As Integer
        Dim panel_rev As Short
        Dim panel_name_id As Integer
    End Structure
    ''' <summary>
    ''' Element type of Panel_type_Rev_Text. PanelInformation stores 0 in both parent fields when
    ''' the database value is null.
    ''' </summary>
    Public Structure Panel_Type_Rev_Text_Structure
        Dim PTR_Text As String
        Dim panel_name_id As Integer
        Dim Company_ID As Integer
        Dim parent_company_id As Integer
        Dim parent_panel_type_rev_id As Integer
    End Structure

    Public Structure Non_e2_Structure
        Dim global_feature_id As Integer
        Dim feature_index As Short
        Dim Value_length As Short
        Dim Value As String
    End Structure

    Public Structure Panel_Structure_Shell
        Dim panel_type_rev_id As Integer
        Dim FBI_Version_ID As Integer
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim panel_phone() As Char
        Dim Last_Download As Double
        Dim Last_Upload As Double
        Dim e2_seq_number As Short
        <VBFixedString(12), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=12)> Dim NetworkDeviceMACAddr() As Char
    End Structure
    Public Structure Template_Structure
        Dim description As String
        Dim panel_id As Integer
    End Structure
    ''' <summary>
    ''' Each text field here is one character wider than the matching field in
    ''' subscriber_structure_Shell, for example 11 against 10 for account_number. Every field except
    ''' New_Panel has an Integer _ind companion.
    ''' </summary>
    Public Structure SP_Buffer_structure
        <VBFixedString(11), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=11)> Dim account_number() As Char
        Dim account_number_ind As Integer
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=21)> Dim last_name() As Char
        Dim last_name_ind As Integer
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=21)> Dim First_name() As Char
        Dim first_name_ind As Integer
        <VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> Dim Zip() As Char
        Dim zip_ind As Integer
        <VBFixedString(42), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=42)> Dim Business() As Char
        Dim Business_ind As Integer
        <VBFixedString(51), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=51)> Dim user_field1() As Char
        Dim user_field1_ind As Integer
        <VBFixedString(51), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=51)> Dim user_field2() As Char
        Dim user_field2_ind As Integer
        Dim Account_ID As Integer
        Dim account_id_ind As Integer
        Dim panel_id As Integer
        Dim panel_id_ind As Integer
        Dim panel_type_rev_id As Integer
        Dim panel_type_rev_id_ind As Integer
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> Dim Receiver_Group() As Char
        Dim receiver_group_ind As Integer
        Dim Last_Upload As TIMESTAMP_STRUCT
        Dim Last_Upload_ind As Integer
        Dim Last_Download As TIMESTAMP_STRUCT
        Dim Last_Download_ind As Integer
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=21)> Dim panel_phone() As Char
        Dim panel_phone_ind As Integer
        Dim Date_Time As TIMESTAMP_STRUCT
        Dim Date_Time_ind As Integer
        Dim Unattended_Batch_ID As Integer
        Dim Unattended_Batch_ID_ind As Integer
        Dim Start_DateTime As TIMESTAMP_STRUCT
        Dim Start_DateTime_ind As Integer
        Dim End_DateTime As TIMESTAMP_STRUCT
        Dim End_DateTime_ind As Integer
        Dim retry_count As Short
        Dim Retry_count_ind As Integer
        Dim Last_Attempt_DateTime As TIMESTAMP_STRUCT
        Dim last_Attempt_DateTime_ind As Integer
        Dim state As Short
        Dim state_ind As Integer
        <VBFixedString(26), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=26)> Dim users_name() As Char
        Dim users_name_ind As Integer
        Dim New_Panel As Short
        <VBFixedString(13), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=13)> Dim NetworkDeviceMACAddr() As Char
        Dim NetworkDeviceMACAddr_ind As Integer
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=21)> Dim Comm_Phone() As Char
        Dim Comm_Phone_ind As Integer
        Dim PC_Initiated As Short
        Dim PC_Initiated_ind As Integer
    End Structure
    Public Structure subscriber_structure_Shell
        Dim subscriber_status As Short
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Dim account_number() As Char
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> Dim Receiver_Group() As Char
        <VBFixedString(41), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=41)> Dim Business() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim last_name() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim First_name() As Char
        <VBFixedString(35), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=35)> Dim Address1() As Char
        <VBFixedString(35), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=35)> Dim Address2() As Char
        <VBFixedString(22), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=22)> Dim City() As Char
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> Dim state() As Char
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> Dim Zip() As Char
        <VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=4)> Dim zip_ext() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim phone_voice() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> Dim phone_fax() As Char
        Dim msg_enable As Short
        Dim date_entered As Date
        Dim date_modify As Date
        <VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> Dim user_field1() As Char
        <VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> Dim user_field2() As Char
    End Structure ' holds subscriber details
    ''' <summary>
    ''' Several times appear twice, as Double and as Date (Last_Upload and Last_Upload1, Date_Time
    ''' and Date_Time1, and so on). gSubscriberDetails and the gSubscriberPanel array hold this
    ''' type.
    ''' </summary>
    Public Structure Subscriber_Panel_structure
        Dim account_number As String
        Dim last_name As String
        Dim First_name As String
        Dim Zip As String
        Dim Business As String
        Dim user_field1 As String
        Dim user_field2 As String
        Dim Account_ID As Integer
        Dim panel_id As Integer
        Dim panel_type_rev_id As Integer
        Dim Receiver_Group As String
        Dim Last_Upload As Double
        Dim Last_Download As Double
        Dim Last_Upload1 As Date
        Dim Last_Download1 As Date
        Dim panel_phone As String
        Dim Date_Time As Double
        Dim Date_Time1 As Date
        Dim Unattended_Batch_ID As Integer
        Dim Start_DateTime As Double
        Dim End_DateTime As Double
        Dim Start_DateTime1 As Date
        Dim End_DateTime1 As Date
        Dim retry_count As Short
        Dim Last_Attempt_DateTime As Double
        Dim Last_Attempt_DateTime1 As Date
        Dim state As String
        Dim users_name As String
        Dim New_Panel As Short
        Dim MAC_address As String
        Dim Comm_Phone As String
        Dim PC_Initiated As Short
    End Structure
    Public Structure vb_temp_structure
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Dim Buffer() As Char
    End Structure
    Public Structure Restore_purge_structure
        Dim last_name As String
        Dim First_name As String
        Dim Business As String
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=6)> Dim Receiver_Group() As Char
        Dim panel_type_rev_id As Integer
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> Dim account_number() As Char
        Dim Account_ID As Integer
        Dim panel_id As Integer
    End Structure

    Public Structure ReceiverPhone_Structure
        Dim Receiver_CS_Phone_ID As Integer
        Dim Receiver_Group As String
        Dim CS_Phone As String
    End Structure

    Public Const USER_SAVES As Short = 5 ' locations within an array

    Public Declare Sub hMemCpy Lib "Kernel" (ByRef hpvDest As Object, ByRef hpvSource As Object, ByVal cbCopy As Integer)
    Public Declare Function GetModuleUsage Lib "Kernel" (ByVal hmodule As Short) As Short

    Public Declare Function getfreespace Lib "Kernel" (ByVal wFlags As Short) As Integer
    Public Declare Function getfreesystemresources Lib "User" (ByVal fuSysResource As Short) As Short


    Public Declare Function getversion Lib "kernel32" Alias "GetVersion" () As Integer
    Public Declare Function getwinflags Lib "Kernel" () As Integer

    Public Declare Function GetTickCount Lib "kernel32" () As Integer
    Public Declare Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hwnd As Integer, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer
    Public Declare Function GetFocus Lib "user32" () As Integer
    Public Declare Function dwGetControlIDByHwnd Lib "dwspydll.dll" (ByVal hwnd As Short) As Integer
    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Declare Function SendMessageByNum Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Public Declare Function EtCompress32 Lib "COMPPL32.DLL" Alias "EtCompress" (ByVal SrcPtr As Long, ByVal SrcLen As Long, ByVal DestPtr As Long,
                                                                    ByVal DestLen As Long, ByVal CompSpeed As Integer) As Long
    Public Declare Function EtUnCompress32 Lib "COMPPL32.DLL" Alias "EtUnCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer,
                                                            ByVal DestPtr As Integer, ByVal DestLen As Integer) As Integer
    Public Declare Function VarPtr Lib "COMPPL32.DLL" (ByRef Variable As Object) As Short
    Public Declare Function VarSeg Lib "COMPPL32.DLL" (ByRef Variable As Object) As Short
    Public Declare Function VarSegPtr Lib "COMPPL32.DLL" Alias "LSeg" (ByRef Variable As Object) As Integer

    Public Declare Function e2_migrate Lib "decode.dll" (ByRef from_e2 As Object, ByVal from_e2_length As Integer, ByRef to_e2 As Object, ByVal to_e2_length As Integer, ByRef from_panel_feature_struct As Object, ByRef to_panel_feature_struct As Object, ByVal vb_len As Short, ByVal error_checking As Short) As Short
    Public Declare Function GetWindow Lib "user32" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer
    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Public Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' WM_USER is &amp;H400 (1024), so EM_SETREADONLY is 1024 + 31 = 1055, or &amp;H41F. The s
    ''' suffix makes the literal a Short.
    ''' </summary>
    Public Const WM_USER As Short = &H400s
    Public Const EM_SETREADONLY As Integer = (WM_USER + 31)
    Public Const LB_FINDSTRING As Integer = &H410
    Public Const LB_FINDSTRINGEXACT As Integer = &H423
    Public Const GFSR_SYSTEMRESOURCES As Integer = &H0
    Public Const WF_ENHANCED As Integer = &H20
    Public Const CB_SETEXTENDEDUI As Integer = &H415
    Public Const CB_FINDSTRINGEXACT As Integer = &H418
    Public Const LB_GETITEMHEIGHT As Integer = &H422

    Public Const DB_FORWARDONLY As Integer = &H100
    Public Const DB_READONLY As Integer = 4


    ' Status codes
    Public Const BatchStatusTimeWindowPassed As Short = -2
    Public Const BatchStatusLowPriority As Short = 0
    Public Const BatchStatusEdit As Short = 1
    Public Const BatchStatusProcessing As Short = 2
    Public Const BatchStatusFinished As Short = 3
    Public Const BatchStatusFailed As Short = 4
    Public Const BatchStatusHighPriority As Short = 5
    Public Const BatchStatusFinishedWithInfo As Short = 6
    Public Const BatchStatusWaitingforCallback As Short = 7
    Public Const BatchStatusExpired As Short = 8
    Public Const BatchStatusRetryPending As Short = 9
    Public Const BatchStatusAll As Short = 12
    Public Const PEND_PC_INITIATED As Short = 13        ' check run PC initiated
    Public Const PEND_PANEL_INITIATED As Short = 14     ' check run panel initiated
    Public Const BatchStatusAllPending As Short = 15
    Public Const UnsolicitedPanel As Short = 16
    Public Const BatchStatusDialUp As Short = 17
    Public Const BatchStatusTCP As Short = 18
    Public Const BatchStatusReceivergrpchange As Short = 19
    Public Const BatchStatusReceivergrpchangeVista As Short = 20

    Public gCustomer_status As Short

    'Run Status codes
    Public Const MODAL As Short = 1
    Public Const MODELESS As Short = 0
    Public Const CASCADE As Short = 0
    Public Const ARRANGE_ICONS As Short = 3


    Public Const DEFAULT_Renamed As Short = 0   ' /* Take the default button only                  */
    Public Const MB_OK As Short = 0    '              '/* OK button only                               */
    Public Const MB_OKCANCEL As Short = 1  '             '/* OK and Cancel buttons                        */
    Public Const MB_ABORTRETRYIGNORE As Short = 2  '             '/* Abort, Retry, and Ignore buttons             */
    Public Const MB_YESNOCANCEL As Short = 3   '           '/* Yes, No, and Cancel buttons                 */
    Public Const MB_YESNO As Short = 4 '                    '/* Yes and No buttons                           */
    Public Const MB_RETRYCANCEL As Short = 5   '           '/* Retry and Cancel buttons                     */

    Public Const mb_iconstop As Short = &H10s  '           '/* Critical message                             */
    Public Const MB_ICONQUESTION As Short = &H20s  '             '/* Warning query                                */
    Public Const mb_iconexclamation As Short = &H30s   '           '/* Warning message                             */
    Public Const mb_iconinformation As Short = &H40s   '           '/* Information message                          */

    Public Const mb_applmodal As Short = &H0s  '           '/* Application Modal message box                 */
    Public Const mb_systemmodal As Short = &H1000s '          '/* System Modal message box                     */

    Public Const mb_defbutton2 As Short = &H100s   '           '/* Second button is default                     */

    ''' <summary>
    ''' These equal the MsgBoxResult values (OK 1 through No 7), which is why the handlers compare a
    ''' MsgBox result directly with iDRETRY and iDCANCEL.
    ''' </summary>
    Public Const iDOK As Short = 1 '                 '/* OK button pressed                  */
    Public Const iDCANCEL As Short = 2 '             '/* Cancel button pressed              */
    Public Const iDABORT As Short = 3  '             '/* Abort button pressed               */
    Public Const iDRETRY As Short = 4  '             '/* Retry button pressed               */
    Public Const IDIGNORE As Short = 5 '             '/* Ignore button pressed              */
    Public Const iDYES As Short = 6    '             '/* Yes button pressed                 */
    Public Const iDNO As Short = 7 '                   '/* No button pressed                  */


    Public Const gw_hwndfirst As Short = 0
    Public Const GW_HWNDNEXT As Short = 2
    Public Const DB_LONG As Short = 4
    Public Const DB_MEMO As Short = 12
    Public Const DB_LANG_GENERAL As String = ";LANGID=0x0809;CP=1252;COUNTRY=0"
    ''' <summary>
    ''' The error handlers of PanelInformation, PanelInfoOnAccountId and CheckValidUser pass this
    ''' value as the second argument to Module4.pseudoMsgBox.
    ''' </summary>
    Public Const DB_FIXEDFIELD As Integer = &H1 'tableDef.Attributes
    Public Const DB_AUTOINCRFIELD As Integer = &H10

    Public from_cancel As Short

    Public Const GRM_SETGRIDSTYLE As Short = &H4DBs
    Public Const GRM_GETGRIDSTYLE As Short = &H4DCs
    Public Const GGS_GREYBOTTOM As Short = 8

    Public intRow As Short

    Private companyFlag As Short

    '-begin- '----------------Spawn_application ---------------'
    Private Const INFINITE As Short = -1
    Private Const STILL_ACTIVE As Short = 259
    Private Const NORMAL_PRIORITY_CLASS As Integer = &H20


    ''' <summary>
    ''' CHILD_APP16, CHILD_APP_WAIT and CHILD_APP_ATTENDED are distinct bits that can be combined
    ''' with Or. CHILD_APP32 is 0, so it simply means CHILD_APP16 is absent.
    ''' </summary>
    Public Const CHILD_APP32 As Short = 0
    Public Const CHILD_APP16 As Short = 1
    Public Const CHILD_APP_WAIT As Short = 2
    Public Const CHILD_APP_ATTENDED As Short = 4

    ''' <summary>
    ''' Holds the named Mutex that Main creates with initial ownership. Keeping it in a module field
    ''' keeps the object referenced for the life of the process.
    ''' </summary>
    Public m_lMutex As Object

    ''' <summary>
    ''' PROCESS_INFORMATION and STARTUPINFO are passed ByRef to CreateProcessA, so their field order
    ''' and sizes have to stay as declared.
    ''' </summary>
    Public Structure PROCESS_INFORMATION
        Dim hProcess As Integer
        Dim hThread As Integer
        Dim dwProcessID As Integer
        Dim dwThreadID As Integer
    End Structure
    Private Structure STARTUPINFO
        Dim cb As Integer
        Dim lpReserved As String
        Dim lpDesktop As String
        Dim lpTitle As String
        Dim dwX As Integer
        Dim dwY As Integer
        Dim dwXSize As Integer
        Dim dwYSize As Integer
        Dim dwXCountChars As Integer
        Dim dwYCountChars As Integer
        Dim dwFillAttribute As Integer
        Dim dwFlags As Integer
        Dim wShowWindow As Short
        Dim cbReserved2 As Short
        Dim lpReserved2 As Integer
        Dim hStdInput As Integer
        Dim hStdOutput As Integer
        Dim hStdError As Integer
    End Structure

    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
    Private Declare Function CreateProcessA Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As Integer, ByVal lpThreadAttributes As Integer, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As Integer, ByVal lpCurrentDirectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Integer, ByRef lpExitCode As Integer) As Integer

    ''' <summary>
    ''' Set by ShowSch32UI only while it waits for the scheduler it started, and cleared once that
    ''' process has ended. IsSch32UIActive tests this field.
    ''' </summary>
    Private procSch32 As Process

    ''' <summary>
    ''' Starts a command line as CreateProcess does: the program is the text up to ".exe", the rest
    ''' its arguments.
    ''' </summary>
    Private Function StartCommandLine(ByVal cmdline As String) As Process
        ' nEnd points at the final "e" of ".exe". For "C:\x\sch.exe /a", InStr finds 9 and nEnd is
        ' 12, so the program is "C:\x\sch.exe" and the arguments are "/a". Without ".exe", InStr
        ' gives 0, nEnd is 3 and the first three characters are taken as the program.
        Dim nEnd As Integer = InStr(1, cmdline, ".exe", CompareMethod.Text) + 3
        StartCommandLine = Process.Start(Left(cmdline, nEnd), Trim(Mid(cmdline, nEnd + 1)))
    End Function

    ' Generic viewer mutex for all UI components, for single instance
    Const VIEWER_MUTEX As String = "VIEWERUI_5B439621-73F3-4ca6-879D-D903D460BF0E"

    Public Declare Function CreateMutex Lib "kernel32" Alias "CreateMutexA" (ByVal lpMutexAttributes As Integer, ByVal bInitialOwner As Integer, ByVal lpName As String) As Integer
    Public Declare Function ReleaseMutex Lib "kernel32" (ByVal hMutex As Integer) As Integer
    Public Declare Function cmd_ctl3dregister Lib "ctl3d.dll" Alias "ctl3dregister" (ByVal hInstance As Short) As Short
    Public Declare Function cmd_ctl3dautosubclass Lib "ctl3d.dll" Alias "ctl3dautosubclass" (ByVal hInstance As Short) As Short
    Public Declare Function cmd_ctl3dUnregister Lib "ctl3d.dll" Alias "ctl3dunregister" (ByVal hInstance As Short) As Short
    Public Declare Function cmd_getmodulehandle Lib "Kernel" Alias "getmodulehandle" (ByVal lpmodulename As String) As Short
    Public Declare Function dwGetControlHwndByID Lib "dwspydll.dll" Alias "dwGetControlHwnd" (ByVal hctl As Integer) As Short
    Public Declare Function dwGetControlHwnd Lib "dwspydll.dll" (ByRef hctl As Control) As Short
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function dwDWORDto2Integers Lib "dwspy32.dll" (ByVal l As Integer, ByRef lw As Short, ByRef lh As Short) As Integer
    ''' <summary>
    ''' Loaded once by getPA32 and filtered by IsPA32, which leaves its filter in place.
    ''' </summary>
    Public grecPA32 As ADODB.Recordset

    ''' <summary>
    ''' Has an empty body, so a form passed in keeps its position.
    ''' </summary>
    Public Sub Centerform(ByRef F As Form)
    End Sub

    ''' <summary>
    ''' Closes each fixed-database table still held in Module11 and Module3 and sets the field to
    ''' Nothing. A second call therefore finds nothing to close and does nothing.
    ''' </summary>
    Public Sub CloseFixedDatabase()
        Dim nRetry As Short
        Dim nAnswer As Short
        Dim dWaitUntil As Double
        On Error GoTo ErrorHandler
        If Not Module11.tbl_modem_types_fixed Is Nothing Then
            Module11.tbl_modem_types_fixed.Close()
            Module11.tbl_modem_types_fixed = Nothing
        End If
        If Not Module3.tbl_panel_names Is Nothing Then
            Module3.tbl_panel_names.Close()
            Module3.tbl_panel_names = Nothing
        End If
        If Not Module3.tbl_panel_type_revision Is Nothing Then
            Module3.tbl_panel_type_revision.Close()
            Module3.tbl_panel_type_revision = Nothing
        End If
        If Not Module3.tbl_Global_options Is Nothing Then
            Module3.tbl_Global_options.Close()
            Module3.tbl_Global_options = Nothing
        End If
        If Not Module3.tbl_Preferences Is Nothing Then
            Module3.tbl_Preferences.Close()
            Module3.tbl_Preferences = Nothing
        End If
ExitProc:
        Exit Sub
ErrorHandler:
        ' Outside develop mode any error just skips the failing statement, so closing continues
        ' with the next table and no message appears. The retry logic below runs only in develop
        ' mode.
        If Not develop Then
            Resume Next
        End If
        Select Case Err.Number
            ' Error 3197 retries the same statement at once, with no count and no delay.
            Case 3197
                Resume
            Case 3186, 3260
                ' For 3186 and 3260 the statement is retried after a pause. After more than five
                ' tries the user is asked; Retry restarts the count at 1, so the question returns
                ' after every five further failures.
                nRetry = nRetry + 1
                If nRetry > 5 Then
                    nAnswer = MsgBox(Internationalization.I18N(12, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel Or MsgBoxStyle.Critical, "CloseFixedDatabase")
                    If nAnswer = iDRETRY Then
                        nRetry = 1
                    Else
                        Resume ExitProc
                    End If
                End If
                Application.DoEvents()
                ' The pause lasts 1 to 4 seconds: 3 * Rnd() + 1 seconds divided by 86400 seconds
                ' per day gives an OLE date offset. With Rnd() = 0.5 the wait is 2.5 s, and
                ' DoEvents keeps the UI responsive during the loop.
                dWaitUntil = Now.ToOADate() + (3 * Rnd() + 1) / 86400.0
                Do While Now <= DateTime.FromOADate(dWaitUntil)
                    Application.DoEvents()
                Loop
                Resume
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "CloseFixedDatabase")
                Resume ExitProc
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Closes the custom modem table with CloseDLDatabase, then loads the four fixed lookup tables
    ''' into Module3 as detached recordsets through GetFixedRecords. The static flag makes the
    ''' credential and SystemDB ini setup happen on the first call only.
    ''' </summary>
    Public Sub Access_Setup(ByRef mdbpath As String)
        Static initialized As Short
        Dim nDbError As Short
        Dim nResult As Short
        Dim strSql As String
        On Error GoTo ErrorHandler
6000:
        If Not initialized Then
            user_name = "DL_App"
            user_name &= "licat"
            user_name &= "ion"
            password = "<DB_PASSWORD>"
            ' Writes SystemMdaPath plus System.mda under the SystemDB key of the Options section.
            ' CreateQuery reads that key back.
            Module4.ini_write("Options", "SystemDB", Module4.SystemMdaPath & "System.mda")
6001:
6002:
6003:
            initialized = -1
        End If
6004:
        CloseDLDatabase()
        ' Under ODBC, odbc_Connect opens the connection that the ODBC branches elsewhere rely on.
        ' The four tables below are read through the fixed ADO connection in both modes.
        If Module3.gODBC Then
            nResult = OdbcHelpers.odbc_Connect()
        Else
6005:
6006:
        End If
6007:
        ' get_user_preference and set_user_preferences search tbl_Preferences for defaults, so
        ' they depend on these reads having run.
        strSql = "SELECT * from panel_type_revision"
        Module3.tbl_panel_type_revision = GetFixedRecords(strSql)
        strSql = "SELECT * from panel_names"
        Module3.tbl_panel_names = GetFixedRecords(strSql)
        strSql = "SELECT * from Global_Security_Options"
        Module3.tbl_Global_options = GetFixedRecords(strSql)
        strSql = "SELECT * from Preferences"
        Module3.tbl_Preferences = GetFixedRecords(strSql)
        If Module3.gODBC Then
            Exit Sub
        End If
        If nDbError = 0 Then
6010:
        End If
ExitProc:
        Exit Sub
ErrorHandler:
        ' Errors 3044 and 3028, and any error not listed, show a message and then End terminates
        ' the whole process. Only 3024 continues: it marks nDbError and resumes at 6007, so the
        ' fixed tables still load.
        Select Case Err.Number
            Case 3044
                If Erl() = 6002 Then
                    MsgBox(Internationalization.I18N(165, "Either the path to System.mda is incorrect, We tried ") & Module4.SystemMdaPath & "System.mda" & vbCr & Internationalization.I18N(166, "or") & vbCr & Internationalization.I18N(167, "The DLL files for the Microsoft JET Database engine are not correctly installed") & vbCr & Internationalization.I18N(168, "This can be fixed by using explorer and copying all files from the C:\COMPASS\DLL directory to C:\WINDOWS\SYSTEM"), MsgBoxStyle.Information, "Access_Setup")
                Else
                    MsgBox("Error Line: " & Erl() & vbCr & Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Access_Setup")
                End If
                End
            Case 3024
                MsgBox(Internationalization.I18N(169, "Cannot find download.mdb database in ") & mdbpath & vbCr & Internationalization.I18N(170, "Make sure you have specified the correct database path"), MsgBoxStyle.Critical, "Access_Setup")
                nDbError = -1
                Resume 6007
            Case 3028
                MsgBox(Module4.SystemMdaPath & "System.mda" & vbCr & Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Access_Setup")
                End
            Case Else
                MsgBox(Internationalization.I18N(171, "Error Line: ") & Erl() & vbCr & Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Access_Setup")
                End
        End Select
        Resume ExitProc
        Resume
    End Sub

    ''' <summary>
    ''' Opens objAccess2kCon on FIXED.MDB under fixedPath, with the system file under SystemMdaPath
    ''' and the credentials Access_Setup set. Error 3012 is skipped with Resume Next; any other
    ''' error is shown and ends the sub.
    ''' </summary>
    Private Sub Attach_tables(ByRef db As DAO.Database, ByRef mdbpath As String, ByRef fixedPath As String)
        On Error GoTo ErrorHandler
        Dim strConnect, strFixedDb As String
        Dim tdfSource, tdfTarget, tdfLinked As DAO.TableDef
        Dim tdfNew As New DAO.TableDef
        tdfTarget = New DAO.TableDef
        tdfLinked = New DAO.TableDef
        tdfSource = New DAO.TableDef
        Dim tdfTemp As New DAO.TableDef
        strFixedDb = UCase(fixedPath & "FIXED.MDB")
        strConnect = "DRIVER={Microsoft Access Driver (*.mdb)};DBQ=" & strFixedDb & ";SystemDB=" & Module4.SystemMdaPath & "system.mda;"
        objAccess2kCon.Open(strConnect, user_name, password)
ExitProc:
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case 3012
                Resume Next
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "general_Attach_Tables")
                Resume ExitProc
        End Select
    End Sub

    '----------------------------------------------------------------------------
    'Name: build_Suffix
    'Desc: builds the command line suffix with the paths and options that
    '      differ from the ini file
    '----------------------------------------------------------------------------
    Public Function build_Suffix(ByRef develop As Short) As String
        Dim strBitmapPath As String
        ' Each setting is read from the ini with the current value as its default, given a
        ' trailing backslash and compared case-insensitively, and only a differing setting is
        ' added. With ini exepath C:\A and exepath C:\B\ the suffix gets " /exepath=C:\B\". A
        ' missing ini key defaults to the current value and adds nothing.
        Dim strExePath As String = Module4.ini_get("programs", "exepath", exepath)
        If Right(strExePath, 1) <> "\" Then
            strExePath &= "\"
        End If
        Dim strMdbPath, strOdbc, strSuffix As String
        If UCase(strExePath) <> UCase(exepath) Then
            strSuffix = " /exepath=" & exepath
        End If
        strMdbPath = Module4.ini_get("database", "mdbpath", mdbpath)
        If Right(strMdbPath, 1) <> "\" Then
            strMdbPath &= "\"
        End If
        If UCase(strMdbPath) <> UCase(mdbpath) Then
            strSuffix = strSuffix & " /mdbpath=" & mdbpath
        End If
        strBitmapPath = Module4.ini_get("bitmaps", "bitmap_path", bitmap_Path)
        If Right(strBitmapPath, 1) <> "\" Then
            strBitmapPath &= "\"
        End If
        If UCase(strBitmapPath) <> UCase(bitmap_Path) Then
            strSuffix = strSuffix & " /bitmap_path=" & bitmap_Path
        End If
        ' The ODBC flag is compared as the text of its absolute value, so -1 and 1 both become
        ' "1". An ini value "1" with ODBC on adds nothing, while "0" adds " /odbc=1".
        strOdbc = Module4.ini_get("database", "odbc", CStr(Math.Abs(Module3.gODBC)))
        If strOdbc <> CStr(Math.Abs(Module3.gODBC)) Then
            strSuffix = strSuffix & " /odbc=" & CStr(Math.Abs(Module3.gODBC))
        End If
        If develop Then
            strSuffix &= " /DEVELOP"
        End If
        ' " /NOVER" is appended in every case, so the result is never empty.
        strSuffix &= " /NOVER"
        build_Suffix = strSuffix
    End Function

    ''' <summary>
    ''' Walks the windows at First_Form's level, starting from the first one (GW_HWNDFIRST, 0) and
    ''' stepping with GW_HWNDNEXT (2). It returns the first handle whose trimmed title starts with
    ''' the trimmed task_list_name, or 0 when none does.
    ''' </summary>
    Public Function gethandle(ByVal task_list_name As String, ByRef First_Form As Form) As Integer
        Dim hWndNext, nTextLength As Integer
        Dim nNameLength As Short = Len(task_list_name)
        ' The caller's form is renamed before the search, so its own window matches only when
        ' task_list_name is a prefix of the new caption.
        First_Form.Text = "Second Norvibex downloader"
        gethandle = 0
        hWndNext = GetWindow(First_Form.Handle.ToInt32(), 0)
        Dim strWindowText As String
        Do While hWndNext <> 0
            nTextLength = GetWindowTextLength(hWndNext)
            ' The buffer has one extra character for the terminating null that GetWindowText
            ' writes; the count it returns excludes that null.
            strWindowText = Space(nTextLength + 1)
            nTextLength = GetWindowText(hWndNext, strWindowText, nTextLength + 1)
            If nTextLength > 0 AndAlso Left(Trim(strWindowText), nNameLength) = Trim(task_list_name) Then
                gethandle = hWndNext
                Exit Do
            End If
            hWndNext = GetWindow(hWndNext, 2)
            Application.DoEvents()
        Loop
    End Function

    ''' <summary>
    ''' The body is empty, so every call returns 0 and leaves all ByRef arguments unchanged.
    ''' </summary>
    Public Function create_compare_panel(ByRef panel_features_array() As Module3.panel_features_array_structure, ByRef e2_segment() As Module3.e2_segment_structure, ByRef base_e2_segment() As Module3.e2_segment_structure, ByRef compare_history() As Module3.history_structure, ByRef Action As Short, ByRef use_e2_compare As Short, ByRef store_history As Short, ByRef store_change As Short, ByRef panel_type_rev_id As Integer, ByRef base_str As String) As Short
    End Function

    ''' <summary>
    ''' Works in three steps. First it picks the 588x and 4281 ini names from whether an active
    ''' company has RF5882 set. Then it loads the product list into grecAllProducts and collapses it
    ''' into panels_list. Finally it reads panel type revisions for the active companies into
    ''' Panel_type_Rev_Text, indexed by id. An error goes to pseudoMsgBox and leaves the arrays as
    ''' far as they were filled.
    ''' </summary>
    Public Sub PanelInformation()
        Dim strPrevRevText As String
        Dim nRF5882 As Short
        Dim strCompanyMismatch As String
        Dim lErrNumber As Integer
        On Error GoTo ErrorHandler
        Dim fldCompanyID, fldNameUsed, fldProdNameUsed, fldNameID, fldProdNameID, fldProdRev, fldRevText, fldProdRevText, fldTypeRevID, fldProdTypeRevID, fldParentCompanyID, fldParentTypeRevID As ADODB.Field
        Dim nIndex As Short
        Dim objDBProduct As PTDBServerDNET.clsDBProduct
        Dim objIniFile As SystemUtilityDNET.clsIniFile
        Dim str4281, str588x As String
        Dim rsCount, rsProducts, rsPTRText As ADODB.Recordset
        ' Counts active companies flagged RF5882. A count above zero picks "5882" and "4281CN" for
        ' the General section; no row, a null count or zero picks "5881" and "4281".
        Dim strSql As String = "SELECT count(*) as rf5882_count FROM companies"
        strSql &= " WHERE RF5882 = -1 and company_active = -1"
        rsCount = GetFixedRecords(strSql)
        If Not rsCount Is Nothing Then
            If rsCount.RecordCount > 0 Then
                rsCount.MoveFirst()
                If Not IsDBNull(rsCount.Fields("rf5882_count").Value) AndAlso rsCount.Fields("rf5882_count").Value > 0 Then
                    nRF5882 = -1
                End If
                rsCount.Close()
            End If
            rsCount = Nothing
        End If
        If nRF5882 Then
            str588x = "5882"
            str4281 = "4281CN"
        Else
            str588x = "5881"
            str4281 = "4281"
        End If
        Module4.ini_write("General", "588x", str588x)
        Module4.ini_write("General", "4281", str4281)
        ' The list is wrapped in commas for an exact match: for "1,15,50" there is no ",5,", so
        ' gBRARANIX stays unset.
        If InStr("," & g_strActiveCompanies & ",", ",5,") <> 0 Then
            gBRARANIX = -1
            Module4.ini_write("General", "Upgrade_Form", "0")
        End If
        ' The same comma-wrapped match for id 106 turns g_isPAC on. Neither flag is turned off
        ' here when its id is missing.
        If InStr("," & g_strActiveCompanies & ",", "," & CStr(106) & ",") <> 0 Then
            g_isPAC = True
        End If
        ' The list from the product object becomes grecAllProducts. Walking a Clone gives a
        ' separate cursor, so grecAllProducts keeps its own position.
        objDBProduct = New PTDBServerDNET.clsDBProduct
        grecAllProducts = objDBProduct.get_DBProductsList("")
        rsProducts = grecAllProducts.Clone()
        ' The Field objects are fetched once and read on every row. An ADO Field follows the
        ' current record, so .Value changes after each MoveNext.
        fldProdRevText = rsProducts.Fields("panel_rev_text")
        fldProdTypeRevID = rsProducts.Fields("panel_type_rev_id")
        fldProdRev = rsProducts.Fields("panel_rev")
        fldProdNameID = rsProducts.Fields("panel_name_id")
        fldProdNameUsed = rsProducts.Fields("panel_name_used")
        nIndex = 0
        Do While Not rsProducts.EOF
            ' panels_list grows in blocks of 16. When nIndex is 0, 16, 32 and so on, ReDim sets
            ' the upper bound to nIndex + 15, so at nIndex 16 the array gets indexes 0 to 31.
            If (nIndex And 15) = 0 Then
                ReDim Preserve panels_list(nIndex + 15)
            End If
            ' Only the first row of each run of identical panel_rev_text is kept, so duplicates
            ' are dropped only when the list returns them next to each other. strPrevRevText
            ' starts as Nothing, which equals "" in a VB string comparison, so a first row with
            ' empty text is skipped.
            If strPrevRevText <> fldProdRevText.Value Then
                panels_list(nIndex).panel_rev_text = get_real_panel_rev_text(fldProdNameUsed.Value, fldProdRevText.Value)
                panels_list(nIndex).panel_type_rev_id = fldProdTypeRevID.Value
                panels_list(nIndex).panel_rev = fldProdRev.Value
                panels_list(nIndex).panel_name_id = fldProdNameID.Value
                nIndex = nIndex + 1
            End If
            strPrevRevText = fldProdRevText.Value
            rsProducts.MoveNext()
        Loop
        ' Trims the unused block slots. With no product rows, nIndex is 0 and the bound -1 leaves
        ' a zero-length array.
        ReDim Preserve panels_list(nIndex - 1)
        rsProducts.Close()
        rsProducts = Nothing
        objIniFile = New SystemUtilityDNET.clsIniFile
        If Not objIniFile Is Nothing Then
            strCompanyMismatch = objIniFile.ini_get("General", "Company_name_mismatch", "")
        End If
        ' The active list is read from the database only when it is still empty, so a list set
        ' earlier, for example by get_DBProductsList1, is reused. The id checks above ran against
        ' the list as it was on entry.
        If g_strActiveCompanies = "" Then
            g_strActiveCompanies = get_DBActiveCompaniesNOParents()
        End If
        strSql = "SELECT Panel_type_revision.Panel_type_rev_id, Panel_type_revision.Panel_Rev_text, Panel_type_revision.panel_name_id, panel_names.company_id"
        ' With the mismatch setting "norvibex" and NORVIBEX, FIRST_ALERT and BRARANIX all active,
        ' the panel_names name wins over a substitute. Otherwise the substitute wins where one
        ' exists.
        If (LCase(strCompanyMismatch) = "norvibex") And IsCompanyActive(NORVIBEX, g_strActiveCompanies) And IsCompanyActive(FIRST_ALERT, g_strActiveCompanies) And IsCompanyActive(BRARANIX, g_strActiveCompanies) Then
            strSql &= ", iif(isnull(panel_names.panel_name),panel_name_substitute_or_adds.panel_name,panel_names.panel_name) as panel_name_used"
        Else
            strSql &= ", iif(isnull(panel_name_substitute_or_adds.panel_name),panel_names.panel_name,panel_name_substitute_or_adds.panel_name) as panel_name_used"
        End If
        strSql &= " ,Panel_type_revision.parent_panel_type_rev_id"
        strSql &= " ,companies.parent_company_id"
        strSql &= " FROM ((panel_names INNER JOIN panel_type_revision"
        strSql &= " ON panel_names.panel_name_id = panel_type_revision.panel_name_id)"
        strSql &= " INNER JOIN companies ON companies.company_id = panel_names.company_id)"
        strSql &= " LEFT JOIN panel_name_substitute_or_adds "
        strSql &= " ON (panel_names.panel_name_id = panel_name_substitute_or_adds.panel_name_id"
        ' g_strActiveCompanies is spliced into the SQL text as it stands, so it must be a bare
        ' comma list of numbers.
        strSql = strSql & " AND Cstr(panel_name_substitute_or_adds.company_id) IN (" & g_strActiveCompanies & "))"
        ' Revisions with panel_rev of 0 or less, and names whose exe_file_name is 'NoPanel', are
        ' left out. A row is kept when either its substitute or its panel name belongs to an
        ' active company.
        strSql = strSql & " WHERE panel_type_revision.panel_rev > 0 AND panel_names.exe_file_name <> 'NoPanel' AND (panel_name_substitute_or_adds.company_id IN (" & g_strActiveCompanies & ") OR (panel_names.company_Id IN (" & g_strActiveCompanies & ") ))"
        ' Sorting by panel_type_rev_id means the ReDim Preserve below only ever grows
        ' Panel_type_Rev_Text. A smaller bound would cut off entries already stored.
        strSql &= " ORDER BY panel_type_rev_id;"
        rsPTRText = GetFixedRecords(strSql)
        fldTypeRevID = rsPTRText.Fields("panel_type_rev_id")
        fldRevText = rsPTRText.Fields("panel_rev_text")
        fldNameID = rsPTRText.Fields("panel_name_id")
        fldCompanyID = rsPTRText.Fields("Company_ID")
        fldNameUsed = rsPTRText.Fields("panel_name_used")
        fldParentTypeRevID = rsPTRText.Fields("parent_panel_type_rev_id")
        fldParentCompanyID = rsPTRText.Fields("parent_company_id")
        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "b4 freeLOCKS")
        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "b4 looping through snpPTR_text to assign values to structure Panel_type_Rev_Text")
        Do While Not rsPTRText.EOF
            nIndex = fldTypeRevID.Value
            ' Each row resizes the array to its own id: ids 3 then 7 give bounds 3 then 7, with 4
            ' to 6 left at their defaults. When the join yields several rows for one id, the last
            ' row read wins.
            ReDim Preserve Panel_type_Rev_Text(nIndex)
            Panel_type_Rev_Text(nIndex).PTR_Text = get_real_panel_rev_text(fldNameUsed.Value, fldRevText.Value)
            Panel_type_Rev_Text(nIndex).panel_name_id = fldNameID.Value
            Panel_type_Rev_Text(nIndex).Company_ID = fldCompanyID.Value
            If Not IsDBNull(fldParentTypeRevID.Value) Then
                Panel_type_Rev_Text(nIndex).parent_panel_type_rev_id = fldParentTypeRevID.Value
            Else
                Panel_type_Rev_Text(nIndex).parent_panel_type_rev_id = 0
            End If
            If Not IsDBNull(fldParentCompanyID.Value) Then
                Panel_type_Rev_Text(nIndex).parent_company_id = fldParentCompanyID.Value
            Else
                Panel_type_Rev_Text(nIndex).parent_company_id = 0
            End If
            rsPTRText.MoveNext()
        Loop
        rsPTRText.Close()
        rsPTRText = Nothing
        If Not objIniFile Is Nothing Then
            objIniFile = Nothing
        End If
        Exit Sub
ErrorHandler:
        lErrNumber = Err.Number
        Module4.pseudoMsgBox(Err.Number & vbCr & ErrorToString(), DB_AUTOINCRFIELD, "PanelInfoOnAccountId", 1)
    End Sub

    ''' <summary>
    ''' Searches the whole command line, ignoring case, for commandArg anywhere, so "/id" also
    ''' matches "/idx". When it is absent, a message is shown and End stops the process, so a caller
    ''' only ever gets -1 back.
    ''' </summary>
    Public Function CheckCommandlineArgs(ByRef commandArg As String) As Short
        If InStr(1, Command(), commandArg, CompareMethod.Text) <> 0 Then
            CheckCommandlineArgs = -1
        Else
            CheckCommandlineArgs = 0
            MsgBox(commandArg & Internationalization.I18N(172, " value is missing"), MsgBoxStyle.Critical, Internationalization.I18N(173, "Missing parameter in commandline args"))
            End
        End If
    End Function

    ''' <summary>
    ''' Looks up the panel for the account id on the command line and fills the shared panel
    ''' globals: Module11.lPanel_Id, Module4.lpPanelInfo, WDL_COMM.lpPanelPhone and
    ''' Module3.gStationCSID. It then reads the parent panel type revision from the fixed database.
    ''' An id of 0, including a missing accountid, ends the process; a missing row jumps to CleanUp
    ''' and skips the parent lookup.
    ''' </summary>
    Public Sub PanelInfoOnAccountId()
        Dim hStmt As Integer
        Dim nIndicator As Short
        Dim rsData As ADODB.Recordset
        Dim lErrNumber As Integer
        On Error GoTo ErrorHandler
        Module4.lAccountID = Module4.command_Line_Get("accountid", 0)
        If Module4.lAccountID = 0 Then
            MsgBox(Internationalization.I18N(174, "Invalid Account Id"), MsgBoxStyle.Critical)
            End
        End If
        Dim nResult As Short
        Dim strSql As String
        Dim rsParent As ADODB.Recordset
        If Module3.gODBC Then
            strSql = "select subscriber.panel_id,panel.panel_type_rev_id,panel.panel_phone from subscriber,panel where subscriber.panel_id = panel.panel_id and subscriber.account_id =" & Module4.lAccountID
            nResult = Module4.mySQLAllocStmt(OdbcHelpers.hdbc, hStmt)
            nResult = OdbcApi.SQLExecDirect(hStmt, strSql, Len(strSql))
            nResult = OdbcApi.SQLFetch(hStmt)
            ' A fetch result of 0 or 1 (the ODBC success and success-with-info codes) means a row
            ' was read. Anything else, including no data, skips to CleanUp with the remaining
            ' globals untouched.
            If nResult <> 0 And nResult <> 1 Then
                GoTo CleanUp
            End If
            nResult = OdbcHelpers.ODBC_GetData(hStmt, 1, Module11.lPanel_Id, nIndicator)
            nResult = OdbcHelpers.ODBC_GetData(hStmt, 2, Module4.lpPanelInfo.nPanelTypeRevID, nIndicator)
            nResult = OdbcHelpers.ODBC_GetData(hStmt, 3, WDL_COMM.lpPanelPhone, nIndicator)
            nResult = Module4.mysqlFreeStmt(hStmt, 1)
            strSql = "SELECT csid FROM station WHERE station_id = 1"
            nResult = Module4.mySQLAllocStmt(OdbcHelpers.hdbc, hStmt)
            nResult = OdbcApi.SQLExecDirect(hStmt, strSql, Len(strSql))
            nResult = OdbcApi.SQLFetch(hStmt)
            If nResult <> 0 And nResult <> 1 Then
                GoTo CleanUp
            End If
            nResult = OdbcHelpers.ODBC_GetData(hStmt, 1, Module3.gStationCSID, nIndicator)
            nResult = Module4.mysqlFreeStmt(hStmt, 1)
        Else
            strSql = "select subscriber.panel_id,panel.panel_type_rev_id,panel.panel_phone from subscriber,panel where subscriber.panel_id = panel.panel_id and subscriber.account_id =" & Module4.lAccountID
            rsData = GetDownloadRecords(strSql)
            If rsData Is Nothing Then
                GoTo CleanUp
            End If
            If rsData.RecordCount <= 0 Then
                GoTo CleanUp
            End If
            rsData.MoveFirst()
            ' Each field is copied only when it holds a usable value, so a null leaves the global
            ' with whatever it held before.
            If IsNumeric(rsData.Fields("panel_id").Value) Then
                Module11.lPanel_Id = rsData.Fields("panel_id").Value
            End If
            If IsNumeric(rsData.Fields("panel_type_rev_id").Value) Then
                Module4.lpPanelInfo.nPanelTypeRevID = rsData.Fields("panel_type_rev_id").Value
            End If
            If Not (IsDBNull(rsData.Fields("panel_phone").Value) Or IsNothing(rsData.Fields("panel_phone").Value)) Then
                WDL_COMM.lpPanelPhone = rsData.Fields("panel_phone").Value
            End If
            If rsData.State = 1 Then
                rsData.Close()
            End If
            rsData = Nothing
            ' The ADO branch reads the whole station row, so it also picks up the two user field
            ' captions that the ODBC branch does not fetch.
            strSql = "SELECT * FROM station WHERE station_id = 1"
            rsData = GetDownloadRecords(strSql)
            If rsData Is Nothing Then
                GoTo CleanUp
            End If
            If rsData.RecordCount <= 0 Then
                GoTo CleanUp
            End If
            rsData.MoveFirst()
            If Not (IsDBNull(rsData.Fields("CSID").Value) Or IsNothing(rsData.Fields("CSID").Value)) Then
                Module3.gStationCSID = rsData.Fields("CSID").Value
            End If
            If Not (IsDBNull(rsData.Fields("User_Field1_Caption").Value) Or IsNothing(rsData.Fields("User_Field1_Caption").Value)) Then
                muser_field1 = rsData.Fields("User_Field1_Caption").Value
            End If
            If Not (IsDBNull(rsData.Fields("User_Field2_Caption").Value) Or IsNothing(rsData.Fields("User_Field2_Caption").Value)) Then
                muser_field2 = rsData.Fields("User_Field2_Caption").Value
            End If
        End If
        ' Uses the panel type revision id fetched by either branch above, so this lookup has to
        ' come after both.
        strSql = "select parent_panel_type_rev_id from panel_type_revision where panel_type_rev_id = " & Module4.lpPanelInfo.nPanelTypeRevID
        rsParent = GetFixedRecords(strSql)
        Module4.lpPanelInfo.nParentPanelTypeRevID = rsParent.Fields("parent_panel_type_rev_id").Value
        rsParent.Close()
        rsParent = Nothing
CleanUp:
        If Not rsData Is Nothing Then
            If rsData.State = 1 Then
                rsData.Close()
            End If
            rsData = Nothing
        End If
        If hStmt <> 0 Then
            nResult = Module4.mysqlFreeStmt(hStmt, 1)
        End If
        Exit Sub
ErrorHandler:
        lErrNumber = Err.Number
        Module4.pseudoMsgBox(Err.Number & vbCr & ErrorToString(), DB_AUTOINCRFIELD, "PanelInfoOnAccountId", 1)
    End Sub

    ''' <summary>
    ''' Startup order matters because several steps read globals set earlier: secondinstance needs
    ''' the window title from InitLanguageStrings, and build_Suffix needs the paths and develop
    ''' flag. The main form opens only after the connection string, paths, ODBC flag, DLL check and
    ''' panel support settings are in place.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        Dim strActiveCompanies As String
        On Error GoTo ErrorHandler
        Dim strPath As String
        Dim nShowAll As Short
        Dim objDBProduct As PTDBServerDNET.clsDBProduct
        Dim objIniFile As SystemUtilityDNET.clsIniFile
        Dim strOdbc As String
        Dim nPos As Short
        Dim objCommon As SystemUtilityDNET.ClsCommonFunctions
        Dim nInitResult As Short
        ' The mutex is created with initial ownership and kept in m_lMutex. The single-instance
        ' check itself is done by secondinstance through process names and window titles.
        m_lMutex = New System.Threading.Mutex(True, VIEWER_MUTEX)
        Internationalization.InitLocalizer()
        Internationalization.SetI8NModule("Shell32", "Viewer")
        g_IsTemplateID = False
        ' InitLanguageStrings has to run before secondinstance, which searches for the
        ' VIEWER_WINDOW title it sets and uses DOWNLOAD_CAPTION as the message title.
        InitLanguageStrings()
        DOWNLOAD_CAPTION = Internationalization.I18N(257, "Compass Viewer")
        secondinstance()
        objDBProduct = New PTDBServerDNET.clsDBProduct
        ' strActiveCompanies is a fresh local and still empty here, so the active list is always
        ' read from the database. It is used only for the flags below and is not copied to
        ' g_strActiveCompanies.
        If strActiveCompanies = "" Then
            strActiveCompanies = objDBProduct.get_DBActiveCompaniesNOParents()
        End If
        objDBProduct = Nothing
        ' Large account numbers are allowed when any of the companies 1, 43, 42 or 5 is active.
        If IsCompanyActive(NORVIBEX, strActiveCompanies) Or IsCompanyActive(43, strActiveCompanies) Or IsCompanyActive(42, strActiveCompanies) Or IsCompanyActive(BRARANIX, strActiveCompanies) Then
            Module4.gAllowLargeAcctNums = -1
        End If
        If IsCompanyActive(107, strActiveCompanies) Then
            g_IsRENVENOR = True
        End If
        Module4.communication_mode = 2
        Module3.gUse_Cache = -1
        Module4.gSQLServerIsBusy = 0
        Module2.nl.Value = vbCrLf
        If InStr(1, Command(), "/DEVELOP", CompareMethod.Text) > 0 Or InStr(1, Command(), "/develop", CompareMethod.Text) > 0 Then
            develop = -1
        Else
            develop = 0
        End If
        ' InitConnectionString only copies the registry connection string into g_cnFixed. A result
        ' of 0 means no string was found; Main then shows the message and returns without opening
        ' any form.
        If InitConnectionString() = 0 Then
            MsgBox(Internationalization.I18N(105, "Unable to connect to Database!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        Else
            If develop = 0 Then
                ' Outside develop mode the current folder ends up as the program's own folder.
                Directory.SetCurrentDirectory(Path.GetPathRoot(My.Application.Info.DirectoryPath))
                ChDir(My.Application.Info.DirectoryPath)
            End If
            bitmap_Path = Module4.get_command_line_option("bitmaps", "bitmap_path", My.Application.Info.DirectoryPath & "\..\BITMAPS\", "\")
            mdbpath = Module4.get_command_line_option("database", "mdbpath", My.Application.Info.DirectoryPath & "\..\DATABASE\", "\")
            ' Loads the feature rows that IsPA32, and through it PanelNameUsed, read later.
            getPA32()
            Module3.gCachePath = Module4.get_command_line_option("database", "CachePath", "c:\compass\cache\", "\")
            ' A cache path of one character or less falls back to the default cache folder.
            If Len(Module3.gCachePath) <= 1 Then
                Module3.gCachePath = "c:\compass\cache\"
            End If
            ' Creates each missing folder on the cache path one level at a time. For c:\a\b\ it
            ' skips the two-character drive part "c:", then checks c:\a and c:\a\b. Only text up
            ' to the last backslash is handled, so a path without a trailing backslash leaves its
            ' last folder uncreated.
            nPos = InStr(Module3.gCachePath, "\")
            Do While nPos > 0
                strPath = Left(Module3.gCachePath, nPos - 1)
                If Len(strPath) = 2 Then
                ElseIf Not Directory.Exists(strPath) Then
                    MkDir(strPath)
                End If
                nPos = InStr(nPos + 1, Module3.gCachePath, "\")
            Loop
            ' exepath comes from the command line or ini only in develop mode or when running from
            ' the one fixed work folder. Otherwise it is the program's own folder with a trailing
            ' backslash.
            If develop Or My.Application.Info.DirectoryPath = "C:\WORKDIR\DL\SHELL" Then
                exepath = Module4.get_command_line_option("programs", "exepath", My.Application.Info.DirectoryPath & "\", "\")
            Else
                exepath = My.Application.Info.DirectoryPath & "\"
            End If
            ' fixedPath and SystemMdaPath come from SetFixedPath with the cache path; Access_Setup
            ' and Attach_tables build file paths from them.
            fixedPath = Module4.SetFixedPath(Module3.gCachePath, "fixed.mdb")
            Module4.SystemMdaPath = Module4.SetFixedPath(Module3.gCachePath, "system.mda")
            strOdbc = Module4.get_command_line_option("database", "ODBC", "0", "")
            ' The ODBC setting must be numeric and shorter than four characters: "1" turns ODBC on
            ' and "0" turns it off. Anything else, such as "abcd" or "1000", falls back to the ini
            ' value and then to off.
            If IsNumeric(strOdbc) And Len(strOdbc) < 4 Then
                Module3.gODBC = (CShort(strOdbc) <> 0)
            Else
                strOdbc = Module4.ini_get("database", "odbc", "0")
                If IsNumeric(strOdbc) And Len(strOdbc) < 4 Then
                    Module3.gODBC = (CShort(strOdbc) <> 0)
                Else
                    Module3.gODBC = 0
                End If
            End If
            gMultiple_CSID = -1
            System.Reflection.Assembly.GetExecutingAssembly().GetName().Name = Internationalization.I18N(177, "Compass Job Viewer")
            nInitResult = DllVersionCheck.init()
            ' When DllVersionCheck.init returns 0, the message is shown and the process ends.
            If nInitResult = 0 Then
                MsgBox(Internationalization.I18N(178, "One or More of the Files Required to Run the") & vbCr & Internationalization.I18N(179, " Downloader is out of date.") & vbCr & Internationalization.I18N(180, "Please Contact NORVIBEX Technical Support."), MsgBoxStyle.Critical, "Fatal Downloader Error")
                End
            End If
            ' build_Suffix has to follow the path settings above, because it compares those
            ' globals with the ini values.
            suffix = build_Suffix(develop)
            gCustomer_status = 0
            Cursor.Current = Cursors.Default
            ' Only a hybrid option of 0 lets the ShowAllPanels key under Download32 restrict the
            ' list to 32-bit panels. CShort of a non-numeric ini value raises an error, which ends
            ' Main through its handler.
            g_lHybridOption = GetHybridOption()
            If g_lHybridOption = 0 Then
                objIniFile = New SystemUtilityDNET.clsIniFile
                If Not objIniFile Is Nothing Then
                    nShowAll = CShort(objIniFile.ini_get("Download32", "ShowAllPanels", "1"))
                    If nShowAll = 0 Then
                        g_blnOnly32BitPanels = True
                    End If
                End If
            End If
            ' Builds the panel and company support lists for later product queries. A result of 0,
            ' when ProtocolsSupported is empty, leaves them empty, and get_DBProductsList1 then
            ' treats every panel as supported.
            If GetPanelsSupported(g_strPanelsSupported, g_strCompaniesSupported) = 0 Then
            End If
            objCommon = New SystemUtilityDNET.ClsCommonFunctions
            If Not objCommon Is Nothing Then
                blnSupport16BitApps = objCommon.Support16BitApps()
                objCommon = Nothing
            End If
            Application.EnableVisualStyles()
            Application.DoEvents()
            ' ShowDialog blocks until the MDI form closes, and then Main returns.
            My.Forms.frmMDI.ShowDialog()
        End If
ExitProc:
        Exit Sub
ErrorHandler:
        ' Error 364 resumes at the next statement. Any other error is shown and ends Main, so the
        ' main form may not open.
        Select Case Err.Number
            Case 364
                Resume Next
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Main")
                Resume ExitProc
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Closes only the custom modem type table and clears its field. Error handling matches
    ''' CloseFixedDatabase: silent outside develop mode, with a timed retry for busy errors inside
    ''' it.
    ''' </summary>
    Public Sub CloseDLDatabase()
        Dim nRetry As Short
        Dim nAnswer As Short
        Dim dWaitUntil As Double
        On Error GoTo ErrorHandler
        If Not Module11.tbl_modem_types_custom Is Nothing Then
            Module11.tbl_modem_types_custom.Close()
            Module11.tbl_modem_types_custom = Nothing
        End If
ExitProc:
        Exit Sub
ErrorHandler:
        If Not develop Then
            Resume Next
        End If
        Select Case Err.Number
            Case 3197
                Resume
            Case 3186, 3260
                nRetry = nRetry + 1
                If nRetry > 5 Then
                    nAnswer = MsgBox(Internationalization.I18N(12, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel Or MsgBoxStyle.Critical, "CloseDLDatabase")
                    If nAnswer = iDRETRY Then
                        nRetry = 1
                    Else
                        Resume ExitProc
                    End If
                End If
                Application.DoEvents()
                dWaitUntil = Now.ToOADate() + (3 * Rnd() + 1) / 86400.0
                Do While Now <= DateTime.FromOADate(dWaitUntil)
                    Application.DoEvents()
                Loop
                Resume
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "CloseDLDatabase")
                Resume ExitProc
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' UBound on the process array is the count minus one, so a value above 0 means at least one
    ''' other process has this program's name. The process ends only when such a process exists and
    ''' a window titled VIEWER_WINDOW or "Viewer" is found. Any error is ignored.
    ''' </summary>
    Public Sub secondinstance()
        On Error GoTo ErrorHandler
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName), 1) > 0 Then
            Dim hWndViewer As Integer = Module4.FindWindow(vbNullString, VIEWER_WINDOW)
            If hWndViewer <= 0 Then
                hWndViewer = Module4.FindWindow(vbNullString, "Viewer")
            End If
            If hWndViewer > 0 Then
                MsgBox(Internationalization.I18N(218, "Another instance of Unattended Viewer is already running! Unattended Viewer in use may be minimized or in the background,  use ALT-TAB keys to switch between this application and the Unattended Viewer."), MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, DOWNLOAD_CAPTION)
                End
            End If
        End If
ExitProc:
        Exit Sub
ErrorHandler:
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' A nonzero first_time leaves only the sort, receiver, begin and first refresh controls usable
    ''' and disables the grid and action buttons. Otherwise it re-enables the grid and reads the
    ''' security options for the signed-on user. When no panel is open, it then enables each action
    ''' button only for a nonzero option.
    ''' </summary>
    Public Sub enable_customer_controls(ByRef first_time As Short)
        On Error GoTo ErrorHandler
        If first_time Then
            My.Forms.FrmCustomer.tg_customer.Enabled = False
            My.Forms.FrmCustomer.cmbsort.Enabled = True
            My.Forms.FrmCustomer.txtrcvr.Enabled = True
            My.Forms.FrmCustomer.txtbegin.Enabled = True
            My.Forms.FrmCustomer._cmdrefresh_0.Enabled = True
            My.Forms.FrmCustomer.btndetail.Enabled = False
            My.Forms.FrmCustomer.btndelete.Enabled = False
            My.Forms.FrmCustomer.VsePanel.Enabled = False
            My.Forms.FrmCustomer.CmdCopy.Enabled = False
            My.Forms.FrmCustomer.btnSchedule.Enabled = False
            My.Forms.FrmCustomer.BtnGenRpt.Enabled = False
        Else
            My.Forms.FrmCustomer.tg_customer.Enabled = True
            My.Forms.FrmCustomer.cmbsort.Enabled = True
            My.Forms.FrmCustomer.txtrcvr.Enabled = True
            My.Forms.FrmCustomer.txtbegin.Enabled = True
            My.Forms.FrmCustomer._cmdrefresh_0.Enabled = True
            My.Forms.FrmCustomer._cmdrefresh_1.Enabled = True
            My.Forms.FrmCustomer.btndetail.Enabled = True
            VB6.Support.SetDefault(My.Forms.FrmCustomer.btndetail, True)
            SUB_MASTER = SECURITY.get_option_value(1, SECURITY.signon_id)
            SUB_ADD_SUBSCRIBER = SECURITY.get_option_value(8, SECURITY.signon_id)
            SUB_EDIT_SUBSCRIBER = SECURITY.get_option_value(9, SECURITY.signon_id)
            SUB_DELETE_SUBSCRIBER = SECURITY.get_option_value(10, SECURITY.signon_id)
            SUB_ACCESS_PANELS = SECURITY.get_option_value(11, SECURITY.signon_id)
            SUB_MIGRATE_PANELS = SECURITY.get_option_value(15, SECURITY.signon_id)
            SUB_REPORT = SECURITY.get_option_value(24, SECURITY.signon_id)
            ' CmdCopy is enabled first. With no panel open, the panel access option then replaces
            ' that state; with a panel open it stays enabled.
            My.Forms.FrmCustomer.CmdCopy.Enabled = True
            If Not Panel_Open Then
                My.Forms.FrmCustomer.btndelete.Enabled = CShort(SUB_DELETE_SUBSCRIBER) <> 0
                My.Forms.FrmCustomer.VsePanel.Enabled = CShort(SUB_ACCESS_PANELS) <> 0
                My.Forms.FrmCustomer.CmdCopy.Enabled = CShort(SUB_ACCESS_PANELS) <> 0
                My.Forms.FrmCustomer.BtnGenRpt.Enabled = CShort(SUB_REPORT) <> 0
                If CShort(SUB_ACCESS_PANELS) = 0 Then
                    gno_access = -1
                Else
                    gno_access = 0
                End If
            End If
        End If
ExitProc:
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "enable_customer_controls")
                Resume ExitProc
        End Select
    End Sub

    ''' <summary>
    ''' A negative preference_id asks for the stored value only. The id is made positive for the
    ''' query, and the default from tbl_Preferences is not looked up. set_user_preferences uses this
    ''' to learn whether a row exists: -12 queries id 12 and, under ODBC, may return
    ''' USER_PREFERENCE_NOT_FOUND.
    ''' </summary>
    Public Function get_user_preference(ByVal preference_id As Integer, ByVal user_id As Integer) As String
        Static hStmt As Integer
        Static strDatabase As String
        Dim nRetried As Short
        Dim nNegative As Short
        Dim nFound As Short
        Dim nIndicator As Short
        Dim rsPreference As ADODB.Recordset
        Dim strValue As String
        On Error GoTo ErrorHandler
        If preference_id < 0 Then
            nNegative = -1
            preference_id = -1 * preference_id
        End If
        Dim lResult As Integer
        Dim nResult As Short
        Dim strSql As String
RetryPrepare:
        If Module3.gODBC Then
            ' The query runs through System.Data.Odbc on the connection odbc_Connect opened, with
            ' user_id and preference_id bound to the two markers.
            strSql = "SELECT value FROM user_preferences"
            strSql &= " WHERE user_id = ?"
            strSql &= " AND preference_id = ?"
            Dim cmdPreference As New System.Data.Odbc.OdbcCommand(strSql, OdbcHelpers.gOdbcConn)
            cmdPreference.Parameters.AddWithValue("user_id", user_id)
            cmdPreference.Parameters.AddWithValue("preference_id", preference_id)
            Dim objValue As Object = cmdPreference.ExecuteScalar()
            ' No row is the no-data result. Only this path returns USER_PREFERENCE_NOT_FOUND; the
            ' ADO path leaves the value empty when no row exists.
            If objValue Is Nothing Then
                nFound = 0
                strValue = USER_PREFERENCE_NOT_FOUND
            Else
                nFound = -1
                strValue = "" & objValue
            End If
        Else
            strSql = "SELECT Value,User,Preference from User_Preferences WHERE "
            strSql = strSql & " User = " & user_id & " AND "
            strSql = strSql & " Preference= " & preference_id
            rsPreference = GetDownloadRecords(strSql)
            If Not rsPreference Is Nothing Then
                If rsPreference.RecordCount > 0 Then
                    nFound = -1
                    rsPreference.MoveFirst()
                    If Not (IsDBNull(rsPreference.Fields("Value").Value) Or IsNothing("Value")) Then
                        strValue = rsPreference.Fields("Value").Value
                    End If
                End If
            End If
        End If
        ' For a positive id with no stored value, the default comes from tbl_Preferences, searched
        ' from its first row.
        If Not nFound And Not nNegative Then
            ' MoveFirst is needed because ADO Find searches from the current row onward. A miss
            ' leaves the recordset at EOF and shows the internal error, and the result stays
            ' empty.
            Module3.tbl_Preferences.MoveFirst() : Module3.tbl_Preferences.Find("preference_id=" & preference_id)
            If Module3.tbl_Preferences.EOF Then
                Cursor.Current = Cursors.Default
                MsgBox(Internationalization.I18N(182, "Internal error - Option ") & Str(preference_id) & Internationalization.I18N(183, " not found."), MsgBoxStyle.OkOnly)
            Else
                strValue = "" & Module3.tbl_Preferences.Fields("preference_default").Value
            End If
        End If
' CleanUp also runs after an error, so the function then returns whatever strValue held at that
' point.
CleanUp:
        If Not rsPreference Is Nothing Then
            If rsPreference.State = 1 Then
                rsPreference.Close()
            End If
            rsPreference = Nothing
        End If
        get_user_preference = strValue
        Exit Function
ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "get_user_preference")
                Resume CleanUp
        End Select
        Resume
    End Function

    ''' <summary>
    ''' Reads the print, panel access, communication and read-only options for the signed-on user.
    ''' CBool turns the print value into the print setup menu state, where "0" disables it.
    ''' </summary>
    Public Sub get_security_access()
        On Error GoTo ErrorHandler
        SUB_PRINT = SECURITY.get_option_value(17, SECURITY.signon_id)
        SUB_ACCESS_PANELS = SECURITY.get_option_value(11, SECURITY.signon_id)
        SUB_Comm = SECURITY.get_option_value(23, SECURITY.signon_id)
        SUB_READ_ONLY = SECURITY.get_option_value(26, SECURITY.signon_id)
        My.Forms.frmMDI.mnuPrintSetup.Enabled = CBool(SUB_PRINT)
ExitProc:
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "get_security_access")
                Resume ExitProc
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Stores only non-default values. A value equal to the default in tbl_Preferences removes the
    ''' user's row; a differing value inserts or updates it. With default "1", stored "0" and new
    ''' "1", the row is deleted; with no row and new "0", a row is inserted. A preference id missing
    ''' from tbl_Preferences is not inserted.
    ''' </summary>
    Public Sub set_user_preferences(ByVal preference_id As Integer, ByVal user_id As Integer, ByVal Value As String)
        Dim hStmt As Integer
        Dim lRowCount As Integer
        On Error GoTo ErrorHandler
        Dim nDelay, nRetry As Short
        Dim lResult As Integer
        Dim nResult As Short
        Dim lDelayCount As Integer
        Dim strOdbcSql, strSql, strCurrent As String
        If Module3.gODBC Then
            ' -1 * Math.Abs makes the id negative, so get_user_preference returns the stored text
            ' or USER_PREFERENCE_NOT_FOUND without substituting the default.
            strCurrent = get_user_preference(-1 * Math.Abs(preference_id), user_id)
            If strCurrent = USER_PREFERENCE_NOT_FOUND Then
                Module3.tbl_Preferences.MoveFirst() : Module3.tbl_Preferences.Find("preference_id=" & preference_id)
                If Module3.tbl_Preferences.EOF Then
                ElseIf Module3.tbl_Preferences.Fields("preference_default").Value <> Value Or (IsDBNull(Module3.tbl_Preferences.Fields("preference_default").Value) And Value <> "") Then
                    strOdbcSql = "INSERT INTO user_preferences (user_id, preference_id, value)"
                    strOdbcSql = strOdbcSql & " VALUES (" & user_id & ", " & preference_id & "," & OdbcHelpers.FormatString4Sql(Value) & ")"
                    nResult = OdbcHelpers.ODBC_Execute(OdbcHelpers.hdbc, strOdbcSql, "INSERT INTO user_preferences", lRowCount)
                End If
            Else
                Module3.tbl_Preferences.MoveFirst() : Module3.tbl_Preferences.Find("preference_id=" & preference_id)
                If Not Module3.tbl_Preferences.EOF Then
                    If Module3.tbl_Preferences.Fields("preference_default").Value = Value Or (IsDBNull(Module3.tbl_Preferences.Fields("preference_default").Value) And Value = "") Then
                        strOdbcSql = "DELETE FROM user_preferences"
                        strOdbcSql = strOdbcSql & " WHERE user_id = " & user_id
                        strOdbcSql = strOdbcSql & " AND preference_id = " & preference_id
                        nResult = OdbcHelpers.ODBC_Execute(OdbcHelpers.hdbc, strOdbcSql, "DELETE FROM user_preferences because user has default value", lRowCount)
                    ElseIf strCurrent <> Value Then
                        strOdbcSql = "UPDATE user_preferences SET value = " & OdbcHelpers.FormatString4Sql(Value)
                        strOdbcSql = strOdbcSql & " WHERE user_id = " & user_id
                        strOdbcSql = strOdbcSql & " AND preference_id = " & preference_id
                        nResult = OdbcHelpers.ODBC_Execute(OdbcHelpers.hdbc, strOdbcSql, "UPDATE user_preferences SET value", lRowCount)
                    End If
                End If
            End If
        Else
            ' The filter finds an existing row in the already loaded rstUserPreference without
            ' running a query, and the filter stays in place afterwards.
            rstUserPreference.Filter = "User=" & user_id & " AND Preference=" & preference_id
            If rstUserPreference.RecordCount <= 0 Then
                Module3.tbl_Preferences.MoveFirst() : Module3.tbl_Preferences.Find("preference_id=" & preference_id)
                If Module3.tbl_Preferences.EOF Then
                ElseIf Module3.tbl_Preferences.Fields("preference_default").Value <> Value Or (IsDBNull(Module3.tbl_Preferences.Fields("preference_default").Value) And Not (IsDBNull(Value) Or Value = "")) Then
                    ' The ADO branch inserts the key first and sets the value in a separate
                    ' UPDATE, with single quotes doubled, so it's becomes it''s in the SQL. The
                    ' update runs even when the insert reported a failure.
                    strSql = "INSERT INTO user_preferences (User,preference) VALUES (" & user_id & "," & preference_id & ")"
                    If Not UpdateDownloadRecords(strSql) Then
                        MsgBox(Internationalization.I18N(185, "Unable to update User preference!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    End If
                    strSql = "UPDATE user_preferences SET user_preferences.Value='" & Replace(Value, "'", "''") & "' WHERE User= " & user_id & " AND preference=" & preference_id
                    If Not UpdateDownloadRecords(strSql) Then
                        MsgBox(Internationalization.I18N(185, "Unable to update User preference!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    End If
                End If
            Else
                Module3.tbl_Preferences.MoveFirst() : Module3.tbl_Preferences.Find("preference_id=" & preference_id)
                If Not Module3.tbl_Preferences.EOF Then
                    If Module3.tbl_Preferences.Fields("preference_default").Value = Value Or (IsDBNull(Module3.tbl_Preferences.Fields("preference_default").Value) And Value = "") Then
                        strSql = "DELETE FROM user_preferences  WHERE  User= " & user_id & " AND preference=" & preference_id
                    Else
                        strSql = "UPDATE user_preferences SET user_preferences.Value='" & Replace(Value, "'", "''") & "' WHERE User= " & user_id & " AND preference=" & preference_id
                    End If
                Else
                    strSql = "UPDATE user_preferences SET user_preferences.Value='" & Replace(Value, "'", "''") & "' WHERE User= " & user_id & " AND preference=" & preference_id
                End If
                If Not UpdateDownloadRecords(strSql) Then
                    MsgBox(Internationalization.I18N(185, "Unable to update User preference!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End If
            End If
        End If
ExitProc:
        If hStmt <> 0 Then
            nResult = Module4.mysqlFreeStmt(hStmt, 1)
        End If
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            ' Error handling matches the close routines except for the pause, which is a busy loop
            ' of nRetry² × (1000 to 1299) empty iterations: at nRetry 2 with Rnd() = 0.5 that is 4
            ' × 1150 = 4600. The count resets to 1 before a delay would use 6, so the largest
            ' count, 25 × 1299 = 32475, still fits the Short counter nDelay.
            Case 3197
                Resume
            Case 3186, 3260
                nRetry = nRetry + 1
                If nRetry > 5 Then
                    nResult = MsgBox(Internationalization.I18N(87, "Data table is locked") & vbCr & Internationalization.I18N(88, "Continue to try saving?") & vbCr & ErrorToString(), MsgBoxStyle.RetryCancel Or MsgBoxStyle.Question)
                    If nResult = iDCANCEL Then
                        ' Cancel leaves the localized word "Cancel" in frmMDI.Tag before leaving,
                        ' where callers can read it.
                        My.Forms.frmMDI.Tag = Internationalization.I18N(186, "Cancel")
                        Resume ExitProc
                    End If
                    nRetry = 1
                End If
                Application.DoEvents()
                lDelayCount = nRetry ^ 2 * Int(Rnd() * 300 + 1000)
                For nDelay = 1 To lDelayCount
                Next nDelay
                Resume
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "set_user_preferences")
                Resume ExitProc
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Scans the combo box for the first item whose VB6.ListBoxItem ItemData equals find_data and
    ''' returns its index, or -1. Equals on boxed numbers also compares their types, so find_data
    ''' must be boxed as the same numeric type as ItemData. An item that is not a ListBoxItem raises
    ''' a cast error, which shows a message and returns 0.
    ''' </summary>
    Public Function find_itemdata(ByRef list As ComboBox, ByVal find_data As Object) As Short
        On Error GoTo ErrorHandler
        Dim nIndex As Short
        For nIndex = 0 To list.Items.Count - 1
            If CType(list.Items(nIndex), VB6.ListBoxItem).ItemData.Equals(find_data) Then
                find_itemdata = nIndex
                Exit Function
            End If
        Next nIndex
        find_itemdata = -1
ExitProc:
        Exit Function
ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "find_itemdata")
                Resume ExitProc
        End Select
    End Function

    ''' <summary>
    ''' Ends the process after a message when the users table has no row for user_id. If the query
    ''' itself returns Nothing, no check is made and the sub returns normally.
    ''' </summary>
    Public Sub CheckValidUser(ByRef user_id As Integer)
        Dim hStmt As Integer
        Dim lErrNumber As Integer
        On Error GoTo ErrorHandler
        Dim nResult As Short
        Dim rsUser As ADODB.Recordset
        Dim strSql As String = "SELECT user_id FROM users WHERE user_id = " & user_id
        rsUser = GetDownloadRecords(strSql)
        If Not rsUser Is Nothing Then
            If rsUser.RecordCount <= 0 Then
                MsgBox(Internationalization.I18N(223, "User Id does not exist, Please enter a valid User Id !"), MsgBoxStyle.Information)
                My.Forms.frmMDI.Close()
                End
            End If
        End If
        If Not rsUser Is Nothing Then
            If rsUser.State = 1 Then
                rsUser.Close()
            End If
            rsUser = Nothing
        End If
        If hStmt <> 0 Then
            nResult = Module4.mysqlFreeStmt(hStmt, 1)
        End If
        Exit Sub
ErrorHandler:
        lErrNumber = Err.Number
        Module4.pseudoMsgBox(Err.Number & vbCr & ErrorToString(), DB_AUTOINCRFIELD, "CheckValidUser", 1)
    End Sub

    ''' <summary>
    ''' Saves strSql as the named view in the fixed database through ADOX. Reading the view's
    ''' command succeeds for an existing view and falls through to UpdateView. Error 3265 sends a
    ''' missing view to AppendView, and -2147217816 also goes to UpdateView; other errors are raised
    ''' again to the caller.
    ''' </summary>
    Private Sub CreateQuery(ByRef strSql As String, ByRef strQryName As String)
        On Error GoTo ErrorHandler
        Dim catFixed As ADOX.Catalog = New ADOX.Catalog
        Dim cmdQuery As ADODB.Command
        Dim strConnect As String
        ' The folder comes from the FixedPath key in the database section of the ini and gets a
        ' trailing backslash. Both the database and the system file are expected in that folder.
        Dim strFixedPath As String = Module4.ini_get("database", "FixedPath", "C:\COMPASS\EXE")
        Dim strSystemDb As String = Module4.ini_get("Options", "SystemDB", "C:\COMPASS\Database")
        If Right(strFixedPath, 1) <> "\" Then
            strFixedPath &= "\"
        End If
        strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=<DB_USER>;password=<DB_PASSWORD>;Data Source=" & strFixedPath & "Fixed.mdb;Persist Security Info=False;Jet OLEDB:System database=" & strFixedPath & "system.mda"
        catFixed.let_ActiveConnection(strConnect)
        cmdQuery = New ADODB.Command
        cmdQuery = catFixed.Views(strQryName).Command
UpdateView:
        cmdQuery.CommandText = strSql
        catFixed.Views(strQryName).Command = cmdQuery
        GoTo Done
AppendView:
        cmdQuery.CommandText = strSql
        catFixed.Views.Append(strQryName, cmdQuery)
Done:
        catFixed = Nothing
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case -2147217816
                GoTo UpdateView
            Case 3265
                GoTo AppendView
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume Done
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Builds the product list for the active companies. Substitute names replace panel_names names
    ''' unless their substitute id is in the exclusion list from getPanelSubstitutes, and
    ''' company_exceptions rows hide a panel name for the active companies. The recordset is read
    ''' through a client cursor, detached from g_cnFixed and returned as a Clone, so it stays usable
    ''' after the connection closes. Errors are raised again.
    ''' </summary>
    Private Function get_DBProductsList1(Optional ByVal Options As String = "") As ADODB.Recordset
        On Error GoTo ErrorHandler
        Dim blnSubstitutes As Boolean
        Dim n32BitOnly As Short
        Dim rsProducts As ADODB.Recordset = New ADODB.Recordset
        ' Overwrites g_strActiveCompanies on every call.
        g_strActiveCompanies = get_DBActiveCompaniesNOParents()
        blnSubstitutes = True
        Dim strCompanies, strPanels As String
        Dim strSubstitutes As String = getPanelSubstitutes(g_strActiveCompanies, g_cnFixed)
        strPanels = g_strPanelsSupported
        strCompanies = g_strCompaniesSupported
        n32BitOnly = g_blnOnly32BitPanels
        Dim strSql As String = "SELECT DISTINCT Panel_type_revision.panel_rev_text, Panel_type_revision.panel_type_rev_id, Panel_type_revision.panel_rev,"
        strSql &= "Panel_type_revision.panel_name_id, panel_names.exe_file_name, iif(isnull(PNSA.panel_name),panel_names.panel_name,PNSA.panel_name) AS panel_name_used,"
        strSql &= "panel_type_revision.panel_sub_rev, panel_names.company_id"
        If Not (strPanels = "") And Not (strCompanies = "") Then
            ' 32BitSupports is 0 for a company outside strCompanies; otherwise it is 1 when the
            ' panel name id is in strPanels and 0 when it is not. With companies "1,5" and panels
            ' "10,20", a company 5 panel 20 row gets 1, a company 5 panel 30 row gets 0 and any
            ' company 7 row gets 0. With either list empty, every row gets 1.
            strSql = strSql & ",iif(panel_names.company_id Not IN (" & strCompanies & " ),0,iif( panel_names.panel_name_id IN( " & strPanels & "),1,0)) AS 32BitSupports "
        Else
            strSql &= ", 1 AS 32BitSupports "
        End If
        If g_strActiveCompanies = "" Then
            ' An empty list would leave "IN ( )", which is invalid SQL; "-1" keeps the clause
            ' valid.
            g_strActiveCompanies = "-1"
        End If
        strSql &= " FROM (panel_names INNER JOIN panel_type_revision ON panel_names.panel_name_id = panel_type_revision.panel_name_id)"
        strSql = strSql & " LEFT JOIN panel_name_substitute_or_adds AS PNSA ON (panel_names.panel_name_id = PNSA.panel_name_id AND PNSA.company_id IN ( " & g_strActiveCompanies & ") AND PNSA.Panel_Name_Substitute_or_Add_id NOT IN (" & strSubstitutes & " ))"
        strSql &= " WHERE panel_type_revision.panel_rev > 0 AND panel_names.exe_file_name <> 'NoPanel' AND "
        strSql = strSql & "(PNSA.company_id IN ( " & g_strActiveCompanies & ") OR (panel_names.company_Id IN ( " & g_strActiveCompanies & ") AND NOT EXISTS (SELECT * FROM company_exceptions WHERE  company_exceptions.panel_name_id = panel_names.panel_name_id AND company_exceptions.company_Id IN ( " & g_strActiveCompanies & "))))"
        ' ORDER BY 6 sorts by the sixth selected column, panel_name_used, and within a name puts
        ' the newest revision and sub-revision first.
        strSql &= " ORDER BY 6, panel_rev DESC , panel_type_revision.panel_sub_rev DESC;"
        g_cnFixed.Open()
        ' The cursor has to be client-side for the recordset to keep its rows after
        ' ActiveConnection is set to Nothing.
        With rsProducts
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(strSql, g_cnFixed, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            .ActiveConnection = Nothing
        End With
        get_DBProductsList1 = rsProducts.Clone()
        rsProducts = Nothing
        g_cnFixed.Close()
        Exit Function
ErrorHandler:
        get_DBProductsList1 = Nothing
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Starts the scheduler command line. For the first instance it waits, pumping UI messages, and
    ''' returns the exit code. Because DoEvents runs during that wait, a second call can arrive; it
    ''' then sees IsSch32UIActive and takes the short path. A failed start returns 0, and any error
    ''' shows a message and returns 0.
    ''' </summary>
    Public Function ShowSch32UI(ByRef cmdline As String) As Short
        Dim procInfo As Process
        On Error GoTo ErrorHandler
        Dim lResult As Integer
        ShowSch32UI = 0
        ' When the scheduler started here is still running, the command line goes to a new process
        ' and the wait lasts at most 500 ms. The result is -1 once it started, and that process is
        ' not tracked.
        If IsSch32UIActive() Then
            ' StartCommandLine returns what Process.Start returns, which is Nothing when no new
            ' process is started; the result then stays 0.
            procInfo = StartCommandLine(cmdline)
            Application.DoEvents()
            If procInfo Is Nothing Then
                Exit Function
            End If
            procInfo.WaitForExit(500)
            ShowSch32UI = -1
            Exit Function
        End If
        procInfo = StartCommandLine(cmdline)
        Application.DoEvents()
        If procInfo Is Nothing Then
            Exit Function
        End If
        ' The process is kept in procSch32 so IsSch32UIActive can see the running scheduler.
        procSch32 = procInfo
        Application.DoEvents()
        ' DoEvents between the 100 ms waits keeps the viewer responsive until the scheduler ends.
        Do While Not procSch32.WaitForExit(100)
            Application.DoEvents()
        Loop
        lResult = procSch32.ExitCode
        procSch32.Dispose()
        ShowSch32UI = lResult
        procSch32 = Nothing
        Exit Function
ErrorHandler:
        MsgBox(Internationalization.I18N(189, "Failed to launch Scheduler"), MsgBoxStyle.Exclamation, My.Application.Info.Title)
    End Function

    ''' <summary>
    ''' Returns -1 only while procSch32 holds a scheduler started by ShowSch32UI that has not
    ''' exited. ShowSch32UI clears procSch32 after its wait, so outside that wait the result is 0.
    ''' </summary>
    Public Function IsSch32UIActive() As Short
        On Error GoTo ErrorHandler
        IsSch32UIActive = 0
        If procSch32 Is Nothing Then
            Exit Function
        End If
        ' Errors return 0.
        If Not procSch32.HasExited Then
            IsSch32UIActive = -1
            Exit Function
        End If
        IsSch32UIActive = 0
        Exit Function
ErrorHandler:
    End Function

    ''' <summary>
    ''' Writes one comma-separated history line per positive panel id to the error logger with code
    ''' 8, in the order panel id, user id, global id, old value, new value, feature index. Panel 12,
    ''' user 3, global 100, old "a", new "b" and index 0 give "12,3,100,a,b,0". Ids of zero or less
    ''' are skipped.
    ''' </summary>
    Public Function LogHistory(ByVal lGlobalID As Integer, ByVal strOldValue As String, ByVal strNewValue As String, ByRef lPanelIDArr() As Integer, ByVal lUserId As Integer, ByVal lFeatureIndex As Integer) As Short
        On Error GoTo ErrorHandler
        Dim nIndex As Short
        Dim strMsg As String
        LogTraceInfo(0, "VIEW->Global.vb->LogHistory", "Function ENTRY")
        LogHistory = 0
        ' An empty array (UBound -1) returns 0. A non-empty array returns -1 even when no id was
        ' positive, and any error returns 0.
        If UBound(lPanelIDArr, 1) >= 0 Then
            If m_objErrLogger Is Nothing Then
                m_objErrLogger = New ERRORHANDLERLib.ErrorLogger
                If m_objErrLogger Is Nothing Then
                    GoTo ExitProc
                End If
            End If
            LogTraceInfo(0, "VIEW->Global.vb->LogHistory", "Before Calling LogError")
            For nIndex = 0 To UBound(lPanelIDArr, 1)
                If lPanelIDArr(nIndex) > 0 Then
                    strMsg = lPanelIDArr(nIndex) & "," & lUserId & "," & lGlobalID & ","
                    strMsg = strMsg & strOldValue & "," & strNewValue & "," & lFeatureIndex
                    m_objErrLogger.LogError(8, strMsg, vbNullString)
                End If
            Next nIndex
            LogTraceInfo(0, "VIEW->Global.vb->LogHistory", "After Calling LogError")
            LogHistory = -1
        End If
ExitProc:
        LogTraceInfo(0, "VIEW->Global.vb->LogHistory", "Function EXIT")
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Lists substitute ids to exclude where two substitute rows of active companies cover the same
    ''' panel name. The self-join yields each pair twice, once in each order, and takes p1's id when
    ''' p1 has no name, otherwise p2's. For A without a name and B with one, both orders give A, so
    ''' the result is "A,A"; for two named rows A and B, the orders give B and A, so both are
    ''' excluded.
    ''' </summary>
    Private Function getPanelSubstitutes(ByRef strActiveCompanies As String, ByRef cnFixed As ADODB.Connection) As String
        On Error GoTo ErrorHandler
        Dim nCount As Short
        Dim rsSubstitutes As ADODB.Recordset
        Dim strSql As String
        Dim strList As String
        rsSubstitutes = New ADODB.Recordset
        strSql = "SELECT iif(isnull (p1.panel_name),p1.Panel_Name_Substitute_or_Add_id,p2.Panel_Name_Substitute_or_Add_id) as NameID "
        strSql &= "from Panel_Name_Substitute_or_Adds p1,Panel_Name_Substitute_or_Adds p2 "
        strSql &= "Where p1.Panel_Name_Substitute_or_Add_id <> p2.Panel_Name_Substitute_or_Add_id "
        strSql = strSql & "And p1.panel_name_id = p2.panel_name_id AND p1.Company_ID In (" & strActiveCompanies & ") AND p2.Company_ID In (" & strActiveCompanies & ")"
        If rsSubstitutes Is Nothing Then
            getPanelSubstitutes = "-1"
            Exit Function
        End If
        With rsSubstitutes
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(strSql, cnFixed, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockBatchOptimistic)
        End With
        ' "-1" is returned when there are no pairs, and also on error, so the NOT IN list built
        ' from the result stays valid.
        If rsSubstitutes.RecordCount <= 0 Then
            getPanelSubstitutes = "-1"
            Exit Function
        End If
        nCount = rsSubstitutes.RecordCount
        Do While nCount > 0
            nCount = nCount - 1
            strList = strList & CStr(rsSubstitutes.Fields("NameID").Value) & ","
            rsSubstitutes.MoveNext()
        Loop
        If Len(strList) > 0 Then
            strList = Left(strList, Len(strList) - 1)
        Else
            strList = "-1"
        End If
        getPanelSubstitutes = strList
        If rsSubstitutes.State = 1 Then
            rsSubstitutes.Close()
        End If
        rsSubstitutes = Nothing
        Exit Function
ErrorHandler:
        getPanelSubstitutes = "-1"
    End Function

    ''' <summary>
    ''' Reads the ProtocolsSupported list from the PanelSupported section as '#'-separated names.
    ''' For each name it appends the '#'-separated panel ids under that name, and the '/'-separated
    ''' company ids under Protocol plus the name in the Protocol section, as comma lists. Both ByRef
    ''' arguments are appended to without being cleared, so a second call repeats entries. Returns
    ''' -1 once parsed, 0 when ProtocolsSupported is empty.
    ''' </summary>
    Public Function GetPanelsSupported(ByRef strPanelList As String, ByRef strSupportedCompanies As String) As Short
        Dim arrProtocols() As String
        GetPanelsSupported = 0
        Dim nLength, nIndex, nPos, nCount As Integer
        Dim objIniFile As New SystemUtilityDNET.clsIniFile
        If Not objIniFile Is Nothing Then
            Dim strProtocols As String = objIniFile.ini_get("PanelSupported", "ProtocolsSupported", "")
            If strProtocols = "" Then
                Exit Function
            End If
            nCount = 0
            ' The leading '#' is dropped and a trailing one ensured, so "#A#B#" and "A#B" both
            ' become "A#B#".
            If Mid(strProtocols, 1, 1) = "#" Then
                strProtocols = Mid(strProtocols, 2)
            End If
            If Mid(strProtocols, Len(strProtocols), 1) <> "#" Then
                strProtocols &= "#"
            End If
            nPos = InStr(strProtocols, "#")
            Dim strCompanies As String
            Dim varPanels As Object
            ' Each pass takes the text before the first '#'. For "A#B#", "A" goes to index 0, the
            ' rest "B#" is kept and nCount becomes 1. "B" then goes to index 1, and because its
            ' '#' is the last character the loop exits with nCount still 1, so the For below
            ' covers indexes 0 and 1.
            Do While nPos > 0
                Dim strProtocol As String = Mid(strProtocols, 1, nPos - 1)
                ReDim Preserve arrProtocols(nCount)
                arrProtocols(nCount) = strProtocol
                If nPos < Len(strProtocols) Then
                    strProtocols = Mid(strProtocols, nPos + 1)
                    nPos = InStr(strProtocols, "#")
                Else
                    Exit Do
                End If
                nCount = nCount + 1
            Loop
            For nIndex = 0 To nCount
                varPanels = objIniFile.ini_get("PanelSupported", arrProtocols(nIndex), "")
                If varPanels <> Nothing Then
                    ' A value that starts with '#' loses its first character and, when present,
                    ' its last one. "#10#20#" is 7 long, so nLength is 6 and Mid from position 2
                    ' for 5 characters gives "10#20"; after spaces are removed, the remaining '#'
                    ' become commas, giving "10,20". A value not starting with '#' keeps its
                    ' spaces.
                    If Mid(varPanels, 1, 1) = "#" Then
                        If Mid(varPanels, Len(varPanels), 1) = "#" Then
                            nLength = Len(varPanels) - 1
                        Else
                            nLength = Len(varPanels)
                        End If
                        varPanels = Mid(varPanels, 2, nLength - 1)
                        varPanels = Replace(varPanels, " ", "")
                    End If
                    If varPanels <> "" Then
                        If strPanelList <> "" Then
                            strPanelList = strPanelList & ","
                        End If
                        strPanelList = strPanelList & Replace(varPanels, "#", ",")
                    End If
                End If
                strCompanies = objIniFile.ini_get("Protocol", "Protocol" & arrProtocols(nIndex), "")
                If strCompanies <> "" Then
                    ' Company lists use '/' the same way, so "/1/5/" becomes "1,5".
                    If Mid(strCompanies, 1, 1) = "/" Then
                        If Mid(strCompanies, Len(strCompanies), 1) = "/" Then
                            nLength = Len(strCompanies) - 1
                        Else
                            nLength = Len(strCompanies)
                        End If
                        strCompanies = Mid(strCompanies, 2, nLength - 1)
                        strCompanies = Replace(strCompanies, " ", "")
                    End If
                    If strCompanies <> "" Then
                        If strSupportedCompanies <> "" Then
                            strSupportedCompanies = strSupportedCompanies & ","
                        End If
                        strSupportedCompanies = strSupportedCompanies & Replace(strCompanies, "/", ",")
                    End If
                End If
            Next nIndex
            GetPanelsSupported = -1
        End If
    End Function

    ''' <summary>
    ''' Returns the numeric registry value under REGPATH_HYBRID, or 1 when the value is missing, not
    ''' numeric or the read fails.
    ''' </summary>
    Public Function GetHybridOption() As Integer
        On Error GoTo ErrorHandler
        GetHybridOption = 1
        Dim objRegistry As New SystemUtilityDNET.CRegistry
        If Not objRegistry Is Nothing Then
            objRegistry.key = REGPATH_HYBRID
            Dim varValue As Object = objRegistry.GetValue(REGKEY_HYBRID)
            If IsNumeric(varValue) Then
                GetHybridOption = varValue
            End If
        End If
ExitProc:
        If Not objRegistry Is Nothing Then
            objRegistry = Nothing
        End If
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Looks up the 32BitSupports column of grecAllProducts for the revision. Only a value of 1
    ''' gives True and any other value gives False. An unknown revision, a missing list or any
    ''' error, such as a missing column or an empty recordset, gives True. Filter = 0 clears any
    ''' filter left by other code, so Find, started from the first row, sees every product.
    ''' </summary>
    Public Function IsSupported32Bit(ByVal lPanelTypeRevID As Integer) As Boolean
        On Error GoTo ErrorHandler
        Dim strFind As String
        IsSupported32Bit = True
        If Not grecAllProducts Is Nothing Then
            strFind = "panel_type_rev_id = " & lPanelTypeRevID
            grecAllProducts.Filter = 0
            Dim lSupports As Integer
            With grecAllProducts
                .MoveFirst()
                .Find(strFind)
                If Not .EOF Then
                    lSupports = .Fields("32BitSupports").Value
                    If lSupports = 1 Then
                        IsSupported32Bit = True
                    Else
                        IsSupported32Bit = False
                    End If
                End If
            End With
        End If
ExitProc:
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' strVal goes into the SQL text as it stands, so a text value must arrive already quoted.
    ''' Returns -1 when the count is above 0, and 0 for no match, no recordset or any error.
    ''' </summary>
    Public Function IsExists(ByRef strTableName As String, ByRef strFieldName As String, ByVal strVal As String) As Short
        On Error GoTo ErrorHandler
        IsExists = 0
        Dim rsCount As ADODB.Recordset
        Dim strSql As String
        strSql = "SELECT count(*) from " & strTableName & " WHERE " & strFieldName & "=" & strVal
        rsCount = GetDownloadRecords(strSql)
        If Not rsCount Is Nothing Then
            If rsCount.RecordCount > 0 Then
                rsCount.MoveFirst()
                If IsNumeric(rsCount.Fields(0).Value) Then
                    If rsCount.Fields(0).Value > 0 Then
                        IsExists = -1
                    End If
                End If
            End If
        End If
ExitProc:
        If Not rsCount Is Nothing Then
            If rsCount.State = 1 Then
                rsCount.Close()
            End If
            rsCount = Nothing
        End If
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Every call first runs FormSqlString, which closes and reopens g_cnDownload from the
    ''' registry. The statement then runs through a static, read-only client cursor, and the
    ''' recordset comes back on its first row. Returns Nothing when there is no connection, strSql
    ''' is empty or anything raises an error.
    ''' </summary>
    Public Function GetDownloadRecords(ByRef strSql As String) As ADODB.Recordset
        Dim rsData As ADODB.Recordset
        On Error GoTo ErrorHandler
        FormSqlString()
        If Not (g_cnDownload Is Nothing Or strSql = "") Then
            rsData = New ADODB.Recordset
            If Not rsData Is Nothing Then
                With rsData
                    .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    .Open(strSql, g_cnDownload, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                End With
                If rsData Is Nothing Then
                    MsgBox(Internationalization.I18N(190, "Unable to fetch data from database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End If
                If rsData.RecordCount > 0 Then
                    rsData.MoveFirst()
                End If
                GetDownloadRecords = rsData
            End If
        End If
ExitProc:
        ' Clearing the local does not affect the recordset already held by the function result.
        If Not rsData Is Nothing Then
            rsData = Nothing
        End If
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' OleDbDataAdapter.Fill accepts an ADO Recordset and copies its rows into a table named
    ''' "Records" in a new DataSet; no connection is opened here.
    ''' </summary>
    Public Function ConvertRecordsetToDataset(ByVal rst As ADODB.Recordset) As DataSet
        Dim dsRecords As DataSet
        Dim daAdapter As New OleDbDataAdapter
        dsRecords = New DataSet
        daAdapter.Fill(dsRecords, rst, "Records")
        ConvertRecordsetToDataset = dsRecords
    End Function

    ''' <summary>
    ''' Runs the query through System.Data.Odbc on a new connection built from g_DownloadConn's
    ''' connection string, fills a DataSet and closes that connection on the way out. It does not
    ''' call FormSqlString, so the string must already be set. If g_DownloadConn is Nothing,
    ''' building the connection raises an error and the result is Nothing.
    ''' </summary>
    Public Function GetDownloadRecords1(ByRef strSql As String) As DataSet
        On Error GoTo ErrorHandler
        Dim cmdSql As OdbcCommand
        Dim cnOdbc As OdbcConnection
        Dim dsRecords As New DataSet
        cnOdbc = New OdbcConnection(g_DownloadConn.ConnectionString)
        If Not (g_DownloadConn Is Nothing Or strSql = "") Then
            cnOdbc.Open()
            cmdSql = cnOdbc.CreateCommand()
            cmdSql.CommandText = strSql
            cmdSql.CommandTimeout = 90000
            Dim daAdapter As New OdbcDataAdapter
            Dim cmdSelect As New OdbcCommand(strSql, cnOdbc)
            daAdapter.SelectCommand = cmdSelect
            daAdapter.Fill(dsRecords)
            If dsRecords Is Nothing Then
                MsgBox(Internationalization.I18N(190, "Unable to fetch data from database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            End If
            GetDownloadRecords1 = dsRecords
        End If
ExitProc:
        If Not cnOdbc Is Nothing Then
            If cnOdbc.State = ConnectionState.Open Then
                cnOdbc.Close()
            End If
            cnOdbc = Nothing
        End If
        ' The local is cleared after the result was assigned, which leaves the returned DataSet in
        ' place.
        If Not dsRecords Is Nothing Then
            dsRecords = Nothing
        End If
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Runs an action statement by opening a recordset on the freshly reopened download connection.
    ''' True means Open did not raise an error, not that any row changed.
    ''' </summary>
    Public Function UpdateDownloadRecords(ByRef strSql As String) As Boolean
        Dim rsUpdate As ADODB.Recordset
        On Error GoTo ErrorHandler
        UpdateDownloadRecords = False
        FormSqlString()
        If Not (g_cnDownload Is Nothing Or strSql = "") Then
            rsUpdate = New ADODB.Recordset
            If Not rsUpdate Is Nothing Then
                With rsUpdate
                    .Open(strSql, g_cnDownload)
                End With
                UpdateDownloadRecords = True
            End If
        End If
ExitProc:
        If Not rsUpdate Is Nothing Then
            If rsUpdate.State = 1 Then
                rsUpdate.Close()
            End If
            rsUpdate = Nothing
        End If
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Opens g_cnFixed for one query, fills rsout with a detached static recordset and returns True
    ''' only when it has rows. Each call resets blnPanelAvailable to False, and the connection is
    ''' closed again on every exit.
    ''' </summary>
    Public Function GetPanelInfo(ByRef strSql As String, ByRef rsout As ADODB.Recordset) As Boolean
        On Error GoTo ErrorHandler
        GetPanelInfo = False
        If Not (g_cnFixed Is Nothing Or strSql = "") Then
            g_cnFixed.Open()
            rsout = New ADODB.Recordset
            blnPanelAvailable = False
            If Not rsout Is Nothing Then
                With rsout
                    .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    .Open(strSql, g_cnFixed, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                    .ActiveConnection = Nothing
                End With
                If rsout Is Nothing Then
                    MsgBox(Internationalization.I18N(191, "Unable to fetch data from Fixed database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End If
                If rsout.RecordCount > 0 Then
                    GetPanelInfo = True
                    rsout.MoveFirst()
                End If
            End If
        End If
ExitProc:
        If Not rsout Is Nothing Then
            rsout = Nothing
        End If
        g_cnFixed.Close()
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Works like GetDownloadRecords but against g_cnFixed: it opens the connection for the query,
    ''' closes it again and returns a detached static recordset on its first row. g_cnFixed
    ''' therefore has to be closed on entry. Returns Nothing when the connection is missing, strSql
    ''' is empty or an error occurs.
    ''' </summary>
    Public Function GetFixedRecords(ByRef strSql As String) As ADODB.Recordset
        Dim rsFixed As ADODB.Recordset
        On Error GoTo ErrorHandler
        If Not (g_cnFixed Is Nothing Or strSql = "") Then
            rsFixed = New ADODB.Recordset
            If Not rsFixed Is Nothing Then
                g_cnFixed.Open()
                With rsFixed
                    .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    .Open(strSql, g_cnFixed, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
                    ' Detaching the recordset lets callers keep reading it after the Close below.
                    .ActiveConnection = Nothing
                End With
                If rsFixed Is Nothing Then
                    MsgBox(Internationalization.I18N(191, "Unable to fetch data from Fixed database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End If
                If rsFixed.RecordCount > 0 Then
                    rsFixed.MoveFirst()
                End If
                GetFixedRecords = rsFixed
            End If
        End If
ExitProc:
        If Not rsFixed Is Nothing Then
            rsFixed = Nothing
        End If
        g_cnFixed.Close()
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Sets g_cnFixed's connection string from the FixedOS registry value without opening the
    ''' connection. Returns -1 when a string was found, and 0 when it is empty or the read fails.
    ''' </summary>
    Public Function InitConnectionString() As Short
        On Error GoTo ErrorHandler
        InitConnectionString = 0
        Dim objRegistry As New SystemUtilityDNET.CRegistry
        objRegistry.key = REGPATH_CONN_STRING
        g_cnFixed = New ADODB.Connection
        If Not g_cnFixed Is Nothing Then
            Dim strConnection As String = objRegistry.GetValue(REGKEY_FIXED)
            If strConnection <> "" Then
                g_cnFixed.ConnectionString = strConnection
                InitConnectionString = -1
            End If
        End If
ExitProc:
        objRegistry = Nothing
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Returns the ids of companies with Company_Active = -1 as a comma list, for example
    ''' "1,5,106", or "-1" when none is active, so the text still works inside IN (...). After an
    ''' error the result is empty. It opens and closes g_cnFixed itself.
    ''' </summary>
    Public Function get_DBActiveCompaniesNOParents() As String
        Dim strList As String
        On Error GoTo ErrorHandler
        g_cnFixed.Open()
        Dim rsCompanies As ADODB.Recordset = New ADODB.Recordset
        Dim strSql As String = "SELECT Company_ID FROM Companies WHERE Company_Active = -1;"
        With rsCompanies
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(strSql, g_cnFixed, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockBatchOptimistic)
            .ActiveConnection = Nothing
        End With
        Do While Not rsCompanies.EOF
            strList = strList & CStr(rsCompanies.Fields("Company_ID").Value) & ","
            rsCompanies.MoveNext()
        Loop
        If Len(strList) <> 0 Then
            strList = Left(strList, Len(strList) - 1)
        Else
            strList = "-1"
        End If
        get_DBActiveCompaniesNOParents = strList
        rsCompanies.Close()
        rsCompanies = Nothing
        g_cnFixed.Close()
ExitProc:
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Fills the localized history texts and the customer window title; the function returns no
    ''' value.
    ''' </summary>
    Public Function InitLanguageStrings() As Object
        HISTORY_JOB_DELETED = Internationalization.I18N(192, "Job Deleted")
        HISTORY_LOG_DELETED = Internationalization.I18N(193, "Unsolicited log Deleted")
        VIEWER_WINDOW = Internationalization.I18N(194, "Viewer - [Customers]")
    End Function

    ''' <summary>
    ''' Wraps both the list and the id in commas for an exact item match, then checks Val of the
    ''' list from the found position. With "1,5,106" and 5, ",5," is found at position 3 of
    ''' ",1,5,106,"; the added leading comma shifts positions by one, so Mid of the unwrapped list
    ''' from 3 is "5,106" and Val gives 5, a match. Str adds a leading space to positive numbers,
    ''' which Trim removes.
    ''' </summary>
    Private Function IsCompanyActive(ByRef nCount As Short, ByRef ActiveCompanies As String) As Short
        On Error GoTo ErrorHandler
        If ActiveCompanies = "" Then
            IsCompanyActive = 0
            Exit Function
        End If
        Dim nPos As Short = InStr("," & ActiveCompanies & ",", "," & Trim(Str(nCount)) & ",")
        If nPos = 0 Then
            IsCompanyActive = 0
            Exit Function
        End If
        If Val(Mid(ActiveCompanies, nPos)) = nCount Then
            IsCompanyActive = -1
            Exit Function
        End If
        IsCompanyActive = 0
        Exit Function
ExitProc:
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Filters grecPA32 to the revision and returns its UIValue. Returns 0 when the recordset is
    ''' missing, nothing matches, the value is null or an error occurs. The filter stays on grecPA32
    ''' afterwards.
    ''' </summary>
    Public Function IsPA32(ByRef lPanelTypeRevID As Integer) As Short
        On Error GoTo ErrorHandler
        IsPA32 = 0
        If grecPA32 Is Nothing Then
            Exit Function
        End If
        Dim strFilter As String = "PanelTypeRevId =" & lPanelTypeRevID
        grecPA32.Filter = strFilter
        If grecPA32.RecordCount > 0 AndAlso Not IsDBNull(grecPA32.Fields("UIValue").Value) Then
            IsPA32 = grecPA32.Fields("UIValue").Value
            Exit Function
        End If
ExitProc:
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Loads grecPA32 only while it is Nothing. Once it is assigned, later calls do nothing, even
    ''' when the load left the recordset empty. The function returns no value.
    ''' </summary>
    Public Function getPA32() As Object
        On Error GoTo ErrorHandler
        If grecPA32 Is Nothing Then
            grecPA32 = New ADODB.Recordset
            Dim objUIFeature As FIXEDDBCACHELib.UIFeatureData = New FIXEDDBCACHELib.UIFeatureData
            If Not objUIFeature Is Nothing Then
                With objUIFeature
                    .GetUIFeatureRSOnUIFeatureId(UI_FID_ISPA32, grecPA32)
                End With
                objUIFeature = Nothing
            End If
        End If
ExitProc:
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Creates the shared tracer on first use. Any error, 462 included, drops the tracer so the
    ''' next call creates a new one, and the error is not passed on.
    ''' </summary>
    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
        On Error GoTo ErrorHandler
        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            objTrace.Trace_Info(nEnum, strContext, strMsg)
        End If
ExitProc:
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' The Err fields are saved before On Error GoTo, which resets Err, and written back at the
    ''' end. The caller's Err therefore still describes the caller's own error after logging.
    ''' </summary>
    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)
        Dim lErrNumber, lHelpContext As Integer
        Dim strDescription As String = Err.Description
        lErrNumber = Err.Number
        Dim strHelpFile As String = Err.HelpFile
        Dim strSource As String = Err.Source
        lHelpContext = Err.HelpContext
        On Error GoTo ErrorHandler
        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
        End If
ExitProc:
        Err.Description = strDescription
        Err.Number = lErrNumber
        Err.HelpFile = strHelpFile
        Err.Source = strSource
        Err.HelpContext = lHelpContext
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Joins panel_name with the revision text after its first '-'. "ABC" with "X-12" gives
    ''' "ABC-12", and text without '-' is used whole, so "12" also gives "ABC-12". "A-B" with
    ''' "X-1-2" drops one more segment and gives "A-B-2", while "A-B" with "X-12" gives just "A-B".
    ''' An empty revision returns the name when the name has no '-', and Nothing when it has one.
    ''' </summary>
    Public Function get_real_panel_rev_text(ByVal panel_name As String, ByVal panel_rev_text As String) As String
        On Error GoTo ErrorHandler
        Dim nNamePos As Short = InStr(panel_name, "-")
        Dim nRevPos As Short
        Dim strRev As String = Mid(panel_rev_text, InStr(panel_rev_text, "-") + 1)
        nRevPos = InStr(strRev, "-")
        If strRev <> "" Then
            If nRevPos = 0 And nNamePos = 0 Then
                get_real_panel_rev_text = panel_name & "-" & strRev
            ElseIf nRevPos <> 0 And nNamePos = 0 Then
                get_real_panel_rev_text = panel_name & "-" & strRev
            ElseIf nRevPos <> 0 And nNamePos <> 0 Then
                get_real_panel_rev_text = panel_name & "-" & Mid(strRev, InStr(strRev, "-") + 1)
            Else
                get_real_panel_rev_text = panel_name
            End If
        ElseIf nRevPos = 0 And nNamePos = 0 Then
            get_real_panel_rev_text = panel_name
        End If
ExitProc:
        Exit Function
ErrorHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume ExitProc
        End Select
        Resume
    End Function

    ''' <summary>
    ''' Picks the first printer whose DeviceName equals Name exactly and stores it in mPrinter; with
    ''' no match, mPrinter keeps its earlier printer. Each step is traced, and an error is logged
    ''' through LogTraceError instead of being shown.
    ''' </summary>
    Public Sub setAppPrinter(ByRef Name As String)
        Dim prSelected As New Printer
        On Error GoTo ErrorHandler
        Dim prThis As Printer
        LogTraceInfo(0, "View.exe -> global.bas->setPrinter", "Function Entry")
        LogTraceInfo(0, "View.exe -> global.bas->setPrinter", "Name = " & Name)
        If Printers.Count > 0 Then
            For Each prThis In Printers
                LogTraceInfo(0, "View.exe -> global.bas->setPrinter", "prThis.DeviceName = " & prThis.DeviceName)
                If prThis.DeviceName = Name Then
                    LogTraceInfo(0, "View.exe -> global.bas->setPrinter", "prThis.DeviceName = Name")
                    mPrinter = prThis
                    Exit For
                End If
            Next prThis
        End If
        LogTraceInfo(0, "View.exe -> global.bas->setPrinter", "Function Exit")
        Exit Sub
ErrorHandler:
        LogTraceError(0, "View.exe -> global.bas->setPrinter", Err.Description, Err.Number)
    End Sub

    ''' <summary>
    ''' Finds the revision's panel_name_used in grecAllProducts. When 16-bit apps are not supported,
    ''' the name gets " (DISABLED)" unless IsPA32 returns 1. An unknown revision, a missing list or
    ''' an error gives "".
    ''' </summary>
    Public Function PanelNameUsed(ByVal lPanelTypeRevID As Integer) As String
        On Error GoTo ErrorHandler
        Dim strFind As String
        PanelNameUsed = ""
        If Not grecAllProducts Is Nothing Then
            strFind = "panel_type_rev_id = " & lPanelTypeRevID
            grecAllProducts.Filter = 0
            Dim strName As String
            With grecAllProducts
                .MoveFirst()
                .Find(strFind)
                If Not .EOF Then
                    strName = .Fields("panel_name_used").Value
                    If Not blnSupport16BitApps Then
                        If IsPA32(lPanelTypeRevID) = 1 Then
                            PanelNameUsed = "" & strName
                        Else
                            PanelNameUsed = strName & " (DISABLED)"
                        End If
                    Else
                        PanelNameUsed = "" & strName
                    End If
                End If
            End With
        End If
ExitProc:
        Exit Function
ErrorHandler:
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Closes g_cnDownload if it is open and reads the SQL connection string through
    ''' CRegistry.GetSqlPath, passing the handle of the first open form. It copies that string to
    ''' both download connections and reopens g_cnDownload; g_DownloadConn is never opened here. An
    ''' empty string leaves g_cnDownload closed, and any exception, such as having no open form, is
    ''' shown in a message box.
    ''' </summary>
    Public Sub FormSqlString()
        If g_cnDownload Is Nothing Then
            g_cnDownload = New ADODB.Connection
        End If
        If g_DownloadConn Is Nothing Then
            g_DownloadConn = New ADODB.Connection
        End If
        ' State 0 is adStateClosed. Closing first lets the connection string be replaced, which
        ' ADO allows only on a closed connection.
        If g_cnDownload.State <> 0 Then
            g_cnDownload.Close()
        End If
        If g_cnDownload Is Nothing Then
            g_cnDownload = New ADODB.Connection
        End If
        If g_DownloadConn Is Nothing Then
            g_DownloadConn = New ADODB.Connection
        End If
        Dim objRegistry As SystemUtilityDNET.CRegistry
        Dim ex As Exception
        Try
            objRegistry = New SystemUtilityDNET.CRegistry
            SqlConnStr = objRegistry.GetSqlPath(Application.OpenForms(0).Handle.ToInt32())
            If SqlConnStr = "" Then
                Exit Sub
            End If
            g_DownloadConn.ConnectionString = SqlConnStr
            g_cnDownload.ConnectionString = SqlConnStr
            g_cnDownload.Open()
        Catch ex
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Error numbers 100 to 1000 take their text from mobjCompassErrRes, with the source added, and
    ''' 0 shows nothing. Other numbers show strErrDescription with the source appended; because the
    ''' parameter is ByRef, the caller's variable keeps the appended text. If the lookup raises
    ''' error 326, label 100 shows the raw description instead.
    ''' </summary>
    Public Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)
        On Error GoTo ErrorHandler
        Dim strMsg As String
        If lErrNumber >= 100 And lErrNumber <= 1000 Then
            strMsg = mobjCompassErrRes.Description(lErrNumber)
            strMsg = strMsg & vbCr & strErrSource
            MsgBox(strMsg, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            Exit Sub
        End If
        If lErrNumber = 0 Then
            Exit Sub
        End If
100:
        strErrDescription = strErrDescription & vbCr & strErrSource
        MsgBox(strErrDescription, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case 326
                GoTo 100
            Case Else
                MsgBox(Err.Description, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select
    End Sub

    ''' <summary>
    ''' Reads every panel_type_rev_id through the Fixed2k DSN and maps each id, as text, to
    ''' PanelNameUsed, so grecAllProducts must be loaded first or the names come out empty.
    ''' Dictionary.Add throws on a repeated key, so a second call stops at the first id, and the
    ''' exception only goes to the console. The function result is never set and stays 0.
    ''' </summary>
    Public Function Fill_Names() As Integer
        Dim strSql As String
        Dim cnOdbc As OdbcConnection
        Dim strConnection As String = "DSN=Fixed2k"
        strSql = "SELECT panel_type_rev_id, panel_rev_text from panel_type_revision "
        Try
            cnOdbc = New OdbcConnection(strConnection)
            cnOdbc.Open()
            Dim drReader As OdbcDataReader
            Dim cmdSelect As New OdbcCommand(strSql, cnOdbc)
            drReader = cmdSelect.ExecuteReader()
            While drReader.Read()
                PanelNameCollection.Add(CStr(drReader(0)), PanelNameUsed(CInt(drReader(0))))
            End While
            drReader.Close()
            cnOdbc.Close()
        Catch ex As Exception
            Console.WriteLine("Error: {0}", ex)
        End Try
    End Function

End Module
