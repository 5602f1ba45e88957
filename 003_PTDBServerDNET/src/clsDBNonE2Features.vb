' Returns the non-E2 feature rows for a panel type revision, joined to [Global] for the
' description, group id and hide_history. When a different parent revision is given, a UNION
' appends the parent's features that the child does not list, so the child's rows override the
' parent's feature by feature. The finished SQL is traced and run through a new clsDBProduct, and
' its recordset is returned. Errors are logged and re-raised.
Option Strict Off
Option Explicit On

Imports ADODB
<System.Runtime.InteropServices.ProgId("clsDBNonE2Features_NET.clsDBNonE2Features")> Public Class clsDBNonE2Features

    Public Function get_DBNonE2Features(ByVal panel_type_rev_id As Integer, ByVal parent_panel_type_rev_id As Integer) As ADODB.Recordset
        On Error GoTo RaiseError
        Dim sql As String
        Dim lang As String = "English"
        Dim db_obj As clsDBProduct
        Dim source As String

        source = "PTDBServer->clsDBNonE2Features->get_DBNonE2Features"
        LogTraceInfo(0, source, "Function Entry")

        LogTraceInfo(0, "PTDBServer->clsDBNonE2Features->get_DBNonE2Features", "panel_type_rev_id=" & panel_type_rev_id)
        LogTraceInfo(0, "PTDBServer->clsDBNonE2Features->get_DBNonE2Features", "parent_panel_type_rev_id=" & parent_panel_type_rev_id)


        'determine meaning

        If lang = "English" Or Trim(lang) = "" Then
            sql = "SELECT P.*, [Global].Description"
        Else
            sql = "SELECT P.*, [Global]." & lang
        End If
        'add group_id and hide_history
        sql = sql & ", [Global].Global_group_ID AS group_ID"
        sql = sql & ", [Global].hide_history"
        sql = sql & " FROM non_e2_panel_features as P INNER JOIN [Global]"
        sql = sql & " ON P.Global_Feature_ID=[Global].Global_Feature_ID"
        sql = sql & " WHERE (P.panel_type_rev_id=" & panel_type_rev_id & ")"

        If Not IsDBNull(parent_panel_type_rev_id) Then
            If (panel_type_rev_id <> parent_panel_type_rev_id) Then
                'add features for selected panel
                sql = sql & " UNION"
                ' The three NULLs fill the places of the description, group_ID and hide_history
                ' columns, so both halves of the UNION have the same column count; inherited rows
                ' carry no description.
                sql = sql & " SELECT P.*, NULL, NULL, NULL"
                sql = sql & " FROM non_e2_panel_features as P"
                sql = sql & " WHERE (P.panel_type_rev_id =" & parent_panel_type_rev_id & ")"
                ' Example: child revision 40 lists feature 2, and parent 10 lists features 1 and
                ' 2. The result holds the child's feature 2 and the parent's feature 1.
                sql = sql & " AND NOT EXISTS"
                sql = sql & " (SELECT non_e2_panel_features.*"
                sql = sql & " FROM non_e2_panel_features"
                sql = sql & " WHERE ((non_e2_panel_features.panel_type_rev_id=" & panel_type_rev_id & ")"
                sql = sql & " AND (non_e2_panel_features.global_feature_id=P.global_feature_id)))"
            End If
        End If

        sql = sql & ";"

        LogTraceInfo(0, source, "sql=" & sql)

        db_obj = New clsDBProduct
        get_DBNonE2Features = db_obj.Execute(sql)
        If Not db_obj Is Nothing Then db_obj = Nothing

ExitFunction:
        LogTraceInfo(0, source, "Function Exit")
        Exit Function
        'display the source of the error. In general, errors are raised on back here (this function)
RaiseError:
        LogTraceError(0, source, Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ExitFunction
        Resume

    End Function

End Class
