' Hosts a two-box form for renaming a receiver group across all records. Both buttons first run
' check_valid_data, then check_no_conflict: Check Conflicts passes -1 so results are only
' reported, while Rename passes 0 so the user confirms with OK/Cancel before
' GloballyRenameReceiverGroup runs. The station object is created on first use, shared by the
' counting and renaming calls, and dropped when Close raises closecontrol. Setup loads translated
' captions and maps help topics to controls from an XML file beside the help file. Trapped errors
' go to DisplayErrorMsg, which turns resource-range numbers into text.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
<System.Runtime.InteropServices.ProgId("ctlRenameReceiverGrp_NET.ctlRenameReceiverGrp")> Partial Public Class ctlRenameReceiverGrp
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised only by cmdClose_Click, with Nothing as the event args, after the station reference
    ''' has been dropped.
    ''' </summary>
    Public Event closecontrol(ByVal Sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Created on demand by check_no_conflict or cmdRenameReceiver_Click and set to Nothing on
    ''' close, so a single instance serves both counting and renaming until the control is closed.
    ''' </summary>
    Private mStation As CompassStationServer.clsStation
    Private mCurrentSession As SessionServer.clsSession
    ''' <summary>
    ''' Stays empty when the help XML file is missing, in which case the lookup in
    ''' UserControl_Initialize finds no node and help setup stops.
    ''' </summary>
    Dim xmlDoc As New Xml.XmlDocument
    ''' <summary>
    ''' Resource lookup by number, used for texts 645 and 646 and for error numbers 100 to 1100 in
    ''' DisplayErrorMsg.
    ''' </summary>
    Dim mobjCompassErrRes As New CompassErrorsDNET.clsAppError
    ''' <summary>
    ''' Set by InitLanguageStrings and used as the title of every message box here; it stays unset
    ''' if that lookup fails.
    ''' </summary>
    Dim DOWNLOAD_CAPTION As String
    Dim strResInfo As String

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must follow InitializeComponent, because it walks Me.Controls and uses HelpProvider1,
        ' both created by the designer code.
        UserControl_Initialize()
    End Sub

    Sub SetSession(ByRef CurrentSession As SessionServer.clsSession)

        mCurrentSession = CurrentSession

    End Sub

    ''' <summary>
    ''' Returns -1 to let the caller continue and 0 to stop; callers test it with Not, which only
    ''' works for these two values. Early exits (group missing, trapped error) leave the default 0.
    ''' A nonzero show_no_conflict means report-only mode.
    ''' </summary>
    Private Function check_no_conflict(ByVal old_receiver As String, ByVal new_receiver As String, ByRef show_no_conflict As Short) As Short

        On Error GoTo check_no_conflict_Error

        Dim conflicts As Integer
        Dim no_conflicts As Integer
        Dim message_Renamed As String
        Dim temp_msg As String
        Dim answer As Short
        Dim i As Short
        Dim strmsg As String

        Dim lObj As New DBPanelServerDNET.DBStation

        With lObj
            ' A result of 0 means the old group was not found, so the function returns 0 without
            ' counting conflicts.
            i = .IsRcvrGroupExists(old_receiver)
            If (i = 0) Then
                strmsg = Internationalization.I18N(67, "Receiver Group ") & old_receiver & Internationalization.I18N(68, " does not exist! ") & vbCrLf & Internationalization.I18N(69, "Please specify a valid Receiver Group!")
                MsgBox(strmsg, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                GoTo check_no_conflict_exit
            End If
        End With

        If mStation Is Nothing Then
            mStation = New CompassStationServer.clsStation
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Any nonzero count is treated as True by the If below, through late conversion under
        ' Option Strict Off.
        conflicts = Me.mStation.CountReceiverGroupConflicts(old_receiver, new_receiver)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        If conflicts Then

            ' The box is enabled only after an earlier conflict warning, so a ticked and enabled
            ' box means the user chose to rename the records that can change.
            If chkConflict.Checked = True And chkConflict.Enabled = True Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                no_conflicts = Me.mStation.CountReceiverGroupNOConflicts(old_receiver, new_receiver)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                ' The four placeholders take the old group, the new group, a line break, and the
                ' conflict count.
                Internationalization.Sprintf(message_Renamed, Internationalization.I18N(70, "Changing receiver group from '%s' to  '%s'%s will result in %s conflicting records, which can not be changed !"), old_receiver, new_receiver, Chr(13), CStr(conflicts))

                ' With no records left to change there is nothing to rename, so the result is 0 in
                ' both modes.
                If no_conflicts = 0 Then
                    message_Renamed = message_Renamed & vbCr & vbCr & Internationalization.I18N(71, "There are no other accounts to be changed !")
                    MsgBox(message_Renamed, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    check_no_conflict = 0
                Else
                    Internationalization.Sprintf(temp_msg, Internationalization.I18N(72, "The other %s records with receiver group = '%s' can be changed to receiver group '%s'"), CStr(no_conflicts), old_receiver, new_receiver)

                    message_Renamed = message_Renamed & vbCr & vbCr & temp_msg
                    ' In report-only mode the message is just shown and the result stays 0, which
                    ' ends the Check Conflicts click.
                    If show_no_conflict Then
                        MsgBox(message_Renamed, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    Else
                        Me.strResInfo = Me.mobjCompassErrRes.Description(645)

                        answer = MsgBox(message_Renamed & vbCr & vbCr & Me.strResInfo, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, DOWNLOAD_CAPTION)
                        ' Example: 3 conflicts and 10 other records; the message says 3 cannot
                        ' change and 10 can, OK returns -1 so the rename goes ahead, Cancel
                        ' returns 0.
                        If answer = MsgBoxResult.Cancel Then
                            check_no_conflict = 0
                        Else
                            check_no_conflict = -1
                        End If
                    End If
                End If
            Else

                ' Conflicts exist but the user has not opted in: warn, return 0, and enable the
                ' box so a later attempt can go past the conflicts.
                check_no_conflict = 0

                Internationalization.Sprintf(temp_msg, Internationalization.I18N(73, "Changing reciever group from '%s'  to '%s'%s would result in %s conflicting records !"), old_receiver, new_receiver, Chr(13), CStr(conflicts))
                MsgBox(temp_msg, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                chkConflict.Enabled = True
            End If

        Else
            ' No conflicts means nothing to override, so the box is cleared and disabled; this
            ' returns -1 in both modes, and in report mode also shows the all-clear text.
            check_no_conflict = -1

            chkConflict.Checked = False
            chkConflict.Enabled = False
            Me.chkConflict.Refresh()

            If show_no_conflict Then
                Me.strResInfo = Me.mobjCompassErrRes.Description(646)
                MsgBox(Me.strResInfo & "'" & old_receiver & "'" & vbCr & Internationalization.I18N(74, "to") & "'" & new_receiver & "'", MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            End If
        End If

' Both the normal path and the error path end here; the cursor reset covers an error raised while
' the wait cursor is showing.
check_no_conflict_exit:

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Function

check_no_conflict_Error:

        DisplayErrorMsg(Err.Number, Err.Description, "check_no_conflict")
        Resume check_no_conflict_exit

    End Function

    ''' <summary>
    ''' Returns -1 only when both trimmed names are non-empty and differ; otherwise it shows why and
    ''' moves focus to the box to fix. Names that differ only by outer spaces count as the same.
    ''' </summary>
    Private Function check_valid_data(ByVal old_receiver As String, ByVal new_receiver As String) As Short
        On Error GoTo check_valid_data_Error

        ' Local -1/0 constants match the Short results that callers test with Not.
        Const [TRUE] As Short = -1
        Const [FALSE] As Short = 0
        Dim old_len As Integer
        Dim new_len As Integer

        check_valid_data = [FALSE]
        old_len = Len(Trim(old_receiver))
        new_len = Len(Trim(new_receiver))

        If old_len = 0 And new_len = 0 Then
            MsgBox(Internationalization.I18N(75, "Please Enter Valid Old/New Receiver groups !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Me._txtReceiver_0.Focus()
        ElseIf old_len = 0 Then
            MsgBox(Internationalization.I18N(76, "Please Enter Valid Old Receiver group !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Me._txtReceiver_0.Focus()
        ElseIf new_len = 0 Then
            MsgBox(Internationalization.I18N(77, "Please Enter Valid New Receiver group !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Me._txtReceiver_1.Focus()
        ElseIf Trim(new_receiver) = Trim(old_receiver) Then
            check_valid_data = [FALSE]
            MsgBox(Internationalization.I18N(78, "New Receiver group is same as Old receiver group!") & vbCrLf & Internationalization.I18N(79, "Please enter a different New Receiver group !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            _txtReceiver_1.Focus()
        Else
            check_valid_data = [TRUE]
        End If

check_valid_data_Exit:
        Exit Function

check_valid_data_Error:

        ' Errors here are shown raw rather than through DisplayErrorMsg, and the result stays the
        ' FALSE set above.
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "check_valid_data")
        Resume check_valid_data_Exit
    End Function

    Private Sub cmdCheckConflicts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheckConflicts.Click

        On Error GoTo cmdCheckConflicts_Error

        Dim old_receiver As String
        Dim new_receiver As String

        old_receiver = Trim(Me._txtReceiver_0.Text)
        new_receiver = Trim(_txtReceiver_1.Text)

        If Not check_valid_data(old_receiver, new_receiver) Then Exit Sub
        ' The -1 flag selects report-only mode; either result ends the Sub, so the check never
        ' leads to a rename.
        If Not check_no_conflict(old_receiver, new_receiver, -1) Then Exit Sub

cmdCheckConflicts_Exit:

        Exit Sub

cmdCheckConflicts_Error:

        DisplayErrorMsg(Err.Number, Err.Description, "cmdCheckConflicts_Click")
        Resume cmdCheckConflicts_Exit

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click


        ' Drops the station so the next check or rename after reopening builds a new one.
        If Not mStation Is Nothing Then
            mStation = Nothing
        End If
        RaiseEvent closecontrol(Me, Nothing)


    End Sub

    ''' <summary>
    ''' Moves focus back to the old-group box; the key is written back unchanged and only a NUL
    ''' character is marked handled.
    ''' </summary>
    Private Sub cmdClose_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdClose.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        _txtReceiver_0.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps focus cycling back to the old-group box when the Close button loses it.
    ''' </summary>
    Private Sub cmdClose_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Leave
        _txtReceiver_0.Focus()
    End Sub

    Private Sub cmdRenameReceiver_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRenameReceiver.Click

        On Error GoTo cmdRenameReceiver_Error
        Dim old_receiver As String
        Dim new_receiver As String
        Dim err_code As Integer
        Dim temp As String

        old_receiver = Trim(_txtReceiver_0.Text)
        new_receiver = Trim(_txtReceiver_1.Text)

        If Not check_valid_data(old_receiver, new_receiver) Then Exit Sub
        If Not check_no_conflict(old_receiver, new_receiver, 0) Then Exit Sub

        ' Guard for the case where check_no_conflict returned -1 without needing the station.
        If mStation Is Nothing Then
            mStation = New CompassStationServer.clsStation
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor 'Show the mouse pointer as busy
        err_code = Me.mStation.GloballyRenameReceiverGroup(old_receiver, new_receiver)
        ' A nonzero code is raised as an error so the handler shows it through DisplayErrorMsg and
        ' the success message is skipped; codes from 100 to 1100 get resource text there.
        If err_code <> 0 Then Err.Raise(err_code)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default 'Reset the mouse pointer

        Internationalization.Sprintf(temp, Internationalization.I18N(80, "Receiver Group %s changed to %s"), old_receiver, new_receiver)
        MsgBox(temp, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)

cmdRenameReceiver_Exit:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

cmdRenameReceiver_Error:

        DisplayErrorMsg(Err.Number, Err.Description, "cmdRenameReceiver_Click")
        Resume cmdRenameReceiver_Exit

    End Sub

    Private Sub Form_Load()

        InitLanguageStrings()

    End Sub

    ''' <summary>
    ''' Shared by both group boxes; the sender replaces the new TextBox at once, and selecting from
    ''' position 0 lets typing overwrite the first six characters.
    ''' </summary>
    Private Sub txtReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtReceiver_1.Enter, _txtReceiver_0.Enter
        Dim txt As New TextBox
        txt = eventSender
        txt.SelectionStart = 0
        txt.SelectionLength = 6
    End Sub

    Private Sub txtReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _txtReceiver_1.KeyPress, _txtReceiver_0.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' 39 is the apostrophe; setting it to 0 makes the check below mark the key handled, so it
        ' never reaches the box.
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Numbers 100 to 1100 are replaced by resource text followed by the source name, 0 shows
    ''' nothing, and any other number shows the passed description plus source. Example: 645 shows
    ''' resource text 645, a line break, then the routine name.
    ''' </summary>
    Private Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)
        'DISPLAYS ERROR NUMBER AND DESCRIPTION OF ANY ERRORS TRAPPED BY VISUAL BASIC ON ERROR TRAP.
        'PASSED PARAMETERS ARE - ERROR NUMBER, DESCRIPTION AND SOURCE.
        'FOR A STANDARD VB ERROR - DESCRIPTION AND ERROR NUMBER ARE RECEIVED AND DISPLAYED.
        'FOR AN OBJECT ERROR - A USER DEFINED ERROR RESOURCE STR NUMBER CAN BE PASSED IN ERROR EXCEPTION HANDLING.
        'THIS RESOURCE STR DESCRIPTION IS POPUATED IN THE DESCRIPTION STR OF ERROR OBJECT AND RECIEVED HERE.

        Dim strErrageDescription As String
        On Error GoTo DSPLERR

        If (lErrNumber >= 100) And (lErrNumber <= 1100) Then
            strErrageDescription = mobjCompassErrRes.Description(lErrNumber)
            strErrageDescription = strErrageDescription & Chr(13) & strErrSource
            MsgBox(strErrageDescription, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
        ElseIf lErrNumber = 0 Then
            '* display blank - no message
        Else
DSPLDEFAULT:
            strErrDescription = strErrDescription & Chr(13) & strErrSource
            MsgBox(strErrDescription, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If

DSPLEXIT:
        Exit Sub
DSPLERR:
        ' Error 326 raised during the resource lookup falls back to the passed description; any
        ' other error shows only its own text.
        Select Case Err.Number
            Case 326
                GoTo DSPLDEFAULT
            Case Else
                MsgBox(Err.Description, MsgBoxStyle.Critical)
        End Select
    End Sub
    ''' <summary>
    ''' Any failure is ignored and leaves DOWNLOAD_CAPTION unset, so later message boxes get no
    ''' custom title.
    ''' </summary>
    Sub InitLanguageStrings()
        On Error GoTo InitLanguageStrings_Error

        DOWNLOAD_CAPTION = Internationalization.I18N(41, "Compass 2.0 Windows Downloader")

InitLanguageStrings_Exit:
        Exit Sub

InitLanguageStrings_Error:

        GoTo InitLanguageStrings_Exit

    End Sub

    Private Sub txtReceiver_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
    End Sub


    ''' <summary>
    ''' Order matters: the caption and translation module are set before control texts are loaded,
    ''' and the help file path is read from the ini file, defaulting to c:\compass, before the XML
    ''' mapping is applied.
    ''' </summary>
    Private Sub UserControl_Initialize()
        InitLanguageStrings()

        Dim lControl As Control
        Dim lname As String

        SetI8NModule("Shell32", "CompassShellTools")

        'attach static text controls 
        LoadInitStringsForUserControl(Me.Name, Me.Controls)


        For Each lControl In Me.Controls
            lname = TypeName(lControl)
            Select Case LCase(lname)
                Case "commandbutton", "listview", "form", "frame", "vscrollbar", "listbox", "vselastic", "panel", "tdbgrid", "optionbutton", "textbox"

            End Select
        Next

        '   set up help file
        Dim osystem As New SystemUtilityDNET.clsIniFile
        ' The chm and xml help files are both expected in this folder. A missing xml file is
        ' skipped.
        Dim lpath As String = osystem.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        Me.HelpProvider1.HelpNamespace = lpath & "\Compass20Help.chm"

        ' Load the document.
        If System.IO.File.Exists(lpath & "\compass2Help.xml") Then xmlDoc.Load(lpath & "\compass2Help.xml")

        'set the help id for each control
        Dim parentFormNode As Xml.XmlNode
        ' Finds this control's entry by its Name; with no entry, or no XML loaded, no help topics
        ' are assigned.
        parentFormNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
        If parentFormNode Is Nothing Then Exit Sub
        Dim HelpTopic As String
        ' The form-level topic is optional; when present, pressing help on the control opens that
        ' topic id in the chm.
        HelpTopic = If(parentFormNode.Attributes("HelpTopicID") Is Nothing, Nothing, parentFormNode.Attributes("HelpTopicID").Value)
        If Not HelpTopic Is Nothing Then
            Me.HelpProvider1.SetHelpKeyword(Me, HelpTopic)
            Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
        End If
        ApplyHelpID(parentFormNode, Me)

    End Sub

    ''' <summary>
    ''' Walks the control tree recursively: a control with children is only descended into and never
    ''' gets its own topic, while each leaf is looked up by Name under the form's node. Example: a
    ''' panel holding a text box gives the text box a topic but not the panel.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As Control)
        Dim s As Integer
        For s = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls.Item(s).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls.Item(s))
            Else
                Dim controlNode As Xml.XmlNode
                controlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls.Item(s).Name & "']")
                If controlNode Is Nothing Then Continue For
                ' Leaves with no matching node or no HelpTopicID attribute are skipped, not
                ' cleared.
                If controlNode.Attributes("HelpTopicID") Is Nothing Then Continue For
                Dim HelpTopic As String
                HelpTopic = controlNode.Attributes("HelpTopicID").Value
                If HelpTopic Is Nothing Then Continue For
                Me.HelpProvider1.SetHelpKeyword(ctrl.Controls.Item(s), HelpTopic)
                Me.HelpProvider1.SetHelpNavigator(ctrl.Controls.Item(s), HelpNavigator.TopicId)
            End If

        Next



    End Sub


End Class
