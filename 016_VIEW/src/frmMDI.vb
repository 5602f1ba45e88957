' Acts as the application's MDI container window. On load it prepares the SQL string and opens the
' customer form as a child window. Its menu handlers show the about box, open print setup, toggle
' a saved user preference, and start shutdown. Shutdown runs in two stages: FormClosing can veto
' the close while a panel, a template or the scheduler screen is open, and FormClosed then
' disposes the remaining forms and closes the temporary databases and the ODBC connection.
' exit_procedure drives this sequence by calling Close.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ShowAboutBox
Imports PTDBServerDNET
Friend Class frmMDI
	Inherits System.Windows.Forms.Form

	Private Sub frmMDI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim framecaption As New VB6.FixedLengthString(11)
		Dim lpClassName As Short
		Dim ThisHwnd As Integer
		Dim nextwin As Integer
		
		Call LoadInitStrings(Me, False)
		
		ThisHwnd = Me.Handle.ToInt32
		For Each nextctl As Control In Me.Controls
			'If we have hit the mdiclient window, get out.
			If TypeOf nextctl Is MdiClient Then
				Exit For
			End If
		Next
		
		mnuPrintSetup.Visible = True
		FormSqlString()
		' MdiParent is set before Show, so the customer form opens inside this window's client
		' area rather than as a separate top-level window.
		FrmCustomer.MdiParent = Me
		FrmCustomer.Show()
		FrmCustomer.Visible = True
		
	End Sub

	
	'Exit and Save menu
	Public Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click
		exit_procedure()
	End Sub
	
	Public Sub mnuHelpAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpAbout.Click
		Dim aboutBox As New ShowAboutBox.clsAboutBox
		
		' The ErrHandler label is also reached on the normal path, so aboutBox is released whether
		' Show succeeds or fails. Any error here is dropped silently without a message.
		On Error GoTo ErrHandler
		
		With aboutBox
			.SetDevelopOption = develop
			.Show()
		End With
ErrHandler: 
		aboutBox = Nothing
		Exit Sub
		
	End Sub

	Public Sub mnuoptionsave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuoptionsave.Click
		On Error GoTo ErrHandler1
		
		' The new value is saved before the tick is flipped, so if saving fails the menu keeps
		' matching the saved preference.
		set_user_preferences(5, SECURITY.signon_id, Not (mnuoptionsave.Checked))
		mnuoptionsave.Checked = Not (mnuoptionsave.Checked)
ErrHandler: 
		
		Exit Sub
		
		
ErrHandler1: 
		
		' Case Else is the only branch, so every error number gets the same critical message box.
		' Resume ErrHandler then leaves the handler through the normal exit.
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "mnuoptionsave_Click")
		End Select
		Resume ErrHandler
	End Sub
	

	Public Sub mnuPrintSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintSetup.Click

        Dim commonDlg As New COMPASSCOMMONUTILLib.CompassCommonUtilClass()
		
		On Error GoTo ErrHandler
		
        commonDlg.ShowPrintSetupDlg()
        commonDlg = Nothing
' Success also falls through to this label, so commonDlg is cleared a second time, which has no
' further effect.
ErrHandler: 
		
		commonDlg = Nothing
		Exit Sub
	End Sub
	
	Public Sub exit_procedure()
        ' The wait cursor covers the FormClosing and FormClosed handlers that Close triggers. If
        ' FormClosing cancels the close, the cursor is still restored and the window stays open.
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Me.Close()
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
	End Sub
	
	Public Sub frmMDI_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		Dim form_index As Short
		Dim mdiret As Object
		Dim str As String
		
		On Error GoTo ErrHandler1
		
		FrmMain = Nothing
		
        ' The loop counts down because Dispose removes a form from OpenForms and shifts the
        ' indexes above it. For example, with forms at indexes 0, 1 and 2, disposing index 2
        ' leaves indexes 0 and 1 unchanged for the next passes.
        For form_index = (System.Windows.Forms.Application.OpenForms.Count - 1) To 0 Step -1
            'don't unload my container form (this form!)
            If System.Windows.Forms.Application.OpenForms.Item(form_index).Handle.ToInt32 <> Me.Handle.ToInt32 Then
                System.Windows.Forms.Application.OpenForms.Item(form_index).Dispose()
            End If
        Next form_index
        
        str = get_option_value(0, 0)
        
        If Not mdiret Then
            'close temp DL database
            CloseDLDatabase()
            
            'close temp Fixed database
            CloseFixedDatabase()
            
            ' The ODBC connection is dropped only when the gODBC flag is set.
            If gODBC Then
                odbc_disconnect()
            End If
            
        End If
        
ErrHandler: 
		
		Exit Sub
ErrHandler1: 
		 
		Select Case Err.Number
			Case Else
				' The message box title names the event as MDIForm_Unload, so users and logs see
				' that label for errors raised here.
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "MDIForm_Unload")
		End Select
		Resume ErrHandler
	End Sub
	
	Public Sub frmMDI_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The veto is collected in a local variable and written back at ErrHandler. The error path
        ' also resumes there, so a Cancel set by an earlier check still takes effect if a later
        ' check raises an error.
        Dim cancel As Boolean = eventArgs.Cancel
        Dim temp As Object
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        On Error GoTo ErrHandler1

        temp = False
        'can not close if user has panels displayed
        If Panel_Open And (UnloadMode = CloseReason.None Or UnloadMode = CloseReason.UserClosing Or UnloadMode = CloseReason.WindowsShutDown) Then
            ' The three checks below run only when the close reason is None, UserClosing or WindowsShutDown;
            ' any other reason skips them. All three run, so the user may see several messages
            ' before the close is cancelled.
            MsgBox(I18N(195, "Cannot close this application while a customer's panel is in use!"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            cancel = True
            temp = True
        End If
        'can not close if user has templates displayed
        If template_open And (UnloadMode = CloseReason.None Or UnloadMode = CloseReason.UserClosing Or UnloadMode = CloseReason.WindowsShutDown) Then
            MsgBox(I18N(196, "Cannot close this application while a Template is in use!"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            cancel = True
            temp = True
        End If

        'can not close if scheduler is active
        If IsSch32UIActive() And (UnloadMode = CloseReason.None Or UnloadMode = CloseReason.UserClosing Or UnloadMode = CloseReason.WindowsShutDown) Then
            MsgBox(I18N(197, "Cannot close the application while Scheduler Screen is in use"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            cancel = True
            temp = True
        End If


ErrHandler:
        ' Setting Cancel to True here stops the close, so FormClosed does not run and no child
        ' forms or databases are closed.
        eventArgs.Cancel = cancel
        Exit Sub

ErrHandler1:

        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "MDIForm_QueryUnload")
        End Select
        Resume ErrHandler


    End Sub
End Class
