' Converts an account's saved panel programming into the layout of another panel type revision,
' stores it and changes the account's panel type. The target feature list is decoded into a
' recordset, and the target features are walked in order. Each gfid either gets a rule chosen by
' source panel, target panel and gfid, or gets its saved values copied index by index. Field
' objects bound once follow their recordsets' cursors, so every conversion depends on the order of
' its Filter and Find calls. Afterwards, extra gfids move for some panel pairs, the result is
' encoded and saved with history, and zone and user changes are logged.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class clsPanel

    ''' <summary>
    ''' Converts this account's SAVED programming to the layout of new_panel_type_rev_id, stores the
    ''' result, adds a history entry and changes the panel type. Conversion rules are chosen by
    ''' PT.panel_name_id, the target panel_name_id and the gfid held in intLen. Returns -1 once the
    ''' type change has been attempted, and 0 when encoding the converted data fails. Raises 801
    ''' when the new revision equals the current one and 802 when the target has no feature list;
    ''' any other error is raised again with the same number. It shows message boxes, so it needs an
    ''' interactive session.
    ''' </summary>
    Public Function Migrate(ByVal new_panel_type_rev_id As Integer, ByVal OperatorId As Integer) As Integer
        ' Every runtime error in the body goes to ErrHandler, which raises it again to the caller.
        ' This covers the 801 and 802 raises, failed Finds on a closed or empty recordset, file
        ' writes to the audit log, and the SQL statements. Nothing after the failing statement
        ' runs, so on any error the target recordset is never encoded. The panel type is not
        ' changed unless execution already got past Bye.
        On Error GoTo ErrHandler

        Dim intOutLen As Short
        Dim strE2 As String
        ' intLen holds the gfid of the target feature being converted, taken from the
        ' global_feature_id field of the current rsPnlFeature row. Almost every Select below
        ' branches on it, together with PT.panel_name_id for the source and
        ' target_pnl_type.panel_name_id for the target. Filters built with it also address the
        ' target rows of the same gfid in rs and the saved rows in rsE2.
        Dim intLen As Integer
        Dim rsHistory As ADODB.Recordset
        Dim rsE2 As ADODB.Recordset
        Dim nValueLen As Short
        Dim rsSaved As ADODB.Recordset
        ' Val_check is assigned the valsav Field object itself, not a copy of its value. Reading
        ' Val_check.Value therefore gives the companion flag at whatever row rsSaved is on at that
        ' moment.
        Dim Val_check As Object
        Dim zone_type As String
        Dim Tempzone_num As String
        Dim bAddrec_2_to_1_aplhaword As Boolean
        Dim DUPLICATE_USER_CODE_FOUND As Boolean
        Dim use_default_value As Boolean
        Dim boolForDuplicateuserCode As Boolean
        Dim CountryId As Boolean
        Dim duplicate_alpha_word_found As Boolean
        Dim zero_value As Boolean
        Dim zones_migration As Boolean = False
        Dim lngSpecificIndex As Integer
        Dim strWhere As String
        Dim objE2 As E2Utility.clsE2
        ' These Field variables name columns of the recordsets they are bound to. pid, repeatFld,
        ' vbtype, vbstart and defaultVal belong to rsPnlFeature, the target feature list. index
        ' and zone_status belong to rs, the decoded target. Because they are Field objects, their
        ' Value changes whenever the owning recordset moves or is refiltered, without any new
        ' assignment.
        Dim saved_index, repeatSav, source_value, vbtypeSav, vbstartSav, pid, defaultVal, index, repeatFld, zone_status, vbtype, vbstart As ADODB.Field
        Dim valsav As ADODB.Field
        Dim pnl_status_uv, unit_type_uv As String
        Dim nSavedLen, out_range, nNewFiled As Short
        Dim lngIndex, lngactual_repeat As Integer
        ' objProps is created with 21 slots before the walk. It is cut with ReDim Preserve to
        ' lngIndex + 1 entries just before the history is written.
        Dim objProps() As E2Utility.clsHistory.HistoryProps
        ' The dictionary is created empty so that ContainsKey can be called safely when no loader
        ' below runs for the target. In that case every alpha word number is passed through
        ' unchanged.
        Dim ALPHA_WORD_DICT As New Dictionary(Of Integer, Integer)
        Dim oPanelType As PTServerDNET.clsPanelType
        Dim subMigration As DBPanelServerDNET.DBSubscriber
        ' Account_no holds the numeric value of every user code already placed in the target user
        ' list. The gfid 2 conversions test it to spot a repeated code. In the 552/553 path the
        ' account number is added first, so a user code equal to it counts as a repeat.
        Dim Account_no As New Dictionary(Of Integer, Integer)
        Dim saved_panel_type_rev_id As Integer
        Dim enc_return As Integer
        Dim rs As ADODB.Recordset
        Dim intYear, lngrecords, i As Integer
        Dim intSavedData As Short
        Dim lngRepeatDiff As Integer
        Dim nTargetLen As Short
        Dim rsPnlFeature As ADODB.Recordset
        Dim target_pnl_type As PTServerDNET.clsPanelType
        Dim lngStart_index_value As Object
        Dim lngFinal_saved_vbstart As Short
        Dim iniFile As SystemUtilityDNET.clsIniFile
        Dim temp_path As String
        Dim intWordIndex, intRemainder, intLangValue As Integer
        Dim rstmp, rstmp4, rstmp5 As Integer
        Dim lngNoOfEntries, ConvertedSerialno As Short
        Dim arrSerialChars() As Char
        Dim intMonth As Integer
        Dim intTargetIndex As Short
        Dim rstmp3 As Long
        Dim intCount As Short
        Dim strtmp As String
        Dim bWriteRec_1_to_1_without_RangeCheck As Boolean
        Dim intRelay_7_value As Integer
        Dim arr() As String
        Dim rs_gtr As ADODB.Recordset
        Dim zone_gfid As String
        Dim lngNewValue As Integer
        Dim jId, kId As Integer
        Dim TempOC As String
        Dim index_cnt As Short
        Dim aryZone() As String
        Dim aryZones() As String
        Dim intRelay_7_value_addr As Integer
        Dim zminus, zplus As Integer
        Dim strtmp2 As String
        Dim serial_index, wave4_index As Short
        ' dic_zone_serial is keyed by the numeric value of each saved user code. It is rebuilt
        ' each time the gfid 753 table is converted, so repeated codes are detected within one
        ' pass over the saved users.
        Dim dic_zone_serial As Dictionary(Of Integer, Integer)
        Dim zone_number As Short
        Dim bzone_serial_prev_FOUND, bzone_status_found, bzone_serial_exists As Boolean
        Dim temp_index_point As Short
        Dim zone_return_code As Integer
        Dim zone_line As Short
        Dim temp_index_start As Short
        Dim zone_spoken, zone_spoken_alpha_num As String
        Dim zone_return As String
        Dim zone_return_int As Integer
        Dim zone_spoken_alpha_num_status As Short
        Dim temp_index_point_final As Integer
        Dim lngCopyFromZone_AlphaStartIndex, lngdevicematch As Short
        Dim rsAddr As ADODB.Recordset
        ' fp is opened, written, flushed and closed for each audit line, so no file handle stays
        ' open between points or users. A failure in one write raises an error rather than leaving
        ' a writer behind.
        Dim fp As System.IO.StreamWriter
        Dim zone_name As String
        Dim intZoneIndex As Short
        Dim bzone_num As String
        Dim van_zone_value, van_dector As Integer
        Dim ZonestoSetDefault() As String
        Dim TotalHours, HoursToAdd As Integer
        Dim zero As Char
        Dim TotalCount, intno As Short
        Dim WEEKLY_GFIDS() As String
        Dim pe_ssp As String
        Dim lastindx, indx As Short
        Dim objCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
        Dim ptProduct As PTDBServerDNET.clsDBProduct
        Dim objWriteCmd As System.Data.OleDb.OleDbDataAdapter
        Dim dt As System.Data.DataSet
        Dim pessp As ODBCUtil.ODBCUtil
        Dim lngVoiceId As Short
        Dim strsql As String
        Dim intCountCount As Integer
        Dim lngCurrent_index As Integer
        Dim tempstr3 As String
        Dim sStr As String
        ' arrstr3 holds the words of one zone description after splitting. Its count bounds how
        ' many of the three word slots are filled.
        Dim arrstr3 As List(Of String)
        Dim intZone_Alpha_Num, lngStartWriteIndex As Integer
        Dim lngCopyfromWriteIndex, DEVICE_MATCH As Short
        Dim lngCopyfromSource, Tempdisarm, van_detector_value, inst_value As Integer
        Dim strBinary As String
        Dim intBinary As Integer
        Dim padChar As Char
        Dim intVal As Integer
        Dim zone_accountno As Integer
        Dim oRead As SqlClient.SqlDataReader
        Dim iRecordsAffected As Integer
        Dim pesspObject As ODBCUtil.ODBCUtil
        Dim pessConnection As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim PessConStr As String
        Dim insert_query As String
        Dim Utility_id As Integer
        ' SaveCode writes the encoded E2 block for this panel id through UpdateE2 once the
        ' conversion has succeeded.
        Dim SaveCode As DATASERVICESLib.MigrateAccount

        DUPLICATE_USER_CODE_FOUND = False
        boolForDuplicateuserCode = False
        duplicate_alpha_word_found = False
        ' Migrate keeps this 0 unless execution reaches Bye, where it is set to -1 whatever
        ' ChangePanelType returns. An encoding failure jumps past Bye and leaves the 0 in place.
        Migrate = 0
        ' saved_panel_type_rev_id keeps the old revision for choosing rules below and for
        ' restoring mPanelTypeRevId if encoding fails.
        saved_panel_type_rev_id = mPanelTypeRevId
        ' The comparison uses mPanelTypeRevId before anything in this method changes it. Migrating
        ' to the revision the account already has is therefore refused before any view is read or
        ' any data is touched.
        If mPanelTypeRevId = new_panel_type_rev_id Then
            Err.Raise(801)
        End If
        ' strE2 receives the SAVED view's data; when it holds none there is nothing to convert.
        enc_return = ViewToE2Field("SAVED", strE2)

        ' The return code of ViewToE2Field is kept but not tested here. Only the content of strE2
        ' decides between the conversion path and the type-change-only path.
        If e2Data_exists(strE2) Then
            ' The SAVED view contains some data for this panel, Use these values 
            enc_return = ViewData("SAVED", rsE2)
            ' rsE2 and rsSaved are two recordsets over the same SAVED view. rsSaved can stay on
            ' the alpha-word flag rows while rsE2 walks the values.
            enc_return = ViewData("SAVED", rsSaved)
            ' If the view came back as another one, the operator is told which view it was, and
            ' the migration continues with that data.
            If mCurrentView <> "SAVED" Then
                ' The message is built from two I18N entries, 9 and 10, with the name of the view
                ' actually loaded placed between them.
                MsgBox(Internationalization.I18N(9, "E2 Data was corrupt.  Using ") & currentView & Internationalization.I18N(10, " data."))
            End If
            ' A nonzero intSavedData makes Saving_data encode and store the converted data.
            intSavedData = -1
            ' mRecPanelFeatures supplies the saved-side vb_start, length and repeat count for
            ' every feature below.
            If (mRecPanelFeatures Is Nothing) Then
                ' A new Recordset is created and then replaced at once by PT.panelFeatures(0). The
                ' feature list of the account's current panel type is therefore what supplies the
                ' saved-side vb_start, length and repeat counts.
                mRecPanelFeatures = New ADODB.Recordset
                mRecPanelFeatures = PT.panelFeatures(0)
            End If
        Else
            ' With no saved data only the panel type changes. Bye calls ChangePanelType, and no
            ' history entry is written.
            intSavedData = 0
            ' The member changes here without any encoding. At Bye1 it then differs from PT's
            ' revision, which triggers set_PanelTypeInfo for the new type.
            mPanelTypeRevId = new_panel_type_rev_id
            GoTo Bye
        End If

        lngIndex = 0
        ' 21 history slots are made here. Saving_data later shrinks the array with ReDim Preserve
        ' to the entries actually used.
        ReDim objProps(20)
        oPanelType = New PTServerDNET.clsPanelType
        ' get_PanelType loads the target revision. Its panel_name_id, panel_rev, panel_Type_rev_id
        ' and feature list drive every rule below, just as PT's fields do for the source side.
        target_pnl_type = oPanelType.get_PanelType(new_panel_type_rev_id)
        oPanelType = Nothing
        ' The question is asked only for target 553. zones_migration stays False otherwise, so on
        ' 552 fire, supervisory and waterflow points are disabled.
        If (target_pnl_type.panel_name_id = 553) Then
            ' The answer is taken once per migration. It then applies to every fire, supervisory
            ' and waterflow point converted in the gfid 131 zone pass, and to the gfid 1199 marks
            ' written for fire and waterflow zones.
            If (MsgBoxResult.Yes = MsgBox("Do you want to migrate Fire, Supervisory and WaterFlow Zones?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, DOWNLOAD_CAPTION)) Then
                zones_migration = True
            Else
                zones_migration = False
            End If

        End If


        ' ALPHA_WORD_DICT maps a saved alpha word number to the target's number, and a mapped
        ' value of -1 marks a word the target lacks. For the 423 group it is loaded only when
        ' PT.panel_rev is below 3. In every other case it stays empty and word numbers pass
        ' through unchanged.
        Select Case target_pnl_type.panel_name_id
            Case 409, 410, 413
                ALPHA_WORD_DICT = LoadAlphaWordMapping_BP()
            Case 428, 540
                ALPHA_WORD_DICT = LoadAlphaWordMapping_FBP()
            Case 423, 424, 427, 438
                If PT.panel_rev < 3 Then
                    ALPHA_WORD_DICT = LoadAlphaWordMapping_L5000_5100()
                End If
        End Select


        ' Without a target feature list nothing can be built, so 802 is raised before any data is
        ' changed.
        If (target_pnl_type.panelFeatures(0) Is Nothing) Then
            Err.Raise(802)
        End If

        ' rsPnlFeature supplies the per-feature metadata for the walk: gfid, repeat count, length,
        ' start and default value. The values that are actually written live in rs, which is
        ' decoded from this same list below.
        rsPnlFeature = New ADODB.Recordset
        ' rs is the target layout decoded from the target feature list. Every conversion writes
        ' into it, and Saving_data encodes it with create_compare_e2.
        rsPnlFeature = target_pnl_type.panelFeatures(0)
        ' The old and new name/revision texts are kept for the history entry at Saving_data.
        pnl_status_uv = PT.panel_name_rev_text
        unit_type_uv = target_pnl_type.panel_name_rev_text

        objE2 = New E2Utility.clsE2
        rs = New ADODB.Recordset
        ' decode turns the target feature list into rows addressed by gfid and index, each with a
        ' value field. Every Filter and Find in this method uses those three names. Rows hold the
        ' target's decoded values until a rule overwrites them, so anything not converted keeps
        ' what decode gave it.
        rs = objE2.decode(rsPnlFeature)

        ' These Field objects are bound once and never fetched again. Reading .Value always gives
        ' the row the owning recordset's cursor is on at that moment. vbstartSav, vbtypeSav and
        ' repeatSav follow mRecPanelFeatures, so they only mean something after the Find on
        ' strWhere below has landed on a row.
        vbstartSav = mRecPanelFeatures.Fields("vb_start")
        vbtypeSav = mRecPanelFeatures.Fields("vb_type_length")
        repeatSav = mRecPanelFeatures.Fields("repeat_count")
        ' source_value and saved_index follow rsE2's cursor, and valsav follows rsSaved's. Every
        ' conversion below picks the saved value by moving rsE2 with Find, then picks the target
        ' row by moving rs, then writes zone_status. If those Finds are reordered, or a write
        ' comes before the rs Find, the value lands on whatever row rs was left on.
        source_value = rsE2.Fields("value")
        saved_index = rsE2.Fields("index")
        valsav = rsSaved.Fields("value")

        zero_value = False
        Select Case target_pnl_type.panel_name_id
            Case 409, 410, 413
                zero_value = True
        End Select
        boolForDuplicateuserCode = False
        Select Case saved_panel_type_rev_id
            Case 499, 529, 550, 617, 619
                Select Case intLen
                    Case 131, 849, 852
                        boolForDuplicateuserCode = True
                End Select
        End Select


        ' CountryId selects the checked write path in the generic copy at the end of the feature
        ' loop.
        CountryId = False

        Select Case target_pnl_type.panel_name_id
            Case 409, 410, 413, 428, 540
                CountryId = True
        End Select

        ' nNewFiled is the per-user slot count for 552 and 553 targets: 8 for the listed
        ' multi-part sources, 4 for 147 and 344, and -1 otherwise. It is written to gfid 929 and
        ' bounds the 753, 879 to 882 and 3631 conversions.
        nNewFiled = -1

        Select Case target_pnl_type.panel_name_id
            Case 552, 553
                Select Case PT.panel_name_id
                    Case 137, 143, 146, 302, 303, 304, 345
                        'For Multipart
                        nNewFiled = 8
                    Case 147, 344
                        nNewFiled = 4
                End Select
        End Select
        ' pid, repeatFld, vbtype, vbstart and defaultVal are bound once, before MoveFirst. Each
        ' read inside the loop therefore returns the metadata of the feature the walk is currently
        ' on. Several cases read target rows written for earlier gfids, so the order of this list
        ' decides what those cases see.
        With rsPnlFeature
            pid = .Fields("global_feature_id")
            repeatFld = .Fields("repeat_count")
            vbtype = .Fields("vb_type_length")
            vbstart = .Fields("vb_start")
            defaultVal = .Fields("default_value")
            .MoveFirst()
            ' One pass of this loop handles one target feature. Each branch that finishes its work
            ' jumps to Continue_next, which clears all filters before moving to the next feature.
            While Not .EOF

                ' Target features with vb_start -2 take nothing from the saved data and keep their
                ' decoded values.
                If vbstart.Value = -2 Then

                Else
                    ' The gfid is copied into intLen before any rule runs. Later code reads pid
                    ' only through this copy.
                    intLen = pid.Value
                    Select Case intLen
                        ' These gfids are never migrated; the target keeps its decoded values.
                        Case 1089 To 1092, 1129, 1131, 1132, 1374 To 1381, 1967 To 1975
                            GoTo Continue_next
                    End Select
                    ' Both flags are reset for each feature; only the rules below turn them on.
                    boolForDuplicateuserCode = False
                    use_default_value = False
                    ' These rules depend on the saved revision rather than the saved panel name.
                    ' They only set flags or skip gfids; the conversion itself happens further
                    ' down.
                    Select Case saved_panel_type_rev_id
                        Case 874, 359, 419, 467, 532, 796, 852
                            Select Case intLen
                                Case 932
                                    If new_panel_type_rev_id = 925 Then
                                        use_default_value = True
                                    End If
                                Case 2271, 2423
                                    ' For these saved revisions, gfids 2271, 2423 and 3680 are not
                                    ' migrated.
                                    GoTo Continue_next
                                Case 3680
                                    GoTo Continue_next
                                Case 367
                                    If (359 = saved_panel_type_rev_id And new_panel_type_rev_id = 925) Then
                                        use_default_value = True
                                    End If
                            End Select
                        ' For these saved revisions, gfids 131, 849 and 852 turn on a check in the
                        ' CountryId copy. Any value whose numeric value is 14 is then left
                        ' unwritten.
                        Case 499, 529, 550, 617, 619
                            Select Case intLen
                                Case 131, 849, 852
                                    boolForDuplicateuserCode = True
                            End Select
                    End Select
                    ' 3686 and 3687 are not copied to target 259. The relay conversion fills them
                    ' from gfid 131 when panel_rev is 3 or more.
                    If (intLen = 3686 Or intLen = 3687) And (target_pnl_type.panel_name_id = 259) Then
                        GoTo Continue_next
                    End If
                    ' lngFinal_saved_vbstart takes the saved metadata from another gfid and forces
                    ' the feature in range even when it has no saved row of its own.
                    ' lngSpecificIndex takes both metadata and values from another gfid, but that
                    ' gfid must exist. -1 means no override. With lngFinal_saved_vbstart, values
                    ' come from the other gfid only where a case below refilters rsE2 to it.
                    lngFinal_saved_vbstart = -1
                    lngSpecificIndex = -1

                    ' From source 231 to 178 or 286, gfid 1910 takes its repeat count and length
                    ' from saved gfid 1033. The override forces the feature into range even when
                    ' the saved panel has no 1910 row. The 1910 case below then reads the value
                    ' itself from 1033.
                    If (PT.panel_name_id = 231) And (target_pnl_type.panel_name_id = 178 Or target_pnl_type.panel_name_id = 286) And intLen = 1910 Then
                        lngFinal_saved_vbstart = 1033
                    End If

                    ' For 552 and 553 targets, gfid 862 is sized from saved 404 and gfid 6860 from
                    ' saved 2217, and 877 is never migrated. The 862 and 6860 cases below refilter
                    ' rsE2 to read those source gfids.
                    If (target_pnl_type.panel_name_id = 552) Or (target_pnl_type.panel_name_id = 553) Then
                        Select Case intLen
                            Case 862
                                lngFinal_saved_vbstart = 404
                            Case 877
                                GoTo Continue_next
                            Case 6860
                                lngFinal_saved_vbstart = 2217
                        End Select

                        ' From the listed multi-part sources, 880 and 882 take both their metadata
                        ' and their values from saved 879 and 881. Each saved gfid of a pair
                        ' therefore feeds two target gfids.
                        If intLen = 880 Or intLen = 882 Then
                            If PT.panel_name_id = 137 Or PT.panel_name_id = 143 Or PT.panel_name_id = 146 Or PT.panel_name_id = 147 Or PT.panel_name_id = 302 Or PT.panel_name_id = 303 Or PT.panel_name_id = 304 Or PT.panel_name_id = 344 Or PT.panel_name_id = 345 Then
                                If intLen = 880 Then
                                    lngSpecificIndex = 879
                                Else
                                    lngSpecificIndex = 881
                                End If
                            End If
                        End If
                    End If


                    ' From source 118 to 286, target 766 is sized from saved 1164 and 763 from
                    ' saved 230. The 118 cases for 766 and 763 switch rsE2 to those same gfids to
                    ' read the values.
                    If target_pnl_type.panel_name_id = 286 And PT.panel_name_id = 118 Then
                        If intLen = 766 Then
                            lngFinal_saved_vbstart = 1164
                        ElseIf intLen = 763 Then
                            lngFinal_saved_vbstart = 230
                        End If
                    End If

                    ' gfid 929 index 1 gets nNewFiled for 552 and 553 targets. This happens before
                    ' the range check, so it is written even when the saved panel lacks gfid 929.
                    ' When the saved panel has it, the generic copy below writes the saved value
                    ' over it.
                    If intLen = 929 And (target_pnl_type.panel_name_id = 552 Or target_pnl_type.panel_name_id = 553) Then
                        rs.Filter = FilterGroupEnum.adFilterNone
                        rs.Filter = "gfid = '" & intLen & "'"
                        ' Only rs needs positioning here. The saved row found at index 1 is not
                        ' read for this write.
                        rsE2.Find("index = 1")
                        rs.Find("index = 1")
                        ' zone_status is rebound to rs here so that the write goes to gfid 929
                        ' index 1. It is rebound again in the range check before any other write
                        ' for this feature.
                        zone_status = rs.Fields("value")
                        If Not rs.EOF Then
                            zone_status.Value = nNewFiled
                        End If
                    End If


                    ' strWhere picks the saved feature row whose repeat count and length drive
                    ' this feature.
                    If lngFinal_saved_vbstart > 0 Then
                        ' CInt turns the Short override into the whole number used in the
                        ' criterion, for example "global_feature_id = 404" when 862 is sized from
                        ' saved 404.
                        strWhere = "global_feature_id = " & CInt(lngFinal_saved_vbstart)
                    ElseIf lngSpecificIndex > 0 Then
                        strWhere = "global_feature_id = " & lngSpecificIndex
                    Else
                        strWhere = "global_feature_id = " & CStr(intLen)
                    End If

                    ' MoveFirst makes Find search the whole saved feature list. Without it, a gfid
                    ' whose row lies before the previous feature's row would not be found. The
                    ' feature would then be treated as absent from the saved panel and skipped.
                    mRecPanelFeatures.MoveFirst()
                    mRecPanelFeatures.Find(strWhere)

                    ' out_range -1 means convert. A feature missing from the saved list is skipped
                    ' unless lngFinal_saved_vbstart forced it in.
                    If lngFinal_saved_vbstart > 0 Then
                        out_range = -1
                    ElseIf mRecPanelFeatures.EOF Then
                        out_range = 0
                    ElseIf vbstartSav.Value = -2 And vbstart.Value = -2 Then
                        out_range = 0
                    Else
                        out_range = -1
                    End If
                    If out_range = -1 Then
                        'set the value into  the writing record
                        ''' make range check
                        lngRepeatDiff = repeatFld.Value - repeatSav.Value
                        If (lngRepeatDiff > 0) Then
                            lngactual_repeat = repeatSav.Value
                        Else
                            lngactual_repeat = repeatFld.Value
                        End If
                        ' nValueLen is the shorter of the two lengths, and intOutLen is -1 when
                        ' the target is shorter, which turns on Left truncation. When
                        ' vb_type_length is not positive, both keep the values from the previous
                        ' feature.
                        If vbtype.Value > 0 Then

                            nTargetLen = Math.Abs(vbtype.Value)
                            nSavedLen = Math.Abs(vbtypeSav.Value)

                            ' When the target length equals the saved length, intOutLen is 0 and
                            ' values are copied whole. Truncation only happens when the target is
                            ' strictly shorter.
                            If nTargetLen >= nSavedLen Then
                                nValueLen = nSavedLen
                                intOutLen = 0
                            Else
                                nValueLen = nTargetLen
                                intOutLen = -1
                            End If

                        End If

                        ' The installation path is read once per converted feature from the
                        ' InstallationInfo section. The literal default is used when the key is
                        ' missing.
                        iniFile = New SystemUtilityDNET.clsIniFile
                        temp_path = iniFile.ini_get("InstallationInfo", "InstalledPath", "C:\Program Files\Honeywell\Compass20")
                        ' The audit log path is
                        ' <InstalledPath>\Storage\<Receiver_Group>_<account_number>.txt, one file
                        ' per account.
                        temp_path = temp_path & "\Storage\" & Receiver_Group & "_" & account_number & ".txt"
                        If Not iniFile Is Nothing Then
                            iniFile = Nothing
                        End If
                        ' Setting Filter puts the cursor on the first matching row, and Find
                        ' searches forward from the current row. Most loops below therefore depend
                        ' on visiting indexes in rising order. When a wanted index lies behind the
                        ' cursor, Find leaves the recordset at EOF, which is why several places
                        ' retry with adSearchBackward.
                        rsE2.Filter = FilterGroupEnum.adFilterNone
                        If lngSpecificIndex > 0 Then
                            ' With lngSpecificIndex set, the values come from the other gfid while
                            ' rs stays on the feature's own gfid. Saved 879 rows are written into
                            ' target 880 at the same indexes, for example.
                            rsE2.Filter = "gfid = '" & lngSpecificIndex & "'"
                        Else
                            rsE2.Filter = "gfid = '" & intLen & "'"
                        End If
                        rs.Filter = FilterGroupEnum.adFilterNone
                        ' rs is filtered to the feature's own gfid. Every forward Find on it below
                        ' therefore starts from that gfid's first target row.
                        rs.Filter = "gfid = '" & intLen & "'"
                        ' zone_status is the value field of rs and is rebound for every feature.
                        ' All writes in this method go through it, so the target row is whichever
                        ' row rs is on when the assignment runs, under whatever filter rs has
                        ' then. Any branch that switches rs to another gfid must switch back
                        ' before the next write that expects the feature's own gfid.
                        zone_status = rs.Fields("value")
                        index = rs.Fields("index")

                        ' Source-specific rules follow. A case that finishes its gfid jumps to
                        ' Continue_next. A case that only skips some gfids, or has no branch for
                        ' this gfid, falls through to the alpha-flag setup and the generic copy
                        ' below.
                        Select Case PT.panel_name_id
                            Case 118
                                Select Case intLen
                                    Case 837  ' Walk test Language 
                                        ' Three saved flags make one target word. For i = 1, 4, 7
                                        ' and so on, the values at i, i + 1 and i + 2 become bits
                                        ' 0, 1 and 2. For example, saved -1, 0, -1 at indexes 4,
                                        ' 5, 6 gives 1 + 0 + 4 = 5 for word 2. The last pass
                                        ' starts at i = 127, word 43.
                                        For i = 1 To 129 Step 3
                                            rsE2.Find("index = " & i)

                                            ' The cursor can already be past index i, so a forward
                                            ' miss is retried backward.
                                            If rsE2.EOF Then
                                                rsE2.Find("index = " & i, , SearchDirectionEnum.adSearchBackward)
                                            End If
                                            ' Abs turns the -1 of a set flag into 1, so the
                                            ' weighted sum stays between 0 and 7.
                                            rstmp = Math.Abs(CInt(source_value.Value.ToString()))
                                            ' Find starts at the current row, which the previous
                                            ' Find left on index i. The searches for i + 1 and i +
                                            ' 2 therefore lie ahead and need no backward retry.
                                            rsE2.Find("index = " & CStr(i + 1))
                                            rstmp4 = Math.Abs(CInt(source_value.Value.ToString()))
                                            rsE2.Find("index = " & CStr(i + 2))
                                            rstmp5 = Math.Abs(CInt(source_value.Value.ToString()))

                                            intLangValue = rstmp + (rstmp4 * 2) + (rstmp5 * 4)
                                            intWordIndex = 0
                                            intRemainder = 0
                                            ' i is always one more than a multiple of 3, so
                                            ' DivRem(i, 3) + 1 equals (i + 2) / 3. For example, i
                                            ' = 1 gives word 1 and i = 118 gives word 40.
                                            intWordIndex = System.Math.DivRem(i, 3, intRemainder) + 1

                                            ' Words 39 to 41 land at target indexes 65 to 67, and
                                            ' words 42 and 43 are dropped. Every other word keeps
                                            ' its number.
                                            Select Case intWordIndex
                                                Case 39, 40, 41
                                                    intWordIndex = intWordIndex + 26
                                                Case 42, 43
                                                    GoTo Next_i
                                            End Select
                                            ' rs stays filtered to 837, and the target word
                                            ' indexes rise through the loop: 1 to 38 in place,
                                            ' then 65 to 67. A forward Find is enough to reach
                                            ' each one.
                                            rs.Find("index = " & CStr(intWordIndex))
                                            zone_status.Value = intLangValue
Next_i:
                                        Next
                                        GoTo Continue_next

                                    Case 401 ' zone_name_language
                                        rsE2.Find("index = 1")
                                        ' For this gfid, rsE2 is positioned but its value is never
                                        ' read. The target row gets a fixed text regardless of
                                        ' what the saved panel held.
                                        rs.Find("index = 1")
                                        If Not rs.EOF Then
                                            zone_status.Value = "FFFFFFFF"
                                        End If
                                        GoTo Continue_next

                                    Case 1292
                                        ' Positive saved values become 1; zero and negative values
                                        ' are copied.
                                        For intYear = 1 To lngactual_repeat
                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & intYear)
                                            If Not rs.EOF Then
                                                If source_value.Value > 0 Then
                                                    zone_status.Value = 1
                                                Else
                                                    zone_status.Value = source_value.Value
                                                End If
                                            End If
                                        Next
                                        GoTo Continue_next
                                    ' Positive saved values become -1; zero and negative values
                                    ' are copied.
                                    Case 363, 843
                                        rsE2.Find("index = 1")
                                        rs.Find("index = 1")
                                        If Not rs.EOF Then
                                            If source_value.Value > 0 Then
                                                zone_status.Value = -1
                                            Else
                                                zone_status.Value = source_value.Value
                                            End If
                                        End If
                                        GoTo Continue_next
                                    Case 367
                                        rsE2.Find("index = 1")
                                        rs.Find("index = 1")
                                        ' Saved 0 becomes 2, and anything else becomes 1.
                                        If source_value.Value = 0 Then
                                            zone_status.Value = 2
                                        Else
                                            zone_status.Value = 1
                                        End If
                                        GoTo Continue_next
                                    Case 869
                                        ' Each saved serial string, up to 10 characters, is spread
                                        ' over a block of 10 indexes, one character code per
                                        ' index; entry n starts at (n - 1) * 10 + 1. For example,
                                        ' entry 3 "AB12" writes 65, 66, 49, 50 to indexes 21 to 24
                                        ' and writes 4 to gfid 2663 index 3. Blank entries are
                                        ' skipped and longer strings are cut to 10 characters.
                                        For intYear = 1 To lngactual_repeat
                                            rsE2.Find("index = " & intYear)
                                            If source_value.Value.ToString().Trim().Length > 0 Then
                                                ConvertedSerialno = (intYear - 1) * 10
                                                arrSerialChars = source_value.Value.ToString().Trim().ToCharArray()
                                                If source_value.Value.ToString().Trim().Length <= 10 Then
                                                    lngNoOfEntries = source_value.Value.ToString().Trim().Length
                                                Else
                                                    lngNoOfEntries = 10
                                                End If

                                                For intMonth = 0 To lngNoOfEntries - 1
                                                    ' Each character index in a block is higher than the
                                                    ' one before it. The forward Find therefore lands on
                                                    ' each of the up to ten positions in turn.
                                                    rs.Find("index = " & CStr(ConvertedSerialno + intMonth + 1))
                                                    zone_status.Value = Asc(arrSerialChars(intMonth))
                                                Next

                                                ' Switching rs to gfid 2663 and back also puts the
                                                ' cursor on the first 869 row, so the next entry's
                                                ' forward Finds start from the top.
                                                rs.Filter = "gfid = '2663'"
                                                rs.Find("index = " & CStr(intYear))
                                                zone_status.Value = lngNoOfEntries
                                                rs.Filter = "gfid = '869'"

                                            End If
                                            ' After a blank entry, this Find keeps rs at index
                                            ' intYear. The next entry's block starts at intYear *
                                            ' 10 + 1, which still lies ahead, so its forward Finds
                                            ' succeed.
                                            rs.Find("index = " & CStr(intYear))
                                        Next
                                        GoTo Continue_next
                                    Case 131, 762, 763
                                        ' Index remap: 1 to 8 stay, 9 to 38 move up by one (763
                                        ' keeps them in place), 39 to 41 go to the last three
                                        ' target indexes, and anything above 41 is dropped. With a
                                        ' target repeat of 64, 9 goes to 10, 39 to 62 and 41 to
                                        ' 64.
                                        For intYear = 1 To lngactual_repeat
                                            ' 763 reads its saved values from gfid 230.
                                            If intLen = 763 Then
                                                rsE2.Filter = FilterGroupEnum.adFilterNone
                                                ' Setting the filter again on every pass puts the
                                                ' rsE2 cursor back on the first gfid 230 row. The
                                                ' forward Find for intYear therefore always starts
                                                ' from the top.
                                                rsE2.Filter = "gfid = '230'"
                                            End If
                                            rsE2.Find("index = " & intYear)
                                            intTargetIndex = 0

                                            If intYear > 8 And intYear <= 38 And Not (intLen = 763) Then
                                                intTargetIndex = intYear + 1
                                            ElseIf intYear = 39 Then
                                                intTargetIndex = repeatFld.Value - 2
                                            ElseIf intYear = 40 Then
                                                intTargetIndex = repeatFld.Value - 1
                                            ElseIf intYear = 41 Then
                                                intTargetIndex = repeatFld.Value
                                            Else
                                                If intYear > 41 Then
                                                    GoTo Next_intYear
                                                End If
                                                intTargetIndex = intYear
                                            End If
                                            ' 762 values are stored one higher; the increment is
                                            ' made on the rsE2 row itself.
                                            If intLen = 762 Then
                                                source_value.Value += 1
                                            End If

                                            ' Saved index 39 jumps far ahead in the target, and 40
                                            ' and 41 follow it. The backward retry covers any
                                            ' target index the cursor has already passed.
                                            rs.Find("index = " & CStr(intTargetIndex))
                                            If rs.EOF Then
                                                rs.Find("index = " & CStr(intTargetIndex), , SearchDirectionEnum.adSearchBackward)
                                            End If
                                            zone_status.Value = source_value.Value
Next_intYear:
                                        Next

                                        GoTo Continue_next
                                    Case 862, 863, 864
                                        ' Remap: 9 goes to repeat - 4, 41 to 43 go to the last
                                        ' three indexes, and the rest stay. With a target repeat
                                        ' of 48, 9 goes to 44, 41 to 46 and 43 to 48.
                                        For intYear = 1 To lngactual_repeat
                                            rsE2.Find("index = " & intYear)
                                            intTargetIndex = 0
                                            If intYear = 41 Then
                                                intTargetIndex = repeatFld.Value - 2
                                            ElseIf intYear = 42 Then
                                                intTargetIndex = repeatFld.Value - 1
                                            ElseIf intYear = 43 Then
                                                intTargetIndex = repeatFld.Value
                                            ElseIf intYear = 9 Then
                                                intTargetIndex = repeatFld.Value - 4
                                            Else
                                                intTargetIndex = intYear
                                            End If

                                            ' After saved index 9 has written near the end of the
                                            ' target list, index 10 lies behind the cursor. The
                                            ' forward Find misses, and the backward retry finds
                                            ' it. Index 11 onward then proceed forward again.
                                            rs.Find("index = " & CStr(intTargetIndex))
                                            If rs.EOF Then
                                                rs.Find("index = " & CStr(intTargetIndex), , SearchDirectionEnum.adSearchBackward)
                                            End If
                                            zone_status.Value = source_value.Value
                                        Next
                                        GoTo Continue_next

                                    Case 766
                                        ' Saved values come from gfid 1164 and land 9 indexes
                                        ' higher, so index 1 goes to 10. Values 1, 2 and 6 become
                                        ' 2, 0 and 5; others are copied.
                                        intTargetIndex = 0
                                        rsE2.Filter = FilterGroupEnum.adFilterNone
                                        rsE2.Filter = "gfid = 1164"

                                        For intYear = 1 To lngactual_repeat
                                            rsE2.Find("index = " & intYear)
                                            intTargetIndex = intYear + 9

                                            ' Target indexes rise with intYear, from 10 to
                                            ' lngactual_repeat + 9. The forward Find needs no
                                            ' retry here.
                                            rs.Find("index = " & CStr(intTargetIndex))
                                            Select Case source_value.Value
                                                Case 1
                                                    zone_status.Value = 2
                                                Case 2
                                                    zone_status.Value = 0
                                                Case 6
                                                    zone_status.Value = 5
                                                Case Else
                                                    zone_status.Value = source_value.Value
                                            End Select
                                        Next
                                        GoTo Continue_next
                                    Case 759, 760
                                        ' Saved gfid 1171 at the same index gives the target
                                        ' index, and 0 there means unused and is skipped. For 760
                                        ' the target index is that number minus 8. For 759 the
                                        ' value is remapped 1 to 3, 2 to 1 and 3 to 2.
                                        intTargetIndex = 0
                                        rstmp3 = 0
                                        For intYear = 1 To lngactual_repeat
                                            rsE2.Find("index = " & intYear)
                                            ' The saved value must be copied into rstmp3 before
                                            ' rsE2 is refiltered to gfid 1171. After that,
                                            ' source_value reflects the 1171 row instead.
                                            rstmp3 = source_value.Value
                                            rsE2.Filter = FilterGroupEnum.adFilterNone
                                            rsE2.Filter = "gfid = 1171"
                                            rsE2.Find("index = " & intYear)
                                            intTargetIndex = source_value.Value
                                            If intTargetIndex = 0 Then
                                                ' On the skip path the filter also returns to the
                                                ' feature's gfid. The next pass then reads the
                                                ' feature's own saved row from the first record.
                                                rsE2.Filter = FilterGroupEnum.adFilterNone
                                                rsE2.Filter = "gfid = " & CStr(intLen)
                                                GoTo Next_intYear2
                                            End If
                                            If intLen = 760 Then
                                                intTargetIndex = source_value.Value - 8
                                            Else
                                                Select Case rstmp3
                                                    Case 1
                                                        rstmp3 = 3
                                                    Case 2
                                                        rstmp3 = 1
                                                    Case 3
                                                        rstmp3 = 2
                                                End Select
                                            End If

                                            ' The target index comes from saved gfid 1171 data and
                                            ' need not rise from one pass to the next. A forward
                                            ' miss is therefore retried backward.
                                            rs.Find("index = " & CStr(intTargetIndex))
                                            If rs.EOF Then
                                                rs.Find("index = " & CStr(intTargetIndex), , SearchDirectionEnum.adSearchBackward)
                                            End If
                                            zone_status.Value = rstmp3
                                            ' Going back to the feature's own gfid also puts the
                                            ' cursor on its first row before the next index.
                                            rsE2.Filter = FilterGroupEnum.adFilterNone
                                            rsE2.Filter = "gfid = " & CStr(intLen)
Next_intYear2:
                                        Next

                                        GoTo Continue_next
                                    ' User codes shift up one index. Target 1 takes saved gfid 1,
                                    ' and saved gfid 2 index n - 1 goes to target n, which is why
                                    ' the loop runs to lngactual_repeat + 1.
                                    Case 2
                                        For intYear = 1 To lngactual_repeat + 1

                                            If intYear = 1 Then
                                                rsE2.Filter = FilterGroupEnum.adFilterNone
                                                rsE2.Filter = "gfid = 1"
                                                ' On the first pass both cursors sit on the first
                                                ' row of their freshly set filters, so no Find is
                                                ' needed.
                                                zone_status.Value = source_value.Value
                                            Else
                                                rsE2.Filter = FilterGroupEnum.adFilterNone
                                                rsE2.Filter = "gfid = 2"
                                                rsE2.Find("index = " & intYear - 1)

                                                rs.Find("index = " & intYear)
                                                zone_status.Value = source_value.Value

                                                ' For a non-empty code, gfid 755 gets 1 for users 2
                                                ' to 15 and 2 above 15. gfid 753 gets 8 for users 2
                                                ' to 13 and above 15, except 2 for users 14 and 28
                                                ' and 3 for users 15 and 29.
                                                If Not (source_value.Value = "") Then
                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                    rs.Filter = "gfid = 755"

                                                    rs.Find("index = " & intYear)
                                                    If intYear > 15 Then
                                                        zone_status.Value = 2
                                                    ElseIf intYear > 1 And intYear <= 15 Then
                                                        zone_status.Value = 1
                                                    End If
                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                    rs.Filter = "gfid = 753"

                                                    rs.Find("index = " & intYear)
                                                    If intYear > 1 And intYear <= 13 Then
                                                        zone_status.Value = 8
                                                    ElseIf intYear = 14 Or intYear = 28 Then
                                                        zone_status.Value = 2
                                                    ElseIf intYear = 15 Or intYear = 29 Then
                                                        zone_status.Value = 3
                                                    ElseIf intYear > 15 Then
                                                        zone_status.Value = 8
                                                    End If
                                                End If
                                            End If
                                            ' Both filters are reset on every pass, so each pass
                                            ' searches from the first row and the order of indexes
                                            ' does not matter.
                                            rsE2.Filter = FilterGroupEnum.adFilterNone
                                            rsE2.Filter = "gfid = " & CStr(intLen)
                                            rs.Filter = FilterGroupEnum.adFilterNone
                                            rs.Filter = "gfid = " & CStr(intLen)
                                        Next
                                        GoTo Continue_next

                                End Select

                            Case 406, 414, 415, 416, 422 ' compass_alarmg
                                Select Case intLen
                                    Case 1161 'port_open_cont_dev
                                        rsE2.Find("index = 1")
                                        rs.Find("index = 1")
                                        If Not rs.EOF Then
                                            ' Target revision 948 always gets 2.
                                            If (target_pnl_type.panel_Type_rev_id = 948) Then
                                                zone_status.Value = 2
                                            Else
                                                zone_status.Value = source_value.Value
                                            End If
                                        End If
                                        GoTo Continue_next
                                    Case 3039
                                        rsE2.Find("index = 1")
                                        rs.Find("index = 1")
                                        If Not rs.EOF Then
                                            ' Saved values above 12 are offset by 64985, so 13
                                            ' becomes 64998; values up to 12 are copied.
                                            If source_value.Value > 12 Then
                                                zone_status.Value = source_value.Value + 64985
                                            Else
                                                zone_status.Value = source_value.Value
                                            End If
                                        End If
                                        GoTo Continue_next
                                    Case 131, 230, 1164, 6727, 6730
                                        ' Indexes above 79 move up by 6, so saved 80 goes to 86.
                                        intCount = 0
                                        For intYear = 1 To lngactual_repeat
                                            ' intCount is not reset inside the loop, so once
                                            ' intYear passes 79 every later index is shifted by 6.
                                            ' Target indexes 80 to 85 are never written by this
                                            ' loop and keep their decoded values.
                                            If intYear > 79 Then
                                                intCount = 6
                                            End If
                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & CStr(intYear + intCount))
                                            zone_status.Value = source_value.Value
                                        Next
                                        GoTo Continue_next
                                    Case 864
                                        intCount = 0
                                        For intYear = 1 To lngactual_repeat
                                            If intYear > 79 Then
                                                intCount = 6
                                            End If
                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & CStr(intYear + intCount))
                                            ' Word numbers in these groups are shifted by fixed
                                            ' amounts: 714 becomes 849, 720 becomes 856, 736
                                            ' becomes 876 and 781 becomes 848. Others are copied.
                                            Select Case source_value.Value
                                                Case 714, 715, 716, 717, 719
                                                    zone_status.Value = source_value.Value + 135
                                                Case 720, 722, 723, 724, 725, 726, 728, 730, 731, 732, 733
                                                    zone_status.Value = source_value.Value + 136
                                                Case 736, 737, 738
                                                    zone_status.Value = source_value.Value + 140
                                                Case 781
                                                    zone_status.Value = source_value.Value + 67
                                                Case Else
                                                    zone_status.Value = source_value.Value
                                            End Select
                                        Next
                                        GoTo Continue_next
                                    Case 862, 863
                                        ' Target 438 keeps its decoded 862 and 863 values. Only
                                        ' 864 is converted for it in this group.
                                        If target_pnl_type.panel_name_id = 438 Then
                                            GoTo Continue_next
                                        End If
                                        intCount = 0
                                        For intYear = 1 To lngactual_repeat
                                            If intYear > 79 Then
                                                intCount = 6
                                            End If
                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & CStr(intYear + intCount))
                                            ' Below PT.panel_rev 3, word numbers go through
                                            ' ALPHA_WORD_DICT where it has an entry; numbers
                                            ' without one are copied.
                                            If PT.panel_rev < 3 Then
                                                ' The saved number is converted to text before the
                                                ' dictionary lookup, and the result is written as
                                                ' text. A word mapped to -1 is written as -1 here,
                                                ' whereas the CountryId copy leaves such a row as
                                                ' decoded.
                                                strtmp = CStr(source_value.Value)
                                                If ALPHA_WORD_DICT.ContainsKey(CInt(strtmp)) Then
                                                    strtmp = ALPHA_WORD_DICT.Item(CInt(strtmp))
                                                    zone_status.Value = strtmp
                                                Else
                                                    zone_status.Value = strtmp
                                                End If
                                            Else
                                                zone_status.Value = source_value.Value
                                            End If
                                        Next
                                        GoTo Continue_next
                                End Select
                            Case 259
                                Select Case intLen
                                    ' Target 259 from this source group gets the same fixed text
                                    ' for gfid 401 as the other zone-name cases. The saved value
                                    ' is not used.
                                    Case 401
                                        rsE2.Find("index = 1")
                                        rs.Find("index = 1")
                                        If Not rs.EOF Then
                                            zone_status.Value = "FFFFFFFF"
                                        End If
                                        GoTo Continue_next
                                End Select

                            ' For source 231, the rules are chosen by the target first and the
                            ' gfid second. Targets without a branch here fall through to the
                            ' generic copy.
                            Case 231 ' Relay
                                Select Case target_pnl_type.panel_name_id
                                    Case 178, 286
                                        Select Case intLen
                                            Case 401 ' zone_name_language
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If Not rs.EOF Then
                                                    zone_status.Value = "FFFFFFFF"
                                                End If
                                                GoTo Continue_next
                                            Case 897, 914
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                ' Stored one higher.
                                                If Not rs.EOF Then
                                                    zone_status.Value = source_value.Value + 1
                                                End If
                                                GoTo Continue_next

                                            Case 367 ' port_info_dev
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")

                                                ' Saved 0 becomes 2 when PT.panel_rev is 1 and the
                                                ' target is 286. Otherwise a target with panel_rev 1
                                                ' gets 0, and all other cases are copied.
                                                If PT.panel_rev = 1 And target_pnl_type.panel_name_id = 286 Then
                                                    If source_value.Value = 0 Then
                                                        zone_status.Value = 2
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                ElseIf target_pnl_type.panel_rev = 1 Then
                                                    zone_status.Value = 0
                                                Else
                                                    zone_status.Value = source_value.Value
                                                End If
                                                GoTo Continue_next
                                            Case 1910 ' user_inst_dev
                                                rsE2.Filter = FilterGroupEnum.adFilterNone
                                                ' gfid 1910 takes its value from saved gfid 1033,
                                                ' matching the override set for this pair above.
                                                rsE2.Filter = "gfid = '1033'"
                                                rsE2.Find("index = 1")
                                                rs.Find("index =1")
                                                If Not rs.EOF Then
                                                    zone_status.Value = source_value.Value
                                                End If
                                                GoTo Continue_next
                                        End Select

                                    ' For a 231 to 231 migration, port info 0 becomes 2 and other
                                    ' values are copied, but only from a revision 1 source. For
                                    ' later source revisions nothing is written, and the target
                                    ' keeps its decoded value.
                                    Case 231
                                        Select Case intLen
                                            Case 367
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If PT.panel_rev = 1 Then
                                                    If source_value.Value = 0 Then
                                                        zone_status.Value = 2
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                End If
                                                GoTo Continue_next
                                        End Select

                                    Case 184
                                        Select Case intLen
                                            Case 367
                                                rs.Find("index = 1")
                                                ' The target is set, to -1, only when PT.panel_rev
                                                ' is 1; otherwise it keeps its decoded value.
                                                If PT.panel_rev = 1 Then
                                                    zone_status.Value = -1
                                                End If
                                                GoTo Continue_next
                                            Case 392, 930
                                                ' Set to 7 without reading saved data.
                                                rs.Find("index = 1")
                                                zone_status.Value = 7
                                                GoTo Continue_next
                                        End Select
                                End Select
                            ' For source 178, only a 286 target has a rule, and only for gfid 367.
                            ' Everything else falls through to the generic copy.
                            Case 178
                                Select Case target_pnl_type.panel_name_id
                                    Case 286
                                        Select Case intLen
                                            Case 367
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If Not rs.EOF Then
                                                    ' Saved 0 becomes 2; otherwise PT.panel_rev 1 gives
                                                    ' 1, and later revisions are copied.
                                                    If source_value.Value = 0 Then
                                                        zone_status.Value = 2
                                                    ElseIf PT.panel_rev = 1 Then
                                                        zone_status.Value = 1
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                End If
                                                GoTo Continue_next
                                        End Select
                                End Select

                            ' Source 286 to target 178 has a rule only for gfid 367.
                            Case 286
                                Select Case target_pnl_type.panel_name_id
                                    Case 178
                                        Select Case intLen
                                            Case 367
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If Not rs.EOF Then
                                                    ' A target with panel_rev 1 gets -1; otherwise the
                                                    ' value is copied.
                                                    If target_pnl_type.panel_rev = 1 Then
                                                        zone_status.Value = -1
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                End If
                                                GoTo Continue_next
                                        End Select
                                End Select

                            ' Source 184 to target 231 converts gfid 367 and sets 392 and 930 to
                            ' 7. This mirrors the 231 to 184 rules above.
                            Case 184
                                Select Case target_pnl_type.panel_name_id
                                    Case 231
                                        Select Case intLen
                                            Case 367
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If Not rs.EOF Then
                                                    ' Saved 0 becomes 0 on target panel_rev 1 and 2 on
                                                    ' later revisions; any other value becomes 1.
                                                    If target_pnl_type.panel_rev = 1 Then
                                                        If source_value.Value = 0 Then
                                                            zone_status.Value = 0
                                                        Else
                                                            zone_status.Value = 1
                                                        End If
                                                    Else
                                                        If source_value.Value = 0 Then
                                                            zone_status.Value = 2
                                                        Else
                                                            zone_status.Value = 1
                                                        End If
                                                    End If
                                                End If
                                                GoTo Continue_next
                                            ' As for 231 to 184, these two gfids get 7 without
                                            ' reading saved data. No EOF check is made before the
                                            ' write.
                                            Case 392, 930
                                                rs.Find("index = 1")
                                                zone_status.Value = 7
                                                GoTo Continue_next
                                        End Select
                                End Select

                            ' Sources 13, 77, 188 and 208 have rules for targets 13 and 259 only.
                            ' For target 259 each gfid is tested in turn with If blocks rather
                            ' than a Select, so their order decides which block claims a gfid
                            ' first.
                            Case 13, 77, 188, 208
                                Select Case target_pnl_type.panel_name_id

                                    Case 13
                                        Select Case intLen
                                            Case 401 ' zone_name_language
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If Not rs.EOF Then
                                                    zone_status.Value = "FFFFFFFF"
                                                End If
                                                GoTo Continue_next
                                        End Select
                                    Case 259
                                        ' From target revision 3, day values outside 1 to 2 become
                                        ' 1.
                                        If target_pnl_type.panel_rev >= 3 And intLen = 890 Then
                                            For intYear = 1 To lngactual_repeat
                                                rsE2.Find("index = " & intYear)
                                                rs.Find("index = " & intYear)
                                                If source_value.Value < 1 Or source_value.Value > 2 Then
                                                    zone_status.Value = 1
                                                Else
                                                    zone_status.Value = source_value.Value
                                                End If
                                            Next
                                            GoTo Continue_next
                                        End If
                                        ' bWriteRec_1_to_1_without_RangeCheck is reset for every
                                        ' feature and set only for gfid 131 on a target of
                                        ' revision 3 or later. It only decides whether 3686 and
                                        ' 3687 are rebuilt after the relay remap; the remap itself
                                        ' runs either way.
                                        bWriteRec_1_to_1_without_RangeCheck = False

                                        If intLen = 131 And target_pnl_type.panel_rev >= 3 Then
                                            bWriteRec_1_to_1_without_RangeCheck = True
                                        End If

                                        ' Relay indexes mostly keep their number. 87, 89 and 90
                                        ' are dropped, and the rest of the tail moves: 88 to 195,
                                        ' 91 to 197, 93 and 94 to 201 and 202, 95 to 200, 96 to
                                        ' 203 and 97 to 193.
                                        If intLen = 131 Or intLen = 862 Or intLen = 863 Or intLen = 864 Or intLen = 763 Or intLen = 764 Then
                                            For intYear = 1 To lngactual_repeat
                                                ' intRelay_7_value is the offset added to the saved
                                                ' index, and it is 0 for indexes that keep their
                                                ' number. Each listed tail index has its own offset,
                                                ' so the target index is intYear plus that value.
                                                intRelay_7_value = 0

                                                Select Case intYear
                                                    Case 87, 89, 90
                                                        GoTo Next_relay
                                                    Case 88
                                                        intRelay_7_value = 107
                                                    Case 91
                                                        intRelay_7_value = 106
                                                    Case 93, 94
                                                        intRelay_7_value = 108
                                                    Case 95
                                                        intRelay_7_value = 105
                                                    Case 96
                                                        intRelay_7_value = 107
                                                    Case 97
                                                        intRelay_7_value = 96
                                                End Select

                                                rsE2.Find("index = " & intYear)
                                                ' A shifted index can lie behind the cursor (97 goes
                                                ' to 193 after 96 went to 203), hence the backward
                                                ' retry.
                                                rs.Find("index = " & CStr(intYear + intRelay_7_value))
                                                If Not rs.EOF Then
                                                    zone_status.Value = source_value.Value
                                                Else
                                                    rs.Find("index = " & CStr(intYear + intRelay_7_value), , SearchDirectionEnum.adSearchBackward)
                                                    If Not rs.EOF Then
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                End If
Next_relay:
                                            Next
                                            ' From target revision 3, gfids 3686 and 3687 are then
                                            ' set per zone from the converted gfid 131 value: 0
                                            ' for 9 or 16 and -1 otherwise.
                                            If bWriteRec_1_to_1_without_RangeCheck Then
                                                ' The clone reads gfid 131 while rs is filtered to
                                                ' 3686 or 3687; clones share rows, so the values
                                                ' just written are visible.
                                                rs_gtr = rs.Clone(LockTypeEnum.adLockUnspecified)
                                                arr = New String() {"3686", "3687"}
                                                rs_gtr.Filter = "gfid = '131'"
                                                For Each zone_gfid In arr
                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                    rs.Filter = "gfid = '" & zone_gfid & "'"
                                                    ' The loop visits indexes 1 to the number of gfid
                                                    ' 131 rows in the clone. An index missing from 3686
                                                    ' or 3687 is passed over by the EOF test. For
                                                    ' example, a converted value of 9 gives 0 in both
                                                    ' gfids, and 5 gives -1.
                                                    For lngrecords = 1 To rs_gtr.RecordCount
                                                        rs_gtr.Find("index = " & CStr(lngrecords))
                                                        rs.Find("index = " & CStr(lngrecords))
                                                        lngNewValue = CInt(rs_gtr.Fields("value").Value.ToString())
                                                        If Not rs.EOF Then
                                                            If lngNewValue = 9 Or lngNewValue = 16 Then
                                                                zone_status.Value = 0
                                                            Else
                                                                zone_status.Value = -1
                                                            End If
                                                        End If
                                                    Next
                                                    ' No row has index 0, so this backward search moves
                                                    ' the clone to BOF before the next gfid pass.
                                                    rs_gtr.Find("index = " & CStr(0), , SearchDirectionEnum.adSearchBackward)
                                                Next

                                                If Not rs_gtr Is Nothing Then
                                                    rs_gtr = Nothing
                                                End If
                                            End If

                                            GoTo Continue_next
                                        End If
                                        If intLen = 837 Then
                                            For lngrecords = 1 To lngactual_repeat
                                                jId = 0 : kId = 0
                                                ' Saved indexes come in groups of 86 that are spread
                                                ' into groups of 128, and a remainder of 0 is the
                                                ' last place of the previous group. For example, 86
                                                ' goes to 86, 87 to 129 and 172 to 214.
                                                jId = System.Math.DivRem(lngrecords, 86, kId)
                                                If kId = 0 Then
                                                    jId = jId - 1
                                                    kId = 86
                                                End If

                                                rsE2.Find("index = " & CStr(lngrecords))
                                                rs.Find("index = " & CStr(jId * 128 + kId))
                                                If Not rs.EOF Then
                                                    zone_status.Value = source_value.Value
                                                End If
                                            Next
                                            GoTo Continue_next
                                        End If
                                        If intLen = 846 Then
                                            For lngrecords = 1 To lngactual_repeat
                                                rsE2.Find("index = " & CStr(lngrecords))
                                                rs.Find("index = " & CStr(lngrecords))

                                                If Not rs.EOF Then
                                                    ' Saved 4 becomes 0.
                                                    If source_value.Value = 4 Then
                                                        zone_status.Value = 0
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                End If
                                            Next
                                            GoTo Continue_next
                                        End If
                                        If intLen = 401 And PT.panel_name_id = 13 Then
                                            rsE2.Find("index = 1")
                                            rs.Find("index = 1")

                                            If Not rs.EOF Then
                                                ' Target 259 from PT.panel_name_id 13 gets this
                                                ' fixed value instead of FFFFFFFF.
                                                zone_status.Value = "12291955"
                                            End If
                                            GoTo Continue_next
                                        End If

                                        If (intLen = 931 Or intLen = 974) And (PT.panel_name_id = 13 Or PT.panel_name_id = 77) Then
                                            rsE2.Find("index = 1")
                                            rs.Find("index = 1")

                                            ' A saved -1 becomes 1, and anything else becomes 0.
                                            If source_value.Value = -1 Then
                                                zone_status.Value = 1
                                            Else
                                                zone_status.Value = 0
                                            End If
                                            GoTo Continue_next
                                        End If

                                        If PT.panel_name_id = 208 And intLen = 962 Then
                                            rsE2.Find("index =1")
                                            ' The number is zero-padded to three digits and
                                            ' written one digit per index, so 7 gives 0, 0, 7. A
                                            ' number of four or more digits gives its first three
                                            ' digits.
                                            lngNewValue = CInt(source_value.Value)
                                            TempOC = lngNewValue.ToString("D3")
                                            For lngrecords = 1 To 3
                                                rs.Find("index = " & lngrecords)
                                                zone_status.Value = TempOC.Substring(lngrecords - 1, 1)
                                            Next
                                            GoTo Continue_next
                                        End If

                                        If intLen = 879 Or intLen = 880 Then
                                            For lngrecords = 1 To lngactual_repeat
                                                rsE2.Find("index = " & CStr(lngrecords))
                                                rs.Find("index = " & CStr(lngrecords))
                                                If Not rs.EOF Then
                                                    ' Saved 1 becomes 2.
                                                    If source_value.Value = 1 Then
                                                        zone_status.Value = 2
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                End If
                                            Next
                                            GoTo Continue_next
                                        End If

                                        If intLen = 881 Or intLen = 882 Then
                                            For lngrecords = 1 To lngactual_repeat
                                                rsE2.Find("index = " & CStr(lngrecords))
                                                rs.Find("index = " & CStr(lngrecords))
                                                If Not rs.EOF Then
                                                    ' Saved 1 or 2 becomes 3.
                                                    If source_value.Value = 1 Or source_value.Value = 2 Then
                                                        zone_status.Value = 3
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                End If
                                            Next
                                            GoTo Continue_next
                                        End If

                                        If intLen = 1073 Then
                                            ' The four saved indexes of 1073 go, in this order, to
                                            ' index 1 of four target gfids. 1074 below works the
                                            ' same way.
                                            aryZone = New String() {"1073", "1309", "1311", "1313"}
                                            index_cnt = 1
                                            For Each zone_gfid In aryZone
                                                rs.Filter = FilterGroupEnum.adFilterNone
                                                rs.Filter = "gfid = '" & zone_gfid & "'"
                                                rs.Find("index = 1")
                                                ' rsE2 moves forward through saved indexes 1 to 4,
                                                ' while rs is refiltered to a different target gfid
                                                ' for each. Each saved value therefore lands on
                                                ' index 1 of its own gfid.
                                                rsE2.Find("index =" & index_cnt)
                                                If Not rs.EOF Then
                                                    zone_status.Value = source_value.Value
                                                End If

                                                index_cnt = index_cnt + 1
                                            Next
                                            GoTo Continue_next
                                        End If

                                        If intLen = 1074 Then
                                            aryZones = New String() {"1074", "1310", "1312", "1314"}
                                            index_cnt = 1
                                            For Each zone_gfid In aryZones
                                                rs.Filter = FilterGroupEnum.adFilterNone
                                                rs.Filter = "gfid = '" & zone_gfid & "'"
                                                rs.Find("index = 1")
                                                rsE2.Find("index =" & index_cnt)
                                                If Not rs.EOF Then
                                                    zone_status.Value = source_value.Value
                                                End If

                                                index_cnt = index_cnt + 1
                                            Next
                                            GoTo Continue_next
                                        End If
                                End Select
                            Case 45 'compass_system
                                Select Case intLen
                                    Case 131, 763, 762, 766, 759, 760, 862, 863, 864, 1199
                                        For intYear = 1 To lngactual_repeat

                                            ' Indexes 1 to 87 keep their number, since the offset
                                            ' starts at 0 on each pass. With the two shifts,
                                            ' target indexes 88 to 128 and 145 to 160 are never
                                            ' written by this loop and keep their decoded values.
                                            intRelay_7_value = 0

                                            ' Indexes 88 to 103 move up by 41 (88 goes to 129),
                                            ' and indexes above 103 move up by 57 (104 goes to
                                            ' 161).
                                            If intYear > 87 And intYear <= 103 Then
                                                intRelay_7_value = 41
                                            ElseIf intYear > 103 Then
                                                intRelay_7_value = 57
                                            End If

                                            rsE2.Find("index = " & CStr(intYear))
                                            rs.Find("index = " & CStr(intYear + intRelay_7_value))

                                            If Not rs.EOF Then
                                                zone_status.Value = source_value.Value
                                            Else
                                                rs.Find("index = " & CStr(intYear + intRelay_7_value), , SearchDirectionEnum.adSearchBackward)
                                                If Not rs.EOF Then
                                                    zone_status.Value = source_value.Value
                                                End If
                                            End If
                                        Next
                                        GoTo Continue_next
                                    Case 1294
                                        For intYear = 1 To lngactual_repeat
                                            intRelay_7_value = 0
                                            intRelay_7_value_addr = 0
                                            ' Groups of 16 saved indexes land at the start of
                                            ' groups of 32, with remainder 0 as the 16th place.
                                            ' For example, 16 goes to 16, 17 to 33 and 32 to 48.
                                            intRelay_7_value = System.Math.DivRem(intYear, 16, intRelay_7_value_addr)
                                            If intRelay_7_value_addr = 0 Then
                                                intRelay_7_value = intRelay_7_value - 1
                                                intRelay_7_value_addr = 16
                                            End If

                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & CStr((intRelay_7_value * 32) + intRelay_7_value_addr))
                                            If Not rs.EOF Then
                                                zone_status.Value = source_value.Value
                                            End If
                                        Next
                                        GoTo Continue_next
                                    Case 1009, 1010, 1011, 1012, 1013
                                        For intYear = 1 To lngactual_repeat
                                            intRelay_7_value = 0

                                            ' Index 7 moves to 9, and every index above 7 moves up
                                            ' by 3, so 8 goes to 11.
                                            If intYear = 7 Then
                                                intRelay_7_value = 2
                                            ElseIf intYear > 7 Then
                                                intRelay_7_value = 3
                                            End If
                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & intYear + intRelay_7_value)
                                            If Not rs.EOF Then
                                                zone_status.Value = source_value.Value
                                            Else
                                                rs.Find("index = " & intYear + intRelay_7_value, , SearchDirectionEnum.adSearchBackward)
                                                If Not rs.EOF Then
                                                    zone_status.Value = source_value.Value
                                                End If
                                            End If
                                        Next
                                        GoTo Continue_next

                                    Case 974
                                        rsE2.Find("index = 1")
                                        rs.Find("index = 1")
                                        If Not rs.EOF Then
                                            ' Saved 2 becomes 3.
                                            If source_value.Value = 2 Then
                                                zone_status.Value = 3
                                            Else
                                                zone_status.Value = source_value.Value
                                            End If
                                        End If
                                        GoTo Continue_next
                                    Case 853
                                        For intYear = 1 To lngactual_repeat
                                            ' Every index is set to 1; the saved value is not
                                            ' read.
                                            rs.Find("index = " & intYear)
                                            If Not rs.EOF Then
                                                zone_status.Value = 1
                                            End If
                                        Next
                                        GoTo Continue_next

                                    Case 879, 880
                                        For intYear = 1 To lngactual_repeat
                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & CStr(intYear))
                                            If Not rs.EOF Then
                                                If source_value.Value = 1 Then
                                                    zone_status.Value = 2
                                                Else
                                                    zone_status.Value = source_value.Value
                                                End If
                                            End If
                                        Next
                                        GoTo Continue_next

                                    Case 881, 882
                                        For intYear = 1 To lngactual_repeat
                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & intYear)
                                            If Not rs.EOF Then
                                                If source_value.Value = 1 Or source_value.Value = 2 Then
                                                    zone_status.Value = 3
                                                Else
                                                    zone_status.Value = source_value.Value
                                                End If
                                            End If
                                        Next
                                        GoTo Continue_next

                                End Select
                            Case 86 ' compass_options
                                Select Case intLen
                                    Case 974
                                        rsE2.Find("index = 1")
                                        rs.Find("index = 1")
                                        If Not rs.EOF Then
                                            ' Saved values above 1 become 1.
                                            If source_value.Value > 1 Then
                                                zone_status.Value = 1
                                            Else
                                                zone_status.Value = source_value.Value
                                            End If
                                        End If
                                        GoTo Continue_next
                                    Case 890
                                        For intYear = 1 To lngactual_repeat
                                            rsE2.Find("index = " & intYear)
                                            rs.Find("index = " & intYear)
                                            If source_value.Value < 1 Or source_value.Value > 2 Then
                                                zone_status.Value = 1
                                            Else
                                                zone_status.Value = source_value.Value
                                            End If
                                        Next
                                        GoTo Continue_next
                                    Case 962 ' comp_id
                                        rsE2.Find("index =1")
                                        ' The number is zero-padded to four digits and written one
                                        ' digit per index, so 42 gives 0, 0, 4, 2.
                                        lngNewValue = CInt(source_value.Value)
                                        strtmp = lngNewValue.ToString("D4")

                                        For lngrecords = 1 To 4
                                            rs.Find("index = " & lngrecords)
                                            zone_status.Value = strtmp.Substring(lngrecords - 1, 1)
                                        Next

                                        GoTo Continue_next

                                End Select
                            Case 407
                                Select Case intLen
                                    Case 962
                                        strtmp = ""

                                        ' This is the reverse of that split: saved indexes 1 to 4
                                        ' are joined into one string at index 1, so 0, 0, 4, 2
                                        ' gives "0042".
                                        For lngrecords = 1 To 4
                                            rsE2.Find("index = " & CStr(lngrecords))
                                            strtmp = strtmp & source_value.Value.ToString()
                                        Next
                                        rs.Find("index =1")
                                        zone_status.Value = strtmp
                                        GoTo Continue_next
                                End Select

                            ' Multi-part source panels get the largest set of rules when going to
                            ' 552 or 553. Their other targets are handled by the 147/344, 146 and
                            ' 137/345 branches further down. Gfids with no case fall through to
                            ' the generic copy.
                            Case 137, 143, 146, 147, 302, 303, 304, 344, 345
                                Select Case target_pnl_type.panel_name_id
                                    Case 552, 553
                                        Select Case intLen
                                            Case 1113 ' Compass_alarm_format
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                ' The alarm format is always set to 0.
                                                If Not rs.EOF Then
                                                    zone_status.Value = 0
                                                End If
                                                GoTo Continue_next
                                            Case 781, 783
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If Not rs.EOF Then
                                                    If source_value.Value = 0 Then
                                                        zone_status.Value = source_value.Value
                                                    Else
                                                        zminus = 0
                                                        zplus = 0
                                                        ' Divided by 7 and rounded up: 10 gives 2, 14 gives
                                                        ' 2 and 15 gives 3; 0 stays 0.
                                                        zminus = System.Math.DivRem(CInt(source_value.Value), 7, zplus)
                                                        If zplus > 0 Then
                                                            zminus = zminus + 1
                                                        End If
                                                        zone_status.Value = zminus
                                                    End If
                                                End If
                                                GoTo Continue_next
                                            Case 364, 390, 391
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If Not rs.EOF Then
                                                    strtmp2 = CStr(source_value.Value)
                                                    ' The value is cut to the shorter length first, then
                                                    ' each D becomes # and each B becomes a comma.
                                                    If intOutLen <> 0 Then
                                                        strtmp2 = Left(strtmp2, nValueLen)
                                                    End If
                                                    strtmp2 = strtmp2.Replace("D", "#")
                                                    strtmp2 = strtmp2.Replace("B", ",")
                                                    zone_status.Value = strtmp2
                                                End If
                                                GoTo Continue_next
                                            Case 833
                                                ' 833 is filled after the feature loop through
                                                ' Migrate_E2_to_NonE2.
                                                GoTo Continue_next
                                            Case 753
                                                '**************************************************************************
                                                '*                           UPDATE USER CODE TABLE                       *
                                                '**************************************************************************
                                                zone_number = 0
                                                ' Every source panel that reaches this case appears
                                                ' in the nNewFiled lists, so nNewFiled is 8 or 4 and
                                                ' serial_index is 7 or 3. Each user owns a block of
                                                ' 8 target indexes, of which the first serial_index
                                                ' + 1 are used.
                                                serial_index = nNewFiled - 1
                                                dic_zone_serial = New Dictionary(Of Integer, Integer)()

                                                ' Seeding with the account number makes a user code
                                                ' equal to the account number count as already
                                                ' present, so that code is never converted into the
                                                ' table.
                                                dic_zone_serial.Add(CInt(Val(account_number)), 0)
                                                ' rsE2 is put on gfid 2 before its RecordCount is
                                                ' read. Under a filter, RecordCount counts only the
                                                ' matching rows, so the count below is the number of
                                                ' saved user codes.
                                                rsE2.Filter = FilterGroupEnum.adFilterNone : rsE2.Filter = "gfid = '2'"

                                                ' wave4_index places the first saved user's block:
                                                ' 149 * 8 + 1 = 1193 on 552 and 249 * 8 + 1 = 1993
                                                ' otherwise.
                                                If target_pnl_type.panel_name_id = 552 Then
                                                    wave4_index = 149
                                                Else
                                                    wave4_index = 249
                                                End If

                                                ' Once the saved list has 150 or more records, at
                                                ' most 149 users (552) or 249 users (other) are
                                                ' read. A shorter list is read in full.
                                                If rsE2.RecordCount >= 150 Then
                                                    If target_pnl_type.panel_name_id = 552 Then
                                                        lngactual_repeat = 149
                                                    Else
                                                        lngactual_repeat = 249
                                                    End If
                                                Else
                                                    lngactual_repeat = rsE2.RecordCount
                                                End If

                                                ' Clears gfids 756 and 753 at indexes 9 to 9 +
                                                ' serial_index (9 to 16 when nNewFiled is 8) before
                                                ' the user loop writes. This is the block that
                                                ' starts at (2 - 1) * 8 + 1, the second user's
                                                ' block.
                                                For lngrecords = 9 To 9 + serial_index
                                                    ' Each pass switches rs between 756 and 753, so that
                                                    ' zone_status writes to the intended gfid. Setting a
                                                    ' filter moves to the first matching row, so both
                                                    ' forward Finds reach index lngrecords.
                                                    rs.Filter = "gfid = '756'"
                                                    rs.Find("index = " & lngrecords)
                                                    zone_status.Value = 0
                                                    rs.Filter = "gfid = '" & intLen & "'"
                                                    rs.Find("index = " & lngrecords)
                                                    zone_status.Value = 0
                                                Next
                                                ' The filter is set again for every user because the
                                                ' slot checks below move rsE2 to gfids 2239, 757 and
                                                ' 753. Without the reset, the next user's code would
                                                ' be read from the wrong gfid.
                                                For lngrecords = 1 To lngactual_repeat
                                                    rsE2.Filter = FilterGroupEnum.adFilterNone
                                                    rsE2.Filter = "gfid = '2'"
                                                    rsE2.Find("index = " & lngrecords)
                                                    ' These per-user flags are cleared so that one
                                                    ' user's status choice never carries over to the
                                                    ' next user.
                                                    bzone_status_found = False
                                                    bzone_serial_prev_FOUND = False
                                                    temp_index_point = 0
                                                    bzone_serial_exists = False

                                                    ' The code is recorded before the blank and zero
                                                    ' tests. Only the first occurrence of any code is
                                                    ' converted, and repeated blanks or zeros are still
                                                    ' skipped.
                                                    If dic_zone_serial.ContainsKey(CInt(Val(source_value.Value))) Then
                                                        bzone_serial_exists = True
                                                    Else
                                                        dic_zone_serial.Add(CInt(Val(source_value.Value)), 0)
                                                    End If

                                                    ' Skipped here: a code of four spaces, "0000", or a
                                                    ' code already seen, including the account number.
                                                    If Not (source_value.Value = "    ") And Not (source_value.Value = "0000") And Not bzone_serial_exists Then

                                                        ' zone_return_code stays 0 until a slot is selected.
                                                        ' The 533/534 path tests it after the slot loop to
                                                        ' give a user with no selected slot a default.
                                                        zone_return_code = 0

                                                        ' Panel type revisions other than 533 and 534 choose
                                                        ' slots from two saved masks, gfids 2239 and 757,
                                                        ' and a slot is used only where both have the bit
                                                        ' set. For 533 and 534 only gfid 757 is used, and a
                                                        ' user with no set bit still gets a default slot.
                                                        If Not (PT.panel_Type_rev_id = 533) And Not (PT.panel_Type_rev_id = 534) Then
                                                            rsE2.Filter = FilterGroupEnum.adFilterNone
                                                            rsE2.Filter = "gfid = '2239'"
                                                            rsE2.Find("index = " & CStr(lngrecords))
                                                            ' Each mask becomes an 8-character binary string.
                                                            ' Right keeps the last 8 characters, so values above
                                                            ' 255 lose their high bits. The string is read from
                                                            ' its last character, so slot 0 is bit 0: mask 5
                                                            ' ("00000101") selects slots 0 and 2.
                                                            zone_spoken = Right("0000000" & Convert.ToString(Integer.Parse(CStr(source_value.Value)), 2), 8)

                                                            rsE2.Filter = FilterGroupEnum.adFilterNone
                                                            rsE2.Filter = "gfid = '757'"
                                                            rsE2.Find("index = " & CStr(lngrecords))
                                                            ' The gfid 757 mask is turned into the same
                                                            ' 8-character form. The two masks can then be
                                                            ' compared bit by bit with the same position
                                                            ' arithmetic.
                                                            zone_spoken_alpha_num = Right("0000000" & Convert.ToString(Integer.Parse(CStr(source_value.Value)), 2), 8)

                                                            rsE2.Filter = FilterGroupEnum.adFilterNone
                                                            rsE2.Filter = "gfid = '" & intLen & "'"
                                                            rsE2.Find("index = " & CStr(lngrecords))
                                                            ' zone_line counts slots from 0 and picks which bit
                                                            ' of each mask is tested for the target index in
                                                            ' hand. Slot 0 at the block start tests the last
                                                            ' character of each string.
                                                            zone_line = 0
                                                            ' The first saved user goes to the block at
                                                            ' wave4_index. User n (n > 1) starts at (n - 1) * 8
                                                            ' + 1, so user 3 starts at 17.
                                                            If lngrecords = 1 Then
                                                                temp_index_point = (wave4_index * 8) + 1
                                                            Else
                                                                temp_index_point = ((lngrecords - 1) * 8) + 1
                                                            End If
                                                            temp_index_start = temp_index_point

                                                            ' serial_index + 1 target indexes are visited, one
                                                            ' per slot. With nNewFiled 8 that is eight indexes,
                                                            ' testing bits 0 to 7. With nNewFiled 4 it is four
                                                            ' indexes, testing bits 0 to 3.
                                                            For i = temp_index_start To temp_index_start + serial_index
                                                                If zone_spoken(zone_spoken.Length - 1 - zone_line) = "1"c And zone_spoken_alpha_num(zone_spoken_alpha_num.Length - 1 - zone_line) = "1"c Then

                                                                    ' zone_return_code keeps the 1-based number of the
                                                                    ' first selected slot; later matches leave it
                                                                    ' unchanged.
                                                                    zone_return_code = IIf(zone_return_code = 0, zone_line + 1, zone_return_code)
                                                                    rs.Filter = "gfid = '" & intLen & "'"
                                                                    rs.Find("index = " & i)
                                                                    ' This reads gfid 753 for the same user, because
                                                                    ' rsE2 was refiltered to intLen and positioned at
                                                                    ' lngrecords above. The slot loop never moves rsE2,
                                                                    ' so every selected slot of a user gets the same
                                                                    ' status.
                                                                    zone_return_int = Integer.Parse(CStr(source_value.Value))
                                                                    zone_return = Convert.ToString(zone_return_int, 2)
                                                                    If zone_return.Length < 8 Then
                                                                        zone_return = Right("0000000" & zone_return, 8)
                                                                    End If
                                                                    ' The status comes from the saved 753 value as an
                                                                    ' 8-bit string, most significant bit first. If
                                                                    ' character 3 (weight 16) is set the status is 1;
                                                                    ' otherwise, if character 6 (weight 2) is set it is
                                                                    ' 3; otherwise it is 4. For example, 18 gives 1, 2
                                                                    ' gives 3 and 0 gives 4. Above 255 the string is
                                                                    ' longer and these positions no longer carry those
                                                                    ' weights.
                                                                    Select Case zone_return(3)
                                                                        Case "1"c
                                                                            zone_status.Value = 1
                                                                            bzone_status_found = True
                                                                        Case "0"c
                                                                            If zone_return(6) = "1" Then
                                                                                bzone_serial_prev_FOUND = True
                                                                                zone_status.Value = 3
                                                                            Else
                                                                                zone_status.Value = 4
                                                                                bzone_serial_prev_FOUND = False
                                                                            End If
                                                                            bzone_status_found = False
                                                                    End Select

                                                                    ' Each selected slot is also flagged -1 in gfid 756
                                                                    ' at the same index. The filter goes back to intLen
                                                                    ' at the top of the next selected slot.
                                                                    rs.Filter = "gfid = '756'"
                                                                    rs.Find("index = " & i)
                                                                    zone_status.Value = -1

                                                                End If

                                                                zone_line = zone_line + 1
                                                            Next
                                                        Else
                                                            ' Only gfid 757 selects slots on this path; gfid 753
                                                            ' then gives the status as above.
                                                            rsE2.Filter = "gfid = '757'"
                                                            rsE2.Find("index = " & CStr(lngrecords))
                                                            zone_spoken_alpha_num = Right("0000000" & Convert.ToString(Integer.Parse(CStr(source_value.Value)), 2), 8)
                                                            rsE2.Filter = "gfid = '753'"
                                                            rsE2.Find("index = " & CStr(lngrecords))
                                                            ' zone_spoken_alpha_num_status counts slots from 0,
                                                            ' like zone_line on the other path. It picks the 757
                                                            ' bit tested for each index of the block.
                                                            zone_spoken_alpha_num_status = 0

                                                            If lngrecords = 1 Then
                                                                temp_index_point = (wave4_index * 8) + 1
                                                            Else
                                                                temp_index_point = ((lngrecords - 1) * 8) + 1
                                                            End If
                                                            temp_index_start = temp_index_point
                                                            For i = temp_index_start To temp_index_start + serial_index
                                                                If zone_spoken_alpha_num(zone_spoken_alpha_num.Length - 1 - zone_spoken_alpha_num_status) = "1"c Then

                                                                    zone_return_code = IIf(zone_return_code = 0, zone_spoken_alpha_num_status + 1, zone_return_code)
                                                                    rs.Filter = "gfid = '" & intLen & "'"
                                                                    rs.Find("index = " & i)
                                                                    zone_return_int = Integer.Parse(CStr(source_value.Value))
                                                                    zone_return = Convert.ToString(zone_return_int, 2)
                                                                    If zone_return.Length < 8 Then
                                                                        zone_return = Right("0000000" & zone_return, 8)
                                                                    End If
                                                                    Select Case zone_return(3)
                                                                        Case "1"c
                                                                            zone_status.Value = 1
                                                                            bzone_status_found = True
                                                                        Case "0"c
                                                                            If zone_return(6) = "1" Then
                                                                                bzone_serial_prev_FOUND = True
                                                                                zone_status.Value = 3
                                                                            Else
                                                                                bzone_serial_prev_FOUND = False
                                                                                zone_status.Value = 4
                                                                            End If
                                                                            bzone_status_found = False
                                                                    End Select

                                                                    rs.Filter = "gfid = '756'"
                                                                    rs.Find("index = " & i)
                                                                    zone_status.Value = -1

                                                                End If

                                                                zone_spoken_alpha_num_status = zone_spoken_alpha_num_status + 1
                                                            Next

                                                            rs.Filter = "gfid = '754'"
                                                            ' When no slot bit was set, slot 1 of the block is
                                                            ' used. The status flags were reset for this user
                                                            ' and nothing set them, so the status written is
                                                            ' always 4.
                                                            If zone_return_code = 0 Then

                                                                zone_return_code = 1
                                                                rs.Filter = "gfid = '" & intLen & "'"
                                                                rs.Find("index = " & CStr(temp_index_point))
                                                                If bzone_status_found Then
                                                                    zone_status.Value = 1
                                                                ElseIf bzone_serial_prev_FOUND Then
                                                                    zone_status.Value = 3
                                                                Else
                                                                    zone_status.Value = 4
                                                                End If

                                                                ' Net effect on gfid 756: the block start is written
                                                                ' -1 and then 0, and block start + zone_return_code
                                                                ' (now 1) gets -1.
                                                                rs.Filter = "gfid = '756'"
                                                                rs.Find("index = " & CStr(temp_index_point))
                                                                zone_status.Value = -1

                                                                temp_index_point_final = temp_index_point
                                                                rs.Find("index = " & CStr(temp_index_point_final))
                                                                zone_status.Value = 0

                                                                temp_index_point_final = temp_index_point + zone_return_code
                                                                rs.Find("index = " & CStr(temp_index_point_final))
                                                                zone_status.Value = -1

                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                rsE2.Filter = FilterGroupEnum.adFilterNone
                                                rsE2.Filter = "gfid = '" & intLen & "'"
                                                GoTo Continue_next
                                            ' gfid 131 builds the target zone table from the saved
                                            ' point types. It also writes related gfids 766, 1199,
                                            ' 1645, 1500, 3686 and 3687 for each zone and appends
                                            ' one audit line per converted point.
                                            Case 131
                                                lngdevicematch = 0
                                                lngCopyFromZone_AlphaStartIndex = 0
                                                ' lngdevicematch and lngCopyFromZone_AlphaStartIndex
                                                ' bound the points whose zone also gets gfid 766 = 6
                                                ' below. From (lngrecords - 1) > lngdevicematch and
                                                ' lngrecords <= lngCopyFromZone_AlphaStartIndex,
                                                ' that is points 11 to 129 on 552 and points 10 to
                                                ' 241 on 553.
                                                If target_pnl_type.panel_name_id = 552 Then
                                                    lngdevicematch = 9 : lngCopyFromZone_AlphaStartIndex = 129
                                                ElseIf target_pnl_type.panel_name_id = 553 Then
                                                    lngdevicematch = 8 : lngCopyFromZone_AlphaStartIndex = 241
                                                End If
                                                ' A clone shares the rows of rsE2 but keeps its own
                                                ' cursor and filter. gfid 2214 can then be read for
                                                ' each point without moving rsE2 off gfid 131.
                                                rsAddr = rsE2.Clone(LockTypeEnum.adLockUnspecified)

                                                'Audit log file
                                                If IO.File.Exists(temp_path) Then
                                                    ' The section header is appended only when the log
                                                    ' already exists. Otherwise the first logged zone
                                                    ' creates the file with its own heading.
                                                    fp = IO.File.AppendText(temp_path) : fp.WriteLine("--------------------") : fp.WriteLine("Zones Migration Data") : fp.WriteLine("--------------------") : fp.WriteLine()
                                                    fp.Flush()
                                                    fp.Close()
                                                End If

                                                '*************************************************************************
                                                '*                         UPDATE ZONE TABLES                            * 
                                                '*************************************************************************

                                                For lngrecords = 2 To 248

                                                    ' Saved points 2 to 248 map to target zones. Skipped
                                                    ' are point 5, points 130 to 241 on 552, points 66
                                                    ' to 240 for PT.panel_name_id 147, 344 or 144, and
                                                    ' any point beyond the saved repeat count.
                                                    If lngrecords = 5 Then
                                                        GoTo Next_lngrecord
                                                    ElseIf target_pnl_type.panel_name_id = 552 And lngrecords > 129 And lngrecords <= 241 Then
                                                        GoTo Next_lngrecord
                                                    ElseIf (PT.panel_name_id = 147 Or PT.panel_name_id = 344 Or PT.panel_name_id = 144) Then
                                                        If lngrecords > 65 And lngrecords < 241 Then
                                                            GoTo Next_lngrecord
                                                        End If
                                                    End If

                                                    If lngrecords > repeatSav.Value Then
                                                        GoTo Next_lngrecord
                                                    End If

                                                    ' Most points map to zone lngrecords - 1. The
                                                    ' special points take fixed places at the end of the
                                                    ' target list: 242 goes to repeat - 3 (logged as
                                                    ' 997), 243 to repeat - 6 (990), 247 to repeat - 16
                                                    ' on 553 (971), and 248 to repeat - 17 on 553 or
                                                    ' repeat - 10 on 552 (970). With a target repeat of
                                                    ' 256 on 553 that gives 253, 250, 240 and 239.
                                                    ' Points 244 to 246 are not migrated.
                                                    intZoneIndex = 0
                                                    Select Case lngrecords
                                                        Case 242
                                                            intZoneIndex = repeatFld.Value - 3
                                                            Tempzone_num = "997"
                                                        Case 243
                                                            intZoneIndex = repeatFld.Value - 6
                                                            Tempzone_num = "990"
                                                        Case 244, 245, 246
                                                            GoTo Next_lngrecord
                                                        Case 247
                                                            If target_pnl_type.panel_name_id = 553 Then
                                                                intZoneIndex = repeatFld.Value - 16
                                                                Tempzone_num = "971"
                                                            ElseIf target_pnl_type.panel_name_id = 552 Then
                                                                GoTo Next_lngrecord
                                                            End If
                                                        Case 248
                                                            If target_pnl_type.panel_name_id = 553 Then
                                                                intZoneIndex = repeatFld.Value - 17
                                                            Else
                                                                intZoneIndex = repeatFld.Value - 10
                                                            End If
                                                            Tempzone_num = "970"
                                                        Case Else
                                                            intZoneIndex = lngrecords - 1
                                                            Tempzone_num = intZoneIndex.ToString
                                                    End Select

                                                    ' Saved points are visited in rising order, so
                                                    ' rsE2's forward Find needs no retry. Only rs can be
                                                    ' behind, because of the special end-of-list zones.
                                                    rsE2.Find("index = " & CStr(lngrecords))
                                                    rs.Find("index = " & CStr(intZoneIndex))

                                                    ' Point 243 maps below point 242, so the cursor can
                                                    ' already be past the wanted index; a forward miss
                                                    ' is retried backward.
                                                    If rs.EOF Then
                                                        rs.Find("index = " & CStr(intZoneIndex), , SearchDirectionEnum.adSearchBackward)
                                                    End If

                                                    ' Each saved point type maps to one target zone type
                                                    ' in gfid 131. The spoken name and type text are
                                                    ' used only in the audit line. Types not listed,
                                                    ' including 0, leave the target row as decoded and
                                                    ' are not logged.
                                                    Select Case source_value.Value
                                                        Case 1, 4
                                                            If source_value.Value = 1 Then
                                                                zone_spoken = "FI - BA Fixed"
                                                            Else
                                                                zone_spoken = "FL - BA Fixed Local"
                                                            End If
                                                            ' rs is on gfid 131 when a type is written. The
                                                            ' feature setup sets that filter for the first
                                                            ' point, and every branch or check that moves rs to
                                                            ' another gfid sets it back before the next point.
                                                            zone_status.Value = 5
                                                            zone_type = "5 - Trouble Day/Alarm Night"
                                                        Case 2, 6
                                                            If source_value.Value = 2 Then
                                                                zone_spoken = "MI - BA Movable Instant"
                                                            Else
                                                                zone_spoken = "VVS - Vault Vibration Sensor"
                                                            End If
                                                            zone_status.Value = 3
                                                            zone_type = "3 - Perimeter"
                                                            ' Inside the point range set above, these types also
                                                            ' get gfid 766 = 6. The filter returns to 131
                                                            ' afterwards because the next point writes under
                                                            ' whatever filter rs has.
                                                            If ((lngrecords - 1) > lngdevicematch And lngrecords <= lngCopyFromZone_AlphaStartIndex) Then
                                                                rs.Filter = "gfid = '766'"
                                                                rs.Find("index = " & CStr(intZoneIndex))
                                                                zone_status.Value = 6
                                                            End If
                                                            rs.Filter = "gfid = '131'"
                                                        Case 5
                                                            zone_spoken = "MID - BA Movable Instant Daytime Annunc"
                                                            zone_status.Value = 5
                                                            zone_type = "5 - Trouble Day/Alarm Night"
                                                        Case 7
                                                            zone_spoken = "MIC - BA Movable Instant Chime"
                                                            zone_status.Value = 3
                                                            zone_type = "3 - Perimeter"
                                                        Case 8
                                                            zone_spoken = "MDC - Movable Delayed Chime"
                                                            zone_status.Value = 1
                                                            zone_type = "1 - Entry/Exit 1"
                                                        Case 3
                                                            zone_spoken = "MD - BA Movable Delayed"
                                                            zone_status.Value = 1
                                                            zone_type = "1 - Entry/Exit 1"
                                                            If ((lngrecords - 1) > lngdevicematch And lngrecords <= lngCopyFromZone_AlphaStartIndex) Then
                                                                rs.Filter = "gfid = '766'"
                                                                rs.Find("index = " & CStr(intZoneIndex))
                                                                zone_status.Value = 6
                                                            End If
                                                            rs.Filter = "gfid = '131'"
                                                        Case 9
                                                            zone_spoken = "FA - Fire"
                                                            ' Fire, supervisory and waterflow points are
                                                            ' converted only when the operator answered Yes,
                                                            ' which is asked only for target 553. Otherwise they
                                                            ' become 0, Disabled. Converted fire and waterflow
                                                            ' zones also get gfid 1199 = 2.
                                                            If zones_migration Then
                                                                zone_status.Value = 9
                                                                zone_type = "9 - Fire Without Verification"
                                                                rs.Filter = "gfid = '1199'"
                                                                rs.Find("index = " & CStr(intZoneIndex))
                                                                zone_status.Value = 2
                                                                rs.Filter = "gfid = '131'"

                                                                If ((lngrecords - 1) > lngdevicematch And lngrecords <= lngCopyFromZone_AlphaStartIndex) Then
                                                                    rs.Filter = "gfid = '766'"
                                                                    rs.Find("index = " & CStr(intZoneIndex))
                                                                    zone_status.Value = 6
                                                                    rs.Filter = "gfid = '131'"
                                                                End If
                                                                rs.Filter = "gfid = '131'"
                                                            Else
                                                                zone_status.Value = 0
                                                                zone_type = "0 - Disabled"
                                                            End If
                                                        ' Holdup, medical, arming, disarming,
                                                        ' no-alarm-response and carbon monoxide points map
                                                        ' to one zone type each and touch no other gfid. For
                                                        ' example, a saved 66 becomes zone type 22.
                                                        Case 11
                                                            zone_spoken = "HU - Holdup"
                                                            zone_status.Value = 6
                                                            zone_type = "6 - 24 Hour Silent"
                                                        Case 12
                                                            zone_spoken = "MED - Medical"
                                                            zone_status.Value = 8
                                                            zone_type = "8 - 24 Hour Auxiliary"
                                                        Case 13
                                                            zone_spoken = "SPV - Supervisory"
                                                            If zones_migration Then
                                                                zone_status.Value = 18
                                                                zone_type = "18 - Fire Supervisory"
                                                            Else
                                                                zone_status.Value = 0
                                                                zone_type = "0 - Disabled"
                                                            End If
                                                        Case 30
                                                            zone_spoken = "RPS - Remote Power Supply"
                                                            ' Remote power supply keeps type 13 only on 553;
                                                            ' other targets get 0.
                                                            If target_pnl_type.panel_name_id = 553 Then
                                                                zone_status.Value = 13
                                                                zone_type = "13 - Remote P/S"
                                                            Else
                                                                zone_status.Value = 0
                                                                zone_type = "0 - Disabled"
                                                            End If
                                                        Case 49
                                                            zone_spoken = "WF - Waterflow Input"
                                                            If zones_migration Then
                                                                zone_status.Value = 17
                                                                zone_type = "17 - Fire Waterflow"
                                                                rs.Filter = "gfid = '1199'"
                                                                rs.Find("index = " & CStr(intZoneIndex))
                                                                zone_status.Value = 2
                                                                rs.Filter = "gfid = '131'"
                                                            Else
                                                                zone_status.Value = 0
                                                                zone_type = "0 - Disabled"
                                                            End If
                                                        Case 65
                                                            zone_spoken = "ARM - Arm panel"
                                                            zone_status.Value = 21
                                                            zone_type = "21 - Arming-Away"
                                                        Case 66
                                                            zone_spoken = "DAR - Disarm panel"
                                                            zone_status.Value = 22
                                                            zone_type = "22 - Disarming"
                                                        Case 67
                                                            zone_spoken = "NAR - No Alarm Response"
                                                            zone_status.Value = 23
                                                            zone_type = "23 - No Alarm"
                                                        Case 69
                                                            zone_spoken = "CO - Carbon Monoxide"
                                                            zone_status.Value = 14
                                                            zone_type = "14 - CO Alarm"
                                                        Case 70, 71
                                                            If source_value.Value = 70 Then
                                                                zone_spoken = "MIS - Movable Instant Stay"
                                                            Else
                                                                zone_spoken = "MIP - Movable Instant PIR"
                                                            End If
                                                            zone_status.Value = 4
                                                            zone_type = "4 - Interior Follower"
                                                            If ((lngrecords - 1) > lngdevicematch And lngrecords <= lngCopyFromZone_AlphaStartIndex) Then
                                                                rs.Filter = "gfid = '766'"
                                                                rs.Find("index = " & CStr(intZoneIndex))
                                                                zone_status.Value = 6
                                                            End If

                                                            ' Stay and PIR types also set gfid 1645 = 1 for the
                                                            ' zone.
                                                            rs.Filter = "gfid = '1645'"
                                                            rs.Find("index = " & CStr(intZoneIndex))
                                                            zone_status.Value = 1
                                                            rs.Filter = "gfid = '131'"
                                                        Case 72
                                                            zone_spoken = "MDS - Movable Delayed Stay"
                                                            zone_status.Value = 10
                                                            zone_type = "10 - Interior w/Delay"
                                                            If ((lngrecords - 1) > lngdevicematch And lngrecords <= lngCopyFromZone_AlphaStartIndex) Then
                                                                rs.Filter = "gfid = '766'"
                                                                rs.Find("index = " & CStr(intZoneIndex))
                                                                zone_status.Value = 6
                                                            End If

                                                            rs.Filter = "gfid = '1645'"
                                                            rs.Find("index = " & CStr(intZoneIndex))
                                                            zone_status.Value = 1
                                                            rs.Filter = "gfid = '131'"
                                                        Case Else
                                                            GoTo Next_lngrecord
                                                    End Select

                                                    'Create Audit log file
                                                    bzone_num = CStr(lngrecords - 1)

                                                    ' Example audit line: "<now> Point 12 : FA - Fire To
                                                    ' Zone 12 : 9 - Fire Without Verification" for saved
                                                    ' point 13. The date part uses the current culture's
                                                    ' format.
                                                    zone_name = DateTime.Now & " Point " & bzone_num & " : " & zone_spoken & " To Zone " & Tempzone_num & " : " & zone_type

                                                    If source_value.Value = 0 Then
                                                        GoTo Next_lngrecord
                                                    End If
                                                    If Not IO.File.Exists(temp_path) Then
                                                        fp = IO.File.CreateText(temp_path)
                                                        fp.WriteLine("Zones Migration Data")
                                                        fp.WriteLine(zone_name)
                                                        fp.Flush()
                                                        fp.Close()
                                                    Else
                                                        fp = IO.File.AppendText(temp_path)
                                                        fp.WriteLine(zone_name)
                                                        fp.Flush()
                                                        fp.Close()
                                                    End If

                                                    ' For in-range zones marked 766 = 6, a saved gfid
                                                    ' 2214 value of -1 at the same point sets gfid 1500
                                                    ' = 1. PT.panel_name_id 304 never gets this.
                                                    If PT.panel_name_id <> 304 Then
                                                        If ((lngrecords - 1) > lngdevicematch And lngrecords <= lngCopyFromZone_AlphaStartIndex) Then
                                                            rs.Filter = "gfid = '766'"
                                                            rs.Find("index = " & CStr(intZoneIndex))
                                                            ' rs was just refiltered to 766, so zone_status now
                                                            ' reads the 766 value of this zone, including a 6
                                                            ' written a moment ago by the type branch.
                                                            van_zone_value = CInt(zone_status.Value)
                                                            If van_zone_value = 6 Then
                                                                rsAddr.Filter = FilterGroupEnum.adFilterNone
                                                                rsAddr.Filter = "gfid = '2214'"
                                                                rsAddr.Find("index = " & CStr(lngrecords))
                                                                ' The clone made before the loop is refiltered to
                                                                ' 2214 for each point, while rsE2 stays on saved
                                                                ' gfid 131 for the next point's forward Find.
                                                                van_dector = CInt(rsAddr.Fields("value").Value.ToString())
                                                                If van_dector = -1 Then
                                                                    rs.Filter = "gfid = '1500'"
                                                                    rs.Find("index = " & CStr(intZoneIndex))
                                                                    zone_status.Value = 1
                                                                End If
                                                            End If
                                                            rs.Filter = "gfid = '" & intLen & "'"
                                                        End If
                                                    End If
Next_lngrecord:
                                                Next

                                                ' After all zones are typed, gfids 3686 and 3687 are
                                                ' set per zone from the new gfid 131 value: 0 for 9,
                                                ' 16, 30 or 49, and -1 for anything else. Only
                                                ' indexes present in both gfid 131 and the gfid
                                                ' being set are written.
                                                ZonestoSetDefault = New String() {"3686", "3687"}

                                                ' rsAddr becomes a clone of rs so gfid 131 can be
                                                ' read while rs is filtered to 3686 or 3687. Clones
                                                ' share rows, so the types just written are visible.
                                                rsAddr = rs.Clone(LockTypeEnum.adLockUnspecified)
                                                rsAddr.Filter = "gfid = '131'"

                                                For Each zone_gfid In ZonestoSetDefault
                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                    rs.Filter = "gfid = '" & zone_gfid & "'"

                                                    For lngrecords = 1 To rsAddr.RecordCount
                                                        rsAddr.Find("index = " & CStr(lngrecords))
                                                        rs.Find("index = " & CStr(lngrecords))
                                                        lngNewValue = CInt(rsAddr.Fields("value").Value.ToString())
                                                        If Not rs.EOF Then
                                                            If lngNewValue = 9 Or lngNewValue = 16 Or lngNewValue = 30 Or lngNewValue = 49 Then
                                                                zone_status.Value = 0
                                                            Else
                                                                zone_status.Value = -1
                                                            End If
                                                        End If
                                                    Next

                                                    ' No row has index 0, so this backward search moves
                                                    ' the clone off its last found row to BOF before the
                                                    ' next gfid pass.
                                                    rsAddr.Find("index = " & CStr(0), , SearchDirectionEnum.adSearchBackward)
                                                Next

                                                If Not rsAddr Is Nothing Then
                                                    rsAddr = Nothing
                                                End If

                                                GoTo Continue_next

                                            Case 401
                                                rsE2.Find("index = 1")
                                                rs.Find("index = 1")
                                                If Not rs.EOF Then
                                                    zone_status.Value = "FFFFFFFF"
                                                End If
                                                GoTo Continue_next

                                            Case 879, 880, 881, 882
                                                ' Only the first nNewFiled indexes are written. The
                                                ' saved value is divided by 15 and rounded up, and
                                                ' results above 15 become 15 for 881/882 and 0 for
                                                ' 879/880. For example, 40 gives 3, 46 gives 4, and
                                                ' 240 gives 16, so 15 or 0.
                                                If nNewFiled > 0 Then
                                                    For lngrecords = 1 To nNewFiled
                                                        intRelay_7_value = 0
                                                        intRelay_7_value_addr = 0
                                                        rsE2.Find("index = " & CStr(lngrecords))
                                                        rs.Find("index = " & CStr(lngrecords))
                                                        intRelay_7_value = System.Math.DivRem(CInt(source_value.Value), 15, intRelay_7_value_addr)
                                                        If intRelay_7_value_addr > 0 Then
                                                            intRelay_7_value = intRelay_7_value + 1
                                                        End If
                                                        If intRelay_7_value > 15 Then
                                                            If intLen = 881 Or intLen = 882 Then
                                                                intRelay_7_value = 15
                                                            Else
                                                                intRelay_7_value = 0
                                                            End If
                                                        End If
                                                        zone_status.Value = intRelay_7_value
                                                    Next
                                                End If
                                                GoTo Continue_next

                                            Case 3631
                                                TotalHours = 0
                                                HoursToAdd = 0
                                                rsE2.Find("index = 1")
                                                ' The same rounding-up division by 15 applies, with
                                                ' results above 15 set to 0. One saved value (index
                                                ' 1) is written to all of the first nNewFiled
                                                ' indexes; for example, 100 gives 7.
                                                TotalHours = System.Math.DivRem(CInt(source_value.Value), 15, HoursToAdd)
                                                If HoursToAdd > 0 Then
                                                    TotalHours = TotalHours + 1
                                                End If
                                                If TotalHours > 15 Then
                                                    TotalHours = 0
                                                End If

                                                If nNewFiled > 0 Then
                                                    For lngrecords = 1 To nNewFiled
                                                        rs.Find("index = " & CStr(lngrecords))
                                                        zone_status.Value = TotalHours
                                                    Next
                                                End If
                                                GoTo Continue_next

                                            Case 2

                                                ' intno is the last regular user slot. Saved user 1
                                                ' moves to index intno + 1 (150 on 552, 250
                                                ' otherwise), and users 2 onwards keep their index.
                                                If target_pnl_type.panel_name_id = 552 Then
                                                    intno = 149
                                                Else
                                                    intno = 249
                                                End If
                                                ' Target index 1 takes the account number and index
                                                ' 2 is emptied. The account number goes into
                                                ' Account_no so a user code equal to it counts as a
                                                ' duplicate.
                                                rs.Find("index = 1")
                                                zone_status.Value = account_number
                                                ' Val reads the leading numeric part of the account
                                                ' number. That value becomes the key that marks a
                                                ' user code equal to it as a repeat.
                                                Account_no.Add(CInt(Val(zone_status.Value)), 0)
                                                rs.Find("index = 2")
                                                zone_status.Value = ""
                                                zero = Convert.ToChar("0")
                                                If IO.File.Exists(temp_path) Then
                                                    fp = IO.File.AppendText(temp_path) : fp.WriteLine("--------------------") : fp.WriteLine("User Migration Data") : fp.WriteLine("--------------------") : fp.WriteLine()
                                                    fp.Flush()
                                                    fp.Close()
                                                End If
                                                ' When the common repeat count is exactly intno + 1,
                                                ' the last saved user is not read, because user 1
                                                ' takes that index. For example, 250 on 553 reads
                                                ' users 1 to 249.
                                                If (lngactual_repeat = (intno + 1)) Then
                                                    TotalCount = lngactual_repeat - 1
                                                Else
                                                    TotalCount = lngactual_repeat
                                                End If
                                                For lngrecords = 1 To TotalCount

                                                    rsE2.Find("index = " & CStr(lngrecords))
                                                    If lngrecords = 1 Then
                                                        rs.Find("index = " & CStr(intno + 1))
                                                    Else
                                                        rs.Find("index = " & CStr(lngrecords))
                                                    End If
                                                    If source_value.Value.ToString().Trim().Length > 0 Then
                                                        ' Only the first four characters of a saved code are
                                                        ' kept. A code whose numeric value is 0 is skipped
                                                        ' and not logged.
                                                        TempOC = source_value.Value.ToString().Substring(0, 4)
                                                        If Val(TempOC) = 0 Then
                                                            If lngrecords = 1 Then
                                                                ' User 1's target index is far ahead. Moving back to
                                                                ' the first row lets the later forward Finds reach
                                                                ' index 2 and beyond.
                                                                rs.MoveFirst()
                                                            End If
                                                            GoTo Next_lngrecords
                                                        End If
                                                        ' Repeated codes are written as **** so the audit
                                                        ' line shows them, then cleared to empty later in
                                                        ' this pass.
                                                        If Account_no.ContainsKey(CInt(TempOC)) Then
                                                            zone_status.Value = "****"
                                                        Else
                                                            zone_status.Value = TempOC
                                                            Account_no.Add(CInt(Val(TempOC)), 0)
                                                        End If
                                                    End If

                                                    If source_value.Value.ToString().Trim() <> "" Then
                                                        If lngrecords = 1 Then
                                                            ' Audit line: "<now> User 001 : <saved code> To
                                                            ' User 150 : <new code>" for user 1 on 552. Other
                                                            ' users show the same number on both sides.
                                                            pe_ssp = DateTime.Now & " User " & Right("000" & CStr(lngrecords), 3) & " : " & source_value.Value.ToString.Trim & " To  User " & Right("000" & CStr(intno + 1), 3) & " : " & zone_status.Value.ToString.Trim
                                                        Else
                                                            pe_ssp = DateTime.Now & " User " & Right("000" & CStr(lngrecords), 3) & " : " & source_value.Value.ToString.Trim & " To  User " & Right("000" & CStr(lngrecords), 3) & " : " & zone_status.Value.ToString.Trim
                                                        End If
                                                    Else
                                                        If lngrecords = 1 Then
                                                            rs.MoveFirst()
                                                        End If
                                                        GoTo Next_lngrecords
                                                    End If
                                                    'Audit Log...

                                                    If Not IO.File.Exists(temp_path) Then
                                                        fp = IO.File.CreateText(temp_path) : fp.WriteLine("-------------------") : fp.WriteLine("User Migration Data") : fp.WriteLine("-------------------") : fp.WriteLine() : fp.WriteLine(pe_ssp)
                                                        fp.Flush()
                                                        fp.Close()
                                                    Else
                                                        fp = IO.File.AppendText(temp_path)
                                                        fp.WriteLine(pe_ssp)
                                                        fp.Flush()
                                                        fp.Close()
                                                    End If

                                                    If zone_status.Value.ToString().Trim() = "****" Then
                                                        zone_status.Value = ""
                                                    End If
                                                    If lngrecords = 1 Then
                                                        rs.MoveFirst()
                                                    End If
Next_lngrecords:
                                                Next

                                                ' Using a clone on gfid 2, every user whose new code
                                                ' is not empty gets gfid 754 = -1 at the first index
                                                ' of its 8-index block, user n at (n - 1) * 8 + 1,
                                                ' so user 3 at 17. The user moved to intno + 1 is
                                                ' handled after the loop at intno * 8 + 1, which is
                                                ' 1193 on 552.
                                                rs_gtr = rs.Clone(LockTypeEnum.adLockUnspecified)

                                                WEEKLY_GFIDS = New String() {"754", "3687"}

                                                rs_gtr.Filter = "gfid = '2'"
                                                For lngrecords = 2 To lngactual_repeat

                                                    rs_gtr.Find("index = " & CStr(lngrecords))

                                                    If rs_gtr.Fields("value").Value.ToString().Trim().Length > 0 Then

                                                        lastindx = ((lngrecords - 1) * 8) + 1

                                                        rs.Filter = FilterGroupEnum.adFilterNone
                                                        rs.Filter = "gfid = '754'"

                                                        rs.Find("index = " & CStr(lastindx))
                                                        If Not rs.EOF Then
                                                            zone_status.Value = -1
                                                        End If
                                                    End If

                                                Next
                                                rs_gtr.Find("index = " & CStr(intno + 1))

                                                If rs_gtr.Fields("value").Value.ToString().Trim().Length > 0 Then
                                                    indx = intno * 8 + 1
                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                    rs.Filter = "gfid = '754'"

                                                    rs.Find("index = " & CStr(indx))
                                                    If Not rs.EOF Then
                                                        zone_status.Value = -1
                                                    End If
                                                End If

                                                If Not rs_gtr Is Nothing Then
                                                    rs_gtr = Nothing
                                                End If
                                                GoTo Continue_next

                                            ' Only 552 and 553 targets from these sources reach
                                            ' this cap. Other targets copy gfid 890 through their
                                            ' own rules or the generic path.
                                            Case 890 'NO_DAYS
                                                For lngrecords = 1 To lngactual_repeat
                                                    rsE2.Find("index = " & CStr(lngrecords))
                                                    rs.Find("index = " & CStr(lngrecords))
                                                    ' Values above 6 are capped at 6.
                                                    If source_value.Value > 6 Then
                                                        zone_status.Value = 6
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                Next
                                                GoTo Continue_next

                                            Case 862
                                                ' Word group 47 is used for 552 and 53 otherwise.
                                                ' The same number selects the value written for
                                                ' "POINT": 233 for 47 and 234 otherwise.
                                                If target_pnl_type.panel_name_id = 552 Then
                                                    intno = 47
                                                Else
                                                    intno = 53
                                                End If
                                                lngVoiceId = 0 : lngCopyFromZone_AlphaStartIndex = 0
                                                If target_pnl_type.panel_name_id = 552 Then
                                                    lngVoiceId = 9 : lngCopyFromZone_AlphaStartIndex = 129
                                                ElseIf target_pnl_type.panel_name_id = 553 Then
                                                    lngVoiceId = 8 : lngCopyFromZone_AlphaStartIndex = 241
                                                End If
                                                ' Words of the group that have a zone_alpha_num go
                                                ' into rstWords, and the group's Zone_Alpha_Mapping
                                                ' rows go into objDtWords, before the zone loop.
                                                ' Neither is a local of this method.
                                                strsql = "SELECT DISTINCTROW words.word, words.zone_spoken, words.zone_alpha_num, words.relay_alpha_num FROM words"
                                                strsql = strsql & " WHERE (words.word_group_id=" & CStr(intno) & " and words.zone_alpha_num <> NULL) ORDER BY words.zone_alpha_num;"
                                                ptProduct = New PTDBServerDNET.clsDBProduct
                                                rstWords = ptProduct.Execute(strsql) 'get the words for 47 for fire and 53 for supervisory 
                                                pessp = New ODBCUtil.ODBCUtil
                                                ' The mapping table is read from the current product
                                                ' database, through a connection string held in
                                                ' pe_ssp. The variable is reused for audit text
                                                ' elsewhere.
                                                pe_ssp = pessp.ReadConnectionString(ODBCUtil.ODBCUtil.ENUM_DATABASE_SELECTION.CURRENT_PRODUCT)
                                                pessp = Nothing
                                                objWriteCmd = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [Zone_Alpha_Mapping] WHERE word_group_id= " & CStr(intno), pe_ssp)
                                                dt = New DataSet
                                                objWriteCmd.FillSchema(dt, SchemaType.Source, "Zone_Alpha_Mapping")
                                                ' The command builder derives the adapter's insert
                                                ' command from the SELECT. Fill then loads the
                                                ' current rows into the schema set up by FillSchema.
                                                objCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(objWriteCmd)
                                                objWriteCmd.InsertCommand = objCommandBuilder.GetInsertCommand
                                                objWriteCmd.Fill(dt, "Zone_Alpha_Mapping")
                                                objDtWords = dt.Tables(0)
                                                rsAddr = rsE2.Clone(LockTypeEnum.adLockUnspecified)
                                                ' Point skipping and point-to-zone mapping match the
                                                ' gfid 131 case above, so a description lands on the
                                                ' same zone as its type.
                                                For lngrecords = 2 To 248
                                                    If lngrecords = 5 Then
                                                        GoTo Continue_next1
                                                    ElseIf target_pnl_type.panel_name_id = 552 And lngrecords > 129 And lngrecords <= 241 Then
                                                        GoTo Continue_next1
                                                    ElseIf (PT.panel_name_id = 147 Or PT.panel_name_id = 344 Or PT.panel_name_id = 144) Then
                                                        If lngrecords > 65 And lngrecords < 241 Then
                                                            GoTo Continue_next1
                                                        End If
                                                    End If

                                                    If lngrecords > repeatSav.Value Then    'get the number of zones only skip other zones
                                                        GoTo Continue_next1
                                                    End If

                                                    intZoneIndex = 0
                                                    Select Case lngrecords
                                                        Case 242
                                                            intZoneIndex = repeatFld.Value - 3 ' Fire Zone
                                                        Case 243
                                                            intZoneIndex = repeatFld.Value - 6 'Supervisory zone
                                                        Case 244, 245, 246
                                                            GoTo Continue_next1
                                                        Case 247
                                                            If target_pnl_type.panel_name_id = 553 Then
                                                                intZoneIndex = repeatFld.Value - 16
                                                            ElseIf target_pnl_type.panel_name_id = 552 Then
                                                                GoTo Continue_next1
                                                            End If
                                                        Case 248
                                                            If target_pnl_type.panel_name_id = 553 Then
                                                                intZoneIndex = repeatFld.Value - 17
                                                            Else
                                                                intZoneIndex = repeatFld.Value - 10
                                                            End If
                                                        Case Else
                                                            intZoneIndex = lngrecords - 1
                                                    End Select
                                                    ' rs is refiltered to 131 for every point because
                                                    ' the word writes below leave it on gfid 862 to 869.
                                                    ' The zone's converted type is then read from the
                                                    ' right gfid.
                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                    rs.Filter = "gfid = '131'"

                                                    rs.Find("index = " & CStr(intZoneIndex))

                                                    ' Zones whose converted gfid 131 value is 0 get no
                                                    ' description. This reads target rows written by the
                                                    ' 131 case, so the result depends on gfid 131 coming
                                                    ' before 862 in the rsPnlFeature walk.
                                                    If zone_status.Value = 0 Then
                                                        GoTo Continue_next1
                                                    End If
                                                    rsE2.Filter = FilterGroupEnum.adFilterNone
                                                    ' The filter reset puts rsE2 on the first saved gfid
                                                    ' 404 row. The Find for any point index therefore
                                                    ' succeeds whatever the previous point left behind.
                                                    rsE2.Filter = "gfid = '404'"
                                                    rsE2.Find("index = " & CStr(lngrecords))

                                                    rs.Find("index = " & CStr(intZoneIndex))
                                                    If rs.EOF Then
                                                        rs.Find("index = " & CStr(intZoneIndex), , SearchDirectionEnum.adSearchBackward)
                                                    End If
                                                    sStr = ""

                                                    ' The saved gfid 404 text for the point is
                                                    ' uppercased, trimmed at the end and split on
                                                    ' spaces, with empty entries dropped. Up to three
                                                    ' words fill gfids 862, 863 and 864 in turn.
                                                    sStr = source_value.Value.ToString().ToUpper().TrimEnd()

                                                    arrstr3 = New List(Of String)(sStr.Split(" ".ToCharArray, StringSplitOptions.RemoveEmptyEntries))
                                                    ' intCountCount is the position in arrstr3 of the
                                                    ' next word to place. intZone_Alpha_Num is cleared
                                                    ' so that a value from the previous zone is not
                                                    ' written to a companion gfid.
                                                    intCountCount = 0 : intZone_Alpha_Num = 0

                                                    If intno = 47 Then
                                                        lngStartWriteIndex = 233
                                                    Else
                                                        lngStartWriteIndex = 234
                                                    End If

                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                    rs.Filter = "gfid = '862'"
                                                    rs.Find("index = " & CStr(intZoneIndex))
                                                    If arrstr3.Count = 0 Then
                                                        GoTo Next_alpha_word
                                                    End If
                                                    ' A first word longer than six characters is not
                                                    ' written to 862. intCountCount stays 0, so the same
                                                    ' word is tried again for 863.
                                                    If (arrstr3(intCountCount).Length) <= 6 Then
                                                        Select Case arrstr3(intCountCount)
                                                            ' POINT writes the start-word value and also
                                                            ' consumes the next word. For example, "POINT 5
                                                            ' HALL" sets 862 to 233 or 234 and puts HALL in 863.
                                                            Case "POINT"
                                                                zone_status.Value = lngStartWriteIndex
                                                                bAddrec_2_to_1_aplhaword = False : intZone_Alpha_Num = 0
                                                                intCountCount = intCountCount + 2
                                                            Case Else
                                                                ' The return value of Zone_Alpha_Add is written to
                                                                ' 862 for the word. bAddrec_2_to_1_aplhaword and
                                                                ' intZone_Alpha_Num are read right after the call to
                                                                ' decide on gfids 869 and 865.
                                                                zone_status.Value = Zone_Alpha_Add(arrstr3(intCountCount), bAddrec_2_to_1_aplhaword, intZone_Alpha_Num)

                                                                ' When bAddrec_2_to_1_aplhaword is set after the
                                                                ' call, the word is kept in the custom word list,
                                                                ' gfid 869. If the text is already there it is
                                                                ' reused; otherwise it goes to index
                                                                ' custom_word_count, which then advances. No new
                                                                ' word is added once custom_word_count reaches 61.
                                                                ' The slot holds the word's index minus 1, so a word
                                                                ' at index 5 is stored as 4.
                                                                If bAddrec_2_to_1_aplhaword And custom_word_count < 61 Then
                                                                    tempstr3 = arrstr3(intCountCount)
                                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                                    rs.Filter = "gfid = '869'"
                                                                    ' Single quotes are doubled so a word containing one
                                                                    ' still forms a valid Find criterion.
                                                                    rs.Find("value = '" & tempstr3.Replace("'", "''") & "'")

                                                                    If rs.EOF Or rs.BOF Then
                                                                        rs.Filter = FilterGroupEnum.adFilterNone
                                                                        rs.Filter = "gfid = '869'"
                                                                        rs.Find("index = " & custom_word_count)
                                                                        zone_status.Value = tempstr3
                                                                        lngCurrent_index = custom_word_count - 1
                                                                        custom_word_count += 1
                                                                    Else
                                                                        lngCurrent_index = rs.Fields("index").Value - 1
                                                                    End If
                                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                                    rs.Filter = "gfid = '862'"
                                                                    rs.Find("index = " & CStr(intZoneIndex))
                                                                    ' The 862 slot is overwritten with the custom word's
                                                                    ' position, replacing what Zone_Alpha_Add returned.
                                                                    ' This happens whether the word was found in 869 or
                                                                    ' just added there.
                                                                    zone_status.Value = lngCurrent_index

                                                                    ' Both branches set intCountCount to 1, so the 863
                                                                    ' pass starts at the second word whether or not the
                                                                    ' first word was kept as a custom word.
                                                                    intCountCount = 1
                                                                Else
                                                                    intZone_Alpha_Num = 0 : intCountCount = 1
                                                                End If

                                                                ' A nonzero intZone_Alpha_Num goes to the companion
                                                                ' gfid: 865 for 862, 866 for 863 and 867 for 864.
                                                                If intZone_Alpha_Num <> 0 Then
                                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                                    rs.Filter = "gfid = '865'"
                                                                    rs.Find("index = " & CStr(intZoneIndex))
                                                                    zone_status.Value = intZone_Alpha_Num
                                                                End If
                                                        End Select
                                                    End If
Next_alpha_word:
                                                    ' The second word goes into 863 and the third into
                                                    ' 864. The Count tests keep each slot from reading
                                                    ' past the last word.
                                                    If arrstr3.Count > intCountCount Then
                                                        rs.Filter = FilterGroupEnum.adFilterNone
                                                        rs.Filter = "gfid = '863'"
                                                        rs.Find("index = " & CStr(intZoneIndex))
                                                        rstWords.Filter = FilterGroupEnum.adFilterNone
                                                        If arrstr3(intCountCount) = "POINT" Then
                                                            zone_status.Value = lngStartWriteIndex
                                                            bAddrec_2_to_1_aplhaword = False
                                                            intZone_Alpha_Num = 0
                                                            intCountCount = intCountCount + 2
                                                        Else
                                                            zone_status.Value = Zone_Alpha_Add(arrstr3(intCountCount), bAddrec_2_to_1_aplhaword, intZone_Alpha_Num)

                                                            If bAddrec_2_to_1_aplhaword And custom_word_count < 61 Then
                                                                tempstr3 = arrstr3(intCountCount)
                                                                rs.Filter = FilterGroupEnum.adFilterNone
                                                                rs.Filter = "gfid = '869'"
                                                                rs.Find("value = '" & tempstr3.Replace("'", "''") & "'")

                                                                If rs.EOF Or rs.BOF Then
                                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                                    rs.Filter = "gfid = '869'"
                                                                    rs.Find("index = " & custom_word_count)
                                                                    zone_status.Value = tempstr3
                                                                    lngCurrent_index = custom_word_count - 1
                                                                    custom_word_count += 1
                                                                Else
                                                                    lngCurrent_index = rs.Fields("index").Value - 1
                                                                End If
                                                                rs.Filter = FilterGroupEnum.adFilterNone
                                                                rs.Filter = "gfid = '863'"
                                                                rs.Find("index = " & CStr(intZoneIndex))
                                                                zone_status.Value = lngCurrent_index
                                                            End If

                                                            If intZone_Alpha_Num <> 0 Then
                                                                rs.Filter = FilterGroupEnum.adFilterNone
                                                                rs.Filter = "gfid = '866'"
                                                                rs.Find("index = " & CStr(intZoneIndex))
                                                                zone_status.Value = intZone_Alpha_Num
                                                            End If
                                                            ' Only the non-POINT branch adds 1 here; a POINT has
                                                            ' already added 2 to skip the word after it. For
                                                            ' example, "HALL POINT 3 DOOR" puts HALL in 862, the
                                                            ' start-word value in 863 and DOOR in 864.
                                                            intCountCount = intCountCount + 1
                                                        End If
                                                    End If
                                                    If arrstr3.Count > intCountCount Then
                                                        rs.Filter = FilterGroupEnum.adFilterNone
                                                        rs.Filter = "gfid = '864'"
                                                        rs.Find("index = " & CStr(intZoneIndex))

                                                        If arrstr3(intCountCount) = "POINT" Then
                                                            zone_status.Value = lngStartWriteIndex
                                                            bAddrec_2_to_1_aplhaword = False
                                                            intZone_Alpha_Num = 0
                                                        Else
                                                            zone_status.Value = Zone_Alpha_Add(arrstr3(intCountCount), bAddrec_2_to_1_aplhaword, intZone_Alpha_Num)
                                                        End If

                                                        ' This test sits outside the Else, unlike in the
                                                        ' first two slots. After a POINT in the third slot,
                                                        ' bAddrec_2_to_1_aplhaword holds the False just set,
                                                        ' so no custom word is added.
                                                        If bAddrec_2_to_1_aplhaword And custom_word_count < 61 Then
                                                            tempstr3 = arrstr3(intCountCount)
                                                            rs.Filter = FilterGroupEnum.adFilterNone
                                                            rs.Filter = "gfid = '869'"
                                                            rs.Find("value = '" & tempstr3.Replace("'", "''") & "'")

                                                            If rs.EOF Or rs.BOF Then
                                                                rs.Filter = FilterGroupEnum.adFilterNone
                                                                rs.Filter = "gfid = '869'"
                                                                rs.Find("index = " & custom_word_count)
                                                                zone_status.Value = tempstr3
                                                                lngCurrent_index = custom_word_count - 1
                                                                custom_word_count += 1
                                                            Else
                                                                lngCurrent_index = rs.Fields("index").Value - 1
                                                            End If
                                                            rs.Filter = FilterGroupEnum.adFilterNone
                                                            rs.Filter = "gfid = '864'"
                                                            rs.Find("index = " & CStr(intZoneIndex))
                                                            zone_status.Value = lngCurrent_index
                                                        End If
                                                        If intZone_Alpha_Num <> 0 Then
                                                            rs.Filter = FilterGroupEnum.adFilterNone
                                                            rs.Filter = "gfid = '867'"
                                                            rs.Find("index = " & CStr(intZoneIndex))
                                                            zone_status.Value = intZone_Alpha_Num
                                                        End If
                                                    End If
Continue_next1:
                                                Next

                                                GoTo Continue_next

                                            ' 757 and 3686 are not copied for 552 and 553 targets.
                                            ' 757 is read as a slot mask in the gfid 753
                                            ' conversion, and 3686 is set from the converted gfid
                                            ' 131 values.
                                            Case 757, 3686
                                                GoTo Continue_next
                                            Case 875
                                                rs.Find("index = 1")
                                                ' Index 1 takes the account number straight from the
                                                ' subscriber record, not from the saved data.
                                                zone_status.Value = mRecSubscriber.Fields("account_number").Value
                                                GoTo Continue_next
                                            Case 766, 759, 760, 762, 6860
                                                ' These three gfids are not migrated from
                                                ' PT.panel_name_id 143, 302, 303 or 304; 760 and 762
                                                ' still are.
                                                If (PT.panel_name_id = 143 Or PT.panel_name_id = 302 Or PT.panel_name_id = 303 Or PT.panel_name_id = 304) And (intLen = 759 Or intLen = 6860 Or intLen = 766) Then
                                                    GoTo Continue_next
                                                End If

                                                ' DEVICE_MATCH and lngCopyFromZone_AlphaStartIndex
                                                ' bound the points whose zones also get gfid 766 = 6
                                                ' for gfid 6860. They play the same role as the
                                                ' bounds in the gfid 131 case.
                                                DEVICE_MATCH = 0
                                                lngCopyFromZone_AlphaStartIndex = 0
                                                If target_pnl_type.panel_name_id = 552 Then
                                                    DEVICE_MATCH = 9 : lngCopyFromZone_AlphaStartIndex = 129
                                                ElseIf target_pnl_type.panel_name_id = 553 Then
                                                    DEVICE_MATCH = 8 : lngCopyFromZone_AlphaStartIndex = 241
                                                End If

                                                ' lngCopyfromWriteIndex is the exclusive upper bound
                                                ' of the detector range starting at 24 tested below.
                                                ' The range is 24 to 31 normally and 24 to 30 for
                                                ' PT.panel_name_id 147, 344 or 144, whose point
                                                ' range also ends at 65.
                                                lngCopyfromWriteIndex = 32

                                                If PT.panel_name_id = 147 Or PT.panel_name_id = 344 Or PT.panel_name_id = 144 Then
                                                    lngCopyFromZone_AlphaStartIndex = 65 : lngCopyfromWriteIndex = 31
                                                End If

                                                rsAddr = rsE2.Clone(LockTypeEnum.adLockUnspecified)
                                                ' 6860 takes its saved values from gfid 2217,
                                                ' matching the lngFinal_saved_vbstart override set
                                                ' above.
                                                If intLen = 6860 Then
                                                    rsE2.Filter = FilterGroupEnum.adFilterNone
                                                    rsE2.Filter = "gfid = '2217'"
                                                End If
                                                ' Points 2 to lngCopyFromZone_AlphaStartIndex map to
                                                ' zone lngrecords - 1. Skipped are point 5, points
                                                ' whose zone has gfid 131 = 0, and points beyond the
                                                ' common repeat count. The 131 test reads converted
                                                ' target rows, so gfid 131 must be handled earlier
                                                ' in the walk.
                                                For lngrecords = 2 To lngCopyFromZone_AlphaStartIndex

                                                    If lngrecords = 5 Then
                                                        GoTo Continue_next2
                                                    End If
                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                    rs.Filter = "gfid = '131'"
                                                    rs.Find("index = " & CStr(lngrecords - 1))

                                                    lngCopyfromSource = rs.Fields("value").Value

                                                    If lngCopyfromSource = 0 Then
                                                        GoTo Continue_next2
                                                    End If

                                                    ' rs returns to the feature's gfid at the same zone,
                                                    ' so zone_status now reads and writes this gfid's
                                                    ' target row instead of gfid 131.
                                                    rs.Filter = "gfid = '" & intLen & "'"
                                                    rsE2.Find("index = " & CStr(lngrecords))
                                                    rs.Find("index = " & CStr(lngrecords - 1))
                                                    ' The repeat test runs after both Finds, so a point
                                                    ' past the common repeat count still moves the
                                                    ' cursors but writes nothing.
                                                    If lngrecords > lngactual_repeat Then
                                                        GoTo Continue_next2
                                                    End If

                                                    Select Case intLen
                                                        Case 766
                                                            ' Positive values are raised by 2, except where the
                                                            ' zone pass already set 6, which is kept.
                                                            If source_value.Value > 0 And zone_status.Value <> 6 Then
                                                                zone_status.Value = source_value.Value + 2
                                                            End If
                                                        Case 762
                                                            ' 762 values are copied unchanged for these targets,
                                                            ' at zone lngrecords - 1.
                                                            zone_status.Value = source_value.Value
                                                        Case 759, 760, 6860
                                                            ' van_detector_value is the saved gfid 2215 at the
                                                            ' same point. It is read through the clone so rsE2
                                                            ' stays on this gfid.
                                                            rsAddr.Filter = "gfid = '2215'"
                                                            rsAddr.Find("index = " & CStr(lngrecords))
                                                            van_detector_value = CInt(rsAddr.Fields("value").Value.ToString())
                                                            Tempdisarm = 0

                                                            If intLen = 760 Then
                                                                ' Detector 40 leaves gfid 760 untouched. Values
                                                                ' above 3145727 (3 * 2^20 - 1) become 0 and are
                                                                ' logged. Values above 1048575 (2^20 - 1) keep their
                                                                ' low 20 bits, and Tempdisarm gets the quotient by
                                                                ' 1048575 rounded to the nearest integer. Smaller
                                                                ' values are copied. For example, 1,500,000 gives
                                                                ' 451,424 with Tempdisarm 1.
                                                                If van_detector_value <> 40 Then
                                                                    If CInt(source_value.Value) > 3145727 Then
                                                                        strtmp = DateTime.Now & " Point " & CStr(lngrecords - 1) & " Serial number conversion failed because exceeded max limit(3145727), Current Value :  " & source_value.Value.ToString()
                                                                        zone_status.Value = 0
                                                                        ' AppendText creates the log when it does not exist
                                                                        ' yet.
                                                                        fp = IO.File.AppendText(temp_path)
                                                                        fp.WriteLine(strtmp)
                                                                        fp.Flush()
                                                                        fp.Close()
                                                                    ElseIf CInt(source_value.Value) > 1048575 Then
                                                                        zone_status.Value = CInt(source_value.Value) And 1048575 'removing MSB
                                                                        ' / is floating division, and the Integer assignment
                                                                        ' rounds the result. For example, 2,000,000 gives
                                                                        ' 1.907 and a Tempdisarm of 2, while the stored
                                                                        ' value is 2,000,000 And 1048575, which is 951,424.
                                                                        Tempdisarm = CInt(source_value.Value) / 1048575
                                                                    Else
                                                                        zone_status.Value = source_value.Value
                                                                    End If
                                                                    ' For these source panels, a value from 1 to 3145727
                                                                    ' also clears gfid 6860 for the zone and, when
                                                                    ' Tempdisarm is positive, writes it to gfid 6862.
                                                                    ' The filter then returns to 760 for the next point.
                                                                    If (PT.panel_name_id = 143 Or PT.panel_name_id = 302 Or PT.panel_name_id = 303 Or PT.panel_name_id = 304) And (source_value.Value > 0 And source_value.Value < 3145728) Then
                                                                        rs.Filter = FilterGroupEnum.adFilterNone
                                                                        rs.Filter = "gfid = '6860'"
                                                                        rs.Find("index = " & CStr(lngrecords - 1))
                                                                        zone_status.Value = 0

                                                                        If Tempdisarm > 0 Then
                                                                            rs.Filter = FilterGroupEnum.adFilterNone
                                                                            rs.Filter = "gfid = '6862'"
                                                                            rs.Find("index = " & CStr(lngrecords - 1))
                                                                            zone_status.Value = Tempdisarm
                                                                        End If
                                                                        rs.Filter = FilterGroupEnum.adFilterNone
                                                                        rs.Filter = "gfid = '760'"
                                                                    End If
                                                                End If

                                                            ElseIf intLen = 6860 Then
                                                                ' And binds tighter than Or, so the test means
                                                                ' detector 41, or a detector from 24 up to
                                                                ' lngCopyfromWriteIndex - 1.
                                                                If van_detector_value = 41 Or van_detector_value >= 24 And van_detector_value < lngCopyfromWriteIndex Then
                                                                    zone_status.Value = source_value.Value
                                                                    If ((lngrecords - 1) > DEVICE_MATCH And lngrecords <= lngCopyFromZone_AlphaStartIndex) Then
                                                                        rs.Filter = "gfid = '766'"
                                                                        rs.Find("index = " & CStr(lngrecords - 1))
                                                                        zone_status.Value = 6
                                                                    End If
                                                                    rs.Filter = "gfid = '6860'"
                                                                End If
                                                            ElseIf intLen = 759 Then
                                                                rsAddr.Filter = FilterGroupEnum.adFilterNone
                                                                rsAddr.Filter = "gfid = '2217'"
                                                                rsAddr.Find("index = " & CStr(lngrecords))
                                                                inst_value = CInt(rsAddr.Fields("value").Value.ToString())

                                                                ' For those detectors, when saved gfid 2217 is 0 and
                                                                ' the value is positive, the value goes to gfid 6862
                                                                ' instead of 759. Everything else is stored in 759
                                                                ' one higher.
                                                                If ((van_detector_value = 41 Or van_detector_value >= 24 And van_detector_value < lngCopyfromWriteIndex) And inst_value = 0) And source_value.Value > 0 Then
                                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                                    rs.Filter = "gfid = '6862'"
                                                                    rs.Find("index = " & CStr(lngrecords - 1))
                                                                    zone_status.Value = source_value.Value

                                                                    rs.Filter = FilterGroupEnum.adFilterNone
                                                                    rs.Filter = "gfid = '759'"
                                                                Else
                                                                    zone_status.Value = source_value.Value + 1
                                                                End If
                                                            End If
                                                    End Select
Continue_next2:
                                                Next

                                                If Not rsAddr Is Nothing Then
                                                    rsAddr = Nothing
                                                End If

                                                GoTo Continue_next
                                        End Select
                                    Case 147, 344
                                        Select Case intLen
                                            ' Keeps the low four bits of each saved byte: 167
                                            ' becomes "10100111", then "0111", then 7. Values
                                            ' below 16 are padded to 8 digits first and pass
                                            ' through unchanged.
                                            Case 2174, 2176, 2245, 2250, 2251
                                                For lngrecords = 1 To lngactual_repeat
                                                    rs.Find("index = " & CStr(lngrecords))
                                                    rsE2.Find("index = " & CStr(lngrecords))
                                                    intBinary = Integer.Parse(CStr(source_value.Value))
                                                    strBinary = Convert.ToString(intBinary, 2)
                                                    If strBinary.Length < 8 Then
                                                        padChar = Convert.ToChar("0")
                                                        strBinary = strBinary.PadLeft(8, padChar)
                                                    End If
                                                    ' A value of 256 or more gives a binary string
                                                    ' longer than eight digits. That string is not cut
                                                    ' and goes through the two parses whole.
                                                    If strBinary.Length = 8 Then
                                                        strBinary = strBinary.Substring(4, 4)
                                                    End If
                                                    ' The four kept digits are first parsed as a decimal
                                                    ' number and then read back in base 2. For example,
                                                    ' "0111" becomes 111 and then 7, and "1010" becomes
                                                    ' 1010 and then 10.
                                                    intBinary = Integer.Parse(strBinary)
                                                    strBinary = CStr(Convert.ToInt32(CStr(intBinary), 2))
                                                    zone_status.Value = strBinary
                                                Next
                                                GoTo Continue_next

                                            Case 2327
                                                ' Saved 1 becomes 0; any other value falls through
                                                ' to the generic copy below.
                                                If source_value.Value = 1 Then
                                                    zone_status.Value = 0
                                                    GoTo Continue_next
                                                End If
                                        End Select
                                        If target_pnl_type.panel_name_id = 147 Then
                                            Select Case PT.panel_name_id
                                                Case 344, 302, 303, 143, 304, 146
                                                    Select Case target_pnl_type.panel_Type_rev_id
                                                        Case 671, 829, 502
                                                            If intLen = 2369 Then
                                                                GoTo Continue_next
                                                            End If
                                                    End Select
                                            End Select
                                        ElseIf intLen = 879 Or intLen = 881 Then
                                            For lngrecords = 1 To lngactual_repeat
                                                rs.Find("index = " & CStr(lngrecords))
                                                rsE2.Find("index = " & CStr(lngrecords))
                                                intVal = CInt(source_value.Value)
                                                If intVal < 30 And intVal > 0 And intLen = 879 Then
                                                    zone_status.Value = "30"
                                                ElseIf intVal < 45 And intVal > 0 Then
                                                    zone_status.Value = "45"
                                                Else
                                                    zone_status.Value = source_value.Value
                                                End If
                                            Next
                                            GoTo Continue_next
                                        End If

                                    Case 146
                                        ' Target 146 from 147 or 344 keeps its decoded 2312 and
                                        ' 2326 values. Other gfids fall through to the generic
                                        ' copy.
                                        If PT.panel_name_id = 147 Or PT.panel_name_id = 344 Then
                                            Select Case intLen
                                                Case 2312, 2326
                                                    GoTo Continue_next
                                            End Select
                                        End If
                                    Case 137, 345
                                        Select Case PT.panel_name_id
                                            Case 147, 344
                                                Select Case intLen
                                                    Case 2326, 2306, 2312
                                                        GoTo Continue_next
                                                End Select
                                            Case 146
                                                If intLen = 2306 Then
                                                    GoTo Continue_next
                                                End If
                                        End Select
                                        ' Target 345 gets the same raising of 879 and 881 values
                                        ' as target 344 above.
                                        If target_pnl_type.panel_name_id = 345 Then
                                            If intLen = 879 Or intLen = 881 Then
                                                For lngrecords = 1 To lngactual_repeat
                                                    rs.Find("index = " & CStr(lngrecords))
                                                    rsE2.Find("index = " & CStr(lngrecords))
                                                    intVal = CInt(source_value.Value)
                                                    If intVal < 30 And intVal > 0 And intLen = 879 Then
                                                        zone_status.Value = "30"
                                                    ElseIf intVal < 45 And intVal > 0 Then
                                                        zone_status.Value = "45"
                                                    Else
                                                        zone_status.Value = source_value.Value
                                                    End If
                                                Next
                                                GoTo Continue_next
                                            End If
                                        End If
                                End Select
                        End Select

                        ' The saved alpha-word values 862, 863 and 864 come with flag gfids 865,
                        ' 866 and 867 in rsSaved, which has its own cursor. Each flag is read next
                        ' to its value in the write loop below.
                        If intLen = 862 Or intLen = 863 Or intLen = 864 Then
                            Select Case intLen
                                Case 862
                                    rsSaved.Filter = "gfid = '" & 865 & "'"
                                Case 863
                                    rsSaved.Filter = "gfid = '" & 866 & "'"
                                Case 864
                                    rsSaved.Filter = "gfid = '" & 867 & "'"
                            End Select
                        End If
                        ' A 147 to 147 migration leaves gfid 2369 as decoded, matching the skip
                        ' for other sources going to certain 147 revisions.
                        If PT.panel_name_id = 147 And target_pnl_type.panel_name_id = 147 And intLen = 2369 Then
                            GoTo Continue_next
                        End If

                        ' Generic copy of the first lngactual_repeat indexes, using the same index
                        ' on both sides.
                        For lngrecords = 1 To lngactual_repeat
                            If target_pnl_type.panel_name_id = 147 Or target_pnl_type.panel_name_id = 344 Or target_pnl_type.panel_name_id = 304 Then
                                'V2 MULTIPART START
                                Select Case intLen
                                    Case 131, 1324, 1325, 2212, 2213, 2214, 762, 5061, 5091, 5092, 759, 766, 2215, 760, 2216, 2217
                                        ' Index 247 of these zone-related gfids is never written
                                        ' for targets 147, 344 or 304.
                                        If (lngrecords = 247) Then
                                            GoTo Next_lngrecord1
                                        End If
                                End Select
                            End If

                            ' The saved index is found before the gfid 2217 test, because that
                            ' test reads source_value. Indexes rise with lngrecords, so the
                            ' forward Find reaches each one.
                            rsE2.Find("index = " & CStr(lngrecords))
                            ' gfid 2217 changes how a set flag is stored. For targets 304, 303,
                            ' 302 and 143 a saved "1" becomes "-1"; for the other listed targets a
                            ' saved "-1" becomes "1". Any other value takes the normal path at
                            ' Next_Val.
                            If intLen = 2217 Then
                                Select Case target_pnl_type.panel_name_id
                                    Case 304, 303, 302, 143
                                        If source_value.Value = "1" Then
                                            zone_status.Value = "-1"
                                            GoTo Next_lngrecord1
                                        Else
                                            GoTo Next_Val
                                        End If
                                    ' For these targets only a saved "-1" is rewritten. Any other
                                    ' value leaves the Select and is copied on the normal path.
                                    Case 137, 146, 147, 344, 345, 553, 552
                                        If source_value.Value = "-1" Then
                                            zone_status.Value = "1"
                                            GoTo Next_lngrecord1
                                        End If
                                End Select
                            End If

Next_Val:
                            ' A missing saved index shows one message per index and leaves the
                            ' target row unchanged.
                            If Not rsE2.EOF Then
                                ' lngStart_index_value is an Object so it can carry either text or
                                ' numbers into the target field. Truncation turns it into text
                                ' with Left.
                                lngStart_index_value = source_value.Value
                                ' When the target field is shorter, the value is cut to nValueLen
                                ' characters. With a saved length of 8 and a target length of 4,
                                ' 12345678 becomes 1234.
                                If intOutLen <> 0 Then
                                    lngStart_index_value = Left(CStr(lngStart_index_value), nValueLen)
                                End If
                                ' lngrecords rises, so the forward Find on rs needs no retry. A
                                ' target index missing from the list leaves rs at EOF, and both
                                ' write paths then skip the row.
                                rs.Find("index = " & CStr(lngrecords))
                                ' CountryId targets (409, 410, 413, 428, 540) go through
                                ' alpha-word remapping and user-code checks. All other targets
                                ' take a straight copy.
                                If CountryId Then

                                    If Not rs.EOF Then 'set the value into  the writing record
                                        If intLen = 862 Or intLen = 863 Or intLen = 864 Then
                                            rsSaved.Find("index = " & CStr(lngrecords))
                                            If Not rsSaved.EOF Then
                                                ' Val_check is bound to the field, not to its value.
                                                ' The comparison that follows reads the flag at the
                                                ' rsSaved row just found.
                                                Val_check = valsav
                                            End If

                                            ' A companion flag of 3 copies the word number
                                            ' unchanged. Otherwise the number goes through
                                            ' ALPHA_WORD_DICT when it has an entry. A mapped -1
                                            ' leaves the target row as decoded and raises the
                                            ' message shown at the end.
                                            If StrComp(CStr(Val_check.Value), "3") = 0 Then
                                                zone_status.Value = lngStart_index_value
                                            ElseIf ALPHA_WORD_DICT.ContainsKey(CInt(lngStart_index_value)) Then
                                                lngStart_index_value = ALPHA_WORD_DICT.Item(CInt(lngStart_index_value))

                                                If lngStart_index_value = -1 Then
                                                    duplicate_alpha_word_found = True
                                                Else
                                                    zone_status.Value = lngStart_index_value
                                                End If
                                            Else
                                                zone_status.Value = lngStart_index_value 'default value
                                            End If

                                        ElseIf intLen = 2 Then

                                            ' In Visual Basic an empty string compares equal to
                                            ' Nothing. A blank code is therefore not written and
                                            ' keeps its decoded value, and it is not added to
                                            ' Account_no.
                                            If Trim(CStr(lngStart_index_value)) <> Nothing Then

                                                ' Val reads the leading digits, so leading zeros are
                                                ' dropped and "0123" is stored as 123. A repeated
                                                ' code is still written, but it sets
                                                ' DUPLICATE_USER_CODE_FOUND for the closing message.
                                                zone_accountno = CInt(Val(lngStart_index_value))

                                                If Account_no.ContainsKey(zone_accountno) Then
                                                    DUPLICATE_USER_CODE_FOUND = True
                                                Else
                                                    Account_no.Add(zone_accountno, 0)
                                                End If

                                                zone_status.Value = zone_accountno
                                            End If

                                        Else
                                            ' For saved revisions 499, 529, 550, 617 and 619, a
                                            ' value of 14 in gfids 131, 849 or 852 is not written,
                                            ' and the target keeps its decoded value.
                                            If boolForDuplicateuserCode And Val(lngStart_index_value) = 14 Then
                                                GoTo Skip_duplicate_code
                                            End If
                                            If intLen = 966 Then
                                                ' For gfid 966 a saved 2 is stored as 0.
                                                If lngStart_index_value = 2 Then
                                                    lngStart_index_value = 0
                                                End If
                                                zone_status.Value = lngStart_index_value
                                            Else
                                                zone_status.Value = lngStart_index_value
                                            End If
                                        End If
                                    End If
Skip_duplicate_code:
                                ElseIf Not rs.EOF Then
                                    ' use_default_value is set only for gfid 932 to revision 925,
                                    ' and for gfid 367 from 359 to 925.
                                    If use_default_value Then
                                        zone_status = defaultVal
                                    Else
                                        zone_status.Value = lngStart_index_value
                                    End If
                                End If
                            Else
                                MsgBox(Internationalization.I18N(11, "Error migrating gfid = ") & CStr(intLen) & " repeat = " & CStr(lngrecords))
                            End If
Next_lngrecord1:
                        Next

                    End If
                End If
Continue_next:
                ' All three filters are cleared so the next feature starts from unfiltered
                ' recordsets, whichever branch jumped here.
                rsE2.Filter = FilterGroupEnum.adFilterNone
                rs.Filter = FilterGroupEnum.adFilterNone
                rsSaved.Filter = FilterGroupEnum.adFilterNone

                .MoveNext()

            End While
        End With


        ' After the walk, some panel pairs get further gfids through Migrate_E2_to_NonE2, with
        ' rsE2 filtered to the saved gfid.
        Select Case PT.panel_name_id
            Case 13, 77, 188, 208

                Select Case target_pnl_type.panel_name_id
                    Case 259 'E2_WT_SPLIT
                        rsE2.Filter = FilterGroupEnum.adFilterNone
                        ' Migrate_E2_to_NonE2 gets the target type, the saved gfid number and rsE2
                        ' filtered to that gfid, plus a number and a recordset. This pair passes 0
                        ' and Nothing.
                        rsE2.Filter = "gfid = '832'"
                        Migrate_E2_to_NonE2(target_pnl_type, 832, rsE2, 0, Nothing)
                        GoTo Saving_data
                End Select

            Case 45
                rsE2.Filter = FilterGroupEnum.adFilterNone
                rsE2.Filter = "gfid = '1015'"
                ' Source 45 sends gfid 1015 through the call whatever the target panel is. Data is
                ' then saved as usual.
                Migrate_E2_to_NonE2(target_pnl_type, 1015, rsE2, 0, Nothing)

            Case 137, 143, 146, 147, 302, 303, 304, 344, 345
                Select Case target_pnl_type.panel_name_id
                    Case 552
                        rsE2.Filter = FilterGroupEnum.adFilterNone
                        rs_gtr = rs.Clone(LockTypeEnum.adLockUnspecified)

                        rs_gtr.Filter = "gfid = '2'"
                        rsE2.Filter = "gfid = '605'"
                        ' For 552, user gfid 605 is passed with 149, the same offset the first
                        ' user was moved by above, and a clone on the converted gfid 2. gfids 404
                        ' and 833 are passed with the converted gfid 131 rows.
                        Migrate_E2_to_NonE2(target_pnl_type, 605, rsE2, 149, rs_gtr)

                        rsE2.Filter = FilterGroupEnum.adFilterNone
                        rsE2.Filter = "gfid = '404'"
                        rs_gtr.Filter = FilterGroupEnum.adFilterNone
                        rs_gtr.Filter = "gfid = '131'"
                        ' rsE2.RecordCount is taken under the gfid 404 filter, so the number
                        ' passed is the count of saved 404 rows.
                        Migrate_E2_to_NonE2(target_pnl_type, 404, rsE2, rsE2.RecordCount, rs_gtr)

                        rs_gtr.Filter = FilterGroupEnum.adFilterNone
                        rs_gtr.Filter = "gfid = '833'"
                        ' rsE2 stays on saved gfid 404 for this call, while the clone moves to
                        ' target gfid 833. The two calls therefore share the same saved rows and
                        ' count.
                        Migrate_E2_to_NonE2(target_pnl_type, 833, rsE2, rsE2.RecordCount, rs_gtr)

                    Case 553
                        rsE2.Filter = FilterGroupEnum.adFilterNone
                        rs_gtr = rs.Clone(LockTypeEnum.adLockUnspecified)

                        rs_gtr.Filter = "gfid = '2'"
                        rsE2.Filter = "gfid = '605'"
                        ' The same three calls for 553, with 249.
                        Migrate_E2_to_NonE2(target_pnl_type, 605, rsE2, 249, rs_gtr)

                        rsE2.Filter = FilterGroupEnum.adFilterNone
                        rsE2.Filter = "gfid = '404'"
                        rs_gtr.Filter = FilterGroupEnum.adFilterNone
                        rs_gtr.Filter = "gfid = '131'"
                        Migrate_E2_to_NonE2(target_pnl_type, 404, rsE2, rsE2.RecordCount, rs_gtr)

                        rs_gtr.Filter = FilterGroupEnum.adFilterNone
                        rs_gtr.Filter = "gfid = '833'"
                        Migrate_E2_to_NonE2(target_pnl_type, 833, rsE2, rsE2.RecordCount, rs_gtr)
                End Select


            Case 118
                ' Three statements run in this order on the subscriber's non_e2_features rows. All
                ' gfid 605 indexes move up one, gfid 604 index 2 is deleted, and gfid 604 index 1
                ' becomes gfid 605 index 1. Shifting first frees index 1 of 605: 605 rows 1 to 3
                ' become 2 to 4 before 604 row 1 joins them as 605 row 1.
                insert_query = "UPDATE [non_e2_features] SET [Feature_index] = [Feature_index] +1 WHERE [Panel_ID] = " & _
                "(Select [Panel_ID] FROM [Subscriber] where [Account_ID]= @account_id) AND [Global_feature_ID]=605"
                pesspObject = New ODBCUtil.ODBCUtil
                PessConStr = pesspObject.ReadConnectionString(ODBCUtil.ODBCUtil.ENUM_DATABASE_SELECTION.CURRENT_PRODUCT)
                ' SqlConnection rejects a Provider keyword, so it is removed from the OLE DB
                ' connection string.
                PessConStr = PessConStr.Replace("Provider=SQLOLEDB;", "")
                pesspObject = Nothing

                ' One connection and one command serve all three statements. Only CommandText
                ' changes between them, and the connection is opened once and closed after the
                ' third.
                pessConnection = New SqlClient.SqlConnection(PessConStr)
                cmd = New SqlClient.SqlCommand()
                cmd.CommandText = insert_query
                cmd.CommandType = CommandType.Text
                cmd.Connection = pessConnection
                ' account_id is passed as a parameter, and the same parameter serves all three
                ' statements.
                cmd.Parameters.AddWithValue("@account_id", account_id)
                pessConnection.Open()
                iRecordsAffected = cmd.ExecuteNonQuery()
                insert_query = "DELETE FROM [non_e2_features] WHERE [Feature_index] = 2 AND [Global_feature_ID] = 604 AND [Panel_ID] = " & _
                "(Select [Panel_ID] FROM [Subscriber] where [Account_ID]= @account_id )"

                cmd.CommandText = insert_query
                iRecordsAffected = cmd.ExecuteNonQuery()
                insert_query = "UPDATE [non_e2_features] SET [Global_feature_ID]=605 WHERE [Feature_index]=1 AND [Global_feature_ID]=604 AND [Panel_ID] = " & _
                "(Select [Panel_ID] FROM [Subscriber] where [Account_ID]= @account_id )"

                cmd.CommandText = insert_query
                iRecordsAffected = cmd.ExecuteNonQuery()

                pessConnection.Close()
                pessConnection = Nothing
                cmd = Nothing
                oRead = Nothing

        End Select


' Saving_data is reached after the walk and the follow-up calls, or directly from the target 259
' call. intSavedData is nonzero on both routes, so the data is always encoded here.
Saving_data:
        If intSavedData <> 0 Then
            ' mPanelTypeRevId is set to the new revision before encoding and restored if encoding
            ' fails. The failure path jumps to Bye1, so ChangePanelType is not called and Migrate
            ' stays 0.
            mPanelTypeRevId = new_panel_type_rev_id
            enc_return = create_compare_e2(rs, 1, "", "", Me.mE2_current, 0)
            If enc_return <> 0 Then
                mPanelTypeRevId = saved_panel_type_rev_id
                strResInfo = mobjCompassErrRes.Description(803)
                MsgBox(strResInfo, MsgBoxStyle.Critical)
                GoTo Bye1
            End If
            ' UpdateE2 receives the panel id, the first element of mE2_current.e2_data and
            ' mE2_current.length, as filled by create_compare_e2.
            SaveCode = New DATASERVICESLib.MigrateAccount()

            SaveCode.UpdateE2(panel_id, mE2_current.e2_data(0), mE2_current.length)

            SaveCode = Nothing

            ' Update history file if necessary
            ReDim Preserve objProps(lngIndex)
            ' objProps now holds the single entry 0, because lngIndex is still 0: gfid 2638 with
            ' the old and new panel name/revision text.
            objProps(0).global_feature_id = 2638 : objProps(0).repeat = 1
            objProps(0).new_value = unit_type_uv.ToString

            objProps(0).old_value = pnl_status_uv.ToString

            ' The history rows are built from objProps and then saved with OperatorId. Their
            ' return codes only overwrite enc_return.
            enc_return = populate_history_recordset(rsHistory, objProps)
            enc_return = save_history(rsHistory, OperatorId)
        End If
Bye:
        subMigration = New DBPanelServerDNET.DBSubscriber
        ' ChangePanelType runs on both the converted path and the no-saved-data path. Any return
        ' other than -1 is reported, and Migrate is set to -1 either way.
        enc_return = subMigration.ChangePanelType(panel_id, new_panel_type_rev_id)
        If enc_return <> -1 Then
            MsgBox(Internationalization.I18N(12, "Error changing panel type."))
        End If

        subMigration = Nothing
        Migrate = -1
        ' These messages come after the type change, so the account is already migrated when the
        ' operator sees them.
        If DUPLICATE_USER_CODE_FOUND Then
            ' GetPanelRevText supplies the target's display name for both messages.
            MsgBox("Duplicate user codes are found in the current account.  " & GetPanelRevText(new_panel_type_rev_id) & " does not support duplicate user codes. " & vbCrLf & "Please ensure that duplicate user codes are removed before downloading the account to panel.", MsgBoxStyle.Information, "Migration")
        End If

        If duplicate_alpha_word_found Then
            MsgBox("Alpha words not supported in the target panel " & GetPanelRevText(new_panel_type_rev_id) & " will get defaulted.", MsgBoxStyle.Information, "Migration")
        End If
' Bye1 is reached after a success, after the no-data path, and after an encoding failure.
' set_PanelTypeInfo runs only when PT's revision differs from mPanelTypeRevId. After an encoding
' failure the restored value normally matches, and the call is skipped.
Bye1:
        If Not (PT Is Nothing) Then
            'If the panel version has changed
            If PT.panel_Type_rev_id <> mPanelTypeRevId Then
                ' RE-retrieve the e2
                set_PanelTypeInfo()
            End If
        End If
        ' Exit Function keeps the normal path from running into ErrHandler.
        Exit Function
ErrHandler:
        Select Case Err.Number
            Case Else
                ' The error keeps its number, source and description for the caller.
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Bye1
    End Function

End Class
