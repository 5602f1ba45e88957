' Partial form code that sets help topics on controls from an XML form description, refreshes the
' record position and last-communication text when a grid row is selected, reads the short-date
' format from the Windows profile, and looks up a partition setting. Selecting a row in
' tg_customer raises RowStateChanged. The handler moves the current cell to that row, calls
' unattended_status_msg to fill txtRecordPos and txtLastCommunication, and then sets whether
' btnSchedule is enabled. The status code indexes gSubscriberPanel by the grid row index, so that
' array must follow the grid's row order.
Option Strict Off
Option Explicit On

Imports DBPanelServerDNET
Partial Public Class FrmCustomer
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recurses into any control that has children; such container controls never get a keyword
    ''' themselves. A leaf control is skipped unless a direct child element Control of
    ''' parentFormNode has a matching Name attribute and also carries HelpTopicID.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As System.Xml.XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        For i As Integer = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                Dim xmlNode As System.Xml.XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")

                If xmlNode Is Nothing Then
                    Continue For
                End If
                Dim helpTopic As String = If(xmlNode.Attributes("HelpTopicID") Is Nothing, Nothing, xmlNode.Attributes("HelpTopicID").Value)
                If helpTopic Is Nothing Then
                    Continue For
                End If
                ' With the TopicId navigator, the keyword string is used as the topic ID when help
                ' opens for this control.
                Me.HelpProvider1.SetHelpKeyword(ctrl.Controls(i), helpTopic)
                Me.HelpProvider1.SetHelpNavigator(ctrl.Controls(i), System.Windows.Forms.HelpNavigator.TopicId)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when the grid has no rows or when an exception is caught and shown in a
    ''' message box. Otherwise it returns the text it also writes to txtLastCommunication, and may
    ''' update txtRecordPos along the way.
    ''' </summary>
    Private Function unattended_status_msg() As String

        Dim position As Integer
        Dim res As ADODB.Recordset
        Dim str As String
        Dim lst_comm_msg As String
        Dim mode As Integer
        Dim um As Integer
        Dim mode_string As String
        Dim ParameterString As String
        Try

            If tg_customer.Rows.Count > 0 Then
                ' DataGridViewRow.Index is zero-based and is used as is to index gSubscriberPanel.
                position = tg_customer.CurrentRow.Index 'get position in recordset 1 base indexing

                lst_comm_msg = LastCommunication_Date()

                ' Mono counts a row among SelectedRows only after its RowStateChanged, which calls this.
                If tg_customer.SelectedRows.Count > 0 OrElse tg_customer.CurrentRow.Selected Then
                    If tg_customer.CurrentRow Is Nothing Then
                        txtRecordPos.Text = I18N(260, "Record ") & " 1 " & I18N(261, " of ") & tg_customer.RowCount     'Record x of y recs
                    Else
                        ' Shown as position + LBoundary over UBoundary; with LBoundary 1, the row
                        ' at index 2 reads "Record 3 of" followed by UBoundary.
                        txtRecordPos.Text = I18N(260, "Record ") & position + LBoundary & I18N(261, " of ") & UBoundary     'Record x of y recs
                    End If
                End If


                If gADT Then

                    Dim s As DBSubscriber

                    ParameterString = ""

                    ' mode stays -1 when the batch has no row and becomes 0 when the column is
                    ' NULL, so each case can be told apart below.
                    str = "select mode from unattended_batches where Unattended_Batch_ID = " & gSubscriberPanel(position).Unattended_Batch_ID
                    s = New DBSubscriber
                    res = s.GetMDLJobNamesQry(str)
                    mode = -1
                    If res.RecordCount > 0 Then
                        If Not IsDBNull(res.Fields("mode").Value) Then
                            mode = res.Fields("mode").Value
                        Else
                            mode = 0
                        End If
                    End If
                    res.Close()
                    res = Nothing

                    ' For recurrent batches, the command's string_parameter carries "UM=" followed
                    ' by the unit code. For example, "…UM=1" splits into two parts, parameters(1)
                    ' is "1", and the result is Weekly; 0 gives Daily and any other number gives
                    ' Monthly.
                    If mode = 1 Then

                        str = "select string_parameter from unattended_batch_commands where Unattended_Batch_ID = " & gSubscriberPanel(position).Unattended_Batch_ID
                        res = s.GetMDLJobNamesQry(str)
                        ParameterString = res.Fields("string_parameter").Value
                        res.Close()
                        res = Nothing

                        If Trim(ParameterString) <> "" Then
                            Dim parameters As String()
                            parameters = Split(ParameterString, "UM=")
                            um = Integer.Parse(parameters(1))

                            If um = 0 Then
                                mode_string = "Daily"
                            ElseIf um = 1 Then
                                mode_string = "Weekly"
                            Else
                                mode_string = "Monthly"
                            End If
                        End If
                    End If
                    ' A mode of -1 (no batch row) or any value other than 0 or 1 adds no mode
                    ' text.
                    If (mode = 1) Then
                        lst_comm_msg += "    Mode: Recurrent Schedule-" + mode_string
                    ElseIf mode = 0 Then
                        lst_comm_msg += "    Mode: Normal Schedule"
                    End If

                End If
                txtLastCommunication.Text = lst_comm_msg
                unattended_status_msg = lst_comm_msg
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The event fires on every row state change, but only a row becoming selected is handled.
    ''' Moving CurrentCell to that row first makes CurrentRow, which the code below and
    ''' unattended_status_msg read, point at the selected row.
    ''' </summary>
    Private Sub tg_customer_RowStateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowStateChangedEventArgs) Handles tg_customer.RowStateChanged
        If (e.Row.Selected) Then
            If Me.tg_customer.CurrentCell Is Nothing OrElse Me.tg_customer.CurrentCell.RowIndex <> e.Row.Index Then Me.tg_customer.CurrentCell = Me.tg_customer.Rows(e.Row.Index).Cells(0)
            unattended_status_msg()

            If gADT Then

                Dim type_rev As Integer
                Dim panel_name As String
                Dim CompanyID As Integer

                type_rev = Me.tg_customer.Rows(Me.tg_customer.CurrentRow.Index).Cells("Panel_Type_Rev_ID").Value
                panel_name = Me.tg_customer.Rows(Me.tg_customer.CurrentRow.Index).Cells("Panel Name").Value.ToString()

                ' For rows whose panel name contains "DISABLED", btnSchedule keeps whatever state
                ' the previous selection left.
                If Not (panel_name.Contains("DISABLED")) Then
                    'Avoid having this button enabled for them
                    CompanyID = Panel_type_Rev_Text(type_rev).Company_ID
                    ' With Option Strict Off, And here works on the Boolean and Short as numbers;
                    ' the button is disabled only when the company is 40 and SUB_READ_ONLY is
                    ' nonzero.
                    If (CompanyID = 40) And CShort(SUB_READ_ONLY) Then
                        btnSchedule.Enabled = False
                    Else
                        ' Enabled exactly when SUB_ACCESS_PANELS is nonzero.
                        btnSchedule.Enabled = CShort(SUB_ACCESS_PANELS) <> 0
                    End If
                End If
            Else
                btnSchedule.Enabled = CShort(SUB_ACCESS_PANELS) <> 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the sShortDate value from the Intl section, or "mmm/dd/yyyy" when nothing is read or
    ''' an error is logged.
    ''' </summary>
    Private Function GetCurrentSystemFormat() As String
        On Error GoTo erreur

        Dim RetVal As Long
        Dim lpAppName As String
        Dim lpKeyName As String
        Dim lpDefault As String
        Dim nSize As Long

        GetCurrentSystemFormat = "mmm/dd/yyyy"
        nSize = 256
        ' The Win32 profile API writes into a caller-sized buffer, so the result is pre-filled
        ' with 256 spaces and then cut to the returned character count.
        GetCurrentSystemFormat = Space(nSize)
        lpAppName = "Intl"
        lpKeyName = "sShortDate"
        lpDefault = ""

        RetVal = GetProfileString(lpAppName, lpKeyName, lpDefault, GetCurrentSystemFormat, nSize)
        If RetVal <= 0 Then
            GetCurrentSystemFormat = "mmm/dd/yyyy"
        Else
            GetCurrentSystemFormat = GetCurrentSystemFormat.Substring(0, CInt(RetVal))
        End If
        Exit Function
erreur:
        LogTraceInfo(0, "GetCurrentSystemFormat:", Err.Description)
        GetCurrentSystemFormat = "mmm/dd/yyyy"
    End Function


	Public Enum NavButton
		FirstRec
		NextRec
		PreviousRec
		LastRec
		Go
	End Enum

    ''' <summary>
    ''' Returns the Comm_Feature_Id 3 value for the panel revision. If that query yields no rows,
    ''' the parent revision's value is used instead; 0 is returned when neither has a row. For
    ''' example, if the child has no row and the parent holds 2, the result is 2. If the child has a
    ''' row, the parent is never queried.
    ''' </summary>
    Function GetPartitionConfig(ByVal lPanelTypeRevID As Integer, ByVal lParentPanelTypeRevId As Integer) As Short
        On Error GoTo ErrorHandler

        Dim rst As ADODB.Recordset
        Dim cls As DBOperator
        Dim strSql As String, strSqlP As String
        Dim lValueParent As Short

        cls = New DBOperator
        strSql = "SELECT Value FROM Comm_Product_Specs "
        strSql = strSql & "WHERE Panel_Type_Rev_Id = " & lPanelTypeRevID & " AND "
        strSql = strSql & "Comm_Feature_Id = 3"
        strSqlP = "SELECT Value FROM Comm_Product_Specs "
        strSqlP = strSqlP & "WHERE Panel_Type_Rev_Id = " & lParentPanelTypeRevId & " AND "
        strSqlP = strSqlP & "Comm_Feature_Id = 3"
        lValueParent = 0
        ' A recordset of Nothing skips both lookups and leaves the result at 0.
        rst = cls.GenQryExecute(strSql) : If Not rst Is Nothing Then
            If rst.RecordCount = 0 Then
                rst.Close()
                rst = Nothing
                rst = cls.GenQryExecute(strSqlP) : If Not rst Is Nothing Then
                    If rst.RecordCount <> 0 Then
                        lValueParent = rst.Fields("Value").Value
                    End If
                End If
            Else
                lValueParent = rst.Fields("Value").Value
            End If
        End If
        If Not rst Is Nothing Then
            rst.Close()
            rst = Nothing
        End If
        GetPartitionConfig = lValueParent

' Reached both after the normal path and through Resume after an error, so it closes only a
' recordset that is still open.
TryExit:
        If Not rst Is Nothing Then
            If rst.State = ADODB.ObjectStateEnum.adStateOpen Then
                rst.Close()
            End If
            rst = Nothing
        End If
        If Not cls Is Nothing Then
            cls = Nothing
        End If
        Exit Function

ErrorHandler:
        ' After the message box the function returns whatever was assigned so far, which is 0 if
        ' the error came before the assignment.
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Information, "GetPartitionConfig")
        Resume TryExit

        Resume
    End Function
End Class
