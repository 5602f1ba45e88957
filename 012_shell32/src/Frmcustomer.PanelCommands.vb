' Works out per-form help topics, the panel migration guard, developer tooltips for a customer
' row, and which panel logs can be viewed. The panel command recordset mrecCommand is shared
' state: getpanelCommands fills it, and getViewLogEnabledValues loads it on first use and then
' narrows it with ADO filters by panel type revision. The migration and log-lookup routines use On
' Error handlers that log the error and then jump back to a clean-up label, so the exit trace is
' written on both paths. Double-clicking the group grid reuses the modify button's click handling.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form

    'UPGRADE_NOTE: Declaration of 'mrecCommand' was changed from New ADODB.Recordset to ADODB.Recordset. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="FAE78A8D-8978-4FD4-8208-5B7324A8F795"'

    Public Delegate Sub CloseProgressBar()

    Public Enum NavButton As Integer
        FirstRec = 0
        NextRec = 1
        PreviousRec = 2
        LastRec = 3
        Go = 4
    End Enum

    Private Structure msg
        Dim hwnd As Integer
        Dim message As Integer
        Dim wParam As Integer
        Dim lParam As Integer
        Dim Time As Integer
        Dim pt As POINTAPI
    End Structure

    '************************************************************************************************
    '* Description : Applies the help topic ids of the controls of a form
    '*
    '************************************************************************************************
    Private Sub ApplyHelpID(ByVal parentFormNode As System.Xml.XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        Dim i As Integer
        Dim helpNode As System.Xml.XmlNode
        Dim helpTopicId As String

        ' Recurses through the control tree. A control that has children is only descended into
        ' and is never looked up itself, so only leaf controls receive help settings.
        For i = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                ' XPath selects the first Control element under the form node whose Name attribute
                ' exactly equals the control's name; no match leaves the control untouched.
                helpNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If Not helpNode Is Nothing Then
                    ' Reset on each pass so that a node without a HelpTopicID attribute does not
                    ' reuse the id read for an earlier control.
                    helpTopicId = Nothing
                    If Not helpNode.Attributes("HelpTopicID") Is Nothing Then
                        helpTopicId = helpNode.Attributes("HelpTopicID").Value
                    End If
                    If Not helpTopicId Is Nothing Then
                        ' The keyword combined with the TopicId navigator makes F1 on this control
                        ' open the help topic with that id.
                        HelpProvider1.SetHelpKeyword(ctrl.Controls(i), helpTopicId)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls(i), System.Windows.Forms.HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next
    End Sub

    '************************************************************************************************
    '* Description : Proc to migrate customer
    '*
    '************************************************************************************************
    Private Sub cmdMigrate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMigrate.Click
        On Error GoTo ErrorHandler
        Dim objSubscriber As New DBPanelServerDNET.DBSubscriber
        Dim sSql As String
        Dim k As Integer

        '//WorkItem : 6698
        mSelectedAccountIDforRefresh = mSelectedAccountId
        '//Changes made to resolve Access Violation 
        sSql = "SELECT count(*) as abc FROM Unattended_Batches WHERE account_id = " & mSelectedAccountId & " and state in (0,2,7,9)"
        ' Counts the unattended batches for the selected account whose state is 0, 2, 7 or 9, the
        ' states the message below reports as Pending, Retry, Processing or Callback.
        k = objSubscriber.GetCountOfMDLJobsQry(sSql)

        ' Any nonzero count blocks migration. For example, a single batch in state 7 gives k = 1,
        ' so the warning is shown and the migrate dialog never opens.
        If k > 0 Then
            MsgBox("You cannot migrate this panel because there is an unattended job or mass download job scheduled for this account," & _
                   vbCrLf & "whose job status is either Pending, Retry, Processing or Callback." & vbCrLf & "Please delete the job and then migrate the panel...", MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
        Else
            ' The dialog is modal, so RefreshMe runs only after it closes, reloading the view
            ' after a possible migration.
            frmGenericMigrate.ShowDialog()
            RefreshMe()
        End If

' Reached both after a normal run and from ErrorHandler, so the exit trace is logged either way.
CleanUp:
        If Not objSubscriber Is Nothing Then
            objSubscriber = Nothing
        End If

        Call LogTraceInfo(0, "Download32.exe->FrmCust->cmdMigrate_Click", "Exit Function")

        Exit Sub
ErrorHandler:
        ' Logs the error, then returns to CleanUp instead of raising it to the caller.
        Call LogTraceError(0, "Download32.exe->FrmCust->cmdMigrate_Click", Err.Description, Err.Number)
        GoTo CleanUp
    End Sub

    Private Sub tg_group_MouseDoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tg_group.MouseDoubleClick
        ' Double-clicking a group row behaves exactly like pressing the modify button.
        cmdmodify.PerformClick()
    End Sub

    Private Sub tg_customer_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tg_customer.MouseLeave
        ' Only in developer mode with more than one row. This turns per-cell tooltips back on
        ' after RowEnter switched them off for the grid-wide tooltip.
        If (g_bDevelop) And tg_customer.RowCount > 1 Then
            tg_customer.ShowCellToolTips = True
        End If
    End Sub

    Private Sub tg_customer_RowEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DataGridViewCellEventArgs) Handles tg_customer.RowEnter
        Dim lngAccountId As Integer
        Dim objsubscriber As PanelServer.clsSubscriber
        Dim recSubscriberDetails As ADODB.Recordset
        Dim intPanel_id As Integer
        Dim intPanel_type_rev_id As Integer


        If (g_bDevelop) And tg_customer.RowCount > 1 Then
            ' A null Account_id leaves lngAccountId at 0, and the subscriber is still loaded with
            ' that value.
            If Not IsDBNull(tg_customer.Rows(eventArgs.RowIndex).Cells("Account_id").Value) Then
                lngAccountId = CType(tg_customer.Rows(eventArgs.RowIndex).Cells("Account_id").Value, Integer)
            End If

            objsubscriber = New PanelServer.clsSubscriber
            recSubscriberDetails = New ADODB.Recordset

            ' Load must come before Detail. Detail returns a recordset whose first row supplies
            ' Panel_ID; an empty or missing recordset leaves it at 0.
            objsubscriber.Load(gobjSession, lngAccountId, "", "")

            recSubscriberDetails = objsubscriber.Detail()
            If Not recSubscriberDetails Is Nothing Then
                If Not recSubscriberDetails.EOF Then
                    intPanel_id = recSubscriberDetails.Fields("Panel_ID").Value
                End If
            End If

            If Not IsDBNull(tg_customer.Rows(eventArgs.RowIndex).Cells("panel_type_rev_id").Value) Then
                intPanel_type_rev_id = CType(tg_customer.Rows(eventArgs.RowIndex).Cells("panel_type_rev_id").Value, Integer)
            End If

            ' Cell tooltips are disabled so the control-level ToolTip1 text appears. Chr(13) puts
            ' each id on its own line.
            tg_customer.ShowCellToolTips = False

            ToolTip1.SetToolTip(tg_customer, "Account_Id = " & lngAccountId & Chr(13) & "Panel_ID = " & intPanel_id & Chr(13) & "Panel_type_rev_id = " & intPanel_type_rev_id)
        End If


    End Sub

    ''' <summary>
    ''' Replaces mrecCommand with the panel command list returned by the product data layer;
    ''' getViewLogEnabledValues calls it only while mrecCommand is Nothing.
    ''' </summary>
    Public Sub getpanelCommands()
        Dim objDBHandle As PTDBServerDNET.clsDBProduct
        objDBHandle = New PTDBServerDNET.clsDBProduct

        mrecCommand = objDBHandle.GetPanelCommands

        If Not objDBHandle Is Nothing Then
            objDBHandle = Nothing
        End If


    End Sub


    '********************************************************************************
    'Description: Determines which logs can be viewed for a panel type revision
    '
    'Parameters : lPTRID - Panel Type Revision ID
    '             lParentPTRID - Parent Panel Type Revision ID
    '             lPanelCompId - Panel Compatibility ID
    '
    '********************************************************************************
    Public Sub getViewLogEnabledValues(ByVal lPTRID As Long, ByVal lParentPTRID As Long, ByVal lPanelCompId As Long, ByRef blnEventLog As Integer, ByRef blnECPLog As Integer, ByRef blnFIRELog As Integer, ByRef blnALARMLog As Integer)
        On Error GoTo ErrorHandler
        Dim lngRetVal As Integer
        Dim strFilter As String
        Dim lngCommandID As Integer
        Dim lngCommandID2 As Integer
        Dim lngCommandIDPTR1 As Integer

        Call LogTraceInfo(0, "CommondataUtil->clsCommon.cls->getViewLogEnabledValues", "Function Entry")
        Call LogTraceInfo(0, "CommondataUtil->clsCommon.cls->getViewLogEnabledValues", "lPTRID = " & lPTRID)

        ' The outputs are Integer, so False is stored as 0 and True as -1. They are reset first,
        ' so a caller never sees values left over from an earlier call.
        blnEventLog = False
        blnECPLog = False
        blnFIRELog = False
        blnALARMLog = False

        ' Only compatibility ids 1, 2 and 21 consult the command table. Every other id falls to
        ' the Else branch, which enables just the event log.
        If lPanelCompId = 1 Or lPanelCompId = 2 Or lPanelCompId = 21 Then

            ' Loads the shared recordset once; later calls reuse it and only change its filter.
            If mrecCommand Is Nothing = True Then
                getpanelCommands()
            End If

            strFilter = ""
            ' Clears any filter left by a previous call before a new one is applied.
            mrecCommand.Filter = ADODB.FilterGroupEnum.adFilterNone

            ' With a parent revision, the parent's sequence-1 commands set the starting flags. The
            ' revision's own rows then enable (sequence 1) or disable (sequence 0), so a child can
            ' switch off what the parent enables. For example, if the parent has command 51 at
            ' sequence 1, fire and alarm become True; if the child has 51 at sequence 0, both end
            ' False.
            If lParentPTRID > 0 Then
                strFilter = "Panel_type_Rev_ID=" & lParentPTRID
                mrecCommand.Filter = strFilter

                If mrecCommand.RecordCount > 0 Then
                    mrecCommand.MoveFirst()

                    Do While Not mrecCommand.EOF
                        ' In the parent pass only sequence-1 rows count; rows with any other
                        ' sequence number are skipped.
                        If mrecCommand.Fields("Sequence_Number").Value = 1 Then
                            lngCommandIDPTR1 = mrecCommand.Fields("Command_ID").Value
                            If lngCommandIDPTR1 = 14 Then ' event log enter read
                                blnEventLog = True
                            ElseIf lngCommandIDPTR1 = 51 Then ' fire logic single path event sending
                                blnFIRELog = True
                                ' Command 51 controls two flags at once, so fire and alarm logs
                                ' are always enabled together.
                                blnALARMLog = True
                            ElseIf lngCommandIDPTR1 = 52 Then ' show ECP log
                                blnECPLog = True
                            End If
                        End If
                        mrecCommand.MoveNext()
                    Loop 'recCommand.EOF = False
                End If

                ' The filter is cleared before switching to the child revision, so the new filter
                ' applies to the whole set.
                mrecCommand.Filter = ADODB.FilterGroupEnum.adFilterNone
                strFilter = "Panel_type_Rev_ID=" & lPTRID
                mrecCommand.Filter = strFilter

                If mrecCommand.RecordCount > 0 Then
                    mrecCommand.MoveFirst()

                    ' Rows are applied in recordset order. If one command has both a sequence-1
                    ' and a sequence-0 row, whichever comes later decides the flag.
                    Do While Not mrecCommand.EOF
                        If mrecCommand.Fields("Sequence_Number").Value = 1 Then
                            lngCommandID = mrecCommand.Fields("Command_ID").Value
                            If lngCommandID = 14 Then 'event log enter read
                                blnEventLog = True
                            ElseIf lngCommandID = 51 Then ' fire logic single path event sending
                                blnFIRELog = True
                                blnALARMLog = True
                            ElseIf lngCommandID = 52 Then ' show ECP log
                                blnECPLog = True
                            End If
                        ElseIf mrecCommand.Fields("Sequence_Number").Value = 0 Then
                            lngCommandID2 = mrecCommand.Fields("Command_ID").Value
                            If lngCommandID2 = 14 Then 'event log enter read
                                blnEventLog = False
                            ElseIf lngCommandID2 = 51 Then ' fire logic single path event sending
                                blnFIRELog = False
                                blnALARMLog = False
                            ElseIf lngCommandID2 = 52 Then ' show ECP log
                                blnECPLog = False
                            End If
                        End If

                        mrecCommand.MoveNext()
                    Loop 'recCommand.EOF = False
                End If
            Else 'lParentPTRID <= 0 then
                ' Without a parent, only sequence-1 rows are read and flags are only ever enabled.
                strFilter = "Panel_type_Rev_ID=" & lPTRID
                mrecCommand.Filter = strFilter

                If mrecCommand.RecordCount > 0 Then
                    mrecCommand.MoveFirst()

                    Do While Not mrecCommand.EOF
                        If mrecCommand.Fields("Sequence_Number").Value = 1 Then
                            lngCommandID = mrecCommand.Fields("Command_ID").Value
                            If lngCommandID = 14 Then 'event log enter read
                                blnEventLog = True
                            ElseIf lngCommandID = 51 Then ' fire logic single path event sending
                                blnFIRELog = True
                                blnALARMLog = True
                            ElseIf lngCommandID = 52 Then ' show ECP log
                                blnECPLog = True
                            End If
                        End If
                        mrecCommand.MoveNext()
                    Loop 'recCommand.EOF = False
                End If
            End If
        Else
            ' Non-matching compatibility ids always get the event log and nothing else.
            blnEventLog = True
            blnECPLog = False
            blnFIRELog = False
            blnALARMLog = False

        End If

CleanUp:
        Call LogTraceInfo(0, "CommondataUtil->clsCommon.cls->getViewLogEnabledValues", "Function Exit")

        Exit Sub
' After an error, the outputs keep whatever values had been set before the failure.
ErrorHandler:
        Call LogTraceError(0, "CommondataUtil->clsCommon.cls->getViewLogEnabledValues", Err.Description, Err.Number)
        GoTo CleanUp
    End Sub

End Class
