Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileSystem
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Forms
Imports PanelServer
Partial Friend Class frmTemplates
    Inherits System.Windows.Forms.Form

    Private Sub CmdExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExport.Click
        On Error GoTo err__Renamed

        Dim rszTmpltRec As ADODB.Recordset
        Dim nTmpltAcntId As Integer
        Dim sFilePath As String
        Dim bContent() As Byte
        Dim m_iFile As Short
        Dim rCancel As DialogResult
        Dim srcDir As String
        Dim objSubscriber As clsSubscriber

        If (tg_templates.DataSource IsNot Nothing) Then
            ' The id is read only when the grid is bound; otherwise nTmpltAcntId keeps its default
            ' of 0, and the check below rejects it.
            nTmpltAcntId = tg_templates.Rows(tg_templates.CurrentRow.Index).Cells("account_id").Value
        End If

        If nTmpltAcntId <= 0 Then
            strResInfo = mobjCompassErrRes.Description(750)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            Exit Sub
        End If
        ' Whatever is created here is replaced by the Detail recordset returned from the loaded
        ' subscriber.
        rszTmpltRec = New ADODB.Recordset
        objSubscriber = New clsSubscriber
        With objSubscriber
            .Load(gobjSession, nTmpltAcntId, "", "")

            rszTmpltRec = objSubscriber.Detail

            If Not rszTmpltRec Is Nothing Then
                ' A recordset that is present but at EOF means the account has no detail row. The
                ' account id goes into the message, and the export stops.
                If rszTmpltRec.EOF Then
                    strResInfo = mobjCompassErrRes.Description(725)
                    MsgBox("Account id - " & nTmpltAcntId & vbCr & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    GoTo CanceledExport
                End If
            Else          'Unable to Load Account Detail
                strResInfo = mobjCompassErrRes.Description(1001)
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                GoTo CanceledExport
            End If
        End With

        Dim sTmpltName As String
        sTmpltName = ""
        ' Or evaluates both tests. The name stays empty when Business is DBNull or Nothing, which
        ' gives a suggested file name of just ".WDL".
        If Not (IsDBNull(rszTmpltRec.Fields("Business").Value) Or IsNothing(rszTmpltRec.Fields("Business").Value)) Then
            sTmpltName = rszTmpltRec.Fields("Business").Value
        End If

        ' Saved so that the working directory can be put back after the save dialog, which may
        ' change it.
        srcDir = CurDir()

        With CMDialog1Save
            .DefaultExt = "WDL"
            .Title = "Save Exported Template As"
            .Filter = "WDL Account (*.WDL)|*.WDL"
            ' The dialog's own overwrite prompt is turned off because the Dir check below asks the
            ' user instead.
            .OverwritePrompt = False
            ' The suggested name is cut to 8 characters, so a Business of "Northside Office" gives
            ' "Northsid.WDL".
            If Len(sTmpltName) > 8 Then sTmpltName = VB.Left(sTmpltName, 8)
            .FileName = sTmpltName & ".WDL"
        End With

        rCancel = CMDialog1Save.ShowDialog
        If rCancel = Windows.Forms.DialogResult.Cancel Then
            GoTo CanceledExport
        End If

        sFilePath = CMDialog1Save.FileName

        ' Dir returns a non-empty name when the chosen file exists. Answering No skips the write
        ' but still restores the directory.
        If Dir(sFilePath) <> "" Then
            Select Case MsgBox(Internationalization.I18N(81, "Do you want to replace file ") & sFilePath & "?", MsgBoxStyle.YesNo, "Template Export")
                'Check if the file will be or not overwritten.
                Case MsgBoxResult.No
                    GoTo SkipFileWrite
            End Select
        End If
        ' ExportFile supplies the complete file contents as one byte array, written in a single
        ' FilePut.
        bContent = objSubscriber.ExportFile

        ' open output file
        m_iFile = FreeFile()
        ' The old file is deleted first because Binary mode opens an existing file without
        ' truncating it. A shorter export would otherwise leave stale trailing bytes.
        If Dir(sFilePath) <> "" Then Kill(sFilePath)
        FileOpen(m_iFile, sFilePath, OpenMode.Binary)

        ' write file
        FilePut(m_iFile, bContent)

        ' close file
        FileClose(m_iFile)

SkipFileWrite:
        Me.Cursor = Cursors.WaitCursor
        ' Left(srcDir, 2) gives the drive part, so "D:\Data" switches to "D:" before ChDir
        ' restores the full path.
        ChDrive(Microsoft.VisualBasic.Left(srcDir, 2))
        ChDir(srcDir)

        Me.Cursor = Cursors.Default
CanceledExport:
        ' Reached directly on every cancel or load failure, which skips the directory restore
        ' above.
        If Not objSubscriber Is Nothing Then objSubscriber = Nothing
        If Not rszTmpltRec Is Nothing Then rszTmpltRec = Nothing
        Exit Sub
err__Renamed:
        ' Error 32755 is dropped silently. Any other error is shown through DisplayErrorMsg. Both
        ' continue at CanceledExport to release the objects.
        Select Case Err.Number
            Case 32755
            Case Else
                DisplayErrorMsg(Err.Number, "Unable to Export Template!", "Exporting Template")
        End Select
        Resume CanceledExport
        Resume
    End Sub

    Private Sub CmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdImport.Click
        On Error GoTo Error_Renamed

        Dim sFilePath As String
        Dim lFileLen As Integer
        Dim bContent() As Byte
        Dim m_iFile As Short
        Dim bFileOpen As Short
        Dim PresentUserImportPath, srcDir As String
        Dim objTemplate As clsSubscriber
        Dim cancelSelectedIndex, posFileNameInPath As Integer
        Dim acountimportTempl As String
        Dim logPanelId As Integer
        ' Recorded before the open dialog so that ResetStasus can change back to it on every exit
        ' path.
        srcDir = CurDir()

        CMDialog1Open.Title = Internationalization.I18N(82, "Select File to Import Template Data.")
        CMDialog1Save.Title = Internationalization.I18N(82, "Select File to Import Template Data.")
        CMDialog1Open.Filter = Internationalization.I18N(47, "WDL Account (*.WDL)|*.WDL")
        CMDialog1Save.Filter = Internationalization.I18N(47, "WDL Account (*.WDL)|*.WDL")
        CMDialog1Open.FilterIndex = 0
        CMDialog1Save.FilterIndex = 0
        ' The dialog refuses names that do not exist, so FileLen below is called only on a file
        ' the user actually selected.
        CMDialog1Open.CheckFileExists = True

        cancelSelectedIndex = CMDialog1Open.ShowDialog()
        If cancelSelectedIndex = Windows.Forms.DialogResult.Cancel Then
            GoTo ResetStasus
        Else
            sFilePath = CMDialog1Open.FileName
            ' The test passes when ".WDL" appears anywhere in the upper-cased path, so "a.wdl.bak"
            ' is accepted. A path without it raises 32000, which the handler turns into the
            ' Description(1003) message.
            posFileNameInPath = InStr(sFilePath.ToUpper, ".WDL")
            If posFileNameInPath = 0 Then
                Error 32000
            End If
            Me.Cursor = Cursors.WaitCursor
            lFileLen = FileLen(sFilePath)
            If lFileLen > -1 Then
                Using SFload As New System.IO.FileStream(sFilePath, IO.FileMode.Open, IO.FileAccess.Read)
                    ' The upper bound is Length - 1, so a 0-byte file gives an empty array, the
                    ' Read is skipped, and ImportFile still receives an array.
                    ReDim bContent(SFload.Length - 1)
                    If SFload.Length > 0 Then
                        SFload.Read(bContent, 0, SFload.Length)
                    End If
                    lFileLen = SFload.Length
                End Using
                objTemplate = New clsSubscriber
                ' The third ImportFile argument is 5 for ID-based templates and 2 otherwise.
                ' ImportFile returns -1 on success or a result code.
                If g_IsTemplateIDbased Then
                    cancelSelectedIndex = objTemplate.ImportFile(gobjSession, bContent, 5)
                Else
                    cancelSelectedIndex = objTemplate.ImportFile(gobjSession, bContent, 2)
                End If
                If cancelSelectedIndex <> -1 Then
                    ' Only codes 723, 724 and 725 produce a message. Any other non -1 code ends
                    ' the import with no message and no refresh.
                    Select Case cancelSelectedIndex
                        Case 723
                            strResInfo = mobjCompassErrRes.Description(751)
                            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)

                        Case 724
                            strResInfo = Internationalization.I18N(84, "Invalid Import Template File Format")
                            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                        Case 725
                            ' For code 725 the name-based build gets a longer text that points the
                            ' user to the separate account import menu.
                            If g_IsTemplateIDbased Then
                                strResInfo = Internationalization.I18N(84, "Invalid Import Template File Format")
                            Else
                                strResInfo = Internationalization.I18N(521, "Invalid Import Template File Format. Please select menu Tools->Import Account for importing accounts")
                            End If
                            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    End Select
                Else
                    acountimportTempl = objTemplate.templateName
                    logPanelId = objTemplate.GetPanelId
                    ' The import is logged under the panel id reported by the imported subscriber
                    ' and the signed-on user.
                    LogHistory(1426, "----", "ACCOUNT IMPORTED", logPanelId, gSignonId, 1)
                    PresentUserImportPath = gobjSession.DatabasePath
                    MsgBox(Internationalization.I18N(85, "Successfully imported Template: ") & vbCrLf & RTrim(acountimportTempl) & vbCr & Internationalization.I18N(464, "into the database"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    ' The grid is reloaded with the last search criteria so that the new template
                    ' appears without a new search.
                    RefreshTemplatesForPaging(mLastCriteria)
                    tg_templates.Refresh()
                    setupGUI()

                End If
            Else
                strResInfo = mobjCompassErrRes.Description(1000)
                MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            End If

        End If
UndoChanges:
        If bFileOpen Then
            bFileOpen = 0
            ' Close the previous import wdl file
            FileClose(m_iFile)
        End If

' The cancel path jumps straight here, so the directory and cursor are restored however the dialog
' ends.
ResetStasus:
        ChDrive(VB.Left(srcDir, 2))
        ChDir(srcDir)
        If Not objTemplate Is Nothing Then objTemplate = Nothing
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
Error_Renamed:
        ' For 32000 the handler shows its own message and resumes. 32755 shows nothing. Any other
        ' error goes to DisplayErrorMsg. All three continue at UndoChanges and then ResetStasus.
        Select Case Err.Number
            Case 32000
                strResInfo = mobjCompassErrRes.Description(1003)
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Resume UndoChanges
            Case 32755
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "CmdImport_Click")
        End Select
        Resume UndoChanges
        Resume
    End Sub

    Private Sub cmdTemplatemodify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTemplateModify.Click
        On Error GoTo err__Renamed

        Dim var As Short
        Dim objIniFile As SystemUtilityDNET.clsIniFile
        Dim sPrgName, sExeVersion, sArgList As String
        Dim sSpawnPath As String
        Dim mbIs32Bit As Boolean = False
        Static bCalled As Short
        Dim sLogIn As String
        Dim sLock As String
        Dim nSubAcctId, nPtrId As Integer
        Dim nWaitring, ret As Short
        Static nSecTempLev As Short
        Dim sTempModify As String
        Dim tblSub As ADODB.Recordset

        ' The button is disabled at once so that a second click cannot start another editor.
        ' CanExit enables it again unless an editor was launched.
        cmdTemplateModify.Enabled = False
        'THIS IS TO PREVENT TWO PANELS FROM OPENING

        If blnHeader = True Then
            Exit Sub
        End If

        'Check if the Panel is already open.
        If gPanelExeOpen = True Then
            ' g_SlPanelComm selects between two different "already open" messages.
            If g_SlPanelComm = True Then
                strResInfo = mobjCompassErrRes.Description(1007)
            Else
                strResInfo = mobjCompassErrRes.Description(1006)
            End If
            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            GoTo RestoreLaunchOption
        End If
        ' The Static locals are set on the first click only, so the station security level read
        ' then is reused for each later launch from this form.
        If bCalled <> True Then
            bCalled = True
            nSecTempLev = gobjSession.Station.SecurityLevel
        End If
        ' A security level of 3, for example, adds " /S=3" to the end of the command line.
        sTempModify = " /S=" & nSecTempLev

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tblSub = New ADODB.Recordset

        mOpenSubscriber = New clsSubscriber

        ' The id is stored in the form-level mSelectedTemplateAccountId as well as in the local
        ' nSubAcctId used to build the command.
        mSelectedTemplateAccountId = tg_templates.Rows(tg_templates.CurrentRow.Index).Cells("account_id").Value
        nSubAcctId = mSelectedTemplateAccountId

        With mOpenSubscriber
            .Load(gobjSession, nSubAcctId, "", "")
            tblSub = mOpenSubscriber.Detail

            If Not tblSub Is Nothing Then
                If tblSub.EOF Then
                    strResInfo = mobjCompassErrRes.Description(725)
                    MsgBox(nSubAcctId & vbCr & strResInfo, MsgBoxStyle.Critical, "cmdPanelModify_Click")
                    GoTo CanExit
                End If
            Else          'Unable to Load Account Detail
                strResInfo = mobjCompassErrRes.Description(1001)
                MsgBox(strResInfo, MsgBoxStyle.Critical, "cmdTemplateModify_Click")
                GoTo CanExit
            End If
        End With


        ' InUseMessage returns a non-empty string when the subscriber is in use. The user must
        ' then press OK to continue, and DefaultButton2 makes Cancel the default.
        sLogIn = InUseMessage(mOpenSubscriber)
        If g_IsTemplateIDbased Then
            '***IDBASEDTEMPLATES

            sLock = "Template ID  -  " & tg_templates.CurrentRow.Cells("business").Value & Chr(13)
        Else
            sLock = "Template Name  -  " & tg_templates.CurrentRow.Cells("business").Value & Chr(13)

        End If
        sLock = sLock & vbCr & Internationalization.I18N(127, "is currently in use/locked by ") & sLogIn

        If sLogIn <> "" Then
            strResInfo = mobjCompassErrRes.Description(730)
            strResInfo = mobjCompassErrRes.Description(730)
            nWaitring = MsgBox(sLock & vbCr & sLogIn & vbCr & strResInfo, MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.OkCancel, NETWORK_WARNING)
            If nWaitring = MsgBoxResult.Cancel Then GoTo CanExit
        End If

        objIniFile = New SystemUtilityDNET.clsIniFile
        nPtrId = 0
        ' A DBNull panel_type_rev_id leaves nPtrId at 0, which the empty program-name check later
        ' reports as "no panel selected".
        If Not IsDBNull(tblSub.Fields("panel_type_rev_id").Value) Then
            nPtrId = tblSub.Fields("panel_type_rev_id").Value
        End If
        If Not g_IsTemplateIDbased Then

            ' When 16-bit launching is chosen in the menu but the panel has 32-bit behaviour, the
            ' preference is cleared for this launch only. RestoreLaunchOption sets it back from
            ' the menu check state.
            If frmMDI.mnuLaunch16bit.Checked = True Then
                If Is32BitBehaviourForPanel(nPtrId) Then
                    g_bLaunch16bitUI = False
                    MsgBox(Internationalization.I18N(444, "You have opted to launch 16bit application by checking 'Always launch 16bit User Interface' under Options menu.") & ControlChars.NewLine & _
                            Internationalization.I18N(445, "16bit application is not available for the selected panel. 32bit Application will be Launched now."), _
                            MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                End If
            End If
        End If
        lPtrId = nPtrId
        ' The 32-bit path is taken only when IsPA32 returns 1 and 16-bit launching is off. The
        ' per-panel exe name then only has to be non-empty, and the program name itself comes from
        ' the ini "exename" key.
        If Products.IsPA32(nPtrId) = 1 And Not g_bLaunch16bitUI Then
            sPrgName = Products.exe_file_name(nPtrId)
            If sPrgName <> "" Then
                sPrgName = objIniFile.ini_get("Programs", "exename", "PanelEeEditor.exe")
            End If
            mbIs32Bit = True
        Else
            sPrgName = Products.exe_file_name(nPtrId)
            ' On the 16-bit path, var is passed as the second argument to clschildApp.Start.
            var = 5
        End If

        ' An empty program name stops the launch. The message depends on whether any panel type is
        ' set.
        If sPrgName = "" Then
            If nPtrId = 0 Then
                strResInfo = "This customer has no panel selected!"
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Else
                strResInfo = mobjCompassErrRes.Description(728)
                MsgBox("Panel_type_rev_id = " & nPtrId & vbCr & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            End If
            GoTo CanExit
        End If
        sSpawnPath = objIniFile.ini_get("Programs", "exepath", "c:\compass\exe")
        sSpawnPath = sSpawnPath & "\"
        objIniFile = Nothing
        If gobjSession.Develop Then
            sExeVersion = " /develop"
        End If
        ' Str adds a leading space to positive numbers, which Trim removes. With account 42,
        ' signon 7 and no develop flag, the 16-bit command ends "P.exe 42;7; /nover /S=3", and the
        ' 32-bit one adds the panel name as "42;7;NAME; /nover /S=3".
        sExeVersion = sExeVersion & " /nover"
        If mbIs32Bit And Not g_bLaunch16bitUI Then
            sArgList = sSpawnPath & sPrgName & " " & nSubAcctId & ";" & Trim(Str(gSignonId)) & ";" & Products.panelNameUsed(nPtrId) & ";" & sExeVersion & sTempModify
        Else
            sArgList = sSpawnPath & sPrgName & " " & nSubAcctId & ";" & Trim(Str(gSignonId)) & ";" & sExeVersion & sTempModify
        End If
        ' Forcing g_blnIsPA32 off here sends the launch below down the 16-bit branch.
        If g_bLaunch16bitUI Then
            Products.g_blnIsPA32 = False
        End If
        ' g_PA_Launched is set before the launch and changed to 32 or 16 when the matching start
        ' call returns -1.
        Products.g_PA_Launched = True
        If Products.g_blnIsPA32 Then
            ret = Products.PA32Handle(sArgList)
            If (ret = -1) Then
                Products.g_PA_Launched = 32
            End If
        Else
            If blnSupport16BitApps Then
                mPanelTemplateApp = New clschildApp
                ret = mPanelTemplateApp.Start(sArgList, var, False)
                If ret = -1 Then
                    Products.g_PA_Launched = 16
                End If
            Else
                Dim errMsg As String = Internationalization.I18N(78, "The current OS does not support 16-bit Applications")
                ' On Windows versions with a major number below 6, the unsupported case is
                ' reported as a standard-user restriction instead.
                If Environment.OSVersion.Version.Major < 6 Then
                    errMsg = Internationalization.I18N(466, "Panel is not supported for the Standard User")
                End If
                MsgBox(errMsg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                GoTo CanExit
            End If

        End If
        ' Any nonzero ret, including the -1 that set g_PA_Launched above, counts as a running
        ' editor. The form's editing, import and export controls are locked, and timerPanelOpen is
        ' started.
        If ret <> 0 Then
            gTemplateExeOpen = True
            CmdEdit.Enabled = False
            cmdaddTemplate.Enabled = False
            cmdTemplateModify.Enabled = False
            cmdCopyToTemplate.Enabled = False
            cmddelete.Enabled = False
            cmdclose.Enabled = False
            CmdExport.Enabled = False
            CmdImport.Enabled = False

            VseSearch.Enabled = False

            System.Windows.Forms.Cursor.Current = Cursors.Default
            timerPanelOpen.Enabled = True
        Else
            strResInfo = mobjCompassErrRes.Description(1002)

            MsgBox(strResInfo)
        End If
RestoreLaunchOption:
        ' Puts back the menu's 16-bit preference that may have been cleared above. It is also the
        ' target when a panel is already open.
        If Not g_IsTemplateIDbased Then
            If Is32BitBehaviourForPanel(nPtrId) Then
                g_bLaunch16bitUI = frmMDI.mnuLaunch16bit.Checked
            End If
        End If
CanExit:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If Not tblSub Is Nothing Then tblSub = Nothing
        If Not mOpenSubscriber Is Nothing Then mOpenSubscriber = Nothing
        ' The button is enabled again only when this call did not launch an editor.
        If gTemplateExeOpen <> True Then
            cmdTemplateModify.Enabled = True
        End If

        Exit Sub
err__Renamed:
        ' Error 5 is skipped with Resume Next. Any other error is reported, the subscriber and
        ' child app references are cleared, and execution ends at CanExit.
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdTemplatemodify")
                If Not mOpenSubscriber Is Nothing Then mOpenSubscriber = Nothing
                If Not mPanelTemplateApp Is Nothing Then mPanelTemplateApp = Nothing
                Resume CanExit
        End Select
    End Sub
End Class
