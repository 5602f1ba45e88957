Partial Public Module HelpViewer
	''' <summary>
	''' The compiled help file: Compass20Help.chm in the ini's [helpfileinfo] helpfilepath folder.
	''' </summary>
	Private Function GetFilePath() As String
		GetFilePath = objCompassUtil.ini_get("helpfileinfo", "helpfilepath", "c:\compass") & "\Compass20Help.chm"
	End Function
End Module

Partial Public Module HelpViewer
	''' <summary>
	''' kernel32's profile reader, in managed code: the value of a key in a section of an INI file
	''' (names match without regard to case), else lpDefault; returns the length copied.
	''' </summary>
	Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As Object, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
		Dim inSection As Boolean
		lpFileName = lpFileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
		If IO.File.Exists(lpFileName) Then
			For Each line As String In IO.File.ReadAllLines(lpFileName)
				line = line.Trim()
				If line.StartsWith("[") Then
					inSection = String.Compare(line.Trim("["c, "]"c), lpApplicationName, True) = 0
				ElseIf inSection And line.Contains("=") AndAlso String.Compare(line.Split("="c)(0).Trim(), CStr(lpKeyName), True) = 0 Then
					lpDefault = line.Substring(line.IndexOf("=") + 1).Trim()
					Exit For
				End If
			Next
		End If
		lpReturnedString = Left(lpDefault, nSize - 1)
		GetPrivateProfileString = Len(lpReturnedString)
	End Function
End Module
