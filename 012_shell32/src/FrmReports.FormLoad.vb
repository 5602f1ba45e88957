' Builds a report-selection form and two string/byte helpers. On load, the form localizes its
' text, attaches help handling, clears and hides the option controls, and fills the report-type
' list from global feature flags and the current operator's CSID permission. It then calls
' Enable_Disable_Control(1). The helpers map one character to one byte in each direction,
' returning 0 on success and -1 on empty input.
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents cmdGeneraterpt As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents lblsubtype As System.Windows.Forms.Label
    Public WithEvents txtDuressCode As System.Windows.Forms.TextBox
    Public WithEvents CboSubRptType As System.Windows.Forms.ComboBox
    Public WithEvents cboReportType As System.Windows.Forms.ComboBox
    Public WithEvents LblReportType As System.Windows.Forms.Label
#End Region
    '- ----------------------------------
    Public Function ByteArrayToString(ByVal byteArray() As Byte, ByRef returnedString As String) As Integer
        Dim byteChr As Byte
        Dim resultString As String
        On Error GoTo Error_Renamed
        ' An empty array returns -1 and leaves returnedString unchanged. For example, bytes {72,
        ' 105} produce "Hi" and return 0.
        If byteArray.Length > 0 Then
            resultString = vbNullString
            For Each byteChr In byteArray
                ' Each byte becomes exactly one character through Chr, so the result has the same
                ' length as the array.
                resultString = resultString & Chr(byteChr)
            Next
            returnedString = resultString
            ByteArrayToString = 0
        Else
            ByteArrayToString = -1
        End If
Exit_Renamed:
        Exit Function
Error_Renamed:
        Resume Exit_Renamed
        Resume
    End Function
    '- ----------------------------------
    Public Function StringToByteArray(ByVal str As String, ByRef returnedbyteArray() As Byte) As Integer
        Dim byteChr As Char
        Dim i As Integer
        Dim byteArray() As Char
        On Error GoTo Error_Renamed
        ' Len treats Nothing as length 0, so a Nothing or empty string returns -1 and leaves the
        ' output array untouched.
        If Len(str) > 0 Then
            byteArray = str.ToCharArray
            ' The output array is sized to exactly one byte per character. For example, "Hi"
            ' becomes {72, 105}.
            ReDim returnedbyteArray(byteArray.Length - 1)
            For i = 0 To byteArray.Length - 1
                byteChr = byteArray(i)
                ' A character code that CByte cannot hold raises an error, which jumps to the
                ' handler below.
                returnedbyteArray(i) = CByte(Asc(byteChr))
            Next
            StringToByteArray = 0
        Else
            StringToByteArray = -1
        End If
Exit_Renamed:
        Exit Function
Error_Renamed:
        ' On an error partway through the loop, the output array keeps the bytes already written,
        ' but the function reports -1.
        StringToByteArray = -1
        Resume Exit_Renamed
        Resume
    End Function
    Private Sub btnCancel_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub FrmReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim doesAllowCSID As Boolean

        Internationalization.LoadInitStrings(Me)

        Call HelpViewer.GenerateHelpIds(Me, 0)
        Call HelpViewer.SubClassingControlsKeyDown(Me)

        ' The inputs are reset and the optional controls hidden, so every load starts with no
        ' sub-options shown.
        txtDuressCode.Text = ""
        txtCriteria.Text = ""
        cmbZnRptOptn.SelectedIndex = 0
        CboSubRptType.Visible = False
        txtDuressCode.Visible = False
        chkUnsolicited.Checked = False
        chkUnsolicited.Visible = False
        lblsubtype.Visible = False
        SearchPorts.Visible = False
        port.Visible = False
        GrpRecdetails.Visible = False
        chkRFJam.Visible = False
        Panel1.Visible = False
        GrpUnattended.Visible = False

        Call ToolTip1.SetToolTip(txtfrm, Internationalization.I18N("", "Enter the record number from which you want to generate the report. "))
        Call ToolTip1.SetToolTip(txtto, Internationalization.I18N("", "Enter the record number till which you want to generate the report.Report for maximum 500 focus panels can be generated at a time."))
        Call ToolTip1.SetToolTip(txthostname, Internationalization.I18N("", "Enter the name of the machine where unattended server is running."))

        LblReportType.Text = Internationalization.I18N(STR_ID_REPORT_RPTTYPE_LBL, "Choose Report Type")
        CmdGenerate.Text = Internationalization.I18N(STR_ID_REPORT_GENERATE, "Generate Report")
        cmdExit.Text = Internationalization.I18N(STR_ID_REPORT_EXIT, "Exit")
        Me.Text = Internationalization.I18N(STR_ID_COMPASSREPORT, "Compass Report")

        ' The list is cleared just above, so the Count = 0 test below always passes here.
        cboReportType.Items.Clear()
        ' The operator's CSID permission is read once and reused for both permission-gated
        ' entries.
        doesAllowCSID = (gObjCurrentOperator.SecurityOption(VIEW_CSID_IN_PANELS))

        If (cboReportType.Items.Count = 0) Then
            ' Each nonzero SUB_ flag adds its own group of entries, so the list length varies with
            ' configuration.
            If g_IsBRARANIX = True Then
                If (SUB_VIEW_USER_CODE <> 0) Then
                    cboReportType.Items.Add("Users")
                    cboReportType.Items.Add("Installer Code")
                End If

                If (SUB_ZONE_SCREEN_ENABLED <> 0) Then
                    cboReportType.Items.Add("Zones")
                    cboReportType.Items.Add("Duress Status")
                End If

                If (SUB_COMMUNICATIONS <> 0) Then
                    cboReportType.Items.Add("Focus Communication Report")
                End If

                cboReportType.Items.Add("Activity Log Details")
                cboReportType.Items.Add("Unattended Job Reports")

                ' These two entries need BRARANIX and must not also be RENVENOR.
                If Not g_IsRENVENOR Then
                    cboReportType.Items.Add("Lack of Usage Option Report")
                    If (doesAllowCSID) Then
                        cboReportType.Items.Add("CSID Report")
                    End If
                End If
            End If
            ' "Panel Details" is added whatever the flags are, and it is the only entry whose text
            ' goes through I18N.
            cboReportType.Items.Add(Internationalization.I18N(STR_ID_REPORT_PANELDETAILS, "Panel Details"))
            ' With Norvibex set, "RF Jamming Report" is always added, while the accounts report
            ' also needs the CSID permission.
            If g_IsNorvibex = True Then
                ' Se oggetto abilitato, abilita il report
                cboReportType.Items.Add("RF Jamming Report")
                If (doesAllowCSID) Then
                    cboReportType.Items.Add("Accounts Information report")
                End If
            End If
            ' Phone numbers report is always available
            cboReportType.Items.Add("CS Phone Number Report")
        End If
        ' This runs last, after the report list is fully built.
        Enable_Disable_Control(1)
    End Sub
End Class
