' Serves panel product data by wrapping PTDBServerDNET.clsDBProduct. Single lookups pass straight
' through to it, while other lookups search a cached products recordset. get_ProductsList fetches
' the full list and stores it in mrecDBProducts. ExeFileName, PanelRevText and
' PTRIDFromPanelRevText load that cache only while it is Nothing and then reuse it, while
' PanelTypeIsActive and test_DBproductsList call get_ProductsList and so replace it. Each cached
' lookup clears the filter and runs Find on that one shared recordset, moving its cursor. Handled
' errors are logged and re-raised, except in PanelTypeAllRevs, which logs and returns, and
' test_DBproductsList, which re-raises without logging.
Imports System.Runtime.InteropServices

<ProgId("clsProducts_NET.clsProducts")>
Public Class clsProducts
    ''' <summary>
    ''' Products list shared by the lookup properties; it is only ever assigned by get_ProductsList,
    ''' which refreshes it on every call.
    ''' </summary>
    Private mrecDBProducts As ADODB.Recordset

    ''' <summary>
    ''' Default property, so an instance can be indexed directly by revision id. On failure the
    ''' error is logged and swallowed, and the caller gets Nothing if the failure came before the
    ''' result was assigned.
    ''' </summary>
    Default Public ReadOnly Property PanelTypeAllRevs(ByVal panel_Type_rev_id As Integer) As ADODB.Recordset
        Get
            'Returns the panel revision list, given the panel revision Id
            On Error GoTo EH
            Dim dbProduct As PTDBServerDNET.clsDBProduct
            Dim recx As New ADODB.Recordset
            dbProduct = New PTDBServerDNET.clsDBProduct
            recx = dbProduct.get_DBPanelTypeAllRevs(panel_Type_rev_id)
            PanelTypeAllRevs = recx
' Clearing the local references does not affect the result, which already holds the recordset.
Cleanup:
            If Not recx Is Nothing Then
                recx = Nothing
            End If

            If Not dbProduct Is Nothing Then
                dbProduct = Nothing
            End If
            Exit Property
EH:
            Select Case Err.Number
                Case Else
                    LogTraceError(0, "PTServer->clsProducts->PanelTypeAllRevs", Err.Description, Err.Number)
            End Select

            ' Resuming at Cleanup clears the error, so callers never see an exception from this
            ' property.
            Resume Cleanup
            Resume
        End Get
    End Property

    Public ReadOnly Property ExeFileName(ByVal panel_Type_rev_id As Integer) As String
        Get
            Dim sFilter As String
            Dim ssx As String = ""
            Dim lSessionId As Integer
            'Returns the executable file name, given the panel revision Id
            If mrecDBProducts Is Nothing Then
                ' lSessionId is never assigned, so 0 is passed; get_ProductsList only writes the
                ' session id to the trace log.
                mrecDBProducts = Me.get_ProductsList(lSessionId)
            End If
            If Not mrecDBProducts Is Nothing Then
                With mrecDBProducts
                    ' A filter of 0 removes any filter left on the shared recordset, so Find can
                    ' see every row.
                    .Filter = 0
                    sFilter = "panel_type_rev_id=" & panel_Type_rev_id
                    ' Find with zero skipped records starts at the current row and moves forward;
                    ' when nothing matches, the cursor ends at EOF and the empty default is kept.
                    .Find(sFilter, 0, ADODB.SearchDirectionEnum.adSearchForward)
                    If Not .EOF Then
                        ' Concatenating onto "" makes the field value a String for the return.
                        ssx = "" & .Fields("exe_file_name").Value
                    End If
                End With
            End If
            ExeFileName = ssx
        End Get
    End Property

    Public ReadOnly Property PanelRevText(ByVal panel_Type_rev_id As Integer) As String
        Get
            Dim sFilter As String
            Dim ssx As String = ""
            Dim lSessionId As Integer
            'Returns the Panel name, given the panel revision Id
            If mrecDBProducts Is Nothing Then
                mrecDBProducts = Me.get_ProductsList(lSessionId)
            End If

            ' Returns "" when the list is empty or no row matches.
            If Not (mrecDBProducts.EOF And mrecDBProducts.BOF) Then
                With mrecDBProducts
                    .Filter = 0
                    ' Same search as ExeFileName, but it reads panel_name_used from the matching
                    ' row.
                    sFilter = "Panel_type_rev_id=" & panel_Type_rev_id
                    .Find(sFilter, 0, ADODB.SearchDirectionEnum.adSearchForward)
                    If Not .EOF Then
                        ssx = "" & .Fields("panel_name_used").Value
                    End If

                End With
            End If
            PanelRevText = ssx

        End Get
    End Property

    Public ReadOnly Property PTRIDFromPanelRevText(ByVal panel_rev_text As String) As Integer
        Get
            Dim sFilter As String
            Dim iPTRID As Integer = 0
            Dim lSessionId As Integer
            'Returns a Panel Type Revision Id, given a Panel revision name
            If mrecDBProducts Is Nothing Then
                mrecDBProducts = Me.get_ProductsList(lSessionId)
            End If

            If Not (mrecDBProducts.EOF And mrecDBProducts.BOF) Then
                With mrecDBProducts
                    .Filter = 0
                    ' The name is trimmed and any single quote is doubled so it stays inside the
                    ' quoted criterion, e.g. " Bob's " becomes panel_name_used='Bob''s'.
                    sFilter = "panel_name_used='" & Replace(Trim(panel_rev_text), "'", "''") & "'"
                    .Find(sFilter, 0, ADODB.SearchDirectionEnum.adSearchForward)
                    If Not .EOF Then
                        ' Returns 0 when the list is empty or no name matches.
                        iPTRID = .Fields("panel_type_rev_id").Value
                    End If
                End With
            End If
            PTRIDFromPanelRevText = iPTRID

        End Get

    End Property

    Public Function PanelNameRevs(ByVal panel_name_id As Integer) As ADODB.Recordset
        On Error GoTo EH
        'Returns the revision list for the given panel name
        Dim dbProduct As New PTDBServerDNET.clsDBProduct

        LogTraceInfo(0, "PTServer->clsProducts->PanelNameRevs", "Function Entry")
        ' A direct database call that neither reads nor refreshes the cached products list.
        PanelNameRevs = dbProduct.get_DBAllRevsForPanelName(panel_name_id)

        If Not dbProduct Is Nothing Then
            dbProduct = Nothing
        End If
        LogTraceInfo(0, "PTServer->clsProducts->PanelNameRevs", "Function Exit")
        Exit Function
EH:
        LogTraceError(0, "PTServer->clsProducts->PanelNameRevs", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Public Function PanelNameId(ByVal panel_Type_rev_id As Integer) As Integer
        On Error GoTo EH
        Dim dbProduct As PTDBServerDNET.clsDBProduct
        Dim iPanelNameId As Integer          'Panel_name_id

        LogTraceInfo(0, "PTServer->clsProducts->PanelNameId", "Function Entry panel_Type_rev_id=" & panel_Type_rev_id)
        dbProduct = New PTDBServerDNET.clsDBProduct
        iPanelNameId = 0

        ' iPanelNameId starts at 0, so the result is whatever get_DBPanelNameId returns.
        iPanelNameId = dbProduct.get_DBPanelNameId(panel_Type_rev_id)

        PanelNameId = iPanelNameId

        'Returns the panel name id, given the panel revision Id
        If Not dbProduct Is Nothing Then
            dbProduct = Nothing
        End If
        LogTraceInfo(0, "PTServer->clsProducts->PanelNameId", "Function Exit")
        Exit Function

EH:
        LogTraceError(0, "PTServer->clsProducts->PanelNameId", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Public Function PanelTypeIsValid(ByVal panel_Type_rev_id As Integer) As Short
        On Error GoTo EH
        Dim dbProduct As PTDBServerDNET.clsDBProduct

        PanelTypeIsValid = 0
        dbProduct = New PTDBServerDNET.clsDBProduct
        LogTraceInfo(0, "PTServer->clsProducts->PanelTypeIsValid", "Function Entry panel_Type_rev_id=" & panel_Type_rev_id)
        If dbProduct.PanelTypeExists(panel_Type_rev_id) Then
            ' Assigning True to a Short stores -1, so the result is -1 when the revision exists
            ' and 0 otherwise.
            PanelTypeIsValid = True
        End If

        If Not dbProduct Is Nothing Then
            dbProduct = Nothing
        End If
        LogTraceInfo(0, "PTServer->clsProducts->PanelTypeIsValid", "Function Exit")
        Exit Function

EH:
        LogTraceError(0, "PTServer->clsProducts->PanelTypeIsValid", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    Public Function test_DBproductsList(ByVal sessionId As Integer) As ADODB.Recordset
        On Error GoTo EH

        Dim recTest As New ADODB.Recordset

        ' Passing "" as Options requests the same list as the default and also replaces the shared
        ' cache.
        recTest = Me.get_ProductsList(sessionId, "")
        test_DBproductsList = recTest

        recTest = Nothing
Cleanup:
        Exit Function
EH:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Cleanup
        Resume
    End Function

    Public Function get_MaxAccountSize() As Short
        'Returns 4 or 10, depending on the maximum account for the current site
        On Error GoTo EH
        Dim dbProduct As New PTDBServerDNET.clsDBProduct
        Dim sActiveCompanies As String

        LogTraceInfo(0, "PTServer->clsProducts->get_MaxAccountSize", "Function Entry")
        get_MaxAccountSize = 4
        sActiveCompanies = dbProduct.get_DBActiveCompanies()
        ' Wrapping both the list and the id in commas makes only whole entries match; for "1,43"
        ' the search text ",1,43," contains ",43," and yields 10, while "143" would not match
        ' ",43,".
        If InStr("," & sActiveCompanies & ",", "," & 43 & ",") Or _
           InStr("," & sActiveCompanies & ",", "," & 42 & ",") Then
            'Companies 43 and 42 allow for 10 accounts
            get_MaxAccountSize = 10
        Else
            'Default: 4 Account sites

            If InStr("," & sActiveCompanies & ",", "," & 1 & ",") Or _
                InStr("," & sActiveCompanies & ",", "," & 5 & ",") Then

                'Companies 1 and 5 allow for up to 10 accounts
                get_MaxAccountSize = 10
            End If
        End If

        If Not dbProduct Is Nothing Then
            dbProduct = Nothing
        End If
        LogTraceInfo(0, "PTServer->clsProducts->get_MaxAccountSize", "Function Exit")
        Exit Function
EH:
        LogTraceError(0, "PTServer->clsProducts->get_MaxAccountSize", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Returns -1 when a matching product row exists and 0 otherwise, including when the list is
    ''' empty.
    ''' </summary>
    Public Function PanelTypeIsActive(ByVal panel_Type_rev_id As Integer, Optional ByVal panel_name_id As Integer = 0) As Short
        Dim lSessionId As Integer
        On Error GoTo EH
        Dim sFilter As String
        Dim recProducts As ADODB.Recordset

        LogTraceInfo(0, "PTServer->clsProducts->PanelTypeIsActive", "Function Entry")
        LogTraceInfo(0, "PTServer->clsProducts->PanelTypeIsActive", "panel_Type_rev_id = " & panel_Type_rev_id)
        LogTraceInfo(0, "PTServer->clsProducts->PanelTypeIsActive", "panel_name_id = " & panel_name_id)

        recProducts = New ADODB.Recordset
        recProducts = Me.get_ProductsList(lSessionId)

        PanelTypeIsActive = 0
        ' A nonzero panel_name_id takes precedence: (12, 0) searches panel_type_rev_id=12, while
        ' (12, 3) searches panel_name_id=3 and ignores the revision id.
        If panel_name_id = 0 Then
            sFilter = "panel_type_rev_id=" & panel_Type_rev_id
        Else
            sFilter = "panel_name_id=" & panel_name_id
        End If
        PanelTypeIsActive = 0
        If Not recProducts Is Nothing Then
            With recProducts
                .Filter = 0
                ' The EOF check keeps Find off an empty recordset, leaving the result at 0.
                If Not .EOF Then
                    .Find(sFilter, 0, ADODB.SearchDirectionEnum.adSearchForward)
                    ' No match leaves 0 and exits before the exit trace is logged.
                    If .EOF Then Exit Function
                    PanelTypeIsActive = -1
                End If
            End With
        End If

        If Not recProducts Is Nothing Then
            recProducts = Nothing
        End If

        LogTraceInfo(0, "PTServer->clsProducts->PanelTypeIsActive", "Function Exit")
Cleanup:
        Exit Function
EH:
        LogTraceError(0, "PTServer->clsProducts->PanelTypeIsActive", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume Cleanup
        Resume
    End Function

    ''' <summary>
    ''' Always queries the database again and overwrites mrecDBProducts, so calling it refreshes the
    ''' list every cached lookup uses.
    ''' </summary>
    Public Function get_ProductsList(ByVal sessionId As Integer, Optional ByVal Options As String = "") As ADODB.Recordset
        Dim strStaticOptions As String
        On Error GoTo EH
        Dim ProductsListCheckAlways As Boolean = False
        'Returns a recordset of revision holding information
        If ProductsListCheckAlways Then
            If strStaticOptions = "" Then
                Exit Function
            End If
        End If

        Dim dbProduct As PTDBServerDNET.clsDBProduct
        LogTraceInfo(0, "PTServer->clsProducts->get_ProductsList", "Function Entry")
        LogTraceInfo(0, "PTServer->clsProducts->get_ProductsList", "SessionId=" & sessionId)
        LogTraceInfo(0, "PTServer->clsProducts->get_ProductsList", "Options=" & Options)

        mrecDBProducts = New ADODB.Recordset
        dbProduct = New PTDBServerDNET.clsDBProduct

        ' Options is passed through unchanged to the database layer; the session id is not.
        mrecDBProducts = dbProduct.get_DBProductsList(Options)

        dbProduct = Nothing

        ' The caller and the cache receive the same recordset object, so moving or filtering one
        ' affects the other.
        get_ProductsList = mrecDBProducts

        LogTraceInfo(0, "PTServer->clsProducts->get_ProductsList", "Function Exit")
Cleanup:
        Exit Function
EH:
        LogTraceError(0, "PTServer->clsProducts->get_ProductsList", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume Cleanup
        Resume
    End Function
End Class
