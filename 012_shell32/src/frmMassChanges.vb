''' <summary>
''' Lets the user copy feature nodes from the panel tree (tvPanelFeature, which holds groups of
''' features) into a second tree (tvSelectedFeature), remove them, and search either tree, then
''' turns the chosen features into a string stored for the panel. Adding goes through addParent and
''' addFeature. These look feature names up in the shared featureWthGFID map and merge each feature
''' into a group named after its panel parent. When isRangeEnterd is set, they store the feature
''' name plus enetredRange instead; this class only ever resets that flag to False. Find First sets
''' a per-tree cursor of parent and child index, which Find Next and Find Previous move forward and
''' back, using the btnFind*Clck flags and the last-found fields to switch direction. Save calls
''' formSaveString to build strSave, writes it to the panel's row, clears the shared map and the
''' selection, starts an external program and closes; OK blanks the same columns instead.
''' </summary>
Public Class frmMassChanges

    ''' <summary>
    ''' Search cursor for the panel tree: the index of the parent whose children Find Next or Find
    ''' Previous examines next. Find Next can leave it at Nodes.Count when it runs off the end,
    ''' which Find Previous detects.
    ''' </summary>
    Dim panelFeatureParentNIndx As Integer
    ''' <summary>
    ''' Same cursor for the selected tree; Find First resets it to 0 before searching.
    ''' </summary>
    Dim selectedFeatureParentNIndx As Integer
    ''' <summary>
    ''' Set to 1 only when a child node in the selected tree is double-clicked, and to 0 by the add
    ''' handlers and by a double-click on a group; addFeature2 changes a node only while it is
    ''' nonzero.
    ''' </summary>
    Public SelectedFeatueDoubleClicked As Short = 0
    ''' <summary>
    ''' Child index within the cursor's parent where the next search starts. Find Next leaves it one
    ''' past its hit; Find Previous leaves it one before its hit, and the cursor can go to -1 or
    ''' lower.
    ''' </summary>
    Dim selectedFeatureChildIndex As Integer = 0
    ''' <summary>
    ''' Panel-tree counterpart of selectedFeatureChildIndex, kept under the same rules.
    ''' </summary>
    Dim panelFeatureChildIndex As Integer = 0

    ''' <summary>
    ''' Parent index of the last hit from Find Next in the selected tree; Find Previous returns here
    ''' when Find Next has pushed the cursor past the last parent.
    ''' </summary>
    Dim lastParentNdFoundIndx As Integer = 0
    ''' <summary>
    ''' Child index just before that last hit (hit minus 1), where such a Find Previous resumes.
    ''' </summary>
    Dim lastChildNdFoundIndx As Integer = 0
    ''' <summary>
    ''' True when Find Next's last hit was the last child of its parent, so the cursor has already
    ''' moved to the next parent's child 0; Find Previous uses it to step back into the parent that
    ''' held the hit.
    ''' </summary>
    Dim nodeSearchOver As Boolean = False


    ''' <summary>
    ''' Panel-tree copies of the three last-found fields above, set by Find Next and read by Find
    ''' Previous in the same way.
    ''' </summary>
    Dim pflastParentNdFoundIndx As Integer = 0
    Dim pflastChildNdFoundIndx As Integer = 0
    Dim pfnodeSearchOver As Boolean = False
    ''' <summary>
    ''' GFID of each existing child while addFeature scans a group; compared with nwGFID to spot a
    ''' feature that is already selected.
    ''' </summary>
    Dim GFID As Integer
    ''' <summary>
    ''' GFID of the feature currently selected in the panel tree, found by addFeature before it
    ''' decides where the node goes.
    ''' </summary>
    Dim nwGFID As Integer

    ''' <summary>
    ''' Which direction was searched last. Switching from Next to Previous moves the child cursor
    ''' back by 2, and switching the other way moves it forward by 2, because each direction leaves
    ''' the cursor on its own side of the hit.
    ''' </summary>
    Dim btnFindNextClck As Boolean
    Dim btnFindPreviousClck As Boolean

    ''' <summary>
    ''' Sorts the panel selection into three cases. A node whose text exactly equals one of the
    ''' captions below (trailing space included) goes to addParent. A feature whose text holds "["
    ''' opens frmMassChangeFeatureValue, and nothing is added here. Any other feature goes to
    ''' addFeature. A panel node must be selected; the button is enabled only after a click in the
    ''' panel tree.
    ''' </summary>
    Private Sub btnAddSingleFeature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSingleFeature.Click

        Dim nameVal As String
        Dim arrOfParent As String()
        arrOfParent = {"User ", "Global ", "Partition ", "Dialer ", "Device ", "Global ", "Zone ", "Schedule ", "Relay ", "Log", "Alarm/Trouble ", "Card Access "}
        Dim flg As Short = 0
        ' Cleared because this is an add from the panel tree; addFeature2 edits only while this
        ' flag is nonzero.
        SelectedFeatueDoubleClicked = 0
        Dim selectedFeature As String
        selectedFeature = tvPanelFeature.SelectedNode.Text
        ' flg ends at 0 only when a caption matched, since the loop stops there; every
        ' non-matching caption sets it to 1, so flg 1 after the loop means a feature node.
        For Each nameVal In arrOfParent

            If selectedFeature = nameVal Then
                addParent()
                flg = 0
                Exit For
            Else
                flg = 1
            End If
        Next
        If flg Then
            If tvPanelFeature.SelectedNode.Text.Contains("[") Then

                Dim frmNew As New frmMassChangeFeatureValue
                frmNew.Show()
                flg = 0
            Else
                addFeature()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole selected tree with copies of every panel group. TreeNode.Clone copies
    ''' each node with its children, so the two trees do not share nodes. When the selected tree
    ''' already has content, the user is told before it is cleared, so earlier picks and any ranges
    ''' stored in their text are lost.
    ''' </summary>
    Private Sub btnAddAllFeature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAllFeature.Click
        Try
            Dim nod As TreeNode
            If tvSelectedFeature.Nodes.Count = 0 Then
                For Each nod In tvPanelFeature.Nodes
                    tvSelectedFeature.Nodes.Add(nod.Clone())
                Next
            Else
                MessageBox.Show("All feature get Updated")
                tvSelectedFeature.Nodes.Clear()
                For Each nod In tvPanelFeature.Nodes
                    tvSelectedFeature.Nodes.Add(nod.Clone())
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected node from the selected tree. A selected group goes with all its
    ''' children. A selected feature is removed, and its group goes too when the feature was the
    ''' group's only child, so no empty group remains. With nothing selected, SelectedNode is
    ''' Nothing and the resulting exception is shown as the prompt in the catch.
    ''' </summary>
    Private Sub btnRemoveSingleFeature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveSingleFeature.Click
        Try
            Dim node As TreeNode
            Dim flg As Short = 0
            For Each node In tvSelectedFeature.Nodes
                If node.IsSelected Then
                    node.Remove()
                    ' Leaving right after Remove keeps the For Each from moving on over a
                    ' collection that has just changed, which would raise an exception.
                    Exit Sub
                Else
                    flg = 1
                End If
            Next
            ' flg is 1 when at least one group was not selected and the loop did not exit, so the
            ' selection, if any, is a child node.
            If flg Then
                Dim parentNode As TreeNode = tvSelectedFeature.SelectedNode.Parent
                ' The count is read before removal, so 1 means the feature is the group's last
                ' child.
                If parentNode.Nodes.Count = 1 Then
                    tvSelectedFeature.SelectedNode.Remove()
                    parentNode.Remove()
                    Exit Sub
                Else
                    tvSelectedFeature.SelectedNode.Remove()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(" Select Feature to remove")
        End Try

    End Sub

    Private Sub btnRemoveAllFeature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAllFeature.Click
        tvSelectedFeature.Nodes.Clear()
    End Sub

    ''' <summary>
    ''' Finds the first node in the tree chosen by the checkbox whose text contains the search text,
    ''' ignoring case. Each group caption is tested before its children, so a group can be the hit.
    ''' A group hit sets that tree's cursor to (group, 0), so Find Next starts at its first child; a
    ''' child hit sets (parent, child + 1). With no hit the cursor is left unchanged, apart from the
    ''' selected tree's parent index being reset to 0. An empty search text is contained in every
    ''' string, so the first group matches.
    ''' </summary>
    Private Sub btnFirstFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstFind.Click


        Try
            Dim nod As TreeNode
            Dim node As TreeNode
            ' Find Previous stays hidden until Find Next shows it. The Previous flag is cleared so
            ' the next Find Next does not add 2 to the new cursor.
            btnFindPrevious.Visible = False
            btnFindPreviousClck = False
            selectedFeatureParentNIndx = 0

            Dim nodeName As String

            If chkBxSerchSelectedFeature.Checked Then
                '***search in selected feature 

                For Each nod In tvSelectedFeature.Nodes
                    nodeName = nod.Text.ToLower.ToString
                    If nodeName.Contains(txtBxSearchString.Text.ToLower) Then
                        tvSelectedFeature.SelectedNode = nod
                        tvSelectedFeature.Focus()
                        selectedFeatureParentNIndx = tvSelectedFeature.SelectedNode.Index
                        selectedFeatureChildIndex = 0
                        Exit Sub
                    End If
                    For Each node In nod.Nodes
                        nodeName = node.Text.ToLower.ToString
                        If nodeName.Contains(txtBxSearchString.Text.ToLower) Then
                            tvSelectedFeature.SelectedNode = node
                            tvSelectedFeature.Focus()
                            selectedFeatureParentNIndx = tvSelectedFeature.SelectedNode.Parent.Index
                            selectedFeatureChildIndex = tvSelectedFeature.SelectedNode.Index + 1
                            Exit Sub
                        End If
                    Next
                Next
            Else
                '***search in panel feature 
                For Each nod In tvPanelFeature.Nodes
                    nodeName = nod.Text.ToLower.ToString
                    If nodeName.Contains(txtBxSearchString.Text.ToLower) Then
                        tvPanelFeature.SelectedNode = nod
                        tvPanelFeature.Focus()
                        panelFeatureParentNIndx = tvPanelFeature.SelectedNode.Index
                        panelFeatureChildIndex = 0

                        Exit Sub
                    End If
                    For Each node In nod.Nodes
                        nodeName = node.Text.ToLower.ToString
                        If nodeName.Contains(txtBxSearchString.Text.ToLower) Then
                            tvPanelFeature.SelectedNode = node
                            tvPanelFeature.Focus()
                            panelFeatureParentNIndx = tvPanelFeature.SelectedNode.Parent.Index
                            panelFeatureChildIndex = tvPanelFeature.SelectedNode.Index + 1
                            Exit Sub
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Continues from the chosen tree's cursor, group by group to the end of the tree, testing only
    ''' child nodes, not group captions. On a hit it selects the node, records it for Find Previous
    ''' and moves the cursor one past it. After a hit on a group's last child, the cursor moves to
    ''' the next group's child 0 and the search-over flag is set instead. With no further hit, the
    ''' cursor ends at (Nodes.Count, 0), one past the last group, and nothing new is selected.
    ''' </summary>
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click

        Dim parentCI As Integer
        Dim childCI As Integer
        Dim nexttvCI As Integer
        Dim tvPnode As TreeNode
        Dim nodeName As String
        Dim ndCount As Integer

        Try
            btnFindNextClck = True
            btnFindPrevious.Visible = True
            Dim flg As Short = 0
            If chkBxSerchSelectedFeature.Checked Then
                '*****************search the selected feature********************
                If btnFindPreviousClck Then
                    btnFindPreviousClck = False
                    selectedFeatureChildIndex += 2
                End If
                ' Both indexes are clamped to 0 because Find Previous and its -2 adjustment can
                ' leave them negative, which would index before the first node.
                If selectedFeatureParentNIndx < 0 Then
                    selectedFeatureParentNIndx = 0
                End If
                If selectedFeatureChildIndex < 0 Then
                    selectedFeatureChildIndex = 0

                End If
                For parentCI = selectedFeatureParentNIndx To tvSelectedFeature.Nodes.Count - 1
                    tvPnode = tvSelectedFeature.Nodes(parentCI)
                    ndCount = tvPnode.Nodes.Count
                    ' The start expression is evaluated each time this loop is entered, so after
                    ' the first group the loop starts at 0, which is set when the previous group
                    ' is exhausted.
                    For childCI = selectedFeatureChildIndex To ndCount - 1

                        nodeName = tvSelectedFeature.Nodes(parentCI).Nodes(childCI).Text

                        nodeName = nodeName.ToLower
                        If nodeName.Contains(txtBxSearchString.Text.ToLower) Then
                            tvSelectedFeature.SelectedNode = tvSelectedFeature.Nodes(parentCI).Nodes(childCI)
                            tvSelectedFeature.Focus()
                            lastParentNdFoundIndx = parentCI

                            nexttvCI = childCI + 1
                            ' A hit on the last child: with 3 children and a hit on child 2,
                            ' nexttvCI is 3, so the cursor moves to (parent + 1, 0), and
                            ' nodeSearchOver tells Find Previous that the hit lies in the group
                            ' before the cursor.
                            If nexttvCI = ndCount Then
                                ' The child before the hit, where Find Previous resumes if a later
                                ' Find Next runs past the end.
                                lastChildNdFoundIndx = childCI - 1
                                selectedFeatureParentNIndx = parentCI + 1
                                selectedFeatureChildIndex = 0
                                nodeSearchOver = True
                                Exit Sub
                            End If
                            selectedFeatureChildIndex = childCI + 1
                            lastChildNdFoundIndx = childCI - 1
                            nodeSearchOver = False
                            Exit Sub
                        End If
                    Next
                    ' After an inner For with no hit, childCI is one past its limit, or equals its
                    ' start value when the loop never ran, so it is at least ndCount here. The
                    ' cursor moves to the next group's child 0, which keeps
                    ' selectedFeatureParentNIndx equal to parentCI + 1.
                    If childCI >= ndCount Then
                        selectedFeatureChildIndex = 0
                        selectedFeatureParentNIndx = selectedFeatureParentNIndx + 1
                    End If
                Next
            Else
                '****************** search the  panel feature**************************
                If btnFindPreviousClck Then
                    btnFindPreviousClck = False
                    panelFeatureChildIndex += 2
                End If
                If panelFeatureParentNIndx < 0 Then
                    panelFeatureParentNIndx = 0
                End If
                If panelFeatureChildIndex < 0 Then
                    panelFeatureChildIndex = 0

                End If
                For parentCI = panelFeatureParentNIndx To tvPanelFeature.Nodes.Count - 1
                    tvPnode = tvPanelFeature.Nodes(parentCI)
                    ndCount = tvPnode.Nodes.Count
                    For childCI = panelFeatureChildIndex To ndCount - 1

                        nodeName = tvPanelFeature.Nodes(parentCI).Nodes(childCI).Text


                        nodeName = nodeName.ToLower
                        If nodeName.Contains(txtBxSearchString.Text.ToLower) Then
                            tvPanelFeature.SelectedNode = tvPanelFeature.Nodes(parentCI).Nodes(childCI)
                            tvPanelFeature.Focus()
                            pflastParentNdFoundIndx = parentCI
                            nexttvCI = childCI + 1

                            If nexttvCI = ndCount Then
                                pflastChildNdFoundIndx = childCI - 1
                                panelFeatureParentNIndx = parentCI + 1
                                panelFeatureChildIndex = 0
                                pfnodeSearchOver = True
                                Exit Sub
                            End If
                            panelFeatureChildIndex = childCI + 1
                            pflastChildNdFoundIndx = childCI - 1
                            pfnodeSearchOver = False
                            Exit Sub
                        End If
                    Next
                    If childCI >= ndCount Then
                        panelFeatureChildIndex = 0
                        panelFeatureParentNIndx = panelFeatureParentNIndx + 1
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Walks the chosen tree's children backwards from the cursor, group by group down to the
    ''' first, and selects the first child whose text contains the search text, ignoring case.
    ''' Before searching it repairs the cursor left by Find Next. If Find Next ran past the end, the
    ''' search returns to one before the last Find Next hit. After a hit on a group's last child, it
    ''' steps back into that group. On a hit the cursor is left one before it; with no hit down to
    ''' the first child of the first group, nothing new is selected.
    ''' </summary>
    Private Sub btnFindPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindPrevious.Click
        Try
            Dim flg As Short = 0
            Dim parentCI As Integer
            Dim childCI As Integer
            Dim iJ As Integer = 0
            btnFindPreviousClck = True
            If chkBxSerchSelectedFeature.Checked Then
                'search in selected feature
                Dim tvPnode As TreeNode
                Dim nodeName As String
                Dim ndCount As Integer
                ' Find Next left the cursor one past its hit, and subtracting 2 puts it one
                ' before: a hit on child 3 leaves 4, and Previous starts at 2.
                If btnFindNextClck Then
                    selectedFeatureChildIndex -= 2
                    btnFindNextClck = False
                End If
                ' Find Next ran past the last group, so the search resumes from the child before
                ' its last hit; this overrides the -2 above.
                If selectedFeatureParentNIndx >= tvSelectedFeature.Nodes.Count Then
                    selectedFeatureParentNIndx = lastParentNdFoundIndx
                    selectedFeatureChildIndex = lastChildNdFoundIndx
                    nodeSearchOver = False
                ElseIf nodeSearchOver Then
                    iJ = selectedFeatureParentNIndx - 1
                    tvPnode = tvSelectedFeature.Nodes(iJ)
                    selectedFeatureChildIndex = tvPnode.Nodes.Count - 2
                    selectedFeatureParentNIndx -= 1
                    nodeSearchOver = False
                End If


                ' The group index runs down to 0. As in Find Next, the inner start expression is
                ' re-read on each entry, so later groups start from the last child set below.
                For parentCI = selectedFeatureParentNIndx To 0 Step -1

                    tvPnode = tvSelectedFeature.Nodes(parentCI)
                    ndCount = tvPnode.Nodes.Count
                    For childCI = selectedFeatureChildIndex To 0 Step -1
                        nodeName = tvSelectedFeature.Nodes(parentCI).Nodes(childCI).Text
                        nodeName = nodeName.ToLower
                        If nodeName.Contains(txtBxSearchString.Text.ToLower) Then
                            tvSelectedFeature.SelectedNode = tvSelectedFeature.Nodes(parentCI).Nodes(childCI)
                            tvSelectedFeature.Focus()
                            ' A hit on child 0 leaves nothing before it in this parent, so the
                            ' cursor is left at -1 in this parent and the next Find Previous moves
                            ' to the previous parent's last child. On the first parent the cursor
                            ' is left as is, and another Find Previous lands on the same node.
                            If childCI = 0 Then
                                If parentCI <> 0 Then
                                    selectedFeatureParentNIndx = parentCI
                                    tvPnode = tvSelectedFeature.Nodes(parentCI)
                                    selectedFeatureChildIndex = childCI - 1
                                    Exit Sub

                                Else
                                    Exit Sub
                                End If
                            End If
                            ' The cursor is left one before the hit so the next Find Previous does
                            ' not find the same node again.
                            selectedFeatureChildIndex = childCI - 1
                            Exit Sub
                        End If
                    Next
                    ' After a downward loop with no hit, childCI is -1, or its start value when
                    ' that was already negative, so this always holds. The cursor then moves to
                    ' the previous group's last child; a group of 4 gives child 3. At group 0 the
                    ' search stops with nothing new selected.
                    If childCI < 0 Then


                        If parentCI <> 0 Then
                            tvPnode = tvSelectedFeature.Nodes(parentCI - 1)
                            selectedFeatureChildIndex = tvPnode.Nodes.Count - 1
                            selectedFeatureParentNIndx = parentCI - 1
                        Else
                            Exit Sub

                        End If

                    End If

                Next
            Else
                'search to entire feature
                Dim tvPnode As TreeNode
                Dim nodeName As String
                Dim ndCount As Integer
                ' Panel-tree counterpart of the steps above, using the panel cursor,
                ' pfnodeSearchOver and the pf last-found fields.
                If btnFindNextClck Then
                    panelFeatureChildIndex -= 2
                    btnFindNextClck = False
                End If
                ' Group index just before the cursor, used only by the search-over step below.
                Dim lastParentNodIndx1 As Integer = 0
                If panelFeatureParentNIndx >= tvPanelFeature.Nodes.Count Then
                    panelFeatureParentNIndx = pflastParentNdFoundIndx
                    panelFeatureChildIndex = pflastChildNdFoundIndx
                    pfnodeSearchOver = False
                ElseIf pfnodeSearchOver Then
                    lastParentNodIndx1 = panelFeatureParentNIndx - 1
                    tvPnode = tvPanelFeature.Nodes(lastParentNodIndx1)
                    panelFeatureChildIndex = tvPnode.Nodes.Count - 2
                    panelFeatureParentNIndx -= 1
                    pfnodeSearchOver = False
                End If


                For parentCI = panelFeatureParentNIndx To 0 Step -1

                    tvPnode = tvPanelFeature.Nodes(parentCI)
                    ndCount = tvPnode.Nodes.Count
                    For childCI = panelFeatureChildIndex To 0 Step -1
                        nodeName = tvPanelFeature.Nodes(parentCI).Nodes(childCI).Text
                        nodeName = nodeName.ToLower
                        If nodeName.Contains(txtBxSearchString.Text.ToLower) Then
                            tvPanelFeature.SelectedNode = tvPanelFeature.Nodes(parentCI).Nodes(childCI)
                            tvPanelFeature.Focus()
                            If childCI = 0 Then
                                If parentCI <> 0 Then
                                    panelFeatureParentNIndx = parentCI
                                    tvPnode = tvPanelFeature.Nodes(parentCI)
                                    panelFeatureChildIndex = childCI - 1
                                    Exit Sub
                                Else
                                    Exit Sub
                                End If
                            End If
                            panelFeatureChildIndex = childCI - 1
                            Exit Sub
                        End If
                    Next
                    If childCI < 0 Then
                        If parentCI <> 0 Then
                            tvPnode = tvPanelFeature.Nodes(parentCI - 1)
                            panelFeatureChildIndex = tvPnode.Nodes.Count - 1
                            panelFeatureParentNIndx = parentCI - 1
                        Else
                            Exit Sub
                        End If
                    End If
                Next

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Discards the session. It clears the shared featureWthGFID map, which addFeature and
    ''' formSaveString need for every lookup, and the selected tree, then closes without running any
    ''' database update.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '**remove the entered feature in gblDict
        featureWthGFID.Clear()
        '**remove selected feature from selected tvw
        tvSelectedFeature.Nodes.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The Add button is enabled by a click here and disabled by a click in the selected tree, so
    ''' Add acts on the panel tree's selection rather than on the selected tree.
    ''' </summary>
    Private Sub tvPanelFeature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvPanelFeature.Click
        btnAddSingleFeature.Enabled = True
    End Sub

    ''' <summary>
    ''' Double-click version of Add, with one difference: a group caption only clears isRangeEnterd
    ''' and adds nothing, where the Add button would call addParent. A feature with "[" opens
    ''' frmMassChangeFeatureValue; any other feature goes straight to addFeature.
    ''' </summary>
    Private Sub tvPanelFeature_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvPanelFeature.DoubleClick

        Dim nameVal As String
        Dim arrOfParent As String()
        arrOfParent = {"User ", "Global ", "Partition ", "Dialer ", "Device ", "Global ", "Zone ", "Schedule ", "Relay ", "Log", "Alarm/Trouble ", "Card Access "}
        Dim flg As Short = 1
        SelectedFeatueDoubleClicked = 0
        Dim selectedFeature As String
        selectedFeature = tvPanelFeature.SelectedNode.Text
        For Each nameVal In arrOfParent

            If selectedFeature = nameVal Then
                ' Clears any range left from an earlier entry so addFeature does not apply it to
                ' the next feature added.
                isRangeEnterd = False
                flg = 0
                Exit For
            End If
        Next
        If flg Then
            If tvPanelFeature.SelectedNode.Text.Contains("[") Then
                Dim frmNew As New frmMassChangeFeatureValue
                frmNew.Show()
            Else
                addFeature()
            End If
        End If
    End Sub


    Private Sub tvSelectedFeature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvSelectedFeature.Click
        btnAddSingleFeature.Enabled = False
    End Sub

    ''' <summary>
    ''' Double-clicking a feature in the selected tree sets SelectedFeatueDoubleClicked to 1, which
    ''' addFeature2 requires before it changes a node. It also opens frmMassChangeFeatureValue when
    ''' the text has "[". A group caption clears both that flag and isRangeEnterd. Matching is by
    ''' exact text, trailing spaces included.
    ''' </summary>
    Private Sub tvSelectedFeature_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvSelectedFeature.DoubleClick
        Try

            Dim flg As Short = 1
            Dim selectedFeature As String

            selectedFeature = tvSelectedFeature.SelectedNode.Text
            Dim arrOfParent As String()
            arrOfParent = {"User ", "Partition ", "Dialer ", "Device ", "Global ", "Zone ", "Schedule ", "Relay ", "Log", "Alarm/Trouble ", "Card Access "}

            Dim nameVal As String

            For Each nameVal In arrOfParent
                If selectedFeature = nameVal Then

                    isRangeEnterd = False
                    flg = 0
                    SelectedFeatueDoubleClicked = 0
                    Exit For
                End If
            Next

            If flg Then
                SelectedFeatueDoubleClicked = 1

                If tvSelectedFeature.SelectedNode.Text.Contains("[") Then
                    Dim frmNew As New frmMassChangeFeatureValue
                    frmNew.Show()
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the panel tree's selected node into the selected tree. First it finds the feature's
    ''' GFID, using the piece after the first "_" if any, cut before "[": "A_Delay[1-8]" looks up
    ''' "Delay". A group selected in the panel is cloned whole as a new group. A feature joins the
    ''' selected-tree group whose caption equals its panel parent's caption, or a new group with
    ''' that caption. When isRangeEnterd is set, the stored text is the name before "[" plus
    ''' enetredRange, and the flag is then cleared.
    ''' </summary>
    Sub addFeature()

        Try
            Dim flg As Short = 0

            Dim node As TreeNode
            Dim child As TreeNode
            Dim flg1 As Short
            Dim flg2 As Short

            Dim node3Name As String()
            Dim arr3 As String()
            Dim nwnodeName3 As String
            Dim nwnodeName3_arr As String()
            If tvPanelFeature.SelectedNode.Text.Contains("_") Then
                nwnodeName3 = tvPanelFeature.SelectedNode.Text
                arr3 = nwnodeName3.Split("_")
                If arr3(1).Contains("[") Then
                    nwnodeName3_arr = arr3(1).Split("[")
                    nwGFID = featureWthGFID.Item(nwnodeName3_arr(0))
                Else
                    nwGFID = featureWthGFID.Item(arr3(1))
                End If

            ElseIf tvPanelFeature.SelectedNode.Text.Contains("[") Then
                nwnodeName3_arr = tvPanelFeature.SelectedNode.Text.Split("[")
                nwGFID = featureWthGFID.Item(nwnodeName3_arr(0))
            Else
                nwGFID = featureWthGFID.Item(tvPanelFeature.SelectedNode.Text)
            End If

            '------------Below code part will work only when the first feature adding to the selected tvw
            If tvSelectedFeature.Nodes.Count = 0 Then
                For Each node In tvPanelFeature.Nodes
                    ' A selected top-level panel node is a group; its clone brings all of its
                    ' children.
                    If node.IsSelected() Then
                        tvSelectedFeature.Nodes.Add(node.Clone())
                        Exit Sub
                    Else
                        flg2 = 1
                    End If
                Next


                ' flg2 is 1 when some group was not the selection, meaning the selection is a
                ' feature; it is wrapped in a new group named after its panel parent.
                If flg2 Then

                    Dim parentNode As New TreeNode
                    Dim node2 As New TreeNode
                    Dim nodeName As String
                    Dim nodeNameSplit As String()
                    parentNode.Text = tvPanelFeature.SelectedNode.Parent.Text
                    ' With a range entered, the child is a fresh node holding the name before "["
                    ' plus enetredRange, not a clone of the panel node.
                    If isRangeEnterd Then
                        nodeName = tvPanelFeature.SelectedNode.Text
                        nodeNameSplit = nodeName.Split("[")
                        nodeName = nodeNameSplit(0)
                        node2.Text = nodeName & enetredRange
                        parentNode.Nodes.Add(node2.Clone())
                        tvSelectedFeature.Nodes.Add(parentNode.Clone())
                        isRangeEnterd = False
                    Else
                        parentNode.Nodes.Add(tvPanelFeature.SelectedNode.Clone())
                        tvSelectedFeature.Nodes.Add(parentNode.Clone())
                    End If


                End If

            Else
                'To Add second feature onwords that is after first feature

                For Each node In tvPanelFeature.Nodes
                    If node.IsSelected() Then
                        tvSelectedFeature.Nodes.Add(node.Clone())
                        Exit Sub
                    End If
                Next


                ' Looks for the group whose caption matches the panel parent's caption. Inside it,
                ' each child's GFID is worked out the same way as nwGFID. An equal GFID means the
                ' feature is already selected: with a range entered, that child's text is replaced
                ' by the name plus enetredRange; otherwise nothing changes. Either way the sub
                ' ends, so no duplicate is added.
                For Each child In tvSelectedFeature.Nodes
                    If (child.Text = tvPanelFeature.SelectedNode.Parent.Text) Then
                        flg1 = 0
                        For Each node In child.Nodes
                            If node.Text.Contains("_") Then
                                node3Name = node.Text.Split("_")
                                If node3Name(1).Contains("[") Then
                                    arr3 = node3Name(1).Split("[")
                                    GFID = featureWthGFID.Item(arr3(0))
                                Else
                                    GFID = featureWthGFID.Item(node3Name(1))
                                End If

                            ElseIf node.Text.Contains("[") Then
                                arr3 = node.Text.Split("[")
                                GFID = featureWthGFID.Item(arr3(0))
                            Else
                                GFID = featureWthGFID.Item(node.Text)
                            End If

                            ' Example: a selected "Delay[1-4]" and a panel "Delay[1-8]" both look
                            ' up "Delay", so their GFIDs match and the existing node is updated or
                            ' kept rather than added twice.
                            If GFID = nwGFID Then
                                Dim nodesplit As String()
                                Dim nodename As String
                                If isRangeEnterd Then
                                    nodename = tvPanelFeature.SelectedNode.Text
                                    nodesplit = nodename.Split("[")
                                    nodename = nodesplit(0)
                                    node.Text = nodename & enetredRange
                                    isRangeEnterd = False
                                    Exit Sub
                                Else
                                    flg = 0
                                    Exit Sub
                                End If
                            Else
                                flg = 1
                            End If
                        Next

                        ' flg is 1 only if some child of this group was checked and none matched,
                        ' since a match leaves the sub, so the feature is appended here. A group
                        ' with no children leaves flg at 0 and adds nothing to it.
                        If flg Then
                            Dim node2 As New TreeNode
                            If isRangeEnterd Then
                                Dim nodesplit As String()
                                Dim nodename As String
                                nodename = tvPanelFeature.SelectedNode.Text
                                nodesplit = nodename.Split("[")
                                nodename = nodesplit(0)
                                node2.Text = nodename & enetredRange
                                child.Nodes.Add(node2.Clone())
                                isRangeEnterd = False
                                Exit Sub
                            Else
                                child.Nodes.Add(tvPanelFeature.SelectedNode.Clone())
                                Exit Sub
                            End If
                        End If

                    Else
                        flg1 = 1
                    End If
                Next
                ' flg1 records whether the last group checked had a different caption. A matching
                ' group with children always leaves the sub above, so reaching here with flg1 set
                ' means a new group with the panel parent's caption is needed.
                If flg1 Then
                    Dim parentNode As New TreeNode
                    Dim node2 As New TreeNode
                    If isRangeEnterd Then
                        Dim nodesplit As String()
                        Dim nodename As String
                        nodename = tvPanelFeature.SelectedNode.Text
                        nodesplit = nodename.Split("[")
                        nodename = nodesplit(0)
                        node2.Text = nodename & enetredRange
                        parentNode.Text = tvPanelFeature.SelectedNode.Parent.Text
                        parentNode.Nodes.Add(node2.Clone())
                        tvSelectedFeature.Nodes.Add(parentNode.Clone())
                        isRangeEnterd = False
                    Else
                        parentNode.Text = tvPanelFeature.SelectedNode.Parent.Text
                        parentNode.Nodes.Add(tvPanelFeature.SelectedNode.Clone())
                        tvSelectedFeature.Nodes.Add(parentNode.Clone())
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(" Select feature to Add")

        End Try

    End Sub

    ''' <summary>
    ''' Saves the selection: formSaveString builds strSave, which is written to both MDLL columns of
    ''' the Panel_e2 row for lngPanel_id. Single quotes are doubled so the text stays one SQL string
    ''' literal. The shared map and the selected tree are cleared, and the external program started
    ''' with lngACC_id and gSignonId, only after the update succeeds. On any exception the message
    ''' is shown and the form stays open with its selection.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim strSigID As String
            Dim iValue As Long
            Dim subscriber As New DBPanelServerDNET.DBSubscriber
            formSaveString()
            '**insert query to update the created string to database
            Dim devQuery As String = "update Panel_e2 set E2_MDLL = '" & Replace(strSave, "'", "''") & "',e2_Current_MDLL = '" & Replace(strSave, "'", "''") & "' where panel_id = " & lngPanel_id

            ' strSave is reset once it is in the query, so the next formSaveString starts from
            ' empty even if the update below fails.
            strSave = ""
            subscriber.GeneralUpdateQry(devQuery)
            '**remove the entered feature in gblDict
            featureWthGFID.Clear()
            '**remove selected feature from selected tvw
            tvSelectedFeature.Nodes.Clear()

            strSigID = "C:\COMPASS\EXE\F200 " & lngACC_id & ";" & gSignonId & "; /DEVELOP /NOVER"

            ' Shell starts the program with its window focused and returns without waiting for it,
            ' and then the form closes.
            iValue = Shell(strSigID, vbNormalFocus)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Applies an entered range to the node double-clicked in the selected tree: it keeps the text
    ''' up to "[" and appends enetredRange, so "Delay[1-4]" becomes "Delay" plus the new range. It
    ''' acts only when SelectedFeatueDoubleClicked is nonzero and isRangeEnterd is set, and it
    ''' resets neither flag.
    ''' </summary>
    Sub addFeature2()

        Try
            If SelectedFeatueDoubleClicked <> 0 Then
                If isRangeEnterd Then
                    Dim selectedNorange As String
                    Dim nodeNameSplit As String()
                    Dim nodeVal As String
                    selectedNorange = tvSelectedFeature.SelectedNode.Text

                    nodeNameSplit = selectedNorange.Split("[")
                    nodeVal = nodeNameSplit(0)

                    tvSelectedFeature.SelectedNode.Text = nodeVal & enetredRange
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(" Select feature to Add")

        End Try
    End Sub

    ''' <summary>
    ''' Adds a group from the panel tree unless a group with the same caption is already in the
    ''' selected tree. On an empty tree addFeature adds the group first, and the loop below then
    ''' finds it, so it is not added twice. Any exception reaching this catch is dropped without a
    ''' message.
    ''' </summary>
    Sub addParent()
        Try

            Dim flg As Boolean
            Dim child As TreeNode
            If tvSelectedFeature.Nodes.Count = 0 Then
                addFeature()
            End If
            '-------if parent is second one...then below code will check it
            For Each child In tvSelectedFeature.Nodes()
                ' flg ends True only when no caption matched, since a match exits the loop with
                ' False; if the tree is still empty after addFeature, flg stays at its default
                ' False.
                If (child.Text = tvPanelFeature.SelectedNode.Text) Then ' clicked parent exist already                
                    flg = False
                    Exit For
                Else
                    flg = True
                End If
            Next

            '---if parent is second one...add nxt cond is satisy
            If flg Then
                addFeature()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the form icon from gBitmapPath and starts with Find Previous hidden and Add disabled;
    ''' Find Next and a panel-tree click turn them on.
    ''' </summary>
    Private Sub frmMassChanges_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strDeviceIcon As String = "Customers_16x16.ico"
        Dim strSigID As String = gBitmapPath & strDeviceIcon
        Me.Icon = New Icon(strSigID)
        Me.ShowIcon = True
        btnFindPrevious.Visible = False
        btnAddSingleFeature.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds strSave from every child of every group in the selected tree as "gfid*range" entries
    ''' joined by ";". The GFID key is found as in addFeature, and the range is the text between "["
    ''' and "]" when it contains "-"; a range such as "[3]" becomes 1-1. Example: children
    ''' "Delay[1-8]" with GFID 12 and "Chime" with GFID 7 give "12*1-8;7*1-1". strSave must be empty
    ''' on entry, since entries are appended to it.
    ''' </summary>
    Sub formSaveString()
        Try

            Dim child As TreeNode
            Dim node As TreeNode
            Dim gfid As Integer
            Dim arrOne As String()
            For Each child In tvSelectedFeature.Nodes
                For Each node In child.Nodes
                    ' An empty strSave marks the first entry, which is written without a
                    ' separator; later entries go through the Else branch and get a ";" first.
                    If strSave = "" Then
                        If node.Text.Contains("_") Then

                            arrOne = node.Text.Split("_")

                            If arrOne(1).Contains("[") Then
                                arrOne = arrOne(1).Split("[")
                                gfid = featureWthGFID(arrOne(0))
                                arrOne = arrOne(1).Split("]")
                                If arrOne(0).Contains("-") Then
                                    strSave = gfid & "*" & arrOne(0)
                                Else
                                    strSave = gfid & "*" & "1-1"
                                End If
                            Else
                                gfid = featureWthGFID(arrOne(1))
                                If arrOne(0).Contains("-") Then
                                    strSave = gfid & "*" & arrOne(0)
                                Else
                                    strSave = gfid & "*" & "1-1"
                                End If

                            End If
                        ElseIf node.Text.Contains("[") Then
                            arrOne = node.Text.Split("[")
                            gfid = featureWthGFID(arrOne(0))
                            arrOne = arrOne(1).Split("]")
                            If arrOne(0).Contains("-") Then
                                strSave = gfid & "*" & arrOne(0)
                            Else
                                strSave = gfid & "*" & "1-1"
                            End If
                        Else
                            gfid = featureWthGFID(node.Text)
                            strSave = gfid & "*" & "1-1"
                        End If


                    Else

                        Dim arrSplit As String()
                        If node.Text.Contains("_") Then

                            arrOne = node.Text.Split("_")

                            If arrOne(1).Contains("[") Then
                                arrOne = arrOne(1).Split("[")
                                gfid = featureWthGFID(arrOne(0))
                                arrOne = arrOne(1).Split("]")

                                If arrOne(0).Contains("-") Then
                                    arrSplit = {strSave, ";", CStr(gfid), "*", arrOne(0)}
                                    strSave = String.Concat(arrSplit)

                                Else
                                    strSave = strSave & ";" & gfid & "*" & "1-1"
                                End If
                            Else
                                gfid = featureWthGFID(arrOne(1))
                                arrOne = arrOne(1).Split("]")
                                If arrOne(0).Contains("-") Then
                                    arrSplit = {strSave, ";", CStr(gfid), "*", arrOne(0)}
                                    strSave = String.Concat(arrSplit)
                                Else
                                    strSave = strSave & ";" & gfid & "*" & "1-1"
                                End If
                            End If
                        ElseIf node.Text.Contains("[") Then
                            arrOne = node.Text.Split("[")
                            gfid = featureWthGFID(arrOne(0))
                            arrOne = arrOne(1).Split("]")

                            If arrOne(0).Contains("-") Then
                                arrSplit = {strSave, ";", CStr(gfid), "*", arrOne(0)}
                                strSave = String.Concat(arrSplit)
                            Else
                                strSave = strSave & ";" & gfid & "*" & "1-1"
                            End If
                        Else
                            gfid = featureWthGFID(node.Text)

                            strSave = strSave & ";" & gfid & "*" & "1-1"
                        End If
                    End If
                Next

            Next
        Catch ex As Exception
            ' On failure strSave is emptied so no partial string is left, and the exception is
            ' rethrown so btnSave shows it and skips the update.
            strSave = ""
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Instead of saving, blanks both MDLL columns for lngPanel_id, clears the shared map and the
    ''' selection, and starts the same program, passing 1 where btnSave passes gSignonId. Nothing
    ''' from the selected tree is written.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Dim strSigID As String
            Dim iValue As Long
            Dim subscriber As New DBPanelServerDNET.DBSubscriber
            Dim devQuery As String = "update Panel_e2 set E2_MDLL = '',e2_Current_MDLL = '' where panel_id = " & lngPanel_id
            subscriber.GeneralUpdateQry(devQuery)


            featureWthGFID.Clear()
            '**remove selected feature from selected tvw
            tvSelectedFeature.Nodes.Clear()

            strSigID = "C:\COMPASS\EXE\F200 " & lngACC_id & ";1; /DEVELOP /NOVER"
            iValue = Shell(strSigID, vbNormalFocus)

            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Each find handler reads Checked when it is clicked, so switching trees needs no work here;
    ''' each tree keeps its own cursor.
    ''' </summary>
    Private Sub chkBxSerchSelectedFeature_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBxSerchSelectedFeature.CheckedChanged

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub
End Class
