' Handles field and list events for the station form, covering the subscriber class list, the two
' CSID lists and the text boxes that feed them. Load_Class fills LstClass from mobjStation's class
' recordset, keeps class_id as each item's data, and saves m_lNoneClassId. AddRemoveNone later
' needs that saved id to put a none entry back when the list empties. KeyPress handlers turn each
' keystroke into an accepted character or a swallowed one. Enter handlers select the field's text
' and make cmdok active or default. ApplyHelpID walks the control tree to attach help topics read
' from XML.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports GUIUtility
Imports System.Xml
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmStation
	
    Inherits System.Windows.Forms.Form
#Region "Private data members"
#End Region
#Region "Controls"
#End Region
#Region "Winnipeg Code Sprint (02-06-2010) :  High-level tRing Phase 3.2 - EAS and CIDS*10 "

    ''' <summary>
    ''' Rebuilds LstClass from the class recordset. The edited flag chooses between restoring
    ''' save_index and selecting the first item. The result is set to -1 before any work and not
    ''' changed afterwards. Errors are reported through station.DisplayErrorMsg and then end the
    ''' call.
    ''' </summary>
    Private Function Load_Class(ByVal edited As Short) As Short
        On Error GoTo Load_Class_Err
        Dim nIndex As Integer
        Dim strButtonText As Boolean
        Load_Class = -1
        Dim objRecordset As New ADODB.Recordset
        objRecordset = mobjStation.Class_Renamed
        LstClass.Items.Clear()
        ' The flag is True only when two or more rows exist. With a single row the list shows
        ' strNone instead of that row's own text.
        If objRecordset.RecordCount > 1 Then strButtonText = True
        Do While Not objRecordset.EOF
            If Not IsDBNull(objRecordset.Fields("class_text").Value) Then
                If (strButtonText) Then
                    ' Outside g_IsPAC, a row whose text matches "None" in any case is left out.
                    ' For example, rows None, Gold and Silver give a list of Gold and Silver, and
                    ' None's id is still captured below.
                    If g_IsPAC Or UCase(objRecordset.Fields("class_text").Value) <> UCase("None") Then
                        nIndex = LstClass.Items.Add(objRecordset.Fields("class_text").Value)
                        'set item data to CLASS_ID field defined by informix
                        VB6.SetItemData(LstClass, nIndex, objRecordset.Fields("class_id").Value)
                    End If
                Else
                    ' Single-row case: the entry gets the shared none caption but keeps the row's
                    ' real class_id as item data.
                    nIndex = LstClass.Items.Add(strNone)
                    'set item data to CLASS_ID field defined by informix
                    VB6.SetItemData(LstClass, nIndex, objRecordset.Fields("class_id").Value)
                End If
            End If
            objRecordset.MoveNext()
        Loop
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'DefectID 38291
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'Save the value for "None" in case the use wants to add a subscriber class
        objRecordset.Filter = "class_text='" & strNone & "'"
        ' The filter above narrows the recordset to the none row. If no such row exists,
        ' m_lNoneClassId keeps whatever value it already had.
        If objRecordset.RecordCount > 0 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object objRecordset.Fields(class_id).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            m_lNoneClassId = objRecordset.Fields("class_id").Value
        End If
        ' Clearing the filter restores the full row set on the shared recordset.
        objRecordset.Filter = ""
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        If edited Then
            ' When called after an edit, save_index is reused as is. It must still be a valid
            ' index in the rebuilt list, otherwise the error handler runs.
            LstClass.SelectedIndex = save_index
        Else
            ' The item count acts as a truth value here, so an empty list is left with no
            ' selection.
            If LstClass.Items.Count Then LstClass.SelectedIndex = 0
        End If
Load_Class_Exit: 'UPGRADE_NOTE: Object objRecordset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        ' Reached on success and after an error. It only drops this method's reference to the
        ' recordset.
        If Not objRecordset Is Nothing Then objRecordset = Nothing
        Exit Function

Load_Class_Err:
        Select Case Err.Number
            Case Else
                'UPGRADE_WARNING: Couldn't resolve default property of object Load_Class(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                station.DisplayErrorMsg(Err.Number, Err.Description, "frmStation.Load_Class")
        End Select

        Resume Load_Class_Exit
        Resume

    End Function

    Private Sub lstclass_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstclass.SelectedIndexChanged

        On Error GoTo SelIndEr

        ' Option Compare Text already makes this comparison case-insensitive. Any error, such as
        ' reading an item with no selection, jumps to the exit and leaves both buttons as they
        ' were.
        If UCase(VB6.GetItemString(LstClass, LstClass.SelectedIndex)) = UCase(strNone) Then
            cmdEditClass.Enabled = False
            cmdDeleteClass.Enabled = False
        Else
            cmdEditClass.Enabled = True
            cmdDeleteClass.Enabled = True
        End If

SelIndEx:
        Exit Sub

SelIndEr:
        GoTo SelIndEx

    End Sub

    Private Sub lstCorpCSID_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        ' A real CSID is copied into the edit box and both buttons are enabled. For the sNA
        ' placeholder, button 4 is disabled only while its caption is sEdit.
        If VB6.GetItemString(lstCorpCSID, lstCorpCSID.SelectedIndex) <> sNA Then
            txtCorpCSIDn.Text = VB6.GetItemString(lstCorpCSID, lstCorpCSID.SelectedIndex)
            _cmdAddCSID_4.Enabled = True
            _cmdAddCSID_5.Enabled = True
        Else
            If _cmdAddCSID_4.Text = sEdit Then _cmdAddCSID_4.Enabled = False
            _cmdAddCSID_5.Enabled = False
        End If

        ' Runs after the block above and decides button 5 again from the list's text. It also
        ' empties the edit box when the placeholder is chosen.
        If lstCorpCSID.Text = sNA Then
            _cmdAddCSID_5.Enabled = False
            txtCorpCSIDn.Text = ""
        Else
            _cmdAddCSID_5.Enabled = True
        End If

    End Sub

    Private Sub lstCSID_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCSID.SelectedIndexChanged

        ' Same rules as the corporate list, applied to lstCSID, txtCSIDn and buttons 1 and 2.
        If VB6.GetItemString(lstCSID, lstCSID.SelectedIndex) <> sNA Then
            txtCSIDn.Text = VB6.GetItemString(lstCSID, lstCSID.SelectedIndex)
            _cmdAddCSID_1.Enabled = True
            _cmdAddCSID_2.Enabled = True
        Else
            If _cmdAddCSID_1.Text = sEdit Then _cmdAddCSID_1.Enabled = False
            _cmdAddCSID_2.Enabled = False
        End If

        If lstCSID.Text = sNA Then
            _cmdAddCSID_2.Enabled = False
            txtCSIDn.Text = ""
        Else
            _cmdAddCSID_2.Enabled = True
        End If

    End Sub

    Private Sub txtclass_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtclass.Enter

        ' Selecting the whole text on entry lets typing replace the old value.
        txtclass.SelectionStart = 0
        txtclass.SelectionLength = Len(txtclass.Text)

    End Sub

    Private Sub txtCorpCSIDn_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)

        Dim iKeyAscii As Short

        iKeyAscii = Asc(eventArgs.KeyChar)

        Select Case iKeyAscii

            ' Hex digits, Backspace (8) and Return (13) pass through unchanged.
            Case Asc("0") To Asc("9"), Asc("A") To Asc("F"), System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Return

            Case Asc("a") To Asc("f") 'Convert to upper-case

                ' Lower-case a to f become upper case by subtracting 32. For example, 'c' (99)
                ' becomes 'C' (67).
                iKeyAscii = iKeyAscii - 32

            ' Code 22 is Ctrl+V. It is let through so pasting works, and pasted text is not
            ' filtered by this handler.
            Case 22 'ctrl-V

                iKeyAscii = iKeyAscii

            Case Else

                iKeyAscii = 0

        End Select

        ' A rejected key becomes character 0 and is marked handled, so nothing is inserted.
        eventArgs.KeyChar = Chr(iKeyAscii)
        If iKeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub txtcsid_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtcsid.TextChanged

        On Error GoTo TextChg_err

        ' The warning fires only when the text reaches exactly 8 characters, the DRAREREX option
        ' is active and the form is not loading. This keeps it from appearing while fields are
        ' filled at load time.
        If (Len(txtcsid.Text) = 8) And mobjSession.LocalOptions.DRAREREXIsActive And form_loading = 0 Then
            ' Under Option Compare Text this also matches a lower-case "f". For example,
            ' "F0A1B2C3" raises the warning.
            If Mid(txtcsid.Text, 1, 1) = "F" Then
                MsgBox(I18N(105, "FBII Panel Warning:") & vbCr & I18N(106, "The Station CSID may be considered a default and may be overwritten."), MsgBoxStyle.Critical, station.DOWNLOAD_CAPTION)
            End If
        End If

TextChg_exit:
        Exit Sub

TextChg_err:
        Select Case Err.Number
            Case Else
                'UPGRADE_WARNING: Couldn't resolve default property of object txtcsid_Change(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                DisplayErrorMsg(Err.Number, Err.Description, "txtcsid_Change")
        End Select

        Resume TextChg_exit
        Resume

    End Sub

    Private Sub txtcsid_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtcsid.Enter

        txtcsid.SelectionStart = 0
        txtcsid.SelectionLength = Len(txtcsid.Text)

        ' Entering the field enables OK even before anything is changed.
        cmdok.Enabled = True

    End Sub

    Private Sub txtcsid_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtcsid.KeyPress

        Dim iKeyAscii As Short

        iKeyAscii = Asc(eventArgs.KeyChar)

        ' Upper-cases the key through UCase before the range test, so 'b' is checked and stored as
        ' 'B'.
        iKeyAscii = Asc(UCase(Chr(iKeyAscii)))

        ' Unlike txtCSIDn, Return (13) is not in the accepted set, so pressing Enter here is
        ' swallowed.
        If (iKeyAscii >= Asc("0") And iKeyAscii <= Asc("9")) Or (iKeyAscii >= Asc("A") And iKeyAscii <= Asc("F")) _
                    Or iKeyAscii = CShort(System.Windows.Forms.Keys.Back) Or iKeyAscii = 22 Then

        Else
            iKeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(iKeyAscii)

        If iKeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    Private Sub txtCSIDn_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCSIDn.KeyPress

        Dim iKeyAscii As Short

        iKeyAscii = Asc(eventArgs.KeyChar)

        Select Case iKeyAscii

            ' Same hex filter and upper-casing as txtCorpCSIDn_KeyPress.
            Case Asc("0") To Asc("9"), Asc("A") To Asc("F"), System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Return

            Case Asc("a") To Asc("f") 'Convert to upper-case

                iKeyAscii = iKeyAscii - 32

            Case 22 'ctrl-V

                iKeyAscii = iKeyAscii

            Case Else

                iKeyAscii = 0

        End Select

        eventArgs.KeyChar = Chr(iKeyAscii)
        If iKeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub txtfield1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtfield1.Enter

        'FBI III Fix: TR26759
        VB6.SetDefault(cmdok, True)
        ' OK is made the form's default button and enabled, so Enter in this field submits the
        ' form.
        cmdok.Enabled = True

    End Sub

    Private Sub txtfield2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtfield2.Enter

        'FBI III Fix: TR26759
        VB6.SetDefault(cmdok, True)
        cmdok.Enabled = True

    End Sub

    Private Sub TxtLongDistAccess_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtLongDistAccess.Enter

        'FBI III Fix: TR26759
        VB6.SetDefault(cmdok, True)
        cmdok.Enabled = True
        ' Selects the existing text so a new entry overwrites it.
        TxtLongDistAccess.SelectionStart = 0
        TxtLongDistAccess.SelectionLength = Len(TxtLongDistAccess.Text)

    End Sub

    Private Sub TxtLongDistAccess_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtLongDistAccess.KeyPress

        Dim iKeyAscii As Short

        iKeyAscii = Asc(eventArgs.KeyChar)

        Select Case iKeyAscii

            ' Only digits, Backspace, Escape (27), Return and Ctrl+V (22) are accepted; letters
            ' are dropped.
            Case Asc("0") To Asc("9"), System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Escape, System.Windows.Forms.Keys.Return, 22

            Case Else

                iKeyAscii = 0

        End Select

        eventArgs.KeyChar = Chr(iKeyAscii)
        If iKeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub TxtLongDistCarrier_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtLongDistCarrier.Enter

        'FBI III Fix: TR26759
        VB6.SetDefault(cmdok, True)
        ' Unlike the access field, entering this field makes OK the default button but does not
        ' enable it.
        TxtLongDistCarrier.SelectionStart = 0
        TxtLongDistCarrier.SelectionLength = Len(TxtLongDistCarrier.Text)

    End Sub

    Private Sub TxtLongDistCarrier_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtLongDistCarrier.KeyPress

        Dim iKeyAscii As Short

        iKeyAscii = Asc(eventArgs.KeyChar)

        Select Case iKeyAscii

            ' Same digit-only filter as TxtLongDistAccess_KeyPress.
            Case Asc("0") To Asc("9"), System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Escape, System.Windows.Forms.Keys.Return, 22

            Case Else

                iKeyAscii = 0

        End Select

        eventArgs.KeyChar = Chr(iKeyAscii)
        If iKeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    'DefectID: 37462 - Add and remove the none class from friends and family programmatically
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub SetListboxScrollbar(ByRef objList As System.Windows.Forms.ListBox)

        Dim lListWidth, lItemWidth As Integer

        On Error GoTo SetListScrollErr

        ' Finds the widest item's text width in the list's font, plus 10 pixels of padding.
        For i As Short = 0 To objList.Items.Count - 1
            'UPGRADE_WARNING: Couldn't resolve default property of object objList.List(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lItemWidth = 10 + TextRenderer.MeasureText(VB6.GetItemString(objList, i), objList.Font).Width
            If lListWidth < lItemWidth Then lListWidth = lItemWidth
        Next
        ' LB_SETHORIZONTALEXTENT tells the list box how far it can scroll sideways. An empty list
        ' sends 0, so no horizontal scrollbar appears.
        Call SendMessage(objList.Handle.ToInt32, LB_SETHORIZONTALEXTENT, lListWidth, CObj(0))

SetListScAgainErr:
        Exit Sub

SetListScrollErr:
        GoTo SetListScAgainErr

    End Sub

    ''' <summary>
    ''' Returns -1 if strCSID already appears in lstCSID and 0 otherwise, including when mCSIDnMode
    ''' is neither 1 nor 2. Option Compare Text makes the match case-insensitive.
    ''' </summary>
    Private Function IsDuplicate(ByRef strCSID As String, ByRef nIgnore As Short) As Short

        On Error GoTo DupErr

        ' Mode 1 checks every entry.
        If mCSIDnMode = 1 Then
            'no duplicate item
            IsDuplicate = 0
            For i As Short = 0 To lstCSID.Items.Count - 1
                'UPGRADE_WARNING: Couldn't resolve default property of object GetItemString(lstCSID, ). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If VB6.GetItemString(lstCSID, i) = strCSID Then Return -1
            Next
        End If

        ' Mode 2 skips the entry at nIgnore. For example, with list ["AB12"] and nIgnore 0, "ab12"
        ' is not a duplicate in mode 2 but returns -1 in mode 1.
        If mCSIDnMode = 2 Then
            'no duplicate item
            IsDuplicate = 0
            For i As Short = 0 To lstCSID.Items.Count - 1
                'UPGRADE_WARNING: Couldn't resolve default property of object GetItemString(lstCSID, ). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If nIgnore <> i AndAlso VB6.GetItemString(lstCSID, i) = strCSID Then Return -1
            Next
        End If
        '----------------------------------------------------------------------------------------------------------------
IsDupErrEx:
        Exit Function

DupErr:

        GoTo IsDupErrEx

    End Function

    ''' <summary>
    ''' Same rules as IsDuplicate, applied to lstCorpCSID.
    ''' </summary>
    Private Function IsDuplicateCorp(ByRef strCSID As String, ByRef nIgnore As Short) As Short

        On Error GoTo DupErr

        If mCSIDnMode = 1 Then
            'no duplicate item
            IsDuplicateCorp = 0
            For i As Short = 0 To lstCorpCSID.Items.Count - 1
                'UPGRADE_WARNING: Couldn't resolve default property of object GetItemString(lstCorpCSID, ). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If VB6.GetItemString(lstCorpCSID, i) = strCSID Then Return -1
            Next
        End If

        If mCSIDnMode = 2 Then
            'no duplicate item
            IsDuplicateCorp = 0
            For i As Short = 0 To lstCorpCSID.Items.Count - 1
                'UPGRADE_WARNING: Couldn't resolve default property of object GetItemString(lstCorpCSID, ). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If nIgnore <> i AndAlso VB6.GetItemString(lstCorpCSID, i) = strCSID Then Return -1
            Next
        End If
        '----------------------------------------------------------------------------------------------------------------
IsDupCorpErrEx:
        Exit Function

DupErr:

        GoTo IsDupCorpErrEx

    End Function

    ''' <summary>
    ''' Sets VSEclass.Enabled to the flag; any error is ignored.
    ''' </summary>
    Private Sub EnableStationCntls(ByRef bEnable As Boolean)

        On Error GoTo TxNoErr

        If bEnable = False Then

            VSEclass.Enabled = False

        Else

            VSEclass.Enabled = True

        End If

TxNoErrEx:
        Exit Sub

TxNoErr:
        GoTo TxNoErrEx

    End Sub

    ''' <summary>
    ''' Removes every none entry from lstclass, then adds one back only if the list is left empty.
    ''' The added entry carries m_lNoneClassId, so Load_Class must have run first for the id to be
    ''' set.
    ''' </summary>
    Private Sub AddRemoveNone()

        On Error GoTo rn_error

        'Refer to the class collection to find non-None class

        For i As Short = lstclass.Items.Count - 1 To 0 Step -1
            'UPGRADE_WARNING: Couldn't resolve default property of object GetItemString(lstclass, i). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If UCase(VB6.GetItemString(lstclass, i)) = UCase(strNone) Then
                ' The loop runs from the end, so RemoveAt never shifts an entry that has not been
                ' visited yet. For example, [None, Gold] becomes [Gold], while [None] becomes
                ' empty and gets None back below.
                lstclass.Items.RemoveAt(i)
            End If
        Next

        If lstclass.Items.Count <= 0 Then
            Dim nIndex As Integer = lstclass.Items.Add(strNone)
            VB6.SetItemData(lstclass, nIndex, m_lNoneClassId)
        End If

rn_exit:
        Exit Sub

rn_error:
        GoTo rn_exit

    End Sub

    Private Sub EnableDeleteButton(ByRef bVal As Boolean)

        On Error GoTo TxNoErr

        ' With bVal True the button follows bVal, with two exceptions. With no selection, the
        ' button is changed only when its caption differs from the localized Delete text. With the
        ' none entry selected under the Delete caption, it stays disabled.
        If bVal = False Then
            cmdDeleteClass.Enabled = False
        Else
            If LstClass.SelectedIndex < 0 Then
                If cmdDeleteClass.Text <> I18N(8, "&Delete") Then
                    cmdDeleteClass.Enabled = bVal
                End If
            ElseIf UCase(VB6.GetItemString(LstClass, LstClass.SelectedIndex) = UCase(strNone)) And cmdDeleteClass.Text = I18N(8, "&Delete") Then
                cmdDeleteClass.Enabled = False
            Else
                cmdDeleteClass.Enabled = bVal
            End If
        End If

TxNoErrEx:
        Exit Sub

TxNoErr:
        GoTo TxNoErrEx

    End Sub

    Private Sub chkUnsolicited_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnsolicited.CheckedChanged

        'UPGRADE_WARNING: Couldn't resolve default property of object chkUnsolicited.Checked. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If chkUnsolicited.CheckState Then
            ' Bit value 1 of mAllow_unattended_modes follows this box, and other bits are kept.
            ' For example, 3 becomes 2 when it is cleared.
            mAllow_unattended_modes = mAllow_unattended_modes Or 1
        Else
            mAllow_unattended_modes = mAllow_unattended_modes And Not 1S
        End If

        cmdok.Enabled = True

    End Sub

    Private Sub chkUnattended_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnattended.CheckedChanged

        'UPGRADE_WARNING: Couldn't resolve default property of object chkUnattended.Checked. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If chkUnattended.CheckState Then
            ' Bit value 2 follows this box. For example, 1 becomes 3 when it is checked. Enabling
            ' OK marks the form as changed.
            mAllow_unattended_modes = mAllow_unattended_modes Or 2
        Else
            mAllow_unattended_modes = mAllow_unattended_modes And Not 2S
        End If

        cmdok.Enabled = True

    End Sub

    ''' <summary>
    ''' Recurses into any control that has children, so container controls get no help topic of
    ''' their own. Only leaf controls whose Name matches a Control node under parentFormNode are set
    ''' up.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As XmlNode, ByVal ctrl As Control)

        For i As Integer = 0 To ctrl.Controls.Count - 1

            If (ctrl.Controls(i).Controls.Count > 0) Then
                'If the control has child controls, process it too
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                'Now process the main control
                Dim currentCtrl As XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")

                ' Leaf controls with no matching node, or with a node that has no HelpTopicID
                ' attribute, are left without help.
                If Not (currentCtrl Is Nothing) Then
                    Dim helpTopicID As String = Nothing
                    If Not (currentCtrl.Attributes("HelpTopicID") Is Nothing) Then helpTopicID = currentCtrl.Attributes("HelpTopicID").Value

                    If Not (helpTopicID Is Nothing) Then
                        ' The attribute value becomes the help keyword, read as a topic id by the
                        ' navigator set on the next line.
                        HelpProvider1.SetHelpKeyword(ctrl.Controls(i), helpTopicID)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)
                    End If
                End If

            End If

        Next

    End Sub

#End Region

End Class
