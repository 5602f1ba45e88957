' Defines numeric permission ids for window-based applications, plus enums that give some of the
' same ids other names. Each enum member takes its value from a constant, so a member and its
' constant compare equal.
Option Strict Off
Option Explicit On
Module SECURITY
	'* Security constants for Window-based applications
	
	Public Const MASTER As Short = 1
	Public Const ZONE_SCREEN_ENABLED As Short = 2
	Public Const HISTORY_SCREEN_ENABLED As Short = 3
	Public Const USER_SCREEN_ENABLED As Short = 4
	Public Const ADD_USERS As Short = 5
	Public Const MODIFY_USERS As Short = 6
	''' <summary>
	''' The ids are not in declaration order and not contiguous: this one is 29, and no constant
	''' here takes 7 or 12.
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
	Public Const CONVERT_Renamed As Short = 18
    Public Const VIEW_CSID_IN_PANELS As Short = 19
    Public Const CHANGE_CSID_IN_PANELS As Short = 20
    Public Const EDIT_IMPORT_SUBSCRIBER As Short = 21
    Public Const IMPORT_EXPORT_PANELS As Short = 22
    Public Const COMMUNICATIONS As Short = 23
    Public Const REPORT As Short = 24
    Public Const DEVICE_OR_IP As Short = 25
    Public Const MIGRATE_ACCOUNT As Short = 27
    ''' <summary>
    ''' READ_ONLY is 26 while the line above is 27, so code should compare values, not rely on their
    ''' position in this list.
    ''' </summary>
    Public Const READ_ONLY As Short = 26
    Public Const USER_TYPE As Short = 28
    ' The same option ids under the names the customer and template forms use.
    Public Enum eUIFId
        UIFID_ADD_SUBSCRIBER = ADD_SUBSCRIBER
        UIFID_EDIT_SUBSCRIBER = EDIT_SUBSCRIBER
        UIFID_DELETE_SUBSCRIBER = DELETE_SUBSCRIBER
        UIFID_ACCESS_PANELS = ACCESS_PANELS
        UIFID_PRINT = PRINT_DATA
    End Enum
    ''' <summary>
    ''' Aliases for ids used in subscriber field-level checks; each equals the constant it names.
    ''' </summary>
    Public Enum euiFieldSecurity
        SUB_MASTER = MASTER
        SUB_TEMPLATE_SCREEN = DEFAULT_SCREEN_ENABLED
        SUB_MIGRATE_PANELS = MIGRATE_PANELS
        SUB_COMMUNICATIONS = COMMUNICATIONS
    End Enum
    ''' <summary>
    ''' Template permissions reuse the subscriber delete and access ids, so DELETE_TEMPLATES tests
    ''' the same id (10) as DELETE_SUBSCRIBER.
    ''' </summary>
    Public Enum SecuritySettings
        DELETE_TEMPLATES = DELETE_SUBSCRIBER
        ACCESS_TEMPLATES = ACCESS_PANELS
    End Enum
End Module
