' Keeps module-wide state and helpers for importing subscriber records. It loads the import source
' list, reads field definitions into an array and builds an empty ADODB recordset or DataSet table
' whose columns follow a list of field IDs. It also finds key columns in such a recordset by name
' and marks accounts for deletion through the session's station. A caller-owned Boolean guards
' each column build so the layout is made once. Column positions come back 1-based, so 0 means
' "not found" only when the caller zeroed the variable first. Most routines trace entry, exit and
' errors through LogTraceInfo and LogTraceError, which share the lazily created objTrace.
Option Strict Off
Option Explicit On
Imports SessionServer
Imports CompassErrorsDNET
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb

Module global_Renamed

	''' <summary>
	''' One row of the Import_sources table, with the same columns GetAllImportSources selects, held
	''' as plain managed types.
	''' </summary>
	Public Structure Import_Source_Structure
		Dim Import_Source_ID As Integer
		Dim Description As String
		Dim Default_file_extension As String
		Dim File_type As Short
		Dim Delimiters As String
		Dim CR_between_records As Short
		Dim Default_receiver_group As String
		Dim Allow_Override_receiver_group As Short
	End Structure

	''' <summary>
	''' Same columns as Import_Source_Structure, but each text column is a fixed-width Char array
	''' and every member has an Integer _ind companion beside it, so when marshalled the text is
	''' laid out inline at a fixed size.
	''' </summary>
	Public Structure IS_Structure
		Dim Import_Source_ID As Integer
		Dim Import_Source_ID_ind As Integer
		''' <summary>
		''' VBFixedString and SizeConst both give 51, so VB string helpers and the marshaller agree
		''' on the width; the array itself must be given that many elements before the structure is
		''' marshalled.
		''' </summary>
		<VBFixedString(51), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> Public Description() As Char
		Dim Description_ind As Integer
		<VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> Public Default_file_extension() As Char
		Dim Default_File_Extension_ind As Integer
		Dim File_type As Short
		Dim File_Type_ind As Integer
		<VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)> Public Delimiters() As Char
		Dim Delimiters_ind As Integer
		Dim CR_between_records As Short
		Dim CR_Between_records_ind As Integer
		<VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Public Default_receiver_group() As Char
		Dim Default_receiver_group_ind As Integer
		Dim Allow_Override_receiver_group As Short
		Dim Allow_Override_receiver_group_ind As Integer
	End Structure

	Public Const SHELL_TRACE_LOG As Short = 0
	Public Const USER_INTERACTION_TRACE_LOG As Short = 7


	Public Const GFID_REPORTFORMAT As Integer = 392
	Public Const GFID_REPORTFORMAT_FOR_ObjectBased As Long = 6742
	''' <summary>
	''' Nothing until InitLanguageStrings runs and sets it to a fixed label.
	''' </summary>
	Public FLDTEXT_REPORTFORMAT As String

	Public Const FIELD_IMPORT_ACTION As Integer = 19

    ''' <summary>
    ''' DeleteSiteAccount and DeleteAccount take the station object from this session, so it must be
    ''' assigned before either is called.
    ''' </summary>
    Public mCurrentSession As SessionServer.clsSession
    ''' <summary>
    ''' Supplies the message text for code 1004 that both delete routines show when the station
    ''' reports failure.
    ''' </summary>
    Public mobjCompassErrRes As New CompassErrorsDNET.clsAppError

    Public gIS() As Import_Source_Structure
    Public Const ARR_GIS As Short = 1
    Public gISCount As Short

	''' <summary>
	''' GetAllImportSources compares this with -1 to choose between its two filter strings.
	''' </summary>
	Public g_nExportMode As Short


	''' <summary>
	''' A receiver group with a start and end account number; RangeEmpty counts an entry as blank
	''' only when strRecvr trims to nothing and both numbers are 0.
	''' </summary>
	Public Structure RecvrAcctRange
		Dim strRecvr As String
		Dim lStartAcct As Integer
		Dim lEndAcct As Integer
	End Structure

	Public g_ArrRecvrAcctRange() As RecvrAcctRange


	Public gStatusBar As Object

	''' <summary>
	''' Excel is 101, while Text shares the value 0 with IMPORT_FILE_TYPE.delimited, so a file_type
	''' of 0 cannot tell these two apart.
	''' </summary>
	Public Enum EXPORT_FILE_TYPE
		enumExcel = 101
		Text = 0
	End Enum

	Public Enum IMPORT_FILE_TYPE
		FixedLength = 1
		delimited = 0
	End Enum

	''' <summary>
	''' Implicit values 0, 1, 2 (delimited, fixed length, Excel) differ from the stored file_type
	''' codes (0, 1, 101), so moving between an option index and a file type needs an explicit
	''' mapping.
	''' </summary>
	Public Enum FILETYPE_INDEX
		optdelimited
		optFixedLength
		optExcel
	End Enum

	''' <summary>
	''' Parenthesised list ready for a SQL IN clause, covering the delimited (0) and fixed-length
	''' (1) codes but not Excel.
	''' </summary>
	Public Const IMPORT_FILE_TYPES As String = "(0,1)"


	Public Const DBPROVIDER_SUBKEY As String = "DBProvider"

	Public Const REGPATH_SHELL As String = "Software\Honeywell\COMPASS\Shell"

	Public Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"


    ''' <summary>
    ''' List-box message ID to pass as wMsg to the SendMessage declaration below.
    ''' </summary>
    Public Const LB_SETHORIZONTALEXTENT As Int32 = 404

    ''' <summary>
    ''' Filled through I18N by InitLanguageStrings, so it holds Nothing until that has run.
    ''' </summary>
    Public DOWNLOAD_CAPTION As String

	''' <summary>
	''' Created on first use by LogTraceInfo or LogTraceError and set back to Nothing whenever a
	''' trace call fails, so the next trace builds a fresh instance.
	''' </summary>
	Public objTrace As TracesLib.Diagnose


    ''' <summary>
    ''' Binds to the ANSI SendMessageA export of user32, with 32-bit Integer handles and parameters.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Object) As Integer


    ''' <summary>
    ''' Builds a SELECT over Import_sources limited to file types 101, 1 and 0 and sorted by
    ''' Description, runs it through a disconnected recordset helper and hands the result back
    ''' through rs. On failure rs keeps whatever it held, the error is traced and shown in a message
    ''' box, and nothing is raised to the caller.
    ''' </summary>
    Sub GetAllImportSources(ByRef rs As ADODB.Recordset)

		On Error GoTo ErrorHandler

        Dim sql As String
        Dim rsTemp As DBPanelServerDNET.clsDisconnectedRecordset

        Call LogTraceInfo(0, "GetAllImportSources", "Function ENTRY")

        rsTemp = New DBPanelServerDNET.clsDisconnectedRecordset

        sql = "SELECT Import_Source_ID, Description, Default_file_extension, File_type, Delimiters"
		sql = sql & ", CR_between_records, Default_receiver_group, Allow_Override_receiver_group"
		sql = sql & " FROM Import_sources  WHERE "

		' Both branches list the same three codes, Excel (101), fixed length (1) and delimited
		' (0), so the mode changes only their order inside IN, not which rows are returned.
		If g_nExportMode = -1 Then
			sql = sql & " file_type IN (" & EXPORT_FILE_TYPE.enumExcel & "," & IMPORT_FILE_TYPE.FixedLength & "," & IMPORT_FILE_TYPE.delimited & ")"
		Else
			sql = sql & " file_type IN (" & IMPORT_FILE_TYPE.FixedLength & "," & EXPORT_FILE_TYPE.enumExcel & "," & IMPORT_FILE_TYPE.delimited & ")"
		End If

		sql = sql & " ORDER BY Description"

        ' The whole SQL text goes to the trace, which is where to look when the filter or sort
        ' order seems off.
        Call LogTraceInfo(0, "GetAllImportSources", "sql = " & sql)

        rs = rsTemp.Execute(sql)

        Call LogTraceInfo(0, "GetAllImportSources", "Function EXIT")

        rsTemp = Nothing

        Exit Sub
ErrorHandler:
        Call LogTraceError(0, "GetAllImportSources", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "Setup_Scenarios")
    End Sub

    ''' <summary>
    ''' Copies rs from its current position to EOF into m, starting at index 1 so m(0) is never
    ''' written. Columns are read by ordinal: 1 into Field_ID, 2 into Field_order, 4 into
    ''' field_length, so the query behind rs must keep that column order. m must already be sized to
    ''' hold every row. An index past UBound jumps to the handler, which logs and shows a message
    ''' and leaves the entries filled so far in place.
    ''' </summary>
    Sub FillRecToDat(ByRef rs As ADODB.Recordset, ByRef m() As IMPORT.Import_fields_structure)
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        On Error GoTo ErrorHandler

        Dim i As Short
        ' Starts at 1, so three rows fill m(1) to m(3) and leave i at 4, which is the value traced
        ' after the loop.
        i = 1

        Call LogTraceInfo(0, "FillRecToDat", "Function Entry")

        While Not rs.EOF
            ' Every filled entry gets the same constant Description, whatever the row holds.
            m(i).Description = "v"
            'UPGRADE_WARNING: Couldn't resolve default property of object rs().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            m(i).Field_ID = rs.Fields(1).Value

            'UPGRADE_WARNING: Couldn't resolve default property of object rs().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            m(i).field_length = rs.Fields(4).Value
            'UPGRADE_WARNING: Couldn't resolve default property of object rs().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            m(i).Field_order = rs.Fields(2).Value

            'enhancement id 11019
            rs.MoveNext()


            i = i + 1
        End While

        Call LogTraceInfo(0, "FillRecToDat", "i  = " & CStr(i))

        Call LogTraceInfo(0, "FillRecToDat", "Function EXIT")

        Exit Sub
ErrorHandler:
        Call LogTraceError(0, "FillRecToDat", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "FillRecToDat")
    End Sub

    ''' <summary>
    ''' Builds an empty, client-side, fabricated recordset with one nullable text column per
    ''' recognised Field_ID, in ImpStr1 order. The blnCr guard is set to True before any work, so a
    ''' second call returns at once, and a build that fails part way is not retried. Example:
    ''' Field_IDs 16, 15, 99 give the columns "Account Number" and "Receiver Group"; 99 is skipped.
    ''' </summary>
    Sub CreateRecordSet(ByRef rsImport As ADODB.Recordset, ByRef ImpStr1() As IMPORT.Import_fields_structure, ByRef blnCr As Boolean)

		On Error GoTo ErrorHandler

        Dim i As Short
		Call LogTraceInfo(0, "CreateRecordSet", "Function ENTRY")

		If Not blnCr Then
			blnCr = True
		Else
			Exit Sub
		End If

        ' ADO accepts Fields.Append only on a closed recordset, so an open one is closed before
        ' columns are added.
        If rsImport.State = ADODB.ObjectStateEnum.adStateOpen Then
            rsImport.Close()
        End If

        'with regards to the field names UI, refer the document for Reporting.txt in FS folder.
        'we cannot change the names in that document. there is internationalization to be considered.
        'one way out is to populate the strings with internationalization values obtained from
        'responsible functions by DBPanel/Panel/Sites team.
        For i = LBound(ImpStr1) To UBound(ImpStr1)

			' These English names are exactly what IsRcvrAcctFields, GetColumnIndexes and
			' GetColumnIndices search for, so renaming a case here breaks those lookups. A
			' repeated Field_ID appends a name that already exists, which ADO rejects, and control
			' goes to the handler with the recordset still closed.
			Select Case ImpStr1(i).Field_ID
                Case 1
                    rsImport.Fields.Append("Business Name", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 2
                    rsImport.Fields.Append("Last Name", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 3
                    rsImport.Fields.Append("First Name", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 4
                    rsImport.Fields.Append("Address Line 1", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 5
                    rsImport.Fields.Append("Address Line 2", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 6
                    rsImport.Fields.Append("City", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 7
                    rsImport.Fields.Append("State", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 8
                    rsImport.Fields.Append("Zip", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 9
                    rsImport.Fields.Append("Zip + 4", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 10
                    rsImport.Fields.Append("Voice Phone", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 11
                    rsImport.Fields.Append("Fax", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 12
                    rsImport.Fields.Append("Notes", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 13
                    rsImport.Fields.Append("Field1", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 14
                    rsImport.Fields.Append("Field2", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 15
                    rsImport.Fields.Append("Receiver Group", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 16
                    rsImport.Fields.Append("Account Number", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 17
                    rsImport.Fields.Append("Panel Phone", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 18
                    rsImport.Fields.Append("Panel Name", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 19
                    rsImport.Fields.Append("MAC Address", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 20
                    rsImport.Fields.Append("Class", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)

                ' IDs outside 1 to 20 add no column, so the recordset can have fewer columns than
                ' ImpStr1 has entries.
                Case Else

			End Select
		Next i

		' A client-side static cursor lets Open create the fabricated recordset in memory with no
		' connection or source.
		rsImport.CursorLocation = ADODB.CursorLocationEnum.adUseClient
		rsImport.CursorType = ADODB.CursorTypeEnum.adOpenStatic
        rsImport.Open()

        Call LogTraceInfo(0, "CreateRecordSet", "Function EXIT")

        Exit Sub
ErrorHandler:
        Call LogTraceError(0, "CreateRecordSet", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CreateRecordSet")
    End Sub

    ''' <summary>
    ''' Adds an unnamed DataTable to rsImport and builds its columns from the Field_IDs in ImpStr1,
    ''' using the same blnCr guard as CreateRecordSet. Column names come from I18N, except that
    ''' isPAC swaps in fixed names for IDs 1, 2, 3, 13 and 14, and ID 20 is always "Class". Columns
    ''' always go to Tables(0), so if rsImport already holds a table, the columns land on that first
    ''' table rather than the new one. Its trace lines carry the CreateRecordSet context name.
    ''' </summary>
    Sub CreateDataSet(ByRef rsImport As Data.DataSet, ByRef ImpStr1() As IMPORT.Import_fields_structure, ByRef blnCr As Boolean, ByRef isPAC As Boolean)

        On Error GoTo ErrorHandler

        Dim i As Short
        Dim tblImportSource As Data.DataTable

        Call LogTraceInfo(0, "CreateRecordSet", "Function ENTRY")

        tblImportSource = New Data.DataTable("ImportSource")
        If Not blnCr Then
            blnCr = True
        Else
            Exit Sub
        End If

        ' Each call that gets past the guard adds another table, but only the first table is
        ' filled below.
        rsImport.Tables.Add(New Data.DataTable)
        'with regards to the field names UI, refer the document for Reporting.txt in FS folder.
        'we cannot change the names in that document. there is internationalization to be considered.
        'one way out is to populate the strings with internationalization values obtained from
        'responsible functions by DBPanel/Panel/Sites team.
        For i = LBound(ImpStr1) To UBound(ImpStr1)

            Select Case ImpStr1(i).Field_ID
                Case 1
                    ' With isPAC set, the column gets a fixed untranslated name instead of the
                    ' I18N text; a repeated name makes Columns.Add throw, which goes to the
                    ' handler.
                    If isPAC Then
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn("24X7 Subscriber ID", Type.GetType("System.String")))
                    Else
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(155, "Business Name"), Type.GetType("System.String")))
                    End If
                Case 2
                    If isPAC Then
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn("Owner Name", Type.GetType("System.String")))
                    Else
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(156, "Last Name"), Type.GetType("System.String")))
                    End If
                Case 3
                    If isPAC Then
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn("Tenant Name", Type.GetType("System.String")))
                    Else
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(157, "First Name"), Type.GetType("System.String")))
                    End If
                Case 4
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(158, "Address Line 1"), Type.GetType("System.String")))
                Case 5
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(159, "Address Line 2"), Type.GetType("System.String")))
                Case 6
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(160, "City"), Type.GetType("System.String")))
                Case 7
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(161, "State"), Type.GetType("System.String")))
                Case 8
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(162, "Zip"), Type.GetType("System.String")))
                Case 9
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(163, "Zip + 4"), Type.GetType("System.String")))
                Case 10
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(164, "Voice Phone"), Type.GetType("System.String")))
                Case 11
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(165, "Fax"), Type.GetType("System.String")))
                Case 12
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(166, "Notes"), Type.GetType("System.String")))
                Case 13
                    If isPAC Then
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn("Phone Number (GSM)", Type.GetType("System.String")))
                    Else
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(167, "Field1"), Type.GetType("System.String")))
                    End If
                Case 14
                    If isPAC Then
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn("SIM ICCID", Type.GetType("System.String")))
                    Else
                        rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(168, "Field2"), Type.GetType("System.String")))

                    End If
                Case 15
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(169, "Receiver Group"), Type.GetType("System.String")))
                Case 16
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(170, "Account Number"), Type.GetType("System.String")))
                Case 17
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(171, "Panel Phone"), Type.GetType("System.String")))
                Case 18
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(172, "Panel Name"), Type.GetType("System.String")))
                Case 19
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn(I18N(173, "MAC Address"), Type.GetType("System.String")))
                Case 20
                    rsImport.Tables(0).Columns.Add(New Data.DataColumn("Class", Type.GetType("System.String")))
                Case Else

            End Select
        Next i


        Call LogTraceInfo(0, "CreateRecordSet", "Function EXIT")

        Exit Sub
ErrorHandler:
        Call LogTraceError(0, "CreateRecordSet", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CreateRecordSet")
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first field whose name equals the localized import
    ''' action label, or 0 if there is none. Example: a match at field index 3 returns 4. It calls
    ''' I18N once for each field it checks.
    ''' </summary>
    Function FindImportActionPos(ByRef rs As ADODB.Recordset) As Short

		On Error GoTo ErrorHandler

        Dim i As Short

        Call LogTraceInfo(0, "FindImportActionPos", "Function ENTRY")

        'we want GFID - 392 Reporting Format - the name used is <Import Action> or the one 
        'corresponding to field id 19
        'it's it country specific; so let's use this relative position to find it
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        For i = 0 To rs.Fields.Count - 1

            ' The name is matched against the localized text, not the English default, so a
            ' recordset built with the English names from CreateRecordSet matches only where the
            ' localization returns that same text.
            If rs.Fields(i).Name = I18N(25, "<Import Action>") Then
                ' The early exit skips the EXIT trace line, so a trace with no EXIT here means the
                ' label was found.
                FindImportActionPos = i + 1
                Exit Function
            End If
        Next i

        Call LogTraceInfo(0, "FindImportActionPos", "Function EXIT")

        Exit Function
ErrorHandler:
        Call LogTraceError(0, "FindImportActionPos", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "FindImportActionPos")
    End Function

    ''' <summary>
    ''' Writes the 1-based positions of "Receiver Group" and "Account Number" into rcvr and acct and
    ''' leaves either argument untouched if its column is missing. The results come back only
    ''' through these ByRef arguments.
    ''' </summary>
    Function IsRcvrAcctFields(ByRef rs As ADODB.Recordset, ByRef rcvr As Short, ByRef acct As Short) As Short

		On Error GoTo ErrorHandler

		Dim i As Short

        Call LogTraceInfo(0, "IsRcvrAcctFields", "Function ENTRY")

		'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		For i = 0 To rs.Fields.Count - 1

			If rs.Fields(i).Name = "Receiver Group" Then
				rcvr = i + 1
				' Each loop stops at its first match, so a repeated column name yields its first
				' position.
				Exit For
			End If

		Next i

		For i = 0 To rs.Fields.Count - 1

			If rs.Fields(i).Name = "Account Number" Then
				'enhancement id 11019
				acct = i + 1
				Exit For
			End If
		Next i
        Call LogTraceInfo(0, "IsRcvrAcctFields", "Function EXIT")


		Exit Function
ErrorHandler:
        Call LogTraceError(0, "IsRcvrAcctFields", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "IsRcvrAcctFields")
    End Function

    ''' <summary>
    ''' One pass over all fields fills the 1-based positions of five named columns through the ByRef
    ''' arguments. There is no early exit, so a repeated name leaves its last position. Example:
    ''' fields Account Number, Panel Name, Receiver Group give nColAcct 1, nColPanelName 2 and
    ''' nColRcvr 3, and leave nColPanelPhone and nColMACAddr as they were.
    ''' </summary>
    Function GetColumnIndexes(ByRef rs As ADODB.Recordset, ByRef nColRcvr As Short, ByRef nColAcct As Short, ByRef nColPanelName As Short, ByRef nColPanelPhone As Short, ByRef nColMACAddr As Short) As Short

		'to eliminate the need to modify the logic per PAF requirement
		'we introduced a new function GetColumnIndexes instead of modifying the existing
		'function IsRcvrAcctFields

		'since library changes are not to be undertaken; that also rules out
		'implementing another interface and rewriting .NET function in VB6 library code
		'(classnotes) pertaining to the documentation for 9.2

		On Error GoTo ErrorHandler

		Dim i As Short

        Call LogTraceInfo(0, "GetColumnIndexes", "Function ENTRY")

		'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		For i = 0 To rs.Fields.Count - 1

			' Names are compared as fixed English text, matching CreateRecordSet; columns from
			' CreateRecordSetPreview match only where the localized text equals these names.
			If rs.Fields(i).Name = "Receiver Group" Then
				nColRcvr = i + 1
			ElseIf rs.Fields(i).Name = "Account Number" Then
				nColAcct = i + 1
			ElseIf rs.Fields(i).Name = "Panel Name" Then
				nColPanelName = i + 1
			ElseIf rs.Fields(i).Name = "Panel Phone" Then
				nColPanelPhone = i + 1
			ElseIf rs.Fields(i).Name = "MAC Address" Then
				nColMACAddr = i + 1
			End If
		Next i

		Call LogTraceInfo(0, "GetColumnIndexes", "Function EXIT")

		Exit Function
ErrorHandler:
        Call LogTraceError(0, "GetColumnIndexes", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "GetColumnIndexes")
    End Function

	''' <summary>
	''' Same single pass as GetColumnIndexes, with "Notes" added as a sixth column, and every result
	''' is traced. Arguments for columns that are not found keep their incoming values.
	''' </summary>
	Function GetColumnIndices(ByRef rs As ADODB.Recordset, ByRef nColRcvr As Short, ByRef nColAcct As Short, _
																	ByRef nColPanelName As Short, ByRef nColPanelPhone As Short, _
																	ByRef nColMACAddr As Short, ByRef nColNotes As Short) As Short

		'to eliminate the need to modify the logic per PAF requirement
		'we introduced a new function GetColumnIndices instead of modifying the existing
		'function GetColumnIndexes

		'since library changes are not to be undertaken; that also rules out
		'implementing another interface and rewriting .NET function in VB6 library code
		'(classnotes) pertaining to the documentation for 9.2

		On Error GoTo ErrorHandler

		Dim i As Short

        Call LogTraceInfo(0, "GetColumnIndices", "Function ENTRY")

		'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		For i = 0 To rs.Fields.Count - 1

			If rs.Fields(i).Name = "Receiver Group" Then
				nColRcvr = i + 1
			ElseIf rs.Fields(i).Name = "Account Number" Then
				nColAcct = i + 1
			ElseIf rs.Fields(i).Name = "Panel Name" Then
				nColPanelName = i + 1
			ElseIf rs.Fields(i).Name = "Panel Phone" Then
				nColPanelPhone = i + 1
			ElseIf rs.Fields(i).Name = "MAC Address" Then
				nColMACAddr = i + 1
			ElseIf rs.Fields(i).Name = "Notes" Then
				nColNotes = i + 1
			End If
		Next i

		' Logged after the loop, so a 0 here means the column is missing only if the caller passed
		' 0 in.
		Call LogTraceInfo(0, "GetColumnIndices", "nColRcvr = " & CStr(nColRcvr))
		Call LogTraceInfo(0, "GetColumnIndices", "nColAcct = " & CStr(nColAcct))
		Call LogTraceInfo(0, "GetColumnIndices", "nColPanelName = " & CStr(nColPanelName))
		Call LogTraceInfo(0, "GetColumnIndices", "nColPanelPhone = " & CStr(nColPanelPhone))
		Call LogTraceInfo(0, "GetColumnIndices", "nColMACAddr = " & CStr(nColMACAddr))
		Call LogTraceInfo(0, "GetColumnIndices", "nColNotes = " & CStr(nColNotes))

		Call LogTraceInfo(0, "GetColumnIndices", "Function EXIT")

		Exit Function
ErrorHandler:
        Call LogTraceError(0, "GetColumnIndices", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "GetColumnIndices")

	End Function

	'passed rcvr_grp and acct_num to this proc from frmConfirmation

	Sub DeleteSiteAccount(ByVal rcvr_grp As String, ByVal acct_num As String)
		Dim objStation As CompassStationServer.clsStation
		Dim objDBSubDetails As DBPanelServerDNET.DBSiteDetails

		Dim bool_ret As Integer
		Dim nAcctId As Integer
		Dim strErr As String

        Call LogTraceInfo(0, "DeleteSiteAccount", "Function ENTRY")

		On Error GoTo ErrorHandler_Renamed

		objDBSubDetails = New DBPanelServerDNET.DBSiteDetails
		' The ID comes from the site details lookup; DeleteAccount uses the subscriber lookup
		' instead.
		nAcctId = objDBSubDetails.FindAccountID(rcvr_grp, acct_num)

		If objStation Is Nothing Then
			objStation = New CompassStationServer.clsStation
			' The station actually used is the one held by mCurrentSession, so that session must
			' already be set.
			objStation = mCurrentSession.Station
		End If

        bool_ret = objStation.MarkForDeletionInPiranha(nAcctId)

		If bool_ret = 0 Then
			strErr = mobjCompassErrRes.Description(1004)
			MsgBox(strErr)
		End If

' Reached by normal fall-through and by Resume from the handler, so references are dropped and
' EXIT is traced on both paths.
ErrorHandler:

		If Not objStation Is Nothing Then
			objStation = Nothing
		End If

		If Not objDBSubDetails Is Nothing Then
			objDBSubDetails = Nothing
		End If

        Call LogTraceInfo(0, "DeleteSiteAccount", "Function EXIT")

        Exit Sub
ErrorHandler_Renamed:
        Call LogTraceError(0, "DeleteSiteAccount", Err.Description, Err.Number)

        ' Error 75 shows a message and resumes at the statement after the failing one. Any other
        ' error number shows a message and resumes at the cleanup and the EXIT trace.
        Select Case Err.Number

            ' Error 73 goes straight to the cleanup with no message box.
            Case 73 'Entry without matching exit
                Resume ErrorHandler

            Case 75  'Access denied
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "DeleteSiteAccount")
                Resume Next

            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "DeleteSiteAccount")
                Resume ErrorHandler
        End Select

    End Sub

    ''' <summary>
    ''' Same flow as DeleteSiteAccount, but it resolves the ID through the subscriber lookup, calls
    ''' MarkForDeletion, and treats a return of 707, not 0, as the failure that shows message 1004.
    ''' The labels work the same way: ErrorHandler is the shared cleanup, and ErrorHandler_Renamed
    ''' holds the Select on Err.Number.
    ''' </summary>
    Sub DeleteAccount(ByVal rcvr_grp As String, ByVal acct_num As String)
        Dim objStation As CompassStationServer.clsStation
        Dim objDBSubDetails As DBPanelServerDNET.DBSubscriber

        Dim bool_ret As Integer
        Dim nAcctId As Integer
        Dim strErr As String

        Call LogTraceInfo(0, "DeleteAccount", "Function ENTRY")

        On Error GoTo ErrorHandler_Renamed

        objDBSubDetails = New DBPanelServerDNET.DBSubscriber
        nAcctId = objDBSubDetails.FindAccountID(rcvr_grp, acct_num)

        If objStation Is Nothing Then
            objStation = New CompassStationServer.clsStation
            objStation = mCurrentSession.Station
        End If

        bool_ret = objStation.MarkForDeletion(nAcctId)

        ' Any return other than 707 counts as success here and shows no message.
        If bool_ret = 707 Then
            strErr = mobjCompassErrRes.Description(1004)
            MsgBox(strErr)
        End If

ErrorHandler:

        If Not objStation Is Nothing Then
            objStation = Nothing
        End If

        If Not objDBSubDetails Is Nothing Then
            objDBSubDetails = Nothing
        End If

        Call LogTraceInfo(0, "DeleteAccount", "Function EXIT")

        Exit Sub
ErrorHandler_Renamed:
        Call LogTraceError(0, "DeleteAccount", Err.Description, Err.Number)

        ' Err is still intact here because LogTraceError restores it before returning.
        Select Case Err.Number

            Case 73 'Entry without matching exit
                Resume ErrorHandler

            Case 75  'Access denied
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "DeleteAccount")
                Resume Next

            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "DeleteAccount")
                Resume ErrorHandler
        End Select

    End Sub

    ''' <summary>
    ''' Returns 0 when every element from index 0 to UBound is blank, meaning strRecvr trims to
    ''' nothing and both account numbers are 0, and returns -1 at the first element that is not.
    ''' Example: ("", 0, 0) then ("R1", 100, 200) returns -1 at index 1. An array with UBound -1
    ''' skips the loop and returns 0. An unassigned array makes UBound fail, so the handler returns
    ''' -1.
    ''' </summary>
    Function RangeEmpty(ByRef strArr() As RecvrAcctRange) As Short

        Dim nArrayMaxIndex As Short
        Dim nLoopCtr As Short

        On Error GoTo ErrorHandler

        Call LogTraceInfo(0, "RangeEmpty", "Function ENTRY")

        nArrayMaxIndex = UBound(strArr)

        For nLoopCtr = 0 To nArrayMaxIndex

            ' Traces each element with the same three-part test the If below uses, so the logged
            ' result matches the branch taken.
            Call LogTraceInfo(0, "RangeEmpty", "(strArr(" & CStr(nLoopCtr) & ").strRecvr = " & strArr(nLoopCtr).strRecvr & ") AND  (strArr(" & CStr(nLoopCtr) & ").lStartAcct = " & strArr(nLoopCtr).lStartAcct & ") AND (strArr(" & CStr(nLoopCtr) & ").lEndAcct = " & strArr(nLoopCtr).lEndAcct & ") = " & CStr((Trim(strArr(nLoopCtr).strRecvr) = vbNullString) And (strArr(nLoopCtr).lStartAcct = 0) And (strArr(nLoopCtr).lEndAcct = 0)))


            ' Trim of Nothing gives an empty string, which VB treats as equal to vbNullString, so
            ' an unset strRecvr counts as blank.
            If (Trim(strArr(nLoopCtr).strRecvr) = vbNullString) _
               And (strArr(nLoopCtr).lStartAcct = 0) _
               And (strArr(nLoopCtr).lEndAcct = 0) Then
                ' Set again on every blank element, so the 0 only holds if the loop ends without
                ' finding a non-blank entry.
                RangeEmpty = 0
            Else
                RangeEmpty = -1
                Exit Function
            End If

        Next nLoopCtr

        Call LogTraceInfo(0, "RangeEmpty", "Function EXIT")

        Exit Function
ErrorHandler:
        Call LogTraceError(0, "RangeEmpty", Err.Description, Err.Number)
        RangeEmpty = -1
    End Function
    ''' <summary>
    ''' Fills the module captions DOWNLOAD_CAPTION and FLDTEXT_REPORTFORMAT; it must run before
    ''' either is read. Errors are only traced, with no message box.
    ''' </summary>
    Sub InitLanguageStrings()
		On Error GoTo ErrorHandler

		Call LogTraceInfo(0, "InitLanguageStrings", "Function ENTRY")

        DOWNLOAD_CAPTION = I18N(174, "Compass 2.0 Windows Downloader")

        FLDTEXT_REPORTFORMAT = "Reporting Format"

			Call LogTraceInfo(0, "InitLanguageStrings", "Function EXIT")

		Exit Sub

ErrorHandler:

		Call LogTraceError(0, "InitLanguageStrings", Err.Description, Err.Number)

    End Sub


	''' <summary>
	''' The entry point does nothing but call SetI8NModule with these two fixed names.
	''' </summary>
	Sub Main()

		SetI8NModule("Shell32", "ImportSubscriber")
	End Sub

	''' <summary>
	''' Creates objTrace on first use and passes the message to Trace_Info. If anything fails, both
	''' branches of the handler drop objTrace so the next call builds a new one. It never raises or
	''' shows a message, so tracing cannot stop the caller. It does not save Err, so inside an error
	''' handler read Err before calling it.
	''' </summary>
	Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
        On Error GoTo ErrorHandler

		If objTrace Is Nothing Then
			objTrace = New TracesLib.Diagnose
		End If

		If Not objTrace Is Nothing Then

			objTrace.Trace_Info(nEnum, strContext, strMsg)
			'UPGRADE_NOTE: Object objtrace may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		End If
		Exit Sub

ErrorHandler:

		If Err.Number = 462 Then 'server not available
			'UPGRADE_NOTE: Object objTrace may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			objTrace = Nothing
		Else
			'UPGRADE_NOTE: Object objTrace may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			objTrace = Nothing
		End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes an error trace without disturbing the caller's error. All five Err properties are
    ''' copied first and put back at ExitSub, so a handler that calls this and then reads Err.Number
    ''' or ErrorToString, as the MsgBox calls and the delete routines' Select Case do, still sees
    ''' its own error even if tracing failed.
    ''' </summary>
    Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)

        Dim strErrDescription As String
        Dim nErrNumber As Integer
        Dim strErrHelpFile As String
        Dim strErrSource As String
        Dim nErrHelpContext As Integer

        ' Captured before On Error GoTo and before any trace call, because either can replace the
        ' values in Err.
        strErrDescription = Err.Description
        nErrNumber = Err.Number
        strErrHelpFile = Err.HelpFile
        strErrSource = Err.Source
        nErrHelpContext = Err.HelpContext

        On Error GoTo ErrorHandler

        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If

        If Not objTrace Is Nothing Then
            objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
            'UPGRADE_NOTE: Object objtrace may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        End If
' Reached both on success and from the handler, so the restore runs on every path.
ExitSub:
        Err.Description = strErrDescription
        Err.Number = nErrNumber
        Err.HelpFile = strErrHelpFile
        Err.Source = strErrSource
        Err.HelpContext = nErrHelpContext
        Exit Sub

ErrorHandler:

        If Err.Number = 462 Then 'server not available
            'UPGRADE_NOTE: Object objTrace may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            objTrace = Nothing
        Else
            'UPGRADE_NOTE: Object objTrace may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            objTrace = Nothing
        End If

        ' GoTo rather than Exit Sub, so the restore also runs when the trace call itself failed.
        GoTo ExitSub

    End Sub

    ''' <summary>
    ''' Builds the same fabricated recordset as CreateRecordSet, but column names are the I18N texts
    ''' looked up first, with "Class" fixed for ID 20. blnCr is ByVal, so setting it True never
    ''' reaches the caller. The guard therefore stops only a call made with True, and every call
    ''' with False rebuilds the columns. rsImport is a reference, so the caller's recordset is
    ''' changed.
    ''' </summary>
    Sub CreateRecordSetPreview(ByVal rsImport As ADODB.Recordset, ByVal ImpStr1() As IMPORT.Import_fields_structure, ByVal blnCr As Boolean)

        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim sBName, sFName, sLName, sA1, sA2, sCity, sState, sZip, sZip4 As String
        Dim sVPh, sFax, sNotes, sField1, sField2, sRcvr, sAcct, sPanelPhone, sPanelName, sMac As String

        Call LogTraceInfo(0, "CreateRecordSet", "Function ENTRY")

        ' All nineteen lookups run before the guard, so they happen even on a call that then exits
        ' at once.
        sBName = I18N(155, "Business Name")
        sLName = I18N(156, "Last Name")
        sFName = I18N(157, "First Name")
        sA1 = I18N(158, "Address Line 1")
        sA2 = I18N(159, "Address Line 2")
        sCity = I18N(160, "City")
        sState = I18N(161, "State")
        sZip = I18N(162, "Zip")
        sZip4 = I18N(163, "Zip + 4")
        sVPh = I18N(164, "Voice Phone")
        sFax = I18N(165, "Fax")
        sNotes = I18N(166, "Notes")
        sField1 = I18N(167, "Field1")
        sField2 = I18N(168, "Field2")
        sRcvr = I18N(169, "Receiver Group")
        sAcct = I18N(170, "Account Number")
        sPanelPhone = I18N(171, "Panel Phone")
        sPanelName = I18N(172, "Panel Name")
        sMac = I18N(173, "MAC Address")

        If Not blnCr Then
            blnCr = True
        Else
            Exit Sub
        End If


        ' Closed first because ADO rejects Fields.Append on an open recordset.
        If rsImport.State = ADODB.ObjectStateEnum.adStateOpen Then
            rsImport.Close()
        End If

        For i = LBound(ImpStr1) To UBound(ImpStr1)

            Select Case ImpStr1(i).Field_ID
                Case 1
                    rsImport.Fields.Append(sBName, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 2
                    rsImport.Fields.Append(sLName, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 3
                    rsImport.Fields.Append(sFName, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 4
                    rsImport.Fields.Append(sA1, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 5
                    rsImport.Fields.Append(sA2, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 6
                    rsImport.Fields.Append(sCity, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 7
                    rsImport.Fields.Append(sState, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 8
                    rsImport.Fields.Append(sZip, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 9
                    rsImport.Fields.Append(sZip4, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 10
                    rsImport.Fields.Append(sVPh, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 11
                    rsImport.Fields.Append(sFax, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 12
                    rsImport.Fields.Append(sNotes, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 13
                    rsImport.Fields.Append(sField1, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 14
                    rsImport.Fields.Append(sField2, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 15
                    rsImport.Fields.Append(sRcvr, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 16
                    rsImport.Fields.Append(sAcct, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 17
                    rsImport.Fields.Append(sPanelPhone, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 18
                    rsImport.Fields.Append(sPanelName, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 19
                    rsImport.Fields.Append(sMac, ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                Case 20
                    rsImport.Fields.Append("Class", ADODB.DataTypeEnum.adBSTR, Nothing, ADODB.FieldAttributeEnum.adFldMayBeNull)
                ' Unrecognised IDs add no column here either, so column count can be less than the
                ' number of entries.
                Case Else

            End Select
        Next i

        rsImport.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rsImport.CursorType = ADODB.CursorTypeEnum.adOpenStatic
        rsImport.Open()

        Call LogTraceInfo(0, "CreateRecordSet", "Function EXIT")

        Exit Sub
ErrorHandler:
        Call LogTraceError(0, "CreateRecordSet", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CreateRecordSet")

    End Sub

	''' <summary>The recordset's rows as a table of text columns (013 SupportFunctions holds a copy no other part can reach).</summary>
	Public Function RecordSettoDataTable(ByVal rs As ADODB.Recordset) As DataTable
		Dim dt As New DataTable
		For Each fld As ADODB.Field In rs.Fields
			dt.Columns.Add(fld.Name, GetType(String))
		Next
		' ADO reports RecordCount as -1 when the cursor cannot count rows, and then MoveFirst is
		' skipped and copying starts from the current position.
		If rs.RecordCount > 0 Then rs.MoveFirst()
		' Each field is stored in a String column of the same name; the loop leaves rs at EOF, so
		' a caller that reads it again must reposition it first.
		Do While Not rs.EOF
			Dim row As DataRow = dt.NewRow()
			For Each fld As ADODB.Field In rs.Fields
				row(fld.Name) = fld.Value
			Next
			dt.Rows.Add(row)
			rs.MoveNext()
		Loop
		Return dt
	End Function

End Module
