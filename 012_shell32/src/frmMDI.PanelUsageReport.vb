' Handles the main form's menu commands: a toggle for the 16-bit download UI that is saved to an
' INI file, a tab-separated panel usage report, tool and purge dialogs, help, about, language and
' logout options. The report runs from mnuOptPanelUsage_Click, which opens the output file and,
' depending on gODBC, hands grouped recordsets to WriteToFile or a per-revision count to
' FetchAndWriteToFile. FetchAndWriteToFile looks up panel names by changing the Filter of the
' shared grecAllProducts recordset and restores it before returning. State passes between handlers
' through shared values such as g_bLaunch16bitUI, gobjSession and the lazily created m_objSysUtil
' INI object.
Option Strict Off
Option Explicit On
Imports PanelsListBox
Imports CompassShellTools
Imports System.Runtime.InteropServices

Imports PTServerDNET

Imports Microsoft.VisualBasic.Compatibility
Imports PanelServer.DBPanelServerDNET
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices


Imports System.Drawing.Imaging.ImageAttributes

Imports PanelServer

Partial Friend Class frmMDI
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Flips the menu check and makes it the new value of g_bLaunch16bitUI. When the 16-bit UI is
    ''' on, the modem toolbar button and the customer form's view-log button are disabled. When it
    ''' is off, the modem button is enabled only if no modem setup process is running.
    ''' </summary>
    Public Sub mnuLaunch16bit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLaunch16bit.Click

        On Error GoTo ErrorHandler


        mnuLaunch16bit.Checked = Not mnuLaunch16bit.Checked

        g_bLaunch16bitUI = mnuLaunch16bit.Checked

        Dim processIsActive As Boolean
        Dim existingProcess As Integer

        If g_bLaunch16bitUI Then
            ToolBarModem.Enabled = False
        Else

            ToolBarModem.Enabled = True

            ' A nonzero result means the process tracked in gProcess(1) is still running.
            processIsActive = ProcessStillActive(gProcess(1)) <> 0

            If Not processIsActive Then
                ' If the tracked process is not running, a process is also looked up by name, and
                ' any positive result counts as running.
                existingProcess = GetExistingProcess("ModemSetup")
                If existingProcess > 0 Then
                    processIsActive = True
                End If
            End If

            If processIsActive Then
                ToolBarModem.Enabled = False
            Else
                ToolBarModem.Enabled = True
            End If
        End If

        If m_objSysUtil Is Nothing Then
            'TO GET THE PATH OF SMARTMODULE.INI
            m_objSysUtil = New SystemUtilityDNET.clsIniFile()
            If m_objSysUtil Is Nothing Then Exit Sub

        End If

        ' CInt(True) is -1 in VB, so Math.Abs stores 1 for on and 0 for off in the Download32
        ' section under Show16bitUI.
        m_objSysUtil.ini_write("Download32", "Show16bitUI", Math.Abs(CInt(g_bLaunch16bitUI)))

        If g_bLaunch16bitUI Then
            Frmcustomer.cmdViewLog.Enabled = False
        Else
            ' With the 16-bit UI off, view-log follows SUB_ACCESS_PANELS: any nonzero value
            ' enables it and zero disables it.
            Frmcustomer.cmdViewLog.Enabled = CBool(Math.Abs(SUB_ACCESS_PANELS))
        End If

        Exit Sub

ErrorHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "Launch16bitUI")
    End Sub

    'get the content of the first recordset
    'Added to resolve import serviceable removal - 2465
    Private Function GetString(ByRef rsin As ADODB.Recordset, ByRef strDefault As String) As String

        ' Returns strDefault when the recordset is missing or reports no rows (ADO gives -1 when
        ' it cannot count), or when an error occurs. Otherwise it returns the first field of every
        ' row, each followed by '#', so rows "A" and "B" give "A#B#".
        On Error GoTo ErrorHandler
        'retain the current value
        GetString = strDefault

        If rsin Is Nothing Then Exit Function

        If rsin.RecordCount <= 0 Then Exit Function
        rsin.MoveFirst()
        Dim strResult As String = ""
        Do While Not rsin.EOF
            strResult = strResult & rsin.Fields(0).Value & "#"
            rsin.MoveNext()
        Loop
        If strResult <> vbNullString Then
            GetString = strResult
            Exit Function
        End If


ErrorHandler:
        Exit Function
    End Function

    ''' <summary>
    ''' Writes one report section: the section title, a header line of field names, one line per
    ''' record, then a blank line. Every cell, the last one included, is followed by a tab, so
    ''' fields PANEL and REVISION give the header "PANEL&lt;tab&gt;REVISION&lt;tab&gt;". Nothing is
    ''' written for a missing or empty recordset, not even the title. On error a message box appears
    ''' and the file keeps whatever was already written.
    ''' </summary>
    Private Function WriteToFile(ByRef FileNum As Integer, ByRef rsOut As ADODB.Recordset, ByRef strSection As String) As Object

        On Error GoTo ErrorHandler
        Dim fld As ADODB.Field
        Dim I As Integer
        Dim originalinstr As Object
        Dim lRecordCount As Integer
        Dim strTab As String
        Dim lstrValue As String
        Dim lstrCurrValue As String


        If rsOut Is Nothing Then Exit Function
        lRecordCount = rsOut.RecordCount
        If lRecordCount <= 0 Then Exit Function

        lstrValue = ""
        strTab = vbTab

        PrintLine(FileNum, strSection)
        'write the header row
        For Each fld In rsOut.Fields

            lstrValue = lstrValue & fld.Name & strTab
        Next
        PrintLine(FileNum, lstrValue)

        'Write each record
        rsOut.MoveFirst()
        lstrCurrValue = ""
        ' The loop runs RecordCount times instead of testing EOF, so it relies on the provider
        ' reporting an exact count.
        For I = 1 To lRecordCount
            lstrValue = Nothing
            For Each fld In rsOut.Fields
                originalinstr = fld.Value
                lstrCurrValue = ""

                'variable to boundchecking out of range values
                If Not (IsDBNull(originalinstr) Or IsNothing(originalinstr)) Then
                    'convert the field to variant type
                    lstrCurrValue = CStr(originalinstr)

                End If
                lstrValue = lstrValue & lstrCurrValue & strTab

            Next fld
            ' The line is already built at this point, so moving on before printing does not
            ' change the output.
            rsOut.MoveNext()
            PrintLine(FileNum, lstrValue)
        Next I

        'Write an empty row after each record set
        PrintLine(FileNum, vbNullString)
        Exit Function

ErrorHandler:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "writetofile")
        Exit Function
    End Function


    ''' <summary>
    ''' Builds the report when gODBC is 1. rsin holds only a revision id in field 0 and
    ''' COUNT_OF_PANELS_USED. Panel name, name id and revision come from grecAllProducts by
    ''' filtering on that id. Two sections are written from the same recordset, with a rewind to the
    ''' first row before each. Each row of rsin gives its own line, so a panel with two revisions
    ''' appears on two lines in the name summary.
    ''' </summary>
    Private Function FetchAndWriteToFile(ByRef FileNum As Integer, ByRef rsin As ADODB.Recordset) As Object

        On Error GoTo ErrorHandler
        Dim fld As ADODB.Field
        Dim I As Integer
        Dim originalinstr As String
        Dim fieldvalue_Renamed As Object
        Dim lRecordCount As Integer
        Dim strTab As String
        Dim lstrValue As String
        Dim lstrCurrValue As String
        Dim varFilter As Object

        If rsin Is Nothing Then GoTo ExitHere
        lRecordCount = rsin.RecordCount
        If lRecordCount <= 0 Then GoTo ExitHere

        lstrValue = ""
        strTab = vbTab

        PrintLine(FileNum, "SUMMARY BY PANEL NAME")
        lstrValue = "PANEL" & strTab & "PANELNAMEID" & strTab & "COUNT_OF_PANELS_USED"
        PrintLine(FileNum, lstrValue)
        rsin.MoveFirst()
        ' The existing filter is saved here, and ExitHere puts it back on both the normal path and
        ' the error path, so other users of grecAllProducts see it unchanged.
        varFilter = grecAllProducts.Filter
        'Write each record
        For I = 1 To lRecordCount
            lstrValue = Nothing
            fld = rsin.Fields(0)
            originalinstr = Nothing


            'variable to boundchecking out of range values

            fieldvalue_Renamed = fld.Value
            lstrCurrValue = Nothing
            ' A Null or non-numeric id is skipped without building a filter. Its line stays empty
            ' and is not printed.
            If IsNumeric(fieldvalue_Renamed) Then
                ' For example, an id of 17 gives the filter "panel_type_rev_id=17".
                grecAllProducts.Filter = "panel_type_rev_id=" & fieldvalue_Renamed

                ' If no product matches the id, the row is dropped from the report.
                If grecAllProducts.RecordCount > 0 Then
                    grecAllProducts.MoveFirst()

                    ' Prefixing "" turns a Null panel name into empty text before Trim.
                    lstrCurrValue = Trim("" & grecAllProducts.Fields("panel_name_used").Value)

                    lstrCurrValue = lstrCurrValue & strTab & grecAllProducts.Fields("panel_name_id").Value

                    lstrCurrValue = lstrCurrValue & strTab & rsin.Fields("COUNT_OF_PANELS_USED").Value
                End If
            End If
            ' Like WriteToFile, each printed line ends with a trailing tab.
            lstrValue = lstrValue & lstrCurrValue & strTab

            rsin.MoveNext()


            'Write only the records that have no null values only.
            If Trim(lstrCurrValue) <> vbNullString Then
                PrintLine(FileNum, lstrValue)
            End If
        Next I

        'Write an empty row after each record set
        PrintLine(FileNum, vbNullString)
        ' Second section: the same rows again, this time with the revision id and revision number
        ' as columns.
        PrintLine(FileNum, "SUMMARY BY PANEL REVISION")
        lstrValue = "PANEL" & strTab & "PANELTYPEREVID" & strTab & "REVISION" & strTab & "COUNT_OF_PANELS_USED"
        PrintLine(FileNum, lstrValue)
        ' The first pass left the cursor at EOF, so the recordset is rewound before it is read
        ' again.
        rsin.MoveFirst()

        'Write each record
        For I = 1 To lRecordCount
            lstrValue = Nothing
            fld = rsin.Fields(0)
            originalinstr = Nothing


            'variable to boundchecking out of range values

            fieldvalue_Renamed = fld.Value
            lstrCurrValue = Nothing
            If IsNumeric(fieldvalue_Renamed) Then
                grecAllProducts.Filter = "panel_type_rev_id=" & fieldvalue_Renamed

                If grecAllProducts.RecordCount > 0 Then
                    grecAllProducts.MoveFirst()

                    lstrCurrValue = Trim("" & grecAllProducts.Fields("panel_name_used").Value)

                    ' The PANELTYPEREVID column is the id from rsin itself, not a value read from
                    ' grecAllProducts.
                    lstrCurrValue = lstrCurrValue & strTab & fieldvalue_Renamed

                    lstrCurrValue = lstrCurrValue & strTab & grecAllProducts.Fields("panel_rev").Value

                    lstrCurrValue = lstrCurrValue & strTab & rsin.Fields("COUNT_OF_PANELS_USED").Value
                End If
            End If
            lstrValue = lstrValue & lstrCurrValue & strTab

            rsin.MoveNext()


            'Write only the records that have no null values only.
            If Trim(lstrCurrValue) <> vbNullString Then
                PrintLine(FileNum, lstrValue)
            End If
        Next I
        'Write an empty row after each record set
        PrintLine(FileNum, vbNullString)

ExitHere:
        grecAllProducts.Filter = varFilter
        Exit Function

ErrorHandler:
        ' After the message, control goes to ExitHere so the saved filter is still restored.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
        GoTo ExitHere
    End Function
    ''' <summary>
    ''' Opens the bug reporter. The exit trace is logged on both the success path and the error
    ''' path, because the handler jumps to ExitHere.
    ''' </summary>
    Public Sub mnuLogManager_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLogManager.Click


        On Error GoTo ErrorHandler
        launchBugReporter()

ExitHere:
        LogTraceInfo(0, "Download32.exe->frmMDI->mnuLogManager_Click", "Function EXIT")
        Exit Sub

ErrorHandler:
        LogTraceError(0, "****ERROR***Download32.exe->frmMDI->mnuLogManager_Click", Err.Description, Err.Number)
        GoTo ExitHere
    End Sub

    Public Sub mnuMass_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMass.Click

        ' Opens the mass-delete form as a modal dialog, so this handler waits until that form
        ' closes.
        frmGDel.ShowDialog()
    End Sub

    Public Sub mnuMDL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMDL.Click
        On Error GoTo ErrorHandler

        Exit Sub
ErrorHandler:
        DisplayErrorMsg(Err.Number, "Error in menu selection", "PopupMenu.mnuMDL_Click")

    End Sub

    'To generate the panel usage report from the database.
    Private Sub mnuOptPanelUsage_Click() Handles mnuPanelDetails.Click

        ' Asks for a target file, opens it for output (which replaces any existing contents),
        ' writes the usage summaries and closes the file.
        On Error GoTo ErrorHandler

        Dim filename As String
        Dim fileToOpen As Integer
        Dim varSummaryRecordset As ADODB.Recordset
        Dim lstrSQL As String
        Dim lblnResult As Boolean


        filename = GetFilePath()

        ' A true result from ValidateFileName is treated as "the file already exists". Answering
        ' No leaves without opening anything.
        If ValidateFileName(filename) Then
            If MsgBox(filename & I18N(31, " already exists.") & vbCrLf & I18N(32, "Do you want to replace it?"), MsgBoxStyle.YesNo + MsgBoxStyle.Information, DOWNLOAD_CAPTION) = MsgBoxResult.No Then GoTo ExitHere
        End If


        ' A cancelled dialog leaves here, before FreeFile, so fileToOpen is still 0 and ExitHere
        ' skips FileClose.
        If filename = vbNullString Then 'If user presses cancel then filename returned is {vbnullstring}
            GoTo ExitHere
        End If


        fileToOpen = FreeFile()

        'Open the file specified to point to
        FileOpen(fileToOpen, filename, OpenMode.Output)

        ' Mode 0 runs two grouped join queries and writes each through WriteToFile. Mode 1 runs
        ' only a per-revision count and resolves the names in FetchAndWriteToFile. Any other value
        ' writes nothing, so the user is left with an empty file.
        Select Case gODBC

            Case 0

                ' DISTINCTROW is Access (Jet) SQL syntax, so this branch expects that dialect.
                ' Rows are grouped by panel name and id, and the counts come from the panel table.
                lstrSQL = "SELECT DISTINCTROW Panel_Names.panel_name as PANEL, Panel_Names.panel_name_id as PANELNAMEID, count(*) as COUNT_OF_PANELS_USED"
                lstrSQL = lstrSQL & " FROM panel INNER JOIN (Panel_Names INNER JOIN Panel_Type_Revision ON Panel_Names.panel_name_id = Panel_Type_Revision.panel_name_id) ON panel.Panel_Type_Rev_ID = Panel_Type_Revision.panel_type_rev_id"
                lstrSQL = lstrSQL & " GROUP BY Panel_Names.panel_name, Panel_Names.panel_name_id ORDER BY Panel_Names.panel_name"

                lblnResult = False

                varSummaryRecordset = GetDownloadRecords(lstrSQL, lblnResult)

                'Call the Function to write into the file.
                WriteToFile(fileToOpen, varSummaryRecordset, "SUMMARY BY PANEL NAME")

                ' The first recordset is closed before the variable is reused for the second
                ' query. The second recordset is closed at ExitHere.
                If Not varSummaryRecordset Is Nothing Then
                    If varSummaryRecordset.State = ADODB.ObjectStateEnum.adStateOpen Then varSummaryRecordset.Close()
                    varSummaryRecordset = Nothing
                End If


                ' The column aliases become the header line, because WriteToFile prints field
                ' names in query order: PANEL, REVISION, PANELTYPEREVID, COUNT_OF_PANELS_USED.
                lstrSQL = "SELECT DISTINCTROW Panel_Names.panel_name as PANEL, Panel_Type_Revision.panel_rev as REVISION, Panel_Type_Revision.panel_type_rev_id AS PANELTYPEREVID , count(*) as COUNT_OF_PANELS_USED"
                lstrSQL = lstrSQL & " FROM panel INNER JOIN (Panel_Names INNER JOIN Panel_Type_Revision ON Panel_Names.panel_name_id = Panel_Type_Revision.panel_name_id) ON panel.Panel_Type_Rev_ID = Panel_Type_Revision.panel_type_rev_id"
                lstrSQL = lstrSQL & " GROUP BY Panel_Names.panel_name, Panel_Type_Revision.panel_rev, Panel_Type_Revision.panel_type_rev_id ORDER BY Panel_Names.panel_name"

                lblnResult = False

                varSummaryRecordset = GetDownloadRecords(lstrSQL, lblnResult)
                'Call the Function to write into the file.
                WriteToFile(fileToOpen, varSummaryRecordset, "SUMMARY BY PANEL REVISION")

            Case 1

                ' Only ids and counts are selected here. FetchAndWriteToFile adds the names and
                ' revisions from grecAllProducts in memory.
                lstrSQL = "SELECT  panel_type_rev_id ,count(*) as COUNT_OF_PANELS_USED FROM panel "
                lstrSQL = lstrSQL & " GROUP BY panel_type_rev_id"

                lblnResult = False

                varSummaryRecordset = GetDownloadRecords(lstrSQL, lblnResult)

                FetchAndWriteToFile(fileToOpen, varSummaryRecordset)

        End Select


ExitHere:
        If Not varSummaryRecordset Is Nothing Then
            If varSummaryRecordset.State = ADODB.ObjectStateEnum.adStateOpen Then varSummaryRecordset.Close()
            varSummaryRecordset = Nothing
        End If

        ' fileToOpen stays 0 when the handler exits before FreeFile, so only a file that was
        ' actually opened is closed.
        If fileToOpen > 0 Then
            'close the file
            FileClose(fileToOpen)
        End If
        Exit Sub

' Errors are reported here. ExitHere still closes the recordset and the file, so an error can
' leave a partly written report.
ErrorHandler:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
        GoTo ExitHere

    End Sub


    Public Sub mnuSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSearch.Click
        ' Opens the help viewer on its search page.
        ShowHelp(HelpViewer.tagHELPTYPE.HELP_SEARCH, 0)
    End Sub
    ''' <summary>
    ''' Marks Templates as the active view: every toolbar button gets the darker blue (22,101,163)
    ''' and only the templates button gets the lighter blue (42,149,218). Then TemplateProcedure
    ''' runs.
    ''' </summary>
    Public Sub mnuTemplates_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTemplates.Click

        toolbarCustomer.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarModem.BackColor = Color.FromArgb(22, 101, 163)
        ToolbarOperator.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarScheduledJobs.BackColor = Color.FromArgb(22, 101, 163)
        toolbarTemplates.BackColor = Color.FromArgb(42, 149, 218)
        ToolbarUnAttended.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarUnattendedJobs.BackColor = Color.FromArgb(22, 101, 163)
        BtnReports.BackColor = Color.FromArgb(22, 101, 163)
        polling_server.BackColor = Color.FromArgb(22, 101, 163)
        TemplateProcedure()
    End Sub
    Public Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click
        ' BeginInvoke queues ExitProcedure on the form's message loop, so it runs after this click
        ' handler has returned, the same way logout is handled.
        BeginInvoke(New MethodInvoker(AddressOf ExitProcedure))
    End Sub

    ''' <summary>
    ''' Uses the shared frmTools instance modelessly, unlike the event-log purge, which creates and
    ''' disposes its own form. Errors are shown as plain message boxes.
    ''' </summary>
    Public Sub mnuFilePurgeHistory_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFilePurgeHistory.Click
        Try



            'Set the frmToolsControl.frm to display the purge history control
            frmTools.SetControl("PurgeHistory")

            'Set the width of the form slightly larger than the control - to
            'account for the title bar
            frmTools.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(frmTools.purgeHistoryControl.Width) + (100 + 10))

            'Set the height of the form the height of the control + title bar height
            frmTools.Height = frmTools.purgeHistoryControl.Height + 50

            ' Centers the form on the primary screen using integer division. A 1920-pixel-wide
            ' screen and a 600-pixel form give X = (1920 - 600) \ 2 = 660. Only X and Y are
            ' applied, so the zero width and height are ignored.
            frmTools.SetBounds((VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(frmTools.Width)) \ 2)), (VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(frmTools.Height)) \ 2)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)


            frmTools.Text = I18N(44, "Purge History")

            ' The session is passed to the control before the form is shown.
            frmTools.purgeHistoryControl.SetSession(gobjSession)

            frmTools.Show()

        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Creates a fresh frmTools for each use, shows it modally and disposes it after it closes, so
    ''' no state carries over between runs.
    ''' </summary>
    Public Sub mnuPurgeEventLogs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPurgeEventLogs.Click

        Dim Form As frmTools

        Form = New frmTools

        'Set the frmTools.frm to display the purge history control
        Form.SetControl("PurgeEventLogs")

        Form.Text = I18N(45, "Purge EventLogs")
        Form.PurgeEventLogsControl.Top = 0
        Form.PurgeEventLogsControl.Left = 0

        'Set the width of the form slightly larger than the control - to
        'account for the title bar

        Form.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Form.PurgeEventLogsControl.Width))
        'Set the height of the form the height of the control + title bar height
        Form.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Form.PurgeEventLogsControl.Height) + 150)
        ' Same centering as the purge history form: half of the screen size minus the form size,
        ' in each direction.
        Form.SetBounds((VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Form.Width)) \ 2)), (VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Form.Height)) \ 2)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Form.PurgeEventLogsControl.SetSession(gobjSession)

        Form.ShowDialog()
        Form.Dispose()

    End Sub
    'To view all the groups that have been defined
    Public Sub mnuFileReceiverGroup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileReceiverGroup.Click
        ' Resets every toolbar button to the darker blue and highlights none of them, then shows
        ' the receiver group form.
        toolbarCustomer.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarModem.BackColor = Color.FromArgb(22, 101, 163)
        ToolbarOperator.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarScheduledJobs.BackColor = Color.FromArgb(22, 101, 163)
        toolbarTemplates.BackColor = Color.FromArgb(22, 101, 163)
        ToolbarUnAttended.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarUnattendedJobs.BackColor = Color.FromArgb(22, 101, 163)
        BtnReports.BackColor = Color.FromArgb(22, 101, 163)
        polling_server.BackColor = Color.FromArgb(22, 101, 163)
        Try
            LogTraceInfo(0, "Download32.exe -> frmMDI.frm->mnuFileReceiverGroup_Click", "Function ENTRY")
            ' Show followed by BringToFront also raises a receiver group form that is already
            ' open.
            frmRcvrGrp.Show()
            frmRcvrGrp.BringToFront()

            LogTraceInfo(0, "Download32.exe -> frmMDI.frm->mnuFileReceiverGroup_Click", "Function EXIT")

        Catch ex As Exception
            ' When there is an inner exception, its message is appended directly after the outer
            ' message, with no separator.
            If ex.InnerException Is Nothing Then
                MessageBox.Show(ex.Message.ToString())
            Else
                MessageBox.Show(ex.Message.ToString() + ex.InnerException.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the about box with the development option, the trimmed operator name and the session
    ''' login date formatted as a long date, then shows it.
    ''' </summary>
    Public Sub mnuHelpAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Click
        On Error GoTo ErrorHandler
        Dim objAboutBox As ShowAboutBox.clsAboutBox

        objAboutBox = New ShowAboutBox.clsAboutBox

        If objAboutBox Is Nothing Then GoTo ExitHere

        'so that all the windows are aware of the development level.
        objAboutBox.SetDevelopOption = gDevelop

        objAboutBox.SetUserName = Trim(gObjCurrentOperator.Name)

        ' "Long Date" uses the system's long date format, so the text shown depends on the user's
        ' regional settings.
        objAboutBox.SetLoginDate = VB6.Format(gobjSession.LoginDate, "Long Date")

        objAboutBox.Show()

        ' bNotSearch is set only after the about box is shown without error.
        bNotSearch = True

ExitHere:
        objAboutBox = Nothing
        Exit Sub

ErrorHandler:
        ' Every error is reported, and control resumes at ExitHere, which releases the about box
        ' reference.
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "mnuconvert_Click")
                Resume ExitHere
        End Select
        Resume

    End Sub

    Public Sub mnuHelpSessionInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSessionInfo.Click
        Dim strMsg As String

        ' Parts are separated by carriage returns (vbCr) only, with no line feed.
        strMsg = "Session Info" & vbCr
        strMsg = strMsg & "Session Id: " & gobjSession.Id & vbCr
        strMsg = strMsg & "FixedPath: " & gobjSession.Fixedpath & vbCr
        strMsg = strMsg & "Develop: " & gobjSession.Develop & vbCr

        MsgBox(strMsg)
    End Sub
    Public Sub mnuLang_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLang.Click
        ' switching_lang is set before the modal language dialog opens and is not reset in this
        ' handler.
        switching_lang = True
        FrmLanguageSelect.ShowDialog()
    End Sub
    Public Sub mnulogout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLogout.Click
        ' Run once the menu has closed: a form closed from inside a menu click stays open under Mono.
        BeginInvoke(New MethodInvoker(AddressOf LogoutProcedure))
    End Sub

    ''' <summary>
    ''' Three menu items share this handler. The option number is the last character of the clicked
    ''' item's Name, so "_mnuLogoutOptionsAction_2" gives 2. That digit is saved under
    ''' General/Logout_Option and copied into the session. This scheme works only while each item's
    ''' index is a single digit.
    ''' </summary>
    Public Sub mnuLogoutOptionsAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuLogoutOptionsAction_0.Click, _mnuLogoutOptionsAction_1.Click, _mnuLogoutOptionsAction_2.Click

        Dim objSysUtil As SystemUtilityDNET.clsIniFile
        Dim cSelectedMenuItem As ToolStripMenuItem

        objSysUtil = New SystemUtilityDNET.clsIniFile
        cSelectedMenuItem = New ToolStripMenuItem
        ' With Option Strict Off, the sender is converted to ToolStripMenuItem at run time. A
        ' sender of any other type would raise an exception here.
        cSelectedMenuItem = eventSender
        cSelectedMenuItem.Checked = True
        objSysUtil.ini_write("General", "Logout_Option", cSelectedMenuItem.Name.Substring(cSelectedMenuItem.Name.Length - 1))
        gobjSession.LogoutOption = CInt(cSelectedMenuItem.Name.Substring((cSelectedMenuItem.Name.Length - 1)).ToString)

        ' Checks the clicked item and unchecks the other two, so only one logout option shows as
        ' checked.
        Select Case gobjSession.LogoutOption

            Case 0
                _mnuLogoutOptionsAction_1.Checked = False
                _mnuLogoutOptionsAction_2.Checked = False
            Case 1
                _mnuLogoutOptionsAction_0.Checked = False
                _mnuLogoutOptionsAction_2.Checked = False
            Case 2
                _mnuLogoutOptionsAction_1.Checked = False
                _mnuLogoutOptionsAction_0.Checked = False

        End Select

        If Not objSysUtil Is Nothing Then
            objSysUtil = Nothing
        End If

    End Sub
End Class
