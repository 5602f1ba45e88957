' Handles closing of the customer-add form and two lookups that feed it. On close, the help viewer
' is shut down and the form disposed. GetE2Length finds the row for a panel type revision in one
' form-level recordset, then uses that row's panel_name_id to find the matching row in a second,
' and returns its e2_length. Load_Class fills the class combo box from the Class table.
Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmcustomeradd
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region 

	Private Sub frmcustomeradd_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error GoTo ErrHandler
		
		' The help viewer is shut down before the form is disposed.
		HelpViewer.HelpViewer_ShutDown()
        'UPGRADE_NOTE: Unload was upgraded to System.Windows.Forms.Form.Dispose(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A749B1F4-5FFA-40ED-AFD7-FC26BC95A1E1"'
        Me.Dispose()
ExitHere: 
        Exit Sub

ErrHandler: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & vbCr & Err.Description & vbCr, MsgBoxStyle.Critical, "Form_Unload")
		End Select
		Resume ExitHere
	End Sub

	Private Function GetE2Length(ByRef PanelTypeRevID As Integer) As Integer
        On Error GoTo ErrHandler

        ' 0 is returned whenever a lookup finds no row, or when an error occurs before the value
        ' is assigned.
        GetE2Length = 0

        If tbl_panel_type_revision.Index.ToString <> "PrimaryKey" Then
            tbl_panel_type_revision.Index = "PrimaryKey"
        End If
        ' With PanelTypeRevID 7 the criterion is "Panel_Type_Rev_ID=7". The search starts from the
        ' first record, so the cursor's earlier position does not matter, and a miss leaves the
        ' recordset at EOF.
        tbl_panel_type_revision.Find("Panel_Type_Rev_ID=" & CStr(PanelTypeRevID), 0, SearchDirectionEnum.adSearchForward, BookmarkEnum.adBookmarkFirst)


        If tbl_panel_type_revision.EOF Then
            MsgBox(I18N(242, "Invalid panel rev id"))
            Exit Function
        End If


        If tbl_panel_names.Index.ToString <> "PrimaryKey" Then
            tbl_panel_names.Index = "PrimaryKey"
        End If
        ' The revision row found above supplies the key into the panel names table.
        tbl_panel_names.Find("panel_name_id=" & tbl_panel_type_revision.Fields("panel_name_id").Value, 0, SearchDirectionEnum.adSearchForward, BookmarkEnum.adBookmarkFirst)

        If tbl_panel_names.EOF Then
            MsgBox(I18N(243, "Invalid panel name id"))
            Exit Function
        End If
        GetE2Length = tbl_panel_names.Fields("e2_length").Value


ExitHere:
        Exit Function

ErrHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & Err.Description, MsgBoxStyle.Critical, "GetE2Length")
        End Select
        Resume ExitHere

        Resume
    End Function

    Private Sub Load_Class()
        On Error GoTo ErrHandler
        Dim hStmt As Integer
        Dim Cleanup As Short

        Dim temprs As Recordset
        Dim sSQL As String

        cmbclass.Items.Clear()

        sSQL = "SELECT Class_ID, Class_text FROM Class"
        temprs = GetDownloadRecords(sSQL)

        Do Until temprs.EOF
            ' Each item shows class_text and carries class_id as its item data.
            cmbclass.Items.Add(New VB6.ListBoxItem(temprs.Fields("class_text").Value, temprs.Fields("class_id").Value))
            temprs.MoveNext()
        Loop

        temprs.Close()
        temprs = Nothing

ExitHere:
        ' ExitHere is reached on both paths. After the normal path the recordset is already
        ' Nothing, but after an error it may still be open.
        If Not temprs Is Nothing Then
            If temprs.State <> ObjectStateEnum.adStateClosed Then temprs.Close()
            temprs = Nothing
        End If
        If hStmt <> 0 Then
            Cleanup = mysqlFreeStmt(hStmt, 1)
        End If
        Exit Sub

ErrHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & Err.Description, MsgBoxStyle.Critical, "Load_Class")
        End Select
        Resume ExitHere
    End Sub


End Class
