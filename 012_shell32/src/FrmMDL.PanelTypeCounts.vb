' Builds, for each distinct panel type revision used by active subscribers, two panel counts:
' those whose subscriber is in the group held in intgroupid and those whose subscriber has no
' group. Results land in mPTR_Count, with mintPTR_Count holding the number of distinct revisions;
' when the first query returns no rows these are left as they were. All recordsets are closed at
' the CleanUp label on both the normal and the error path, which also resets the cursor.
Option Strict Off
Option Explicit On

Imports PanelServer.NGHelperDownload
Imports DBPanelServerDNET.clsDBPanelServer
Imports PTServerDNET
Imports CM3000UtilityComponentsLib
Imports CM3000UtilityComponentsLib.clsSaveMDLFiles
Imports CM3000UtilityComponentsLib.clsFASDefinition
Imports CM3000UtilityComponentsLib.clsZoneDefBase
Imports CM3000UtilityComponentsLib.clsZoneDef2X
Imports CM3000UtilityComponentsLib.clsZoneDef3X
Imports CM3000UtilityComponentsLib.clsZoneDef2XMDLProcessor
Imports CM3000UtilityComponentsLib.clsZoneDef3XMDLProcessor
Imports DecodeUtilLib
Imports INTERNATIONALIZATIONLib
Imports CompassHelpViewer.CompassHelpViewerClass
Imports COMPASSCOMMONUTILLib

Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
	
	
	Public Sub GetTotalPTR()
		Dim rsIn As ADODB.Recordset = Nothing
		Dim rsOut As ADODB.Recordset = Nothing
		On Error GoTo ErrorHandler
		Dim objPanel As DBPanelServerDNET.clsDisconnectedRecordset
		Dim SQL As String
		Dim rs As ADODB.Recordset

		objPanel = New DBPanelServerDNET.clsDisconnectedRecordset

		' Subscriber_status=1 limits every query here to active subscribers, so the three result
		' sets cover the same population.
		SQL = "SELECT distinct panel_type_rev_id FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID WHERE Subscriber.Subscriber_status=1 "
		rs = objPanel.Execute(SQL)

		If Not rs Is Nothing Then
			If rs.RecordCount > 0 Then
				mintPTR_Count = CShort(rs.RecordCount)
				ReDim Preserve mPTR_Count(0 To mintPTR_Count)
				Dim idx As Integer
				Dim intInGroupCnt As Integer
				intInGroupCnt = 0
				Dim intOutUnderGroupCnt As Integer
				intOutUnderGroupCnt = 0

				Dim strInGroupSQL As String = "select panel_type_rev_id,count(*) as panelcount FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID "
				Dim strInGroupFilter As String = strInGroupSQL & " WHERE Subscriber.Subscriber_status=1 AND Subscriber.group_id =" & CStr(intgroupid) & " group by panel_type_rev_id"
				' Group id 0 and NULL are both treated as not yet in a group.
				Dim strOutUnderGroupFilter As String = strInGroupSQL & " WHERE Subscriber.Subscriber_status=1 AND (Subscriber.group_id =0 OR Subscriber.group_id is NULL) group by panel_type_rev_id"
				rsIn = objPanel.Execute(strInGroupFilter)
				rsOut = objPanel.Execute(strOutUnderGroupFilter)
				If Not rsIn Is Nothing Then
					intInGroupCnt = rsIn.RecordCount
				End If

				If Not rsOut Is Nothing Then
					intOutUnderGroupCnt = rsOut.RecordCount
				End If
				' The Field object is bound once and read again after each MoveNext, since an ADO
				' Field reflects the current row.
				Dim InGroupUnderGroupfld As ADODB.Field = rs.Fields("panel_type_rev_id")
				rs.MoveFirst()
				idx = 0
				Do Until rs.EOF
					mPTR_Count(idx).panel_type_rev_id = InGroupUnderGroupfld.Value & ""
					If intInGroupCnt > 0 Then
						' Clearing the filter first makes the next filter apply to the whole
						' grouped result rather than to the previous subset.
						rsIn.Filter = 0
						rsIn.Filter = "panel_type_rev_id=" & mPTR_Count(idx).panel_type_rev_id
						If rsIn.RecordCount > 0 Then
							' The grouped query yields one row per revision, so this is that
							' revision's count; for example, a filtered row with PanelCount 3
							' gives 3, while a revision absent from rsIn gets 0.
							mPTR_Count(idx).PTR_ID_Assigned_Count = rsIn.Fields("PanelCount").Value
						Else
							mPTR_Count(idx).PTR_ID_Assigned_Count = 0
						End If
					Else
						mPTR_Count(idx).PTR_ID_Assigned_Count = 0
					End If

					' Same lookup as above, run against the counts for subscribers with no group.
					If intOutUnderGroupCnt > 0 Then
						rsOut.Filter = 0
						rsOut.Filter = "panel_type_rev_id=" & mPTR_Count(idx).panel_type_rev_id
						If rsOut.RecordCount > 0 Then
							mPTR_Count(idx).PTR_ID_ToBeAssigned_Count = rsOut.Fields("PanelCount").Value
						Else
							mPTR_Count(idx).PTR_ID_ToBeAssigned_Count = 0
						End If
					Else
						mPTR_Count(idx).PTR_ID_ToBeAssigned_Count = 0
					End If
					rs.MoveNext()
					idx = idx + 1
				Loop
				rs.Close()

			End If
		End If
CleanUp: 

		If Not rs Is Nothing Then
			If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
			rs = Nothing
		End If
		If Not rsIn Is Nothing Then
			If rsIn.State = ADODB.ObjectStateEnum.adStateOpen Then rsIn.Close()
			rsIn = Nothing
		End If
		If Not rsOut Is Nothing Then
			If rsOut.State = ADODB.ObjectStateEnum.adStateOpen Then rsOut.Close()
			rsOut = Nothing
		End If

		If Not objPanel Is Nothing Then
			objPanel = Nothing
		End If


		'Set Default Cursor
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Exit Sub
		
ErrorHandler: 
		' Any failure shows the error number and text, then still runs the cleanup so recordsets
		' are not left open.
		MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "GetTotalPTR")
		Resume CleanUp
	End Sub
End Class
