''' <summary>
''' Exposes site-level facts read from the database. Each property runs one SQL query through a new
''' clsDBProduct. COM clients create this class through the ProgId shown.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsDBSite_NET.clsDBSite")> _
Public Class clsDBSite
	''' <summary>
	''' True only when the count of companies with RF5882 = -1 and company_active = -1 is above
	''' zero. A Nothing recordset, no rows, a null count or any error gives False.
	''' </summary>
	Public ReadOnly Property RF5882_Flag() As Boolean
		Get

			On Error GoTo RF5882_Flag_Error

			Dim objProdDB As clsDBProduct
			Dim rs As New ADODB.Recordset
			Dim strSQL As String

			strSQL = "SELECT count(*) as rf5882_count FROM companies"
			strSQL = strSQL + " WHERE RF5882 = -1 and company_active = -1"

			objProdDB = New clsDBProduct
			rs = objProdDB.Execute(strSQL)

			RF5882_Flag = False
			If (Not rs Is Nothing) Then
				If (Not rs.EOF()) Then
					If (Not IsDBNull(rs.Fields("rf5882_count").Value)) Then
						If (rs.Fields("rf5882_count").Value > 0) Then
							RF5882_Flag = True
						End If
					End If
				End If
			End If

			GoTo RF5882_Flag_End

RF5882_Flag_Error: 
			RF5882_Flag = False

RF5882_Flag_End: 
			objProdDB = Nothing
			rs = Nothing
		End Get
	End Property

	''' <summary>
	''' Returns the recordset from clsDBProduct.Execute as it is, holding every Releases row. Errors
	''' are raised again to the caller, and no value is set in their place.
	''' </summary>
	Public ReadOnly Property DBFixedRevision() As ADODB.Recordset
		Get

			On Error GoTo DBFixedRevision_Error

			Dim objProdDB As clsDBProduct
			Dim strSQL As String

			strSQL = "SELECT Release_Revision, Release_Date, Build_Number"
			strSQL = strSQL & " FROM Releases"

			objProdDB = New clsDBProduct
			DBFixedRevision = objProdDB.Execute(strSQL)

			GoTo DBFixedRevision_End

DBFixedRevision_Error: 

			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume DBFixedRevision_End
			End Select
			Resume

DBFixedRevision_End: 
			objProdDB = Nothing
		End Get
	End Property
End Class
