' Looks up panel-type revision data through clsDBProduct's Execute and returns plain values or an
' ADODB recordset. DBParentPanelTypeRevId gives the revision's parent id, with 0 meaning none.
' DBAccountNumberSize uses that parent id to search two places: first the UI feature cache, then
' the Panel_Features table, accepting a parent row where the revision has none. get_DBPanelType
' joins the revision with its panel name and company, then fills a placeholder panel_rev_text
' column in the returned recordset. The private name helpers pick an alternate panel name over the
' stored one when one exists.
Imports System.Runtime.InteropServices
Imports ADODB

<ProgId("clsDBPanelType_NET.clsDBPanelType")>
Public Class clsDBPanelType
    ''' <summary>
    ''' Feature id handed, as a string, to the UI feature cache lookup in DBAccountNumberSize.
    ''' </summary>
    Private Const UIFID_DEFACCTSIZE As Integer = 31

    ''' <summary>
    ''' Default property, so callers can write obj(id) for obj.DBParentPanelTypeRevId(id).
    ''' </summary>
    Default Public ReadOnly Property DBParentPanelTypeRevId(panel_type_rev_id As Integer) As Integer
        Get
            Dim DBProduct As clsDBProduct
            Dim rs As ADODB.Recordset
            Dim sqlstmt As String
            Dim parent_panel_type_rev_id As Integer
            Dim str As String

            ' Result is 0 when the recordset is Nothing, has no row, or holds a null parent id.
            parent_panel_type_rev_id = 0

            sqlstmt = "SELECT Parent_panel_type_rev_id from Panel_type_revision WHERE panel_type_rev_id=" & CStr(panel_type_rev_id)
            rs = New ADODB.Recordset
            DBProduct = New clsDBProduct
            rs = DBProduct.Execute(sqlstmt)
            If rs Is Nothing Then
            Else
                If rs.EOF Then
                Else
                    ' Appending "" turns a null field value into an empty string, so the branch
                    ' below maps null to 0 instead of failing in CInt.
                    str = rs.Fields("parent_panel_type_rev_id").Value & ""
                    If str = "" Then
                        parent_panel_type_rev_id = 0
                    Else
                        parent_panel_type_rev_id = CInt(str)
                    End If
                End If
                rs.Close()
                rs = Nothing
            End If
            If Not (DBProduct Is Nothing) Then
                DBProduct = Nothing
            End If
            DBParentPanelTypeRevId = parent_panel_type_rev_id
        End Get
    End Property
    ''' <summary>
    ''' Tries the UI feature cache first and goes to SQL only when the filtered cache recordset is
    ''' empty; returns 0 if neither source has a value.
    ''' </summary>
    Public ReadOnly Property DBAccountNumberSize(panel_type_rev_id As Integer) As Short
        Get
            On Error GoTo LclErr
            Dim DBProduct As clsDBProduct
            Dim account_number_size As Short
            Dim RS_get_account_length As FIXEDDBCACHELib.UIFeatureData
            Dim RS_vb_type_length As ADODB.Recordset
            Dim recordset_uifvalue As ADODB.Recordset = New ADODB.RecordsetClass
            Dim parent_panel_type_rev_id As Integer
            Dim sqlstmt As String

            ' Fetched first because both the cache filter and the SQL fallback also accept rows of
            ' the parent revision.
            parent_panel_type_rev_id = DBParentPanelTypeRevId(panel_type_rev_id)
            RS_get_account_length = New FIXEDDBCACHELib.UIFeatureData
            If Not (RS_get_account_length Is Nothing) Then
                ' recordset_uifvalue is passed to the cache lookup for this feature id; the filter
                ' below narrows its rows to this revision or its parent.
                RS_get_account_length.GetUIFeatureRSOnUIFeatureId(CStr(UIFID_DEFACCTSIZE), recordset_uifvalue)
                RS_get_account_length = Nothing
            End If

            ' For revision 12 with parent 5 the filter is "PanelTypeRevId = 12 OR PanelTypeRevId =
            ' 5"; with no parent the second term matches id 0.
            recordset_uifvalue.Filter = "PanelTypeRevId = " & CStr(panel_type_rev_id) & " OR PanelTypeRevId = " & CStr(parent_panel_type_rev_id) & ""
            DBProduct = New clsDBProduct
            account_number_size = 0

            If Not recordset_uifvalue Is Nothing Then
                If recordset_uifvalue.RecordCount > 0 Then
                    ' A null UIValue leaves the size at 0, and the GoTo below still skips the SQL
                    ' fallback.
                    If Not IsDBNull(recordset_uifvalue.Fields("UIValue").Value) Then
                        account_number_size = CShort(recordset_uifvalue.Fields("UIValue").Value)
                    End If
                    ' Any matching cache row ends the search, even when its value was null.
                    GoTo CleanUp
                End If
            End If

            sqlstmt = "SELECT Panel_Features.vb_type_length from Panel_Features"
            sqlstmt = sqlstmt & " WHERE (Panel_Features.panel_type_rev_id=" & CStr(panel_type_rev_id)
            sqlstmt = sqlstmt & " AND Panel_Features.global_feature_id=875"
            ' First part of the query: the revision's own feature-875 rows, leaving out those
            ' whose vb_start is -3.
            sqlstmt = sqlstmt & " AND Panel_Features.vb_start <> -3)"

            ' The parent branch is added only when a parent exists and is not the revision itself.
            If parent_panel_type_rev_id <> 0 Then
                If panel_type_rev_id <> parent_panel_type_rev_id Then
                    sqlstmt = sqlstmt & " UNION "
                    sqlstmt = sqlstmt & " SELECT p.vb_type_length from Panel_Features p"
                    sqlstmt = sqlstmt & " WHERE p.panel_type_rev_id= " & parent_panel_type_rev_id
                    sqlstmt = sqlstmt & " AND p.global_feature_id = 875"
                    ' NOT EXISTS lets a parent row through only when the revision has no row for
                    ' that feature at all, so the parent acts as a fallback. The parent branch has
                    ' no vb_start filter.
                    sqlstmt = sqlstmt & " AND NOT EXISTS"
                    sqlstmt = sqlstmt & "   (SELECT vb_type_length"
                    sqlstmt = sqlstmt & "   FROM Panel_Features"
                    sqlstmt = sqlstmt & "   WHERE Panel_Features.panel_type_rev_id =" & panel_type_rev_id
                    sqlstmt = sqlstmt & "   AND Panel_Features.Global_Feature_Id = p.Global_Feature_Id)"
                End If
            End If

            RS_vb_type_length = New ADODB.Recordset
            RS_vb_type_length = DBProduct.Execute(sqlstmt)

            account_number_size = 0
            If Not (RS_vb_type_length Is Nothing) Then
                If Not RS_vb_type_length.EOF Then
                    ' Only the first row is read; the query has no ORDER BY, so when several rows
                    ' qualify, which one comes first is not fixed by this code.
                    account_number_size = CShort(RS_vb_type_length.Fields("vb_type_length").Value)
                End If
            End If
CleanUp:
            If Not (RS_vb_type_length Is Nothing) Then
                If RS_vb_type_length.State = ADODB.ObjectStateEnum.adStateOpen Then RS_vb_type_length.Close()
                RS_vb_type_length = Nothing
            End If
            If Not (recordset_uifvalue Is Nothing) Then
                recordset_uifvalue = Nothing
            End If
            If Not (DBProduct Is Nothing) Then
                DBProduct = Nothing
            End If
            DBAccountNumberSize = account_number_size
            Exit Property
LclErr:
            ' Closes an open fallback recordset, then re-raises the original error to the caller.
            Select Case Err.Number
                Case Else
                    If Not (RS_vb_type_length Is Nothing) Then
                        If RS_vb_type_length.State = ADODB.ObjectStateEnum.adStateOpen Then RS_vb_type_length.Close()
                    End If
                    Call Err.Raise(Err.Number, Err.Source, Err.Description)
                    Resume CleanUp
            End Select
            Resume
        End Get
    End Property
    Private Sub Class_Initialize_Renamed()

    End Sub
    ''' <summary>
    ''' Runs the empty initialization hook after the base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Returns the joined revision/panel/company row for one revision id. When there is no match,
    ''' the recordset is returned without any field changes.
    ''' </summary>
    Public Function get_DBPanelType(ByRef panel_type_rev_id As Integer) As ADODB.Recordset

        On Error GoTo LclErr
        Dim DBProduct As clsDBProduct
        Dim company_id As Integer
        Dim sqlstmt As String
        Dim panel_name As String
        Dim panel_name_id As Integer
        Dim actual_panel_rev_text As String
        Dim RS As ADODB.Recordset = New ADODB.RecordsetClass

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_DBPanelType", "Function Entry")

        sqlstmt = "select Panel_type_Revision.panel_name_id, Panel_type_Revision.panel_rev_text as Actual_panel_rev_text, Panel_type_Revision.parent_panel_type_rev_id, "
        sqlstmt = sqlstmt & "panel_Type_revision.panel_rev, panel_Type_revision.panel_sub_rev, panel_Type_revision.word_group_id, "
        ' e2_length uses the revision's value and falls back to the panel-name value when the
        ' revision's is null.
        sqlstmt = sqlstmt & "panel_names.panel_name, iif(panel_Type_revision.e2_length is null,panel_names.e2_length,panel_Type_revision.e2_length) as e2_length, panel_names.eventLog_length, panel_names.company_id, panel_names.panel_family_id, panel_names.exe_file_name, "
        sqlstmt = sqlstmt & "panel_names.exe_file_name as dll_name, "
        ' panel_rev_text is selected as an empty column so it can be overwritten below; the stored
        ' text comes back as Actual_panel_rev_text.
        sqlstmt = sqlstmt & "Companies.Parent_company_id, '' AS panel_rev_text "
        sqlstmt = sqlstmt & "FROM Companies INNER JOIN ("
        sqlstmt = sqlstmt & "panel_names INNER JOIN panel_Type_revision ON panel_names.panel_name_id="
        sqlstmt = sqlstmt & "panel_type_revision.panel_name_id) "
        sqlstmt = sqlstmt & "ON Companies.company_id=panel_names.company_id "
        sqlstmt = sqlstmt & "WHERE panel_type_revision.panel_type_rev_id=" & panel_type_rev_id

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_DBPanelType", "sql=" & sqlstmt)

        DBProduct = New clsDBProduct
        RS = DBProduct.Execute(sqlstmt)

        With RS
            If (.RecordCount <= 0) Then
                GoTo CleanUp
            End If
            panel_name_id = CInt(.Fields("panel_name_id").Value)
            company_id = CInt(.Fields("company_id").Value)
            actual_panel_rev_text = CStr(.Fields("Actual_panel_rev_text").Value)
            panel_name = CStr(.Fields("panel_name").Value)
            ' The derived revision text is written into the returned recordset's placeholder
            ' column, so callers read it like any other field.
            .Fields("panel_rev_text").Value = get_real_panel_rev_text(panel_name, actual_panel_rev_text)
            .Fields("panel_name").Value = panel_name
        End With
CleanUp:
        ' The caller receives the recordset; only the local reference is dropped here.
        get_DBPanelType = RS
        RS = Nothing
        If Not (DBProduct Is Nothing) Then
            DBProduct = Nothing
        End If
        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_DBPanelType", "Function Exit")
        Exit Function
LclErr:
        Select Case Err.Number
            Case Else
                ' Logs the failure and then re-raises it to the caller.
                Call LogTraceError(0, "PTDBServer->clsDBPanelType->getDBPanelType", Err.Description, Err.Number)
                Call Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume CleanUp
        End Select
        Resume
    End Function
    ''' <summary>
    ''' Returns the panel_name of the first substitute row for the panel id, or "" when there is no
    ''' row or the name is null.
    ''' </summary>
    Private Function get_alt_panel_name(ByRef panel_name_id As Integer, ByRef company_id As Integer) As String

        Dim DBProduct As clsDBProduct
        Dim sqlstmt As String
        Dim alt_panel_name As String
        Dim RS As ADODB.Recordset

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_alt_panel_name", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_alt_panel_name", "panel_name_id=" & panel_name_id)
        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_alt_panel_name", "company_id=" & company_id)

        sqlstmt = "SELECT panel_name FROM panel_name_substitute_or_adds"
        sqlstmt = sqlstmt & " WHERE panel_name_id = " & panel_name_id
        ' Matches substitute rows from any active company (company_active = -1); the company_id
        ' argument is used only in the trace output.
        sqlstmt = sqlstmt & " AND company_id IN (SELECT company_id FROM companies WHERE company_active = -1)"

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_alt_panel_name", "sql=" & sqlstmt)

        RS = New ADODB.Recordset
        DBProduct = New clsDBProduct

        RS = DBProduct.Execute(sqlstmt)
        If Not RS.EOF Then
            If Not IsDBNull(RS.Fields("panel_name").Value) Then
                alt_panel_name = CStr(RS.Fields("panel_name").Value)
            Else
                alt_panel_name = ""
            End If
        Else
            alt_panel_name = ""
        End If

        RS.Close()
        RS = Nothing

        If Not (DBProduct Is Nothing) Then
            DBProduct = Nothing
        End If

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_alt_panel_name", "Function Exit")
        Return alt_panel_name

    End Function

    ''' <summary>
    ''' Returns the stored name as an Object, or "" when no row matches or the name is null.
    ''' </summary>
    Private Function get_panel_name(ByRef panel_name_id As Integer) As Object

        Dim DBProduct As clsDBProduct
        Dim sqlstmt As String
        Dim Ret_panel_name As Object
        Dim RS As ADODB.Recordset

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_panel_name", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_panel_name", "panel_name_id=" & panel_name_id)

        sqlstmt = "SELECT panel_name FROM panel_names"
        sqlstmt = sqlstmt & " WHERE panel_name_id = " & panel_name_id

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_panel_name", "sql=" & sqlstmt)

        RS = New ADODB.Recordset
        DBProduct = New clsDBProduct

        RS = DBProduct.Execute(sqlstmt)
        If Not RS.EOF Then
            If Not IsDBNull(RS.Fields("panel_name").Value) Then
                Ret_panel_name = RS.Fields("panel_name").Value
            Else
                Ret_panel_name = ""
            End If
        Else
            Ret_panel_name = ""
        End If

        RS.Close()
        RS = Nothing

        If Not (DBProduct Is Nothing) Then
            DBProduct = Nothing
        End If

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_panel_name", "Function Exit")
        Return Ret_panel_name

    End Function

    Private Function get_real_panel_name(ByVal panel_name_id As Integer,
                                         ByVal company_id As Integer,
                                         ByVal panel_name As String) As String

        Dim alt_panel_name As String
        Dim real_panel_name As String

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_real_panel_name", "Function Entry")

        ' An empty alternate name, including "" from a null or missing row, falls back to the
        ' passed panel_name.
        alt_panel_name = get_alt_panel_name(panel_name_id, company_id)
        If Len(alt_panel_name) > 0 Then
            real_panel_name = alt_panel_name
            Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_real_panel_name", "real_panel_name=" & alt_panel_name)
        Else
            real_panel_name = panel_name
            Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_real_panel_name", "real_panel_name=" & panel_name)
        End If

        Call LogTraceInfo(0, "PTDBServer->clsDBPanelType->get_real_panel_name", "Function Exit")

        Return real_panel_name

    End Function
    ''' <summary>
    ''' Empty cleanup hook with no callers in this class.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

    End Sub
End Class
