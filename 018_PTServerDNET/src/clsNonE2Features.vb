' Fetches non-E2 features for a panel type revision and its parent revision from
' PTDBServerDNET.clsDBNonE2Features and returns them as an ADO recordset. The public
' test_DBNonE2Features logs its arguments and delegates to the private get_DBNonE2Features. That
' method builds a new database object for each call, so results are never cached here.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

<ProgId("clsNonE2Features_NET.clsNonE2Features")> Public Class clsNonE2Features

    ''' <summary>
    ''' Both ids reach the database layer unchanged, and its recordset is returned as is.
    ''' </summary>
    Public Function test_DBNonE2Features(ByVal panel_Type_rev_id As Integer, ByVal parent_panel_Type_rev_id As Integer) As ADODB.Recordset
        Const c_sModule As String = "test_DBNonE2Features"
        Dim temp As ADODB.Recordset

        LogTraceInfo(0, "PTServer->clsNonE2Features->" & c_sModule, "Function Entry")
        LogTraceInfo(0, "PTServer->clsNonE2Features->" & c_sModule, "panel_Type_rev_id = " & panel_Type_rev_id)
        LogTraceInfo(0, "PTServer->clsNonE2Features->" & c_sModule, "parent_panel_Type_rev_id = " & parent_panel_Type_rev_id)

        temp = get_DBNonE2Features(panel_Type_rev_id, parent_panel_Type_rev_id)
        test_DBNonE2Features = temp
        temp = Nothing

        LogTraceInfo(0, "PTServer->clsNonE2Features->" & c_sModule, "Function Exit")

    End Function

    Private Function get_DBNonE2Features(ByVal panel_Type_rev_id As Integer, ByVal parent_panel_Type_rev_id As Integer) As ADODB.Recordset
        Const c_sModule As String = "get_DBNonE2Features"
        Dim p_objE2Features As PTDBServerDNET.clsDBNonE2Features
        Dim temp As ADODB.Recordset

        LogTraceInfo(0, "PTServer->clsNonE2Features->" & c_sModule, "Function Entry")
        LogTraceInfo(0, "PTServer->clsNonE2Features->" & c_sModule, "panel_Type_rev_id = " & panel_Type_rev_id)
        LogTraceInfo(0, "PTServer->clsNonE2Features->" & c_sModule, "parent_panel_Type_rev_id = " & parent_panel_Type_rev_id)

        p_objE2Features = New PTDBServerDNET.clsDBNonE2Features
        ' The database object lives only for this one query and is released before the result is
        ' returned.
        temp = p_objE2Features.get_DBNonE2Features(panel_Type_rev_id, parent_panel_Type_rev_id)
        p_objE2Features = Nothing

        get_DBNonE2Features = temp
        temp = Nothing

        LogTraceInfo(0, "PTServer->clsNonE2Features->" & c_sModule, "Function Exit")

    End Function
End Class
