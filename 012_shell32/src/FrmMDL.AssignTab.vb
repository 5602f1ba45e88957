' Sets up the assign/remove tab of the mass download form and holds a few helpers that sit beside
' it. LoadAssignTab resets page counters and marker arrays, fills the two sort combos, and picks
' the current group from Frmcustomer. It then loads the assign grid tg_panel_0 and the remove grid
' tg_panel_1 in turn, enabling each transfer button from the other grid's row count. addNode turns
' a GFIDInfo, whose hashtables are all keyed by the GFID numbers in GFIDNOList, into a two-level
' group/feature tree on frmMassChanges, using BareFeatureText and featureWthGFID to avoid adding a
' feature twice. The page-number boxes accept a Ctrl+V paste only when it holds digits and a few
' symbols and drop Shift+Insert, while ApplyHelpID maps control names in an XML node to help topic
' IDs.
Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form
#Region "ASSIGN/REMOVE FORMS DELCRATIONS"
    Private mmflag As Short
    Public numrcd1 As Integer
    Public numrcd2 As Integer
    Dim bafterAssignToProceed As Boolean
    Dim bafterRemoveToProceed As Boolean

    Private Sub LoadAssignTab()
        'Do not remove the following line to accommodate the error.
        On Error GoTo LoadAssignTabErr
        m_DtStartDateTime = Now()
        g_nPGrpPageNo = 1
        g_nPGrpPageNo1 = 1
        ' ReDim sizes by upper bound, so mma and mmr each get 501 slots (0 to 500) and lose any
        ' earlier contents.
        ReDim mma(500)
        ReDim mmr(500)
        ' When m_bSchORConfig is 1, only the fourth tab (index 3) may be hidden, and only when
        ' g_IsADT is set; any other value hides the second and third tabs instead.
        If m_bSchORConfig = 1 Then
            If g_IsADT Then
                MdlTab.TabPages(3).Visible = False
            End If
        Else
            MdlTab.TabPages(1).Visible = False
            MdlTab.TabPages(2).Visible = False
        End If
        chkAllacc.Visible = True
        vsElastic5.Visible = False
        Dim cnt As VB6.FixedLengthString
        cnt = New VB6.FixedLengthString(1)
        Dim intcursel As Integer
        ' Fetched before the sort lists are built because items 7 and 8 of both combos show these
        ' two user-defined field captions.
        GLOBAL_Renamed.UserDefinedCaptions(muser_field1, muser_field2)
        _cmdNextAM_1.Enabled = False
        _cmdLastAM_1.Enabled = False
        _cmdLastAM_0.Enabled = False
        _cmdNextAM_0.Enabled = False
        'call removing of account only.
        modifyflag = 1
        Panel1.Visible = False
        Panel1.SendToBack()
        tg_panel_0.Visible = True
        tg_panel_1.Visible = True
        tg_panel_1.BringToFront()
        'get form values: assign
        cmbsort1.Visible = True
        cmbsort2.Visible = True
        cmdSortRefresh2.Visible = True
        cmdSortRefresh2.Enabled = True
        ' Both combos are cleared first so repeated loads do not duplicate entries; the two lists
        ' are kept identical and both start at item 0, the receiver/account sort.
        cmbsort1.Items.Clear()
        cmbsort1.Items.Add("1 - Rcvr - Acct #")
        cmbsort1.Items.Add("2 - Last Name")
        cmbsort1.Items.Add("3 - First Name")
        cmbsort1.Items.Add("4 - Zip Code")
        cmbsort1.Items.Add("5 - Business")
        cmbsort1.Items.Add("6 - Panel Phone")
        cmbsort1.Items.Add("7 - " & muser_field1)
        cmbsort1.Items.Add("8 - " & muser_field2)
        cmbsort1.Items.Add("9 -Create Date")
        cmbsort1.Items.Add("10-Modified Date")
        cmbsort1.Items.Add("11-Last Communication Date")
        cmbsort1.SelectedIndex = 0
        cmdSortRefresh1.Visible = True
        cmdSortRefresh1.Enabled = True
        cmbsort2.Visible = True
        cmbsort2.Items.Clear()
        cmbsort2.Items.Add("1 - Rcvr - Acct #")
        cmbsort2.Items.Add("2 - Last Name")
        cmbsort2.Items.Add("3 - First Name")
        cmbsort2.Items.Add("4 - Zip Code")
        cmbsort2.Items.Add("5 - Business")
        cmbsort2.Items.Add("6 - Panel Phone")
        cmbsort2.Items.Add("7 - " & muser_field1)
        cmbsort2.Items.Add("8 - " & muser_field2)
        cmbsort2.Items.Add("9 -Create Date")
        cmbsort2.Items.Add("10-Modified Date")
        cmbsort2.Items.Add("11-Last Communication Date")
        cmbsort2.SelectedIndex = 0
        cmdSortRefresh2.Visible = True
        cmdSortRefresh2.Enabled = True

        GroupBox1.Visible = True
        GroupBox2.Visible = True
        _vseAddModify_1.Visible = True
        vsElastic5.Visible = True
        'Use second suite
        _Cmdassign_0.Visible = True
        _Cmdassign_0.Visible = True
        _Cmdassign_1.Visible = True
        'Intialize the global variables.
        GLOBAL_Renamed.groupflag = 0
        vfrmassign.Visible = True
        ' The group is only taken when the customer group grid has rows; a negative current index
        ' is clamped to 0 so the lookup into mtGroup uses the first entry.
        If Frmcustomer.tg_group.Rows.Count > 0 Then
            'It would be better to capture the row index from the db grid
            'instead of mtgroup total numbers because the db grid may not be loaded
            'all the time in SSA mode.
            intRowCount = Frmcustomer.tg_group.CurrentRow.Index
            If intRowCount < 0 Then
                intRowCount = 0
            End If
            strGroupName = New String(mtGroup(intRowCount).groupname)
            intgroupid = mtGroup(intRowCount).group_id
        End If
        ' If no group name was found, the text box and form caption keep whatever they held
        ' before.
        If strGroupName <> "" Then
            Txtgrpname.Text = Trim(strGroupName) & " Accounts"
            Text = "Mass Download job:   " & Trim(strGroupName)
        End If
        'Load assing and remove both grids/lists
        tg_panel_setupcol(tg_panel_0, 0)
        _txtPageNumberAM_0.Text = CStr(1)
        lngStartNumAM1 = 0
        lngEndNumAM1 = 500
        intCheckAssign = 1
        DisplayPanelGrid()
        tg_panel_0.Refresh()

        tg_panel_0.Enabled = True
        ' mmarkedRemove gets one slot per loaded row, e.g. mtpanel_count 12 gives indexes 0 to 11;
        ' with a count of 0 it keeps its earlier size.
        If mtpanel_count > 0 Then
            ReDim mmarkedRemove(mtpanel_count - 1)
        End If
        If mtpanel_count <> 0 Then tg_panel_0.Refresh()
        'Remove list
        tg_panel_setupcol(tg_panel_1, 1)
        lngStartNumAM2 = 0
        lngEndNumAM2 = 500
        intCheckRemove = 1
        _txtPageNumberAM_1.Text = CStr(1)
        DisplayPanelGrid1()
        tg_panel_1.Refresh()
        tg_panel_1.Enabled = True
        If mtpanel_count1 > 0 Then ReDim mmarkedAssign(mtpanel_count1 - 1)

        ' Each transfer button depends on the opposite grid: _Cmdassign_0 needs rows in tg_panel_1
        ' and _Cmdassign_1 needs rows in tg_panel_0.
        If tg_panel_1.RowCount = 0 Then
            _Cmdassign_0.Enabled = False
        Else
            _Cmdassign_0.Enabled = True
        End If

        If tg_panel_0.RowCount = 0 Then
            _Cmdassign_1.Enabled = False
        Else
            _Cmdassign_1.Enabled = True
        End If

        tg_panel_0.Refresh()
        tg_panel_1.Refresh()
        txtrcvr1.Text = ""
        _vseAddModify_0.Visible = True
        _vseAddModify_1.Visible = True
        ' CurrentRow.Index is zero-based, so the first of 12 rows reads "Record 1 of 12"; an empty
        ' grid blanks the label.
        If tg_panel_0.RowCount > 0 Then
            If tg_panel_0.CurrentRow IsNot Nothing Then
                _lblrecordposassign_0.Text = "Record " & tg_panel_0.CurrentRow.Index + 1 & " of " & tg_panel_0.Rows.Count
            End If
        Else
            _lblrecordposassign_0.Text = ""
        End If

        If tg_panel_1.RowCount > 0 Then
            If tg_panel_1.CurrentRow IsNot Nothing Then
                _lblrecordposassign_1.Text = "Record " & tg_panel_1.CurrentRow.Index + 1 & " of " & tg_panel_1.Rows.Count
            End If
        Else
            _lblrecordposassign_1.Text = ""
        End If
LoadAssignTabExit:
        ' Selections are cleared last so neither grid starts with a highlighted row, whichever
        ' path reached here.
        tg_panel_0.ClearSelection()
        tg_panel_1.ClearSelection()
        Exit Sub
LoadAssignTabErr:

        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "LoadAssignTab")
        End Select
        Resume LoadAssignTabExit
    End Sub

    ''' <summary>
    ''' Carries feature data for addNode: each hashtable is keyed by a GFID number, and GFIDNOList
    ''' holds those numbers in the order the tree should be built.
    ''' </summary>
    Public Class GFIDInfo
        Public GFIDNOList As ArrayList ' To arrange gfid number in order
        Public featureDesc As Hashtable
        Public featurFieldNO As Hashtable
        Public featureRptCount As Hashtable
        Public FieldLength As Hashtable
        Public Default1 As Hashtable
        Public featureGroup As Hashtable
        ''' <summary>
        ''' Every collection is created empty here, so a caller can add entries straight away.
        ''' </summary>
        Sub New()
            MyBase.New()
            GFIDNOList = New ArrayList
            featureDesc = New Hashtable
            featurFieldNO = New Hashtable
            featureRptCount = New Hashtable
            FieldLength = New Hashtable
            Default1 = New Hashtable
            featureGroup = New Hashtable
        End Sub
    End Class
    ''' <summary>
    ''' Builds frmMassChanges.tvPanelFeature as group nodes with feature children, one item of
    ''' objPanel1 at a time in GFIDNOList order; the whole loop sits in one Try, so the first
    ''' exception shows its message and leaves the remaining items unprocessed.
    ''' </summary>
    Public Sub addNode(ByVal objPanel1 As GFIDInfo)
        Dim fieldNo As String
        Dim FeatureGuid As Integer
        Dim mgfidNo As String
        Dim reportcount As Integer
        Dim FeatureGrp As String
        Dim FeatureGrp1 As String
        Dim featureDes As String
        Dim i As Integer
        Dim flag As Short
        Dim innerNode As TreeNode
        Dim outerNode As TreeNode
        Dim outerFlag As Short
        Dim outerForEachNode As TreeNode
        Dim innerNode1 As TreeNode
        Dim add_field_string() As String
        Try
            For i = 0 To objPanel1.GFIDNOList.Count - 1
                ' An item with no featureGroup entry is skipped, so it never reaches
                ' featureWthGFID or the tree.
                If objPanel1.featureGroup(objPanel1.GFIDNOList.Item(i)) = Nothing Then Continue For
                FeatureGrp = objPanel1.featureGroup(objPanel1.GFIDNOList.Item(i)).ToString
                mgfidNo = objPanel1.GFIDNOList.Item(i)
                featureDes = objPanel1.featureDesc(objPanel1.GFIDNOList.Item(i)).ToString
                ' The description-to-number pair is recorded in featureWthGFID and read back by
                ' description as FeatureGuid, the value later compared against existing children.
                featureWthGFID.Add(featureDes, mgfidNo)
                FeatureGuid = featureWthGFID.Item(featureDes)
                ' A DBNull field number becomes "", which later leaves the node text without a
                ' numeric prefix.
                If IsDBNull(objPanel1.featurFieldNO(objPanel1.GFIDNOList.Item(i))) = False Then
                    fieldNo = objPanel1.featurFieldNO(objPanel1.GFIDNOList.Item(i)).ToString
                Else
                    fieldNo = ""
                End If
                reportcount = objPanel1.featureRptCount(objPanel1.GFIDNOList.Item(i))
                ' Repeated features show their range in the text, e.g. a report count of 4 turns
                ' "Zone" into "Zone[1-4]"; a count of exactly 1 adds nothing.
                If reportcount <> 1 Then
                    featureDes = featureDes & "[1-" & reportcount.ToString & "]"
                End If
                ' Only the first of several comma-separated field numbers is kept, so "12,13"
                ' becomes "12" and the node reads "12_Zone[1-4]".
                If (fieldNo.Contains(",")) Then
                    add_field_string = fieldNo.Split(","c)
                    fieldNo = add_field_string(0)
                End If
                outerFlag = 0
                flag = 0
                ' On an empty tree the group node is created with this feature as its only child;
                ' Clone copies a node together with its children, so the added group carries the
                ' feature.
                If frmMassChanges.tvPanelFeature.Nodes.Count = 0 Then
                    innerNode1 = New TreeNode
                    outerNode = New TreeNode
                    innerNode = New TreeNode
                    innerNode1.Text = FeatureGrp
                    If fieldNo = "" Then
                        innerNode.Text = featureDes
                        innerNode1.Nodes.Add(innerNode.Clone)
                        frmMassChanges.tvPanelFeature.Nodes.Add(innerNode1.Clone)
                    Else
                        innerNode.Text = fieldNo & "_" & featureDes
                        innerNode1.Nodes.Add(innerNode.Clone)
                        frmMassChanges.tvPanelFeature.Nodes.Add(innerNode1.Clone)
                    End If
                Else
                    ' Existing groups are matched by exact text; inside a matching group each
                    ' child's text is reduced by BareFeatureText and looked up in featureWthGFID,
                    ' and a child whose number equals FeatureGuid counts as already present,
                    ' ending the search with nothing added.
                    For Each outerForEachNode In frmMassChanges.tvPanelFeature.Nodes
                        If outerForEachNode.Text = FeatureGrp Then
                            outerFlag = 0
                            Dim outerNodeCount As Integer = outerForEachNode.Nodes.Count
                            If outerNodeCount >= 1 Then
                                For Each innerNode In outerForEachNode.Nodes
                                    Dim innerFeatureGuid As Integer
                                    innerFeatureGuid = featureWthGFID.Item(BareFeatureText(innerNode.Text))
                                    If innerFeatureGuid = FeatureGuid Then
                                        flag = 0
                                        Exit For
                                    Else
                                        flag = 1
                                    End If
                                Next
                                If flag = 0 Then Exit For
                            End If
                            ' flag is 1 only when every child of the matching group had a
                            ' different number, and then the feature is appended under that group
                            ' before leaving the loop.
                            If flag <> 0 Then
                                If fieldNo = "" Then
                                    innerNode1 = New TreeNode
                                    innerNode1.Text = featureDes
                                    outerForEachNode.Nodes.Add(innerNode1.Clone)
                                Else
                                    Dim innerNode2 As TreeNode
                                    innerNode2 = New TreeNode
                                    innerNode2.Text = fieldNo & "_" & featureDes
                                    outerForEachNode.Nodes.Add(innerNode2.Clone)
                                End If
                                Exit For
                            End If
                        Else
                            ' outerFlag ends as 1 when the loop finishes on a node whose text is
                            ' not the group, which is how a group absent from the tree is detected
                            ' and added below with this feature as its child.
                            outerFlag = 1
                        End If
                    Next
                    If outerFlag <> 0 Then
                        outerNode = New TreeNode
                        innerNode = New TreeNode
                        outerNode.Text = FeatureGrp
                        If fieldNo = "" Then
                            innerNode.Text = featureDes
                            outerNode.Nodes.Add(innerNode.Clone)
                            frmMassChanges.tvPanelFeature.Nodes.Add(outerNode.Clone)
                        Else
                            innerNode.Text = fieldNo & "_" & featureDes
                            outerNode.Nodes.Add(innerNode.Clone)
                            frmMassChanges.tvPanelFeature.Nodes.Add(outerNode.Clone)
                        End If
                    End If
                End If
            Next i
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Undoes the decoration addNode puts on node text so it matches the plain description used as
    ''' key in featureWthGFID: "12_Zone[1-4]" loses "[1-4]" and then "12_", giving "Zone".
    ''' </summary>
    Private Function BareFeatureText(ByVal nodeText As String) As String
        Dim bracketPos As Integer = nodeText.LastIndexOf("[1-")
        ' The suffix is cut only when the text ends with "]", and from the last "[1-" in case the
        ' description itself contains one.
        If bracketPos >= 0 AndAlso nodeText.EndsWith("]") Then nodeText = nodeText.Substring(0, bracketPos)
        Dim underscorePos As Integer = nodeText.IndexOf("_"c)
        ' The prefix is removed only when the part before the first underscore is non-empty and
        ' numeric, so "Aux_Out" stays whole while "7_Aux_Out" becomes "Aux_Out".
        If underscorePos > 0 AndAlso IsNumeric(nodeText.Substring(0, underscorePos)) Then nodeText = nodeText.Substring(underscorePos + 1)
        Return nodeText
    End Function
    'Assign grid. Panel list
    ' - Current record displayed.
    'Page #. Prev, forward, first , last rec.
    Private Sub _cmdPreviousAM_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPreviousAM_1.Click
        ' Each button handler forwards to the shared paging routine with index 1, the suffix of
        ' the _AM_1 controls it belongs to.
        cmdPreviousAM_Click(1)
    End Sub
    Private Sub _cmdNextAM_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdNextAM_1.Click
        cmdNextAM_Click(1)
    End Sub
    Private Sub _cmdLastAM_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdLastAM_1.Click
        cmdLastAM_Click(1)
    End Sub
    Private Sub txtPageNumberMDll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPageNumberMDll.MouseDown
        ' e.Button divided by &H100000 gives 1 for the left button and 2 for the right,
        ' ModifierKeys divided by &H10000 gives 1 for Shift, 2 for Ctrl and 4 for Alt, and X and Y
        ' are converted from pixels to twips.
        Dim Button As Short = e.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(e.X)
        Dim Y As Single = VB6.PixelsToTwipsY(e.Y)
        ' The default context menu is replaced with an empty one, so it offers no paste.
        If txtPageNumberMDll.ContextMenu Is Nothing Then txtPageNumberMDll.ContextMenu = New ContextMenu()
    End Sub
    Private Sub txtPageNumberMDll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPageNumberMDll.KeyDown
        Dim KeyCode As Short = e.KeyCode
        ' KeyData divided by &H10000 keeps only the modifier bits, 1 for Shift, 2 for Ctrl and 4
        ' for Alt, summed when several are held, so the tests below match only when that one
        ' modifier is held alone.
        Dim Shift As Short = e.KeyData \ &H10000
        Dim i As Short
        Dim ch As Short
        Dim clipText As String
        Dim k As Short

        On Error GoTo LocalError
        ' Shift+Insert, the other keyboard paste shortcut, is swallowed outright, so Ctrl+V is the
        ' only keyboard paste into the page box.
        If KeyCode = System.Windows.Forms.Keys.Insert And Shift = 1 Then
            KeyCode = 0
            e.SuppressKeyPress = True
        End If
        ' Key code 86 is V, so this is Ctrl+V: the keystroke is suppressed and the clipboard text
        ' is inserted by this code only if every character passes the filter.
        If KeyCode = 86 And Shift = 2 Then
            e.SuppressKeyPress = True
            clipText = My.Computer.Clipboard.GetText()
            If Len(clipText) <> 0 Then
                For i = 1 To Len(clipText)
                    ch = Asc(Mid(clipText, i, 1))
                    Select Case ch
                        ' Allowed characters are digits 0 to 9, backspace, space, "*", "#" and
                        ' ","; the first other character sets k to -1 and ends the scan, and the
                        ' paste is then dropped entirely rather than filtered.
                        Case 48 To 57, CShort(System.Windows.Forms.Keys.Back), CShort(System.Windows.Forms.Keys.Space), 42, 35, 44
                        Case Else
                            k = -1
                    End Select
                    If k Then Exit For
                Next
                If Not k Then
                    ' SelectedText replaces the current selection, or inserts at the caret when
                    ' nothing is selected.
                    txtPageNumberMDll.SelectedText = clipText
                End If
            End If
        End If
LocalExit:
        Exit Sub

LocalError:
        ' Every error is reported through DisplayErrorMsg with this handler's name and then leaves
        ' the sub.
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "txtPageNumberMDll_KeyDown")
                Resume LocalExit
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Same paste filter as the txtPageNumberMDll handler, applied to the assign grid's page box.
    ''' </summary>
    Private Sub _txtPageNumberAM_0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _txtPageNumberAM_0.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Dim Shift As Short = e.KeyData \ &H10000
        Dim i As Short
        Dim ch As Short
        Dim clipText As String
        Dim k As Short

        On Error GoTo LocalError
        If KeyCode = System.Windows.Forms.Keys.Insert And Shift = 1 Then
            KeyCode = 0
            e.SuppressKeyPress = True
        End If
        If KeyCode = 86 And Shift = 2 Then
            e.SuppressKeyPress = True
            clipText = My.Computer.Clipboard.GetText()
            If Len(clipText) <> 0 Then
                For i = 1 To Len(clipText)
                    ch = Asc(Mid(clipText, i, 1))
                    Select Case ch
                        Case 48 To 57, CShort(System.Windows.Forms.Keys.Back), CShort(System.Windows.Forms.Keys.Space), 42, 35, 44
                        Case Else
                            k = -1
                    End Select
                    If k Then Exit For
                Next
                If Not k Then
                    _txtPageNumberAM_0.SelectedText = clipText
                End If
            End If
        End If
LocalExit:
        Exit Sub

LocalError:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "_txtPageNumberAM_0_KeyDown")
                Resume LocalExit
        End Select
        Resume
    End Sub
    ''' <summary>
    ''' Installs an empty context menu on the first click, as for txtPageNumberMDll, so the
    ''' right-click menu offers no paste.
    ''' </summary>
    Private Sub _txtPageNumberAM_0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _txtPageNumberAM_0.MouseDown
        Dim Button As Short = e.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(e.X)
        Dim Y As Single = VB6.PixelsToTwipsY(e.Y)
        If _txtPageNumberAM_0.ContextMenu Is Nothing Then _txtPageNumberAM_0.ContextMenu = New ContextMenu()
    End Sub

    ''' <summary>
    ''' Same empty-menu set-up for the remove grid's page box.
    ''' </summary>
    Private Sub _txtPageNumberAM_1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _txtPageNumberAM_1.MouseDown
        Dim Button As Short = e.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(e.X)
        Dim Y As Single = VB6.PixelsToTwipsY(e.Y)
        If _txtPageNumberAM_1.ContextMenu Is Nothing Then _txtPageNumberAM_1.ContextMenu = New ContextMenu()
    End Sub

    ''' <summary>
    ''' Same paste filter again for the remove grid's page box; an empty clipboard leaves the text
    ''' unchanged.
    ''' </summary>
    Private Sub _txtPageNumberAM_1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _txtPageNumberAM_1.KeyDown
        Dim KeyCode As Short = e.KeyCode
        Dim Shift As Short = e.KeyData \ &H10000
        Dim i As Short
        Dim ch As Short
        Dim clipText As String
        Dim k As Short

        On Error GoTo LocalError
        If KeyCode = System.Windows.Forms.Keys.Insert And Shift = 1 Then
            KeyCode = 0
            e.SuppressKeyPress = True
        End If
        If KeyCode = 86 And Shift = 2 Then
            e.SuppressKeyPress = True
            clipText = My.Computer.Clipboard.GetText()
            If Len(clipText) <> 0 Then
                For i = 1 To Len(clipText)
                    ch = Asc(Mid(clipText, i, 1))
                    Select Case ch
                        Case 48 To 57, CShort(System.Windows.Forms.Keys.Back), CShort(System.Windows.Forms.Keys.Space), 42, 35, 44
                        Case Else
                            k = -1
                    End Select
                    If k Then Exit For
                Next
                If Not k Then
                    _txtPageNumberAM_1.SelectedText = clipText
                End If
            End If
        End If
LocalExit:
        Exit Sub

LocalError:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "_txtPageNumberAM_1_KeyDown")
                Resume LocalExit
        End Select
        Resume
    End Sub
    Private Sub tg_schedule_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tg_schedule.SelectionChanged

    End Sub
    ''' <summary>
    ''' When the grid has a panel_type_rev_id column, the row's id goes to CheckforFocus; if that
    ''' returns True the schedule button is enabled only when SUB_READ_ONLY is 0, otherwise it is
    ''' enabled, and without the column the button keeps its state.
    ''' </summary>
    Private Sub tg_schedule_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tg_schedule.RowEnter
        If tg_schedule.Columns.Contains("panel_type_rev_id") Then
            If CheckforFocus(CInt(tg_schedule.Item("panel_type_rev_id", e.RowIndex).Value)) Then
                If SUB_READ_ONLY = 0 Then
                    cmdschedule.Enabled = True
                Else
                    cmdschedule.Enabled = False
                End If
            Else
                cmdschedule.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Walks the control tree depth first: controls that have children are only recursed into, and
    ''' each childless control is looked up by name as a Control child of parentFormNode.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As Control)
        For i As Integer = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls.Item(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                Dim controlNode As Xml.XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                ' A control with no matching node, or a node without a HelpTopicID attribute, is
                ' left without help settings.
                If controlNode IsNot Nothing AndAlso controlNode.Attributes.Item("HelpTopicID") IsNot Nothing Then
                    Dim formHelpTopicID As String = controlNode.Attributes.Item("HelpTopicID").Value
                    If formHelpTopicID Is Nothing = False Then
                        ' Setting the keyword together with the TopicId navigator makes
                        ' HelpProvider1 open the topic with that ID when help is requested on this
                        ' control.
                        HelpProvider1.SetHelpKeyword(ctrl.Controls.Item(i), formHelpTopicID)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls.Item(i), Windows.Forms.HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next
    End Sub


#End Region
End Class
