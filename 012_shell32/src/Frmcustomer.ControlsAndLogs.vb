' Part of the customer (subscriber) list form: it sets which list buttons and matching main-window
' menu items are enabled, based on the operator's security options and whether a panel program is
' open. It also saves and restores the grid's column layout in the operator's preferences, reloads
' the current page, and remembers the selected account as a criteria string. Other methods start
' the viewer and log programs, using paths read from the ini file, and print the list. The SUB_*
' security values are loaded by enable_customer_controls. EnableViewLog and EnableScheduleViewlog
' then read SUB_ACCESS_PANELS as it was last loaded there.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports SystemUtilityDNET
Imports shell32.ESRV_APPS

Partial Friend Class Frmcustomer
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Security option id passed to SecurityOption; its result is stored in SUB_ImportExport, which
    ''' controls the Export Account menu.
    ''' </summary>
    Private Const UIFID_PHONELOCKOUT As Integer = 22
    ''' <summary>
    ''' Ini section and keys read by ShowEventlogApp and ShowlogApp; the C:\Compass\Exe value is
    ''' passed as the fallback argument to ini_get in both.
    ''' </summary>
    Private Const DL_INI_OPTION_EVENTVIEWER As String = "EventViewer"
    Private Const DL_INI_FLDNAME_EXE_PATH As String = "exepath"
    Private Const DL_INI_DVAL_EVNT_EXE_PATH As String = "C:\Compass\Exe"
    Private Const DL_INI_FLDNAME_LOGVIEWER_EXE_PATH As String = "LogViewerExe"
    Private c As String
    Public WithEvents cmdSubscriberDetail As System.Windows.Forms.Button
    Public WithEvents cmdAddSubscriber As System.Windows.Forms.Button
    Public WithEvents vsePageno As System.Windows.Forms.Label
    Public WithEvents cmdMigrate As System.Windows.Forms.Button

    ''' <summary>
    ''' A nonzero first_time sets the state with no row selected: the grid and every per-row action
    ''' are disabled. A zero value enables the grid and turns on each per-row button and its frmMDI
    ''' menu twin from the security values. lAcctId is not read here.
    ''' </summary>
    Private Sub enable_customer_controls(ByRef first_time As Short, Optional ByRef lAcctId As Integer = 0)

        On Error GoTo VB6CompatibleErrorHandler


        Dim strcurrentcontrol As String

        ' While frmMDI.blnEventOperatorCalled is set, the SUB_* values are not reloaded and keep
        ' whatever was loaded last.
        If Not frmMDI.blnEventOperatorCalled Then
            'get security
            SUB_MASTER = gObjCurrentOperator.SecurityOption(euiFieldSecurity.SUB_MASTER)
            SUB_ADD_SUBSCRIBER = gObjCurrentOperator.SecurityOption(eUIFId.UIFID_ADD_SUBSCRIBER)
            ' Both add-subscriber values come from the same security option, so they always hold
            ' the same value.
            SUB_ADD_SUBSCRIBER_MDL = gObjCurrentOperator.SecurityOption(eUIFId.UIFID_ADD_SUBSCRIBER)

            SUB_EDIT_SUBSCRIBER = gObjCurrentOperator.SecurityOption(eUIFId.UIFID_EDIT_SUBSCRIBER)
            SUB_DELETE_SUBSCRIBER = gObjCurrentOperator.SecurityOption(eUIFId.UIFID_DELETE_SUBSCRIBER)
            SUB_ACCESS_PANELS = gObjCurrentOperator.SecurityOption(eUIFId.UIFID_ACCESS_PANELS)

            SUB_ImportExport = gObjCurrentOperator.SecurityOption(UIFID_PHONELOCKOUT)
            SUB_MIGRATE_PANELS = gObjCurrentOperator.SecurityOption(euiFieldSecurity.SUB_MIGRATE_PANELS)
            SUB_COMMUNICATIONS = gObjCurrentOperator.SecurityOption(euiFieldSecurity.SUB_COMMUNICATIONS)
            SUB_PRINT = gObjCurrentOperator.SecurityOption(eUIFId.UIFID_PRINT)
            SUB_TEMPLATE_SCREEN = gObjCurrentOperator.SecurityOption(euiFieldSecurity.SUB_TEMPLATE_SCREEN)
        End If


        strcurrentcontrol = ""

        If first_time Then
            tg_customer.Enabled = False
            cmbsort.Enabled = True
            VseSearch.Enabled = True
            txtrcvr.Enabled = True
            txtbegin.Enabled = True
            cmdrefresh_0.Enabled = True

            ' The two import-related menus follow SUB_EDIT_IMPORT_SUBSCRIBER, which is not loaded
            ' in the block above.
            frmMDI.mnuToolsExportSubscribers.Enabled = SUB_EDIT_IMPORT_SUBSCRIBER

            frmMDI.mnuToolsDefineImportSources.Enabled = SUB_EDIT_IMPORT_SUBSCRIBER

            frmMDI.mnuToolsExportAccount.Enabled = SUB_ImportExport
            ' Note: sub_accees panel are used for enabling print option on Viewer screen
            ' hence for enabling viewer log also
            cmdViewLog.Enabled = (SUB_ACCESS_PANELS <> 0)
            cmdSubscriberDetail.Enabled = False
            frmMDI.mnuDetail.Enabled = False

            btndelete.Enabled = False
            frmMDI.mnuDelete.Enabled = False
            VsePanel.Enabled = False

            CmdCopySubscriber.Enabled = False
            frmMDI.mnuCopy.Enabled = False


            cmdPanelModify.Enabled = False
            frmMDI.mnuModify.Enabled = False
            CmdSchedule.Enabled = False
            frmMDI.mnuSchedule.Enabled = False

            cmdViewLog.Enabled = (SUB_ACCESS_PANELS <> 0)

            cmdMigrate.Enabled = False
            frmMDI.mnuMigrateAccount.Enabled = False

            cmdTemplateSubscriber.Enabled = False
            frmMDI.mnuTemplate.Enabled = False
            cmddefault.Enabled = False
            frmMDI.mnuDefault.Enabled = False

            ' Disable add subscriber in the event when search option is selected
            ' Check if add option selected and only one record is listed
            ' If yes stop the process as add subscriber should not be enabled in pagning
            If optView_0.Checked Then
                cmdAddSubscriber.Enabled = True
                ' When there is no active control, this raises error 91 (object variable not set);
                ' the handler resumes at the next line and strcurrentcontrol stays empty, so Add
                ' becomes the default button.
                strcurrentcontrol = Me.ActiveControl.Name
                If strcurrentcontrol = "txtrcvr" Or strcurrentcontrol = "txtbegin" Or strcurrentcontrol = "txtgroup" Or strcurrentcontrol = "chkAllRevisions" Or strcurrentcontrol = "ctlSingleList1" Or strcurrentcontrol = "cmbsort" Then
                    Support.SetDefault(cmdrefresh_0, True)

                Else
                    Support.SetDefault(cmdAddSubscriber, True)

                End If
            Else
                cmdAddSubscriber.Enabled = False
            End If

            ' This overwrites the value set in the optView_0 branch above, so in first-time mode
            ' the final Add state depends only on the security value. The default-button choice is
            ' then repeated with the same control-name test.
            cmdAddSubscriber.Enabled = SUB_ADD_SUBSCRIBER
            If cmdAddSubscriber.Enabled Then

                If strcurrentcontrol = "txtrcvr" Or strcurrentcontrol = "txtbegin" Or strcurrentcontrol = "txtgroup" Or strcurrentcontrol = "chkAllRevisions" Or strcurrentcontrol = "ctlSingleList1" Or strcurrentcontrol = "cmbsort" Then
                    Support.SetDefault(cmdrefresh_0, True)
                Else
                    Support.SetDefault(cmdAddSubscriber, True)
                End If

            End If


        Else

            tg_customer.Enabled = True

            cmbsort.Enabled = True
            VseSearch.Enabled = True
            txtrcvr.Enabled = True
            txtbegin.Enabled = True

            cmdrefresh_0.Enabled = True
            cmdrefresh_1.Enabled = True

            cmdSubscriberDetail.Enabled = SUB_EDIT_SUBSCRIBER
            frmMDI.mnuDetail.Enabled = SUB_EDIT_SUBSCRIBER


            ' While a panel program is open, Copy and Migrate are turned off. Otherwise Copy is
            ' turned on here, but the panel-access block below then sets it again from
            ' SUB_ACCESS_PANELS.
            If gPanelExeOpen Then
                CmdCopySubscriber.Enabled = False
                frmMDI.mnuCopy.Enabled = False

                cmdMigrate.Enabled = False
                frmMDI.mnuMigrateAccount.Enabled = False
            Else
                ' ADD BUTTON
                CmdCopySubscriber.Enabled = True
                frmMDI.mnuCopy.Enabled = True
            End If

            If optView_0.Checked Then
                ' Outside optView_0, the Add button keeps whatever state it already had.
                cmdAddSubscriber.Enabled = SUB_ADD_SUBSCRIBER

            End If

            If Not gPanelExeOpen Then
                btndelete.Enabled = SUB_DELETE_SUBSCRIBER
                frmMDI.mnuDelete.Enabled = SUB_DELETE_SUBSCRIBER

                ' The panel area is left as it is in blnPriroza mode.
                If Not blnPriroza Then VsePanel.Enabled = (SUB_ACCESS_PANELS <> 0)

                If Not gPanelExeOpen Then
                    ' SV & ProComm cmds
                    cmdPanelModify.Enabled = (SUB_ACCESS_PANELS <> 0)
                    frmMDI.mnuModify.Enabled = (SUB_ACCESS_PANELS <> 0)
                End If

                ' Under Option Strict Off, a nonzero number converts to True. Math.Abs(-1) is 1,
                ' so any nonzero access value enables the control and 0 disables it.
                CmdSchedule.Enabled = Math.Abs(SUB_ACCESS_PANELS)
                frmMDI.mnuSchedule.Enabled = Math.Abs(SUB_ACCESS_PANELS)



                CmdCopySubscriber.Enabled = (SUB_ACCESS_PANELS <> 0)
                frmMDI.mnuCopy.Enabled = (SUB_ACCESS_PANELS <> 0)

                ' gno_access becomes -1 when the operator has no panel access and 0 otherwise.
                If SUB_ACCESS_PANELS = 0 Then
                    ' Added for Copy Subscriber(SCR_2953). This was removed in release
                    ' 2.52.Add Menu to the grid data table should not be enabled or
                    ' disabled in IO, IV, IS security options.
                    gno_access = -1
                Else
                    gno_access = 0
                End If


                cmdTemplateSubscriber.Enabled = (SUB_ACCESS_PANELS <> 0)
                frmMDI.mnuTemplate.Enabled = (SUB_ACCESS_PANELS <> 0)

                cmddefault.Enabled = (SUB_ACCESS_PANELS <> 0)
                frmMDI.mnuDefault.Enabled = (SUB_ACCESS_PANELS <> 0)

            End If

        End If

EndSub:
        Exit Sub

VB6CompatibleErrorHandler:
        ' Error 91 skips only the failing line and goes on. Any other error is reported and ends
        ' the sub, so the controls after the failing line keep their previous state.
        Select Case Err.Number
            Case 91
                Resume Next
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "enable_customer_controls")
        End Select

        Resume EndSub
        Resume

    End Sub

    ''' <summary>
    ''' Returns -1 (VB True) when an account is selected (mSelectedAccountId &gt; 0); returns 0 for
    ''' zero or negative ids.
    ''' </summary>
    Private Function ValidRecord() As Short
        On Error GoTo VB6CompatibleErrorHandler


        ValidRecord = -1

        If mSelectedAccountId <= 0 Then
            ValidRecord = 0
        End If


EndSub:
        Exit Function
VB6CompatibleErrorHandler:
        Select Case Err.Number

            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "ValidRecord")
        End Select

        Resume EndSub
        Resume

    End Function

    ''' <summary>
    ''' Key codes 39 and 124 are swallowed. KeyAscii becomes 0, Chr(0) is written back, and Handled
    ''' stops the text box from inserting the character. All other keys pass through unchanged.
    ''' </summary>
    Private Sub txtrcvr_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles txtrcvr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Insert Key Handling Code Here

        If KeyAscii = 39 Or KeyAscii = 124 Then
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' If the viewer is already running, its window is brought forward instead of starting a second
    ''' copy. If it is running but no window with either title is found, the code falls through and
    ''' starts a new one.
    ''' </summary>
    Private Sub cmdUnattendedViewer_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdUnattendedViewer.Click

        On Error GoTo ErrorHandler

        Dim cmdStr As String

        ' get sub path
        Dim pIniFile As clsIniFile
        Dim iniRetrieved As String
        Dim cmdParForODBC As String

        ' Aleady running? SCR_1750
        Dim p_hwnd As Integer
        Dim ChildRunning As Boolean

        ' The process handle converts to Boolean, so any nonzero handle counts as running.
        ChildRunning = gProcess(CHILD_APP_VIEWER).hProcess

        If ChildRunning Or GetExistingProcess("View") > 0 Then

            ' The more specific window title is tried first; the plain "Viewer" title is used only
            ' when that search finds nothing.
            p_hwnd = FindWindow(vbNullString, "Viewer - [Customers]")

            If (p_hwnd <= 0) Then
                p_hwnd = FindWindow(vbNullString, "Viewer")
            End If

            If p_hwnd > 0 Then
                ShowWindow(p_hwnd, 3)
                SetForegroundWindow(p_hwnd)
                GoTo EndSub
            End If

        End If

        If gODBC = 1 Then
            cmdParForODBC = "1"
        Else
            cmdParForODBC = "0"
        End If

        pIniFile = New clsIniFile
        iniRetrieved = pIniFile.ini_get("Programs", DL_INI_FLDNAME_EXE_PATH, "c:\compass\exe")

        ' Example: an ini path of "c:\compass\exe" gives "c:\compass\exe\View.exe /odbc=1 /u=42";
        ' a path equal to the current folder, in any case, gives ".\View.exe".
        If UCase(iniRetrieved) <> UCase(CurDir() & IIf(Strings.Right(CurDir(), 1) <> "\", "\", "")) Then
            cmdStr = iniRetrieved
        Else
            cmdStr = "."
        End If

        ' /odbc is "1" only when gODBC equals 1, and "0" for any other value. Str() adds a leading
        ' space for positive ids, which Trim removes.
        cmdStr = cmdStr & "\View.exe" & " /odbc=" & cmdParForODBC & " /u=" & Trim(Str(gSignonId))

        blnViewerOpen = True

        ' The button stays disabled while the synchronous start call runs, which blocks double
        ' clicks.
        cmdUnattendedViewer.Enabled = False

        StartChildAppSynchronous(cmdStr, CHILD_APP_VIEWER, False)

        cmdUnattendedViewer.Enabled = True

EndSub:
        If Not pIniFile Is Nothing Then
            pIniFile = Nothing
        End If

        Exit Sub
ErrorHandler:
        Select Case Err.Number

            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdUnattendedViewer_Click")
        End Select

        Resume EndSub
        Resume

    End Sub

    ''' <summary>
    ''' Writes one line per visible column as name,DisplayIndex,Width. For example, a column "Rcvr"
    ''' at position 0 and 120 pixels wide gives "Rcvr,0,120". Hidden columns are not stored. Any
    ''' error ends the sub silently, and the preference is then left unchanged.
    ''' </summary>
    Public Sub SaveLayoutName()
        On Error GoTo ErrorHandler

        Dim objDataColumn As DataGridViewColumn
        Dim strGridLayout As String = ""
        For Each objDataColumn In tg_customer.Columns

            If objDataColumn.Visible Then
                strGridLayout = strGridLayout & objDataColumn.Name & "," & objDataColumn.DisplayIndex & "," & objDataColumn.Width & vbNewLine
            End If

        Next objDataColumn

        gObjCurrentOperator.PreferenceSubscriberGridLayout = strGridLayout

        Exit Sub

ErrorHandler:

    End Sub

    ''' <summary>
    ''' Returns True after applying a stored layout. It returns False when nothing is stored (Exit
    ''' Function leaves the default) or when any error occurs, such as too few entries or
    ''' non-numeric fields.
    ''' </summary>
    Public Function GetLayoutName(ByRef strLayoutName As String) As Boolean
        On Error GoTo ErrorHandler
        Dim objDataColumn As DataGridViewColumn
        Dim strGridLayout As String
        Dim arrGridLayout() As String
        Dim arrColumnData() As String
        Dim intColumnLayoutIndex As Integer

        strGridLayout = gObjCurrentOperator.PreferenceSubscriberGridLayout

        If strGridLayout <> "" Then


            arrGridLayout = strGridLayout.Split(vbNewLine)

            intColumnLayoutIndex = 0

            ' Entries are matched by position. The counter moves to the next entry only when the
            ' column at the counter's index has the name in that entry. On a name mismatch the
            ' same entry and column are tried again for the next visible column.
            For Each objDataColumn In tg_customer.Columns

                If objDataColumn.Visible Then

                    arrColumnData = arrGridLayout(intColumnLayoutIndex).Split(",")

                    If tg_customer.Columns(intColumnLayoutIndex).Name.Equals(arrColumnData(0).Trim()) Then

                        ' Under Option Strict Off, the trimmed text converts implicitly to Integer
                        ' for DisplayIndex and Width.
                        tg_customer.Columns(intColumnLayoutIndex).DisplayIndex = arrColumnData(1).Trim()
                        tg_customer.Columns(intColumnLayoutIndex).Width = arrColumnData(2).Trim()
                        intColumnLayoutIndex += 1

                    End If

                End If

            Next objDataColumn

            Return True

        Else

            Exit Function

        End If

ErrorHandler:

        Return False

    End Function
    Public Sub UpdateUserFields()
        'sets up the sort combo box with proper description of user fields

        UserDefinedCaptions(muser_field1, muser_field2)

        ' The six fixed sort entries are added only once, while the list is empty. Their wording
        ' depends on g_IsPAC, which chooses the owner/tenant/24X7 captions over the default
        ' captions.
        If cmbsort.Items.Count = 0 Then


            cmbsort.Items.Add(I18N(154, "1 - Rcvr - Acct #"))

            If (g_IsPAC) Then
                cmbsort.Items.Add("2 - Owner Name")
                cmbsort.Items.Add("3 - Tenant Name")
            Else
                cmbsort.Items.Add(I18N(429, "2 - Last Name"))
                cmbsort.Items.Add(I18N(155, "3 - First Name"))
            End If

            cmbsort.Items.Add(I18N(156, "4 - Zip Code"))

            If (g_IsPAC) Then
                cmbsort.Items.Add("5 - 24X7 Subscriber ID")
            Else
                cmbsort.Items.Add(I18N(430, "5 - Business"))
            End If

            cmbsort.Items.Add(I18N(157, "6 - Panel Phone"))

        End If

        ' Entries 7 and 8 take the current user-defined field captions from UserDefinedCaptions.
        ' They are rewritten on every call, so a caption change shows without rebuilding the list.
        Support.SetItemString(cmbsort, 6, "7 - " & muser_field1)
        Support.SetItemString(cmbsort, 7, "8 - " & muser_field2)

        ' Update grid
        If tg_customer.Columns.Count > 0 Then

            ' Grid columns 7 and 8 are assumed to be the two user-field columns. The headers
            ' change only once the grid has columns.
            tg_customer.Columns(7).HeaderText = muser_field1
            tg_customer.Columns(8).HeaderText = muser_field2

        End If

    End Sub

    ''' <summary>
    ''' Does nothing until blnAfterLoad is set. It reloads the page the user is on with the last
    ''' criteria, and the "no records" label and grid state follow the row count. Any error ends the
    ''' sub silently.
    ''' </summary>
    Public Sub RefreshMe()
        On Error GoTo EndSub

        If blnAfterLoad Then
            RefreshSubscribers_paging(mLastCriteria, False, CurrentPage)
            If tg_customer.Rows.Count <= 0 Then
                lblNoRecords.Visible = True
                lblNoRecords.Text = I18N(PAGE_FIVE_HUNDRED, "No records found") ' 500 = No records found
                tg_customer.Enabled = False
            Else
                lblNoRecords.Visible = False
                tg_customer.Enabled = True

            End If
        End If

EndSub:
    End Sub

    ''' <summary>
    ''' Stores the selected account as a criteria string, for example "account_id = 1234", so the
    ''' same row can be found again after a reload. The source depends on blnPriroza: the ADO
    ''' recordset's current record, or the grid's bound row.
    ''' </summary>
    Public Sub BookMarkCt()
        On Error GoTo EndSub

        If Not blnPriroza Then
            If Not mRecSubscriberList Is Nothing Then
                ' At EOF there is no current record, so the previous bookmark is kept.
                If Not mRecSubscriberList.EOF Then
                    strOldCriteria = "account_id = " & mRecSubscriberList.Fields("account_id").Value
                End If
            End If
        Else
            '------------PDAConversion
            If Not mRecSubscriberList_pri Is Nothing Then
                ' The account is read from the data row bound to the grid's current row, so a page,
                ' filter or sort keeps it; with no current row the error ends the sub and the old
                ' bookmark stays.
                strOldCriteria = "account_id = " & CType(tg_customer.CurrentRow.DataBoundItem, DataRowView)("account_id")

            End If
        End If

EndSub:
    End Sub

    ''' <summary>
    ''' Despite its name, this prints straight to the printer with no preview.
    ''' StandardPrintController also shows no progress dialog. nPrintMode is not read.
    ''' </summary>
    Public Sub ShowPrintPreview(ByRef nPrintMode As Short)
        On Error GoTo EndSub

        Dim strDefaultPrinter As String
        Dim strPrinterName As String
        Dim pCompassCommonUtil As COMPASSCOMMONUTILLib.CompassCommonUtilClass

        Dim pAccountSrv As PanelServer.clsSubscriber
        Dim pClsSubscriberTools As GUISubscriberTools.clsSubscriberTools
        Dim pIniFile As clsIniFile
        Dim recSubscriber As Recordset

        strDefaultPrinter = ""
        strPrinterName = ""

        pCompassCommonUtil = New COMPASSCOMMONUTILLib.CompassCommonUtilClass
        pIniFile = New clsIniFile

        pCompassCommonUtil.GetDefaultPrinterName(strDefaultPrinter)

        ' The printer named under PrinterInfo/CompassDefaultPrinter in the ini file takes
        ' precedence, and the system default printer is the fallback. When a name is found, it is
        ' also made the system default through the COM utility.
        strPrinterName = Trim(pIniFile.ini_get("PrinterInfo", "CompassDefaultPrinter", strDefaultPrinter))

        If strPrinterName <> vbNullString Then
            pCompassCommonUtil.SetDefaultPrinter(strPrinterName)
        End If

        ' Both counters are zeroed before Print(), which raises the document's page events
        ' synchronously, so each print run starts from a fresh count.
        numLstResultsCount = 0
        numPageNumber = 0

        PrintDocument1.PrinterSettings.PrinterName = strPrinterName
        PrintDocument1.PrintController = New StandardPrintController
        PrintDocument1.Print()

        Exit Sub

EndSub:
        If Not recSubscriber Is Nothing Then
            If recSubscriber.State = ADODB.ObjectStateEnum.adStateOpen Then
                recSubscriber.Close()
            End If
            recSubscriber = Nothing
        End If

        If Not pClsSubscriberTools Is Nothing Then
            pClsSubscriberTools = Nothing
        End If

        If Not pAccountSrv Is Nothing Then
            pAccountSrv = Nothing
        End If

    End Sub


    ''' <summary>
    ''' When there is at most one page, every paging control is hidden. With more pages, this sub
    ''' leaves their visibility as it is.
    ''' </summary>
    Private Sub SetBrowsePage()
        On Error GoTo LocalError


        If g_nMaxPageNo <= 1 Then
            cmdFirstRecordSet.Visible = False
            cmdPrevRecordSet.Visible = False
            vsePageno.Visible = False
            vseButtons.Visible = False
            cmdNextRecordSet.Visible = False
            cmdLastRecordSet.Visible = False
            cmdPrevPage_4.Visible = False
            txtPageNumber.Visible = False
        End If


EndSub:
        Exit Sub
LocalError:

    End Sub

    ''' <summary>
    ''' Returns -1 once the start call has been made, whatever that call returns. It returns 0 for a
    ''' negative hwnd, an empty ini path or an error, and errors are also reported to the user.
    ''' </summary>
    Public Function ShowEventlogApp(ByRef lLogType As Integer, ByRef lAccountID As Integer, ByRef lUserId As Integer, ByRef strRevision As String, ByRef lEventLogMode As Integer, ByRef strXMLData As String, ByRef hwnd As Integer, ByRef strCaption As String) As Short
        'This acts as a high level interface to starting an Event Logs.

        Dim p_nReturn As Integer
        Dim p_nProcessInfoHandle As Integer
        Dim p_nThreadInfoHandle As Double
        Dim udtIniFile As clsIniFile
        Dim strDefaultPath As String

        On Error GoTo ErrorHandler


        ShowEventlogApp = 0

        If hwnd < 0 Then
            GoTo EndFunction
        End If

        udtIniFile = New clsIniFile
        If udtIniFile Is Nothing Then
            GoTo EndFunction
        End If

        ' The arguments are appended straight to the ini value with no separator or file name
        ' added, so that value must be the full command to run.
        strDefaultPath = udtIniFile.ini_get(DL_INI_OPTION_EVENTVIEWER, DL_INI_FLDNAME_EXE_PATH, DL_INI_DVAL_EVNT_EXE_PATH)
        If strDefaultPath = "" Then
            GoTo EndFunction
        End If

        Dim strTmp As String
        ' Example: account 42, user 7 and log type 3 give " /invoker=2 /accountid=42 /userid=7
        ' /logtype=3".
        strTmp = " /invoker=2 /accountid=" & lAccountID & " /userid=" & lUserId & " /logtype=" & lLogType
        If strTmp = "" Then
            GoTo EndFunction
        End If
        p_nReturn = StartChildAppSynchronous(strDefaultPath & strTmp, CHILD_APP_EVENTVIEWER, False)
        ShowEventlogApp = -1

EndFunction:

        If CBool(p_nProcessInfoHandle) Then
            p_nReturn = CloseHandle(p_nProcessInfoHandle)
        End If

        If CBool(p_nThreadInfoHandle) Then
            p_nReturn = CloseHandle(CInt(p_nThreadInfoHandle))
        End If

        If Not udtIniFile Is Nothing Then
            udtIniFile = Nothing
        End If


        Exit Function

ErrorHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "ShowEventlogApp")

        GoTo EndFunction

    End Function

    ''' <summary>
    ''' Works the same way as ShowEventlogApp, but the path comes from the LogViewerExe key and the
    ''' arguments are positional.
    ''' </summary>
    Public Function ShowlogApp(ByRef lLogType As Integer, ByRef lAccountID As Integer, ByRef lUserId As Integer, ByRef strRevision As String, ByRef lEventLogMode As Integer, ByRef strXMLData As String, ByRef hwnd As Integer, ByRef strCaption As String) As Short
        'This acts as a high level interface to starting an Event Logs.

        Dim p_nReturn As Integer
        Dim p_nProcessInfoHandle As Integer
        Dim p_nThreadInfoHandle As Double
        Dim udtIniFile As clsIniFile
        Dim strDefaultPath As String

        On Error GoTo ErrorHandler


        ShowlogApp = 0

        If hwnd < 0 Then
            GoTo EndFunction
        End If

        udtIniFile = New clsIniFile
        If udtIniFile Is Nothing Then
            GoTo EndFunction
        End If

        strDefaultPath = udtIniFile.ini_get(DL_INI_OPTION_EVENTVIEWER, DL_INI_FLDNAME_LOGVIEWER_EXE_PATH, DL_INI_DVAL_EVNT_EXE_PATH)
        If strDefaultPath = "" Then
            GoTo EndFunction
        End If

        Dim strTmp As String
        ' Example: account 42, log type 3 and sign-on name "ops " give " 42 3 ops". The name is
        ' trimmed, but a name containing spaces still becomes several arguments.
        strTmp = " " & lAccountID & " " & lLogType & " " & Trim(gSignonName)
        If strTmp = "" Then
            GoTo EndFunction
        End If
        p_nReturn = StartChildAppSynchronous(strDefaultPath & strTmp, CHILD_APP_EVENTVIEWER, False)
        ShowlogApp = -1

EndFunction:

        If CBool(p_nProcessInfoHandle) Then
            p_nReturn = CloseHandle(p_nProcessInfoHandle)
        End If

        If CBool(p_nThreadInfoHandle) Then
            p_nReturn = CloseHandle(CInt(p_nThreadInfoHandle))
        End If

        If Not udtIniFile Is Nothing Then
            udtIniFile = Nothing
        End If


        Exit Function

ErrorHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "ShowlogApp")

        GoTo EndFunction

    End Function

    ''' <summary>
    ''' View Log is enabled only when IsSupported32Bit accepts the given id and the operator has
    ''' panel access. Any error leaves the button as it was. bSchedule is not read.
    ''' </summary>
    Private Function EnableViewLog(ByRef lPtrId As Integer, Optional ByRef bSchedule As Boolean = False) As Object
        On Error GoTo EndSub
        If IsSupported32Bit(lPtrId) Then
            cmdViewLog.Enabled = Math.Abs(SUB_ACCESS_PANELS)
        Else
            cmdViewLog.Enabled = False
        End If

EndSub:
    End Function
    Private Function EnableScheduleViewlog(ByRef lPtrId As Integer, ByRef lCurrentAccount As Integer) As Object
        On Error GoTo EndSub

        cmdViewLog.Enabled = Math.Abs(SUB_ACCESS_PANELS)

        ' Schedule is blocked only for the account the open panel program is using; other accounts
        ' follow the panel-access value.
        If gPanelExeOpen And (lCurrentAccount = m_lAccountInUse) Then
            CmdSchedule.Enabled = False
            frmMDI.mnuSchedule.Enabled = False
        Else
            CmdSchedule.Enabled = Math.Abs(SUB_ACCESS_PANELS)
            frmMDI.mnuSchedule.Enabled = Math.Abs(SUB_ACCESS_PANELS)
        End If

EndSub:
    End Function

End Class
