Imports ADODB
Imports PTServerDNET.clsPanelType

''' <summary>
''' Loads the panel features of one panel type revision once and caches them in MRecPanelFeatures.
''' Every lookup property except GlobalDescription reads that cache, so AllFeaturesRec must be
''' called first.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsPanelFeatures_NET.clsPanelFeatures")> Public Class clsPanelFeatures
    ' ************************************************************************************************
    ' clsPanelFeatures Class (clsPanelFeatures.cls)
    '  methods to read and write from the mdb file
    'Globals
    Private m_PFCount As Short

#Region "clsPanelFeatures Private Recordsets"

    Private MRecPanelFeatures As Recordset
    ''' <summary>
    ''' decode_routine_id value for which MinValue and MaxValue are forced to "-1" and "0" instead
    ''' of the value_min and value_max columns.
    ''' </summary>
    Private Const DECODE_TRUE_FALSE As Short = 2
#End Region

#Region "Column Order of clsMasterNVRAM_ChkDgt PanelFeatures Recordset"
    Public Structure mudtPFDecodeProps
        DIM global_feature_id as Integer
        DIM default_value as String
        DIM default_value2 as String
        DIM default_value3 as String
        DIM default_value4 as String
        DIM default_value5 as String
        DIM e2_nibble_start as Integer
        DIM e2_nibble_length as Int16
        DIM e2_nibble_mask as Int16
        DIM e2_nibble_binary as Int16
        DIM e2_nibble_reverse as Int16
        DIM e2_bit_start as Int16
        DIM e2_bit_length as Int16
        DIM value_min as Int16
        DIM value_max as Int16
        DIM value_invalid as String
        DIM conversion_space as Int16
        DIM conversion_map as String
        DIM decode_routine_id as Integer
        DIM repeat_count as Int16
        DIM nibble_offset as Int16
        DIM bit_offset as Int16
        DIM address_breaks as String
        DIM vb_start as Int16
        DIM vb_type_length as Int16
        DIM vb_offset as Int16
        DIM vb_address_breaks as String
        DIM vb_structure as Int16
        DIM hide_history as Int16
    End Structure
#End Region
    Public ReadOnly Property PFCount() As Short
        Get
            PFCount = m_PFCount
        End Get
    End Property
    ''' <summary>
    ''' This is the default property, so obj(gfid) calls it. Unlike the other lookups it queries the
    ''' database on every call and does not need the cached recordset.
    ''' </summary>
    Default Public ReadOnly Property GlobalDescription(ByVal gfid As Integer) As String
        Get
            ' ************************************************************************************************
            ' Property:     GlobalDescription
            ' Description:  Retrieve the Global Feature name from the Database
            '               Use this routine to lookup Global Feature names from the database.
            ' INPUT:        gfid - (integer) Global Feature ID
            ' RETURNS:      Global Feature Description Text
            ' DB OBJECTS:   DBPanelFeatures.bas - DBPanelFeatures            

            Dim DBPF As New PTDBServerDNET.clsDBPanelFeatures
            GlobalDescription = DBPF.DBGlobalDescription(gfid)
            DBPF = Nothing

        End Get
    End Property

    'Get property statements only - Property routines ignore all function calls to DB. They only
    'involve reading data from the recordset MRecPanelFeatures property.
    Public ReadOnly Property MaxRepeat(ByVal gfid As Integer) As Short
        Get
            ' ************************************************************************************************
            ' Property:     MaxRepeat
            ' Description:  the number of repeated bytes for this Global feature
            '               0 is the default, if not multiple repeated byte
            ' INPUT:        gfid - (integer) Global feature ID
            ' RETURNS:      Number of Bytes as an integer
            ' DB OBJECTS:   NONE

            Dim sTemp As String

            sTemp = FindValueInRec(gfid, "repeat_count")

            MaxRepeat = CShort(sTemp)

        End Get
    End Property


    Public ReadOnly Property MaxValue(ByVal gfid As Integer) As Object
        Get
            ' ************************************************************************************************
            ' Property:     MaxValue
            '               This value is the maximum value allowed for this feature
            '               Corresponds to a decoded currency amount or value
            ' INPUT:        gfid - (integer) Global feature ID
            ' RETURNS:      variant
            ' DB OBJECTS:   NONE            
            Dim strTD As Object
            MaxValue = 0 'default value
            ' FindValueInRec returns a string, so this comparison converts it to a number
            ' late-bound. For example, "2" matches and the feature is treated as true/false.
            If FindValueInRec(gfid, "decode_routine_id") = DECODE_TRUE_FALSE Then
                strTD = "0"
            Else
                strTD = FindValueInRec(gfid, "value_max")
            End If
            ' The result is the column text, not a number, even though the default is 0. It is
            ' Nothing when gfid is not in the cache.
            MaxValue = strTD

        End Get
    End Property

    Public ReadOnly Property MinValue(ByVal gfid As Integer) As Object
        Get
            ' ************************************************************************************************
            ' Property:     MinValue
            ' Description:  This value is the minimum value or milliraus allowed for this feature
            '               Use MinValue as is done in GetFeatureMinMaxStep
            ' INPUT:        gfid - (integer) Global feature ID
            ' RETURNS:      Object
            ' DB OBJECTS:   NONE
            Dim strTD As String
            MinValue = 0 'default value
            If FindValueInRec(gfid, "decode_routine_id") = DECODE_TRUE_FALSE Then
                strTD = "-1"
            Else
                strTD = FindValueInRec(gfid, "value_min")
            End If
            MinValue = strTD

        End Get
    End Property

    Public ReadOnly Property Size(ByVal gfid As Integer) As Short
        Get
            ' ************************************************************************************************
            ' Property:     Size
            '               This value is the number of Bytes required for this feature
            ' Description:  
            ' INPUT:        gfid - (integer) Global feature ID
            ' RETURNS:      Short 
            ' DB OBJECTS:   NONE

            Dim sTemp As String
            Size = 0 'default value
            sTemp = FindValueInRec(gfid, "vb_type_length")
            ' vb_type_length may be stored negative. Size drops the sign (-2 gives 2), while
            ' VarType_Renamed returns it unchanged.
            Size = Math.Abs(CShort(sTemp))
        End Get
    End Property

    Public ReadOnly Property VarType_Renamed(ByVal gfid As Integer) As Short
        Get
            ' ************************************************************************************************
            ' Property:     VarType
            '               This value is the VarType returned to the calling method
            ' Description:  
            ' INPUT:        gfid - (integer) Global feature ID
            ' RETURNS:      Short (SaveType.... Bit, Byte, Integer)
            ' DB OBJECTS:   NONE
            Dim sTemp As String
            VarType_Renamed = 0 'default value
            sTemp = FindValueInRec(gfid, "vb_type_length")
            ' Returns the same column as Size but keeps its sign.
            VarType_Renamed = CShort(sTemp) 'The check logic was removed and all types are checked before call now

        End Get
    End Property


    'Get property statements only - Property routines ignore all function calls to DB. They only
    'involve reading data from the recordset MRecPanelFeatures property.

    Public ReadOnly Property AllFeaturesRec(ByVal PT As PTServerDNET.clsPanelType, Optional ByVal global_feature_debug As Integer = 0) As Recordset
        Get
            'INPUT: Global Feature ID - Nullable (global_feature_id)
            '        panel_Type_rev_id - 0 to get all features regardless of rev and company ID
            '                            Optional - default to 0, get all features 
            '                             If PT object is assigned then rev and company ID are used
            '        global_feature_debug - 0 get all features or single feature for debug
            '                               mutliplixer and off_on_inhibit profile settings
            '                            - gfid single global feature id for debug
            'returns - object, integer
            'Example: Set Me.PanelFeaturesRec = PT.AllFeaturesRec(PT, [global_feature_id])
            Dim feature_selections() As Integer
            Dim rs_pf As Recordset
            Dim strflag As String
            Dim sText As String
            ' Only index 1 holds the feature id. Index 0 is left at 0.
            If (global_feature_debug > 0) Then
                ReDim feature_selections(1)
                feature_selections(1) = global_feature_debug 'change numeric feature_id to index into global_feature_selections
                'Call method to read gfid
                'The recordset is saved in MRecPanelFeatures and set to MRecPanelFeatures
                'so that subsequent calls to this property returns the single feature gfid
                strflag = "Reading a single global feature id"
            ElseIf global_feature_debug = 0 Then
                strflag = "All"
            End If
            
            ' The recordset is loaded only on the first call. Later calls return the cached
            ' recordset whatever PT or global_feature_debug is passed, so a single-feature debug
            ' load stays in effect for the life of this object.
            If MRecPanelFeatures Is Nothing Then
                rs_pf = New Recordset
                ' If the load raises an error, the assignment to MRecPanelFeatures below is never
                ' reached, so the next call tries the load again.
                rs_pf = Me.get_DBPanelFeatures(PT.panel_Type_rev_id, PT.parent_panel_Type_rev_id, strflag, feature_selections)
                'Skip the adjustments if the recordset failed to open or is empty
                If Not rs_pf Is Nothing Then
                    If Not (rs_pf.BOF And rs_pf.EOF) Then
                        With rs_pf
                            'adjust field numbers for old hardware from bytes start in e2 to field numbers 
                            .MoveFirst()
                            Do While Not .EOF
                                'Remove quotation marks from default value - csi 3297
                                If IsDBNull(.Fields("default_value").Value) Then
                                    .Fields("default_value").Value = ""
                                Else
                                    sText = "" & .Fields("default_value").Value
                                    .Fields("default_value").Value = sText.Replace(Chr(&H22), "") & vbNullChar
                                End If

                                'Remove quotation marks from default value2 - csi 3297
                                If IsDBNull(.Fields("default_value2").Value) Then
                                    .Fields("default_value2").Value = ""
                                Else
                                    sText = "" & .Fields("default_value2").Value
                                    .Fields("default_value2").Value = sText.Replace(Chr(&H22), "") & vbNullChar
                                End If

                                'Remove quotation marks from default value3 - csi 3297
                                If IsDBNull(.Fields("default_value3").Value) Then
                                    .Fields("default_value3").Value = ""
                                Else
                                    sText = "" & .Fields("default_value3").Value
                                    .Fields("default_value3").Value = sText.Replace(Chr(&H22), "") & vbNullChar
                                End If

                                'Remove quotation marks from default value4 -  csi 3297
                                If IsDBNull(.Fields("default_value4").Value) Then
                                    .Fields("default_value4").Value = ""
                                Else
                                    sText = "" & .Fields("default_value4").Value
                                    .Fields("default_value4").Value = sText.Replace(Chr(&H22), "") & vbNullChar
                                End If

                                'Remove quotation marks from default value5 - csi 3297
                                If IsDBNull(.Fields("default_value5").Value) Then
                                    .Fields("default_value5").Value = ""
                                Else
                                    sText = "" & .Fields("default_value5").Value
                                    .Fields("default_value5").Value = sText.Replace(Chr(&H22), "") & vbNullChar
                                End If
                                'original description is in the override table, if it has an override 
                                If Not IsDBNull(.Fields("Override_global_description").Value) Then
                                    .Fields("orig_description").Value = .Fields("Override_global_description").Value
                                End If
                                ' A null group id falls back to global_global_group_id. A stored
                                ' -3 is mapped to -1, and any other value is kept.
                                If IsDBNull(.Fields("global_group_id").Value) Then
                                    .Fields("global_group_id").Value = .Fields("global_global_group_id").Value
                                Else
                                    If .Fields("global_group_id").Value = -3 Then
                                        .Fields("global_group_id").Value = -1
                                    End If
                                End If
                                ' Only parent companies 4 and 40 get a computed field_number, and
                                ' other companies keep the stored value. For company 4 the number
                                ' is e2_byte_start + 1, so byte 9 gives "10".
                                If (PT.CompanyID_parent = 4) Then
                                    .Fields("field_number").Value = "" & (.Fields("e2_byte_start").Value) + 1
                                ElseIf (PT.CompanyID_parent = 40) Then
                                    ' For company 40 the field number is StaminaModule.DxHexStr(1,
                                    ' e2_byte_start).
                                    .Fields("field_number").Value = "" & StaminaModule.DxHexStr(1, CInt(.Fields("e2_byte_start").Value))
                                End If
                                .MoveNext()
                            Loop
                        End With
                    End If
                End If

                MRecPanelFeatures = rs_pf

            End If
            AllFeaturesRec = Me.MRecPanelFeatures

            If Not rs_pf Is Nothing Then
                rs_pf = Nothing

            End If
        End Get

    End Property

    Private Sub Class_Initialize_Renamed()

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Loads all features for the given revisions. The result is not cached and gets none of the
    ''' quote, group or field number adjustments.
    ''' </summary>
    Public Function test_DBPanelFeatures(ByVal panel_Type_rev_id As Integer, ByVal parent_panel_Type_rev_id As Integer) As Recordset
        Dim rs1 As Recordset
        Const PROC_NAME As String = "PTServer->clsPanelFeatures->test_DBPanelFeatures"

        LogTraceInfo(0, PROC_NAME, "Function Entry")

        Dim feature_selections() As Integer
        rs1 = Me.get_DBPanelFeatures(panel_Type_rev_id, parent_panel_Type_rev_id, "All", feature_selections)
        test_DBPanelFeatures = rs1
        rs1 = Nothing

        LogTraceInfo(0, PROC_NAME, "Function Exit")

    End Function


    Private Function get_DBPanelFeatures(ByVal panel_Type_rev_id As Integer, ByRef parent_panel_Type_rev_id As Integer, ByRef strflag As String, ByRef feature_selections() As Integer) As Recordset
        'tracing variables
        Const PROC_NAME As String = "PTServer->clsPanelFeatures->get_DBPanelFeatures"

        ' Any error is logged and then raised again to the caller, so the caller never receives a
        ' partial result.
        On Error GoTo ErrorHandler

        LogTraceInfo(0, PROC_NAME, "Function Entry")
       
        Dim dbPF As PTDBServerDNET.clsDBPanelFeatures
        Dim rs As Recordset

        dbPF = New PTDBServerDNET.clsDBPanelFeatures
        LogTraceInfo(0, PROC_NAME, "panel_Type_rev_id = " & CStr(panel_Type_rev_id))
        LogTraceInfo(0, PROC_NAME, "parent_panel_Type_rev_id = " & CStr(parent_panel_Type_rev_id))
        LogTraceInfo(0, PROC_NAME, "strflag = " & strflag)
        ' strflag is "All" or the single-feature text set in AllFeaturesRec, and
        ' feature_selections is left unallocated for "All".
        rs = dbPF.get_DBPanelFeatures(panel_Type_rev_id, parent_panel_Type_rev_id, strflag, feature_selections)

        dbPF = Nothing

        get_DBPanelFeatures = rs
        rs = Nothing

Exit_Function:

        LogTraceInfo(0, PROC_NAME, "Function Exit")
        Exit Function

ErrorHandler:
        Select Case Err.Number
        End Select

        LogTraceError(0, PROC_NAME, Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume Exit_Function

Resume_Function:
        Resume

    End Function

    ''' <summary>
    ''' Applies the same field number rule as the loop in AllFeaturesRec, but reads the columns
    ''' fld_e2_byte_start and Field_Number.
    ''' </summary>
    Private Sub adjust_field_numbers(ByRef rs_PF As Recordset, ByRef PT As clsPanelType)

        'tracing variables
        Const PROC_NAME As String = "PTServer->clsPanelFeatures->adjust_field_numbers"

        LogTraceInfo(0, PROC_NAME, "Function Entry")

        With rs_PF
            'adjust field numbers for old hardware from bytes start in e2 to field numbers 
            .MoveFirst()
            Do While Not .EOF And Not .BOF
                If (PT.CompanyID_parent = 4) Then
                    .Fields("Field_Number").Value = "" & (.Fields("fld_e2_byte_start").Value) + 1
                ElseIf (PT.CompanyID_parent = 40) Then
                    .Fields("Field_Number").Value = "" & StaminaModule.DxHexStr(1, CInt(.Fields("fld_e2_byte_start").Value))
                End If
                .MoveNext()
            Loop
        End With

        LogTraceInfo(0, PROC_NAME, "Function Exit")

    End Sub


    ''' <summary>
    ''' Returns the column as a string, with DBNull becoming "". It returns Nothing when the cache
    ''' is not loaded, is empty, or has no row for gfid. In those cases the exit trace is not
    ''' written.
    ''' </summary>
    Private Function FindValueInRec(ByVal gfid As Integer, ByVal column_name As String) As Object

        'This method finds the value in the column name from recordset MRecPanelFeatures each time it is called


        Dim sFind As String
        Const PROC_NAME As String = "PTServer->clsPanelFeatures->FindValueInRec"

        LogTraceInfo(0, PROC_NAME, "Function Entry")
        LogTraceInfo(0, PROC_NAME, "gfid =" & CStr(gfid))
        LogTraceInfo(0, PROC_NAME, "column_name=" & column_name)

        If Not MRecPanelFeatures Is Nothing Then
            With MRecPanelFeatures
                'Populate ReadPanelTypes recordset
                .Filter = 0
                .MoveFirst()
                If Not .EOF Then
                    sFind = "global_feature_id=" & CStr(gfid)
                    .Find(sFind, 0, ADODB.SearchDirectionEnum.adSearchForward)
                    ' A failed Find leaves the cursor at EOF.
                    If .EOF Then Exit Function
                    FindValueInRec = "" & .Fields(column_name).Value
                End If
            End With
        End If

        LogTraceInfo(0, PROC_NAME, "Function Exit")

    End Function

    Private Sub Class_Terminate_Renamed()

        ' Releases the cached recordset so that the next AllFeaturesRec call would read it again.
        If Not MRecPanelFeatures Is Nothing Then
            MRecPanelFeatures = Nothing
        End If

    End Sub
End Class
