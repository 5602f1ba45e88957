''' <summary>
''' Panel type revisions of the fixed database, panel_type_rev_id first; a revision without its own
''' e2_length takes its panel name's.
''' </summary>
Public Class PanelTypeRevData

    Private Const REVISIONS As String = "SELECT Panel_type_revision.panel_type_rev_id, Panel_type_revision.panel_name_id," & _
        " Panel_type_revision.parent_panel_type_rev_id, Panel_type_revision.panel_rev, Panel_type_revision.panel_sub_rev," & _
        " Panel_type_revision.panel_rev_text, COALESCE(Panel_type_revision.e2_length, panel_names.e2_length) AS e2_length" & _
        " FROM Panel_type_revision INNER JOIN panel_names ON panel_names.panel_name_id = Panel_type_revision.panel_name_id"

    ''' <summary>
    ''' Runs the caller's query on the fixed database.
    ''' </summary>
    Public Sub GetShellPanelRevRecordset(ByVal strSql As String, ByRef rs As ADODB.Recordset)
        rs = OpenFixed(strSql)
    End Sub

    ''' <summary>
    ''' Revisions of a panel name; a panel revision of -1 takes them all.
    ''' </summary>
    Public Sub GetRSFromPanelNameAndPanelrev(ByVal PanelNameId As Integer, ByVal PanelRev As Integer, ByRef rs As ADODB.Recordset)
        If PanelRev = -1 Then
            rs = CachedRows(REVISIONS, "panel_name_id = " & PanelNameId)
        Else
            rs = CachedRows(REVISIONS, "panel_name_id = " & PanelNameId & " AND panel_rev = " & PanelRev)
        End If
    End Sub

    Public Sub GetPanelInfoRecord(ByVal PanelTypeRevId As Integer, ByRef rs As ADODB.Recordset)
        rs = CachedRows(REVISIONS, "panel_type_rev_id = " & PanelTypeRevId)
    End Sub

End Class
