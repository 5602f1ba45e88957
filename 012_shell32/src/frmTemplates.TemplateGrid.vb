' Loads the template list into the tg_templates grid and handles the add, copy and close buttons
' of the template form. RefreshTemplates pulls every template from DBStation.AllTemplates into the
' shared mrecTemplateSubscribers recordset. SortTemplates then fills each row's Panel_Name from
' its panel_type_rev_id and sorts on it, after which the grid is bound and bind_template_grid
' takes a clone and caches fields from it. new_truegrid_setup_columns defines the five grid
' columns by field name, so those fields must exist in whatever source is bound. The add and copy
' handlers open clsSubscriberTools dialogs and reload the list through RefreshTemplatesForPaging
' when the dialog was not cancelled; the copy handler reloads only in template-ID mode.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports GUISubscriberTools
Imports PanelsListBox.ctlSingleList
Partial Friend Class frmTemplates
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents so that any method in the class can attach to their
    ''' events with a Handles clause.
    ''' </summary>
    Public WithEvents CmdEdit As System.Windows.Forms.Button
    Public WithEvents CmdImport As System.Windows.Forms.Button
    Public WithEvents CmdExport As System.Windows.Forms.Button
    Public WithEvents VseSearch As System.Windows.Forms.Panel
    Public WithEvents txtTemplateNameBegin As System.Windows.Forms.TextBox
    Public WithEvents cmdrefresh_0 As System.Windows.Forms.Button
    Public WithEvents cmdrefresh_1 As System.Windows.Forms.Button
    Public WithEvents chkAllRevisions As System.Windows.Forms.CheckBox
    Public WithEvents vseRecords As System.Windows.Forms.Panel
    Public WithEvents cmdPrevPage_4 As System.Windows.Forms.Button
    Public WithEvents cmdPrevPage_2 As System.Windows.Forms.Button
    Public WithEvents vsePageno As System.Windows.Forms.Label
    Public WithEvents txtPageNumber As System.Windows.Forms.TextBox
    Public WithEvents cmdPrevPage_3 As System.Windows.Forms.Button
    Public WithEvents cmdPrevPage_1 As System.Windows.Forms.Button
    Public WithEvents cmdPrevPage_0 As System.Windows.Forms.Button

    Private Sub RefreshTemplates()

        ' Select all the templates
        On Error GoTo ErrorHandler

        Dim varX As New clsSort
        Dim d_Station As DBPanelServerDNET.DBStation

        varX = New clsSort

        With varX
            .begin = ""
            .rcvr = ""
            .Index = 0
            .ptrid = 0
            .AllRevs = 0
        End With

        ' The grid is unbound here and bound again only when the new set has rows, so an empty or
        ' missing result leaves the grid empty.
        tg_templates.DataSource = Nothing

        'Case when templates are sorted by panel type , if we again come back to sort by template id's then mrecTemplatesSubscribers is set to nothing 
        'hence this object has o be again re-initiated before it is useds
        If (Not mrecTemplateSubscribers Is Nothing) Then mrecTemplateSubscribers = Nothing
        mrecTemplateSubscribers = New ADODB.Recordset()

        d_Station = New DBPanelServerDNET.DBStation

        If d_Station Is Nothing Then Exit Sub

        ' AllTemplates replaces the fresh recordset made above and may be Nothing, which the next
        ' check handles.
        mrecTemplateSubscribers = d_Station.AllTemplates

        If Not mrecTemplateSubscribers Is Nothing Then
            If Not mrecTemplateSubscribers.EOF Then
                ' The EOF test means an empty set skips both sorting and binding.
                mrecTemplateSubscribers.MoveFirst()
                'Use the central class to retrieve the panel name.
                Call SortTemplates()

                tg_templates.DataSource = mrecTemplateSubscribers
                bind_template_grid()
            End If
        End If

ExitHandler:
        Exit Sub

ErrorHandler:
        ' Every error is shown with the method name and leaves through ExitHandler, so the bare
        ' Resume after the Select is never reached.
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "RefreshTemplates")
                Resume ExitHandler
        End Select
        Resume

    End Sub

    Private Function SortTemplates() As Boolean

        On Error GoTo ErrorHandler

        ' When blnPriroza is set, the DataSet in mrecTemplateSubscribersCurrent_pri is filled
        ' instead, and the ADO recordset is not touched.
        If blnPriroza Then
            Return SortTemplates_pri()
        End If

        Dim RecCount As Integer
        Dim iPanelID As Integer
        Dim sPanelName As String

        SortTemplates = False

        If mrecTemplateSubscribers Is Nothing Then
            SortTemplates = False
            Exit Function
        End If

        ' A count of zero, or the -1 that ADO reports when it cannot give a count, returns False
        ' with no row touched.
        RecCount = mrecTemplateSubscribers.RecordCount
        If RecCount <= 0 Then
            SortTemplates = False
            Exit Function
        End If
        mrecTemplateSubscribers.MoveFirst()

        ' The loop counts RecCount down but moves by cursor. For example, 3 records give three
        ' passes: MoveFirst, then two MoveNext calls, each writing one row's Panel_Name.
        Do While RecCount > 0
            RecCount = RecCount - 1

            ' Panel_Name is cleared first, so if panelNameUsed raises, the row is left blank
            ' rather than holding the previous name.
            mrecTemplateSubscribers.Fields("Panel_Name").Value = Nothing
            If (Not IsDBNull(mrecTemplateSubscribers.Fields("panel_type_rev_id").Value)) Then
                iPanelID = CInt(mrecTemplateSubscribers.Fields("panel_type_rev_id").Value)
                sPanelName = Products.panelNameUsed(iPanelID)
            Else
                ' A null panel_type_rev_id still gets a name, so the row sorts among the others
                ' instead of being skipped.
                sPanelName = "Invalid Panel"
            End If

            mrecTemplateSubscribers.Fields("Panel_Name").Value = sPanelName
            mrecTemplateSubscribers.MoveNext()
        Loop

        ' The sort runs only after every row has its name, and it orders on the values just
        ' written; the _pri path has no counterpart.
        mrecTemplateSubscribers.Sort = "[panel_name] ASC"

        Return (True)

' Any error jumps here, is reported, and returns False rather than raising to the caller.
' RefreshTemplates binds the grid either way.
ErrorHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "SortTemplates")

    End Function


    Private Function SortTemplates_pri() As Boolean

        On Error GoTo ErrorHandler

        Dim RecCount As Integer
        Dim iPanelID As Integer
        Dim sPanelName As String

        SortTemplates_pri = False

        If mrecTemplateSubscribersCurrent_pri Is Nothing Then
            SortTemplates_pri = False
            Exit Function
        End If

        ' Unlike the ADO version, this indexes rows directly from the end. A count of 3 fills rows
        ' 2, 1 and 0 in that order.
        RecCount = mrecTemplateSubscribersCurrent_pri.Tables(0).Rows.Count
        If RecCount <= 0 Then
            SortTemplates_pri = False
            Exit Function
        End If

        Do While RecCount > 0
            RecCount = RecCount - 1

            mrecTemplateSubscribersCurrent_pri.Tables(0).Rows(RecCount).Item("Panel_Name") = Nothing
            If (Not IsDBNull(mrecTemplateSubscribersCurrent_pri.Tables(0).Rows(RecCount).Item("panel_type_rev_id"))) Then
                iPanelID = CInt(mrecTemplateSubscribersCurrent_pri.Tables(0).Rows(RecCount).Item("panel_type_rev_id"))
                sPanelName = Products.panelNameUsed(iPanelID)
            Else
                sPanelName = "Invalid Panel"
            End If

            mrecTemplateSubscribersCurrent_pri.Tables(0).Rows(RecCount).Item("Panel_Name") = sPanelName
        Loop

        ' No sort is applied here, so the rows keep their table order.
        Return (True)

' Errors are reported and return False, the same as the ADO version.
ErrorHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "SortTemplates_pri")

    End Function
    Private Sub new_truegrid_setup_columns()


        On Error GoTo ErrorHandler

        ' The Integer count is taken as a Boolean, so the loop runs until no columns remain.
        While (tg_templates.Columns.Count)

            tg_templates.Columns.Clear()

        End While

        ''create grid columns
        ' Mono would add a column of each field beside these (.NET binds a field to the column of its name).
        tg_templates.AutoGenerateColumns = False
        ' DataPropertyName ties each column to the field of that name. Name lets handlers read a
        ' cell as Cells("account_id"), so renaming a column breaks those lookups.
        Dim b_colum As New DataGridViewTextBoxColumn

        With b_colum
            .Visible = True
            .DataPropertyName = "business"
            .HeaderText = I18N(76, "Template Name")
            .Name = "business"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

        tg_templates.Columns.Add(b_colum)
        ' In template-ID mode the first column shows the same business field under a fixed,
        ' untranslated header.
        If (g_IsTemplateIDbased) Then
            tg_templates.Columns(0).HeaderText = "Template ID"
        End If

        Dim p_colum As New DataGridViewTextBoxColumn
        With p_colum
            .Visible = True
            .DataPropertyName = "panel_name"
            .HeaderText = I18N(77, "Panel Name")
            .Name = "panel_name"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

        tg_templates.Columns.Add(p_colum)

        ' The account_id and panel_type_rev_id columns stay hidden but must exist, since the copy
        ' handler reads both from the current row.
        Dim acc_cols As New DataGridViewTextBoxColumn

        With acc_cols
            .Visible = False
            .DataPropertyName = "account_id"
            .HeaderText = "account_id"
            .Name = "account_id"
        End With

        tg_templates.Columns.Add(acc_cols)

        Dim ptrid_colum As New DataGridViewTextBoxColumn
        With ptrid_colum
            .Visible = False
            .DataPropertyName = "panel_type_rev_id"
            .HeaderText = "panel_type_rev_id"
            .Name = "panel_type_rev_id"
        End With

        tg_templates.Columns.Add(ptrid_colum)

        Dim n_colum As New DataGridViewTextBoxColumn
        With n_colum

            .Visible = False
            .DataPropertyName = "last_name"
            .HeaderText = "Template description"
            .Name = "last_name"
        End With

        tg_templates.Columns.Add(n_colum)
        ' The last_name field is shown as a description only in template-ID mode.
        If (g_IsTemplateIDbased) Then
            tg_templates.Columns("last_name").Visible = True
        End If

        '-76	Template Name	Template Nombre
        '-77	Panel Name	Panel Nom
ExitHandler:
        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "new_truegrid_setup_columns")
                Resume ExitHandler
        End Select
        Resume

    End Sub
    Private Sub bind_template_grid()


        '' doing a clone ensures that all records will be visible after
        '' binding with the datagrid
        recTemplatesClone = mrecTemplateSubscribers.Clone(ADODB.LockTypeEnum.adLockUnspecified)
        ' The cached Field objects belong to the clone, so they follow the clone's cursor and not
        ' the grid-bound recordset. This method has no handler, so an error here is reported by
        ' the caller's handler under the name RefreshTemplates.
        fldPTRID = recTemplatesClone.Fields("panel_type_rev_id")
        fldAccountid = recTemplatesClone.Fields("account_id")
        fldBusiness = recTemplatesClone.Fields("business")
        fldPanelId = recTemplatesClone.Fields("panel_id")

    End Sub
    Private Sub cmdAddTemplate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdaddTemplate.Click


        On Error GoTo ErrorHandler

        Dim objSubscriberTools As clsSubscriberTools
        objSubscriberTools = New clsSubscriberTools

        objSubscriberTools.SetOptionValues = g_strCmdLineHybrid

        Me.Cursor = Cursors.WaitCursor

        objSubscriberTools.ShowTemplateDetailForm(gobjSession, 0, Nothing)
        ' The name filter is cleared whether or not the dialog was cancelled.
        txtTemplateNameBegin.Text = vbNullString

        If objSubscriberTools.CancelPressed = False Then
            ' The list is reloaded with mLastCriteria, the criteria of the previous load, only
            ' when the dialog was not cancelled.
            RefreshTemplatesForPaging(mLastCriteria)
            tg_templates.Refresh()
        End If
        setupGUI()
        Me.Cursor = Cursors.Default

ExitHandler:
        Me.Cursor = Cursors.Default
        If Not objSubscriberTools Is Nothing Then objSubscriberTools = Nothing
        Exit Sub

ErrorHandler:
        ' Resume Next added to avoid 
        'crash after viewing the log that sorts the subscribers.
        Select Case Err.Number
            ' Error 5 resumes at the statement after the one that failed, so the rest of the
            ' method still runs. Any other error is reported and ends at ExitHandler, which resets
            ' the cursor.
            Case 5
                Resume Next
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdAddTemplate_Click")
                Resume ExitHandler
        End Select
        Resume

    End Sub


    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdclose.Click


        On Error GoTo ErrorHandler


        Close()

ExitHandler:
        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdClose_Click")
                Resume ExitHandler
        End Select
        Resume


    End Sub
    Private Sub cmdCopyToTemplate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyToTemplate.Click


        Dim strPanelName As String

        On Error GoTo ErrorHandler

        Dim objSubscriberTools As clsSubscriberTools
        On Error GoTo ErrorHandler

        Me.Cursor = Cursors.WaitCursor

        from_customer = 0

        ' CurrentRow is Nothing when no row is selected. The resulting error is reported, and
        ' ExitHandler still restores the cursor and focus.
        mSelectedTemplateAccountId = tg_templates.Rows(tg_templates.CurrentRow.Index).Cells("account_id").Value

        Dim intAccountID As Integer = mSelectedTemplateAccountId

        ' Not binds only to blnSupport16BitApps. The warning therefore shows only when 16-bit apps
        ' are unsupported and the panel type is not PA32; in every other case the copy form opens.
        If Not blnSupport16BitApps And Products.IsPA32(tg_templates.Rows(tg_templates.CurrentRow.Index).Cells("panel_type_rev_id").Value) = False Then
            strPanelName = I18N(78, "The current OS does not support 16-bit Applications")
            ' On Windows before major version 6, message 466 replaces the 16-bit message.
            If (System.Environment.OSVersion.Version.Major < 6) Then
                strPanelName = I18N(466, "Panel is not supported for the Standard User")
            End If
            MsgBox(strPanelName, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        Else
            objSubscriberTools = New clsSubscriberTools
            objSubscriberTools.SetOptionValues = g_strCmdLineHybrid
            objSubscriberTools.IsPac = g_IsPAC

            objSubscriberTools.ShowCopyTemplateForm(gobjSession, intAccountID, tg_templates.Rows(tg_templates.CurrentRow.Index).Cells("panel_name").Value.ToString())
            ' The list is reloaded and the GUI reset only in template-ID mode; otherwise the grid
            ' is left as it was.
            If g_IsTemplateIDbased Then
                If objSubscriberTools.CancelPressed = False Then
                    RefreshTemplatesForPaging(mLastCriteria)
                    tg_templates.Refresh()
                End If
                setupGUI()
            End If
            Me.Cursor = Cursors.Default
        End If

ExitHandler:
        Me.Cursor = Cursors.Default
        If Not objSubscriberTools Is Nothing Then objSubscriberTools = Nothing
        ' Focus returns to the grid on every exit, whether or not an error occurred.
        tg_templates.Focus()
        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdCopyToTemplate_Click")
                Resume ExitHandler
        End Select
        Resume

    End Sub
End Class
