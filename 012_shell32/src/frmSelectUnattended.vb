' A dialog that lets the user pick one of up to three unattended server options. The caller sets
' the choices recordset and the default index before the form loads. Load shows only the option
' buttons whose id (0 to 2) appears in the recordset, labels them from it, then checks the
' default. Option changes raise ChoseOption with the button index, and the Cancel button raises
' Cancel; both buttons close the form.
Imports VB = Microsoft.VisualBasic
Friend Class frmSelectUnattended
	Inherits System.Windows.Forms.Form
    Public Event Cancel()
    Public Event ChoseOption(ByRef optionNum As Short)
	Const CMD_OK As Short = 0
	Const CMD_CANCEL As Short = 1
	
	
    Private mDefaultChoice As Short
    Dim mdefault_company As String
    Private mRecUnattendedServers As ADODB.Recordset
	
    ''' <summary>
    ''' Shared handler for the two buttons. OK only closes the form, so the caller relies on the
    ''' ChoseOption events already raised. Any other index raises Cancel first.
    ''' </summary>
    Private Sub cmdOKCancel_Click(ByVal index As Short)
        Select Case index
            Case CMD_OK
            Case Else
                RaiseEvent Cancel()
        End Select
        Me.Close()
    End Sub
	
    Private Sub frmSelectUnattended_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' The body is empty, so this only routes an unexpected error to DisplayErrorMsg and then
        ' exits.
        On Error GoTo ErrorHandler
ExitHandler:
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "Form_Activate")
                Resume ExitHandler
        End Select
        Resume
    End Sub
	
    ''' <summary>
    ''' This must be set before Load runs, because Load reads it once. A value outside 0 to 2 leaves
    ''' no button checked.
    ''' </summary>
    Public WriteOnly Property LastUnattendedServer() As Short
        Set(ByVal Value As Short)
            mDefaultChoice = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Nothing is ignored and keeps any recordset set earlier.
    ''' </summary>
    Public WriteOnly Property UnattendedServerChoices() As ADODB.Recordset
        Set(ByVal Value As ADODB.Recordset)
            If Not Value Is Nothing Then
                mRecUnattendedServers = Value
            End If
        End Set
    End Property
	
    Private Sub frmSelectUnattended_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strDesc As String
        Dim nIndex As Short

        centerform(Me)
        LoadInitStrings(Me, False)

        GenerateHelpIds(Me, 0)
        SubClassingControlsKeyDown(Me)

        ' Hide and disable all three buttons first, so ids missing from the recordset stay
        ' unavailable.
        Me._optServerType_0.Visible = False
        Me._optServerType_0.Enabled = False
        Me._optServerType_1.Visible = False
        Me._optServerType_1.Enabled = False
        Me._optServerType_2.Visible = False
        Me._optServerType_2.Enabled = False

        If Not mRecUnattendedServers Is Nothing Then
            ' MoveFirst is skipped when the recordset is empty (BOF and EOF both true). The loop
            ' then ends at once.
            If Not (mRecUnattendedServers.BOF AndAlso mRecUnattendedServers.EOF) Then mRecUnattendedServers.MoveFirst()
            While Not mRecUnattendedServers.EOF
                nIndex = mRecUnattendedServers.Fields("unattendedServerid").Value
                strDesc = mRecUnattendedServers.Fields("description").Value

                ' Rows whose id is not 0, 1 or 2 are read but shown nowhere.
                If nIndex = 0 Then
                    Me._optServerType_0.Enabled = True
                    Me._optServerType_0.Visible = True
                    Me._optServerType_0.Text = strDesc
                ElseIf nIndex = 1 Then
                    Me._optServerType_1.Enabled = True
                    Me._optServerType_1.Visible = True
                    Me._optServerType_1.Text = strDesc
                ElseIf nIndex = 2 Then
                    Me._optServerType_2.Enabled = True
                    Me._optServerType_2.Visible = True
                    Me._optServerType_2.Text = strDesc
                End If
                ' The loop leaves the shared recordset positioned at EOF.
                Me.mRecUnattendedServers.MoveNext()
            End While
        End If

        ' Setting Checked here fires CheckedChanged, so ChoseOption is raised with the default
        ' during Load.
        If mDefaultChoice = 0 Then
            Me._optServerType_0.Checked = True
        ElseIf mDefaultChoice = 1 Then
            Me._optServerType_1.Checked = True
        ElseIf mDefaultChoice = 2 Then
            Me._optServerType_2.Checked = True
        End If
    End Sub
	
    Private Sub frmSelectUnattended_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub


    Private Sub _optServerType_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optServerType_0.CheckedChanged
        ' CheckedChanged fires when a button is unchecked as well as checked, so switching options
        ' raises ChoseOption for both buttons.
        RaiseEvent ChoseOption(0)  'Server Chosen
    End Sub

    Private Sub _optServerType_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optServerType_1.CheckedChanged
        RaiseEvent ChoseOption(1)  'Server Chosen
    End Sub

    Private Sub _optServerType_2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optServerType_2.CheckedChanged
        RaiseEvent ChoseOption(2)  'Server Chosen
    End Sub
	
    ''' <summary>
    ''' The control-array button index maps to CMD_OK or CMD_CANCEL.
    ''' </summary>
    Private Sub _cmdOKCancel_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdOKCancel_0.Click
        cmdOKCancel_Click(CMD_OK)
    End Sub

    Private Sub _cmdOKCancel_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdOKCancel_1.Click
        cmdOKCancel_Click(CMD_CANCEL)
    End Sub
End Class
