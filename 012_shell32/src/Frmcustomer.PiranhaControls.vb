' Sets the enabled state of the customer form's subscriber buttons and the matching frmMDI menu
' items, and fills and pages the customer grid. The state comes from the selected panel type, the
' global product flags and the user's SUB_ rights. UpdateControlsForPiranha looks up the selected
' rev ID in the shared Products.grecAllProducts recordset, derives bIsPiranha and the migrate
' state, then works through the Piranha, panel-open, empty-grid and access cases, calling
' UpdateMDIControlsForPiranha for toolbar items. filltgCustomers_dtgBrowse takes the DataSet from
' ConvertRecordsetToDataset, copies it into dt_Customers in descending account_id order, sets the
' paging buttons and binds a filtered, sorted DataView to tg_customer. cmdPrevPage_4_Click checks
' a typed page number before asking RefreshSubscribers_paging for that page, and the remaining
' members report the group-grid position, whether a 16-bit panel app is running and the current
' row's last communication date.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports PTServerDNET
Imports SystemUtilityDNET
Imports DBPanelServerDNET.clsDBPanelServer

Partial Friend Class Frmcustomer
    Inherits System.Windows.Forms.Form

    'VSTS 7731 -- based on user enum selection appropriate functionalities are performed

    Public Sub UpdateControlsForPiranha()
        ' Any runtime error is logged at ErrHandler and execution resumes at the next statement,
        ' so one failing control update does not stop the rest of the method.
        On Error GoTo ErrHandler

        Dim bAllowAccess As Boolean
        Dim lVseRevID As Integer
        Dim bAllowAdd As Boolean
        Dim bAllowPanelModify As Boolean
        Dim bAllowPanelDelete As Boolean
        Dim bAllowSchedule As Boolean
        Dim bAllowCopySubscriber As Boolean
        Dim bAllowTemplateSubscriber As Boolean
        Dim lTempVseRevID As Integer
        Dim lTempVseCompanyID As Integer
        Dim lTempVseParentPanelTypeRevID As Integer
        Dim lVseParentPanelTypeRevID As Integer
        Dim sTempPanelTypeName As String = ""

        ' Holds the recordset's existing Filter so it can be put back after the lookup, because
        ' grecAllProducts is shared with other code.
        Dim vOldFilter As Object
        Dim lAccessLog As Short
        Dim lReportLog As Short
        Dim lDiagLog As Short
        Dim lUserLog As Short

        ' The entry and exit trace lines bracket the method; with Resume Next the exit line is
        ' reached even after an error.
        LogTraceInfo(modTraceConstants.TRACE_VERBOSE, "Download32.exe->frmcustomer.frm->UpdateControlsForPiranha", "FUNCTION ENTRY")

        lVseRevID = mSelectedRevID
        ' Local copy of the access right: the read-only alarm-net intruder check further down can
        ' clear it without changing SUB_ACCESS_PANELS itself.
        bAllowAccess = SUB_ACCESS_PANELS
        vOldFilter = Products.grecAllProducts.Filter
        ' Assigning 0 clears any ADO filter before the new one is applied, so the rev ID filter is
        ' not combined with an older one.
        Products.grecAllProducts.Filter = 0
        Products.grecAllProducts.Filter = "panel_type_rev_id=" & lVseRevID
        ' Both values start at 0, so if no row matches the rev ID, the company checks below fall
        ' to their Case Else branches and migration stays off.
        lTempVseCompanyID = 0
        lTempVseRevID = 0
        If Products.grecAllProducts.RecordCount > 0 Then
            ' lTempVseCompanyID is read from the panel_name_id column and lTempVseRevID from
            ' company_id. The rest of the method uses these variables under those names, so any
            ' change to the columns changes every company and rev check below.
            lTempVseCompanyID = Products.grecAllProducts("panel_name_id").Value
            lTempVseRevID = Products.grecAllProducts("company_id").Value
            lVseParentPanelTypeRevID = Products.grecAllProducts("parent_panel_type_rev_id").Value
            ' The panel type name is only fetched for the macro intruder type, because only that
            ' case tests it.
            If lTempVseCompanyID = MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_MACRO_INTRUDER Then sTempPanelTypeName = Products.grecAllProducts("panel_type_name").Value
        End If
        ' The filter is restored here even if a read above failed, because Resume Next continues
        ' to this line.
        Products.grecAllProducts.Filter = vOldFilter

        ' find passvise flag 
        getViewLogEnabledValues(lVseRevID, lVseParentPanelTypeRevID, lTempVseRevID, lAccessLog, lReportLog, lDiagLog, lUserLog)

        If lTempVseCompanyID = 1002 Then 'If the companyid = 1002 then its Piranha panel so enable the piranha UI
            bIsPiranha = True
        Else
            bIsPiranha = False
        End If
        'For now only ADS SESCOM adn  BRARANIX piranha panel types are allowed to go thru migation screen
        cmdMigrate.Enabled = False
        frmMDI.mnuMigrateAccount.Enabled = False

        'First check if the panel is a BRARANIX panel, if yes then enable it.
        If g_IsNorvibex Then
            'If the panel is a SESCOM panel then allow it to go through the migration screen
            Select Case lTempVseCompanyID
                Case MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_MACRO_INTRUDER
                    ' Either condition opens migration. For example, a lTempVseRevID of 500 passes
                    ' on its own, and a value of 10 passes only if the type name contains "XprCR".
                    ' InStr returns 0 for no match or an empty name, so non-matching names stay
                    ' disabled.
                    If ((lTempVseRevID >= 499) Or (InStr(sTempPanelTypeName, "XprCR") > 0)) Then
                        cmdMigrate.Enabled = bAllowAccess
                        frmMDI.mnuMigrateAccount.Enabled = bAllowAccess
                    End If
                Case MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_SESCOMSDC4 _
                    , MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_SENTROL_DC4D _
                    , MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_ENTERPRISE _
                    , MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_CR2MX _
                    , MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_DSS_5010 _
                    , MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_MPRO _
                    , MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_DSS_5808 _
                    , MODULE_CONSTANTS.NorvibexCompanyConstants.ADS_DSS_5816
                    ' For these types migration simply follows the user's panel access right.
                    cmdMigrate.Enabled = bAllowAccess
                    frmMDI.mnuMigrateAccount.Enabled = bAllowAccess
                Case Else
                    cmdMigrate.Enabled = False
                    frmMDI.mnuMigrateAccount.Enabled = False
            End Select
        ElseIf g_IsIntl Then
            'If the panel is a AMERITEK panel then allow it to go through the migration screen
            Select Case lTempVseCompanyID
                Case MODULE_CONSTANTS.ZenvorixCompanyConstants.ZENVORIX_AEGISII _
                    , MODULE_CONSTANTS.ZenvorixCompanyConstants.ZENVORIX_NCPASSPORT _
                    , MODULE_CONSTANTS.ZenvorixCompanyConstants.ZENVORIX_SPECTRACOM _
                    , MODULE_CONSTANTS.ZenvorixCompanyConstants.ZENVORIX_AEGISIII _
                    , MODULE_CONSTANTS.ZenvorixCompanyConstants.ZENVORIX_TELWATCH _
                    , MODULE_CONSTANTS.ZenvorixCompanyConstants.ZENVORIX_DUALCOMAEGISIII _
                    , MODULE_CONSTANTS.ZenvorixCompanyConstants.ZENVORIX_INTELLDCM

                    cmdMigrate.Enabled = bAllowAccess
                    frmMDI.mnuMigrateAccount.Enabled = bAllowAccess
                Case Else
                    cmdMigrate.Enabled = False
                    frmMDI.mnuMigrateAccount.Enabled = False
            End Select
        ElseIf g_IsBRARANIX Then
            Select Case lTempVseCompanyID
                Case MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_8600 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_7000 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_7500 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_4200 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_4400 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_8500 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_7900 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_BOSCHCOMPAS _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_HONEYWELL_VISTA _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_4100 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_5000 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_5009 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_5015 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_8100 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_8010 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_BOSCHPLUSPRO

                    ' Unlike the intruder case above, this threshold tests lVseRevID, the selected
                    ' rev ID, not the value read into lTempVseRevID.
                    If (lVseRevID >= 499) Then
                        cmdMigrate.Enabled = bAllowAccess
                        frmMDI.mnuMigrateAccount.Enabled = bAllowAccess
                    End If
                Case MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_7007 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_7020 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_7050 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_7070 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_7080 _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.SECURITRON_STANDALONE _
                   , MODULE_CONSTANTS.BRARANIXCompanyConstants.SECURITRON_NETWORK
                    'we are checking the permission of migration subscriber according to the right and the access panel
                    If (SUB_MIGRATE_PANELS And SUB_ACCESS_PANELS) Then
                        ' Here both buttons are forced True rather than copied from bAllowAccess,
                        ' once the combined And of the migrate and access rights is nonzero.
                        cmdMigrate.Enabled = True
                        frmMDI.mnuMigrateAccount.Enabled = True
                    End If
                Case MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_GS, _
                      MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_GS_DIVISIONS, _
                      MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_DMPSHARED, _
                      MODULE_CONSTANTS.BRARANIXCompanyConstants.BRARANIX_GSSHARED, _
                      MODULE_CONSTANTS.BRARANIXCompanyConstants.FSK_GS, _
                      MODULE_CONSTANTS.BRARANIXCompanyConstants.ROBOT_GS
                    ' Same rule as the previous case: both the migrate right and the panel access
                    ' right must be set.
                    If (SUB_MIGRATE_PANELS And SUB_ACCESS_PANELS) Then
                        cmdMigrate.Enabled = True
                        frmMDI.mnuMigrateAccount.Enabled = True
                    End If
                Case Else
                    cmdMigrate.Enabled = False
                    frmMDI.mnuMigrateAccount.Enabled = False
            End Select
        Else
            cmdMigrate.Enabled = False
            frmMDI.mnuMigrateAccount.Enabled = False
        End If

        ' Applied after the Select, so for g_IsIntl migration always ends disabled, whatever the
        ' branch above set.
        If g_IsIntl Then
            cmdMigrate.Enabled = False
            frmMDI.mnuMigrateAccount.Enabled = False
        End If

        If g_IsBRARANIX And bAllowAccess Then
            'VSTS 9747 -- The BRARANIX Intruder panel is not capable in Import/Export mode
            If BRARANIX_ALARMNET_INTRUDER = lTempVseCompanyID And SUB_READ_ONLY Then
                ' Clearing the local flag sends the read-only alarm-net intruder into the "access
                ' disabled" path below. That path still allows log viewing but turns off migrate
                ' and export.
                bAllowAccess = False
            End If
        End If

        'Implementation of V.I STS 9675 UI for Read permission for export and template,default subscriber.
        frmMDI.mnuToolsExportAccount.Enabled = Math.Abs(clsSysParam.ParamValue("SUB_ImportExport")) > 0


        ' For a bIsPiranha panel every subscriber action, including migrate and delete, is
        ' disabled on both the form and the MDI menus. This is done regardless of rights or grid
        ' contents.
        If bIsPiranha = True Then
            bAllowAdd = False
            bAllowTemplateSubscriber = False
            bAllowSchedule = False
            bAllowCopySubscriber = False
            bAllowPanelDelete = False
            bAllowPanelModify = False

            cmdTemplateSubscriber.Enabled = bAllowTemplateSubscriber
            frmMDI.mnuTemplate.Enabled = bAllowTemplateSubscriber

            frmMDI.mnuDefault.Enabled = bAllowTemplateSubscriber
            frmMDI.mnuSchedule.Enabled = bAllowTemplateSubscriber
            frmMDI.mnuCopy.Enabled = bAllowTemplateSubscriber
            frmMDI.mnuDelete.Enabled = bAllowTemplateSubscriber


            cmddefault.Enabled = bAllowTemplateSubscriber
            CmdCopySubscriber.Enabled = bAllowTemplateSubscriber
            CmdSchedule.Enabled = bAllowTemplateSubscriber
            cmdMigrate.Enabled = bAllowTemplateSubscriber
            btndelete.Enabled = bAllowTemplateSubscriber
            ' The False passed here does not reach the toolbar states: UpdateMDIControlsForPiranha
            ' sets them from SUB_COMMUNICATIONS and SUB_TEMPLATE_SCREEN only.
            UpdateMDIControlsForPiranha(bAllowTemplateSubscriber)
        Else
            bAllowAdd = True
            ' When gPanelExeOpen is set, the Else branch below disables every editing action and
            ' leaves only log viewing to the log flags.
            If Not gPanelExeOpen Then

                VsePanel.Enabled = SUB_ACCESS_PANELS
                UpdateMDIControlsForPiranha(bAllowAdd)

                ' With no customer rows, every row-based action is off and only Add Subscriber
                ' remains, following SUB_ADD_SUBSCRIBER.
                If tg_customer.Rows.Count <= 0 Then
                    CmdCopySubscriber.Enabled = False
                    cmdTemplateSubscriber.Enabled = False
                    CmdSchedule.Enabled = False
                    cmddefault.Enabled = False
                    cmdViewLog.Enabled = False
                    cmdMigrate.Enabled = False
                    cmdMigrate.Enabled = False
                    frmMDI.mnuTemplate.Enabled = False
                    frmMDI.mnuSchedule.Enabled = False
                    frmMDI.mnuDefault.Enabled = False
                    frmMDI.mnuCopy.Enabled = False
                    frmMDI.mnuDelete.Enabled = False

                    cmdAddSubscriber.Enabled = SUB_ADD_SUBSCRIBER

                Else

                    ' Disable all yellow buttons if access panels are disabled
                    ' If access panels are disabled.
                    If bAllowAccess = False Then
                        CmdCopySubscriber.Enabled = False
                        cmdTemplateSubscriber.Enabled = False
                        CmdSchedule.Enabled = False
                        cmddefault.Enabled = False

                        frmMDI.mnuTemplate.Enabled = False
                        frmMDI.mnuSchedule.Enabled = False
                        frmMDI.mnuDefault.Enabled = False
                        frmMDI.mnuCopy.Enabled = False

                        ' The read-only alarm-net intruder is the one case where access is off but
                        ' the log viewer can still be offered; every other no-access panel loses
                        ' it.
                        If (BRARANIX_ALARMNET_INTRUDER = lTempVseCompanyID And SUB_READ_ONLY) Then
                            ' The four Short flags are combined with Or, so any nonzero flag opens
                            ' the log viewer.
                            If (lAccessLog Or lReportLog Or lDiagLog Or lUserLog) Then

                                ' The log viewer is only offered when g_bLaunch16bitUI is not set.
                                If Not g_bLaunch16bitUI Then

                                    ' Math.Abs turns a True right (-1) into 1; with Option Strict
                                    ' Off any nonzero value assigns as an enabled state.
                                    cmdViewLog.Enabled = System.Math.Abs(SUB_ACCESS_PANELS)
                                    frmMDI.mnuViewLog.Enabled = System.Math.Abs(SUB_ACCESS_PANELS)

                                    ' Each View Log submenu item follows its own flag: access,
                                    ' report, diagnostic and user logs in that order.
                                    frmMDI.mnuViewlog_0.Enabled = lAccessLog
                                    frmMDI.mnuViewlog_1.Enabled = lReportLog
                                    frmMDI.mnuViewlog_2.Enabled = lDiagLog
                                    frmMDI.mnuViewlog_3.Enabled = lUserLog

                                Else
                                    cmdViewLog.Enabled = False
                                    frmMDI.mnuViewLog.Enabled = False
                                End If
                            Else
                                cmdViewLog.Enabled = False
                                frmMDI.mnuViewLog.Enabled = False
                            End If
                            ' Migration and export are switched off for the read-only intruder
                            ' even if set earlier in this method.
                            cmdMigrate.Enabled = False
                            frmMDI.mnuToolsExportAccount.Enabled = False
                        Else
                            cmdViewLog.Enabled = False
                            frmMDI.mnuViewLog.Enabled = False
                        End If

                    Else
                        If bAllowAccess = True Then
                            ' Full access on a non-empty grid enables copy, template, schedule,
                            ' default and panel modify on both the form and the menus.
                            CmdCopySubscriber.Enabled = True
                            cmdTemplateSubscriber.Enabled = True
                            CmdSchedule.Enabled = True
                            cmddefault.Enabled = True

                            frmMDI.mnuTemplate.Enabled = True
                            frmMDI.mnuSchedule.Enabled = True
                            frmMDI.mnuDefault.Enabled = True
                            frmMDI.mnuCopy.Enabled = True

                            cmdPanelModify.Enabled = True
                            frmMDI.mnuModify.Enabled = True

                            ' Same log-viewer rule as the read-only intruder path: any nonzero log
                            ' flag, and only when the 16-bit UI is not launched.
                            If (lAccessLog Or lReportLog Or lDiagLog Or lUserLog) Then

                                If Not g_bLaunch16bitUI Then

                                    cmdViewLog.Enabled = System.Math.Abs(SUB_ACCESS_PANELS)
                                    frmMDI.mnuViewLog.Enabled = System.Math.Abs(SUB_ACCESS_PANELS)

                                    frmMDI.mnuViewlog_0.Enabled = lAccessLog
                                    frmMDI.mnuViewlog_1.Enabled = lReportLog
                                    frmMDI.mnuViewlog_2.Enabled = lDiagLog
                                    frmMDI.mnuViewlog_3.Enabled = lUserLog

                                Else
                                    cmdViewLog.Enabled = False
                                    frmMDI.mnuViewLog.Enabled = False
                                End If
                            Else
                                cmdViewLog.Enabled = False
                                frmMDI.mnuViewLog.Enabled = False
                            End If

                        End If
                    End If

                    ' Delete follows SUB_DELETE_SUBSCRIBER alone whenever the grid has rows,
                    ' independent of the access checks above.
                    btndelete.Enabled = SUB_DELETE_SUBSCRIBER
                    frmMDI.mnuDelete.Enabled = SUB_DELETE_SUBSCRIBER
                End If

            Else
                ' Panel executable open: every subscriber and panel editing action is disabled on
                ' the form and in the MDI menus.
                cmdTemplateSubscriber.Enabled = False
                cmddefault.Enabled = False
                cmdPanelModify.Enabled = False
                cmdMigrate.Enabled = False

                btndelete.Enabled = False

                CmdCopySubscriber.Enabled = False
                CmdSchedule.Enabled = False

                frmMDI.mnuTemplate.Enabled = False
                frmMDI.mnuDefault.Enabled = False
                frmMDI.mnuModify.Enabled = False
                frmMDI.mnuMigrateAccount.Enabled = False
                frmMDI.mnuDelete.Enabled = False
                frmMDI.mnuCopy.Enabled = False
                frmMDI.mnuSchedule.Enabled = False

                ' Log viewing stays possible while the panel executable is open, under the same
                ' flag and 16-bit UI rules as above.
                If (lAccessLog Or lReportLog Or lDiagLog Or lUserLog) Then

                    If Not g_bLaunch16bitUI Then

                        cmdViewLog.Enabled = System.Math.Abs(SUB_ACCESS_PANELS)
                        frmMDI.mnuViewLog.Enabled = System.Math.Abs(SUB_ACCESS_PANELS)

                        frmMDI.mnuViewlog_0.Enabled = lAccessLog
                        frmMDI.mnuViewlog_1.Enabled = lReportLog
                        frmMDI.mnuViewlog_2.Enabled = lDiagLog
                        frmMDI.mnuViewlog_3.Enabled = lUserLog

                    Else
                        cmdViewLog.Enabled = False
                        frmMDI.mnuViewLog.Enabled = False
                    End If
                Else
                    cmdViewLog.Enabled = False
                    frmMDI.mnuViewLog.Enabled = False
                End If
            End If

        End If

        LogTraceInfo(modTraceConstants.TRACE_VERBOSE, "Download32.exe->frmcustomer.frm->UpdateControlsForPiranha", "FUNCTION EXIT")

        Exit Sub
ErrHandler:
        ' Errors are logged with Err.Description and Err.Number, then Resume Next continues with
        ' the statement after the failing one.
        LogTraceError(modTraceConstants.TRACE_VERBOSE, "Download32.exe -> frmcustomer.frm->UpdateControlsForPiranha", Err.Description, Err.Number)
        Resume Next
    End Sub

    ''' <summary>
    ''' The bEnableDisable argument is not read; the three toolbar and menu states come from the
    ''' user's rights alone.
    ''' </summary>
    Private Sub UpdateMDIControlsForPiranha(ByVal bEnableDisable As Boolean)
        On Error GoTo ErrHandler

        'Enable/Disable various options/controls in MDI form based on whether the selected panel is a piranha panel or not
        frmMDI.ToolbarUnAttended.Enabled = SUB_COMMUNICATIONS
        frmMDI.toolbarTemplates.Enabled = SUB_TEMPLATE_SCREEN
        ' The Templates menu mirrors the toolbar state just set, so the two stay in step.
        frmMDI.mnuTemplates.Enabled = frmMDI.toolbarTemplates.Enabled

        Exit Sub
ErrHandler:
        LogTraceError(modTraceConstants.TRACE_VERBOSE, "Download32.exe -> frmcustomer.frm->UpdateControlsForPiranha", Err.Description, Err.Number)
        Resume Next
    End Sub

    Public Function GetIs16BitPanelOpen() As Boolean

        ' True only when a panel app object exists, it was launched as 16-bit (g_PA_Launched = 16)
        ' and it reports StillActive; every other case returns False.
        If mPanelApp Is Nothing Then
            GetIs16BitPanelOpen = False
        Else
            If g_PA_Launched = 16 Then
                GetIs16BitPanelOpen = mPanelApp.StillActive
            Else
                GetIs16BitPanelOpen = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Delegates to the shared helper in CompassShellTools.ctlReceiverGroups so the customer grid
    ''' gets the same DataSet layout as other screens.
    ''' </summary>
    Function ConvertRecordsetToDataset(ByVal rst As ADODB.Recordset) As DataSet
        ' A table named "Mass_download"; filltgCustomers_dtgBrowse reads Tables(0).
        Return CompassShellTools.ctlReceiverGroups.ConvertRecordsetToDataset(rst, "Mass_download")
    End Function

    Private Sub tg_group_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tg_group.CurrentCellChanged
        ' Reset on every cell change, so the stored row is 0 unless a selected current row gives a
        ' real index.
        m_nGroupGridRow = 0
        If mRecGroupList Is Nothing Then Exit Sub
        If tg_group.Rows.Count > 0 Then
            If tg_group.SelectedRows.Count <= 0 Then
                m_nGroupGridRow = 0
            Else
                If tg_group.CurrentRow Is Nothing Then
                    m_nGroupGridRow = 0
                Else
                    m_nGroupGridRow = tg_group.CurrentRow.Index
                End If
                If m_nGroupGridRow < 0 Then m_nGroupGridRow = 0
                ' The label shows a one-based position. For example, current row index 4 in a
                ' 10-row grid gives "Record 5 of 10". The label is left unchanged when nothing is
                ' selected.
                lblRecordPosMDll.Text = Internationalization.I18N(115, "Record ") & m_nGroupGridRow + 1 & Internationalization.I18N(113, " of ") & tg_group.Rows.Count
            End If
        End If
    End Sub

    Private Sub filltgCustomers_dtgBrowse(ByVal dtsTableData As DataSet)
        Try

            Me.Cursor = Cursors.WaitCursor
            Dim tempTable As DataTable = dtsTableData.Tables(0)

            Dim strFilter As String
            ' Clone copies only the schema. The loop then imports rows from Select with an empty
            ' filter and "account_id desc", so dt_Customers holds every row, highest account_id
            ' first.
            dt_Customers = tempTable.Clone()
            strFilter = "account_id desc"

            For Each row As DataRow In tempTable.Select("", strFilter)
                dt_Customers.ImportRow(row)
            Next

            ' Runs before the paging controls and the account-range filter below, which read
            ' g_nMaxPageNo, CurrentPage, RecordID1 and RecordID2.
            DeterminePageBoundaries(dt_Customers)

            If g_nMaxPageNo > 1 Then

                cmdFirstRecordSet.Visible = True
                cmdPrevRecordSet.Visible = True
                cmdNextRecordSet.Visible = True
                cmdLastRecordSet.Visible = True
                cmdPrevPage_4.Visible = True
                vseButtons.Visible = True
                txtPageNumber.Visible = True
                vsePageno.Visible = True

                If CurrentPage <= 1 Then
                    cmdFirstRecordSet.Enabled = False
                End If

                ' Previous starts disabled and is re-enabled only by the branches that find
                ' CurrentPage above 1.
                cmdPrevRecordSet.Enabled = False

                ' For example, with 3 pages: page 2 enables all four buttons; page 3 disables Next
                ' and Last but enables First and Previous; page 1 disables First and Previous and
                ' enables Next and Last.
                If CurrentPage < g_nMaxPageNo And CurrentPage > 1 Then
                    cmdFirstRecordSet.Enabled = True
                    cmdPrevRecordSet.Enabled = True
                    cmdNextRecordSet.Enabled = True
                    cmdLastRecordSet.Enabled = True
                ElseIf CurrentPage >= g_nMaxPageNo Then
                    cmdNextRecordSet.Enabled = False
                    cmdLastRecordSet.Enabled = False
                    If CurrentPage > 1 Then
                        cmdFirstRecordSet.Enabled = True
                        cmdPrevRecordSet.Enabled = True
                    End If
                ElseIf CurrentPage <= 1 Then
                    cmdFirstRecordSet.Enabled = False
                    cmdPrevRecordSet.Enabled = False
                    If CurrentPage < g_nMaxPageNo Then
                        cmdNextRecordSet.Enabled = True
                        cmdLastRecordSet.Enabled = True
                    End If
                End If

                cmdPrevPage_4.Enabled = True
                txtPageNumber.Enabled = True

            Else

                ' With one page or none, every navigation control and the page box are disabled
                ' but left visible as they were.
                cmdFirstRecordSet.Enabled = False
                cmdPrevRecordSet.Enabled = False
                cmdNextRecordSet.Enabled = False
                cmdLastRecordSet.Enabled = False
                cmdPrevPage_4.Enabled = False

                vseButtons.Enabled = False
                txtPageNumber.Enabled = False

            End If
            If g_IsIntl Then
                vsePageno.Text = Internationalization.I18N(555, "Page ") & CurrentPage & Internationalization.I18N(556, " of ") & g_nMaxPageNo & Internationalization.I18N(557, "")
            Else
                vsePageno.Text = Internationalization.I18N(112, "Page ") & CurrentPage & Internationalization.I18N(113, " of ") & g_nMaxPageNo

            End If

            Dim viewPageData As New DataView(dt_Customers)
            Dim condition As String

            ' The range filter is skipped only when both IDs are empty. For example, RecordID2
            ' "100" and RecordID1 "150" give "Account_id >= 100 and Account_id <= 150". The IDs
            ' are concatenated as text, so they must be numeric.
            If Not (RecordID2 = "" And RecordID1 = "") Then
                condition = "Account_id >= " + RecordID2 + " and Account_id <= " + RecordID1
                viewPageData.RowFilter = condition
            End If

            ''Based on user sorting (string comparison)
            If userSortedColumnName = String.Empty Then
                ' listSortColumns is filled on first use so the combo box index can be mapped to a
                ' column name.
                If listSortColumns.Count = 0 Then
                    UpdateSortColumsWithDataPropertyName()
                End If

                If cmbsort.SelectedIndex > -1 Then
                    viewPageData.Sort = listSortColumns.Item(cmbsort.SelectedIndex) & " ASC"
                End If
            Else
                ' The order text is appended directly to the column name, so it must begin with a
                ' space to form a valid DataView sort expression.
                viewPageData.Sort = userSortedColumnName & userSoretedOrder
            End If

            tg_customer.DataSource = viewPageData
            ' Clearing the current cell keeps the grid from opening with a row already selected.
            tg_customer.CurrentCell = Nothing
            tg_customer.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' The cursor is always reset, including after an error shown in the message box.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmdPrevPage_4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrevPage_4.Click
        Try
            ' NavClicked is "Go" only while the refresh for the typed page runs, and is cleared
            ' afterwards.
            NavClicked = NavButton.Go.ToString
            If txtPageNumber.Text = "" Then
                MessageBox.Show("Please enter a valid number.", "Information")
            ElseIf txtPageNumber.Text.Length >= 10 Then
                MessageBox.Show("Please enter a valid range.", "Information")
            Else
                Dim enterPageNumber As Integer = CInt(txtPageNumber.Text)
                ' Zero or negative page numbers are ignored without a message.
                If enterPageNumber > 0 And IsNumeric(enterPageNumber) Then
                    If enterPageNumber <= g_nMaxPageNo Then
                        ' Resets mSelectedAccountIDforRefresh to 0 before the refresh, so no
                        ' earlier account carries over to the new page.
                        mSelectedAccountIDforRefresh = 0
                        RefreshSubscribers_paging(mLastCriteria, 0, txtPageNumber.Text)
                    Else
                        MessageBox.Show("Please enter a page number less than " & g_nMaxPageNo & ".", "Information")
                    End If

                End If
                NavClicked = ""
            End If
            NavClicked = ""
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Function LastCommunication_Date() As String
        Dim dtLastComm As Date
        Dim sLastComm As String
        Try
            ' A missing Date_Order column or a DBNull value both give the "None" text; any
            ' exception, such as there being no current row, is shown in a message box.
            If tg_customer.Columns.Contains("Date_Order") Then
                If Not IsDBNull(tg_customer("Date_Order", tg_customer.CurrentRow.Index).Value) Then
                    dtLastComm = CDate(tg_customer("Date_Order", tg_customer.CurrentRow.Index).Value)
                    sLastComm = Internationalization.I18N(193, "Last Communication : ") & dtLastComm.ToString()
                Else
                    sLastComm = Internationalization.I18N(194, "Last Communication : None ")
                End If
            Else
                sLastComm = Internationalization.I18N(194, "Last Communication : None ")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            LastCommunication_Date = ""
        End Try
        LastCommunication_Date = sLastComm
    End Function
End Class
