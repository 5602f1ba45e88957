' Drives the setup and data lookups of a reports form. Choosing a report type or subtype shows or
' hides the matching controls, and for some subtypes it asks the database how many records are
' available. Other routines read per-revision data over ODBC and ADODB: panel names, E2 lengths,
' table existence and feature repeat counts. The results go into form-level fields such as
' aDictionaryCollection, PanelNameCollection, rs_repeatcount, varByteArray and count.
' Fill_E2_Length must run before GetRepeatcount, because it calls FillRepeatCount, which loads the
' rs_repeatcount recordset that GetRepeatcount filters.
#Region "Imports"

Imports System.Math
Imports GUISubscriberTools.clsSubscriberTools
Imports System.Data.Odbc 'Import for System.Data.Odbc; 
Imports ADODB
Imports System.text
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

    Private Function DatesValidation() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Only the first day of each calendar's selection is kept, so a multi-day selection on either
    ''' calendar is reduced to its start date before being stored in the shared DF and DT fields.
    ''' </summary>
    Private Sub GetDates()
        DF = clndrfrmDate.SelectionRange.Start
        DT = clndrToDate.SelectionRange.Start
    End Sub

    ''' <summary>
    ''' If neither radio button is checked, Unattended_repType keeps whatever value it had before,
    ''' so callers relying on it should ensure one button is selected.
    ''' </summary>
    Private Sub GetUnattendedRepType()

        If rbtn1.Checked Then

            Unattended_repType = 1

        ElseIf rbtn.Checked Then

            Unattended_repType = 2

        End If

    End Sub

    ''' <summary>
    ''' Passes compressedE2 and E2_Length1 to objDecode1.UnCompress together with uncompressedE2;
    ''' any exception from the call is swallowed and reported only as False, so callers must check
    ''' the result before using uncompressedE2.
    ''' </summary>
    Function CheckE2Data() As Boolean
        Try
            Call objDecode1.UnCompress(compressedE2, E2_Length1, uncompressedE2)
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    Function DoesTableExist(ByVal tblName As String, ByVal cnnStr As String) As Boolean
        Dim cnn As New OdbcConnection
        Dim retval As Boolean
        Dim SqlStr As String = "SELECT count(*) FROM INFORMATION_SCHEMA.TABLES Where TABLE_NAME = ?"
        Try
            cnn = New OdbcConnection(cnnStr)
            cnn.Open()
            Dim Sqlcmd As OdbcCommand = New OdbcCommand(SqlStr, cnn)
            Sqlcmd.Parameters.AddWithValue("@TABLE_NAME", If(tblName, ""))
            Dim dr As OdbcDataReader = Sqlcmd.ExecuteReader()
            While dr.Read
                If (dr(0) = 0) Then
                    retval = False
                Else
                    retval = True
                End If
            End While
            dr.Close()
            cnn.Close()
        Catch e As Exception
            Console.WriteLine("Error: {0}", e)
        Finally
            cnn.Close()
        End Try
        Return retval
    End Function
    ''' <summary>
    ''' Takes the first column of the last row returned for the revision id; when no row matches or
    ''' the query fails, the function returns Nothing rather than raising an error.
    ''' </summary>
    Function GetPanelName(ByVal panelTypeRevId As Integer) As String
        Dim retval As String
        Dim cnn As OdbcConnection
        Dim CnnStr As String = "DSN=Fixed2k"
        Dim SqlStr As String = "select panel_name_id from panel_type_revision where panel_type_rev_id= " & panelTypeRevId

        Try
            cnn = New OdbcConnection(CnnStr)
            cnn.Open()
            Dim Sqlcmd As OdbcCommand = New OdbcCommand(SqlStr, cnn)
            Dim dr As OdbcDataReader = Sqlcmd.ExecuteReader()
            While dr.Read
                retval = dr(0)
            End While
            dr.Close()
            cnn.Close()
        Catch e As Exception
            Console.WriteLine("Error: {0}", e)
        Finally
            If cnn IsNot Nothing Then cnn.Close()
        End Try
        Return retval
    End Function
    ''' <summary>
    ''' GrpRecdetails is hidden first on every change, because only the subtype handler decides when
    ''' the record-range group should appear again.
    ''' </summary>
    Private Sub cboReportType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportType.SelectedIndexChanged
        'To display sub radiobuttons depending upon the value selected in Report Types

        Dim sfilename As String
        sfilename = cboReportType.SelectedItem

        GrpRecdetails.Visible = False

        Select Case sfilename

            Case "Users"
                chkRFJam.Visible = False
                CboSubRptType.Visible = True
                lblsubtype.Visible = True
                SearchPorts.Visible = False
                port.Visible = False


                Panel1.Visible = False
                ' Clearing first means the count check below always passes, so the subtype list is
                ' rebuilt fresh on each selection instead of accumulating duplicate entries.
                CboSubRptType.Items.Clear()
                If CboSubRptType.Items.Count = 0 Then
                    CboSubRptType.Items.Add("Code Report")
                    CboSubRptType.Items.Add("Without User code / Card codes - Focus panels")
                    CboSubRptType.Items.Add("With User code / Card codes - Focus panels")
                End If
                CboSubRptType.BringToFront()
                GrpUnattended.Visible = False

            Case "Activity Log Details"
                chkRFJam.Visible = False
                CboSubRptType.Visible = False
                lblsubtype.Visible = False
                txthostname.Clear()
                Panel1.Visible = False
                txtDuressCode.Visible = False
                chkUnsolicited.Checked = False
                chkUnsolicited.Visible = False
                lblsubtype.Visible = False
                SearchPorts.Visible = True
                port.Visible = True
                port.Enabled = False
                ' The default search window runs from two days back to one day ahead of the
                ' current time; selecting at noon on the 10th gives noon on the 8th to noon on the
                ' 11th.
                SDATE.Value = Now.AddDays(-2)
                EDATE.Value = Now.AddDays(1)
                port.BringToFront()
                SearchPorts.BringToFront()
                If CmbPortdetails.Items.Count > 0 Then
                    CmbPortdetails.Items.Clear()
                End If
                GrpUnattended.Visible = False

            Case "Zones"
                chkRFJam.Visible = False
                CboSubRptType.Visible = True
                lblsubtype.Visible = True
                SearchPorts.Visible = False
                port.Visible = False


                Panel1.Visible = True
                CboSubRptType.Items.Clear()
                'To add zones report types to the combo box
                If CboSubRptType.Items.Count = 0 Then
                    CboSubRptType.Items.Add("Safewatch and Qconnect Panels")
                    CboSubRptType.Items.Add(" Focus Zones Report")
                    ' The Zones list hides the criteria box and its label; the subtype handler
                    ' later only changes Label10's text, so the box stays hidden until other code
                    ' shows it.
                    txtCriteria.Hide()
                    Label10.Hide()

                End If
                txtDuressCode.Visible = False
                chkUnsolicited.Checked = False
                chkUnsolicited.Visible = False
                CboSubRptType.BringToFront()

                GrpUnattended.Visible = False

            Case "Unattended Job Reports"

                chkRFJam.Visible = False
                CboSubRptType.Visible = False
                txtDuressCode.Visible = False
                chkUnsolicited.Checked = False
                chkUnsolicited.Visible = False
                lblsubtype.Visible = False
                SearchPorts.Visible = False
                port.Visible = False
                GrpUnattended.Visible = True
                Panel1.Visible = False
                cboUnattended.Items.Clear()
                If cboUnattended.Items.Count = 0 Then
                    cboUnattended.Items.Add("Focus Unatteded Job Failure Details")
                    cboUnattended.Items.Add("Report of Job not completed at first attempt")
                    cboUnattended.SelectedIndex = 0
                    ' Same default window as the activity log: CSDate1 is set two days back and
                    ' CSDate0 one day ahead.
                    CSDate1.Value = Now.AddDays(-2)
                    CSDate0.Value = Now.AddDays(1)
                End If

                'RF Jamming Reports
            Case "RF Jamming Report"
                chkRFJam.Visible = True
                CboSubRptType.Visible = True
                lblsubtype.Visible = True
                SearchPorts.Visible = False
                port.Visible = False


                Panel1.Visible = False
                CboSubRptType.Items.Clear()
                If CboSubRptType.Items.Count = 0 Then
                    CboSubRptType.Items.Add("Lynx Panels")
                    CboSubRptType.Items.Add("Vista Residential Panels")
                    CboSubRptType.Items.Add("Vista Commercial Panels")
                End If
                CboSubRptType.BringToFront()

                GrpUnattended.Visible = False

            ' Any report type not named above hides every optional control, including the
            ' unattended group and the record-details group.
            Case Else
                chkRFJam.Visible = False
                CboSubRptType.Visible = False
                txtDuressCode.Visible = False
                chkUnsolicited.Checked = False
                chkUnsolicited.Visible = False
                lblsubtype.Visible = False
                SearchPorts.Visible = False
                port.Visible = False
                GrpRecdetails.Visible = False
                Panel1.Visible = False
                GrpUnattended.Visible = False

        End Select

    End Sub
    ''' <summary>
    ''' For Zones and RF Jamming, subtypes that are handled exit early without querying the
    ''' database. Users subtypes 1 and 2, RF Jamming subtype 2 is handled, and any index not matched
    ''' (such as -1) fall through to the bottom, which shows the record-range group and loads the
    ''' record count.
    ''' </summary>
    Private Sub CboSubRptType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSubRptType.SelectedIndexChanged
        'To display sub radiobuttons depending upon the value selected in Report Types


        Select Case CboSubRptType.SelectedIndex

            Case 0
                'To display the appropriate label and values when selected report type is "Zones" (Zones Report)
                If (cboReportType.Text = "Zones" Or cboReportType.Text = "RF Jamming Report") Then
                    GrpRec.Visible = False

                    ' The example hint only changes when the zone report option is at index 1, so
                    ' the hint for subtype 0 and subtype 1 differs only under that option.
                    If (cmbZnRptOptn.SelectedIndex = 1) Then

                        Label10.Text = "For example: SW00, 1234"

                    End If
                Else


                    txtDuressCode.Text = ""
                    txtDuressCode.Visible = True
                    chkUnsolicited.Visible = True
                    GrpRecdetails.Visible = False
                End If
                Exit Sub


            Case 1
                'To display the appropriate label and values when selected report type is "Zones" (Zones Report)
                If (cboReportType.Text = "Zones" Or cboReportType.Text = "RF Jamming Report") Then
                    GrpRecdetails.Visible = False
                    txtDuressCode.Visible = False
                    chkUnsolicited.Visible = False
                    chkUnsolicited.Checked = False

                    If (cmbZnRptOptn.SelectedIndex = 1) Then

                        Label10.Text = "For example: A00000, Z99255"

                    End If
                    Exit Sub

                End If

            Case 2
                If (cboReportType.Text = "RF Jamming Report") Then
                    GrpRecdetails.Visible = False
                    txtDuressCode.Visible = False
                    chkUnsolicited.Visible = False
                    chkUnsolicited.Checked = False
                    Exit Sub

                End If

        End Select

        ' Reached only by the fall-through cases; it resets the duress controls and shows the
        ' record-range group before counting records.
        txtDuressCode.Visible = False
        chkUnsolicited.Checked = False
        chkUnsolicited.Visible = False
        lblsubtype.Visible = True

        GrpRecdetails.Visible = True

        GrpRecdetails.BringToFront()

        ' Calls the ADTREPORTS stored procedure with argument 6 on the gStrDownloadRead connection
        ' and keeps the first column of the last row in the shared count field. CommandTimeout is
        ' in seconds, so 90000 allows 25 hours. There is no Catch, so a failure propagates to the
        ' caller after Finally closes the connection.
        Dim cmdBRARANIX1 As New OdbcCommand()

        Dim ConBRARANIX1 As New OdbcConnection(GLOBAL_Renamed.gStrDownloadRead)
        cmdBRARANIX1.CommandTimeout = 90000
        cmdBRARANIX1.CommandText = "{call ADTREPORTS(6)}"
        cmdBRARANIX1.CommandType = CommandType.StoredProcedure
        cmdBRARANIX1.Connection = ConBRARANIX1
        Try
            ConBRARANIX1.Open()
            Dim rdrBRARANIX1 As OdbcDataReader = cmdBRARANIX1.ExecuteReader()
            While rdrBRARANIX1.Read
                count = CLng(rdrBRARANIX1.Item(0))

            End While
            rdrBRARANIX1.Dispose()
        Finally
            cmdBRARANIX1.Dispose()
            ConBRARANIX1.Close()
        End Try
        lbltotal.Text = "Total Available Focus Records  :  " & count
        ' Both range boxes accept at most as many characters as the total has digits; a count of
        ' 12345 limits each to 5 characters.
        txtto.MaxLength = count.ToString().Length
        txtfrm.MaxLength = count.ToString().Length
        txtto.Clear()
        txtfrm.Clear()

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Uses the revision's e2_new_length when it is not null and otherwise falls back to the panel
    ''' name's e2_length. It returns 0 when no row matches or the query fails, since the error is
    ''' only logged.
    ''' </summary>
    Function Get_E2_Length(ByVal Pp_rev_id As Integer) As Integer
        Dim cnn As OdbcConnection
        Dim CnnStr As String = "DSN=Fixed2k"
        Dim retval As Integer = 0
        Dim SqlStr As String = " SELECT iif(isnull(panel_type_revision.e2_new_length),panel_names.e2_length,panel_type_revision.e2_new_length) as e2_length FROM panel_names INNER JOIN panel_type_revision ON panel_names.panel_name_id = panel_type_revision.panel_name_id WHERE panel_type_revision.panel_type_rev_id = " & Pp_rev_id

        Try
            cnn = New OdbcConnection(CnnStr)
            cnn.Open()
            Dim Sqlcmd As OdbcCommand = New OdbcCommand(SqlStr, cnn)
            Dim dr As OdbcDataReader = Sqlcmd.ExecuteReader()
            While dr.Read
                retval = dr(0)
            End While
            dr.Close()
            cnn.Close()
        Catch e As Exception
            Console.WriteLine("Error: {0}", e)
        Finally
            If cnn IsNot Nothing Then cnn.Close()
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Each flag reads the shared uncompressedE2 with a different decoder call. Flag 1 uses
    ''' objDecode with the caller's index i1 and writes varByteArray. Flag 2 uses objDecode2 with
    ''' GFID_DOWNLOAD_PHONE and a fixed 1 and writes varByteArray1. Flag 3 uses
    ''' GetGlobalFtrWithRepeatCount and writes varByteArray. Any other flag leaves both arrays
    ''' untouched and returns False, as does a decoder exception.
    ''' </summary>
    Function Get_Gfid_Value(ByVal i1 As Integer, ByVal chkflag As Integer) As Boolean

        Try

            If chkflag = 1 Then
                varByteArray = CType(objDecode.GetGlobalFtrRevIdRepeatE2(Panel_type_rev_id, GLF_ID, uncompressedE2, i1), Byte())
                Get_Gfid_Value = True
            ElseIf chkflag = 2 Then

                varByteArray1 = CType(objDecode2.GetGlobalFtrRevIdRepeatE2(Panel_type_rev_id, GFID_DOWNLOAD_PHONE, uncompressedE2, 1), Byte())
                Get_Gfid_Value = True
            ElseIf chkflag = 3 Then
                varByteArray = CType(objDecode2.GetGlobalFtrWithRepeatCount(Panel_type_rev_id, GLF_ID, uncompressedE2, 1), Byte())
                Get_Gfid_Value = True

            End If
        Catch ex As Exception
            Console.WriteLine("Error: {0}", ex)
            Get_Gfid_Value = False
        End Try

    End Function
    ''' <summary>
    ''' 1 enables and 2 disables the same set of input controls, so work cannot be restarted while
    ''' it runs; any other value changes nothing.
    ''' </summary>
    Private Sub Enable_Disable_Control(ByVal value_check As Integer)

        If value_check = 1 Then
            CmdGenerate.Enabled = True
            cmdExit.Enabled = True
            cboReportType.Enabled = True
            CboSubRptType.Enabled = True
            chkUnsolicited.Enabled = True
            txtDuressCode.Enabled = True
            port.Enabled = True
            SearchPorts.Enabled = True
            GrpUnattended.Enabled = True
        ElseIf value_check = 2 Then
            CmdGenerate.Enabled = False
            cmdExit.Enabled = False
            cboReportType.Enabled = False
            CboSubRptType.Enabled = False
            chkUnsolicited.Enabled = False
            txtDuressCode.Enabled = False
            SearchPorts.Enabled = False
            port.Enabled = False
            GrpUnattended.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Keeps only digits (ASCII 48 to 57) and backspace (8). Any other key is turned into 0 and
    ''' marked handled so it never reaches the box; for example, 'a' becomes 'A' (65) and is
    ''' rejected. Upper-casing has no effect on digits.
    ''' </summary>
    Private Sub txtDuressCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDuressCode.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If (KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> 8 Then 'Only digits allowed...
            KeyAscii = 0
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Both collections are cleared first, so they hold only the revisions in the current rev_List.
    ''' Each returned row maps its revision id to its E2 length and to the name from
    ''' Products.panelNameUsed. An exception is written to the console and skips FillRepeatCount.
    ''' </summary>
    Function Fill_E2_Length() As Integer
        Try
            aDictionaryCollection.Clear() : PanelNameCollection.Clear()
            Dim rec As ADODB.Recordset
            Dim sqlstr As String
            Dim commastr As String = String.Join(",", rev_List.ToArray)
            sqlstr = "SELECT panel_type_revision.panel_type_rev_id,iif(isnull(panel_type_revision.e2_new_length),panel_names.e2_length,panel_type_revision.e2_new_length) as e2_length FROM panel_names INNER JOIN panel_type_revision ON panel_names.panel_name_id = panel_type_revision.panel_name_id WHERE panel_type_revision.panel_type_rev_id IN (" + commastr + ")ORDER BY panel_type_rev_id ASC"
            Dim objDBCls As PTDBServerDNET.clsDBProduct = New PTDBServerDNET.clsDBProduct
            rec = objDBCls.Execute(sqlstr)
            Dim rev_id As Integer
            Dim e2_length As Integer
            If (rec.RecordCount > 0) Then
                rec.MoveFirst()
                Do Until (rec.EOF) = True
                    ' Field values go through String and are then implicitly converted to Integer
                    ' on assignment.
                    rev_id = CType(rec.Fields(0).Value, String)
                    e2_length = CType(rec.Fields(1).Value, String)
                    aDictionaryCollection.Add(rev_id, e2_length)
                    PanelNameCollection.Add(rev_id, Products.panelNameUsed(rev_id))
                    rec.MoveNext()
                Loop
            End If
            If Not objDBCls Is Nothing Then
                objDBCls = Nothing
            End If
            ' Runs only after the length lookup succeeds, so an earlier failure leaves
            ' rs_repeatcount as loaded by the previous call.
            Call FillRepeatCount()
        Catch e As Exception
            Console.WriteLine("Error: {0}", e)
        End Try


    End Function
    ''' <summary>
    ''' Uses rev_List_with_Parent rather than rev_List so that parent revisions' feature rows are
    ''' present for the fallback lookup in GetRepeatcount. An error is logged and leaves the
    ''' previous recordset reference cleared only if Execute had not yet been reached.
    ''' </summary>
    Sub FillRepeatCount()
        Dim sqlstr As String
        Dim objDBCls1 As PTDBServerDNET.clsDBProduct = New PTDBServerDNET.clsDBProduct

        Try
            Dim commastr As String = String.Join(",", rev_List_with_Parent.ToArray)


            sqlstr = "SELECT panel_type_rev_id, Global_Feature_ID, repeat_count FROM Panel_Features WHERE Panel_Features.panel_type_rev_id In (" + commastr + ");"

            If (Not rs_repeatcount Is Nothing) Then
                rs_repeatcount = Nothing
            End If
            rs_repeatcount = objDBCls1.Execute(sqlstr)
            If Not objDBCls1 Is Nothing Then
                objDBCls1 = Nothing
            End If
        Catch e As Exception
            Console.WriteLine("Error: {0}", e)
        End Try
    End Sub
    ''' <summary>
    ''' Requires rs_repeatcount to have been loaded by FillRepeatCount. It looks for the exact
    ''' revision and feature first. If there is no row, it finds the revision's
    ''' parent_panel_type_rev_id in Products.grecAllProducts and retries with that id. It returns 0
    ''' when neither matches. For example, revision 120 with no row for feature 7, whose parent 100
    ''' has repeat_count 4, returns 4.
    ''' </summary>
    Function GetRepeatcount(ByVal nRevID As Integer, ByVal nGfid As Integer) As Integer
        Dim nRepeatcount As Integer
        nRepeatcount = 0
        If rs_repeatcount.RecordCount > 0 Then
            ' RecordCount reflects the active filter, so the previous filter is cleared before the
            ' new one is applied.
            rs_repeatcount.Filter = 0
            rs_repeatcount.Filter = "panel_type_rev_id=" + CStr(nRevID) + " AND Global_Feature_ID=" + CStr(nGfid)
            If rs_repeatcount.RecordCount > 0 Then
                nRepeatcount = CType(rs_repeatcount.Fields(2).Value, String)
            Else
                If (Not Products.grecAllProducts Is Nothing) Then
                    Dim ofilterstr As Object
                    ' The shared product recordset's filter is saved here and restored below, so
                    ' other code using grecAllProducts sees it unchanged.
                    ofilterstr = Products.grecAllProducts.Filter
                    Products.grecAllProducts.Filter = 0
                    Products.grecAllProducts.Filter = "panel_type_rev_id=" + CStr(nRevID)
                    If (Products.grecAllProducts.RecordCount > 0) Then
                        Dim sparentrevid As String
                        sparentrevid = CType(Products.grecAllProducts.Fields("parent_panel_type_rev_id").Value, String)
                        rs_repeatcount.Filter = 0
                        rs_repeatcount.Filter = "panel_type_rev_id=" + sparentrevid + " AND Global_Feature_ID=" + CStr(nGfid)
                        If rs_repeatcount.RecordCount > 0 Then
                            nRepeatcount = CType(rs_repeatcount.Fields(2).Value, String)
                        End If
                    End If

                    Products.grecAllProducts.Filter = ofilterstr

                End If
            End If

            ' Clearing the filter leaves rs_repeatcount showing every row, so the next lookup and
            ' its RecordCount check start from the full set.
            rs_repeatcount.Filter = 0
        End If


        Return nRepeatcount
    End Function


End Class
