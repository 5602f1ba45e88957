' Opens two modal dialogs, one for station details and one for operators, each bound to the
' caller's session, and is exposed under a ProgId. The constructor sets the internationalization
' module before any form exists. While the operators dialog is open, its operator-update event is
' passed on unchanged through EventUpdateOperatorInShell. Any error in either dialog path is
' re-raised with one fixed number and source.
Imports System.Runtime.InteropServices

<ProgId("clsGUIStation_NET.clsGUIStation")> _
Public Class clsGUIStation
	'// error handler
	Private mobjErrorhandler As CompassErrorsDNET.clsAppError
    ''' <summary>
    ''' WithEvents lets the handler below receive updates, and the field is replaced on each
    ''' ShowOperatorsForm call.
    ''' </summary>
    Private WithEvents objFrmOperators As frmOperators
	Public Event EventUpdateOperatorInShell(ByRef arrPriv As Array) 
    Public Shared mdiChildCust As System.Windows.Forms.Form

    Public g_IsPAC As Boolean
    Public g_IsRenvenor As Boolean

	Public Sub ShowDetailForm(ByVal CurrentSession As SessionServer.clsSession)
		
		Dim objForm As frmStation
		On Error GoTo 0
		If mobjErrorhandler Is Nothing Then
			mobjErrorhandler = New CompassErrorsDNET.clsAppError
		End If
		On Error GoTo ErrorHandler
		If Not mobjErrorhandler Is Nothing Then
		End If
		objForm = New frmStation
        ' The flag is copied before SetComponent is called.
        objForm.g_IsPAC = g_IsPAC
		objForm.SetComponent(CurrentSession)
		'move the location of form
		objForm.SetBounds(50, 200, objForm.Width, objForm.Height)
        ' ShowDialog blocks until the form closes, and Dispose runs only when no error occurred.
        objForm.ShowDialog()
        objForm.Dispose()
		Exit Sub
CleanUp:
		Exit Sub
ErrorHandler:
		Select Case Err.Number
			Case Else
				' Every error number becomes -2147220900 with source "GUIStation", and only the
				' description is kept.
				Err.Raise(-2147220900, "GUIStation", Err.Description)
		End Select
		Resume CleanUp
		Resume
	End Sub
	
	
	Public Sub ShowOperatorsForm(ByVal CurrentSession As SessionServer.clsSession) 
		
		
		On Error GoTo 0
		If mobjErrorhandler Is Nothing Then
			mobjErrorhandler = New CompassErrorsDNET.clsAppError
			
		End If
		On Error GoTo ErrorHandler
		If Not mobjErrorhandler Is Nothing Then
		End If
		
		objFrmOperators = New frmOperators
		
		objFrmOperators.SetComponent(CurrentSession)
		objFrmOperators.ShowDialog()
		objFrmOperators.Dispose()
		Exit Sub
CleanUp:
		Exit Sub
ErrorHandler:
		Select Case Err.Number
			Case Else
				Err.Raise(-2147220900, "GUIStation", Err.Description)
		End Select
		Resume CleanUp
		Resume
	End Sub
	
	Private Sub Class_Initialize_Renamed() 
		
		Internationalization.SetI8NModule("Shell32", "GUIStation")
	End Sub
	
	Public Sub New() 
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' The array is passed ByRef, so changes a shell handler makes reach the operators form.
	''' </summary>
	Private Sub objFrmOperators_EventOperatorUpdate(ByRef arrPrivileges As Array) Handles objFrmOperators.EventOperatorUpdate
		'Raise event as is to shell
        RaiseEvent EventUpdateOperatorInShell(arrPrivileges)
	End Sub
End Class
