' Part of the customer list form: it builds the customer grid's columns, keeps the grid and form
' in step with an external panel application, and filters typing in the search and paging boxes.
' LastCommunication reads the current row of mRecSubscriberList and turns its upload and download
' dates into one status line. IndexFromBookmark and GetRelativeBookmark turn a grid bookmark plus
' an offset into a row index bounded by GLOBAL_Renamed.mtstatus_count. A timer polls the launched
' panel process and, once it has ended, releases account locks and refreshes the grid.
' ParseColumnString reads a stored column layout string into an eight-slot array.
Imports System.Data.SqlClient
Imports PTDBServerDNET.PTSQLServer
Imports ADODB
Imports Compass.ShellTools.Utils
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class Frmcustomer
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Builds the "Last Communication" text from the later of the current subscriber row's
    ''' Last_Download and Last_Upload values. A value that is DBNull, or is not a Date and equals 0,
    ''' counts as no date. With no usable date the text is the "None" message.
    ''' </summary>
    Private Function LastCommunication() As String
        On Error GoTo DBError
        Dim DisDownload As Object
        Dim Dis As String
        Dim LastComm As Object
        Dim disUp As Object
        Dim disT As Object
        Dim DisUpload As Object

        ' Both fields are read before label ReadDates, so the error handler can jump back to
        ' ReadDates and re-derive the dates without reading the recordset again.
        disUp = CType(mRecSubscriberList.Fields("Last_Download").Value, Object)
        disT = CType(mRecSubscriberList.Fields("Last_Upload").Value, Object)

ReadDates:
        ' For example, a numeric 0 in Last_Download is treated the same as DBNull and is ignored
        ' when the later date is picked.
        If IsDBNull(disUp) Then
            DisDownload = DBNull.Value
        ElseIf Not TypeOf disUp Is Date AndAlso disUp = 0 Then
            DisDownload = DBNull.Value
        Else
            DisDownload = disUp
        End If

        If IsDBNull(disT) Then
            DisUpload = DBNull.Value
        ElseIf Not TypeOf disT Is Date AndAlso disT = 0 Then
            DisUpload = DBNull.Value
        Else
            DisUpload = disT
        End If

        ' LastComm starts as DBNull so the checks below can tell "no date yet" from a real date.
        LastComm = DBNull.Value

100:
        ' Download is taken first. An upload replaces it only when it is strictly later, so equal
        ' dates keep the download value.
        If Not IsDBNull(DisDownload) Then
110:
            LastComm = DisDownload
        End If

        ' If only the upload is present it becomes LastComm directly. Otherwise the two are
        ' compared late-bound as Objects.
        If IsDBNull(DisUpload) = False Then
            If IsDBNull(LastComm) = False Then
                If DisUpload > LastComm Then
                    LastComm = DisUpload
                End If
            Else
                LastComm = DisUpload
            End If
        End If

        ' VB6.Format with "General Date" prints the date, plus a time when one is present, in the
        ' current culture.
        If IsDBNull(LastComm) = False Then
            Dis = I18N(193, "Last Communication: ") & VB6.Format(LastComm, "General Date")
        Else
            Dis = I18N(194, "Last Communication: None ")
        End If
120:
        LastCommunication = Dis

        Exit Function
DBError:
        ' Error 91 raised after label 100 clears both working values and resumes at ReadDates. All
        ' other errors show a message and resume at label 120, which returns Dis.
        Select Case Err.Number
            Case 91 ' Might get this if there are no records in the recordset otherwise not 
                If Erl() = 100 Then
                    DisDownload = Nothing
                    DisUpload = Nothing
                    Resume ReadDates
                End If
                Call DisplayErrorMsg(Err.Number, Err.Description, "tg_customer_RowColChange")
            Case Else
                Dis = ""
                Call DisplayErrorMsg(Err.Number, Err.Description, "LastCommunication")
        End Select
        Resume 120
        Resume
    End Function
    ''' <summary>
    ''' Maps a bookmark plus an offset to a zero-based row index. Any result outside 0 to
    ''' mtstatus_count - 1 becomes -9999.
    ''' </summary>
    Private Function IndexFromBookmark(ByRef Bookmark As Object, ByRef offset As Integer) As Integer
        Dim Index As Integer

        ' With no bookmark, a negative offset counts back from the end (count 10, offset -1 gives
        ' 9) and a positive offset counts from just before the first row (offset 1 gives 0).
        If IsDBNull(Bookmark) Then
            If offset < 0 Then
                Index = GLOBAL_Renamed.mtstatus_count + offset
            Else
                Index = -1 + offset
            End If
        Else
            Index = Val(Bookmark) + offset
        End If
        ' Worked example: bookmark "4" with offset 1 gives 5, which is valid when the count is
        ' above 5. With a count of 5 the result is -9999.
        If Index >= 0 And Index < GLOBAL_Renamed.mtstatus_count Then
            IndexFromBookmark = Index
        Else
            IndexFromBookmark = -9999
        End If

    End Function
    ''' <summary>
    ''' Returns a bookmark for the row offset rows away from the given one, or DBNull when
    ''' IndexFromBookmark reports an out-of-range row, including its -9999 value.
    ''' </summary>
    Private Function GetRelativeBookmark(ByRef Bookmark As Object, ByRef offset As Integer) As Object
        Dim Index As Integer

        Index = IndexFromBookmark(Bookmark, offset)
        If Index < 0 Or Index >= GLOBAL_Renamed.mtstatus_count Then
            GetRelativeBookmark = DBNull.Value
        Else
            GetRelativeBookmark = TGUtilities.MakeBookmark(Index)
        End If


    End Function

    ''' <summary>
    ''' Polls whether the launched panel application is still running. While it runs the handler
    ''' returns and waits for the next tick. After it ends, the handler clears the launch state,
    ''' stops the timer, releases account-in-use locks and refreshes the form and grid.
    ''' </summary>
    Private Sub timerPanelOpen_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timerPanelOpen.Tick
        Dim RetStat As Boolean
        On Error GoTo ErrorHandler
        Dim object_process_id As String
        Dim pa_type As Short
        pa_type = Products.IsPA32(lPtrId)
        ' Only QS_PAINT, 24 and 16 are checked. Any other g_PA_Launched value leaves RetStat
        ' False, so the cleanup below runs on the first tick.
        Select Case g_PA_Launched
            Case QS_PAINT
                ' A finished process still counts as running if IsPanelApplExist reports the panel
                ' application, so the cleanup waits for it.
                RetStat = ChildApp.ProcessStillActive(gProcess(7))

                If RetStat = False Then
                    If IsPanelApplExist() = True Then
                        RetStat = True
                    End If
                End If
            Case 24
                RetStat = ChildApp.ProcessStillActive(gProcess(12))

                If RetStat = False Then 'Frmsubscriber was not able to update g_PA_launched to 8. So we will check if process is running
                    ' A count above zero of processes named "AppLauncher" keeps the state alive,
                    ' so a still-running launcher is not mistaken for a closed application.
                    object_process_id = "AppLauncher"
                    'Do not close Paradox unless all instances of the application are closed
                    pa_type = ChildApp.GetExistingProcess(object_process_id)
                    If pa_type > 0 Then
                        RetStat = True
                    End If 'app launcher and topology is so quick that many times during finish processing of frmsubscriber we just get app launcher and topology status to null
                End If
            ' For value 16 the panel object itself reports whether it is active, which requires
            ' mPanelApp to be set at that point.
            Case 16
                RetStat = mPanelApp.StillActive()
        End Select

        If RetStat Then Exit Sub

        ' Setting -1 and disabling the timer ensures the cleanup below runs once per launch.
        g_PA_Launched = -1
        timerPanelOpen.Enabled = False
        If Not (mPanelApp Is Nothing) Then
            mPanelApp = Nothing
        End If
        nCountPA = 0

        nCountPA = 0

        ' The subscriber's account lock is always released. The site's lock is released only in
        ' Piranha mode, and only when a site is open.
        If Not mOpenSubscriber Is Nothing Then mOpenSubscriber.ResetAccountInUse()
        If Me.bIsPiranha Then
            If Not mOpenSite Is Nothing Then
                mOpenSite.ResetAccountInUse()
            End If
        End If

50:     m_lAccountInUse = -1
        'don't unlock the site here.  
        'try clearing the variables and refreshing the layout
        gPanelExeOpen = False  ' no object is running


        ' The refresh and grid repaint pick up the cleared account and launch state. Focus returns
        ' to the grid only if it is enabled.
        Me.RefreshMe()
        Call UpdateControlsForPiranha()
        tg_customer.Refresh()
        If tg_customer.Enabled = True Then tg_customer.Focus()

995:    If Not mOpenSubscriber Is Nothing Then
            mOpenSubscriber = Nothing
        End If

999:    Exit Sub
' On any error, control jumps to the final step that drops mOpenSubscriber and exits, skipping the
' remaining cleanup.
ErrorHandler:
        GoTo 995
    End Sub
    ''' <summary>
    ''' Returns tg_str as initialised. The column count is read from the grid but not added to the
    ''' result.
    ''' </summary>
    Private Function get_true_grid_layout() As String
        Dim tg_str As String
        Dim column_cnt As Short
        tg_str = ""
        column_cnt = tg_customer.Columns.Count - (1)
        get_true_grid_layout = tg_str
    End Function
    ''' <summary>
    ''' Rebuilds every grid column from scratch and binds each one to a data field by
    ''' DataPropertyName. When the save-layout option is on and bRestoreDefault is False, the user's
    ''' stored layout is then applied on top.
    ''' </summary>
    Private Sub new_truegrid_setup_columns(Optional ByVal bRestoreDefault As Boolean = False)
        Dim column As DataGridViewTextBoxColumn
        Dim layoutname As String
        Dim Retval As Boolean

        Const sFunctionName As String = "Download32.exe->frmcustomer.frm->new_truegrid_setup_columns"

        On Error GoTo check_error

        LogTraceInfo(0, sFunctionName, "Fcuntoin entry :- mValidLayout = " & mValidLayout & "    blnGridLayoutFromRecset = " & blnGridLayoutFromRecset)

        'With mValidLayout = -1 only the layout name is saved, instead of requerying the DB.
        'In case of the new layout and only save filter button in view menu is clicked the layout name needs to be added to the db which does not happen
        'since the mValidLayout setting is done when user selects or creates a layout in Layout selection diaglog.ie (frmCustomerListLayoutSelector).
        ' So this code enables it to be added.
        If (mValidLayout = True And blnGridLayoutFromRecset = False) Then
            ' This runs before the columns are cleared, so the layout name is saved while the
            ' previous layout is still in place.
            LogTraceInfo(0, sFunctionName, "Entered If mValidLayout = True And blnGridLayoutFromRecset <> True Then")
            Call SaveLayoutName()
        End If

        ' The loop repeats Clear until Columns.Count is zero, which the While test treats as
        ' False.
        While tg_customer.Columns.Count
            tg_customer.Columns.Clear()
        End While

        column = New DataGridViewTextBoxColumn

        ' With auto-generation off, only the columns added here appear, even if the bound source
        ' has more fields.
        tg_customer.AutoGenerateColumns = False
        'acct num column
        With column
            .Visible = True
            .DataPropertyName = "Rcvr - Acct #"
            .Name = I18N(195, "Rcvr - Acct #")
            ' Freezing the first column keeps the account number visible while the grid scrolls
            ' horizontally.
            .Frozen = True
        End With
        tg_customer.Columns.Add(column)


        'Last Name column
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "last_name"
            ' In PAC mode the last name, first name and business columns get fixed English headers
            ' and a width of 150 instead of localised headers.
            If g_IsPAC Then
                .Name = "Owner Name"
                .Width = 150
            Else
                .Name = I18N(431, "Last Name")
            End If
        End With
        tg_customer.Columns.Add(column)

        'First Name
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "first_name"
            If g_IsPAC Then
                .Name = "Tenant Name"
                .Width = 150
            Else
                .Name = I18N(196, "First Name")

            End If

        End With
        tg_customer.Columns.Add(column)


        'Zip Code column
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "zip"
            .Name = I18N(197, "Zip Code")
        End With
        tg_customer.Columns.Add(column)

        'Business column
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "Business"
            If g_IsPAC Then
                .Name = "24X7 Subscriber ID"
                .Width = 150
            Else
                .Name = I18N(217, "Business")
            End If

        End With
        tg_customer.Columns.Add(column)

        'Panel Name
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "Panel_names"
            .Name = I18N(124, "Panel Name")
            ' AllCells sizes the column to its widest cell, header included, so long panel names
            ' are not clipped.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        End With
        tg_customer.Columns.Add(column)

        'Panel Phone Data Column
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "panel_phone"
            .Name = I18N(198, "Panel Phone")
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        End With
        tg_customer.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "User_Field1"
            ' The headers of the two user fields come from muser_field1 and muser_field2, so they
            ' must be set before this runs.
            .Name = muser_field1
            If g_IsPAC Then
                .Width = 150
            End If

        End With
        tg_customer.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "User_Field2"
            .Name = muser_field2
            If g_IsPAC Then
                .Width = 150
            End If

        End With
        tg_customer.Columns.Add(column)

        'Create Date
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "create_date"
            .Name = I18N(449, "Create_Date")
            ' Format "d" shows only the short date in the current culture and drops any time part.
            .DefaultCellStyle.Format = "d"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        End With
        tg_customer.Columns.Add(column)

        'Modify Date
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "date_modify"
            .Name = I18N(450, "date_modify")
            .DefaultCellStyle.Format = "d"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        End With
        tg_customer.Columns.Add(column)

        'Date Order
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "Date_Order"
            .Name = I18N(451, "Date_Order")
            .DefaultCellStyle.Format = "d"
            .Width = 170
        End With
        tg_customer.Columns.Add(column)

        'MassDownLoadJob 
        'If the country is international, we won't see Mass Download Job Name column in main grid 
        If Not g_IsIntl Then
            ' The Mass Download Job Name column is added only when g_IsIntl is False, so the index
            ' of every later column depends on that flag.
            column = New DataGridViewTextBoxColumn
            With column
                .Visible = True
                .DataPropertyName = "Groupname"
                .Name = I18N(452, "Mass Download Job Name")
                .Width = 170
            End With
            tg_customer.Columns.Add(column)
        End If


        'MAC Code column
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = True
            .DataPropertyName = "NetworkDeviceMACAddr"
            .Name = I18N(448, "MAC Address")

        End With
        tg_customer.Columns.Add(column)

        'Class Name
        If g_IsPAC Then
            ' The Class Name column exists only in PAC mode, which also shifts the positions of
            ' the hidden columns that follow.
            column = New DataGridViewTextBoxColumn
            With column
                .Visible = True
                .DataPropertyName = "Class_text"
                .Name = "Class Name"
            End With
            tg_customer.Columns.Add(column)
        End If

        'Account ID column
        column = New DataGridViewTextBoxColumn
        With column
            ' These hidden columns keep the account id, panel revision and communication dates in
            ' each bound row, so code can read them from the row without showing them.
            .Visible = False
            .DataPropertyName = "Account_id"
            .Name = "Account_ID"
        End With
        tg_customer.Columns.Add(column)

        'panel_type_id column
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = False
            .DataPropertyName = "panel_type_rev_id"
            .Name = "panel_type_rev_id"
        End With
        tg_customer.Columns.Add(column)

        'Add Last_Upload Field
        'Though it is going to be invisible, we need to keep updated the last_upload field
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = False
            .DataPropertyName = "Last_Upload"
            .Name = "Last_Upload"
            .DefaultCellStyle.Format = "d"
        End With
        tg_customer.Columns.Add(column)

        'Add Last_Download Field
        'Though it is going to be invisible, we need to keep updated the last_Download field
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = False
            .DataPropertyName = "Last_Download"
            .Name = "Last_Download"

            .DefaultCellStyle.Format = "d"
        End With
        tg_customer.Columns.Add(column)

        'Add Date_Order field
        'Though it is going to be invisible depending on the operator chosen in the Sort dropdown,
        'we need to pass it as a Hidden field
        column = New DataGridViewTextBoxColumn
        With column
            .Visible = False
            .DataPropertyName = "Date_Order"
            .Name = "Date_Order"
            .DefaultCellStyle.Format = "d"
        End With
        tg_customer.Columns.Add(column)

        ' "UserPrefered" followed by the sign-on id is the per-user layout name passed to
        ' GetLayoutName. It is skipped when restoring the default layout.
        If (frmMDI.mnuOptionSave.Checked And bRestoreDefault = False) Then
            LogTraceInfo(0, sFunctionName, "Entered If mValidLayout Or blnGridLayoutFromRecset = True Then")
            layoutname = "UserPrefered" & gSignonId
            Retval = GetLayoutName(layoutname)
        End If

        ' Clearing the flag means the next rebuild saves the layout name again if mValidLayout is
        ' still set.
        blnGridLayoutFromRecset = False
Cleanup:
        LogTraceInfo(0, sFunctionName, "Fn exit")
        Exit Sub
' Errors are logged and shown, then execution resumes at Cleanup so the exit trace is always
' written.
check_error:
        LogTraceError(0, sFunctionName, Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "new_truegrid_setup_columns")
        End Select
        Resume Cleanup
        Resume
    End Sub
    'Code for parsing the Column string stored in DB
    'format of the column_string - Columnnumber1:width1,Columnnumber2:width2,etc;
    'eg. 1234;0:1500,2:3000,5:2000,7:3000,3:2050,9:1000,4:1100,1:900;1
    Private Function ParseColumnString(ByRef columnString As String, ByRef columnDisplay() As colDisplayStruct) As Short
        ' The code reads each slot n as ";n:<columnNumber>,<columnWidth>;". It returns True, which
        ' becomes -1 in the Short result, once slots 0 to 7 have been scanned. It returns False on
        ' an empty string, a missing separator or a value CShort cannot convert.
        On Error GoTo DBError

        Dim columnString_len As Short
        Dim nextstart As Short
        Dim strtocmp As String
        Dim strstartpos As Short
        Dim suffixstartpos As Short
        Dim strValue As String
        Dim strColumns As String

        ParseColumnString = False

        If columnString = "" Then
            ParseColumnString = False
            Exit Function
        End If
        ' ReDim without Preserve gives eight fresh elements, 0 to 7, so slots absent from the
        ' string keep default values.
        ReDim columnDisplay(7)

        ' Wrapping the string in ";" lets the first and last entries be matched with the same
        ' ";n:" and ";" search as the middle ones.
        strColumns = ";" & columnString & ";"

        For nextstart = 0 To 7
            strstartpos = InStr(strColumns, ";")
            If strstartpos = 0 Then
                strtocmp = ";" & CStr(nextstart) & ":"
                columnString_len = Len(strtocmp)
                strstartpos = InStr(strColumns, strtocmp)
                ' don't throw an error because not every column will be displayed
            Else
                ' For example, with strColumns ";0:3,1500;1:0,900;", slot 0 matches ";0:" at
                ' position 1.
                strtocmp = ";" & CStr(nextstart) & ":"
                columnString_len = Len(strtocmp)

                strstartpos = InStr(strColumns, strtocmp)
                If strstartpos = 0 Then
                    ' not every column will be displayed, so a missing entry is skipped
                    Continue For
                End If
                ' Continuing the example, the value starts at position 4, the comma is at 8, and
                ' columnNumber becomes 3.
                strstartpos = strstartpos + columnString_len 'move out of the ; condition

                suffixstartpos = InStr(strstartpos, strColumns, ",")
                If suffixstartpos = 0 Then
                    ParseColumnString = False
                    Exit Function
                End If
                strValue = Mid(strColumns, strstartpos, suffixstartpos - strstartpos)
                columnDisplay(nextstart).columnNumber = CShort(strValue)

                ' The width runs from just after the comma to the next ";", so the example's slot
                ' 0 width is 1500.
                strstartpos = suffixstartpos + 1 ' add 1 because we are out of the range of the 
                suffixstartpos = InStr(strstartpos, strColumns, ";")
                If suffixstartpos = 0 Then
                    ParseColumnString = False
                    Exit Function
                End If
                strValue = Mid(strColumns, strstartpos, suffixstartpos - strstartpos)
                columnDisplay(nextstart).columnWidth = CShort(strValue)

            End If
            ' Dropping everything before the terminating ";" means entries must appear in slot
            ' order. A slot written after a higher one is no longer found.
            strColumns = Mid(strColumns, suffixstartpos)

        Next
        ParseColumnString = True
ExitHere:
        Exit Function
' Any failure, including a non-numeric value in CShort, returns False after a message is shown.
DBError:
        ParseColumnString = False
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "ParseColumnString")
        End Select
        Resume ExitHere
        Resume
    End Function

    ''' <summary>
    ''' Selects all of the text so typing replaces it. Setting the refresh button as the default
    ''' makes Enter run a refresh.
    ''' </summary>
    Private Sub txtbegin_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtbegin.Enter
        On Error GoTo DBError
        VB6.SetDefault(Me.cmdrefresh_0, True)
        txtbegin.SelectionStart = 0
        txtbegin.SelectionLength = Len(txtbegin.Text)
        Call set_txtbegin_length()
ExitHere:
        Exit Sub
DBError:
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "txtbegin_GotFocus")
        End Select
        Resume ExitHere
    End Sub

    Private Sub txtbegin_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtbegin.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Which characters are allowed depends on the chosen sort field. Sort options other than 0
        ' and 5 accept any character except the apostrophe.
        Select Case cmbsort.SelectedIndex
            '*** ONLY ACCEPT CHARACTERS 0-9,(B-F) FROM WORLD KEY FOR HEX ACCOUNT ENTRY ***

            'case of receiver account format, added * for wildcards
            Case 0
                ' The character is uppercased before the check, so a lowercase b is accepted and
                ' written back as B.
                KeyAscii = Asc(UCase(Chr(KeyAscii)))

                ' Accepts digits, B to F (65 for A is not in the range), backspace, the wildcards
                ' %, *, _ and ?, and UIFID_PHONELOCKOUT.
                If (((KeyAscii >= 48) And (KeyAscii <= 57)) Or ((KeyAscii >= 66) And (KeyAscii <= 70)) Or (KeyAscii = 8) Or (KeyAscii = 37) Or (KeyAscii = 42) Or (KeyAscii = 95) Or (KeyAscii = 63) Or (KeyAscii = UIFID_PHONELOCKOUT)) Then

                Else
                    KeyAscii = 0
                End If

            Case 5
                KeyAscii = Asc(UCase(Chr(KeyAscii)))

                ' For sort option 5 it accepts digits, backspace, *, #, the comma and
                ' UIFID_PHONELOCKOUT.
                If ((KeyAscii >= 48) And (KeyAscii <= 57)) Or (KeyAscii = 8) Or (KeyAscii = 42) Or (KeyAscii = 35) Or (KeyAscii = 44) Or (KeyAscii = UIFID_PHONELOCKOUT) Then

                Else
                    KeyAscii = 0
                End If

        End Select

        'no single quotes permitted
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        ' A rejected key is written back as character 0 and marked handled, so the text box
        ' ignores it. An accepted key is written back in its possibly uppercased form.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtbegin_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtbegin.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
    End Sub

    Private Sub txtgroup_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtgroup.Enter
        VB6.SetDefault(Me.cmdrefresh_0, True)
    End Sub

    Private Sub txtgroup_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtgroup.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' The apostrophe (39) and the pipe (124) are blocked in the group box. Every other key
        ' passes through unchanged.
        If KeyAscii = 39 Or KeyAscii = 124 Then
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtgroup_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtgroup.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
    End Sub

    Private Sub txtPageNumberMDll_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPageNumberMDll.TextChanged

        Dim KeyAscii As Short
        If KeyAscii >= 48 And KeyAscii <= 57 Or KeyAscii = 8 Then
            KeyAscii = KeyAscii
            'Now change the status of the next button and last button
            cmdNextMDll.Enabled = False
            cmdPreviousMDll.Enabled = False
            cmdLastMDll.Enabled = False
            cmdFirstMDll.Enabled = False

        Else
            KeyAscii = 0
        End If
    End Sub

    Private Sub txtPageNumberMDll_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumberMDll.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        'Now if "Enter" is pressed we make a GO button click
        If eventArgs.KeyChar = Convert.ToChar(13) Then
            ' Enter runs the Go action directly. Because 13 is not a digit, the check below also
            ' suppresses the key so no character is inserted.
            cmdGoMDll_Click(eventSender, eventArgs)
            eventArgs.Handled = True
        End If

        ' Typing a digit or backspace disables the first, previous, next and last buttons, so
        ' paging waits for Go. Any other key is discarded.
        If KeyAscii >= 48 And KeyAscii <= 57 Or KeyAscii = 8 Then
            KeyAscii = KeyAscii
            'Now change the status of the next button and last button
            cmdNextMDll.Enabled = False
            cmdPreviousMDll.Enabled = False
            cmdLastMDll.Enabled = False
            cmdFirstMDll.Enabled = False
        Else
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtrcvr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtrcvr.Enter
        txtrcvr.SelectionStart = 0
        txtrcvr.SelectionLength = Len(txtrcvr.Text)
        ' The refresh button becomes the default only while it is enabled, so Enter does nothing
        ' here when a refresh is unavailable.
        If cmdrefresh_0.Enabled Then VB6.SetDefault(Me.cmdrefresh_0, True)
    End Sub

End Class
