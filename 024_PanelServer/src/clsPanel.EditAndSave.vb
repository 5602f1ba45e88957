' Copies a panel's feature values into the non_e2_features table, reaches panel-type-specific
' logic through a late-bound COM object, and runs the edit cycle of this panel.
' Migrate_E2_to_NonE2 walks a source recordset, drops or re-indexes rows by their index and by a
' dependent recordset, and writes all kept rows in one batch insert. BeginEdit, CancelEdit and
' ApplyEdit share mflgEditing, mE2_current, mtemp_currentE2 and MobjNonE2, and BeginEdit must run
' first because the other two raise 806 or 807 otherwise. ApplyEdit compares the edited values
' through create_compare_e2, saves the result compressed to e2_new, applies the non-E2 edit, then
' merges both histories and saves them. The compare and count methods run the same comparison into
' a throwaway clsE2 and return its history or its diff count.
Option Strict Off
Option Explicit On

Imports E2Utility
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Partial Public Class clsPanel

#Region " Migrating data from E2Data to NonE2 table"
    ''' <summary>
    ''' Reads each row of Temp_rs through its "index" and "value" fields, keeps or drops it, and
    ''' builds new DataRows that are inserted together by the single da.Update at the end. A
    ''' MaxCount of 0 means no limit. For gfid 404 and 605, Dependent_RS decides which rows are
    ''' kept, and when it is Nothing every non-blank row is kept.
    ''' </summary>
    Private Sub Migrate_E2_to_NonE2(ByVal clsPT As PTServerDNET.clsPanelType, ByVal gfid As Integer, ByVal Temp_rs As ADODB.Recordset, Optional ByVal MaxCount As Integer = 0, Optional ByVal Dependent_RS As ADODB.Recordset = Nothing)
        Try
            Dim dbAccess As New ODBCUtil.ODBCUtil
            Dim sConn As String = dbAccess.ReadConnectionString(0)
            dbAccess = Nothing
            ' WHERE 1 = 0 returns no rows, so the DataSet only receives the table's columns, and
            ' every row present at Update time is a new row that goes through InsertCommand.
            Dim da As New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM non_e2_features WHERE 1 = 0", sConn)
            Dim ds As New DataSet
            da.FillSchema(ds, SchemaType.Source, "non_e2_features")
            Dim db As OleDbCommandBuilder = New OleDbCommandBuilder(da)
            ' The builder derives the INSERT statement from the SELECT's column list, so it has to
            ' be taken before Update is called.
            da.InsertCommand = db.GetInsertCommand()
            da.Fill(ds, "non_e2_features")

            Dim i As Short = 0
            Dim nonE2FeatureID As Short = 0
            If clsPT.panel_name_id = 552 Then
                i = 9
                nonE2FeatureID = 129
            ElseIf clsPT.panel_name_id = 553 Then
                i = 8
                nonE2FeatureID = 241
            End If
            Dim PastBoundsOfE2Data As Boolean
            Dim Count As Short = 0

            Dim PastBoundsOfE2Data_605_Index As Short = 0
            ' Count is the number of dependent rows, and the high 404 indexes below are mapped
            ' relative to it.
            If Not Dependent_RS Is Nothing Then
                Count = Dependent_RS.RecordCount
            End If

            ' A 605 row with index 1 is stored at this value + 1, which is 150 for panel 552 and
            ' 250 for any other panel.
            If clsPT.panel_name_id = 552 Then
                PastBoundsOfE2Data_605_Index = 149
            Else
                PastBoundsOfE2Data_605_Index = 249
            End If

            If Temp_rs.RecordCount > 0 Then
                Temp_rs.MoveFirst()
                If gfid = 404 Then Temp_rs.MoveNext()  ' Skipping the first address 
                Dim temp_count As Short = 0
                Dim AddthisValuetoe2Data As Boolean = False
                Dim rep As Integer = 0
                While Not Temp_rs.EOF
                    ' The value is trimmed of spaces and then of NUL characters, so padded, empty
                    ' values end up with length 0 and produce no row.
                    Dim val As String = Temp_rs.Fields("value").Value.ToString.Trim
                    Dim NewNonE2Group As String
                    Dim sName As Object
                    Dim Index As Object
                    val = val.Trim(vbNullChar)

                    Dim rep2 As Integer

                    ' Blank values write nothing, but they still count toward MaxCount because
                    ' temp_count is increased outside this If.
                    If val.Length > 0 Then
                        rep2 = 0
                        If gfid = 404 Then
                            ' For gfid 404 the raw index is checked and remapped before it is used
                            ' to search Dependent_RS and to fill Feature_index.
                            rep2 = Temp_rs.Fields("index").Value
                            'NOTE: IQ32 follows IQ48 so not a problem here for IQ32.

                            If clsPT.panel_name_id = 552 And rep2 > 129 And rep2 <= 241 Then
                                Temp_rs.MoveNext()
                                Continue While
                            ElseIf PT.panel_name_id = 147 Or PT.panel_name_id = 344 Or PT.panel_name_id = 144 Then
                                ' For these three panel types, indexes 66 through 240 are dropped.
                                If rep2 > 65 And rep2 < 241 Then
                                    Temp_rs.MoveNext()
                                    Continue While
                                End If
                            End If
                            Dim TempIndex As Short = 0
                            ' Worked example with Count = 40: 242 maps to 37 and 243 maps to 34.
                            ' On panel 553, 246, 247 and 248 map to 25, 24 and 23. On other panels
                            ' 248 maps to 30. On panel 552, 246 and 247 are dropped. Any other
                            ' combination leaves TempIndex at 0.
                            Select Case rep2
                                Case 242, 243, 246, 247, 248
                                    If rep2 = 242 Then
                                        TempIndex = Count - 3
                                    ElseIf rep2 = 243 Then
                                        TempIndex = Count - 6
                                    ElseIf clsPT.panel_name_id = 553 Then
                                        If rep2 = 246 Then
                                            TempIndex = Count - 15
                                        ElseIf rep2 = 247 Then
                                            TempIndex = Count - 16
                                        ElseIf rep2 = 248 Then
                                            TempIndex = Count - 17
                                        End If
                                    ElseIf rep2 = 248 Then
                                        TempIndex = Count - 10
                                    ElseIf clsPT.panel_name_id = 552 Then
                                        Temp_rs.MoveNext()
                                        Continue While
                                    End If
                                ' These indexes are dropped on every panel type.
                                Case 244, 245, 249, 250, 251, 252, 253, 254, 255, 256
                                    Temp_rs.MoveNext()
                                    Continue While
                                Case Else
                                    ' Every other index shifts down by one, so raw index 5 becomes
                                    ' 4.
                                    TempIndex = rep2 - 1
                            End Select
                            rep2 = TempIndex
                        Else
                            ' For gfids other than 404, the stored index is used unchanged.
                            rep2 = Temp_rs.Fields("index").Value
                        End If


                        Select Case gfid
                            Case 404
                                If Not Dependent_RS Is Nothing Then
                                    ' Find searches forward from the current cursor. If nothing
                                    ' matches, it reaches EOF, and the backward search then covers
                                    ' the rows before the start point. A miss in both directions
                                    ' ends at BOF, which the check below tests.
                                    Dependent_RS.Find("index = " & CType(rep2, String))
                                    If Dependent_RS.EOF Then
                                        Dependent_RS.Find("index = " & CType(rep2, String), , ADODB.SearchDirectionEnum.adSearchBackward)
                                    End If
                                    ' An address is kept only when the matching dependent row
                                    ' is there and holds a value above zero.
                                    If Not Dependent_RS.BOF AndAlso Dependent_RS.Fields("value").Value > 0 Then
                                        AddthisValuetoe2Data = True
                                    Else
                                        AddthisValuetoe2Data = False
                                    End If
                                Else
                                    ' Change panel type
                                    AddthisValuetoe2Data = True
                                End If

                            Case 605
                                If Not Dependent_RS Is Nothing Then
                                    ' The forward-then-backward search is the same as for 404. The
                                    ' test below checks for a non-blank value instead of a
                                    ' positive number.
                                    Dependent_RS.Find("index = " & CType(rep2, String))
                                    If Dependent_RS.EOF Then
                                        Dependent_RS.Find("index = " & CType(rep2, String), , ADODB.SearchDirectionEnum.adSearchBackward)
                                    End If
                                    ' A 605 value is kept only when the matching dependent row is
                                    ' there and non-blank.
                                    If Not Dependent_RS.BOF AndAlso Dependent_RS.Fields("value").Value.ToString.Trim.Length > 0 Then
                                        AddthisValuetoe2Data = True
                                    Else
                                        AddthisValuetoe2Data = False
                                    End If
                                Else
                                    ' Change panel type
                                    AddthisValuetoe2Data = True
                                End If
                            Case 833
                                ' The filter keeps only rows whose gfid is 833 and moves the
                                ' cursor to the first of them. Its value is then stored under gfid
                                ' 1024. Because gfid is reassigned, later rows of the loop fall
                                ' into Case Else.
                                Temp_rs.Filter = ADODB.FilterGroupEnum.adFilterNone
                                Temp_rs.Filter = "gfid = '" & gfid & "'"
                                val = Temp_rs.Fields("value").Value.ToString.Trim
                                gfid = 1024
                                AddthisValuetoe2Data = True
                            Case Else
                                AddthisValuetoe2Data = True
                        End Select

                        If AddthisValuetoe2Data Then
                            Dim newRow As DataRow
                            With ds.Tables("non_e2_features")
                                newRow = .NewRow
                                newRow("Panel_ID") = Me.panel_id
                                newRow("Global_feature_ID") = gfid
                                ' Only gfid 605 with index 1 is moved past the E2 range. Every
                                ' other row keeps rep2 as its Feature_index.
                                If gfid = 605 And rep2 = 1 Then
                                    newRow("Feature_index") = PastBoundsOfE2Data_605_Index + 1
                                Else
                                    newRow("Feature_index") = rep2
                                End If
                                NewNonE2Group = val

                                ' For gfid 1015, a value of 1 is stored as 2 and every other value
                                ' is stored as read.
                                If gfid = 1015 AndAlso CInt(val) = 1 Then
                                    NewNonE2Group = 2
                                End If

                                ' A 404 value of four or more words gets a marker appended, so "A
                                ' B C D" is stored as "A B C D *".
                                If gfid = 404 AndAlso IsMorethenThreeAlphaWord(NewNonE2Group) Then
                                    NewNonE2Group = NewNonE2Group & " *"
                                End If

                                newRow("value") = NewNonE2Group
                                .Rows.Add(newRow)
                            End With

                        End If
                    End If

                    temp_count = temp_count + 1
                    ' The limit is checked before MoveNext, so when temp_count reaches MaxCount
                    ' the loop ends and the current row is the last one processed.
                    If MaxCount <> 0 Then
                        If temp_count = MaxCount Then Exit While
                    End If

                    Temp_rs.MoveNext()
                End While
            End If
            ' This is reached only when the whole loop succeeds. Any exception shows a message box
            ' and is then raised to the caller, and no rows are written.
            da.Update(ds, "non_e2_features")
        Catch ex As Exception
            ' The bare Throw re-raises the original exception with its stack after the user has
            ' seen the message.
            MsgBox(ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Splits on spaces and drops empty entries, then returns True when there are at least four
    ''' words. "one  two three" gives 3 words and returns False. The characters themselves are not
    ''' inspected, and any runtime error returns False.
    ''' </summary>
    Private Function IsMorethenThreeAlphaWord(ByVal strVal As String) As Boolean
        On Error GoTo ERR_Renamed

        IsMorethenThreeAlphaWord = False

        If strVal Is Nothing Or strVal = "" Then Return False

        Dim wd As New List(Of String)(strVal.Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries))

        Return Not (wd.Count < 4)

ERR_Renamed:
        Return False

    End Function

#End Region


    ''' <summary>
    ''' Creates PTSpecific on first use and returns whatever its PanelTypeLevelValidation returns
    ''' for this feature and repeat. Errors are re-raised with their original number, source and
    ''' description.
    ''' </summary>
    Private Function PanelSpecificValidate(ByVal gfid As Integer, ByVal repeat As Short, ByVal newValue As Object) As Short
        Dim values As Object
        On Error GoTo errHandler
        If PTSpecific Is Nothing Then
            PTSpecific = InitializePanelSpecifics()
        End If
        PanelSpecificValidate = PTSpecific.PanelTypeLevelValidation(gfid, repeat, values, newValue)
exit_function:
        Exit Function
errHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function
    End Function


    'UPGRADE_NOTE: Object recPanelvalues may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
    Private Sub adjustScreenVars(ByRef recPanelvalues As ADODB.Recordset, ByVal e2_new As Short, ByVal NorvibexWordsCount As Short)
        On Error GoTo errHandler
        If PTSpecific Is Nothing Then
            PTSpecific = InitializePanelSpecifics()
        End If
        PTSpecific.adjustScreenVars(recPanelvalues, e2_new, NorvibexWordsCount)

exit_function:
        Exit Sub
errHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function
    End Sub

    ''' <summary>
    ''' Builds a ProgID from the panel type as dllName &amp; ".cls" &amp; exeName, so dllName "X"
    ''' with exeName "Y" gives "X.clsY". The object is created through CreateObject. On error 429,
    ''' meaning the COM object could not be created, it retries once with the default
    ''' panel-specifics class. flg_retry stops a second 429 from looping, so that error is re-raised
    ''' instead.
    ''' </summary>
    Private Function InitializePanelSpecifics() As PanelSpecifics.IPanelSpecifics
        Dim obj_name As String
        Dim flg_retry As Boolean

        On Error GoTo errHandler

        obj_name = PT.exeName
        Dim dllName As String = PT.dllName

        Dim ObjNameDefault As String = dllName & ".cls" & obj_name
retry:
        InitializePanelSpecifics = CType(CreateObject(ObjNameDefault, ""), PanelSpecifics.IPanelSpecifics)

exit_function:
        Exit Function

errHandler:
        Select Case Err.Number
            Case 429    'object not created, try again
                If Not flg_retry Then
                    ObjNameDefault = "PanelSpecifics.clsPanelSpecificDefaults"
                    flg_retry = True
                    GoTo retry
                Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                End If
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume exit_function
    End Function

    ''' <summary>
    ''' With no compare field and a recordset supplied, this becomes ViewChanges against base_field.
    ''' Otherwise the two stored fields are compared into a fresh clsE2 and a copy of its history is
    ''' returned, so the internal array is not shared with the caller.
    ''' </summary>
    Public Function CompareViews(ByVal base_field As String, ByVal compare_field As String, Optional ByRef recPanelvalues As ADODB.Recordset = Nothing) As clsHistory.HistoryProps()

        Dim error_return As Short


        Dim my_e2_current As New clsE2
        If (compare_field = "") And (Not recPanelvalues Is Nothing) Then
            CompareViews = Me.ViewChanges(recPanelvalues, base_field)
        Else
            error_return = create_compare_e2(recPanelvalues, 10, base_field, compare_field, my_e2_current, 0)

            CompareViews = VB6.CopyArray(my_e2_current.CompareHistory)
        End If

    End Function

    ''' <summary>
    ''' Delegates to MobjNonE2, which must already be set.
    ''' </summary>
    Public Function ViewNonE2Changes(ByVal recnonE2PanelValues As ADODB.Recordset) As clsHistory.HistoryProps()
        Return MobjNonE2.get_NonE2Changes(recnonE2PanelValues)
    End Function


    ''' <summary>
    ''' By default compares the recordset with the e2_new field and returns a copy of the resulting
    ''' history array.
    ''' </summary>
    Public Function ViewChanges(ByVal recPanelvalues As ADODB.Recordset, Optional ByVal compare_view As String = "e2_new") As clsHistory.HistoryProps()
        On Error GoTo L1
        Dim error_return As Short
        Dim my_e2_current As New clsE2

        error_return = create_compare_e2(recPanelvalues, 10, compare_view, "", my_e2_current, 0)

        ViewChanges = VB6.CopyArray(my_e2_current.CompareHistory)

exit_function:
        Exit Function
L1:

        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function
    End Function

    ''' <summary>
    ''' Runs the same comparison against e2_new as ViewChanges and returns only the clsE2 diffs
    ''' count, not the history.
    ''' </summary>
    Public Function CountChanges(ByRef recPanelvalues As ADODB.Recordset) As Integer

        On Error GoTo ErrHandler

        Dim error_return As Short
        Dim my_e2_current As New clsE2


        Dim tempNonE2Cnt As Integer
        error_return = create_compare_e2(recPanelvalues, 10, "e2_new", "", my_e2_current, 0)

        CountChanges = my_e2_current.diffs
exit_function:
        Exit Function

ErrHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function
    End Function

    Public Sub BeginEdit()
        Dim error_return As Short

        On Error GoTo errHandler

        ' Edits need an account, so an account id of zero or less raises 805 before any state
        ' changes.
        If mAccountId <= 0 Then
            Err.Raise(805)
        End If

        ' A second BeginEdit shows the message and then carries on, so it retakes the snapshot
        ' over the earlier one.
        If mflgEditing Then
            'UPGRADE_WARNING: Couldn't resolve default property of object I18N(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MsgBox(Internationalization.I18N(77, "Panel already in edit mode."), MsgBoxStyle.Critical, "PanelServer.BeginEdit")
        End If

        ' AllData is copied into a separate clsE2 that is kept across edits, and CancelEdit
        ' restores from that copy.
        If Not mE2_current Is Nothing Then
            If mtemp_currentE2 Is Nothing Then
                mtemp_currentE2 = New E2Utility.clsE2
            End If
            'save off the e2_current just in case of a cancel edit
            mtemp_currentE2.AllData = mE2_current.AllData
        End If

        If Not mRecGUINonE2Values Is Nothing Then
            MobjNonE2.BeginEdit()
        End If

        If Not mRecSubscriber Is Nothing Then
            ' The subscriber row is read again and its account number is kept, so ApplyEdit can
            ' tell whether the account number was changed during the edit.
            mRecSubscriber = Me.SubscriberInfo
            OriginalAccountNumber = "" & mRecSubscriber.Fields("account_number").Value
        End If
        mflgEditing = True

exit_function:
        Exit Sub
errHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function
    End Sub

    ''' <summary>
    ''' Raises 806 outside edit mode. Only the E2 buffer is restored from the BeginEdit snapshot
    ''' here.
    ''' </summary>
    Public Sub CancelEdit()
        If Not mflgEditing Then
            Err.Raise(806)
        End If
        If Not mE2_current Is Nothing AndAlso Not mtemp_currentE2 Is Nothing Then
            mE2_current.AllData = mtemp_currentE2.AllData
        End If
        mflgEditing = False

    End Sub

    ''' <summary>
    ''' Clears the E2 fields first, then the non-E2 features.
    ''' </summary>
    Public Sub EraseAllData()
        EraseE2Data()
        EraseNonE2Data()

    End Sub

    ''' <summary>
    ''' Passes the never-assigned byte array to each of the four E2 fields. The return codes are
    ''' overwritten and not checked.
    ''' </summary>
    Public Sub EraseE2Data()
        Dim db_e2 As New DBPanelServerDNET.DBe2Segment
        Dim error_return As Short
        Dim e2compressed As Byte()

        error_return = db_e2.E2_Write_Data(panel_id, e2compressed, "e2_new")
        error_return = db_e2.E2_Write_Data(panel_id, e2compressed, "e2_upload")
        error_return = db_e2.E2_Write_Data(panel_id, e2compressed, "E2_Current")
        'erase the dos if ralteto
        error_return = db_e2.E2_Write_Data(panel_id, e2compressed, "e2_dos")
        If Not db_e2 Is Nothing Then
            db_e2 = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Unlike EraseE2Data, only e2_new is written here, together with deleting the non-E2 data. The
    ''' other E2 fields are left alone.
    ''' </summary>
    Public Sub EraseSavedData()

        Dim db_e2 As New DBPanelServerDNET.DBe2Segment
        Dim error_return As Short
        Dim E2CompressedData As Byte()
        Dim temp_history As clsHistory.HistoryProps()

        'erase the e2_new
        error_return = db_e2.E2_Write_Data(panel_id, E2CompressedData, "e2_new")

        EraseNonE2Data()
        If Not db_e2 Is Nothing Then
            db_e2 = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Creates the non-E2 object if needed and always sets its Parent before Delete, so the delete
    ''' applies to this panel.
    ''' </summary>
    Public Sub EraseNonE2Data()
        Dim objNonE2Features As clsPanelNonE2
        If MobjNonE2 Is Nothing Then
            MobjNonE2 = New clsPanelNonE2
        End If
        MobjNonE2.Parent = Me
        MobjNonE2.Delete()
    End Sub

    ''' <summary>
    ''' Raises 807 outside edit mode. Otherwise it updates the subscriber, saves the compared E2
    ''' data to e2_new, applies the non-E2 edit, merges both change lists into one history and saves
    ''' it, then leaves edit mode.
    ''' </summary>
    Public Sub ApplyEdit(ByRef recPanelvalues As ADODB.Recordset, Optional ByRef recsubscriber As ADODB.Recordset = Nothing)

        Dim next_history_id As Integer          'id of last history record
        Dim new_history_id As Integer           'new history record ids
        Dim max_history_rec As Short
        Dim error_return As Short

        Dim temp_rs As ADODB.Recordset
        Dim max_rep As Short
        Dim temp_history As clsHistory.HistoryProps()
        Dim temp_history2 As clsHistory.HistoryProps()
        Dim temp_history3 As clsHistory.HistoryProps()
        Dim nonE2_temp As ADODB.Recordset

        ' 4.06s UpGrade
        Dim db_view As String


        'UPGRADE_NOTE: max_rep2 was upgraded to max_rep2_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim max_rep2_Renamed As Short

        On Error GoTo errHandler

        If Not mflgEditing Then
            Err.Raise(807)
        End If

        Dim objPanelValues As New clsPanelValues
        Dim db_subscriber As DBPanelServerDNET.DBSubscriber


        'if subscriber data then update the subscriber table
        If Not recsubscriber Is Nothing Then
            db_subscriber = New DBPanelServerDNET.DBSubscriber
            ' A non-zero return from the subscriber update raises validationError, and saving
            ' still continues.
            error_return = db_subscriber.Update(mAccountId, recsubscriber)
            If error_return Then RaiseEvent validationError()
            'UPGRADE_WARNING: Couldn't resolve default property of object recsubscriber.Fields(account_number).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Dim AccountNumber As String = "" & recsubscriber.Fields("account_number").Value
            ' A changed account number is written into recPanelvalues as gfid 875, repeat 1. This
            ' has to happen before create_compare_e2 below so that the change is part of the E2
            ' data and its history.
            If OriginalAccountNumber <> AccountNumber Then
                error_return = objPanelValues.LetValue(recPanelvalues, 875, 1, AccountNumber)
                objPanelValues = Nothing
            End If
        End If


        Dim disp_point As Short
        Dim cnt As Short
        Dim Count4NonE2 As Int16

        Dim Temp_RecPanelValues As ADODB.Recordset

        'Save the data from RecPanelValues into mE2_current
        'Add 11 to create_compare_e2 to represent generic_dataentry (no e2 validations tooo strict)
        If mE2_current Is Nothing Then
            mE2_current = New E2Utility.clsE2
        End If
        ' The comparison fills mE2_current with the edited data and its CompareHistory. That data
        ' is then compressed into e2_new, and a return of 0 triggers the message below.
        error_return = create_compare_e2(recPanelvalues, 11, "e2_new", "", mE2_current, 0)
        error_return = Save_DBe2Data(mE2_current, "e2_new")
        If error_return = 0 Then
            MsgBox(Internationalization.I18N(78, "Could not save e2_data."), MsgBoxStyle.Critical, "PanelServer.ApplyEdit")
        End If


        'save the info into the DB
        If Not MobjNonE2 Is Nothing Then
            ' CreateCompare fills temp_history2 with the non-E2 changes and nonE2_temp with the
            ' rows that ApplyEdit then writes.
            error_return = MobjNonE2.CreateCompare(7, mRecGUINonE2Values, temp_history2, nonE2_temp)
            error_return = MobjNonE2.ApplyEdit(nonE2_temp)
        End If

        temp_history = VB6.CopyArray(mE2_current.CompareHistory)

100:    max_rep = UBound(temp_history, 1)
102:    max_rep2_Renamed = UBound(temp_history2, 1)
104:    If max_rep = 0 Then
            ' Slot 0 is kept for the view record. E2 changes sit at 1 to max_rep, and non-E2
            ' changes are appended after them. For example, max_rep 3 and max_rep2 2 give
            ' disp_point 5, and the non-E2 items go to slots 4 and 5. An unallocated array makes
            ' UBound raise error 9, which the handler turns into a count of 0.
            If max_rep2_Renamed = 0 Then
                disp_point = 0
            Else
                ' With no E2 changes, the array is recreated at the non-E2 size, and the copy loop
                ' fills it from slot 1 because max_rep is 0.
                ReDim temp_history(max_rep2_Renamed)
                disp_point = max_rep2_Renamed
            End If
        Else
            If max_rep2_Renamed = 0 Then
                disp_point = max_rep
            Else
                disp_point = max_rep + max_rep2_Renamed
                ReDim Preserve temp_history(disp_point)
            End If
        End If

        ' History is written only when at least one E2 or non-E2 change exists.
        If disp_point > 0 Then

            Dim index As Short
            If max_rep2_Renamed > 0 Then
                For index = 1 To max_rep2_Renamed
                    temp_history(max_rep + index).global_feature_id = temp_history2(index).global_feature_id
                    temp_history(max_rep + index).repeat = temp_history2(index).repeat
                    temp_history(max_rep + index).new_value = temp_history2(index).new_value
                    temp_history(max_rep + index).old_value = temp_history2(index).old_value
                Next index
            End If

            '1.  Add history for view changing (don't add the original E2 features unless does not have GFIDs).
            temp_history(0).global_feature_id = 2380  'No corresponding GFID exists, so using 2380 here
            temp_history(0).repeat = 1
            temp_history(0).new_value = mCurrentView
            temp_history(0).old_value = "----"
            ' The merged array is turned into a recordset and saved under operator 1. Only a
            ' return of -1 counts as success.
            error_return = PanelMain.populate_history_recordset(temp_rs, temp_history)
            error_return = save_history(temp_rs, 1)

            If Not error_return = -1 Then
                MsgBox(Internationalization.I18N(11, "could not save history."))
            End If

        End If

        ' Cleared only on the normal path. Any error raised above leaves mflgEditing set.
        mflgEditing = False

exit_function:
        If Not db_subscriber Is Nothing Then
            db_subscriber = Nothing
        End If
        Exit Sub

errHandler:
        Select Case Err.Number
            Case 9  'bounds error occurred  

                ' Erl gives the numeric label of the failing statement. A bounds error on either
                ' labelled UBound sets that count to 0 and resumes at the next statement. Error 9
                ' anywhere else is re-raised.
                If Erl() = 100 Then max_rep = 0 : Resume Next
                If Erl() = 102 Then max_rep2_Renamed = 0 : Resume Next
                Err.Raise(Err.Number, Err.Source, Err.Description)
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function

    End Sub

    ''' <summary>
    ''' Saves the history recordset for this panel with visit id 0 and the given operator, and
    ''' returns the SaveRec code unchanged.
    ''' </summary>
    Public Function save_history(ByRef recHistory As ADODB.Recordset, ByVal Operator_id As Integer) As Short

        'this gets called from the edit and from the upload if there were errors and you have an edit and it hasn't been applied
        'RecHistory is the one that may contain errors

        'UPGRADE_NOTE: db_history was upgraded to db_history_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'

        On Error GoTo errHandler
        Dim db_history_Renamed As DBPanelServerDNET.DBHistory
        Dim error_return As Short = 0


        Dim Operator_id_local As Integer = Operator_id
        ' 4.06s Upgrade - Moved out of structure
        Dim visit_id As Short = 0
        db_history_Renamed = New DBPanelServerDNET.DBHistory
        error_return = db_history_Renamed.SaveRec(recHistory, visit_id, panel_id, Operator_id_local)

exit_function:
        save_history = error_return
        If Not db_history_Renamed Is Nothing Then
            db_history_Renamed = Nothing
        End If
        Exit Function

errHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function
    End Function

    ''' <summary>
    ''' The local PT hides the field, so Me.PT is needed to store the panel type loaded by
    ''' mPanelTypeRevId. Any cached mRecPanelFeatures is dropped. Returns -1 when a panel type was
    ''' obtained and 0 otherwise.
    ''' </summary>
    Private Function set_PanelTypeInfo() As Short
        Dim PT As PTServerDNET.clsPanelType
        Dim error_return As Short

        On Error GoTo errHandler

        error_return = 0
        PT = New PTServerDNET.clsPanelType
        Me.PT = PT.get_PanelType(mPanelTypeRevId)
        PT = Nothing

        If Not mRecPanelFeatures Is Nothing Then mRecPanelFeatures = Nothing

        'make the check, if we got the question info, return success

        If Not (Me.PT Is Nothing) Then error_return = -1
exit_function:
        set_PanelTypeInfo = error_return
        Exit Function

errHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function
        Resume
    End Function

    ''' <summary>
    ''' Compresses e2_data up to the segment's length and writes it to the given field. Returns the
    ''' write's code, or 0 when compression gives an empty array, in which case nothing is written.
    ''' </summary>
    Private Function Save_DBe2Data(ByVal my_e2_segment As E2Utility.clsE2, ByVal e2_field As String) As Short
        Dim my_compressed_e2 As Byte()
        Dim db_e2 As DBPanelServerDNET.DBe2Segment
        Dim error_return As Short


        On Error GoTo errHandler

        'save off the saved appter data
        If error_return Then Err.Raise(808)

        'UPGRADE_WARNING: Couldn't resolve default property of object my_compressed_e2. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        my_compressed_e2 = Utility.compress(my_e2_segment.e2_data, my_e2_segment.length)
        'UPGRADE_WARNING: Couldn't resolve default property of object my_compressed_e2. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Utility.array_length(my_compressed_e2) > 0 Then
            db_e2 = New DBPanelServerDNET.DBe2Segment
            'UPGRADE_WARNING: Couldn't resolve default property of object my_compressed_e2. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            error_return = db_e2.E2_Write_Data(panel_id, my_compressed_e2, e2_field)
            db_e2 = Nothing
        Else
            error_return = 0
        End If


errHandler_Exit:
        Save_DBe2Data = error_return
        Exit Function

errHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume errHandler_Exit
        Resume

    End Function

    ''' <summary>
    ''' Returns the stored compressed bytes for the field. When they are empty, the function value
    ''' is never assigned, so the caller gets Nothing. Every error, including the no-record case, is
    ''' re-raised.
    ''' </summary>
    Private Function get_DBe2Data(ByVal panel_id As Integer, ByVal e2_field As String) As Byte()
        Dim my_compressed_e2 As Byte()
        Dim db_e2 As DBPanelServerDNET.DBe2Segment
        Dim error_return As Short

        On Error GoTo errHandler
        db_e2 = New DBPanelServerDNET.DBe2Segment
        my_compressed_e2 = db_e2.compressed_E2(panel_id, e2_field)
        'UPGRADE_WARNING: Couldn't resolve default property of object my_compressed_e2. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Utility.array_length(my_compressed_e2) = 0 Then
            error_return = -1
        Else
            get_DBe2Data = my_compressed_e2
        End If

errHandler_exit:
        If Not db_e2 Is Nothing Then
            db_e2 = Nothing
        End If
        Exit Function

errHandler:
        Select Case Err.Number

            Case -2147418111 'no record found, that's ok
                Err.Raise(Err.Number, Err.Source, Err.Description)

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume errHandler_exit
        Resume
    End Function


    ''' <summary>
    ''' Public entry to the private reader, with the same result and errors.
    ''' </summary>
    Public Function test_get_e2CompressedData(ByVal panel_id As Integer, ByVal e2_field As String) As Byte()
        test_get_e2CompressedData = get_DBe2Data(panel_id, e2_field)
    End Function


    ''' <summary>
    ''' Drops the cached ME2Descriptions object and always returns -1.
    ''' </summary>
    Public Function Reread_descript() As Short
        On Error GoTo errHandler
        'UPGRADE_NOTE: Object ME2Descriptions may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        ME2Descriptions = Nothing
        Reread_descript = -1

exit_function:
        Exit Function

errHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume exit_function
        Resume

    End Function

End Class
