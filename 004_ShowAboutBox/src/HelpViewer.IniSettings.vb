Partial Public Module HelpViewer
	''' <summary>
	''' The compiled help file: Compass20Help.chm in the ini's [helpfileinfo] helpfilepath folder.
	''' </summary>
	Private Function GetFilePath() As String
		GetFilePath = objCompassUtil.ini_get("helpfileinfo", "helpfilepath", "c:\compass") & "\Compass20Help.chm"
	End Function
End Module

Partial Public Module HelpViewer
	''' <summary>kernel32's profile reader, through 006 clsIniFile's managed copy.</summary>
	Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As Object, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
		Return SystemUtilityDNET.clsIniFile.GetPrivateProfileString(lpApplicationName, CStr(lpKeyName), lpDefault, lpReturnedString, nSize, lpFileName)
	End Function
End Module
