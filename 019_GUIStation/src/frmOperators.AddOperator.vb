Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmOperators
    Inherits System.Windows.Forms.Form
	'   Implements the User Access/Preferences screen

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Passing Nothing leaves the previous session, operator and station in place rather than
    ''' clearing them.
    ''' </summary>
    Public Sub SetComponent(ByRef CurrentSession As SessionServer.clsSession)
        If Not CurrentSession Is Nothing Then
            mobjSession = CurrentSession
            mSessionOperator = CurrentSession.Operator_Renamed
        Else
            'Do Nothing
        End If

        'Get the station properties from the session server.
        If Not CurrentSession Is Nothing Then
            mobjStation = CurrentSession.Station
        Else
            'Do Nothing
        End If
    End Sub
	
	Private Sub BtnAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAdd.Click

		On Error GoTo ErrHandler
		
		Dim nResult As Short
		
		bIsInPasswordScreen = False
		
		btnCancel.Visible = True
		btnclose.Visible = False
		vseAdd.Visible = True
		
		vseAdd.Text = I18N(1, "Add Operator")
		Label1.Text = I18N(1, "Add Operator")
		
		txtnewuser.Enabled = True
		txtnewuser.Text = vbNullString
		txtnewuserpassword.Text = vbNullString
		txtnewuserpassword2.Text = vbNullString
		
		
		' Select the Operator user as the default.
		If CmbBxUserType.Items.Count > 0 Then
			' When nActiveRelease is not 2, index 1 is set right after this, which replaces this
			' default.
			CmbBxUserType.SelectedIndex = 0
		End If
		' Select the second user type as the default for the other releases
		If nActiveRelease <> 2 Then
			'note Operator user is always the first item
			CmbBxUserType.SelectedIndex = 1
		End If
		
		' In add mode btndelete acts as the OK button, so its tooltip describes adding rather than
		' deleting.
		ToolTip1.SetToolTip(btndelete, I18N("frmOperators.btndeleteAdd.Tooltip", "Select to add a new operator."))
		ToolTip1.SetToolTip(btnCancel, I18N("frmOperators.btnCancelAdd.Tooltip", "Select to cancel changes."))
		
		VSeCurrent.Visible = False ' Operator name should be entered manually
		
		' Instantiate new operator object
		If Not mDisplayOperator Is Nothing Then
			mDisplayOperator = Nothing
		End If
		' The shown operator is replaced by a fresh record, which AddNew fills in for the current
		' session operator.
		mDisplayOperator = New CompassStationServer.clsOperator
		nResult = mDisplayOperator.AddNew(mSessionOperator)
		
		' AddNew returns a Short, so any nonzero result counts as success.
		If nResult Then
			' new operator record has been entered into memory.
			update_privilege_display(mDisplayOperator)
			
			btnAdd.Visible = False
			btnupdate.Visible = False
			btnpassword.Visible = False
			btndelete.Text = I18N(2, "&OK")
			btnCancel.Text = I18N(3, "&Cancel")
			btnCancel.Visible = True
			btnclose.Visible = False
			
			btndelete.Tag = "|" & I18N(4, "Select to add a new operator.") & "|"
			btnclose.Tag = "|" & I18N(5, "Select to cancel changes.") & "|"
			
			' Enter triggers btndelete (OK), and Escape is mapped to btnCancel.
			VB6.SetDefault((btndelete), True)
			VB6.SetCancel((btnCancel), True)
			' The form's cancel button would otherwise close the whole form.
			btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
			
			txtnewuser.Focus()
		Else
			' some bonehead error occured...let them know about it
			strResInfo = mobjCompassErrRes.Description(619)
			' ErrorToString with no argument gives the text of the most recent error.
			Call MsgBox(strResInfo & vbCr & ErrorToString, MsgBoxStyle.Critical, I18N(6, "btnAdd_Click") & ErrorToString)
		End If
		
		' This step and the next run whether or not AddNew succeeded.
		UpdateCysavexOperatorFeatures()
		
		SetListboxScrollbar(lstOperators)
		' The second sub-access box is only available for the second user type; for any other type
		' it is also unchecked so the new operator does not keep that privilege.
		If CmbBxUserType.SelectedIndex = 1 Then
			_chkSubAccess_2.Enabled = True
		Else
			_chkSubAccess_2.Enabled = False
			_chkSubAccess_2.Checked = False
		End If
		
ExitHandler: 
		Exit Sub
ErrHandler: 
		' Every error is reported and then leaves through ExitHandler, so any steps after the
		' failing line are skipped.
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, I18N(6, "btnAdd_Click"))
				Resume ExitHandler
		End Select
		Resume
	End Sub
End Class
