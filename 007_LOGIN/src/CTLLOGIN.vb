' Provides a login user control that gets a session from a session manager, either silently from
' command-line credentials or by showing a password form until login succeeds, the user cancels or
' retries run out. Set the Commandline property before Show or newSession, because it parses the
' flags Show reads: skipping the form, the credentials, the change-database and hybrid-select
' options, and the develop and no-UI globals. Show builds the login request and drives the form
' through ShowPasswordForm. ShowPasswordForm either waits modally or pumps messages until the form
' signals a named event. Show stores the session in mobjSession for newSession to return, and it
' ends by replacing the password form with a new one.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Runtime.InteropServices
''' <summary>
''' The ProgId is the name under which COM clients create this control.
''' </summary>
<ProgIdAttribute("ctlLogin_NET.ctlLogin")> Public Class ctlLogin
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' This must run after InitializeComponent and before any property setter or Show, because
		' it creates the password form that SetUserName, SetPassword, SetLogOutOPtion and Show all
		' write to, and it records the platform that ShowPasswordForm branches on.
		UserControl_Initialize()
	End Sub

	''' <summary>
	''' The field layout matches the Win32 SECURITY_ATTRIBUTES record that CreateEvent takes by
	''' reference.
	''' </summary>
	Private Structure SECURITY_ATTRIBUTES
		Dim nLength As Integer
		Dim lpSecurityDescriptor As Integer
		Dim bInheritHandle As Integer
	End Structure
	
	''' <summary>
	''' The field layout matches the Win32 OSVERSIONINFO record, with the service-pack text
	''' marshalled as a fixed 128-character array.
	''' </summary>
	Private Structure OSVERSIONINFO
		Dim dwOSVersionInfoSize As Integer
		Dim dwMajorVersion As Integer
		Dim dwMinorVersion As Integer
		Dim dwBuildNumber As Integer
		Dim dwPlatformId As Integer
		<VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128)> Dim szCSDVersion() As Char
	End Structure
	
    ' Constants --------------------------------------------------------'
    Private Const WIN95_System_Found As Short = 1
	''' <summary>
	''' These values match the PlatformID codes returned by Environment.OSVersion.Platform
	''' (Win32Windows is 1 and Win32NT is 2), which getVersion stores in m_lVersionInfo.
	''' </summary>
	Private Const WINNT_System_Found As Short = 2
	' DATA MEMBERS -----------------------------------------------------'
	Private m_lVersionInfo As Integer
	Private m_bDisableHybridSelect As Boolean
	Private m_bNoLoginScreen As Boolean
        Private m_objFrmPassword As FrmPassword
	Private m_bChangeDatabase As Boolean
	Private m_strUserName As String
	Private m_strUserPassword As String
	
	Private mobjSession As SessionServer.clsSession
	Private msstest As SessionServer.Connector
	Private mobjSessionManager As SessionServer.clsSessionManager
	''' <summary>
	''' Show sets this to 0 on entry and to True (stored as -1) on every exit path, including after
	''' an error.
	''' </summary>
	Private mLoginComplete As Short
	''' <summary>
	''' This is copied from the form's UserCancelled after each form step, so callers can tell a
	''' cancel apart from a failed login.
	''' </summary>
	Private mOperatorCancelled As Short
	Private mCommandline As String
	
	Private Declare Function GetComputerName Lib "kernel32"  Alias "GetComputerNameA"(ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
	Private Declare Function GetVersionExA Lib "kernel32" (ByRef lpVersionInformation As OSVERSIONINFO) As Short
	
	Private Const CHANGE_DATABASE As String = "ChangeDatabase"
	
	''' <summary>
	''' This is passed to LogOperatorHistory as the kind of event being recorded after a successful
	''' login.
	''' </summary>
	Private Const LOGIN_Renamed As Short = 1
	Private Const LOGOUT As Short = 2

	Private Declare Function CreateEvent Lib "kernel32" Alias "CreateEventA" (ByRef lpEventAttributes As SECURITY_ATTRIBUTES, ByVal bManualReset As Integer, ByVal bInitialState As Integer, ByVal lpName As String) As Integer
	Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
	Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
	Private Declare Function ResetEvent Lib "kernel32" (ByVal hEvent As Integer) As Integer
	
	Public ReadOnly Property OperatorCancelled() As Short
		
		Get
			OperatorCancelled = mOperatorCancelled
		End Get

	End Property
	
	Public WriteOnly Property Commandline() As String

        Set(ByVal Value As String)
            Dim strTmp As String

            On Error GoTo LError
            ' A missing option yields the default "0", so hybrid select stays enabled; only a
            ' value that converts to exactly 1 (for example "1" or "1.0") disables it. A numeric
            ' value too large for a Short jumps to LError and skips every later flag.
            strTmp = command_line_get("DisableSelectHybrid", "0", Value)
            m_bDisableHybridSelect = False
            If IsNumeric(strTmp) Then
                If CShort(strTmp) = 1 Then
                    m_bDisableHybridSelect = True
                End If
            End If

            strTmp = command_line_get("NoLoginScreen", "0", Value)
            ' A non-numeric NoLoginScreen value leaves m_bNoLoginScreen as it was, while any
            ' positive number, for example "2", turns on silent login.
            If IsNumeric(strTmp) Then
                m_bNoLoginScreen = IIf(CInt(strTmp) > 0, True, False)

                If m_bNoLoginScreen Then
                    ' If either option is absent, the field gets Nothing and Show passes that on
                    ' to the login request unchanged.
                    m_strUserPassword = command_line_get("Password", Nothing, Value)
                    m_strUserName = command_line_get("UserName", Nothing, Value)
                End If
            End If

            ' This is a case-sensitive substring test on the whole line. It only ever sets the
            ' flag, so a later command line without the word does not clear it.
            If InStr(Value, CHANGE_DATABASE) Then
                m_bChangeDatabase = True
            End If

            ' These set shared globals, not members, so every other user of g_bDevelop and
            ' g_bDoNotShowUI sees the last command line assigned here.
            If InStr(Value, "/develop") Then
                g_bDevelop = True
            Else
                g_bDevelop = False
            End If
            If InStr(Value, "/DoNotShowUI") Then
                g_bDoNotShowUI = True
            Else
                g_bDoNotShowUI = False
            End If
            ' The raw line is kept so that Show can pass it on to the login request.
            mCommandline = Value
            Exit Property

LError:
            LogTraceError(0, "Login.ocx->Let Commandline", Err.Description, Err.Number)

        End Set
	End Property
	
	' ---------------------------------------------------------------'
	' PROCEDURE : newSession
	' Description : Returns the current session. If there is none yet,
	' we simply attempt to log the user in (create a session).
	' ---------------------------------------------------------------'
    Public ReadOnly Property newSession(Optional ByVal mySessionmanager As SessionServer.clsSessionManager = Nothing) As SessionServer.clsSession
        Get
            LogTraceInfo(0, "Get newSession", "Function Entry")
            ' A session manager passed here replaces the current one, and Show then uses it
            ' instead of creating a Connector.
            If Not mySessionmanager Is Nothing Then
                mobjSessionManager = mySessionmanager
            End If

            If Not mobjSession Is Nothing Then
                newSession = mobjSession
                Exit Property
            End If

            ' After Show, the session can still be Nothing: the user cancelled, the retries ran
            ' out, /DoNotShowUI skipped the form, or an error occurred.
            Show()
            newSession = mobjSession
        End Get
	End Property

    Public ReadOnly Property LoginComplete() As Short
        Get
            LogTraceInfo(0, "Get LoginComplete", "Function entry")
            LoginComplete = mLoginComplete
        End Get
    End Property

    Public WriteOnly Property SetUserName()
        Set(ByVal Value)
            ' These three setters write straight to the current password form instance, which Show
            ' disposes and replaces at its end.
            m_objFrmPassword.mUserName = Value
        End Set
    End Property
    Public WriteOnly Property SetPassword()
        Set(ByVal Value)
            m_objFrmPassword.mPassword = Value
        End Set
    End Property
    Public WriteOnly Property SetLogOutOPtion()
        Set(ByVal Value)
            m_objFrmPassword.mLoginOption = Value

        End Set
    End Property
    Public Function Show()
        '
        Dim intRetryCount As Short
        Dim strComputerName As String

        On Error GoTo LError

        LogTraceInfo(0, "Login.ocx Show", "Function Show Entry")
        ' tryAgain uses VB's True value of -1, so the loop test tryAgain = True holds on the first
        ' pass.
        tryAgain = -1 ' Set to true indicates to try again 
        mLoginComplete = 0

        LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>b4 Call InitLanguageStrings")
        InitLanguageStrings()
        ' A Connector is created only when no session manager was supplied through newSession.
        ' Later calls then reuse it.
        If mobjSessionManager Is Nothing Then
            LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>b4 Set msstest = New SessionServer.Connector")
            msstest = New SessionServer.Connector

            LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>b4 Set mobjSessionManager = msstest.SessionManager")
            mobjSessionManager = msstest.SessionManager
        End If

        LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>b4 Set mobjLoginRequest = mobjSessionManager.LoginRequest")
        mobjLoginRequest = mobjSessionManager.LoginRequest
        LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>After Set mobjLoginRequest = mobjSessionManager.LoginRequest")
        mobjLoginRequest.CommandLine = mCommandline
        ' The case-insensitive check keeps a command line carrying /Password= out of the trace
        ' log.
        If InStr(1, mCommandline, "/Password=", CompareMethod.Text) Then
            LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>mobjLoginRequest.Commandline set (not logged, contains a password)")
        Else
            LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>mobjLoginRequest.Commandline = " & mCommandline)
        End If
        If m_bNoLoginScreen Then

            LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>m_bNoLoginScreen is true ")
            mobjLoginRequest.OperatorName = m_strUserName
            mobjLoginRequest.OperatorPassword(m_strUserPassword)
            mobjLoginRequest.Fixedpath = My.Application.Info.DirectoryPath
            mobjSession = mobjSessionManager.Login(mobjLoginRequest)

            'Otherwise create the login window and display it.
        Else
            LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>m_bNoLoginScreen is False ")
            tryAgain = -1 'Set to true indicates to try again 

            ' The loop stops after a successful login, a cancel, or once the request reports three
            ' or more retries. The request itself advances RetryCount on each failed Login call.
            While tryAgain = True And intRetryCount < 3
                m_objFrmPassword.SetChangeDatabase = m_bChangeDatabase
                m_objFrmPassword.DisableHybridSelect = m_bDisableHybridSelect
                ' The form is handed the login request before it is shown, so the credentials
                ' entered are written into that same request object.
                m_objFrmPassword.Component(mobjLoginRequest)
                mOperatorCancelled = m_objFrmPassword.UserCancelled
                ' A cancel reported before the form is shown ends the loop only on a retry. On the
                ' first pass the form is still displayed.
                If mOperatorCancelled And intRetryCount > 0 Then
                    tryAgain = False
                    Exit While
                End If

                ' With /DoNotShowUI the loop exits before any login attempt, so mobjSession stays
                ' as it was.
                If g_bDoNotShowUI = True Then
                    Exit While 'bypass loading the Password window when no UI is to be shown

                End If
                LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>b4 calling Call ShowPasswordForm")

                Call ShowPasswordForm()

                mOperatorCancelled = m_objFrmPassword.UserCancelled
                LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>mOperatorCancelled = " & mOperatorCancelled)
                If mOperatorCancelled Then
                    tryAgain = False
                    Exit While
                End If

                LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>b4 Set mobjSession = mobjSessionManager.LOGIN(mobjLoginRequest)")
                mobjSession = mobjSessionManager.Login(mobjLoginRequest)
                LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>After Set mobjSession = mobjSessionManager.LOGIN(mobjLoginRequest)")

                If Not mobjLoginRequest Is Nothing Then
                    intRetryCount = mobjLoginRequest.RetryCount
                    LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>retrycount = " & intRetryCount)
                Else
                    LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>mobjLoginRequest Is Nothing")
                End If

                If mobjSession Is Nothing Then
                    tryAgain = True
                    LogTraceInfo(0, "Login.ocx->ctlLogin.ctl", "Function Show=>tryAgain = True")
                    ' Once RetryCount exceeds 2, the user is told and the form is disposed.
                    ' intRetryCount is also at least 3, so the While test ends the loop.
                    If mobjLoginRequest.RetryCount > 2 Then
                        MsgBox(I18N(1, "The maximum amount of signon attempts has been exceeded! Please contact your system administrator if you are having trouble with your password."), MsgBoxStyle.Critical, I18N(2, "Compass 2.0 Downloader"))
                        m_objFrmPassword.Dispose()
                    End If
                Else
                    tryAgain = False
                    strComputerName = ComputerName
                    ' The operator history gets the login event, the operator id, the session's
                    ' login date and this machine's name.
                    mobjSession.Operator_Renamed.LogOperatorHistory(LOGIN_Renamed, mobjSession.Operator_Renamed.id, mobjSession.LoginDate, strComputerName, Nothing)
                End If
            End While

        End If

LExit:
        mLoginComplete = True

        ' The password form is first created in UserControl_Initialize, disposed here and
        ' replaced by a new one for the next call. SetUserName, SetPassword and SetLogOutOPtion
        ' write to the current form, so they apply to the next Show.
        m_objFrmPassword.Dispose()
        m_objFrmPassword = New FrmPassword
        Exit Function
LError:
        ' VB error 9 is "subscript out of range". Here it is reported to the user as an
        ' incompatible database before being logged.
        If Err.Number = 9 Then
            System.Windows.Forms.MessageBox.Show("The chosen Database is not compatible with this version of Compass 2.0. Please choose a compatible database or contact technical Support.", DOWNLOAD_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        LogTraceError(0, "Login.ocx->Function Show", Err.Description, Err.Number)
        ' Errors still go through LExit, so mLoginComplete is set and the form is renewed.
        GoTo LExit

    End Function

    '---------------------------------------------------------------'
	' PROCEDURE : ShowPasswordForm
	' Description : This procedure displays the password form.
	'---------------------------------------------------------------'
	Private Sub ShowPasswordForm()

        Dim Sec As SECURITY_ATTRIBUTES
        Dim sync_done As Integer ' handle to event object
        Dim returnValue As Integer
        Dim loopExit As Boolean
        On Error GoTo LError
		LogTraceInfo(0, "ShowPasswordForm", "Function Entry")
		' On NT-family platforms the form is shown modelessly and dismissal is detected through a
		' named Win32 event. Other platforms use a modal dialog.
		If m_lVersionInfo = WINNT_System_Found Then
            ' Create the "ShellLoginDismiss" event object
            sync_done = CreateEvent(Sec, -1, 0, "ShellLoginDismiss")
            'First, reset the event     '
            ResetEvent(sync_done)

            ' The form receives the event handle, so it can signal it when it closes and end the
            ' wait loop below.
            loopExit = True
            m_objFrmPassword.SetUnloadEvent = sync_done
            m_objFrmPassword.Show()
            ' A nonzero RetryCount means a previous attempt failed, so the retry message is shown.
            If mobjLoginRequest.RetryCount > 0 Then
                ' Invalid Logon Attempt.  Try Again.
                m_objFrmPassword.lblMessage2.Text = I18N(11, "Invalid Logon Attempt.  Try Again.")
                m_objFrmPassword.lblMessage2.Visible = True
            Else
                m_objFrmPassword.lblMessage2.Visible = False
            End If

            ' The loop waits 2 ms at a time. A result of 258 (WAIT_TIMEOUT) pumps Windows messages
            ' so the modeless form stays responsive, and a result of 0 (WAIT_OBJECT_0) means the
            ' event was signalled, so the loop ends.
            While loopExit
                'Check the event again     '
                returnValue = WaitForSingleObject(sync_done, 2)
                If returnValue = 258 Then
                    System.Windows.Forms.Application.DoEvents()
                End If

                If returnValue = 0 Then
                    loopExit = False
                End If
            End While
            ' The event handle is closed on both the normal and the error path.
            CloseHandle(sync_done)
        Else

            ' -1 tells the form there is no event to signal, because ShowDialog itself blocks
            ' until the form closes.
            m_objFrmPassword.SetUnloadEvent = -1

            ' While the login screen is displayed, the login control waits
            m_objFrmPassword.ShowDialog()
        End If
        Exit Sub
LError:
        LogTraceError(0, "Login.ocx->ShowPasswordForm", Err.Description, Err.Number)
        If sync_done <> 0 Then CloseHandle(sync_done)


End Sub
	
	Private Function getVersion() As Integer
        '
        Dim os_type As OSVERSIONINFO

        On Error GoTo LError
        ' The PlatformID enum value is returned as an Integer. On error the result is 0, which
        ' matches neither platform constant, so ShowPasswordForm takes the modal branch.
        getVersion = Environment.OSVersion.Platform
        Exit Function

LError:
        LogTraceError(0, "Login.ocx->getVersion", Err.Description, Err.Number)

    End Function
	
	
	Private Sub UserControl_Initialize()
		'
		On Error GoTo LError
		
		LogTraceInfo(0, "UserControl_Initialize ", "Function Entry")
		m_lVersionInfo = getVersion
		m_objFrmPassword = New FrmPassword
		
LExit:
        LogTraceInfo(0, "UserControl_Initialize ", "Function EXIT")
        Exit Sub
LError:
        LogTraceError(0, "Login.ocx->UserControl_Initialize", Err.Description, Err.Number)
        GoTo LExit
    End Sub
	
	''' <summary>
	''' Example: with the option "UserName" and the line "/NoLoginScreen=1 /UserName=bob
	''' /Password=x", the option becomes "/UserName=", which is found at position 18. The next space
	''' is at 31, so the code takes Mid from position 28 for 31-18-10 = 3 characters, giving "bob".
	''' </summary>
	Private Function command_line_get(ByVal command_option As String, ByVal DEFAULT_Renamed As Object, ByVal cmdArg As String) As Object
		'-------------------------------------------------------------------------------'
		' PROCEDURE : command_line_get                                                  '
		' Description: used to assign the application variables entered in
		'    command line, in case of Update from TPO Disk
		' Input: String argument containing option tag, default value
		'        for the specified tag, and string containing the command arguments
		' Output: Variant - value associated with character to right of a "/"
		'   option, e.g. /o value1
		'-------------------------------------------------------------------------------'
		On Error GoTo LError
		
		LogTraceInfo(0, "command_line_get", "within command_line_get")
		
		' Init strOption
		Dim strOption As Object
		Dim intTmp1, intTmp2 As Short
		
		' An option name containing a space returns an empty string, not the default.
		If InStr(command_option, " ") Then
			command_line_get = ""
			Exit Function
		End If
		
		If Strings.Right(command_option, 1) <> "=" Then
			command_option = command_option & "="
            LogTraceInfo(0, "command_line_get", "command_option = " & command_option)
        End If
		
		If Strings.Left(command_option, 1) <> "/" Then ' Add "/" before option if missing
            command_option = "/" & command_option
        End If
		
		' The search ignores case, and the value stops at the first following space, so a value
		' with spaces is cut short. A missing option returns DEFAULT_Renamed, which may be
		' Nothing.
		If InStr(1, cmdArg, command_option, CompareMethod.Text) Then
			intTmp1 = InStr(1, cmdArg, command_option, CompareMethod.Text)
			intTmp2 = InStr(intTmp1, cmdArg, " ")
			
			If intTmp2 = 0 Then
				strOption = Mid(cmdArg, intTmp1 + Len(command_option))
			Else
				strOption = Mid(cmdArg, intTmp1 + Len(command_option), intTmp2 - intTmp1 - Len(command_option))
			End If
		Else
			strOption = DEFAULT_Renamed
		End If
		
		command_line_get = strOption
		
		' Values for /Password= are masked in the trace log. Every other value is logged in full.
		If StrComp(command_option, "/Password=", CompareMethod.Text) = 0 Then
			LogTraceInfo(0, "command_line_get", "command_line_get = ********")
		Else
			LogTraceInfo(0, "command_line_get", "command_line_get = " & command_line_get)
		End If
		Exit Function
LError:
        LogTraceError(0, "Login.ocx->command_line_get", Err.Description, Err.Number)

        ' Any error also returns the caller's default.
        command_line_get = DEFAULT_Renamed
        End Function

    Function ComputerName() As String
        '-------------------------------------------------------------------------------'
        ' PROCEDURE : ComputerName
        ' Description: returns the name of the computer that is running the application
        ' Display error message from system
        '-------------------------------------------------------------------------------'
        Dim RetStr As Integer
        Dim CN_Buffer As String
        Dim Buf_Len As Integer

        On Error GoTo LocalError
        CN_Buffer = Space(255)
        Buf_Len = 255

        ' The name comes from Environment.MachineName. An empty name is raised as an error using
        ' the last Win32 error code, and after that error is logged the function returns Nothing.
        ComputerName = Environment.MachineName
        If ComputerName <> "" Then
            LogTraceInfo(0, "ComputerName", "ComputerName = " & ComputerName)
        Else
            Err.Raise(Err.LastDllError, , "A system call returned an error code of " & Err.LastDllError)
        End If
        Exit Function
LocalError:
        LogTraceError(0, "Login.ocx->ComputerName", Err.Description, Err.Number)

    End Function

	''' <summary>
	''' This only writes a trace entry and releases nothing.
	''' </summary>
	Private Sub UserControl_Terminate()
		LogTraceInfo(0, "UserControl_Terminate", "Function entry")
	End Sub
	
	Private Sub ctlLogin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
	End Sub
End Class
