' Reads panel feature data from the [Global] and Panel_Features tables. DBGlobalDescription turns
' one global feature id into its description text. get_DBPanelFeatures returns the Panel_Features
' rows of a panel type revision; these can be limited to the caller's list of global feature ids
' and extended with the parent revision's features that the child does not define. Both build SQL
' strings, run them through a new clsDBProduct and release it.
Option Strict Off
Option Explicit On

Imports ADODB
<System.Runtime.InteropServices.ProgId("clsDBPanelFeatures_NET.clsDBPanelFeatures")> Public Class clsDBPanelFeatures

    ReadOnly Property DBGlobalDescription(ByVal gfid As Integer) As String
        Get
            On Error GoTo RaiseError
            Dim sql As String
            Dim lang As String = "English"
            Dim db_obj As clsDBProduct
            Dim translateRS As ADODB.Recordset

            translateRS = New Recordset
            If lang = "English" Or Trim(lang) = "" Then
                sql = "SELECT [Global].Description"
            Else
                sql = "SELECT [Global]." & lang
            End If
            sql = sql & " FROM [Global] Where [Global].global_feature_id =" & gfid

            db_obj = New clsDBProduct
            translateRS = db_obj.Execute(sql)
            ' A Null description becomes an empty string through the & concatenation, and a
            ' missing row yields ?, so the caller always gets a string.
            If Not translateRS.EOF Then
                DBGlobalDescription = translateRS.Fields("Description").Value & ""
            Else
                DBGlobalDescription = "?"
            End If
            translateRS = Nothing
ExitProperty:
            If Not db_obj Is Nothing Then db_obj = Nothing

            Exit Property
            'display the source of the error. In general, errors are raised on back here (this function)
RaiseError:
            ' Any error, whatever its number, is swallowed and reported as ?, the same text as for
            ' an unknown id.
            Select Case Err.Number
                Case Else
                    DBGlobalDescription = "?"
            End Select
            Resume ExitProperty
            Resume
        End Get
    End Property

    ''' <summary>
    ''' action_flag All means no filtering; any other value requires feature_selections, whose
    ''' elements become an IN list of global feature ids.
    ''' </summary>
    Public Function get_DBPanelFeatures(ByVal panel_type_rev_id As Integer, ByVal parent_panel_type_rev_id As Integer, ByRef action_flag As String, ByRef feature_selections() As Integer) As ADODB.Recordset
        On Error GoTo RaiseError
        Dim sql As String
        Dim lang As String = "English"
        Dim db_obj As clsDBProduct
        Dim PanelFeaturesRS As ADODB.Recordset
        Dim i As Short, x As Short
        Dim limit As Short
        Dim selection_list As String
        Dim source As String

        source = "PTDBServer->clsDBPanelFeatures->get_DBPanelFeatures"
        LogTraceInfo(0, source, "Function Entry")
1:      If action_flag <> "All" Then
10:         limit = LBound(feature_selections)
11:         x = UBound(feature_selections)
' The labels 1, 10, 11 and 12 are what Erl reports, and the handler tests for 10, so they must
' keep their numbers. An array with no elements gives x below limit and is treated as missing.
GetSelected:
12:         If Not feature_selections Is Nothing AndAlso x >= limit Then
                ' Example: elements {3, 7, 9} build 3,7,9, and the trim below leaves 3,7,9.
                For i = limit To x
                    selection_list = selection_list & feature_selections(i) & ","
                Next i
                If Len(selection_list) Then
                    'trim the last comma
                    selection_list = Left(selection_list, Len(selection_list) - 1)
                End If
                LogTraceInfo(0, source, "selection_list=" & selection_list)
            Else
                'selection list missing
                Err.Raise(821)
            End If
        End If

        'determine meaning

        If lang = "English" Or Trim(lang) = "" Then
            ' orig_description and Global_Global_group_ID give the [Global] columns names of their
            ' own beside the Panel_Features.* columns.
            sql = "SELECT Panel_Features.*, [Global].Description AS orig_description"
        Else
            sql = "SELECT Panel_Features.*, [Global]." & lang & " AS orig_description"
        End If
        sql = sql & ", [Global].Global_group_ID AS Global_Global_group_ID"
        sql = sql & ", [Global].hide_history"
        sql = sql & "  FROM [Global] INNER JOIN [Panel_Features]"
        sql = sql & " ON [Global].Global_Feature_ID = [Panel_Features].Global_Feature_ID"
        sql = sql & " WHERE Panel_Features.panel_type_rev_id=" & panel_type_rev_id
        sql = sql & " AND Panel_Features.vb_start <> -3" 'exclude non-MTS 1.1 features

        ' With action_flag "All", selection_list stays empty, so no IN filter is applied.
        If Len(selection_list) > 0 Then
            sql = sql & " AND Panel_Features.global_feature_id IN (" & selection_list & ")"
        End If

        ' A parent id of 0 means no parent. The UNION half repeats the first half's column list so
        ' the selects line up and applies the same selection filter. It also skips any feature the
        ' child revision defines at all, selected or not, so the child's row wins.
        If parent_panel_type_rev_id <> 0 Then
            If (panel_type_rev_id <> parent_panel_type_rev_id) Then
                'get features for parent, excluding ones in child
                sql = sql & " UNION "
                If lang = "English" Or Trim(lang) = "" Then
                    sql = sql & " SELECT p.*, [Global].Description AS orig_description"
                Else
                    sql = sql & " SELECT p.*, [Global]." & lang & " AS orig_description"
                End If
                sql = sql & ", [Global].Global_group_ID AS Global_Global_group_ID"
                sql = sql & ", [Global].hide_history"
                sql = sql & "  FROM [Global] INNER JOIN [Panel_Features] P"
                sql = sql & " ON [Global].Global_Feature_ID = P.Global_Feature_ID"
                sql = sql & " WHERE p.panel_type_rev_id= " & parent_panel_type_rev_id
                If Len(selection_list) > 0 Then
                    sql = sql & " AND p.global_feature_id IN (" & selection_list & ")"
                End If
                sql = sql & " AND NOT EXISTS"
                sql = sql & "   (SELECT *"
                sql = sql & "   FROM Panel_Features"
                sql = sql & "   WHERE Panel_Features.panel_type_rev_id =" & panel_type_rev_id
                sql = sql & "   AND Panel_Features.Global_Feature_Id = p.Global_Feature_Id)"
            End If
        End If

        sql = sql & ";"
        LogTraceInfo(0, source, "sql=" & sql)

        PanelFeaturesRS = New Recordset
        db_obj = New clsDBProduct

        PanelFeaturesRS = db_obj.Execute(sql)
        If Not db_obj Is Nothing Then db_obj = Nothing

        ' A query with no rows returns Nothing rather than an empty recordset, so callers must
        ' test for Nothing.
        If PanelFeaturesRS.BOF And PanelFeaturesRS.EOF Then
            PanelFeaturesRS = Nothing
        End If

        get_DBPanelFeatures = PanelFeaturesRS
        PanelFeaturesRS = Nothing
ExitFunction:
        LogTraceInfo(0, source, "Function Exit")

        Exit Function
RaiseError:
        LogTraceError(0, source, Err.Description, Err.Number)
        'display the source of the error. In general, errors are raised on back here (this function)
        Select Case Err.Number
            ' Error 9 raised while reading the array bounds at label 10 resumes at GetSelected,
            ' where a Nothing or empty array becomes error 821. Error 9 elsewhere, error 821
            ' itself and every other error are logged and re-raised unchanged.
            Case 9
                If Erl = 10 Then Resume GetSelected
                Err.Raise(Err.Number, Err.Source, Err.Description)
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ExitFunction
        Resume
    End Function

    Private Sub Class_Initialize_Renamed()

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
