' Finds the feature choices that apply to one panel in two passes. The first query fetches
' candidate rows for the panel family whose panel name and type revision match or are NULL, and
' keeps the first Feature_Choice_id of each Global_Feature_id. The second query reloads those
' chosen rows with their Choices text, sorted by Global_feature_id. One client-side recordset is
' used for both passes and returned to the caller.
Option Strict Off
Option Explicit On

Imports ADODB
<System.Runtime.InteropServices.ProgId("clsDBFeatureChoices_NET.clsDBFeatureChoices")> Public Class clsDBFeatureChoices

    Public Function get_DBFeatureChoices(ByVal panel_type_rev_id As Integer, ByVal panel_family_id As Integer, ByVal panel_name_id As Integer) As ADODB.Recordset
        On Error GoTo RaiseError
        Dim sql As String

        Dim ChoicesRS As ADODB.Recordset
        Dim choices As ADODB.Field
        Dim group_id As ADODB.Field
        Dim global_group_id As Integer

        Dim feature_choice_ids As String

        Dim source As String
        source = "PTDBServer->clsDBFeatureChoices->get_DBFeatureChoices"
        LogTraceInfo(0, source, "Function Entry")

        sql = "SELECT Panel_Family_id, panel_name_id, panel_Type_rev_id, "
        sql = sql & "Feature_Choice_id, Global_Feature_id "
        sql = sql & "FROM Feature_choices WHERE (("
        sql = sql & "Feature_choices.panel_family_id=" & panel_family_id & ") "
        sql = sql & "AND (Feature_choices.panel_name_id=" & panel_name_id & " OR Feature_Choices.panel_name_id IS NULL)"
        sql = sql & "AND (Feature_choices.panel_type_rev_id=" & panel_type_rev_id & " OR Feature_Choices.Panel_type_rev_id IS NULL)"
        sql = sql & ")"

        ' The loop below keeps the first row of each feature group, so this order decides which
        ' row wins: descending rev and name ids put specific ids ahead of lower ones and, where
        ' NULLs sort lowest, ahead of generic NULL rows.
        sql = sql & " ORDER BY Feature_choices.Global_Feature_id ASC, Feature_choices.panel_type_rev_id DESC, Feature_choices.panel_name_id DESC"
        LogTraceInfo(0, source, "sql1=" & sql)

        ChoicesRS = New Recordset
        With ChoicesRS
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(sql, gStrConnect, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        End With

        ' An empty result makes MoveFirst raise an error, which the handler logs and re-raises.
        ChoicesRS.MoveFirst()
        group_id = ChoicesRS.Fields("global_feature_id")
        choices = ChoicesRS.Fields("feature_choice_id")
        ' Rows (feature 5, choice 11), (5, 12), (7, 30) give 11,30, because the inner loop skips
        ' the other rows of the same feature; group_id and choices are bound fields, so they
        ' follow the cursor.
        Do While Not ChoicesRS.EOF
            feature_choice_ids = feature_choice_ids & choices.Value & ","
            global_group_id = group_id.Value
            Do While group_id.Value = global_group_id
                'DNET bug: if try to move at EOF, hangs. 
                If Not ChoicesRS.EOF Then
                    ChoicesRS.MoveNext()
                    If ChoicesRS.EOF Then Exit Do
                End If
            Loop
        Loop

        ' Drops the trailing comma, so 11,30, becomes 11,30 for the IN list.
        feature_choice_ids = Mid(feature_choice_ids, 1, Len(feature_choice_ids) - 1)
        LogTraceInfo(0, "PTDBServer->clsDBFeatureChoices->get_DBFeatureChoices", "Feature Choice string=" & feature_choice_ids)

        ChoicesRS.Close()

        sql = "SELECT Global_feature_id, Choices "
        sql = sql & "FROM Feature_choices WHERE "
        sql = sql & "Feature_choices.Feature_Choice_id IN(" & feature_choice_ids & ") "

        LogTraceInfo(0, source, "sql2=" & sql)

        With ChoicesRS
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(sql, gStrConnect, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            .Sort = "Global_feature_id"
        End With

        get_DBFeatureChoices = ChoicesRS
        ChoicesRS = Nothing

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

    Private Function item_Feature_choices(ByRef rs As ADODB.Recordset, ByVal panel_name_id As Integer, ByVal panel_family_id As Integer, ByVal panel_type_rev_id As Integer, ByVal global_feature_id As Integer) As String

    End Function

    Private Sub Class_Initialize_Renamed()

    End Sub
    ''' <summary>
    ''' Each construction also runs Main after the empty initializer.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
        Main()
    End Sub
End Class
