' Button handlers for the panel download form. The mass-change button checks that no template or
' panel is already open, resolves the selected panel revision and its parent, builds a feature
' tree for the mass-change dialog, and opens that dialog for the group's matching subscribers. As
' the handler stands, though, it shows a not-supported notice and returns first. The other
' handlers close the form, delete a mass-download status job unless it is processing, list
' per-revision account totals, and reload the first 500-row page of the paged grids. They share
' form-level paging counters, row arrays and page numbers. Each handler reports errors through an
' On Error label and, where it has one, resets the cursor at its resume label.
Imports System.Data.SqlClient
Imports PanelServer.Subscriber
Imports System.Windows.Forms
Imports System.IO
Imports PanelsListBox
Imports System.ComponentModel
Imports System.Collections.Generic


Imports System.Drawing.Printing

Imports System.EventArgs
Imports Microsoft.VisualBasic.PowerPacks
Imports GUIUtility
Imports GUIStation

Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdconfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdconfig.Click
		
        ' Each click shows this notice and returns at once, so none of the mass-change setup below
        ' is reached.
        MessageBox.Show("Mass Changes is not supported in this version of Compass.", "Compass Windows Downloader")
        Exit Sub
        On Error GoTo cmdconfig_Click_Error
		
		Dim nSelectedRow As Integer
		Dim mySql As Object
		Dim Panel_Type_Rev_ID As Object
		Dim Hash_Code As Hashtable
		Dim sPanelTypeRevId As Short
        Dim lPanelTypeRevID As Integer
		
		Dim MyRetVal As Object
		Dim nCount As Object
		Dim retVal As Object
		Dim nRevisions As Integer
		Dim obj As New DBPanelServerDNET.DBSubscriber
		
		Dim objDBOperation As New DBPanelServerDNET.DBOperator
		Dim GFID_info As GFIDInfo
		
		Dim obj1 As New SystemUtilityDNET.clsIniFile

        featureWthGFID.Clear()
		
		Dim PTR_nos As Object
		PTR_nos = New String(0) {}
		
		nRevisions = 0
		
		Dim UIFeatureData As FIXEDDBCACHELib.UIFeatureData

		Dim rs_Uifeaturedata As Object
		
		Dim rs_ParentPanelType As ADODB.Recordset
		Dim RS_GFID As ADODB.Recordset
		Dim txtSQL As String
        Dim mPanel_type_rev_id As Integer
        Dim rs_checkMcc As ADODB.Recordset
        Dim mParent_Panel_Type_Rev_ID As Integer = 0
		
		
		
		Dim tmpPanelText As String
		tmpPanelText = Me.tg_config.CurrentRow.Cells("Panel name").Value
		Dim strsplit() As String
		Dim strPanel As String
		
		' Formatting 18 with the custom format "(" has no digit placeholders, so it yields the
		' literal "(". The revision text is the part of the panel name before the first "(".
		strsplit = tmpPanelText.Split(CShort(18).ToString("("))
        tmpPanelText = strsplit(0)
        ' Doubling single quotes keeps a name such as O'Neil a valid SQL string literal.
        txtSQL = "Select panel_type_rev_id,parent_panel_type_rev_id FROM panel_type_revision WHERE (panel_rev_text = '" & tmpPanelText.Replace("'", "''") & "');"

        rs_checkMcc = objDBOperation.GenQryExecute(txtSQL)

        ' When no revision row matches, both ids stay 0, so the feature query below filters on id
        ' 0.
        If rs_checkMcc.RecordCount = 0 Then
        Else
            mParent_Panel_Type_Rev_ID = rs_checkMcc.Fields("parent_panel_type_rev_id").Value
            mPanel_type_rev_id = rs_checkMcc.Fields("panel_type_rev_id").Value

        End If
        rs_checkMcc.Close()


        GFID_info = New GFIDInfo

        ' Collects features defined on the selected revision and on its parent revision, with
        ' their field layout, defaults and global group id.
        txtSQL = "SELECT Panel_Features.Global_Feature_ID,Global.Description,Panel_Features.Field_Number,Panel_Features.repeat_count,Panel_Features.Default_Value,Panel_Features.vb_type_length,Global.Global_Group_Id FROM Decode_Routines INNER JOIN (panel_type_revision INNER JOIN ([Global] INNER JOIN Panel_Features ON Global.Global_Feature_ID = Panel_Features.Global_Feature_ID) ON panel_type_revision.panel_type_rev_id = Panel_Features.panel_type_rev_id) ON Decode_Routines.Decode_Routine_ID = Panel_Features.Decode_Routine_ID WHERE ((Panel_Features.panel_type_rev_id=" & mPanel_type_rev_id.ToString & ")OR (Panel_Features.panel_type_rev_id=" & mParent_Panel_Type_Rev_ID.ToString & "));"


        rs_ParentPanelType = objDBOperation.GenQryExecute(txtSQL)

        Dim strGroupNo As String
        

        Hash_Code = New Hashtable
       

        ' Maps a global group id (1 to 11) to the label that features are grouped under in the
        ' tree.
        Hash_Code.Add(1, "Partition ")
        Hash_Code.Add(2, "Dialer ")
        Hash_Code.Add(3, "Device ")
        Hash_Code.Add(4, "Global ")
        Hash_Code.Add(5, "User ")
        Hash_Code.Add(6, "Zone ")
        Hash_Code.Add(7, "Schedule ")
        Hash_Code.Add(8, "Relay ")
        Hash_Code.Add(9, "Log")
        Hash_Code.Add(10, "Alarm/Trouble ")
        Hash_Code.Add(11, "Card Access ")

        Do While Not rs_ParentPanelType.EOF

            ' Only the first row for a global feature id is kept. A feature present on both the
            ' revision and its parent therefore gets one entry in every GFIDInfo dictionary, and
            ' the Add calls do not hit a duplicate key.
            If Not (GFID_info.GFIDNOList.Contains(rs_ParentPanelType.Fields(0).Value)) Then
                GFID_info.GFIDNOList.Add(rs_ParentPanelType.Fields(0).Value)
                GFID_info.featureDesc.Add(rs_ParentPanelType.Fields(0).Value, rs_ParentPanelType.Fields(1).Value)
                GFID_info.featurFieldNO.Add(rs_ParentPanelType.Fields(0).Value, rs_ParentPanelType.Fields(2).Value)
                GFID_info.featureRptCount.Add(rs_ParentPanelType.Fields(0).Value, rs_ParentPanelType.Fields(3).Value)
                GFID_info.Default1.Add(rs_ParentPanelType.Fields(0).Value, rs_ParentPanelType.Fields(4).Value)
                GFID_info.FieldLength.Add(rs_ParentPanelType.Fields(0).Value, rs_ParentPanelType.Fields(5).Value)

                ' A feature with an empty group id gets no featureGroup entry, although its
                ' description, field number, repeat count, default and length are still recorded.
                If rs_ParentPanelType.Fields(6).Value.ToString.Length < 1 Then
                    strGroupNo = ""
                Else
                    strGroupNo = Hash_Code(rs_ParentPanelType.Fields(6).Value).ToString
                    GFID_info.featureGroup.Add(rs_ParentPanelType.Fields(0).Value, strGroupNo)


                    Dim myObjEnum As IEnumerator = GFID_info.featureDesc.GetEnumerator


                End If

            End If
            rs_ParentPanelType.MoveNext()
        Loop

        ' The tree is emptied first so that addNode builds it only from this run's GFID_info.
        If frmMassChanges.tvPanelFeature.Nodes.Count <> 0 Then
            frmMassChanges.tvPanelFeature.Nodes.Clear()

        End If

        Call addNode(GFID_info)
		
		Dim intPanelTypeRowPos As Integer
		
		Dim intPanelTypeRow As Short
		' The current grid row index becomes the Short index into mtpanel2. Row 0 maps to 0, and
		' row 7 maps to 7.
		intPanelTypeRowPos = Me.tg_config.CurrentRow.Index()
		If (intPanelTypeRowPos = 0) Then
			intPanelTypeRow = 0
		Else
			intPanelTypeRow = CType(intPanelTypeRowPos, Short)
		End If
		
		' The checks run in order: security access, then an open template, then an open customer
		' panel. Only when all three pass is the dialog prepared.
		If gno_access = - 1 Then
			MyRetVal = MsgBox(I18N(292, "Your security access level prevents you from accessing panels!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			
		ElseIf gTemplateExeOpen = - 1 Then 
			MyRetVal = MsgBox(I18N(293, "A template is already in use.  In order to load a customer's panel, please close the template already running.  Template in use may be minimized or in the background,  use ALT-TAB keys to switch between the shell and the customer's panel"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		ElseIf gPanelExeOpen = - 1 Then 
			MyRetVal = MsgBox(I18N(294, "A customer's panel is already in use.  In order to load a different account please close the one already running.  Panel in use may be minimized or in the background,  use ALT-TAB keys to switch between the shell and the customer's panel"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Else
			lPanelTypeRevID = mtpanel2(intPanelTypeRow).panel_type_rev_id
            UIFeatureData = New FIXEDDBCACHELib.UIFeatureData
            If Not (UIFeatureData Is Nothing) Then
                ' Loads the UI feature recordset for feature id 50014, then narrows it with a
                ' filter to the selected revision.
                UIFeatureData.GetUIFeatureRSOnUIFeatureId(50014, rs_Uifeaturedata)
                UIFeatureData = Nothing
            End If
            rs_Uifeaturedata.Filter = "PanelTypeRevId = " & lPanelTypeRevID.ToString


            Dim rs As ADODB.Recordset

            Dim strSQL As String
            strSQL = "select subscriber.Account_ID as Account_ID,subscriber.panel_ID  from subscriber inner join panel on panel.panel_id = subscriber.panel_id where subscriber.group_id = " & intgroupid & _
            " and "
            ' Selects subscribers in the current group whose panel uses the selected revision and
            ' whose status is 3 or 4.
            strSQL = strSQL & " panel.Panel_Type_Rev_ID = " & lPanelTypeRevID & " and (Subscriber.Subscriber_status in(3,4))"


            ' With tester version 1, the dialog is allowed only when the filtered UI feature
            ' recordset has rows. With version 0 it is always allowed. For any other version
            ' nSelectedRow stays 0.
            If giTesterVerNo = 1 Then
                If rs_Uifeaturedata.RecordCount() > 0 Then
                    nSelectedRow = 1
                End If
            ElseIf giTesterVerNo = 0 Then
                nSelectedRow = 1
            End If

            ' And binds tighter than Or, so this reads (nSelectedRow = 1 And gODBC = 0) Or gODBC =
            ' 1. For example, gODBC = 1 opens the dialog even when nSelectedRow is 0.
            If nSelectedRow = 1 And gODBC = 0 Or gODBC = 1 Then
                rs = obj.GetMDLJobNamesQry(strSQL)
                ' Only the first matching subscriber's account and panel ids are stored in the
                ' form-level fields. With no match, those fields keep their earlier values.
                If Not rs.EOF Then
                    lngACC_id = rs.Fields("Account_ID").Value
                    lngPanel_id = rs.Fields("panel_ID").Value
                End If


                frmMassChanges.ShowDialog()

                ' Closing is guarded by State, because the recordset is closed only if it is still
                ' open after the modal dialog returns.
                If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rs.Close()
                End If
                rs = Nothing
            Else
                MessageBox.Show("Mass Changes is Supported only for Focus Panels", "DownLoad32")
            End If

            rs_Uifeaturedata.Close()
            If Not objDBOperation Is Nothing Then
                objDBOperation = Nothing
            End If
            If Not obj Is Nothing Then
                obj = Nothing
            End If
        End If
		
cmdconfig_Click_Resume:
		Me.Cursor = System.Windows.Forms.Cursors.Default
		If Not (objDBOperation Is Nothing) Then
			objDBOperation = Nothing
		End If
		If Not (obj Is Nothing) Then
			obj = Nothing
		End If
		Exit Sub
cmdconfig_Click_Error: 
		
		' Each error number chooses between retrying the failing statement, skipping it, prompting
		' the user, or showing the raw error text.
		Select Case Err.Number
			Case 3197 ' data has changed resume at calling statement
				Resume 
			Case 3186, 3260 ' Couldn't save, currently locked.  Database busy
				' nCount starts as Nothing, so the first lock error makes it 1. Statements retry
				' silently until nCount reaches 6, and then the user is asked. Retry resets nCount
				' to 1 and allows five more silent attempts, while Cancel leaves through the
				' resume label.
				nCount = nCount + 1
				If nCount > 5 Then
					retVal = MsgBox(I18N(74, "Database busy, could not save, try again?"), CType(MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, MsgBoxStyle), "Cmdconfig_click")
					' 4 is the Retry result of a RetryCancel message box.
					If retVal = 4 Then 'Retry
						nCount = 1
					Else
						GoTo cmdconfig_Click_Resume
					End If
				End If
				Resume 
			Case 3144
				MsgBox(Err.Number & vbCr & ErrorToString & vbCr & mySql, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
				Resume Next
			' The specific message for these errors is chosen only when Erl matches the given line
			' label. Otherwise the raw error text is shown.
			Case 9
				If Erl = 200 Then
                    Dim sPanelSubtype As Object = 0
					Resume Next 
				Else
					MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "Cmdconfig_Click")
				End If
			Case 5
				If Erl = 11 Then
					' unexpected error
                    MsgBox(I18N(297, "Error trying to execute ") & Panel_Type_Rev_ID & sPanelTypeRevId & "Command line must not exceed 128 bytes in length." & sPanelTypeRevId & sPanelTypeRevId & "Your command line is " & Len(Hash_Code) & " bytes long:" & sPanelTypeRevId & "[" & Hash_Code & "]" & sPanelTypeRevId & sPanelTypeRevId & "Try setting up your download.ini file with the following entries and removing /exepath=, /mdbpath=, and /bitmap_path= from your downloader icon" & sPanelTypeRevId & sPanelTypeRevId & "[Programs]" & sPanelTypeRevId & "exepath=<your path>" & sPanelTypeRevId & sPanelTypeRevId & "[database]" & sPanelTypeRevId & "mdbpath=<your path>" & sPanelTypeRevId & sPanelTypeRevId & "[Bitmaps]" & sPanelTypeRevId & "bitmap_path=<your path>", MsgBoxStyle.Information, "Cmdconfig_Click")
					tg_schedule.Focus()
				Else
					MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "Cmdconfig_Click")
				End If
			Case 53, 76
				If Erl = 11 Then
                    MsgBox(I18N(298, "Could not find ") & Panel_Type_Rev_ID & I18N(299, " in directory:") & sPanelTypeRevId & "[" & IIf(Len(PTR_nos) <> 0, PTR_nos, CurDir()) & "]", MsgBoxStyle.Information, "Cmdconfig_Click")
				Else
					MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "Cmdconfig_Click")
				End If
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "Cmdconfig_Click")
		End Select
	End Sub
	''' <summary>
	''' Closes the form and shows any error raised while closing.
	''' </summary>
	Private Sub cmdConfigClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdConfigClose.Click
		
		On Error GoTo cmdConfigClose_Click_Error
		
		Me.Close()
		
cmdConfigClose_Click_Resume: 
		
		Exit Sub
cmdConfigClose_Click_Error: 
		
		'unable to close main screen
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "cmdConfigClose_Click")
		End Select
	End Sub
	
	Private Sub cmdDelStatus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelStatus.Click
		
		On Error GoTo cmdDelStatus_Click_Error
		

        ' When the grid is empty, nothing is selected and the dialog is not opened.
        If (tg_status.Rows.Count > 0) Then
            ' A current-row index of -1 is treated as the first row. An empty grid skips the
            ' dialog entirely.
            intRowCount = tg_status.CurrentRow.Index
            If intRowCount = - 1 Then
                gnStatusInfoRow = 0
                intRowCount = 0
            End If
        Else
            GoTo cmdDelStatus_Click_Resume
        End If
		' The chosen row index is stored in gnStatusInfoRow before the delete dialog opens.
		gnStatusInfoRow = intRowCount
		' A job whose State is 2 is in processing, so deletion is refused and the dialog never
		' opens.
		If mtstatus(intRowCount).State = 2 Then
			MsgBox(I18N(300, "Mass download job is in processing state and cannot be deleted"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			GoTo cmdDelStatus_Click_Resume
		End If
        frmstatusdelete.ShowDialog()
		
		' Rebinding the grid to mDatatable_Status after the dialog closes shows any rows the
		' delete changed.
		tg_status.DataSource = mDatatable_Status
		
		
		
cmdDelStatus_Click_Resume: 
		
		Exit Sub
cmdDelStatus_Click_Error: 
		
		Select Case Err.Number
			' An error 5 skips the failing statement and carries on with the next one.
			Case 5
				Resume Next
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "cmdDelStatus_Click")
				Resume cmdDelStatus_Click_Resume
		End Select
	End Sub
	
	Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
		
		On Error GoTo cmdDetails_Click_Error
		
		Dim IntCntP As Short
		Dim lntCounter As Integer
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Dim IntCntTotal As Short
        Panel1.Visible = True
        Panel1.BringToFront()
		
		Txtgrpname.Visible = True
		' GetTotalPTR fills mPTR_Count and mintPTR_Count, which the loop below reads.
		Call GetTotalPTR()
		
		' ReDim with upper bound mintPTR_Count gives mintPTR_Count + 1 slots, which is enough for
		' every revision to be copied.
		ReDim mPTR_CountFinal(mintPTR_Count)
		
		Dim I As Object
		' Packs only the revisions with a non-zero assigned or to-be-assigned count to the front
		' of mPTR_CountFinal. For example, counts (0,0), (3,0), (0,2) give two entries and
		' IntCntTotal = 2.
		For I = 0 To mintPTR_Count - 1
			If mPTR_Count(I).PTR_ID_Assigned_Count = 0 And mPTR_Count(I).PTR_ID_ToBeAssigned_Count = 0 Then
			Else
				IntCntTotal = IntCntTotal + 1
				mPTR_CountFinal(IntCntTotal - 1).panel_type_rev_id = mPTR_Count(I).panel_type_rev_id
				mPTR_CountFinal(IntCntTotal - 1).PTR_ID_Assigned_Count = mPTR_Count(I).PTR_ID_Assigned_Count
				mPTR_CountFinal(IntCntTotal - 1).PTR_ID_ToBeAssigned_Count = mPTR_Count(I).PTR_ID_ToBeAssigned_Count
			End If
		Next 
		
		' Only the first IntCntTotal entries are meaningful when the dataset is built.
		Call AddDataToDataSet(mPTR_CountFinal, IntCntTotal)
		
		If IntCntTotal > 0 Then
			' Trims the array to exactly the packed entries, keeps their values, and records the
			' count in mintPTR_CountRead.
			ReDim Preserve mPTR_CountFinal(IntCntTotal - 1)
			mintPTR_CountRead = IntCntTotal
			
			tg_panel1.DataSource = mdataSet_TotalAccounts
            tg_panel1_setupcol()
			tg_panel1.Enabled = True
			Me.lblDetails.Text = "Details of Total number of accounts for all Panel Type Revisions."
			vsElastic5.Visible = True
		Else
			MsgBox(I18N(114, "There are no records in this criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
		End If
		
cmdDetails_Click_Resume: 
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		Exit Sub
cmdDetails_Click_Error: 
		
		Select Case Err.Number
			' An error 5 skips the failing statement and carries on with the next one.
			Case 5
				Resume Next
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "CmdDetails_Click")
				Resume cmdDetails_Click_Resume
		End Select
	End Sub
	
	''' <summary>
	''' Handles both paged account grids. Index 0 is the remove-side grid, and any other value is
	''' the assign-side grid.
	''' </summary>
	Private Sub cmdFirstAM_Click(ByVal index As Short)
		
		On Error GoTo cmdFirstAM_Click_Error
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Resets paging to rows 0 to 500 and page 1, then redisplays the grid. g_nPGrpPageNo is
        ' also reset by the group branch of cmdFirstMDll_Click.
        If index = 0 Then
            intGoNextLastAM1 = 0
            lngStartNumAM1 = 0
            lngEndNumAM1 = 500
            Me._txtPageNumberAM_0.Text = 1
            g_nPGrpPageNo = 1
            Call DisplayPanelGrid()
            If mtpanel_count > 0 Then
                ' ReDim without Preserve clears earlier marks and sizes the mark array to the rows
                ' now shown. With no rows, the old array is left as it was.
                ReDim mmarkedRemove(mtpanel_count - 1)
            End If
            ' Next is enabled only when a full 500-row page came back, because a full page means
            ' more rows may follow.
            If (intCounterAM1 = 500 Or mtpanel_count = 500) Then
                Me._cmdNextAM_0.Enabled = True
            Else
                Me._cmdNextAM_0.Enabled = False
            End If
        Else
            intGoNextLastAM2 = 0
            lngStartNumAM2 = 0
            lngEndNumAM2 = 500
            Me._txtPageNumberAM_1.Text = 1
            g_nPGrpPageNo1 = 1
            Call DisplayPanelGrid1()
            If mtpanel_count1 > 0 Then
                ReDim mmarkedAssign(mtpanel_count1 - 1)
            End If
            If (intCounterAM2 = 500 Or mtpanel_count1 = 500) Then
                Me._cmdNextAM_1.Enabled = True
            Else
                Me._cmdNextAM_1.Enabled = False
            End If
        End If
        ' On the first page, First and Previous are disabled and Last stays enabled.
        If index = 0 Then
            Me._cmdLastAM_0.Enabled = True
            Me._cmdPreviousAM_0.Enabled = False
            Me._cmdFirstAM_0.Enabled = False
        Else
            Me._cmdLastAM_1.Enabled = True
            Me._cmdPreviousAM_1.Enabled = False
            Me._cmdFirstAM_1.Enabled = False

        End If

cmdFirstAM_Click_Resume:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
cmdFirstAM_Click_Error: 
		
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "cmdFirstAM")
		End Select
		' Every error is shown and then control goes to the resume label, so the cursor is always
		' restored.
		Resume cmdFirstAM_Click_Resume
	End Sub
	Private Sub cmdFirstMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFirstMDll.Click
		
		On Error GoTo cmdFirstMDll_Click_Error
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' intstatus picks the grid to reload: 2 is groups, 1 is the filtered subscriber list, and
        ' 0 is the status grid. Any other value reloads nothing but still resets the cursor.
        If intstatus = 2 Then
            intGoNextLastGp = 0
            lngStartNumGp = 0
            lngEndNumGp = 500
            g_nPGrpPageNo = 1
            txtPageNumberMDll.Text = 1
            Call displaygroupgrid()
            If (intCounterGp = 500 Or mtGroup_Count = 500) Then
                cmdNextMDll.Enabled = True
            Else
                cmdNextMDll.Enabled = False
            End If
        ElseIf intstatus = 1 Then
            intGoNextLastMI = 0
            lngStartNumMI = 0
            lngEndNumMI = 500
            txtPageNumberMDll.Text = 1
            ' Reruns the subscriber query from the first row, using the current sort, receiver,
            ' begin text, selected revision and the all-revisions check state.
            Call do_sql1(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, 0)
            btnmoreinfo_del.Enabled = True
            ' As with the other grids, Next is enabled only when the page returned exactly 500
            ' rows.
            If (intCounterst = 500 Or gSubscriberPanelcount1 = 500) Then
                cmdNextMDll.Enabled = True
            Else
                cmdNextMDll.Enabled = False
            End If
        ElseIf intstatus = 0 Then
            intGoNextLastSt = 0
            lngStartNumSt = 0
            lngEndNumSt = 500
            txtPageNumberMDll.Text = 1
            Call Displaystatusgrid(1)
            If (intCounterst = 500 Or mtstatus_count = 500) Then
                cmdNextMDll.Enabled = True
            Else
                cmdNextMDll.Enabled = False
            End If
        End If
cmdFirstMDll_Click_Resume:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
cmdFirstMDll_Click_Error:

        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "cmdFirstMDLL_Click")
        End Select
        Resume cmdFirstMDll_Click_Resume
    End Sub

End Class
