''' <summary>
''' Shows a paged grid of Unattended_Errors rows for the port, host and date range chosen on
''' FrmReports. showActivityDetails builds the shared WHERE clause in strwhr, then calls
''' DeterminePageBoundaries, which counts matching rows, works out the page count and the 1-based
''' row range for the navigation just requested, and sets up the navigation controls. The main query
''' then fetches only that ROWID range into DgActivity. Each navigation handler sets NavClicked to
''' an enum name before calling showActivityDetails and clears it afterward, while CurrentPage
''' carries the page position from one call to the next.
''' </summary>
Public Class FrmActivity
    ''' <summary>
    ''' WHERE clause shared by the count query and the page query, so both see the same row set; it
    ''' must be rebuilt before DeterminePageBoundaries runs.
    ''' </summary>
    Private strwhr As String


    ''' <summary>
    ''' Only the member names matter: handlers store NavButton.X.ToString in NavClicked, and
    ''' DeterminePageBoundaries matches those exact strings in its Select Case.
    ''' </summary>
    Enum NavButton
        FirstRec = 0
        NextRec = 1
        PreviousRec = 2
        LastRec = 3
        Go = 4
    End Enum
    ''' <summary>
    ''' Rows per page; page n covers ROWIDs (n-1)*1024+1 through n*1024, with the last page capped
    ''' at the row count.
    ''' </summary>
    Const PAGE_SIZE As Integer = 1024

    ''' <summary>
    ''' LBoundary and UBoundary hold the inclusive ROWID range computed for the current page; both
    ''' stay 0 when no rows match.
    ''' </summary>
    Dim LBoundary As Integer
    Dim UBoundary As Integer
    ''' <summary>
    ''' Empty between clicks, which sends DeterminePageBoundaries to its Case Else and re-shows
    ''' CurrentPage unchanged.
    ''' </summary>
    Dim NavClicked As String = ""
    Dim RecordID1 As String = ""
    Dim RecordID2 As String = ""
    Dim CurrentPage As Integer = 1
    Private Sub FrmActivity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error GoTo L0
        Me.lblport.Text = FrmReports.CmbPortdetails.Text
        Me.txtPageNumber.Clear()
        Me.lbrec.Text = ""
        ' FirstRec makes the first load start on page 1 whatever CurrentPage held.
        Me.NavClicked = NavButton.FirstRec.ToString
        showActivityDetails()
        Cursor.Current = Cursors.Default

        Exit Sub
L0:
        LogTraceError(0, "****ERROR***FrmActivity_Load", Err.Description, Err.Number)
    End Sub
    Private Sub showActivityDetails()

        Dim udt_start As Date
        Dim sdate, edate As Object
        Dim db_ds As DataSet
        Dim portid As String
        Dim hostname As String
        Dim xdt As Date
        Dim nds As DataSet
        Try
            xdt = New Date
            xdt = FrmReports.SDATE.Value
            ' Both range ends are converted to UTC for the query, and the fetched Date_Time values
            ' are converted back to local time for display.
            sdate = xdt.ToUniversalTime()
            xdt = FrmReports.EDATE.Value
            edate = xdt.ToUniversalTime()

            Dim karray() As String
            ' The port text is split on underscores and its second part must parse as a whole
            ' number; only that parsed number, re-rendered in invariant culture, goes into the
            ' SQL, and anything else throws and is logged by the Catch.
            karray = FrmReports.CmbPortdetails.Text.Split("_"c)
            Dim mediaId As Long
            If Not Long.TryParse(karray(1), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, mediaId) Then
                Throw New FormatException("Invalid port identifier.")
            End If
            portid = mediaId.ToString(System.Globalization.CultureInfo.InvariantCulture)

            hostname = Trim(FrmReports.txthostname.Text)
            Me.strwhr = ""
            ' Doubling single quotes keeps a quote inside the host name from ending the SQL string
            ' literal.
            Me.strwhr = " WHERE MediaID = " & portid & " AND HostName = '" & hostname.Replace("'", "''") & "'"
            Me.strwhr = (Me.strwhr & " AND Date_Time BETWEEN ")
            Me.strwhr = (Me.strwhr & ODBC_DateToSQL(sdate))
            Me.strwhr = (Me.strwhr & " AND " & ODBC_DateToSQL(edate))
            ' Must follow the strwhr build, since the count it runs decides LBoundary and
            ' UBoundary for the query below.
            DeterminePageBoundaries()
            db_ds = New DataSet
            Dim s_errsql As String
            s_errsql = ""

            s_errsql = "set statistics time on; WITH ActivityD AS "
            ' ROW_NUMBER starts at 1 and orders by Date_Time and then Unattended_Error_ID, which
            ' gives ties a fixed order so pages do not overlap or skip rows between requests.
            s_errsql = s_errsql & " (SELECT Date_Time, Error_Text,ROW_NUMBER() OVER ( ORDER BY Date_Time,Unattended_Error_ID ASC) AS ROWID FROM Unattended_Errors "
            s_errsql = s_errsql & Me.strwhr & ")"
            s_errsql = s_errsql & " SELECT * FROM ActivityD WHERE ROWID BETWEEN " & Me.LBoundary & " AND " & Me.UBoundary

            db_ds = GetDownloadRecords1(s_errsql)

            nds = New DataSet
            ' Dates are read from db_ds but written to the copy nds, and the grid is bound to the
            ' copy.
            If Not db_ds Is Nothing Then nds = db_ds.Copy Else nds = Nothing

            If Not db_ds Is Nothing Then
                If db_ds.Tables(0).Rows.Count > 0 Then


                    Dim tmp As Integer
                    For tmp = 0 To (db_ds.Tables(0).Rows.Count - 1)

                        If Not IsDBNull(db_ds.Tables(0).Rows(tmp).Item("Date_Time")) Then udt_start = db_ds.Tables(0).Rows(tmp).Item("Date_Time")
                        ' Conversion is skipped while udt_start still holds its default
                        ' Date.MinValue, that is, before any non-null Date_Time has been read.
                        If udt_start.CompareTo(Date.MinValue) <> 0 Then
                            xdt = udt_start
                            nds.Tables(0).Rows(tmp)("Date_Time") = xdt.ToLocalTime()
                        End If
                    Next
                    DgActivity.DataSource = nds.Tables(0)

                End If
            End If
            ' Covers both a null result and an empty table, clearing the grid so rows from an
            ' earlier page do not stay visible.
            If nds Is Nothing OrElse nds.Tables(0).Rows.Count <= 0 Then
                DgActivity.DataSource = Nothing

                Me.lbrec.Text = "No records found."
            End If
        Catch ex As Exception
            GLOBAL_Renamed.LogTraceError(0, "****ERROR***frmactivity->showActivityDetails", ex.Message, Err.Number)
        End Try
    End Sub
    Private Sub CmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBack.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets g_nMaxPageNo, LBoundary, UBoundary and CurrentPage, and shows or hides the navigation
    ''' controls. Worked example: 2500 rows gives 2500 Mod 1024 = 452, so there are 3 pages, and
    ''' LastRec yields rows 2049 to 2500.
    ''' </summary>
    Private Sub DeterminePageBoundaries()
        Dim ds As DataSet
        Dim sql_cnt As String
        Dim idx_first As Integer
        Dim idx_last As Integer
        Dim num_recs As Integer
        Dim num_pages As Integer


        ds = New DataSet
        ' Cleared here so an earlier "No records found." does not linger once rows match again.
        Me.lbrec.Text = ""

        sql_cnt = "Select Count(*) FROM Unattended_Errors  " & Me.strwhr
        ds = GetDownloadRecords1(sql_cnt)

        If Not ds Is Nothing Then
            ' Count(*) returns one row with one column; this line needs the query to succeed with
            ' at least one table and row.
            num_recs = ds.Tables(0).Rows(0).Item(0)

            idx_first = 0
            idx_last = 0
            num_pages = 0
            Try
                ' An exact multiple gets no extra page: 2048 rows gives 2048 / 1024 = 2 pages.
                If PAGE_SIZE < num_recs Then
                    If num_recs Mod PAGE_SIZE > 0 Then
                        num_pages = (num_recs \ PAGE_SIZE) + 1
                    Else
                        num_pages = num_recs / PAGE_SIZE
                    End If
                Else
                    ' Zero rows leaves num_pages, idx_first and idx_last at 0, so the page query's
                    ' ROWID BETWEEN 0 AND 0 matches nothing.
                    If num_recs < 1 Then Exit Try
                    num_pages = 1
                End If

                Select Case NavClicked
                    Case "FirstRec"
                        Me.CurrentPage = 1
                        idx_first = ((PAGE_SIZE * Me.CurrentPage) - PAGE_SIZE + 1)
                        If PAGE_SIZE < num_recs Then
                            idx_last = PAGE_SIZE * Me.CurrentPage
                        Else
                            idx_last = num_recs
                        End If

                    Case "LastRec"
                        Me.CurrentPage = num_pages
                        idx_first = ((PAGE_SIZE * Me.CurrentPage) - PAGE_SIZE + 1)
                        idx_last = num_recs

                    Case "NextRec"
                        ' Next stays on the last page instead of going past it. The last page ends
                        ' at num_recs and earlier pages end at a full 1024 multiple.
                        If Me.CurrentPage <> num_pages Then
                            Me.CurrentPage = Me.CurrentPage + 1
                        End If
                        idx_first = ((PAGE_SIZE * Me.CurrentPage) - PAGE_SIZE + 1)
                        If Me.CurrentPage = num_pages Then
                            idx_last = num_recs
                        Else
                            idx_last = PAGE_SIZE * Me.CurrentPage
                        End If

                    Case "PreviousRec"
                        ' Previous stays on page 1 when already there.
                        If Me.CurrentPage <> 1 Then
                            Me.CurrentPage = Me.CurrentPage - 1
                        End If
                        idx_first = ((PAGE_SIZE * Me.CurrentPage) - PAGE_SIZE + 1)
                        If PAGE_SIZE < num_recs Then
                            idx_last = PAGE_SIZE * Me.CurrentPage
                        Else
                            idx_last = num_recs
                        End If

                    Case "Go"
                        If IsNumeric(Me.txtPageNumber.Text) Then
                            ' Values of 32768 or more are caught before CShort, whose range tops
                            ' out at 32767. Within range, values are clamped to 1 through
                            ' num_pages below.
                            If CDbl(Me.txtPageNumber.Text) >= 32768 Then
                                MsgBox("Invalid Page Number Specified. Displaying the First Page...", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                                Me.txtPageNumber.Text = ""
                                Me.txtPageNumber.Focus()
                                Me.CurrentPage = 1 'Show first page
                            Else
                                Me.CurrentPage = CShort(Me.txtPageNumber.Text)
                            End If
                        Else
                            MsgBox("Invalid Page Number Specified. Displaying the First Page...", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            Me.txtPageNumber.Text = ""
                            Me.txtPageNumber.Focus()
                            Me.CurrentPage = 1 'Show first page
                        End If
                        If Me.CurrentPage > num_pages Then
                            Me.CurrentPage = num_pages
                            MsgBox("Invalid Page Number Specified. Displaying the Last Page...", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            Me.txtPageNumber.Text = ""
                            Me.txtPageNumber.Focus()
                        ElseIf Me.CurrentPage < 1 Then
                            Me.CurrentPage = 1
                            MsgBox("Invalid Page Number Specified. Displaying the First Page...", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            Me.txtPageNumber.Text = ""
                            Me.txtPageNumber.Focus()
                        End If
                        idx_first = ((PAGE_SIZE * Me.CurrentPage) - PAGE_SIZE + 1)
                        ' The row count ends the range when the requested page is the last one or
                        ' when everything fits on one page.
                        If PAGE_SIZE < num_recs And Me.CurrentPage <> num_pages Then
                            idx_last = PAGE_SIZE * CurrentPage
                        Else
                            idx_last = num_recs
                        End If

                    ' Reached when NavClicked is empty and recomputes the range for the stored
                    ' CurrentPage.
                    Case Else
                        idx_first = ((PAGE_SIZE * Me.CurrentPage) - PAGE_SIZE + 1)
                        If PAGE_SIZE < num_recs Then
                            idx_last = PAGE_SIZE * Me.CurrentPage
                        Else
                            idx_last = num_recs
                        End If
                End Select

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
        g_nMaxPageNo = num_pages
        Me.LBoundary = idx_first
        Me.UBoundary = idx_last

        ' Navigation controls are shown only when there is more than one page.
        If g_nMaxPageNo > 1 Then
            Me._cmdPrevPage_0.Visible = True
            Me._cmdPrevPage_1.Visible = True
            Me._cmdPrevPage_2.Visible = True
            Me._cmdPrevPage_3.Visible = True
            Me._cmdPrevPage_4.Visible = True
            Me.txtPageNumber.Visible = True

            Me.lblRecords.Visible = True

            ' Enables Next and Last only when a later page exists, and First and Previous only
            ' when an earlier one exists. For 3 pages on page 1, the ElseIf disables First and
            ' Previous and enables Next and Last.
            If Me.CurrentPage <= 1 Then
                Me._cmdPrevPage_0.Enabled = False 'first page
            End If
            Me._cmdPrevPage_1.Enabled = False 'Previous page
            If Me.CurrentPage < g_nMaxPageNo And Me.CurrentPage > 1 Then
                Me._cmdPrevPage_0.Enabled = True 'first page
                Me._cmdPrevPage_1.Enabled = True 'Previous page
                Me._cmdPrevPage_2.Enabled = True 'Next page
                Me._cmdPrevPage_3.Enabled = True 'last page
            Else
                If Me.CurrentPage >= g_nMaxPageNo Then
                    Me._cmdPrevPage_2.Enabled = False 'Next page
                    Me._cmdPrevPage_3.Enabled = False 'last page
                    If Me.CurrentPage > 1 Then
                        Me._cmdPrevPage_0.Enabled = True 'first page
                        Me._cmdPrevPage_1.Enabled = True 'Previous page
                    End If
                ElseIf Me.CurrentPage <= 1 Then
                    Me._cmdPrevPage_0.Enabled = False 'first page
                    Me._cmdPrevPage_1.Enabled = False 'Previous page
                    If Me.CurrentPage < g_nMaxPageNo Then
                        Me._cmdPrevPage_2.Enabled = True 'Next page
                        Me._cmdPrevPage_3.Enabled = True 'last page
                    End If
                End If
            End If

            lblRecords.Text = "Page " & _
            CStr(Me.CurrentPage) & " Of " & _
            (g_nMaxPageNo)
        Else
            Me._cmdPrevPage_0.Visible = False
            Me._cmdPrevPage_1.Visible = False
            Me._cmdPrevPage_2.Visible = False
            Me._cmdPrevPage_3.Visible = False
            Me._cmdPrevPage_4.Visible = False
            Me.txtPageNumber.Visible = False
            Me.lblRecords.Visible = False
        End If
    End Sub

    Private Sub _cmdPrevPage_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_4.Click
        NavClicked = NavButton.Go.ToString
        ' Input of 10 or more characters is rejected before any numeric conversion or query runs.
        If txtPageNumber.Text.Length >= 10 Then
            System.Windows.Forms.MessageBox.Show("Please enter a valid number.", "Information")
            txtPageNumber.Clear()
        Else
            showActivityDetails()
        End If
        ' Cleared so later reloads reach Case Else and keep the same page.
        NavClicked = ""

    End Sub

    Private Sub _cmdPrevPage_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_0.Click
        ' Clears the page box so a stale number is not mistaken for the current page after fixed
        ' navigation.
        Me.txtPageNumber.Text = ""
        NavClicked = NavButton.FirstRec.ToString
        showActivityDetails()
        NavClicked = ""
    End Sub

    Private Sub _cmdPrevPage_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_1.Click
        Me.txtPageNumber.Text = ""
        NavClicked = NavButton.PreviousRec.ToString
        showActivityDetails()
        NavClicked = ""
    End Sub

    Private Sub _cmdPrevPage_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_2.Click
        Me.txtPageNumber.Text = ""
        NavClicked = NavButton.NextRec.ToString
        showActivityDetails()
        NavClicked = ""
    End Sub

    Private Sub _cmdPrevPage_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_3.Click
        Me.txtPageNumber.Text = ""
        NavClicked = NavButton.LastRec.ToString
        showActivityDetails()
        NavClicked = ""
    End Sub

    Private Sub txtPageNumber_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumber.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Keys.D0 through Keys.D9 equal the character codes of '0' through '9', and Keys.Back
        ' equals backspace's code 8, so only digits and backspace pass.
        If (KeyAscii >= System.Windows.Forms.Keys.D0 And KeyAscii <= System.Windows.Forms.Keys.D9) Or KeyAscii = System.Windows.Forms.Keys.Back Then
        Else
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        ' The rejected key has been changed to Chr(0) and is also marked Handled, so it never
        ' reaches the text box.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
