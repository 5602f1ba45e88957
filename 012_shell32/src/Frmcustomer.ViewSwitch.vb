' Switches the customer form between the views picked by the optView radio buttons, and sets the
' search box length and sort column for the chosen sort. Tag 0 rebuilds the account list view:
' toolbar colours, the sort list, tooltips and visible controls, then a refresh of the customer
' grid. Tag 1 brings an already running viewer program to the front, or else builds a command line
' from the ini file and starts it. Tag 2 switches to the mass download group grid, sets paging and
' permissions, and falls back to Tag 0 when no accounts exist. Option Strict Off lets strings and
' numbers convert implicitly, which the permission checks and page number assignments rely on.
Option Strict Off
Option Explicit On
Partial Friend Class Frmcustomer
    Inherits System.Windows.Forms.Form
#Region "Windows Code"
    ''' <summary>
    ''' One handler serves all three option buttons. The view is chosen from the sender's Tag, not
    ''' from which control fired, so the Tag values 0, 1 and 2 must stay on the matching buttons.
    ''' </summary>
    Private Sub optView_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optView_0.CheckedChanged, optView_1.CheckedChanged, optView_2.CheckedChanged
        On Error GoTo optView_Click_Error
        Dim Path As String
        Dim LaunchStr As String
        Dim getValue As Short
        Dim lngFrmViewer As Integer
        Dim SubScriberObj1 As PanelServer.clsSubscriber
        Dim objIniFile As SystemUtilityDNET.clsIniFile
        Dim strCustomerCMBSort As String
        Dim intSelctedIndex As Integer
        Dim lngRecCount As Integer

        ' CheckedChanged fires for the button being cleared as well as for the one being set. This
        ' test keeps only the newly checked button, so each switch does its work once.
        If CType(eventSender, RadioButton).Checked Then
            lblNoRecords.Visible = False
            ' CInt of the Tag is stored in a Short. A Tag that isn't numeric raises an error and
            ' goes to optView_Click_Error.
            getValue = CInt(CType(eventSender, RadioButton).Tag)
            Select Case getValue
                ' Account list view. The same layout is rebuilt on every entry, so the sort list,
                ' tooltips and visibility never depend on the previous view.
                Case 0
                    ' Layout is suspended while dozens of controls change visibility and text, and
                    ' resumed at the end of this case.
                    Me.SuspendLayout()
                    cmdCopySubscriber.Text = I18N(170, "&Copy")
                    '=======this is for customer screen=========
                    blnCheckButtonClicked = True
                    ' The toolbar for the active view gets the highlight colour and every other
                    ' toolbar gets the plain colour. Case 2 swaps the highlight onto
                    ' ToolBarScheduledJobs.
                    frmMDI.toolbarCustomer.BackColor = Color.FromArgb(42, 149, 218)
                    frmMDI.ToolBarScheduledJobs.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.ToolBarModem.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.ToolbarOperator.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.toolbarTemplates.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.ToolbarUnAttended.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.ToolBarUnattendedJobs.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.BtnReports.BackColor = Color.FromArgb(115, 101, 163)

                    '=====  end=========
                    SortBy1.Visible = True
                    cmbsort.Visible = True
                    ' The list is cleared before refilling so that repeated switches don't add
                    ' duplicate entries. Each entry's position must match the index cases in
                    ' set_txtbegin_length and in the tooltip Select below; for example "4 - Zip
                    ' Code" is index 3.
                    cmbsort.Items.Clear()
                    cmbsort.Items.Add(I18N(154, "1 - Rcvr - Acct #"))
                    ' With g_IsPAC set, positions 1 and 2 hold the Owner and Tenant names in place
                    ' of the last and first names. The entry count is the same either way, so the
                    ' later indexes don't shift.
                    If g_IsPAC = True Then
                        cmbsort.Items.Add("2 - Owner Name")
                        cmbsort.Items.Add("3 - Tenant Name")
                    Else
                        cmbsort.Items.Add(I18N(429, "2 - Last Name"))
                        cmbsort.Items.Add(I18N(155, "3 - First Name"))
                    End If
                    cmbsort.Items.Add(I18N(156, "4 - Zip Code"))
                    If g_IsPAC = True Then
                        cmbsort.Items.Add("5 - 24X7 Subscriber ID")
                    Else
                        cmbsort.Items.Add(I18N(430, "5 - Business"))
                    End If
                    cmbsort.Items.Add(I18N(157, "6 - Panel Phone"))
                    ' Entries 7 and 8 take their captions from muser_field1 and muser_field2,
                    ' whose values are read at the time the list is rebuilt.
                    cmbsort.Items.Add("7 - " & muser_field1)
                    cmbsort.Items.Add("8 - " & muser_field2)
                    cmbsort.Items.Add(I18N(185, "9 - Create Date"))
                    cmbsort.Items.Add(I18N(186, "10 - Modified Date"))
                    cmbsort.Items.Add(I18N(187, "11 - Last Communication Date"))
                    ' The tail of the list depends on g_IsIntl. With it set, index 11 is the MAC
                    ' address and index 12 (only when g_IsPAC) is the class name. Without it,
                    ' index 11 is the mass download job name and index 12 is the MAC address.
                    ' set_txtbegin_length uses the same split.
                    If g_IsIntl = True Then
                        cmbsort.Items.Add(I18N(550, "12 - MAC Address"))
                        If g_IsPAC = True Then
                            cmbsort.Items.Add("13 - Class Name")
                        End If
                    Else
                        cmbsort.Items.Add(I18N(188, "12 - Mass Download Job Name"))
                        cmbsort.Items.Add(I18N(447, "13 - MAC Address"))
                    End If

                    ' Starting at the first entry puts the account number sort in place before the
                    ' grid is refreshed.
                    cmbsort.SelectedIndex = 0

                    ' getAllProducts runs only while grecAllProducts is still Nothing, so it is
                    ' called once and reused on later switches. getPA32 runs on every switch.
                    If grecAllProducts Is Nothing Then getAllProducts()
                    getPA32()
                    ToolTip1.SetToolTip(cmdrefresh_1, I18N("Frmcustomer.cmdrefresh_1CustomerScreen.Tooltip", "Display all valid customers."))
                    intSelctedIndex = cmbsort.SelectedIndex
                    ' Tooltips follow the current sort position. Index 0, for example, gives both
                    ' controls the receiver group and Acct # texts.
                    Select Case intSelctedIndex
                        Case 0
                            ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0Acct#.Tooltip", "Begins search using Receiver group and Acct # criteria."))
                            ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer.txtbeginAcct#.Tooltip", "Enter the start of an Acct # to search for."))
                        Case 1
                            If g_IsPAC = True Then
                                ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and Owner Name criteria.")
                                ToolTip1.SetToolTip(txtbegin, "Enter the start of Owner Name to search for.")
                            Else
                                ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0LastName.Tooltip", "Begins search using Receiver group and Last Name criteria."))
                                ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer.txtbeginLastName.Tooltip", "Enter the start of an Last Name to search for."))
                            End If
                        Case 2
                            If g_IsPAC = True Then
                                ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and Tenant Name criteria.")
                                ToolTip1.SetToolTip(txtbegin, "Enter the start of Tenant Name to search for.")
                            Else
                                ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0FirstName.Tooltip", "Begins search using Receiver group and First Name criteria."))
                                ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer.txtbeginFirstName.Tooltip", "Enter the start of an First Name to search for."))
                            End If
                        Case 3
                            ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0ZipCode.Tooltip", "Begins search using Receiver group and Zip Code criteria."))
                            ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer.txtbeginZipCode.Tooltip", "Enter the start of an Zip Code to search for."))
                        Case 4
                            If g_IsPAC = True Then
                                ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and 24X7 Subscriber ID criteria.")
                                ToolTip1.SetToolTip(txtbegin, "Enter the start of an 24X7 Subscriber ID to search for.")
                            Else
                                ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0Business.Tooltip", "Begins search using Receiver group and Business criteria."))
                                ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer.txtbeginBusiness.Tooltip", "Enter the start of an Business to search for."))
                            End If
                        Case 5
                            ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0PanelPhone.Tooltip", "Begins search using Receiver group and Panel Phone criteria."))
                            ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer.txtbeginPanelPhone.Tooltip", "Enter the start of an Panel Phone to search for."))
                        Case 6
                            ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and " & muser_field1 & " criteria.")
                            ToolTip1.SetToolTip(txtbegin, "Enter the start of an " & muser_field1 & " to search for.")
                        Case 7
                            ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and " & muser_field2 & " criteria.")
                            ToolTip1.SetToolTip(txtbegin, "Enter the start of an " & muser_field2 & " to search for.")
                        ' The date sorts (indexes 8 to 10) change only the cmdrefresh_0 tooltip.
                        ' txtbegin keeps whichever tooltip it had before.
                        Case 8
                            ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0CreateDate.Tooltip", "Begins search using Receiver group and Create Date criteria."))
                        Case 9
                            ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0ModifiedDate.Tooltip", "Begins search using Receiver group and Modified Date criteria."))
                        Case 10
                            ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0LastCommunicationDate.Tooltip", "Begins search using Receiver group and Last Communication criteria."))
                        Case 11
                            ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0MassDownloadJobName.Tooltip", "Begins search using Receiver group and Mass Download Job Name criteria."))
                            ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer.txtbeginMassDownloadJobName.Tooltip", "Enter the start of an Mass Download Job Name to search for."))
                        Case 12
                            ToolTip1.SetToolTip(cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0MACAddress.Tooltip", "Begins search using Receiver group and MAC Address criteria."))
                            ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer.txtbeginMACAddress.Tooltip", "Enter the start of an MAC Address to search for."))
                    End Select
                    ' This shows the customer grid and account search controls and hides the group
                    ' grid and every MDll paging control that case 2 turns on.
                    tg_customer.Visible = True
                    tg_group.Visible = False
                    VsePanel.Visible = True
                    VseCustomer.Visible = True
                    VseSearch.Visible = True
                    btndefaultTG.Visible = True
                    btndefaultTG.BringToFront()

                    vsElastic5.Visible = False
                    txtrcvr.Visible = True
                    ctlSingleList1_old.Visible = True
                    vseRecords.Visible = True
                    txtbegin.Visible = True
                    ' txtbegin.Tag and Label3 are both reset to the Acct # caption to match sort
                    ' index 0.
                    txtbegin.Tag = I18N(140, "Acct # Begins with")
                    txtgroup.Visible = False
                    txtLastCommunication.Visible = True
                    txtRecordPos.Visible = True
                    ' groupflag is 0 in the account view and 1 in the group view (case 2).
                    groupflag = 0
                    lblTotalPagesMDll.Visible = False
                    vseButtonsMDLL.Visible = False
                    cmdFirstMDll.Visible = False
                    cmdNextMDll.Visible = False
                    cmdLastMDll.Visible = False
                    cmdPreviousMDll.Visible = False

                    Label3.Text = "Acct # Begins with"
                    VsePanel.Visible = True
                    GroupBox4.Visible = True
                    ' The database panel is shown, and filled by filldbnames, only when
                    ' g_IsBRARANIX is set. Otherwise its visibility is left as it was.
                    If g_IsBRARANIX Then
                        panelDB.Visible = True
                        filldbnames()
                    End If

                    ' m_bHideMsg is True only for the duration of RefreshMe and is cleared right
                    ' after, so later calls see it False. StateOfPageButtons then runs against the
                    ' refreshed data.
                    m_bHideMsg = True
                    RefreshMe()
                    m_bHideMsg = False
                    StateOfPageButtons()
                    cmdrefresh_1.Text = I18N(189, "All Accou&nts")
                    chkAllRevisions.Visible = True
                    Label2.Visible = True
                    lblRecordPosMDll.Visible = False
                    txtstatusgrp.Visible = False
                    ' The sort is reset to the first entry again after the refresh unless
                    ' blnPriroza is set.
                    If Not blnPriroza Then
                        cmbsort.SelectedIndex = 0
                    End If
                    ' Copy follows the state of cmdPanelModify. When modify is disabled, both the
                    ' copy button and the frmMDI copy menu are disabled; otherwise they are left
                    ' unchanged.
                    If cmdPanelModify.Enabled = False Then
                        cmdCopySubscriber.Enabled = False
                        frmMDI.mnuCopy.Enabled = False
                    End If

                    tg_customer.Enabled = True
                    ' An empty customer grid disables scheduling. A grid with rows leaves
                    ' cmdSchedule as it was.
                    If tg_customer.RowCount <= 0 Then
                        cmdSchedule.Enabled = False
                    End If
                    Me.ResumeLayout()
                Case 1 'frm of viewer mode
                    ' Viewer mode. `active` is True whenever the handle stored in gProcess(3) is
                    ' non-zero, even if that process has since ended.
                    Dim active As Boolean = Not (gProcess(3).hProcess = 0)
                    Dim existing As String = "View"
                    ' If the viewer is already running, it is brought forward instead of starting a
                    ' second copy: the one this shell started (gProcess(3)), or else a "View" process.
                    ' When none runs, the code falls through and launches it.
                    If active Or (GetExistingProcess(existing) > 0) Then
                        ' TryCast gives Nothing when HandleObject does not return a Process, which
                        ' leads to the name lookup on the next line.
                        Dim objViewer As Process = TryCast(HandleObject(gProcess(3).hProcess), Process)
                        ' The stored process is used while it is alive. If it is missing or has
                        ' exited, the id found by name through GetExistingProcess is used instead.
                        lngFrmViewer = If(objViewer Is Nothing OrElse objViewer.HasExited, GetExistingProcess(existing), objViewer.Id)
                        ' Only a positive id is activated, and then the handler leaves without
                        ' launching. An id of 0 or less falls through and starts a new viewer.
                        If lngFrmViewer > 0 Then
                            AppActivate(lngFrmViewer)
                            Exit Sub
                        End If
                    End If
                    objIniFile = New SystemUtilityDNET.clsIniFile
                    ' The executable folder is read from the "Viewer" section of the ini file,
                    ' with the given default path when the key is absent.
                    Path = objIniFile.ini_get("Viewer", DL_INI_FLDNAME_EXE_PATH, "c:\compass\exe")
                    ' The configured path is prefixed only when it differs from the current
                    ' directory written with exactly one trailing backslash (C:\APP is compared
                    ' as C:\APP\); else the viewer is started from the current directory.
                    If (UCase(Path) <> UCase(CurDir() & IIf(Microsoft.VisualBasic.Right(CurDir(), 1) = "\", "", "\"))) Then
                        LaunchStr = Path
                    Else
                        LaunchStr = "."
                    End If
                    ' For example, with the path D:\Tools and gSignonId 5 this gives
                    ' "D:\Tools\View.exe /odbc=1 /u=5". Str puts a leading space before positive
                    ' numbers, and Trim removes it.
                    LaunchStr = LaunchStr & "\View.exe" & " /odbc=1" & " /u=" & Trim(Str(gSignonId))
                    blnViewerOpen = True
                    ' The viewer button is disabled before the launch call and enabled again once
                    ' StartChildAppSynchronous returns. blnViewerOpen is set beforehand and is not
                    ' cleared here.
                    cmdUnattendedViewer.Enabled = False
                    StartChildAppSynchronous(LaunchStr, 3, False)
                    cmdUnattendedViewer.Enabled = True
                ' Mass download group view. It is reached only after the account check below
                ' succeeds.
                Case 2
                    Me.SuspendLayout()
                    blnCheckButtonClicked = False
                    '=======MASS DOWNLOAD JOB=========
                    ToolTip1.SetToolTip(Me.cmdrefresh_0, I18N("Frmcustomer.cmdrefresh_0MassDownloadJobScreen.Tooltip", "Begins search using Mass Download Job Name"))
                    ToolTip1.SetToolTip(Me.cmdrefresh_1, I18N("Frmcustomer.cmdrefresh_1MassDownloadJobScreen.Tooltip", "Displays all valid MassDownload Job Name"))
                    frmMDI.toolbarCustomer.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.ToolBarScheduledJobs.BackColor = Color.FromArgb(42, 149, 218)
                    frmMDI.ToolBarModem.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.ToolbarOperator.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.toolbarTemplates.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.ToolbarUnAttended.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.ToolBarUnattendedJobs.BackColor = Color.FromArgb(115, 101, 163)
                    frmMDI.BtnReports.BackColor = Color.FromArgb(115, 101, 163)
                    ' intstatus and m_GroupStatus are both set to 2 for the group view before
                    ' enable_customer_controls runs.
                    intCheckButtons = 0
                    intstatus = 2
                    m_GroupStatus = 2
                    Call Me.enable_customer_controls(1, 0)
                    SubScriberObj1 = New PanelServer.clsSubscriber
                    If SubScriberObj1 Is Nothing Then Exit Sub
                    ' The group view needs at least one customer account. A count of zero or less
                    ' shows the message and cancels the switch.
                    lngRecCount = SubScriberObj1.GetCountOfCustomerAccount()
                    If lngRecCount <= 0 Then
                        MsgBox(I18N(QS_ALLEVENTS, "Add accounts to the customer screen and then proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        cmdAddSubscriber.Enabled = False
                        ' Checking optView_0 fires this handler again with Tag 0, which rebuilds
                        ' the account view and sets indexView to 0. This call then resumes layout
                        ' and jumps to the exit, so indexView is never set to 2.
                        optView_0.Checked = True
                        Me.ResumeLayout()
                        GoTo optView_Click_Exit
                    End If
                    vseButtonsMDLL.Visible = True
                    vseButtonsMDLL.BringToFront()
                    SortBy1.Visible = False
                    tg_customer.Visible = False
                    tg_group.Visible = True
                    VsePanel.Visible = False
                    VseCustomer.Visible = False
                    VseSearch.Visible = True
                    cmbsort.Visible = False
                    vsElastic5.Visible = True
                    panelDB.Visible = False
                    ' The group grid's columns are set up before displaygroupgrid fills it further
                    ' down.
                    tg_group_setupcol()
                    txtrcvr.Visible = False
                    lblRecordPosMDll.Visible = True
                    CSDate_0.Visible = False
                    CSDate_1.Visible = False
                    Label2.Visible = False
                    Label3.Text = "Mass Download Name Begins With"
                    VsePanel.Visible = False
                    GroupBox4.Visible = False
                    ctlSingleList1_old.Visible = False
                    vseRecords.Visible = False
                    txtbegin.Visible = False
                    txtLastCommunication.Visible = False
                    txtRecordPos.Visible = False
                    txtgroup.Visible = True
                    cmdEdit.Visible = True
                    cmdEdit.Enabled = True
                    groupflag = 1
                    btndefaultTG.Visible = False
                    chkAllRevisions.Visible = False
                    cmdLastMDll.Visible = True
                    cmdPreviousMDll.Visible = True
                    cmdFirstMDll.Visible = True
                    cmdNextMDll.Visible = True
                    vseButtons.Visible = False
                    cmdFirstRecordSet.Visible = False
                    cmdPrevRecordSet.Visible = False
                    cmdNextRecordSet.Visible = False
                    cmdLastRecordSet.Visible = False
                    cmdPrevPage_4.Visible = False
                    txtPageNumber.Visible = False
                    vsePageno.Visible = False
                    cmdrefresh_1.Text = I18N(192, "All")
                    txtstatusgrp.Visible = False
                    panelDB.Visible = False
                    ' The page size is set before the grid is filled, so displaygroupgrid uses
                    ' PAGE_FIVE_HUNDRED for this load.
                    lngEndNumGp = PAGE_FIVE_HUNDRED
                    lblTotalPagesMDll.Visible = True
                    ' The page box is reset to 1 before loading, with the number converted to text
                    ' implicitly. After loading it is overwritten with g_nPGrpPageNo.
                    txtPageNumberMDll.Text = 1
                    displaygroupgrid()
                    txtPageNumberMDll.Text = CStr(g_nPGrpPageNo)

                    tg_group.Enabled = True
                    tg_group.Refresh()
                    If tg_group.RowCount > 0 Then
                        ' Each permission value is a string. If it is empty or blank the control
                        ' is disabled. Otherwise Math.Abs converts it to a number, and any
                        ' non-zero value counts as True: "1" or "-1" enables, "0" disables. A
                        ' non-numeric value raises an error and goes to the error handler.
                        If Trim(SUB_ACCESS_PANELS) <> "" Then
                            If Math.Abs(SUB_ACCESS_PANELS) Then
                                cmdmod.Enabled = True
                                cmdSchedule.Enabled = True
                                frmMDI.mnuSchedule.Enabled = True
                            Else
                                cmdmod.Enabled = False
                                cmdSchedule.Enabled = False
                                frmMDI.mnuSchedule.Enabled = False
                            End If

                        Else
                            cmdmod.Enabled = False
                            cmdSchedule.Enabled = False
                            frmMDI.mnuSchedule.Enabled = False
                        End If
                        If Trim(SUB_DELETE_SUBSCRIBER) <> "" Then
                            If Math.Abs(SUB_DELETE_SUBSCRIBER) Then
                                btndelete1.Enabled = True
                            Else
                                btndelete1.Enabled = False
                            End If

                        Else
                            btndelete1.Enabled = False
                        End If
                        If Trim(SUB_EDIT_SUBSCRIBER) <> "" Then
                            If Math.Abs(SUB_EDIT_SUBSCRIBER) Then
                                cmdEdit.Enabled = True
                            Else
                                cmdEdit.Enabled = False
                            End If

                        Else
                            cmdEdit.Enabled = False
                        End If
                        If Trim(SUB_ADD_SUBSCRIBER_MDL) <> "" Then
                            If Math.Abs(SUB_ADD_SUBSCRIBER_MDL) Then
                                btnMDLAdd.Enabled = True
                                cmdmodify.Enabled = True
                            Else
                                btnMDLAdd.Enabled = False
                                cmdmodify.Enabled = False
                            End If

                        Else
                            btnMDLAdd.Enabled = False
                        End If
                    Else
                        ' With no groups in the grid, every action that needs a selected group is
                        ' disabled, whatever the permissions.
                        btndelete1.Enabled = False
                        cmdEdit.Enabled = False
                        cmdmodify.Enabled = False
                        cmdSchedule.Enabled = False
                        frmMDI.mnuSchedule.Enabled = False
                        cmdmod.Enabled = False
                    End If
                    ' Focus moves to the group grid only when mtGroup_Count is positive.
                    If mtGroup_Count > 0 Then
                        tg_group.Focus()
                    End If
                    If cmbsort.Items.Count > 0 Then
                        strCustomerCMBSort = CStr(cmbsort.SelectedIndex)
                    Else
                        strCustomerCMBSort = "0"
                    End If
                    Me.ResumeLayout()
            End Select

            ' indexView records the view only for Tags other than 1. The viewer runs as a separate
            ' program, so the form keeps its previous view index.
            If getValue = 1 Then
            Else
                indexView = getValue
            End If

        End If
optView_Click_Exit:
        Exit Sub
optView_Click_Error:
        ' Every error is reported with its number and text under this handler's name. Execution
        ' then resumes at the exit label, so the remaining steps of the switch are skipped.
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "optView_CheckedChanged")
                Resume optView_Click_Exit
        End Select
    End Sub
    ''' <summary>
    ''' Sets txtbegin's maximum length and the sort column text in selSortItem for the current
    ''' cmbsort position. Its indexes follow the order in which case 0 of optView_CheckedChanged
    ''' fills the list.
    ''' </summary>
    Private Sub set_txtbegin_length()
        On Error GoTo sub_error
        ' txtrcvr's length is set to 11 only when g_IsPAC is set. Otherwise it keeps its current
        ' MaxLength.
        If g_IsPAC = True Then
            txtrcvr.MaxLength = 11
        End If

        ' The limits differ by mode. For example, index 1 allows 50 characters under g_IsPAC, 41
        ' under g_IsRENVENOR and 20 otherwise.
        Select Case cmbsort.SelectedIndex
            Case 0
                txtbegin.MaxLength = gMaxAccountNumberSize
                ' Index 0 is the only case that names two columns: receiver group first, then
                ' account number.
                selSortItem = "CompiranhaView.Receiver_Group, CompiranhaView.account_number"
            Case 1
                If g_IsPAC = True Then
                    txtbegin.MaxLength = 50
                ElseIf g_IsRENVENOR Then
                    txtbegin.MaxLength = 41
                Else
                    txtbegin.MaxLength = 20
                End If
                selSortItem = " CompiranhaView.last_name "

            Case 2
                If g_IsPAC = True Then
                    txtbegin.MaxLength = 50
                Else
                    txtbegin.MaxLength = 15
                End If


                selSortItem = " CompiranhaView.first_name "
            Case 3
                txtbegin.MaxLength = 7
                selSortItem = " CompiranhaView.zip "
            Case 4
                If g_IsPAC = True Then
                    txtbegin.MaxLength = 24
                ElseIf g_IsRENVENOR Then
                    txtbegin.MaxLength = 41
                Else
                    txtbegin.MaxLength = 30
                End If
                selSortItem = " CompiranhaView.Business "
            Case 5
                txtbegin.MaxLength = 20
                selSortItem = " CompiranhaView.panel_phone "
            Case 6
                If g_IsPAC = True Then
                    txtbegin.MaxLength = 20
                Else
                    txtbegin.MaxLength = 50
                End If


                selSortItem = " CompiranhaView.User_Field1 "
            Case 7
                If g_IsPAC = True Then
                    txtbegin.MaxLength = 20
                Else
                    txtbegin.MaxLength = 50
                End If
                selSortItem = " CompiranhaView.User_Field2 "
            ' The create date sort sets no MaxLength, so txtbegin keeps the limit of the sort that
            ' was selected before it.
            Case 8
                selSortItem = " CompiranhaView.create_date "
            Case 9
                txtbegin.MaxLength = 50
                selSortItem = " CompiranhaView.date_modify "
            Case 10
                txtbegin.MaxLength = 50
                selSortItem = " CompiranhaView.Date_Order "
            ' As in the sort list, index 11 means the MAC address column when g_IsIntl is set and
            ' the Groupname column otherwise.
            Case 11
                If g_IsIntl = True Then
                    txtbegin.MaxLength = 12
                    selSortItem = " CompiranhaView.NetworkDeviceMACAddr "
                Else
                    txtbegin.MaxLength = 50
                    selSortItem = " CompiranhaView.Groupname "
                End If
            ' Index 12 is the class text column when g_IsIntl is set and the MAC address column
            ' otherwise. This matches the 13th list entry, which is added in international mode
            ' only when g_IsPAC is set.
            Case 12
                If g_IsIntl = True Then
                    txtbegin.MaxLength = 20
                    selSortItem = " CompiranhaView.Class_text "
                Else
                    txtbegin.MaxLength = 12
                    selSortItem = " CompiranhaView.NetworkDeviceMACAddr "
                End If

        End Select
sub_Exit:
        Exit Sub
sub_error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "set_txtbegin_length")
                Resume sub_Exit
        End Select
        Resume
    End Sub
    Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged

    End Sub
#End Region
End Class
