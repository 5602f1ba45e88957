' Manages the non-E2 feature values of one parent panel as unconnected ADO recordsets with gfid,
' index and value columns. Setting Parent records the panel id that the database calls use, so it
' has to come first. Reading recValues fetches the stored rows through DBNonE2Data and expands
' them against the panel type's feature list into one row per repeat, with feature defaults
' wherever nothing is stored. BeginEdit snapshots those rows. CreateCompare then walks an edited
' recordset alongside the snapshot to build history entries and a save recordset, and ApplyEdit
' writes a save recordset back. Delete removes the stored values and reports failure through
' validationError.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports DBPanelServerDNET
Imports E2Utility
Imports CompassErrorsDNET
Imports SystemUtilityDNET
Imports DBI18NServerDNET

<ProgId("clsPanelNonE2_NET.clsPanelNonE2")> _
Public Class clsPanelNonE2

    ''' <summary>
    ''' Panel id of the parent, copied by the Parent setter. It stays 0 until then, and ApplyEdit,
    ''' Delete and recValues all pass it to the database layer.
    ''' </summary>
    Dim mParentPanelId As Integer
    ''##ModelId=49A9DB4800D6
    Private mflgEditing As Boolean ''Allows storage of original values to be able to detect changes
    ''##ModelId=49AAF08A038C
    Public Event validationError()

    'private variables
    ''##ModelId=49AA75150179
    Private mRecDBNonE2Values As ADODB.Recordset ''non first edit values
    ''##ModelId=49AA751501C5
    Private mRecNonE2Values As ADODB.Recordset ''first edit values
    ''' <summary>
    ''' Snapshot taken by BeginEdit. CreateCompare compares against it row by row and raises error
    ''' 814 while it is Nothing.
    ''' </summary>
    Private mRecOriginalNonE2Values As ADODB.Recordset 'original values (before edit)

    ''' <summary>
    ''' Parent panel. CreateCompare reads its PT.NonE2Features to find feature defaults, so the
    ''' setter must have run before a compare that builds a save recordset.
    ''' </summary>
    Private Mparent As clsPanel

    ''##ModelId=49A8F00F000B
    Private Const NON_E2_VALUE_SIZE As Short = 255

    'public methods
    ''##ModelId=49A8F00F00F2
    Public Function ApplyEdit(ByVal recNonE2Save As ADODB.Recordset)
        'Save the panel values
        Dim DBNonE2 As New DBNonE2Data
        ' Write_Data signals failure with 0, and any other value counts as success. On failure
        ' only a localised message box is shown; nothing is raised and no result is returned.
        Dim rc As Short

        rc = DBNonE2.Write_Data(mParentPanelId, recNonE2Save)

        DBNonE2 = Nothing

        If rc = 0 Then
            MsgBox(I18N(27, "nonE2 save failed"))
        End If


    End Function

    ''##ModelId=49A8F0100159
    Public Function BeginEdit()
        'start editing process
        mflgEditing = True
        'save original values in case of reset
        If Not mRecNonE2Values Is Nothing Then
            ' A snapshot is taken only once recValues has been read; otherwise the earlier
            ' snapshot, or Nothing, stays in place. Copy adds fresh rows to a new recordset, so
            ' edits to mRecNonE2Values after this point do not change the snapshot.
            mRecOriginalNonE2Values = New ADODB.Recordset
            mRecOriginalNonE2Values = Copy(mRecNonE2Values)
        End If

    End Function

    ''' <summary>
    ''' Moves the shared feature recordset to the row for gfid, leaving its cursor on that row or at
    ''' EOF afterwards. Returns the default_value field, which may be DBNull, or an empty string
    ''' when no row has that gfid.
    ''' </summary>
    Private Function find_default_value(ByVal recFeatures As ADODB.Recordset, ByVal gfid As Integer)
        recFeatures.MoveFirst()

        recFeatures.Find("global_feature_id=" & gfid)

        If Not recFeatures.EOF Then
            find_default_value = recFeatures.Fields("default_value").Value
        Else
            find_default_value = ""
        End If
    End Function

    ''##ModelId=49A8F0110058
    Public Function make_none2_save_recordset() As ADODB.Recordset
        ' Creates an empty, unconnected recordset with the decoded-value columns plus action, the
        ' per-row save flag written by CreateCompare. The value column holds at most
        ' NON_E2_VALUE_SIZE characters.
        On Error GoTo ErrHandler
        Dim recR As ADODB.Recordset
        recR = New ADODB.Recordset
        With recR
            .Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("index", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("value", ADODB.DataTypeEnum.adVarWChar, NON_E2_VALUE_SIZE)
            .Fields.Append("action", ADODB.DataTypeEnum.adSmallInt)
            .Open()
        End With
        make_none2_save_recordset = recR
        recR = Nothing
ExitProc:
        Exit Function

' Any failure while building the recordset is passed on unchanged to the caller.
ErrHandler:
        Select Case Err.Number
            Case Else
                'Raise the current error
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ExitProc
        Resume

    End Function

    ''decode functions
    Private Function Copy(ByVal RecSource As ADODB.Recordset) As ADODB.Recordset
        'copies non-E2 values from RecSource into a new recordset

        'RecValues format:	index (int)		gfid (int)	    value (string)

        Dim TmpVals(,) As Object ' all values from all panels
        Dim LastCol As Integer
        Dim rec As ADODB.Recordset
        Dim res As ADODB.Recordset
        Dim gfid As Integer
        Dim index As Short
        Dim RecColLoop As Integer
        Dim sVal As String
        Dim bNewFillMethod As Boolean

        rec = New ADODB.Recordset

        rec = make_none2_panel_values_recordset()
        ' Fixed to False, so the GetRows branch below is the path taken. Both branches add one row
        ' per source row through FillNonE2Values.
        bNewFillMethod = False
        'New value filling method - simpler and more reliable
        If bNewFillMethod Then
            res = New ADODB.Recordset
            res = RecSource.Clone
            res.MoveFirst()
            While Not res.EOF
                sVal = res.Fields("Value").Value
                gfid = res.Fields("gfid").Value
                index = res.Fields("index").Value
                FillNonE2Values(rec, gfid, index, index, sVal)

                res.MoveNext()
            End While

        Else
            'old value-filling method
            res = New ADODB.Recordset
            ' Clone gives a second cursor on the same data, so moving it leaves the caller's
            ' position in RecSource unchanged.
            res = RecSource.Clone

            res.MoveFirst()
            ' GetRows returns a two-dimensional array indexed (field, row) in the source's field
            ' order. Field 0 is therefore read as gfid, 1 as index and 2 as value, matching the
            ' layout of make_none2_panel_values_recordset. Example: a source with 3 rows gives
            ' UBound(TmpVals, 2) = 2, and the loop runs for rows 0 to 2.
            TmpVals = res.GetRows

            LastCol = UBound(TmpVals, 2)
            For RecColLoop = 0 To LastCol
                gfid = TmpVals(0, RecColLoop)
                index = TmpVals(1, RecColLoop)
                sVal = TmpVals(2, RecColLoop)

                'only put one value in a field - migration will fill
                FillNonE2Values(rec, gfid, index, index, sVal)
            Next


        End If
        Copy = rec
    End Function

    Private Function Get_DBNonE2PanelValues(ByVal panel_id As Integer) As ADODB.Recordset
        Dim recR As New ADODB.Recordset
        Dim DBNonE2 As New DBNonE2Data

        ' Returns whatever DBData gives for the panel; DecodeNonE2 expects those rows to carry
        ' gfid, index and value fields.
        recR = DBNonE2.DBData(panel_id)
        DBNonE2 = Nothing

        Get_DBNonE2PanelValues = recR

        recR = Nothing

        Exit Function



    End Function

    'used for migration purposes
    Friend Function CreateCompare(ByVal action As Short, ByRef recGUINPV As ADODB.Recordset, ByRef compare_history() As clsHistory.HistoryProps, ByRef recSave As ADODB.Recordset) As Short
        ' action is a bit set. Bit 1 builds recSave with one row per compared row. Bit 4 or 8
        ' appends a history entry for each differing row, and bit 4 also cuts both values to 50
        ' characters. Bit 64 stops the walk after the first difference. The return value is 32 if
        ' any compared row differs and 0 otherwise. Example: get_NonE2Changes passes 10, whose bit
        ' 8 records full-length history while bit 1 is clear, so no save rows are built; the 2 bit
        ' is not tested here.
        On Error GoTo ErrHandler
        Dim rec As New ADODB.Recordset
        Dim rc As Short
        Dim hist_index As Short
        Dim changes As Boolean
        Dim gfid As Integer
        Dim Repeat As Short
        Dim new_value As Object
        Dim old_value As Object
        Dim default_val As Object
        Dim Current_gfid As Integer

        CreateCompare = 0
        rc = 0
        changes = False

        ' Requires BeginEdit to have run with values loaded; otherwise error 814 is raised and
        ' reaches the caller through ErrHandler.
        If Not mflgEditing Or mRecOriginalNonE2Values Is Nothing Then
            Err.Raise(814)
        End If

        If action And 1 Then
            recSave = New ADODB.Recordset
            recSave = make_none2_save_recordset()
        End If

        rec = recGUINPV.Clone

        rec.MoveFirst()

        With rec
            .MoveFirst()
            ' Both recordsets are walked in step by position. The edited recordset must therefore
            ' list the same gfid and index rows in the same order as the snapshot, because each
            ' row is compared with whatever sits at the same position.
            mRecOriginalNonE2Values.MoveFirst()

            Dim saveVal As Boolean

            While (Not .EOF) And (Not changes)
                ' Appending an empty string turns DBNull into "", so a null value and an empty
                ' value compare equal.
                old_value = mRecOriginalNonE2Values.Fields("Value").Value & ""
                new_value = .Fields("Value").Value & ""
                Repeat = .Fields("index").Value
                gfid = .Fields("gfid").Value

                If action And 1 Then
                    saveVal = True

                    ' The default is looked up only when gfid changes from the previous row, which
                    ' relies on the rows for one gfid being adjacent.
                    If gfid <> Current_gfid Then
                        default_val = find_default_value(Mparent.PT.NonE2Features, gfid)
                        Current_gfid = gfid
                    End If

                    ' A row is marked for saving unless its value is blank after trimming or
                    ' equals the feature default. Example: with default 0, a value of 0 gives
                    ' False and a value of 5 gives True. Every row is still added to recSave,
                    ' carrying this flag in the action field.
                    If (Trim(new_value) = "") Or (IsDBNull(new_value)) Then
                        saveVal = False
                    ElseIf Not IsDBNull(default_val) Then
                        If new_value = default_val Then
                            saveVal = False
                        End If
                    End If

                    'write all values to rec_save out
                    recSave.AddNew()
                    recSave.Fields(0).Value = gfid
                    recSave.Fields(1).Value = Repeat
                    recSave.Fields(2).Value = new_value
                    recSave.Fields(3).Value = saveVal

                    recSave.Update()

                End If

                ' Any difference sets the return value to 32. With bit 64, the loop condition then
                ' ends the walk after this row, so later rows are neither compared nor added to
                ' recSave.
                If new_value <> old_value Then
                    CreateCompare = 32
                    rc = -1
                    If action And 64 Then
                        If rc <> 0 Then
                            changes = True
                        End If
                    End If

                    If action And 8 Or action And 4 Then
                        'give callback on different between values
                        'only for Non-E2 features
410:
                        ' If UBound raises error 9 here, ErrHandler sees Erl 410 and resumes at
                        ' the next statement. hist_index then goes from 0 to 1, so the first entry
                        ' is stored at index 1.
                        hist_index = UBound(compare_history)
411:
                        hist_index += 1
                        ' ReDim Preserve grows the array by one and keeps earlier entries, so each
                        ' differing row appends exactly one entry.
                        ReDim Preserve compare_history(hist_index)

                        compare_history(hist_index).global_feature_id = gfid
                        compare_history(hist_index).Repeat = Repeat
                        If (IsDBNull(old_value) Or old_value = "") Then
                            compare_history(hist_index).old_value = ""
                        Else
                            If action And 4 Then
                                ' Bit 4 limits history text to its first 50 characters; Left
                                ' returns shorter strings whole.
                                compare_history(hist_index).old_value = Left(old_value, 50)
                            Else
                                compare_history(hist_index).old_value = old_value
                            End If

                        End If
                        If IsDBNull(new_value) Or new_value = "" Then
                            compare_history(hist_index).new_value = ""
                        Else
                            If action And 4 Then
                                compare_history(hist_index).new_value = Left(new_value, 50)
                            Else
                                compare_history(hist_index).new_value = new_value
                            End If
                        End If
                    End If
                End If
                .MoveNext()
                mRecOriginalNonE2Values.MoveNext()
            End While
        End With

ExitProc:
        Exit Function

ErrHandler:
        Select Case Err.Number
            ' Error 9 is tolerated only at the UBound line labelled 410; the same error anywhere
            ' else is re-raised.
            Case 9
                If (Erl() = 410) Then
                    Resume Next
                End If
                Err.Raise(Err.Number, Err.Source, Err.Description)

            Case Else
                'Raise the current error
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ExitProc
        Resume

    End Function

    ''##ModelId=49A8F0110222
    Public Function get_NonE2Changes(ByVal recnonE2PanelValues As ADODB.Recordset) As clsHistory.HistoryProps()
        'returns compare_history - list of non_E2 changes
        Dim rc As Short
        Dim compare_history() As clsHistory.HistoryProps
        Dim tmp_save_values As ADODB.Recordset

        ' Passing an unallocated array lets CreateCompare allocate and fill it. The save recordset
        ' and the return code are not used afterwards.
        rc = Me.CreateCompare(10, recnonE2PanelValues, compare_history, tmp_save_values)

        get_NonE2Changes = VB6.CopyArray(compare_history)

    End Function

    'property methods
    Default Public ReadOnly Property recValues(ByVal PT As PTServerDNET.clsPanelType) As ADODB.Recordset
        Get
            ' Each read fetches the stored rows again and rebuilds mRecNonE2Values from them,
            ' because the fetched recordset is dropped after decoding. The caller gets the same
            ' recordset object kept in mRecNonE2Values, so its edits are visible to BeginEdit
            ' until the next read replaces it.
            If mRecNonE2Values Is Nothing Then
                mRecNonE2Values = New ADODB.Recordset
            End If

            'First access the non- first edit values
            If mRecDBNonE2Values Is Nothing Then
                mRecDBNonE2Values = New ADODB.Recordset

                'Get current DB values
                mRecDBNonE2Values = Get_DBNonE2PanelValues(mParentPanelId)

            End If

            'Decode non_E2 values
            mRecNonE2Values = Me.DecodeNonE2(PT.NonE2Features, mRecDBNonE2Values)

            mRecDBNonE2Values = Nothing
            recValues = mRecNonE2Values

        End Get
    End Property

    ''##ModelId=49A8F02F001F
    Public WriteOnly Property Parent() As clsPanel
        Set(ByVal Value As clsPanel)

            'save  upstream parent
            Mparent = New clsPanel
            ' The value must not be Nothing, since panel_id is read from it. The id is copied
            ' once, so a later change to the parent's panel_id is not seen here.
            Mparent = Value
            'save panel_id of parent
            mParentPanelId = Value.panel_id
        End Set
    End Property

    'public methods
    Public Sub Delete()
        Dim DBNonE2 As New DBNonE2Data
        Dim rc As Short

        ' Delete signals success with -1, unlike Write_Data whose failure value is 0. Any other
        ' result raises validationError, and the method then returns normally.
        rc = DBNonE2.Delete(mParentPanelId)

        'Handle delete error
        If rc <> -1 Then
            RaiseEvent validationError()
        End If

        If Not DBNonE2 Is Nothing Then
            DBNonE2 = Nothing
        End If

    End Sub

    'decode functions
    ''##ModelId=49A8F02F00AE
    Public Function DecodeNonE2(ByVal recnonE2PanelFeatures As ADODB.Recordset, ByVal recDBNonE2Values As ADODB.Recordset) As ADODB.Recordset
        ' Builds one row per feature repeat. For each feature row, indexes 1 to repeat_count get
        ' the stored value for that gfid and index if there is one, or else the feature's
        ' default_value. Example: a feature with gfid 7, repeat 3 and default X, with stored rows
        ' (7,1,A) and (7,3,C), yields (7,1,A), (7,2,X) and (7,3,C). Stored rows for other gfids,
        ' or with an index above the repeat count, are ignored.
        Dim found_all_Values As Boolean
        Dim i As Short
        Dim index As Short
        Dim Value As String
        Dim dbValue As String

        Dim rec As New ADODB.Recordset
        Dim gfid As Integer
        Dim Repeat As Short
        Dim gfid_bookmark As Object

        rec = make_none2_panel_values_recordset()


        'flag to mark whether values in value file have to be scanned or not
        If recDBNonE2Values.EOF Or recDBNonE2Values.BOF Then
            found_all_Values = True
        End If


        With recnonE2PanelFeatures
            .MoveFirst()

            While Not .EOF
                gfid = recnonE2PanelFeatures.Fields("Global_Feature_ID").Value
                Repeat = recnonE2PanelFeatures.Fields("repeat_count").Value
                Value = recnonE2PanelFeatures.Fields("default_value").Value & ""

                If Not found_all_Values Then
                    'position pointer in recValues to start of current gfid
                    'try with the recex value gfid before referencing a non existant field
                    With recDBNonE2Values
                        .MoveFirst()
                        ' Find searches forward from the first row and leaves EOF true when no
                        ' stored row has this gfid; the whole feature then gets defaults.
                        .Find("gfid=" & gfid)
                    End With

                End If

                If recDBNonE2Values.EOF Or found_all_Values Then
                    FillNonE2Values(rec, gfid, 1, Repeat, Value)
                Else
                    'recex values exist fill according to recex values
                    gfid_bookmark = recDBNonE2Values.Bookmark
                    'start of current gfid offset 0
                    i = 0
                    'loop through recex values for each repeat
                    For index = 1 To Repeat
                        i = i + 1

                        With recDBNonE2Values
                            .MoveFirst()
                            ' The search runs from the bookmarked row onward and finds the first
                            ' row with this index, which may belong to another gfid; the check
                            ' below turns that case into a default. This relies on stored rows
                            ' being grouped by gfid with ascending index.
                            .Find("index=" & i, , , gfid_bookmark)
                        End With

                        If recDBNonE2Values.EOF Then
                            FillNonE2Values(rec, gfid, i, i, Value)
                        ElseIf recDBNonE2Values.Fields("gfid").Value <> gfid Then
                            'if no recexvalues fill with base recex values
                            FillNonE2Values(rec, gfid, i, i, Value)
                        Else
                            'if recexvalue exists fill for that repeat
                            'only fill one repeat with each value records
                            With rec
                                dbValue = recDBNonE2Values.Fields("value").Value & ""
                                ' Moving the bookmark to the matched row makes the next index
                                ' search start there.
                                gfid_bookmark = recDBNonE2Values.Bookmark
                                FillNonE2Values(rec, gfid, i, i, dbValue)
                            End With
                        End If

                    Next

                End If

                .MoveNext()
            End While

        End With


        DecodeNonE2 = rec
        rec = Nothing


    End Function

    Private Function make_none2_panel_values_recordset() As ADODB.Recordset
        On Error GoTo ErrHandler
        Dim recR As ADODB.Recordset
        recR = New ADODB.Recordset
        With recR
            .Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("index", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("value", ADODB.DataTypeEnum.adVarWChar, NON_E2_VALUE_SIZE)
            .Open()
        End With
        make_none2_panel_values_recordset = recR
        recR = Nothing
ExitProc:
        Exit Function

ErrHandler:
        Select Case Err.Number
            Case Else
                'Raise the current error
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ExitProc
        Resume

    End Function

    Private Sub FillNonE2Values(ByRef rec As ADODB.Recordset, ByVal gfid As Integer, ByVal StartRec As Short, ByVal EndRec As Short, ByVal Value As String)
        Dim i As Short

        ' Adds one row for each index from StartRec to EndRec, all with the same value; if EndRec
        ' is below StartRec, no row is added.
        For i = StartRec To EndRec
            With rec
                .AddNew()
                .Fields("gfid").Value = gfid
                .Fields("index").Value = i
                ' Values are cut to NON_E2_VALUE_SIZE - 1 = 254 characters, so a 300-character
                ' value is stored as its first 254.
                .Fields("value").Value = Left(Value, NON_E2_VALUE_SIZE - 1)
                .Update()
            End With

        Next i

    End Sub

    Private Sub Class_Initialize_Renamed()
        ' Sets up localisation for this module before any I18N lookup, such as the failure message
        ' in ApplyEdit, and then sets the shared download caption.
        InitLocalizer()
        SetI8NModule("Shell32", "PanelServer")
        DOWNLOAD_CAPTION = I18N(37, "Compass 2.0 Windows Downloader")
    End Sub

    ''##ModelId=49A8F002034B
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        ' Releases the reference to the parent panel.
        If Not Mparent Is Nothing Then
            Mparent = Nothing
        End If

    End Sub
End Class
