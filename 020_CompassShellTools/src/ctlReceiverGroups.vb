Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Registered for COM under the ProgId in the attribute. cmdClose raises closecontrol for the host
''' before it closes the parent form.
''' </summary>
<System.Runtime.InteropServices.ProgId("ctlReceiverGroups_NET.ctlReceiverGroups")> Public Class ctlReceiverGroups
#Region "Current Page declarations and method declarations "
       ''' <summary>
       ''' DeterminePageBoundaries matches these members by name, through ToString into NavClicked
       ''' ("First", "Next", "Previous", "Last", "Go"). Renaming a member silently sends its button
       ''' to the Case Else branch.
       ''' </summary>
       Private Enum NavButton
           First = 1
           [Next] = 2
           Previous = 3
           Last = 4
           Go = 5
       End Enum
#End Region

       ''' <summary>
       ''' IsInitializing is True while UserControl_Initialize runs. Setting
       ''' cmbOrderBy.SelectedIndex there raises SelectedIndexChanged, and the flag makes that
       ''' handler return at once, so the first load happens only through the explicit
       ''' GetCSRCVRRecordSet call.
       ''' </summary>
       <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
           MyBase.New()

           'This call is required by the Windows Form Designer.
           IsInitializing = True
           InitializeComponent()
           UserControl_Initialize()
           IsInitializing = False
       End Sub

       ''' <summary>
       ''' Set True on the first Add click only. While it is True, validateBuffer_With_Sec skips the
       ''' "Enter valid ..." prompts for one pass and then clears it.
       ''' </summary>
       Private blnFirst As Boolean
       ''' <summary>
       ''' Set True by ProcessAdd. While True, a duplicate phone shows only the first message and
       ''' not the resource message after it. It is reset to False after any duplicate.
       ''' </summary>
       Private m_bShowNoMsg As Boolean

       ''' <summary>
       ''' True from initialisation until the first Add click, which is where it switches blnFirst
       ''' on.
       ''' </summary>
       Private m_bFirstTime As Boolean
       ''' <summary>
       ''' Created on demand in GetCSRCVRRecordSet. Close and export set it to Nothing, and export
       ''' then reloads through cmbOrderBy_SelectedIndexChanged, which creates a new one before
       ''' anything else uses it.
       ''' </summary>
       Private mStation As CompassStationServer.clsStation
       ''' <summary>
       ''' Besides feeding ds, its Sort string is reused in filltgReceiver_dtgBrowse as the DataView
       ''' sort, so the page rows follow the cmbOrderBy choice.
       ''' </summary>
       Private mrecReceiverGroups As ADODB.Recordset
       Private mCurrentReceiverPhone() As ReceiverGroupTools.ReceiverPhone_Structure
       ' Raised when the control asks its host to close it
       Event closecontrol(ByVal Sender As Object, ByVal e As System.EventArgs)
       ' Event to display Help Text for Receiver
       Event HelpTextforReceiverControl(ByVal Sender As Object, ByVal e As System.EventArgs)

       ''' <summary>
       ''' True after an Edit or Cancel click, False after an Add or Ok click. When True,
       ''' validateBuffer_With_Sec does not prompt about an empty group or phone.
       ''' </summary>
       Private m_blnCancelClicked As Boolean
       Private mCurrentSession As SessionServer.clsSession
       Private IsInitializing As Boolean
       ''' <summary>
       ''' Row of mCurrentReceiverPhone_With_Sec that ValidateAndUpdate reads when blncmdOk is set
       ''' in add mode. InitSetup and GetNewBookmark assign it.
       ''' </summary>
       Private mSelectedRow As Integer
       Private intAbsRowPos As Short
       ''' <summary>
       ''' Number of used entries in mCurrentReceiverPhone_With_Sec. The bookmark helpers reject any
       ''' row index that is not below it.
       ''' </summary>
       Private Maxrow As Integer
       ''' <summary>
       ''' Recordset RecordCount from the latest load. Edit refuses to start at zero, and cmdOkClick
       ''' uses it as the grid RowCount.
       ''' </summary>
       Private MaxTgRow As Integer
       ''' <summary>
       ''' Column bound for StoreUserData and GetUserData. It is set to 4 at initialisation,
       ''' matching the id, group, primary and secondary columns.
       ''' </summary>
       Private MaxCol As Short
       ''' <summary>
       ''' Set by the AfterUpdate handler so that the next ValidateAndUpdate takes an added row from
       ''' the array instead of from arrList. The button handlers clear it after every click.
       ''' </summary>
       Private blncmdOk As Boolean
       ''' <summary>
       ''' Holds one of the *_MODE constants. BROWSE_MODE means neither an add nor an edit is
       ''' pending.
       ''' </summary>
       Friend intMode As Short 'Editmode
       ''' <summary>
       ''' Index chosen in cmbOrderBy: 0 sorts on Receiver_group, 1 on CS_Phone, 2 on
       ''' Secondary_phone.
       ''' </summary>
       Private intOrder As Short
       'Current records count as per the order chosen for display in the grid.
       Private intRecCount As Short
       ''' <summary>
       ''' GetUserData compares column 2 values against it and records the matching row in
       ''' intAbsRowPos. ValidateAndUpdate sets it from the typed primary phone.
       ''' </summary>
       Private lngPhoneNumber As Long
       Private lngPhoneNumber2 As Integer


       ''' <summary>
       ''' cmdOkClick selects on the literals 0, 1 and 2, so these values must stay as they are.
       ''' </summary>
       Private Const ADD_MODE As Short = 0
       Private Const EDIT_MODE As Short = 1
       Private Const DELETE_MODE As Short = 2
       Private Const BROWSE_MODE As Short = 3
       Private blnSameRow As Boolean
       ''' <summary>
       ''' Description(n) returns the message text stored under number n. The delete prompt, the
       ''' duplicate and failure messages, the import error and DisplayErrorMsg all read it.
       ''' </summary>
       Private mobjCompassErrRes As New CompassErrorsDNET.clsAppError
       ' Temporary variable that holds the resource string for Audit trail
       Private strResInfo As String
       Private TagTextTemp As String

       ' The current grid row as AddReceiverGroup reads it: (1,1) group, (2,0) primary and (2,1) secondary phone.
       Friend ReadOnly Property RecvrArry(ByVal i As Short, ByVal j As Short) As String
           Get
               ' Worked through: (1,0) gives cell 0, the hidden id; (1,1) gives 1; (2,0) gives 2;
               ' (2,1) gives 3. Any other pair lands outside the four columns.
               Return CStr(tg_Receiver.CurrentRow.Cells(2 * i + j - 2).Value)
           End Get
       End Property

       Public ReadOnly Property TagText() As String
           Get
               TagText = TagTextTemp
           End Get
       End Property

       '******* Variable declarations for Browse Grid
       Private mCurrentReceiverPhone_With_Sec() As ReceiverGroupTools.ReceiverPhone_Structure_With_Secondary
       ''' <summary>
       ''' Tables(0) of the latest load. The navigation buttons always page through this whole set,
       ''' while a search builds its own table.
       ''' </summary>
       Private ds As New DataSet
       ''' <summary>
       ''' One entry per finished cell edit, in the order the edits ended. ValidateAndUpdate reads
       ''' positions 0, 1 and 2 as group, primary and secondary, and clears the list after each
       ''' save.
       ''' </summary>
       Private arrList As New ArrayList
       Private maxCSID As Integer
       ''' <summary>
       ''' Holds a NavButton name for a single call to DeterminePageBoundaries, which empties it
       ''' afterwards.
       ''' </summary>
       Private NavClicked As String = ""
       ''' <summary>
       ''' Id of the first row of the current page in descending id order, so it is the largest id
       ''' on the page and the upper end of the RowFilter.
       ''' </summary>
       Private RecordID1 As String = ""
       ''' <summary>
       ''' Id of the last row of the page, and so the smallest, which is the lower end of the
       ''' RowFilter.
       ''' </summary>
       Private RecordID2 As String = ""
       Private dsTemp As New DataSet
       ''' <summary>
       ''' One-based page number that survives reloads and searches. DeterminePageBoundaries clamps
       ''' it when fewer pages remain.
       ''' </summary>
       Private CurrentPage As Integer = 1

#Region "Procedures and Function declarations for Export and Import Receivers and Groups"
       ''' <summary>
       ''' Returns the bytes that ImportExportReceiverGroup.ExportReceiverGroup produces for the
       ''' given id. cmdExport_Click writes them to the chosen file unchanged.
       ''' </summary>
       Default Public ReadOnly Property ExportFile(ByVal mSelectedReceiverGroupId As Integer) As Byte()
           Get
               Dim filebuffer As Byte()
               filebuffer = ImportExportReceiverGroup.ExportReceiverGroup(mSelectedReceiverGroupId)
               Return filebuffer
           End Get
       End Property
#End Region
       ''' <summary>
       ''' Reloads everything shown. It gets the recordset from the station, switches the search and
       ''' navigation buttons on or off, rebuilds the grid columns, sorts by intOrder, copies the
       ''' rows into ds, binds the current page and updates the record count label. Any error goes
       ''' to DisplayErrorMsg.
       ''' </summary>
       Private Sub GetCSRCVRRecordSet()
           On Error GoTo ErrHandler
           If mStation Is Nothing Then
               mStation = New CompassStationServer.clsStation
           End If

           ' The new recordset is replaced at once by the station's, so no empty object survives
           ' when ReceiverGroups returns Nothing.
           mrecReceiverGroups = New ADODB.Recordset
           mrecReceiverGroups = mStation.ReceiverGroups
           ' With no recordset the grid keeps its columns but loses its source and every
           ' navigation and search button is disabled. ds keeps whatever the previous load left in
           ' it.
           If mrecReceiverGroups Is Nothing Then
               MessageBox.Show("No records found")
               Setup_tgReceiverColumns()
               tg_Receiver.Columns(0).Visible = False
               btnSearch.Enabled = False
               btnAllAccounts.Enabled = False
               btnFirst.Enabled = False
               btnLast.Enabled = False
               btnPrev.Enabled = False
               btnNext.Enabled = False
               btnGo.Enabled = False
               tg_Receiver.DataSource = Nothing
               Label3.Text = ""
               Label3.Text = "No Records"

           Else
               btnSearch.Enabled = True
               btnAllAccounts.Enabled = True
               btnFirst.Enabled = True
               btnLast.Enabled = True
               btnPrev.Enabled = True
               btnNext.Enabled = True
               btnGo.Enabled = True

               ' Fill Grid Datasource
               Setup_tgReceiverColumns()

               If Not mrecReceiverGroups Is Nothing Then
                   Maxrow = Maxrow + 1

                   ' The sort is set before the conversion below, so ds receives its rows in this
                   ' order. For example, intOrder 1 copies the rows ordered by CS_Phone, and
                   ' "CS_Phone" is also what the page view sorts on.
                   If intOrder = 0 Then
                       mrecReceiverGroups.Sort = "Receiver_group"
                   ElseIf intOrder = 1 Then
                       mrecReceiverGroups.Sort = "CS_Phone"
                   ElseIf intOrder = 2 Then
                       mrecReceiverGroups.Sort = "Secondary_phone"

                   End If
                   MaxTgRow = mrecReceiverGroups.RecordCount
               Else
                   MaxTgRow = 0
               End If

               If Not mrecReceiverGroups Is Nothing Then
                   ' The conversion walks the recordset to EOF, so later readers of
                   ' mrecReceiverGroups start from there.
                   ds = ConvertRecordsetToDataset(mrecReceiverGroups)
                   ' An empty table unbinds the grid through BindingSource1 and leaves only the
                   ' columns from Setup_tgReceiverColumns.
                   If ds.Tables(0).Rows.Count > 0 Then
                       filltgReceiver_dtgBrowse(ds)
                   Else
                       BindingSource1.DataSource = Nothing
                       BindingSource1.Clear()
                       tg_Receiver.DataSource = BindingSource1.DataSource
                   End If
               End If
               tg_Receiver.Refresh()
               ' Keeps the id column out of view after binding. The id still travels in cell 0,
               ' where delete, export and edit read it.
               tg_Receiver.Columns(0).Visible = False
               Dim dtMaxcsid As New DataTable
               dtMaxcsid = ds.Tables(0).Copy()
               Dim minIndex As Integer = Integer.MaxValue
               Dim maxIndex As Integer = Integer.MinValue
               Dim index As Integer
               For Each row As DataRow In dtMaxcsid.Rows()
                   index = CInt(row("Receiver_CS_phone_id"))
                   minIndex = Math.Min(minIndex, index)
                   maxIndex = Math.Max(maxIndex, index)
               Next
               ' maxCSID receives the id of the table's last row, whose position follows the
               ' recordset sort chosen above.
               maxCSID = index
               Label3.Text = ""
               ' The count covers every loaded row, not just the five on the current page.
               Label3.Text = "Total Records: " & ds.Tables(0).Rows.Count

           End If

           Exit Sub
ErrHandler:
           DisplayErrorMsg(Err.Number, Err.Description, "GetCSRCVRRecordSet")
       End Sub

       ''' <summary>
       ''' Copies the ADO recordset from its current row, field by field (OleDb is not there under Mono),
       ''' into a table named CS_Receiver (or tableName). Callers reach it as Tables(0), and its column
       ''' names come from the recordset fields. frmReceiverGroups and 012's mass-download lists use it too.
       ''' </summary>
       Public Overloads Shared Function ConvertRecordsetToDataset(ByVal rst As ADODB.Recordset, Optional ByVal tableName As String = "CS_Receiver") As DataSet
           Dim dst As DataSet = New DataSet
           Dim i As Integer

           dst.Tables.Add(tableName)
           For i = 0 To rst.Fields.Count - 1
               ' Each column takes its type from the recordset's current row. With ids such as 7
               ' and a null secondary phone, the id column becomes Int32 and the secondary column
               ' String; at EOF every column is String.
               dst.Tables(0).Columns.Add(rst.Fields(i).Name, If(rst.EOF OrElse IsDBNull(rst.Fields(i).Value), GetType(String), rst.Fields(i).Value.GetType()))
           Next
           ' Copies from the current position to EOF and leaves the recordset at EOF. A second
           ' pass over the same recordset must move it back first.
           Do While Not rst.EOF
               dst.Tables(0).Rows.Add(dst.Tables(0).NewRow())
               For i = 0 To rst.Fields.Count - 1
                   dst.Tables(0).Rows(dst.Tables(0).Rows.Count - 1)(i) = rst.Fields(i).Value
               Next
               rst.MoveNext()
           Loop
           Return dst
       End Function

       ''' <summary>
       ''' Column 0, the hidden id, keeps its width. Each other column gets the grid width divided
       ''' by the column count, minus one: a 400-pixel grid with 4 columns gives 99 each.
       ''' </summary>
       Private Sub SetGridColumnWidth()

           Dim i As Integer
           If Not tg_Receiver.Columns.Count <= 0 Then
               For i = 1 To (tg_Receiver.Columns.Count - 1)
                   tg_Receiver.Columns(i).Width = CInt((tg_Receiver.Width / (tg_Receiver.Columns.Count)) - 1)
               Next
           End If
       End Sub

       ''' <summary>
       ''' Serves both as the order-change handler and as the general reload that export and import
       ''' call after they finish.
       ''' </summary>
       Private Sub cmbOrderBy_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbOrderBy.SelectedIndexChanged
           If IsInitializing Then Exit Sub
           On Error GoTo ErrHandler
           intOrder = CShort(cmbOrderBy.SelectedIndex)
           ' Clear search results as the order type is changing.
           txtReceiverSearch.Text = ""
           ' DELETE_MODE in cmdOkClick only reloads and saves nothing, so the new sort takes
           ' effect and the current page is redrawn from it.
           cmdOkClick(DELETE_MODE)
           ' The Ok caption means an add or edit was pending. It is dropped without saving and the
           ' buttons return to browse state.
           If cmdAdd.Text = "&" & I18N(1, "Ok") Then
               InitSetup(EDIT_MODE)
               cmdAdd.Text = "&" & I18N(2, "Add")
               cmdEdit.Text = "&" & I18N(3, "Edit")
               cmdDelete.Enabled = True
               cmdExport.Enabled = True
               intMode = BROWSE_MODE
           End If
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
           Exit Sub
ErrHandler:
           ' Error 5 resumes at the next statement, so the remaining reset steps still run.
           If Err.Number = 5 Then Resume Next
           DisplayErrorMsg(Err.Number, Err.Description, "cmbOrderBy_Click")
       End Sub

       ''' <summary>
       ''' The Add button's caption decides what a click does: "Add" starts a new row through
       ''' ProcessAdd, and "Ok" saves through cmdOkClick(intMode), where intMode 0 adds and 1 edits.
       ''' </summary>
       Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
           m_blnCancelClicked = False
           Try
               If cmdAdd.Text = "&" & I18N(2, "Add") Then
                   If m_bFirstTime Then
                       blnFirst = True
                       m_bFirstTime = False
                       cmdAdd.Focus()
                       blncmdOk = False
                       ProcessAdd()
                   Else
                       ProcessAdd()
                   End If
               Else
                   ' Clearing the Tag is needed because validateBuffer_With_Sec treats a Tag equal
                   ' to I18N(14) as a cancel and writes nothing.
                   cmdEdit.Tag = Nothing
                   cmdOkClick(intMode)
                   ' EDIT_MODE here switches off user row adding and deleting, which returns the
                   ' grid to browse behaviour after the save.
                   InitSetup(EDIT_MODE)
                   cmdAdd.Text = "&" & I18N(2, "Add")
                   cmdEdit.Text = "&" & I18N(3, "Edit")
                   cmdDelete.Enabled = True
                   cmdExport.Enabled = True
                   intMode = BROWSE_MODE
                   tg_Receiver.Focus()
               End If
               blncmdOk = False
               ' The tooltips follow the captions just set, so they must be assigned after the
               ' captions change.
               If cmdAdd.Text = "&" & I18N(2, "Add") Then
                   cmdAdd.Tag = I18N(6, "Add a relationship between an IP Address and the Computer or device.")
               ElseIf cmdAdd.Text = "&" & I18N(1, "Ok") Then
                   cmdAdd.Tag = I18N(7, "Save the changes to the relationships.")
               End If
               If cmdEdit.Text = I18N(8, "&Edit") Then
                   cmdEdit.Tag = I18N(9, "Edit the relationship between an IP Address and the Computer or device.")
               ElseIf cmdEdit.Text = I18N(10, "Cance&l") Then
                   cmdEdit.Tag = I18N(11, "Cancel any changes to the relationships.")
               End If
           Catch ex As System.Exception
               DisplayErrorMsg(Err.Number, ex.Message, "cmdAdd_Click")
           End Try
       End Sub

       ''' <summary>
       ''' Dropping the references lets the next load create a new station. closecontrol is raised
       ''' while the parent form is still open.
       ''' </summary>
       Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
           If Not mStation Is Nothing Then
               mStation = Nothing
           End If
           If Not mrecReceiverGroups Is Nothing Then
               mrecReceiverGroups = Nothing
           End If
           RaiseEvent closecontrol(Me, Nothing)
           Me.ParentForm.Close()

       End Sub
       ''' <summary>
       ''' Any key moves focus to the grid. The character is written back unchanged, and only a zero
       ''' character is marked as handled.
       ''' </summary>
       Private Sub cmdClose_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdClose.KeyPress
           Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
           tg_Receiver.Focus()
           eventArgs.KeyChar = Chr(KeyAscii)
           If KeyAscii = 0 Then
               eventArgs.Handled = True
           End If
       End Sub

       Private Sub cmdClose_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdClose.Leave
           tg_Receiver.Focus()
       End Sub

       Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
           Dim lValue As Object = New Object
           On Error GoTo ErrHandler

           ' Column 0 holds the hidden Receiver_CS_Phone_ID of the selected row.
           lValue = tg_Receiver(0, tg_Receiver.CurrentRow.Index).Value
           ' Nothing to delete without a valid id
           If lValue Is Nothing OrElse CInt(lValue) <= 0 OrElse lValue.ToString = "" Then
               Exit Sub
           End If

           '========== Ask the user to confirm the delete
           strResInfo = mobjCompassErrRes.Description(784)
           ' The prompt is the resource text followed by the group and primary phone, for example
           ' "<text>-R01-12345".
           strResInfo = strResInfo & "-" & tg_Receiver.Item(1, tg_Receiver.CurrentRow.Index).Value & "-" & tg_Receiver.Item(2, tg_Receiver.CurrentRow.Index).Value

           ' Only Cancel stops here; OK goes on to the delete.
           Select Case MsgBox(strResInfo, MsgBoxStyle.Question Or MsgBoxStyle.OkCancel)
               Case MsgBoxResult.Cancel
                   Exit Sub
           End Select

           ' Only a return of -1 counts as success and triggers the reload. Any other result
           ' leaves the grid as it was, with no message.
           If mStation.DeleteReceiverGroup(CInt(lValue)) = -1 Then
               cmdOkClick(DELETE_MODE)
           End If
           Exit Sub

ErrHandler:
           DisplayErrorMsg(Err.Number, Err.Description, "cmdDelete_Click")
       End Sub

       ''' <summary>
       ''' In browse state this starts an edit of the selected row; in edit or add state the same
       ''' button is Cancel and discards the pending change.
       ''' </summary>
       Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
           On Error GoTo ErrHandler
           ' Set before either branch, so the save run from Cancel does not prompt about empty
           ' fields.
           m_blnCancelClicked = True
           If cmdEdit.Text = "&" & I18N(3, "Edit") Then
               If MaxTgRow <= 0 Then Exit Sub
               intMode = EDIT_MODE
               ' InitSetup(ADD_MODE) adds a blank row only when intMode is ADD_MODE. Because
               ' intMode was just set to EDIT_MODE, the grid only receives focus.
               InitSetup(ADD_MODE)
               cmdAdd.Text = "&" & I18N(1, "Ok")
               cmdEdit.Text = I18N(10, "Cance&l")
               cmdDelete.Enabled = False
               cmdExport.Enabled = False
           Else
               ' This Tag value makes validateBuffer_With_Sec skip the write, so the cmdOkClick
               ' call below only reloads the stored data.
               cmdEdit.Tag = I18N(14, "Cancel")
               cmdOkClick(EDIT_MODE)
               cmdAdd.Text = "&" & I18N(2, "Add")
               cmdEdit.Text = "&" & I18N(3, "Edit")
               cmdDelete.Enabled = True
               cmdExport.Enabled = True
               InitSetup(EDIT_MODE)
               ' Runs after the reload and resets the current cell to its underlying value, so no
               ' typed text remains in the editor.
               tg_Receiver.RefreshEdit()
               intMode = BROWSE_MODE
           End If
           blncmdOk = False
           If cmdAdd.Text = "&" & I18N(2, "Add") Then
               cmdAdd.Tag = I18N(6, "Add a relationship between an IP Address and the Computer or device.")
           ElseIf cmdAdd.Text = "&" & I18N(1, "Ok") Then
               cmdAdd.Tag = I18N(7, "Save the changes to the relationships.")
           End If
           If cmdEdit.Text = I18N(8, "&Edit") Then
               cmdEdit.Tag = I18N(9, "Edit the relationship between an IP Address and the Computer or device.")
           ElseIf cmdEdit.Text = I18N(10, "Cance&l") Then
               cmdEdit.Tag = I18N(11, "Cancel any changes to the relationships.")
           End If
           Exit Sub

ErrHandler:
           DisplayErrorMsg(Err.Number, Err.Description, "cmdEdit_Click")
       End Sub

       ''' <summary>
       ''' Case 0 adds and Case 1 edits: both save through ValidateAndUpdate and then reload. Case 2
       ''' only reloads. Every case rebuilds ds, the grid page and the array.
       ''' </summary>
       Friend Sub cmdOkClick(ByRef intVal As Short)
           On Error GoTo ErrHandler
           Select Case intVal
               Case 0
                   System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                   ValidateAndUpdate()
                   GetCSRCVRRecordSet()
                   DataToArray()
                   tg_Receiver.Refresh()
                   System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
               Case 1
                   System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                   ValidateAndUpdate()
                   GetCSRCVRRecordSet()
                   DataToArray()
                   tg_Receiver.Refresh()
                   ' In edit and delete mode the row count is set from MaxTgRow and user adding is
                   ' switched off.
                   tg_Receiver.RowCount = MaxTgRow
                   tg_Receiver.AllowUserToAddRows = False
                   System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
               Case 2
                   System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                   GetCSRCVRRecordSet()
                   DataToArray()
                   tg_Receiver.Refresh()
                   tg_Receiver.RowCount = MaxTgRow
                   tg_Receiver.ResumeLayout()
                   System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                   ' An empty result leaves nothing to export, so Export is disabled until a later
                   ' reload re-enables it.
                   If tg_Receiver.Rows.Count <= 0 Then
                       cmdExport.Enabled = False
                   End If
           End Select
           Exit Sub

ErrHandler:
           ' Error 5 resumes at the next statement, so one failing grid step does not stop the
           ' rest of the refresh.
           If Err.Number = 5 Then Resume Next
           DisplayErrorMsg(Err.Number, Err.Description, "cmdOkClick")

       End Sub

       Private Function DeleteRow(ByRef Bookmark As Object) As Boolean
           Dim Row As Integer, i As Integer
           ' Turns the bookmark into an array row, with -9999 for anything out of range. The range
           ' test below rejects that value.
           Row = IndexFromBookmark(Bookmark, 0, Maxrow)
           If Row < 0 Or Row >= Maxrow Then
               DeleteRow = False
               Exit Function
           End If
           Maxrow = Maxrow - 1
           ' Shifts every later entry down one place. With Maxrow 4 and row 1 deleted, entries 2
           ' and 3 move to 1 and 2, Maxrow becomes 3 and the array's upper bound becomes 2.
           For i = Row To Maxrow - 1 Step 1
               mCurrentReceiverPhone_With_Sec(i).CS_Phone = mCurrentReceiverPhone_With_Sec(i + 1).CS_Phone
               mCurrentReceiverPhone_With_Sec(i).Receiver_CS_Phone_ID = mCurrentReceiverPhone_With_Sec(i + 1).Receiver_CS_Phone_ID
               mCurrentReceiverPhone_With_Sec(i).Receiver_Group = mCurrentReceiverPhone_With_Sec(i + 1).Receiver_Group
               mCurrentReceiverPhone_With_Sec(i).CS_Phone_Sec = mCurrentReceiverPhone_With_Sec(i + 1).CS_Phone_Sec
           Next
           ' Deleting the only entry still leaves one empty slot, because ReDim Preserve to 0
           ' keeps index 0.
           If Maxrow > 0 Then
               ReDim Preserve mCurrentReceiverPhone_With_Sec(Maxrow - 1)
           Else
               ReDim Preserve mCurrentReceiverPhone_With_Sec(0)
           End If
           DeleteRow = True
       End Function

       Private Sub cmdExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExport.Click
           Dim filebuffer As Byte()
           Dim cFileNum As Short
           Dim mSelectedReceiverGroupId As String
           Dim mSelectedReceiverGroupName As String
           Dim intReceipientNumber As Integer
           Dim strPresentDir As String
           Dim strFileName As String
           Dim objNameBuffer As Object

           On Error GoTo ErrHandler
           ' Cell 0 is the hidden id and cell 1 the group name. A non-numeric id leaves
           ' intReceipientNumber at 0.
           mSelectedReceiverGroupId = CStr(tg_Receiver.CurrentRow.Cells(0).Value)
           If IsNumeric(mSelectedReceiverGroupId) Then
               intReceipientNumber = CInt(mSelectedReceiverGroupId)
           End If
           mSelectedReceiverGroupName = CStr(tg_Receiver.CurrentRow.Cells(1).Value)
           strPresentDir = CurDir()
           CMDialog1Open.DefaultExt = "WDL"
           CMDialog1Save.DefaultExt = "WDL"
           CMDialog1Open.Title = I18N(46, "Save Exported Receiver/Group As")
           CMDialog1Save.Title = I18N(46, "Save Exported Receiver/Group As")
           CMDialog1Open.Filter = I18N(47, "WDL Account (*.WDL)|WDL")
           CMDialog1Save.Filter = I18N(47, "WDL Account (*.WDL)|WDL")
           CMDialog1Open.CheckPathExists = True
           If Len(objNameBuffer) > 8 Then
               mSelectedReceiverGroupName = VB.Right(mSelectedReceiverGroupName, 8)
           End If
           CMDialog1Open.FileName = mSelectedReceiverGroupName & ".WDL"
           CMDialog1Save.FileName = mSelectedReceiverGroupName & ".WDL"
           Dim dresult As DialogResult
           ' Only the save dialog is shown. Cancel jumps past the replace prompt and the file
           ' write straight to the reload.
           dresult = CMDialog1Save.ShowDialog()
           If (dresult = DialogResult.Cancel) Then GoTo ReleaseStation
           strFileName = CMDialog1Save.FileName
           ' When the chosen file exists the user confirms the replace. No skips the export and
           ' only restores the directory.
           If Dir(strFileName) <> "" Then
               Select Case MsgBox(I18N(48, "Do you want to replace the file ") & strFileName & "?", MsgBoxStyle.YesNo, "Export Receiver Group")
                   Case MsgBoxResult.No
                       GoTo RestoreDir
               End Select
           End If
           filebuffer = ExportFile(intReceipientNumber)
           MsgBox(I18N(49, "Successfully Exported Receiver Group: ") & mSelectedReceiverGroupName)
           cFileNum = FreeFile()
           ' A file opened in binary mode is written over without being truncated, so removing the
           ' old file first keeps the tail of a longer earlier export out of the new one.
           If Dir(strFileName) <> "" Then Kill(strFileName)
           FileOpen(cFileNum, strFileName, OpenMode.Binary)
           FilePut(cFileNum, filebuffer)
           FileClose(CInt(cFileNum))

' Restores the working directory that was current before the dialog opened.
RestoreDir:
           ChDir(strPresentDir)
' Every exit, errors included, ends here. The reload through cmbOrderBy_SelectedIndexChanged
' creates the station again and leaves any pending add or edit.
ReleaseStation:
           If Not mStation Is Nothing Then mStation = Nothing

           cmbOrderBy_SelectedIndexChanged(cmbOrderBy, New System.EventArgs())
           Exit Sub

ErrHandler:
           Select Case Err.Number
               ' Error 32755 is treated as a dialog cancel and shows nothing.
               Case 32755 ' Cancel from the CmDialog
               Case Else
                   DisplayErrorMsg(Err.Number, "Unable to Export Receiver Group!", "Exporting Receiver Group")
           End Select
           Resume ReleaseStation
       End Sub

       ''' <summary>
       ''' Reads the whole chosen file into a byte array, passes it to
       ''' ImportExportReceiverGroup.ImportReceiverGroup_With_Sec and reloads the grid. CleanUp
       ''' closes the file and restores the working directory on every path.
       ''' </summary>
       Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
           Dim lMsg As Object
           Dim filebuffer() As Byte

           Dim intFileLen As Integer
           Dim blnContinue As Short
           Dim cFileNum As Short 'holds the file number for file access
           Dim strPresentDir As String 'holds present dir path
           Dim strFileName As String

           On Error GoTo ErrHandler

           strPresentDir = CurDir()
           CMDialog1Open.Title = I18N(50, "Select File to Import a ReceiverGroup")
           CMDialog1Save.Title = I18N(50, "Select File to Import a ReceiverGroup")
           CMDialog1Open.Filter = "WDL Account (*.WDL)|*.WDL|All files (*.*)|*.*"
           CMDialog1Save.Filter = "WDL Account (*.WDL)|*.WDL|All files (*.*)|*.*"
           CMDialog1Open.FilterIndex = 0
           CMDialog1Save.FilterIndex = 0
           CMDialog1Open.CheckFileExists = True
           Dim dresult As DialogResult
           dresult = CMDialog1Open.ShowDialog

           'import the receivers/groups from the WDL file
           If (dresult = DialogResult.Cancel) Then GoTo CleanUp
           strFileName = CMDialog1Open.FileName
           intFileLen = FileLen(strFileName)
           ' A zero-length file is refused with a message and nothing is read.
           If intFileLen > 0 Then
               cFileNum = FreeFile()
               ' The file is read-only here, and other processes cannot read or write it until
               ' CleanUp closes it.
               FileOpen(cFileNum, strFileName, OpenMode.Binary, OpenAccess.Read, OpenShare.LockReadWrite)
               ' Set only after FileOpen succeeds, so CleanUp closes the file only when it really
               ' was opened.
               blnContinue = -1
               ' Exactly the file's bytes: FileGet raises under Mono when the array runs past the end.
               ReDim filebuffer(intFileLen - 1)
               FileGet(CInt(cFileNum), filebuffer)
               ' A one-byte file gives an array whose upper bound is 0. It is rejected by raising
               ' 32000, which the handler turns into resource message 1003.
               If UBound(filebuffer) <= 0 Then
                   Error 32000
               End If
               Dim mreceiverphone_with_sec As ReceiverGroupTools.ReceiverPhone_Structure_With_Secondary

               mreceiverphone_with_sec = ImportExportReceiverGroup.ImportReceiverGroup_With_Sec(filebuffer)

               ' Reloads with the current sort so the imported mapping shows in the grid.
               cmbOrderBy_SelectedIndexChanged(cmbOrderBy, New System.EventArgs())
           Else
               MsgBox(I18N(51, "File could not be imported."), MsgBoxStyle.Exclamation, I18N(115, "Import Receiver Group"))
           End If

CleanUp:
           ' -1 tests as True here, and resetting it to 0 means a second pass through CleanUp does
           ' not close the file again.
           If blnContinue Then
               blnContinue = 0
               FileClose(CInt(cFileNum))
           End If
           ' The open dialog may have changed the current directory; this restores it, drive and all.
           ChDir(strPresentDir)
           Exit Sub

ErrHandler:
           Select Case Err.Number
               Case 32000
                   strResInfo = mobjCompassErrRes.Description(1003)
                   MsgBox(strResInfo, MsgBoxStyle.Critical, lMsg)
                   Resume CleanUp
               Case 32755 ' Cancel from the CmDialog
               Case Else
                   DisplayErrorMsg(Err.Number, Err.Description, I18N(116, "Receiver Group Import failed"))
           End Select
           Resume CleanUp
       End Sub

       '******* Browse Grid control actions below ******

       Private Sub tgReceiver_CS_phone_AfterUpdate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

           ' In add or edit state with the Ok caption, this sets blncmdOk and saves through
           ' cmdAdd_Click as if Ok had been clicked.
           On Error GoTo ErrHandler
           ' Index -1 means there is no current row to save, so nothing happens.
           If tg_Receiver.CurrentRow.Index = -1 Then
               Exit Sub
           End If
           If intMode = ADD_MODE And cmdAdd.Text = "&" & I18N(1, "Ok") Then

               blncmdOk = True
               cmdAdd_Click(cmdAdd, New System.EventArgs())

           ElseIf intMode = EDIT_MODE And cmdAdd.Text = "&" & I18N(1, "Ok") Then
               blncmdOk = True

               cmdAdd_Click(cmdAdd, New System.EventArgs())

           End If
           Exit Sub

ErrHandler:
           DisplayErrorMsg(Err.Number, Err.Description, "tgReceiver_CS_phone_AfterUpdate")
       End Sub

       Private Function StoreUserData(ByRef Bookmark As Object, ByRef Col As Short, ByRef Userval As Object) As Boolean
           Dim Row As Integer

           ' Column 0 stores the id, 1 the group and 2 the primary phone into the array row named
           ' by the bookmark. A row or column out of range returns False.
           Row = IndexFromBookmark(Bookmark, 0, Maxrow)
           If Row < 0 Or Row >= Maxrow Or Col < 0 Or Col >= MaxCol Then
               StoreUserData = False
               Exit Function
           End If
           StoreUserData = True
           Select Case Col
               Case 0
                   mCurrentReceiverPhone_With_Sec(Row).Receiver_CS_Phone_ID = CInt(Userval)
               Case 1
                   mCurrentReceiverPhone_With_Sec(Row).Receiver_Group = CStr(Userval)
               Case 2
                   mCurrentReceiverPhone_With_Sec(Row).CS_Phone = CStr(Userval)
           End Select
       End Function
       Private Function GetNewBookmark() As Object
           ' Grows the array by one slot at index Maxrow and returns that slot's bookmark. With
           ' Maxrow 3 the array becomes 0..3, the bookmark is " 3", mSelectedRow becomes 3 and
           ' Maxrow becomes 4.
           ReDim Preserve mCurrentReceiverPhone_With_Sec(Maxrow)
           GetNewBookmark = MakeBookmark(Maxrow)
           mSelectedRow = CShort(GetNewBookmark)
           Maxrow = Maxrow + 1
       End Function
       '#### End of Sub ####

       Private Sub tgReceiver_CS_phone_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

       End Sub

       ''' <summary>
       ''' Only acts in browse state, where a double click starts the same edit as the Edit button.
       ''' </summary>
       Private Sub tgReceiver_CS_phone_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

           If cmdEdit.Text = I18N(8, "&Edit") Then
               cmdEdit_Click(cmdEdit, New System.EventArgs())
           End If

       End Sub

       Private Sub tgReceiver_CS_phone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

       End Sub

       Private Function GetUserData(ByRef Bookmark As Object, ByRef Col As Short) As Object
           Dim Uval As Object
           Dim Row As Integer
           Uval = New Object
           ' Out-of-range rows or columns, or a row past the array's upper bound, give DBNull
           ' rather than raising.
           Row = IndexFromBookmark(Bookmark, 0, Maxrow)
           If Row < 0 Or Row >= Maxrow Or Col < 0 Or Col >= MaxCol Or Row > UBound(mCurrentReceiverPhone_With_Sec) Then
               Uval = System.DBNull.Value
           Else
               Select Case Col
                   Case 0
                       Uval = mCurrentReceiverPhone_With_Sec(Row).Receiver_CS_Phone_ID
                   Case 1
                       Uval = mCurrentReceiverPhone_With_Sec(Row).Receiver_Group
                   Case 2
                       Uval = mCurrentReceiverPhone_With_Sec(Row).CS_Phone
                       ' When a row's primary phone equals lngPhoneNumber, that row is remembered
                       ' in intAbsRowPos. Column 3 does the same against lngPhoneNumber2.
                       If Uval = lngPhoneNumber Then
                           intAbsRowPos = CShort(Row)
                       End If
                   Case 3
                       Uval = mCurrentReceiverPhone_With_Sec(Row).CS_Phone_Sec
                       If Uval = lngPhoneNumber2 Then
                           intAbsRowPos = CShort(Row)
                       End If
               End Select
           End If
           GetUserData = Uval

       End Function

       '#### InitSetup
       Public Sub InitSetup(ByRef intVal As Short)
           ' ADD_MODE prepares a blank row to type into. EDIT_MODE is used as the way back to
           ' browse: it switches off user row adding and deleting.
           Select Case intVal
               Case ADD_MODE
                   ' cmdEdit_Click also calls InitSetup(ADD_MODE), but with intMode = EDIT_MODE;
                   ' this check keeps the new-row line hidden in that case.
                   ' The blank row is an ordinary row (through the binding when the grid is bound), not the
                   ' grid's own new row: typing into that one fails in Mono's DataGridView.
                   If intMode = ADD_MODE Then
                       ' An unbound grid gets a new row with the cursor on column 1, the group. A
                       ' bound grid appends through its currency manager, which the DataView
                       ' permits because filltgReceiver_dtgBrowse sets AllowNew.
                       If tg_Receiver.DataSource Is Nothing Then tg_Receiver.CurrentCell = tg_Receiver(1, tg_Receiver.Rows.Add()) Else tg_Receiver.BindingContext(tg_Receiver.DataSource).AddNew()
                   End If
                   tg_Receiver.Refresh()
                   ' NewRowIndex is -1 while AllowUserToAddRows is off (it always is), so mSelectedRow
                   ' becomes -1.
                   mSelectedRow = tg_Receiver.NewRowIndex
                   tg_Receiver.Focus()
               Case EDIT_MODE
                   ' Callers run this after a save or cancel, so the grid returns to read-only row
                   ' handling.
                   tg_Receiver.AllowUserToAddRows = False
                   tg_Receiver.AllowUserToDeleteRows = False
                   tg_Receiver.Refresh()
                   tg_Receiver.Focus()
           End Select
       End Sub

       ''' <summary>
       ''' Builds one record from the current input and passes it to validateBuffer_With_Sec, which
       ''' checks it and writes it. In edit mode the record comes from the current grid row; in add
       ''' mode it comes from the array or from arrList.
       ''' </summary>
       Friend Sub ValidateAndUpdate()
           On Error GoTo ErrHandler
           Dim r As ReceiverGroupTools.ReceiverPhone_Structure_With_Secondary

           r = New ReceiverGroupTools.ReceiverPhone_Structure_With_Secondary()
           ' blncmdOk in add mode means the row was filled through the array, so the fields are
           ' copied from mCurrentReceiverPhone_With_Sec(mSelectedRow).
           If (blncmdOk And intMode = 0) Then

               If Not (mCurrentReceiverPhone_With_Sec(mSelectedRow).Receiver_CS_Phone_ID = 0) Then
                   r.Receiver_CS_Phone_ID = mCurrentReceiverPhone_With_Sec(mSelectedRow).Receiver_CS_Phone_ID
               End If
               r.CS_Phone = mCurrentReceiverPhone_With_Sec(mSelectedRow).CS_Phone
               r.CS_Phone_Sec = mCurrentReceiverPhone_With_Sec(mSelectedRow).CS_Phone_Sec
               r.Receiver_Group = mCurrentReceiverPhone_With_Sec(mSelectedRow).Receiver_Group

           ElseIf intMode = 0 Then
               If r.Receiver_CS_Phone_ID <> 0 Then
                   r.Receiver_CS_Phone_ID = CInt(tg_Receiver.CurrentRow.Cells(0).Value)
               End If
               '
               If arrList.Count > 0 Then
                   r.Receiver_CS_Phone_ID = maxCSID + 1

                   r.Receiver_Group = arrList(0).ToString
                   r.CS_Phone = arrList(1).ToString
                   ' A non-numeric primary phone makes CLng raise a type mismatch. The handler
                   ' resumes at the next line, so lngPhoneNumber keeps its old value and the
                   ' secondary phone is still copied.
                   lngPhoneNumber = CLng(arrList(1).ToString)
                   r.CS_Phone_Sec = arrList(2).ToString
               End If

           End If

           '
           If r.Receiver_CS_Phone_ID <> 0 Then
               r.Receiver_CS_Phone_ID = 0
           End If
           ' The first gathered value overrides the group name in any mode. The list is then
           ' emptied so the next save starts from nothing.
           If arrList.Count > 0 Then r.Receiver_Group = arrList(0).ToString
           arrList.Clear()


           ' Edit mode reads cells 0 to 3 of the current row: id, group, primary and secondary, in
           ' the column order set by Setup_tgReceiverColumns.
           If intMode = 1 Then
               If (tg_Receiver(0, tg_Receiver.CurrentRow.Index).Value <> 0) Then
                   r.Receiver_CS_Phone_ID = CInt(tg_Receiver(0, tg_Receiver.CurrentRow.Index).Value)
               End If

               r.Receiver_Group = CStr(tg_Receiver(1, tg_Receiver.CurrentRow.Index).Value)
               r.CS_Phone = CStr(tg_Receiver(2, tg_Receiver.CurrentRow.Index).Value)
               r.CS_Phone_Sec = CStr(tg_Receiver(3, tg_Receiver.CurrentRow.Index).Value)
           End If



           Dim lValue As Short
           ' Every message and every station write happens inside validateBuffer_With_Sec. Nothing
           ' here depends on its result.
           lValue = validateBuffer_With_Sec(r)
           If lValue = 0 Then Exit Sub

           Exit Sub

ErrHandler:
           ' Type mismatch (13) resumes at the next statement. Any other error clears arrList
           ' first, so stale cell values cannot feed the next save.
           If Err.Number = 13 Then Resume Next
           arrList.Clear()
           DisplayErrorMsg(Err.Number, Err.Description, "ValidateAndUpdate")
       End Sub

       ''' <summary>
       ''' Primary-phone-only counterpart of validateBuffer_With_Sec. It returns -1 when the mapping
       ''' was written and 0 when a check or the station refused it.
       ''' </summary>
       Private Function validateBuffer(ByRef ReceiverPhoneBuffer As ReceiverGroupTools.ReceiverPhone_Structure) As Short
           Dim Receiver_Group_Name As String
           Dim Receiver_CS_Phone As String
           Dim Receiver_CS_Phone_ID As Integer
           Dim InUse As Integer
           Dim answer As Integer
           On Error GoTo ErrHandler
           ' Starts at -1, which tests as True. Each failed check sets it to 0, and later steps
           ' run only while it is still nonzero.
           validateBuffer = -1

           Receiver_Group_Name = Trim(ReceiverPhoneBuffer.Receiver_Group)
           Receiver_CS_Phone = Trim(ReceiverPhoneBuffer.CS_Phone)
           Receiver_CS_Phone_ID = ReceiverPhoneBuffer.Receiver_CS_Phone_ID


           ' An empty group or phone, or a Cancel marked in cmdEdit.Tag, stops the save without a
           ' prompt here.
           If Receiver_Group_Name = "" Or Receiver_CS_Phone = "" Or cmdEdit.Tag = I18N(14, "Cancel") Then
               validateBuffer = 0
           End If


           If validateBuffer Then
               ' A result of -1 is handled as "number already in use". Id 0, a new mapping, shows
               ' an extra "already exists" message before the resource text.
               InUse = mStation.ReceiverGroupPhoneNumberInUse(Receiver_CS_Phone_ID, Receiver_CS_Phone)
               If InUse = -1 Then
                   If Receiver_CS_Phone_ID = 0 Then
                       MsgBox(I18N(52, "The phone # ") & Receiver_CS_Phone & I18N(53, " already exists.") & Chr(13) & I18N(54, "No changes made."), MsgBoxStyle.Critical, "validateBuffer")
                       If Not m_bShowNoMsg Then
                           strResInfo = mobjCompassErrRes.Description(785)
                           MsgBox(Receiver_CS_Phone & "-" & strResInfo, MsgBoxStyle.Critical, "validateBuffer")
                       End If
                   Else
                       If Not m_bShowNoMsg Then
                           strResInfo = mobjCompassErrRes.Description(786)
                           MsgBox(Receiver_CS_Phone & "-" & strResInfo, MsgBoxStyle.Critical, "validateBuffer")
                       End If
                   End If
                   m_bShowNoMsg = False
                   validateBuffer = 0
               End If
           End If

           If validateBuffer Then
               If Receiver_CS_Phone_ID = 0 Then
                   ' Id 0 adds a new mapping; any other id updates that one.
                   answer = mStation.AddNewReceiverGroup(Receiver_Group_Name, Receiver_CS_Phone)
               Else
                   answer = mStation.UpdateReceiverGroup(Receiver_CS_Phone_ID, Receiver_Group_Name, Receiver_CS_Phone)
               End If
               ' The station signals success with -1; anything else shows resource message 785 and
               ' returns 0.
               If answer <> -1 Then
                   strResInfo = mobjCompassErrRes.Description(785)
                   MsgBox(Receiver_CS_Phone & "-" & strResInfo, MsgBoxStyle.Critical, "validateBuffer")
                   validateBuffer = 0
               Else
                   tg_Receiver.Focus()
               End If
           End If

           Exit Function

ErrHandler:
           DisplayErrorMsg(Err.Number, Err.Description, "validateBuffer")

       End Function

       '#### DataToArray -- Collects data from DB
       Public Sub DataToArray()
           ' The loop index is an Object, so the array indexing and the += 1 go through late
           ' binding under Option Strict Off.
           Dim iRow As Object = 0
           ' Copy the recordset rows into mCurrentReceiverPhone_With_Sec()
           If Not mrecReceiverGroups Is Nothing Then
               ' A closed recordset is opened again before being read. The copy then runs from the
               ' current position to EOF.
               If mrecReceiverGroups.State = ADODB.ObjectStateEnum.adStateClosed Then mrecReceiverGroups.Open()
               Maxrow = mrecReceiverGroups.RecordCount
               ' The array is sized one larger than the record count: 3 records give indices 0..3,
               ' and the last slot stays empty.
               ReDim Preserve mCurrentReceiverPhone_With_Sec(Maxrow)
               Do While Not (mrecReceiverGroups.EOF)
                   mCurrentReceiverPhone_With_Sec(iRow).Receiver_CS_Phone_ID = CInt(mrecReceiverGroups.Fields(0).Value)
                   mCurrentReceiverPhone_With_Sec(iRow).Receiver_Group = CStr(mrecReceiverGroups.Fields(1).Value)
                   mCurrentReceiverPhone_With_Sec(iRow).CS_Phone = CStr(mrecReceiverGroups.Fields(2).Value)
                   ' A null secondary phone becomes an empty string, so later Trim and IsNumeric
                   ' calls get a String.
                   If Not IsDBNull(mrecReceiverGroups.Fields(3).Value) Then
                       mCurrentReceiverPhone_With_Sec(iRow).CS_Phone_Sec = CStr(mrecReceiverGroups.Fields(3).Value)
                   Else
                       mCurrentReceiverPhone_With_Sec(iRow).CS_Phone_Sec = ""
                   End If
                   mrecReceiverGroups.MoveNext()

                   iRow = iRow + 1
               Loop
           Else
               ' Without a recordset the array still keeps one slot, so index 0 stays valid.
               ReDim Preserve mCurrentReceiverPhone_With_Sec(0)
           End If
           If Not mrecReceiverGroups Is Nothing Then
               ' State 1 is open, so the recordset is always left closed after the copy.
               If mrecReceiverGroups.State = 1 Then mrecReceiverGroups.Close()
           End If
       End Sub

       '#### SetSession
       Public Sub SetSession(ByRef CurrentSession As SessionServer.clsSession)
           ' Store current session and get the password object for subsequent checks
           mCurrentSession = CurrentSession
       End Sub
       '#### End of Sub ####

       '#### MakeBookmark
       Private Function MakeBookmark(ByRef index As Integer) As Object
           Dim StrIndex As String
           ' Str puts a leading space before non-negative numbers: 5 becomes " 5". Val and CShort
           ' read it back as 5.
           StrIndex = Str(index)
           MakeBookmark = StrIndex
       End Function
       Private Function IndexFromBookmark(ByRef Bookmark As Object, ByRef Offset As Integer, ByRef rVal As Object) As Integer
           Dim retVal As Integer
           ' A DBNull bookmark counts from the end for a negative offset (rVal 10, offset -1 gives
           ' 9) and from before the first row otherwise (offset 0 gives -1, which is out of
           ' range).
           If IsDBNull(Bookmark) Then
               If Offset < 0 Then
                   retVal = rVal + Offset
               Else
                   retVal = -1 + Offset
               End If
           Else
               retVal = Val(Bookmark) + Offset
           End If
           ' Anything outside 0 to rVal-1 returns -9999, which every caller rejects with a "< 0"
           ' test.
           If retVal >= 0 And retVal < rVal Then
               IndexFromBookmark = retVal
           Else
               IndexFromBookmark = -9999
           End If
       End Function
       Private Function GetRelativeBookmark(ByRef Bookmark As Object, ByRef Offset As Integer, ByRef rVal As Object) As Object
           Dim Temp As Integer
           ' Moves Offset rows from the bookmark. With bookmark " 4", offset 1 and rVal 5 the
           ' target is 5, which is out of range, so the result is DBNull.
           Temp = IndexFromBookmark(Bookmark, Offset, rVal)
           If Temp < 0 Or Temp >= rVal Then
               GetRelativeBookmark = System.DBNull.Value
           Else
               GetRelativeBookmark = MakeBookmark(Temp)
           End If
       End Function
       '#### End of Sub ####

       '#### GridConstruct - Adds Col receiver group columns to the grid
       Private Sub GridConstruct(ByRef Col As Short)

           Dim i As Object
           ' Adds Col columns that all carry the name and header "ReceiverGroup".
           For i = 0 To Col - 1
               tg_Receiver.Columns.Add("ReceiverGroup", "ReceiverGroup")
           Next
       End Sub
       '#### End of Sub ####

       Private Sub UserControl_Initialize()
           On Error GoTo ErrHandler
           m_blnCancelClicked = False
           Dim n As Short
           'Make sure we reference proper resource module
           Internationalization.SetI8NModule("Shell32", "CompassShellTools")
           ' Loads the translated strings for this control's child controls, keyed by the control
           ' name.
           Internationalization.LoadInitStringsForUserControl(Me.Name, Me.Controls, False)
           cmbOrderBy.Tag = I18N(31, "Select the preferred order to display the grid selections in.")
           cmdAdd.Tag = I18N(55, "Add a relationship between an uploaded primary phone # and the receiver group to use for unsolicited upload.")
           cmdEdit.Tag = I18N(56, "Edit the relationship between an uploaded primary phone # and the receiver group to use for unsolicited upload.")
           cmdDelete.Tag = I18N(57, "Remove the relationship between an uploaded primary phone # and the receiver group to use for unsolicited upload.")
           cmdClose.Tag = I18N(58, "Close the Receiver Group / CS Phone # form.")
           cmdExport.Tag = I18N(60, "Select to export the highlighted Receiver Group. ")
           cmdImport.Tag = I18N(61, "Select to import Receiver Group. ")

           n = 0           ' Initialize Mode Control

           ' Starting state: browse mode, no rows counted, four columns, and the first Add click
           ' still to come.
           m_bFirstTime = True
           MaxCol = 4
           MaxTgRow = 0
           intMode = BROWSE_MODE
           blncmdOk = False
           ' The item order fixes the mapping that GetCSRCVRRecordSet uses: index 0 sorts by
           ' group, 1 by primary phone, 2 by secondary phone.
           cmbOrderBy.Items.Clear()
           cmbOrderBy.Items.Add("Receiver Group")
           cmbOrderBy.Items.Add("Primary Phone Number")
           cmbOrderBy.Items.Add("Secondary Phone Number")
           ' The change event is ignored while IsInitializing is set, so intOrder stays at 0 for
           ' the first load.
           cmbOrderBy.SelectedIndex = 0

           ' The first load happens here. If it leaves the grid without rows, Export is disabled.
           GetCSRCVRRecordSet()
           If tg_Receiver.Rows.Count <= 0 Then
               cmdExport.Enabled = False
           End If
           Exit Sub

ErrHandler:
           DisplayErrorMsg(Err.Number, Err.Description, "UserControl_Initialize")
       End Sub
       '#### End of Sub ####

       Private Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)
           '***************************************************************************************************************
           ' Description: This function displays the error message specified by the calling function.
           '
           ' Parameters: lErrNumber        : Error number for the compass error
           '             strErrDescription : Error description of Non-Compass error
           '             strErrSource      : Name of the function calling this function
           '
           ' Returns   : None
           '***************************************************************************************************************
           Dim strMsg As String 'Holds the Error message string
           On Error GoTo ErrHandler
           ' Compass database errors are numbered from 100 to 1100; their text comes from the error resource

           If (lErrNumber >= 100) And (lErrNumber <= 1100) Then

               ' The stored text for the number is shown with the calling routine's name on the
               ' next line.
               strMsg = mobjCompassErrRes.Description(lErrNumber) & vbCr & strErrSource
               MsgBox(strMsg, MsgBoxStyle.Exclamation)

           ElseIf lErrNumber = 0 Then
               'Do Nothing. Don't display an error message because the error number is zero.
           Else
100:
               'Else display the error message because the error is some other error which
               'doesn't fall in the above criteria for an error(like Object reference errors)
               strErrDescription = strErrDescription & vbCr & strErrSource
               MsgBox(strErrDescription, MsgBoxStyle.Critical)
           End If
           Exit Sub
ErrHandler:
           Select Case Err.Number
               Case 326 'invalid resource
                   ' If the lookup itself fails with 326, control jumps to label 100 and shows the
                   ' plain description instead.
                   Resume 100
               Case Else
                   MsgBox(Err.Description, MsgBoxStyle.Critical)
           End Select
       End Sub
       '******************************************************
       '* Added for processing the Add mode command button. 
       '******************************************************
       Private Sub ProcessAdd()
           'Purpose: handles the processing for when the Add command button is clicked.
           On Error GoTo ErrHandler

           ' The new captions are the state that cmdAdd_Click and cmdEdit_Click test, so the next
           ' click on either button saves or cancels.
           cmdAdd.Text = "&" & I18N(1, "Ok")
           cmdEdit.Text = I18N(10, "Cance&l")
           ' An empty Tag keeps the coming save from being read as a cancel.
           cmdEdit.Tag = ""
           cmdDelete.Enabled = False
           cmdExport.Enabled = False
           ' intMode must be ADD_MODE before InitSetup runs, because only then does InitSetup add
           ' the blank row.
           intMode = ADD_MODE
           InitSetup(ADD_MODE)
           ' With this set, a duplicate phone shows one message during this add instead of two.
           m_bShowNoMsg = True

' Any error raised above ends the method here, and nothing is reported.
ErrHandler:

       End Sub

       ''' <summary>
       ''' Same as validateBuffer, but also supports the secondary phone number.
       ''' </summary>
       ''' <param name="ReceiverPhoneBuffer">Receiver group mapping to be validated</param>
       ''' <remarks>Allows the ampersand (&amp;) in the receiver group name.</remarks>
       Private Function validateBuffer_With_Sec(ByRef ReceiverPhoneBuffer As ReceiverGroupTools.ReceiverPhone_Structure_With_Secondary) As Short
           '***************************************************************************************************************
           ' Description: This function validates the Receiver Group Fields and saves them
           '
           ' Parameters: ReceiverPhoneBuffer : Receiver group mapping object which has to be validated
           '***************************************************************************************************************

           Dim Receiver_Group_Name As String
           Dim Receiver_CS_Phone As String
           Dim Secondary_Receiver_CS_phone As String
           Dim Receiver_CS_Phone_ID As Integer
           Dim InUse As Integer
           Dim answer As Integer
           Dim intValid As Short
           Try
               ' Starts as valid (-1). Each failed check sets it to 0, and the duplicate test and
               ' the write run only while it stays nonzero.
               intValid = -1
               '---------------------------------------------------------
               ' Transfer ReceiverPhoneBuffer to local variables
               '---------------------------------------------------------

               Receiver_Group_Name = Trim(ReceiverPhoneBuffer.Receiver_Group)
               Receiver_CS_Phone = Trim(ReceiverPhoneBuffer.CS_Phone)
               Secondary_Receiver_CS_phone = Trim(ReceiverPhoneBuffer.CS_Phone_Sec)
               Receiver_CS_Phone_ID = ReceiverPhoneBuffer.Receiver_CS_Phone_ID

               ' The primary phone must pass IsNumeric and be 32 characters or fewer, which
               ' matches the grid column's MaxInputLength.
               If Not IsNumeric(Receiver_CS_Phone) Then
                   MessageBox.Show("The Primary phone # " & Receiver_CS_Phone & " should be numeric.No changes made.")
                   intValid = 0

               ElseIf (Receiver_CS_Phone.Trim.Length > 32) Then
                   MessageBox.Show("The Primary phone # " & Receiver_CS_Phone & " length should be less than or equal to 32.")
                   intValid = 0
               End If
               ' The secondary phone is checked on its own, so both messages can appear. An empty
               ' secondary fails IsNumeric, which makes it required.
               If Not IsNumeric(Secondary_Receiver_CS_phone) Then
                   MessageBox.Show("The Secondary phone # " & Secondary_Receiver_CS_phone & " should be numeric.No changes made.")
                   intValid = 0

               ElseIf (Secondary_Receiver_CS_phone.Trim.Length > 32) Then
                   MessageBox.Show("The Secondary phone # " & Secondary_Receiver_CS_phone & " length should be less than or equal to 32.")
                   intValid = 0
               End If
               ' cmdEdit.Tag reads I18N(14) when the Cancel button started this save, so nothing
               ' is written.
               If Receiver_Group_Name = "" Or Receiver_CS_Phone = "" Or cmdEdit.Tag = I18N(14, "Cancel") Then

                   intValid = 0

                   ' Prompts only after the first pass following the first Add click, and only
                   ' when the save did not come from Edit or Cancel.
                   If blnFirst = False Then
                       If m_blnCancelClicked = False Then

                           If Receiver_Group_Name = "" Then
                               MsgBox(I18N(64, "Enter valid Receiver group "), MsgBoxStyle.Critical, I18N(65, "Compass 2.0 Windows downloader"))
                           ElseIf Receiver_CS_Phone = "" Then
                               MsgBox(I18N(66, "Enter valid Primary Phone number"), MsgBoxStyle.Critical, I18N(65, "Compass 2.0 Windows downloader"))
                           End If

                       End If
                   End If
                   ' Cleared here, so the first-time suppression covers just one empty-field pass.
                   blnFirst = False

               End If

               If intValid Then
                   ' The duplicate test uses the primary phone and the id. The secondary phone is
                   ' not checked for duplicates.
                   InUse = mStation.ReceiverGroupPhoneNumberInUse(Receiver_CS_Phone_ID, Receiver_CS_Phone)
                   If InUse = -1 Then
                       If Receiver_CS_Phone_ID = 0 Then
                           MsgBox(I18N(52, "The phone # ") & Receiver_CS_Phone & I18N(53, " already exists.") & Chr(13) & I18N(54, "No changes made."), MsgBoxStyle.Critical, "validateBuffer")
                           If Not m_bShowNoMsg Then
                               strResInfo = mobjCompassErrRes.Description(785)
                               MsgBox(Receiver_CS_Phone & "-" & strResInfo, MsgBoxStyle.Critical, "validateBuffer_With_Sec")
                           End If
                       Else
                           If Not m_bShowNoMsg Then
                               strResInfo = mobjCompassErrRes.Description(786)
                               MsgBox(Receiver_CS_Phone & "-" & strResInfo, MsgBoxStyle.Critical, "validateBuffer_With_Sec")
                           End If
                       End If
                       m_bShowNoMsg = False
                       intValid = 0
                   End If
               End If

               If intValid Then
                   ' Id 0 adds a new mapping with both phones; any other id updates that mapping.
                   If Receiver_CS_Phone_ID = 0 Then
                       answer = mStation.AddNewReceiverGroup_With_Sec(Receiver_Group_Name, Receiver_CS_Phone, Secondary_Receiver_CS_phone)
                   Else
                       answer = mStation.UpdateReceiverGroup_With_Sec(Receiver_CS_Phone_ID, Receiver_Group_Name, Receiver_CS_Phone, Secondary_Receiver_CS_phone)
                   End If
                   ' Anything other than -1 from the station counts as failure and shows resource
                   ' message 785.
                   If answer <> -1 Then
                       strResInfo = mobjCompassErrRes.Description(785)
                       MsgBox(Receiver_CS_Phone & "-" & strResInfo, MsgBoxStyle.Critical, "validateBuffer_With_Sec")
                       intValid = 0
                   End If
                   tg_Receiver.Focus()
               End If
           Catch ex As System.Exception
               ' Any exception, including one from the station calls, ends in this message box and
               ' no write follows.
               MsgBox(ex.Message, , "Validation of Receiver Group mapping failed")
           End Try

       End Function
       'Browse grid actions>

       '<Summary>
       ' Shows the next page of the browse grid
       '</Summary>
       Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
           Try
               ' Pages through ds, the whole loaded set, so after a search these buttons show
               ' pages of all rows again.
               NavClicked = NavButton.Next.ToString
               filltgReceiver_dtgBrowse(ds)
           Catch Exp As System.Exception
               MessageBox.Show(Exp.Message)
           Finally
               ' The cursor is reset even after a failure, since filltgReceiver_dtgBrowse may have
               ' set the wait cursor.
               Me.Cursor = Cursors.Default
           End Try

       End Sub
       '<Summary>
       ' Shows the previous page of the browse grid
       '</Summary>
       Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
           Try
               ' Previous stays on page 1 when already there; DeterminePageBoundaries does that
               ' clamping.
               NavClicked = NavButton.Previous.ToString
               filltgReceiver_dtgBrowse(ds)
           Catch Exp As System.Exception
               MessageBox.Show(Exp.Message)
           Finally
               Me.Cursor = Cursors.Default
           End Try
       End Sub
       '<Summary>
       ' Shows the first page of the browse grid
       '</Summary>
       Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
           Try

               ' Always goes to page 1, whatever page was current.
               NavClicked = NavButton.First.ToString
               filltgReceiver_dtgBrowse(ds)
           Catch Exp As System.Exception
               MessageBox.Show(Exp.Message)
           Finally
               Me.Cursor = Cursors.Default
           End Try
       End Sub
       '<Summary>
       ' Shows the last page of the browse grid
       '</Summary>
       Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
           Try
               ' Goes to the last page, which may hold fewer than five rows.
               NavClicked = NavButton.Last.ToString
               filltgReceiver_dtgBrowse(ds)
           Catch Exp As System.Exception
               MessageBox.Show(Exp.Message)
           Finally
               Me.Cursor = Cursors.Default
           End Try
       End Sub
       '<Summary>
       ' This method is used to populate the grid with the data that is passed into it
       'The first section of the procedure takes care of sorting the data in the dataset
       ' ,second Section of the Procedure takes care of getting the data into the grid as a view of the datset passed
       ' Then assigning the grid the dataview that has all the pages of the data
       ' So the entire data is passed into the grid ,but the grid displays only the data as per the page size mentioned
       '</Summary>
       ' Parameters :
       ' dtsTableData : The dataset for which the grid view needs to be populated
       '</Parameters>
       Private Sub filltgReceiver_dtgBrowse(ByVal dtsTableData As DataSet)
           ' Rows are copied in descending id order so that each page is a contiguous run of ids.
           ' A DataView filtered to the page's id range then shows that page, sorted as cmbOrderBy
           ' chose.
           Try

               Dim dtsCS_Receivers As DataSet
               Dim datatable As New DataTable("tblSort")

               Dim dvTemp As DataView
               Dim strSort As String

               Dim drTemp As DataRow
               ' Create A Clone Of Original DS and copy the Rows After Sorting it

               Try
                   dtsCS_Receivers = New DataSet()


                   ' Clone copies the columns and no rows, so the table starts empty.
                   datatable = dtsTableData.Tables(0).Clone()

                   ' Descending ids put the five largest ids on page 1, and
                   ' DeterminePageBoundaries reads ids from this order.
                   strSort = "Receiver_CS_phone_id" & " DESC"

                   If datatable.Rows.Count > 0 Then
                       datatable.Rows.Clear()
                   End If
                   ' An empty filter with a sort returns every row in that order.
                   For Each drTemp In dtsTableData.Tables(0).Select("", strSort)
                       datatable.ImportRow(drTemp)
                   Next

                   dtsCS_Receivers.Tables.Add(datatable) ' Add The Sorted Data Table To The DataSet

                   ' Show the wait cursor while the page is built

                   Me.Cursor = Cursors.WaitCursor

                   ' This must run before the view is built, because it sets RecordID1 and
                   ' RecordID2 for the filter below.
                   DeterminePageBoundaries(dtsCS_Receivers)

                   dvTemp = New DataView()

                   'Check if the Dataset has Rows
                   If dtsCS_Receivers.Tables(0).Rows.Count > 0 Then
                       With dvTemp
                           .Table = dtsCS_Receivers.Tables(0) ' Set The Grid View Table To The Sorted Dataset
                           .AllowDelete = True

                           .AllowEdit = True

                           .AllowNew = True

                           ' Set Sort and Filter Criteria ....
                           .RowFilter = "Receiver_CS_phone_id >= " & RecordID2 & " and Receiver_CS_phone_id <= " & RecordID1
                           ' The page's rows are shown in the order chosen in cmbOrderBy.
                           .Sort = mrecReceiverGroups.Sort
                       End With
                       tg_Receiver.DataSource = dvTemp ' Data Source For The DGV
                   Else
                       ' With no rows the grid is bound to the empty table, so its columns and
                       ' headers remain.
                       tg_Receiver.DataSource = dtsCS_Receivers.Tables(0) ' Data Source For The DGV
                   End If
               Catch Exp As System.Exception
                   MessageBox.Show(Exp.Message)
               End Try
           Finally
               Me.Cursor = Cursors.Default
           End Try
       End Sub
       '<Summary>
       ' When called this method will calculate the start and end record ids of the current page
       '</Summary>
       '<Parameters>
       ' dsPages : Specifies the Dataset that needs pagination
       '</Parameters>
       Private Sub DeterminePageBoundaries(ByVal dsPages As DataSet)
           Dim StartIndex As Integer
           Dim intEndIndex As Integer
           Dim RowCount As Integer
           Dim PageSize As Integer
           Dim intMaxPages As Integer

           RowCount = dsPages.Tables(0).Rows.Count
           ' Page size is fixed at five rows.
           PageSize = 5
           intMaxPages = 0

           ' With no rows nothing is computed, and RecordID1 and RecordID2 keep their previous
           ' values.
           If RowCount = 0 Then
           Else

               ' The page count is rounded up: 12 rows give 12\5+1 = 3 pages, 10 rows give 2, and
               ' 3 rows give 1.
               If PageSize < RowCount Then
                   If (RowCount Mod PageSize > 0) Then
                       intMaxPages = RowCount \ PageSize + 1
                   Else
                       intMaxPages = RowCount \ PageSize
                   End If
               Else
                   intMaxPages = 1
               End If

               'Handling for Viewing Data
               StartIndex = 0
               intEndIndex = 0

               Select Case NavClicked
                   Case "First"
                       CurrentPage = 1
                       ' The first row number of a page, counted from 1: page 2 starts at 5*2-4 =
                       ' 6. The row indexes below subtract 1 for zero-based access.
                       StartIndex = PageSize * CurrentPage - (PageSize - 1)
                       If PageSize < RowCount Then
                           intEndIndex = PageSize * CurrentPage
                       Else
                           intEndIndex = RowCount
                       End If
                       ' The column lookup ignores case because DataTable column names match
                       ' case-insensitively when only one column fits.
                       RecordID1 = dsPages.Tables(0).Rows((StartIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       RecordID2 = dsPages.Tables(0).Rows((intEndIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       txtPageNumber.Text = CurrentPage.ToString
                   Case "Last"

                       ' With 12 rows the last page is 3, running from row 11 to row 12.
                       CurrentPage = intMaxPages
                       StartIndex = PageSize * CurrentPage - (PageSize - 1)
                       intEndIndex = RowCount

                       RecordID1 = dsPages.Tables(0).Rows((StartIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       RecordID2 = dsPages.Tables(0).Rows((intEndIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       txtPageNumber.Text = CurrentPage.ToString

                   Case "Next"
                       ' Stays on the last page when already there. Moving from page 2 to 3 with
                       ' 12 rows gives rows 11 to 12.
                       If CurrentPage <> intMaxPages Then
                           CurrentPage = CurrentPage + 1

                       End If
                       StartIndex = PageSize * CurrentPage - (PageSize - 1)

                       If (CurrentPage = intMaxPages) Then
                           intEndIndex = RowCount
                       Else
                           intEndIndex = PageSize * CurrentPage
                       End If
                       RecordID1 = dsPages.Tables(0).Rows((StartIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       RecordID2 = dsPages.Tables(0).Rows((intEndIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       txtPageNumber.Text = CurrentPage.ToString
                   Case "Previous"
                       ' Stays on page 1 when already there. From page 3 with 12 rows it goes to
                       ' page 2, rows 6 to 10.
                       If CurrentPage <> 1 Then
                           CurrentPage = CurrentPage - 1

                       End If
                       StartIndex = PageSize * CurrentPage - (PageSize - 1)
                       If PageSize < RowCount Then
                           intEndIndex = PageSize * CurrentPage
                       Else
                           intEndIndex = RowCount
                       End If
                       RecordID1 = dsPages.Tables(0).Rows((StartIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       RecordID2 = dsPages.Tables(0).Rows((intEndIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       txtPageNumber.Text = CurrentPage.ToString
                   Case "Go"
                       ' A non-numeric entry keeps the current page and only returns focus to the
                       ' box.
                       If IsNumeric(txtPageNumber.Text) Then
                           If CInt(txtPageNumber.Text) >= 32768 Then
                               txtPageNumber.Text = ""
                               txtPageNumber.Focus()
                           End If
                           CurrentPage = CInt(txtPageNumber.Text)
                       Else
                           txtPageNumber.Focus()
                       End If

                       ' Out-of-range pages are clamped: typing 7 with 12 rows shows page 3, and
                       ' typing 0 shows page 1. The box is cleared here and refilled below with
                       ' the page actually shown.
                       If CurrentPage > intMaxPages Then
                           CurrentPage = intMaxPages
                           txtPageNumber.Text = ""
                           txtPageNumber.Focus()
                       ElseIf CurrentPage < 1 Then
                           CurrentPage = 1
                           txtPageNumber.Text = ""
                           txtPageNumber.Focus()
                       End If

                       StartIndex = PageSize * CurrentPage - (PageSize - 1)


                       If PageSize < RowCount And CurrentPage <> intMaxPages Then ' the last page ends at the last row
                           intEndIndex = PageSize * CurrentPage
                       Else
                           intEndIndex = RowCount
                       End If

                       RecordID1 = dsPages.Tables(0).Rows((StartIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       RecordID2 = dsPages.Tables(0).Rows((intEndIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       txtPageNumber.Text = CurrentPage.ToString
                   Case Else
                       ' Reached when NavClicked is empty, as on the first load and on each reload
                       ' or search, so the page in CurrentPage is redrawn, or the last page when
                       ' fewer rows now end before it.
                       If CurrentPage > intMaxPages Then
                           CurrentPage = intMaxPages
                       End If
                       ' Example: page 3 of 12 rows, then three deletions leave 9 rows and 2
                       ' pages, so page 2 shows rows 6 to 9.
                       StartIndex = PageSize * CurrentPage - (PageSize - 1)
                       If PageSize < RowCount And CurrentPage <> intMaxPages Then ' the last page ends at the last row
                           intEndIndex = PageSize * CurrentPage
                       Else
                           intEndIndex = RowCount
                       End If
                       RecordID1 = dsPages.Tables(0).Rows((StartIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       RecordID2 = dsPages.Tables(0).Rows((intEndIndex - 1)).Item("receiver_CS_Phone_ID").ToString
                       txtPageNumber.Text = CurrentPage.ToString

               End Select
           End If
           ' A button's move is made once: a later reload or search redraws the page reached.
           NavClicked = ""
       End Sub
       '<Summary>
       'Search Method to Search the Receiver Group Name in each page
       '</Summary>
       '<Parameters>
       'Sender : The Search button
       '</Parameters>
       Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click, btnAllAccounts.Click
           ' Handles both the Search and the show-all button, telling them apart by the text of
           ' the button that was clicked.
           Dim drTemp As DataRow
           Dim drTempArray() As DataRow
           Dim dataset_FirstPage As New DataSet
           Dim dt_search As New DataTable
           Dim btnClicked As New Button()
           btnClicked = CType(sender, System.Windows.Forms.Button)
           ' this dataset will contain the DS with result set to be passed to fill the grid
           ' if the data is coming from DB the dataset contains that data

           Try

               ' Searching needs loaded rows; an empty ds only shows a message.
               If ds.Tables(0).Rows.Count > 0 Then
                   If btnClicked.Text = btnSearch.Text Then


                       ' A prefix match with single quotes doubled for the filter syntax: a search
                       ' for O'Ne becomes 'O''Ne%' and matches O'Neil.
                       Dim strexpn2 As String = "'" & txtReceiverSearch.Text.Trim.Replace("'", "''") & "%'"
                       drTempArray = ds.Tables(0).Select("Receiver_Group like " & strexpn2)

                       dt_search.Columns.Clear()
                       dt_search.Rows.Clear()
                       Dim Dcol As DataColumn

                       ' The search table uses the same column names that the grid's
                       ' DataPropertyName values, the page filter and the sort use. The id column
                       ' is Integer so the RowFilter range compares numbers.
                       Dcol = New DataColumn("receiver_CS_Phone_ID", GetType(Integer))
                       dt_search.Columns.Add(Dcol)
                       Dcol = New DataColumn("Receiver_Group")
                       dt_search.Columns.Add(Dcol)
                       Dcol = New DataColumn("CS_Phone")
                       dt_search.Columns.Add(Dcol)
                       Dcol = New DataColumn("Secondary_phone")
                       dt_search.Columns.Add(Dcol)
                       ' Rows are copied by value through ItemArray. With no matches the upper
                       ' bound is -1, the loop does not run and an empty table is bound.
                       For index As Integer = CInt(0) To drTempArray.GetUpperBound(0)

                           drTemp = dt_search.NewRow
                           drTemp = drTempArray(index)
                           dt_search.Rows.Add(drTemp.ItemArray)

                       Next index


                   Else
                       ' Show-all clears the search text and pages through a copy of the full
                       ' table.
                       txtReceiverSearch.Text = ""

                       dt_search = ds.Tables(0).Copy
                   End If
                   tg_Receiver.DataSource = Nothing
                   dataset_FirstPage.Tables.Add(dt_search)
                   ' CurrentPage is kept, and DeterminePageBoundaries pulls it back to the last
                   ' page when the result has fewer pages.
                   filltgReceiver_dtgBrowse(dataset_FirstPage)
                   tg_Receiver.Columns(0).Visible = False
                   Label3.Text = ""
                   Label3.Text = "Total Records: " & dt_search.Rows.Count
               Else
                   MessageBox.Show("No Records found")


               End If

           Catch Exp As System.Exception
               MsgBox(Exp.Message)
           Finally
               dt_search.Dispose()
           End Try
       End Sub
       '<Summary>
       ' This method sets the columns in the browse grid
       ' Columns include Hidden columns for the primary key fields
       '</Summary>
       Public Sub Setup_tgReceiverColumns()
           On Error GoTo ErrHandler

           Dim datagridview_textboxcolReceiver_CS_Phone_ID As DataGridViewTextBoxColumn
           Dim datagridview_textboxcolCS_Phone As DataGridViewTextBoxColumn
           Dim datagridview_textboxcolCS_Phone_sec As DataGridViewTextBoxColumn
           Dim datagridview_textboxcolReceiver_Group As DataGridViewTextBoxColumn

           ImportExportReceiverGroup.LogTraceInfo(0, "Download32.exe->ctlReceiverGroup1.frm->tg_Receiver_setupcol", "FUNCTION ENTRY")
           ' Removes every existing column so that repeated loads do not stack duplicates.
           While tg_Receiver.Columns.Count <> 0

               tg_Receiver.Columns.Clear()

           End While
           ' Without generated columns only the four below appear, bound through DataPropertyName.
           ' Their order (id, group, primary, secondary) is what RecvrArry, ValidateAndUpdate,
           ' delete and export index by.
           tg_Receiver.AutoGenerateColumns = False

           '***********************************************************************************
           ' "Receiver_CS_Phone_ID"
           '***********************************************************************************
           datagridview_textboxcolReceiver_CS_Phone_ID = New DataGridViewTextBoxColumn()
           datagridview_textboxcolReceiver_CS_Phone_ID.Visible = False
           datagridview_textboxcolReceiver_CS_Phone_ID.DataPropertyName = "Receiver_CS_Phone_ID"
           datagridview_textboxcolReceiver_CS_Phone_ID.Name = "Receiver_CS_Phone_ID"
           tg_Receiver.Columns.Add(datagridview_textboxcolReceiver_CS_Phone_ID)

           '***********************************************************************************
           ' "Receiver_Group"
           '***********************************************************************************
           datagridview_textboxcolReceiver_Group = New DataGridViewTextBoxColumn()
           datagridview_textboxcolReceiver_Group.Visible = True
           datagridview_textboxcolReceiver_Group.DataPropertyName = "Receiver_Group"
           datagridview_textboxcolReceiver_Group.Name = "Receiver Group"
           datagridview_textboxcolReceiver_Group.SortMode = DataGridViewColumnSortMode.Automatic
           ' Group names are limited to six characters typed into the cell.
           datagridview_textboxcolReceiver_Group.MaxInputLength = 6
           tg_Receiver.Columns.Add(datagridview_textboxcolReceiver_Group)

           '***********************************************************************************
           ' "CS_Phone"
           '***********************************************************************************
           datagridview_textboxcolCS_Phone = New DataGridViewTextBoxColumn()
           datagridview_textboxcolCS_Phone.Visible = True
           datagridview_textboxcolCS_Phone.DataPropertyName = "CS_Phone"
           datagridview_textboxcolCS_Phone.HeaderText = "Primary Phone"
           datagridview_textboxcolCS_Phone.SortMode = DataGridViewColumnSortMode.Automatic
           ' Matches the 32-character limit that validateBuffer_With_Sec enforces on the primary
           ' phone.
           datagridview_textboxcolCS_Phone.MaxInputLength = 32
           tg_Receiver.Columns.Add(datagridview_textboxcolCS_Phone)
           '***********************************************************************************
           ' "CS_Phone_Sec"
           '***********************************************************************************
           datagridview_textboxcolCS_Phone_sec = New DataGridViewTextBoxColumn()
           datagridview_textboxcolCS_Phone_sec.Visible = True
           ' Bound to Secondary_phone, the name the search table and the sort option use.
           datagridview_textboxcolCS_Phone_sec.DataPropertyName = "Secondary_phone"
           datagridview_textboxcolCS_Phone_sec.Name = "Secondary Phone"
           datagridview_textboxcolCS_Phone_sec.SortMode = DataGridViewColumnSortMode.Automatic
           datagridview_textboxcolCS_Phone_sec.MaxInputLength = 32
           tg_Receiver.Columns.Add(datagridview_textboxcolCS_Phone_sec)

ExitHere:
           ' The exit trace is also written after an error, since the handler resumes here.
           ImportExportReceiverGroup.LogTraceInfo(0, "Download32.exe->frmCustomer.frm->tg_Receiver_setupcol", "FUNCTION EXIT")
           Exit Sub

ErrHandler:
           ImportExportReceiverGroup.LogTraceError(0, "Download32.exe->frmCustomer.frm->tg_Receiver_setupcol", Err.Description, Err.Number)
           Resume ExitHere
       End Sub
       Private Sub tg_Receiver_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tg_Receiver.CellEndEdit
           ' Appends every finished cell value, repeats included. Editing group, primary and then
           ' group again yields three entries, read as group, primary and secondary.
           arrList.Add((tg_Receiver(e.ColumnIndex, e.RowIndex)).Value)
       End Sub


       '<Summary>
       ' Shows the page typed in the page number box
       '</Summary>
       '<Parameters>
       'Sender : The button GO 
       '</Parameters>
       Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
           Try

               ' The typed page number is read and clamped in DeterminePageBoundaries.
               NavClicked = NavButton.Go.ToString
               filltgReceiver_dtgBrowse(ds)
           Catch Exp As System.Exception
               MessageBox.Show(Exp.Message)
           Finally
               Me.Cursor = Cursors.Default
           End Try

       End Sub

       Private Sub tg_Receiver_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

       End Sub

       'Test purposes 
       Private Sub tg_Receiver_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tg_Receiver.DoubleClick
           ' Row index 2 is the third grid row and cell 2 is its primary phone. With two rows or
           ' fewer nothing is shown.
           If Me.tg_Receiver.Rows.Count > 2 Then MessageBox.Show(Convert.ToString(Me.tg_Receiver.Rows(2).Cells(2).Value))

       End Sub

       'validation for not using the "'" in the receiver group name
       Private Sub tg_Receiver_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tg_Receiver.KeyPress


           Dim tempchar As String = e.KeyChar
           If tg_Receiver.CurrentCell.ColumnIndex = 0 Then
               If Asc(tempchar) = 39 Or Asc(tempchar) = 124 Then

                   tempchar = 0
               End If
           End If

           If tg_Receiver.CurrentCell.ColumnIndex = 1 Then
               'only numeric check for group name for phone number not entered.
               If (Asc(tempchar) >= 48 And Asc(tempchar) <= 57) Or Asc(tempchar) = 8 Or Asc(tempchar) = 22 Then

                   tempchar = tempchar
               Else
                   tempchar = 0
               End If
           End If
       End Sub

       Private Sub tg_Receiver_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles tg_Receiver.UserAddedRow
           ' Once the row below the current one is the grid's new-row line, user adding is
           ' switched off so that line disappears after a single user-added row.
           If tg_Receiver.Rows(tg_Receiver.CurrentRow.Index + 1).IsNewRow Then
               tg_Receiver.AllowUserToAddRows = False
           End If
       End Sub
   End Class
