' Handles the mass download form's search buttons, its setup on load and its cleanup on close. A
' search click reads the module-level mode flags (groupflag, moreinfo, statusflag) to pick which
' grid to refill. It resets that grid's paging window to rows 0 to 500, then enables or disables
' the action buttons from the row counts and the delete permission string. Loading localises the
' tooltips, wires up the help file, fills the assign tab and hides tabs by permission and by
' g_IsADT. Closing sets groupflag back to 1 and shows the customer view options again, so the next
' search starts in group mode.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports SystemUtilityDNET
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form
    '************************************************************************************************
    '       Module      : Frm_MDL
    '       DESCRIPTION : This form is the baseform for adding pannel to mdl
    '       CREATED     : June 2004
    '       MODIFIED    :
    '
    '*************************************************************************************************

    'local variable(s) to hold property value(s)

    Private Sub cmdsrch_Click(ByVal Index As Short)
        Dim objMoreInfo, objDelGroup, objDelStatus, objSendFax, objBack, objGroupGrid As Object

        ' Index picks the button: 2 searches with the entered criteria and 3 shows all rows after
        ' clearing the filter boxes. The group and more-info branches are gated separately, so one
        ' click can refresh both grids. The status branch runs only when moreinfo is not 1.
        On Error GoTo ErrHandler

        ' All grid refreshing happens only in the third customer view. The permission block at the
        ' end runs whatever view is chosen.
        If frmcustomer.optView_2.Checked Then
            If groupflag = 1 Then
                ' A search (Index 2) sets mflag to 1 and keeps the txtgroup text as the filter.
                ' Any other index clears the filter, sets mflag to 0 and shows all three customer
                ' view options.
                If Index = 2 Then
                    mflag = 1
                Else
                    txtgroup.Text = ""
                    mflag = 0
                    frmcustomer.optView_0.Visible = True
                    frmcustomer.optView_1.Visible = True
                    frmcustomer.optView_2.Visible = True
                End If
                tg_group_setupcol()
                ' The group paging window is reset to the first 500 rows before the grid is
                ' rebuilt, so a new search never opens on a later page.
                lngStartNumGp = 0
                lngEndNumGp = 500
                displaygroupgrid()
                objGroupGrid.Refresh() 'fills in grid
                objGroupGrid.Enabled = True
                objGroupGrid.ApproxCount = mtGroup_Count 'the count of records in mtgroup

                If mtGroup_Count = 0 Then
                    objMoreInfo.Enabled = False
                    objDelStatus.Enabled = False
                    objBack.Enabled = False
                    cmdschedule.Enabled = False
                    objDelGroup.Enabled = False
                    objSendFax.Enabled = False
                Else
                    objMoreInfo.Enabled = True
                    objDelStatus.Enabled = True
                    objBack.Enabled = True
                    cmdschedule.Enabled = True
                    objDelGroup.Enabled = True
                    objSendFax.Enabled = True
                End If
            End If
            If moreinfo = 1 Then  ' fill in grid
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' Show-all also resets the panel revision id to 0 along with the two text filters,
                ' so do_sql1 gets no receiver, account or revision restriction.
                If Index = 3 Then
                    txtrcvr.Text = ""
                    txtbegin.Text = ""
                    ctlSingleList1.panel_type_rev_id = 0
                End If
                ' The more-info paging window restarts at rows 0 to 500. The trailing 0 passed to
                ' do_sql1 goes with this first-page reset.
                lngStartNumMI = 0
                lngEndNumMI = 500
                Call do_sql1(cmbsort.SelectedIndex, (txtrcvr.Text), (txtbegin.Text), ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, 0)

                Cursor.Current = System.Windows.Forms.Cursors.Default

                ' The view defaults to 1 and switches to 2 only when the chosen batch status
                ' carries item data 16. An empty selection (-1) keeps view 1.
                mCurrentCustomerView = 1 '(unitized)

                If cmbBatchStatus1.SelectedIndex <> -1 Then
                    If VB6.GetItemData(cmbBatchStatus1, cmbBatchStatus1.SelectedIndex) = 16 Then
                        mCurrentCustomerView = 2
                    End If
                End If

                If tg_moreinfo.Rows.Count > 0 Then
                    btnmoreinfo_del.Enabled = True
                Else
                    btnmoreinfo_del.Enabled = False
                End If

                ' Comparison binds tighter than Not, so this reads as "status index is not 4 and
                ' the grid has rows". It overrides the delete button state set just above. When
                ' index 4 is chosen, both the activity log and delete are off even if rows exist.
                If Not cmbBatchStatus1.SelectedIndex = 4 And tg_moreinfo.Rows.Count > 0 Then
                    cmdactivitylog.Enabled = True
                    btnmoreinfo_del.Enabled = True
                Else
                    cmdactivitylog.Enabled = False
                    btnmoreinfo_del.Enabled = False
                End If

                'icentive changes to add migrate
                If tg_moreinfo.Rows.Count = 0 Or frmcustomer.optView_2.Checked Then
                    frmMDI.mnuMigrate.Enabled = False
                Else
                    frmMDI.mnuMigrate.Enabled = True
                End If
            End If

            ' Show-all passes 1 to Displaystatusgrid and a search passes 0. Both paths rebuild the
            ' columns and call updategroupstatus first. Focus moves to the status grid only when
            ' mtstatus_count shows it holds rows.
            If statusflag = 1 And Not moreinfo = 1 Then
                lngStartNumSt = 0
                lngEndNumSt = 500
                If Index = 3 Then
                    tg_status_setcol()
                    updategroupstatus()
                    Displaystatusgrid(1)
                    tg_status.Enabled = True
                    tg_status.Refresh()
                    If mtstatus_count > 0 Then
                        tg_status.Focus()
                    End If
                Else
                    tg_status_setcol()
                    updategroupstatus()
                    Displaystatusgrid(0)
                    tg_status.Enabled = True
                    tg_status.Refresh()
                    If mtstatus_count > 0 Then
                        tg_status.Focus()
                    End If
                End If
            End If
        End If
        ' Runs only when the customer group grid has at least one row, and overrides the earlier
        ' enable states. Each delete button needs rows in its own grid and a non-blank
        ' SUB_DELETE_SUBSCRIBER.
        If Not frmcustomer.tg_group.RowCount <= 0 Then
            If tg_status.Rows.Count > 0 Then
                If Trim$(SUB_DELETE_SUBSCRIBER) <> "" Then
                    ' With Option Strict Off the permission string is converted to a number.
                    ' Taking Math.Abs lets both "1" and "-1" enable the button, while "0" disables
                    ' it.
                    If Math.Abs(SUB_DELETE_SUBSCRIBER) <> 0 Then
                        cmdDelStatus.Enabled = True 'ok
                    Else
                        cmdDelStatus.Enabled = False
                    End If
                Else
                    cmdDelStatus.Enabled = False
                End If
            Else
                cmdDelStatus.Enabled = False

            End If

            If tg_moreinfo.Rows.Count > 0 Then
                If Trim$(SUB_DELETE_SUBSCRIBER) <> "" Then
                    If Math.Abs(SUB_DELETE_SUBSCRIBER) <> 0 Then
                        btnmoreinfo_del.Enabled = True 'ok
                    Else
                        btnmoreinfo_del.Enabled = False

                    End If
                Else
                    btnmoreinfo_del.Enabled = False
                End If
            Else
                btnmoreinfo_del.Enabled = False
            End If

        End If
ExitSearch:
        Exit Sub

ErrHandler:
        ' Error 5 resumes at the statement after the failing one, so the rest of the refresh still
        ' runs. Any other error is reported under the name cmdsrch_Click and leaves the sub
        ' through ExitSearch.
        Select Case Err.Number
            Case 5
                Resume Next
        End Select

        Call DisplayErrorMsg(Err.Number, Err.Description, "cmdsrch_Click")
        Resume ExitSearch

        Resume
    End Sub

    Private Sub FrmMDL_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave

    End Sub

    ''' <summary>
    ''' Setup order matters: captions and help IDs come before the tooltips, and the assign tab is
    ''' filled before tabs are shown or removed. Any error shows its number in a message box and
    ''' then jumps to ClearGridSelection, so the panel grids still lose their default selection.
    ''' </summary>
    Private Sub FrmMDL_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo Error_Handler
        centerform(Me)

        'Set the form''s caption according to the language
        LoadInitStrings(Me, False)

        'Generate the help IDs
        GenerateHelpIds(Me, 0)

        'SubClassig the controls
        SubClassingControlsKeyDown(Me)

        'Tooltips for each on the form ------------------------------------------------------------------------
        ToolTip1.SetToolTip(_MdlTab_TabPage0, I18N("FrmMDL._MdlTab_TabPage0.Tooltip", "Add and Remove panels from the selected Mass download job"))
        ToolTip1.SetToolTip(_MdlTab_TabPage1, I18N("FrmMDL._MdlTab_TabPage1.Tooltip", "Scheduling the Mass download job."))
        ToolTip1.SetToolTip(_MdlTab_TabPage2, I18N("FrmMDL._MdlTab_TabPage2.Tooltip", "Shows the status of the Mass download job"))
        ToolTip1.SetToolTip(_MdlTab_TabPage3, I18N("FrmMDL._MdlTab_TabPage3.Tooltip", "Mass Changes for the selected Mass download job"))
        ToolTip1.SetToolTip(cmbBatchStatus1, I18N("FrmMDL.cmbBatchStatus1.Tooltip", "Select the Job Status to search for."))
        ToolTip1.SetToolTip(cmbBatchStatus, I18N("FrmMDL.cmbBatchStatus.Tooltip", "Select the Job Status to search for."))
        ToolTip1.SetToolTip(cmbsort, I18N("FrmMDL.cmbsort.Tooltip", "Select criteria to sort by."))
        ToolTip1.SetToolTip(txtrcvr, I18N("FrmMDL.txtrcvr.Tooltip", "Enter upto six characters to search for Receiver group."))
        ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbegin.Tooltip", "Enter the start of an Acct # to search for."))
        ToolTip1.SetToolTip(txtstatus, I18N("FrmMDL.txtstatus.Tooltip", "Enter the start of an MassDownloadJobName to search for."))
        ToolTip1.SetToolTip(txtgroup, I18N("FrmMDL.txtgroup.Tooltip", "Enter the start of an MassDownloadJobName to search for."))
        ToolTip1.SetToolTip(_CSDate_1, I18N("FrmMDL._CSDate_1.Tooltip", "Enter a start date to view selected job status accounts"))
        ToolTip1.SetToolTip(_CSDate_0, I18N("FrmMDL._CSDate_0.Tooltip", "Enter a end date to view selected job status accounts"))
        ToolTip1.SetToolTip(chkAllRevisions, I18N("FrmMDL.chkAllRevisions.Tooltip", "Check to include all revisions in search criteria"))
        ToolTip1.SetToolTip(txtPageNumberMDll, I18N("FrmMDL.txtPageNumberMDll.Tooltip", "Enter a valid page number."))
        ToolTip1.SetToolTip(cmdGoMDll, I18N("FrmMDL.cmdGoMDll.Tooltip", "Click on this button to see the results of page number entered."))
        ToolTip1.SetToolTip(cmdFirstMDll, I18N("FrmMDL.cmdFirstMDll.Tooltip", "Clicking on this button will take you to the First page of records."))
        ToolTip1.SetToolTip(cmdPreviousMDll, I18N("FrmMDL.cmdPreviousMDll.Tooltip", "Clicking on this button will take you to the Previous page of records."))
        ToolTip1.SetToolTip(cmdNextMDll, I18N("FrmMDL.cmdNextMDll.Tooltip", "Clicking on this button will take you to the Next page of records."))
        ToolTip1.SetToolTip(cmdLastMDll, I18N("FrmMDL.cmdLastMDll.Tooltip", "Clicking on this button will take you to the Last page of records."))
        ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2.Tooltip", "Begins search using entered search criteria."))
        ToolTip1.SetToolTip(_cmdsrch_3, I18N("FrmMDL._cmdsrch_3.Tooltip", "Display all valid customers."))
        ToolTip1.SetToolTip(btnmoreinfo, I18N("FrmMDL.btnmoreinfo.Tooltip", "Shows scheduling information about the panel"))
        ToolTip1.SetToolTip(cmdDelStatus, I18N("FrmMDL.cmdDelStatus.Tooltip", "Delete Mass download job/jobs"))
        ToolTip1.SetToolTip(cmdactivitylog, I18N("FrmMDL.cmdactivitylog.Tooltip", "Select to view the activity log"))
        ToolTip1.SetToolTip(btnmoreinfo_del, I18N("FrmMDL.btnmoreinfo_del.Tooltip", "Delete(Account / Accounts)"))
        ToolTip1.SetToolTip(BtnBack, I18N("FrmMDL.BtnBack.Tooltip", "Back to Mass download job"))

        Dim initFile As New clsIniFile
        ' The help folder comes from the helpfileinfo section of the ini file, defaulting to
        ' c:\compass. Both the chm and the xml topic map are looked up in that folder.
        Dim helpfilepath As String = initFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        Me.HelpProvider1.HelpNamespace = helpfilepath & "\Compass20Help.chm"
        If System.IO.File.Exists(helpfilepath & "\compass2Help.xml") Then xmlDoc.Load(helpfilepath & "\compass2Help.xml")
        ' Finds the ParentForm element whose Name attribute equals this form's name. With no
        ' match, or no HelpTopicID attribute, the form-level keyword is left unset. Control help
        ' IDs are applied only when the element exists.
        Dim topicNode As XmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
        If topicNode Is Nothing Then
        Else
            Dim helpTopicID As String = If(topicNode.Attributes("HelpTopicID") Is Nothing, Nothing, topicNode.Attributes("HelpTopicID").Value)
            If helpTopicID Is Nothing Then
            Else
                HelpProvider1.SetHelpKeyword(Me, helpTopicID)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If
            Me.ApplyHelpID(topicNode, Me)
        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor  ' Set cursor as hourglass
        LoadAssignTab()
        Cursor.Current = System.Windows.Forms.Cursors.Default

        ' A blank SUB_ACCESS_PANELS leaves the second tab as designed. A value that converts to
        ' non-zero shows it, and zero hides it.
        If Trim$(SUB_ACCESS_PANELS) <> "" Then
            If Math.Abs(SUB_ACCESS_PANELS) <> 0 Then
                MdlTab.TabPages.Item(1).Visible = True

            Else
                MdlTab.TabPages.Item(1).Visible = False
            End If
        End If

        If Not g_IsADT Then

            ' Removes the fourth tab page. This runs after the index-1 lookup above, so that
            ' lookup still sees the original tab order.
            MdlTab.TabPages.Remove(Me.MdlTab.TabPages(3))

        End If

' Reached both at the end of a normal load and by Resume from the handler, so the selection is
' cleared on every path.
ClearGridSelection:
        tg_panel_0.ClearSelection()
        tg_panel_1.ClearSelection()
        Exit Sub

Error_Handler:

        Select Case Err.Number

            Case Else


                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "Form")

        End Select

        Resume ClearGridSelection

    End Sub

    ''' <summary>
    ''' Clears the add/modify screen and makes the three customer view options visible again. It
    ''' also resets intGoNextLastAM1 and sets groupflag to 1, which cmdsrch_Click checks before
    ''' refreshing the group grid. The form is then disposed.
    ''' </summary>
    Private Sub FrmMDL_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error GoTo ErrHandler
        ClearAddModifyScreen()
        frmcustomer.optView_0.Visible = True
        frmcustomer.optView_1.Visible = True
        frmcustomer.optView_2.Visible = True

        intGoNextLastAM1 = 0
        groupflag = 1

        Me.Dispose()

ExitClose:
        Exit Sub
ErrHandler:
        ' Every error is reported under "MDL Form_Unload" and the sub exits through ExitClose,
        ' skipping any reset steps after the failing one.
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "MDL Form_Unload")
        End Select
        Resume ExitClose
    End Sub

End Class
