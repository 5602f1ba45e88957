' Provides a user control that purges stored event logs through a PanelServer subscriber object,
' either for one receiver group and account pair or for all accounts, passing along a cutoff date
' taken from the date-range options. The host sets g_IsPAC (then calls setRcvrgrpLngth) and passes
' the session through SetSession before purging, because the single-account path loads the
' subscriber with that session. Key filters and the PAC format check gate the input to
' cmdPurgeEventLogs_Click, and the status codes the subscriber returns decide which message is
' shown. A setup routine localizes captions and maps help topics from an XML file onto the control
' and its children.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports CompassErrorsDNET
Imports CM3KUtilityComponents

Public Class ctlPurgeEventLogs
	''' <summary>
	''' Set to -1 when the Close button is pressed while its caption is not "Close", and reset to 0
	''' each time a purge click finishes.
	''' </summary>
	Dim mCancel As Short
	Public Event closecontrol(ByVal Sender As Object, ByVal e As System.EventArgs)
	Private mCurrentSession As SessionServer.clsSession
	''' <summary>
	''' Holds the help map loaded during initialization; it stays empty when the help XML file is
	''' absent.
	''' </summary>
	Private xmlDoc As New Xml.XmlDocument
	''' <summary>
	''' Turns numeric message identifiers such as 641, 642, 643 and 649 into the texts shown in
	''' message boxes.
	''' </summary>
	Dim mobjCompassErrRes As New clsAppError
    ''' <summary>
    ''' Filled during initialization; until then, message boxes that use it get no custom title.
    ''' </summary>
    Dim DOWNLOAD_CAPTION As String
    Dim strResInfo As String
    Dim IsInitializing As Boolean = True
    Public g_IsPAC As Boolean
	
	
	''' <summary>
	''' The caller must set g_IsPAC first; the limit of 11 fits the AA-BBB-CCCC receiver format, and
	''' otherwise the existing limit is kept.
	''' </summary>
	Public Sub setRcvrgrpLngth()

			If g_IsPAC Then
				txtReceiver.MaxLength = 11
			End If

	End Sub
	
	''' <summary>
	''' The input must be at least 11 characters, with dashes at zero-based indexes 2 and 6. For
	''' example, "12-345-6789" passes, while "123456789AB" fails the dash check; the other
	''' characters are not examined.
	''' </summary>
	Private Function PAC_Reciever_Validation(ByVal txtRcvrGroup As String) As Boolean
		' Any runtime error jumps to the handler and leaves the result at its default of False,
		' with no message.
		On Error GoTo ErrorHandler 'oct 3rd 2008,added
		Dim IsRcvrFormatOK As Boolean

		Dim iLogLevel As Integer = 0
		Dim strString1 As String = "GUIsubscriberTools->Frmcustad.vb->PAC_Reciever_Validation"
		Dim strMessage As String = "Function ENTRY"

		ImportExportReceiverGroup.LogTraceInfo(iLogLevel, strString1, strMessage)

		If (txtRcvrGroup.Length < 11) Then
			MsgBox("Receiver group length is not equal to 11" & vbCr & "Receiver Field should be in AA-BBB-CCCC Format" & vbCr & "AA = Primary Subsystem " & vbCr & "BBB = Primary Group" & vbCr & "CCCC = Primary Subscriber ID", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
			PAC_Reciever_Validation = False
		Else
			IsRcvrFormatOK = False
			If (Not (txtRcvrGroup.Substring(2, 1).ToString = "-")) Or (Not (txtRcvrGroup.Substring(6, 1).ToString = "-")) Then
				MsgBox("Receiver Field should be in AA-BBB-CCCC Format" & vbCr & "AA = Primary Subsystem " & vbCr & "BBB = Primary Group" & vbCr & "CCCC = Primary Subscriber ID", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
				PAC_Reciever_Validation = False
			Else
				PAC_Reciever_Validation = True
			End If
		End If
		iLogLevel = 0
        strMessage = "GUIsubscriberTools->Frmcustad.vb->PAC_Reciever_Validation"
        strString1 = "Function EXIT"

		ImportExportReceiverGroup.LogTraceInfo(iLogLevel, strMessage, strString1)
		
		Exit Function
ErrorHandler: 
		
	End Function
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		' The Close caption is compared with the localized "Close", both with and without the
		' accelerator ampersand; any other caption makes the button act as a cancel request
		' instead of closing.
		If (cmdClose.Text = Internationalization.I18N(35, "Close")) Or (cmdClose.Text = "&" & Internationalization.I18N(35, "Close")) Then
			RaiseEvent closecontrol(Me, Nothing)
		Else
			mCancel = -1
		End If
		
	End Sub
	
	Private Sub cmdClose_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmdClose.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Pressing a key on the Close button moves focus back to the all-accounts option; the key
		' character itself is passed on unchanged.
		Me._optReceiverAccount_0.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub cmdClose_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Leave
		' Leaving the Close button also sends focus to the all-accounts option.
		Me._optReceiverAccount_0.Focus()
	End Sub
	
	Private Sub cmdPurgeEventLogs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPurgeEventLogs.Click
        On Error GoTo ErrHandler
        Dim strAcctNo As String
		Dim dtLastReceived As Double
		Dim objSubscriber As PanelServer.clsSubscriber
        Dim strReceiverGroup As String
        Dim lStatus As Integer

        pnlStatus.Refresh()

		' A new subscriber is created for each click and dropped at ExitSub, so no subscriber
		' state carries over between purges.
		objSubscriber = New PanelServer.clsSubscriber
		
		' A cutoff of 0 is kept only when the first date option is chosen, and that option is
		' enabled only for a single account.
		dtLastReceived = 0
		If _optDateRange_1.Checked = True Then
			' The cutoff is sent as an OLE Automation date: a Double that counts days, with the
			' time of day as the fraction.
			dtLastReceived = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -6, Now).ToOADate
		ElseIf _optDateRange_2.Checked = True Then 
			dtLastReceived = DateAdd(Microsoft.VisualBasic.DateInterval.Month, -12, Now).ToOADate
		End If
		
		If _optReceiverAccount_1.Checked = True Then
			' The receiver and account values are checked in this order, and each empty value
			' stops the purge and puts focus on its box.
			strReceiverGroup = Trim(txtReceiver.Text)
			If Len(strReceiverGroup) = 0 Then
				strResInfo = mobjCompassErrRes.Description(641)
				MsgBox(strResInfo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
				txtReceiver.Focus()
				GoTo ExitSub
			End If
			
			If (g_IsPAC = True) Then
				' The PAC check receives the untrimmed text, while the load uses the trimmed
				' receiver group.
				If PAC_Reciever_Validation(txtReceiver.Text) = False Then
					GoTo ExitSub
				End If
			End If
			
			strAcctNo = Trim(txtAccount.Text)
			If Len(strAcctNo) = 0 Then
				strResInfo = mobjCompassErrRes.Description(642)
				MsgBox(strResInfo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
				txtAccount.Focus()
				GoTo ExitSub
			End If
			
			
			' A status of zero or less means no subscriber matched; the message then shows the
			' receiver group and account joined by a dash.
			lStatus = objSubscriber.Load(mCurrentSession, 0, strReceiverGroup, strAcctNo)
			If lStatus <= 0 Then
				strResInfo = mobjCompassErrRes.Description(643)
				MsgBox(strResInfo & vbCr & strReceiverGroup & "-" & strAcctNo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
				GoTo ExitSub
			End If


			lStatus = objSubscriber.PurgeAccountEventLog(dtLastReceived)
			' Status 709 means there was nothing to purge and -1 means deletion succeeded; any
			' other value falls through to the final status check.
			If lStatus = 709 Then
                MsgBox(Internationalization.I18N(36, "No records found in Download database"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Internationalization.I18N(37, "Purge EventLogs"))
				GoTo ExitSub
			ElseIf lStatus = -1 Then
                MsgBox(Internationalization.I18N(38, "Records are deleted"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)		
            End If
		Else
			'Purge Event Logs for all accounts

			Me.cmdPurgeEventLogs.Enabled = False
			Me.frmDateRange.Enabled = False
			lStatus = objSubscriber.PurgeAllAccountEventLogs(dtLastReceived)
			Me.cmdPurgeEventLogs.Enabled = True
			Me.frmDateRange.Enabled = True
			If lStatus = 709 Then
                MsgBox(Internationalization.I18N(36, "No records found in Download database"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Internationalization.I18N(37, "Purge EventLogs"))
				GoTo ExitSub
			ElseIf lStatus = -1 Then
				MsgBox(Internationalization.I18N(38, "Records are deleted"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)	
			End If

		End If
		
        ' Not works bitwise on an Integer, so only -1 becomes zero and skips failure message 649;
        ' a status of 0 or 5, for example, shows it.
        If Not lStatus Then
            strResInfo = mobjCompassErrRes.Description(649)
            MsgBox(strResInfo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Internationalization.I18N(37, "Purge EventLogs"))
        Else
            pnlStatus.Refresh()
        End If

' Every path, including the error handler, ends here to reset the cancel flag and re-enable the
' controls.
ExitSub: 

        pnlStatus.ForeColor = System.Drawing.Color.Black

        mCancel = 0
        frmReceiverAccount.Enabled = True
        Me.cmdPurgeEventLogs.Enabled = True
        Me.frmDateRange.Enabled = True

        If Not objSubscriber Is Nothing Then
            objSubscriber = Nothing
        End If

        Exit Sub
ErrHandler: 

        ' An error numbered 709 gets the same "no records" message as a returned status of 709.
        If Err.Number = 709 Then
            MsgBox(Internationalization.I18N(36, "No records found in Download database"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Internationalization.I18N(37, "Purge EventLogs"))
        Else
            ' Erl reports the last numbered label reached, and this method has none, so the
            ' reported line is 0.
            MsgBox(Internationalization.I18N(39, "Error Line: ") & Erl() & vbCr & Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Internationalization.I18N(37, "Purge EventLogs"))
        End If
        GoTo ExitSub
	End Sub
	
	Private Sub optReceiverAccount_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optReceiverAccount_1.CheckedChanged, _optReceiverAccount_0.CheckedChanged
		' Choosing all accounts disables the first date option; if it was selected, the choice
		' moves to the six-month option, so an all-accounts purge always sends a nonzero cutoff.
		If _optReceiverAccount_0.Checked = True Then
			txtReceiver.Enabled = False
			txtAccount.Enabled = False
			_optDateRange_0.Enabled = False
			If _optDateRange_0.Checked = True Then
				_optDateRange_1.Checked = True
			End If
		ElseIf _optReceiverAccount_1.Checked = True Then 
			txtReceiver.Enabled = True
			txtAccount.Enabled = True
			_optDateRange_0.Enabled = True
		End If
	End Sub
	
	Private Sub txtAccount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAccount.Enter
		Me.txtAccount.SelectionStart = 0
		Me.txtAccount.SelectionLength = Me.txtAccount.MaxLength
	End Sub
	
	Private Sub txtAccount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAccount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		' Apostrophes are turned into 0 before the uppercase step, and 0 is then rejected along
		' with every other key outside the allowed set.
		If KeyAscii = 39 Then
			KeyAscii = 0
		End If
		
		'convert any LC to UC
		KeyAscii = Asc(UCase(Chr(KeyAscii)))
		
		' Only digits, uppercase B through F, backspace (8) and Ctrl+V (22) are kept. A typed "c"
		' becomes "C" and is accepted, while "G" is discarded.
		If Not ((KeyAscii >= 48) And (KeyAscii <= 57) Or (KeyAscii >= 66) And (KeyAscii <= 70) Or (KeyAscii = 8) Or (KeyAscii = 22)) Then
			KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	
	Private Sub txtAccount_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtAccount.MouseDown
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(eventArgs.Y)
	End Sub
	
	Private Sub txtReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReceiver.Enter
		Me.txtReceiver.SelectionStart = 0
		' The whole value is selected, up to the current limit of 6 or 11 characters.
		Me.txtReceiver.SelectionLength = Me.txtReceiver.MaxLength
	End Sub
	
	Private Sub txtReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtReceiver.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Only apostrophes are blocked in the receiver box; the receiver format is checked later,
		' at purge time.
		If KeyAscii = 39 Then
			KeyAscii = 0
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		
	End Sub
	
	Private Sub txtReceiver_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtReceiver.MouseDown
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(eventArgs.Y)
	End Sub
	
	Private Sub UserControl_AmbientChanged(ByRef PropertyName As String)
		' Keeps the elastic container's back color matching the control's own back color.
		If UCase(PropertyName) = "BACKCOLOR" Then
			Me.vsePurgeEventLogs.BackColor = Me.BackColor
		End If
	End Sub
	
	
	Private Sub UserControl_Done()
		' This routine only shows a localized notice; the local variable is not passed anywhere.
		Dim Cancel As Object = "close"
        MsgBox(Internationalization.I18N(40, "raising done event"))
	End Sub
	
	
	Private Sub UserControl_Initialize()
        Dim objctl As Control
        Dim strTypeName As String
        Dim objIniFile As SystemUtilityDNET.clsIniFile
        Dim strTopicID As String
        Dim xmlParentNode As Xml.XmlNode
        Dim strHelpFilePath As String

        Internationalization.InitLocalizer()
        Internationalization.SetI8NModule("Shell32", "CompassShellTools")
        Internationalization.LoadInitStringsForUserControl(Me.Name, Me.Controls, False)

        ' The date options are preset to all accounts and six months; the receiver and account
        ' handlers then set which boxes are enabled.
        DOWNLOAD_CAPTION = Internationalization.I18N(41, "Compass 2.0 Windows Downloader")
        txtAccount.MaxLength = 10
		txtAccount.Text = ""
		
		_optReceiverAccount_0.Checked = True
		_optDateRange_1.Checked = True
		
		mCancel = 0
		vsePurgeEventLogs.Refresh()
		
		For	Each objctl In Me.Controls
			strTypeName = TypeName(objctl)
			
			If (LCase(strTypeName) = "commandbutton") Or (LCase(strTypeName) = "listview") Or (LCase(strTypeName) = "form") Or (LCase(strTypeName) = "frame") Or (LCase(strTypeName) = "vscrollbar") Or (LCase(strTypeName) = "listbox") Or (LCase(strTypeName) = "vselastic") Or (LCase(strTypeName) = "panel") Or (LCase(strTypeName) = "tdbgrid") Or (LCase(strTypeName) = "optionbutton") Or (LCase(strTypeName) = "textbox") Then

            End If
		Next objctl

        objIniFile = New SystemUtilityDNET.clsIniFile
        ' The help folder comes from the ini file, with "c:\compass" as the fallback; both the CHM
        ' file and the XML topic map are looked up in that folder.
        strHelpFilePath = objIniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")

        HelpProvider1.HelpNamespace = strHelpFilePath & "\Compass20Help.chm"

        ' With no resolver set, loading the XML does not fetch any external resources it refers
        ' to.
        xmlDoc.XmlResolver = Nothing
        If System.IO.File.Exists(strHelpFilePath & "\compass2Help.xml") Then xmlDoc.Load(strHelpFilePath & "\compass2Help.xml")

        ' The help map is matched by this control's Name; if no entry matches, no help topics are
        ' assigned.
        xmlParentNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")

        If xmlParentNode Is Nothing Then Exit Sub

        strTopicID = xmlParentNode.Attributes.Item("HelpTopicID").Value

        If Not strTopicID Is Nothing Then
            HelpProvider1.SetHelpKeyword(Me, strTopicID)
            HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
        End If

        ApplyHelpID(xmlParentNode, Me)
        
    End Sub
	
	''' <summary>
	''' Must be called before a single-account purge, since the subscriber Load call uses the stored
	''' session.
	''' </summary>
	Public Sub SetSession(ByRef CurrentSession As SessionServer.clsSession)
		mCurrentSession = CurrentSession
	End Sub
	
	Public Sub ctlPurgeEventLogs_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		vsePurgeEventLogs.Refresh()
	End Sub
	
	''' <summary>
	''' Numbers 100 to 1100 are looked up in the message resource, 0 shows nothing, and any other
	''' number shows the given description followed by the source.
	''' </summary>
	Private Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)
        On Error GoTo ErrHandler
        Dim strMsg As String

        If (lErrNumber >= 100) And (lErrNumber <= 1100) Then
            strMsg = mobjCompassErrRes.Description((lErrNumber))
            strMsg = strMsg & vbCr & strErrSource

            MsgBox(strMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        ElseIf lErrNumber = 0 Then
            'do nothing
        Else
100:        strErrDescription = strErrDescription & vbCr & strErrSource
            MsgBox(strErrDescription, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End If

        Exit Sub
ErrHandler:
        ' An error 326 raised during the resource lookup jumps back to label 100, so the raw
        ' description is shown instead.
        Select Case Err.Number
            Case 326
                GoTo 100
            Case Else
                MsgBox(Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Select
    End Sub

    ''' <summary>
    ''' Recursion means only controls without children get topics; a frame's option buttons are
    ''' matched, but the frame is not. Every level searches the same form node, so Control entries
    ''' must sit directly under ParentForm in the XML.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As Control)
        For i As Integer = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                Dim childNode As Xml.XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" + ctrl.Controls(i).Name + "']")
                If childNode Is Nothing Then Continue For

                Dim strTopicID As String = childNode.Attributes.Item("HelpTopicID").Value

                ' A control whose entry has no topic is skipped, so it keeps the help provider's
                ' default behavior.
                If strTopicID Is Nothing Then Continue For

                HelpProvider1.SetHelpKeyword(ctrl.Controls(i), strTopicID)
                HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)
            End If
        Next
    End Sub
End Class
