' Wraps a database import-definition object, which is created on first use, and keeps one current
' definition ID and an editing flag between calls. AddNew or Load sets the ID. AddNew and
' BeginEdit set the flag, which Update, UpdateFields and UpdateDefinitionName need before they
' pass the ID to the database object. UpdateDefinitionName and Delete clear the flag.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

<System.Runtime.InteropServices.ProgId("clsImprtSrcDef_NET.clsImprtSrcDef")> Public Class clsImprtSrcDef
	Private mDBImportSourceDefinition As DBPanelServerDNET.DBImportDefinition
	''' <summary>
	''' Stores VB True as -1 and False as 0, so the checks against True and against -1 test the same
	''' state.
	''' </summary>
	Private mflgEditing As Short
	Private mImportSourceDefinitionID As Integer

    ''' <summary>
    ''' Returns 0 without touching the database when not in edit mode; otherwise the call ends edit
    ''' mode whatever it returns.
    ''' </summary>
    Public Function UpdateDefinitionName(ByVal Name As String) As Integer
        If mflgEditing = True Then
            UpdateDefinitionName = mDBImportSourceDefinition.UpdateDefinitionName(mImportSourceDefinitionID, Name)
            mflgEditing = False
        End If
    End Function

	Function DefinitionExecute(ByVal file_text As String) As Integer
	End Function

	Function AddNew(ByVal Name As String) As Integer
		If (mDBImportSourceDefinition Is Nothing) Then
			mDBImportSourceDefinition = New DBPanelServerDNET.DBImportDefinition
		End If
		AddNew = mDBImportSourceDefinition.AddNew(Name)
		' The new record's ID becomes the current one, so later Detail, Fields and update calls
		' act on it.
		mImportSourceDefinitionID = AddNew
		mflgEditing = True
	End Function

	Function Delete() As Integer
		If (mDBImportSourceDefinition Is Nothing) Then
			mDBImportSourceDefinition = New DBPanelServerDNET.DBImportDefinition
		End If
		Delete = mDBImportSourceDefinition.Delete(mImportSourceDefinitionID)
        mflgEditing = False
	End Function

	Function Detail() As ADODB.Recordset
		Dim lrs As New ADODB.Recordset
        If (mDBImportSourceDefinition Is Nothing) Then
            mDBImportSourceDefinition = New DBPanelServerDNET.DBImportDefinition
        End If
        lrs = mDBImportSourceDefinition.Detail(mImportSourceDefinitionID)
		Detail = lrs
		lrs = Nothing
	End Function

	Function Fields() As ADODB.Recordset
		Dim lrs As New ADODB.Recordset
		If (mDBImportSourceDefinition Is Nothing) Then
			mDBImportSourceDefinition = New DBPanelServerDNET.DBImportDefinition
		End If
        lrs = mDBImportSourceDefinition.AllFields(mImportSourceDefinitionID)
		Fields = lrs
		lrs = Nothing
	End Function

	Function Update(ByRef recDefinition As ADODB.Recordset) As Integer
        If mflgEditing = -1 Then
            Update = mDBImportSourceDefinition.Update(mImportSourceDefinitionID, recDefinition)
        End If
    End Function

    Function UpdateFields(ByRef recFields As ADODB.Recordset) As Integer
        If mflgEditing = True Then
            UpdateFields = mDBImportSourceDefinition.UpdateFields(mImportSourceDefinitionID, recFields)
        End If
    End Function

	Function BeginEdit() As Integer
		mflgEditing = True
	End Function

	Function Load(ByVal ID As Integer) As Integer
		If (mDBImportSourceDefinition Is Nothing) Then
			mDBImportSourceDefinition = New DBPanelServerDNET.DBImportDefinition
		End If
		' Returns whatever Exists reports, but the ID is stored even when it does not exist, and
		' the edit flag is left as it was.
		Load = mDBImportSourceDefinition.Exists(ID)
		mImportSourceDefinitionID = ID
    End Function

    Private Sub Class_Initialize_Renamed()
		' Localizer setup runs once per instance, from the constructor, before any method can be
		' called.
		Internationalization.InitLocalizer()
        Internationalization.SetI8NModule("Shell32", "CompassStationServer")

	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
End Class
