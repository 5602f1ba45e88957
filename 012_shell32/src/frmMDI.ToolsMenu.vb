' Handles the Tools and Options menu items of the MDI parent form. The handlers cover resetting
' the customer sort, toggling preference saving, printer setup, the restore dialog, station
' settings, the time zone choice, import source definitions, exporting one account or a set of
' subscribers, and importing account files. Most handlers read the current selection or load state
' from Frmcustomer, pass the shared session gobjSession to an external component class that does
' the work, and report results in message boxes built from I18N text or mobjCompassErrRes
' descriptions. They share the module-level flags nCustomersLoaded and bNotSearch with the
' customer form, and several put text in strResInfo before showing it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System
Imports Microsoft.Win32

Partial Friend Class frmMDI
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region 
	
	Public Sub mnuoptiondefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptionDefault.Click
		' On any error, control jumps to Err_Renamed, which shows the error and then resumes at
		' Exit_Sub, so the handler always leaves through one exit point.
		On Error GoTo Err_Renamed
		
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
        ' Index 0 selects the first entry of the customer form's sort list as the default
        ' ordering.
        Frmcustomer.cmbsort.SelectedIndex = 0
		
		Cursor.Current = System.Windows.Forms.Cursors.Default
Exit_Sub:
		Exit Sub
Err_Renamed: 
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "mnuoptiondefault")
		End Select
		Resume Exit_Sub
	End Sub
    Public Sub mnuoptionsave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptionSave.Click
        On Error GoTo Err_Renamed

        ' The check mark is the stored state: each click flips it, and the new value is copied to
        ' the current operator's PreferenceSave setting.
        mnuOptionSave.Checked = Not mnuOptionSave.Checked

        gObjCurrentOperator.PreferenceSave = mnuOptionSave.Checked

Exit_Sub:
        Exit Sub
Err_Renamed:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "mnuoptionsave_Click")
        End Select
        Resume Exit_Sub
        Resume
    End Sub
    Public Sub mnuPrintSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintSetup.Click
        ' Any error jumps to ErrHand at the end of the method, so a failure here ends the handler
        ' with no message.
        On Error GoTo ErrHand
        Dim objINICommon As New COMPASSCOMMONUTILLib.CompassCommonUtilClass
        objINICommon.ShowPrintSetupDlg()
        objINICommon = Nothing

        Dim objIniFile As SystemUtilityDNET.clsIniFile
        objIniFile = New SystemUtilityDNET.clsIniFile
        Dim strvalue As String
        ' The print setup dialog may write a default printer to the PrinterInfo section of the INI
        ' file; a non-blank value read back from there is applied to the application, and a blank
        ' one leaves the printer unchanged.
        strvalue = objIniFile.ini_get("PrinterInfo", "CompassDefaultPrinter", "")
        strvalue = Trim(strvalue)
        If strvalue <> vbNullString Then
            setAppPrinter(strvalue)
        End If
        If Not objIniFile Is Nothing Then objIniFile = Nothing
ErrHand:
    End Sub
    Public Sub mnurestore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRestore.Click
        On Error GoTo Err_Renamed
        ' When nCustomersLoaded is -1, the customer form's BookMarkCt runs before the delete
        ' dialog opens modally.
        If nCustomersLoaded = -1 Then
            Frmcustomer.BookMarkCt()
        End If
        frmdelete.ShowDialog()
Err_Renamed:
    End Sub

    Public Sub mnusecurity_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSecurity.Click
    End Sub
    Public Sub Mnustation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuStation.Click
        Dim objGUIstation As GUIStation.clsGUIStation
        ' bIsLoaded records whether any customers were loaded before the station form ran, so the
        ' test after UpdateUserFields can tell whether loading happened during this handler.
        Dim bIsLoaded As Boolean
        objGUIstation = New GUIStation.clsGUIStation
        objGUIstation.g_IsPAC = g_IsPAC

        ' ShowDetailForm runs before the customer form is updated, so station changes are in place
        ' when the data templates and types are reloaded.
        objGUIstation.ShowDetailForm(gobjSession)
        bIsLoaded = False
        If nCustomersLoaded <> 0 Then
            bIsLoaded = True
        End If
        ' reload data template and data type settings
        bNotSearch = True
        Call Frmcustomer.UpdateUserFields()
        ' Not bIsLoaded is 0 when customers were already loaded, so the And makes the test false;
        ' the form is hidden only when nCustomersLoaded was zero on entry and is non-zero now.
        If nCustomersLoaded And Not bIsLoaded Then
            Frmcustomer.Visible = False
        End If

        If Not objGUIstation Is Nothing Then
            objGUIstation = Nothing
        End If

    End Sub
    ''' <summary>
    ''' The four time zone items share this handler and act as a radio group: all are unchecked
    ''' first, then only the clicked item is checked.
    ''' </summary>
    Public Sub mnuTimeZoneOption_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuTimeZoneOption_0.Click, _mnuTimeZoneOption_1.Click, _mnuTimeZoneOption_2.Click, _mnuTimeZoneOption_3.Click
        _mnuTimeZoneOption_0.Checked = False
        _mnuTimeZoneOption_1.Checked = False
        _mnuTimeZoneOption_2.Checked = False
        _mnuTimeZoneOption_3.Checked = False

        Dim Item As ToolStripMenuItem
        Dim ItemIndex As String

        Item = eventSender
        Item.Checked = True
        ' The item index is the last character of the control name, so "_mnuTimeZoneOption_2"
        ' gives "2" and writes "3" to General/TimeZone. The stored value is 1-based and covers 1
        ' to 4.
        ItemIndex = Item.Name.Substring(Item.Name.Length - 1)
        Dim objOperatorIniFile As New SystemUtilityDNET.clsIniFile
        If objOperatorIniFile Is Nothing Then Exit Sub
        Call objOperatorIniFile.ini_write("General", "TimeZone", CStr(CDbl(ItemIndex) + 1))
        objOperatorIniFile = Nothing
    End Sub
    Public Sub MnuToolsDefineImportSources_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsDefineImportSources.Click
        Dim objImportSubscriber As New ImportSubscriber.clsImportSubscriber
        objImportSubscriber.ShowSubscriber(gobjSession, g_IsPAC)
    End Sub
    Public Sub mnuToolsExportAccount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsExportAccount.Click
        ' this function can export only one account file at a time
        Dim strAccountNumber As String
        Dim nAccountId As Integer
        Dim bIsPiranhaAccount As Boolean
        Dim objPiranhaSubscriberDetails As PanelServer.clsSiteDetails
        Dim objSubscriber As PanelServer.clsSubscriber
        Dim rs As ADODB.Recordset

        ' check current form is frmCustomer
        Dim i As Short
        Dim Handle As Integer
        Dim frmCustomerForm As System.Windows.Forms.Form

        On Error GoTo Err_Renamed
        LogTraceInfo(0, "Download32.exe->frmMDI.frm->mnuToolsExportAccount_Click", "Fn Entry")

        ' Searches the open forms for one named frmCustomer, ignoring case, and keeps its window
        ' handle so it can be compared with the active MDI child.
        For i = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
            If UCase(System.Windows.Forms.Application.OpenForms.Item(i).Name) = "FRMCUSTOMER" Then
                Handle = System.Windows.Forms.Application.OpenForms.Item(i).Handle.ToInt32()
                frmCustomerForm = System.Windows.Forms.Application.OpenForms.Item(i)
                Exit For
            End If
        Next i

        ' Message 748 is shown when no customer form is open.
        If frmCustomerForm Is Nothing Then
            strResInfo = mobjCompassErrRes.Description(748)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            Exit Sub
        End If
        ' Message 749 is shown when the customer form is open but is not the active child window,
        ' so an export always acts on the account selected in the form the user is looking at.
        If ActiveMdiChild.Handle.ToInt32 <> Handle Then
            strResInfo = mobjCompassErrRes.Description(749)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            Exit Sub
        End If
        'get selected customer id
        If Frmcustomer.tg_customer.DataSource Is Nothing = False Then
            nAccountId = Frmcustomer.SelectedAccountId
            bIsPiranhaAccount = Frmcustomer.IsPiranha
        End If
        LogTraceInfo(0, "Download32.exe->frmMDI.frm->mnuToolsExportAccount_Click", "accountId = " & nAccountId)
        If nAccountId <= 0 Then
            strResInfo = mobjCompassErrRes.Description(750)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            GoTo Exit_Sub
        End If

        rs = New ADODB.Recordset
        ' Piranha accounts load their details through clsSiteDetails and other accounts through
        ' clsSubscriber. Both load by account id and expose the result as a Detail recordset,
        ' which the checks below read in the same way.
        If bIsPiranhaAccount Then
            objPiranhaSubscriberDetails = New PanelServer.clsSiteDetails
            objPiranhaSubscriberDetails.Load(gobjSession, nAccountId, "", "")
            rs = objPiranhaSubscriberDetails.Detail
        Else
            objSubscriber = New PanelServer.clsSubscriber
            objSubscriber.Load(gobjSession, nAccountId, "", "")
            rs = objSubscriber.Detail
        End If

        ' A missing recordset gives message 1001. An empty one (EOF) gives message 725 with the
        ' account id in front of it.
        If Not rs Is Nothing Then
            If rs.EOF Then
                strResInfo = mobjCompassErrRes.Description(725)
                MsgBox("Account id - " & nAccountId & vbCr & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                GoTo Exit_Sub
            End If
        Else
            strResInfo = mobjCompassErrRes.Description(1001)
            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            GoTo Exit_Sub
        End If

        strAccountNumber = ""
        ' A DBNull or Nothing account_number leaves strAccountNumber empty, and the export still
        ' goes ahead with the empty string.
        If Not (IsDBNull(rs.Fields("account_number").Value) Or IsNothing(rs.Fields("account_number").Value)) Then
            strAccountNumber = rs.Fields("account_number").Value
        End If
        LogTraceInfo(0, "Download32.exe->frmMDI.frm->mnuToolsExportAccount_Click", "account_number = " & strAccountNumber)
        ' The same account type test as above picks the export routine, so each routine gets the
        ' detail object that was actually loaded.
        If bIsPiranhaAccount Then
            ExportPiranhaFile(nAccountId, strAccountNumber, objPiranhaSubscriberDetails)
        Else
            ExportCompFile(strAccountNumber, objSubscriber)
            objSubscriber.g_IsRenvenor = g_IsRENVENOR
        End If
Exit_Sub:
        LogTraceInfo(0, "Download32.exe->frmMDI.frm->mnuToolsExportAccount_Click", "Function exit")
        ' Every path ends here, including those after errors, because the error handler resumes at
        ' Exit_Sub; each object reference is released before leaving.
        If Not objSubscriber Is Nothing Then objSubscriber = Nothing
        If Not objPiranhaSubscriberDetails Is Nothing Then objPiranhaSubscriberDetails = Nothing
        If Not rs Is Nothing Then rs = Nothing
        Exit Sub
Err_Renamed:
        LogTraceError(0, "Download32.exe->frmMDI.frm->mnuToolsExportAccount_Click", Err.Description, Err.Number)
        Select Case Err.Number
            ' Error 32755 is passed over without a message; every other error shows the localized
            ' "Unable to Export account!" text.
            Case 32755
            Case Else
                DisplayErrorMsg(Err.Number, I18N(49, "Unable to Export account!"), "")
        End Select
        Resume Exit_Sub
        Resume

    End Sub
    Public Sub mnuToolsExportSubscribers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsExportSubscribers.Click
        On Error GoTo Err_Renamed
        Dim objImportSubscriber As ImportSubscriber.clsImportSubscriber
        Dim rsSubscriberIDs As ADODB.Recordset
        Dim rsProducts As ADODB.Recordset
        Dim RetMsg As Short
        Dim nTotalCount As Integer
        Dim bIsCustomerLoaded As Boolean

        ' The customer load state is captured on entry so the later test can detect customers that
        ' were loaded during this handler.
        bIsCustomerLoaded = False
        If nCustomersLoaded <> 0 Then
            bIsCustomerLoaded = True
        End If


        ' Above 200000 rows in the current search, the user must confirm with Yes before the
        ' export screen loads; No leaves without loading anything.
        If totalCustomersCount > 200000 Then
            RetMsg = MessageBox.Show("The current search criteria in customer screen returns huge (" & totalCustomersCount & ") records. Do you want to proceed?" & vbCrLf & vbCrLf & " Note:  It will take few minutes to load the Export Subscriber screen. Please go back to Customer screen and change search criteria for lesser loading time.", "Compass 2.0 Windows Downloader", MessageBoxButtons.YesNo)
            If RetMsg = DialogResult.No Then GoTo Exit_Sub
        End If

        'Get the recordset of subscriber IDs that change status of the selected customers
        rsSubscriberIDs = Subscribers.LoadSubscribers_Export(1, Subscribers.New_ExportCriteria, g_nPageNo)

        ' A missing recordset and an empty one both get the same "no customers to export" message,
        ' and in both cases nothing is shown.
        If rsSubscriberIDs Is Nothing Then
            MsgBox(I18N(51, "There are no Customers to Export!") & vbNewLine & I18N(52, "Please Add new Customers or, Search with different Criteria !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        ElseIf rsSubscriberIDs.RecordCount <= 0 Then
            MsgBox(I18N(51, "There are no Customers to Export!") & vbNewLine & I18N(52, "Please Add new Customers or, Search with different Criteria !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        Else
            ' The product cache is filled on first use only, before the customer form builds its
            ' per-panel product selection.
            If grecAllProducts Is Nothing = True Then getAllProducts()
            'Get the user selection of fields for each subscriber applied to each panel
            rsProducts = Frmcustomer.GetProducts()
            ' When GetProducts returns no recordset, the handler leaves without showing the export
            ' screen or any message.
            If rsProducts Is Nothing = True Then GoTo Exit_Sub

            ' As in the station handler, the customer form is hidden only when nCustomersLoaded
            ' was zero on entry and is non-zero now.
            If nCustomersLoaded And Not bIsCustomerLoaded Then
                Frmcustomer.Visible = False
            End If
            objImportSubscriber = New ImportSubscriber.clsImportSubscriber
            objImportSubscriber.ShowExportSubscribers(gobjSession, rsProducts, rsSubscriberIDs, 0, g_IsPAC)
            bNotSearch = True
        End If
Exit_Sub:
        If Not rsProducts Is Nothing = True Then
            rsProducts = Nothing
        End If
        If Not rsSubscriberIDs Is Nothing = True Then
            rsSubscriberIDs = Nothing

        End If
        objImportSubscriber = Nothing
        Exit Sub
Err_Renamed:
        ' Unlike the On Error handlers above, this one uses GoTo Exit_Sub to reach the cleanup.
        DisplayErrorMsg(Err.Number, Err.Description, "ExportSubscribers")
        GoTo Exit_Sub
    End Sub
    Public Sub mnuToolsImportAccount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsImportAccount.Click
        Dim StartPath As String
        Try
            Dim strFileName As String
            Dim gFileNumber As Short
            Dim BinBuff() As Byte
            Dim lFileLen As Integer

            'Save Current Directory
            StartPath = CurDir()

            CMDialog1Open.Title = I18N(53, "Select File to Import an Account")
            CMDialog1Open.Filter = I18N(47, "WDL Account (*.WDL)|*.WDL")
            CMDialog1Open.FilterIndex = 0

            'Open Dialog Asks for File Name of Input File
            CMDialog1Open.CheckFileExists = True

            Dim result As System.Windows.Forms.DialogResult
            result = CMDialog1Open.ShowDialog

            If result = Windows.Forms.DialogResult.Cancel Then GoTo Exit_Sub

            'bad file name when there is no "." in the name
            If InStr(CMDialog1Open.FileName.ToUpper, ".WDL") = 0 Then
                Error 32000
            End If

            strFileName = CMDialog1Open.FileName

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Using sr As New IO.FileStream(strFileName, FileMode.Open, FileAccess.Read)
                ' For an empty file, sr.Length - 1 is -1, which gives a zero-length array. The
                ' read is skipped, lFileLen becomes 0, and message 1000 is shown below.
                ReDim BinBuff(sr.Length - 1)
                If sr.Length > 0 Then
                    sr.Read(BinBuff, 0, sr.Length)
                End If
                lFileLen = sr.Length
            End Using

            If lFileLen <= 0 Then
                strResInfo = mobjCompassErrRes.Description(1000)
                MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                GoTo Exit_Sub
            End If
            ' A zero-length buffer is treated as an unreadable file and reported through error
            ' 32000.
            If UBound(BinBuff) <= -1 Then
                Error 32000
            End If

            Dim objSubscriber As New PanelServer.clsSubscriber
            objSubscriber.g_IsRenvenor = g_IsRENVENOR

            Dim RetMsg As Integer
            ' ImportFile returns -1 on success. The codes 723, 724 and 725 each map to their own
            ' message, and any other code shows nothing.
            RetMsg = objSubscriber.ImportFile(gobjSession, BinBuff, 1)
            If RetMsg <> -1 Then
                Select Case RetMsg
                    Case 723
                        strResInfo = mobjCompassErrRes.Description(751)
                        MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    Case 724
                        strResInfo = I18N(54, "Invalid Import Account File Format")
                        MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    Case 725
                        strResInfo = I18N(486, "Invalid Import File Format. Please go to Templates screen for importing templates")
                        MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End Select
            Else
                Dim group As String
                ' The receiver group and account number read back from the imported subscriber
                ' form the "group-account" text in the success message.
                group = objSubscriber.receiverGroup
                Dim Acl_countryCode As String
                Dim panelIdAcc As Integer
                Dim AccountNum As String
                AccountNum = objSubscriber.accountNumber

                panelIdAcc = objSubscriber.GetPanelId
                ' The import is written to the history log with the panel id of the imported
                ' subscriber and the signed-on operator id.
                LogHistory(1426, "----", "ACCOUNT IMPORTED", panelIdAcc, gSignonId, 1)

                Acl_countryCode = gobjSession.DatabasePath
                ' Format Message
                MsgBox(I18N(55, "Successfully imported Account: ") & vbNewLine & RTrim(group) & "-" & RTrim(AccountNum) & vbCr & I18N(464, "into the database. "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                ' The customer grid is refreshed so the imported account appears without a new
                ' search.
                Frmcustomer.RefreshCustomersGrid()

            End If

Exit_Sub:
            If gFileNumber Then
                gFileNumber = 0
                FileClose(gFileNumber)
            End If
            ' The drive is restored from the first two characters of the saved path before the
            ' directory, so "C:\Data" gives ChDrive("C:") and then ChDir("C:\Data").
            ChDrive(VB.Left(StartPath, 2))
            ChDir(StartPath)
            If Not objSubscriber Is Nothing Then objSubscriber = Nothing
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' StartPath is empty only if the exception happened before the current directory was
            ' saved, and in that case the restore is skipped.
            If StartPath <> "" Then
                ChDrive(VB.Left(StartPath, 2))
                ChDir(StartPath)
            End If
            MessageBox.Show(ex.Message & " in mnuToolImportAccount_Click")
        End Try
    End Sub


    Public Sub mnuToolsImportSCSeriesAccount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsImportSCSeriesAccount.Click
        On Error GoTo Err_Renamed
        Dim arg As Object
        Dim StartPath As String
        Dim strFileName As String
        Dim nImportType As Integer
        Dim RetMsg As Integer
        Dim StrErrorCode As String
        Dim strAccountNumber As String
        Dim strReceiverGroup As String

        ' This handler shows a notice that the feature is not supported in this version and then
        ' returns without importing anything.
        Call MessageBox.Show(I18N(469, "This feature will be supported in next version of Compass release."), I18N(470, "Information"))
        Exit Sub
        Dim objSCSeries As RssCompassSupLib.RssSCSeriesSup
        objSCSeries = New RssCompassSupLib.RssSCSeriesSupClass

        'Save Current Directory
        StartPath = CurDir()

        CMDialog1Open.Title = I18N(53, "Select File to Import an Account")
        CMDialog1Open.Filter = I18N(434, "MDB Account (*.MDB)|*.MDB")
        CMDialog1Open.FilterIndex = 0

        'Open Dialog Asks for File Name of Input File
        CMDialog1Open.ShowDialog()
        strFileName = CMDialog1Open.FileName

        'bad file name when there is no "." in the name
        If InStr(CMDialog1Open.FileName, ".MDB") = 0 Then
            Error arg
        End If
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        'Variables are passed Byref
        RetMsg = objSCSeries.ImportPiranha(strFileName, nImportType, strReceiverGroup, strAccountNumber)

        If RetMsg = 0 Then
            MsgBox(I18N(55, "Successfully imported Account: ") & vbNewLine & RTrim(strReceiverGroup) & "-" & RTrim(strAccountNumber) & vbCr & I18N(464, "into the database. "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Frmcustomer.RefreshCustomersGrid()
        Else
            Select Case RetMsg
                Case -1
                    StrErrorCode = I18N(437, "Operation failed")
                Case -2
                    StrErrorCode = I18N(438, "Database exception")
                Case -3
                    StrErrorCode = I18N(439, "Cannot open input file")
                Case -4
                    StrErrorCode = I18N(440, "No data in input file")
                Case -5
                    StrErrorCode = I18N(386, "An Account with the same Receiver Group/Account Number combination exists in the Customers Screen!") & " : " & strReceiverGroup & "-" & strAccountNumber
                Case -6
                    StrErrorCode = I18N(386, "An Account with the same Receiver Group/Account Number combination exists in the Customers Screen!") & " : " & strReceiverGroup & "-" & strAccountNumber
                Case -7
                    StrErrorCode = I18N(442, "Error reading the XML file")
                Case Else
                    StrErrorCode = I18N(443, "Unknown Error")
            End Select
            MsgBox(I18N(436, "Error importing SCSeries account : ") & StrErrorCode, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If

Exit_Sub:
        ChDrive(VB.Left(StartPath, 2))
        ChDir(StartPath)
        If Not objSCSeries Is Nothing Then objSCSeries = Nothing
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
Err_Renamed:
        Select Case Err.Number
            Case arg
                strResInfo = mobjCompassErrRes.Description(1003)
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Resume Exit_Sub
            Case 32755
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "mnuToolsImportSCSeriesAccount_Click")
        End Select
        Resume Exit_Sub
        Resume
    End Sub
End Class
