' Shows an icon and a wait cursor, then closes itself after its timer has ticked nTimetoWait
' times; callers set SetTimeToWait before showing the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class Dialog
	Inherits System.Windows.Forms.Form
	Dim m_nCount As Short
	Dim nTimetoWait As Short
    Const ICON_INFO As Short = 101
	
	
	
    Public WriteOnly Property SetTimeToWait() As Short
        Set(ByVal Value As Short)
            nTimetoWait = Value
        End Set
    End Property
	
    Private Sub Dialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any error jumps to the label at the end, so the handler exits quietly.
        On Error GoTo HandleErrorHere

        Call LoadInitStrings(Me, False)

		Timer1.Enabled = True

        Picture1.Image = My.Resources.ico101.ToBitmap
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		m_nCount = 0
HandleErrorHere: 
	End Sub

	Private Sub OKButton_Click()
		
		Me.Close()
		
	End Sub
	
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        On Error GoTo HandleErrorHere
        
		m_nCount = m_nCount + 1
		' The count is 1 on the first tick, so a wait of 0 or 1 closes the form on that tick, and
		' a wait of 3 closes it on the third.
		If m_nCount >= nTimetoWait Then
			Timer1.Enabled = False
			Me.Close()
		End If
HandleErrorHere: 
	End Sub
End Class
