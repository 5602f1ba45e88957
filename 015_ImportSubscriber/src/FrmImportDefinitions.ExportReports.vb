Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports SessionServer
Imports PTDBServerDNET
Imports DBPanelServerDNET

Partial Friend Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form

#Region "Private memeber variables"
#End Region

#Region "Private const"

#End Region

#Region "Export Reports(XLS or TXT file)"
	''' <summary>
	''' This function writes the column data of the selected subscribers into an XLS/TXT export file.
	''' The columns are taken from the fields of the import source, in their field order.
	''' In the fixed-length format every column is cut or padded to the field length of the import source,
	''' otherwise the columns are separated by the delimiter.
	''' Returns -1 when the file was written, otherwise 0.
	''' </summary>
	Public Function WriteToFile(ByVal strFile As String, ByRef lImportSourceId As Integer) As Short
		On Error GoTo Failed
900:
		Dim lv_FileNum As Integer
		Dim lv_nSubsCount As Integer
		Dim lloop As Integer
		Dim lColCount As Integer
		Dim str_Rs As ADODB.Recordset
		Dim rs_Products As ADODB.Recordset
		Dim sAccountids As String
		Dim strSelect As String
		Dim strSelectPiranha As String
		Dim strColumnPiranha As String
		' variable for writing in to Txt file
		Dim strLineValue As String
		Dim fldName As String
		Dim strValue As String
		Dim lFmtLength As Integer
		Dim lFmtLengths As New List(Of Integer) ' the length of each column written
		Dim lColUsed As Integer
		Dim bWriteLastName As Boolean
		Dim lPanelNamePos As Short
		Dim bIsPanelPosFound As Boolean
		Dim bIsLastName As Boolean
		Dim lPanelTypeRevId As Integer
		Dim nPosPanelName As Short
		Dim ssql As String
		Dim sw As String
		'Code for retrieving Subscriber detailed information
		Dim rsSubscriberDet As DBPanelServerDNET.clsDisconnectedRecordset
		Dim llJ As Integer
		' Code for getting class text from Db
		Dim str_Rs1 As ADODB.Recordset
		Dim lAccountId As Integer
		Dim vColValue As Object
		'Code for Header name
		Dim strHdName As String
		Dim strHdPiranhaName As String
		Dim strFldName As String
		WriteToFile = 0
		If m_rsSubscribers Is Nothing Or mCurrentSession Is Nothing Then GoTo L0

		' MoveLast comes before RecordCount so the count covers every row, then the count is
		' reduced by one because the first id is taken outside the loop. For example, with 3
		' subscribers the loop runs twice and gives "12,15,19".
		m_rsSubscribers.MoveLast()
		lv_nSubsCount = m_rsSubscribers.RecordCount - 1
		If lv_nSubsCount < 0 Then GoTo L0
		m_rsSubscribers.MoveFirst()
		' The first id is added without a separator so the IN list never starts with a comma, and
		' the list must hold at least one id for the query to be valid.
		sAccountids = m_rsSubscribers.Fields(fldAccountid).Value
		m_rsSubscribers.MoveNext()
		' looping through the string to get the Account_id of multiple checked subscribers
		While lv_nSubsCount > 0
			lv_nSubsCount = lv_nSubsCount - 1
			sAccountids = sAccountids & "," & m_rsSubscribers.Fields(fldAccountid).Value
			m_rsSubscribers.MoveNext()
		End While
		m_rsSubscribers.MoveFirst()
		rsSubscriberDet = New DBPanelServerDNET.clsDisconnectedRecordset
		ssql = "Select * from Import_Sources_Fields where Import_source_id = " & lImportSourceId &
																	" order by Field_order"
		str_Rs = rsSubscriberDet.Execute(ssql)

		lColCount = str_Rs.RecordCount
		lColUsed = lColCount
		bIsPanelPosFound = False
		'get the report format and  use foe each format ... 
		lPanelNamePos = -1
		nPosPanelName = -1
		str_Rs.MoveFirst()
		' Fixed-length format is chosen by _optFormat_1, and bWriteLastName holds that choice for
		' the header and the rows.
		If (_optFormat_1.Checked) Then
			bWriteLastName = True
		End If
		'Navigating through the Import formats and appending them with the select statement..
		For lloop = 1 To lColCount
			Dim bShouldColumnBeUsed As Boolean = True
			bIsLastName = False
			fldName = Nothing

			' Field ids outside 1 to 20 leave fldName as Nothing, so such a row adds only a
			' separator.
			Dim lFldId As Object = str_Rs.Fields("Field_ID").Value
			' Select Case
			If (lFldId = 1) Then

				fldName = fldbusiness
				strColumnPiranha = "NULL"

			ElseIf (lFldId = 2) Then

				fldName = FLDLastName
				strColumnPiranha = "NULL"

			ElseIf (lFldId = 3) Then

				fldName = FLDFirstName
				strColumnPiranha = "Contact_Name AS first_name"

			ElseIf (lFldId = 4) Then

				fldName = FLDAddress1
				strColumnPiranha = FLDPiranhaAddress1
			ElseIf (lFldId = 5) Then

				fldName = FLDAddress2
				strColumnPiranha = FLDPiranhaAddress2
			ElseIf (lFldId = 6) Then

				fldName = FLDCity
				strColumnPiranha = FLDPiranhaCity
			ElseIf (lFldId = 7) Then

				fldName = FLDState
				strColumnPiranha = "NULL"
			ElseIf (lFldId = 8) Then

				fldName = FLDZipCode
				strColumnPiranha = "Post_Code AS zip"
			ElseIf (lFldId = 9) Then

				fldName = FLDZipExt
				strColumnPiranha = "NULL"
			ElseIf (lFldId = 10) Then

				fldName = FLDVoicePhone
				strColumnPiranha = FLDPiranhaVoicePhone
			ElseIf (lFldId = 11) Then

				fldName = FLDfax
				strColumnPiranha = "NULL"

			ElseIf (lFldId = 12) Then

				fldName = FLDNotes
				strColumnPiranha = FLDPiranhaNotes
				bIsPanelPosFound = True

			ElseIf (lFldId = 13) Then

				fldName = FLDuserfld1
				strColumnPiranha = "User_Field_1 AS user_field1"

			ElseIf (lFldId = 14) Then

				fldName = FLDuserfld2
				strColumnPiranha = "User_Field_2 AS user_field2"

			ElseIf (lFldId = 15) Then

				fldName = fldRcvr
				strColumnPiranha = "Site_Name AS Receiver_Group"

			ElseIf (lFldId = 16) Then

				fldName = FLDaccount
				strColumnPiranha = "Account_Number AS account_number"

			ElseIf (lFldId = 17) Then

				fldName = FLDPanelPhoneNmber
				strColumnPiranha = FLDPiranhaPanelPhone

			ElseIf (lFldId = 18) Then

				fldName = "panel_type_rev_id"
				strColumnPiranha = "panel_type_rev_id AS panel_type_rev_id"
				' This is the zero-based position of the panel column in the result set, which is
				' the same index llJ uses in the row loop.
				lPanelNamePos = lloop - 1 - (lColCount - lColUsed)
				bIsLastName = True

			ElseIf (lFldId = 19) Then

				fldName = FLDPanelNetworkMacAddress
				strColumnPiranha = "NULL"

			ElseIf (lFldId = 20) Then

				fldName = "(SELECT Class_text FROM [Class] WHERE [Class].Class_Id=[Subscriber].Class_Id)"
				strColumnPiranha = "(SELECT Class_text FROM [Class] WHERE [Class].Class_Id=[Subscriber].Class_Id)"

			End If

			strValue = fldName
			' The header shows Panel_name here because each row's value in this column is replaced
			' by the product's panel name.
			If Trim(strValue) = Trim("panel_type_rev_id") Then   'bug 17144
				strValue = "Panel_name"
			End If
			If Not bWriteLastName Then
				strLineValue = strLineValue & strValue & m_strDelimiter
				If nPosPanelName <> lloop - 1 Then
					strSelect = strSelect & fldName
					strSelectPiranha = strSelectPiranha & strColumnPiranha
				End If
			Else
				' Find the length allowed from the database
				If IsNumeric(str_Rs.Fields("field_length").Value) Then
					lFmtLength = str_Rs.Fields("field_length").Value
				Else
					lFmtLength = DEFAULT_FIELD_LENGTH
				End If
				' A field length of zero or less drops the column from both the header and the
				' select, and lColUsed shrinks so the row loop reads one field fewer.
				If lFmtLength > 0 Then
					If Not bIsLastName Then
						' A nonzero m_nODBC selects SQL Server SUBSTRING, otherwise the
						' Access-style MID is used. Either way the column is cut on the server to
						' the field length.
						If m_nODBC Then
							' LTRIM removes leading spaces before the cut so the length counts
							' only real characters.
							If fldName = FLDaccount Then
								' To retrive account number without leading zeroes
								strSelect = strSelect & " SUBSTRING(LTRIM(" & fldName &
										"),1," & CStr(lFmtLength) & ")"
								strSelectPiranha = strSelectPiranha & strColumnPiranha
							Else
								strSelect = strSelect & " SUBSTRING(" & fldName & ",1," &
										CStr(lFmtLength) & ")"
								strSelectPiranha = strSelectPiranha & strColumnPiranha
							End If
						Else
							strSelect = strSelect & " MID(" & fldName & ",1," &
									CStr(lFmtLength) & ") "
						End If
					Else
						' The panel type column is selected uncut because its value is only used
						' as a lookup key.
						If nPosPanelName <> lloop - 1 Then
							strSelect = strSelect & fldName
							strSelectPiranha = strSelectPiranha & strColumnPiranha
						End If
					End If
					'fill the appropriate white spaces for file
					lFmtLengths.Add(lFmtLength)
					fldName = FixedLengthString(fldName, lFmtLength)
					' In fixed-length format the header for field 20 is written as
					' IPCommDeviceMacAddr, padded to the field length.
					If str_Rs.Fields("Field_ID").Value = 20 Then  'Special rule for CLASS text
						strValue = FixedLengthString("IPCommDeviceMacAddr", lFmtLength)
					Else
						strValue = FixedLengthString(strValue, lFmtLength)
					End If

					strLineValue = strLineValue & strValue
				Else
					bShouldColumnBeUsed = False
					lColUsed = lColUsed - 1
				End If
			End If

			' A comma follows every used column except the last definition row, so when the last
			' row is dropped for a zero length a trailing comma is left for the strip below.
			If (bShouldColumnBeUsed And (lloop <> lColCount) And (nPosPanelName <> lloop - 1)) Then
				strSelect = strSelect & ","
				strSelectPiranha = strSelectPiranha & ","
			End If
			str_Rs.MoveNext()
		Next lloop
		'keep the initial column positions
		str_Rs1 = mCurrentSession.Station.Class_Renamed
		If str_Rs1 Is Nothing Then GoTo L0
		' RTrim is needed because the MID branch ends each column with ") ", so without it the
		' trailing-comma check below would see a space instead of the comma.
		strSelectPiranha = RTrim(strSelectPiranha)
		strSelect = RTrim(strSelect)

		' With no usable columns the query selects only Account_ID.
		If strSelect = vbNullString Then strHdName = "SELECT Account_ID "
		If strSelectPiranha = vbNullString Then strHdPiranhaName = "SELECT AM_Site_ID AS Account_ID "

		If strSelect <> vbNullString Then
			If Mid(strSelect, VB.Len(strSelect), 1) = "," Then strSelect = Mid(strSelect, 1, VB.Len(strSelect) - 1)
			strHdName = "SELECT " & strSelect
			' Account_ID is always selected last and is skipped by name in the row loop.
			strHdName = strHdName & " ,Account_ID "
		End If

		If strSelectPiranha <> vbNullString Then
			If Mid(strSelectPiranha, VB.Len(strSelectPiranha), 1) = "," Then strSelectPiranha = Mid(strSelectPiranha, 1, VB.Len(strSelectPiranha) - 1)
			strHdPiranhaName = "SELECT " & strSelectPiranha
			strHdPiranhaName = strHdPiranhaName & " ,Site_Details.AM_Site_ID AS Account_ID "
		End If

		' Without a panel column in the definition, panel_type_rev_id is appended after Account_ID
		' so every row can still look up its panel type.
		If lPanelNamePos < 0 Then strHdName = strHdName & ",panel_type_rev_id"
		strHdName = strHdName & " FROM Subscriber "
		strHdName = strHdName & " INNER JOIN Panel P ON P.Panel_ID = Subscriber.panel_id "
		' Only subscribers whose Subscriber_status is 1 are exported, even if more were selected.
		strHdName = strHdName & " WHERE Account_ID IN(" & sAccountids & ")"
		strHdName = strHdName & "AND (dbo.Subscriber.Subscriber_status = 1)"

		If lPanelNamePos < 0 Then strHdPiranhaName = strHdPiranhaName & ",panel_type_rev_id AS panel_type_rev_id"
		strHdPiranhaName = strHdPiranhaName & " FROM Site_Details "
		strHdPiranhaName = strHdPiranhaName & " INNER JOIN Site_User_Fields ON Site_Details.AM_Site_ID = Site_User_Fields.AM_Site_ID"
		strHdPiranhaName = strHdPiranhaName & " INNER JOIN ComPiranha_Site ON Site_Details.AM_Site_ID = ComPiranha_Site.AM_Site_ID"
		strHdPiranhaName = strHdPiranhaName & " WHERE Site_Details.AM_Site_ID IN(" & sAccountids & ")"
		strHdPiranhaName = strHdPiranhaName & "AND (dbo.Site_Details.Record_Deleted = 0)"

		Call LogTraceInfo(0, "ImportSubscriber.dll frmims.frm -> WriteToFile", "sql = " & strHdName)
		rs_Products = rsSubscriberDet.Execute(strHdName)
		If rs_Products Is Nothing Then GoTo L0

		lv_nSubsCount = rs_Products.RecordCount
		If lv_nSubsCount <= 0 Then
			' With no subscriber among the ids, the Piranha sites are written alone.
			rs_Products = rsSubscriberDet.Execute(strHdPiranhaName)
			strHdPiranhaName = vbNullString
			If rs_Products Is Nothing Then GoTo L0
			lv_nSubsCount = rs_Products.RecordCount
		End If
		' A zero count, or the -1 that ADO returns when the count is unknown, ends here before any
		' file is created, so the result stays 0.
		If lv_nSubsCount <= 0 Then GoTo L0
		lv_FileNum = FreeFile()
		FileOpen(lv_FileNum, strFile, OpenMode.Output)

		' The header was built with a delimiter after every name, and this strips the last one.
		If Mid(strLineValue, VB.Len(strLineValue), 1) = m_strDelimiter Then strLineValue = Mid(strLineValue, 1, VB.Len(strLineValue) - 1)

		'Replace the FLDPanelNetworkMacAddress column header with IPCommDeviceMacAddr
		sw = VB.Replace(strLineValue, FLDPanelNetworkMacAddress, "IPCommDeviceMacAddr")

		''  Add the header to Export File in case of PAC export
		If m_bIsPAC Then
			' The Class subquery text is replaced first, and because Replace works on substrings
			' every other header holding one of these names is renamed as well.
			sw = VB.Replace(sw, "(SELECT Class_text FROM [Class] WHERE [Class].Class_Id=[Subscriber].Class_Id)", FLDClass)
			sw = VB.Replace(sw, fldbusiness, "24X7 Subscriber ID")
			sw = VB.Replace(sw, FLDuserfld1, "Phone Number (GSM)")
			sw = VB.Replace(sw, FLDuserfld2, "SIM ICCID")
			sw = VB.Replace(sw, FLDFirstName, "Tenant Name")
			sw = VB.Replace(sw, FLDLastName, "Owner Name")
		End If

		' Add the header to Export File
		PrintLine(lv_FileNum, sw)

		' start navigating through the Rs and pick the data for the required fields an write into file ....
WriteRows:
		rs_Products.MoveFirst()
		For lloop = 1 To lv_nSubsCount
			strValue = vbNullString
			' get the Account Id and get the product info for that subscriber
			If IsNumeric(rs_Products.Fields(fldAccountid).Value) Then
				lAccountId = CInt(rs_Products.Fields(fldAccountid).Value)
			End If
			If lPanelNamePos < 0 Then
				' With no panel column in the definition, the position becomes the last field,
				' which is the appended panel_type_rev_id.
				lPanelNamePos = rs_Products.Fields.Count - 1
			End If
			If IsNumeric(rs_Products.Fields("panel_type_rev_id").Value) Then
				lPanelTypeRevId = CInt(rs_Products.Fields("panel_type_rev_id").Value)
			End If
			Call LogTraceInfo(0, "ImportSubscriber.dll frmims.frm -> WriteToFile", "lloop = " & lloop)
			Call LogTraceInfo(0, "ImportSubscriber.dll frmims.frm -> WriteToFile", "lAccountId = " &
												lAccountId)
			Call LogTraceInfo(0, "ImportSubscriber.dll frmims.frm -> WriteToFile",
												"nPosPanelName = " & lPanelNamePos)
			Call LogTraceInfo(0, "ImportSubscriber.dll frmims.frm -> WriteToFile",
												"lPaneltypeRevId = " & lPanelTypeRevId)
			'start analysing the columns and look for text/Msec value
			For llJ = 0 To lColUsed - 1
				' Pass the AccountId to get the product info for that subscriber from Database
				If rs_Products.Fields(llJ).Name <> "Account_ID" Then
					strFldName = Nothing
					vColValue = Nothing
					If llJ = nPosPanelName Then  ' check whether it is Message field 
						strFldName = GetReportFormat(lAccountId, lPanelTypeRevId)
					ElseIf llJ = lPanelNamePos Then
						strSelect = "panel_type_rev_id=" & lPanelTypeRevId
						If Not m_rsProducts Is Nothing Then
							' The search restarts from the first product for each row. A panel
							' type with no match is written as "DISABLED", and with no products
							' set the value stays empty.
							m_rsProducts.MoveFirst()
							m_rsProducts.Find(strSelect)
							If Not m_rsProducts.EOF Then
								strFldName = "" & m_rsProducts.Fields("panel_name_used").Value
							Else
								strFldName = "DISABLED"
							End If

						End If
					Else
						If rs_Products.Fields(llJ).Name = FLDNotes Then
							If Not IsDBNull(rs_Products.Fields(FLDNotes).Value) Then
								vColValue = rs_Products.Fields(FLDNotes).Value
							End If
						ElseIf rs_Products.Fields(llJ).Name = FLDaccount Then
							'Trim leading Whitespace
							Dim strAccount As String = rs_Products.Fields(llJ).Value.ToString()
							' Only spaces are removed, at both ends, so other leading characters
							' stay in the account number.
							vColValue = strAccount.Trim(" "c).ToString()
						Else
							vColValue = rs_Products.Fields(llJ).Value
						End If
						' DBNull and Nothing are written as empty text.
						If Not (IsDBNull(vColValue) Or IsNothing(vColValue)) Then strFldName = vColValue

					End If
					If Not bWriteLastName Then
						If strFldName <> vbNullString Then
							strValue = strValue & strFldName
						End If
						' No delimiter follows the last used column, so delimited rows have no
						' trailing separator.
						If llJ <> lColUsed - 1 Then
							strValue = strValue & m_strDelimiter
						End If
					Else
						strFldName = FixedLengthString(strFldName, lFmtLengths(llJ))
						strValue = strValue & strFldName
					End If
				End If
			Next llJ
			rs_Products.MoveNext()

			' Rows that build no text are not written.
			If strValue <> vbNullString Then
				PrintLine(lv_FileNum, strValue)
			End If
		Next lloop
		' The Piranha sites among the ids follow the subscribers, in the same columns.
		If strHdPiranhaName <> vbNullString Then
			rs_Products = rsSubscriberDet.Execute(strHdPiranhaName)
			strHdPiranhaName = vbNullString
			If Not rs_Products Is Nothing Then
				lv_nSubsCount = rs_Products.RecordCount
				If lv_nSubsCount > 0 Then GoTo WriteRows
			End If
		End If
		FileClose(lv_FileNum)
		' -1 is the Visual Basic value of True, meaning the file was written.
		WriteToFile = -1

L0:
		' A State of 1 means the recordset is open, so only open recordsets are closed.
		If Not rs_Products Is Nothing Then
			If rs_Products.State = 1 Then rs_Products.Close()
			rs_Products = Nothing
		End If
		If Not str_Rs1 Is Nothing Then
			If str_Rs1.State = 1 Then str_Rs1.Close()
			str_Rs1 = Nothing
		End If
		Exit Function
Failed:
		' Error 70 is the runtime "Permission denied" error, which is raised when another
		' application holds the file open.
		If Err.Number = 70 Then
			MsgBox(I18N(136, "Unable to open file !") & vbNewLine & I18N(137, "Please check whether it is opened by some other application !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			GoTo L0
		Else
			MsgBox(Err.Description, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
			' Any other error is shown and the statement after the failing one runs, so the export
			' goes on and can still return -1.
			Resume Next
		End If
		FileClose(lv_FileNum)
		GoTo L0
	End Function


#End Region

#Region "Sets the Session object"
	Public WriteOnly Property SetSession() As SessionServer.clsSession
		Set(ByVal Value As SessionServer.clsSession)
			On Error GoTo Failed
			' Nothing is ignored, so the session set earlier stays in place.
			If Not Value Is Nothing Then mCurrentSession = Value
			Exit Property
Failed:
		End Set
	End Property

#End Region

#Region "Sets the Subscribers Recordset Object"
	Public WriteOnly Property SetSubscribers() As ADODB.Recordset
		Set(ByVal Value As ADODB.Recordset)
			On Error GoTo Failed
			' Nothing is ignored, so the subscribers set earlier are still exported.
			If Not Value Is Nothing Then m_rsSubscribers = Value
			Exit Property
Failed:
		End Set
	End Property

#End Region

#Region "Sets the Products recordset Object"
	Public WriteOnly Property SetProducts() As ADODB.Recordset
		Set(ByVal Value As ADODB.Recordset)
			On Error GoTo Failed
			' Nothing is ignored, so the products set earlier stay in place for the panel name
			' lookup. A clone, so that closing it with the form leaves the caller's product list open.
			If Not Value Is Nothing Then m_rsProducts = Value.Clone()
			Exit Property
Failed:
		End Set
	End Property

#End Region

#Region "Sets the Sort By Option "
	Public WriteOnly Property SetSortByOption() As Short
		Set(ByVal Value As Short)
			On Error GoTo Failed

			m_nSortByIndex = Value
			Exit Property
Failed:
		End Set
	End Property
#End Region

#Region "Sets if it is PAC"
	Public WriteOnly Property SetIsPAC() As Boolean
		Set(ByVal Value As Boolean)
			On Error GoTo Failed

			m_bIsPAC = Value
			Exit Property
Failed:
		End Set
	End Property
#End Region
	Public Function GetOrderByClause(ByVal lIndex As Integer) As String
		Dim sOrderByClause As String
		On Error GoTo Failed
		' Every sort puts Subscriber_status first except the panel phone sort, and an unknown
		' index returns an empty clause.
		Select Case lIndex
			Case 0 '~Sort By Receiver Group, Account Name and Number
				sOrderByClause = " ORDER BY Subscriber_status, Subscriber.receiver_group, Subscriber.account_number"
			Case 1 '~Sort By Last Name
				sOrderByClause = " ORDER BY Subscriber_status, Subscriber.last_name"
			Case 2 '~Sort By First Name
				sOrderByClause = " ORDER BY Subscriber_status, Subscriber.first_name"
			Case 3 '~Sort By Zip Code
				sOrderByClause = " ORDER BY Subscriber_status, Subscriber.zip"
			Case 4 '~Sort By Business
				sOrderByClause = " ORDER BY Subscriber_status, Subscriber.business"
			Case 5 '~Sort By Panel Phone Number
				sOrderByClause = " ORDER BY panel.panel_phone"
			Case 6 ' Sort By UserField1
				sOrderByClause = " ORDER BY Subscriber_status, subscriber.user_field1"
			Case 7 '~ Sort by Userfield2
				sOrderByClause = " ORDER BY Subscriber_status, subscriber.user_field2"
		End Select

		GetOrderByClause = sOrderByClause

		Exit Function
Failed:

	End Function
	Private Function ValidateFileName(ByRef strFileName As String) As Boolean
		On Error GoTo Failed
		Dim oFSO As Object
		oFSO = CreateObject("Scripting.FileSystemObject")
		' The result is True only when the file exists, and an error returns False.
		ValidateFileName = oFSO.FileExists(strFileName)
		If Not oFSO Is Nothing Then oFSO = Nothing
		Exit Function
Failed:
	End Function
	Private Function GetFilePath() As String
		On Error GoTo Failed
		Dim strInitPath As String = Nothing
		Dim lFreeFile As Integer
		lFreeFile = FreeFile()
		Dim cDlg As New SaveFileDialog

		With cDlg
			.Title = I18N(138, "Select Path to Export Subscribers..")
		End With

		' To set the Filter to the Default extension in the case of Dos or Excel Delimiter
		Dim sFilter As String = VB.Trim(TxtDefaultExtension.Text)
		' The extension is made into a pattern, so "txt" or ".txt" both become "*.txt".
		If sFilter <> vbNullString Then
			If Mid(sFilter, 1, 1) <> "." Then sFilter = "." & sFilter
			sFilter = "*" & sFilter
		End If
		If _optFormat_2.Checked Then
			If sFilter = vbNullString Then sFilter = DEFAULT_EXCEL_FILTER
			' The dialog filter needs the form "label|pattern".
			sFilter = I18N(139, "Excel Documents( ") & sFilter & " )|" & sFilter
		Else
			If sFilter = vbNullString Then sFilter = DEFAULT_TEXT_FILTER
			sFilter = I18N(140, "Text Documents( ") & sFilter & " )|" & sFilter
		End If
		cDlg.Filter = sFilter

		' From here a dialog error returns Nothing instead of showing a message.
		On Error GoTo L0

		' Cancel leaves the function with Nothing as the path.
		If cDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
			Return cDlg.FileName
		End If
		Exit Function
L0:
		Return Nothing
Failed:
		MsgBox(Err.Description)
	End Function
	Private Function LoadImportAction() As Object
		On Error GoTo Failed
		' Export mode 0 keeps the action list disabled and empty.
		If g_nExportMode = 0 Then
			cmbImportAction.Enabled = False
		Else
			cmbImportAction.Visible = True
			cmbImportAction.Enabled = True
			' The item data 3, 1, 2, 4 and 0 are the action codes, which differ from the list
			' order, and Add/Update is selected first.
			cmbImportAction.Items.Add(New VB6.ListBoxItem(I18N(122, "Add/Update"), 3))
			cmbImportAction.Items.Add(New VB6.ListBoxItem(I18N(123, "Add only"), 1))
			cmbImportAction.Items.Add(New VB6.ListBoxItem(I18N(124, "Update only"), 2))
			cmbImportAction.Items.Add(New VB6.ListBoxItem(I18N(52, "Delete"), 4))
			cmbImportAction.Items.Add(New VB6.ListBoxItem(I18N(125, "Ignore"), 0))
			cmbImportAction.SelectedIndex = 0
		End If
		Exit Function
Failed:

	End Function
	Private Sub EnableHelp(ByRef lstSel As System.Windows.Forms.ListBox)
		' To enable Import Action Help Button on Fields selected with import Action
		' The selected entry's text, empty when a removal left nothing selected.
		If InStr(lstSel.Text, I18N(126, "<Import Action>")) > 0 Then
			If Not btnImportActionHelp.Visible Then btnImportActionHelp.Visible = True
			' The action list is enabled only when g_nExportMode is -1.
			If g_nExportMode = -1 Then cmbImportAction.Enabled = True
		Else
			If btnImportActionHelp.Visible Then btnImportActionHelp.Visible = False
			cmbImportAction.Enabled = False
		End If
	End Sub
End Class
