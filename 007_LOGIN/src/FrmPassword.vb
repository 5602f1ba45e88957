' Runs the logon dialog. It collects an operator name and password, checks that the users table
' has rows, hands the name, password and application folder to the shared login request, and then
' either signals the host's unload event or closes itself. It also lets the user pick an ODBC data
' source and a database, filling the database combo from the server's list and rewriting stored
' connection strings, registry values and INI entries when the choice changes. Component and the
' SetUnloadEvent and SetChangeDatabase properties must be set before the form loads, because Load
' reads the request and uses the change-database flag to choose between opening the data source
' dialog and restoring the saved connection. Module globals such as connect_out, gODBC_Database,
' g_regDownloadCnStr and gDSN are read and overwritten in turn by Load, cmdDatabase_Click,
' SetOdbcCon and the combo handler. The host learns the outcome from UserCancelled once the event
' is signalled or the form has closed.
Option Strict Off
Option Explicit On

Imports SessionServer
Imports CompassErrorsDNET
Imports DBPanelServerDNET
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class FrmPassword
	Inherits System.Windows.Forms.Form
	
	'***********************************************
	'*
	'* Name: Frmpass
	'* Type: FORM
	'*
	'*
	'* Abstract: manages the logon request
	'*
	'***********************************************
	'API FUNCTION TO SET EVENT ON LOGON EXIT BUTTON

	Private Declare Function SetEvent Lib "kernel32" (ByVal hEvent As Integer) As Integer

	'For dynamic dsn creation
	Private m_strChangeDBName As String
	''' <summary>
	''' INI helper created in Load. BtnExit_Click sets it to Nothing, and cmdDatabase_Click creates
	''' it again when needed. SetMDBPath and CreateAccessDSN use it without checking for Nothing, so
	''' they rely on it still being present.
	''' </summary>
	Private m_objIni As SystemUtilityDNET.clsIniFile
	''' <summary>
	''' Registry helper created in Load and released in FormClosed. GetHybridOption checks it for
	''' Nothing first. SetConnectionString, ChangeDBName and InitConnectionString set its key
	''' directly, so they must run between Load and close.
	''' </summary>
	Private m_objReg As SystemUtilityDNET.CRegistry
	''' <summary>
	''' Chooses Load's path: when True, Load writes the ODBC mode and opens the data source dialog;
	''' when False, it restores the saved connection string. It also decides whether error 2 in
	''' cmdDatabase_Click prompts the user.
	''' </summary>
	Private m_bChangeDatabase As Boolean

	''' <summary>
	''' Read and rewritten only by ChangeDBName, which swaps the catalog value inside it and then
	''' stores the result through SetConnectionString.
	''' </summary>
	Private m_strSQLConnectionString As String

	''' <summary>
	''' Database mode set by GetHybridOption to ODBC_SQL or ODBC_ACCESS from a registry value. It
	''' keeps its earlier value when that value is missing or not numeric. It drives the automatic
	''' dialog in Activated, the label visibility and the branches in SetConnectionString, and
	''' SetODBC writes it to download.ini.
	''' </summary>
	Private gODBC As Short
	Private mdbPath As String
	''' <summary>
	''' FormClosed reads this flag. While it is True, closing skips the lock release, the cancel
	''' flag and the event signal that an unconfirmed close performs.
	''' </summary>
	Private mblnOKClick As Boolean
	Private retry_count As Short

	''' <summary>
	''' Backing field for UserCancelled. It is set True by the exit button, by reaching the retry
	''' limit, by a close with CloseReason.None and by FormClosed when OK was not clicked. It is set
	''' False only in btnOk_Click, after the name check passes.
	''' </summary>
	Private mUserCancelled As Boolean

	'Variables to store the User Id and user password
	Dim objCompassErrRes As New CompassErrorsDNET.clsAppError
	''' <summary>
	''' Prefill values used by Activated. mLoginOption picks the case: "0" clears both boxes, "1"
	''' shows the upper-cased name only, and "2" shows the name and the password. Text that cannot
	''' be converted to a number raises an error, which the Activated handler reports.
	''' </summary>
	Public mUserName As String
	Public mPassword As String
	Public mLoginOption As String

	''' <summary>
	''' Event handle that SetEvent signals so the host knows the dialog is finished. A negative
	''' value makes the form close itself instead. If SetUnloadEvent is never called, the field
	''' stays 0, which passes the "&gt;= 0" tests and is signalled.
	''' </summary>
	Private m_lUnloadEvt As Integer
	Private m_bDisableHybridSel As Boolean
    ''' <summary>
    ''' Set in Load when the product release check reports the "ADT" release. While it is True, the
    ''' advice messages in the combo and Select DSN handlers are not shown.
    ''' </summary>
    Dim g_isAdt As Boolean = False
    ''' <summary>
    ''' Lets Activated open the data source dialog automatically only on the first activation.
    ''' </summary>
    Dim nFirsttime As Boolean = True
	''' <summary>
	''' Counts logon attempts with an empty password. Activated resets it to 1 each time the form is
	''' activated.
	''' </summary>
	Private retrycount As Short
	''' <summary>
	''' True only while Load runs. Combo selections made during loading, such as SetOdbcCon
	''' selecting the current database, then do not show the advice message.
	''' </summary>
	Private blnFormBeingLoaded As Boolean

    '----------------------------------------------------------------------------
    ' Declaration for API Functions that are to be used
    ' for verifying for a valid DSN setting and also to
    ' check the database opening a DSN
    '----------------------------------------------------------------------------
    Private Declare Function IsPrivilegedClient Lib "..\DLL\InstallationUtil.dll" (ByVal strConnection As String, ByVal strDBName As String) As Short

    Private Declare Function SetDSNDetails Lib "..\DLL\InstallationUtil.dll" (ByVal strDSN As String, ByVal strKey As String, ByVal strVal As String) As Integer

    ''' <summary>
    ''' Used by CreateDSN with ODBC_ADD_SYS_DSN and a zero parent window, so a system DSN is added
    ''' from the attribute list without showing a dialog.
    ''' </summary>
    Private Declare Function SQLConfigDataSource Lib "ODBCCP32.DLL" (ByVal hwndParent As Integer, ByVal fRequest As Integer, ByVal lpszDriver As String, ByVal lpszAttributes As String) As Integer

    ''' <summary>
    ''' Used with SQLFreeHandle in the cleanup of cmdDatabase_Click. The connection handle is
    ''' disconnected and freed before the environment handle.
    ''' </summary>
    Private Declare Function SQLDisconnect Lib "odbc32.dll" (ByVal hDbc As IntPtr) As Short

    Private Declare Function SQLFreeHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal Handle As IntPtr) As Short

    Private Declare Function IsCompatibleDatabase Lib "..\DLL\InstallationUtil.dll" _
                (ByVal strServerName As String, _
                 ByVal strDBName As String, _
                 ByVal strUser As String, _
                 ByVal strPassword As String, _
                 ByVal bIsWindowsAuthentication As Boolean _
                 ) As Short

    '----------------------------------------------------------------------------
    ' Various ODBC setting strings. The string is buried within the
    ' connect_out string and these constants contain what the string should
    ' contain so their presence can be detected
    '----------------------------------------------------------------------------
    Const REGPATH_HYBRID As String = "Software\Honeywell\COMPASS"
    Const REGPATH_SHELL As String = "Software\Honeywell\COMPASS\Shell"
    ''' <summary>
    ''' SetConnectionString writes the same History and E20001 values under this key and then under
    ''' the backup key, so both copies always match.
    ''' </summary>
    Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Const REGPATH_CONN_STRING_BACKUP_COMPASS As String = "Software\Honeywell\COMPASSBackup\ConnectionString"

    Const REGKEY_ACCESS_FROMAT As String = "AccessFormat"
    Const REGKEY_SQL_FROMAT As String = "SQLFormat"
    Const REGKEY_HYBRID As String = "Hybrid"
    Const REGKEY_DOWNLOAD As String = "DOWNLOADOS"
    ''' <summary>
    ''' These two value names are the ones SetConnectionString fills under both connection-string
    ''' keys.
    ''' </summary>
    Const REGKEY_HISTORY As String = "HISTORYOS"
    Const REGKEY_E20001 As String = "E20001OS"

    ''' <summary>
    ''' Value read by GetHybridOption under the shell key. A number greater than 0 selects SQL mode,
    ''' and any other number selects Access mode.
    ''' </summary>
    Const DBPROVIDER_SUBKEY As String = "DBProvider"
    Const DSN_ACC_DOWNLOAD As String = "DSN=Download"
    Const DSN_SQL_DOWNLOAD_PREFIX As String = "Provider=SQLOLEDB;Data Source="
    ''' <summary>
    ''' ODBC request code for adding a system data source, passed as fRequest to
    ''' SQLConfigDataSource.
    ''' </summary>
    Const ODBC_ADD_SYS_DSN As Short = 4

    ''' <summary>
    ''' The quotes are part of these strings, so Len(ODBC_INITCATALOG) is 17, not 15. ChangeDBName
    ''' relies on that length to skip past "Initial Catalog=".
    ''' </summary>
    Private Const ODBC_DATASOURCE As String = "'Data Source'"
    Private Const ODBC_INITCATALOG As String = "'Initial Catalog'"
    Private Const ODBC_USERID As String = "'User ID'"
    Private Const ODBC_PASSWORD As String = "'Password'"
    Private Const ODBC_DSN As String = "'DSN'"
    Private Const ODBC_TRUSTED_CONN As String = "'yes'"

    ''' <summary>
    ''' Set by SetOdbcCon to the combo index of the current database each time the list is refilled.
    ''' </summary>
    Public oldIndex As Integer

	''' <summary>
	''' Stores the request object in the module-level mobjLoginRequest. This must happen before the
	''' form loads, because Load reads RetryCount, DownloadDatabasePath, DBProvider and OperatorName
	''' from it, and btnOk_Click writes the operator details back into it.
	''' </summary>
	Public Sub Component(ByRef newRequest As SessionServer.clsLoginRequest)
		LogTraceInfo(0, "Login.ocx->frmPassword->Component", "begin  Sub Component")

		'Set the session services global
		mobjLoginRequest = newRequest

		LogTraceInfo(0, "Login.ocx->frmPassword->Component", "after Set mobjLoginRequest = newRequest")
	End Sub
	
	Public WriteOnly Property DisableHybridSelect() As Boolean
		Set(ByVal bVal As Boolean)
			LogTraceInfo(0, "Login.ocx->frmPassword->Let DisableHybridSelect", "within  Let DisableHybridSelect")
			m_bDisableHybridSel = bVal
			LogTraceInfo(0, "Login.ocx->frmPassword->Let DisableHybridSelect", "after m_bDisableHybridSel = bVal")
		End Set
	End Property
	
	''' <summary>
	''' The host reads this after the unload event fires, or after the form closes, to tell a
	''' cancelled logon from a submitted one.
	''' </summary>
	Public Property UserCancelled() As Boolean
		Get
			LogTraceInfo(0, "Login.ocx->frmPassword->Get UserCancelled", "within  Property Get UserCancelled")
			UserCancelled = mUserCancelled
			LogTraceInfo(0, "Login.ocx->frmPassword->Get UserCancelled", "after UserCancelled = mUserCancelled")
		End Get
		Set(ByVal code As Boolean)
			'flag that indictaes whether the user had clicked cancel when login dialog box is displayed
			LogTraceInfo(0, "Login.ocx->frmPassword->Let UserCancelled", "within  Let UserCancelled")

			mUserCancelled = code
            LogTraceInfo(0, "Login.ocx->frmPassword->Let UserCancelled", "after  mUserCancelled = code")
		End Set
	End Property
	
	''' <summary>
	''' Takes the handle of the event the host waits on. A negative value means no host is waiting.
	''' </summary>
	Public WriteOnly Property SetUnloadEvent() As Integer
		Set(ByVal lngVal As Integer)
			'Sets the value of the unload event so know when the form is being closed back to
			'the local server
			m_lUnloadEvt = lngVal
		End Set
	End Property
	
	''' <summary>
	''' Must be set before the form is shown, because Load branches on this flag.
	''' </summary>
	Public WriteOnly Property SetChangeDatabase() As Boolean
		Set(ByVal bParamVal As Boolean)
			m_bChangeDatabase = bParamVal
		End Set
	End Property
	
    ''' <summary>
    ''' Writes the E2File path into the INI, releases the INI helper, marks the logon as cancelled,
    ''' and then either signals the host or closes. cmdDatabase_Click also calls it when the data
    ''' source dialog is cancelled with no database shown, and when the user cancels the retry
    ''' prompt.
    ''' </summary>
    Private Sub BtnExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnExit.Click
        On Error GoTo ErrHandler
        LogTraceInfo(0, "Login.ocx->frmPassword->BtnExit_Click", "Function entry")
        LogTraceInfo(7, "Login.ocx->frmPassword->BtnExit_Click", "Function entry")

        'HMUK-502 (Setting file path of E2File due to code merger of 3.5SP8)
        Dim strDestFilePath As String

        ' The field may already be Nothing, because this method releases it; a second call creates
        ' it again.
        If m_objIni Is Nothing Then
            m_objIni = New SystemUtilityDNET.clsIniFile
        End If
        ' The path is the installed folder from the INI plus "\Storage". For example, an
        ' InstalledPath of "D:\Inst" gives "D:\Inst\Storage".
        strDestFilePath = m_objIni.ini_get("InstallationInfo", "InstalledPath", "c:\compass\Database")
        strDestFilePath = strDestFilePath & "\Storage"
        'Set the E2File path in the Download.ini file so that it can
        'be picked up by the StateConnect.dll when a download is done to the Galaxy
        m_objIni.ini_write("E2File", "File_Path", strDestFilePath)

        ' After this, only cmdDatabase_Click creates the field again. The other methods that use
        ' m_objIni do not check it first.
        If (Not m_objIni Is Nothing) Then
            m_objIni = Nothing
        End If
        ' SR10054  Unload in offline mode otherwise will wait for connection to local server to wait.

        mUserCancelled = True
        LogTraceInfo(0, "Login.ocx->frmPassword->BtnExit_Click", "mUserCancelled = True")


        ' A negative handle means no host is waiting. Nothing is signalled, and the form is
        ' closed instead.
        If m_lUnloadEvt >= 0 Then
            LogTraceInfo(0, "Login.ocx->frmPassword->BtnExit_Click", "SetEvent m_lUnloadEvt")
            SetEvent(m_lUnloadEvt)
        Else
            LogTraceInfo(0, "Login.ocx->frmPassword->BtnExit_Click", "Unload Me")
            Me.Close()

        End If 'm_lUnloadEvt >= 0
Err_Handler_Exit:

        LogTraceInfo(0, "Login.ocx->frmPassword->BtnExit_Click", "Function EXIT")
        LogTraceInfo(7, "Login.ocx->frmPassword->BtnExit_Click", "Function EXIT")
        Exit Sub
ErrHandler:
        ' An error raised while reading or writing the INI jumps here before the cancel flag is
        ' set and before the host is signalled, so only the message is shown.
        LogTraceError(0, "BtnExit_Click", Err.Description, Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
        End Select 'Err.Number
        Resume Err_Handler_Exit
    End Sub
	
    ''' <summary>
    ''' Runs the checks in order: the users table must have rows, the name must not be empty, and
    ''' then an empty password counts as a failed attempt. A non-empty password is passed on through
    ''' the request without being checked here, after the Hybrid registry value is written and the
    ''' application folder is recorded. The dialog then signals the host or closes.
    ''' </summary>
    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnOK.Click
        On Error GoTo ErrHandler
        LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "FUNCTION ENTRY")
        LogTraceInfo(7, "Login.ocx->frmPassword->btnOk_Click", "FUNCTION ENTRY")
        LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "FUNCTION ENTRY :::btnOk_Click")

        ' This is set before any validation and cleared again when the user-table or name
        ' check fails; while it is set, FormClosed skips releasing the database lock.
        mblnOKClick = True
        LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " m_strChangeDBName = " & m_strChangeDBName)

        LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "****** Check if compatible Database******")

        Dim lngStatus As Short
        lngStatus = -1
        Dim strDBName As String
        Dim strServerName As String
        Dim bIsWindowsAuthentication As Boolean

        'Extract the details
        If UCase(g_Trusted_Conn) = UCase("yes") Then
            bIsWindowsAuthentication = True
        Else
            bIsWindowsAuthentication = False
        End If

        Dim objDB As New DBPanelServerDNET.DBSubscriber
        Dim strQuery As String

        'SR11758  Change the MDL to users. 
        strQuery = "select count(*) as abc from users"
        LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " strQuery = " & strQuery)
        LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " b4 calling objDB.GetCountOfMDLJobsQry(strQuery)")

        ' The count comes from a COUNT(*) query on the users table. Zero or a negative result
        ' stops the logon with a message. The flag is cleared so that closing still releases the
        ' database lock, and the jump to the exit label releases objDB.
        Dim numUsers As Integer = objDB.GetCountOfMDLJobsQry(strQuery)
        If numUsers <= 0 Then
            LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " There are no operator entries found in the Database")
            MsgBox(I18N(8, "There are no operator entries found in the Database. This can be either due to improper migration or improper installation. Please contact Technical support."), MsgBoxStyle.Exclamation, I18N(9, "Compass 2.0 Windows Downloader"))
            mblnOKClick = False
            GoTo Err_Handler_Exit
        End If

        If Len(TxtUserName.Text) = 0 Then

            Dim strUserName As String
            ' The message text comes from the error resource object, entry 1005, and the same text
            ' is used when Enter is pressed in an empty name box.
            strUserName = objCompassErrRes.Description(1005)
            MsgBox(strUserName, MsgBoxStyle.Information, DOWNLOAD_CAPTION)

            TxtUserName.Focus()
            mblnOKClick = False
            Exit Sub
        End If

        ' Cleared only after the name check passes. OperatorName is stored even if the password
        ' check that follows fails.
        UserCancelled = False
        mobjLoginRequest.OperatorName = Me.TxtUserName.Text
        LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " mobjLoginRequest.OperatorName = " & mobjLoginRequest.OperatorName)

        ' Check the id and password is right
        If Len(TxtUserPassword.Text) = 0 Then
            LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " retrycount = " & retrycount)
            ' Activated starts the count at 1. The first two empty-password clicks show the
            ' message and raise it to 2 and then 3. The third click finds 3, shows the limit
            ' message and ends the logon as cancelled. Activating the form again in between
            ' restarts the count at 1.
            If retrycount < 3 Then
                LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " If retrycount < 3 ")

                lblMessage2.Text = I18N(11, "Invalid Logon Attempt.  Try Again.")
                lblMessage2.Visible = True
                TxtUserName.Focus()
                retrycount = retrycount + 1
                LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " incremented retrycount ")

            Else
                ' Reset so that the next run of the dialog starts counting again.
                retrycount = 1
                LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "  retrycount =" & retrycount)

                MsgBox(I18N(1, "The maximum amount of signon attempts has been exceeded! Please contact your system administrator if you are having trouble with your password."), MsgBoxStyle.Critical, I18N(2, "Compass 2.0 Downloader"))

                mUserCancelled = True
                LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "  mUserCancelled = True ")
                If m_lUnloadEvt >= 0 Then
                    LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " b4 SetEvent m_lUnloadEvt")
                    SetEvent(m_lUnloadEvt)
                Else
                    LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "  b4 unload me ")
                    Me.Close()
                End If
            End If
        Else
            ' The option is always 1 here, so each submitted logon writes "1" to the Hybrid
            ' registry value.
            Dim nHybridOption As Short
            nHybridOption = 1
            LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "  b4 Call UpdateRegistry(nHybridOption) ")

            Call UpdateRegistry(nHybridOption)

            LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "  TxtUserPassword =  ********")

            mobjLoginRequest.OperatorPassword(TxtUserPassword.Text)
            LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "  App.Path =  " & My.Application.Info.DirectoryPath)

            ' Passes the running application's folder to the request together with the operator
            ' details.
            mobjLoginRequest.Fixedpath = My.Application.Info.DirectoryPath
            If m_lUnloadEvt >= 0 Then
                LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", " b4 SetEvent m_lUnloadEvt")
                SetEvent(m_lUnloadEvt)
            Else
                LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "  b4 unload me ")
                Me.Close()
            End If
        End If

' Shared exit for the empty-users case, the retry paths and the normal finish. It drops the
' reference to objDB.
Err_Handler_Exit:

        LogTraceInfo(0, "Login.ocx->frmPassword->btnOk_Click", "FUNCTION EXIT :::btnOk_Click_exit")
        LogTraceInfo(7, "Login.ocx->frmPassword->btnOk_Click", "FUNCTION EXIT :::btnOk_Click_exit")

        If Not objDB Is Nothing Then
            objDB = Nothing
        End If
        Exit Sub

ErrHandler:
        LogTraceError(0, "btnOk_Click", "************************ERROR*****************", Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & Err.Description, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select 'Err.Number
        Resume Err_Handler_Exit
        Resume
	End Sub
	
    ''' <summary>
    ''' Copies the check box state into the request as its CheckState number (0 unchecked, 1
    ''' checked, 2 indeterminate). Load sets CheckState from the same property, which raises this
    ''' handler and writes the same value back.
    ''' </summary>
    Private Sub chkProvider_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkProvider.CheckStateChanged

        On Error GoTo ErrHandler
        LogTraceInfo(0, "Login.ocx->frmPassword->chkProvider_Click", " chkProvider.Value = " & chkProvider.CheckState)
        mobjLoginRequest.DBProvider = chkProvider.CheckState
        LogTraceInfo(0, "Login.ocx->frmPassword->chkProvider_Click", "after mobjLoginRequest.DBProvider = chkProvider.Value")

Err_Handler_Exit:
        Exit Sub
ErrHandler:
        LogTraceError(0, "chkProvider_Click", Err.Description, Err.Number)
        GoTo Err_Handler_Exit
    End Sub

    ''' <summary>
    ''' When the chosen name differs from gODBC_Database, it rewrites the DATABASE pair of the
    ''' stored download connection string and saves it through WriteDSNtoOdbc. It then updates the
    ''' DSN's Database value and gODBC_Database, and on systems that support 16-bit programs it
    ''' starts the helper from the INI exepath with the rewritten string. In every case it records
    ''' the selection in m_strChangeDBName.
    ''' </summary>
    Private Sub cmbDatabase_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDatabase.SelectedIndexChanged
        On Error GoTo ErrHandler

        Dim strdbname As String

        LogTraceInfo(0, "Login.ocx->frmPassword->cmbDatabase_Click", "Function entry ")

        LogTraceInfo(7, "Login.ocx->frmPassword->cmbDatabase_Click", "Function entry ")

        LogTraceInfo(7, "Login.ocx->frmPassword->cmbDatabase_Click", "blnFormBeingLoaded = " & blnFormBeingLoaded)
        ' The advice is shown only for changes made by the user: neither during Load nor in the
        ' ADT release.
        If Not blnFormBeingLoaded And Not g_isAdt Then
            MsgBox(I18N(14, "It is suggested to use DatabaseManagementUtility to switch between databases."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If

        Dim objReg As New SystemUtilityDNET.CRegistry

        Dim ReplaceDSN As String = ""

        Dim psiProcessStartInfo1 As New ProcessStartInfo
		

        ' Change the DatabaseName if it has been changed in the combo
        ' The Database Name of the DSN will be reset in the Registry when
        ' the DSN has ben reconfigured using the ODBC utility
        'Whenever the selected Item changes
        If cmbDatabase.SelectedIndex <> -1 Then
            Dim NewDatabase As String

            NewDatabase = cmbDatabase.Items(cmbDatabase.SelectedIndex).ToString
            Dim strodbconwithoutDsn As String

            strodbconwithoutDsn = g_regDownloadCnStr
            Dim strGalxaydb As String
            strGalxaydb = gODBC_Database
            ' The comparison ignores case, so a current "Site1" and a selected "SITE1" count as
            ' the same database and nothing is rewritten.
            If StrComp(UCase(strGalxaydb), UCase(NewDatabase)) <> 0 Then ' the database has been changed
                Dim strdbToRep As String

                strdbToRep = "DATABASE=" & strGalxaydb
                strdbname = "DATABASE=" & NewDatabase 'Database Name in the subkey of the registry

                ' The match is case-sensitive and looks for "DATABASE=" exactly. For example,
                ' "DSN=X;DATABASE=Site1;UID=a" becomes "DSN=X;DATABASE=Site2;UID=a". If the pair
                ' is not found, nothing is written and ReplaceDSN stays empty.
                If strodbconwithoutDsn.Contains(strdbToRep) Then
                    ReplaceDSN = strodbconwithoutDsn.Replace(strdbToRep, strdbname)
                    objReg.WriteDSNtoOdbc(ReplaceDSN)
                    g_regDownloadCnStr = ReplaceDSN
                End If

                Dim dsn As String
                Dim Ssqlstrings() As String

                Ssqlstrings = strodbconwithoutDsn.Split(";")

                dsn = String.Empty

                ' The last pair that contains "DSN=" supplies the data source name, with the
                ' prefix removed and spaces trimmed.
                For Each st As String In Ssqlstrings

                    If st.Contains("DSN=") Then
                        dsn = st
                        dsn = dsn.Replace("DSN=", "").Trim

                    End If
                Next st

                If dsn.Length > 0 Then

                    Dim strKey As String = ""
                    strKey = "Database"
                    ' The DSN's own Database value is updated whenever a DSN name was found, even
                    ' if the connection string had no matching DATABASE pair.
                    ODBCUtil.InstallationUtil.SetDSNDetails(dsn, strKey, NewDatabase)
                End If
                gODBC_Database = NewDatabase


                'start odbc20.exe with the parameter
                Dim objCCF As SystemUtilityDNET.ClsCommonFunctions
                Dim bIsOs16Bit As Boolean
                objCCF = New SystemUtilityDNET.ClsCommonFunctions

                If Not objCCF Is Nothing Then
                    bIsOs16Bit = objCCF.Support16BitApps

                    objCCF = Nothing
                End If

                If bIsOs16Bit Then


                    Dim strReplaceDSN As String
                    Dim ODBCpath As String
                    Dim strExeToken(1) As String  'for ; token array of the DSN
                    Dim strAppParameter As String


                    strReplaceDSN = ReplaceDSN


                    Dim objIniFile As SystemUtilityDNET.clsIniFile
                    objIniFile = New SystemUtilityDNET.clsIniFile
                    ODBCpath = objIniFile.ini_get("Programs", "exepath", "c:\compass\exe")
                    ODBCpath = ODBCpath & "\ODBC20.exe"

                    ' The Description and APP pairs are removed together with the semicolon before
                    ' each one. For example, "DSN=X;Description=d;APP=a;DATABASE=Y" becomes
                    ' "DSN=X;DATABASE=Y". A pair at the very start has no leading semicolon and
                    ' stays.
                    strExeToken = strReplaceDSN.Split(";")

                    For Each st As String In strExeToken

                        If st.Contains("Description=") Then

                            strReplaceDSN = strReplaceDSN.Replace(";" & st, "").Trim
                        ElseIf st.Contains("APP=") Then

                            strReplaceDSN = strReplaceDSN.Replace(";" & st, "").Trim

                        End If

                    Next st

                    strAppParameter = strReplaceDSN

                    psiProcessStartInfo1.FileName = ODBCpath
                    psiProcessStartInfo1.Arguments = strAppParameter
                    ' The helper is started without waiting for it to finish, so the handler
                    ' returns while it runs.
                    Process.Start(psiProcessStartInfo1)

                End If
            End If

        End If
        LogTraceInfo(0, "Login.ocx->frmPassword->cmbDatabase_Click", "within cmbDatabase_Change ")

        ' Records the selected item even when the name matched and nothing was rewritten.
        m_strChangeDBName = VB6.GetItemString(cmbDatabase, cmbDatabase.SelectedIndex)


        LogTraceInfo(0, "Login.ocx->frmPassword->cmbDatabase_Click", "m_strChangeDBName = " & m_strChangeDBName)

        LogTraceInfo(0, "Login.ocx->frmPassword->cmbDatabase_Click", "Function EXIT ")
        LogTraceInfo(7, "Login.ocx->frmPassword->cmbDatabase_Click", "Function EXIT ")
        Exit Sub
ErrHandler:
        ' Errors in this handler are only logged. No message is shown, and the rest of the handler
        ' is skipped.
        LogTraceError(0, "cmbDatabase_Click", Err.Description, Err.Number)
    End Sub
	
    ''' <summary>
    ''' Disables the three buttons, allocates ODBC environment and connection handles, and shows the
    ''' data source selection dialog. On success it stores the chosen connection string with the
    ''' DSN's server appended and refills the database combo through SetOdbcCon. The cleanup block
    ''' re-enables the buttons, frees the handles and closes the form if the chosen server is
    ''' reported by IsMSDE.
    ''' </summary>
    Private Sub cmdDatabase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDatabase.Click
        On Error GoTo ErrHandler
        Dim lConnectStatus As Integer
        LogTraceInfo(0, "Login.ocx->frmPassword->cmdDatabase_click", "Function entry")
        LogTraceInfo(7, "Login.ocx->frmPassword->cmdDatabase_click", "Function entry")
        cmdDatabase.Enabled = False
        BtnOK.Enabled = False
        BtnExit.Enabled = False
        If Not g_isAdt Then
            MsgBox(I18N(14, "It is suggested to use DatabaseManagementUtility to switch between databases."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If


        bln_mChangeDataSourceButtonClicked = True
        LogTraceInfo(0, "Login.ocx->frmPassword->cmdDatabase_click", "bln_mChangeDataSourceButtonClicked = True ")
        LogTraceInfo(0, "Login.ocx->frmPassword->cmdDatabase_click", "gODBC =  " & gODBC)
        Dim hEnv As IntPtr
        Dim hDbc As IntPtr
        Dim ConnectOut As String
        Dim ConnectIn As String
        Dim ConnectOutLen As Short
        Dim ValueProvided As Short
        Dim listvalue As Short
        Dim varTmp As Object
        Dim lpBuffer As Integer
        Dim objODBCSettings As ODBC_SETTINGS
        Dim bIsMSDE As Boolean

        Dim strTemp As String

        hEnv = 0
        hDbc = 0

        Dim registry As New SystemUtilityDNET.CRegistry

        cmbDatabase.Visible = True

        ConnectIn = String.Empty
        ' The chosen connection string replaces this buffer; null characters are stripped before the
        ' string is saved.
        ConnectOut = New String(ControlChars.NullChar, 1050)

        'Get the window handel of the form
        lpBuffer = System.Windows.Forms.Application.OpenForms(0).Handle.ToInt32

        'Allocate Environment
        listvalue = SQLAllocHandlePtr(SQL_HANDLE_ENV, IntPtr.Zero, hEnv)

        ' Allocation failures only show a message. Execution continues, and the later calls
        ' receive whatever handles are present.
        If Not (listvalue = SQL_SUCCESS) And Not (listvalue = SQL_SUCCESS_WITH_INFO) Then
            MsgBox("Unable to allocate an Environment for ODBC")

        End If

        'Let the driver manager know the ODBC version
        listvalue = SQLSetEnvAttrPtr(hEnv, SQL_ATTR_ODBC_VERSION, New IntPtr(2), -6)
        If Not (listvalue = SQL_SUCCESS) And Not (listvalue = SQL_SUCCESS_WITH_INFO) Then
            MsgBox("Unable to allocate an Environment for ODBC")

        End If

        listvalue = SQLAllocHandlePtr(SQL_HANDLE_DBC, hEnv, hDbc)
        If Not (listvalue = SQL_SUCCESS) And Not (listvalue = SQL_SUCCESS_WITH_INFO) Then
            MsgBox("Unable to allocate a Connection for ODBC")
        End If

        ' With an empty ConnectIn, the data source selection dialog is shown, owned by the window
        ' handle above.
        listvalue = ODBCUtil.InstallationUtil.SelectDataSource(New IntPtr(lpBuffer), ConnectOut)

        ' test listvalue
        If listvalue = SQL_NO_DATA And cmbDatabase.Text.Length = 0 Then

            BtnExit_Click(BtnExit, New System.EventArgs())

        ElseIf listvalue <> SQL_NO_DATA Then
            If Not (listvalue = SQL_SUCCESS) And Not (listvalue = SQL_SUCCESS_WITH_INFO) Then
                MsgBox("Unable to Connect to ODBC data source ")

                If listvalue = SQL_ERROR Then
                    MsgBox("Unable to connect to Compass database server. This may be because SQL server is stopped or you do not have access privileges to connect to Compass Server.", MsgBoxStyle.Critical)
                    ' Clearing connect_out after a failure means the server check in the cleanup
                    ' block parses an empty string.
                    connect_out = ""

                Else

                    connect_out = ""
                End If
            Else
                'set the regsitry entries here
                ConnectIn = ConnectOut


                'PARSE CONNECTION STRING
                connect_out = ConnectOut

                Dim strSwapConnectOut As String = connect_out

                Dim strConpairs() As String


                strConpairs = connect_out.Split(";")
                Dim strdsname As String = String.Empty
                Dim strcdbPath As String = String.Empty
                Dim strOutConString As String

                ' The DSN name is the text after "DSN=" in the last pair that contains it, without
                ' trimming. For example, "DSN=Site;UID=sa" gives "Site".
                For Each startString As String In strConpairs

                    If startString.Contains("DSN=") Then
                        strdsname = startString.Replace("DSN=", String.Empty)
                    End If


                Next startString

                ' Form_Load creates m_objIni and BtnExit_Click releases it, so it is created
                ' again here when needed.
                If m_objIni Is Nothing Then
                    m_objIni = New SystemUtilityDNET.clsIniFile
                End If
                strcdbPath = m_objIni.ini_get("database", "mdbpath", "c:\compass\exe")

                ' The server comes from the DSN's stored details and is appended after the null
                ' padding is removed. For example, "DSN=Site;UID=sa" becomes
                ' "DSN=Site;UID=sa;SERVER=HOST1".
                Dim strDBServerName As String = GETDSNDetails(strdsname, "SERVER")

                connect_out = connect_out.Replace(vbNullChar, String.Empty)

                strOutConString = connect_out & ";SERVER=" & strDBServerName
                registry.ChangeDSN(strcdbPath, strOutConString)
                ' Passing True makes SetOdbcCon connect for a new database and refill the combo
                ' from the chosen server.
                SetOdbcCon(lConnectStatus, True)

            End If

        Else
            ' A cancelled dialog with a database already shown skips the reset of the button flag
            ' and only moves the focus.
            GoTo 500
        End If
        bln_mChangeDataSourceButtonClicked = False

500:    TxtUserName.Focus()
' Every exit, including a resumed error, passes through here. The connection handle is
' disconnected and freed before the environment handle, because the connection is allocated under
' the environment.
Err_Handler_Exit:
        cmdDatabase.Enabled = True
        BtnOK.Enabled = True
        BtnExit.Enabled = True

        If hDbc <> IntPtr.Zero Then
            SQLDisconnect(hDbc)
            SQLFreeHandle(SQL_HANDLE_DBC, hDbc)
            hDbc = IntPtr.Zero
        End If
        If hEnv <> IntPtr.Zero Then
            SQLFreeHandle(SQL_HANDLE_ENV, hEnv)
            hEnv = IntPtr.Zero
        End If

        Dim objDB As New DBPanelServerDNET.DBSubscriber

        ' Runs only when the combo shows a database. The server, user, password and trusted flag
        ' are parsed from connect_out, and the form closes if IsMSDE reports the server.
        If cmbDatabase.Text.Length > 0 Then
            ParseConnectionString(connect_out, objODBCSettings)
            bIsMSDE = objDB.IsMSDE(objODBCSettings.strServerName, objODBCSettings.strUserName, objODBCSettings.strPassword, objODBCSettings.strTrustedConn)
            objDB = Nothing
            If bIsMSDE Then
                MsgBox(I18N(3, " You are trying to Connect to the MSDE Server -  ") & objODBCSettings.strServerName & I18N(4, " where Compass is not supported.Please use DatabaseManagementUtility to change the Server."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)


                Me.Close()
            End If
        End If

        LogTraceInfo(0, "Login.ocx->frmPassword->cmdDatabase_click", "Function EXIT")
        LogTraceInfo(7, "Login.ocx->frmPassword->cmdDatabase_click", "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "cmdDatabase_click", Err.Description, Err.Number)
        ' Erl reports the most recent numbered label, and 500 is the only one here. Any error
        ' raised from the focus call onward, including in the cleanup and the server check,
        ' resumes at the next statement instead of being reported.
        If Erl() = 500 Then
            Resume Next
        End If
        Select Case Err.Number


            ' For error 2 in change-database mode, the user either cancels, which resets tryAgain,
            ' marks the logon cancelled and runs the exit handler, or is sent back into this
            ' method to pick again.
            Case 2
                If m_bChangeDatabase Then
                    If MsgBox(I18N(25, "Please select a Database !") & vbCrLf & I18N(23, "(If you want to exit, click on 'Cancel"), MsgBoxStyle.OkCancel + MsgBoxStyle.Question, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                        Global_Renamed.tryAgain = 0
                        mUserCancelled = True
                        BtnExit_Click(BtnExit, New System.EventArgs())
                    Else
                        cmdDatabase_Click(cmdDatabase, New System.EventArgs())
                    End If
                End If
                Exit Sub

            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select 'Err.Number
        Resume Err_Handler_Exit
        Resume
	End Sub
	
    Private Sub dlgDatabase1_Click()

    End Sub

    ''' <summary>
    ''' Runs on every activation. It resets the retry count, refills the boxes according to
    ''' mLoginOption and focuses the name box. On the first activation in SQL mode with no database
    ''' shown, it opens the data source dialog.
    ''' </summary>
    Private Sub FrmPassword_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error GoTo form_activate

        retrycount = 1


        Select Case mLoginOption

            Case 0
                TxtUserName.Text = ""
                TxtUserPassword.Text = ""

            Case 1
                TxtUserName.Text = UCase(mUserName)
                TxtUserPassword.Text = ""
            Case 2
                TxtUserName.Text = UCase(mUserName)
                TxtUserPassword.Text = mPassword

        End Select

        TxtUserName.Focus()
        ' nFirsttime is cleared before the call, so the activation that follows the dialog closing
        ' does not open it again.
        If gODBC = ODBC_SQL And cmbDatabase.Text = "" And nFirsttime Then
            nFirsttime = False
            cmdDatabase_Click(cmdDatabase, New System.EventArgs())

        End If
Err_Handler_Exit:
        Exit Sub

form_activate:
        LogTraceError(0, "form_activate", Err.Description, Err.Number)

        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select 'Err.Number
        Resume Err_Handler_Exit
	End Sub
	
    Private Sub FrmPassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo ErrHandler
        Dim lConnectStatus As Integer
        Dim strCopyRightMsg As String = lblCopyright.Text
        Dim strMsg As String
        strMsg = getCopyRightFromDownload32INI(strCopyRightMsg)

        If Trim(strMsg) <> vbNullString Then
            lblCopyright.Text = strMsg
        End If


        blnFormBeingLoaded = True

        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " b4 calling HelpViewer_Initialize")

        Call HelpViewer_Initialize()

        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "  b4 calling SetI8NModule =")

        SetI8NModule("Shell32", "Login")
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "  b4 calling LoadInitStrings =")

        LoadInitStrings(Me, False)

        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " b4 calling GenerateHelpIds")
        GenerateHelpIds(Me, 0)

        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 calling SubClassingControlsKeyDown")
        SubClassingControlsKeyDown(Me)


        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "  b4 calling InitLanguageStrings =")
        InitLanguageStrings()
        Dim objV As New FIXEDDBCACHELib.ProductRelease
        If Not objV Is Nothing Then
            Dim IsADT As Short = 0
            ' The release check fills IsADT through its second argument, and 1 marks the ADT
            ' release.
            objV.IsCurrentRelease("ADT", IsADT)
            If IsADT = 1 Then
                g_isAdt = True
            End If
            objV = Nothing
        End If
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "  b4 Set m_objReg = New SystemUtilityDNET.CRegistry")

        m_objReg = New SystemUtilityDNET.CRegistry

        If m_objReg Is Nothing Then
            MsgBox(I18N(27, "Unable to instantiate System utility!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            GoTo Err_Handler_Exit
        End If

        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "  b4 Set m_objIni = New SystemUtilityDNET.clsIniFile")

        m_objIni = New SystemUtilityDNET.clsIniFile
        If m_objIni Is Nothing Then
            MsgBox(I18N(27, "Unable to instantiate System utility!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            GoTo Err_Handler_Exit
        End If


        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "  b4 m_objIni.ini_get")
        ' The cache folder from the INI is created when missing; CreateDirectory also creates any
        ' missing parent folders.
        gCachePath = m_objIni.ini_get("database", "CachePath", "c:\compass\cache")
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "   gCachePath = " & gCachePath)
        If Not My.Computer.FileSystem.DirectoryExists(gCachePath) Then
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "  creating  gCachePath = " & gCachePath)
            My.Computer.FileSystem.CreateDirectory(gCachePath)
        End If
        '21973
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " b4 Call GetCopyRight ")
        Call GetCopyRight()

        chkProvider.Visible = False
        cmbDatabase.Visible = False

        ' Centres the form on the primary screen. For example, a screen 1920 pixels wide and a
        ' form 400 pixels wide put the left edge at about (1920 - 400) / 2 = 760 pixels, allowing
        ' for the rounding of the twip conversion.
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2), 0, 0, System.Windows.Forms.BoundsSpecified.Location)

        ' A request with a retry count above 0 shows the retry text. On a first attempt the
        ' message is hidden, and outside Access mode the DSN label is hidden too.
        If mobjLoginRequest.RetryCount > 0 Then
            lblMessage2.Text = "Invalid Logon Attempt.  Try Again."
            lblMessage2.Visible = True
        Else
            lblMessage2.Visible = False

            If gODBC <> ODBC_ACCESS Then
                lbDSNname.Visible = False
            End If
        End If
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " b4 Call EnableHybrid ")
        ' This must run before the branch below, because it sets gODBC, which SetODBC writes and
        ' Activated checks.
        EnableHybrid()

        cmbDatabase.Visible = False
        Dim LastDownloadPath As String

        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " b4 LastDownloadPath = mobjLoginRequest.DownloadDatabasePath ")
        LastDownloadPath = mobjLoginRequest.DownloadDatabasePath
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " LastDownloadPath = " & LastDownloadPath)
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " b4 chkProvider.Value = mobjLoginRequest.DBProvider")
        ' Setting CheckState raises chkProvider_CheckStateChanged, which writes the same value
        ' back to the request.
        chkProvider.CheckState = mobjLoginRequest.DBProvider
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " chkProvider.Value = " & chkProvider.CheckState)
        Cursor.Current = Cursors.Default

        Dim SavedOperator As String
        Dim SavedOperatorPassword As String

        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " b4 signon_name = mobjLoginRequest.OperatorName")
        SavedOperator = mobjLoginRequest.OperatorName
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", " signon_name = " & SavedOperator)
        If SavedOperator <> "" Then
            TxtUserName.Text = UCase(SavedOperator)
        End If

        If SavedOperatorPassword <> "" Then
            TxtUserPassword.Text = SavedOperatorPassword
        End If

        cmbDatabase.Visible = True
        lblDatabasePath.Visible = False


        cmdDatabase.Text = I18N(28, "Select &DSN")
        ' In change-database mode, the ODBC mode is written to download.ini before the selection
        ' dialog opens. Otherwise, InitConnectionString must run first, because SetOdbcCon reads
        ' the server name it sets.
        If m_bChangeDatabase Then
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 SetODBC  ")
            SetODBC()
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 cmdDatabase_Click ")
            Call cmdDatabase_Click(cmdDatabase, New System.EventArgs())
        Else
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 Call InitConnectionString ")
            Call InitConnectionString()
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 Call SetOdbcCon(lConnectStatus, False) ")
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "lConnectStatus =  " & lConnectStatus)
            Call SetOdbcCon(lConnectStatus, False)

            Dim varDB As Object
            Dim strSwapConnectOut As Object
            Dim strConpairs() As String
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 connect_out =  " & MaskConnectionPassword(connect_out))
            Dim strDatabase As String
            ' Appends a semicolon, Chr(59), so that the last pair is terminated before parsing.
            connect_out = connect_out & Chr(59)
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 connect_out =  " & MaskConnectionPassword(connect_out))
            Dim objODBCSettings As ODBC_SETTINGS

            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 ParseConnectionString ")
            ParseConnectionString(connect_out, objODBCSettings)

            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Load", "b4 setting Set objDBPanelServer = New DBPanelServerDNET.DBSubscriber ")
        End If

Err_Handler_Exit:

        ' Cleared on every exit, including after an error, so later combo changes made by the user
        ' show the advice message.
        blnFormBeingLoaded = False

        Cursor.Current = Cursors.Default
        Exit Sub

ErrHandler:
        LogTraceError(0, "Form_Load", Err.Description, Err.Number)


        MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, I18N(30, "Form_Load FrmPassword"))

        GoTo Err_Handler_Exit

	End Sub

    ''' <summary>
    ''' A close with CloseReason.None is treated as a cancellation: the flag is set and the host is
    ''' signalled when a handle is present. Other close reasons are left to FormClosed.
    ''' </summary>
    Private Sub FrmPassword_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        On Error GoTo ErrHandler

        If UnloadMode = System.Windows.Forms.CloseReason.None Then
            mUserCancelled = True
            If m_lUnloadEvt >= 0 Then
                SetEvent(m_lUnloadEvt)
            End If
        End If


Err_Handler_Exit:
        Exit Sub

ErrHandler:
        LogTraceError(0, "QueryUnload", Err.Description, Err.Number)
        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select 'Err.Number
        Resume Err_Handler_Exit
        eventArgs.Cancel = Cancel
	End Sub
	
    ''' <summary>
    ''' Shuts down the help viewer. If OK was not confirmed, it may end the lock-holding process,
    ''' marks the logon cancelled and signals the host. In every case it rewrites the E2File path
    ''' the same way BtnExit_Click does and releases the registry helper.
    ''' </summary>
    Private Sub FrmPassword_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error GoTo ErrHandler
        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Unload", "within Form_Unload ")

        LogTraceInfo(0, "Login.ocx->frmPassword->Form_Unload", "b4 Call HelpViewer_ShutDown ")
        Call HelpViewer_ShutDown()

        Dim DestFilePath As String
        Dim objIni As SystemUtilityDNET.clsIniFile
        Dim strReleaseOption As String



        objIni = New SystemUtilityDNET.clsIniFile
        'Check whether to release database lock.
        If Not mblnOKClick Then
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Unload", "mblnOKClick = False")
            strReleaseOption = objIni.ini_get("Download32", "ReleaseDB_Option", "0")
            LogTraceInfo(0, "Login.ocx->frmPassword->Form_Unload", "strReleaseOption =" & strReleaseOption)
            ' The process is ended only when the INI value is exactly "1". A missing value falls
            ' back to "0".
            If strReleaseOption = "1" Then
                LogTraceInfo(0, "Login.ocx->frmPassword->Form_Unload", "b4 KillProcess (HoldDB.exe) ")
                KillProcess("HoldDB.exe")
            End If
            '** Setting the User cancel to true makes the console quit on cancel button click***
            mUserCancelled = True
            ' The exit button may already have signalled this event. Setting an event that is
            ' already signalled leaves it signalled.
            If m_lUnloadEvt >= 0 Then
                SetEvent(m_lUnloadEvt)
            End If
        End If ' If Not mblnOKClick Then

        'Set the E2File path in the Download.ini file so that it can
        'be picked up by the StateConnect.dll when a download is done to the Galaxy
        DestFilePath = objIni.ini_get("InstallationInfo", "InstalledPath", "c:\compass\Database")
        DestFilePath = DestFilePath & "\Storage"
        objIni.ini_write("E2File", "File_Path", DestFilePath)

Err_Handler_Exit:

        If Not m_objReg Is Nothing Then
            m_objReg = Nothing
        End If

        If Not objIni Is Nothing Then
            objIni = Nothing
        End If

        Exit Sub

ErrHandler:
        LogTraceError(0, "Form_Unload", Err.Description, Err.Number)

        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, I18N(31, "Form_Unload"))
        End Select 'Err.Number
        Resume Err_Handler_Exit
	End Sub
	
    ''' <summary>
    ''' When the box gets focus with text in it, the selection runs from the start for MaxLength
    ''' characters, so the whole name is selected and typing replaces it.
    ''' </summary>
    Private Sub TxtUserName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtUserName.Enter

        If Len(TxtUserName.Text) > 0 Then
            'UPGRADE_ISSUE: SelStart property of control TxtUserName must be set in code. Click for more: 'ms-help://MS.VSCC.v91/dv_commoner/local/redirect.htm?keyword="CA2A3FCA-1845-4FC3-8ED7-55061AECFA15"'
            TxtUserName.SelectionStart = 0

            'UPGRADE_WARNING: MaxLength has a new behavior. Click for more: 'ms-help://MS.VSCC.v91/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_ISSUE: SelLength property of control TxtUserName must be set in code. Click for more: 'ms-help://MS.VSCC.v91/dv_commoner/local/redirect.htm?keyword="CA2A3FCA-1845-4FC3-8ED7-55061AECFA15"'
            TxtUserName.SelectionLength = TxtUserName.MaxLength
        End If


    End Sub
	
    ''' <summary>
    ''' Blocks the apostrophe, upper-cases every other typed character, and turns Enter into a move
    ''' to the password box. If the name is empty, Enter shows the missing-name message instead. Any
    ''' typed message also hides the retry and DSN labels.
    ''' </summary>
    Private Sub TxtUserName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtUserName.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error GoTo ErrHandler

        ' Character code 39 is the ASCII apostrophe. Setting the code to 0 makes the exit block
        ' mark the key as handled, so it is never inserted.
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        lblMessage2.Visible = False


        'Check if using access database
        If gODBC <> ODBC_ACCESS Then
            lbDSNname.Visible = False
        End If

        ' Enter is swallowed after moving the focus, so no character reaches the name box.
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            If Len(TxtUserName.Text) = 0 Then
                Dim StrOperName As String
                StrOperName = objCompassErrRes.Description(1005)
                MsgBox(StrOperName, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                TxtUserName.Focus()
                GoTo EventExitSub
            Else
                TxtUserPassword.Focus()
                KeyAscii = 0
            End If
        Else
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If

Err_Handler_Exit:
        GoTo EventExitSub

ErrHandler:
        LogTraceError(0, "TxtUserName_KeyPress", Err.Description, Err.Number)
        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, I18N(32, "TxtUserName_KeyPress"))
        End Select 'Err.Number
        Resume Err_Handler_Exit
EventExitSub:
        ' Every path, including the error path through Err_Handler_Exit, reaches here, so the
        ' changed key is always written back and a code of 0 is always marked handled.
        eventArgs.KeyChar = Chr(KeyAscii)
        If (KeyAscii = 0) Then
            eventArgs.Handled = True
        End If
	End Sub
	
    ''' <summary>
    ''' Selects the whole password and makes OK the default button, so Enter in this box submits the
    ''' form. The Leave handler undoes the default.
    ''' </summary>
    Private Sub TxtUserPassword_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtUserPassword.Enter
        'UPGRADE_ISSUE: SelStart property of control TxtUserPassword must be set in code. Click for more: 'ms-help://MS.VSCC.v91/dv_commoner/local/redirect.htm?keyword="CA2A3FCA-1845-4FC3-8ED7-55061AECFA15"'
        TxtUserPassword.SelectionStart = 0
        'UPGRADE_WARNING: MaxLength has a new behavior. Click for more: 'ms-help://MS.VSCC.v91/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_ISSUE: SelLength property of control TxtUserPassword must be set in code. Click for more: 'ms-help://MS.VSCC.v91/dv_commoner/local/redirect.htm?keyword="CA2A3FCA-1845-4FC3-8ED7-55061AECFA15"'
        TxtUserPassword.SelectionLength = TxtUserPassword.MaxLength
        VB6.SetDefault(Me.BtnOK, True)
    End Sub

    ''' <summary>
    ''' Blocks the apostrophe and upper-cases every typed character. Typing "abc" therefore stores
    ''' "ABC", so a password entered from the keyboard is always upper case.
    ''' </summary>
    Private Sub TxtUserPassword_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtUserPassword.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
	End Sub
	
    Private Sub TxtUserPassword_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtUserPassword.Leave
        VB6.SetDefault(Me.BtnOK, False)
    End Sub

	''' <summary>
	''' Writes the option as text under the Hybrid value. For example, 1 is stored as "1". The ByRef
	''' argument is never changed.
	''' </summary>
	Private Sub UpdateRegistry(ByRef nHybridOption As Short)

		On Error GoTo ErrHandler
		LogTraceInfo(0, "Login.ocx->frmPassword->UpdateRegistry", "within UpdateRegistry(nHybridOption As Integer) ")
		Dim objReg As SystemUtilityDNET.CRegistry

		objReg = New SystemUtilityDNET.CRegistry

		LogTraceInfo(0, "Login.ocx->frmPassword->UpdateRegistry", "b4 objReg.Key = REGPATH_HYBRID ")
        objReg.key = REGPATH_HYBRID
		LogTraceInfo(0, "Login.ocx->frmPassword->UpdateRegistry", "b4 Call objReg.SetValue(REGKEY_HYBRID, CStr(nHybridOption)) ")
        objReg.SetValue(REGKEY_HYBRID, CStr(nHybridOption))


Err_Handler_Exit:
		Exit Sub

ErrHandler:
		LogTraceError(0, "UpdateRegistry", Err.Description, Err.Number)
		MsgBox(Err.Description, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
		Resume Err_Handler_Exit

	End Sub
	
	''' <summary>
	''' Always returns 1. Its effect is to set gODBC from the registry: "0" gives ODBC_ACCESS and
	''' "2" gives ODBC_SQL, while an empty or non-numeric value leaves gODBC unchanged. If the
	''' registry helper is missing, it returns without reading.
	''' </summary>
	Private Function GetHybridOption() As Integer
		On Error GoTo ErrHandler

		Dim varHybridOption As Object

		GetHybridOption = 1 'default hybrid option is enabled

		LogTraceInfo(0, "Login.ocx->frmPassword->GetHybridOption", "GetHybridOption =  ")

		If m_objReg Is Nothing Then Exit Function

		m_objReg.key = REGPATH_SHELL
		varHybridOption = m_objReg.GetValue(DBPROVIDER_SUBKEY)

		LogTraceInfo(0, "Login.ocx->frmPassword->GetHybridOption", "m_objReg.Key =  " & m_objReg.key)
        If IsNumeric(varHybridOption) Then
            gODBC = IIf(CInt(varHybridOption) > 0, ODBC_SQL, ODBC_ACCESS)
        End If

Err_Handler_Exit:
		Exit Function

ErrHandler:
		LogTraceError(0, "GetHybridOption", Err.Description, Err.Number)
		GoTo Err_Handler_Exit

	End Function
	
	''' <summary>
	''' Only calls GetHybridOption and ignores the return value, so its effect is the gODBC update.
	''' </summary>
	Private Sub EnableHybrid()
		'Gets the hybrid option from the registry and determines if the database pulldown
		'menu is available

		On Error GoTo ErrHandler

		GetHybridOption()

Err_Handler_Exit:
		Exit Sub

ErrHandler:
		LogTraceError(0, "EnableHybrid", Err.Description, Err.Number)
		GoTo Err_Handler_Exit

	End Sub
	
	Private Function GetCopyRight()
		On Error GoTo ErrHandler

		Dim strCopyright As String

		strCopyright = i18N_INI_Get("AboutBox", "CopyRight", lblCopyright.Text)
		If strCopyright <> vbNullString Then
			lblCopyright.Text = strCopyright
		End If

Err_Handler_Exit:
		Exit Function

ErrHandler:
		LogTraceError(0, "GetCopyRight", Err.Description, Err.Number)
		GoTo Err_Handler_Exit

	End Function
	
	''' <summary>
	''' Writes History and E20001 under the primary and backup connection-string keys. In SQL mode
	''' it stores strCn and skips a blank one; in Access mode it stores fixed DSN strings. It
	''' returns True when every write succeeds, and False after a logged error.
	''' </summary>
	Private Function SetConnectionString(Optional ByRef strCn As String = "") As Boolean
		'- Sets the connection information in the Connection String in the registry under Compass.ConnectionString key
		'  from variable strCn.
		'  This has been put in since to write down the new connection string since SetConnectionStringParam() is not
		'  able to detect the the changed dsn.

		On Error GoTo V_Error

		Dim bResult As Boolean

		LogTraceInfo(0, "Login.ocx->frmPassword->SetConnectionString", "within SetConnectionString")

		bResult = False
		LogTraceInfo(0, "Login.ocx->frmPassword->SetConnectionString", "b4 setting m_objReg.Key = REGPATH_CONN_STRING")
        m_objReg.key = REGPATH_CONN_STRING

		If gODBC <> ODBC_ACCESS Then
			If Trim(strCn) <> vbNullString Then
				LogTraceInfo(0, "Login.ocx->frmPassword->SetConnectionString", "strCn = " & strCn)
                LogTraceInfo(0, "Login.ocx->frmPassword->SetConnectionString", "b4 setting it in registry for REGKEY_HISTORY,REGKEY_DOWNLOAD,REGKEY_E20001")
                m_objReg.SetValue(REGKEY_HISTORY, strCn)
                m_objReg.SetValue(REGKEY_E20001, strCn)

			End If
		Else
            m_objReg.SetValue(REGKEY_HISTORY, "DSN=History;")
            m_objReg.SetValue(REGKEY_E20001, "DSN=E20001;")
		End If

        m_objReg.key = REGPATH_CONN_STRING_BACKUP_COMPASS

        If gODBC <> ODBC_ACCESS Then
            If Trim(strCn) <> vbNullString Then
                LogTraceInfo(0, "Login.ocx->frmPassword->SetConnectionString", "strCn = " & strCn)
                LogTraceInfo(0, "Login.ocx->frmPassword->SetConnectionString", "b4 setting it in registry for REGKEY_HISTORY,REGKEY_DOWNLOAD,REGKEY_E20001 in registry back")
                m_objReg.SetValue(REGKEY_HISTORY, strCn)
                m_objReg.SetValue(REGKEY_E20001, strCn)

            End If
        Else
            m_objReg.SetValue(REGKEY_HISTORY, "DSN=History;")
            m_objReg.SetValue(REGKEY_E20001, "DSN=E20001;")
        End If

        SetConnectionString = True
        Exit Function

V_Error:
        LogTraceError(0, "SetConnectionString", Err.Description, Err.Number)
        GoTo Err_Handler_Exit

Err_Handler_Exit:

    End Function
	
	''' <summary>
	''' Splits on ";" and takes the DSN, UID and PWD values from the last pairs that contain each
	''' prefix, trimmed. For example, "DSN=Site;UID=sa;PWD=p;" gives Site, sa and p. When a DSN is
	''' found, the server, database and trusted-connection values come from the DSN's stored
	''' details. If no DSN pair is present, the name field stays Nothing, reading its Length raises
	''' an error, and the function logs it and returns False.
	''' </summary>
	Private Function ParseConnectionString(ByVal strConnectOut As String, ByRef odbcSettings As ODBC_SETTINGS)
        On Error GoTo ErrHandler

        ParseConnectionString = False

        LogTraceInfo(0, "Login.ocx->frmPassword->PARSE CONNECTION STRING  :::", "Function Entry ")
        LogTraceInfo(0, "Login.ocx->frmPassword->strConnectOut = ", MaskConnectionPassword(strConnectOut))

        Dim strConpairs() As String
        Dim strConPair As String
        Dim strCn As String

        strConpairs = strConnectOut.Split(";")

        For Each strConPair In strConpairs

            If strConPair.Contains("DSN=") Then
                strCn = strConPair
                odbcSettings.strDSNName = strCn.Replace("DSN=", "").Trim
            End If

            If strConPair.Contains("UID=") Then
                strCn = strConPair
                odbcSettings.strUserName = strCn.Replace("UID=", "").Trim
            End If

            If strConPair.Contains("PWD=") Then
                strCn = strConPair
                odbcSettings.strPassword = strCn.Replace("PWD=", "").Trim
            End If

        Next strConPair

        If odbcSettings.strDSNName.Length > 0 Then
            odbcSettings.strServerName = GETDSNDetails(odbcSettings.strDSNName, "Server")
            odbcSettings.strDatabase = GETDSNDetails(odbcSettings.strDSNName, "Database")
            odbcSettings.strTrustedConn = GETDSNDetails(odbcSettings.strDSNName, "Trusted_Connection")
        End If


        ParseConnectionString = True
        LogTraceInfo(0, "Login.ocx->frmPassword->ParseConnectionString", " ParseConnectionString = True")

Err_Handler_Exit:
        Exit Function

ErrHandler:
        LogTraceError(0, "ParseConnectionString", Err.Description, Err.Number)
        GoTo Err_Handler_Exit
    End Function

	''' <summary>
	''' Writes gODBC as text under [database] ODBC in download.ini and returns the result of the
	''' profile write, converted to Boolean.
	''' </summary>
	Private Function SetODBC() As Boolean
        'It is a part of Hybrid database support. It writes the settings of version 3.0 Registry Settings in the corresponding registry settings of version 2.0

		Dim bRetVal As Boolean

		On Error GoTo ErrHandler

		bRetVal = False

        Return SystemUtilityDNET.clsIniFile.WritePrivateProfileString("database", "ODBC", gODBC, "download.ini")

Err_Handler_Exit:
		Exit Function
ErrHandler:
		LogTraceError(0, "SetODBC", Err.Description, Err.Number)
		GoTo Err_Handler_Exit

	End Function
	
	''' <summary>
	''' Writes the mdbpath entry twice, first through the INI helper using the mdbPath field and
	''' then through the profile API using the argument. It returns True unless an error is raised.
	''' </summary>
	Private Function SetMDBPath(ByRef strDBPath As String) As Boolean
		'It is a part of Hybrid database support. It sets the dbpath taken from the database part of the registry into the registry of older version

		Dim bRetVal, lngRetVal As Boolean
		On Error GoTo ErrHandler

		bRetVal = False
        '- Write to INI file & Data Query Logging
        m_objIni.ini_write("database", "mdbpath", mdbPath)
        '- Write to INI file & Data Query Logging
        bRetVal = WritePrivateProfileString("database", "mdbpath", strDBPath, "download.ini")
		SetMDBPath = True



Err_Handler_Exit:
		Exit Function

ErrHandler:
		LogTraceError(0, "SetMDBPath", Err.Description, Err.Number)
		GoTo Err_Handler_Exit

	End Function
	
    ''' <summary>
    ''' Connects through odbc_Connect and returns its status in the ByRef argument. It then lists
    ''' the user databases with connect_out, fills the combo and selects the entry that matches
    ''' gODBC_Database, ignoring case and spaces. Finally it shows the DSN on the label. Any error
    ''' shows a message and disconnects.
    ''' </summary>
    Private Function SetOdbcCon(ByRef lConnectionStatus As Integer, ByRef bNewDatabase As Boolean) As Integer
        'on local machine
        'Handles both standard and multiple DSN mode.

        On Error GoTo ErrHandler

        Dim intIndex As Integer
        Dim jCount As Integer
        Dim count As Integer
        Dim dbstrDBlog As String
        Dim strConnectOut As String
        Dim varDB As Object
        Dim strSwapConnectOut As Object
        Dim strConpairs() As String
        Dim nConnectIntobool As Integer
        Dim strDSN As String
        Dim intCounter As Integer

        LogTraceInfo(0, "Login.ocx->frmPassword->SetOdbcCon", "within SetOdbcCon ")
        strSwapConnectOut = connect_out
        LogTraceInfo(0, "Login.ocx->frmPassword->SetOdbcCon", "strSwapConnectOut =  " & MaskConnectionPassword(strSwapConnectOut))

        LogTraceInfo(0, "Login.ocx->frmPassword->SetOdbcCon", "b4 calling lConnectionStatus = odbc_Connect(bNewDatabase)")
        ' The status is written straight into the caller's variable. The refill below runs
        ' whatever status is returned.
        lConnectionStatus = odbc_Connect(bNewDatabase)


        Dim cmdstr As String

        Dim arr() As String

        Dim rdoDatabases As ADODB.Recordset
        rdoDatabases = New ADODB.Recordset
        Dim intcount As Integer

        If rdoDatabases Is Nothing Then Exit Function

        ' A client-side cursor makes RecordCount the real row count, which the loop below relies
        ' on. A server-side forward cursor can report -1.
        rdoDatabases.CursorLocation = ADODB.CursorLocationEnum.adUseClient
1:

        LogTraceInfo(0, "Login.ocx->frmPassword->SetOdbcCon", "SELECT name FROM master.dbo.sysdatabases where name not in ('master','model','msdb','pubs','tempdb','Northwind','Resource','Distribution','ReportServer','ReportServerTempDB')order by name ==> connect_out  " & MaskConnectionPassword(connect_out))
        cmdstr = "SELECT name FROM master.dbo.sysdatabases where name not in ('master','model','msdb','pubs','tempdb','Northwind','Resource','Distribution','ReportServer','ReportServerTempDB')order by name"

        ' For a named instance, the reporting database names are built from the instance part. For
        ' example, "HOST1\INST" excludes 'ReportServer$INST' and 'ReportServer$INSTTempDB'. Any
        ' apostrophe in the name is doubled to keep the SQL literal intact.
        arr = Split(g_regServer, "\")

        If UBound(arr) > 0 Then
            Dim strdb As String
            strdb = Replace(arr(1), "'", "''")
            cmdstr = "SELECT name FROM master.dbo.sysdatabases where name not in ('master','model','msdb','pubs','tempdb','Northwind','Resource','Distribution','ReportServer$" & strdb & "','ReportServer$" & strdb & "TempDB')order by name"

        End If
        rdoDatabases.Open(cmdstr, connect_out)


2:
        'Process arrays
        'Collect all database names in a collection for violation stepup


        Dim i As Integer
        Dim varTmp As Object

        'Process the arrayCount
        cmbDatabase.Items.Clear()
        'the constant 0 denotes the top of the arrayCount
        'and Row is used since all selected items are stored in the 1st column or row(0)
        For intCounter = 0 To rdoDatabases.RecordCount - 1 Step 1

            varTmp = rdoDatabases.Fields("name").Value
            LogTraceInfo(0, "Login.ocx->frmPassword->SetOdbcCon", "varTmp = " & varTmp)


            'Check if the source is a valid DSN.
            'Use the same condition to validate the DSN as the one used in the clusytem script of this downloaded database
            If Not (IsDBNull(varTmp) Or IsNothing(varTmp)) Then

                If varTmp <> Nothing Then

                    cmbDatabase.Items.Add(varTmp)
                End If

                ' The index is taken after the add, so Count - 1 is the position of the entry just
                ' added.
                If Trim(UCase(varTmp)) = Trim(UCase(gODBC_Database)) Then
                    intIndex = cmbDatabase.Items.Count() - 1
                End If


            End If
            rdoDatabases.MoveNext()

        Next


        If intIndex >= 0 Then
            oldIndex = intIndex

            ' Setting SelectedIndex raises cmbDatabase_SelectedIndexChanged. Because the name
            ' already matches gODBC_Database, that handler only records the selection.
            cmbDatabase.SelectedIndex = intIndex
            m_strChangeDBName = gODBC_Database
            LogTraceInfo(0, "Login.ocx->frmPassword->SetOdbcCon", "m_strChangeDBName = " & m_strChangeDBName)
        End If


3:
        LogTraceInfo(0, "Login.ocx->frmPassword->SetOdbcCon", "b4 calling odbc_disconnect")


        If (gDSN <> vbNullString) Then
            lbDSNname.Text = I18N(33, "DSN: ") & gDSN
        End If
        LogTraceInfo(0, "Login.ocx->frmPassword->SetOdbcCon", "gDSN = " & gDSN)
        SetOdbcCon = True

Err_Handler_Exit:

        ' State 1 is the ADO open state. The recordset is closed only when it is open, and it is
        ' released on both the success and error paths.
        If rdoDatabases Is Nothing = False Then
            If rdoDatabases.State = 1 Then
                rdoDatabases.Close()
            End If

            rdoDatabases = Nothing
        End If

        Exit Function

ErrHandler:
        LogTraceError(0, "SetOdbcCon", Err.Description, Err.Number)
        Select Case Err.Number
            ' For this error number, only the text after the last "]" is shown. For example,
            ' "[Driver][Source]Login failed" becomes "Login failed". Text with no "]" is shown
            ' whole.
            Case -2147467259
                Dim compassErrorMessage As String
                compassErrorMessage = Err.Description.Substring(Err.Description.LastIndexOf("]") + 1)
                MsgBox(compassErrorMessage, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                odbc_disconnect()
            Case Else
                MsgBox(I18N(34, "Not a valid DSN.Please select a valid SQL Server DSN"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                odbc_disconnect()
        End Select 'Err.Number

        GoTo Err_Handler_Exit

    End Function
	
    Private Function SetDSNName(ByRef strDSN As String) As Boolean

        Dim blnResult As Boolean

        On Error GoTo ErrHandler
        LogTraceInfo(0, "Login.ocx->frmPassword->SetDSNName", "SetDSNName" & blnResult)

        blnResult = False

        SetDSNName = True
Err_Handler_Exit:
        Exit Function
ErrHandler:
        LogTraceError(0, "SetDSNName", Err.Description, Err.Number)

        GoTo Err_Handler_Exit

    End Function

    Private Function UpdateODBCCON() As Boolean
        On Error GoTo ErrHandler
        UpdateODBCCON = False

        UpdateODBCCON = True
        Exit Function

ErrHandler:
        LogTraceError(0, "UpdateODBCCON", Err.Description, Err.Number)
        GoTo Err_Handler_Exit
Err_Handler_Exit:
    End Function

    ''' <summary>
    ''' Builds null-separated attribute pairs and adds a system DSN with the SQL Server driver. The
    ''' trailing null, plus the terminator added when the string is marshalled, ends the list with
    ''' two nulls, which SQLConfigDataSource expects.
    ''' </summary>
    Private Function CreateSQLServerDSN(ByRef DSNName As String, ByRef ServerName As String, ByRef Database As String)
        'used only to create the DSN since a SQL connection string is passed in from the outside


        On Error GoTo ErrHandler

        Dim ret As Short
        Dim StrDSN As String
        Dim sAttributes As String
        LogTraceInfo(0, "Login.ocx->frmPassword->CreateSQLServerDSN", "within CreateSQLServerDSN ")

        sAttributes = "DSN=" & DSNName & vbNullChar
        sAttributes = sAttributes & "Server=" & ServerName & vbNullChar
        sAttributes = sAttributes & "Database=" & Database & vbNullChar
        LogTraceInfo(0, "Login.ocx->frmPassword->CreateSQLServerDSN", "sAttributes =  " & sAttributes)

        CreateSQLServerDSN = CreateDSN("SQL Server", sAttributes)

        Exit Function

ErrHandler:
        LogTraceError(0, "CreateSQLServerDSN", Err.Description, Err.Number)
        GoTo Err_Handler_Exit
Err_Handler_Exit:
    End Function
	
	''' <summary>
	''' Returns False at once if the database file does not exist. Otherwise it builds the DSN, DBQ,
	''' UID, PWD and SystemDB pairs, using the installed path with a trailing backslash added when
	''' missing. For example, "D:\Inst" gives "D:\Inst\Database\System.mda".
	''' </summary>
	Private Function CreateAccessDSN(ByRef DSNName As String, ByRef DatabaseFullPath As String, ByRef strUserName As String, ByRef strPassword As String) As Boolean

        '- Test for the DSNName and DatabaseFullPath
        '- check the existenace of the database should be done by the caller function.

        On Error GoTo ErrHandler


		Dim ret As Integer
		Dim StrDSN As String
		Dim sAttributes As String

		If Dir(DatabaseFullPath) = "" Then
			Exit Function
		End If

        '26265 start
        Dim strSystemMDBPath As String
        Dim strDBinstalledPath As String

        'Get the path where the database is installed.
        strDBinstalledPath = m_objIni.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        'Obtain the system.mda path under the dbinst\database folder
        If Mid(strDBinstalledPath, Len(strDBinstalledPath), 1) <> "\" Then
            strDBinstalledPath = strDBinstalledPath & "\"
        End If

        strSystemMDBPath = strDBinstalledPath & "Database\System.mda"

        sAttributes = "DSN=" & DSNName & vbNullChar
        sAttributes = sAttributes & "DBQ=" & DatabaseFullPath & vbNullChar

        sAttributes = sAttributes & "UID=" & strUserName & vbNullChar
        sAttributes = sAttributes & "PWD=" & strPassword & vbNullChar

        sAttributes = sAttributes & "SystemDB=" & strSystemMDBPath

        CreateAccessDSN = CreateDSN("Microsoft Access Driver (*.mdb)", sAttributes)


Err_Handler_Exit:
        Exit Function

ErrHandler:
        LogTraceError(0, "CreateAccessDSN", Err.Description, Err.Number)
        GoTo Err_Handler_Exit

    End Function
	
	''' <summary>
	''' The Integer result is converted to Boolean, so any nonzero return from SQLConfigDataSource
	''' counts as success and the function returns True. Zero leaves it False.
	''' </summary>
	Private Function CreateDSN(ByRef Driver As String, ByRef Attributes As String) As Boolean

        On Error GoTo ErrHandler
        Dim bResult, lngResult As Boolean


        bResult = False

        LogTraceInfo(0, "Login.ocx->frmPassword->CreateDSN", "within CreateDSN" & bResult)

        lngResult = SQLConfigDataSource(0, ODBC_ADD_SYS_DSN, Driver, Attributes)
        If Not lngResult Then

            Exit Function

        End If

        CreateDSN = True

Err_Handler_Exit:

        Exit Function

ErrHandler:
        LogTraceError(0, "CreateDSN", Err.Description, Err.Number)
        GoTo Err_Handler_Exit

    End Function
	
	''' <summary>
	''' Finds "initial catalog" ignoring case and the first ";" after it, and takes the value
	''' between them. It replaces every occurrence of that value in the stored connection string
	''' with StrDB and saves the result to the registry. It then updates the DSN's Database value
	''' and writes connect_out, with its DATABASE pair swapped, to the connection file.
	''' </summary>
	Private Function ChangeDBName(ByVal StrDB As String) As Object

        On Error GoTo ErrHandler

        Dim ConnectOut As String
        Dim tmpPos As Integer
        Dim tmpPos1 As Integer
        Dim SubStr As String


        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "FUNCTION:::::::::ChangeDBName")
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "Get DB name from connection string and replace with StrDB ")
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "m_strSQLConnectionString = " & m_strSQLConnectionString)
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "ODBC_INITCATALOG = " & ODBC_INITCATALOG)
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "temppos = InStr(1, LCase(m_strSQLConnectionString), LCase(ODBC_INITCATALOG))")

        tmpPos = InStr(1, LCase(m_strSQLConnectionString), LCase("Initial Catalog"))
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "temppos = " & tmpPos)
        If tmpPos > 0 Then
            tmpPos1 = InStr(tmpPos, m_strSQLConnectionString, ";")
            LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "temppos1 = " & tmpPos1)
            If tmpPos1 > 0 Then
                'StrDB already contain the Initial Catalog string end of string
                SubStr = Mid(m_strSQLConnectionString, tmpPos + Len(ODBC_INITCATALOG) - 1, tmpPos1 - (tmpPos + Len(ODBC_INITCATALOG) - 1))
                LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "strOrigDB = " & SubStr)
            End If
        End If
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "before replacing  m_strSQLConnectionString = " & m_strSQLConnectionString)
        If SubStr <> vbNullString Then
            ' Replace changes every occurrence of the old name, not just the catalog value, so
            ' identical text elsewhere in the string changes too.
            m_strSQLConnectionString = Replace(m_strSQLConnectionString, SubStr, StrDB)
            g_regDataBase = StrDB
        End If
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "After replacing  m_strSQLConnectionString = " & m_strSQLConnectionString)

        Call SetConnectionString(m_strSQLConnectionString)
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "gDSN  = " & gDSN)
        m_objReg.key = "SOFTWARE\ODBC\ODBC.INI\" & gDSN
        m_objReg.SetValue("Database", StrDB)

        '18541 - dbutl
        ConnectOut = connect_out
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "strConnectOut  = " & MaskConnectionPassword(ConnectOut))
        ConnectOut = Replace(ConnectOut, "DATABASE=" & gODBC_Database, "DATABASE=" & StrDB)
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "strConnectOut  = " & MaskConnectionPassword(ConnectOut))
        StrDB = gODBC_Database
        LogTraceInfo(0, "Login.ocx->frmPassword->ChangeDBName", "StrDB  = " & StrDB)
        Call write_connect_out_to_file(g_strConFilename, ConnectOut)

Err_Handler_Exit:
        Exit Function

ErrHandler:
        LogTraceError(0, "ChangeDBName", Err.Description, Err.Number)
        GoTo Err_Handler_Exit

    End Function
	
	''' <summary>
	''' Reads the saved connection string from the registry into g_regDownloadCnStr and takes the
	''' DSN, user and password from its pairs, trimmed, with the last matching pair winning. When a
	''' DSN is found, it fills g_regServer, g_regDataBase and g_Trusted_Conn from the DSN's stored
	''' details. It returns True unless an error is logged.
	''' </summary>
	Private Function InitConnectionString() As Boolean
        Dim arrConpairs() As String
        Dim strConpair As String
        Dim strcn As String

        On Error GoTo ErrHandler

        LogTraceInfo(0, "Login.ocx->frmPassword->InitConnectionString", "within InitConnectionString ")

        InitConnectionString = False

        m_objReg.key = REGPATH_CONN_STRING
        g_regDownloadCnStr = m_objReg.GetSqlPath(GetDesktopWindow())

        arrConpairs = g_regDownloadCnStr.Split(";")

        For Each strConpair In arrConpairs

            If strConpair.Contains("DSN=") Then
                strcn = strConpair
                gDSN = strcn.Replace("DSN=", "").Trim
            End If

            If strConpair.Contains("UID=") Then
                strcn = strConpair
                g_regUserId = strcn.Replace("UID=", "").Trim
            End If

            If strConpair.Contains("PWD=") Then
                strcn = strConpair
                g_regPassword = strcn.Replace("PWD=", "").Trim
            End If

        Next strConpair

        If gDSN.Length > 0 Then
            g_regServer = GETDSNDetails(gDSN, "Server")
            g_regDataBase = GETDSNDetails(gDSN, "Database")
            g_Trusted_Conn = GETDSNDetails(gDSN, "Trusted_Connection")
        End If


        InitConnectionString = True


Err_Handler_Exit:
        Exit Function

ErrHandler:
        LogTraceError(0, "InitConnectionString", Err.Description, Err.Number)
        GoTo Err_Handler_Exit

    End Function
	

    ''' <summary>
    ''' Hides the value of every PWD or Password pair, ignoring case, up to the next ";". For
    ''' example, "DSN=A;PWD=secret;UID=b" becomes "DSN=A;PWD=********;UID=b". Nothing is returned
    ''' unchanged.
    ''' </summary>
    Friend Shared Function MaskConnectionPassword(ByVal strConn As String) As String
        If strConn Is Nothing Then Return strConn
        Return System.Text.RegularExpressions.Regex.Replace(strConn, "((?:PWD|Password)\s*=)[^;]*", "$1********", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Filled by ParseConnectionString. Its String fields start as Nothing until a matching pair or
    ''' a DSN lookup assigns them.
    ''' </summary>
    Private Structure ODBC_SETTINGS
        Dim strUserName As String
        Dim strPassword As String
        Dim strDSNName As String
        Dim strServerName As String
        Dim strDatabase As String
        Dim strTrustedConn As String
    End Structure

    Private Sub VSElasticform_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles VSElasticform.Paint

    End Sub
End Class
