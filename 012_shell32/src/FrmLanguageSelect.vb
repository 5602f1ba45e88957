' Lets the user pick a display language from a list built from General.txt under the install path,
' with the language ID stored in the registry preselected. On OK, the switch is refused while
' certain other screens are open. Choosing the Russian entry shows a warning if the system locale
' does not match. The new ID is then written to the registry, the localizer and init strings are
' refreshed, and the language name is saved to two INI stores. Each list item carries its numeric
' language ID as item data, and Load must fill the list before the stored ID can be selected.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class FrmLanguageSelect
	Inherits System.Windows.Forms.Form
	'Constant for the call GetLocaleInfo() to determine the name
	'of the Default Language
	Private Const LOCALE_SENGLANGUAGE As Integer = &H1001 '  English name of language
	'Constant needed to call GetLocaleInfo
	'to request Default User Language ID
	Private Const LOCALE_USER_DEFAULT As Integer = &H400
	'Windows API Constants to be used in registry access API calls.
	Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
	Private Const REG_SZ As Integer = 1 'Unicode nul Terminated String
	Private Const KEY_SET_VALUE As Integer = &H2
	
	'Path for the language files (relative to the install path)
	Private Const LANGFILE_PATH As String = "\LanguageFiles\"
	
	'API Declarations to be used in Setting/Getting the Language
	
	Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
	Private Declare Function GetPrivateProfileString Lib "kernel32"  Alias "GetPrivateProfileStringA"(ByVal lpApplicationName As String, ByVal lpKeyName As System.Object, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
	Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
	Private Declare Function RegOpenKeyEx Lib "advapi32.dll"  Alias "RegOpenKeyExA"(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
	Private Declare Function RegSetValueEx Lib "advapi32.dll"  Alias "RegSetValueExA"(ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpData As Object, ByVal cbData As Integer) As Integer
	Private Declare Function RegQueryValueEx Lib "advapi32.dll"  Alias "RegQueryValueExA"(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Object, ByRef lpcbData As Integer) As Integer
	Private Declare Function GetThreadLocale Lib "kernel32" () As Integer
	Private Declare Function GetLocaleInfo Lib "kernel32"  Alias "GetLocaleInfoA"(ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' The checks run in order and only the first match names a screen. The message is built from a
	''' prefix, the screen name and a suffix, and the switching text is appended below.
	''' </summary>
	Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOk.Click
		On Error GoTo Err_Handler
		
		Dim LangStr As String
		If GetExistingProcess("View") > 0 Then
			LangStr = I18N(552, "Please close the ") & I18N(425, "Viewer screen") & I18N(24, ", Before")
		ElseIf (GetExistingProcess("ModemSetup") > 0) Then 
			LangStr = I18N(552, "Please close the ") & I18N(426, "Modem screen") & I18N(24, ", Before")
			
		ElseIf (GetExistingProcess("FlexSeriesApp") > 0) Then 
			LangStr = I18N(552, "Please close the ") & I18N(428, "Panel Application") & I18N(24, ", Before")
		ElseIf ProcessStillActive(gProcess(7)) Or frmCustomer.GetIs16BitPanelOpen Then 
			LangStr = I18N(552, "Please close the ") & I18N(428, "Panel Application") & I18N(24, ", Before")
		End If
		' LangStr stays Nothing when no check matched, and VB treats Nothing as equal to
		' vbNullString, so the switch goes ahead.
		If LangStr <> vbNullString Then
			LangStr = LangStr & I18N(427, " switching language")
			MsgBox(LangStr, MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
			Me.Close()
			Exit Sub
		End If
		'Get the selected language
		
		Dim Lcid As Short = VB6.GetItemData(ListLanguage, ListLanguage.SelectedIndex) 'Get the language ID
		Dim LangName As String = ListLanguage.Text 'Get the language name from the listbox
		
		'If the selected language is Russian, some additional actions are required
		If Lcid = 25 Then
			' This branch only warns; the language change goes ahead whether or not the check
			' passes.
			Dim lpCountryName As String = New String(vbNullChar, 256) 'Will store the name of the country
			Dim CountryNameLen As String = GetLocaleInfo(LOCALE_USER_DEFAULT, LOCALE_SENGLANGUAGE, lpCountryName, Len(lpCountryName)) 'Get the size of the country name
			Dim lpChosenCountryName As String 'Will store the actual name of the country
			If CDbl(CountryNameLen) > 0 Then 'if name found
				' GetLocaleInfo's return count includes the terminating null, so one character is
				' dropped; a return of 8 for "Russian" keeps 7 characters.
				lpChosenCountryName = VB.Left(lpCountryName, CDbl(CountryNameLen) - 1) 'Extract actual country name
			Else
				lpChosenCountryName = "" 'else clear variable
			End If
			Dim RussianId As Integer = GetThreadLocale()
			' The warning appears if the English language name of the user default locale is not
			' "Russian" (case-insensitive), or if the thread locale is not &H419.
			If (StrComp(lpChosenCountryName, "Russian", CompareMethod.Text) <> 0) = True Or Not RussianId = &H419S Then
				MsgBox(I18N(433, "System regional settings should be set to Russian for the texts to dispaly properly"), MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
			End If
		End If
		
		'Set the language using this ID
		SetLanguage(Lcid)
		' The ID has already been stored by this point. The localizer refresh, the language-string
		' lookup and the init-string reload all run after it.
		Internationalization.m_objLocalizer.RefreshLanguage()
		
		Dim ChosenLanguage As String = GetLanguageString
		
		'Refresh the initialization strings
		LoadInitStrings(frmMDI, False)
		' The error-resource object is discarded and created again after the switch rather than
		' reused.
		If Not mobjCompassErrRes Is Nothing Then
			mobjCompassErrRes = Nothing
		End If
		mobjCompassErrRes = New CompassErrorsDNET.clsAppError
		Dim pszSection As String = "SETTINGS"
		Dim pszName As String = "Chosen-Language"
		Dim pszString As String = ChosenLanguage
		Dim pszFileName As String = "Frontshell.ini"
		' The same language string is written as SETTINGS/Chosen-Language in Frontshell.ini and
		' also through ini_write_16 under Language/Language.
		Dim retValue As Integer = SystemUtilityDNET.clsIniFile.WritePrivateProfileString(pszSection, pszName, pszString, pszFileName) 'Save the language in Frontshell.ini
		Dim cINI As New SystemUtilityDNET.clsIniFile
		cINI.ini_write_16("Language", "Language", ChosenLanguage)
		MsgBox(I18N(547, "Language has been changed , Please restart Compass ."), MsgBoxStyle.Information, I18N(548, "Compass Windows Downloader"))
		
		'Close the form
		Me.Close()
		Exit Sub
Err_Handler: 
		' Any error above, including one raised inside SetLanguage, is reported here and then
		' the form is closed.
		MsgBox(Err.Description, MsgBoxStyle.Exclamation, GLOBAL_Renamed.DOWNLOAD_CAPTION)
		Me.Close()
		Exit Sub
	End Sub
	''' <summary>
	''' Stores the ID as its decimal string under LanguageID; ID 25 is written as "25". The key is
	''' opened for writing below HKEY_LOCAL_MACHINE. If the key is absent, OpenSubKey returns
	''' Nothing and SetValue raises an error, which reaches the caller's handler.
	''' </summary>
	Private Sub SetLanguage(ByRef nLanguageId As Short)
		Const LANGUAGE_ID_STR As String = "LanguageID"
		Dim strData As String = CStr(nLanguageId)
		Dim objCompass As Microsoft.Win32.RegistryKey
		objCompass = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Honeywell\COMPASS\Internationalization", True)
		objCompass.SetValue(LANGUAGE_ID_STR, strData)
		objCompass.Close()
       End Sub
       ''' <summary>
       ''' Reads InstalledPath from InstallationInfo, falling back to the default passed to ini_get.
       ''' If ini_get raises an error, the handler skips the assignment and the function returns
       ''' Nothing.
       ''' </summary>
       Private Function GetInstallPath() As String
           On Error GoTo Err_Handler
           Dim cINI As New SystemUtilityDNET.clsIniFile
           GetInstallPath = cINI.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
Exit_Function:
           If Not cINI Is Nothing Then
               cINI = Nothing
           End If
           Exit Function
Err_Handler:
           GoTo Exit_Function
       End Function
	''' <summary>
	''' Strings, help IDs and the icon are set up first. The list must then be filled before
	''' SelectCurrLang searches it. CInt raises an error if the stored value is empty or not
	''' numeric, and Load has no handler for that.
	''' </summary>
	Private Sub FrmLanguageSelect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		LoadInitStrings(Me, False)
		HelpViewer.GenerateHelpIds(Me, 0)
		HelpViewer.SubClassingControlsKeyDown(Me)
		Dim strFilename As String
		Dim strFullName As String
		strFilename = "Customers_16x16.ico"
		strFullName = GLOBAL_Renamed.gBitmapPath & strFilename
		Me.Icon = New System.Drawing.Icon(strFullName)
		Me.ShowIcon = True
		GetLanguageFromGeneral()
		Dim lang As String = GetLanguageFromRegistry
		SelectCurrLang(CInt((lang)))
	End Sub
	''' <summary>
	''' Reads the comma-separated supported IDs from LanguageSupported/Language_ID, defaulting to
	''' "9", then looks up each display name in LanguageNames, with "Error_No_Language" when absent.
	''' For "9,25" the list gets two items with item data 9 and 25, which btnOk and SelectCurrLang
	''' read back.
	''' </summary>
	Private Sub GetLanguageFromGeneral()
		
		Dim lpReturnedString As String = New String(vbNullChar, 255) 'Will store the default language name
		
		Dim cLngStr As Integer = Len(lpReturnedString)
		Dim strGeneralPath As String = GetInstallPath()
		
		strGeneralPath = strGeneralPath & LANGFILE_PATH & "General.txt"
		Dim SupportedLng As Short = HelpViewer.GetPrivateProfileString("LanguageSupported", "Language_ID", "9", lpReturnedString, cLngStr, strGeneralPath)
		Dim LangArr() As String = Split(lpReturnedString, ",")
		Dim ld As String = New String(vbNullChar, 255)
		Dim Leng As Integer = Len(ld)
		Dim LngCount As Short
		Dim j As Short
		' Clearing first keeps a repeated call from duplicating entries.
		ListLanguage.Items.Clear()
		For LngCount = LBound(LangArr) To UBound(LangArr)
			j = HelpViewer.GetPrivateProfileString("LanguageNames", LangArr(LngCount), "Error_No_Language", ld, Leng, strGeneralPath)
			ListLanguage.Items.Add(New VB6.ListBoxItem(ld, LangArr(LngCount)))
		Next LngCount
	End Sub
	''' <summary>
	''' Reads LanguageID from the same key SetLanguage writes, returned as text for the caller to
	''' convert.
	''' </summary>
	Private Function GetLanguageFromRegistry() As String
		Dim inst As New SystemUtilityDNET.CRegistry
		inst = New SystemUtilityDNET.CRegistry
		inst.key = "SOFTWARE\Honeywell\COMPASS\Internationalization"
		Dim lang As String = inst.GetValue("LanguageID")
		GetLanguageFromRegistry = lang
	End Function
	''' <summary>
	''' Scans items in order and selects the first whose item data equals LangId; with no match,
	''' nothing is selected.
	''' </summary>
	Private Sub SelectCurrLang(ByVal LangId As Integer)
		Dim lItemsCount As Short = ListLanguage.Items.Count
		Dim nIndex As Short
		For nIndex = 0 To lItemsCount - 1
			If VB6.GetItemData(ListLanguage, CInt(nIndex)) = LangId Then
				ListLanguage.SetSelected(CInt(nIndex), True)
				Exit Sub
			End If
		Next 
	End Sub
End Class
