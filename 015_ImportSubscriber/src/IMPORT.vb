' Shared definitions and helpers for importing records: field IDs, import actions, format flags
' and the structures that describe each import column. Initialize_fields_array builds a master
' table whose index equals the field ID and which holds a display label and a database column
' name. GetSelectedImportFields takes the items chosen on a form and passes each description
' through Parse_Selected_Description to split off a "[width]". It then matches the item's ID
' against that table to fill a one-based selection array. Delimiters_string reads the delimiter
' option buttons, and FilePath uses strip to turn typed text into a directory that ends in a
' separator.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Module IMPORT
	
    Public Declare Function GetAsyncKeyState Lib "User" (ByVal vKey As Short) As Short ' win31

	Public Const VK_ESCAPE As Integer = &H1BS

	Public Const INI_SECTION As String = "Import Subscribers"
	Public Const INI_SOURCE_DIRECTORY As String = "Source Directory"
	'The standard default directory to support transfer of text files.
	Public Const INI_DIRECTORY_DEFAULT As String = "C:\DOWNLOAD"
	
	''' <summary>
	''' The VBFixedString and MarshalAs attributes give Default_value a width of six characters when
	''' the structure is written as a record or marshaled; as a VB.NET array field it is still
	''' Nothing until assigned.
	''' </summary>
	Public Structure Receiver_group_info_structure ' must be zero based index
		<VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)> Public Default_value() As Char
		Public Allow_override As Short
		Public Import_Source_ID As Integer
	End Structure
	
	''' <summary>
	''' Describes one import column: Field_ID is an IMPORT_FIELD value, Jet_field_name is the
	''' database column, field_length is the width parsed from the list text, and Field_order is 0
	''' in the master table but the 1-based list position in a selection.
	''' </summary>
	Public Structure Import_fields_structure
		Public Field_ID As Integer
		Public Description As String
		Public field_length As Short
		Public Jet_field_name As String
		Public Field_order As Short
	End Structure
	
	
	Public Const AWK_START As Short = 0
	Public Const AWK_NEXTLINE As Short = 1
	Public Const AWK_STOP As Short = 2
	
	
	Public Structure Panel_names_structure
		Public panel_name_id As Integer
		<VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Public panel_name() As Char
	End Structure
	
	'This variable holds the ID of the last import.  Based on this ID, the groups can
	' be evaluated to see if they are overriddabe or if the default value should be used.
	Public Last_Import_source_ID As Integer
	''' <summary>
	''' In a structure, Dim members are Public, so both fields are as visible as those declared
	''' Public elsewhere.
	''' </summary>
	Public Structure Panel_Names_List_Structure
		Dim panel_name As String
		Dim panel_type_rev_id As Integer
	End Structure

	'IMPORT DEFN file column order
	
    Public Const FLD_IMP_ACTION_REPORT_FORMAT As Short = 19
	' Field_ID values of Import_sources_Fields.
	Public Enum IMPORT_FIELD
		''' <summary>
		''' Members count up from 1, so LAST_NAME is 2, ACCOUNT_NUMBER 16,
		''' FLD_IMP_ACTION_REPORT_FORMAT 19 (matching the separate constant) and FLD_IMP_CLASS 20.
		''' Initialize_fields_array uses these values directly as array indexes.
		''' </summary>
		FLD_IMP_BUSINESS = 1
		FLD_IMP_LAST_NAME
		FLD_IMP_FIRST_NAME
		FLD_IMP_ADDRESS1
		FLD_IMP_ADDRESS2
		FLD_IMP_CITY
		FLD_IMP_STATE
		FLD_IMP_ZIP
		FLD_IMP_ZIP_EXT
		FLD_IMP_VOICE_PHONE
		FLD_IMP_FAX
		FLD_IMP_NOTES
		FLD_IMP_FIELD1
		FLD_IMP_FIELD2
		FLD_IMP_RECV_GROUP
		FLD_IMP_ACCOUNT_NUMBER
		FLD_IMP_PHONE
		FLD_IMP_PANEL_NAME
		FLD_IMP_ACTION_REPORT_FORMAT
		FLD_IMP_CLASS
	End Enum
	' Stored File_type values (the format option index): 0 delimited, 1 fixed length, 101 Excel.
	Public Const EXPORT_FORMAT_DELIMITED As Short = 0
	Public Const EXPORT_FORMAT_FLE_DEFINED As Short = 1
	Public Enum eImpFileTypes
		IMP_DELIMITED = EXPORT_FORMAT_FLE_DEFINED ' delimited by field length
	End Enum
	Public Enum ImportActions
		Ignore = 0
		AddOnly = 1
		UpdateOnly = 2
		Add_Update = 3
		Delete = 4
	End Enum
	Public Enum ExportMethod
		e_export_method_disk = -1 ' g_nExportMode of the export
	End Enum
	Public Const LENGTHOF_EMPTY As Short = 0
	Public Const TRISTATE_TRUE As Boolean = True
	Public Const TRISTATE_FALSE As Boolean = False
	Public Const RGB_BLACK As Integer = &H0
	Public Const RGB_RED As Integer = &HFF

	''' <summary>
	''' Starts from comma, then tests the buttons in the order space, comma, tab, custom, so a later
	''' checked button overrides an earlier one. A custom code is used only when the ASCII box
	''' passes the numeric test and lies in 0..255, for example 59 gives ";". Otherwise the earlier
	''' choice stays.
	''' </summary>
	Public Function Delimiters_string(ByRef F As FrmImportDefinitions) As String
		Dim delimiter As Short
		' A one-character fixed-length string pads or truncates whatever is assigned, so the
		' result is always exactly one character.
		Dim D As New Compatibility.VB6.FixedLengthString(1)
		
		On Error GoTo err_Renamed
		
		D.Value = ","
		If F._cmbDelimiter_2.Checked = True Then D.Value = " " 'space
		If F._cmbDelimiter_0.Checked = True Then D.Value = "," 'comma
		If F._cmbDelimiter_1.Checked = True Then D.Value = Chr(9) 'tab
		If F._cmbDelimiter_3.Checked = True Then
			If IsNumeric(F.TxtAsciiValue) = True Then
				' A number outside the Short range, such as 70000, overflows here. The handler
				' then reports it and returns the delimiter chosen so far.
				delimiter = CShort(F.TxtAsciiValue.Text)
				If delimiter >= 0 And delimiter <= 255 Then D.Value = Chr(delimiter)
			End If
		End If
		
exit_function: 
		Delimiters_string = D.Value
		
		Exit Function
err_Renamed: 
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Delimiters_string")
				Resume exit_function
		End Select
		Resume 
		
	End Function
	
	''' <summary>
	''' Whitespace and control characters are removed everywhere, not only at the ends, and the text
	''' is uppercased, so "c:\my data\a.txt" gives "C:\MYDATA\". A lone letter such as "d" becomes
	''' "D:", leaves no path part, and yields the current directory of drive D plus "\". Empty input
	''' gives the current directory with a trailing "\". Any error returns "" after a message.
	''' </summary>
	Public Function FilePath(ByRef Path_and_filename As String) As String
		Dim colon_pos As Short
		Dim drive As String
		Dim i As Short
		Dim found As Short
		Dim s As String
		
		On Error GoTo err_Renamed
		
		s = strip(UCase(Path_and_filename))
		If Len(s) = 1 Then
			If s >= "A" And s <= "Z" Then
				s = s & ":"
			End If
		End If
		If Len(s) > 0 Then
			colon_pos = InStr(1, s, ":")
			If colon_pos > 0 Then
				drive = Left(s, colon_pos - 1)
				s = Mid(s, colon_pos + 1, Len(s))
				' Only a single non-digit character before the colon counts as a drive, so "1:\X\"
				' and "AB:\X\" lose their prefix and keep only the path after the colon.
				If Len(drive) = 0 Or Len(drive) > 1 Then
					drive = ""
				ElseIf IsNumeric(drive) Then
					drive = ""
				End If
			Else
				drive = ""
			End If
			found = False
			' Searching from the end keeps everything up to the last backslash (or slash), so
			' "C:\DATA\IN.TXT" gives "C:\DATA\" and "/data/in.txt" gives "/DATA/".
			For i = Len(s) To 1 Step -1
				If Mid(s, i, 1) = "\" Or Mid(s, i, 1) = "/" Then
					found = True
					Exit For
				End If
			Next i
			If found Then
				FilePath = IIf(drive = "", "", drive & ":") & Left(s, i)
			Else
				' No separator means the text was a bare file name or drive, so the current
				' directory of the parsed drive is used instead.
				FilePath = CurDir(drive) & "\"
			End If
		Else
			FilePath = CurDir() & "\"
		End If
		
exit_function: 
		Exit Function
err_Renamed: 
		Select Case Err.Number
			Case Else
				FilePath = ""
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "FilePath")
				Resume exit_function
		End Select
		Resume 
		
	End Function
	
	''' <summary>
	''' Erase and ReDim give fresh entries indexed 0..maxi, so Field_ID equals the index. The normal
	''' table stops at 19 and has no Class column, while the bISPAC table reaches 20 and includes
	''' it. In bISPAC mode five columns get fixed English labels instead of I18N text. field_length
	''' is left at 0 for every entry.
	''' </summary>
	Public Sub Initialize_fields_array(ByRef fArray() As Import_fields_structure, Optional ByVal bISPAC As Boolean = False)
		Dim i As Short
		Dim maxi As Short
		
		If bISPAC Then
			maxi = 20
		Else
			maxi = 19
		End If
		On Error GoTo err_Renamed
		
		Erase fArray
		ReDim fArray(maxi)
		
        ' Index 0 matches no Case, so entry 0 keeps Field_ID 0 with Description and Jet_field_name
        ' left as Nothing.
        For i = LBound(fArray) To UBound(fArray)
            fArray(i).Field_order = 0
            fArray(i).Field_ID = i
            Select Case i
                Case IMPORT_FIELD.FLD_IMP_BUSINESS 'business
                    If bISPAC Then
                        fArray(i).Description = "24X7 Subscriber ID"
                    Else
                        fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_OPT_INTVLS_IMP, "Business Name")
                    End If
                    fArray(i).Jet_field_name = "business"
                Case IMPORT_FIELD.FLD_IMP_LAST_NAME 'last_name
                    If bISPAC Then
                        fArray(i).Description = "Owner Name"
                    Else
                        fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_LAST_NAME_IMP, "Last Name")
                    End If
                    fArray(i).Jet_field_name = "last_name"
                Case IMPORT_FIELD.FLD_IMP_FIRST_NAME 'first_name
                    If bISPAC Then
                        fArray(i).Description = "Tenant Name"
                    Else
                        fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_FIRST_NAME_IMP, "First Name")
                    End If
                    fArray(i).Jet_field_name = "first_name"
                Case IMPORT_FIELD.FLD_IMP_ADDRESS1 'address1
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_ADDRESS_LINE1_IMP, "Address Line 1")
                    fArray(i).Jet_field_name = "address1"
                Case IMPORT_FIELD.FLD_IMP_ADDRESS2 'address2
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_ADDRESS_LINE2_IMP, "Address Line 2")
                    fArray(i).Jet_field_name = "address2"
                Case IMPORT_FIELD.FLD_IMP_CITY 'city
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_CITY_IMP, "City")
                    fArray(i).Jet_field_name = "city"
                Case IMPORT_FIELD.FLD_IMP_STATE 'state
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_STATE_IMP, "State")
                    fArray(i).Jet_field_name = "state"
                Case IMPORT_FIELD.FLD_IMP_ZIP 'zip
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_ZIP_IMP, "Zip")
                    fArray(i).Jet_field_name = "zip"
                Case IMPORT_FIELD.FLD_IMP_ZIP_EXT 'zip_ext
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_ZIP_PLUS_4_IMP, "Zip + 4")
                    fArray(i).Jet_field_name = "zip_ext"
                Case IMPORT_FIELD.FLD_IMP_VOICE_PHONE 'phone_voice
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_VOICE_PHONE_IMP, "Voice Phone")
                    fArray(i).Jet_field_name = "phone_voice"
                Case IMPORT_FIELD.FLD_IMP_FAX 'phone_fax
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_FAX_IMP, "Fax")
                    fArray(i).Jet_field_name = "phone_fax"
                Case IMPORT_FIELD.FLD_IMP_NOTES 'notes
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_NOTES_IMP, "Notes")
                    fArray(i).Jet_field_name = "notes"
                Case IMPORT_FIELD.FLD_IMP_FIELD1 'user_field1
                    If bISPAC Then
                        fArray(i).Description = "Phone Number (GSM)"
                    Else
                        fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_FIELD1_IMP, "Field1")
                    End If
                    fArray(i).Jet_field_name = "user_field1"
                Case IMPORT_FIELD.FLD_IMP_FIELD2 'user_field2
                    If bISPAC Then
                        fArray(i).Description = "SIM ICCID"
                    Else
                        fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_FIELD2_IMP, "Field2")
                    End If
                    fArray(i).Jet_field_name = "user_field2"
                Case IMPORT_FIELD.FLD_IMP_RECV_GROUP 'Receiver Group
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_RECEIVER_GROUP_IMP, "Receiver Group")
                    fArray(i).Jet_field_name = "receiver_group"
                Case IMPORT_FIELD.FLD_IMP_ACCOUNT_NUMBER 'account number
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_ACCOUNT_NUMBER_IMP, "Account Number")
                    fArray(i).Jet_field_name = "account_number"
                Case IMPORT_FIELD.FLD_IMP_PHONE 'panel phone number
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_PANEL_PHONE_IMP, "Panel Phone")
                    fArray(i).Jet_field_name = "panel_phone"
                Case IMPORT_FIELD.FLD_IMP_PANEL_NAME 'panel name
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_PANEL_NAME_IMP, "Panel Name")
                    fArray(i).Jet_field_name = "panel_name"
                Case IMPORT_FIELD.FLD_IMP_ACTION_REPORT_FORMAT 'MAC address
                    fArray(i).Description = Internationalization.I18N(CM2000.StringID.IDS_MAC_ADDRESS_IMP, "MAC Address")
                    fArray(i).Jet_field_name = "NetworkDeviceMACAddr"
                Case IMPORT_FIELD.FLD_IMP_CLASS
                    fArray(i).Description = "Class"
                    fArray(i).Jet_field_name = "class_ID"
            End Select
        Next i
		
exit_sub: 
		Exit Sub
err_Renamed: 
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Initialize_fields_array")
				Resume exit_sub
		End Select
		Resume 
		
	End Sub
	
	''' <summary>
	''' Splits a list entry into a label and a width, for example "[25] Last Name" or "Last Name
	''' [25]" gives "Last Name" and 25. Without a closing bracket the whole text is kept with width
	''' 10. Text after the bracket is dropped when the bracket is not at the start, so "A [5] B"
	''' gives "A".
	''' </summary>
	Public Sub Parse_Selected_Description(ByVal l As String, ByRef field_definition As String, ByRef field_length As Short)
		Dim pos1, pos2 As Short
		Dim str2 As String
		
		On Error GoTo err_Renamed
		field_length = 10
		field_definition = l
		pos1 = InStr(l, "[")
		If pos1 <> 0 Then
			pos2 = InStr(pos1 + 1, l, "]")
			If pos2 <> 0 Then
				' For "[25]", pos1 is 1 and pos2 is 4, so the length 4-1-1 = 2 takes "25". "[]"
				' takes "", which is not numeric, so the width falls back to 10.
				str2 = Mid(l, pos1 + 1, CShort(pos2 - pos1) - 1)
				If IsNumeric(str2) = True Then
					' A numeric value too large for Short, such as "[99999]", raises an error
					' here. The caller then gets the whole text and width 10, which were set
					' before parsing.
					field_length = CShort(str2)
				Else
					field_length = 10
				End If
				If pos1 = 1 Then
					field_definition = Trim(Mid(l, pos2 + 1))
				Else
					field_definition = Trim(Left(l, pos1 - 1))
				End If
			End If
			
		End If
		
exit_sub: 
		
		
		Exit Sub
err_Renamed: 
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Parse_Selected_Description")
				Resume exit_sub
		End Select
		Resume 
		
	End Sub
	
	''' <summary>
	''' Removes every null, CR, LF, backspace, tab and space anywhere in the text, so " a b" &amp;
	''' vbTab gives "ab". A string longer than 32767 characters overflows the CShort loop bound, and
	''' the function then returns Nothing after the message.
	''' </summary>
	Public Function strip(ByRef s As String) As String
		Dim ch, strg As String
        Dim i As Short
		
		On Error GoTo err_Renamed
		
		strg = ""
		For i = 1 To CShort(Len(s))
			ch = Mid(s, i, 1)
            If InStr(1, vbNullChar & vbCr & vbLf & vbBack & vbTab & Chr(32), ch) = 0 Then
                strg = strg & ch
            End If
		Next 
		strip = strg
		
exit_sub: 
		Exit Function
err_Renamed: 
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "strip")
				Resume exit_sub
		End Select
		Resume 
		
	End Function
	
	
	
	
	'-----------------------------------------------------------------------
    Public Sub GetSelectedImportFields(ByRef SelImpFields() As Import_fields_structure, ByVal lstCount As Integer, ByVal arrListItems As ArrayList, ByVal arrItemData As ArrayList, ByVal bIsPAC As Boolean)
		Dim ImpFields() As Import_fields_structure
		Dim i As Object
		Dim j, len_Renamed As Short
		Dim field_defn As String
		Dim fld_id As Integer
		
		On Error GoTo err_Renamed
		
		' Clearing first means the result holds only this call's selection; with lstCount 0 it
		' remains Nothing.
		Erase SelImpFields
		Initialize_fields_array(ImpFields, bIsPAC)
		For i = 0 To lstCount - 1
			fld_id = arrItemData.Item(i)
			Parse_Selected_Description(arrListItems.Item(i).ToString, field_defn, len_Renamed)
			' Because the bound runs one past the table, an ID found in no entry reaches an index
			' outside the array. That raises an error and goes to the handler.
			For j = LBound(ImpFields) To UBound(ImpFields) + 1
				If fld_id = ImpFields(j).Field_ID Then
					ReDim Preserve SelImpFields(i + 1)
					SelImpFields(i + 1).Description = field_defn
					SelImpFields(i + 1).Field_order = i + 1
					SelImpFields(i + 1).Field_ID = ImpFields(j).Field_ID
					SelImpFields(i + 1).Jet_field_name = ImpFields(j).Jet_field_name
					SelImpFields(i + 1).field_length = len_Renamed
					Exit For
				End If
			Next 
		Next 
		
		Exit Sub
' This handler does not resume. After the message the sub returns, and SelImpFields keeps only the
' entries filled before the error.
err_Renamed: 
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "GetSelectedImportFields")
	End Sub
	
End Module

' String ids of the field names in the language files.
Friend Class CM2000
	''' <summary>
	''' Ids run 1..19 in the same order as IMPORT_FIELD, so each id equals the field ID of the
	''' column it labels, for example IDS_MAC_ADDRESS_IMP is 19 like FLD_IMP_ACTION_REPORT_FORMAT.
	''' FLD_IMP_CLASS has no id, and Initialize_fields_array gives it a literal label.
	''' </summary>
	Friend Enum StringID
		IDS_OPT_INTVLS_IMP = 1
		IDS_LAST_NAME_IMP
		IDS_FIRST_NAME_IMP
		IDS_ADDRESS_LINE1_IMP
		IDS_ADDRESS_LINE2_IMP
		IDS_CITY_IMP
		IDS_STATE_IMP
		IDS_ZIP_IMP
		IDS_ZIP_PLUS_4_IMP
		IDS_VOICE_PHONE_IMP
		IDS_FAX_IMP
		IDS_NOTES_IMP
		IDS_FIELD1_IMP
		IDS_FIELD2_IMP
		IDS_RECEIVER_GROUP_IMP
		IDS_ACCOUNT_NUMBER_IMP
		IDS_PANEL_PHONE_IMP
		IDS_PANEL_NAME_IMP
		IDS_MAC_ADDRESS_IMP
	End Enum
End Class
