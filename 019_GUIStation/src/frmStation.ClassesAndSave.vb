Option Compare Text
Option Strict Off
Option Explicit On

Imports DBPanelServerDNET
Partial Friend Class frmStation
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The button doubles as Delete and Cancel, and its caption decides which. Each check compares
    ''' the caption with the localized text.
    ''' </summary>
    Private Sub cmdDeleteClass_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteClass.Click
        On Error GoTo ErrorRoutine
        Dim lIndex As Integer
        Dim iRet As Short
        Dim lret As Integer

        ' In Delete mode with nothing selected there is nothing to act on. In Cancel mode the
        ' selection does not matter.
        If (lstclass.SelectedIndex < 0) And (cmdDeleteClass.Text = I18N(8, "&Delete")) Then Exit Sub

        If cmdDeleteClass.Text = I18N(8, "&Delete") Then

            strResInfo = mobjCompassErrRes.Description(633)
            ' Cancel leaves the database and the list unchanged.
            If MsgBox(strResInfo & vbLf & vbLf & lstclass.SelectedItem.ToString, MsgBoxStyle.Question Or MsgBoxStyle.OKCancel, MY_CAPTION) = MsgBoxResult.Cancel Then
                lstclass.Focus()
                Exit Sub
            End If

            ' REL.3.0 - Release 3 AddNew & Edit
            lIndex = Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstclass, lstclass.SelectedIndex)
            ' The item data holds the class ID, not the list position. A zero result means the
            ' class was not deleted; the message below treats that as still assigned to accounts.
            lret = mobjStation.deleteClass(lIndex)
            If lret Then
                ' After a delete the list is reloaded and the first entry is selected.
                iRet = Load_Class(False)
                If lstclass.Items.Count <> 0 Then
                    lstclass.SelectedIndex = 0
                End If
            Else
                'Could not delete Class, it is assigned to a customer account(s)! Delete account(s) first then delete this class.
                MsgBox("Could not delete Class (" & lstclass.SelectedItem.ToString _
                    & "), it is assigned to a customer account(s)!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, MY_CAPTION)
                lstclass.Focus()
                Exit Sub
            End If

            ' When the last class is gone, the strNone placeholder with m_lNoneClassId keeps the
            ' list from being empty. Display_Mode then disables Edit and Delete because only the
            ' placeholder remains.
            If lstclass.Items.Count = 0 Then
                lstclass.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(strNone, m_lNoneClassId))
                Display_Mode()
            End If

        Else
            ' Cancel caption: leave add/edit mode without saving and restore the display-mode
            ' tooltips.
            Display_Mode()
            ToolTip1.SetToolTip(cmdEditClass, I18N("frmStation.cmdEditClass.Tooltip", "Select ot edit the current class."))
            ToolTip1.SetToolTip(cmdDeleteClass, I18N("frmStation.cmdDeleteClass.Tooltip", "Select to delete current class."))
        End If

        SetListboxScrollbar(lstclass)

ExitRoutine:
        Exit Sub
ErrorRoutine:
        Select Case Err.Number
            ' Error 904 means the delete would leave no valid class. It gets its own message
            ' instead of the generic error display.
            Case 904
                'Error 904: You cannot delete all classes. You must have at least one valid class.
                strResInfo = mobjCompassErrRes.Description(634)
                MsgBox(strResInfo, MsgBoxStyle.Exclamation, MY_CAPTION)
                Resume ExitRoutine
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdDeleteClass_Click")
                Resume ExitRoutine
        End Select
        Resume ExitRoutine
        Resume
    End Sub


	''' <summary>
	''' The button doubles as Edit and Save. The first click in Edit mode loads the selected name
	''' into txtclass; the next click validates and saves.
	''' </summary>
	Private Sub cmdEditClass_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditClass.Click
        On Error GoTo ErrorRoutine
        Dim lIndex As Integer
        Dim lRet As Integer
        Dim i As Short
        Dim lstItemCount As Integer
        Dim strUCase As String
        Dim Duplicate As Boolean
        Dim lNewIndex As Integer

        If (cmdEditClass.Text = I18N(72, "&Edit")) Then
            If (lstclass.SelectedIndex < 0) Then
                Exit Sub
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object save_index. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                save_index = lstclass.SelectedIndex
                ToolTip1.SetToolTip(cmdEditClass, I18N("frmStation.cmdEditClassAdd.Tooltip", "Save changes to the current class."))
                ToolTip1.SetToolTip(cmdDeleteClass, I18N("frmStation.cmdDeleteClassAdd.Tooltip", "Cancel changes to current class."))
                Add_Edit_Mode()

                txtclass.Text = Trim(Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstclass, lstclass.SelectedIndex))
                ' True means the selected class is being renamed. False is handled as adding a new
                ' class.
                mClassEditMode = True 'REL.3.0 - Release 3 fix
                txtclass.Focus()
                Exit Sub
            End If
        End If

        'valid class
        Dim newclass As String

        newclass = Trim(txtclass.Text)
        ' The list is reloaded before the duplicate checks below run against it.
        lstItemCount = Load_Class(False)

        strUCase = UCase(newclass)

        ' Option Compare Text already makes this comparison case-insensitive, so any casing of
        ' strNone is rejected.
        If strUCase = UCase(strNone) Then
            If g_IsPAC Then
                MsgBox(I18N(115, "Please enter a valid Class name ! It cannot be 'Unassigned' !"), MsgBoxStyle.Information, MY_CAPTION)
            Else
                MsgBox(I18N(73, "Please enter a valid Class name ! It cannot be 'None' !"), MsgBoxStyle.Information, MY_CAPTION)
            End If
            txtclass.Focus()
            Exit Sub
        End If
        If Len(newclass) = 0 Then
            strResInfo = mobjCompassErrRes.Description(635)
            MsgBox(strResInfo, MsgBoxStyle.Information, MY_CAPTION)
            txtclass.Focus()
            Exit Sub
        End If

        'if this is a Add, make sure the class name does not clash with an existing one.
        If Not mClassEditMode Then
            ' LB_FINDSTRINGEXACT with -1 searches the whole list, ignoring case, and returns -1
            ' when there is no match.
            lRet = mobjGUI.GUISendMessagebyString(CInt(lstclass.Handle.ToInt32), CShort(LB_FINDSTRINGEXACT), -1, newclass)
            If (lRet <> -1) Then
                Sprintf(strResInfo, I18N(74, "Class name %s is already in use, Please enter a different name !"), newclass)
                MsgBox(strResInfo, MsgBoxStyle.Exclamation, MY_CAPTION)
                txtclass.Focus()
                Exit Sub
            End If
            ' REL.3.0 - Release 3 AddNew & Edit
            lIndex = mobjStation.AddNewClass(newclass)
        Else
            Duplicate = False
            ' Every entry except the one being renamed is compared. Renaming a class to its own
            ' name, or to a different casing of it such as "Fire" to "FIRE", is accepted.
            For i = 0 To lstclass.Items.Count - 1 Step 1
                If (i <> lstclass.SelectedIndex And Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstclass, i) = newclass) Then
                    Duplicate = True
                End If
            Next i

            If (Duplicate) Then
                Sprintf(strResInfo, I18N(74, "Class name %s is already in use, Please enter a different name !"), newclass)
                MsgBox(strResInfo, MsgBoxStyle.Exclamation, MY_CAPTION)
                ' On a duplicate the text box goes back to the stored name of the selected class.
                txtclass.Text = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstclass, lstclass.SelectedIndex)
                txtclass.Focus()
                Exit Sub
            End If
            ' REL.3.0 - Release 3 AddNew & Edit
            lIndex = Microsoft.VisualBasic.Compatibility.VB6.GetItemData(lstclass, lstclass.SelectedIndex)
        End If

        'check for database integrity - VirtualClass.fld_class_ID may not be empty
        'if there are null pointers in this table then return an error.
        If lIndex <= 0 Then
            ' A class ID of zero or less is reported with the ID appended, and nothing is written.
            strResInfo = mobjCompassErrRes.Description(637)
            MsgBox(strResInfo & " " & lIndex & ".", MsgBoxStyle.Critical)
        Else
            ' Only a -1 result continues to the list updates. Any other value jumps to
            ' ExitRoutine, and the list is left as it was.
            lRet = mobjStation.UpdateClass(lIndex, newclass)
            If lRet <> -1 Then GoTo ExitRoutine
            ' In non-PAC mode the strNone placeholder at the top is removed once a real class
            ' exists. Otherwise AddRemoveNone handles it.
            If Not g_IsPAC Then
                If UCase(Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstclass, 0)) = UCase(strNone) Then
                    lstclass.Items.RemoveAt(0)
                Else
                    AddRemoveNone()
                End If
            End If

            If Not mClassEditMode Then
                ' The class ID is stored as item data so Edit and Delete can map the entry back to
                ' the database. The new entry is then selected by name.
                lNewIndex = lstclass.Items.Add(newclass)
                Microsoft.VisualBasic.Compatibility.VB6.SetItemData(lstclass, lNewIndex, lIndex)
                lRet = mobjGUI.GUISendMessagebyString(CInt(lstclass.Handle.ToInt32), CShort(LB_FINDSTRINGEXACT), -1, newclass)
                If lRet <> -1 Then
                    lstclass.SelectedIndex = lRet
                End If
            Else
                Microsoft.VisualBasic.Compatibility.VB6.SetItemString(lstclass, lstclass.SelectedIndex, newclass)
                ' After a rename the list text is updated and then reloaded.
                lRet = Load_Class(True)
            End If

            ' This keeps the invariant that the list never ends up empty: the placeholder is added
            ' when it is.
            If lstclass.Items.Count <= 0 Then
                lNewIndex = lstclass.Items.Add(strNone)
                Microsoft.VisualBasic.Compatibility.VB6.SetItemData(lstclass, lNewIndex, m_lNoneClassId)
                ToolTip1.SetToolTip(cmdEditClass, I18N("frmStation.cmdEditClass.Tooltip", "Select ot edit the current class."))
                ToolTip1.SetToolTip(cmdDeleteClass, I18N("frmStation.cmdDeleteClass.Tooltip", "Select to delete current class."))
            End If

            SetListboxScrollbar(lstclass)
        End If

ExitRoutine:
        ' Every exit path, including errors and a failed update, returns the form to display mode.
        Display_Mode()
        Exit Sub
ErrorRoutine:
        DisplayErrorMsg(Err.Number, Err.Description, "cmdEditClass_Click")
        Resume ExitRoutine
        Resume
    End Sub


	Private Sub cmdLoadDef_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

	End Sub


	Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdok.Click
        ' Errors from here on go to ErrorRoutine1. It logs them, shows the error message, and the
        ' form stays open.
        On Error GoTo ErrorRoutine1
        Dim returncode As Integer
        Dim strMSG As String
        Dim i As Short
        Dim field1 As String
        Dim field2 As String

        ' The main CSID must be exactly 8 characters after trimming. Nothing is saved until it is.
        If Len(Trim(txtcsid.Text)) <> 8 Then
            strResInfo = mobjCompassErrRes.Description(638)
            MsgBox(strResInfo, MsgBoxStyle.Critical, MY_CAPTION)
            txtcsid.Focus()
            GoTo ExitRoutine
        End If

        ' Every later exit passes through ExitRoutine, which restores the default cursor.
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'validate user defined field1 & field2
        If (txtfield1.Text = vbNullString Or txtfield2.Text = vbNullString) Then
            'Column fields can not be empty ! Default value(s) will be restored !
            strMSG = I18N(75, "User defined fields can not be empty ! Default value(s) will be restored !")
        ElseIf (Trim(txtfield1.Text) = vbNullString Or Trim(txtfield2.Text) = vbNullString) Then
            'Column fields cannot contain only Space characters ! Default value(s) will be restored !
            strMSG = I18N(76, "User defined fields cannot contain only Space characters ! Default value(s) will be restored !")
        End If

        ' strMSG stays empty unless a caption is empty or all spaces. OK continues with the
        ' defaults; Cancel focuses the first blank field.
        If strMSG <> vbNullString Then
            If MsgBox(strMSG & vbCrLf & I18N(77, "Do you want to continue ?"), MsgBoxStyle.OKCancel Or MsgBoxStyle.Question, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                If Trim(txtfield1.Text) = vbNullString Then
                    txtfield1.Focus()
                Else
                    txtfield2.Focus()
                End If
                GoTo ExitRoutine
            End If
        End If

        ' An empty or all-space caption is replaced by the localized default and written back to
        ' the text box, so the form shows what gets stored.
        If txtfield1.Text = "" Then
            field1 = I18N(78, "User_Defined_Field1")
            txtfield1.Text = field1
        ElseIf Trim(txtfield1.Text) = vbNullString Then
            field1 = I18N(78, "User_Defined_Field1")
            txtfield1.Text = field1
        Else
            field1 = Trim(txtfield1.Text)
        End If

        If txtfield2.Text = "" Then
            field2 = I18N(79, "User_Defined_Field2")
            txtfield2.Text = field2
        ElseIf Trim(txtfield2.Text) = vbNullString Then
            field2 = I18N(79, "User_Defined_Field2")
            txtfield2.Text = field2
        Else
            field2 = Trim(txtfield2.Text)
        End If

        'UPDATE THE CORPORATE RECORD FIRST AND SET THE VALUES BACK
        'BECAUSE THERE IS A TRIGGER WHICH UPDATES OTHER STATIONS
        'WITHE INFORMATION FROM THIS CORPORATE RECORD

        ' REL.3.0 - Release 3 AddNew & Edit
        mRecStationCorp.Fields("CSID").Value = Trim(txtcsid.Text)
        mRecStationCorp.Fields("user_field1_caption").Value = Trim(field1)
        mRecStationCorp.Fields("user_field2_caption").Value = Trim(field2)
        mRecStationCorp.Fields("long_dist_access").Value = Trim(TxtLongDistAccess.Text)
        mRecStationCorp.Fields("long_dist_carrier").Value = Trim(TxtLongDistCarrier.Text)
        ' CShort(True) is -1, so Abs gives 1 when checked and 0 when unchecked.
        mRecStationCorp.Fields("Write_CSID_on_Download").Value = System.Math.Abs(CShort(chkCSID.Checked))
        If Corp320p1 Then
            ' List position i - 2 maps to field CSID & i. For example, three entries fill CSID2,
            ' CSID3 and CSID4. Entries equal to sNA store DBNull; all others must be exactly 8
            ' characters. The error message shows the field number i, not the list position.
            For i = 2 To lstCorpCSID.Items.Count + 1
                If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCorpCSID, i - 2) <> sNA Then
                    'UPGRADE_WARNING: Len has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                    If Len(Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCorpCSID, i - 2)) <> 8 Then
                        strResInfo = mobjCompassErrRes.Description(639)
                        MsgBox(strResInfo & i, MsgBoxStyle.Critical, MY_CAPTION)
                        lstCorpCSID.SelectedIndex = i - 2
                        lstCorpCSID.Focus()
                        GoTo ExitRoutine
                    End If
                    mRecStationCorp.Fields("CSID" & i).Value = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCorpCSID, i - 2)
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object mRecStationCorp.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mRecStationCorp.Fields("CSID" & i).Value = System.DBNull.Value
                End If
            Next i
        End If
        ' The corporate record gets this value as a string, while the station record gets it
        ' unconverted.
        mRecStationCorp.Fields("Allow_unattended_modes").Value = CStr(mAllow_unattended_modes)

        ' returncode is overwritten by the station update below, so only that result decides the
        ' message after saving.
        returncode = mobjStation.UpdateDetail_Corp(mRecStationCorp)

        ' REL.3.0 - Release 3 AddNew & Edit
        mRecStation.Fields("CSID").Value = Trim(txtcsid.Text)
        mRecStation.Fields("user_field1_caption").Value = Trim(field1)
        mRecStation.Fields("user_field2_caption").Value = Trim(field2)
        mRecStation.Fields("long_dist_access").Value = Trim(TxtLongDistAccess.Text)
        mRecStation.Fields("long_dist_carrier").Value = Trim(TxtLongDistCarrier.Text)
        mRecStation.Fields("Write_CSID_on_Download").Value = System.Math.Abs(CShort(chkCSID.Checked))
        mRecStation.Fields("allow_unattended_modes").Value = mAllow_unattended_modes

        For i = 2 To lstCSID.Items.Count + 1
            If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCSID, i - 2) <> sNA Then
                'UPGRADE_WARNING: Len has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                If Len(Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCSID, i - 2)) <> 8 Then
                    strResInfo = mobjCompassErrRes.Description(639)
                    MsgBox(strResInfo & i, MsgBoxStyle.Critical, MY_CAPTION)
                    lstCSID.SelectedIndex = i - 2
                    lstCSID.Focus()
                    GoTo ExitRoutine
                End If
                ' REL.3.0 - Release 3 AddNew & Edit
                mRecStation.Fields("CSID" & i).Value = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCSID, i - 2)
            Else
                mRecStation.Fields("CSID" & i).Value = System.DBNull.Value
            End If
        Next i
        ' Both detail records are saved before the statement below copies values from Station_ID
        ' 1.
        returncode = mobjStation.UpdateDetail(mRecStation)

        'update other stations DS_Utility_Enabled = 1
        Dim cnADO As DBPanelServerDNET.clsDisconnectedRecordset
        cnADO = New DBPanelServerDNET.clsDisconnectedRecordset

        If Not (cnADO Is Nothing) Then
            Dim strSQLString As String
            '130899 write_csid_on_download should be set to same value for all stations
            'v.5.1 - CRQ000000002765 copy CSID and Write CSID of download from station 1 - replicate first station's settings to others
            strSQLString = "Update station  " & _
                        "SET CSID = (SELECT     CSID " & _
                                        "FROM          station AS station_2 " & _
                                        "WHERE      (Station_ID = 1)), " & _
                                        "Write_CSID_on_Download = (SELECT     Write_CSID_on_Download  " & _
                                        "FROM          station AS station_1  " & _
                                        "WHERE      (Station_ID = 1))"
            'v.5.1 - End of update for CRQ000000002765 
            Call LogTraceInfo(0, "GUIStationData->frmStation->cmdOK_Click", "b4 query execution = " & strSQLString)
            ' The statement has no WHERE clause, so every station row, including the one just
            ' saved, takes the CSID and Write_CSID_on_Download of Station_ID 1.
            cnADO.Execute(strSQLString)
            Call LogTraceInfo(0, "GUIStationData->frmStation->cmdOK_Click", "After query execution = " & strSQLString)

        End If
        'UPGRADE_NOTE: Object cnADO may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        cnADO = Nothing
        ' -1 is treated as success. Any other result shows message 640, but the form still closes.
        If returncode <> -1 Then
            strResInfo = mobjCompassErrRes.Description(640)
            MsgBox(strResInfo, , vbNullString)
        End If

        Me.Close()
ExitRoutine:
        'UPGRADE_NOTE: Object cnADO may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not (cnADO Is Nothing) Then cnADO = Nothing
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrorRoutine1:
        Call LogTraceError(0, "GUIStationData->frmStation->cmdOK_Click", Err.Description, Err.Number)
        DisplayErrorMsg(Err.Number, Err.Description, "cmdok_click")
        GoTo ExitRoutine
ErrorRoutine:
        DisplayErrorMsg(Err.Number, Err.Description, "cmdok_click")
        Resume ExitRoutine
        Resume
	End Sub

    Public Sub SetComponent(ByRef CurrentSession As SessionServer.clsSession)
        If Not CurrentSession Is Nothing Then
            mobjSession = CurrentSession
            mSessionOperator = CurrentSession.Operator_Renamed
            mobjStation = CurrentSession.Station
        End If
    End Sub

    Private Sub cmdAddClass_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddClass.Click
        ToolTip1.SetToolTip(cmdEditClass, I18N("frmStation.cmdEditClassAdd.Tooltip", "Save changes to the current class."))
        ToolTip1.SetToolTip(cmdDeleteClass, I18N("frmStation.cmdDeleteClassAdd.Tooltip", "Cancel changes to current class."))
        Add_Edit_Mode()
        mClassEditMode = False
        txtclass.Text = ""
        txtclass.Focus()
    End Sub

    ' The inverse of Display_Mode: only the class text box and its Save/Cancel buttons stay usable.
    Private Sub Add_Edit_Mode()
        cmdAddClass.Visible = False
        Microsoft.VisualBasic.Compatibility.VB6.SetDefault(cmdEditClass, True)
        cmdEditClass.Text = I18N("frmStation.cmdEditClass.Save", "&Save")
        cmdDeleteClass.Text = I18N(3, "&Cancel")
        cmdEditClass.Enabled = True
        cmdDeleteClass.Enabled = True
        txtclass.Enabled = True
        lstclass.Enabled = False
        lstCSID.Enabled = False
        _cmdAddCSID_0.Enabled = False
        _cmdAddCSID_1.Enabled = False
        _cmdAddCSID_2.Enabled = False
        lstCorpCSID.Enabled = False
        _cmdAddCSID_3.Enabled = False
        _cmdAddCSID_4.Enabled = False
        _cmdAddCSID_5.Enabled = False
        txtcsid.Enabled = False
        txtfield1.Enabled = False
        txtfield2.Enabled = False
        TxtLongDistAccess.Enabled = False
        VSERedialer.Enabled = False
        vseUnattended.Enabled = False
        chkUnsolicited.Enabled = False
        chkUnattended.Enabled = False
        cmdok.Enabled = False
        cmdcancel.Enabled = False
    End Sub

    Private Sub Display_Mode()
        'lost focus temporarily
        On Error GoTo ErrorRoutine

        ' Display mode re-enables everything that add/edit mode or CSID editing disabled.
        lstCSID.Enabled = True
        _cmdAddCSID_0.Enabled = True
        _cmdAddCSID_1.Enabled = True
        _cmdAddCSID_2.Enabled = True

        lstCorpCSID.Enabled = True
        _cmdAddCSID_3.Enabled = True
        _cmdAddCSID_4.Enabled = True
        _cmdAddCSID_5.Enabled = True

        cmdAddClass.Visible = True
        Microsoft.VisualBasic.Compatibility.VB6.SetDefault(cmdAddClass, True)

        'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        cmdEditClass.Text = I18N(72, "&Edit")
        'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        cmdDeleteClass.Text = I18N(8, "&Delete")

        'This is to display previous values in the forms...
        'previous values was saved in StationSet() at form_activate
        '
        '071499 We no longer reset the form after cancel or updating the database from the form.
        'The reason is that since the recordset is constantly updated when the database is updated, there is
        'no need to repopulate the form which is filled with data from the recordset.

        '081199 fix bug no. 302
        txtclass.Text = ""
        ' Test Case 195 Engineering Test 1 Error 528 -  121700

        '070199 a recordset is open and controls are attached to it, there is no availability
        ' to populate the listbox here, lstclass can only be repopulated after the database is updated
        ' from this form.

        'lost focus temporarily
        txtclass.Enabled = False
        lstclass.Enabled = True
        txtcsid.Enabled = True
        txtfield1.Enabled = True
        txtfield2.Enabled = True
        TxtLongDistAccess.Enabled = True
        VSERedialer.Enabled = True
        VSERedialer.Refresh()
        ' The unattended controls are enabled only when mAllow_unattended_modes_not_in_database is
        ' False.
        If Not mAllow_unattended_modes_not_in_database Then
            vseUnattended.Enabled = True
            chkUnsolicited.Enabled = True
            chkUnattended.Enabled = True
        End If

        cmdok.Enabled = True
        cmdcancel.Enabled = True
        VSEcaption.Refresh() ' REL.3.0 - RTNS Rel 3.0 Item 3340

        vseForm.Refresh()
        lstclass.Focus() 'bring focus into the list box so user can start selecting

        ' Edit and Delete stay disabled when the list is empty or holds only the strNone
        ' placeholder.
        If (lstclass.Items.Count = 0 Or (lstclass.Items.Count = 1 And (lstclass.Text = strNone Or Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstclass, 0) = strNone))) Then
            cmdEditClass.Enabled = False
            cmdDeleteClass.Enabled = False
        Else
            cmdEditClass.Enabled = True
            EnableDeleteButton((True))
        End If

ExitRoutine:
        Exit Sub

ErrorRoutine:
        Select Case Err.Number
            ' Error 5 skips the failing statement and continues, so the rest of the controls are
            ' still reset.
            Case 5
                Resume Next
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "frmStation.Display_Mode")
                Resume ExitRoutine
        End Select
    End Sub


    ''' <summary>
    ''' A nonzero EnableState locks the rest of the form while txtCSIDn is edited. Not is bitwise on
    ''' Short, so the caller must pass -1 or 0. Not 1 is -2, which still counts as True and would
    ''' leave the other controls enabled.
    ''' </summary>
    Private Sub EnableCSIDn(ByRef EnableState As Short)
        VSEclass.Enabled = Not EnableState
        VSEcaption.Enabled = Not EnableState
        cmdAddClass.Enabled = Not EnableState
        cmdEditClass.Enabled = Not EnableState
        EnableDeleteButton(CBool(Not EnableState))
        cmdok.Enabled = Not EnableState
        cmdcancel.Enabled = Not EnableState
        txtCSIDn.Enabled = CBool(EnableState)

        _cmdAddCSID_3.Enabled = Not EnableState
        _cmdAddCSID_4.Enabled = Not EnableState ' disable cancel and ok so they cannot accept changes
        _cmdAddCSID_5.Enabled = Not EnableState

        TxtLongDistAccess.Enabled = Not EnableState
        VSERedialer.Enabled = Not EnableState
        VSERedialer.Refresh()

        If Not mAllow_unattended_modes_not_in_database Then
            vseUnattended.Enabled = Not EnableState
            chkUnattended.Enabled = Not EnableState
            chkUnsolicited.Enabled = Not EnableState
        End If

        ' The tooltip text is kept in Tag between pipes. It switches to OK/Cancel wording while
        ' editing and back to Edit/Delete afterwards.
        If EnableState Then
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            _cmdAddCSID_1.Tag = "|" & I18N(80, "Select OK to accept alternative CSID entered.") & "|"
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            _cmdAddCSID_2.Tag = "|" & I18N(81, "Select Cancel to not accept alternative CSID entered.") & "|"
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            _cmdAddCSID_1.Tag = "|" & I18N(82, "Edit an alternative CSID.") & "|"
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            _cmdAddCSID_2.Tag = "|" & I18N(83, "Delete an alternative CSID.") & "|"
        End If
    End Sub

    ''' <summary>
    ''' This is the same locking as EnableCSIDn, for txtCorpCSIDn. The same -1 or 0 rule applies to
    ''' EnableState.
    ''' </summary>
    Private Sub EnableCorpCSIDn(ByRef EnableState As Short)
        VSEclass.Enabled = Not EnableState
        VSEcaption.Enabled = Not EnableState
        cmdAddClass.Enabled = Not EnableState
        cmdEditClass.Enabled = Not EnableState
        EnableDeleteButton(CBool(Not EnableState))
        cmdok.Enabled = Not EnableState
        cmdcancel.Enabled = Not EnableState
        txtCorpCSIDn.Enabled = CBool(EnableState)
        _cmdAddCSID_0.Enabled = Not EnableState
        _cmdAddCSID_1.Enabled = Not EnableState ' disable cancel and ok so they cannot accept changes
        _cmdAddCSID_2.Enabled = Not EnableState
        TxtLongDistAccess.Enabled = Not EnableState
        VSERedialer.Enabled = Not EnableState
        VSERedialer.Refresh()

        If Not mAllow_unattended_modes_not_in_database Then
            vseUnattended.Enabled = Not EnableState
            chkUnattended.Enabled = Not EnableState
            chkUnsolicited.Enabled = Not EnableState
        End If

        If EnableState Then
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            _cmdAddCSID_4.Tag = "|" & I18N(19, "Select OK to accept alternative CSID entered.") & "|"
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            _cmdAddCSID_5.Tag = "|" & I18N(20, "Select Cancel to not accept alternative CSID entered.") & "|"
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            _cmdAddCSID_4.Tag = "|" & I18N(21, "Edit an alternative CSID.") & "|"
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            _cmdAddCSID_5.Tag = "|" & I18N(22, "Delete an alternative CSID.") & "|"
        End If
    End Sub
End Class
