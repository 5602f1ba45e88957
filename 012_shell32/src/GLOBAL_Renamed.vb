' Holds the shell's process-wide state: flags, counters, panel and group arrays, shared SQL
' strings, and constants for registry paths, program and window names, status codes and panel
' revisions. It also supplies managed versions of several Win32 calls. CreateEvent, CreateMutex,
' OpenEvent and OpenMutex wrap .NET wait handles as integers through NewHandle. SetEvent and
' ResetEvent look those integers up again through HandleObject. GetWindow and GetClassName walk
' this program's Windows Forms controls instead of asking user32. The remaining Win32 functions
' are declared directly against user32, kernel32, advapi32, shell32 and a compression DLL, and the
' module-level fields let any form see values another form set.
Option Strict Off
Option Explicit On
Partial Module GLOBAL_Renamed

    ' Mono's ChDrive refuses what is no drive letter ("/w" of a path here); such a path has no drive, and the callers' ChDir restores it.
    Friend Sub ChDrive(ByVal Drive As String)
        ' Like must match the whole string, so only a bare letter and colon such as "c:" reaches
        ' FileSystem.ChDrive. "C:\data" or an empty string fails the pattern, and the current
        ' drive stays as it was.
        If Drive Like "[A-Za-z]:" Then FileSystem.ChDrive(Drive)
    End Sub

    Public blnCheckButtonClicked As Boolean
    Public Const PIRANHA_FEATURE As Integer = 1001
    Public g_DbName As String
    Public n_executedCount As Short
    Public g_strFocusPtrid As String
    Public g_IsEvdario As Boolean
    Public g_IsTemplateIDbased As Boolean
    ''' <summary>
    ''' Like every array in this module declared without bounds, it is Nothing until a ReDim, so
    ''' reading an element or its length before that throws.
    ''' </summary>
    Public mFeatureOptions() As FeatureOption

    'Assuming at the start of application CreateEvent will fail because the FIRST running
    'instance of DOWNLOAD32 would have CREATED IT already
    'However we will now OPEN this EVENT to see if it does exist or NOT
    Private Const EVENT_ALL_ACCESS As Integer = 2031619
    Private Const PANEL_APPL As String = "PANEL_APPL"
    ''' <summary>
    ''' STANDARD_RIGHTS_REQUIRED (&amp;HF0000) plus SYNCHRONIZE (&amp;H100000) is &amp;H1F0000,
    ''' 2031616. EVENT_ALL_ACCESS above is that plus 3, and MUTEX_ALL_ACCESS below is that plus
    ''' MUTANT_QUERY_STATE (1). OpenEvent and OpenMutex ignore their access mask, so these values
    ''' change nothing on those paths.
    ''' </summary>
    Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    Private Const SYNCHRONIZE As Integer = &H100000
    Private Const MUTANT_QUERY_STATE As Short = &H1S
    Private Const MUTEX_ALL_ACCESS As Single = 2031617

    Public gdstupdateini As Boolean
    Public Const LOGOUT_STATUS As Short = 2
    Public Const SHELL_TRACE_LOG As Short = 0
    Public Const USER_INTERACTION_TRACE_LOG As Short = 7

    'Mutex Names
    Public Const VIEWER_MUTEX As String = "VIEWERUI_5B439621-73F3-4ca6-879D-D903D460BF0E"
    ''' <summary>
    ''' Mutex names are system-wide: CreateMutex or OpenMutex with the same string in another
    ''' process reaches the same object. Each string must therefore stay exactly as it is in every
    ''' program that shares it.
    ''' </summary>
    Public Const MODEMSETUP_MUTEX As String = "TwoInstancesCS-2E153749-BE65-11d6-8B0F-00C04F9901EE"
    Public Const EXPORTUTIL_MUTEX As String = "EXPORTUTIL_MUTEX_EF9C6B97-58C6-4315-94FC-DEC2842E0791"
    Public Const FUTULITY_MUTEX As String = "FILEPARSER_B84FF8B6-BC68-4053-9C69-F575311A3421"

    Public Const IMPORT_TYPE_CUSTOMER As Short = 1
    Public Const IMPORT_TYPE_TEMPLATE As Short = 2
    Public Const IMPORT_SL_TEMPLATE As Short = 5

    Private Const NORVIBEX As Short = 1
    Private Const FIRST_ALERT As Short = 2
    Private Const ADT As Short = 5
    Private Const PAC As Short = 106
    Private Const PRO1_PROFESSIONAL As Short = 95
    Private Const PRO1 As Short = 42

    Public Const PIRANHA_PANEL_REV_ID As Integer = 905
    Public Const PIRANHA_PANEL_NAME_ID As Integer = 1002
    Public nActiveCompy As Short

    Public objTrace As TracesLib.Diagnose

    ''' <summary>
    ''' In VB.NET a shared As clause applies to every name listed before it, so both of these are
    ''' Short and all nine names in the next declaration are String.
    ''' </summary>
    Public intcheckLCDuppergrid, intcheckLCDLowergrid As Short
    Public strtempsql, sqlremoveupdateGlobal, sqlremoveGlobal, sqlcountGlobal, sqlAssignGlobal, sqlAssignupdateGlobal, sqlCountAssignGlobal, sqlCountAssignGlobalLastPart, sqlCountAssignMTR As String
    Public gbDelAllRec As Boolean
    Public gnMoreInfoRow As Short
    Public gnStatusInfoRow As Short
    Public gCustomer1DataControl As Short
    Public Currentrow As Integer
    Public gstraccid As String
    Public gunattid As Short
    Public panel_name_curret_row As String
    Public m_nGroupGridRow As Integer

    Public mflag As Short
    Public mtGroup() As Group_Structure
    Public mtGroup_Count As Short
    Public mtstatus() As status_Structure
    Public mtstatus_count As Short
    Public gSubscriberPanelCount As Short
    Public strGroupName As String
    Public intgroupid As Short
    Public grpstatus As Short
    Public intstatus As Short
    Public groupflag As Short
    Public gAllowLargeAcctNums As Short

    'Unattended states
    Public Const UN_STATE_PENDING As Short = 0
    ''' <summary>
    ''' These values run 0 to 7, then 9 and 10, with no state 8 declared. Values 0 to 7 and 9 are
    ''' the same numbers as the batch status constants further down.
    ''' </summary>
    Public Const UN_STATE_EDITING As Short = 1
    Public Const UN_STATE_PROCESSING As Short = 2
    Public Const UN_STATE_FINISHED As Short = 3
    Public Const UN_STATE_ERROR_NO_RETRY As Short = 4
    Public Const UN_STATE_PRIORITY As Short = 5
    Public Const UN_STATE_FINISHED_WITH_INFO As Short = 6
    Public Const UN_STATE_WAITING_FOR_CALLBACK As Short = 7
    Public Const UN_STATE_PENDING_RETRY As Short = 9
    Public Const UN_STATE_DELETED As Short = 10

    Public gsql1 As String

    'hybrid options,tarcking panels
    Public mtpanel() As Subscriber_Panel_structure
    Public mtpanel1() As Subscriber_Panel_structure
    Public gSubscriberPanel1() As Subscriber_Panel_structure
    Public gSubscriberPanelcount1 As Short
    Public gsubscriberpanel() As Subscriber_Panel_structure
    Public gSubscriberPanel_New() As Subscriber_Panel_structure1
    Public Panel_type_Rev_Text() As Panel_Type_Rev_Text_Structure
    Public panels_list() As Panels_list_structure
    Public mtpanel_count As Short
    Public mtpanel_count1 As Short

    'hybrid options,schedule grid rows
    Public intpending As Short
    Public intrescheduling As Short
    Public intprocessing As Short
    Public intfinished As Short
    Public intfailed As Short
    Public intpriority As Short
    Public intfinishedwithinfo As Short
    Public intcallback As Short
    Public intexpired As Short
    Public intretry As Short
    Public intDeleted As Short
    Public intspecialgroup As Short
    Public intupdateflag As Short

    Public mtpanel2() As Subscriber_Panel_structure2
    Public mtPanel_Count2 As Short

    ' Moved here From FormPanelDeFinition.  Not referenced on Screen
    Public g_panel_name As Integer

    'hybrid related
    Public develop As Short
    Public intrevid As Integer
    Public gPanelWith_2003_Problem As Short
    Public gUnattended_batch_id As Integer
    Public gPanelTypeRevId As Integer
    Public gAllow_unattended_modes As Short

    'tked group delete form
    Public mtGDel() As Group_Structure
    Public mGRPPurgeCount As Short
    Public mGMarked() As Short

    Public gstatusflag As Short
    Public gmoreinfoflag As Short
    Public gMdlNameR As String
    Public gMdlNameP As String
    Public gMdlIdpurge As Integer

    'Batch status values
    Public Const BatchStatusTimeWindowPassed As Short = -2
    ''' <summary>
    ''' Batch statuses use -2, 0 to 9 and, further down, 11 to 18. Only 8, BatchStatusExpired, and
    ''' -2 have no unattended state with the same number.
    ''' </summary>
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

    ' LCD changes
    ' PEND_PC_INITIATED - panel process pending status will have this value if user request dowload from CE/PE
    ' PEND_PANEL_INITIATED - panel process pending status will have this value if user request dowload from Panel (RD/WR/SYNC).
    Public Const PEND_PC_INITIATED As Short = 13
    Public Const PEND_PANEL_INITIATED As Short = 14

    ''' <summary>
    ''' BatchStatusAllPending (15) sits between PEND_PANEL_INITIATED (14) and UnsolicitedPanel (16),
    ''' and BatchScheduled (11) takes the one number left below BatchStatusAll (12).
    ''' </summary>
    Public Const BatchStatusAllPending As Short = 15
    Public Const BatchScheduled As Short = 11

    Public Const UnsolicitedPanel As Short = 16

    'New command in Unattended UI
    Public Const BatchStatusDialUp As Short = 17

    'New command in Unattended UI
    Public Const BatchStatusTCP As Short = 18

    ''' <summary>
    ''' VB reads &amp;H80000002 as a negative Integer that keeps the 32-bit pattern RegOpenKey takes
    ''' as its root key handle.
    ''' </summary>
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002

    'Won't be used in Release 1.
    Private Const strRegPathHardware As String = "HARDWARE\DEVICEMAP\SERIALCOMM"
    ''' <summary>
    ''' Registry paths are case-insensitive, so this string names the same key as
    ''' REGPATH_PORT_SETTINGS_COMPASS further down.
    ''' </summary>
    Private Const strRegPathSoftware As String = "Software\Honeywell\Compass\CommServer\PortSetting"

    Public m_objErrLogger As ERRORHANDLERLib.ErrorLogger
    Public m_objScript As UpdateDB.clsScript

    Public m_bChangeDB As Boolean
    Public m_strAppendE2fileOption As String

    Public g_bDevelop As Boolean
    Public g_strPanelsSupported As String
    Public g_strPTRExceptions As String
    Public g_lHybridOption As Integer
    Public g_blnOnly32BitPanels As Boolean
    Public g_strCompaniesSupported As String
    Public g_strCmdLineHybrid As String
    Public g_strCacheFilePath As String
    Private m_objSysUtil As SystemUtilityDNET.clsIniFile
    Public g_bLaunch16bitUI As Boolean
    Public g_bReleaseDBConnections As Boolean
    Public gObjCurrentOperator As CompassStationServer.clsOperator
    Public g_nPageNo As Short
    Public g_nMaxPageNo As Short
    Public gObjStation As CompassStationServer.clsStation

    Public m_lMutex As Integer

    'Progress bar setup
    Public nCustomersLoaded As Short


    'CodeTemplate build name
    Public Const EXENAME_EXPORTUTIL As String = "LaunchExportUtil"

    'Registry keys at HKLM --------------------------------------
    Public Const EXEKEY_EXPORTUTIL As String = "ExportUtilEXE"

    'Registry subkeys at Compass registry key -------------------
    Public Const KEY_DOWNLOAD As String = "Download32"


    'in Ini File
    Public Const CACHE_FILE_PREFIX As String = "Shell_32_"
    Public Const CACHE_FILE_EXTN As String = ".che"

    'Default Cache Path
    Public Const CACHE_DEAFAULT_PATH As String = "c:\COMPASS\Cache\"


    Public Const KEYINI_DB As String = "database"
    Public Const KEYINI_CACHEPATH As String = "CachePath"

    ''' <summary>
    ''' Each option begins with a space and ends with "=", so a command line is built by appending
    ''' option then value. For example, CMDOPT_SORTINDEX &amp; "3" gives " /SortIndex=3", ready to
    ''' follow the previous argument.
    ''' </summary>
    Public Const CMDOPT_INVOKER As String = " /Invoker="
    Public Const CMDOPT_USERNAME As String = " /UserName="
    Public Const CMDOPT_PASSWORD As String = " /PassWord="
    Public Const CMDOPT_PATHPRODUCTLIST As String = " /ProductsFilePath="
    Public Const CMDOPT_PATHSUBSCRIBERS As String = " /SubscribersFilePath="
    Public Const CMDOPT_SORTINDEX As String = " /SortIndex="

    'Fids of Ui_Faceplate
    'Def File - COMMCONTORLS_IDL.IDL
    '   function - ISPA32()
    Public Const UI_FID_ISPA32 As String = "40001"


    'Window Captions
    Public Const DOWNLOAD32_WINDOW As String = "Compass 2.0 Windows Downloader"
    Public Const VIEWER_WINDOW As String = "Viewer - [Customers]"
    Public Const VIEWER_EXE As String = "View"
    Public Const PA32_EXE As String = "PanelEeEditor"
    Public Const PIRANHA_APP As String = "FlexSeriesApp"
    ''' <summary>
    ''' FindWindow compares the whole caption, so the four leading spaces and the trailing space of
    ''' this caption are part of the match.
    ''' </summary>
    Public Const MODEMSETUP_WINDOW As String = "    Communication Settings "
    Public Const EXPORTUTIL_WINDOW As String = "Define Export Sources"

    'EXE Names
    Public Const MODEMSETUP_EXE As String = "ModemSetup"
    Public Const COMMANDER_EXE As String = "Commandr"
    Public Const SMSBROADCAST_EXE As String = "SMSBroadcast"
    Public Const SMSBROADCAST_WINDOW As String = "Message Broadcast"
    'EXE Names for Windows95 O/S CLIENT_APPROACH
    Public Const SCHEDULER_UI_EXE As String = "SCHEDU~2"
    Public Const SCHEDULER_UI_EXE_LONG As String = "SchedulerUI"
    ''' <summary>
    ''' Names containing * are wildcard patterns and match only where wildcards are honoured; a
    ''' plain string comparison with a real file name never equals them. The tilde forms are short
    ''' 8.3 names, and the _LONG constants hold the full spellings of the same programs.
    ''' </summary>
    Public Const CLIENT_EXE As String = "Client*.exe"
    Public Const CLIENT16_EXE As String = "client_16.EXE"
    Public Const COMM_16_EXE As String = "Comsrv*.exe"
    Public Const COMM_EXECUTIVE_EXE As String = "Comm_1*.exe"
    Public Const COMM_EXE1_EXE As String = "COMMUN~1.exe"
    'EXE Names for WindowsNT O/S CLIENT_APPROACH
    Public Const COMM_EXECUTIVE_EXE_LONG As String = "Commun*Executive.exe"
    Public Const COMM_EXECUTIVE_E As String = "CommunicationE*.exe"

    Public Const ERR_SERVER_EXE As String = "ErrorS*.exe"
    Public Const ERR_SERVER_EXE_LONG As String = "ErrorServer.exe"

    Public Const PANEL_DATA_BROKER_EXE As String = "PanelD*.exe"
    Public Const PANEL_DATA_BROKER_EXE_LONG As String = "PanelDataBroker.exe"

    Public Const SCHEDULER_EXE As String = "SCHEDU~1.exe"
    Public Const SCHEDULER_EXE_LONG As String = "Scheduler.exe"
    Public Const SCHEDULE_EXE As String = "Schedule.exe"

    Public Const TRACES_EXE As String = "Traces.exe"
    Public Const PIRANHA_COM_SERVER As String = "CommServer.exe"

    'Mutex Name
    Public Const BringSchedulerUIUp As String = "BringSchUI_1E466664_2C16_45e7_B1F8_E18ADA7B0C22"

    'SINGLETON concept
    Private Const SingletonDownload32 As String = "_SINGLETON_Download32_B4DF4EE8_8F84_456b_93DB_507C4AE0C23F"

    ''' <summary>
    ''' -4 is the SetWindowLong index for a window's procedure. SetWindowLongAddr installs a
    ''' WindowProcDelegate there and returns the previous procedure, which CallWindowProc needs to
    ''' pass on messages the new one does not handle. The delegate must stay referenced while
    ''' installed, or the garbage collector may free it while native code still calls it.
    ''' </summary>
    Public Const GWL_WNDPROC As Short = (-4)
    Public Const WM_DESTROY As Integer = 2
    Public lMsgSchUIup As Integer
    Public lBringtoTop As Integer
    Public m_bSchUIup As Boolean
    Private PrevProc As Integer
    ''' <summary>
    ''' RegisterWindowMessage returns the same message number in every process that registers the
    ''' same string. These strings must therefore match exactly between the shell and the programs
    ''' exchanging the messages.
    ''' </summary>
    Public Const SCHUIM_SHELLPRESENT_MSG As String = "SCHUIM_SHELLPRESENT-{85F9FA19-32BB-4b1d-9E37-B23C4D20B49C}"
    Public Const SCHUIM_SHELLABSENT_MSG As String = "SCHUIM_SHELLABSENT-{7F33E0C0-2033-4c50-A89D-88A7BCD41F54}"
    Public Const SCHUIM_EXITMSGTOUI_MSG As String = "SCHUIM_SETSCHUIPRESENT-{EE431B73-36E4-4396-82DA-65C4FAA9DF15}"

    Public Const BRING_SHELL_UP As String = "BRING_SHELL_UP-{1D8F5351-3F15-4378-A2CF-D8EF14794865}"
    Public Const CHANGE_DETAILS As String = "CHANGE_DETAILS-{1B0E4761-7E24-4fb1-9A06-CDC872E4B4AC}"

    Public hLoginEvt As Integer
    Private gssTest As SessionServer.Connector
    Public gobjSessionManager As SessionServer.clsSessionManager
    Public gobjSession As SessionServer.clsSession
    Public gDevelop As Short
    Public gLoggedIn As Short
    Public gSignonId As Integer
    Public gSignonName As String

    Public blnModemSetupOpen As Boolean
    Public blnSchedulerOpen As Boolean
    Public blnUnattendedOpen As Boolean
    Public blnViewerOpen As Boolean
    Public blnFWutility As Boolean
    Public bInAppLauncher As Boolean
    Public strResInfo As String
    Public nCount As Short

    'The max number of processes that can be present at the same time
    Public Const MAX_PROCESS_COUNT As Integer = 12

    Public gMaxAccountNumberSize As Short
    Private mojGUIGLobals As GUIUtility.clsGUIUtils
    Public gODBC As Short

    Public Const HISTORY_ACCOUNT_DELETED As String = "ACCOUNT DELETED"
    Public Const HISTORY_NONE As String = "----"
    Public Const HISTORY_DEFAULTED_DATA As String = "Defaulted Data"
    Public Const HISTORY_OLD_DATA As String = "Old Data"
    Public Const HISTORY_ACCOUNT_IMPORTED As String = "ACCOUNT IMPORTED"

    Public Const GID_ACCOUNT_DELETED As Integer = 2164
    Public Const GID_ACCOUNT_DEFAULTED As Integer = 1305
    Public Const GID_ACCOUNT_IMPORTED As Integer = 1426

    Public DOWNLOAD_CAPTION As String
    Public NETWORK_WARNING As String

    Public Const SERVER1 As Short = 0
    Public Const SERVER2 As Short = 1
    Public Const SERVER3 As Short = 2

    Public Const COMPASS_REGISTRY_KEY As String = "Software\NORVIBEX\Compass"
    Public Const DBPROVIDER_SUBKEY As String = "DBProvider"

    Public Const REGPATH_SHELL As String = "Software\Honeywell\COMPASS\Shell"
    Public Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Public Const REGPATH_CONN_STRING_BACKUP_COMPASS As String = "Software\Honeywell\COMPASSBackup\ConnectionString"
    Public Const REGPATH_CONN_SCRIPT_STRING As String = "Software\Honeywell\COMPASS\ConnectionStringForScript"
    Public Const REGPATH_HYBRID As String = "Software\Honeywell\COMPASS"
    Private Const REGPATH_TRACE As String = "Software\Honeywell\COMPASS\Traces"
    ''' <summary>
    ''' Several settings come in pairs, the second path under a key ending in Backup, and the
    ''' upper-case "SOFTWARE" spellings name the same root as "Software".
    ''' </summary>
    Private Const REGPATH_PORT_SETTINGS_COMPASS As String = "Software\Honeywell\COMPASS\CommServer\PortSetting"
    Private Const REGPATH_PORT_SETTINGS_COMPASS_BACKUP As String = "Software\Honeywell\COMPASSBackup\CommServer\PortSetting"

    Private Const REGPATH_ERROR_LOG_COMPASS As String = "Software\Honeywell\COMPASS\ErrorLog"
    Private Const REGPATH_ERROR_LOG_COMPASS_BACKUP As String = "SOFTWARE\Honeywell\COMPASSBackup\ErrorLog"

    Private Const REGPATH_ERROR_LOG_ERROR_COMPASS As String = "SOFTWARE\Honeywell\COMPASS\ErrorLog\ErrorLog"
    Private Const REGPATH_ERROR_LOG_ERROR_COMPASS_BACKUP As String = "SOFTWARE\Honeywell\COMPASSBackup\ErrorLog\ErrorLog"

    Private Const REGPATH_LOG_COMPASS As String = "SOFTWARE\Honeywell\COMPASS\Log"
    Private Const REGPATH_LOG_COMPASS_BACKUP As String = "SOFTWARE\Honeywell\COMPASSBackup\Log"

    Private Const REGPATH_TRACES_COMPASS As String = "SOFTWARE\Honeywell\COMPASS\Traces"
    Private Const REGPATH_TRACES_COMPASS_BACKUP As String = "SOFTWARE\Honeywell\COMPASSBackup\Traces"


    Private Const REGPATH_VISTA_CLIENT_NETWORK_LIB As String = "Software\Microsoft\MSSQLServer\Client\ConnectTo"
    Private Const REGPATH_SQLSERVER_NAME As String = "Software\ODBC\ODBC.INI\SQLCompass"
    Private Const REGKEY_SERVER As String = "Server"

    Private Const REGKEY_SHOWWINDOW As String = "ShowWindow"

    Public Const REGKEY_HYBRID As String = "Hybrid"
    Public Const REGKEY_E20001 As String = "E20001OS"
    Public Const REGKEY_FIXED As String = "FixedOS"
    Public Const REGKEY_DOWNLOAD As String = "DOWNLOADOS"
    Public Const REGKEY_HISTORY As String = "HISTORYOS"

    Private Const REGPATH_PANEL_TYPE_PROTOCOL As String = "Software\Honeywell\COMPASS\CommServer\PanelTypeProtocol"
    Private Const REGPATH_PROTOCOL As String = "Software\Honeywell\COMPASS\CommServer\Protocol"


    Public gADT As Short

    Public gLaunch16BitPA As Boolean            ' for Panel_Edit not Updated

    'this global variables will be used to check the status of SPLASH window thet is
    'if it is loaded then it will never be loaded again..
    'i.e only one splash form will be loaded at the Start-up
    Public gFormSplashLoaded As Short

    'First Screen in Phydownload
    Public SUB_MASTER As Short

    'PA support variables
    Public SUB_CONVERT As String
    Public SUB_ImportExport As String
    Public SUB_RESTORE_DELETE As String
    Public SUB_EDIT_IMPORT_SUBSCRIBER As String
    Public SUB_ADD_SUBSCRIBER As Short
    Public SUB_ADD_SUBSCRIBER_MDL As Short
    Public SUB_DELETE_SUBSCRIBER As Short
    Public SUB_ACCESS_PANELS As Short
    Public SUB_MIGRATE_PANELS As Short
    Public SUB_PRINT As Short
    Public SUB_EDIT_SUBSCRIBER As Short
    Public SUB_COMMUNICATIONS As Short
    Public SUB_TEMPLATE_SCREEN As Short

    'Support MRU #5
    Public SUB_REPORT As Short

    'Support MRU #6
    Public SUB_DEVICE_OR_IP As Short

    'Support MRU #7
    Public SUB_MIGRATE_ACC As Short

    'Support MRU #8 read only account
    Public SUB_READ_ONLY As Short
    Public SUB_VIEW_USER_CODE As Short

    'Support MRU #9 passing enabled here
    Public SUB_ZONE_SCREEN_ENABLED As Short
    Public enetredRange As String
    Public strSave As String
    Public lngPanel_id As Integer
    Public lngACC_id As Integer

    ' Generic Variables
    Public mdbPath As String

    Public fixedPath As String
    Public gStrFixedRead As String
    Public gStrE20001Read As String
    Public gStrDownloadRead As String
    Public gEXEPath As String
    Public gBitmapPath As String
    '-------------------------------------------

    ' Support the Group SUPPORT SCREEN
    Public gPanelExeOpen As Short
    Public blnPA32 As Boolean
    Public gTemplateExeOpen As Short
    Public from_customer As Short
    Public gno_access As Short

    Private Const ERROR_ALREADY_EXISTS As Short = 183

    ''' <summary>
    ''' Besides these two, GetWindow also accepts 5, the first child. Every other code is treated as
    ''' next sibling.
    ''' </summary>
    Public Const GW_HWNDNEXT As Short = 2
    Public Const gw_hwndfirst As Short = 0

    ''' <summary>
    ''' With its sign bit set, &amp;H80000000 is the lowest Integer, -2147483648. Combined with
    ''' GENERIC_WRITE through Or it gives &amp;HC0000000, read and write access for CreateFile.
    ''' </summary>
    Public Const GENERIC_WRITE As Integer = &H40000000
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Public Const CREATE_ALWAYS As Short = 2
    Public Const OPEN_ALWAYS As Short = 4
    ''' <summary>
    ''' Though a Short, -1 widens to -1 when compared with CreateFile's Integer result, so a test
    ''' against it still matches a failed open.
    ''' </summary>
    Public Const INVALID_HANDLE_VALUE As Short = -1

    Public Const WM_NCMOUSEMOVE As Integer = &HA0
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const WM_MOUSEMOVE As Integer = &H200
    Public Const WM_LBUTTONDOWN As Integer = &H201

    ''' <summary>
    ''' GetWindowPlacement fills this module-level structure through its ByRef argument, so its
    ''' contents are whatever the latest call left.
    ''' </summary>
    Private lpwndpl As WINDOWPLACEMENT

    'bring window back to sys tray with these constants
    Private Const SW_SHOWMINIMIZED As Short = 2
    ''' <summary>
    ''' ShowWindow takes these as nCmdShow. SW_RESTORE (9) brings a minimized window back to its
    ''' former size and place, while SW_SHOW (5) only makes a window visible in its current state.
    ''' </summary>
    Public Const SW_SHOWMAXIMIZED As Short = 3
    Private Const SW_SHOWNORMAL As Short = 1
    Public Const SW_SHOW As Short = 5
    Public Const SW_RESTORE As Short = 9

    Public blnIsVista As Boolean
    Public blnRefreshGrids As Boolean

    Public Const PANEL_REV_ID_L50001 As Short = 865
    ' hybrid concept changing panel rev id
    Public Const PANEL_REV_ID_L5000CN1 As Short = 887
    Public Const PANEL_REV_ID_L5000SIA1 As Short = 885
    Public Const PANEL_REV_ID_MTL50002 As Short = 886

    Public Const PANEL_REV_ID_L40001 As Short = 821
    Public Const PANEL_REV_ID_L5000CN2 As Short = 896
    Public Const PANEL_REV_ID_L5000SIA2 As Short = 897
    Public Const PANEL_REV_ID_L50002 As Short = 898
    Public Const PANEL_REV_ID_L5000VT2 As Short = 893
    Public Const PANEL_REV_ID_Vista12D_5 As Short = 899
    Public Const PANEL_REV_ID_Vista48D_5 As Short = 900
    'New Revs For VISTA
    Public Const PANEL_REV_ID_Vista250BPT_10 As Integer = 868
    Public Const PANEL_REV_ID_L5000CN3 As Integer = 901
    Public Const PANEL_REV_ID_VISTA128BPT_10 As Integer = 867
    Public Const PANEL_REV_ID_VISTA128FBPT_10 As Integer = 904
    Public Const PANEL_REV_ID_L5100_5 As Integer = 923 'L5100_5
    Public Const PANEL_REV_ID_L5000SIA3 As Integer = 920
    Public Const PANEL_REV_ID_L5000ADT3 As Integer = 917 'L5000ADT3
    Public Const PANEL_REV_ID_L5000ADTCN3 As Integer = 918 'L5000ADTCN3
    Public Const PANEL_REV_ID_L5000ADTFR3 As Integer = 919 'L5000ADTFR3
    Public Const PANEL_REV_ID_VIS128BPTSIA10 As Integer = 884

    ' Win'32' API declarations -------------
    '--------------------------------------
    Public Function OpenMutex(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal lpName As String) As Integer
        Try
            ' The access and inherit arguments are ignored, and the mutex is opened by name alone.
            ' Any exception from OpenExisting, whether the name does not exist or access is
            ' refused, is swallowed and reported as 0, which is the only failure signal.
            Return NewHandle(System.Threading.Mutex.OpenExisting(lpName))
        Catch
            Return 0
        End Try
    End Function
    Public Function OpenEvent(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal lpName As String) As Integer
        Try
            ' As in OpenMutex, only the name counts. A missing event or any error gives 0 instead
            ' of an exception.
            Return NewHandle(System.Threading.EventWaitHandle.OpenExisting(lpName))
        Catch
            Return 0
        End Try
    End Function
    Public Function GetDesktopWindow() As Integer ' the desktop: user32 is not there under Mono
        ' Control.FromHandle finds no control for a zero handle, so passing this value to
        ' GetClassName or GetWindow yields 0 from them as well.
        Return 0
    End Function
    ' Windows API declared for Windows 7 to locate where to place Message Box owned by a perform.
    Private Declare Function IsUserAnAdmin Lib "shell32" Alias "#680" () As Integer
    ''' <summary>The DSN's value of strKey, read through 008 ODBCUtil.</summary>
    Private Function GETDSNDetails(ByVal strDSN As String, ByVal strKey As String) As String
        Return ODBCUtil.InstallationUtil.GETDSNDetails(strDSN, strKey)
    End Function

    Public Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal lpPrevWndFunc As Integer, ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function CreateDirectory Lib "kernel32" Alias "CreateDirectoryA" (ByVal lpPathName As String, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES) As Integer
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    Private Declare Function GetVersionExA Lib "kernel32" (ByRef lpVersionInformation As ChildApp.OSVERSIONINFO) As Short
    Private Declare Function RegOpenKey Lib "advapi32.dll" Alias "RegOpenKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
    ''' <summary>
    ''' The ByVal String buffers are written in place by the API. They have to be preallocated, for
    ''' example with Space(n), and their lengths stored in lpcbValueName and lpcbData before each
    ''' call.
    ''' </summary>
    Private Declare Function RegEnumValue Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Declare Sub PostQuitMessage Lib "user32" (ByVal nExitCode As Integer)
    ''' <summary>
    ''' Both declarations bind SetWindowLongA. This one marshals a delegate as a function pointer;
    ''' the next passes a plain Integer, such as a procedure address returned by an earlier call.
    ''' </summary>
    Public Declare Function SetWindowLongAddr Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As WindowProcDelegate) As Integer
    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Public Declare Function RegisterWindowMessage Lib "user32" Alias "RegisterWindowMessageA" (ByVal lpString As String) As Integer
    Public Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Short, ByVal lParam As String) As Integer
    Public Function SetEvent(ByVal hEvent As Integer) As Integer
        Dim objEvent As System.Threading.EventWaitHandle = TryCast(HandleObject(hEvent), System.Threading.EventWaitHandle)
        If objEvent Is Nothing Then Return 0
        ' CInt(True) is -1 in VB, so negating it gives 1 on success. The result is 0 when Set
        ' reports False, or when the handle does not map to an EventWaitHandle, such as one from
        ' CreateMutex.
        Return -CInt(objEvent.Set())
    End Function
    Public Function CreateEvent(ByRef lpEventAttributes As SECURITY_ATTRIBUTES, ByVal bManualReset As Integer, ByVal bInitialState As Integer, ByVal lpName As String) As Integer
        ' A nonzero bInitialState creates the event signalled. A nonzero bManualReset chooses
        ' ManualReset, which stays signalled until ResetEvent; otherwise AutoReset releases one
        ' waiter and clears itself. lpEventAttributes is ignored. If the name already exists, the
        ' constructor opens that event instead of failing, and the mode and state given here do
        ' not alter it. IIf returns Object, which Option Strict Off lets pass as an
        ' EventResetMode.
        Return NewHandle(New System.Threading.EventWaitHandle(bInitialState <> 0, IIf(bManualReset <> 0, System.Threading.EventResetMode.ManualReset, System.Threading.EventResetMode.AutoReset), lpName))
    End Function
    ''' <summary>
    ''' Passing -1 means wait forever. A finite wait returns a timeout code that has to be told
    ''' apart from the signalled result.
    ''' </summary>
    ''' <summary>
    ''' Each handle from CreateEvent, OpenEvent, CreateMutex, OpenMutex or CreateFile needs exactly
    ''' one CloseHandle. A handle left open keeps the named object alive across instances.
    ''' </summary>
    Public Function ResetEvent(ByVal hEvent As Integer) As Integer
        Dim objEvent As System.Threading.EventWaitHandle = TryCast(HandleObject(hEvent), System.Threading.EventWaitHandle)
        If objEvent Is Nothing Then Return 0
        ' Mirrors SetEvent: 1 when Reset succeeds, 0 for a handle that does not map to an event.
        Return -CInt(objEvent.Reset())
    End Function
    ''' <summary>
    ''' Callers that test the pressed bit, &amp;H8000, never see it set.
    ''' </summary>
    Public Function GetAsyncKeyState(ByVal vKey As Short) As Short
        ' user32 is not to be had under Mono, which keeps no global key state: every key reads as up.
        Return 0
    End Function
    Public Function GetClassName(ByVal hwnd As Integer, ByRef lpClassName As String, ByVal nMaxCount As Integer) As Integer
        ' Control.FromHandle finds only controls this process created through Windows Forms, so a
        ' handle to another program's window, such as one from FindWindow, yields 0.
        Dim ctl As Control = Control.FromHandle(New IntPtr(hwnd))
        If ctl Is Nothing Then Return 0
        ' An MdiClient reports "MDIClient", the Win32 class name of an MDI client area; other
        ' controls report their .NET type name. The result is cut to nMaxCount - 1 characters,
        ' leaving room for a terminating null as the Win32 call does. For example, nMaxCount 5 on
        ' a TextBox gives "Text" and a return of 4. nMaxCount below 1 gives Left a negative
        ' length, which it rejects with an exception.
        lpClassName = Left(If(TypeOf ctl Is MdiClient, "MDIClient", ctl.GetType().Name), nMaxCount - 1)
        Return Len(lpClassName)
    End Function
    Public Declare Function GetFocus Lib "user32" () As Integer
    Public Declare Function SendMessagebyNum Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Short, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function GetParent Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Function CreateMutex(ByVal lpMutexAttributes As Integer, ByVal bInitialOwner As Integer, ByVal lpName As String) As Integer
        ' A nonzero bInitialOwner asks for ownership by the calling thread. If the name already
        ' exists, .NET grants no ownership, and nothing here reports whether the name was new. An
        ' owned mutex can be released only by the thread that owns it.
        Return NewHandle(New System.Threading.Mutex(bInitialOwner <> 0, lpName))
    End Function
    ' NEW compression technique used till Linux(5.x)
    Public Declare Function EtCompress32 Lib "COMPPL32.DLL" Alias "EtCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer, ByVal CompSpeed As Short) As Integer
    Public Declare Function EtUnCompress32 Lib "COMPPL32.DLL" Alias "EtUnCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer) As Integer
    Declare Function VarPtr Lib "COMPPL32.DLL" (ByRef Variable As Object) As Short
    Declare Function VarSeg Lib "COMPPL32.DLL" (ByRef Variable As Object) As Short
    Public Declare Function VarSegPtr Lib "COMPPL32.DLL" Alias "LSeg" (ByRef Variable As Object) As Integer
    Public Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    Public Declare Function FlushFileBuffers Lib "kernel32" (ByVal hFile As Integer) As Integer
    Public Declare Function WriteFile Lib "kernel32" (ByVal hFile As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AsAny)> ByVal lpBuffer As Object, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As Integer) As Integer
    Public Declare Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
    Public Declare Function SFocus Lib "user32" Alias "SetFocus" (ByVal handle As Integer) As Short

    ' LCD changes
    Public Function GetWindow(ByVal hwnd As Integer, ByVal wCmd As Short) As Integer
        ' user32 is not there under Mono: the windows of this program are walked as controls
        ' (0 first sibling, 2 next sibling, 5 first child).
        Dim ctl As Control = Control.FromHandle(New IntPtr(hwnd))
        If ctl Is Nothing Then Return 0
        ' Children are taken in the order of the Controls collection. Reading Handle creates the
        ' child's window if it did not exist yet.
        If wCmd = 5 Then Return If(ctl.Controls.Count > 0, ctl.Controls(0).Handle.ToInt32, 0)
        ' Sibling lookups go through the parent's Controls collection, so a top-level form has no
        ' siblings here.
        If ctl.Parent Is Nothing Then Return 0
        ' wCmd 0 starts at index 0, and any other value takes the control after ctl. For example,
        ' ctl at index 2 of 4 siblings gives index 3 and that control's handle. At index 3, i
        ' becomes 4, which is not below Count, so 0 ends the walk.
        Dim i As Integer = If(wCmd = gw_hwndfirst, 0, ctl.Parent.Controls.IndexOf(ctl) + 1)
        Return If(i < ctl.Parent.Controls.Count, ctl.Parent.Controls(i).Handle.ToInt32, 0)
    End Function
    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Public Declare Function GetWindowTextLength Lib "user32" (ByVal hwnd As Integer) As Short
    Public Declare Function ChildWindowFromPoint Lib "user32" (ByVal hwnd As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
    Public Declare Function GetCursorPos Lib "user32" (ByRef lppoint As POINTAPI) As Integer
    Public Declare Function IsIconic Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function ScreenToClient Lib "user32" (ByVal hwnd As Integer, ByRef lppoint As POINTAPI) As Integer
    Public Declare Function WindowFromPoint Lib "user32" (ByVal x As Integer, ByVal y As Integer) As Integer
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function GetWindowPlacement Lib "user32" (ByVal hwnd As Integer, ByRef lpwndpl As WINDOWPLACEMENT) As Integer
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer

    ' Values that the shell's code names and no file declared.
    Public Const FALSE_Renamed As Short = 0
    ''' <summary>
    ''' -1 is what CInt(True) gives in VB, so a Boolean converted to a number compares equal to
    ''' TRUE_Renamed.
    ''' </summary>
    Public Const TRUE_Renamed As Short = -1
    ''' <summary>
    ''' A message posted to this handle goes to every top-level window, so a registered message can
    ''' reach other programs without knowing their windows.
    ''' </summary>
    Public Const HWND_BROADCAST As Integer = &HFFFF
    Public m_lCustomMessage As Integer
    Public Const IDX_MODEM As Short = CHILD_APP16
    Public g_bTraceFunctionEntry As Integer
    Public g_bTraceDetailedMsgs As Integer
    Public blnSecurityResetter As Boolean
    Public strSecurityLevel As String
    Public sSecurityB As String
    ''' <summary>
    ''' LOGOFF has the same value, 2, as LOGOUT_STATUS near the top of the module.
    ''' </summary>
    Public Enum eStatus
        LOGOFF = 2
    End Enum
    Public Enum ODBCENUM
        Access_Renamed = 0
        SQLServer = 1
    End Enum
    Public giTesterVerNo As Short
    Public g_IsADT As Boolean
    Public Structure Sub_office_group_structure
        Dim group_id As Integer
    End Structure

End Module
