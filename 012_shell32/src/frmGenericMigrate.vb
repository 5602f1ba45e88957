' Lets an operator move the account selected on Frmcustomer to a different panel type. Load reads
' the account's current revision from a clone of the products recordset and builds the list of
' allowed target panel names from rules keyed on global flags and the current panel_name_id.
' Choosing a name fills the revision combo. CmdOK_Click then routes by the target's panel_name_id:
' most targets go through clsSubscriber.Migrate or ChangePanelType. Name 1002 goes through
' MigrateToPiranha, which decodes the stored configuration from a temporary E2 file via
' GetValueGFIDRptCnt, writes an XML file, deletes the old account and imports that XML. The form's
' fields carry the account identity and current revision from Load into the later handlers.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Friend Class frmGenericMigrate
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Path of the temporary E2 file that MigrateToPiranha creates and later deletes.
    ''' GetValueGFIDRptCnt reads this file on every call, so the path must be set and the file must
    ''' exist before any GFID is read.
    ''' </summary>
    Private m_strConnectE2FilePath As String
    ''' <summary>
    ''' Feature identifiers passed as the GFID argument to GetValueGFIDRptCnt when a template node's
    ''' value depends on a related feature rather than its own GFID, such as a length byte, a
    ''' technology byte, suffixes or custom words.
    ''' </summary>
    Const GFID_DIALER_PABX As Short = 389
    Const GFID_TECHNOLOGY As Short = 766
    Const GFID_RESPONSE As Short = 131
    Const GFID_ALPHA1 As Short = 862
    Const GFID_ALPHA2 As Short = 863
    Const GFID_ALPHA3 As Short = 864
    Const GFID_SUFFIX1 As Short = 865
    Const GFID_SUFFIX2 As Short = 866
    Const GFID_SUFFIX3 As Short = 867
    Const GFID_CUSTOMWORDS As Short = 869
    Const GFID_PARTITION_DESC_LENGTH As Short = 2661
    ''' <summary>
    ''' Arguments to GetLocaleInfo: the user-default locale and a request for its English language
    ''' name, which MigrateToPiranha turns into the XML encoding.
    ''' </summary>
    Const LOCALE_USER_DEFAULT As Integer = 1024
    Const LOCALE_SENGLANGUAGE As Integer = &H1001
	
	
    ''' <summary>
    ''' MigrateToPiranha creates the site and subscriber objects on demand and passes them to
    ''' ChangeAccFrmCompassToPiranha. FormClosing drops the subscriber and session references.
    ''' </summary>
    Dim MobjSiteDetails As PanelServer.clsSiteDetails
    Dim mCurrentSession As SessionServer.clsSession
    Dim MobjSubscriber As PanelServer.clsSubscriber
	
	Dim MrecSubscriberDetail As ADODB.Recordset 'Holds the existing Subscriber detail
	''' <summary>
	''' Private clone of grecAllProducts, so changing its Filter does not affect the global
	''' recordset. On their normal paths, the methods that filter it set the filter back, either to
	''' a saved value or to 0, before leaving.
	''' </summary>
	Dim mRecpanelDetails As ADODB.Recordset
    ''' <summary>
    ''' The account's current panel_type_rev_id, read in Load. CmdOK refuses a target equal to it,
    ''' and the revision combo leaves it out. It stays 0 when no account details are read, which
    ''' skips building the target list.
    ''' </summary>
    Dim nPanelRevid As Integer = 0
	Private mAction As Short
	Private mAccount_id As Integer 'Stores the account_id
    ''' <summary>
    ''' Both are kept as text from the detail record. They feed the mass-download unassign, the
    ''' account-number limit, the report file name and GFID 875 in MigrateToPiranha.
    ''' </summary>
    Private mAccNumber As String
    Private mRcvrGroup As String
	Private mPanelID As Integer 'Stores Panel_id to which the subscriber/account belongs.
    Private m_lUserId As Integer
    ''' <summary>
    ''' MigrateToPiranha points this at Migration_App.xml under the install Storage folder and hands
    ''' it to ImportPiranhaXml.
    ''' </summary>
    Private strFilePath As String 'Holds the XML file path used to
    'display information on the screen before changes are applied
    'to the panel.
	Private cscombopanel_changed As Short
    Private Declare Function GetThreadLocale Lib "kernel32" () As Integer
    ''' <summary>
    ''' ANSI declaration: the caller passes a pre-filled string as the buffer and gets back the
    ''' number of characters written, including the terminating null.
    ''' </summary>
    Private Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer

    ''' <summary>
    ''' Runs on every close, including the Close() at the end of CmdOK_Click. It empties both combos
    ''' and drops the recordset, subscriber and session references. With MrecSubscriberDetail back
    ''' to Nothing, the next Load reads the account details again.
    ''' </summary>
    Private Sub frmGenericMigrate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo Err_Renamed
        cmbMigrateTOPanelName.Items.Clear()
        cmbMigrateToPanelrev.Items.Clear()
        cmbMigrateTOPanelName.Text = ""
        cmbMigrateToPanelrev.Text = ""
        If Not MrecSubscriberDetail Is Nothing Then
            MrecSubscriberDetail = Nothing
        End If
        If Not mRecpanelDetails Is Nothing Then
            mRecpanelDetails = Nothing
        End If
        If Not MobjSubscriber Is Nothing Then
            MobjSubscriber = Nothing
        End If
        If Not mCurrentSession Is Nothing Then
            mCurrentSession = Nothing
        End If
Exit_Renamed:
        Exit Sub
Err_Renamed:
        ' Error 5 resumes at the next statement, so one failed cleanup step does not stop the
        ' rest. Any other error is reported and the handler leaves through Exit_Renamed.
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdcancel_click")
        End Select
        Resume Exit_Renamed
    End Sub
	
    ''' <summary>
    ''' Validates the chosen revision, clears any mass-download assignment, then migrates by one of
    ''' three routes chosen from the target's panel_name_id. Success and handled errors end at
    ''' Exit_Renamed, which resets the combos and closes the form. Only the validation and cancel
    ''' exits leave the form open.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdok.Click
        On Error GoTo Err_Renamed

        Dim lPanelName As Integer = 0
        Dim strMDLName As String

        Dim origFilterStage As Object
        Dim lresult As Short
        ' SelectedValue is the text in dtRevs' Value column, which Option Strict Off converts to
        ' Integer. With no revision selected it converts to 0, which the check below rejects.
        Dim newPanelTypeRevId As Integer = cmbMigrateToPanelrev.SelectedValue
        If newPanelTypeRevId = 0 Then
            MsgBox("Please select panel to migrate to.", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Exit Sub
        End If

        ' The target's panel_name_id is found by filtering on the chosen revision id; the previous
        ' filter is saved and restored around the lookup. If no row matches, lPanelName stays 0
        ' and the generic Migrate route is taken.
        origFilterStage = mRecpanelDetails.Filter
        mRecpanelDetails.Filter = "panel_type_rev_id=" & newPanelTypeRevId
        If (mRecpanelDetails.RecordCount > 0) Then
            lPanelName = mRecpanelDetails.Fields("panel_name_id").Value
        End If

        mRecpanelDetails.Filter = origFilterStage

        ' With no selected account (mAccount_id 0) nothing is migrated, but control still reaches
        ' Exit_Renamed and the form closes.
        If mAccount_id > 0 Then
            If nPanelRevid = newPanelTypeRevId Then
                ' Migrating to the account's current revision is refused. Focus returns to the
                ' name combo so another target can be picked.
                MsgBox(Internationalization.I18N(539, "Cannot migrate to the same panel type."), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                cmbMigrateTOPanelName.Focus()
                Exit Sub
            End If

            ' IsMassDownloadJobAssigned fills strMDLName with the job name by reference. Cancel
            ' abandons the migration. OK calls mdll_assign with 0 as its first argument, passing
            ' the current revision and panel id, before migration continues.
            If IsMassDownloadJobAssigned(mAccount_id, strMDLName) Then
                If MsgBox(Internationalization.I18N(209, "The Account has been assigned to the Mass Download Job Name : ") & Trim(strMDLName) & vbCr & "Click OK to unassign the Account from the Mass Download Job for Migration.", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                    Exit Sub
                Else

                    Dim MobjSubscriberTools As GUISubscriberTools.clsSubscriberTools = New GUISubscriberTools.clsSubscriberTools
                    MobjSubscriberTools.mdll_assign(0, mAccount_id, mRcvrGroup, mAccNumber, nPanelRevid, mPanelID)
                    If Not MobjSubscriberTools Is Nothing Then
                        MobjSubscriberTools = Nothing
                    End If
                End If
            End If

            ' AndAlso means CInt(mAccNumber) is evaluated only for panel name 146, where account
            ' numbers of 1024 or more trigger the warning, e.g. 1023 passes and 1024 does not.
            ' Cancel returns to the form. OK performs no migration and falls through to
            ' Exit_Renamed, which closes the form.
            If ((lPanelName = 146) AndAlso CInt(mAccNumber) > 1023) Then
                If MsgBox("Account Number should be less than 1024 for FOCUS200P. " & vbCr & "Please change the Account Number in customer detail screen.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                    cmbMigrateTOPanelName.Focus()
                    Exit Sub
                End If
            Else

                ' The subscriber is loaded for the account before the route is chosen. The 555–563
                ' route uses only its panel id, the generic route calls Migrate on it, and the
                ' 1002 route does not use it.
                Dim objDBSubscriber As DBPanelServerDNET.DBSubscriber = New DBPanelServerDNET.DBSubscriber
                Dim objsubscriber As PanelServer.clsSubscriber = New PanelServer.clsSubscriber
                objsubscriber.Load(gobjSession, mAccount_id, "", "")
                objsubscriber.setflgEdit = True
                ' Both buttons stay disabled while MigrateToPiranha runs, because that method
                ' calls Application.DoEvents and would otherwise accept clicks mid-migration. A
                ' result other than 1 skips the completion messages; MigrateToPiranha has already
                ' shown its own result box.
                If lPanelName = 1002 Then
                    cmdok.Enabled = False
                    cmdcancel.Enabled = False
                    lresult = MigrateToPiranha(newPanelTypeRevId, nPanelRevid)
                    cmdok.Enabled = True
                    cmdcancel.Enabled = True
                    If lresult <> 1 Then GoTo Exit_Renamed
                ElseIf (lPanelName = 555) Or (lPanelName = 556) Or (lPanelName = 557) Or (lPanelName = 558) Or (lPanelName = 563) Then
                    objDBSubscriber.ChangePanelType(objsubscriber.GetPanelId, newPanelTypeRevId)
                    MsgBox("Migration Completed!", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                Else
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    ' ChangePanelType runs only when Migrate returns -1; any other return skips
                    ' it. Only this route shows the wait cursor, which is reset after Close at
                    ' Exit_Renamed.
                    lresult = objsubscriber.Migrate(newPanelTypeRevId)
                    If lresult = -1 Then
                        objDBSubscriber.ChangePanelType(objsubscriber.GetPanelId, newPanelTypeRevId)
                    End If
                    If Not objDBSubscriber Is Nothing Then
                        objDBSubscriber = Nothing
                    End If
                    If Not objsubscriber Is Nothing Then
                        objsubscriber = Nothing
                    End If
                End If

                ' For panel names 552 and 553, a report named receiver-group_account-number.txt in
                ' the install Storage folder is offered when it exists. For example, group 10 with
                ' account 1234 gives Storage\10_1234.txt. The install path comes from the
                ' InstallationInfo/InstalledPath INI key, with a fixed default.
                If (lPanelName = 552) Or (lPanelName = 553) Then
                    Dim objIniFile As New SystemUtilityDNET.clsIniFile
                    Dim sPath As String = objIniFile.ini_get("InstallationInfo", "InstalledPath", "C:\Program Files\Honeywell\Compass20")
                    sPath = sPath & "\Storage\" & mRcvrGroup & "_" & mAccNumber & ".txt"
                    If Not objIniFile Is Nothing Then
                        objIniFile = Nothing
                    End If
                    If System.IO.File.Exists(sPath) Then
                        If MsgBox("Migration Completed! Do you want to open the migration report file?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, DOWNLOAD_CAPTION) = MsgBoxResult.Yes Then
                            ' Process.Start opens the report with the program the shell associates
                            ' with .txt files.
                            Process.Start(sPath)
                        End If
                    Else
                        MsgBox("Migration Completed!", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    End If
                Else
                    MsgBox("Migration Completed!", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                End If
            End If
        End If
        'reset the combos back to empty to fix the dbl entries on the combo.

Exit_Renamed:
        ' Clearing MrecSubscriberDetail makes the next Load read fresh account details. Close then
        ' triggers FormClosing, which repeats the combo clearing and drops the remaining
        ' references.
        cmbMigrateTOPanelName.Items.Clear()
        cmbMigrateToPanelrev.Items.Clear()
        cmbMigrateTOPanelName.Text = ""
        cmbMigrateToPanelrev.Text = ""
        MrecSubscriberDetail = Nothing
        Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
Err_Renamed:
        ' Errors are logged before they are handled. Error 5 resumes at the next statement; any
        ' other error is shown and sent to Exit_Renamed, which closes the form.
        LogTraceError(0, "FrmMigrateForm->LoadForm", Err.Description, Err.Number)
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdok_click")
        End Select
        Resume Exit_Renamed
    End Sub
	
    ''' <summary>
    ''' Reads the selected account's details and shows its name, receiver-account and current panel.
    ''' It then queries the panel names the account may migrate to and binds them to
    ''' cmbMigrateTOPanelName with nothing selected.
    ''' </summary>
    Private Sub frmMigrate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo Err_Renamed

        Dim objSubscriber As New PanelServer.clsSubscriber
        Dim panel_name_id As Integer = 0
        Dim rsPnlId As ADODB.Recordset
        Dim strsql As String
        Dim dv As Object
        Dim db As PTDBServerDNET.clsDBProduct
        LogTraceInfo(0, "Download32.exe->FrmMigrateForm->LoadForm", "Function Entry")
        SetI8NModule("Shell32", "Shell")
        LoadInitStrings(Me, False)
        DOWNLOAD_CAPTION = I18N(11, "Compass 2.0 Windows Downloader")
        ' Works on a clone so that filtering here leaves grecAllProducts unchanged. The account id
        ' comes from the customer form's current selection; a value of 0 or less skips everything
        ' except the button tags.
        mRecpanelDetails = grecAllProducts.Clone()
        mAccount_id = Frmcustomer.SelectedAccountId

        If mAccount_id > 0 Then
            ' Details are read only when MrecSubscriberDetail is Nothing. If it were already set,
            ' panel_name_id would stay 0 and no target list would be built.
            If (MrecSubscriberDetail Is Nothing) Then
                MrecSubscriberDetail = New ADODB.Recordset
                MrecSubscriberDetail = objSubscriber.Details(mAccount_id)

                nPanelRevid = MrecSubscriberDetail.Fields("panel_type_rev_id").Value
                ' The Not Available text is used only when both first and last name are null.
                If IsDBNull(MrecSubscriberDetail.Fields("first_name").Value) And IsDBNull(MrecSubscriberDetail.Fields("last_name").Value) Then
                    lblName.Text = I18N(537, "Name:  ") & I18N(542, "Not Available")
                Else
                    lblName.Text = I18N(537, "Name:  ") & MrecSubscriberDetail.Fields("first_name").Value & " " & MrecSubscriberDetail.Fields("last_name").Value
                End If
                lblacct.Text = I18N(538, "Rcvr - Acct #:  ") & MrecSubscriberDetail.Fields("Receiver_Group").Value & "-" & MrecSubscriberDetail.Fields("account_number").Value
                mAccNumber = (MrecSubscriberDetail.Fields("account_number").Value).ToString
                mRcvrGroup = (MrecSubscriberDetail.Fields("Receiver_Group").Value).ToString
                mPanelID = MrecSubscriberDetail.Fields("panel_id").Value
                Dim origFilter As Object
                ' Filtering on the current revision id yields the row for the account's own panel.
                ' Its panel_name_id drives the target rules below, and the saved filter is
                ' restored afterwards.
                origFilter = mRecpanelDetails.Filter
                mRecpanelDetails.Filter = "panel_type_rev_id=" & nPanelRevid
                panel_name_id = mRecpanelDetails.Fields("panel_name_id").Value
                lblselpanelrev.Text = mRecpanelDetails.Fields("panel_name_used").Value
                lblselPanelName.Text = mRecpanelDetails.Fields("Panel_Name_Text").Value
                mRecpanelDetails.Filter = origFilter
            End If
            rsPnlId = New ADODB.Recordset
            ' The target list needs both a current revision and a resolved panel_name_id;
            ' otherwise the name combo is left unbound.
            If (nPanelRevid > 0) Then
                If (panel_name_id > 0) Then

                    ' Every query starts with this SELECT … WHERE prefix, and each rule appends a
                    ' condition listing the allowed target panel_name_id values for the current
                    ' one. Only the first true flag among g_IsNorvibex, g_IsBRARANIX and g_IsIntl
                    ' applies, in that order. For example, under g_IsNorvibex a current id of 406
                    ' allows targets 423 and 438.
                    strsql = "SELECT DISTINCTROW [panel_name_id] FROM [Panel_names] WHERE "
                    If (g_IsNorvibex = True) Then
                        Select Case panel_name_id
                            Case 158
                                strsql = strsql & "[panel_name_id] = 409"
                            Case 189
                                strsql = strsql & "[panel_name_id] = 410"
                            Case 235
                                strsql = strsql & "[panel_name_id] = 540"
                            Case 237
                                strsql = strsql & "[panel_name_id] = 428"
                            Case 289
                                strsql = strsql & "[panel_name_id] = 413"
                            Case 414, 425, 422
                                strsql = strsql & "[panel_name_id] = 423"
                            Case 406
                                strsql = strsql & "[panel_name_id] IN (423,438)"
                            Case 415
                                strsql = strsql & "[panel_name_id] = 427"
                            Case 416
                                strsql = strsql & "[panel_name_id] = 424"
                            Case 555
                                strsql = strsql & "[panel_name_id] = 565"
                            Case 556
                                strsql = strsql & "[panel_name_id] = 566"
                            Case 557
                                strsql = strsql & "[panel_name_id] = 567"
                            Case 558
                                strsql = strsql & "[panel_name_id] = 568"
                            Case 563
                                strsql = strsql & "[panel_name_id] = 569"
                        End Select
                    ElseIf True = g_IsBRARANIX Then
                        Select Case panel_name_id
                            Case 42, 349
                                strsql = strsql & "[panel_name_id] IN (184,231)"
                            Case 118
                                strsql = strsql & "[panel_name_id] IN (286)"
                            Case 231
                                strsql = strsql & "[panel_name_id] IN (184,231,178,286)"
                            Case 178
                                strsql = strsql & "[panel_name_id] = 286"
                            Case 286
                                strsql = strsql & "[panel_name_id] = 178"
                            Case 184
                                strsql = strsql & "[panel_name_id] IN (231,349) "
                            Case 45
                                strsql = strsql & "[panel_name_id] = 235"
                            Case 13, 188, 208
                                strsql = strsql & "[panel_name_id] = 259"
                            Case 77
                                strsql = strsql & "[panel_name_id] IN (13,259)"
                            Case 86, 93
                                strsql = strsql & "[panel_name_id] = 407"
                            Case 158
                                strsql = strsql & "[panel_name_id] IN (407,409)"
                            Case 259
                                strsql = strsql & "[panel_name_id] IN (158,289,413)"
                            Case 79, 235
                                strsql = strsql & "[panel_name_id] = 408"
                            Case 289
                                strsql = strsql & "[panel_name_id] in (407,413)"
                            Case 407
                                strsql = strsql & "[panel_name_id] = 413"
                            Case 189
                                strsql = strsql & "[panel_name_id] = 410"
                            Case 237
                                strsql = strsql & "[panel_name_id] = 428"
                            Case 425
                                strsql = strsql & "[panel_name_id] = 423"
                            Case 146
                                ' Under g_IsRENVENOR, the OR adds ids 552 and 553 to the family 27
                                ' set. For a current id of 146 the exclusion list also contains
                                ' 146 itself. Because of the Case Else below, the g_IsBRARANIX
                                ' branch always appends a condition.
                                If g_IsRENVENOR Then
                                    strsql = strsql & "([panel_family_id]=27 AND [panel_name_id] not in (143,146,302,303,304)) OR [panel_name_id] IN (552,553)"
                                Else
                                    strsql = strsql & "([panel_family_id]=27 AND [panel_name_id] not in (143,146,302,303,304))"
                                End If
                            Case 137, 143, 147, 302, 303, 304, 344, 345
                                If g_IsRENVENOR Then
                                    strsql = strsql & "([panel_family_id]=27 AND [panel_name_id] not in (143,302,303,304)) OR [panel_name_id] IN (552,553)"
                                Else
                                    strsql = strsql & "([panel_family_id]=27 AND [panel_name_id] not in (143,302,303,304))"
                                End If
                            Case Else
                                If g_IsRENVENOR Then
                                    strsql = strsql & "([panel_family_id]=27 AND [panel_name_id] not in (143,302,303,304)) OR [panel_name_id] IN (552,553)"
                                Else
                                    strsql = strsql & "([panel_family_id]=27 AND [panel_name_id] not in (143,302,303,304))"
                                End If
                        End Select
                    ElseIf (g_IsIntl) Then
                        Select Case panel_name_id
                            Case 9, 31, 254, 255, 256, 281, 305, 306
                                strsql = strsql & "[panel_name_id] = 1002"
                        End Select
                    End If
                    ' When no rule matched, the text still ends in WHERE, so 1=0 is appended to
                    ' keep the SQL valid while returning no rows. A zero record count then skips
                    ' the binding.
                    If strsql.EndsWith("WHERE ") Then strsql = strsql & "1=0"
                    db = New PTDBServerDNET.clsDBProduct
                    rsPnlId = db.Execute(strsql)
                    If (rsPnlId.RecordCount) Then
                        Dim dtPanels As DataTable = New DataTable()
                        dtPanels.Columns.Add("Value")
                        dtPanels.Columns.Add("Display")
                        Dim dr As DataRow
                        rsPnlId.MoveFirst()
                        ' Each returned id is looked up in the product clone, and ids without a
                        ' product row are dropped. The combo therefore lists only panels present
                        ' in grecAllProducts, each labelled with the first matching row's
                        ' Panel_Name_Text. Setting Filter to 0 removes the filter before the next
                        ' id.
                        For i As Integer = 0 To rsPnlId.RecordCount - 1
                            dr = dtPanels.NewRow()
                            Dim temppanelNameId As Integer = CInt(rsPnlId.Fields("panel_name_id").Value)

                            mRecpanelDetails.Filter = "panel_name_id=" & temppanelNameId
                            If mRecpanelDetails.RecordCount > 0 Then
                                dr("Value") = temppanelNameId.ToString()
                                mRecpanelDetails.MoveFirst()
                                Dim sPanelName As String = mRecpanelDetails.Fields("Panel_Name_Text").Value
                                dr("Display") = sPanelName
                                dtPanels.Rows.Add(dr)
                            End If
                            mRecpanelDetails.Filter = 0
                            rsPnlId.MoveNext()
                        Next
                        ' DisplayMember and ValueMember are set before DataSource so the binding
                        ' uses them. SelectedIndex -1 leaves no target chosen; if the index
                        ' changes, SelectedIndexChanged runs and binds an empty revision list.
                        cmbMigrateTOPanelName.DisplayMember = "Display"
                        cmbMigrateTOPanelName.ValueMember = "Value"
                        cmbMigrateTOPanelName.DataSource = dtPanels
                        cmbMigrateTOPanelName.SelectedIndex = -1
                    End If
                    rsPnlId.Close()
                    rsPnlId = Nothing
                End If
            End If
        End If
        ' Appends a help text, enclosed in pipe characters, to each button's Tag.
        cmdok.Tag = cmdok.Tag & "|" & I18N(540, "Select to allow migration.") & "|"
        cmdcancel.Tag = cmdcancel.Tag & "|" & I18N(541, "Select to cancel migration and return to customers.") & "|"
        vseform.AutoSize = True

Exit_Renamed:
        LogTraceInfo(0, "Download32.exe->FrmMigrateForm->LoadForm", "Function Exit")
        Exit Sub
Err_Renamed:
        LogTraceError(0, "Download32.exe->FrmMigrateForm->LoadForm", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "Form_Load")
        End Select
        Resume Exit_Renamed
        Resume
    End Sub
	
    ''' <summary>
    ''' Rebuilds cmbMigrateToPanelrev from the product rows of the chosen panel name, leaving out
    ''' the account's current revision, and selects the first remaining entry. With no name
    ''' selected, or no matching rows, the revision combo is bound to an empty table.
    ''' </summary>
    Private Sub cmbMigrateTOPanelName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMigrateTOPanelName.SelectedIndexChanged
        On Error GoTo Err_Renamed

        LogTraceInfo(0, "FrmMigrateForm->cmbMigrateTOPanelName_SelectedIndexChanged", "Function Entry")
        Dim dtRevs As DataTable = New DataTable()
        dtRevs.Columns.Add("Value")
        dtRevs.Columns.Add("Display")
        If cmbMigrateTOPanelName.SelectedIndex <> -1 Then
            Dim cd As Long
            ' SelectedValue holds the id as text from the Value column; it is converted to Long
            ' for the Select Case and back to text in the filter. For ids 423, 424, 425, 427 and
            ' 438 only rows with panel_rev 6 or higher are offered, e.g. revisions 5 and 6 of id
            ' 423 yield only 6.
            cd = cmbMigrateTOPanelName.SelectedValue.ToString
            Select Case cd
                Case 423, 424, 425, 427, 438
                    mRecpanelDetails.Filter = "panel_name_id=" & cd & " AND panel_rev>=6"
                Case Else
                    mRecpanelDetails.Filter = "panel_name_id=" & cd
            End Select
            If mRecpanelDetails.RecordCount Then
                Dim dr As DataRow
                Dim sRev As String
                Dim temppanelRevId As Integer
                mRecpanelDetails.MoveFirst()
                If (mRecpanelDetails.RecordCount > 0) Then
                    ' MoveNext runs in both branches, so each row is visited once and only the row
                    ' matching nPanelRevid is skipped. If that was the only row, dtRevs stays
                    ' empty and nothing is selected, so OK asks for a panel.
                    For i As Integer = 0 To mRecpanelDetails.RecordCount - 1
                        temppanelRevId = mRecpanelDetails.Fields("panel_type_rev_id").Value
                        If nPanelRevid = temppanelRevId Then
                            mRecpanelDetails.MoveNext()

                        Else
                            dr = dtRevs.NewRow()
                            dr("Value") = temppanelRevId.ToString()
                            sRev = mRecpanelDetails.Fields("panel_name_used").Value
                            dr("Display") = sRev
                            dtRevs.Rows.Add(dr)
                            mRecpanelDetails.MoveNext()
                        End If
                    Next
                    cmbMigrateToPanelrev.DisplayMember = "Display"
                    cmbMigrateToPanelrev.ValueMember = "Value"
                    cmbMigrateToPanelrev.DataSource = dtRevs
                    If dtRevs.Rows.Count > 0 Then
                        cmbMigrateToPanelrev.SelectedIndex = 0
                    End If
                End If
            Else
                cmbMigrateToPanelrev.DataSource = dtRevs
            End If
            ' Filter 0 removes the filter, so later filters in Load and CmdOK start from the whole
            ' clone.
            mRecpanelDetails.Filter = 0
        Else
            cmbMigrateToPanelrev.DataSource = dtRevs
        End If
Exit_Renamed:
        LogTraceInfo(0, "FrmMigrateForm->cmbMigrateTOPanelName_SelectedIndexChanged", "Function Exit")
        Exit Sub
Err_Renamed:
        LogTraceError(0, "FrmMigrateForm->cmbMigrateTOPanelName_SelectedIndexChanged", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "Form_Load")
        End Select
        Resume Exit_Renamed
        Resume
    End Sub

    ''' <summary>
    ''' CmdOK_Click calls this when the target's panel_name_id is 1002. It writes the account's
    ''' stored configuration to a temporary E2 file, walks a template XML chosen by from_ptrid and
    ''' decodes one value per template element. Each value is mapped through an INI file and written
    ''' to Migration_App.xml. It then deletes the old account through ChangeAccFrmCompassToPiranha
    ''' and imports the XML, returning 1 on success and 0 otherwise. to_ptrid is not read.
    ''' </summary>
    Private Function MigrateToPiranha(ByVal to_ptrid As Integer, ByVal from_ptrid As Integer) As Short

        On Error GoTo errorhandler

        Dim errmsg, DB, SQL As String
        Dim ret As Short
        Dim x As Short
        Dim y, lStartByte, lenarray1 As Integer
        Dim Subloop As Integer
        Dim RptCnt, numbytes, sign, length1, retlen As Short
        Dim result_gfid As Integer
        Dim retPartlenArray() As String
        Dim Response As String
        Dim By_part, By_part1, i, cnt, StartByte, EndByte As Short
        Dim A, B As Object
        Dim value As Short
        Dim arrayPart1() As Byte
        Dim value1 As Integer
        Dim CompassTxt As String
        Dim stattmp As String
        Dim tmpval As String
        Dim y1 As Integer
        Dim objIniData As SystemUtilityDNET.clsIniFile
        'Variables required for making XML file
        Dim obj As DBPanelServerDNET.DBSubscriber
        Dim retResult As Integer
        Dim Piranha_Outmsg As String
        Dim Receiver_mask As Integer
        Dim mask_array() As Integer
        Dim IniFilePath As String
        Dim IniFileName As String
        Dim countone As Integer
        Dim OldValue As Integer
        Dim defaultexepath As String
        Dim lcID As Integer
        Dim strLCID As String
        Dim strtmp As String
        Dim rccount As Short                ' record count
        Dim objXML As System.Xml.XmlDocument
        Dim objXML_Root As System.Xml.XmlDocument
        Dim object_XMLAccSubscriber As System.Xml.XmlElement
        Dim objXMLNode, objXMLNode_New, objXMLChild As System.Xml.XmlNode
        Dim outeratstartblock, inneratstartblock As Short
        Dim relateraccsubblock As Short
        Dim relatenumber As Integer

        Dim ini As String
        Dim section As String
        Dim key As String
        Dim count As Integer
        Dim Output As String
        Dim objRssSCSeriesSup As RssCompassSupLib.RssSCSeriesSup
        Dim imp As Object
        Dim ReturnedCodes As Short
        Dim errMsgString As String
        Dim lngerr As Integer
        Dim LenKey As Short
        Dim strReceiverGroup As String
        Dim strAccountNmber As String
        Dim Tmpstring() As String
        Dim strFilePathtoRetrieveAcc As String
        Dim strTempString As String
        Dim strAlphaPiranha As String
        Dim strAlpha1 As String
        Dim strAlpha2 As String
        Dim strAlpha3 As String
        Dim customwrd1 As String
        Dim customwrd2 As String
        Dim customwrd3 As String
        Dim suffix1 As String
        Dim suffix2 As String
        Dim suffix3 As String
        Dim xmlPI As System.Xml.XmlProcessingInstruction
        Dim strXMLEncoding As String
        Dim sz As String

        LogTraceInfo(0, "FrmMigrateForm->MigrateToPiranha", "Function Entry")
        ' The subscriber, site and detail objects are created only when absent, so they may
        ' already come from Load. The receiver group and account number read here are used by the
        ' delete and import steps.
        If MobjSiteDetails Is Nothing Then
            MobjSiteDetails = New PanelServer.clsSiteDetails
        End If
        If MobjSubscriber Is Nothing Then
            MobjSubscriber = New PanelServer.clsSubscriber
        End If
        If MrecSubscriberDetail Is Nothing Then
            MrecSubscriberDetail = New ADODB.Recordset
            MrecSubscriberDetail = MobjSubscriber.Details(mAccount_id)
        End If

        strReceiverGroup = MrecSubscriberDetail.Fields("Receiver_Group").Value
        strAccountNmber = MrecSubscriberDetail.Fields("account_number").Value
        ret = 0
        objIniData = New SystemUtilityDNET.clsIniFile

        ' Despite its name, this holds the account id from the customer form, which is what
        ' CreateE2file receives.
        Dim strAccountNumber As Integer

        If (objIniData Is Nothing) Then
            GoTo Exit_Renamed
        End If
        strAccountNumber = Frmcustomer.SelectedAccountId
        Dim objE2FileMng As DECODEUTILLib.E2FileManipulate = New DECODEUTILLib.E2FileManipulate
        Dim objFileManipulate, objFileManipulate1 As String
        Dim int1 As Integer
        Dim objArray As Array
        Dim objArray1 As Array
        Dim objDecode As DECODEUTILLib.Decode
        Dim strBody As String
        Dim strDefault As String
        Dim strMessage As String
        Dim strProgramFiles As String
        Dim strProgramFilesX86 As String
        Dim strTargetFolder As String
        Dim strTargetFolderX86 As String

        Dim objiniFile As New SystemUtilityDNET.clsIniFile
        If objiniFile Is Nothing Then
            Exit Function
        End If
        ' The E2 file is written to Storage\Temp_.e2 under the installed path, with c:\compass as
        ' the default. Every GetValueGFIDRptCnt call below reads this file, so it is deleted only
        ' after objXML.Save.
        strProgramFiles = objiniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        m_strConnectE2FilePath = strProgramFiles & "\Storage\Temp_.e2"
        objE2FileMng.CreateE2file(strAccountNumber, m_strConnectE2FilePath)
        LogTraceInfo(0, "FrmMigrateForm->MigrateToPiranha", "After CreateE2file")
        Dim structVar(512) As String
        objRssSCSeriesSup = New RssCompassSupLib.RssSCSeriesSupClass()

        strFilePath = strProgramFiles & "\Storage\Migration_App.xml"
        ' szStr is a buffer of 255 null characters reused for every INI lookup, and lenarray1 is
        ' its length. Each lookup's return value says how many leading characters of the buffer
        ' are valid.
        Dim szStr As String = New String(CChar(Chr(0)), 255)
        lenarray1 = Len(szStr)
        LogTraceInfo(0, "FrmMigrateForm->MigrateToPiranha", "b4 objIniData.ini_get(")

        'For Migration of compass panel to searchline panel.

        Dim INIFullPath As String
        ' from_ptrid selects the template XML, kept in IniFileName despite the name, and the
        ' mapping INI in IniFilePath, both in the exepath folder. Several revisions share files;
        ' for example, 454 and 540 use the same template and the same INI as 536. An id outside
        ' this list leaves both paths unset, so loading the template raises an error and the
        ' handler returns 0.
        defaultexepath = objIniData.ini_get("programs", "exepath", "")
        Select Case from_ptrid
            Case 536
                IniFileName = defaultexepath & "\Vista12.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 537
                IniFileName = defaultexepath & "\Vista12.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 501
                IniFileName = defaultexepath & "\Vista12.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 543
                IniFileName = defaultexepath & "\Vista12.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 454
                IniFileName = defaultexepath & "\Vista48.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 540
                IniFileName = defaultexepath & "\Vista48.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 455
                IniFileName = defaultexepath & "\Vista48.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 541
                IniFileName = defaultexepath & "\Vista48.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 456
                IniFileName = defaultexepath & "\Vista48.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 542
                IniFileName = defaultexepath & "\Vista48.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista12.ini"
            Case 94
                IniFileName = defaultexepath & "\Vista10.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista10.ini"
            Case 47
                IniFileName = defaultexepath & "\Vista10.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista10.ini"
            Case 38
                IniFileName = defaultexepath & "\Vista50.xml"
                IniFilePath = defaultexepath & "\MigrationMap_Vista50.ini"
        End Select
        objXML = New System.Xml.XmlDocument
        objXML_Root = New System.Xml.XmlDocument

        LogTraceInfo(0, "FrmMigrateForm->MigrateToPiranha", "afterobjXML = New MSXML2.DOMDocument")
        ' Any Migration_App.xml left by an earlier run is deleted before the new one is built.
        If Dir(strFilePath, vbNormal) <> "" Then
            Kill(strFilePath)
        End If

        strXMLEncoding = "version='1.0' encoding="
        Dim CharStr As String
        CharStr = New String(Chr(0), 256)

        ' GetLocaleInfo returns the character count including the terminating null, so Left with
        ' count minus one gives the bare name. For example, a return of 8 for English keeps 7
        ' characters. A return of 0 leaves the name empty, which falls to the default encoding.
        strtmp = GetLocaleInfo(LOCALE_USER_DEFAULT, LOCALE_SENGLANGUAGE, CharStr, Len(CharStr))
        If strtmp > 0 Then
            strLCID = Strings.Left(CharStr, CDbl(strtmp) - 1)
        Else
            strLCID = ""
        End If

        ' Only Russian selects ISO-8859-5; every other name, listed or not, gives ISO-8859-1.
        Select Case strLCID
            Case "English"
                strXMLEncoding += "'ISO-8859-1'"
            Case "Italian"
                strXMLEncoding += "'ISO-8859-1'"
            Case "Spanish"
                strXMLEncoding += "'ISO-8859-1'"
            Case "Portuguese"
                strXMLEncoding += "'ISO-8859-1'"
            Case "Russian"
                strXMLEncoding += "'ISO-8859-5'"
            Case Else
                strXMLEncoding += "'ISO-8859-1'"
        End Select

        ' The declaration becomes the document's first node, placed ahead of the root element
        ' created below.
        xmlPI = objXML.CreateProcessingInstruction("xml", strXMLEncoding)
        LogTraceInfo(0, "FrmMigrateForm->MigrateToPiranha", "after createProcessingInstruction")
        objXML.AppendChild(xmlPI)
        xmlPI = Nothing

        ' XmlResolver set to Nothing stops the template load from resolving external resources
        ' such as DTDs.
        objXML_Root.XmlResolver = Nothing
        objXML_Root.Load(IniFileName)

        Dim strTagName As String = ""
        'object_XMLAccSubscriber is the handle of XMLAccountSubscriber block
        object_XMLAccSubscriber = objXML_Root.DocumentElement

        ' The output root takes the template root's tag name. objXMLNode_New is fetched again by
        ' that name so the loop can append children to it.
        strTagName = object_XMLAccSubscriber.Name
        objXMLNode_New = objXML.CreateElement(strTagName)
        objXML.AppendChild(objXMLNode_New)
        objXMLNode_New = Nothing
        objXMLNode_New = objXML.SelectSingleNode(strTagName)

        If object_XMLAccSubscriber.HasChildNodes Then
            ' Each template child becomes one output element, in template order and with the same
            ' tag name; comments and processing instructions are skipped. DoEvents lets the window
            ' repaint and process input during a long walk, which is why the caller disables its
            ' buttons.
            outeratstartblock = object_XMLAccSubscriber.ChildNodes.Count
            For inneratstartblock = 0 To outeratstartblock - 1
                'objXMLNode is the handle of various child nodes present under XMLAcc Block.
                objXMLNode = object_XMLAccSubscriber.ChildNodes.Item(inneratstartblock)
                System.Windows.Forms.Application.DoEvents()
                If Not (objXMLNode.NodeType = System.Xml.XmlNodeType.Comment) And Not (objXMLNode.NodeType = System.Xml.XmlNodeType.ProcessingInstruction) Then
                    strTagName = ""
                    strTagName = objXMLNode.Name
                    Dim GFID As Short
                    Dim StrReadfromCompass As String
                    Dim SubGFID As Short
                    Dim TargetGFID As Object
                    Dim TargetSubGFID As Short
                    Dim ReadGFID As Object
                    Dim TagVal As Short
                    Dim arrayPart1ByteArray() As Byte
                    Dim Temp As Double
                    Dim sConvStr As String
                    Dim tmpstr, strTmpstr As String
                    Dim tmpbit As Short

                    ' A node's text has the form GFID.SubGFID.TagVal, with an optional fourth part
                    ' naming an INI section. For 12.3.2.MAP, the first dot is at position 3,
                    ' giving GFID 12. The next dot at 5 gives SubGFID = Mid(s,4,2) = 3 plus its
                    ' dot. The third dot at 7 gives TagVal 2 plus its dot and the section MAP.
                    ' SubGFID and TagVal keep their trailing dot and rely on the implicit
                    ' conversion to Short.
                    strTempString = objXMLNode.InnerText
                    TargetGFID = InStr(1, strTempString, ".", CompareMethod.Binary)
                    GFID = Mid(strTempString, 1, TargetGFID - 1)

                    ReadGFID = InStr(TargetGFID + 1, strTempString, ".")
                    SubGFID = Mid(strTempString, TargetGFID + 1, ReadGFID - TargetGFID)

                    TargetSubGFID = InStr(ReadGFID + 1, strTempString, ".")
                    strTmpstr = ""
                    ' Without a fourth part, TagVal is the rest of the text and the section stays
                    ' empty. Only the literal NONE switches the INI lookup off, so the lookup
                    ' still runs, with an empty section name.
                    If TargetSubGFID Then
                        TagVal = Mid(strTempString, ReadGFID + 1, TargetSubGFID - ReadGFID)
                        strTmpstr = Mid(strTempString, TargetSubGFID + 1)
                    Else
                        TagVal = Mid(strTempString, ReadGFID + 1)
                    End If

                    ' TagVal chooses how the value is decoded. A value outside 1 to 7 matches no
                    ' case, and the element receives whatever tmpstr held from the previous node.
                    Select Case TagVal
                        ' Text value: the bytes are decoded with the system default encoding and
                        ' trimmed, while GFID 875 takes the form's account number instead. A
                        ' six-character value for GFID 2 keeps its first four characters when they
                        ' are numeric, so 1234FF becomes 1234, and becomes empty when it is
                        ' FFFFFF.
                        Case 1 ' Number Based on Account Number where GFID = 757
                            If GFID <> 875 Then
                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID, SubGFID)
                                StrReadfromCompass = System.Text.Encoding.Default.GetString(arrayPart1ByteArray, 0, UBound(arrayPart1ByteArray) + 1)
                                tmpstr = Trim(StrReadfromCompass)
                                'For PEG:-07625
                                If ((GFID = 2) And (Len(tmpstr) = 6)) Then
                                    If (IsNumeric(Strings.Left(tmpstr, 4))) Then
                                        tmpstr = Strings.Left(tmpstr, 4)
                                    ElseIf (tmpstr = "FFFFFF") Then
                                        tmpstr = ""
                                    End If
                                End If
                                ' The value serves as both key and default in section strTmpstr of
                                ' the mapping INI, so a value with no entry passes through
                                ' unchanged. The returned length trims the shared buffer to the
                                ' result.
                                If (strTmpstr <> "NONE") Then
                                    y = HelpViewer.GetPrivateProfileString(strTmpstr, tmpstr, tmpstr, szStr, lenarray1, IniFilePath)
                                    tmpstr = Strings.Left(szStr, y)
                                End If
                            Else
                                tmpstr = Trim(mAccNumber)
                            End If
                        ' Single-byte value. A few source-revision and GFID pairs get fixed
                        ' results; for example, sources 94 and 47 give 3 for response sub-entry 8
                        ' and 20 for sub-entry 9. Otherwise the first byte is written as decimal
                        ' text (byte 5 becomes 5) and then mapped through the INI.
                        Case 2
                            'Code added for migrate.
                            If (((from_ptrid = 94) Or (from_ptrid = 47)) And (GFID = GFID_RESPONSE) And (SubGFID = 8)) Then
                                tmpstr = "3"
                            ElseIf (((from_ptrid = 94) Or (from_ptrid = 47)) And (GFID = GFID_RESPONSE) And (SubGFID = 9)) Then
                                tmpstr = "20"
                            ElseIf (((from_ptrid = 454) Or (from_ptrid = 456)) And (GFID = 748)) Then
                                tmpstr = "5"
                            ElseIf (((from_ptrid = 501) Or (from_ptrid = 454) Or (from_ptrid = 455) Or (from_ptrid = 456)) And (GFID = 5126)) Then
                                tmpstr = "360"
                            Else
                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID, SubGFID)
                                tmpstr = ""
                                tmpstr = arrayPart1ByteArray(0)
                                tmpstr = Trim(tmpstr)
                                If (strTmpstr <> "NONE") Then
                                    y = HelpViewer.GetPrivateProfileString(strTmpstr, tmpstr, tmpstr, szStr, lenarray1, IniFilePath)
                                    tmpstr = Strings.Left(szStr, y)
                                End If
                            End If
                        ' Multi-byte number read little-endian: each byte after the first is
                        ' weighted by the next power of 256. Bytes 16, 2 give 16 + 2 × 256 = 528,
                        ' and bytes 1, 0, 1 give 1 + 65536 = 65537. The sum is a Double, so totals
                        ' beyond the Integer range still convert to text.
                        Case 3
                            Temp = 1
                            Dim i2 As Double = 0
                            arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID, SubGFID)
                            ' Subloop is the highest byte index of this node's value.
                            Subloop = UBound(arrayPart1ByteArray)
                            OldValue = LBound(arrayPart1ByteArray)
                            'This LBound function added to resolve the offset issue of VB6 to VB.net migration.
                            i2 = i2 + arrayPart1ByteArray(OldValue)
                            For x = OldValue + 1 To Subloop
                                Temp = Temp * 256
                                If (x <= Subloop) Then
                                    i2 = i2 + arrayPart1ByteArray(x) * Temp
                                End If
                            Next
                            tmpstr = CStr(i2)
                        Case 4
                            ' Character string for sources other than 38. SubGFID 1, 2 or 3 picks
                            ' a window starting at 0, 16 or 32 and reads that sub-entry's length
                            ' byte from GFID_PARTITION_DESC_LENGTH. The loop then reads length
                            ' minus one characters, one per repeat count, using the first byte of
                            ' each as a character code. For example, SubGFID 2 with length 5 reads
                            ' repeat counts 17 to 20. Each call reads the whole E2 file again.
                            If from_ptrid <> 38 Then
                                StrReadfromCompass = ""
                                Select Case SubGFID
                                    Case 1
                                        StartByte = 0
                                        EndByte = 16
                                        arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_PARTITION_DESC_LENGTH, 1)
                                    Case 2
                                        StartByte = 16
                                        EndByte = 32
                                        arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_PARTITION_DESC_LENGTH, 2)
                                    Case 3
                                        StartByte = 32
                                        EndByte = 48
                                        arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_PARTITION_DESC_LENGTH, 3)
                                End Select
                                'this logic will help to decode C-SeriesWord present in Compass2
                                value = arrayPart1ByteArray(0)
                                cnt = 0

                                For y1 = StartByte To StartByte + value - 2
                                    arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID, y1 + 1)
                                    tmpstr = System.Text.Encoding.Unicode.GetString(arrayPart1)
                                    'structVar is used for the addition of C-SeriesWord
                                    structVar(cnt) = System.Text.Encoding.Unicode.GetString(arrayPart1)
                                    cnt = cnt + 1
                                    value1 = arrayPart1.GetValue(0)
                                    StrReadfromCompass = StrReadfromCompass + Chr(value1)
                                Next
                                structVar(cnt) = "\0"
                                tmpstr = StrReadfromCompass
                            Else
                                ' Source 38 keeps the text in the GFID itself, decoded as UTF-16.
                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID, SubGFID)
                                tmpstr = System.Text.Encoding.Unicode.GetString(arrayPart1ByteArray)
                            End If
                            ' The text is trimmed and then cut to at most 12 characters.
                            tmpstr = Trim(tmpstr)
                            If (Len(tmpstr) > 12) Then
                                tmpstr = Mid(tmpstr, 1, 12)
                            End If
                        ' Value gated on other features. For sources other than 38, the result is
                        ' -1 when this sub-entry's GFID_RESPONSE byte is 0 or its GFID_TECHNOLOGY
                        ' byte is not 3, 4, 5 or 7; source 38 instead requires technology 6.
                        ' Otherwise the GFID's first byte is used. A -1 also passes through the
                        ' INI mapping, so a section can translate it.
                        Case 5
                            strReadfromCompass = ""
                            If 38 <> from_ptrid Then
                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_RESPONSE, SubGFID)
                                tmpval = arrayPart1ByteArray(0)
                                If tmpval = 0 Then
                                    strReadfromCompass = "-1"
                                    GoTo EndLoop
                                End If

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_TECHNOLOGY, SubGFID)
                                tmpval = arrayPart1ByteArray(0)
                                If tmpval <> "3" And tmpval <> "4" And tmpval <> "5" And tmpval <> "7" Then
                                    strReadfromCompass = "-1"
                                    GoTo EndLoop
                                End If

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID, SubGFID)
                                strReadfromCompass = arrayPart1ByteArray(0)
EndLoop:
                            Else
                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_TECHNOLOGY, SubGFID)
                                tmpval = arrayPart1ByteArray(0)
                                If "6" <> tmpval Then
                                    strReadfromCompass = "-1"
                                    GoTo EndLoop1
                                End If
                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID, SubGFID)
                                strReadfromCompass = arrayPart1ByteArray(0)
EndLoop1:
                            End If
                            tmpstr = Trim(strReadfromCompass)
                            If strTmpstr <> "NONE" Then
                                y = HelpViewer.GetPrivateProfileString(strTmpstr, tmpstr, tmpstr, szStr, lenarray1, IniFilePath)
                                tmpstr = Strings.Left(szStr, y)
                            End If
                            'GFID KeyPad Supervisor Changes
                        Case 6
                            ' Joins the GFID_DIALER_PABX value at repeat count 1 with this node's
                            ' value, both decoded as UTF-16 and trimmed, then maps the joined text
                            ' through the INI.
                            arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID_DIALER_PABX, 1)
                            stattmp = System.Text.Encoding.Unicode.GetString(arrayPart1)
                            arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID, SubGFID)
                            strReadfromCompass = System.Text.Encoding.Unicode.GetString(arrayPart1)
                            tmpstr = Trim(stattmp) + Trim(strReadfromCompass)
                            If (strTmpstr <> "NONE") Then
                                y = HelpViewer.GetPrivateProfileString(strTmpstr, tmpstr, tmpstr, szStr, lenarray1, IniFilePath)
                                tmpstr = Strings.Left(szStr, y)
                            End If
                        ' Descriptor built from three words. For source 38, each word has a suffix
                        ' byte and a word byte. Suffix 3 with a numeric word fetches custom word
                        ' number word+1 from GFID_CUSTOMWORDS and keeps the text before the first
                        ' null. Word 255 gives a single space. Any other word is mapped through
                        ' the INI, after which suffix 1 appends s and suffix 2 appends an
                        ' apostrophe and s.
                        Case 7
                            If from_ptrid = 38 Then
                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_SUFFIX1, SubGFID)
                                suffix1 = arrayPart1ByteArray(0)

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_SUFFIX2, SubGFID)
                                suffix2 = arrayPart1ByteArray(0)

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_SUFFIX3, SubGFID)
                                suffix3 = arrayPart1ByteArray(0)

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_ALPHA1, SubGFID)
                                customwrd1 = arrayPart1ByteArray(0)

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_ALPHA2, SubGFID)
                                customwrd2 = arrayPart1ByteArray(0)

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_ALPHA3, SubGFID)
                                customwrd3 = arrayPart1ByteArray(0)
                                strAlphaPiranha = ""
                                Dim CustomData1Offset, CustomData2Offset, CustomData3Offset As String
                                CustomData1Offset = ""
                                CustomData2Offset = ""
                                CustomData3Offset = ""

                                If suffix1 = "3" And IsNumeric(customwrd1) Then

                                    arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID_CUSTOMWORDS, CType(customwrd1, Short) + 1)
                                    CustomData1Offset = System.Text.Encoding.Unicode.GetString(arrayPart1)
                                    CustomData1Offset = RTrim(CustomData1Offset)
                                    If (CustomData1Offset <> vbNullString) Then
                                        CustomData1Offset = Trim(Split(CustomData1Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                    End If
                                Else
                                    If customwrd1 = "255" Then 'Issue No: 1017972
                                        CustomData1Offset = " "
                                    Else
                                        If strTmpstr <> "NONE" Then
                                            y = HelpViewer.GetPrivateProfileString(strTmpstr, customwrd1, customwrd1, szStr, lenarray1, IniFilePath)
                                            CustomData1Offset = Strings.Left(szStr, y)
                                        End If
                                    End If
                                    If (CustomData1Offset <> vbNullString) Then
                                        CustomData1Offset = Trim(Split(CustomData1Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                    End If
                                    Select Case suffix1
                                        Case 1
                                            CustomData1Offset += "s"
                                        Case 2
                                            CustomData1Offset += "'s"
                                    End Select
                                End If

                                If suffix2 = "3" And IsNumeric(customwrd2) Then

                                    arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID_CUSTOMWORDS, CType(customwrd2, Short) + 1)
                                    CustomData2Offset = System.Text.Encoding.Unicode.GetString(arrayPart1)
                                    CustomData2Offset = RTrim(CustomData2Offset)
                                    If (CustomData2Offset <> vbNullString) Then
                                        CustomData2Offset = Trim(Split(CustomData2Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                    End If
                                Else
                                    If customwrd2 = "255" Then 'Issue No: 1017972
                                        CustomData2Offset = " "
                                    Else
                                        If strTmpstr <> "NONE" Then
                                            y = HelpViewer.GetPrivateProfileString(strTmpstr, customwrd2, customwrd2, szStr, lenarray1, IniFilePath)
                                            CustomData2Offset = Strings.Left(szStr, y)
                                        End If
                                    End If

                                    If (CustomData2Offset <> vbNullString) Then
                                        CustomData2Offset = Trim(Split(CustomData2Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                    End If
                                    Select Case suffix2
                                        Case 1
                                            CustomData2Offset += "s"
                                        Case 2
                                            CustomData2Offset += "'s"
                                    End Select
                                End If

                                If suffix3 = "3" And IsNumeric(customwrd3) Then

                                    arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID_CUSTOMWORDS, CType(customwrd3, Short) + 1)
                                    CustomData3Offset = System.Text.Encoding.Unicode.GetString(arrayPart1)
                                    CustomData3Offset = RTrim(CustomData3Offset)
                                    If (CustomData3Offset <> vbNullString) Then
                                        CustomData3Offset = Trim(Split(CustomData3Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                    End If
                                Else
                                    If customwrd3 = "255" Then 'Issue No: 1017972
                                        CustomData3Offset = " "
                                    Else
                                        If strTmpstr <> "NONE" Then
                                            y = HelpViewer.GetPrivateProfileString(strTmpstr, customwrd3, customwrd3, szStr, lenarray1, IniFilePath)
                                            CustomData3Offset = Strings.Left(szStr, y)
                                        End If
                                    End If

                                    If (CustomData3Offset <> vbNullString) Then
                                        CustomData3Offset = Trim(Split(CustomData3Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                    End If
                                    Select Case suffix3
                                        Case 1
                                            CustomData3Offset += "s"
                                        Case 2
                                            CustomData3Offset += "'s"
                                    End Select
                                End If

                                ' A ## inside a word is replaced by SubGFID, so W## for sub-entry
                                ' 7 becomes W7. The three words are joined with single spaces and
                                ' trimmed at both ends only.
                                countone = InStr(CustomData1Offset, "##", CompareMethod.Binary)
                                If (countone <> 0) Then
                                    CustomData1Offset = Replace(CustomData1Offset, "##", CStr(SubGFID), 1, -1, vbBinaryCompare)
                                End If

                                countone = InStr(CustomData2Offset, "##", CompareMethod.Binary)
                                If (countone <> 0) Then
                                    CustomData2Offset = Replace(CustomData2Offset, "##", CStr(SubGFID), 1, -1, vbBinaryCompare)
                                End If

                                countone = InStr(CustomData3Offset, "##", CompareMethod.Binary)
                                If (countone <> 0) Then
                                    CustomData3Offset = Replace(CustomData3Offset, "##", CStr(SubGFID), 1, -1, vbBinaryCompare)
                                End If

                                strAlphaPiranha = CustomData1Offset & " " & CustomData2Offset & " " & CustomData3Offset

                                tmpstr = Trim(strAlphaPiranha)

                            ElseIf (from_ptrid = 94) Or (from_ptrid = 47) Then


                                ' Sources 94 and 47 have no suffix bytes. Word ids 250 to 254
                                ' select custom words 1 to 5 (id minus 249, so 252 gives 3), and
                                ' 255 gives a space. Other numeric ids are mapped through the INI,
                                ' while a non-numeric word byte leaves that word empty. The same
                                ' ## substitution and joining follow.
                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_ALPHA1, SubGFID)
                                customwrd1 = arrayPart1ByteArray(0)

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_ALPHA2, SubGFID)
                                customwrd2 = arrayPart1ByteArray(0)

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_ALPHA3, SubGFID)
                                customwrd3 = arrayPart1ByteArray(0)

                                strAlphaPiranha = ""
                                Dim CustomData1Offset, CustomData2Offset, CustomData3Offset As String
                                CustomData1Offset = ""
                                CustomData2Offset = ""
                                CustomData3Offset = ""

                                If IsNumeric(customwrd1) Then


                                    Select Case CType(customwrd1, Short)

                                        Case 250 To 254
                                            arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID_CUSTOMWORDS, CType(customwrd1, Short) - 249)
                                            CustomData1Offset = System.Text.Encoding.Unicode.GetString(arrayPart1)
                                            CustomData1Offset = RTrim(CustomData1Offset)
                                            If (CustomData1Offset <> vbNullString) Then
                                                CustomData1Offset = Trim(Split(CustomData1Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                            End If

                                        Case Else
                                            If customwrd1 = "255" Then 'Issue No: 1017972
                                                CustomData1Offset = " "
                                            Else
                                                If strTmpstr <> "NONE" Then
                                                    y = HelpViewer.GetPrivateProfileString(strTmpstr, customwrd1, customwrd1, szStr, lenarray1, IniFilePath)
                                                    CustomData1Offset = Strings.Left(szStr, y)
                                                End If
                                            End If
                                    End Select

                                End If
                                If IsNumeric(customwrd2) Then


                                    Select Case CType(customwrd2, Short)

                                        Case 250 To 254
                                            arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID_CUSTOMWORDS, CType(customwrd2, Short) - 249)
                                            CustomData2Offset = System.Text.Encoding.Unicode.GetString(arrayPart1)
                                            CustomData2Offset = RTrim(CustomData2Offset)
                                            If (CustomData2Offset <> vbNullString) Then
                                                CustomData2Offset = Trim(Split(CustomData2Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                            End If

                                        Case Else
                                            If customwrd2 = "255" Then 'Issue No: 1017972
                                                CustomData2Offset = " "
                                            Else
                                                If strTmpstr <> "NONE" Then
                                                    y = HelpViewer.GetPrivateProfileString(strTmpstr, customwrd2, customwrd2, szStr, lenarray1, IniFilePath)
                                                    CustomData2Offset = Strings.Left(szStr, y)
                                                End If
                                            End If
                                            If (CustomData2Offset <> vbNullString) Then
                                                CustomData2Offset = Trim(Split(CustomData2Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                            End If
                                    End Select

                                End If

                                If IsNumeric(customwrd3) Then


                                    Select Case CType(customwrd3, Short)

                                        Case 250 To 254
                                            arrayPart1 = GetValueGFIDRptCnt(from_ptrid, GFID_CUSTOMWORDS, CType(customwrd3, Short) - 249)
                                            CustomData3Offset = System.Text.Encoding.Unicode.GetString(arrayPart1)
                                            CustomData3Offset = RTrim(CustomData3Offset)
                                            If (CustomData3Offset <> vbNullString) Then
                                                CustomData3Offset = Trim(Split(CustomData3Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                            End If

                                        Case Else
                                            If customwrd3 = "255" Then 'Issue No: 1017972
                                                CustomData3Offset = " "
                                            Else
                                                If strTmpstr <> "NONE" Then
                                                    y = HelpViewer.GetPrivateProfileString(strTmpstr, customwrd3, customwrd3, szStr, lenarray1, IniFilePath)
                                                    CustomData3Offset = Strings.Left(szStr, y)
                                                End If
                                            End If
                                            If (CustomData3Offset <> vbNullString) Then
                                                CustomData3Offset = Trim(Split(CustomData3Offset, Chr(0).ToString(), -1, vbBinaryCompare)(0))
                                            End If
                                    End Select

                                End If

                                countone = InStr(CustomData1Offset, "##", CompareMethod.Binary)
                                If (countone <> 0) Then
                                    CustomData1Offset = Replace(CustomData1Offset, "##", CStr(SubGFID), 1, -1, vbBinaryCompare)
                                End If

                                countone = InStr(CustomData2Offset, "##", CompareMethod.Binary)
                                If (countone <> 0) Then
                                    CustomData2Offset = Replace(CustomData2Offset, "##", CStr(SubGFID), 1, -1, vbBinaryCompare)
                                End If

                                countone = InStr(CustomData3Offset, "##", CompareMethod.Binary)
                                If (countone <> 0) Then
                                    CustomData3Offset = Replace(CustomData3Offset, "##", CStr(SubGFID), 1, -1, vbBinaryCompare)
                                End If

                                strAlphaPiranha = CustomData1Offset & " " & CustomData2Offset & " " & CustomData3Offset

                                tmpstr = Trim(strAlphaPiranha)

                            Else
                                ' Other sources: the GFID's first byte is a length, and the
                                ' characters come from GFID_ALPHA2 at repeat counts starting at
                                ' (SubGFID − 1) × 16 + 1, length minus one of them. For example,
                                ' SubGFID 3 with length 4 reads counts 33 to 35.
                                StartByte = (SubGFID - 1) * 16
                                EndByte = StartByte + 16

                                arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID, SubGFID)
                                value = arrayPart1ByteArray(0)
                                cnt = 0
                                strAlphaPiranha = ""

                                For y1 = StartByte To StartByte + value - 2
                                    arrayPart1ByteArray = GetValueGFIDRptCnt(from_ptrid, GFID_ALPHA2, y1 + 1)
                                    StrReadfromCompass = System.Text.Encoding.Unicode.GetString(arrayPart1ByteArray)
                                    cnt = cnt + 1
                                    value1 = arrayPart1ByteArray(0)
                                    strAlphaPiranha = strAlphaPiranha + Chr(value1)
                                Next
                                tmpstr = Trim(strAlphaPiranha)
                            End If
                            ' Descriptors are capped at 16 characters.
                            If Len(tmpstr) > 16 Then
                                tmpstr = Mid(tmpstr, 1, 16)
                            End If

                    End Select

                    ' Each processed template node adds one child to the output root, with the
                    ' same tag name and the computed text.
                    objXMLChild = objXML.CreateElement(strTagName)
                    objXMLChild.InnerText = tmpstr
                    objXMLNode_New.AppendChild(objXMLChild)
                End If
            Next
        End If
        ' Save must come before Kill, because every GFID read needs the E2 file; once the XML is
        ' written, the temporary file is no longer read.
        objXML.Save(strFilePath)
        Kill(m_strConnectE2FilePath)

        objXMLNode_New = Nothing
        object_XMLAccSubscriber = Nothing
        objXMLNode = Nothing
        ' The global session is copied into mCurrentSession for the delete call; FormClosing later
        ' drops this reference.
        mCurrentSession = gobjSession

        LogTraceInfo(0, "FrmMigrateForm->MigrateToPiranha", "b4 calling ChangeAccFrmCompassToPiranha")
        ' The existing account is deleted before the import so the XML can be brought in under the
        ' same receiver group and account number. Only a return of 1 leads to ImportPiranhaXml.
        ' from_ptrid is passed in the Panel_type_rev_id position.
        retResult = ChangeAccFrmCompassToPiranha(mCurrentSession, MobjSubscriber, MobjSiteDetails, from_ptrid, strReceiverGroup, strAccountNmber)
        If retResult = 1 Then 'Deletion is completed

            ' lngerr receives an extra error value by reference. A nonzero code is translated to a
            ' message (for example, -4 means the input file has no data) and the result becomes 0.
            ' A code of 0 keeps retResult at 1.
            ReturnedCodes = objRssSCSeriesSup.ImportPiranhaXml(strFilePath, strReceiverGroup, strAccountNmber, lngerr)

            If ReturnedCodes <> 0 Then

                Select Case ReturnedCodes
                    Case -1
                        errMsgString = I18N(136, "Operation failed")
                    Case -2
                        errMsgString = I18N(137, "Database exception")
                    Case -3
                        errMsgString = I18N(138, "Cannot open input file")
                    Case -4
                        errMsgString = I18N(139, "No data in input file")
                    Case -5
                        errMsgString = I18N(140, "An account with same account number and receiver group exists") & " : SCSeries"
                    Case -6
                        errMsgString = I18N(140, "An account with same account number and receiver group exists")
                    Case -7
                        errMsgString = I18N(141, "Error reading the XML file")
                    Case Else
                        errMsgString = I18N(142, "Unknown Error")
                End Select
                retResult = 0
                MsgBox(I18N(143, "Error migrating account : ") & errMsgString & vbCr & ErrorToString(), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            End If

        Else
            retResult = 0
            errMsgString = I18N(144, "Error in deleting existing account")
            MsgBox(I18N(143, "Error migrating account : ") & errMsgString & vbCr & ErrorToString(), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If

Exit_Renamed:
        ' retResult stays 0 unless the delete step returned 1 and the import returned 0. Every
        ' path that reaches this label, including the error handler, shows the success or failure
        ' box here.
        MigrateToPiranha = retResult

        If retResult = 1 Then
            MsgBox(I18N(93, "Success! Panel Migrated!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        Else
            MsgBox(I18N(94, "Panel Migrate Failed!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If
        LogTraceInfo(0, "FrmMigrateForm->MigrateToPiranha", "Function Exit")
        Exit Function

errorhandler:
        ' A runtime error anywhere in the build, delete or import steps sets the result to 0 and
        ' is reported before the failure box at Exit_Renamed. An error before the Kill leaves
        ' Temp_.e2 in place.
        retResult = 0
        LogTraceError(0, "FrmMigrateForm->MigrateToPiranha", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "MigrateToPiranha")
        End Select
        Resume Exit_Renamed
        Resume
    End Function

    ''' <summary>
    ''' Returns the raw bytes of one feature occurrence. It reads the whole file named by
    ''' m_strConnectE2FilePath into a byte array, then asks the Decode object for feature GFID at
    ''' repeat count RptCnt for the given panel revision. It depends on MigrateToPiranha having
    ''' created that file first. On any error it logs and returns Nothing, so callers that index the
    ''' result fail in their own handler.
    ''' </summary>
    Public Function GetValueGFIDRptCnt(ByVal Panel_type_rev_id As Integer, ByVal GFID As Short, ByVal RptCnt As Short) As Byte()
        On Error GoTo Err_Renamed

        Dim AccountID As Integer
        Dim objFile As String
        Dim i1 As Integer
        Dim objArray() As Byte
        Dim objtmp As String
        Dim ObjLoad As Byte()
        Dim tmp As Array
        Dim objTmpArray() As Byte

        LogTraceInfo(0, "FrmMigrateForm->GetValueGFIDRptCnt", "Function Entry")
        AccountID = mAccount_id
        objtmp = ""
        Dim objgfid As DECODEUTILLib.Decode
        objgfid = New DECODEUTILLib.DecodeClass

        'Checking whether the building GFID or not
        If (objgfid Is Nothing) Then
            GoTo Exit_Renamed
        End If

        ' ReDim takes an upper bound, hence the file length minus one. FileGet fills the array
        ' from byte position 1 of file number 1, which is closed straight afterwards.
        ReDim objArray(FileLen(m_strConnectE2FilePath) - 1)
        FileOpen(1, m_strConnectE2FilePath, OpenMode.Binary)
        FileGet(1, objArray, 1)
        FileClose(1)

        LogTraceInfo(0, "FrmMigrateForm->GetValueGFIDRptCnt", "b4 calling GetGlobalFtrWithRepeatCount")
        ObjLoad = objgfid.GetGlobalFtrWithRepeatCount(Panel_type_rev_id, GFID, objArray, RptCnt)
        LogTraceInfo(0, "FrmMigrateForm->GetValueGFIDRptCnt", "After calling GetGlobalFtrWithRepeatCount")
        GetValueGFIDRptCnt = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(ObjLoad)
Exit_Renamed:
        LogTraceInfo(0, "FrmMigrateForm->GetValueGFIDRptCnt", "Function exit")
        Exit Function
Err_Renamed:
        LogTraceError(0, "FrmMigrateForm->GetValueGFIDRptCnt", Err.Description, Err.Number)
        GoTo Exit_Renamed
    End Function


    ''' <summary>
    ''' Deletes and purges the account identified by receiver group and account number through
    ''' FindDeleteAndPurge. A return of 0 needs no action, -13 or -14 shows a session/operator
    ''' message, and -4 jumps directly to Skip_Renamed. Every path that reaches Skip_Renamed returns
    ''' 1, so MigrateToPiranha goes on to the import in each of these cases.
    ''' </summary>
    Public Function ChangeAccFrmCompassToPiranha(ByRef session As Object, ByRef objSubscriber As PanelServer.clsSubscriber, ByRef objSite As PanelServer.clsSiteDetails, ByVal Panel_type_rev_id As Integer, ByVal Receiver_Group As String, ByVal account_number As String) As Integer
        On Error GoTo Err_Renamed

        Dim reval As Integer
        Dim retDelres As Integer
        LogTraceInfo(0, "ChangeAccFrmCompassToPiranha", "Function Entry")
        'Call function to delete the existing account details
        retDelres = objSubscriber.FindDeleteAndPurge(session, Receiver_Group, account_number)

        If retDelres = 0 Then

        ElseIf retDelres = -13 Or retDelres = -14 Then
            MsgBox(I18N(106, "Session/Operator error.") & vbCr & ErrorToString(), MsgBoxStyle.Critical, "ChangeAccFrmCompassToPiranha")
        ElseIf retDelres = -4 Then
            GoTo Skip_Renamed
        End If

Skip_Renamed:
        'added to make successful migration to piranha
        reval = 1

        ChangeAccFrmCompassToPiranha = reval


Exit_Renamed:
        LogTraceInfo(0, "ChangeAccFrmCompassToPiranha", "Function exit")
        Exit Function
' When an error is raised, the function returns retDelres instead of 1. That value is still 0 if
' FindDeleteAndPurge itself raised, and MigrateToPiranha then reports the delete as failed.
Err_Renamed:
        LogTraceError(0, "ChangeAccFrmCompassToPiranha", Err.Description, Err.Number)
        ChangeAccFrmCompassToPiranha = retDelres
    End Function

End Class
