' Lists the subscriber panels of the supported accounts and launches an external panel editor for
' the selected row, then waits for that editor to close. Load defines the grid columns before
' SetUpPanelsGrid binds the query result, because the grid only shows columns it already has.
' BtnLaunchPA_Click builds the command line from the current row's hidden columns and sets the
' shared flags gPanelExeOpen, g_PA_Launched and g_SlPanelComm. It also saves the panel type in
' lPtrId and starts TimerPanelOpen. The timer polls until the editor process is gone, then clears
' those flags and re-enables the buttons; Activated also reads the flags to decide whether the
' buttons are enabled.
Option Strict Off
Option Explicit On
Imports PanelServer
Imports SessionServer
Imports ADODB
Imports SystemUtilityDNET
Imports CompassErrorsDNET
Imports GUIUtility

Public Class FrmCustomerSL

    ''' <summary>
    ''' Panel type rev id of the row last launched; the timer passes it to IsPA32 on each tick.
    ''' </summary>
    Dim lPtrId As Integer
    ''' <summary>
    ''' Cleared when the timer finds the launched editor has ended.
    ''' </summary>
    Dim mPanelApp As clschildApp

    ''' <summary>
    ''' Runs every time the form regains focus. Both launch buttons are enabled only when the
    ''' communications privilege is nonzero, no editor is open and the grid has rows. The label
    ''' explaining the missing privilege shows only when that privilege is zero.
    ''' </summary>
    Private Sub FrmCustomerSL_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        BtnConnectUl.Enabled = ((SUB_COMMUNICATIONS <> 0) And Not gPanelExeOpen And Tg_Panels_SL.RowCount > 0)
        BtnModifyDl.Enabled = ((SUB_COMMUNICATIONS <> 0) And Not gPanelExeOpen And Tg_Panels_SL.RowCount > 0)
        CommPrivLabl.Visible = Not (SUB_COMMUNICATIONS <> 0)
    End Sub

    Private Sub FrmCustomerSL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lLogId As Integer = 0
        Dim strMsg As String = "Download32.exe - > FrmCustomerSL ->FrmCustomerSL_Load"
        Dim strFnName As String = "Function entry"
        LogTraceInfo(lLogId, strMsg, strFnName)

        Dim strBitmap As String = "Customers_16x16.ico"

        'set up forms icon
        Dim i_icon As String = (gBitmapPath & strBitmap)
        Me.Icon = New Drawing.Icon(i_icon)
        Me.ShowIcon = True

        Try

            ' The columns must exist before SetUpPanelsGrid sets the DataSource: with
            ' AutoGenerateColumns off, binding fills only columns whose DataPropertyName matches a
            ' table column.
            getAllProducts()
            getPA32()
            ' A first guess only: SetUpPanelsGrid turns these off again for an empty grid, and
            ' Activated also requires rows and no open editor.
            BtnConnectUl.Enabled = (SUB_COMMUNICATIONS)
            BtnModifyDl.Enabled = (SUB_COMMUNICATIONS)

            CommPrivLabl.Visible = Not (SUB_COMMUNICATIONS <> 0)
            ' Set up the columns for the customer grid.
            Tg_Panels_SL_setupcol()

            'Set up DataGridView for panel names 
            SetUpPanelsGrid()
        Catch oExcept As Exception
            System.Windows.Forms.MessageBox.Show(oExcept.Message)
            lLogId = 0
            strFnName = "Download32.exe - > FrmCustomerSL ->FrmCustomerSL_Load"
            strMsg = oExcept.Message
            LogTraceInfo(lLogId, strFnName, strMsg)
        End Try

        lLogId = 0
        strFnName = "Download32.exe - > FrmCustomerSL ->FrmCustomerSL_Load"
        strMsg = "Function exit"
        LogTraceInfo(lLogId, strFnName, strMsg)
    End Sub

    ''' <summary>
    ''' Defines three bound text columns, of which only the panel name is visible. BtnLaunchPA_Click
    ''' reads Account_id by name but panel_type_rev_id by index 1, so this column order must be
    ''' kept.
    ''' </summary>
    Public Sub Tg_Panels_SL_setupcol()

        On Error GoTo errorhandler

        Dim newColumn As DataGridViewTextBoxColumn
        Dim lLogId As Integer = 0
        Dim strMsg As String = "Download32.exe->frmCustomerSL.frm->Tg_Panels_SL_setupcol"
        Dim strFnName As String = "FUNCTION ENTRY"
        LogTraceInfo(lLogId, strMsg, strFnName)

        Me.Tg_Panels_SL.AutoGenerateColumns = False

        newColumn = New Windows.Forms.DataGridViewTextBoxColumn

        With newColumn

            .Visible = True
            .DataPropertyName = "panel_name"
            .Name = "Panel Names"
        End With

        Me.Tg_Panels_SL.Columns.Add(newColumn)

        newColumn = New Windows.Forms.DataGridViewTextBoxColumn

        With newColumn
            .Visible = False
            .DataPropertyName = "panel_type_rev_id"
            .Name = "panel_type_rev_id"
        End With

        Me.Tg_Panels_SL.Columns.Add(newColumn)

        newColumn = New Windows.Forms.DataGridViewTextBoxColumn

        With newColumn
            .Visible = False
            .DataPropertyName = "Account_id"
            .Name = "Account_id"
        End With

        Me.Tg_Panels_SL.Columns.Add(newColumn)

ExitSub:
        lLogId = 0
        strFnName = "Download32.exe->frmCustomerSL.frm->Tg_Panels_SL_setupcol"
        strMsg = "FUNCTION EXIT"
        LogTraceInfo(lLogId, strFnName, strMsg)
        Exit Sub

' Errors are logged and then flow to the normal exit log; nothing is rethrown to Load.
errorhandler:
        lLogId = 0
        strFnName = "Download32.exe->frmCustomerSL.frm->Tg_Panels_SL_setupcol"
        LogTraceError(lLogId, strFnName, Err.Description, Err.Number)
        GoTo ExitSub
    End Sub

    ''' <summary>
    ''' Shared by both buttons and called directly by double-click and Enter. The sender's Name
    ''' picks the connection type: BtnConnectUl passes /R=1 and BtnModifyDl passes /R=0.
    ''' </summary>
    Private Sub BtnLaunchPA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnConnectUl.Click, _
                                BtnModifyDl.Click
        On Error GoTo CmdPanelEditProc
        '
        Static assign_priv As Short
        ' Static values survive between clicks. On the first click assign_priv is 0, Not 0 is -1
        ' (true), so the station security level is read once; afterwards assign_priv is -1, Not -1
        ' is 0, and the cached level is reused.
        Static security_level As Short
        Dim nSubscriberId As Integer
        Dim bAddTemplate As Boolean = False
        Dim objSubscriber As clsSubscriber = Nothing
        Dim rs As Recordset = Nothing
        Dim sProgramPath As String
        Dim strEditFile As String
        Dim sCmdLine As String
        Dim sAssignPrivileges As String
        Dim sAppToLoad As String
        '
        'Determine if this is a RJ31 or Local Connection type
        '(0 = Local connection / 1 = RJ31 connection)
        Dim nConnectionType As Short
        Dim sCommand As String
        Dim nRet As Short
        '
        Dim sVariable As String
        '
        sVariable = CType(eventSender, Button).Name
        '
        If sVariable = "BtnConnectUl" Then
            nConnectionType = 1
            BtnConnectUl.Enabled = False
        Else
            nConnectionType = 0
            BtnModifyDl.Enabled = False
        End If

        sCmdLine = " /R=" & CStr(nConnectionType) 'Pass the connection type to the target .exe

        ' No editor is launched while the template editor is flagged open (-1).
        If gTemplateExeOpen = -1 Then
            strResInfo = mobjCompassErrRes.Description(729)
            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            GoTo CmdPanelEditReturn
        End If
        'set scurity level
        If Not assign_priv Then
            assign_priv = -1
            security_level = gobjSession.Station.SecurityLevel
        End If
        sAssignPrivileges = " /S=" & CStr(security_level)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        rs = New ADODB.Recordset
        '
        objSubscriber = New clsSubscriber
        '
        nSubscriberId = CInt(Tg_Panels_SL.Rows(Tg_Panels_SL.CurrentRow.Index).Cells("Account_id").Value)
        '
        objSubscriber.Load(gobjSession, nSubscriberId, "", "")
        '
        rs = objSubscriber.Detail
        '
        If Not rs Is Nothing Then
            If rs.EOF Then
                strResInfo = mobjCompassErrRes.Description(725)
                MsgBox(CStr(nSubscriberId) & vbCr & strResInfo, MsgBoxStyle.Critical, "cmdPanelModify_Click")
                GoTo CmdPanelEditReturn
            End If
        Else
            strResInfo = mobjCompassErrRes.Description(1001)
            MsgBox(strResInfo, MsgBoxStyle.Critical, "cmdTemplateModify_Click")
            GoTo CmdPanelEditReturn
        End If
        '
        Dim objIniFile As clsIniFile
        objIniFile = New clsIniFile

        Dim panelTypeId As Integer
        ' Index 1 is the hidden panel_type_rev_id column set up in Tg_Panels_SL_setupcol.
        panelTypeId = CInt(Me.Tg_Panels_SL.Rows(Tg_Panels_SL.CurrentRow.Index).Cells(1).Value)

        ' The executable is chosen by panel type; an empty name falls back to Programs/exename in
        ' the ini file, with its own default.
        sAppToLoad = exe_file_name(panelTypeId)

        If sAppToLoad = "" Then
            sAppToLoad = objIniFile.ini_get("Programs", "exename", "PanelEeEditor.exe")
        End If

        ' A backslash is always appended, so the ini value is expected without a trailing one.
        sProgramPath = objIniFile.ini_get("Programs", "exepath", "c:\compass\exe")
        '
        sProgramPath = sProgramPath & "\"

        'Get rid of the class
        objIniFile = Nothing

        ' strEditFile starts as Nothing, which concatenates as an empty string. The result is "
        ' /develop /nover" in develop mode and " /nover" otherwise.
        If gobjSession.Develop = True Then
            strEditFile = " /develop"
        End If
        strEditFile = strEditFile & " /nover"
        lPtrId = panelTypeId

        ' Example: path c:\compass\exe, app PanelEeEditor.exe, subscriber 1234, sign-on 5, panel
        ' name P, security 3, modify button gives "c:\compass\exe\PanelEeEditor.exe 1234;5;P;
        ' /nover /S=3 /R=0". Trim removes the leading space that Str puts before positive numbers.
        sCommand = sProgramPath _
                 & sAppToLoad & " " & CStr(nSubscriberId) & ";" & Trim(Str(gSignonId)) _
                 & ";" & panelNameUsed(panelTypeId) & ";" _
                 & strEditFile & sAssignPrivileges & sCmdLine

        ' g_PA_Launched is reset to -1 before every launch and becomes 32 only when PA32Handle
        ' returns -1.
        g_PA_Launched = -1
        nRet = PA32Handle(sCommand)
        If nRet = -1 Then
            g_PA_Launched = 32
        End If

        ' Any nonzero return counts as a launch. The buttons stay disabled until the timer sees
        ' the process end, and g_SlPanelComm records whether the RJ31 connection was chosen.
        If nRet Then
            gPanelExeOpen = True
            BtnConnectUl.Enabled = False
            BtnModifyDl.Enabled = False
            TimerPanelOpen.Enabled = True ' Set timer to reset command buttons.
            If nConnectionType = 1 Then
                g_SlPanelComm = True
            Else
                g_SlPanelComm = False
            End If

        Else
            strResInfo = mobjCompassErrRes.Description(1002)
            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If
        '
CmdPanelEditReturn:
        ' Reached after a launch, after each early GoTo and through Resume from the error handler,
        ' so the cursor is always restored.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If Not rs Is Nothing Then rs = Nothing
        If Not objSubscriber Is Nothing Then objSubscriber = Nothing
        '
CmdPanelEditExit:
        ' Buttons come back at once only when no editor was opened; after a launch the timer
        ' re-enables them.
        If Not gPanelExeOpen Then
            BtnConnectUl.Enabled = True
            BtnModifyDl.Enabled = True
        End If
        '
        Exit Sub
        '
CmdPanelEditProc:
        ' Error 5 resumes at the statement after the one that failed; any other error is shown,
        ' then cleanup runs.
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, CStr("cmdTemplatemodify"))
        End Select

        If Not objSubscriber Is Nothing Then objSubscriber = Nothing

        Resume CmdPanelEditReturn
    End Sub
    ''' <summary>
    ''' Builds a comma list of AccountId values from panelsSupported (rows 10, 20, 30 give
    ''' "10,20,30"). It then queries subscribers with status 4 for those accounts. With no accounts,
    ''' the grid is left unbound.
    ''' </summary>
    Public Sub SetUpPanelsGrid()
        Dim indx As Integer
        Dim dssubs As Data.DataSet
        Dim j As Short
        Dim ssubaccts As String
        Dim sql As String
        Dim AccountId As String
        Dim iPanelName As DataColumn
        Dim iPanelNameType As Type
        Try

            ssubaccts = ""
            'Get the list of account ID from subs controls for
            'populating the Label from panaeditor
            If Not panelsSupported Is Nothing Then
                If panelsSupported.Rows.Count > 0 Then
                    For j = 0 To panelsSupported.Rows.Count - 1
                        ' CLng forces each id to a number, so only digits and commas reach the IN
                        ' list.
                        ssubaccts = ssubaccts & CStr(CLng(panelsSupported.Rows.Item(j)("AccountId")))
                        If j <> panelsSupported.Rows.Count - 1 Then
                            ssubaccts = ssubaccts + ","
                        End If
                    Next j
                End If
            End If
            If Not ssubaccts = "" Then
                sql = String.Format("SELECT Account_id, panel.panel_type_rev_id FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID WHERE Subscriber.Subscriber_status = 4 and Subscriber.Account_id in ({0})", ssubaccts)
                dssubs = New DataSet
                dssubs = GetDummyAccounts_DB(sql)
                ' Adds panel_name with default "DISABLED" and fills each row from panelNameUsed.
                ' AccountId here holds the row's panel_type_rev_id, not an account id.
                If Not dssubs.Tables(0).Columns.Contains("panel_name") Then
                    iPanelNameType = Type.GetType("System.String")
                    iPanelName = New System.Data.DataColumn("panel_name", iPanelNameType)
                    iPanelName.DefaultValue = "DISABLED"
                    iPanelName.ColumnName = "panel_name"
                    dssubs.Tables(0).Columns.Add(iPanelName)

                    For indx = 0 To dssubs.Tables(0).Rows.Count - 1
                        ' Get the Panel Name here
                        AccountId = dssubs.Tables(0).Rows(indx).Item("panel_type_rev_id")
                        dssubs.Tables(0).Rows(indx).Item("panel_name") = panelNameUsed(CInt(AccountId))
                    Next
                End If

                If Not dssubs Is Nothing Then
                    Tg_Panels_SL.DataSource = dssubs.Tables(0)
                Else
                    Tg_Panels_SL.DataSource = Nothing
                End If
            Else
                Tg_Panels_SL.DataSource = Nothing

            End If
            ' An empty grid disables the grid and both buttons; Activated keeps the buttons off
            ' while RowCount is 0.
            If Tg_Panels_SL.RowCount = 0 Then
                Tg_Panels_SL.Enabled = False
                BtnConnectUl.Enabled = False
                BtnModifyDl.Enabled = False

            End If
        Catch ex As Exception
            ' Also catches exceptions rethrown by GetDummyAccounts_DB; the grid keeps whatever
            ' DataSource it had.
            System.Windows.Forms.MessageBox.Show(ex.Message, "SetUpPanelsGrid")
EndSetupPanelsGrid:
        End Try
    End Sub

    ''' <summary>
    ''' Opens an ODBC connection on gStrDownloadRead and fills a new DataSet through an adapter
    ''' whose select command uses the same SQL and connection. The connection is disposed on both
    ''' the normal and the error path.
    ''' </summary>
    Public Function GetDummyAccounts_DB(ByRef strSql As String) As Data.DataSet
        On Error GoTo DBerrorhandler

        Dim db_command As Odbc.OdbcCommand

        Dim db_connection As Odbc.OdbcConnection
        Dim dsAccounts As DataSet = New DataSet
        db_connection = New Odbc.OdbcConnection(gStrDownloadRead)
        db_connection.Open()
        db_command = db_connection.CreateCommand
        db_command.CommandText = strSql
        db_command.CommandTimeout = 90000
        Dim dbDataAdapter As Data.Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter
        Dim selectCommand As Data.Odbc.OdbcCommand = New Odbc.OdbcCommand(strSql, db_connection)
        dbDataAdapter.SelectCommand = selectCommand
        dbDataAdapter.Fill(dsAccounts)
        If dsAccounts Is Nothing Then

            MsgBox(I18N(190, "Unable to fetch data from database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If
        ' On any earlier error the handler passes the error on to the caller, and
        ' SetUpPanelsGrid shows it in its Catch.
        GetDummyAccounts_DB = dsAccounts

ExitGetDummyAccounts_DB:
        ' The caller already holds the returned DataSet; clearing the local only drops this
        ' reference.
        If db_connection IsNot Nothing Then db_connection.Dispose()
        If dsAccounts IsNot Nothing Then
            dsAccounts = Nothing
        End If
        Exit Function
DBerrorhandler:
        ' Err.GetException recovers the exception object so it can be rethrown after the
        ' connection is disposed.
        Dim dbError As Exception = Err.GetException()
        If db_connection IsNot Nothing Then db_connection.Dispose()
        Throw dbError

    End Function


    ''' <summary>
    ''' Polls while an editor is open. The tick returns early, leaving the timer running, if the
    ''' process in gProcess(7) is still active or IsPanelApplExist reports the application.
    ''' </summary>
    Private Sub TimerPanelOpen_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerPanelOpen.Tick
        On Error GoTo ErrHnd

        Dim nProcessStatus As Boolean
        Dim nId As Short
        nId = IsPA32(lPtrId)

        nProcessStatus = CBool(ProcessStillActive(gProcess(7)))
        If Not nProcessStatus Then
            If IsPanelApplExist() Then
                nProcessStatus = True
            End If
        End If

        If Not nProcessStatus Then
            ' Only when both checks say the editor has ended are the launch flag and shared state
            ' reset and both buttons re-enabled.
            g_PA_Launched = -1
        ElseIf nProcessStatus Then
            Return
        End If

        If Not mPanelApp Is Nothing Then mPanelApp = Nothing

        TimerPanelOpen.Enabled = False
        gPanelExeOpen = False
        g_SlPanelComm = False
        BtnConnectUl.Enabled = True
        BtnModifyDl.Enabled = True
        TimerPanelOpen.Enabled = False ' set timer to reset command buttons

ExitFunction:
        Exit Sub
' Errors end the tick silently. If one occurs before the timer is disabled, the next tick retries
' the check.
ErrHnd:
        GoTo ExitFunction
    End Sub

    ''' <summary>
    ''' Launches as the local-connection button when it is enabled. Otherwise it explains why not:
    ''' message 729 while the template editor is open, or message 1006.
    ''' </summary>
    Private Sub Tg_Panels_SL_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tg_Panels_SL.DoubleClick
        'Call the code from BtnModifyDl_Click
        On Error GoTo tg_customer_DblClick
        If BtnModifyDl.Enabled = True Then
            BtnLaunchPA_Click(BtnModifyDl, New System.EventArgs())
        Else
            If gTemplateExeOpen = -1 Then
                strResInfo = mobjCompassErrRes.Description(729)
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Else
                strResInfo = mobjCompassErrRes.Description(1006)
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Exit Sub
            End If
        End If
ExitDblClick:
        Exit Sub
tg_customer_DblClick:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, CStr("tg_customer_DblClick"))
        End Select

        Resume ExitDblClick
    End Sub
    ' on click of enter button
    Private Sub Tg_Panels_SL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Tg_Panels_SL.KeyDown
        ' Enter behaves like a double-click on the grid.
        If e.KeyCode = Keys.Enter Then
            If BtnModifyDl.Enabled Then
                BtnLaunchPA_Click(BtnModifyDl, New System.EventArgs())
            Else
                If gTemplateExeOpen = -1 Then
                    strResInfo = mobjCompassErrRes.Description(729)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Else
                    strResInfo = mobjCompassErrRes.Description(1006)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    Exit Sub
                End If

            End If
        End If
    End Sub
End Class
