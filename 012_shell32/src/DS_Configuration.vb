' Lets a user view and change eight global settings and a table that maps SIM ICCIDs to router IP
' addresses, all through one disconnected-recordset object created when the form loads. On load
' the settings are read into text boxes in Feature_ID order. The mapping table is loaded into a
' grid whose columns bind by name to a DataTable built from the recordset, with stored router
' addresses turned from integers into dotted text. Save writes the settings back in one UPDATE and
' reloads them, and Delete removes the selected row by its hidden index and reloads the grid. Add
' and Edit open a separate dialog, while key filters and Validating handlers keep the numeric
' boxes to digits and within range.
Option Strict Off
Option Explicit On

Imports ADODB

Public Class DS_Configuration

    ''' <summary>
    ''' Shared database gateway for every query on this form; it must exist before UpdateTxturl or
    ''' Fill_Data_dgIPAddressMap run.
    ''' </summary>
    Dim objDbpanelServer As DBPanelServerDNET.clsDisconnectedRecordset
    ''' <summary>
    ''' Title used on every message box this form shows.
    ''' </summary>
    Const CAPTION As String = "Compass 2.0 Windows Downloader"

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Created first because the two loads below both query through it.
        objDbpanelServer = New DBPanelServerDNET.clsDisconnectedRecordset

        UpdateTxturl() 'updates DS_URL

        Fill_Data_dgIPAddressMap() 'Fill the data grid with all the Ipaddress and Simcards.
    End Sub
    Private Sub FillColumnHeader()

        ' Clears any columns left from an earlier fill, so repeated refreshes after Delete don't
        ' stack duplicate columns.
        While dgIPAddressMap.Columns.Count <> 0
            dgIPAddressMap.Columns.Clear()
        End While

        Dim colTextBox As New DataGridViewTextBoxColumn

        With colTextBox
            ' Kept in the grid although hidden, because Delete reads it as Cells(0) and Edit reads
            ' it by name to find the database row.
            .Visible = False 'hide vipaddress index
            ' Each DataPropertyName matches a column name created in AddDataToDataSet, which is
            ' how the grid binds to the DataTable.
            .DataPropertyName = "IPAddr_Index"
            .HeaderText = "Index"
            .Name = "IPAddr_Index"
        End With
        dgIPAddressMap.Columns.Add(colTextBox)

        colTextBox = New DataGridViewTextBoxColumn

        With colTextBox
            .Visible = True
            .DataPropertyName = "Iccd_identifier"
            .HeaderText = "Sim ICCID (7 digits)"
            .Name = "Iccd_identifier"
            ' The two visible columns share the grid width less 10, e.g. a 410-wide grid gives
            ' each 200.
            .Width = ((dgIPAddressMap.Width) - 10) / 2
            .ReadOnly = True
        End With
        dgIPAddressMap.Columns.Add(colTextBox)

        colTextBox = New DataGridViewTextBoxColumn

        With colTextBox
            .Visible = True
            .DataPropertyName = "Router_IP"
            .HeaderText = "Router IP Address"
            .Name = "Router_IP"
            .Width = ((dgIPAddressMap.Width) - 10) / 2
            .ReadOnly = True
        End With
        dgIPAddressMap.Columns.Add(colTextBox)
    End Sub
    Public Sub Fill_Data_dgIPAddressMap()
        'function for retrieving all the existing record for all ip address and the assigned sim cards

        dgIPAddressMap.DataSource = Nothing

        FillColumnHeader() ' fills the column

        Dim DT As DataTable
        Dim rs As New ADODB.Recordset

        rs = objDbpanelServer.Execute("Select * from [DS_IPAddr_Map]")

        ' Edit and Delete are enabled only when rows come back, since both read SelectedRows(0)
        ' from the grid.
        If rs.RecordCount > 0 Then

            DT = New DataTable
            ' AddDataToDataSet calls MoveFirst, so it is only reached when the recordset has at
            ' least one record.
            DT = AddDataToDataSet(rs)

            dgIPAddressMap.DataSource = DT

            btn_Edit.Enabled = True
            btn_Delete.Enabled = True
        Else
            btn_Edit.Enabled = False
            btn_Delete.Enabled = False
        End If
        If Not (rs Is Nothing) Then
            rs = Nothing
        End If
    End Sub
    Public Function AddDataToDataSet(ByRef rs As ADODB.Recordset) As DataTable

        Dim table As New DataTable
        Dim column As DataColumn
        Dim columnType As Type

        ' All three columns hold strings, so the index and ICCID are stored as their text forms.
        columnType = Type.GetType("System.String")

        column = New DataColumn("IPAddr_Index", columnType)
        table.Columns.Add(column)

        column = New DataColumn("Iccd_identifier", columnType)
        table.Columns.Add(column)

        column = New DataColumn("Router_IP", columnType)
        table.Columns.Add(column)

        ' Walks every record once, adding one DataRow per record in recordset order.
        rs.MoveFirst()
        While Not rs.EOF
            Dim row As DataRow = table.NewRow

            row("IPAddr_Index") = rs.Fields("IPAddr_Index").Value.ToString
            row("Iccd_identifier") = rs.Fields("Iccd_identifier").Value.ToString

            ' The stored router address is an integer and is shown here in dotted form.
            row("Router_IP") = FormatIPAddress(rs.Fields("Router_IP").Value.ToString)
            table.Rows.Add(row)
            rs.MoveNext()
        End While
        Return table
    End Function
    ''' <summary>
    ''' Turns a stored unsigned 32-bit number into a dotted address by reading its bytes from least
    ''' to most significant.
    ''' </summary>
    Private Function FormatIPAddress(ByRef nData As String) As String
        Dim nLng As UInteger
        Dim n As Integer
        Dim strIP As String
        Dim strText As String

        ' Non-numeric, negative or empty text makes Convert.ToUInt32 throw, and values above
        ' UInteger range overflow.
        nLng = Convert.ToUInt32(nData)
        ' Pads to exactly eight hex digits, so each pair below is one byte.
        strText = String.Format("{0,8:X8}", nLng)

        n = 0
        strIP = ""

        For i As Integer = strText.Length To 2 Step -2
            strIP = strIP & CStr(Convert.ToInt32(strText.Substring(i - 2, 2), 16)) & "."
        Next i

        ' Drops the trailing dot left by the loop.
        strIP = strIP.Substring(0, strIP.Length - 1)
        FormatIPAddress = strIP
    End Function


    Private Sub btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Delete.Click
        Dim Iccd_identifier As String
        Dim Router_IP As String
        Dim Message As String

        Iccd_identifier = CStr(dgIPAddressMap.SelectedRows(0).Cells("Iccd_identifier").Value.ToString)
        Router_IP = CStr(dgIPAddressMap.SelectedRows(0).Cells("Router_IP").Value)

        Message = "Do you want to remove below entry from the configuration" & vbCr & "SIM ICCD : " & Iccd_identifier & vbCr & "Router IP Address : " & Router_IP

        If MessageBox.Show(Message, CAPTION, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            Dim Ipindex As String
            ' Column 0 is the hidden IPAddr_Index column, the row's key in the table.
            Ipindex = dgIPAddressMap.SelectedRows(0).Cells(0).Value
            ' The index is placed unquoted in the WHERE clause, treating it as a number.
            objDbpanelServer.Execute("DELETE from [DS_IPAddr_Map] WHERE [IPAddr_Index]=" & Ipindex)
            ' Reloads the grid so the deleted row disappears and the buttons match the new row
            ' count.
            Fill_Data_dgIPAddressMap()

        End If

    End Sub

    Private Sub btn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Save.Click

        ' Every box must be non-empty, and the last must be a positive number; Val gives 0 for
        ' text that doesn't start with a number.
        If (txt_URL.Text.Length > 0 And txt_retry_intrval.Text.Length > 0 And txt_rfrsh_intrval.Text.Length > 0 And txt_retry_count.Text.Length > 0 And txt_Max_btch_allwd.Text.Length > 0 And txtRprtpath.Text.Length > 0 And txtRprtSrvrURL.Text.Length > 0 And (Val(txtMaxSentitemstoDisp.Text) > 0)) Then
            ' One UPDATE sets each Feature_ID to its box through a CASE, with single quotes
            ' doubled so the text stays inside the SQL literal; ID 6 is not touched.
            objDbpanelServer.Execute("Update [Global_Feature] SET [Feature_Value]=CASE When [Feature_ID]='1' Then '" & Replace(txt_URL.Text, "'", "''") & "' When [Feature_ID]='2' Then '" & Replace(txt_retry_intrval.Text, "'", "''") & "' When [Feature_ID]='3' Then '" & Replace(txt_rfrsh_intrval.Text, "'", "''") & "' When [Feature_ID]='4' Then '" & Replace(txt_retry_count.Text, "'", "''") & "' When [Feature_ID]='5' Then '" & Replace(txt_Max_btch_allwd.Text, "'", "''") & "' When [Feature_ID]='7' Then '" & Replace(txtRprtSrvrURL.Text, "'", "''") & "' When [Feature_ID]='8' Then '" & Replace(txtRprtpath.Text, "'", "''") & "' When [Feature_ID]='9' Then '" & Replace(txtMaxSentitemstoDisp.Text, "'", "''") & "' End WHERE [Feature_ID] in (1,2,3,4,5,7,8,9);")
            Dim urls() As String
            ' Same eight values in the same Feature_ID order (1 to 5, 7, 8, 9) that UpdateTxturl
            ' uses.
            urls = {txt_URL.Text, txt_retry_intrval.Text, txt_rfrsh_intrval.Text, txt_retry_count.Text, txt_Max_btch_allwd.Text, txtRprtSrvrURL.Text, txtRprtpath.Text, txtMaxSentitemstoDisp.Text}
            ChangeSMSServer(urls)
            ' Reloads the boxes from the database so they show what was actually stored.
            UpdateTxturl()
            MessageBox.Show("Data Updated Successfully." & vbCr & "Please restart running compass instances for the changes to take effect!!", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else

            ' Shown when any box is empty or the last value is not positive, not only when the URL
            ' is empty.
            MessageBox.Show("Compass web server URL is empty . Please give valid values.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub UpdateTxturl()
        Dim rs As New ADODB.Recordset
        rs = objDbpanelServer.Execute("SELECT [Feature_Value] from [Global_Feature] WHERE [Feature_ID] in (1,2,3,4,5,7,8,9) ORDER BY [Feature_ID];")
        Dim Values() As String
        ' Eight slots, indexes 0 to 7.
        ReDim Values(7)
        ' Rows are matched to text boxes by position, in Feature_ID order 1,2,3,4,5,7,8,9.
        ' More than eight rows would overrun Values.
        If rs.RecordCount > 0 Then
            rs.MoveFirst()
            Dim i As Integer
            i = 0
            Do While Not rs.EOF
                If Not IsDBNull(rs.Fields("Feature_Value").Value) Then
                    Values(i) = rs.Fields("Feature_Value").Value.ToString

                Else
                    ' A NULL setting becomes an empty text box; if fewer than eight rows come
                    ' back, the unfilled slots also stay empty.
                    Values(i) = Nothing

                End If
                i = i + 1
                rs.MoveNext()
            Loop
            txt_URL.Text = Values(0)
            txt_retry_intrval.Text = Values(1)
            txt_rfrsh_intrval.Text = Values(2)
            txt_retry_count.Text = Values(3)
            txt_Max_btch_allwd.Text = Values(4)
            txtRprtSrvrURL.Text = Values(5)
            txtRprtpath.Text = Values(6)
            txtMaxSentitemstoDisp.Text = Values(7)
        End If
    End Sub

    ' Mono's Form.WmClose validates every box and cancels the close on a failure; .NET validates none on a modal close.
    Public Overrides Function ValidateChildren() As Boolean
        ' When shown modally this returns True without running the Validating handlers below, so
        ' an out-of-range box cannot block the close; otherwise the base validation runs.
        Return Modal OrElse MyBase.ValidateChildren()
    End Function

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click


        If Not objDbpanelServer Is Nothing Then

            ' Drops the form's gateway reference before closing.
            objDbpanelServer = Nothing
        End If
        Me.Close()
    End Sub


    Private Sub btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Add.Click

        'variable declartions
        Dim ipAddressMapForm As FrmIPAddressMap

        ipAddressMapForm = New FrmIPAddressMap()
        ipAddressMapForm.State = FrmIPAddressMap.STATE_ADD_NEW
        ipAddressMapForm.Iccd_Identifier.Text = ""
        ' A new mapping starts with a blank ICCID and an all-zero address.
        ipAddressMapForm.edTransIPAddr.Text = "0.0.0.0"
        ipAddressMapForm.ShowDialog()
        ' Disposed explicitly because a form closed after ShowDialog is hidden, not disposed.
        ipAddressMapForm.Dispose()
        ipAddressMapForm = Nothing

    End Sub

    Private Sub btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Edit.Click

        Dim IPAddr_Index As Integer
        Dim Iccd_identifier As String
        Dim Router_IP As String
        Dim ipAddressMapForm As FrmIPAddressMap 'variable declartions

        ' The hidden index is passed on as IPIndex so the dialog knows which row to update.
        IPAddr_Index = dgIPAddressMap.SelectedRows(0).Cells("IPAddr_Index").Value
        Iccd_identifier = CStr(dgIPAddressMap.SelectedRows(0).Cells("Iccd_identifier").Value.ToString)
        ' Already in dotted form from FormatIPAddress, which matches what the dialog's address box
        ' expects.
        Router_IP = CStr(dgIPAddressMap.SelectedRows(0).Cells("Router_IP").Value)

        ipAddressMapForm = New FrmIPAddressMap()

        ipAddressMapForm.State = FrmIPAddressMap.STATE_UPDATE
        ipAddressMapForm.IPIndex = CInt(IPAddr_Index)
        ipAddressMapForm.Iccd_Identifier.Text = Iccd_identifier
        ipAddressMapForm.edTransIPAddr.Text = Router_IP
        ipAddressMapForm.ShowDialog()
        ipAddressMapForm.Dispose()
        ipAddressMapForm = Nothing

    End Sub

    ''' <summary>
    ''' Setting Handled discards the key, so only digits 0 to 9 and Backspace reach the box.
    ''' </summary>
    Private Sub txt_retry_intrval_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_retry_intrval.KeyPress
        ' Allowable key strokes
        If (Asc(e.KeyChar) <> Keys.Back) AndAlso ((Asc(e.KeyChar) < Asc("0")) Or (Asc(e.KeyChar) > Asc("9"))) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txt_rfrsh_intrval_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_rfrsh_intrval.KeyPress
        ' Allowable key strokes
        If (Asc(e.KeyChar) <> Keys.Back) AndAlso ((Asc(e.KeyChar) < Asc("0")) Or (Asc(e.KeyChar) > Asc("9"))) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txt_retry_count_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_retry_count.KeyPress
        ' Allowable key strokes
        If (Asc(e.KeyChar) <> Keys.Back) AndAlso ((Asc(e.KeyChar) < Asc("0")) Or (Asc(e.KeyChar) > Asc("9"))) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txt_Max_btch_allwd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Max_btch_allwd.KeyPress
        ' Allowable key strokes
        If (Asc(e.KeyChar) <> Keys.Back) AndAlso ((Asc(e.KeyChar) < Asc("0")) Or (Asc(e.KeyChar) > Asc("9"))) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txt_Max_btch_allwd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_Max_btch_allwd.Validating

        Dim txtValue As Integer = 0
        'doing this cos of the limit imposed by the Integer.Parse() function on big values 
        Integer.TryParse(txt_Max_btch_allwd.Text, txtValue)

        If txtValue < 1 Or txtValue > 15 Then
            ' Cancelling keeps focus in the box, and selecting its text lets the user retype it.
            e.Cancel = True
            txt_Max_btch_allwd.Select(0, txt_Max_btch_allwd.Text.Length)
            MessageBox.Show("Valid value ranges from 1 - 15.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    Private Sub txt_rfrsh_intrval_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_rfrsh_intrval.Validating


        Dim txtValue As Integer = 0
        'doing this cos of the limit imposed by the Integer.Parse() function on big values 
        Integer.TryParse(txt_rfrsh_intrval.Text, txtValue)

        ' Zero covers both a typed 0 and text TryParse could not read.
        If txtValue = 0 Then
            e.Cancel = True
            txt_rfrsh_intrval.Select(0, txt_rfrsh_intrval.Text.Length)
            MessageBox.Show("Valid value ranges from 1 - 999.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Else

            ' The retry interval must be strictly greater than the refresh interval; e.g. retry 30
            ' with refresh 30 is rejected, while retry 30 with refresh 10 passes.
            If CInt(txt_retry_intrval.Text) <= CInt(txt_rfrsh_intrval.Text) Then

                MessageBox.Show("DLR Refresh Interval should be lesser than SMS Send Retry Interval.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
                txt_rfrsh_intrval.Select(0, txt_rfrsh_intrval.Text.Length)
            End If
        End If


    End Sub

    Private Sub txt_retry_intrval_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_retry_intrval.Validating

        Dim txtValue As Integer = 0
        'doing this cos of the limit imposed by the Integer.Parse() function on big values 
        Integer.TryParse(txt_retry_intrval.Text, txtValue)

        If txtValue = 0 Then

            e.Cancel = True
            txt_retry_intrval.Select(0, txt_retry_intrval.Text.Length)
            MessageBox.Show("Valid value ranges from 1 - 999.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Else

            ' Same pair rule as the refresh box, so whichever box the user leaves is the one that
            ' gets flagged.
            If CInt(txt_retry_intrval.Text) <= CInt(txt_rfrsh_intrval.Text) Then

                MessageBox.Show("SMS Send Retry Interval should be greater than DLR Refresh Interval.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
                txt_retry_intrval.Select(0, txt_retry_intrval.Text.Length)
            End If
        End If

    End Sub
    Private Sub txt_retry_count_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_retry_count.Validating

        Dim txtValue As Integer = 0
        'doing this cos of the limit imposed by the Integer.Parse() function on big values 
        Integer.TryParse(txt_retry_count.Text, txtValue)

        ' Only zero or unreadable text is rejected here.
        If txtValue = 0 Then
            e.Cancel = True
            txt_retry_count.Select(0, txt_retry_count.Text.Length)
            MessageBox.Show("Valid value ranges from 1 - 99.", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub txtMaxSentitemstoDisp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMaxSentitemstoDisp.KeyPress
        ' Same digit-and-Backspace filter as the other numeric boxes; Save also requires this
        ' value to be above zero.
        If (Asc(e.KeyChar) <> Keys.Back) AndAlso ((Asc(e.KeyChar) < Asc("0")) Or (Asc(e.KeyChar) > Asc("9"))) Then
            e.Handled = True
        End If
    End Sub

End Class
