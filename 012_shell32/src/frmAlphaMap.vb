''' <summary>
''' Lets the user map a focus point description to an alpha word for word group 47 or 53, or for
''' group 2, which writes a pair of rows for groups 47 and 53 together. The caller sets the public
''' fields before the form loads: the group, the mode and, for an edit, the old description, the old
''' word and the mapping ids. Load fills the combo from a keyset recordset of words that have an
''' alpha number. That recordset stays open, so the Configure click and ValidateWord can filter it.
''' The Configure click checks the description, looks up the chosen word's alpha number or numbers,
''' builds insert or update SQL for Zone_Alpha_Mapping, runs it through frmZoneAlphaMapping and
''' refreshes that form's grid.
''' </summary>
Public Class frmAlphaMap

    Private m_objFixedCn As ADODB.Connection
    ''' <summary>
    ''' Word list shared by Load, btnConfigure_Click and ValidateWord; each of them changes its
    ''' Filter, so the rows it shows depend on which ran last.
    ''' </summary>
    Private m_ObjRecSet As ADODB.Recordset

    Const CAPTION As String = "Compass 2.0 Windows Downloader"

    Public Const STATE_ADD_NEW As Integer = 1           'MODE ADD NEW
    Public Const STATE_UPDATE As Integer = 2            'MODE UPDATE

    ''' <summary>
    ''' The queries handle only 47, 53 and 2; any other value leaves strSql empty, so the Open fails
    ''' and the error handler logs it.
    ''' </summary>
    Public nGrpId As Integer
    ''' <summary>
    ''' Edit mode for group 2 only: mapping id of the group 47 row paired with the row being edited.
    ''' </summary>
    Public nMapID2 As Integer
    Public nState As Integer
    ''' <summary>
    ''' In edit mode, the old description; it is shown in the text box and lets an unchanged
    ''' description pass validation.
    ''' </summary>
    Public strFocus As String
    Public strAlpha As String
    ''' <summary>
    ''' In edit mode this holds the mapping id on entry; btnConfigure_Click overwrites it with the
    ''' looked-up alpha number.
    ''' </summary>
    Public nAlphaNo As Integer

    Private Sub frmAlphaMap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSql As String
        Dim nCnt As Integer
        Dim strZoneAlphaWord As String
        Dim zoneAlphaWordList As New List(Of String)

        On Error GoTo Err_Handler

        m_objFixedCn = New ADODB.Connection

        If m_objFixedCn Is Nothing Then
            GetReadConnectionString()
        End If
        m_objFixedCn.ConnectionString = gStrFixedRead
        m_objFixedCn.Open()

        m_ObjRecSet = New ADODB.Recordset

        ' Groups 47 and 53 list their own words. Group 2 lists words that exist in group 47,
        ' returning both their group 47 and group 53 rows.
        If nGrpId = 47 Or nGrpId = 53 Then
            strSql = "SELECT word, zone_alpha_num FROM words WHERE " & _
                     "(word_group_id = " & nGrpId & ") And (zone_alpha_num IS NOT NULL) ORDER BY word"

        ElseIf nGrpId = 2 Then
            strSql = "SELECT word,word_group_id,zone_alpha_num " & _
                     "FROM words WHERE word in (SELECT word FROM words WHERE word_group_id = 47 ) " & _
                     "AND word_group_id IN (47,53) AND zone_alpha_num IS NOT NULL ORDER BY word"
        End If
        m_ObjRecSet.Open(strSql, m_objFixedCn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        cmbZoneVal.Items.Clear()

        If nGrpId = 2 Then

            ' For group 2, each word appears once per group, so showing only the group 53 rows
            ' lists each word a single time.
            m_ObjRecSet.Filter = "word_group_id = 53"
        End If

        ' On an empty result MoveFirst raises, and the handler logs it, leaving the combo empty.
        m_ObjRecSet.MoveFirst()
        ' RecordCount honours the Filter, so the loop visits only the filtered rows.
        For nCnt = 1 To m_ObjRecSet.RecordCount

            strZoneAlphaWord = m_ObjRecSet("word").Value

            cmbZoneVal.Items.Add(strZoneAlphaWord)

            m_ObjRecSet.MoveNext()
        Next

        If nState = STATE_UPDATE Then
            txtZoneVal.Text = strFocus
            ' FindString matches the start of an item; if nothing matches it returns -1, which
            ' leaves nothing selected.
            cmbZoneVal.SelectedIndex = cmbZoneVal.FindString(strAlpha)
        End If

        Exit Sub
Err_Handler:
        LogTraceInfo(0, "frmAlphaMap_Load : ", Err.Description)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        On Error GoTo Err_Handler
        Me.Close()

        Exit Sub
Err_Handler:
        LogTraceInfo(0, "btnClose_Click : ", Err.Description)
    End Sub

    Private Sub btnConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigure.Click
        On Error GoTo Err_Handler
        Dim strSql As String
        Dim strSql2 As String = ""
        Dim strFocus As String
        Dim strAlpha As String
        Dim strFilter As String
        Dim nRetValue As Integer
        Dim nZoneID1 As Integer
        Dim nMapID1 As Integer
        Dim bUpdate As Boolean
        bUpdate = False

        strFocus = Trim(txtZoneVal.Text)
        strAlpha = cmbZoneVal.Text

        ' For group 2 this count still reflects the group 53 filter left by Load.
        If (strFocus <> "") And Trim(strAlpha) <> "" And m_ObjRecSet.RecordCount > 0 Then

            ' ValidateWord returns False only when the description is neither mapped yet nor equal
            ' to a listed word. An error message is shown instead unless the description is
            ' unchanged in edit mode.
            If Not ValidateWord(strFocus) Or (nState = STATE_UPDATE And strFocus = Trim(Me.strFocus)) Then
                    ' Edit passes the mapping id in nAlphaNo; both modes write the chosen word's alpha
                    ' number. An unchanged description may be kept on edit.
                    nMapID1 = nAlphaNo
                    nAlphaNo = 0
                    m_ObjRecSet.MoveFirst()
                    strFilter = "word = '" & Replace(strAlpha, "'", "''") & "'"
                    ' Once ValidateWord has cleared the filter, this keeps every row of the chosen
                    ' word. For group 2 that means both its group 47 and group 53 rows, which the
                    ' Finds below pick from.
                    m_ObjRecSet.Filter = strFilter
                    If m_ObjRecSet.RecordCount > 0 Then
                        m_ObjRecSet.MoveFirst()
                        ' A null alpha number leaves bUpdate False, so nothing is written.
                        If IsDBNull(m_ObjRecSet("zone_alpha_num").Value) Then
                            nAlphaNo = 0
                        ElseIf nGrpId = 2 Then
                            ' Example: rows (X, 47, 5) and (X, 53, 9) give nAlphaNo 5 and nZoneID1
                            ' 9, and an add inserts (47, desc, X, 5) and (53, desc, X, 9).
                            m_ObjRecSet.Find("word_group_id = 47")
                            nAlphaNo = m_ObjRecSet("zone_alpha_num").Value
                            If m_ObjRecSet.EOF Then
                                m_ObjRecSet.Find("index = 1", 0, ADODB.SearchDirectionEnum.adSearchBackward)
                            End If
                            m_ObjRecSet.MoveFirst()
                            m_ObjRecSet.Find("word_group_id = 53")
                            nZoneID1 = m_ObjRecSet("zone_alpha_num").Value
                            bUpdate = True
                        Else
                            nAlphaNo = (m_ObjRecSet("zone_alpha_num").Value).ToString
                            bUpdate = True
                        End If

                        ' Clears the word filter so later filters start from the whole recordset.
                        m_ObjRecSet.Filter = ""

                        If nState = STATE_UPDATE And nGrpId = 2 Then
                            ' The shown group 53 row takes the group 53 number, its group 47 twin (nMapID2)
                            ' the group 47 number.
                            strSql = "update Zone_Alpha_Mapping set alpha_word = '" & Replace(strAlpha, "'", "''") & "' , zone_alpha_num = " & nZoneID1 & _
                            ", [focus_point_desc] = '" & Replace(strFocus, "'", "''") & "'" & _
                            " where [mapping_id] IN (" & nMapID1 & ")"
                            strSql2 = "update Zone_Alpha_Mapping set alpha_word = '" & Replace(strAlpha, "'", "''") & "' , zone_alpha_num = " & nAlphaNo & _
                            ", [focus_point_desc] = '" & Replace(strFocus, "'", "''") & "'" & _
                            " where [mapping_id] IN (" & nMapID2 & ")"
                        ElseIf nState = STATE_UPDATE Then
                            strSql = "update Zone_Alpha_Mapping set alpha_word = '" & Replace(strAlpha, "'", "''") & "' , zone_alpha_num = " & nAlphaNo & _
                            ", [focus_point_desc] = '" & Replace(strFocus, "'", "''") & "'" & _
                            " where [mapping_id] IN (" & nMapID1 & ")"
                        ElseIf nGrpId = 2 Then
                            ' Column order in these VALUES lists is group id, description, word,
                            ' alpha number.
                            strSql = "Insert into Zone_Alpha_Mapping VALUES (47, '" & Replace(strFocus, "'", "''") & "' , '" & Replace(strAlpha, "'", "''") & "', " & nAlphaNo & ")"
                            strSql2 = "Insert into Zone_Alpha_Mapping VALUES (53, '" & Replace(strFocus, "'", "''") & "' , '" & Replace(strAlpha, "'", "''") & "', " & nZoneID1 & ")"
                        Else
                            strSql = "Insert into Zone_Alpha_Mapping VALUES (" & nGrpId & ", '" & Replace(strFocus, "'", "''") & "' , '" & Replace(strAlpha, "'", "''") & "', " & nAlphaNo & ")"
                        End If

                    End If
            Else
                Dim msg As String = I18N("AddError", "Word already exists! Cannot add new mapping.")
                MessageBox.Show(msg, CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            ' For group 2 only the second statement's return value is tested. A nonzero return
            ' exits without refreshing the grid, and the form stays open either way.
            If bUpdate Then
                nRetValue = frmZoneAlphaMapping.ExecuteSQLQueries(strSql)
                If nGrpId = 2 Then
                    nRetValue = frmZoneAlphaMapping.ExecuteSQLQueries(strSql2)
                End If
                If nRetValue Then
                    Exit Sub
                End If
                frmZoneAlphaMapping.Fill_Data_dgZoneAlphaMap("")
            End If
        End If

        Exit Sub
Err_Handler:
        LogTraceInfo(0, "btnConfigure_Click : ", Err.Description)
    End Sub

    ''' <summary>
    ''' Returns True when the description is already taken. Group 2 searches mappings in every
    ''' group, the other groups search only their own. A description equal to a word in the shown
    ''' list also counts as taken.
    ''' </summary>
    Private Function ValidateWord(ByVal strWord As String) As Boolean
        Dim objCn2 As ADODB.Connection
        On Error GoTo Err_Handler
        Dim objRs3 As ADODB.Recordset
        Dim strSql3 As String
        Dim bExist As Boolean = True
        'Check it exists in GR
        If nGrpId = 2 Then
            strSql3 = "SELECT * FROM [Zone_Alpha_Mapping] WHERE [focus_point_desc] = '" & Replace(strWord, "'", "''") & "'"
        Else
            strSql3 = "SELECT * FROM Zone_Alpha_Mapping where [word_group_id] =" & nGrpId & _
                      " AND [focus_point_desc] = '" & Replace(strWord, "'", "''") & "'"
        End If

        objRs3 = New ADODB.Recordset
        If objCn2 Is Nothing Then
            objCn2 = New ADODB.Connection
            GetReadConnectionString()
            ' Reads mappings through the download connection string, not the fixed one used for
            ' the word list.
            objCn2.ConnectionString = gStrDownloadRead
            objCn2.Open()
        End If
        objRs3.Open(strSql3, objCn2, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not objRs3 Is Nothing Then
            ' An empty keyset recordset has EOF and BOF both set, so either one means no matching
            ' mapping.
            If objRs3.EOF Or objRs3.BOF Then
                bExist = False
            Else
                bExist = True
            End If
            objRs3.Close()
        End If
        objCn2.Close()
        If bExist Then
            Return True
        End If

        ' Clears the group 53 filter from Load as a side effect, because the filter is reset to
        ' none below.
        m_ObjRecSet.Filter = "word = '" & Replace(strWord, "'", "''") & "'"
        If m_ObjRecSet.EOF Then
            bExist = False
        Else
            bExist = True
        End If

        m_ObjRecSet.Filter = ADODB.FilterGroupEnum.adFilterNone

        Return bExist
Err_Handler:
        LogTraceInfo(0, "ValidateWord : ", Err.Description)
        ' bExist starts as True, so an error before the checks finish makes the caller treat the
        ' description as taken.
        If Not objCn2 Is Nothing AndAlso (objCn2.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then
            objCn2.Close()
        End If
        Return bExist

    End Function


End Class
