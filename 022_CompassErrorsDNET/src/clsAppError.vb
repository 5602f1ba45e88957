''' <summary>
''' Holds numbered error codes and looks up their localized text through the shared
''' Internationalization localizer. Creating an instance initializes the localizer and selects the
''' Shell32/CompassErrors module, and finalization releases it, so lookups fall between construction
''' and collection. Message, Source and Code expose backing fields. AppError hands subscribers a
''' code and a message.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsAppError_NET.clsAppError")> _
Public Class clsAppError

    'Internal variables for Properties
    Private mMessage As String
    Private mSource As String
    Private mCode As Integer

    ''' <summary>
    ''' Both parameters are ByRef, so a handler can change the code or message it was given.
    ''' </summary>
    Public Delegate Sub AppErrorEventHandler(ByRef Errorcode As Integer, ByRef msg As String)
    Public Event AppError As AppErrorEventHandler

    ''' <summary>
    ''' Implicit members continue from the last explicit value: the 600 block ends at 614
    ''' (ERR_OPERATOR_CANNOT_DELETE_LOGGED_IN), the 700 block at 724 (ERR_PARSING_IMPORT_FILE), the
    ''' 900 block at 914, and ERR_FILE_NOT_FOUND is 1001. Inserting a member inside a block shifts
    ''' every later number in that block.
    ''' </summary>
    Enum COMPASS_ERROR_CODES
        ERR_NO_DATABASE_CONNECTION = 516
        ERR_CANNOT_CREATE_NEW_E2_DATABASE = 517
        RET_INVALID_OPERATOR_NAME = 600
        RET_MAX_RETRIES_EXCEEDED
        RET_INVALID_PASSWORD
        RET_INVALID_DOWNLOAD_DATABASE
        ERR_OPERATOR_NOT_VALID
        ERR_OPERATOR_UPDATE_FAILED
        ERR_DUPLICATE_OPERATOR_NAME
        ERR_BLANK_OPERATOR_NAME
        ERR_MASTER_DELETE_ERROR
        ERR_BLANK_OPERATOR_PASSWORD
        ERR_SECURITY_OPTION_NOT_FOUND
        ERR_OPERATOR_NOT_IN_EDIT_MODE
        ERR_OPERATOR_DOES_NOT_HAVE_PERMISSION
        ERR_OPERATOR_CANNOT_DELETE_SELF
        ERR_OPERATOR_CANNOT_DELETE_LOGGED_IN
        ERR_NO_SUBSCRIBER_DATA = 700
        ERR_INVALID_ACCOUNT_ID
        ERR_INVALID_ACCOUNT_NUMBER_SIZE
        ERR_DUPLICATE_ACCOUNT
        ERR_CANNOT_UPDATE_SUBSCRIBER_FIELD
        ERR_CANNOT_UPDATE_SUBSCRIBER
        ERR_COULD_NOT_DELETE_RECORD
        ERR_CANNOT_MARK_SUBSCRIBER_FOR_DELETION
        ERR_CANNOT_RESTORE_SUBSCRIBER
        ERR_CANNOT_DELETE_SUBSCRIBER_HISTORY
        ERR_CANNOT_PURGE_DELETED_SUBSCRIBER
        ERR_CANNOT_DEFAULT_SUBSCRIBER
        ERR_CANNOT_DEFAULT_DELETED_SUBSCRIBER
        ERR_CANNOT_COPY_SUBSCRIBER_TO_ITSELF
        ERR_CANNOT_COPY_SUBSCRIBER_NON_E2_DATA
        ERR_CANNOT_COPY_SUBSCRIBER_E2_DATA
        ERR_CANNOT_DELETE_NON_E2_DATA
        ERR_CANNOT_COPY_SUBSCRIBERS_PTRID_MISMATCH
        ERR_INVALID_PTRID
        ERR_CANNOT_SAVE_HISTORY
        WARN_ACCOUNT_ALREADY_IN_USE
        ERR_INVALID_PANEL_ID
        ERR_NO_PANEL_DATA
        ERR_CANNOT_IMPORT_TO_DELETED_SUBSCRIBER
        ERR_PARSING_IMPORT_FILE
        ERR_PRINT_NOT_AVAILABLE = 800
        ERR_CANNOT_ADD_NEW_RECEIVER_GROUP = 900
        ERR_CANNOT_DELETE_RECEIVER_GROUP
        ERR_CANNOT_GLOBALLY_RENAME_RECEIVER_GROUP
        ERR_CANNOT_UPDATE_RECEIVER_GROUP
        ERR_CANNOT_DELETE_CLASS
        ERR_CANNOT_UPDATE_CLASS
        ERR_CANNOT_UPDATE_STATION_DATA
        ERR_NO_STATION_DATA
        ERR_CANNOT_UPDATE_STATION_FIELD
        ERR_DUPLICATE_CLASS_NAME
        ERR_CLASS_NAME_IN_USE
        ERR_INVALID_IMPORT_SOURCE_ID
        ERR_CANNOT_DELETE_IMPORT_SOURCE
        ERR_CANNOT_UPDATE_IMPORT_SOURCE
        ERR_NO_IMPORT_SOURCE_DATA
        ERR_INVALID_FILE = 1000
        ERR_FILE_NOT_FOUND
    End Enum

    ''' <summary>
    ''' The code is passed to the localizer with the "_R" suffix and looked up in this class's own module
    ''' and section (Shell32, CompassErrors); the module setting that other parts share is put back after.
    ''' </summary>
    Public ReadOnly Property Description(ByVal Errorcode As Integer) As String

        Get
            Dim strModule As String = Internationalization.m_strModuleName
            Dim strSection As String = Internationalization.m_strSpecificSection
            Internationalization.SetI8NModule("Shell32", "CompassErrors")
            ' The raw integer is passed as given, so a code outside COMPASS_ERROR_CODES still
            ' reaches the localizer.
            Description = Internationalization.I18N(Errorcode, "_R")
            Internationalization.SetI8NModule(strModule, strSection)
        End Get
    End Property
    Public ReadOnly Property Message() As String

        Get
            Message = mMessage
        End Get
    End Property
    Public ReadOnly Property Source() As String

        Get
            Source = mSource
        End Get
    End Property

    Public ReadOnly Property Code() As String

        Get
            ' mCode is an Integer, so the String result is the number converted to text, e.g. 604
            ' becomes "604".
            Code = mCode
        End Get
    End Property

    Public Function RaiseWarning() As Object

    End Function

    Public Function RaiseInfo() As Object

    End Function


    Private Sub Class_Initialize_Renamed()
        Internationalization.InitLocalizer()
        Internationalization.SetI8NModule("Shell32", "CompassErrors")
    End Sub
    Public Sub New()
        MyBase.New()
        ' The localizer is initialized before a module is selected on it, so Description works on
        ' a freshly built instance.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        Internationalization.ReleaseLocalizer()

    End Sub
    Protected Overrides Sub Finalize()
        ' The localizer is released when the garbage collector finalizes the instance, before the
        ' base finalizer runs; the timing follows the collector, not the last use of the object.
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub


End Class
