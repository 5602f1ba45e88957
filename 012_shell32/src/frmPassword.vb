' Drives operator login from a form that stays hidden, then opens the main frmMDI window. On Load,
' the form builds a fresh login control and calls Login in a loop that runs again only while
' mLogging_out is nonzero. Login turns the startup arguments into a command line for the control
' and hands it the previous session's operator name, password and logout option. It then replaces
' the session and checks that a stored procedure exists. It sets global panel and hybrid options,
' may start FUtility.exe, and shows frmMDI modally before closing. State is shared through globals
' such as gobjSession, gLoggedIn, m_bChangeDB and g_strCmdLineHybrid.
Option Strict Off
Option Explicit On

Friend Class frmpassword
    Inherits System.Windows.Forms.Form
    Dim ctlLogin As LOGIN.ctlLogin
    ''' <summary>
    ''' Nonzero means the coming Login pass follows a logout: it selects /DisableSelectHybrid=1 and
    ''' keeps the Load loop running.
    ''' </summary>
    Dim mLogging_out As Short
    'value will passed to Fpolling.exe , this constant holds the command used to specify whether to disable Hybrid Screen or
    'not during Login into the compass 2.0 system
    Private Const DISABLE_HYBRID_SEL As String = " /DisableSelectHybrid="
    Private Const CHANGE_DATABASE As String = " ChangeDatabase"
    Dim mStopWatch As Stopwatch
    Public Sub Login()

        On Error GoTo LoginErrHandler

        Dim objIniFile As SystemUtilityDNET.clsIniFile
        Dim strMessage As String
        Dim ShowAllPanels As Short
        Dim commandline As String
        ' Copied to a local because the field is reset on the next line, yet the value is still
        ' needed below to pick the hybrid switch.
        Dim bLoggingOut As Boolean = (mLogging_out <> 0)
        mLogging_out = 0

        ' The flag is already cleared by this point, so returning here also ends the Load loop.
        If gLoggedIn Then Exit Sub
        'Start a Session
        OpenSession()

        ' For example, with no startup arguments, no logout and m_bChangeDB False, the result is "
        ' /DisableSelectHybrid=0".
        commandline = Command()

        '/DisableSelectHybrid is used by LogOutDlg.vb to disable Hybrid Screen during
        'logout from Compass 2.0 system
        If bLoggingOut Then
            commandline = commandline & DISABLE_HYBRID_SEL & "1"
        Else
            commandline = commandline & DISABLE_HYBRID_SEL & "0"
        End If

        If m_bChangeDB = True Then
            commandline = commandline & CHANGE_DATABASE
            ' A one-shot request: clearing it keeps later login passes from appending
            ' ChangeDatabase again.
            m_bChangeDB = False
        End If

        ' Tests the raw startup arguments without regard to case, not the built commandline, so
        ' the " /develop " appended below never feeds back into this check.
        If InStr(1, Command(), "/DEVELOP", CompareMethod.Text) <> 0 Then
            g_bDevelop = True
        Else
            g_bDevelop = False
        End If
        'OMP600003463_Download32_Open folder issue
        If g_bDevelop = True Then commandline = commandline & " /develop "

        ctlLogin.Commandline = commandline
        'insert the session object to the Login
        If Not gobjSession Is Nothing Then
            ' The old session's credentials must reach the control before closeSession below
            ' discards that session.
            ctlLogin.SetUserName = gobjSession.OperatorName
            ctlLogin.SetPassword = gobjSession.GetOperatorPassword
            ctlLogin.SetLogOutOPtion = gobjSession.LogoutOption
        End If

        closeSession()
        'open another session
        OpenSession()

        ' A Nothing result closes the form with gLoggedIn still False.
        gobjSession = ctlLogin.newSession(Nothing)

        objIniFile = New SystemUtilityDNET.clsIniFile

        If gobjSession Is Nothing Then
            strMessage = mobjCompassErrRes.Description(614)
            Me.Close()
            Exit Sub
        End If
        'Session object successfully obtained.

        Dim objReg As New SystemUtilityDNET.CRegistry
        Dim strDatabasePath As String
        Dim blnStoredProc As Boolean
        strDatabasePath = objReg.GetSqlPath(GetDesktopWindow())
        Dim intOption As Integer
        ' The check runs only when the registry yields a SQL path. g_IsEvdario picks which
        ' procedure must exist, and a missing one closes the form before login is marked complete.
        If Not strDatabasePath = "" Then
            If g_IsEvdario Then
                blnStoredProc = DoesStoredProcedureExist("pCreateSessionAccounts", strDatabasePath)
                If blnStoredProc = False Then
                    MessageBox.Show("The  Stored Procedure pCreateSessionAccounts is missing in the database. Please execute it and relaunch Compass 2.0.", _
                          "Compass 2.0 Downloader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                    Exit Sub
                End If
            Else
                blnStoredProc = DoesStoredProcedureExist("proc_Paging_Customers", strDatabasePath)
                If blnStoredProc = False Then
                    MessageBox.Show("The Stored Procedure proc_Paging_Customers is missing in the database. Please execute it and relaunch Compass 2.0.", _
                          "Compass 2.0 Downloader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                    Exit Sub
                End If
            End If

        End If
        gLoggedIn = True

        'Get Setting for 32-bit only processors
        'SC-5270 - Remove unsupported 32-bit panels
        If g_lHybridOption = 0 Then
            ShowAllPanels = CShort(objIniFile.ini_get("Download32", "ShowAllPanels", "1"))
            If ShowAllPanels = 0 Then
                g_blnOnly32BitPanels = True
            End If
        End If

        ' Fills the three globals that are concatenated next into g_strCmdLineHybrid.
        GetPanelsSupported(g_strPanelsSupported, g_strCompaniesSupported, g_strPTRExceptions)

        Dim objchild As clschildApp
        Dim sOcxPath As String
        Dim nErrorCode As Integer
        Dim objIni As SystemUtilityDNET.clsIniFile

        'Create command line argument for HybridOption
        g_strCmdLineHybrid = "/HybridOption=" & g_lHybridOption & " /PanelNameIDs=" & g_strPanelsSupported _
            & " /CompanyIDs=" & g_strCompaniesSupported & " /PTRExceptions=" & g_strPTRExceptions

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If Not (g_IsIntl Or g_IsPAC) Then 'For intl/pac installation don't refresh the Db Cache
            objIni = New SystemUtilityDNET.clsIniFile
            sOcxPath = objIni.ini_get("Programs", "exepath", "c:\compass\exe")
            sOcxPath = sOcxPath & "/FUtility.exe /Shell32 /Silent"
            intOption = 0
            objchild = New clschildApp
            nErrorCode = objchild.Start(sOcxPath, intOption, False)
            ' Not on an Integer is bitwise, so this message appears for every return value except
            ' -1.
            If Not nErrorCode Then
                strResInfo = mobjCompassErrRes.Description(1002)
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            End If
        End If

        'load frmMDI,then close frmpassword.
        frmMDI.ShowDialog()
        ' ShowDialog blocks, so this Close runs only after frmMDI has been closed.
        Me.Close()
LoginExit:
        Exit Sub

LoginErrHandler:
        ' Error 730 resumes at the following statement. Error 735 skips to LoginExit without a
        ' message. Error 438 and any other error show a message and dispose the form.
        Select Case Err.Number
            Case 730
                Resume Next
            Case 735
            Case 438
                strResInfo = mobjCompassErrRes.Description(617)
                MsgBox(strResInfo)
                Dispose()
                Exit Sub
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "Login")
                Dispose()
        End Select
        Resume LoginExit
        Resume

    End Sub
    Private Sub frmpassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo LoadErrHandler

        ' This stopwatch is restarted for each Login call in the loop below, so each log entry
        ' times one phase.
        mStopWatch = Stopwatch.StartNew()
        ' Put any strings that need to be internationalized in this form here.
        Internationalization.LoadInitStrings(Me, False)

        HelpViewer.GenerateHelpIds(Me, 0)

        'OMP00002113
        HelpViewer.SubClassingControlsKeyDown(Me)


        mStopWatch.Stop()
        LogTraceInfo(0, "frmPassword.vb->Load", "Time taken for LoadInitStrings,GenerateHelpIds,SubClassingControlsKeyDown:" + mStopWatch.ElapsedMilliseconds.ToString())

        'Compass 2.0 Downloader
        Me.Text = I18N(11, "Compass 2.0 Windows Downloader")

        ' The form stays hidden; the user sees only what the login control and frmMDI display.
        Me.Visible = False


        mLogging_out = 0

        Do


            ' Each pass builds a new ctlLogin. Login reads and clears the flag first, so only a new
            ' request from outside starts another pass.
            ctlLogin = New LOGIN.ctlLogin
            mStopWatch = Stopwatch.StartNew()
            Login()
            mStopWatch.Stop()
            LogTraceInfo(0, "frmPassword.vb->Load", "Time taken for Login():" + mStopWatch.ElapsedMilliseconds.ToString())

        Loop While mLogging_out
LoadExit:
        Exit Sub
LoadErrHandler:

        ' Every error is reported and ends Load, so no further login pass runs.
        Select Case Err.Number


            Case Else

                Call DisplayErrorMsg(Err.Number, Err.Description, "frmPassword_Load")
        End Select
        Resume LoadExit
        Resume


    End Sub


    ''' <summary>
    ''' Setting a nonzero value while Login is running, for instance during the modal frmMDI call,
    ''' makes the Load loop start another login pass.
    ''' </summary>
    Public Property Logging_out() As Short
        Get
            Logging_out = mLogging_out
        End Get
        Set(ByVal value As Short)
            mLogging_out = value
        End Set
    End Property

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

    End Sub

	
End Class
