' Runs a dialog that adds or edits a template subscriber record for a chosen panel revision. The
' caller must call SetComponent before the form loads, because Load reads the account id and
' action it stores. Load sets up help, centers the form and, in edit mode, loads the record into
' MrecSubscriberDetail. OK validates the entry, checks for a duplicate name, then either inserts
' through AddNewTemplate or changes the panel type, and writes the name fields back through
' Update. The outcome reaches the caller through Me.Tag and g_blnCancelPressed, which FormClosing
' sets when Tag is still empty.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Friend Class frmTemplateAdd
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Subscriber object that Load creates for edits and CmdOK_Click creates for inserts; it also
    ''' runs the duplicate check.
    ''' </summary>
    Private MobjSubscriber As PanelServer.clsSubscriber
    ''' <summary>
    ''' Detail recordset of the subscriber being edited or just added; CmdOK_Click writes the
    ''' changed name fields into it.
    ''' </summary>
    Private MrecSubscriberDetail As ADODB.Recordset
    ''' <summary>
    ''' Account id passed to SetComponent; zero or less means a new template, otherwise it
    ''' identifies the record being edited.
    ''' </summary>
    Private mAccount_id As Integer
    Private mCustomerAction As Short
    ''' <summary>
    ''' Help map read in Load when the XML file exists; if the file is missing the document stays
    ''' empty and the lookups return Nothing.
    ''' </summary>
    Dim xmlDoc As New Xml.XmlDocument
    ''' <summary>
    ''' Panel revision id loaded with the record, kept as text; OK compares it with the list's
    ''' current id to detect a revision change.
    ''' </summary>
    Private mRevId As String
    ''' <summary>
    ''' Trimmed name shown when editing started; OK rewrites the record only when the name or
    ''' description differs from these originals.
    ''' </summary>
    Private mOriginalText As String
    Private mOriginalTmpDesc As String
    Private mCurrentSession As SessionServer.clsSession

    ''' <summary>
    ''' A non-positive account id selects insert mode and any positive id selects update mode. The
    ''' session is kept only when one is given, so an earlier one survives a Nothing argument.
    ''' </summary>
    Public Sub SetComponent(ByVal currentsession As SessionServer.clsSession, ByVal account_id As Integer, Optional ByRef CurrentSubscriber As PanelServer.clsSubscriber = Nothing)
        'Two ways to come: perform an ADD or a EDIT

        mAccount_id = account_id

        If account_id <= 0 Then
            'is add action
            mCustomerAction = CompassAction.Insert
        Else
            mCustomerAction = CompassAction.Update
        End If

        If Not currentsession Is Nothing Then mCurrentSession = currentsession


    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdcancel.Click
        On Error GoTo ErrorHandler

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' A non-empty Tag tells FormClosing the user closed through a button, and the caller can
        ' read which one.
        Me.Tag = I18N(35, "Cancel")

        g_blnCancelPressed = True
        Me.Close()

        Exit Sub
ErrorHandler:

        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "cmdcancel_Click")
        End Select
        Resume ExitLine

ExitLine:

    End Sub

    ''' <summary>
    ''' Validation runs in order (panel revision, non-empty name, ID length, duplicate name), and
    ''' each failure shows a message, focuses the field and returns while the form stays open.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdok.Click
        Dim lPanel_Type As Integer
        Dim blnValid As Boolean
        Dim errmessage As String
        Dim mobjCompassError As CompassErrorsDNET.clsAppError
        Dim strTempdesc As String = ""
        Dim slast_Name As String
        Dim strPanelDesc As String              ' Panel description will be used as table name
        Dim stringdesc As String                ' Variable will be used to retrieve the subscriber id
        Dim strPanelRevText As String           ' Holds the revid text from the panellist box
        Dim Result As Integer

        On Error GoTo ErrorHandler

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        mobjCompassError = New CompassErrorsDNET.clsAppError()

        ' assigning the trimmed text in the panellist box to the panmel description variable
        strPanelDesc = Trim(TxtPanelDescrpt.Text)
        ' Only the first 20 characters of the trimmed name go into last_name in name mode.
        slast_Name = Microsoft.VisualBasic.Left(Trim(TxtPanelDescrpt.Text), 20)

        ' assigning the revid and the revid text to the varibles from the panellist box, panellist is a control
        lPanel_Type = ctlPanelsList1.panel_type_rev_id
        strPanelRevText = ctlPanelsList1.Panel_rev_text

        ' Panel validation variable defined as boolean
        blnValid = ctlPanelsList1.IsValid


        ' If panel revision id selected is invalid panel type
        If blnValid = False Then
            strResInfo = mobjCompassErrRes.Description(776)
            MsgBox(strResInfo, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), DOWNLOAD_CAPTION)
            ctlPanelsList1.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        ElseIf strPanelDesc = "" Then
            If g_IsTemplateID = True Then
                strResInfo = "Please assign a ID to this template."
            Else
                strResInfo = mobjCompassErrRes.Description(775)
            End If
            MsgBox(strResInfo, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), DOWNLOAD_CAPTION)
            TxtPanelDescrpt.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        Else
            If g_IsTemplateID = True Then
                ' In ID mode the trimmed entry must be exactly 4 characters; the key filter
                ' already limits it to digits.
                If strPanelDesc.Length <> 4 Then
                    strResInfo = "Length of template ID should be 4 digits."
                    MsgBox(strResInfo, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), DOWNLOAD_CAPTION)
                    TxtPanelDescrpt.Focus()
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    GoTo ExitLine
                End If
            End If
            blnValid = False

            ' In edit mode the object was created and loaded in Load, so only an insert needs a
            ' fresh one here.
            If mAccount_id <= 0 Then ' Create object only if the Account_ID is <=0, i.e an insert not an update
                MobjSubscriber = New PanelServer.clsSubscriber
                mCustomerAction = CompassAction.Insert
            End If

            'Result = 1 if exist same subscriber id
            Result = MobjSubscriber.checkForDuplicateTemplate(strPanelDesc, lPanel_Type)
            If mCustomerAction = CompassAction.Insert Then
                If Not Result = 0 Then
                    ' Subscriber ID already exists
                    blnValid = True
                End If
            End If

            ' Editing account 42: a result of 42 is the record itself and passes, while 17 is
            ' another record and is rejected as a duplicate.
            If mCustomerAction = CompassAction.Undelete Or mCustomerAction = CompassAction.Update Then
                If Not (Result = 0) And Not (Result = mAccount_id) Then
                    blnValid = True
                End If
            End If

            If blnValid = True Then
                ' Subscriber ID already exists
                If g_IsTemplateID = True Then
                    strResInfo = "Template ID " & strPanelDesc & I18N(97, " is already in use !") & vbCrLf & "Please enter a different ID !"
                Else
                    strResInfo = I18N(96, "Template name ") & strPanelDesc & I18N(97, " is already in use !") & vbCrLf & I18N(98, "Please enter a different name !")
                End If
                MsgBox(strResInfo, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), DOWNLOAD_CAPTION)
                Me.Cursor = System.Windows.Forms.Cursors.Default
                TxtPanelDescrpt.Focus()
                Exit Sub
            End If

            If g_IsTemplateID = True Then
                strTempdesc = Trim(TxtTmpdesc.Text)
                ' In ID mode the stored text is the ID and the description joined by Chr(128).
                stringdesc = strPanelDesc & Chr(128) & strTempdesc
            Else
                stringdesc = strPanelDesc
            End If

            ' If add was successful
            If mCustomerAction = CompassAction.Insert Then

                ' Create the object if it was not created previously for the check for duplicate subs
                If MobjSubscriber Is Nothing Then
                    MobjSubscriber = New PanelServer.clsSubscriber
                End If

                ' A negative result means the insert failed. Afterwards the object's Detail holds
                ' the new record for the field updates below.
                Result = MobjSubscriber.AddNewTemplate(mCurrentSession, stringdesc, ctlPanelsList1.panel_type_rev_id, mAccount_id)

                If Result < 0 Then

                    strResInfo = mobjCompassErrRes.Description(778)
                    Result = MsgBox(strResInfo, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), DOWNLOAD_CAPTION)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If

                MrecSubscriberDetail = New ADODB.Recordset
                MrecSubscriberDetail = MobjSubscriber.Detail

            ElseIf mRevId <> ctlPanelsList1.panel_type_rev_id Then
                ' Update for revid change
                Result = MobjSubscriber.BeginEdit()
                Result = MobjSubscriber.ChangePanelType(ctlPanelsList1.panel_type_rev_id)
            End If

            ' On an insert the originals are unset and trim to empty, so the fields are always
            ' written for a new template. On an edit they are written only when the name or
            ' description changed.
            If Trim(mOriginalText) <> strPanelDesc Or Trim(mOriginalTmpDesc) <> strTempdesc Then
                If Not MrecSubscriberDetail Is Nothing Then
                    If g_IsTemplateID = True Then
                        ' ID mode stores the template status and the description as last_name.
                        ' Name mode stores active status and the truncated name.
                        MrecSubscriberDetail.Fields("subscriber_status").Value = SubscriberStatus.Template
                        MrecSubscriberDetail.Fields("last_name").Value = Microsoft.VisualBasic.Left(strTempdesc, 20)
                    Else
                        MrecSubscriberDetail.Fields("subscriber_status").Value = SubscriberStatus.active
                        MrecSubscriberDetail.Fields("last_name").Value = slast_Name
                    End If
                    MrecSubscriberDetail.Fields("Business").Value = strPanelDesc
                    MrecSubscriberDetail.Fields("date_modify").Value = Now
                    Result = MobjSubscriber.Update(MrecSubscriberDetail)

                    ' Update returns -1 on success; any other value is looked up as an error
                    ' description and shown together with its code.
                    If Result <> -1 Then
                        errmessage = mobjCompassError.Description(Result)
                        MsgBox(errmessage & vbCr & CStr(Result), CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), DOWNLOAD_CAPTION)
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
                End If

            End If

            ' Setting Tag before closing keeps FormClosing from flagging the close as a cancel.
            Me.Tag = I18N(99, "OK")
            Me.Close()
        End If

ExitLine:
        Exit Sub
ErrorHandler:

        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "cmdok_Click")
        End Select
        ' Errors anywhere in the handler are reported under its name, and the form stays open.
        Resume ExitLine
    End Sub

    Private Sub ctlPanelsList1_ChangeId(ByVal eventSender As System.Object, ByVal eventArgs As ChangeIdEventArgs) Handles ctlPanelsList1.ChangeId
        ' Applies only when IsPiranhaPanel accepts the selected revision. The message is shown
        ' only for a combo change to revision 1, but the list is refreshed on every change.
        If IsPiranhaPanel(ctlPanelsList1.panel_type_rev_id) Then
            If eventArgs.nRevID = 1 And eventArgs.nEventType = CntlEvents.Combo Then
                MsgBox(I18N(127, "Piranha does not support this feature"), CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), DOWNLOAD_CAPTION)
            End If
            ctlPanelsList1.RefreshList()
        End If
    End Sub

    Private Sub frmTemplateAdd_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Dim strerr As String
        Dim mobjCompassError As CompassErrorsDNET.clsAppError

        mobjCompassError = New CompassErrorsDNET.clsAppError

        ' In edit mode a revision id of 0 means the record's panel could not be selected, so the
        ' form closes and reports the stored revision text.
        If mCustomerAction = CompassAction.Update Then
            If ctlPanelsList1.panel_type_rev_id = 0 Then
                Me.Close()
                strerr = mobjCompassError.Description(728)
                MsgBox("Panel_type_rev_id = " & mRevId & vbCr & strerr, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MsgBoxStyle), DOWNLOAD_CAPTION)
            Else
                Me.Visible = True
            End If
        End If

    End Sub
    Private Sub frmTemplateAdd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim tmpHelpFile As SystemUtilityDNET.clsIniFile
        Dim default_path As String
        Dim node As Xml.XmlNode
        Dim HelpTopicID As String
        Dim lResult As Short


        Dim r As System.Drawing.Rectangle
        On Error GoTo ErrorHandler

        Call SetI8NModule("Shell32", "GUISubscriberTools")

        Call LoadInitStrings(Me, False)

        DOWNLOAD_CAPTION = I18N(4, "Compass 2.0 Windows Downloader")

        Call ToolTip1.SetToolTip(TxtPanelDescrpt, I18N("frmTemplateAdd.TxtPanelDescrpt.Tooltip", "Enter a description for template vaules. Avoid using space, double quotes and \ / * ? < > in the Template name"))
        Call ToolTip1.SetToolTip(cmdok, I18N("frmTemplateAdd.cmdok.Tooltip", "Select to add a panel template entry."))
        Call ToolTip1.SetToolTip(cmdcancel, I18N("frmTemplateAdd.cmdcancel.Tooltip", "Select to exit panel template entry screen."))


        tmpHelpFile = New SystemUtilityDNET.clsIniFile
        ' Uses the help path from the ini file, falling back to c:\compass.
        default_path = tmpHelpFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")

        Me.HelpProvider1.HelpNamespace = default_path & "\Compass20Help.chm"
        If System.IO.File.Exists(default_path & "\compass2Help.xml") Then Me.xmlDoc.Load(default_path & "\compass2Help.xml")

        ' Looks up this form by its Name under the root element; the node's HelpTopicID applies to
        ' the form and its Control children apply to individual controls.
        node = Me.xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")

        If Not node Is Nothing Then
            HelpTopicID = If(node.Attributes("HelpTopicID") Is Nothing, Nothing, node.Attributes("HelpTopicID").Value)
            If Not HelpTopicID Is Nothing Then
                Me.HelpProvider1.SetHelpKeyword(Me, HelpTopicID)
                Me.HelpProvider1.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.TopicId)
            End If

            ApplyHelpID(node, Me)
        End If
        'Center the form 

        r = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        ' Centers on the primary screen by converting to twips, halving the difference and
        ' converting back. For a 1920-pixel screen and a 400-pixel form, Left becomes about 760.
        Me.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(r.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2)
        r = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        Me.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(r.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2)
        ' Resetting Tag and the cancel flag means closing through the window frame counts as a
        ' cancel.
        Me.Tag = ""
        g_blnCancelPressed = False

        HelpViewer_Initialize()
        GenerateHelpIds(Me, CShort(0))
        ' Make sure the actions are understood

        SubClassingControlsKeyDown(Me)

        If mCustomerAction = CompassAction.Update Then
            ' UPdate - Edit
            Me.Text = I18N(100, "Edit")
        Else
            ' All other circumstances
            Me.Text = I18N(101, "Panel Template Data")

        End If
        ' g_IsTemplateID is cleared here, so the form runs in name mode: the Else branch moves the
        ' buttons up and shrinks the form to 208 pixels.
        g_IsTemplateID = False
        If g_IsTemplateID = True Then
            Label1.Text = "Template ID"
            TxtPanelDescrpt.MaxLength = 4
            PanelTempdesc.Visible = g_IsTemplateID
            TxtTmpdesc.MaxLength = 20
        Else
            cmdok.Top = 135
            cmdcancel.Top = 135
            Me.Height = 208
        End If

        If MobjSubscriber Is Nothing Then MobjSubscriber = New PanelServer.clsSubscriber
        If mCustomerAction = CompassAction.Update Then
            If mAccount_id > 0 Then
                MrecSubscriberDetail = New ADODB.Recordset
                ' A positive result means the record loaded and its Detail can be used.
                ' TxtPanelDescrpt takes its text from g_EditTextValue, not from the recordset.
                lResult = MobjSubscriber.Load(mCurrentSession, mAccount_id, "", "")
                If lResult > 0 Then MrecSubscriberDetail = MobjSubscriber.Detail
            End If


            TxtPanelDescrpt.Text = g_EditTextValue
            mOriginalText = Trim(TxtPanelDescrpt.Text)
            If g_IsTemplateID = True Then
                TxtTmpdesc.Text = g_EditTmpDescription
                mOriginalTmpDesc = Trim(TxtTmpdesc.Text)
            End If
            ' The loaded revision selects the panel in the list, and the panel name is locked so
            ' only the revision can change.
            mRevId = CStr(MrecSubscriberDetail.Fields("panel_type_rev_id").Value)
            ctlPanelsList1.panel_type_rev_id = CInt(mRevId)
            ctlPanelsList1.EnablePanelName = False

        Else
            'default the text
            TxtPanelDescrpt.Text = ""
        End If
        ' Adds pipe-delimited help text after whatever Tag each control already holds.
        ctlPanelsList1.Tag = ctlPanelsList1.Tag & "|" & I18N(102, "Select a valid panel and revision for template values. ") & "|"
        TxtPanelDescrpt.Tag = TxtPanelDescrpt.Tag & "|" & I18N(103, "Enter a description for template values. ") & "|"
        cmdok.Tag = cmdok.Tag & "|" & I18N(104, "Select to add a panel template entry. ") & "|"
        cmdcancel.Tag = cmdcancel.Tag & "|" & I18N(105, "Select to exit panel template entry screen. ") & "|"


ExitLine:
        Exit Sub
ErrorHandler:

        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "TemplateAddForm_Load")
        End Select
        Resume ExitLine
    End Sub

    Private Sub frmTemplateAdd_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' An empty Tag means neither OK nor Cancel closed the form, so this close counts as a
        ' cancel. The Cancel value is written back unchanged, so closing is never blocked.
        If Me.Tag = "" Then
            g_blnCancelPressed = True
        End If

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmTemplateAdd_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Shuts down the help viewer started in Load, then disposes the form so it cannot be shown
        ' again.
        HelpViewer_ShutDown()

        Me.Dispose()
    End Sub

    Private Sub TxtPanelDescrpt_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtPanelDescrpt.KeyPress
        ' Apostrophes are always dropped. In ID mode the key is uppercased and only digits,
        ' backspace (8) and code 22 (Ctrl+V) pass.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = Asc("'") Then
            KeyAscii = 0
        End If

        If g_IsTemplateID = True Then
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
            If Not ((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = 8 Or KeyAscii = 22) Then
                KeyAscii = 0
            End If
        End If

        ' A code of 0 becomes a null character and is marked handled, so the key never reaches the
        ' text box.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub TxtTmpID_KeyPress(ByVal sender As System.Object, ByVal EventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtTmpdesc.KeyPress
        ' The description box blocks only apostrophes; every other key passes unchanged.
        Dim KeyAscii As Short = Asc(EventArgs.KeyChar)
        If KeyAscii = Asc("'") Then
            KeyAscii = 0
        End If
        EventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            EventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Recurses through container controls and assigns help only to leaf controls. A container's
    ''' own entry is never read, and a leaf without a matching node or HelpTopicID is skipped.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As Control)
        Dim i As Integer
        Dim node As Xml.XmlNode
        Dim HelpTopicID As String

        For i = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                node = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If node Is Nothing Then Continue For
                If node.Attributes("HelpTopicID") Is Nothing Then Continue For
                HelpTopicID = node.Attributes("HelpTopicID").Value
                If HelpTopicID Is Nothing Then Continue For
                Me.HelpProvider1.SetHelpKeyword(ctrl.Controls(i), HelpTopicID)
                Me.HelpProvider1.SetHelpNavigator(ctrl.Controls(i), Windows.Forms.HelpNavigator.TopicId)
            End If
        Next
    End Sub


End Class
