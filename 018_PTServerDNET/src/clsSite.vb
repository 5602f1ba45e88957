' Exposes site settings and defaults by delegating to PTDBServerDNET classes and handing back
' their values or recordsets. One method instead fills a recordset in code with the default import
' field definitions. The members that use a database object create it for each call and drop the
' reference afterwards. The class holds no fields, so nothing is kept between calls.
Imports System.Runtime.InteropServices

<ProgId("clsSite_NET.clsSite")>
Public Class clsSite

    Public ReadOnly Property RF5882_Flag() As Short
        Get
            Dim dbSite As New PTDBServerDNET.clsDBSite
            ' The flag value is passed through from clsDBSite as is.
            RF5882_Flag = dbSite.RF5882_Flag
            If Not dbSite Is Nothing Then
                dbSite = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ActiveCompanies() As String
        Get
            ' Reads the same comma-separated company list that clsProducts.get_MaxAccountSize
            ' searches to choose between 4 and 10 accounts.
            Dim dbStamina As New PTDBServerDNET.clsDBProduct
            ActiveCompanies = dbStamina.get_DBActiveCompanies()
            If Not dbStamina Is Nothing Then
                dbStamina = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ActiveUnattendedServers() As ADODB.Recordset
        Get
        End Get
    End Property

    Public ReadOnly Property FixedRevision() As ADODB.Recordset
        Get
            Dim dbSite As PTDBServerDNET.clsDBSite
            Dim rx As ADODB.Recordset

            rx = New ADODB.Recordset

            dbSite = New PTDBServerDNET.clsDBSite
            If Not dbSite Is Nothing Then
                ' The New recordset created just above is replaced by whatever DBFixedRevision
                ' returns.
                rx = dbSite.DBFixedRevision
            End If
            If Not rx Is Nothing Then
                ' When DBFixedRevision gives Nothing, the property is never assigned and so
                ' returns Nothing.
                FixedRevision = rx
            End If

            If Not rx Is Nothing Then
                rx = Nothing
            End If
            If Not dbSite Is Nothing Then
                dbSite = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns a recordset with one row per default import field, or Nothing when
    ''' make_import_source_fields_recordset gives Nothing.
    ''' </summary>
    Public Function ImportSourceDefinitionDefaultFields() As ADODB.Recordset
        Dim rsRet As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim i As Integer
        Dim sFieldName As String
        Dim sJetFieldName As String
        Dim lngFieldLength As Short
        Dim lngFieldOrder As Short
        Dim j As Short
        Dim varFieldNames As Object

        rs = New ADODB.Recordset

        'start out with the best xfer imports default fields
        rs = make_import_source_fields_recordset()
        LogTraceInfo(0, "PTServer->clsSite->ImportSourceDefinitionDefaultFields", "Function Entry")
        ' The first recordset only decides whether to continue; a second one is built below, and
        ' only that one is opened and filled.
        If Not rs Is Nothing Then
            rs = New ADODB.Recordset
            rs = make_import_source_fields_recordset()
            ' Column order here must match the value array passed to AddNew: id, description,
            ' length, Jet name, order.
            varFieldNames = New Object() {"field_id", "description", "field_length", "Jet_field_name", "field_order"}
            lngFieldLength = 0
            lngFieldOrder = 0
            If Not rs Is Nothing Then
                With rs
                    .Open()
                    ' Produces 19 rows with field_id 1 to 19 in the order of the cases below; each
                    ' row has field_length 0 and field_order 0.
                    For j = 1 To 19
                        i = j
                        Select Case i
                            Case 1
                                sFieldName = "Business Name"
                                sJetFieldName = "business"
                            Case 2
                                sFieldName = "Last Name"
                                sJetFieldName = "last_name"
                            Case 3
                                sFieldName = "First Name"
                                sJetFieldName = "first_name"
                            Case 4
                                sFieldName = "Address Line 1"
                                sJetFieldName = "address1"
                            Case 5
                                sFieldName = "Address Line 2"
                                sJetFieldName = "address2"
                            Case 6
                                sFieldName = "City"
                                sJetFieldName = "city"
                            Case 7
                                sFieldName = "State"
                                sJetFieldName = "state"
                            Case 8
                                sFieldName = "Zip"
                                sJetFieldName = "zip"
                            Case 9
                                sFieldName = "Zip + 4"
                                sJetFieldName = "zip_ext"
                            Case 10
                                sFieldName = "Voice Phone"
                                sJetFieldName = "phone_voice"
                            Case 11
                                sFieldName = "Fax"
                                sJetFieldName = "phone_fax"
                            Case 12
                                sFieldName = "Notes"
                                sJetFieldName = "notes"
                            Case 13
                                sFieldName = "Field1"
                                sJetFieldName = "user_field1"
                            Case 14
                                sFieldName = "Field2"
                                sJetFieldName = "user_field2"
                            Case 15
                                sFieldName = "Receiver Group"
                                sJetFieldName = "receiver_group"
                            Case 16
                                sFieldName = "Account Number"
                                sJetFieldName = "account_number"
                            Case 17
                                sFieldName = "Panel Phone"
                                sJetFieldName = "panel_phone"
                            Case 18
                                sFieldName = "Panel Name"
                                sJetFieldName = "panel_name"
                            Case 19
                                sFieldName = "<Import Action>"
                                ' The last row is a pseudo-field for the import action rather than
                                ' a data column, marked by the angle brackets in both names.
                                sJetFieldName = "<Import_action>"
                        End Select
                        ' j is copied into the Integer i so the stored field_id is an Integer
                        ' rather than a Short.
                        .AddNew(varFieldNames, New Object() {i, sFieldName, lngFieldLength, sJetFieldName, lngFieldOrder})
                    Next j
                End With
            End If
            rsRet = rs
        End If
        LogTraceInfo(0, "PTServer->clsSite->ImportSourceDefinitionDefaultFields", "Function Exit")
        ' rsRet is only set inside the branch above, so the function returns Nothing when the
        ' first recordset was Nothing.
        ImportSourceDefinitionDefaultFields = rsRet
    End Function

    Public Function OperatorDefaultSecurityOptions() As ADODB.Recordset
        'Returns a recordset with the default operator permissions for the current site

        Dim clsDefault As New PTDBServerDNET.clsDBDefaultOperator
        LogTraceInfo(0, "PTServer->clsSite->ImportSourceDefinitionDefaultFields", "Function Entry")
        ' The recordset from clsDBDefaultOperator is returned as is, with no filtering here.
        OperatorDefaultSecurityOptions = clsDefault.DefaultSecurityOptions
        clsDefault = Nothing
        LogTraceInfo(0, "PTServer->clsSite->ImportSourceDefinitionDefaultFields", "Function Exit")

    End Function
End Class
