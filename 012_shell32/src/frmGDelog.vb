' Restores or purges mass download jobs (group names), in the mode set through SetRestorePurge
' before the form is shown. btnOK_Click reads the shared mark array and the option buttons. It
' calls Restore_Account for each job to reactivate, or Delete_Group for each job to remove along
' with its dependent rows. Both build SQL here and run it through DBPanelServerDNET data objects.
' On load the form centres itself and wires context help from an optional XML map kept beside the
' help file, walking the control tree recursively.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Friend Class frmGDelog
    Inherits System.Windows.Forms.Form

    Dim lh_intDeleteUnattendedJobs As Short
    Dim lh_lngPanel_id As Integer
    Dim lh_Account_Number As String
    Dim lh_Receiver_Group As String
    Dim lh_Unattended_Batch_id As Integer
    ''' <summary>
    ''' Holds the help map loaded in the Load handler; ApplyHelpID only receives the form's node
    ''' taken from it.
    ''' </summary>
    Dim xmlDoc As New System.Xml.XmlDocument()

    Private mRestorePurge() As Restore_purge_structure
    Private mRestorePurgeCount As Short
    Private strColName As String
    Private strSortField As String
    Private bProcessing As Short
    Private bProcessingMDLL As Short

    ''' <summary>
    ''' Chooses what OK does: 1 restores, 2 purges, and any other value makes OK only close the
    ''' form. It is written through SetRestorePurge.
    ''' </summary>
    Private nRestorePurge As Short
    WriteOnly Property SetRestorePurge() As Short
        Set(ByVal Value As Short)
            nRestorePurge = Value
        End Set
    End Property

    ''' <summary>
    ''' Reactivates one job by setting status 1 on its Groupname rows. It first looks for an already
    ''' active row with the same name and refuses with a message if one is found. Both the lookup
    ''' and the update run only when gODBC is 0 or 1; for other values nothing is queried or
    ''' changed.
    ''' </summary>
    Public Sub Restore_Account(ByVal groupname As String)

        On Error GoTo ProcError
        ' Stays 0 unless the lookup matches; True is stored as -1 in this Short.
        Dim lh_DupResult As Short
        Dim lh_grpident As String
        Dim sSQL As String
        Dim rsTemp As Recordset
        Dim lError As Integer
        Dim lClick As Short
        Dim lMsg As String
        Dim lResponse As Short

        Dim objDnetDBSubsriber As New DBPanelServerDNET.DBSubscriber()
        If objDnetDBSubsriber Is Nothing Then
            Exit Sub
        End If

        sSQL = "SELECT Groupname FROM Groupname WHERE "
        ' Single quotes in the name are doubled so the name can sit inside the SQL string literal.
        sSQL = sSQL & " groupname = '" & Replace(groupname, "'", "''") & "' and status = 1 "
        Select Case gODBC
            Case 0, 1
                rsTemp = objDnetDBSubsriber.GetMDLJobNamesQry(sSQL)
                ' Only a count of exactly one marks the name as already in use.
                If rsTemp.RecordCount = 1 Then
                    lh_grpident = "" & rsTemp.Fields("groupname").Value
                    lh_DupResult = True
                End If
                rsTemp.Close()

                rsTemp = Nothing
        End Select
        If lh_DupResult Then
            MsgBox(I18N(230, "Cannot restore this account.") & vbCr & I18N(231, "Group Name ") & VB.RTrim(lh_grpident) & " already in use." & lMsg, MsgBoxStyle.Information)
        Else
            ' Every Groupname row with this name is set active; the returned code goes into
            ' lError.
            sSQL = "UPDATE GroupName SET status = 1 WHERE GroupName.groupname = '" & Replace(groupname, "'", "''") & "'"
            Select Case gODBC
                Case 0, 1
                    lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)
            End Select
            If Not objDnetDBSubsriber Is Nothing Then
                objDnetDBSubsriber = Nothing
            End If
        End If

ProcDone:
        Exit Sub

ProcError:
        ' Error 3197 resumes the failing statement at once. Errors 3186 and 3260 also resume, but
        ' they are counted, and once the count passes five the user is asked to retry or cancel.
        ' Example: errors one to five retry silently and the sixth prompts; Retry resets the count
        ' to 1, so four more silent retries follow before the next prompt, while Cancel leaves
        ' through ProcDone. Any other error is shown with its number, and the routine ends.
        Select Case Err.Number
            Case 3197
                Resume
            Case 3186, 3260
                lClick = lClick + 1
                If lClick > 5 Then
                    lResponse = MsgBox(I18N(211, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Restore_Account")
                    If lResponse = MsgBoxResult.Retry Then
                        lClick = 1
                    Else
                        Resume ProcDone
                    End If
                End If
                Resume
        End Select
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Information, "Restore_Account")
        Resume ProcDone
        Resume
    End Sub

    ''' <summary>
    ''' Removes a job and everything hanging off it. Only panels whose subscribers have status 3 or 4
    ''' are deleted, before those subscribers, through which they are found. Subscribers with status
    ''' 0 or 1 are kept and only detached from the group.
    ''' </summary>
    Public Sub Delete_Group(ByVal groupname As String, ByVal groupID As Integer)

        On Error GoTo ProcError
        Dim lError As Integer
        Dim lClick As Short
        Dim lResponse As Short

        Dim objDnetDBSubsriber As New DBPanelServerDNET.DBSubscriber()
        If objDnetDBSubsriber Is Nothing Then
            Exit Sub
        End If
        Dim objDNetDBHistory As New DBPanelServerDNET.DBHistory
        If objDNetDBHistory Is Nothing Then
            Exit Sub
        End If
        Dim objDnetDBPanel As New DBPanelServerDNET.DBPanel
        If objDnetDBPanel Is Nothing Then
            Exit Sub
        End If


        Dim objSysDB As New PanelServer.clsSubscriber

        If objSysDB Is Nothing Then
            Exit Sub
        End If

        Dim sSQL As String
        Dim tsGetPanelList As String
        Dim rsTemp As ADODB.Recordset
        Dim sPanelList As String

        'set of delete E2 panel
        tsGetPanelList = "select Panel_ID from subscriber where group_id = " & groupID & " and subscriber_status in (3,4)"
        ' The same query is held twice. As text in tsGetPanelList it is nested as a subquery in
        ' later statements, and run here it yields the panel IDs for a literal list.
        sSQL = "select Panel_ID from subscriber where group_id = " & groupID & " and subscriber_status in (3,4)"
        rsTemp = objDnetDBSubsriber.GetMDLJobNamesQry(sSQL)
        ' With no matching panels the list stays empty. All panel-level deletes are then
        ' skipped, but batch children, batches, groups, subscribers and the group name are
        ' still removed.
        If rsTemp.RecordCount = 0 Then
            sPanelList = ""
        Else
            ' Builds a parenthesised literal list from the rows: for panels 5 and 9 the loop gives
            ' "(5", then "(5,9", and the closing bracket makes "(5,9)".
            While rsTemp.EOF = False
                If sPanelList = "" Then
                    sPanelList = "(" & rsTemp.Fields("Panel_ID").Value
                Else
                    sPanelList = sPanelList & "," & rsTemp.Fields("Panel_ID").Value
                End If
                rsTemp.MoveNext()
            End While
            sPanelList = sPanelList & ")"
        End If
        rsTemp.Close()
        rsTemp = Nothing

        ' Every statement in this block uses sPanelList or tsGetPanelList, and the whole block is
        ' skipped when the list is empty.
        If sPanelList <> "" Then
            '*** now delete all traces from this panel to go back into database ***

            If gODBC = 0 Then
                ' When gODBC is 0 the DELETE DISTINCTROW table.* form is used; other values use
                ' plain DELETE FROM. Panel_E2 rows are removed through objSysDB, not the
                ' subscriber object.
                sSQL = "DELETE DISTINCTROW Panel_E2.* FROM Panel_E2 WHERE Panel_E2.Panel_id in " & sPanelList
                Call objSysDB.GeExcDbE20001(sSQL)
            Else
                sSQL = "DELETE FROM Panel_E2 WHERE Panel_E2.Panel_id in " & sPanelList
                Call objSysDB.GeExcDbE20001(sSQL)
            End If

            If gODBC = 0 Then
                ' Detail rows are found only through the Panel_Id of their header, so they must go
                ' before the headers are deleted below, or they could no longer be matched.
                sSQL = "DELETE Panel_Changes_Detail.*"
                sSQL = sSQL & " FROM Panel_Changes_Header INNER JOIN Panel_Changes_Detail ON Panel_Changes_Header.Change_Header_Id = Panel_Changes_Detail.Change_Header_Id"
                sSQL = sSQL & " WHERE Panel_Changes_Header.Panel_Id in " & sPanelList
                Call objDNetDBHistory.GeneralExecuteQry(sSQL)
            Else
                ' For gODBC other than 0, the DELETE ... FROM ... INNER JOIN form removes the
                ' detail rows through the same header join.
                sSQL = "DELETE from Panel_Changes_Detail"
                sSQL = sSQL & " FROM Panel_Changes_Header INNER JOIN Panel_Changes_Detail ON Panel_Changes_Header.Change_Header_Id = Panel_Changes_Detail.Change_Header_Id"
                sSQL = sSQL & " WHERE Panel_Changes_Header.Panel_Id in " & sPanelList
                Call objDNetDBHistory.GeneralExecuteQry(sSQL)
            End If

            sSQL = "DELETE FROM Panel_Changes_Header"
            sSQL = sSQL & " WHERE Panel_Changes_Header.Panel_Id in " & sPanelList
            Call objDNetDBHistory.GeneralExecuteQry(sSQL)

            'delete from panel features

            If gODBC = 0 Then
                ' When gODBC is 0, the subscriber query is nested as a subquery instead of using
                ' the literal list. Both pick the same panels, because the subscribers still exist
                ' at this point.
                sSQL = "DELETE DISTINCTROW Non_e2_features.* FROM Non_e2_features WHERE Non_e2_features.Panel_ID in ( "
                sSQL = sSQL & tsGetPanelList & " )"
                lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)
            Else
                sSQL = "DELETE FROM Non_e2_features WHERE Non_e2_features.Panel_ID in " & sPanelList
                lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)
            End If

            'delete from unattended
            If gODBC = 0 Then
                ' Same pattern as the features delete: a subquery for gODBC 0 and the literal list
                ' otherwise.
                sSQL = "DELETE DISTINCTROW Unattended_Log.* FROM Unattended_Log WHERE Panel_ID in ( "
                sSQL = sSQL & tsGetPanelList & " )"
                lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)
            Else
                sSQL = "DELETE FROM Unattended_Log WHERE Panel_ID in " & sPanelList
                lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)
            End If
        End If

            'delete from unattended batch commands
            Dim tsGetBatches As String
            ' Batch-level deletes run whether or not any panel matched. tsGetBatches is a subquery
            ' over Unattended_Batches, so every table keyed by batch ID must be cleared before the
            ' batches themselves are deleted.
            tsGetBatches = "select Unattended_Batch_ID from unattended_batches where group_id = " & groupID
            sSQL = "delete from Unattended_Batch_Commands where Unattended_Batch_ID in ( " & tsGetBatches & " )"
            lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

            'delete from unattended batch errors
            sSQL = "DELETE FROM Unattended_Errors WHERE Batch_ID IN ( " & tsGetBatches & " )"
            lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

            'delete from download commands steps
            sSQL = "DELETE FROM Download_Command_steps WHERE Download_Commands_ID IN (SELECT Download_Commands_ID "
            sSQL = sSQL & " FROM Download_Commands WHERE Download_Batch_ID IN ( " & tsGetBatches & " ))"
            lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

            'delete from download commands
            sSQL = "DELETE FROM Download_Commands WHERE Download_Batch_ID IN ( " & tsGetBatches & " )"
            lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

        'delete from unattended batches
        sSQL = "DELETE FROM Unattended_Batches WHERE group_id = " & groupID
        ' Batches go only after every row found through tsGetBatches has been removed.
        lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

        'delete from unattended groups
        sSQL = "DELETE FROM Unattended_groups WHERE group_id = " & groupID
        lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

        sSQL = "DELETE FROM Panel WHERE Panel.Panel_id in ( " & tsGetPanelList & " )"
        ' With no subscriber of status 3 or 4 in the group, the subquery is empty and no panel row
        ' is removed.
        lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

        'delete from subscriber
        sSQL = "delete from subscriber where group_id = " & groupID & " and subscriber_status in (3,4)"
        lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

        ' Subscribers with status 0 or 1 are unlinked before the group row is deleted. Subscribers
        ' with a status outside 0, 1, 3 and 4 keep their group_id.
        sSQL = "update subscriber set group_id = null where group_id = " & groupID & " and subscriber_status in (1,0)"
        lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

        'delete from groupname
        sSQL = "DELETE FROM groupname WHERE group_id = " & groupID
        lError = objDnetDBSubsriber.GeneralUpdateQry(sSQL)

        If Not objDnetDBSubsriber Is Nothing Then
            objDnetDBSubsriber = Nothing
        End If
        If Not objDnetDBPanel Is Nothing Then
            objDnetDBPanel = Nothing
        End If
        If Not objSysDB Is Nothing Then
            objSysDB = Nothing
        End If
        If objDNetDBHistory Is Nothing Then
            objDNetDBHistory = Nothing
        End If

ProcDone:
        Exit Sub

ProcError:
        Select Case Erl()
            Case 400
        End Select
        ' Same retry scheme as Restore_Account, with its own counter that starts at 0 on each
        ' call.
        Select Case Err.Number
            Case 3197
                Resume
            Case 3186, 3260
                lClick = lClick + 1
                If lClick > 5 Then
                    lResponse = MsgBox(I18N(74, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Delete_Group")
                    If lResponse = MsgBoxResult.Retry Then
                        lClick = 1
                    Else
                        Resume ProcDone
                    End If
                End If
                Resume
        End Select
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Information, "Delete_Group")
        Resume ProcDone
        Resume
    End Sub


    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        On Error GoTo ProcError
        Me.Close()
ProcDone:
        Exit Sub

ProcError:
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Information, "btnCancel_Click")
                Resume ProcDone
        End Select
    End Sub

    ''' <summary>
    ''' Runs the mode held in nRestorePurge against the shared mark array, where -1 means selected.
    ''' _optDel_0 acts on the single job named in gMdlNameR (restore) or in gMdlNameP and
    ''' gMdlIDPurge (purge); otherwise each marked entry of mtGDel is processed. The form closes
    ''' afterwards unless the user cancels a purge confirmation.
    ''' </summary>
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim lParam As Object
        Dim lClick As Short
        Dim lMarked As Short
        Dim lMark As Short
        Dim lMsg As String
        Dim lActionReq As Short
        Dim lNoMarks As Short

        ' Choosing _optDel_1 marks every entry, so the checks and loops below treat the whole
        ' array as selected.
        If _optDel_1.Checked = True Then
            For lMark = 0 To UBound(mGMarked)
                mGMarked(lMark) = -1
            Next
        End If

        lNoMarks = 0
        ' Sets lNoMarks to True (-1) when at least one entry is marked; despite its name, a True
        ' value means marks exist.
        For lMark = 0 To UBound(mGMarked)
            If mGMarked(lMark) = -1 Then
                If Not lNoMarks Then
                    lNoMarks = True
                End If
            End If
        Next lMark

        'No records selected

        If Not lNoMarks Then

            MsgBox(I18N(245, "No account selected to be restored"))
            Exit Sub
        End If
        If nRestorePurge = 1 Then
            If _optDel_0.Checked = True Then
                Restore_Account(gMdlNameR)
            Else
                lMark = 0
                lMarked = 0
                lNoMarks = 0
                ' Each pass checks GetAsyncKeyState first, and any non-zero result ends the loop
                ' at once, leaving later entries still marked. Each processed entry has its mark
                ' cleared before its job is restored.
                For lMark = 0 To UBound(mGMarked)
                    lActionReq = GetAsyncKeyState(lParam)
                    If lActionReq Then
                        lMarked = True
                        GoTo ExitLoop
                    End If
                    If (mGMarked(lMark) = -1) Then
                        lMarked = True
                        If Not lNoMarks Then
                            lNoMarks = True
                        End If
                        'set the markbit back to 0
                        mGMarked(lMark) = 0
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                        Restore_Account(New String(mtGDel(lMark).groupname))
                    End If
                Next lMark
ExitLoop:
            End If
        ElseIf (nRestorePurge = 2) Then 'defunct is the purge
            lActionReq = GetAsyncKeyState(lParam)
            If _optDel_0.Checked = True Then
                lMsg = I18N(246, "The highlighted Mass Download Job have been marked to be Deleted. ") & vbCr
                lMsg = lMsg & I18N(247, "Delete the Mass Download Job's data?") & vbCr & vbCr
                ' Cancel jumps to ProcDone and skips Close, so the form stays open with the cursor
                ' reset.
                If MsgBox(lMsg, MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                    GoTo ProcDone
                Else
                    Delete_Group(gMdlNameP, gMdlIDPurge)
                End If
            Else
                lMark = 0
                lMarked = 0
                lNoMarks = 0
                For lMark = 0 To UBound(mGMarked)
                    ' A non-zero key state stops the purge loop the same way as the restore loop,
                    ' leaving later marks in place.
                    lActionReq = GetAsyncKeyState(lParam)
                    If lActionReq Then
                        lMarked = True
                        GoTo ExitLoop2
                    End If
                    If (mGMarked(lMark) = -1) Then
                        lMarked = True
                        ' Confirmation is asked once, before the first marked job is deleted.
                        ' Cancelling then changes nothing, and that first entry keeps its mark
                        ' because the mark is cleared only after the question.
                        If Not lNoMarks Then
                            lMsg = I18N(246, "The highlighted Mass Download Job have been marked to be Deleted. ") & vbCr
                            lMsg = lMsg & I18N(247, "Delete the Mass Download Job's data?") & vbCr & vbCr
                            If MsgBox(lMsg, MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                                GoTo ProcDone
                            End If
                            lNoMarks = True
                        End If
                        'set the markbit back to 0
                        mGMarked(lMark) = 0
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                        ' Jobs are deleted only when gODBC is 0 or 1; with other values the marks
                        ' are still cleared but nothing is removed.
                        If gODBC = 0 Or gODBC = 1 Then
                            Call Delete_Group(New String(mtGDel(lMark).groupname), mtGDel(lMark).group_id)
                        End If
                    End If
                Next lMark
ExitLoop2:
                ' A key-state break also sets lMarked, so this message appears only when the loop
                ' finished without finding any mark.
                If Not lMarked Then
                    MsgBox(I18N(248, "No selection has been made!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                End If
            End If
        End If
        ' Reached in both modes and also when nRestorePurge is neither 1 nor 2.
        Call Close()
ProcDone:
        ' Restores the normal cursor after the wait cursor set for each processed job, on both the
        ' normal path and the cancel path.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

ProcError:
        Select Case Err.Number
            Case 3197
                Resume
            Case 3186, 3260
                lClick = lClick + 1
                If lClick > 5 Then
                    lActionReq = MsgBox(I18N(74, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "cmdreset_Click")
                    If lActionReq = MsgBoxResult.Retry Then
                        lClick = 1
                    Else
                        Resume ProcDone
                    End If
                End If
                Resume
        End Select
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Information, "cmdreset_Click")
        Resume ProcDone
        Resume
    End Sub

    Private Sub frmGDelog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim helpFilePath As String
        Dim helpfileName As String

        Call LoadInitStrings(Me, False)
        Call centerform(Me)
        Dim objIniFile As New SystemUtilityDNET.clsIniFile
        ' Both the .chm file and the XML help map are looked up in the folder read from the
        ' helpfileinfo section of the ini file.
        helpFilePath = objIniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = helpFilePath & "\Compass20Help.chm"

        ' Clearing XmlResolver stops the document from fetching external DTDs or entities while it
        ' loads.
        xmlDoc.XmlResolver = Nothing
        ' When the XML file is missing, xmlDoc stays empty, SelectSingleNode below returns
        ' Nothing, and no context help is set.
        If System.IO.File.Exists(helpFilePath & "\compass2Help.xml") Then xmlDoc.Load(helpFilePath & "\compass2Help.xml")

        Dim parentFormNode As System.Xml.XmlNode
        ' The form's entry is matched by its Name property through an XPath attribute test.
        parentFormNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")

        If parentFormNode Is Nothing Then
        Else

            helpfileName = If(parentFormNode.Attributes("HelpTopicID") Is Nothing, Nothing, parentFormNode.Attributes("HelpTopicID").Value)

            If helpfileName Is Nothing Then
            Else
                HelpProvider1.SetHelpKeyword(Me, helpfileName)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If

            ' Control topics are applied only when the form itself has an entry in the map.
            ApplyHelpID(parentFormNode, Me)
        End If

        btnOK.Enabled = True

    End Sub

    ''' <summary>
    ''' Walks the control tree depth first. A control with children is only descended into and never
    ''' gets a topic itself. Each leaf control is looked up by name among the Control children of
    ''' the form's node at any nesting depth, so leaf controls sharing a name get the same topic.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As System.Xml.XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        Dim x As Integer = 0

        '   Selection form controls that support HelpOnContext and then apply it to the control.
        For x = x To ctrl.Controls.Count - 1

            If ctrl.Controls(x).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(x))
            Else

                Dim childControlNode As System.Xml.XmlNode
                Dim helpfileName As String

                childControlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(x).Name & "']")

                If childControlNode Is Nothing Then
                Else

                    helpfileName = If(childControlNode.Attributes("HelpTopicID") Is Nothing, Nothing, childControlNode.Attributes("HelpTopicID").Value)

                    If helpfileName Is Nothing Then
                    Else

                        HelpProvider1.SetHelpKeyword(ctrl.Controls(x), helpfileName)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls(x), HelpNavigator.TopicId)
                    End If
                End If

            End If

        Next x
    End Sub
End Class
