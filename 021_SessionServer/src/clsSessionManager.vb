' Tracks logged-in sessions and issues login requests. LoginRequest hands out numbered request
' objects pre-filled with the previous operator name, and Login validates the operator through
' CompassStationServer, adds a clsSession to the clsSessions list via addNewSession, and remembers
' the request for the next LoginRequest. isValid, SessionItem and count all read that same list,
' which the constructor creates. BitmapPath reads its setting through the command-line option
' helper and writes changes to both an INI file and the registry.
Option Strict Off
Option Explicit On
Imports PTServerDNET
Imports SystemUtilityDNET
Imports CompassStationServer
Imports ADODB
<System.Runtime.InteropServices.ProgId("clsSessionManager_NET.clsSessionManager")> Public Class clsSessionManager

    Private WithEvents mSessionList As clsSessions
    Private mSessionCount As Integer

    Private mLoginRequestList As Collection
    Private mLoginRequestCount As Integer

    Private mLastRequest As clsLoginRequest

    Public ReadOnly Property SessionList() As clsSessions
        Get
            SessionList = mSessionList
        End Get
    End Property

    Public Property BitmapPath() As String
        Get
            Dim idxBitmapPath As String
            Dim KeyBitmapPath As String
            Dim defBitmapPath As String
            Dim delimBitmapPath As String

            idxBitmapPath = "bitmaps"
            KeyBitmapPath = "bitmap_path"
            defBitmapPath = My.Application.Info.DirectoryPath & "\..\BITMAPS\"
            delimBitmapPath = "\"

            ' This passes the section and key names, a default of a BITMAPS folder one level above
            ' the application directory, and a backslash delimiter to the option helper.
            BitmapPath = CStr(get_command_line_option(idxBitmapPath, KeyBitmapPath, defBitmapPath, delimBitmapPath, Nothing))
        End Get
        Set(ByVal Value As String)
            Dim objINIFile As clsIniFile
            objINIFile = New SystemUtilityDNET.clsIniFile
            If objINIFile Is Nothing = False Then
                objINIFile.ini_write("bitmaps", "bitmap_path Directory", Value)
                objINIFile = Nothing
            End If
            ' The INI key written here is "bitmap_path Directory", and the value is also stored
            ' under the Shell registry key.
            WriteRegistry(Value, "Software\Honeywell\COMPASS\Shell", "BitmapPath")
        End Set
    End Property

    ' New Functions
    Function DSNList() As ADODB.Recordset
    End Function

    Function Login(ByRef newRequest As clsLoginRequest) As clsSession
        ' Verify User and Password
        Dim CurrentOperator As CompassStationServer.clsOperator

        Dim DatabasePath As String
        Dim Fixedpath As String
        Dim dbProvider As Short
        Dim OperatorName As String
        Dim OperatorPassword As String

        Dim newSession As clsSession
        Dim rc As Boolean
        On Error GoTo ErrorHandler

        LogTraceInfo(0, "SessionServer->Login", "Function Entry")
        If newRequest Is Nothing Then LogTraceInfo(0, "SessionServer->Login", "newRequest Is Nothing")

        ' RetryCount is bumped on each attempt, so values 0, 1 and 2 pass (becoming 1, 2 and 3),
        ' while a fourth call arriving with 3 raises error 100. The handler re-raises that error,
        ' and mLastRequest is left unchanged.
        If newRequest.RetryCount >= 3 Then
            Err.Raise(100)
            Exit Function
        Else
            newRequest.RetryCount = newRequest.RetryCount + 1
        End If

        DatabasePath = newRequest.DownloadDatabasePath

        LogTraceInfo(0, "SessionServer->Login", "DownloadPath = " & DatabasePath)

        CurrentOperator = New CompassStationServer.clsOperator

        ' The name is right-trimmed and both name and password are upper-cased before validation,
        ' so the check ignores letter case.
        OperatorName = UCase(RTrim(newRequest.OperatorName))
        OperatorPassword = UCase(newRequest.OperatorPassword)

        LogTraceInfo(0, "SessionServer->Login", "B4 Validate OperatorName =" & OperatorName)

        rc = CurrentOperator.Validate(OperatorName, OperatorPassword)

        LogTraceInfo(0, "SessionServer->Login", "aFTER Validate rc =" & CStr(rc))

        If rc Then
            LogTraceInfo(0, "SessionServer->Login", "b4  CurrentOperator.Load")
            ' After a successful validation, the database password for the operator replaces the
            ' typed one and is used to load the operator record.
            OperatorPassword = CurrentOperator.GetDBPassword(OperatorName)
            CurrentOperator.Load(0, OperatorName, OperatorPassword)
            OperatorName = newRequest.OperatorName
            Fixedpath = newRequest.Fixedpath
            dbProvider = newRequest.DBProvider
            newSession = addNewSession()

            If newSession Is Nothing = False Then
                With newSession
                    .DatabasePath = DatabasePath
                    .Fixedpath = Fixedpath
                    .DBProvider = dbProvider
                    .LoginDate = Now
                    .Operator_Renamed = CurrentOperator
                    .CommandLine = newRequest.CommandLine
                End With
            End If

            ' When validation fails, Login returns Nothing, but the request is still saved below
            ' as the last request.
            Login = newSession
        End If
        ' Save this as the Users Last or Default request settings
        mLastRequest = newRequest

        Exit Function

ErrorHandler:
        Select Case Err.Number

        End Select

        ' No error numbers are special-cased, so every error, including the retry limit, is
        ' re-raised to the caller with its original number, source and description.
        Err.Raise(Err.Number, Err.Source, Err.Description)

        Exit Function

    End Function

    Public Function LoginRequest() As clsLoginRequest
        LogTraceInfo(0, "SessionServer->clsSessionManager->command_Line_Get", "Funcion Entry")
        ' Request ids run 1, 2, 3 and so on for the lifetime of this manager. CShort raises an
        ' overflow once the count passes 32767.
        mLoginRequestCount = mLoginRequestCount + 1
        Dim newRequest As New clsLoginRequest
        newRequest.Id = CShort(mLoginRequestCount)
        ' Only the operator name carries over from the previous request; other fields keep the
        ' clsLoginRequest defaults.
        If Not mLastRequest Is Nothing Then
            newRequest.OperatorName = mLastRequest.OperatorName
        End If
        LoginRequest = newRequest
    End Function

    Private Sub mSessionList_AddItem(ByRef SessionIdStr As String) Handles mSessionList.AddItem
    End Sub

    Private Sub mSessionList_RemoveItem(ByRef SessionIdStr As String) Handles mSessionList.RemoveItem
    End Sub

    Private Function addNewSession() As clsSession
        Dim newSession As clsSession
        On Error GoTo ErrorHandler
        newSession = New clsSession
        LogTraceInfo(0, "SessionServer->clsSessionManager->addNewSession", "Funcion Entry")
        ' The running count doubles as the new session's key in clsSessions and as its Id, so the
        ' first session added gets 1.
        mSessionCount = mSessionCount + 1
        mSessionList.Add((mSessionCount))
        newSession = mSessionList.Item(mSessionCount)
100:    If Not newSession Is Nothing Then
            With newSession
                .Id = mSessionCount
            End With
101:
102:        addNewSession = newSession
        End If


        Exit Function

ErrorHandler:
        Select Case Err.Number

        End Select

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Exit Function

    End Function

    Private Function editSession()

    End Function

    Private Function RemoveSession()
        ' This lowers the counter, so a later addNewSession reuses the next number from the
        ' reduced count.
        mSessionCount = mSessionCount - 1
    End Function

    Function Logout(ByRef session_id As Integer)

    End Function

    Public Function isValid(ByRef sessionId As Integer) As Short
        Dim sess As clsSession
        On Error GoTo ErrorHandler

        ' CStr makes this a lookup by string key. A missing key raises an error, which the handler
        ' below turns into 0, so callers get 1 for a known session and 0 otherwise.
        sess = mSessionList.Item(CStr(sessionId))
        If sess Is Nothing Then
            isValid = 0
        Else
            isValid = 1
        End If

        Exit Function

ErrorHandler:
        Select Case Err.Number
        End Select

        isValid = 0


        Exit Function
    End Function

    Public Function SessionItem(ByRef sessionId As Integer) As clsSession
        ' The integer is passed to the collection as-is, not converted to a key string as in
        ' isValid.
        SessionItem = mSessionList.Item(sessionId)
    End Function

    Public Function count() As Integer
        count = mSessionList.count()
    End Function

    Public Function RequestCount() As Integer
        RequestCount = mLoginRequestCount
    End Function

    Private Sub Class_Initialize_Renamed()
        ' The list must exist before Login, isValid or count run, because each of them
        ' dereferences mSessionList.
        If mSessionList Is Nothing Then
            mSessionList = New clsSessions
        End If
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        mSessionList = Nothing
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class
