' Holds part of the customer form's logic: checking pastes into a page-number box, recording the
' grid's sort column and direction, showing and closing a progress dialog, printing the current
' customer row as a one-page form, and switching the whole application to another SQL Server
' database. filldbnames fills CmbSwitchDB from the server's database list and selects the entry
' matching g_DbName. cmdDbRefresh_Click then uses that selection to repoint the ODBC DSN and
' connection string, check the operator and a required stored procedure in the target database,
' and log in again. These steps share global state in g_DbName, gStrDownloadRead, gobjSession and
' gObjCurrentOperator. g_DbName is updated only after SessionDB.Login returns.
Option Strict Off
Option Explicit On

Imports DBPanelServerDNET.clsDBPanel
Imports CustomerBase = DBPanelServerDNET.CustomerBase
Imports DATASERVICESLib
Imports System.IntPtr

Imports System.Runtime.InteropServices
Imports PTServerDNET.PTServers
Imports System.Security.Permissions
Imports System.ComponentModel
Imports SessionServer
Imports SystemUtilityDNET
Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form
	'to sort the grid based on respective column value

    'from scheduler downloader
    'from scheduler downloader



    Private Sub txtPageNumberMDll_KeyDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPageNumberMDll.KeyDown
        ' KeyCode holds only the key part of the event, without the modifier flags.
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Integer division by &H10000 moves the modifier bits down: Shift alone gives 1, Control
        ' alone gives 2 and Alt alone gives 4. Combinations add up, so Ctrl+Shift gives 3 and
        ' matches neither test below.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error GoTo Error_Renamed

        ' Shift+Insert, the other standard keyboard paste shortcut, is suppressed outright, so a
        ' keyboard paste can only go through the Ctrl+V branch.
        If KeyCode = 45 And Shift = 1 Then 'ignore insert char
            KeyCode = 0
            eventArgs.SuppressKeyPress = True
            Exit Sub
        End If
        If KeyCode = 86 And Shift = 2 Then 'Capture CRTL+V
            ' The key press is suppressed before the clipboard is read, so the text box never does
            ' its own paste. When the clipboard text is empty or invalid, nothing is inserted at
            ' all.
            eventArgs.SuppressKeyPress = True
            Dim strData As String
            strData = My.Computer.Clipboard.GetText() 'Paste the clipboard's content instead of ctrl+v
            If Len(strData) Then 'Do validation
                Dim i, NewChar As Short
                ' Scans every character. At the first disallowed one, NewChar becomes -1 and i is
                ' pushed to the end so the loop stops. Example: "12, 5*" passes and is inserted,
                ' while "12a" stops at "a" and the whole paste is dropped.
                For i = 1 To Len(strData)
                    NewChar = Asc(Mid(strData, i, 1))
                    Select Case NewChar
                        Case 48 To 57, 8, 32, 42, 35, 44 'numerics,BACK SPACE,space,asterick,pound, don't invalidate, ','
                            'Do Nothing
                        Case Else
                            NewChar = -1
                            i = Len(strData)
                    End Select
                Next i
                ' The pasted text replaces the current selection, or goes in at the caret, and
                ' text outside the selection is kept.
                If NewChar <> -1 Then txtPageNumberMDll.SelectedText = strData
            End If
        End If


Exit_Renamed:
        Exit Sub
' Any runtime error is reported through DisplayErrorMsg with the handler name, and the method then
' leaves through the exit label.
Error_Renamed:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "txtPageNumberMDll_KeyDown")
        End Select
        Resume Exit_Renamed


    End Sub
    'Sorting for multi page grid 
Private Sub tg_customer_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles tg_customer.ColumnHeaderMouseClick
	' Only left clicks record the sort; other buttons leave the stored column and order as they
	' were.
	If e.Button = MouseButtons.Left Then
		'for downlaod only
		userSortedColumnName = tg_customer.Columns(e.ColumnIndex).DataPropertyName
		' SortOrder is matched through its enum name text ("Ascending" or "Descending"). For None,
		' neither branch runs and userSoretedOrder keeps its previous value. Both stored values
		' begin with a space.
		If(tg_customer.SortOrder.ToString().Contains("Asc")) Then
			userSoretedOrder = " ASC"
		ElseIf(tg_customer.SortOrder.ToString().Contains("Desc")) Then
			userSoretedOrder = " DESC"
		End If

	End If
End Sub

    ''' <summary>
    '''  Method to close the Progress bar.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseProgressBarMethod()
        ''End progress bar
        If frmProgressBar.IsHandleCreated Then
            frmProgressBar.Close()
        End If
    End Sub

	''' <summary>
	''' Expects e.Argument to be a FrmProgressBar. ShowDialog blocks this worker thread until that
	''' form is closed. Any exception, including a failed cast, is shown in a message box instead of
	''' ending the work with an error.
	''' </summary>
	Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        If showProgressBar Then
			'show progress bar
			Try
                Dim progressBarForm As FrmProgressBar = e.Argument
                progressBarForm.ShowDialog()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If

	End Sub

''' <summary>
''' Draws one page for the grid's current row: a header, a grey title band, then label and value
''' rows. Labels sit at x 30 and values inside 400x30 boxes that start at x 300. e.HasMorePages is
''' never set, so printing ends after this page. Exceptions are swallowed, so a missing column or no
''' current row leaves the page partly drawn instead of failing the print.
''' </summary>
Private Sub CustomerGridDetail_PrintInformation(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) 
		Dim DtPrintFont As New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
		Dim SmallPrintFont As New System.Drawing.Font("Arial", 10)
		Dim GRFX As System.Drawing.Graphics = e.Graphics
		Dim thickPen As New System.Drawing.Pen(Color.Black, 2)
		Dim thinPen As New System.Drawing.Pen(Color.Black, 1)
        Dim drawBrush As Brush = Brushes.Black
        Dim drawBrush1 As Brush = Brushes.LightGray
        Dim drawFormat As New StringFormat()
        drawFormat.Alignment = StringAlignment.Near
        ' numPageNumber is a form field that goes up by one on every call, and its value is
        ' printed near the bottom as "-n-".
        numPageNumber = numPageNumber + 1
        'print the rcvr/acct,subaccount,last name, first name,business, zipcode, SSN, history no.,Mac Address

        Try

            If Not tg_customer Is Nothing Then
                ' The four header captions are drawn before any row access, so they still appear
                ' when the row lookup below throws.
                e.Graphics.DrawString("Rcvr-Acct#: ", DtPrintFont, drawBrush, 30, 10)
                e.Graphics.DrawString("Name: ", DtPrintFont, drawBrush, 30, 30)
                e.Graphics.DrawString("Date: ", DtPrintFont, drawBrush, 350, 10)
                e.Graphics.DrawString("Business:  ", DtPrintFont, drawBrush, 350, 30)

                If IsDBNull(tg_customer.Rows(tg_customer.CurrentRow.Index)) = False Then
                    ' numLstResultsCount is reused as the current row index for every cell lookup
                    ' that follows.
                    numLstResultsCount = tg_customer.CurrentRow.Index
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Rcvr - Acct #").Value) = False Then
                        'display the cust rcvr account
                        e.Graphics.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Rcvr - Acct #").Value.ToString, SmallPrintFont, drawBrush, 120, 10)
                    End If
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Last Name").Value) = False Then
                        'display the  customer last name
                        e.Graphics.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Last Name").Value.ToString, SmallPrintFont, drawBrush, 120, 30)
                    End If
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("First Name").Value) = False Then
                        'display the  customer first name
                        e.Graphics.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Last Name").Value.ToString & " " & tg_customer.Rows(numLstResultsCount).Cells("First Name").Value.ToString, SmallPrintFont, drawBrush, 120, 30)
                    End If
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Business").Value) = False Then
                        'display the  customer business name
                        e.Graphics.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Business").Value.ToString, SmallPrintFont, drawBrush, 450, 30)
                    End If

                    'display the  date
                    GRFX.FillRectangle(drawBrush1, 25, 45, 790, 20)
                    ' The title is drawn over the grey band filled just before it, which spans x
                    ' 25 to 815 at y 45.
                    GRFX.DrawString("CUSTOMER DATA", DtPrintFont, drawBrush, 350, 45)
                    ' The page number at y 950 and the panel name at x 650 on the same line form
                    ' the footer.
                    GRFX.DrawString("-" & numPageNumber.ToString() & "-", DtPrintFont, drawBrush, 350, 950)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Panel Name").Value) = False Then
                        'display the  customer panel
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Panel Name").Value.ToString, DtPrintFont, drawBrush, 650, 950)
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 70, 400, 30)
                    GRFX.DrawRectangle(thinPen, 300, 110, 400, 30)
                    GRFX.DrawString("Receiver", DtPrintFont, drawBrush, 30, 70)
                    GRFX.DrawString("Account", DtPrintFont, drawBrush, 30, 110)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Rcvr - Acct #").Value) = False Then
                        ' The receiver-account value is split on "-". For example, "123-45678"
                        ' prints "123" in the Receiver box and "45678" in the Account box. Without
                        ' a dash, only the Receiver box is filled, and any parts after a second
                        ' dash are not printed.
                        Dim strSplitArr() As String = tg_customer.Rows(numLstResultsCount).Cells("Rcvr - Acct #").Value.ToString.Split("-")
                        ' Values are drawn into RectangleF bounds one point below each box's top
                        ' edge, so long text wraps inside its 400x30 box.
                        GRFX.DrawString(strSplitArr(0).ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 71, 400, 30)))
                        If (strSplitArr.Length > 1) Then
                            GRFX.DrawString(strSplitArr(1).ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 111, 400, 30)))
                        End If
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 150, 400, 30)
                    GRFX.DrawString("Last Name", DtPrintFont, drawBrush, 30, 150)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Last Name").Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Last Name").Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 151, 400, 30)))
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 190, 400, 30)
                    GRFX.DrawString("First Name", DtPrintFont, drawBrush, 30, 190)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("First Name").Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells("First Name").Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 191, 400, 30)))
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 230, 400, 30)
                    GRFX.DrawString("Business", DtPrintFont, drawBrush, 30, 230)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Business").Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Business").Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 231, 400, 30)))
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 270, 400, 30)
                    GRFX.DrawString("Zip Code", DtPrintFont, drawBrush, 30, 270)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Zip Code").Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Zip Code").Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 271, 400, 30)))
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 310, 400, 30)
                    ' muser_field1 is both the printed label and the grid column name, so the
                    ' label always matches the column whose value is printed.
                    GRFX.DrawString(muser_field1, DtPrintFont, drawBrush, 30, 310)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells(muser_field1).Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells(muser_field1).Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 311, 400, 30)))
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 340, 400, 30)
                    GRFX.DrawString(muser_field2, DtPrintFont, drawBrush, 30, 340)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells(muser_field2).Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells(muser_field2).Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 341, 400, 30)))
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 380, 400, 30)
                    GRFX.DrawRectangle(thinPen, 300, 420, 400, 30)
                    GRFX.DrawString("Panel Name", DtPrintFont, drawBrush, 30, 380)
                    GRFX.DrawString("Panel Revision", DtPrintFont, drawBrush, 30, 420)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Panel Name").Value) = False Then
                        ' The name box gets the part before the first '-', while the revision box
                        ' gets the part after the last one.
                        Dim strSplitArr() As String = tg_customer.Rows(numLstResultsCount).Cells("Panel Name").Value.ToString.Split("-")
                        ' Example: "PANEL-A-3" prints "PANEL" as the name and "3" as the revision;
                        ' middle parts are skipped. A value with no dash leaves the revision box
                        ' empty.
                        GRFX.DrawString(strSplitArr(0).ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 381, 400, 30)))
                        If strSplitArr.Length > 1 Then GRFX.DrawString(strSplitArr(UBound(strSplitArr)).ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 421, 400, 30)))
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 460, 400, 30)
                    GRFX.DrawString("Panel Phone", DtPrintFont, drawBrush, 30, 460)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Panel Phone").Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Panel Phone").Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 461, 400, 30)))
                    End If

                    ' This box takes its top edge from PAGE_FIVE_HUNDRED, while its label and
                    ' value are placed at y 500 and 501.
                    GRFX.DrawRectangle(thinPen, 300, PAGE_FIVE_HUNDRED, 400, 30)
                    GRFX.DrawString("Mass Download Job Name", DtPrintFont, drawBrush, 30, 500)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("Mass Download Job Name").Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells("Mass Download Job Name").Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 501, 400, 30)))
                    End If

                    GRFX.DrawRectangle(thinPen, 300, 540, 400, 30)
                    GRFX.DrawString("MAC Address", DtPrintFont, drawBrush, 30, 540)
                    If IsDBNull(tg_customer.Rows(numLstResultsCount).Cells("MAC Address").Value) = False Then
                        GRFX.DrawString(tg_customer.Rows(numLstResultsCount).Cells("MAC Address").Value.ToString, SmallPrintFont, drawBrush, (New RectangleF(300, 541, 400, 30)))

                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' Fonts and pens are disposed after the Try block, so they are released whether or not
        ' drawing failed. The brushes come from the shared Brushes class and are not disposed.
        DtPrintFont.Dispose()
        SmallPrintFont.Dispose()
        thickPen.Dispose()
        thinPen.Dispose()
    End Sub
    ''' <summary>
    ''' Rebuilds CmbSwitchDB from the server's database list and preselects the current database.
    ''' </summary>
    Private Sub filldbnames()
        Dim j As Short
        Dim dbindex As Integer = -1
        Dim result As DataSet = New DataSet
        ' System and sample databases are left out by name, and ORDER BY name keeps the combo list
        ' alphabetical.
        Dim dbstring As String = "SELECT name FROM master.dbo.sysdatabases where name not in ('master','model','msdb','pubs','tempdb','Northwind','Resource','Distribution','ReportServer','ReportServerTempDB')order by name"
        Dim Dbname1 As Object
        result = GetDownloadRecords1(dbstring)
        'inialize the cmbswitchdb
        CmbSwitchDB.Items.Clear()
        'to validate the dataset
        If Not result Is Nothing Then
            'to validate the rowcount
            If (result.Tables(0).Rows.Count > 0) Then
                'inialize the rowcount
                j = result.Tables(0).Rows.Count
            Else
                ' With an empty result, the combo stays cleared and nothing is selected. When
                ' result is Nothing, j stays 0 and the loop below is skipped, with the same
                ' effect.
                Exit Sub
            End If
        End If
        'to iterate the rowcount
        For i As Short = 0 To j - 1
            'to assign the data result value
            Dbname1 = result.Tables(0).Rows(i).Item(0)
            'to check the dbnames
            If Not (IsDBNull(Dbname1) Or IsNothing(Dbname1)) Then
                If Dbname1 <> Nothing Then
                    'to check supported database ,add the items
                    If Check_database(Dbname1) = True Then
                        ' Only names that Check_database accepts are listed.
                        CmbSwitchDB.Items.Add(Dbname1)
                    End If
                End If
                ' Matching ignores case and surrounding spaces. The Contains test keeps a rejected
                ' database from being selected. Count - 1 is the index of the entry just added,
                ' because items are only ever appended.
                If Trim(UCase(Dbname1)) = Trim(UCase(g_DbName)) And CmbSwitchDB.Items.Contains(Dbname1) Then
                    'to set the index of the db name
                    dbindex = CmbSwitchDB.Items.Count - 1

                End If
            End If
        Next
        'to check the value greater than or equal to zero,assign the dbindex to comboindex
        If dbindex >= 0 Then
            ' If g_DbName is not among the listed databases, no item is selected.
            CmbSwitchDB.SelectedIndex = dbindex
        End If

    End Sub
    ''' <summary>
    ''' Switches the application to the database chosen in CmbSwitchDB. The steps run in a fixed
    ''' order: refuse while processes are running, close other forms, point the DSN at the new
    ''' database, check the operator's credentials and proc_Paging_Customers there, save the new
    ''' connection string, log in again and refresh the grid. Each of the two database checks sets
    ''' the DSN and the combo selection back to g_DbName before exiting.
    ''' </summary>
    Private Sub cmdDbRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDbRefresh.Click
        Dim dbindex As Integer
        Dim ProcessFlag As Short
        Dim ErrorMessage As String
        Dim p As New System.Diagnostics.ProcessStartInfo
        Dim objSession As New clsSession
        Dim SessionDB As New clsSessionManager
        Dim LoginRequest As New clsLoginRequest
        Dim sqlStr As String
        Dim strDownloadRead, strNewDownloadRead, strDSNValue, strOriginalDSN, strNewDSN As String
        Dim objRegistry As CRegistry
        Dim vartempString, uCaseToRemove() As String
        Dim ConStr1, temp3 As String
        Dim objIniFile As clsIniFile
        Dim tempString As String
        Dim passwordString() As String
        Dim CmdLine As String

        On Error GoTo Cmddbrefresh_Click_err

        ' Choosing the database that is already current does nothing.
        If g_DbName = CmbSwitchDB.SelectedItem.ToString Then
            Exit Sub
        End If
        ProcessFlag = 1
        ' g_SwitchDb is True only while ProcessesRunning is called. A non-empty result is taken as
        ' the message explaining why the switch must not go ahead.
        g_SwitchDb = True
        ErrorMessage = frmMDI.ProcessesRunning(ProcessFlag)

        g_SwitchDb = False
        If ErrorMessage <> vbNullString Then
            MessageBox.Show(ErrorMessage, DOWNLOAD_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The loop finds the index of the current database, and the selection is put back to
            ' it, undoing the user's choice.
            For dbindex = 0 To CmbSwitchDB.Items.Count - 1 'to assign the previous index after cancel
                If (CmbSwitchDB.Items(dbindex) = Trim(g_DbName)) Then 'if the database has been changed,assign the prev index
                    Exit For
                End If
            Next
            CmbSwitchDB.SelectedIndex = dbindex
        Else
            If Application.OpenForms.Count > 0 Then

                Dim f As Form
                f = Nothing
                ' Forms are closed from the last index down because closing a form removes it from
                ' Application.OpenForms, and counting upward would skip entries. This form, its
                ' MDI parent and frmPassword stay open.
                For idx As Integer = Application.OpenForms.Count - 1 To 0 Step -1

                    f = Application.OpenForms(idx)

                    If f IsNot Me And f IsNot Me.MdiParent And f IsNot frmPassword Then
                        f.Close()
                        f.Dispose()

                        f = Nothing

                    End If
                Next

            End If


            objRegistry = New CRegistry

            'Set the Registry Key to update the Database with selected DB If Not Compass Database. Get the DSN and replace the DB name
            ' Replace the current dbname with new dbname in the dsn value...
            strDownloadRead = gStrDownloadRead
            ' The connection string is split on ";" and the first segment containing "DSN=" gives
            ' the DSN name; for example, "DSN=Cust;DATABASE=Old" gives "Cust". With no DSN
            ' segment, strDSNValue stays empty and the DSN is not changed.
            uCaseToRemove = strDownloadRead.Split(";")

            strDSNValue = String.Empty

            For Each vartempString In uCaseToRemove
                If vartempString.Contains("DSN=") Then
                    strDSNValue = vartempString
                    strDSNValue = strDSNValue.Replace("DSN=", "").Trim
                    Exit For
                End If
            Next
            'Compare the Dbnames
            If (StrComp(UCase(g_DbName), UCase(CmbSwitchDB.SelectedItem.ToString)) <> 0) Then

                ' Only the exact text "DATABASE=" followed by the current name is replaced, so the
                ' match is case-sensitive. For example, "DATABASE=Old;UID=u" becomes
                ' "DATABASE=New;UID=u".
                strOriginalDSN = "DATABASE=" & g_DbName
                strNewDSN = "DATABASE=" & CmbSwitchDB.SelectedItem.ToString

                If strDownloadRead.Contains(strOriginalDSN) Then
                    'When DBNames are different, use strOriginalDSN to Replace with strNewDSN in gstrDownload...
                    strNewDownloadRead = strDownloadRead.Replace(strOriginalDSN, strNewDSN)
                End If

                If (strDSNValue.Length > 0) Then
                    Dim DSNReturnValue As Integer
                    ' The DSN is repointed before the checks below, and each failed check calls
                    ' SetDSNDatabase again with g_DbName to undo it.
                    DSNReturnValue = ODBCUtil.InstallationUtil.SetDSNDatabase(strDSNValue, CmbSwitchDB.SelectedItem.ToString)
                End If



                ' End of Dsn..

                'U1584M: chk if user name,password ,database is present,dosen't allow to that switchdb
                sqlStr = "SELECT count (*) as records FROM users WHERE name = '" & Replace(gObjCurrentOperator.Name, "'", "''") & "' and password = '" & Replace(CStr(gObjCurrentOperator.GetPassWord), "'", "''") & "'"

                ' The query counts the users rows that match the operator's name and password,
                ' with single quotes doubled inside the literals. GetRecords receives the selected
                ' database name along with the query.
                Dim result As DataSet = New DataSet
                result = GetRecords(sqlStr, CmbSwitchDB.SelectedItem.ToString)

                'to validate the dataset
                If Not result Is Nothing Then
                    If (result.Tables(0).Rows.Count > 0) Then

                        ' Only an explicit count of zero rejects the switch. A Nothing result or
                        ' an empty table lets the switch go on to the stored procedure check.
                        If (result.Tables(0).Rows(0).Item(0) = 0) Then

                            Dim DSNReturnValue1 As Integer
                            DSNReturnValue1 = ODBCUtil.InstallationUtil.SetDSNDatabase(strDSNValue, g_DbName)

                            MessageBox.Show("Your Username and Password does not match for the " & CmbSwitchDB.SelectedItem.ToString & " database.Please relogin or select a valid database.", "SWITCH DATABASE", MessageBoxButtons.OK)
                            For dbindex = 0 To CmbSwitchDB.Items.Count - 1 'to assign the previous index after cancel
                                If (CmbSwitchDB.Items(dbindex) = Trim(g_DbName)) Then 'if the database has been changed,assign the prev index
                                    Exit For
                                End If
                            Next
                            CmbSwitchDB.SelectedIndex = dbindex

                            Exit Sub

                        End If
                    End If
                End If

                'U2822M: if db selected is compass  then chk if Paging_Customers  is existing in db selected .if not  then doesn't allow to swift.

                If DoesStoredProcedureExist("proc_Paging_Customers", strNewDownloadRead) = False Then

                    ' Gives the same message-and-restore as the credential check, and also sets
                    ' the DSN back to the current database.
                    MessageBox.Show("The Stored Procedure proc_Paging_Customers is not executed on " & CmbSwitchDB.SelectedItem.ToString & " database. Please execute it and relogin or select a valid database.", "SWITCH DATABASE", MessageBoxButtons.OK)
                    For dbindex = 0 To CmbSwitchDB.Items.Count - 1 'to assign the previous index after cancel
                        If (CmbSwitchDB.Items(dbindex) = Trim(g_DbName)) Then 'if the database has been changed,assign the prev index
                            Exit For
                        End If
                    Next

                    CmbSwitchDB.SelectedIndex = dbindex

                    Dim DSNReturnValue1 As Integer
                    DSNReturnValue1 = ODBCUtil.InstallationUtil.SetDSNDatabase(strDSNValue, g_DbName)

                    Exit Sub

                End If

                ' The new connection string is written to the ODBC registry entry and made the
                ' global gStrDownloadRead only after both checks pass.
                objRegistry.WriteDSNtoOdbc(strNewDownloadRead)
                gStrDownloadRead = strNewDownloadRead
                'end of Paging_customers

                If blnSupport16BitApps Then

                    ConStr1 = gStrDownloadRead

                    objIniFile = New clsIniFile()
                    ' The executable folder comes from the INI "Programs" section, with
                    ' c:\compass\exe as the default when the key is missing.
                    temp3 = objIniFile.ini_get("Programs", DL_INI_FLDNAME_EXE_PATH, "c:\compass\exe")
                    temp3 = temp3 + "\ODBC20.exe"

                    tempString = ConStr1

                    passwordString = tempString.Split(";")

                    ' Description= and APP= segments are removed together with their leading ";".
                    ' For example, "DSN=A;Description=B;APP=C;UID=u" becomes "DSN=A;UID=u". A
                    ' segment at the very start has no leading ";" and is left in place.
                    For Each s As String In passwordString
                        If s.Contains("Description=") Then
                            ConStr1 = ConStr1.Replace(";" & s, "").Trim
                        ElseIf s.Contains("APP=") Then
                            ConStr1 = ConStr1.Replace(";" & s, "").Trim
                        End If
                    Next

                    CmdLine = ConStr1

                    p.FileName = temp3
                    p.Arguments = CmdLine
                    ' ODBC20.exe is started with the trimmed connection string as its arguments,
                    ' and the code does not wait for it to finish.
                    System.Diagnostics.Process.Start(p)
                End If

                If m_objErrLogger IsNot Nothing Then
                    m_objErrLogger.Shutdown()
                    m_objErrLogger = Nothing
                End If

                'set the current page number
                txtPageNumber.Text = CStr(1)
                'irretrive intGoNextLast to zero
                intGoNextLast = 0
                'to set the first record in grid
                If tg_customer.RowCount > 0 Then
                    ' Paging is reset to page 1 and the grid selection moves to the first cell
                    ' before the refresh below.
                    tg_customer.CurrentCell = tg_customer.Rows(0).Cells(0)
                End If

                ' The operator history entry is written through the old session, before the new
                ' login replaces it.
                gobjSession.Operator_Renamed.LogOperatorHistory(2, gObjCurrentOperator.id, Now, "", gobjSession.LoginDate)

                LoginRequest.OperatorName = gObjCurrentOperator.Name
                LoginRequest.OperatorPassword(gObjCurrentOperator.GetPassWord)
                LoginRequest.Fixedpath = My.Application.Info.DirectoryPath
                ' Logs in again with the same operator name and password. The new session and its
                ' operator replace the globals, and g_DbName changes only here, after the login
                ' call returns.
                objSession = SessionDB.Login(LoginRequest)
                gobjSession = objSession
                gObjCurrentOperator = gobjSession.Operator_Renamed
                g_DbName = CmbSwitchDB.SelectedItem.ToString
                gSignonId = gObjCurrentOperator.id
                gSignonName = gObjCurrentOperator.Name
                ' Security access is read again for the operator of the new session.
                get_security_access()
                'to give a caption for w/indow
                frmMDI.Text = I18N(11, "Compass 2.0 Windows Downloader")
                'If the Database is switched, Append current db-name to Caption Text 

                If Len(g_DbName) Then
                    ' The caption is reset first and then gets "  -  " plus the database name, so
                    ' repeated switches don't stack names.
                    frmMDI.Text = frmMDI.Text & "  -  " & g_DbName
                End If
                '(10.1)REVIEW M:update the user fields in the customer grid
                UpdateUserFields()

                ' The grid refresh runs last, so it reloads with the new session, database name
                ' and user fields already in place.
                cmdRefresh_Click(cmdrefresh_0, New System.EventArgs)
            End If
        End If
Cmddbrefresh_Click_err_resume:
        objIniFile = Nothing

        objRegistry = Nothing
        Exit Sub
' Any runtime error shows its description and jumps to the cleanup label, which releases the INI
' and registry helpers and exits. Steps that already ran, such as a DSN change, stay in effect.
Cmddbrefresh_Click_err:
        MessageBox.Show(Err.Description, "Cmddbrefresh_Click_err")
        Resume Cmddbrefresh_Click_err_resume
    End Sub

    Public Function lnggetuserid() As Short
        On Error GoTo Cmddbrefresh_Click_err
Cmddbrefresh_Click_err_resume:
        Exit Function
Cmddbrefresh_Click_err:
        Resume Cmddbrefresh_Click_err_resume
    End Function

End Class
