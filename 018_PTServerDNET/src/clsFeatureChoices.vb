' Fetches the feature choices for a panel, given its type revision, family and name ids, from
' PTDBServerDNET.clsDBFeatureChoices and returns them as an ADO recordset. The public
' test_DBFeatureChoices is the only entry point. It logs its arguments and delegates to the
' private get_DBFeatureChoices. That method creates a fresh database object on every call, so
' nothing is cached between calls.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

<ProgId("clsFeatureChoices_NET.clsFeatureChoices")> Public Class clsFeatureChoices

    ''' <summary>
    ''' Returns whatever recordset the database layer produced, passing the three ids through
    ''' unchanged, with no check or conversion.
    ''' </summary>
    Public Function test_DBFeatureChoices(ByVal panel_Type_rev_id As Integer, ByVal panel_family_id As Integer, ByVal panel_name_id As Integer) As ADODB.Recordset
        Const c_sModule As String = "test_DBFeatureChoices"
        Dim temp As ADODB.Recordset

        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "Function Entry")
        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "panel_Type_rev_id = " & panel_Type_rev_id)
        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "panel_family_id = " & panel_family_id)
        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "panel_name_id = " & panel_name_id)

        temp = get_DBFeatureChoices(panel_Type_rev_id, panel_family_id, panel_name_id)
        test_DBFeatureChoices = temp
        temp = Nothing

        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "Function Exit")

    End Function

    Private Function get_DBFeatureChoices(ByVal panel_Type_rev_id As Integer, ByVal panel_family_id As Integer, ByVal panel_name_id As Integer) As ADODB.Recordset
        Const c_sModule As String = "get_DBFeatureChoices"
        Dim p_objFeatureChoices As PTDBServerDNET.clsDBFeatureChoices
        Dim temp As ADODB.Recordset

        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "Function Entry")

        p_objFeatureChoices = New PTDBServerDNET.clsDBFeatureChoices
        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "panel_Type_rev_id = " & panel_Type_rev_id)
        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "panel_family_id = " & panel_family_id)
        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "panel_name_id = " & panel_name_id)

        ' The database object is created per call and released straight after the query; only the
        ' returned recordset outlives this method.
        temp = p_objFeatureChoices.get_DBFeatureChoices(panel_Type_rev_id, panel_family_id, panel_name_id)
        p_objFeatureChoices = Nothing

        get_DBFeatureChoices = temp
        temp = Nothing

        LogTraceInfo(0, "PTServer->clsFeatureChoices->" & c_sModule, "Function Exit")

    End Function
End Class
