' Handles page navigation for the customer grid, plus two display helpers for it.
' cmdPrevPage_Click picks first, previous, next, last or a typed page from the clicked button's
' Tag. It keeps the shared g_nPageNo between 1 and g_nMaxPageNo and then redraws through
' SetUpGrid. The five _cmdPrevPage_N_Click handlers each store a NavButton name in NavClicked and
' rerun do_sql with the form's current filter inputs. CellFormatting paints disabled panel names
' red, and LastCommunication_Date builds a status line from the selected grid row.
Option Strict Off
Option Explicit On

Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form

    Private Sub cmdPrevPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Tag values are 0 first, 1 previous, 2 next, 3 last and 4 typed page. This conversion
        ' runs before On Error is set, so a non-numeric Tag raises an error that ErrHandler does
        ' not catch.
        Dim Index As Short = CInt(CType(eventSender, System.Windows.Forms.Button).Tag)

        On Error GoTo ErrHandler
        Select Case Index
            Case 1
                ' Previous and next stop at the bounds. On page 1 of 5, previous leaves 1. On page
                ' 5 of 5, next leaves 5.
                If g_nPageNo > 1 Then
                    g_nPageNo -= 1
                End If
            Case 2
                If g_nPageNo < g_nMaxPageNo Then
                    g_nPageNo += 1
                End If
            Case 0
                g_nPageNo = 1
            Case 3
                g_nPageNo = g_nMaxPageNo
            Case 4
                If IsNumeric(txtPageNumber.Text) Then
                    ' The text is compared as a Double first because CShort overflows at 32768 and
                    ' above.
                    If CDbl(txtPageNumber.Text) >= 32768 Then
                        MsgBox(INVALID_PAGE_DISPLAY_FIRST, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        txtPageNumber.Focus()
                        g_nPageNo = 1
                    Else
                        ' g_nPageNo is a Short, so text at or above 32768 shows the first page instead.
                        g_nPageNo = CShort(txtPageNumber.Text)
                    End If
                Else
                    frmMDI.Pnlstatusbar.Text = INVALID_PAGE_DISPLAY_FIRST
                    MsgBox(INVALID_PAGE_DISPLAY_FIRST, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Focus()
                    g_nPageNo = 1
                End If

                ' This final clamp covers typed values. With g_nMaxPageNo 5, typing 9 gives page 5
                ' and the last-page message. Typing 0 or -3 gives page 1 and the first-page
                ' message.
                If g_nPageNo > g_nMaxPageNo Then
                    g_nPageNo = g_nMaxPageNo
                    frmMDI.Pnlstatusbar.Text = INVALID_PAGE_DISPLAY_LAST
                    MsgBox(INVALID_PAGE_DISPLAY_LAST, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Focus()
                ElseIf g_nPageNo < 1 Then
                    g_nPageNo = 1
                    frmMDI.Pnlstatusbar.Text = INVALID_PAGE_DISPLAY_FIRST
                    MsgBox(INVALID_PAGE_DISPLAY_FIRST, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Focus()
                End If
        End Select

        ' The grid is redrawn for the resulting page number after every case, and also when Index
        ' matches no case.
        If SetUpGrid() = False Then
            Exit Sub
        End If

        Exit Sub
ErrHandler:
        ' Any error, including the conversion above, is reported to the user.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
        Exit Sub
    End Sub

    Private Sub _CSDate_1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub tg_customer_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles tg_customer.CellFormatting
        Try
            Dim strtempValue As String = ""
            ' If panel retired then display in red
            If tg_customer.Columns(e.ColumnIndex).Name = "Panel Name" Then
                ' Null and DBNull values are skipped before the string assignment. Any value that
                ' contains DISABLED, such as "Panel A (DISABLED)", is shown in red.
                If Not IsDBNull(e.Value) And Not e.Value Is Nothing Then
                    strtempValue = e.Value
                    If tg_customer.Rows.Count > 0 Then
                        If e.Value = "DISABLED" Or strtempValue.Contains("DISABLED") Then
                            e.CellStyle.ForeColor = Color.Red
                        End If
                    End If
                End If

            End If


        Catch ex As Exception
            ' This handler runs once for each painted cell, so a repeating error shows one message
            ' box per cell.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row is selected. Returns an empty string when either date column is
    ''' absent or an error occurs. Otherwise it returns the later of Last_Download and Last_Upload,
    ''' or the "None" text when both are null.
    ''' </summary>
    Private Function LastCommunication_Date() As String
        Dim s_LastCommunicationDate As String

        Dim dt_Last_Upload As New DateTime
        Dim dt_Last_Download As New DateTime()
        Dim dt_Last_Activity As New DateTime()
        Dim s_LastUpload As String
        Dim s_LastCommunication As String
        Dim dt_LastCommunication As DateTime

        Try


            If Me.tg_customer.CurrentRow Is Nothing Then Return Nothing
            If tg_customer.Columns.Contains("Last_Download") And tg_customer.Columns.Contains("Last_Upload") Then
                ' DateTime.MinValue marks "no date". dt_Last_Upload stays at MinValue as the
                ' reference, so each CompareTo below tests whether a date has been found.
                dt_Last_Activity = DateTime.MinValue
                dt_Last_Upload = DateTime.MinValue
                If Not IsDBNull(tg_customer.Item("Last_Download", Me.tg_customer.CurrentRow.Index).Value) Then
                    dt_Last_Activity = tg_customer.Item("Last_Download", Me.tg_customer.CurrentRow.Index).Value
                End If

                If Not IsDBNull(tg_customer.Item("Last_Upload", Me.tg_customer.CurrentRow.Index).Value) Then

                    ' When a download date exists, the later of the two dates is kept. Otherwise
                    ' the upload date is taken directly. For example, a download at 10:00 and an
                    ' upload at 12:00 on the same day give 12:00.
                    If dt_Last_Activity.CompareTo(dt_Last_Upload) <> 0 Then
                        If tg_customer.Item("Last_Upload", Me.tg_customer.CurrentRow.Index).Value > dt_Last_Activity Then
                            dt_Last_Activity = tg_customer.Item("Last_Upload", Me.tg_customer.CurrentRow.Index).Value
                        End If
                    Else
                        dt_Last_Activity = tg_customer.Item("Last_Upload", Me.tg_customer.CurrentRow.Index).Value
                    End If

                End If

                ' If dt_Last_Activity is still MinValue, neither column held a value, so the
                ' "None" text is used.
                If dt_Last_Activity.CompareTo(dt_Last_Upload) <> 0 Then
                    dt_LastCommunication = dt_Last_Activity
                    s_LastCommunicationDate = I18N(155, "Last Communication :  ") & dt_LastCommunication.ToString
                Else
                    s_LastCommunicationDate = I18N(156, "Last Communication :  None ")
                End If
                ' In mode 3 the row's Status is appended. If the Status column is missing, the
                ' lookup throws, and the Catch returns an empty string.
                If mtg_Customer_Mode = 3 Then

                    If Not IsDBNull(tg_customer.Item("Status", Me.tg_customer.CurrentRow.Index).Value) Then
                        s_LastCommunicationDate = s_LastCommunicationDate & " ,        " & I18N(170, "         Status") & ": " & tg_customer.Item("Status", Me.tg_customer.CurrentRow.Index).Value
                    End If
                End If

            Else
                s_LastCommunicationDate = ""
            End If
            Return s_LastCommunicationDate
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Clears the typed page, marks FirstRec and reruns do_sql with the current sort, receiver,
    ''' begin text, panel revision and all-revisions filters. Unlike the other four handlers, this
    ''' one leaves NavClicked set afterwards.
    ''' </summary>
    Private Sub _cmdPrevPage_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_0.Click
        txtPageNumber.Text = ""
        NavClicked = NavButton.FirstRec.ToString
        do_sql(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, -1)
    End Sub
    Private Sub _cmdPrevPage_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_1.Click
        txtPageNumber.Text = ""
        NavClicked = NavButton.PreviousRec.ToString
        do_sql(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, -1)
        ' NavClicked is cleared once do_sql returns, so it holds this button's value only for the
        ' duration of the call.
        NavClicked = ""
    End Sub
    Private Sub _cmdPrevPage_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_2.Click
        txtPageNumber.Text = ""
        NavClicked = NavButton.NextRec.ToString
        do_sql(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, -1)
        NavClicked = ""
    End Sub
    Private Sub _cmdPrevPage_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_3.Click
        txtPageNumber.Text = ""
        NavClicked = NavButton.LastRec.ToString
        do_sql(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, -1)
        NavClicked = ""
    End Sub
    ''' <summary>
    ''' Go keeps the typed page text, unlike the other handlers. Text of 10 or more characters, for
    ''' example "1234567890", is cleared without running a query.
    ''' </summary>
    Private Sub _cmdPrevPage_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_4.Click
        NavClicked = NavButton.Go.ToString
        If txtPageNumber.Text.Length >= 10 Then
            System.Windows.Forms.MessageBox.Show("Please enter a valid number.", "Information")
            txtPageNumber.Clear()
        Else
            do_sql(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, -1)
        End If
        NavClicked = ""
    End Sub
End Class
