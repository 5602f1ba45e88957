' Reads panel-type and company data from the database and returns ADO recordsets or
' comma-separated id strings. Execute is the shared query path: it opens a new connection from
' gStrConnect, fetches a client-side static recordset, detaches it and closes the connection, so
' its results stay readable with no open connection. The company-list builders also store their
' results in strDBActiveCompanies and strDBActiveCompaniesNOParents. get_DBProductsList1 and
' GetPanelName reuse the no-parents list when it is non-empty. get_DBProductsList hands its
' options to get_DBProductsList1, which builds one product query from company lists, substitute
' exclusions and option id lists, then passes the rows to make_product_recordset to be copied into
' an in-memory recordset.
Option Strict Off
Option Explicit On

Imports SystemUtilityDNET

''' <summary>
''' The ProgId attribute gives COM clients the name clsDBProduct_NET.clsDBProduct to create this
''' class by.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsDBProduct_NET.clsDBProduct")> _
Public Class clsDBProduct

    ''' <summary>
    ''' Company ids compared against comma-separated id lists in get_DBActiveCompanies and in the
    ''' name-override test of get_DBProductsList1.
    ''' </summary>
    Const NORVIBEX As Short = 1
    Const FIRST_ALERT As Short = 2
    Const ADT As Short = 5

    Public Sub Get_ADT_panels()

    End Sub

    Public Sub GetPanelEXEListByPtrid()

    End Sub

    ''' <summary>
    ''' Runs any SQL text and returns a disconnected recordset, or Nothing when the query fails;
    ''' every other query method here goes through it.
    ''' </summary>
    Public Function Execute(ByVal query As String) As ADODB.Recordset
        On Error GoTo ErrorHandler
        Dim msClientConn As New ADODB.Connection
        Dim rsTemp As ADODB.Recordset
        Dim rsClientData As ADODB.Recordset

        ' Open a connection to the database
        With msClientConn
            .ConnectionString = gStrConnect
            .Open()
        End With
        rsClientData = New ADODB.Recordset
        With rsClientData
            ' A client cursor makes RecordCount available to callers such as getPanelSubstitutes,
            ' and clearing ActiveConnection at 37 lets the recordset stay readable after the
            ' connection is closed at 45.
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(query, msClientConn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockBatchOptimistic)
            .ActiveConnection = Nothing
        End With
        rsTemp = rsClientData
Exit_Block:
        If Not rsClientData Is Nothing Then
            rsClientData = Nothing
        End If
        If msClientConn.State = ADODB.ObjectStateEnum.adStateOpen Then
            msClientConn.Close()
        End If
        If Not msClientConn Is Nothing Then
            msClientConn = Nothing
        End If
        Execute = rsTemp
        Exit Function
ErrorHandler:

        ' Only this error number returns at once, without logging and without reaching the close
        ' at 45; the result is whatever rsTemp holds, which is Nothing when the failure came
        ' before 39.
        If Err.Number = -2147217865 Then ' Table doesn't exist
            Execute = rsTemp
            Exit Function
        Else
            ' Any other error is logged with the query text and then runs the normal cleanup, so
            ' the caller gets Nothing instead of an exception.
            Call LogTraceInfo(0, "clsDbProduct->Execute", "sql = " & query)
            Call LogTraceError(0, "clsDbProduct->Execute", Err.Description, Err.Number)
        End If

        GoTo Exit_Block

    End Function

    ''' <summary>
    ''' As the Default property, instance(ptrid) reads it. Gives -1 when a Panel_type_revision row
    ''' with that id exists and 0 otherwise, since False and True convert to 0 and -1 in a Short.
    ''' </summary>
    Default Public ReadOnly Property PanelTypeExists(ByVal ptrid As Integer) As Short
        Get
            On Error GoTo ErrorHandler
            Dim strSql As String
            Dim rs As New ADODB.Recordset

            'if there is one then keep going
            strSql = "Select Panel_type_rev_id from Panel_type_revision WHERE panel_type_rev_id = " & ptrid
            rs = Execute(strSql)
            If rs.EOF Then
                PanelTypeExists = False
            Else
                PanelTypeExists = True
            End If
Exit_Block:
            If Not rs Is Nothing Then
                rs = Nothing
            End If
            Exit Property
ErrorHandler:
            ' Any error, including Execute returning Nothing so that rs.EOF fails, reports 0.
            PanelTypeExists = False
            GoTo Exit_Block
        End Get
    End Property

    ''' <summary>
    ''' Builds the comma list of active company ids, adding parents ahead of their children, and
    ''' caches it in strDBActiveCompanies.
    ''' </summary>
    Public Function get_DBActiveCompanies() As String

        On Error GoTo ErrorHandler
        Dim company_id As Integer
        Dim strCompanyList As String
        Dim parent_id As Integer
        Dim oCompaniesData As FIXEDDBCACHELib.CompaniesData
        Dim rs As New ADODB.Recordset
        Dim strSql As String

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBActiveCompanies", "Function Entry")

        strSql = ""
        strCompanyList = ""
        parent_id = -1
        company_id = -1

        strSql = "SELECT Company_ID, Parent_Company_ID FROM Companies WHERE Company_Active = -1;"
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBActiveCompanies", "sql=" & strSql)

        ' The rows come from the cache component's GetActiveCompanyRecordset, which fills rs
        ' through its argument.
        oCompaniesData = New FIXEDDBCACHELib.CompaniesData
        If Not oCompaniesData Is Nothing Then
            Call oCompaniesData.GetActiveCompanyRecordset(rs)
            oCompaniesData = Nothing
        End If

        ' Example: rows (3, null), (7, 2), (9, 1), (10, 4) give "3," then "3,1,2,7," then no
        ' change for 9, then "3,1,2,7,4,10,", trimmed to "3,1,2,7,4,10".
        Do While rs.EOF <> True
            company_id = rs.Fields("company_id").Value
            If IsDBNull(rs.Fields("parent_company_id").Value) Then
                strCompanyList = strCompanyList & company_id & ","
            Else
                parent_id = rs.Fields("parent_company_id").Value
                ' Under a FIRST_ALERT parent, NORVIBEX, the parent and then the child are each
                ' added once, checked by searching for the id wrapped in commas.
                If parent_id = FIRST_ALERT Then
                    If strCompanyList.Contains("," & NORVIBEX & ",") = False Then
                        strCompanyList = strCompanyList & NORVIBEX & ","
                    End If
                    If strCompanyList.Contains("," & parent_id & ",") = False Then
                        strCompanyList = strCompanyList & parent_id & ","
                    End If
                    If strCompanyList.Contains("," & company_id & ",") = False Then
                        strCompanyList = strCompanyList & company_id & ","
                    End If
                ElseIf parent_id <> NORVIBEX Then
                    If strCompanyList.Contains("," & parent_id & ",") = False Then
                        strCompanyList = strCompanyList & parent_id & ","
                    End If
                    If strCompanyList.Contains("," & company_id & ",") = False Then
                        strCompanyList = strCompanyList & company_id & ","
                    End If
                End If
            End If
            rs.MoveNext()
        Loop
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        ' A non-zero length counts as True here, so a non-empty list loses its trailing comma and
        ' an empty one stays "".
        If Len(strCompanyList) Then
            strCompanyList = Left$(strCompanyList, Len(strCompanyList) - 1)
        End If
Exit_Block:
        get_DBActiveCompanies = strCompanyList
        ' The cached copy is set on every exit, including after an error.
        strDBActiveCompanies = strCompanyList
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBActiveCompanies", "Function Exit")
        Exit Function
' After an error the partly built list is returned and cached as it stands, possibly with a
' trailing comma.
ErrorHandler:
        Call LogTraceError(0, "PTDBServer->clsDBProduct->get_DBActiveCompanies", Err.Description, Err.Number)
        Resume Exit_Block
        Resume
    End Function

    ''' <summary>
    ''' Returns the comma list of active company ids that have a substitute-or-add row for the given
    ''' panel name id, or "" if there are none.
    ''' </summary>
    Public Function get_DBAlternateCompanies(ByVal panel_name_id As Integer) As String
        On Error GoTo ErrorHandler
        Dim strCompanyList As String
        Dim strSql As String
        Dim rs As New ADODB.Recordset
        strCompanyList = ""
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBAlternateCompanies", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBAlternateCompanies", "Panel_name_id=" & panel_name_id)
        strSql = "SELECT DISTINCTROW Companies.Company_Id, Companies.Company_Active, Panel_Name_Substitute_or_Adds.Panel_name_id"
        strSql = strSql & " FROM Companies INNER JOIN Panel_Name_Substitute_or_Adds ON Companies.Company_Id = Panel_Name_Substitute_or_Adds.Company_ID"
        strSql = strSql & " WHERE ((Companies.Company_Active=Yes) AND (Panel_Name_Substitute_or_Adds.Panel_name_id=" & panel_name_id & "));"
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBAlternateCompanies", "sql=" & strSql)
        rs = Execute(strSql)
        Do While rs.EOF <> True
            ' Null company ids are skipped so the list holds only numbers.
            If IsDBNull(rs.Fields("company_id").Value) = False Then
                strCompanyList = strCompanyList & rs.Fields("company_id").Value & ","
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        If Len(strCompanyList) Then
            strCompanyList = Left$(strCompanyList, Len(strCompanyList) - 1)
        End If
Exit_Block:
        get_DBAlternateCompanies = strCompanyList
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBAlternateCompanies", "Function Entry")
        Exit Function
' On error the list built so far is returned, possibly ending in a comma.
ErrorHandler:
        Call LogTraceError(0, "PTDBServer->clsDBProduct->get_DBAlternateCompanies", Err.Description, Err.Number)
        Resume Exit_Block
        Resume
    End Function

    ''' <summary>
    ''' Returns every active company id from the cache component with no parent handling, and caches
    ''' the result in strDBActiveCompaniesNOParents. With no error handler, a failure reaches the
    ''' caller.
    ''' </summary>
    Public Function get_DBActiveCompaniesNOParents() As String


        Dim strCompanyList As String
        Dim oCompaniesData As FIXEDDBCACHELib.CompaniesData
        Dim rs As New ADODB.Recordset
        Dim company_id As Integer

        strCompanyList = ""
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBActiveCompaniesNOParents", "Function Entry")

        oCompaniesData = New FIXEDDBCACHELib.CompaniesData
        If Not oCompaniesData Is Nothing Then
            Call oCompaniesData.GetActiveCompanyRecordset(rs)
            oCompaniesData = Nothing
        End If
        Do While rs.EOF = False
            company_id = rs.Fields("company_id").Value
            strCompanyList = strCompanyList & company_id & ","
            rs.MoveNext()
        Loop

        If Len(strCompanyList) Then
            strCompanyList = Left$(strCompanyList, Len(strCompanyList) - 1)
        End If
        get_DBActiveCompaniesNOParents = strCompanyList
        strDBActiveCompaniesNOParents = strCompanyList
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBActiveCompaniesNOParents", "company_list=" & strCompanyList)
        rs = Nothing
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBActiveCompaniesNOParents", "Function Exit")

    End Function


    ''' <summary>
    ''' Public entry point for the product list; Options is handed on unchanged to
    ''' get_DBProductsList1, which reads its keys.
    ''' </summary>
    Public Function get_DBProductsList(Optional ByVal Options As String = "") As ADODB.Recordset

        'This functions returns all of the panel types, within one family, from all of the active and usable companies sorted by panel rev date
        On Error GoTo ErrorHandler
        Dim Rtn As Boolean

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBProductList", "Function Entry")

        If Options = vbNullString Then
            Rtn = True
        Else
            Rtn = False
        End If
        get_DBProductsList = get_DBProductsList1(Options)
Exit_Block:
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBProductList", "Function Exit")
        Exit Function
' Errors are logged and raised again to the caller.
ErrorHandler:
        Call LogTraceError(0, "PTDBServer->clsDBProduct->get_DBActiveCompanies", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_Block
        Resume

    End Function

    ''' <summary>
    ''' Maps a panel type revision id to its panel_name_id.
    ''' </summary>
    Public Function get_DBPanelNameId(ByRef ptrid As Integer) As Integer
        'if there is panel type rev record, get the panel_name_id
        Dim strSql As String
        Dim rs As ADODB.Recordset

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelNameId", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelNameId", "ptrid=" & ptrid)
        ' An id of zero or less returns 0, the Integer default, without a query; a missing row
        ' also gives 0.
        If ptrid <= 0 Then
            Exit Function
        End If
        rs = New ADODB.Recordset
        strSql = "SELECT panel_name_id from panel_type_revision "
        strSql = strSql & " WHERE panel_type_rev_id = " & ptrid & ";"
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelNameId", "sql=" & strSql)
        rs = Execute(strSql)
        If rs.EOF = False Then
            get_DBPanelNameId = rs.Fields("panel_name_id").Value
        Else
            get_DBPanelNameId = 0
        End If
        rs = Nothing
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelNameId", "Function Exit")

    End Function

    ''' <summary>
    ''' Returns every revision row of one panel name, or Nothing when panel_name_id is zero or less.
    ''' </summary>
    Public Function get_DBAllRevsForPanelName(ByVal panel_name_id As Integer) As ADODB.Recordset
        ' Returns product list for specified panel family (name)
        Dim strSql As String
        Dim rs As ADODB.Recordset

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBAllRevsForPanelName", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBAllRevsForPanelName", "panel_name_id=" & panel_name_id)
        If panel_name_id <= 0 Then
            Exit Function
        End If
        rs = New ADODB.Recordset
        strSql = "SELECT panel_rev_text,panel_type_rev_id,panel_rev,panel_sub_rev from panel_type_revision "
        ' Newest first: rows sort by panel_rev and then panel_sub_rev, both descending, so
        ' revision 3.2 comes before 3.1 and 2.9.
        strSql = strSql & " WHERE panel_name_id = " & CStr(panel_name_id) & " order by panel_rev desc, panel_sub_rev desc;"
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelNameId", "sql=" & strSql)
        rs = Execute(strSql)
        ' The caller receives Execute's result as is, including Nothing when the query failed.
        get_DBAllRevsForPanelName = rs
        rs = Nothing
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelNameId", "Function Exit")
    End Function

    ''' <summary>
    ''' Chains get_DBPanelNameId and get_DBAllRevsForPanelName, so a ptrid yields all revisions that
    ''' share its panel name.
    ''' </summary>
    Public Function get_DBPanelTypeAllRevs(ByRef ptrid As Integer) As ADODB.Recordset
        ' Returns all revisions of panel name of ptrid 
        On Error GoTo ErrorHandler
        Dim panel_name_id As Integer
        Dim rs As ADODB.Recordset

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelTypeAllRevs", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelTypeAllRevs", "ptrid=" & ptrid)
        If ptrid <= 0 Then
            Exit Function
        End If
        panel_name_id = get_DBPanelNameId(ptrid)
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelTypeAllRevs", "panel_name_id=" & panel_name_id)
        ' A ptrid with no revision row gives panel_name_id 0, and the function returns Nothing.
        If panel_name_id > 0 Then
            rs = New ADODB.Recordset
            rs = get_DBAllRevsForPanelName(panel_name_id)
            If Not rs Is Nothing Then
                get_DBPanelTypeAllRevs = rs
                rs = Nothing
            Else
                get_DBPanelTypeAllRevs = Nothing
            End If
        End If
Exit_Block:
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBPanelTypeAllRevs", "Function Exit")
        Exit Function

ErrorHandler:
        Call LogTraceError(0, "PTDBServer->clsDBProduct->get_DBPanelTypeAllRevs", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_Block
        Resume

    End Function

    ''' <summary>
    ''' Copies raw_rs row by row into a new in-memory recordset, leaving out two specific panel rows
    ''' and replacing panel_name_used with the result of get_real_panel_rev_text.
    ''' </summary>
    Private Function make_product_recordset(ByRef raw_rs As ADODB.Recordset) As ADODB.Recordset
        ' make_product_recordset 
        ' Uses get_real_panel_rev_text to set the correct panel rev text for panels that have
        ' different CPSN depending on the country
        On Error GoTo ErrorHandler
        Dim PTRID, EXEFILE, PNAMEID, PREV, PSUBREV, Supports32 As ADODB.Field
        Dim FAMILYID, PARENTPTRID, COMPANYID, PanelNameUsed As ADODB.Field
        Dim PanelRevText As ADODB.Field
        Dim effe32 As ADODB.Recordset
        Dim strActiveCompanies As String
        Dim EemcoActive As Boolean
        Dim FirstAlertActive As Boolean
        'Get list of active companies
        strActiveCompanies = get_DBActiveCompanies()
        'Check if Norvibex and First Alert Companies active
        EemcoActive = IsCompanyActive(11, strActiveCompanies)
        FirstAlertActive = IsCompanyActive(2, strActiveCompanies)

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->make_product_recordset", "Function Entry")

        ' effe32 has no connection: its fields are appended with raw_rs's definitions and Open at
        ' 392 creates an empty recordset in memory that AddNew can fill.
        effe32 = New ADODB.Recordset
        With effe32
            With raw_rs
                PTRID = .Fields("panel_type_rev_id")
                EXEFILE = .Fields("exe_file_name")
                PNAMEID = .Fields("panel_name_id")
                PREV = .Fields("panel_rev")
                PSUBREV = .Fields("panel_sub_rev")
                Supports32 = .Fields("32BitSupports")
                PanelRevText = .Fields("panel_rev_text")
                PanelNameUsed = .Fields("panel_name_used")
                FAMILYID = .Fields("panel_family_id")
                PARENTPTRID = .Fields("parent_panel_type_rev_id")
                COMPANYID = .Fields("company_id")
            End With

            .Fields.Append(PanelNameUsed.Name, PanelNameUsed.Type, PanelNameUsed.DefinedSize, PanelNameUsed.Attributes)
            .Fields.Append(PanelRevText.Name, PanelRevText.Type, PanelRevText.DefinedSize, PanelRevText.Attributes)
            .Fields.Append(PTRID.Name, PTRID.Type, PTRID.DefinedSize, PTRID.Attributes)
            .Fields.Append(EXEFILE.Name, EXEFILE.Type, EXEFILE.DefinedSize, EXEFILE.Attributes)
            .Fields.Append(PNAMEID.Name, PNAMEID.Type, PNAMEID.DefinedSize, PNAMEID.Attributes)
            .Fields.Append(PREV.Name, PREV.Type, PREV.DefinedSize, PREV.Attributes)
            .Fields.Append(PSUBREV.Name, PSUBREV.Type, PSUBREV.DefinedSize, PSUBREV.Attributes)
            .Fields.Append(Supports32.Name, Supports32.Type, Supports32.DefinedSize, Supports32.Attributes)
            .Fields.Append(FAMILYID.Name, FAMILYID.Type, FAMILYID.DefinedSize, FAMILYID.Attributes)
            .Fields.Append(PARENTPTRID.Name, PARENTPTRID.Type, PARENTPTRID.DefinedSize, PARENTPTRID.Attributes)
            .Fields.Append(COMPANYID.Name, COMPANYID.Type, COMPANYID.DefinedSize, COMPANYID.Attributes)
            ' Panel_Name_Text takes the definition of panel_name_used so it can hold the
            ' unmodified name beside the rewritten one.
            .Fields.Append("Panel_Name_Text", PanelNameUsed.Type, PanelNameUsed.DefinedSize, PanelNameUsed.Attributes)

            .Open()

        End With

1000:   With raw_rs
            ' The line labelled 1000 is the one Erl reports from here on; any error in the copy
            ' loop, including MoveFirst on an empty raw_rs, resumes at Exit_Block and returns the
            ' rows copied so far.
            .MoveFirst()

            Do While .EOF <> True

                ' Example: a row with panel_name_id 263 whose panel_name_used contains FA168CPSCN
                ' is left out unless both flags are True; the same holds for id 225 with
                ' FA148CPCN.
                If (((InStr(raw_rs.Fields(PanelNameUsed.Name).Value, "FA168CPSCN") > 0) And (raw_rs.Fields(PNAMEID.Name).Value = 263)) _
                   Or ((InStr(raw_rs.Fields(PanelNameUsed.Name).Value, "FA148CPCN") > 0) And (raw_rs.Fields(PNAMEID.Name).Value = 225))) _
                   And (EemcoActive And FirstAlertActive) = False Then

                    ' If these are not enabled then don't include in the array display
                    ' The 9097-FA168CP and the 9095-FA148CP were depreciated in the CPSN file so they should not be displayed / used
                    ' else go ahead and add it
                Else
                    With effe32
                        .AddNew()

                        ' Need to determine if the panel name should be the generic CPSN description or the country specific name
                        .Fields(PanelNameUsed.Name).Value = get_real_panel_rev_text(raw_rs.Fields(PanelNameUsed.Name).Value, raw_rs.Fields(PanelRevText.Name).Value)

                        .Fields(PanelRevText.Name).Value = raw_rs.Fields(PanelRevText.Name).Value
                        .Fields(PTRID.Name).Value = raw_rs.Fields(PTRID.Name).Value
                        .Fields(EXEFILE.Name).Value = raw_rs.Fields(EXEFILE.Name).Value
                        .Fields(PNAMEID.Name).Value = raw_rs.Fields(PNAMEID.Name).Value
                        .Fields(PREV.Name).Value = raw_rs.Fields(PREV.Name).Value
                        .Fields(PSUBREV.Name).Value = raw_rs.Fields(PSUBREV.Name).Value
                        .Fields(Supports32.Name).Value = raw_rs.Fields(Supports32.Name).Value
                        .Fields(FAMILYID.Name).Value = raw_rs.Fields(FAMILYID.Name).Value
                        .Fields(PARENTPTRID.Name).Value = raw_rs.Fields(PARENTPTRID.Name).Value
                        .Fields(COMPANYID.Name).Value = raw_rs.Fields(COMPANYID.Name).Value
                        .Fields("Panel_Name_Text").Value = raw_rs.Fields(PanelNameUsed.Name).Value
                        .Update()
                    End With
                End If
                .MoveNext()
            Loop
        End With
Exit_Block:
        make_product_recordset = effe32
        effe32 = Nothing
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->make_product_recordset", "Function Exit")
        Exit Function
ErrorHandler:
        Call LogTraceError(0, "PTDBServer->clsDBProduct->make_product_recordset", Err.Description, Err.Number)

        ' Errors before label 1000, while fields are being appended, have no Erl of 1000 and are
        ' raised again to the caller.
        Select Case Erl()
            Case 1000
                Resume Exit_Block
        End Select

        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume Exit_Block
        Resume

    End Function

    ''' <summary>
    ''' Returns a clone of the StateData rows for sequence numbers 0 and 1 and command ids 14, 51
    ''' and 52.
    ''' </summary>
    Public Function GetPanelCommands() As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim strSql As String
        GetPanelCommands = Nothing

        Try
            'This SQL found Voice-Ack, SMS Receive, EnableNACK
            strSql = "SELECT Panel_type_Rev_ID, Command_ID, Sequence_Number FROM StateData " _
                & " where Sequence_Number IN (0,1) and Command_ID IN (14,51,52)"

            rs2 = New ADODB.Recordset
            rs2 = Execute(strSql)

            ' If Execute returned Nothing, Clone throws; the empty Catch then leaves the result as
            ' Nothing.
            GetPanelCommands = rs2.Clone(ADODB.LockTypeEnum.adLockUnspecified)

        Catch ex As Exception
        End Try


    End Function


    ''' <summary>
    ''' Builds and runs the product query, then returns a clone of the recordset that
    ''' make_product_recordset produced.
    ''' </summary>
    Private Function get_DBProductsList1(Optional ByVal Options As String = "") As ADODB.Recordset

        On Error GoTo ErrorHandler
        Dim rtnRs As Boolean
        Dim Only32Bit As Short
        Dim oTIS As FIXEDDBCACHELib.PanelTypeRevData
        Dim objIniFile As clsIniFile
        Dim rsProducts As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim strActCompList, strCompanyList, strCompanyIDs, strPanelNameIDs, strPanelSubstitutes, strException, strMismatch, strSql As String

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBProductsList1", "Function Entry")

        ' The cached no-parents list is used when it is non-empty; otherwise it is queried, and
        ' that query also fills the cache.
        If strDBActiveCompaniesNOParents <> "" Then
            strActCompList = strDBActiveCompaniesNOParents
        Else
            strActCompList = get_DBActiveCompaniesNOParents()
        End If
        If strDBActiveCompaniesNOParents <> "" Then
            strCompanyList = strDBActiveCompaniesNOParents
        Else
            strCompanyList = get_DBActiveCompaniesNOParents()
        End If

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBProductsList1", "strActiveCompanies = " & strActCompList)

        ' With no active companies the function returns Nothing before building any SQL.
        If strActCompList = Nothing Then
            Exit Function
        End If

        rtnRs = True
        ' These substitute ids are put into a NOT IN clause at 550, so their row is not joined.
        strPanelSubstitutes = getPanelSubstitutes(strActCompList)
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBProductsList1", "strPanelSubstitutes = " & strPanelSubstitutes)
        ' The three id lists and the Only32Bit flag are read from Options by key, with "" and "0"
        ' as defaults.
        strPanelNameIDs = PTDBMain.command_Line_Get("PanelNameIDs", "", Options)
        strCompanyIDs = PTDBMain.command_Line_Get("CompanyIDs", "", Options)
        strException = PTDBMain.command_Line_Get("PTRExceptions", "", Options)
        Only32Bit = PTDBMain.command_Line_Get("Only32Bit", "0", Options)

        ' These values are pasted into the SQL text, so anything that is not a plain list of
        ' integers is replaced by "".
        If Not IsIdList(strPanelNameIDs) Then strPanelNameIDs = ""
        If Not IsIdList(strCompanyIDs) Then strCompanyIDs = ""
        If Not IsIdList(strException) Then strException = ""

        ' An empty exception list becomes "-1" so the NOT IN clause at 543 still has one entry.
        If Trim(strException) = Nothing Then
            strException = "-1"
        End If

        ' The order of the selected columns matters: ORDER BY 6 at 561 refers to the sixth one,
        ' panel_name_used.
        strSql = "SELECT DISTINCT Panel_type_revision.panel_rev_text, Panel_type_revision.panel_type_rev_id, Panel_type_revision.panel_rev,"

        objIniFile = New clsIniFile
        strMismatch = objIniFile.ini_get("General", "Company_name_mismatch", "")

        If strCompanyList = vbNullString Then
            strCompanyList = get_DBActiveCompaniesNOParents()
        End If
        ' The database name overrides the substitute name only when company ids 1, 2 and 5 are all
        ' active and the ini key Company_name_mismatch equals "norvibex" in any case. Otherwise a
        ' substitute name from an active company wins over the panel's own name.
        If (IsCompanyActive(NORVIBEX, strCompanyList) And IsCompanyActive(FIRST_ALERT, strCompanyList) And IsCompanyActive(ADT, strCompanyList) And CShort(LCase(strMismatch) = "norvibex")) Then
            strSql = strSql & "Panel_type_revision.panel_name_id, panel_names.exe_file_name, iif(isnull(panel_names.panel_name),PNSA.panel_name,panel_names.panel_name) AS panel_name_used,"
        Else
            strSql = strSql & "Panel_type_revision.panel_name_id, panel_names.exe_file_name, iif(isnull(PNSA.panel_name),panel_names.panel_name,PNSA.panel_name) AS panel_name_used,"
        End If

        strSql = strSql & "panel_type_revision.panel_sub_rev, panel_names.company_id, panel_names.panel_family_id,iif(isnull(panel_type_revision.parent_panel_type_rev_id),0,panel_type_revision.parent_panel_type_rev_id) as parent_panel_type_rev_id "

        ' Example: with CompanyIDs "2", PanelNameIDs "263" and no exceptions, a revision of panel
        ' 263 from company 2 gets 32BitSupports 1, and the same panel under company 5 gets 0. If
        ' either list is empty, every row gets 1.
        If strPanelNameIDs <> Nothing And strCompanyIDs <> Nothing Then
            strSql = strSql & ",iif(panel_names.company_id Not IN (" & strCompanyIDs & " ),0,iif( panel_names.panel_name_id IN( " & strPanelNameIDs & "),(iif(panel_type_rev_id not in (" & strException & "),1,0)),0)) AS 32BitSupports  "
        Else
            strSql = strSql & ", 1 AS 32BitSupports "
        End If

        strSql = strSql & " FROM (panel_names INNER JOIN panel_type_revision ON panel_names.panel_name_id = panel_type_revision.panel_name_id)"

        ' The LEFT JOIN adds substitute rows only from active companies and never the ids from
        ' getPanelSubstitutes, so PNSA columns are null where no substitute applies.
        strSql = strSql & " LEFT JOIN panel_name_substitute_or_adds AS PNSA ON (panel_names.panel_name_id = PNSA.panel_name_id AND PNSA.company_id IN ( " & strActCompList & ")" _
            & " AND PNSA.Panel_Name_Substitute_or_Add_id NOT IN (" & strPanelSubstitutes & " ))"


        ' Returns only panel rev > 0 and not NoPanel
        strSql = strSql & " WHERE panel_type_revision.panel_rev > 0 AND panel_names.exe_file_name <> 'NoPanel' AND "

        ' A row is kept when an active company's substitute matched, or when the panel's own
        ' company is active and no active company has a company_exceptions row for that panel
        ' name.
        strSql = strSql & "(PNSA.company_id IN ( " & strActCompList & ") OR (panel_names.company_Id IN ( " & strActCompList & _
           ") AND NOT EXISTS (SELECT * FROM company_exceptions WHERE  company_exceptions.panel_name_id = panel_names.panel_name_id" & _
           " AND company_exceptions.company_Id IN ( " & strActCompList & "))))"

        ' Sorts by panel_name_used, then newest panel_rev, then the higher revision id and sub
        ' revision first.
        strSql = strSql & " ORDER BY 6,panel_rev DESC,Panel_type_revision.panel_type_rev_id DESC , panel_type_revision.panel_sub_rev DESC"


        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBProductsList1", "strSql = " & strSql)
        rs = New ADODB.Recordset

        oTIS = New FIXEDDBCACHELib.PanelTypeRevData
        If Not oTIS Is Nothing Then
            ' The cache component runs the SQL and fills rs through its second argument.
            Call oTIS.GetShellPanelRevRecordset(strSql, rs)
            oTIS = Nothing
        End If

        rsProducts = New ADODB.Recordset
        If Not rsProducts Is Nothing Then

            ' Both 1 and -1 switch the filter on; make_product_recordset then sees only rows whose
            ' 32BitSupports is 1.
            If Only32Bit = 1 Or Only32Bit = -1 Then
                rs.Filter = "[32BitSupports] = 1"
            End If

            rsProducts = make_product_recordset(rs)
            If rsProducts Is Nothing Then
                Exit Function
            End If
            ' The caller gets a clone, and then the source recordsets are closed.
            get_DBProductsList1 = rsProducts.Clone(ADODB.LockTypeEnum.adLockUnspecified)
            If rsProducts.State = ADODB.ObjectStateEnum.adStateOpen Then rsProducts.Close()
            rsProducts = Nothing

            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If
Exit_Block:
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->get_DBProductsList1", "Function Exit")
        Exit Function
' Any error sets the result to Nothing and raises the error again to the caller.
ErrorHandler:
        get_DBProductsList1 = Nothing
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo Exit_Block
    End Function

    ''' <summary>
    ''' Accepts optionally signed integers separated by commas with optional spaces: "12, -3" and
    ''' "7" pass, while "", "1,,2" and "1;2" fail.
    ''' </summary>
    Private Function IsIdList(ByVal value As String) As Boolean
        Return Not value Is Nothing AndAlso System.Text.RegularExpressions.Regex.IsMatch(value, "^\s*-?\d+(\s*,\s*-?\d+)*\s*$")
    End Function

    ''' <summary>
    ''' Returns the ids of substitute rows to leave out of the product join, or "-1" when there are
    ''' none or an error occurs.
    ''' </summary>
    Private Function getPanelSubstitutes(ByRef strActiveCompanies As String) As String
        On Error GoTo ErrorHandler
        Dim rs As ADODB.Recordset
        Dim iCnt As Short
        Dim strSql As String
        Dim strPanelSubstitutes As String
        strPanelSubstitutes = Nothing
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->getPanelSubstitutes", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->getPanelSubstitutes", "strActiveCompanies=" & strActiveCompanies)
        rs = New ADODB.Recordset

        ' It pairs substitute rows of the same panel name from two active companies. Example: ids
        ' 7 (null panel_name) and 8 (named) give 7 in both pair orders, so 7 is excluded and the
        ' named substitute 8 stays.
        strSql = "SELECT DISTINCT iif(isnull (p1.panel_name),p1.Panel_Name_Substitute_or_Add_id,p2.Panel_Name_Substitute_or_Add_id) as NameID "
        strSql = strSql & "from Panel_Name_Substitute_or_Adds p1,Panel_Name_Substitute_or_Adds p2 "
        strSql = strSql & "Where p1.Panel_Name_Substitute_or_Add_id <> p2.Panel_Name_Substitute_or_Add_id "
        strSql = strSql & "And p1.panel_name_id = p2.panel_name_id AND p1.Company_ID In (" & strActiveCompanies & _
            ") AND p2.Company_ID In (" & strActiveCompanies & ")"

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->getPanelSubstitutes", _
                        "sql=" & strSql)

        If rs Is Nothing Then
            getPanelSubstitutes = "-1"
            Exit Function
        End If

        rs = Execute(strSql)

        ' RecordCount is known because Execute uses a client cursor; zero rows give "-1" so the
        ' NOT IN list is never empty.
        If rs.RecordCount <= 0 Then
            getPanelSubstitutes = "-1"
            Exit Function
        End If

        iCnt = rs.RecordCount

        ' The loop runs RecordCount times, adding one id and a comma per row.
        Do While iCnt > 0
            iCnt = iCnt - 1

            strPanelSubstitutes = strPanelSubstitutes & rs.Fields("NameID").Value & ","

            rs.MoveNext()
        Loop

        If Len(strPanelSubstitutes) > 0 Then
            strPanelSubstitutes = Left(strPanelSubstitutes, Len(strPanelSubstitutes) - 1)
        Else
            strPanelSubstitutes = "-1"
        End If

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->getPanelSubstitutes", "strPanelSubstitutes=" & strPanelSubstitutes)

        getPanelSubstitutes = strPanelSubstitutes

        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
            rs.Close()
        End If
        rs = Nothing
Exit_Block:
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->getPanelSubstitutes", "Function Exit")
        Exit Function
' On error the result is "-1", which still leaves a valid NOT IN list.
ErrorHandler:
        Call LogTraceError(0, "PTDBServer->clsDBProduct->getPanelSubstitutes", Err.Description, Err.Number)
        getPanelSubstitutes = "-1"
        GoTo Exit_Block
    End Function

    ''' <summary>
    ''' Returns -1 when nCount appears as a whole entry in the comma list and 0 otherwise, so
    ''' results can be combined with And.
    ''' </summary>
    Public Function IsCompanyActive(ByRef nCount As Short, ByRef ActiveCompanies As String) As Short
        Dim nPos, returnValue As Short
        On Error GoTo ErrorHandler
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->IsCompanyActive", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->IsCompanyActive", "Count=" & nCount)
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->IsCompanyActive", "ActiveCompanies=" & ActiveCompanies)

        ' An empty list gives 0 without any search.
        If ActiveCompanies = vbNullString Then
            returnValue = 0
            GoTo Exit_Block
        End If
        ' The id must start right after a comma or at position 1, and Val must read back the same
        ' number. In "5,12", id 12 is found at 3 after a comma and gives -1. Id 2 is found at 4
        ' after "1", so the next occurrence is examined; there is none, and it gives 0.
        nPos = InStr(ActiveCompanies, Trim(Str(nCount)))
CheckNextMatch:
        If nPos = 0 Then
            returnValue = 0
            GoTo Exit_Block
        End If
        If Val(Mid(ActiveCompanies, CInt(nPos))) = nCount Then
            returnValue = -1
            If nPos > 1 Then
                If Mid(ActiveCompanies, nPos - 1, 1) <> "," Then
                    '?It may actually be greater than 10
                    returnValue = 0
                    ' A match that does not follow a comma is part of a longer id, so the search
                    ' continues one position later.
                    nPos = InStr(nPos + 1, ActiveCompanies, Trim(Str(nCount)))
                    GoTo CheckNextMatch
                End If
            ElseIf nPos = 1 Then
                returnValue = -1
            End If

            GoTo Exit_Block
        End If
        ' Example: searching 1 in "12,1" first finds position 1, where Val reads 12; the next
        ' search finds position 4 after a comma and gives -1.
        nPos = InStr(nPos + 1, ActiveCompanies, Trim(Str(nCount)))
        GoTo CheckNextMatch
Exit_Block:
        IsCompanyActive = returnValue
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->IsCompanyActive", "Function Exit")
        Exit Function
' After an error the function returns returnValue as it stands, which is 0 unless it was already
' set.
ErrorHandler:
        Call LogTraceError(0, "PTDBServer->clsDBProduct->IsCompanyActive", Err.Description, Err.Number)
        GoTo Exit_Block
    End Function

    ''' <summary>
    ''' Returns the panel_rev_text of the first row for the given revision id, or "" when there are
    ''' no active companies or no row.
    ''' </summary>
    Public Function GetPanelName(ByRef ptrid As Integer) As String
        Dim i As Short
        Dim rs As ADODB.Recordset
        Dim stmp, strActiveCompanies As String
        Dim strPanelName As String = Nothing
        On Error GoTo ErrorHandler
        rs = New ADODB.Recordset
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->GetPanelName", "Function Entry")
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->GetPanelName", "ptrid=" & ptrid)

        If strDBActiveCompaniesNOParents <> "" Then
            strActiveCompanies = strDBActiveCompaniesNOParents
        Else
            strActiveCompanies = get_DBActiveCompaniesNOParents()
        End If
        If strActiveCompanies = Nothing Then
            GetPanelName = ""
            Exit Function
        End If
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->GetPanelName", "strActiveCompanies=" & strActiveCompanies)
        stmp = "SELECT Panel_type_revision.Panel_Rev_text,"
        ' The joins can repeat a revision once for each matching substitute row, but only the
        ' first row is read.
        stmp = stmp & "companies.parent_company_id FROM ((panel_names INNER JOIN panel_type_revision ON panel_names.panel_name_id = panel_type_revision.panel_name_id)" _
            & " INNER JOIN companies ON companies.company_id = panel_names.company_id) LEFT JOIN panel_name_substitute_or_adds " _
            & " ON (panel_names.panel_name_id = panel_name_substitute_or_adds.panel_name_id AND panel_name_substitute_or_adds.company_id IN (" & strActiveCompanies & ")) " _
            & "where  Panel_type_revision.Panel_type_rev_id =  " & ptrid
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->GetPanelName", _
            "sql=" & stmp)

        If rs Is Nothing Then
            GetPanelName = ""
            Exit Function
        End If

        rs = Execute(stmp)

        If rs.RecordCount <= 0 Then
            GetPanelName = ""
            Exit Function
        End If

        i = rs.RecordCount

        If i > 0 Then
            rs.MoveFirst()
            strPanelName = rs.Fields("panel_rev_text").Value
        End If

        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->GetPanelName", "strPanelName=" & strPanelName)
        GetPanelName = strPanelName
        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
            rs.Close()
        End If
        rs = Nothing
Exit_Block:
        Call LogTraceInfo(0, "PTDBServer->clsDBProduct->GetPanelName", "Function Exit")
        Exit Function
' After an error the result was never assigned, so the function returns Nothing rather than "".
ErrorHandler:
        Call LogTraceError(0, "PTDBServer->clsDBProduct->GetPanelName", Err.Description, Err.Number)
        GoTo Exit_Block
    End Function

    ''' <summary>
    ''' Each new instance calls Main before any other member runs.
    ''' </summary>
    Public Sub New()

        Main()

    End Sub

End Class
