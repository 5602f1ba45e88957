Option Strict Off
Option Explicit On


Imports PTDBServerDNET


<System.Runtime.InteropServices.ProgId("clsPanelType_NET.clsPanelType")> Public Class clsPanelType

    Public Structure PanelTypeUIProps
        Dim max_zones As Short
        Dim panel_name_rev_text As String
        Dim panel_name_text As String
    End Structure
    Structure mudtPTProps
        Dim E2_Length As Integer
        Dim EventLog_Length As Integer
        Dim CompanyID As Integer
        Dim CompanyID_parent As Integer
    End Structure
    Public panel_name_rev_text As String
    Public panel_name_text As String
    Public panel_rev As Short
    Public panel_sub_rev As Short
    Public panel_Type_rev_id As Integer
    Public panel_name_id As Integer
    Public panel_family_id As Integer
    Public parent_panel_Type_rev_id As Integer
    Public exeName As String
    Public dllName As String
    Public word_group_id As String
    Public E2_Length As Integer
    Public EventLog_Length As Integer
    Public CompanyID As Integer
    Public CompanyID_parent As Integer
    Public PF As clsPanelFeatures ' ---- changes made for prototype
    Private MFeatureChoices As ADODB.Recordset 'changes made for prototype
    Private MNonE2Features As ADODB.Recordset
    Private ME2Descriptions As ADODB.Recordset
    Private mMaxusers As Short
    Private mMaxZones As Short
    Private mNorvibexWordsCount As Short

    'Purpose: Determines if the starting choice for Changing panel type can
    'set to the default choice for the new panel type when the rev changes for
    'the same panel_name_id. (on AES-1 5.1 changing to 5.5 )
    Default Public ReadOnly Property ChangingADTToNonADT(ByVal new_panel_name_id As Integer) As Object
        Get
            ' Only new id 13 with current id 77 gives True; every other pair returns Nothing, not
            ' False. As the default property, pt(13) reads it.
            If new_panel_name_id = 13 And panel_name_id = 77 Then
                ChangingADTToNonADT = True
            End If
        End Get
    End Property

    'Purpose:Returns true if the starting choice for Changing panel type can
    'set to the default choice for the new panel type when the rev changes for
    'the same panel_name_id. (Norvibex 5.7 changing to 4.7 )
    Public ReadOnly Property DefaultOnRevChange(ByVal new_panel_type_rev_id As Integer) As Short
        Get
            ' Company 3 always takes the default, before any database lookup. The result is a
            ' Short, so True comes back as -1 and the no-default case as 0.
            If CompanyID = 3 Then
                DefaultOnRevChange = True
                Exit Property
            End If

            If check_default_norvibex(panel_Type_rev_id, panel_name_id, new_panel_type_rev_id) Then
                DefaultOnRevChange = True
                Exit Property
            End If

            Dim pt As New clsProducts
            Dim new_pnid As Integer

            ' The new rev's panel name id is looked up so the name-level check can compare the old
            ' and new names.
            new_pnid = pt.PanelNameId(new_panel_type_rev_id)
            pt = Nothing

            If check_change_panel_type(panel_name_id, new_pnid) Then
                DefaultOnRevChange = True
            End If

            Exit Property
        End Get
    End Property

    Public ReadOnly Property UseSubscriberAccountNumber() As Short
        Get
        End Get
    End Property

    Public ReadOnly Property UseStationCSID() As Short
        Get
        End Get
    End Property

    Public ReadOnly Property MaxUsers() As Short
        Get
            ' Read from PF on every call; the stored field only keeps the last value read.
            load_PanelFeatures()
            mMaxusers = PF.MaxRepeat(2)
            MaxUsers = mMaxusers
            Exit Property
        End Get
    End Property

    Public ReadOnly Property MaxZones() As Short
        Get
            ' Read from PF on every call; the stored field only keeps the last value read.
            load_PanelFeatures()
            mMaxZones = PF.MaxRepeat(131)
            MaxZones = mMaxZones
            Exit Property
        End Get
    End Property

    'changes made for prototype from here and to the end of procedure have been made in clsPanelType class

    Public ReadOnly Property FeatureChoices() As ADODB.Recordset
        Get
            On Error GoTo EH

            ' Loaded once per object from panel_Type_rev_id, panel_family_id and panel_name_id as
            ' they stand at the first read; changing those fields later does not refresh the
            ' cached choices.
            If MFeatureChoices Is Nothing Then
                MFeatureChoices = New ADODB.Recordset
                Dim fc As New clsFeatureChoices
                ' --- changes made for prototype starting here 
                MFeatureChoices = fc.test_DBFeatureChoices(panel_Type_rev_id, Me.panel_family_id, Me.panel_name_id)
                ' --- changes made for prototype ending here
                fc = Nothing
            End If

            FeatureChoices = MFeatureChoices

EXITP:
            Exit Property
EH:
            ' Errors reach the caller with their original number, source and description.
            Select Case Err.Number
                Case Else
                    ' --- changes made for prototype starting here 
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    ' --- changes made for prototype ending here 
                    Resume EXITP
            End Select
            Resume
        End Get
    End Property


    'Returns an adodb.recordset set to the Norvibex words for the panel
    Public ReadOnly Property NorvibexWords() As ADODB.Recordset
        Get
            Dim al As clsAlphaWords

            On Error GoTo EH
            al = New clsAlphaWords
            ' --- changes made for prototype starting here 
            NorvibexWords = al.NorvibexWords(CInt(word_group_id))
            ' --- changes made for prototype ending here 
            al = Nothing

EXITP:
            Exit Property
EH:
            Select Case Err.Number
                Case Else
                    ' --- changes made for prototype starting here 
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    ' --- changes made for prototype ending here 
                    Resume EXITP
            End Select
            Resume
        End Get
    End Property

    Public ReadOnly Property NorvibexWordsCount() As Short
        Get
            ' Only a positive count is kept. A count of 0, or -1 when no recordset comes back or
            ' the cursor cannot report a count, is not cached, so every later read runs the word
            ' query again.
            If mNorvibexWordsCount <= 0 Then

                Dim rs As New ADODB.Recordset
                rs = Me.NorvibexWords

                If Not rs Is Nothing Then
                    mNorvibexWordsCount = rs.RecordCount()
                Else
                    mNorvibexWordsCount = -1
                End If
            End If

            NorvibexWordsCount = mNorvibexWordsCount
            Exit Property
        End Get
    End Property
    Public ReadOnly Property CID() As ADODB.Recordset
        Get
            On Error GoTo EH

            Dim al As clsAlphaWords
            al = New clsAlphaWords
            ' --- changes made for prototype starting here 
            CID = al.CIDWords
            ' --- changes made for prototype ending here 
            al = Nothing

EXITP:
            Exit Property
EH:
            Select Case Err.Number
                Case Else
                    ' --- changes made for prototype starting here
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    ' --- changes made for prototype ending here 
                    Resume EXITP
            End Select
            Resume
        End Get
    End Property

    'Returns an adodb.recordset set to the voiced words for the panel
    Public ReadOnly Property VoiceWords() As ADODB.Recordset
        Get
            'returns the voice words for these panels.

            Dim al As clsAlphaWords

            On Error GoTo EH
            al = New clsAlphaWords
            ' --- changes made for prototype starting here 
            VoiceWords = al.VoicedWords(CInt(word_group_id))
            ' --- changes made for prototype ending here 
            al = Nothing
EXITP:
            Exit Property
EH:
            Select Case Err.Number
                Case Else
                    ' --- changes made for prototype starting here 
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    ' --- changes made for prototype ending here 
                    Resume EXITP
            End Select
            Resume
        End Get
    End Property
    Public ReadOnly Property NonE2Features() As ADODB.Recordset
        Get

            On Error GoTo EH

            ' Loaded once per object from panel_Type_rev_id and parent_panel_Type_rev_id as they
            ' stand at the first read; later changes to them do not refresh it.
            If MNonE2Features Is Nothing Then
                MNonE2Features = New ADODB.Recordset
                Dim pfc As New clsNonE2Features
                ' --- changes made for prototype starting here 
                MNonE2Features = pfc.test_DBNonE2Features(panel_Type_rev_id, parent_panel_Type_rev_id)
                ' --- changes made for prototype ending here 
                pfc = Nothing
            End If
            NonE2Features = MNonE2Features

EXITP:
            Exit Property

EH:
            Select Case Err.Number
                Case Else
                    ' --- changes made for prototype starting here
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    ' --- changes made for prototype ending here 
                    Resume EXITP
            End Select
            Resume
        End Get
    End Property

    Public ReadOnly Property GUIPanelFeatures() As ADODB.Recordset
        Get
            Dim GPF As ADODB.Recordset
            Dim gpfp As ADODB.Field
            Dim gpfm As ADODB.Field
            Dim gpfd As ADODB.Field
            Dim gpfg As ADODB.Field
            Dim gpfdrid As ADODB.Field
            Dim gpfvm As ADODB.Field
            Dim gpfvmax As ADODB.Field
            Dim gpfvi As ADODB.Field
            Dim gpffn As ADODB.Field
            Dim gpfmi As ADODB.Field
            ' This local PF is a recordset and hides the PF member, so the feature object is
            ' reached only through Me.PF.
            Dim PF As ADODB.Recordset

            On Error GoTo EH

            GPF = New ADODB.Recordset
            GPF = make_GUIPanelFeatures()

            ' PF is created on first need and then kept, so later feature reads on this object
            ' reuse it.
            If Me.PF Is Nothing Then
                Me.PF = New clsPanelFeatures
            End If


            PF = New ADODB.Recordset
            PF = Me.PF.AllFeaturesRec(Me) ' --- changes made for prototype

            Dim vb_start As ADODB.Field

            With PF
                ' These Field objects are bound once before the loop. Each read of .Value follows
                ' the current record, so MoveNext alone moves them to the next row.
                gpfp = .Fields("global_feature_id")
                gpfm = .Fields("orig_description")
                gpfd = .Fields("repeat_count")
                gpfg = .Fields("global_group_id")
                gpfdrid = .Fields("decode_routine_id")
                gpfvm = .Fields("value_min")
                gpfvmax = .Fields("value_max")
                gpfvi = .Fields("value_invalid")
                gpffn = .Fields("field_number")
                gpfmi = .Fields("field_number_index")
                vb_start = .Fields("vb_start")

                ' With no feature rows, ADO's MoveFirst raises an error, and the handler passes it
                ' to the caller instead of returning an empty list.
                .MoveFirst()

                Dim r As ADODB.Recordset

                Do While Not .EOF
                    r = GPF
                    ' Rows whose vb_start is -2 are left out of the GUI list; all other rows are
                    ' copied column by column.
                    If vb_start.Value <> -2 Then
                        r.AddNew()


                        r.Fields("gfid").Value = gpfp.Value
                        r.Fields("description").Value = gpfm.Value
                        r.Fields("repeat_count").Value = gpfd.Value


                        r.Fields("group_id").Value = gpfg.Value
                        r.Fields("decode_routine_id").Value = gpfdrid.Value
                        r.Fields("value_min").Value = gpfvm.Value
                        r.Fields("value_max").Value = gpfvmax.Value
                        r.Fields("value_invalid").Value = gpfvi.Value
                        r.Fields("field_number").Value = gpffn.Value
                        r.Fields("field_number_index").Value = gpfmi.Value
                        r.Update()

                    End If
                    r = Nothing

                    .MoveNext()
                Loop

            End With

            GUIPanelFeatures = GPF
            GPF = Nothing

CLEAN_EXIT:
            Exit Property
EH:
            Select Case Err.Number
                Case Else
                    ' --- changes made for prototype starting here 
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    ' --- changes made for prototype ending here 
                    Resume CLEAN_EXIT
            End Select
            Resume
        End Get
    End Property
    ' ---- changes made for prototype starting here 
    Public ReadOnly Property panelFeatures(Optional ByVal global_feature_debug As Integer = 0) As ADODB.Recordset
        Get
            On Error GoTo EH
            If Me.PF Is Nothing Then
                Me.PF = New clsPanelFeatures
            End If
            ' global_feature_debug is passed straight through and is 0 when omitted; the features
            ' are fetched again on every read.
            panelFeatures = Me.PF.AllFeaturesRec(Me, global_feature_debug)

EXITP:
            Exit Property
EH:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    Resume EXITP
            End Select
            Resume
        End Get

    End Property

    Public ReadOnly Property PanelFeaturesArray() As Object()
        Get
            On Error GoTo EH

            Dim PF As ADODB.Recordset = New ADODB.Recordset

            If Me.PF Is Nothing Then
                Me.PF = New clsPanelFeatures
            End If
            ' A fresh fetch on every read, unlike FeatureChoices and NonE2Features, which are
            ' cached.
            PF = Me.PF.AllFeaturesRec(Me)

            PanelFeaturesArray = PF.GetRows
            PF = Nothing

EXITP:
            Exit Property
EH:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    Resume EXITP
            End Select
            Resume

        End Get

    End Property
    ' ---- changes made for prototype ending here 


    Private Function make_GUIPanelFeatures() As ADODB.Recordset
        ' Column names here must match the names written in GUIPanelFeatures. The recordset has no
        ' connection; it is opened empty and filled with AddNew. gfid, description, repeat_count
        ' and decode_routine_id take no nulls, and description holds at most 60 characters.
        Dim GPF As New ADODB.Recordset

        With GPF
            .Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("description", ADODB.DataTypeEnum.adVarWChar, 60)
            .Fields.Append("repeat_count", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("group_id", ADODB.DataTypeEnum.adInteger, , ADODB.FieldAttributeEnum.adFldIsNullable)
            .Fields.Append("decode_routine_id", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("value_min", ADODB.DataTypeEnum.adSmallInt, , ADODB.FieldAttributeEnum.adFldIsNullable)
            .Fields.Append("value_max", ADODB.DataTypeEnum.adSmallInt, , ADODB.FieldAttributeEnum.adFldIsNullable)
            .Fields.Append("value_invalid", ADODB.DataTypeEnum.adVarWChar, 255, ADODB.FieldAttributeEnum.adFldIsNullable)
            .Fields.Append("field_number", ADODB.DataTypeEnum.adVarWChar, 255, ADODB.FieldAttributeEnum.adFldIsNullable)
            .Fields.Append("field_number_index", ADODB.DataTypeEnum.adSmallInt, , ADODB.FieldAttributeEnum.adFldIsNullable)
            .Open()
        End With
        make_GUIPanelFeatures = GPF


    End Function

    Private Function make_GUINonE2Features() As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim Step_Renamed As Integer
        Dim StrFunc As String
        Dim StrMsg As String
        ' --- changes made for prototype starting here ( all in the routine) 
        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->make_GUINonE2Features"
        StrMsg = "Function Entry"
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)

        With rs
            .Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("description", ADODB.DataTypeEnum.adVarWChar, 60)
            .Fields.Append("repeat_count", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("group_id", ADODB.DataTypeEnum.adInteger, , ADODB.FieldAttributeEnum.adFldIsNullable)
            .Open()
        End With
        make_GUINonE2Features = rs
        Step_Renamed = 0
        ' StrMsg and StrFunc swap roles here, and the call swaps them back, so the log still gets
        ' the function name first and the message second.
        StrMsg = "PTServer->clsPanelType->make_GUINonE2Features"
        StrFunc = "Function Exit"
        Call LogTraceInfo(Step_Renamed, StrMsg, StrFunc)
        ' --- changes made for prototype ending here ( all in the routine) 

    End Function
    ''' <summary>
    ''' Only makes sure PF exists and writes a trace entry; no feature rows are loaded here.
    ''' </summary>
    Private Sub load_PanelFeatures()
        On Error GoTo EH

        If Me.PF Is Nothing Then
            Me.PF = New clsPanelFeatures
        End If
        Dim rsFeatures As ADODB.Recordset = Me.PF.AllFeaturesRec(Me)
        Dim Step_Renamed As Integer
        Dim StrFunc As String
        Dim StrMsg As String


        ' --- changes made for prototype starting here 
        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->load_PanelFeatures"
        StrMsg = "Function Entry"
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)
        ' --- changes made for prototype ending here 

EXITP:
        Exit Sub
EH:
        Select Case Err.Number
            Case Else
                ' --- changes made for prototype starting here
                Err.Raise(Err.Number, Err.Source, Err.Description)
                ' --- changes made for prototype ending here 
                Resume EXITP
        End Select
        Resume
    End Sub

    Public Function test_DBPanelType(ByVal panel_Type_rev_id As Integer) As ADODB.Recordset
        Dim rs As ADODB.Recordset ' --- changes made for prototype
        '---Same as get_DBPaneType, called to do visual test on getting the recordset
        rs = New ADODB.Recordset ' --- changes made for prototype

        ' Public route to the private get_DBPanelType; the caller gets the same recordset.
        rs = get_DBPanelType(panel_Type_rev_id)
        test_DBPanelType = rs
        rs = Nothing
    End Function

    Private Function get_DBPanelType(ByVal panel_Type_rev_id As Integer) As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim ptClassDB As clsDBPanelType
        Dim Step_Renamed As Integer
        Dim StrFunc As String
        Dim StrMsg As String

        ' --- changes made for prototype starting here 
        'returns a recordset containing the panel types information for a specific panel_type_id
        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->get_DBPanelType"
        StrMsg = "Function Entry"
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)

        rs = New ADODB.Recordset

        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->get_DBPanelType"
        StrMsg = "panel_Type_rev_id=" & CStr(panel_Type_rev_id)
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)


        ptClassDB = New clsDBPanelType
        ' clsDBPanelType runs the query; this layer only writes trace entries around it.
        rs = ptClassDB.get_DBPanelType(panel_Type_rev_id)

        ptClassDB = Nothing

        get_DBPanelType = rs
        rs = Nothing
        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->get_DBPanelType"
        StrMsg = "Function Exit"
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)

        ' --- changes made for prototype ending here 
    End Function

    ''' <summary>
    ''' The panel_Type_rev_id argument is only logged; the file name is chosen from this object's
    ''' CompanyID_parent and CompanyID, so call it on a loaded object.
    ''' </summary>
    Public Function CommSchedulerFileStr(ByVal panel_Type_rev_id As Integer) As String
        Dim comp_id As Integer
        Dim Step_Renamed As Integer
        Dim StrFunc As String
        Dim StrMsg As String

        ' --- changes made for prototype starting here 
        'Given the panel_type_id, returns the commm scheduler file name for the company that owns it.
        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->CommSchedulerFileStr"
        StrMsg = "Function Entry"
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)

        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->CommSchedulerFileStr"
        StrMsg = "panel_Type_rev_id=" & panel_Type_rev_id
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)


        'get the parent company_id for the panel

        ' --- changes made for prototype ending here 
        comp_id = CompanyID_parent

        ' --- changes made for prototype starting here 
        'If the panel doesnt have a parent, the use the panel's comp_id
        If comp_id = 0 Then
            ' A parent id of 0 means none was stored, so the panel's own company decides.
            comp_id = CompanyID
        End If

        ' For example, CompanyID_parent 0 and CompanyID 4 give "Schedule.exe"; company 10 gets an
        ' empty string; any id not listed gets "CLIENT.exe".
        If comp_id = 10 Then
            CommSchedulerFileStr = ""
        ElseIf comp_id = 1 Or comp_id = 2 Or comp_id = 4 Or comp_id = 105 Then
            CommSchedulerFileStr = "Schedule.exe"
        Else
            CommSchedulerFileStr = "CLIENT.exe"
        End If
        ' --- changes made for prototype ending here 

        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->CommSchedulerFileStr"
        StrMsg = "Function Exit"
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)
    End Function
    'given the panel_type_rev_id, creates a clsPanelType object and returns it.
    Public Function get_PanelType(ByVal panel_Type_rev_id As Integer) As clsPanelType

        ' --- changes made for prototype starting here (routine) 
        Dim rs As ADODB.Recordset
        Dim pt As clsPanelType
        Dim Step_Renamed As Integer
        Dim StrFunc As String
        Dim StrMsg As String

        On Error GoTo EH

        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->get_PanelType"
        StrMsg = "Function Entry"
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)

        rs = New ADODB.Recordset

        rs = get_DBPanelType(panel_Type_rev_id)
        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->get_PanelType"
        StrMsg = "panel_Type_rev_id =" & panel_Type_rev_id
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)

        'If there is no record, then not panel name is found for the panel_type_rev_id
        If rs.RecordCount <= 0 Then
            ' An empty result, or a cursor that reports a count of -1, ends here: Nothing is
            ' returned and the exit trace is not written.
            Exit Function
        End If

        If Not rs Is Nothing Then
            ' A new object is filled in; the object this is called on is left unchanged, and the
            ' new one starts with no PF and no cached recordsets.
            pt = New clsPanelType

            With pt
                .panel_Type_rev_id = panel_Type_rev_id
                ' These columns are copied without a null check, so a null in any of them raises,
                ' and the handler logs the error and passes it on.
                .panel_family_id = rs.Fields("panel_family_id").Value
                .panel_name_id = rs.Fields("panel_name_id").Value
                .panel_name_text = rs.Fields("panel_name").Value
                .panel_name_rev_text = rs.Fields("panel_rev_text").Value
                .panel_rev = rs.Fields("panel_rev").Value
                If IsDBNull(rs.Fields("panel_sub_rev").Value) Then
                    .panel_sub_rev = 0
                Else
                    .panel_sub_rev = rs.Fields("panel_sub_rev").Value
                End If
                If IsDBNull(rs.Fields("parent_panel_Type_rev_id").Value) Then
                    .parent_panel_Type_rev_id = 0
                Else
                    .parent_panel_Type_rev_id = rs.Fields("parent_panel_Type_rev_id").Value
                End If

                .E2_Length = rs.Fields("E2_Length").Value
                If Not IsDBNull(rs.Fields("EventLog_Length").Value) Then
                    .EventLog_Length = rs.Fields("EventLog_Length").Value
                Else
                    .EventLog_Length = 0
                End If
                .CompanyID = rs.Fields("Company_id").Value
                If IsDBNull(rs.Fields("parent_company_id").Value) Then
                    ' 0 stands for no parent; CommSchedulerFileStr then falls back to CompanyID.
                    .CompanyID_parent = 0
                Else
                    .CompanyID_parent = rs.Fields("parent_company_id").Value
                End If

                If IsDBNull(rs.Fields("exe_file_name").Value) Then
                    .exeName = ""
                Else
                    .exeName = rs.Fields("exe_file_name").Value
                End If

                If IsDBNull(rs.Fields("dll_name").Value) Then
                    .dllName = ""
                Else
                    .dllName = rs.Fields("dll_name").Value
                End If

                If IsDBNull(rs.Fields("word_group_id").Value) Then
                    ' A null word group becomes "0" so the CInt in NorvibexWords and VoiceWords
                    ' still gets a number.
                    .word_group_id = CStr(0)
                Else
                    .word_group_id = rs.Fields("word_group_id").Value
                End If

            End With
            get_PanelType = pt

            pt = Nothing


            rs = Nothing
        End If

CLEAN_EXIT:
        Step_Renamed = 0
        StrFunc = "PTServer->clsPanelType->get_PanelType"
        StrMsg = "Function Exit"
        Call LogTraceInfo(Step_Renamed, StrFunc, StrMsg)


        Exit Function
EH:
        Select Case Err.Number
            Case Else
                Step_Renamed = 0
                StrFunc = "PTServer->clsPanelType->get_PanelType"
                ' The error is logged here, then raised again with the same number, source and
                ' description.
                Call LogTraceError(Step_Renamed, StrFunc, Err.Description, Err.Number)
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume CLEAN_EXIT
        End Select
        Resume

        ' --- changes made for prototype ending here 
    End Function
    Private Sub Class_Initialize_Renamed()
        ' --- changes made for prototype starting here 
        On Error GoTo EH

EXITP:
        Exit Sub

EH:
        ' Any error during construction is raised as 1001, with no source or description of its
        ' own.
        Err.Raise(1001, Nothing, Nothing, Nothing, Nothing)
        ' --- changes made for prototype ending here 


    End Sub
    Public Sub New()
        MyBase.New()
        ' VB.NET runs no Class_Initialize by itself, so the constructor calls it.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        ' Drops the cached recordsets and PF, so a later read on this object would build them
        ' again.
        If Not MFeatureChoices Is Nothing Then
            MFeatureChoices = Nothing
        End If
        If Not MNonE2Features Is Nothing Then
            MNonE2Features = Nothing
        End If

        If Not PF Is Nothing Then
            PF = Nothing
        End If

    End Sub
End Class
