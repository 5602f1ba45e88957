Imports VB = Microsoft.VisualBasic
Imports System
Imports ADODB
Imports CompassUtil.General
Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.InteropServices
Imports SystemUtilityDNET
''' <summary>
''' Holds the connection strings shared by every caller in this assembly.
''' </summary>
Friend Module PanelDb
    
    '    Constants that specify the database provider that should be used.
    Private Const PROVIDER_JET40 As Short = 0
    ''' <summary>
    ''' A DBProvider value that is missing or not numeric falls back to PROVIDER_JET40.
    ''' </summary>
    Private Const PROVIDER_SQLSERVER As Short = 1
    Private Const DBPROVIDER_SUBKEY As String = "DBProvider"
    ''' <summary>
    ''' Set to -1 (True) after a successful open and reset to 0 at the start of each attempt.
    ''' </summary>
    Public gConnectionStringValid As Short

    '  The path in the registry where shell settings are found
    Private Const REGPATH_SHELL As String = "Software\Honeywell\COMPASS\Shell"
    '  The path in the registry where database connection strings are found
    Private Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Private Const REGKEY_DOWNLOAD As String = "DownloadOS"  'Set by Firmware on Midas Restart
    Private Const REGKEY_E20001 As String = "E20001OS"
    Private Const REGKEY_FIXED As String = "FixedOS"        'Set by Firmware on Midas Restart
    Private Const REGKEY_HISTORY As String = "HistoryOS"
    Private Const REGKEY_PANELSUPP As String = "PanelSuppOS"

    ''' <summary>
    ''' Both strings stay empty until set_E2_connection_strings runs. Callers test
    ''' gStr_connect_E2_write against vbNullString to decide whether to call it.
    ''' </summary>
    Public gStr_connect_E2 As String
    Public gStr_connect_E2_write As String

    ''' <summary>
    ''' The owner window handed to GetSqlPath: 0, the desktop (user32 is not there under Mono).
    ''' </summary>
    Public Function GetDesktopWindow() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Returns -1 when CN is open. If CN is passed as Nothing, a connection is opened with
    ''' gStr_connect_E2 and handed back through the ByRef argument.
    ''' </summary>
    Public Function checkConnection(ByRef CN As ADODB.Connection) As Short
        '    Ensures Database connectivity and returns the connection
        '    handle to be used
        'If CN is nothing, assume that the connection has not been
        'opened for us. Create a connection and open it for the
        'caller.
        Dim openConn As Object
        If CN Is Nothing Then
            CN = New ADODB.Connection
            CN = OpenConnection(gStr_connect_E2)
        End If
        
        If CN.State = ObjectStateEnum.adStateOpen Then
            checkConnection = -1
        Else
            checkConnection = openConn
            CN.close()
            
        End If
        
    End Function
    
    Public Function OpenConnection(ByRef ConnectionString As String) As ADODB.Connection
        '    Open a database connection using the specified connection string
        'add line specific error handler
        On Error GoTo OpenConnection_Error
        Dim errNoConnection As Object
        
        ' Cleared first, so a failed open leaves it at 0.
        gConnectionStringValid = 0
        
        Dim tempConnection As ADODB.Connection
        tempConnection = New ADODB.Connection
        tempConnection.ConnectionString = ConnectionString
            tempConnection.Open()
            
            If tempConnection.State = ObjectStateEnum.adStateOpen Then
                '      Not really a sanity check, but may catch a bug sometime
                gConnectionStringValid = -1
                OpenConnection = tempConnection
        End If
OpenConnection_Exit:
        Exit Function
OpenConnection_Error: 
        '    Trap errors and raise an error to the caller.
        My.Application.Log.WriteEntry(Err.Description & "(" & Err.Number & ")", TraceEventType.Warning)
        Err.Raise(Err.Number, "DBE20001, ERR_NO_DATABASE_CONNECTION")
        Resume OpenConnection_Exit
        Resume
        
    End Function
    
    Public Function set_E2_connection_strings(ByVal e2_file As String) As String
        Dim RegObj As CRegistry
        Dim panelSupport_file As Object
        Dim controllerSyncDir As Object
        Dim chk_connect_type As Object
        
        
        RegObj = New CRegistry
        RegObj.key = REGPATH_SHELL
        Dim DBProvider As Short
        Dim DBProviderString As String
        DBProviderString = RegObj.GetValue(DBPROVIDER_SUBKEY)
        ' A numeric value outside the Short range, such as 40000, makes CShort throw.
        If Not IsNumeric(DBProviderString) Then
            DBProvider = PROVIDER_JET40
        Else
            DBProvider = CShort(DBProviderString)
        End If
        chk_connect_type = DBProvider
        ' Any non-zero provider value takes the SQL Server branch, not only 1.
        If chk_connect_type Then
            ' Get the SqlServer connstring from the registry.
            RegObj = New CRegistry
            RegObj.key = REGPATH_CONN_STRING
            
            controllerSyncDir = RegObj.GetSqlPath(GetDesktopWindow)
            gStr_connect_E2_write = controllerSyncDir
            gStr_connect_E2 = controllerSyncDir
        Else
            Dim dbDir As String
            dbDir = "c:\compass\database\E20001.mdb"

            panelSupport_file = "c:\compass\Exe\system.mda"
            RegObj = New CRegistry
            RegObj.key = REGPATH_CONN_STRING
            ' Both branches read the string from REGPATH_CONN_STRING, so the read and write
            ' strings are always equal.
            gStr_connect_E2_write = RegObj.GetSqlPath(GetDesktopWindow)
            gStr_connect_E2 = gStr_connect_E2_write
        End If
        
    End Function
End Module
