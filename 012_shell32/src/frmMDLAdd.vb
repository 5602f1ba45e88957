' Dialog for creating a new mass download job from a typed name. On OK, the trimmed name is
' checked with clsSubscriber.CheckDuplicateMDLJob. If the name already exists, a purge or in-use
' message is shown. Otherwise the job is inserted and its group id is looked up. The id is then
' appended to the shared mtGroup array, and frmCustomer's group grid and permission-gated buttons
' are refreshed. Apostrophe and pipe keystrokes are blocked in the name box, and setting
' DialogResult closes the modal dialog.
Option Strict Off
Option Explicit On

Imports ADODB
Imports PanelServer
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmMDLAdd
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Checked by txtCreate_TextChanged so that handler returns early while set.
	''' </summary>
	Private IsInitializing As Boolean 
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Call Me.Close()
	End Sub
	
	Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		Dim i As Short
		Dim pnlist As clsSubscriber
		Dim pnlist1 As clsSubscriber
		Dim pnlist2 As clsSubscriber
		Dim grouprst As Recordset
		Dim Groupid As Integer
		Dim FRMSUBSCRIBER As Object
		
		' Error 5 resumes at the statement after the failing one. Any other error shows its number
		' and text, then leaves through MDLAdd_Exit.
		On Error GoTo MDLAdd_err
		i = 1
		
        If Trim(txtCreate.Text) = "" Then
            MsgBox(Internationalization.I18N(309, "Please enter a Mass Download Job name and then proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			txtCreate.Focus()
        Else

            pnlist = New clsSubscriber
            If pnlist Is Nothing Then Exit Sub
            grouprst = pnlist.CheckDuplicateMDLJob(Trim(txtCreate.Text))

            ' An empty result means no job has this name, so i = 0 selects the creation path
            ' below. Any row keeps i = 1 and skips it.
            If grouprst.RecordCount = 0 Then
                i = 0
            Else
                i = 1
                If i = 1 Then
                    ' A status of 0 on the existing job gets the purge message, and any other
                    ' value gets the in-use message.
                    If grouprst.Fields("status").Value = 0 Then
                        MsgBox(Internationalization.I18N(310, "The Mass Download Job is in purge state"), 64, DOWNLOAD_CAPTION)
                    Else
                        MsgBox(Internationalization.I18N(311, "The Mass Download Job is currently in use"), 64, DOWNLOAD_CAPTION)
                    End If
                    ' Clearing and refocusing the box keeps the dialog open so another name can be
                    ' typed.
                    txtCreate.Text = ""
                    txtCreate.Focus()
                End If
            End If
            
            ' The duplicate-check recordset is closed and released on both paths before creation
            ' starts.
            grouprst.Close()
            grouprst = Nothing

            If i = 0 Then 'New mass download job
                pnlist1 = New clsSubscriber
                If pnlist1 Is Nothing Then Exit Sub
                Call pnlist1.InsertMDLJobName(Trim(txtCreate.Text))

                pnlist2 = New clsSubscriber
                If pnlist2 Is Nothing Then Exit Sub

                Groupid = pnlist2.GetMDLGroupID(Trim(txtCreate.Text))
                ' A result of -1 means the inserted job's group could not be found. The sub then
                ' leaves without touching mtGroup or closing the dialog.
                If Groupid = -1 Then Exit Sub

                If Not grouprst Is Nothing Then
                    If grouprst.RecordCount > 0 Then
                        Groupid = grouprst.Fields("group_id").Value
                        grouprst.Close()
                    End If
                End If
                grouprst = Nothing

                ' The count is raised first and the array is then resized to that upper bound. The
                ' new entry is written at count - 1. For example, a count of 2 becomes 3, the
                ' bounds become 0..3, and the job is stored at index 2.
                mtGroup_Count = mtGroup_Count + 1
                ReDim Preserve mtGroup(mtGroup_Count)
                mtGroup(mtGroup_Count - 1).group_id = Groupid
                mtGroup(mtGroup_Count - 1).groupname = Trim(txtCreate.Text)
                ' Status 1 differs from the 0 value treated as purge state above.
                mtGroup(mtGroup_Count - 1).status = 1
                frmcustomer.displaygroupgrid()
                frmCustomer.tg_group.Refresh()
                frmCustomer.tg_group.Enabled = True
                ' Row-dependent buttons are enabled only when the grid has rows. Even then, each
                ' one also needs its permission global to be non-blank and non-zero.
                If frmCustomer.tg_group.RowCount > 0 Then


                    ' The blank check runs before the numeric comparison, so an empty value
                    ' disables the buttons instead of being compared to 0.
                    If Trim(SUB_ACCESS_PANELS) <> "" Then
                        If SUB_ACCESS_PANELS <> 0 Then
                            frmCustomer.cmdmod.Enabled = True
                            frmCustomer.CmdSchedule.Enabled = True
                            frmMDI.mnuSchedule.Enabled = True
                        Else
                            frmCustomer.cmdmod.Enabled = False
                            frmCustomer.CmdSchedule.Enabled = False
                            frmMDI.mnuSchedule.Enabled = False

                        End If
                    Else
                        frmCustomer.cmdmod.Enabled = False
                        frmCustomer.CmdSchedule.Enabled = False
                        frmMDI.mnuSchedule.Enabled = False
                    End If

                    If Trim(SUB_DELETE_SUBSCRIBER) <> "" Then
                        If SUB_DELETE_SUBSCRIBER <> 0 Then
                            frmCustomer.btndelete1.Enabled = True
                        Else
                            frmCustomer.btndelete1.Enabled = False
                        End If
                    Else
                        frmCustomer.btndelete1.Enabled = False
                    End If

                    If Trim(SUB_EDIT_SUBSCRIBER) <> "" Then
                        If SUB_EDIT_SUBSCRIBER <> 0 Then

                            frmCustomer.cmdEdit.Enabled = True
                        Else
                            frmCustomer.cmdEdit.Enabled = False
                        End If
                    Else
                        frmCustomer.cmdEdit.Enabled = False
                    End If
                    If Trim(SUB_ADD_SUBSCRIBER_MDL) <> "" Then
                        If SUB_ADD_SUBSCRIBER_MDL <> 0 Then
                            frmCustomer.btnMDLAdd.Enabled = True
                            frmCustomer.cmdmodify.Enabled = True

                        Else
                            frmCustomer.btnMDLAdd.Enabled = False
                            frmCustomer.cmdmodify.Enabled = False
                        End If
                    Else
                        frmCustomer.btnMDLAdd.Enabled = False
                        frmCustomer.cmdmodify.Enabled = False
                    End If

                Else
                    ' With an empty grid, every row-dependent button and the schedule menu are
                    ' disabled. btnMDLAdd is left as it was.
                    frmCustomer.btndelete1.Enabled = False
                    frmCustomer.cmdEdit.Enabled = False
                    frmCustomer.cmdmodify.Enabled = False
                    frmCustomer.CmdSchedule.Enabled = False
                    frmMDI.mnuSchedule.Enabled = False
                    frmCustomer.cmdmod.Enabled = False
				End If
				' Ends the modal dialog as Hide does on .NET; after Hide, Mono leaves the other windows disabled.
				Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
			End If
		End If
MDLAdd_Exit: 
		On Error GoTo 0
		Exit Sub
		
MDLAdd_err: 
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		' The caption names the handler so the message shows where the error came from.
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "btnok_click")
		Resume MDLAdd_Exit
	End Sub
	
	''' <summary>
	''' Loads localized strings, assigns help ids and hooks key-down handling for help on every
	''' control of the form.
	''' </summary>
	Private Sub frmMDLAdd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Call Internationalization.LoadInitStrings(Me, False)
		Call HelpViewer.GenerateHelpIds(Me, 0)
		Call HelpViewer.SubClassingControlsKeyDown(Me)

	End Sub
	
	Private Sub txtCreate_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCreate.TextChanged
        Dim KeyAscii As Object
        If IsInitializing Then Exit Sub
        If KeyAscii = 39 Or KeyAscii = 124 Then
            KeyAscii = 0
        End If
	End Sub
	Private Sub txtCreate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCreate.Enter
        ' Making OK the default button lets the Enter key submit the name.
        Call SetDefault(Me.btnOK, True)
	End Sub
	
	Private Sub txtCreate_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCreate.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Call SetDefault(Me.btnOK, True)

		' Apostrophe (39) and pipe (124) are turned into 0. Setting Handled then drops the
		' character, so neither can reach the job name.
		If KeyAscii = 39 Or KeyAscii = 124 Then
			KeyAscii = 0
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
