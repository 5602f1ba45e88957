' Exports a tab-separated report of Focus panel users for a chosen From/To record range, saved to
' a file picked in a save dialog filtered to .xls. saveUserReportFocus checks the range and writes
' a heading. It calls the ADTREPORTS stored procedure, collects the distinct panel revisions and
' their parents, and runs FillRepeatCount. For each returned panel it reads the E2 blob with
' e2_read_data_Focus and uncompresses it with CheckE2Data_focus, using the length stored in
' aE2LengthColln. It then cuts user numbers, names and card codes out of fixed-width fields and
' prints one block per panel. GetE2_Focus builds a revision-to-E2-length map restricted to
' g_strFocusPtrid, which SetFocusList fills, so SetFocusList must run first; panels share the
' form-level buffers compressedE2Focus, uncompressedE2Focus and ds_Userdata.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.IO
Partial Public Class FrmReports
	Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Every validation branch returns after a message box without creating a file; the output file
    ''' is opened only after the save dialog is confirmed.
    ''' </summary>
    Public Sub saveUserReportFocus()
        Dim objIniClass As SystemUtilityDNET.clsIniFile = New SystemUtilityDNET.clsIniFile
        Dim sInstallPath As String
        Dim PanelDets As UserReportFocus
        Dim mE2Data() As Byte
        Dim fld_arr() As String
        Dim sPanelUsers() As String
        Dim bytUsNumSiz As Short
        Dim i As Short
        Dim j As Short
        Dim rowIndex As Integer
        Dim iRuid As Integer
        Dim iReportType As Short
        Dim mCardData() As Byte
        Dim cardCode() As String
        Dim bytCardCodeSize As Short
        Dim k As Short
        Dim OdbcCmd As Odbc.OdbcCommand
        Dim OBDCConn As Odbc.OdbcConnection
        Dim dr As System.Windows.Forms.DialogResult
        Dim dsPanelData As DataSet = New DataSet
        Dim OdbcDataAdapt As Odbc.OdbcDataAdapter
        Dim paramObj As Odbc.OdbcParameter
        Dim panel_type_rev_id As String
        Dim repNum As Integer = 0
        Dim drow As Long
        Dim startrec, endrec As Integer

        ' grecAllProducts is loaded on demand because the parent-revision lookup below filters it
        ' once per returned row.
        If grecAllProducts Is Nothing Then
            getAllProducts()
        End If
        iReportType = CboSubRptType.SelectedIndex

        ' Both boxes are parsed before any comparison, so text such as "abc" in From shows the
        ' error and stops. The reassignments that follow give the same values again through
        ' implicit conversion under Option Strict Off.
        If Not Integer.TryParse(Trim(txtfrm.Text), startrec) OrElse Not Integer.TryParse(Trim(txtto.Text), endrec) Then
            MessageBox.Show("Please enter valid 'From' and 'To' record values.", "User Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtfrm.Focus()
        Else
            startrec = Trim(txtfrm.Text)
            endrec = Trim(txtto.Text)
            ' The inclusive span is endrec - startrec + 1, so 1 to 500 passes (difference 499, 500
            ' records) and 1 to 501 is rejected. To may not exceed the form's count of available
            ' records.
            If startrec > endrec Then
                MessageBox.Show("'From' record entry should be lesser than 'To' record entry.", "User Report", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtfrm.Clear()
                txtfrm.Focus()
            ElseIf endrec - startrec >= 500 Then
                MessageBox.Show("A maximum of 500 records can be generated at a time. Please enter the values again!", "User Report", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtto.Clear()
                txtto.Focus()
            ElseIf endrec > count Then
                MessageBox.Show("Total records available in the database is less than the entered value. Please enter value less than or equal to " & count, "User Reports", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtto.Clear()
                txtto.Focus()
            Else
                If objIniClass Is Nothing Then
                    GoTo Exit_Routine
                End If
                ' The install path comes from the INI file, with c:\compass as the default, and
                ' seeds the dialog's default file name in its Log folder.
                sInstallPath = objIniClass.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
                objIniClass = Nothing
                Dim grpFieldSplitup As String
                Dim iRepCount As Integer

                PanelDets = Nothing
                cmnSaveSave.Filter = "Excel Documents(*.Xls)|*.Xls"
                cmnSaveSave.FileName = sInstallPath & "\Log\Report1"
                dr = cmnSaveSave.ShowDialog()
                If dr = System.Windows.Forms.DialogResult.Cancel Then
                    GoTo Exit_Routine
                End If

                ' FreeFile hands out an unused file number. The file stays open until the
                ' FileClose at the end or the one in the Catch block.
                iRuid = FreeFile()
                FileOpen(iRuid, cmnSaveSave.FileName, OpenMode.Output)

                Dim SepReport As String
                ' The check on the last three characters of the chosen name ignores case. Names
                ' not ending in XLS get dashed rule lines, while .xls files get empty lines so the
                ' tab-separated text opens as plain cells.
                If UCase(Microsoft.VisualBasic.Right(cmnSaveSave.FileName, 3)) <> "XLS" Then
                    SepReport = "--------------------------------------------------------------------------------"
                Else
                    SepReport = ""
                End If

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                ' Sub-report index 1 is the variant without user and card codes. Any other index
                ' adds those two columns to both the heading text and the column captions.
                If iReportType = 1 Then
                    PrintLine(iRuid, "This report provides the user codes information without the User code / Card code of the Focus panels from Record " & startrec & " to Record " & endrec)
                Else
                    PrintLine(iRuid, "This report provides the user codes information with the User code / Card code of the Focus panels from Record " & startrec & " to Record " & endrec)
                End If

                PrintLine(iRuid, SepReport)
                PrintLine(iRuid, SepReport)
                ' The Chr(9) tab after each label puts the value in the next column when the file
                ' is opened as a spreadsheet.
                PrintLine(iRuid, "Report Date: " & Chr(9) & Date.Now.ToString("F"))
                PrintLine(iRuid, "User: " & Chr(9) & UCase(gObjCurrentOperator.Name))
                PrintLine(iRuid, "Database Name: " & Chr(9) & g_DbName)
                PrintLine(iRuid, "Sort by: " & Chr(9) & "Receiver Group - Account Number")
                PrintLine(iRuid, SepReport)
                PrintLine(iRuid, SepReport)
                PrintLine(iRuid, Chr(9) & Chr(9) & "           ===========Focus Users Report===========")
                PrintLine(iRuid, SepReport)
                If iReportType = 1 Then
                    PrintLine(iRuid, "Sl. No." & Chr(9) & "Rcvr-Acct #   " & Space(8) & Chr(9) & "Panel Name" & Space(8) & Chr(9) & "User No." & Space(8) & Chr(9) & "User Name")
                Else
                    PrintLine(iRuid, "Sl. No." & Chr(9) & "Rcvr-Acct #   " & Space(8) & Chr(9) & "Panel Name" & Space(8) & Chr(9) & "User No." & Space(8) & Chr(9) & "User Name" & Space(2) & Chr(9) & "User Code" & Space(16) & Chr(9) & "Card / Key Code")
                End If

                ' The ODBC call escape uses three positional ? markers, so the parameters bind in
                ' the order they are added and not by their names. Report type 5 is sent together
                ' with the From and To bounds.
                OdbcCmd = New Odbc.OdbcCommand
                OBDCConn = New Odbc.OdbcConnection(gStrDownloadRead)
                OdbcDataAdapt = New Odbc.OdbcDataAdapter
                ' CommandTimeout is measured in seconds.
                OdbcCmd.CommandTimeout = 90000
                OdbcCmd.CommandText = "{call ADTREPORTS(?,?,?)}"
                OdbcCmd.CommandType = CommandType.StoredProcedure
                OdbcCmd.Connection = OBDCConn
                paramObj = New Odbc.OdbcParameter("@ReportType", SqlDbType.Int)
                paramObj.Value = 5
                OdbcCmd.Parameters.Add(paramObj)
                paramObj = New Odbc.OdbcParameter("@record1", SqlDbType.VarChar)
                paramObj.Value = startrec
                OdbcCmd.Parameters.Add(paramObj)
                paramObj = New Odbc.OdbcParameter("@record2", SqlDbType.VarChar)
                paramObj.Value = endrec
                OdbcCmd.Parameters.Add(paramObj)
                ' If the query fails, the output file is closed before the exception is rethrown,
                ' which releases the file number. Finally disposes the adapter and command and
                ' closes the connection on both paths.
                Try
                    OBDCConn.Open()
                    OdbcDataAdapt.SelectCommand = OdbcCmd
                    OdbcDataAdapt.Fill(dsPanelData)
                Catch
                    FileClose(iRuid)
                    Throw
                Finally
                    OdbcDataAdapt.Dispose()
                    OdbcCmd.Dispose()
                    OBDCConn.Close()
                End Try
                ' Both lists are rebuilt on each run from column 2 (panel_type_rev_id), with no
                ' duplicates. rev_List_with_Parent also gets each revision's
                ' parent_panel_type_rev_id when grecAllProducts has a matching record.
                rev_List.Clear()
                rev_List_with_Parent.Clear()
                For rowIndex = 0 To dsPanelData.Tables(0).Rows.Count - 1
                    panel_type_rev_id = dsPanelData.Tables(0).Rows(rowIndex).Item(2).ToString
                    If rev_List.Contains(panel_type_rev_id) = False Then
                        rev_List.Add(panel_type_rev_id)
                        rev_List_with_Parent.Add(panel_type_rev_id)
                    End If

                    If Not grecAllProducts Is Nothing Then
                        ' The existing recordset filter is saved and put back afterwards so other
                        ' users of grecAllProducts see it unchanged. Setting 0 first clears any
                        ' filter before the revision filter is applied.
                        Dim oldString As Object = grecAllProducts.Filter
                        grecAllProducts.Filter = 0
                        grecAllProducts.Filter = "panel_type_rev_id=" & panel_type_rev_id

                        If grecAllProducts.RecordCount > 0 Then
                            Dim Parent As String = grecAllProducts.Fields("parent_panel_type_rev_id").Value.ToString()
                            If rev_List_with_Parent.Contains(Parent) = False Then
                                rev_List_with_Parent.Add(Parent)
                            End If
                        End If
                        grecAllProducts.Filter = oldString
                    End If

                Next

                ' FillRepeatCount runs after the revision lists are complete and before the
                ' GetRepeatcount calls inside the panel loop.
                FillRepeatCount()

                If Not dsPanelData Is Nothing AndAlso dsPanelData.Tables(0).Rows.Count > 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    For drow = 0 To dsPanelData.Tables(0).Rows.Count - 1
                        ' PanelDets is reset for each row so that a null column does not keep the
                        ' previous panel's receiver, account or revision.
                        PanelDets = Nothing

                        If IsDBNull(dsPanelData.Tables(0).Rows(drow).Item("receiver_group")) = False Then
                            PanelDets.receiver = dsPanelData.Tables(0).Rows(drow).Item("receiver_group")
                        End If
                        If IsDBNull(dsPanelData.Tables(0).Rows(drow).Item("account_number")) = False Then
                            PanelDets.acnt = dsPanelData.Tables(0).Rows(drow).Item("account_number")
                        End If
                        If IsDBNull(dsPanelData.Tables(0).Rows(drow).Item("panel_type_rev_id")) = False Then
                            PanelDets.ptrid = dsPanelData.Tables(0).Rows(drow).Item("panel_type_rev_id")
                            PanelDets.panel_name = panelNameUsed(PanelDets.ptrid)
                        End If

                        PanelDets.p_id = dsPanelData.Tables(0).Rows(drow).Item("panel_id")

                        ' A panel goes through several gates: the E2 blob must exist, its revision
                        ' must have a known E2 length, uncompression must succeed, and all three
                        ' fields must be found. Any failure jumps to Skp, which leaves the panel
                        ' out without a message and without advancing repNum.
                        compressedE2Focus = e2_read_data_Focus(PanelDets.p_id)

                        If IsNothing(compressedE2Focus) Then
                            GoTo Skp
                        End If

                        If aE2LengthColln.ContainsKey(PanelDets.ptrid) = True Then
                            e2_len_focus = aE2LengthColln.Item(PanelDets.ptrid)
                        Else
                            GoTo Skp
                        End If

                        If CheckE2Data_focus(compressedE2Focus, uncompressedE2Focus, e2_len_focus) = False Then
                            GoTo Skp
                        End If

                        ' Field 2 holds user numbers in 4-character slots, so a 12-character field
                        ' gives 3 entries. The array is first sized to the string length and then
                        ' trimmed to the j slots actually kept.
                        GLF_ID = 2
                        iRepCount = GetRepeatcount(PanelDets.ptrid, GLF_ID)
                        mE2Data = GetValueGfid_Focus(iRepCount, PanelDets.ptrid, uncompressedE2Focus, 2)
                        If Not mE2Data Is Nothing Then
                            grpFieldSplitup = System.Text.Encoding.Default.GetString(mE2Data)
                            bytUsNumSiz = 4
                            j = 0
                            ReDim fld_arr(grpFieldSplitup.Length - 1)

                            For i = 0 To grpFieldSplitup.Length - 1 Step bytUsNumSiz
                                ' VB compares Nothing as an empty string, so only empty slots are
                                ' dropped here.
                                If grpFieldSplitup.Substring(i, bytUsNumSiz) <> Nothing Then
                                    fld_arr(j) = grpFieldSplitup.Substring(i, bytUsNumSiz)
                                    j += 1
                                End If
                            Next
                            ' When no slot was kept, j is 0 and ReDim Preserve to -1 leaves an
                            ' empty array.
                            ReDim Preserve fld_arr(j - 1)
                            mE2Data = Nothing
                        Else
                            GoTo Skp
                        End If

                        ' Names use 16-character slots. The text is padded with spaces up to 16
                        ' times the repeat count, so with a count of 4 a 60-character string gains
                        ' 4 spaces and Substring(48, 16) stays in range.
                        GLF_ID = GLF_ID_USERNAME1
                        iRepCount = GetRepeatcount(PanelDets.ptrid, GLF_ID)
                        mE2Data = GetValueGfid_Focus(iRepCount, PanelDets.ptrid, uncompressedE2Focus, GLF_ID_USERNAME1)
                        If Not mE2Data Is Nothing Then
                            grpFieldSplitup = System.Text.Encoding.Default.GetString(mE2Data)
                            bytUsNumSiz = 16
                            If grpFieldSplitup.Length <> bytUsNumSiz * iRepCount Then
                                For i = 0 To bytUsNumSiz * iRepCount - grpFieldSplitup.Length - 1
                                    grpFieldSplitup += " "
                                Next
                            End If
                            j = 0
                            ReDim sPanelUsers(grpFieldSplitup.Length - 1)

                            For i = 0 To grpFieldSplitup.Length - 1 Step bytUsNumSiz
                                If grpFieldSplitup.Substring(i, bytUsNumSiz) <> Nothing Then
                                    sPanelUsers(j) = grpFieldSplitup.Substring(i, bytUsNumSiz)
                                    j += 1
                                End If
                            Next
                            ReDim Preserve sPanelUsers(j - 1)
                            mE2Data = Nothing
                        Else
                            GoTo Skp
                        End If

                        ' Card codes use 8-character slots and, unlike names, get no padding.
                        GLF_ID = GLF_ID_CARDCODE1
                        iRepCount = GetRepeatcount(PanelDets.ptrid, GLF_ID)
                        mCardData = GetValueGfid_Focus(iRepCount, PanelDets.ptrid, uncompressedE2Focus, GLF_ID_CARDCODE1)
                        If Not mCardData Is Nothing Then
                            grpFieldSplitup = System.Text.Encoding.Default.GetString(mCardData)
                            bytCardCodeSize = 8
                            k = 0
                            ReDim cardCode(grpFieldSplitup.Length - 1)
                            For i = 0 To grpFieldSplitup.Length - 1 Step bytCardCodeSize
                                If grpFieldSplitup.Substring(i, bytCardCodeSize) <> Nothing Then
                                    cardCode(k) = grpFieldSplitup.Substring(i, bytCardCodeSize)
                                    k += 1
                                End If
                            Next
                            ReDim Preserve cardCode(k - 1)
                            mCardData = Nothing
                        Else
                            GoTo Skp
                        End If


                        ' ds_Userdata is shared across panels and is emptied here, so FormUserData
                        ' fills it only from this panel's three parallel arrays.
                        If ds_Userdata.Rows.Count > 0 Then
                            ds_Userdata.Rows.Clear()
                        End If
                        FormUserData(sPanelUsers, fld_arr, cardCode)

                        If Not ds_Userdata Is Nothing Then
                            If (ds_Userdata.Rows.Count > 0) Then
                                ' repNum counts only panels that yielded at least one user row and
                                ' supplies the serial number in the first column.
                                repNum = repNum + 1
                                If iReportType = 1 Then ' without cardcode
                                    For i = 0 To ds_Userdata.Rows.Count - 1
                                        ' Only the first row of a panel carries the serial number,
                                        ' receiver-account and panel name. Later rows start with
                                        ' three tabs so their user columns line up under the first
                                        ' row's.
                                        If i = 0 Then
                                            PrintLine(iRuid, repNum & Chr(9) & PanelDets.receiver & "-" & PanelDets.acnt & Chr(9) & PanelDets.panel_name & Chr(9) & ds_Userdata.Rows(i).Item("usernum") & Chr(9) & Trim(CStr(ds_Userdata.Rows(i).Item("username"))))
                                        Else
                                            PrintLine(iRuid, Chr(9) & Chr(9) & Chr(9) & ds_Userdata.Rows(i).Item("usernum") & Chr(9) & Trim(CStr(ds_Userdata.Rows(i).Item("username"))))
                                        End If
                                    Next
                                Else
                                    For i = 0 To ds_Userdata.Rows.Count - 1
                                        If i = 0 Then
                                            PrintLine(iRuid, repNum & Chr(9) & PanelDets.receiver & "-" & PanelDets.acnt & Chr(9) & PanelDets.panel_name & Chr(9) & ds_Userdata.Rows(i).Item("usernum") & Chr(9) & Trim(CStr(ds_Userdata.Rows(i).Item("username"))) & Chr(9) & ds_Userdata.Rows(i).Item("usercode") & Chr(9) & ds_Userdata.Rows(i).Item("cardcode"))
                                        Else
                                            PrintLine(iRuid, Chr(9) & Chr(9) & Chr(9) & ds_Userdata.Rows(i).Item("usernum") & Chr(9) & Trim(CStr(ds_Userdata.Rows(i).Item("username"))) & Chr(9) & ds_Userdata.Rows(i).Item("usercode") & Chr(9) & ds_Userdata.Rows(i).Item("cardcode"))
                                        End If
                                    Next
                                End If
                            End If
                        End If
' The shared E2 buffers are cleared at Skp so the next panel can never pick up this panel's data.
Skp:
                        compressedE2Focus = Nothing
                        uncompressedE2Focus = Nothing
                    Next
                End If

                ' After the loop completes, drow equals the row count, so the success message
                ' appears whenever the procedure returned any rows, even if every panel was
                ' skipped. With no rows, drow stays 0 and the failure message appears.
                If drow >= 1 Then
                    MsgBox("Focus User Information Details has been Successfully Exported...                    " & vbCr & "File Name: " & cmnSaveSave.FileName, MsgBoxStyle.OkOnly, "Unattended Job Details - Report")
                Else
                    MsgBox("Generation of Focus User Information Details Failed.Please try again.", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End If

                ' The closing separator is written and the file is closed on both the success and
                ' failure branches.
                PrintLine(iRuid, SepReport)
                FileClose(iRuid)
Exit_Routine:
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the E2 blob for a panel, preferring e2_New and falling back to e2_New_longbinary when
    ''' e2_New is null; it returns Nothing when both are null. If several rows match, the last one
    ''' read wins. On an exception the error is written to the console and the function ends without
    ''' a Return, so it yields Nothing and the caller skips the panel.
    ''' </summary>
    Public Function e2_read_data_Focus(ByRef panel_id As Long) As Byte()

        Dim Connection As Odbc.OdbcConnection
        Dim STQuery As String
        Dim semiDecodedE2() As Byte
        Dim reader As Odbc.OdbcDataReader = Nothing

        STQuery = "select e2_New,e2_New_longbinary from panel_e2 where Panel_id= ?"
        Try

            Connection = New Odbc.OdbcConnection(gStrDownloadRead)
            Connection.Open()
            Dim command As New Odbc.OdbcCommand(STQuery, Connection)
            ' The Long panel id is bound as an ODBC Int to the single positional marker.
            command.Parameters.Add("@Panel_id", Odbc.OdbcType.Int).Value = panel_id
            reader = command.ExecuteReader()
            While reader.Read()
                If IsDBNull(reader(0)) Then
                    If Not IsDBNull(reader(1)) Then
                        semiDecodedE2 = reader(1)
                    Else
                        semiDecodedE2 = Nothing
                    End If
                Else
                    semiDecodedE2 = reader(0)
                End If
            End While

            ' The explicit Close calls run before Return, and Finally closes the reader and
            ' connection again on every path.
            reader.Close()
            Connection.Close()
            Return semiDecodedE2
        Catch ex As Exception

            Console.WriteLine("Error: {0}", ex)
        Finally
            If Not reader Is Nothing Then reader.Close()
            If Not Connection Is Nothing Then Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Wraps the COM uncompress call, which writes its output into uncompressedE2 through the ByRef
    ''' argument using the expected e2_length. Any exception becomes False, so the report skips the
    ''' panel instead of aborting.
    ''' </summary>
    Public Function CheckE2Data_focus(ByRef compressedE2 As Byte(), ByRef uncompressedE2 As Byte(), ByVal e2_length As Integer) As Boolean
        Dim e2_data_manip As DECODEUTILLib.E2FileManipulate
        Try
            e2_data_manip = New DECODEUTILLib.E2FileManipulate
            e2_data_manip.UnCompress(compressedE2, e2_length, uncompressedE2)

            Return True
        Catch ex As Exception
            Console.WriteLine("Error: {0}", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a map from panel_type_rev_id to E2 length through the Fixed2k DSN. It uses the
    ''' revision's e2_new_length when that is not null and otherwise the panel name's e2_length.
    ''' </summary>
    Public Function GetE2_Focus() As Dictionary(Of String, String)
        Dim strConnect As String
        Dim str As String
        Dim cmd As Odbc.OdbcCommand
        Dim reader As Odbc.OdbcDataReader
        Dim e2_Data As Dictionary(Of String, String)
        strConnect = "DSN=Fixed2k"
        e2_Data = New Dictionary(Of String, String)

        ' The IN list is spliced in from g_strFocusPtrid, so SetFocusList must have filled it
        ' first. An empty list makes the SQL invalid, the exception is caught, and an empty
        ' dictionary is returned.
        str = " SELECT iif(isnull(panel_type_revision.e2_new_length),panel_names.e2_length,panel_type_revision.e2_new_length) as e2_length,panel_type_revision.panel_type_rev_id FROM panel_names INNER JOIN panel_type_revision ON panel_names.panel_name_id = panel_type_revision.panel_name_id WHERE panel_type_revision.panel_type_rev_id in (" & g_strFocusPtrid & ")"
        Dim objconnection As New Odbc.OdbcConnection(strConnect)
        Try
            objconnection.Open()
            cmd = New Odbc.OdbcCommand(str, objconnection)
            reader = cmd.ExecuteReader()
            While reader.Read()
                ' Add throws on a repeated revision id; the Catch then returns only the entries
                ' read before the duplicate.
                e2_Data.Add(reader(1), reader(0))
            End While

            reader.Close()
            objconnection.Close()
            Return e2_Data
        Catch ex As Exception

            Console.WriteLine("Error: {0}", ex)
            Return e2_Data
        Finally
            If Not reader Is Nothing Then reader.Close()
            objconnection.Close()
        End Try

    End Function


    ''' <summary>
    ''' Fills g_strFocusPtrid once as a comma-separated list of the first field of the cached
    ''' UI-feature recordset for id 50014. A non-empty value means the list is already built, so
    ''' later calls return at once.
    ''' </summary>
    Public Sub SetFocusList()
        Dim rs As ADODB.Recordset
        Dim FocusPanelCount As Short
        Dim objFixedCacheUI As FIXEDDBCACHELib.UIFeatureData
        Dim strconnect As String
        Dim focusList As String
        Try
            If g_strFocusPtrid <> "" Then
                Exit Sub
            End If

            focusList = ""
            strconnect = "DSN=Fixed2k"

            objFixedCacheUI = New FIXEDDBCACHELib.UIFeatureDataClass
            If Not objFixedCacheUI Is Nothing Then
                objFixedCacheUI.GetUIFeatureRSOnUIFeatureId(50014, rs)
                objFixedCacheUI = Nothing
            End If
            rs.MoveFirst()


            ' A comma follows every value except the last, so three records 10, 11 and 12 give
            ' "10,11,12" with no trailing comma.
            For FocusPanelCount = 0 To rs.RecordCount - 1
                If FocusPanelCount <> rs.RecordCount - 1 Then
                    focusList = focusList & rs.Fields(0).Value & ","
                Else
                    focusList = focusList & rs.Fields(0).Value
                End If
                rs.MoveNext()
            Next
            g_strFocusPtrid = focusList


        Catch ex As Exception
            ' Any error is shown in a message box and g_strFocusPtrid stays unchanged (empty), so
            ' the next call tries again.
            MessageBox.Show(ex.Message, "SetfocusList", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

End Class
