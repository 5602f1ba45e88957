' Handles field-level events for the customer-add form: select-all on focus, per-key character
' filtering, filling the class combo, cleanup when the form closes, and print preview. Each
' KeyPress filter turns the typed character into a code, sets rejected keys to 0, writes the code
' back and marks a 0 as Handled so nothing reaches the box. The account filter borrows the shared
' m_rsRecordset, filtering it by mPanel_type_rev_id and clearing the filter before it exits, and
' branches on read_telco. The class combo's selection is driven by nClassIndex.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports ADODB
Imports System.Data.SqlClient

Partial Friend Class frmCustomerAdd
	Inherits System.Windows.Forms.Form

	Private Sub frmCustomerAdd_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.LostFocus

	End Sub

    ''' <summary>
    ''' Runs on every repaint, not once. While nClassIndex is 0 or more, any selection the user
    ''' makes in cmbclass is put back to that index at the next paint. A negative value leaves the
    ''' combo alone.
    ''' </summary>
    Private Sub frmCustomerAdd_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If nClassIndex >= 0 Then cmbclass.SelectedIndex = nClassIndex

    End Sub

    ''' <summary>
    ''' Clears the global dealer and panel flags, shuts down the help viewer and drops the form's
    ''' object references before disposing. Any error is reported under the name "Form_Unload".
    ''' </summary>
    Private Sub frmCustomerAdd_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error GoTo ErrorHandler
        gDealer = False
        gMTPanel = False
        gP1Dealer = False
        gP1Panel = False
        HelpViewer_ShutDown()

        If Not MobjSubscriber Is Nothing Then MobjSubscriber = Nothing
        If Not MrecSubscriberDetail Is Nothing Then MrecSubscriberDetail = Nothing
        If Not MobjSiteDetails Is Nothing Then MobjSiteDetails = Nothing
        If Not MrecSiteDetailsDetail Is Nothing Then MrecSiteDetailsDetail = Nothing

        If Not mobjGUI Is Nothing Then mobjGUI = Nothing

        If Not m_rsRecordset Is Nothing Then m_rsRecordset = Nothing
        Me.Dispose()
        Exit Sub
ErrorHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "Form_Unload")
    End Sub

    ''' <summary>
    ''' Rebuilds cmbclass from the session's class recordset. It pairs each visible text with its
    ''' class_id through item data, so callers can read the id back from the selected index.
    ''' </summary>
    Private Sub Load_Class()
        On Error GoTo Load_Class_Error

        Dim rsTemp As ADODB.Recordset
        Dim objClass As String

        'Get the cursor to clear the combo first.
        cmbclass.Items.Clear()

        ' A recordset with no fields leaves the combo empty, because it was already cleared above.
        If mCurrentSession.Station.Class_Renamed.Fields.Count = 0 Then
            Exit Sub
        End If
        rsTemp = mCurrentSession.Station.Class_Renamed

        ' Reads from the recordset's current position without moving to the first row, so rows
        ' before the cursor are not added.
        Do While Not rsTemp.EOF
            'Add values into Class combo based on class_text value
            If Not IsDBNull(rsTemp.Fields("class_text").Value) Then
                objClass = rsTemp.Fields("class_text").Value
                ' The literal "None" is shown through the localized string for key 153. Every
                ' other class text is shown as stored. Rows with a null class_text are skipped
                ' along with their id.
                If objClass = "None" Then
                    cmbclass.Items.Add(Internationalization.I18N("153", "None"))
                Else
                    cmbclass.Items.Add(rsTemp.Fields("class_text").Value)
                End If
                ' class_id is attached to the item just added for the current row.
                VB6.SetItemData(cmbclass, cmbclass.Items.Count() - 1, rsTemp.Fields("class_id").Value)
            End If
            rsTemp.MoveNext()
        Loop
        DropDownWidthFromContents(cmbclass, -1)
        DropDownWidth(cmbclass) = DropDownWidth(cmbclass)
        If Not rsTemp Is Nothing Then
            rsTemp.Close()
            rsTemp = Nothing
        End If

        Exit Sub
Load_Class_Error:
        DisplayErrorMsg(Err.Number, Err.Description, "Load_Class")
    End Sub

    ''' <summary>
    ''' The result is whatever stData_out holds when the exit label is reached. On error the message
    ''' is shown and Resume returns to that label, so the function still returns a value.
    ''' </summary>
    Private Function ReadCSIDFromE2New(ByVal Panel_ID As Integer, ByVal e2_length As Integer, ByVal panel_type_rev_id As Integer) As String
        On Error GoTo Read_E2_New_ID_Error

        Dim stData_out As String

Read_E2_New_ID_Exit:
        ReadCSIDFromE2New = stData_out
        Exit Function
Read_E2_New_ID_Error:
        DisplayErrorMsg(Err.Number, Err.Description, "ReadCSIDFromE2New")
        Resume Read_E2_New_ID_Exit
    End Function

    ''' <summary>
    ''' Selects from the start for MaxLength characters, which covers all text that fits in the box.
    ''' When MaxLength is 0 it selects 99 characters. Errors are ignored so focus handlers never
    ''' fail here.
    ''' </summary>
    Private Sub select_text(ByRef t As System.Windows.Forms.TextBox)
        On Error Resume Next

        t.SelectionStart = 0
        If t.MaxLength Then
            t.SelectionLength = t.MaxLength
        Else
            t.SelectionLength = 99
        End If

    End Sub

    Private Sub txtAccount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAccount.Enter
        Call select_text(txtAccount)

    End Sub

    ''' <summary>
    ''' The rules depend on m_rsRecordset. If it holds no rows, the key is passed through unchanged.
    ''' Otherwise it is filtered to feature 40002 for the current panel revision. A match lets
    ''' read_telco choose the rules. With no match, the letter-and-digit rule applies without
    ''' changing MaxLength.
    ''' </summary>
    Private Sub txtAccount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAccount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If m_rsRecordset.RecordCount <= 0 Then
            GoTo EventExitSub

        Else
            m_rsRecordset.Filter = "UIFeatureID=" & 40002 & " AND PanelTypeRevId=" & mPanel_type_rev_id

            If m_rsRecordset.RecordCount > 0 Then

                Select Case read_telco

                    ' Mode 2 limits the account to 6 characters: digits, backspace (8) and code 22
                    ' only.
                    Case 2
                        txtAccount.MaxLength = 6

                        If Not ((KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 8 Or KeyAscii = 22) Then
                            KeyAscii = 0
                        End If

                    ' Modes 0 and 1 allow 10 characters. Letters are upper-cased first and then
                    ' checked against digits plus B through F (66–70). For example, 'c' becomes
                    ' 'C' (67) and is kept, while 'a' becomes 'A' (65) and is rejected. Other
                    ' read_telco values skip filtering.
                    Case 0, 1
                        txtAccount.MaxLength = 10

                        KeyAscii = Asc(UCase(Chr(KeyAscii)))

                        If Not ((KeyAscii >= 48 And KeyAscii <= 57) Or (KeyAscii >= 66 And KeyAscii <= 70) Or KeyAscii = 8 Or KeyAscii = 22) Then
                            KeyAscii = 0
                        End If

                End Select


            Else

                KeyAscii = Asc(UCase(Chr(KeyAscii)))

                If Not ((KeyAscii >= 48 And KeyAscii <= 57) Or (KeyAscii >= 66 And KeyAscii <= 70) Or KeyAscii = 8 Or KeyAscii = 22) Then
                    KeyAscii = 0
                End If

            End If

        End If


' Both paths end here, so the filter is always reset to 0 (none) and the shared recordset is left
' unfiltered for other users.
EventExitSub:
        m_rsRecordset.Filter = 0
        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtAccount_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtAccount.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)


    End Sub

    Private Sub txtAddr1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddr1.Enter
        select_text(txtAddr1)
    End Sub

    Private Sub txtAddr2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddr2.Enter
        select_text(txtAddr2)
    End Sub

    Private Sub txtBusiness_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBusiness.Enter
        select_text(txtBusiness)
    End Sub

    Private Sub txtCity_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCity.Enter
        select_text(txtCity)
    End Sub

    Private Sub txtFax_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFax.Enter
        select_text(txtFax)
    End Sub

    Private Sub txtfirstName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtfirstName.Enter
        select_text(txtfirstName)
    End Sub

    Private Sub txtLastName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLastName.Enter
        select_text(txtLastName)
    End Sub

    Private Sub txtMACAddr_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtMACAddr.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

    End Sub

    ''' <summary>
    ''' While notes has focus, btnmodifyok is no longer the default button, so pressing Enter there
    ''' does not activate it. txtnotes_Leave makes it the default again.
    ''' </summary>
    Private Sub txtnotes_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNotes.Enter
        On Error GoTo txtnotes_GotFocus_Error
        select_text(eventSender)
        VB6.SetDefault(btnmodifyok, False)
txtnotes_GotFocus_Exit:
        Exit Sub
txtnotes_GotFocus_Error:
        DisplayErrorMsg(Err.Number, Err.Description, "txtnotes_GotFocus")
        Resume txtnotes_GotFocus_Exit
    End Sub

    Private Sub txtnotes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNotes.Leave
        VB6.SetDefault(btnmodifyok, True) 'Make default btn save
    End Sub

    Private Sub txtpanelphone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtpanelphone.Enter
        select_text(txtpanelphone)
    End Sub

    Private Sub txtmacAddr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMACAddr.Enter
        select_text(txtMACAddr)

    End Sub

    ''' <summary>
    ''' Each MAC prefix constant maps to a fixed combo index (HI to 0, HI2 to 1, HI_INTL to 2), so
    ''' the combo's item order must stay in step with these branches. When the text is cleared the
    ''' matching prefix item is selected again. When the combo shows nothing, IsIntl chooses index 2
    ''' or 0.
    ''' </summary>
    Private Sub txtMACAddr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMACAddr.TextChanged
        Dim stMacAddr As String
        stMacAddr = txtMACAddr.Text

        If stMacAddr = "" And cmbMACAddr.Text = TCPIP_MAC_ADDR_HI Then
            cmbMACAddr.SelectedIndex = 0
        ElseIf stMacAddr = "" And cmbMACAddr.Text = TCPIP_MAC_ADDR_HI2 Then
            cmbMACAddr.SelectedIndex = 1
        ElseIf stMacAddr = "" And cmbMACAddr.Text = TCPIP_MAC_ADDR_HI_INTL Then
            cmbMACAddr.SelectedIndex = 2
        ElseIf cmbMACAddr.Text.Length = 0 Then
            If IsIntl Then
                cmbMACAddr.SelectedIndex = 2
            Else
                cmbMACAddr.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by the MAC text box and its prefix combo. It upper-cases the key, then keeps hex
    ''' digits 0–9 and A–F, backspace and code 22. For example, 'f' becomes 'F' (70) and is kept,
    ''' while 'g' becomes 'G' (71), is set to 0 and is swallowed.
    ''' </summary>
    Private Sub txtMACAddr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMACAddr.KeyPress, cmbMACAddr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = Asc(UCase(Chr(KeyAscii)))

        If Not ((KeyAscii >= 48 And KeyAscii <= 57) Or _
           (KeyAscii >= 65 And KeyAscii <= 70) Or KeyAscii = 8 Or KeyAscii = 22) Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtpanelphone_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtpanelphone.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData divided by &H10000 leaves the modifier bits: Shift is 1, Ctrl is 2 and Alt is 4.
        ' Only a plain Ctrl+V gives 2; Ctrl+Shift+V gives 3 and is not intercepted.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim stInput As String
        Dim stRet As Object
        Dim x As Short
        Dim i, count As Short

        On Error GoTo txtpanelphone_KeyDown_Error

        If KeyCode = System.Windows.Forms.Keys.V And Shift = 2 Then
            ' Suppressing the key stops the box's own paste, so clipboard text enters only through
            ' the check below.
            eventArgs.Handled = True
            eventArgs.SuppressKeyPress = True
            stInput = My.Computer.Clipboard.GetText()
            If Len(stInput) Then
                ' Uses the same character set as txtpanelphone_KeyPress. One bad character rejects
                ' the whole paste. For example, "555-1234" fails on '-' (45) and nothing is
                ' inserted.
                For i = 1 To Len(stInput)
                    x = VB.Asc(VB.Mid(stInput, i, 1))
                    Select Case x
                        Case 48 To 57, 8, 32, 42, 35, 44
                        Case Else
                            stRet = -1
                            Exit For
                    End Select
                Next
                ' stRet is set only when a character fails, so the text replaces the selection
                ' only when every character passed.
                If Not stRet Then
                    txtpanelphone.SelectedText = stInput
                End If
            End If
        End If
        Exit Sub

txtpanelphone_KeyDown_Error:
        DisplayErrorMsg(Err.Number, Err.Description, "txtpanelphone_KeyDown")
        ' After the message is shown, execution continues with the statement after the one that
        ' failed.
        Resume Next

    End Sub

    ''' <summary>
    ''' Allows digits, space, '#', '*', ',' and backspace, plus code 22 so that the paste chord is
    ''' not swallowed before KeyDown handles it.
    ''' </summary>
    Private Sub txtpanelphone_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtpanelphone.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Select Case KeyAscii
            Case 8, 22, 32, 35, 42, 44, 48 To 57
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtpanelphone_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtpanelphone.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

    End Sub

    Private Sub txtPortNumber_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPortNumber.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Allows only digits, backspace (8) and Escape (27).
        If Not ((KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 8 Or KeyAscii = 27) Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReceiver.Enter
        select_text(txtReceiver)
    End Sub

    Private Sub txtReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtReceiver.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Only the apostrophe (39) and the pipe (124) are blocked. Every other character passes.
        If KeyAscii = 39 Or KeyAscii = 124 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtReceiver_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtReceiver.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

    End Sub

    Private Sub txtState_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtState.Enter
        select_text(txtState)

    End Sub

    Private Sub txtUDF1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUDF1.Enter
        select_text(txtUDF1)

    End Sub

    Private Sub txtUDF2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUDF2.Enter
        select_text(txtUDF2)

    End Sub

    Private Sub txtVoicePhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVoicePhone.Enter
        select_text(txtVoicePhone)
    End Sub

    Private Sub txtZip_Ext_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip_Ext.Enter
        select_text(txtZip_Ext)

    End Sub

    Private Sub txtZip_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip.Enter
        select_text(txtZip)


    End Sub

    Private Sub WriteCSIDToE2New(ByVal Panel_ID As Integer, ByVal CSID As String, _
                              ByVal e2_length As Integer, ByVal panel_type_rev_id As Integer)

        On Error GoTo Write_E2_New_ID_Error

Write_E2_New_ID_Exit:
        Exit Sub

Write_E2_New_ID_Error:
        DisplayErrorMsg(Err.Number, Err.Description, "WriteCSIDToE2New")
        Resume Write_E2_New_ID_Exit
    End Sub


	''' <summary>
	''' CreateRecordSet runs first and rstPrintlog is then handed to the preview. A recordset state
	''' of 1 means open, so it is closed only when still open, both on success and in the handler.
	''' </summary>
	Public Sub GetPrintReport()
		On Error GoTo ErrorHandler
        CreateRecordSet()
        ShowPrintPreview(mCurrentSession, rstPrintlog, 0)
        If Not rstPrintlog Is Nothing Then 'returning disconnected recordset--keep open if not ours.
            If rstPrintlog.State() = 1 Then rstPrintlog.Close()
            rstPrintlog = Nothing
        End If
        ' This flag is cleared after the preview. On error the handler reports it, releases the
        ' recordset and clears the flag as well.
        g_PrintFormOpened = False
        Exit Sub
ErrorHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "GetPrintReport")
        If Not rstPrintlog Is Nothing Then
            If rstPrintlog.State() = 1 Then rstPrintlog.Close()
            rstPrintlog = Nothing
        End If
        g_PrintFormOpened = False
	End Sub


End Class
