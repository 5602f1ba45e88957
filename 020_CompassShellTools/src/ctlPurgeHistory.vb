' A Windows Forms user control that purges subscriber history older than a chosen cutoff, either
' for one receiver group and account or for every account at the station. The purge click handler
' turns the selected date-range option into an OLE Automation date and validates the receiver and
' account text in single-account mode, with a stricter format check when g_IsPAC is set. It then
' calls the purge on a subscriber loaded through the session stored by SetSession, or on a station
' object, and maps the returned status code to a message. The initialization routine loads
' localized strings and attaches help topics from an XML file to the control and its leaf child
' controls.
Option Strict Off
Option Explicit On
Imports System.Xml
<System.Runtime.InteropServices.ProgId("ctlPurgeHistory_NET.ctlPurgeHistory")> Public Class ctlPurgeHistory
	Inherits System.Windows.Forms.UserControl
	'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFC8D8-EA3E-46DD-B2CB-A9D17F8A3D46"'
	Dim mCancel As Short
	
	''' <summary>
	''' Raised with Nothing as its EventArgs when the close button shows one of its localized Close
	''' captions, so the host can remove the control.
	''' </summary>
	Public Event closecontrol(ByVal Sender As Object, ByVal e As System.EventArgs)
	
	Private mCurrentSession As SessionServer.clsSession
	Private mobjCompassErrRes As New CompassErrorsDNET.clsAppError
	Private strResInfo As String
	''' <summary>
	''' Message box title, filled from localized string 41 during initialization; it stays empty
	''' until then.
	''' </summary>
	Dim DOWNLOAD_CAPTION As String
    Dim IsInitializing As Boolean = True
    ''' <summary>
    ''' Help mapping document, filled during initialization only when the help XML file exists.
    ''' </summary>
    Dim xmlDoc As XmlDocument = New XmlDocument
	
    ''' <summary>
    ''' Public flag set by the host; it switches on the 11-character receiver limit in
    ''' setRcvrgrpLngth and the AA-BBB-CCCC check during a purge.
    ''' </summary>
    Public g_IsPAC As Boolean
	
	''' <summary>
	''' Only raises the limit, so the flag must be set before calling; with the flag False the
	''' existing MaxLength is left as it is.
	''' </summary>
	Public Sub setRcvrgrpLngth()
		If g_IsPAC = True Then
			txtReceiver.MaxLength = 11
		End If
	End Sub
    ''' <summary>
    ''' Returns True only when the text has at least 11 characters and has '-' at indexes 2 and 6,
    ''' for example "01-234-5678". "012-34-5678" fails because index 2 holds '2', and each failure
    ''' shows its own message. Any runtime error jumps to the empty handler and returns the default
    ''' False.
    ''' </summary>
    Private Function PAC_Reciever_Validation(ByVal txtRcvrGroup As String) As Boolean
        On Error GoTo LAV_Err

        ImportExportReceiverGroup.LogTraceInfo(0, Me.Name & "->Frmcustad.vb->PAC_Reciever_Validation", "Function ENTRY")

        If txtRcvrGroup.Length < 11 Then
            MsgBox("Receiver group length is not equal to 11" & vbNewLine & "Receiver Field should be in AA-BBB-CCCC Format" & vbNewLine & "AA = Primary Subsystem " & vbNewLine & "BBB = Primary Group" & vbNewLine & "CCCC = Primary Subscriber ID", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            PAC_Reciever_Validation = False
        Else
            Dim Found As Boolean
            Found = False
            ' Both Substring calls are in range here because the length check above has already
            ' ensured at least 11 characters.
            If txtRcvrGroup.Substring(2, 1).ToString <> "-" Or txtRcvrGroup.Substring(6, 1).ToString <> "-" Then
                MsgBox("Receiver Field should be in AA-BBB-CCCC Format" & vbNewLine & "AA = Primary Subsystem " & vbNewLine & "BBB = Primary Group" & vbNewLine & "CCCC = Primary Subscriber ID", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                PAC_Reciever_Validation = False
            Else
                PAC_Reciever_Validation = True
            End If

        End If

        ImportExportReceiverGroup.LogTraceInfo(0, "GUIsubscriberTools->Frmcustad.vb->PAC_Reciever_Validation", "Function EXIT")

        Exit Function
LAV_Err:

    End Function
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		' Compares the caption with three localized Close forms; any other caption only sets
		' mCancel and does not close.
		If cmdClose.Text = I18N(35, "Close") Or cmdClose.Text = I18N(42, "&Close") Or cmdClose.Text = "&" & I18N(35, "Close") Then
			
			RaiseEvent closecontrol(Me, Nothing)
		Else
			mCancel = True
		End If
	End Sub
	
	''' <summary>
	''' Any keypress moves focus to the first receiver option; the character itself passes through
	''' unless it is NUL.
	''' </summary>
	Private Sub cmdClose_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdClose.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		_optReceiverAccount_0.Focus()
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub cmdClose_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Leave
		_optReceiverAccount_0.Focus()
	End Sub
	
	Private Sub cmdPurgeHistory_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPurgeHistory.Click
		On Error GoTo Err_Handler
		
		Dim lngStatus As Double
		Dim strAcct As String
		Dim oStation As CompassStationServer.clsStation
		Dim objSubscriber As PanelServer.clsSubscriber
        Dim oSubscriber As PanelServer.clsSubscriber
		Dim lngRetVal As Integer
		Dim strSubGrp As String
		Dim iRetVal As Integer
		Dim dateVal As Date
		
		pnlStatus.Refresh()
		
		' With neither option 1 nor option 2 checked, for example option 4, lngStatus stays 0 and
		' that value is passed as the cutoff.
		If _optDateRange_1.Checked Then
			dateVal = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -6, Now)
			lngStatus = dateVal.ToOADate
		ElseIf _optDateRange_2.Checked Then 
			dateVal = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -12, Now)
			lngStatus = dateVal.ToOADate
		End If
		
		' Single-account mode: receiver, then format, then account, then subscriber lookup, each
		' failure leaving through Exit_Handler before anything is deleted.
		If _optReceiverAccount_1.Checked Then
			
			strSubGrp = Trim(txtReceiver.Text)
			If Len(strSubGrp) = 0 Then
				strResInfo = mobjCompassErrRes.Description(641)
				MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
				txtReceiver.Focus()
				GoTo Exit_Handler
			End If
			
			' AndAlso keeps the format check and its message from running unless the flag is set.
			' The untrimmed text is checked, not strSubGrp.
			If g_IsPAC AndAlso PAC_Reciever_Validation(txtReceiver.Text) = False Then
				GoTo Exit_Handler
			End If
			strAcct = Trim(txtAccount.Text)
			If Len(strAcct) = 0 Then
				strResInfo = mobjCompassErrRes.Description(642)
				MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
				txtAccount.Focus()
				GoTo Exit_Handler
			End If
			objSubscriber = New PanelServer.clsSubscriber
			'UPGRADE_WARNING: Couldn't resolve default property of object mCurrentSession. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			lngRetVal = objSubscriber.Load(mCurrentSession, 0, strSubGrp, strAcct)
			If lngRetVal <= 0 Then
				strResInfo = mobjCompassErrRes.Description(643)
				MsgBox(strResInfo & Chr(13) & strSubGrp & "-" & strAcct, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
				GoTo Exit_Handler
			End If
			
			' disable the purge button and the date range before history deletion starts
			cmdPurgeHistory.Enabled = False
			frmDateRange.Enabled = False
			
			lngRetVal = objSubscriber.PurgeAccountHistory(lngStatus)
			
			' Re-enabled as soon as the call returns; Exit_Handler repeats this for the early-exit
			' paths.
			cmdPurgeHistory.Enabled = True
			frmDateRange.Enabled = True
			' 709 means nothing was old enough to delete and -1 means deletion succeeded; any
			' other value falls through to the generic failure check below.
			If lngRetVal = 709 Then
				MsgBox(I18N(43, "No records found in History database"), MsgBoxStyle.Critical, I18N(44, "Purge History"))
				GoTo Exit_Handler
			End If
			If lngRetVal = -1 Then
				MsgBox(I18N(45, "Records are deleted "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			End If
			If Not objSubscriber Is Nothing Then
				objSubscriber = Nothing
			End If
		Else
			oStation = New CompassStationServer.clsStation
			
			lngRetVal = oStation.PurgeAllAccountHistory(lngStatus)
			If lngRetVal = 709 Then
				MsgBox(I18N(43, "No records found in History database"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
				GoTo Exit_Handler
			End If
			If lngRetVal = -1 Then
				MsgBox(I18N(45, "Records are deleted "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			End If
		End If
		' Under Option Strict Off, Not is bitwise on the Integer. A value of -1 gives 0, so no
		' message appears, while 0 gives -1 and 5 gives -6, both non-zero, so message 644 is
		' shown.
		If Not lngRetVal Then
			strResInfo = mobjCompassErrRes.Description(644)
			
			MsgBox(strResInfo, MsgBoxStyle.Critical, "PurgeHistory")
		End If
		
		pnlStatus.Refresh()
		
' Common exit for success, validation failures and handled errors; it restores the enabled state
' of both frames and the button and clears mCancel.
Exit_Handler:
		pnlStatus.ForeColor = System.Drawing.ColorTranslator.FromOle(0)
		mCancel = 0
		frmReceiverAccount.Enabled = True
		cmdPurgeHistory.Enabled = True
		frmDateRange.Enabled = True
		Exit Sub
		
' Error 709 raised inside a purge call gets the same no-records message as the 709 return code;
' any other error shows its number and text, then exits normally.
Err_Handler: 
		Select Case Err.Number
            Case 709
                MsgBox(I18N(43, "No records found in History database"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, I18N(44, DOWNLOAD_CAPTION))
            Case Else
                MsgBox("Error Line: " & Erl() & Chr(13) & Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, I18N(44, DOWNLOAD_CAPTION))
        End Select
        Resume Exit_Handler
        Resume
	End Sub
	
	Private Sub Command1_Click()
		
	End Sub
	
	''' <summary>
	''' Shared handler for all receiver options. All-accounts mode disables the text boxes and
	''' option 4, and moves a checked option 4 to the six-month option so no disabled choice stays
	''' selected.
	''' </summary>
	Private Sub optReceiverAccount_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optReceiverAccount.CheckedChanged, _optReceiverAccount_0.CheckedChanged, _optReceiverAccount_1.CheckedChanged
		If _optReceiverAccount_0.Checked = True Then
			txtReceiver.Enabled = False
			txtAccount.Enabled = False
			_optDateRange_4.Enabled = False
			If _optDateRange_4.Checked Then
				_optDateRange_1.Checked = True
			End If
		ElseIf _optReceiverAccount_1.Checked = True Then 
			txtReceiver.Enabled = True
			txtAccount.Enabled = True
			_optDateRange_4.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Selects the whole text on entry by using MaxLength (10, set at initialization) as the
	''' selection length.
	''' </summary>
	Private Sub txtAccount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAccount.Enter
		txtAccount.SelectionStart = 0
		txtAccount.SelectionLength = txtAccount.MaxLength
	End Sub
	
	''' <summary>
	''' Upper-cases each key, then accepts only digits, B through F, backspace (8) and Ctrl+V (22).
	''' For example 'c' becomes 'C' and is kept, while 'a' becomes 'A' and is dropped because the
	''' range starts at B. Rejected keys become NUL and are marked handled.
	''' </summary>
	Private Sub txtAccount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAccount.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If Not ((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or (KeyAscii >= Asc("B") And KeyAscii <= Asc("F")) Or KeyAscii = 8 Or KeyAscii = 22) Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReceiver.Enter
        txtReceiver.SelectionStart = 0
        txtReceiver.SelectionLength = txtReceiver.MaxLength
    End Sub

    ''' <summary>
    ''' Only the apostrophe (39) is blocked here; every other character, including lowercase, passes
    ''' through unchanged.
    ''' </summary>
    Private Sub txtReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtReceiver.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Public Sub show()

    End Sub

    ''' <summary>
    ''' Matches the property name case-insensitively and copies the control's BackColor to the
    ''' elastic container.
    ''' </summary>
    Private Sub UserControl_AmbientChanged(ByRef PropertyName As String)
        If UCase(PropertyName) = "BACKCOLOR" Then
            vsePurgeHistory.BackColor = Me.BackColor
        End If

    End Sub

	Private Sub UserControl_Done()
		
		Dim close As Object = "close"
		
		MsgBox(I18N(40, "raising done event"))
	End Sub
	
	''' <summary>
	''' The caption is loaded first because the message boxes use it as their title. SetI8NModule
	''' must come before LoadInitStringsForUserControl so the strings resolve against the right
	''' module.
	''' </summary>
	Private Sub UserControl_Initialize()
		
        DOWNLOAD_CAPTION = I18N(41, "Compass 2.0 Windows Downloader")
        Internationalization.SetI8NModule("Shell32", "CompassShellTools")

        Internationalization.LoadInitStringsForUserControl(Name, Controls, False)

        txtAccount.MaxLength = 10
        txtAccount.Text = ""
        mCancel = 0
        vsePurgeHistory.Refresh()
        Dim ctl As Control
        For Each ctl In Me.Controls
            Dim s As String = TypeName(ctl)
            Select Case LCase(s)
                Case "commandbutton"
                Case "listview", "form", "frame", "vscrollbar", "listbox", "vselastic", "panel", "tdbgrid", "optionbutton", "textbox"
                Case Else
            End Select

        Next

        ' Reads the help folder from the ini key helpfileinfo/helpfilepath, with a fallback when
        ' it is absent; the .chm and the mapping XML are both taken from this folder.
        Dim oConfig As New SystemUtilityDNET.clsIniFile()
        Dim strHelpFilePath As String = oConfig.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        Me.HelpProvider1.HelpNamespace = strHelpFilePath + "\Compass20Help.chm"
        ' Clearing the resolver stops the load from fetching external DTDs or entities referenced
        ' by the file.
        xmlDoc.XmlResolver = Nothing
        ' This runs from the constructor, so a malformed help XML raises while the control is
        ' being created; a missing one is skipped.
        If System.IO.File.Exists(strHelpFilePath + "\compass2Help.xml") Then xmlDoc.Load(strHelpFilePath + "\compass2Help.xml")
        ' When the file was absent the document is empty, so this returns Nothing and no help is
        ' attached.
        Dim parentFormNode As XmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" + Me.Name + "']")
        If (parentFormNode Is Nothing) Then
            Exit Sub
        End If
        Dim strHelpTopicId As String = Nothing
        If parentFormNode.Attributes("HelpTopicID") IsNot Nothing Then
            strHelpTopicId = parentFormNode.Attributes("HelpTopicID").Value
        End If
        If (strHelpTopicId IsNot Nothing) Then
            Me.HelpProvider1.SetHelpKeyword(Me, strHelpTopicId)
            Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        End If
        ApplyHelpID(parentFormNode, Me)

    End Sub
	
    ''' <summary>
    ''' Keeps the caller's session reference; the single-account purge passes it to the subscriber
    ''' Load, so this must run before that purge.
    ''' </summary>
    Public Sub SetSession(ByRef CurrentSession As SessionServer.clsSession)

        mCurrentSession = CurrentSession

    End Sub
	
	'UPGRADE_WARNING: Event ctlPurgeHistory.Resize may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Sub ctlPurgeHistory_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        vsePurgeHistory.Refresh()

    End Sub

    ''' <summary>
    ''' Codes 100 to 1100 are looked up in the error resource and shown with the source appended.
    ''' Other non-zero codes append the source to the caller's description, which is ByRef, so the
    ''' caller sees the change. Code 0 shows nothing, and a lookup that raises 326 falls back to the
    ''' description.
    ''' </summary>
    Private Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)
        Dim strErrMessage As String

        On Error GoTo DisplayError_Err

        If lErrNumber >= 100 And lErrNumber <= 1100 Then
            strErrMessage = mobjCompassErrRes.Description(lErrNumber)
            strErrMessage = strErrMessage & Chr(13) & strErrSource
            MsgBox(strErrMessage, MsgBoxStyle.Exclamation, "")
        Else
            If lErrNumber <> 0 Then
                GoTo HandleDisplayError
            End If
        End If

        Exit Sub

HandleDisplayError:
        strErrDescription = strErrDescription & Chr(13) & strErrSource
        MsgBox(strErrDescription, MsgBoxStyle.Critical, "")

        Exit Sub

DisplayError_Err:
        Select Case Err.Number
            Case 326
                GoTo HandleDisplayError
            Case Else
                MsgBox(Err.Description, MsgBoxStyle.Critical, "")
        End Select
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first. Only controls without children are matched by Name
    ''' against Control entries under the parent node and given a TopicId help keyword; containers
    ''' themselves never receive one.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As XmlNode, ByVal ctrl As Control)
        Dim iLoop As Integer = 0
        For iLoop = 0 To ctrl.Controls.Count - 1
            If (ctrl.Controls(iLoop).Controls.Count > 0) Then
                ApplyHelpID(parentFormNode, CType(ctrl.Controls(iLoop), Control))
            Else

                Dim childNode As XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" + ctrl.Controls(iLoop).Name + "']")
                If (childNode Is Nothing) Then
                    Continue For
                End If

                If childNode.Attributes("HelpTopicID") Is Nothing Then
                    Continue For
                End If
                Dim strHelpTopicId As String = childNode.Attributes("HelpTopicID").Value
                If (strHelpTopicId Is Nothing) Then
                    Continue For
                End If

                Me.HelpProvider1.SetHelpKeyword(CType(ctrl.Controls(iLoop), Control), strHelpTopicId)
                Me.HelpProvider1.SetHelpNavigator(CType(ctrl.Controls(iLoop), Control), System.Windows.Forms.HelpNavigator.TopicId)
            End If


        Next iLoop

    End Sub

End Class
