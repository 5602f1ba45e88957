' Reacts to the three sort/criteria drop-downs of the mass-download form and to the activity-log
' button. Each combo handler reads the selected index and reshapes its search panel. Low indices
' show a "begins with" text box whose label and Tag come from the item text. Higher indices either
' hide that box or swap in a pair of date pickers. Tags hold pipe-delimited label and help text,
' and the matching search button's Tag gets the hint. The first combo also reruns the query
' through do_sql1 and resets tooltips, while the activity-log button copies the selected grid row
' into shared globals before opening frmUBCommands modally.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index bands here: 0 is Acct #, 1 to 8 take their field name from the item text, 9 to 11 hide
    ''' and clear the text box, and 12 or more leaves the controls as they were. Grid and query work
    ''' happens only when Frmcustomer's optView_2 is checked and moreinfo is 1. The tooltip block at
    ''' the end runs on every change made outside initialization.
    ''' </summary>
    Private Sub cmbsort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbsort.SelectedIndexChanged
        Dim ii As Short
        Dim rowIndex As Short
        ' Returning while IsInitializing is set means that filling the list during form setup does
        ' not trigger queries or control changes.
        If IsInitializing Then Exit Sub
        rowIndex = cmbsort.SelectedIndex
        If Frmcustomer.optView_2.Checked Then
            If moreinfo = 1 Then
                If tg_moreinfo.Rows.Count > 0 Then
                    If rowIndex = 0 Then
                        txtbegin.Visible = True
                        txtbegin.Tag = "Acct # Begins with"
                        Label4.Text = "Acct # Begins with"
                        ' The Tag format is "label|help|": the label written above gets a pipe,
                        ' the help text and a closing pipe. The search button's Tag gets "|hint|",
                        ' so its first field is empty.
                        txtbegin.Tag = txtbegin.Tag & "|" & I18N(141, "Enter the start of an Acct # to search for.") & "|"
                        _cmdsrch_2.Tag = "|" & I18N(142, "Begins search using Receiver group and Acct # criteria. ") & "|"
                    ElseIf rowIndex < 9 Then
                        Dim newstring As String
                        txtbegin.Visible = True
                        ' Mid is 1-based, so the field name is the item text from its fifth
                        ' character on. An item "abcdZip Code" gives "Zip Code", which then fills
                        ' the label, the Tag and the button hint.
                        newstring = VB.Mid(VB6.GetItemString(cmbsort, rowIndex), 5)
                        Label4.Text = newstring & I18N(143, " Begins with")
                        txtbegin.Tag = newstring & I18N(143, " Begins with")
                        txtbegin.Tag = txtbegin.Tag & "|" & I18N(144, "Enter the start of a ") & newstring & " to search for." & "|"
                        _cmdsrch_2.Tag = "|" & I18N(146, "Begins search using Receiver group and ") & newstring & " criteria. |"
                    ElseIf rowIndex < 12 Then
                        Dim newstring As String
                        ' Indices 9 to 11 search without a typed prefix, so the box is hidden and
                        ' emptied, and the do_sql1 call below receives an empty prefix.
                        txtbegin.Visible = False
                        txtbegin.Text = ""
                        newstring = VB.Mid(VB6.GetItemString(cmbsort, rowIndex), 5)
                        _cmdsrch_2.Tag = "|" & I18N(146, "Begins search using Receiver group and ") & newstring & " criteria. |"
                    End If
                    ' Runs after the visibility and Tag changes for every band, including index 12
                    ' and up, where nothing above changed.
                    set_txtbegin_length()
                    tg_moreinfo.Enabled = True
                    tg_moreinfo.Focus()
                    vseSearch.Refresh()
                    For ii = 1 To Len(cmbsort.Text)
                        If VB.Mid(cmbsort.Text, ii, 3) = " - " Then
                            Exit For
                        End If
                    Next ii
                End If
                ' Runs whenever the view and moreinfo checks pass, even when the grid had no rows.
                ' It passes the raw selected index, the receiver group, the typed prefix (empty
                ' for indices 9 to 11), the panel type revision id and the revisions checkbox
                ' state.
                do_sql1(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, 0)
            End If
        End If
        ' Tooltips are set outside the view checks. Indices 6 and 7 build their text from
        ' muser_field1 and muser_field2 without I18N, and indices 9 and up keep whatever tooltip
        ' was set before.
        Select Case rowIndex
            Case 0
                ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2Acct#.Tooltip", "Begins search using Receiver group and Acct # criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbegin Acct#.Tooltip", "Enter the start of an Acct # to search for."))
            Case 1
                ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2LastName.Tooltip", "Begins search using Receiver group and Last Name criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbeginLastName.Tooltip", "Enter the start of an Last Name to search for."))
            Case 2
                ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2Status.Tooltip", "Begins search using Receiver group and Status criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbeginStatus.Tooltip", "Enter the start of an Status to search for."))
            Case 3
                ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2ZipCode.Tooltip", "Begins search using Receiver group and Zip Code criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbeginZipCode.Tooltip", "Enter the start of an Zip Code to search for."))
            Case 4
                ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2Business.Tooltip", "Begins search using Receiver group and Business criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbeginBusiness.Tooltip", "Enter the start of an Business to search for."))
            Case 5
                ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2PanelPhone.Tooltip", "Begins search using Receiver group and Panel Phone criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbeginPanelPhone.Tooltip", "Enter the start of an Panel Phone to search for."))
            Case 6
                ToolTip1.SetToolTip(_cmdsrch_2, "Begins search using Receiver group and " & muser_field1 & " criteria.")
                ToolTip1.SetToolTip(txtbegin, "Enter the start of an " & muser_field1 & " to search for.")
            Case 7
                ToolTip1.SetToolTip(_cmdsrch_2, "Begins search using Receiver group and " & muser_field2 & " criteria.")
                ToolTip1.SetToolTip(txtbegin, "Enter the start of an " & muser_field2 & " to search for.")
            Case 8
                ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2RetryCount.Tooltip", "Begins search using Receiver group and Retry Count criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbeginRetryCount.Tooltip", "Enter the start of an Retry Count to search for."))
        End Select
    End Sub

    ''' <summary>
    ''' Sets up the first panel's criteria only when modifyflag is 1. Index 0 is Acct #, 1 to 7 are
    ''' a text prefix named from the item text, 8 to 11 are a date range, and 12 or more changes
    ''' nothing before the shared steps at the end.
    ''' </summary>
    Private Sub cmbsort1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbsort1.SelectedIndexChanged

        Dim ii As Short
        Dim rowIndex As Short
        Dim ch As Object

        If IsInitializing Then Exit Sub
        rowIndex = cmbsort1.SelectedIndex
        If modifyflag = 1 Then
            If rowIndex = 0 Then
                _CSDate1_0.Visible = False
                _CSDate1_1.Visible = False
                ' Clearing txtstart1 and txtend1 removes values left over from an earlier
                ' date-mode choice.
                txtstart1 = "" : txtend1 = ""
                Label6.Text = "Rcvr#"
                txtbegin2.Visible = True
                Label8.Visible = True
                txtbegin2.Tag = I18N(140, "Acct # Begins with")
                Label8.Text = I18N(140, "Acct # Begins with")
                txtbegin2.Tag = txtbegin2.Tag & "|" & I18N(141, "Enter the start of an Acct # to search for.") & "|"
                _cmdsearch1_0.Tag = "|" & I18N(142, "Begins search using Receiver group and Acct # criteria. ") & "|"
            ElseIf rowIndex < 8 Then
                Dim strTemp As String
                Label8.Visible = True
                _CSDate1_0.Visible = False
                _CSDate1_1.Visible = False
                txtstart1 = "" : txtend1 = ""
                txtbegin2.Visible = True
                strTemp = VB.Mid(VB6.GetItemString(cmbsort1, rowIndex), 5)
                Label6.Text = "Rcvr#"
                txtbegin2.Tag = strTemp & " Begins with"
                Label8.Text = strTemp & " Begins with"
                txtbegin2.Tag = txtbegin2.Tag & "|" & I18N(144, "Enter the start of a ") & strTemp & " to search for." & "|"
                _cmdsearch1_0.Tag = "|" & I18N(146, "Begins search using Receiver group and ") & strTemp & " criteria. |"
            ElseIf rowIndex < 12 Then
                Dim strTemp As String
                txtbegin2.Visible = False
                txtbegin2.Text = ""
                _CSDate1_0.Visible = True
                _CSDate1_1.Visible = True
                ' Defaults the range to two days back through one day ahead of the current time.
                ' For example, picking at noon gives a start of noon two days ago and an end of
                ' noon tomorrow.
                _CSDate1_0.Value = Now.AddDays(-2)
                _CSDate1_1.Value = Now.AddDays(1)
                ' Mid is 1-based, so start 5 drops the first four characters of the item text, as
                ' in the other branches.
                strTemp = VB.Mid(VB6.GetItemString(cmbsort1, rowIndex), 5)
                ' Label6 and Label8 act as the start and end date captions in this mode. The text
                ' branches set them back to "Rcvr#" and the prefix caption.
                Label6.Text = "Start Date"
                Label8.Text = "End Date"
                _cmdsearch1_0.Tag = "|" & I18N(146, "Begins search using Receiver group and ") & strTemp & " criteria. |"
            End If
            set_txtbegin_length1()
            If ch = 1 Then
                tg_panel_0.Enabled = True
                tg_panel_0.Focus()
                ch = 0
            End If
            ' The refresh button is enabled after any selection change while modifyflag is 1,
            ' whatever band was chosen.
            cmdSortRefresh1.Enabled = True
            For ii = 1 To Len(cmbsort1.Text)
                If VB.Mid(cmbsort1.Text, ii, 3) = " - " Then
                    Exit For
                End If
            Next ii
            If rowIndex >= 5 Then
                rowIndex = rowIndex + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as cmbsort1 for the second panel, using txtbegin1, Label7, Label9
    ''' and the _CSDate2 pickers. Here the date band is only 8 to 10, and index 11 returns to text
    ''' mode.
    ''' </summary>
    Private Sub cmbsort2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbsort2.SelectedIndexChanged

        Dim ii As Short
        Dim rowIndex As Short
        Dim ch As Object
        If IsInitializing Then Exit Sub
        rowIndex = cmbsort2.SelectedIndex
        If modifyflag = 1 Then
            If rowIndex = 0 Then
                _CSDate2_0.Visible = False
                _CSDate2_1.Visible = False
                txtstart2 = "" : txtend2 = ""
                txtbegin1.Visible = True
                Label9.Visible = True
                Label7.Text = "Rcvr#"
                txtbegin1.Tag = "Acct # Begins with"
                Label9.Text = "Acct # Begins with"
                txtbegin1.Tag = txtbegin1.Tag & "|" & I18N(141, "Enter the start of an Acct # to search for.") & "|"
                _cmdsearch_0.Tag = "|" & I18N(142, "Begins search using Receiver group and Acct # criteria. ") & "|"
            ElseIf rowIndex < 8 Then
                Dim strTemp As String
                _CSDate2_0.Visible = False
                _CSDate2_1.Visible = False
                txtstart2 = "" : txtend2 = ""
                txtbegin1.Visible = True
                Label9.Visible = True
                strTemp = VB.Mid(VB6.GetItemString(cmbsort2, rowIndex), 5)
                txtbegin1.Tag = strTemp & " Begins with"
                Label7.Text = "Rcvr#"
                Label9.Text = strTemp & " Begins with"
                ' Uses I18N ids 126 and 128 for the help and hint phrases, where the other two
                ' combos use 144 and 146.
                txtbegin1.Tag = txtbegin1.Tag & "|" & I18N(126, "Enter the start of a ") & strTemp & " to search for." & "|"
                _cmdsearch_0.Tag = "|" & I18N(128, "Begins search using Receiver group and ") & strTemp & " criteria. |"
            ElseIf rowIndex < 11 Then
                Dim strTemp As String
                txtbegin1.Visible = False
                txtbegin1.Text = ""
                _CSDate2_0.Visible = True
                _CSDate2_1.Visible = True
                ' Gives the same two-days-back to one-day-ahead default window as the first panel.
                _CSDate2_0.Value = Now.AddDays(-2)
                _CSDate2_1.Value = Now.AddDays(1)
                Label7.Text = "Start Date"
                Label9.Text = "End Date"
                strTemp = VB.Mid(VB6.GetItemString(cmbsort2, rowIndex), 5)
                _cmdsearch_0.Tag = "|" & I18N(128, "Begins search using Receiver group and ") & strTemp & " criteria. |"
            End If
            ' Index 11 goes back to text mode after the date band. Unlike indices 1 to 7, it also
            ' passes " Begins with", " to search for." and " criteria. " through I18N.
            If rowIndex = 11 Then
                _CSDate2_0.Visible = False
                _CSDate2_1.Visible = False
                txtstart2 = "" : txtend2 = ""
                txtbegin1.Visible = True
                Dim strTemp As String
                strTemp = VB.Mid(VB6.GetItemString(cmbsort2, rowIndex), 5)
                txtbegin1.Tag = strTemp & I18N(125, " Begins with")
                Label7.Text = "Rcvr#"
                Label9.Visible = True
                Label9.Text = strTemp & I18N(125, " Begins with")
                txtbegin1.Tag = txtbegin1.Tag & "|" & I18N(126, "Enter the start of a ") & strTemp & I18N(127, " to search for.") & "|"
                _cmdsearch_0.Tag = "|" & I18N(128, "Begins search using Receiver group and ") & strTemp & I18N(129, " criteria. ") & "|"
            End If
            set_txtbegin_length2()
            If ch = 1 Then
                tg_panel_1.Enabled = True
                tg_panel_1.Focus()
                ch = 0
            End If
            ' tg_panel_1 is refreshed and enabled after every change while modifyflag is 1,
            ' whichever band was chosen.
            tg_panel_1.Refresh()
            tg_panel_1.Enabled = True
            For ii = 1 To Len(cmbsort2.Text)
                If VB.Mid(cmbsort2.Text, ii, 3) = " - " Then
                    Exit For
                End If
            Next ii
            If rowIndex >= 5 Then
                rowIndex = rowIndex + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected tg_moreinfo row into globals on GLOBAL_Renamed, UTILITY and
    ''' gPanelTypeRevId, then opens frmUBCommands. Any runtime error, such as a missing column or a
    ''' cell that CInt cannot convert, ends in the diagerr message box.
    ''' </summary>
    Private Sub cmdactivitylog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdactivitylog.Click
        Dim varActID As Short
        On Error GoTo diagerr
        If tg_moreinfo.Rows.Count > 0 Then
            GLOBAL_Renamed.gnMoreInfoRow = CShort(tg_moreinfo.CurrentRow.Index)
            varActID = CShort(tg_moreinfo.CurrentRow.Index)
            ' A current-row index of -1 is stored as 0 in gnMoreInfoRow.
            If varActID = -1 Then
                varActID = 0
                GLOBAL_Renamed.gnMoreInfoRow = 0
            Else
                GLOBAL_Renamed.gnMoreInfoRow = varActID
            End If
            ' CInt and CStr raise an error on DBNull, which diverts to diagerr. Only Business,
            ' Last Name and Panel Name are checked, and those turn into empty strings when null.
            gPanelTypeRevId = CInt(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("panel_type_rev_id").Value)
            GLOBAL_Renamed.gUnattended_batch_id = CInt(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("Unattended_Batch_Id").Value)
            UTILITY.gAccount_ID = CInt(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("Account_ID").Value)
            UTILITY.gReceiver_group = CStr(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("receiver_group").Value)
            Dim varRecvrGrp As String = CStr(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("receiver_group").Value)
            Dim varAcctNo As String = CStr(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("account_number").Value)
            UTILITY.gAccount_Number = CStr(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("account_number").Value)
            If Not IsDBNull(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("Business").Value) Then
                UTILITY.gBusiness = CStr(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("Business").Value)
            Else
                UTILITY.gBusiness = ""
            End If
            If Not IsDBNull(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("Last Name").Value) Then
                UTILITY.gLast_Name = CStr(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("Last Name").Value)
            Else
                UTILITY.gLast_Name = ""
            End If
            If Not IsDBNull(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("Panel Name").Value) Then
                UTILITY.gPanel_Name = CStr(tg_moreinfo.Rows(tg_moreinfo.CurrentRow.Index).Cells("Panel Name").Value)
            Else
                UTILITY.gPanel_Name = ""
            End If
            ' The suffix is appended only when the title does not already end with it, so repeated
            ' clicks do not stack it. A second click leaves a title ending in " For Mass Download
            ' Jobs " unchanged.
            Dim strTitleSuffix As String = " " & I18N(285, "For Mass Download Jobs ")
            If Not frmUBCommands.Text.EndsWith(strTitleSuffix) Then
                frmUBCommands.Text = frmUBCommands.Text & strTitleSuffix
            End If
            ' ShowDialog blocks this handler until frmUBCommands is closed, and every global above
            ' is set before it opens.
            frmUBCommands.ShowDialog()
        Else
            ' An empty grid gets an information message instead of opening the dialog.
            MsgBox(I18N(258, "There are no Records in this Criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If
diagexit:
        Exit Sub
diagerr:
        ' The empty Select Case handles no specific error numbers. Every error therefore shows its
        ' number and message in an Information-style box (64) titled with the handler name, and
        ' Resume diagexit then leaves the Sub.
        Select Case Err.Number
        End Select
        MsgBox(Err.Number & Chr(13) & ErrorToString(), 64, "cmdactivitylog_click")
        Resume diagexit
    End Sub
End Class
