' Shared shell helpers covering several jobs: showing error messages, detecting a second running
' instance through a named mutex, reading connection strings and options from the registry and an
' INI file, writing compressed connection data to a file, caching ADO recordsets on disk, parsing
' command-line options, and clearing custom modem entries for serial ports. Several routines share
' module state. GetCacheFileName fills g_strCacheFilePath, which StoreToCache then relies on, so
' it must run first. Objects held in m_objErrLogger, m_objSysUtil, gObjStation and m_objScript are
' created on first use and kept. IsSecondInstance and UnHookForm both overwrite m_lCustomMessage.
Option Strict Off
Option Explicit On

Imports ADODB
Imports DBPanelServerDNET
Imports PanelServer
Imports System.security.principal
Imports Microsoft.VisualBasic.Compatibility
Partial Module GLOBAL_Renamed

	''' <summary>
	''' Chooses how to report an error from its number. Numbers 100 through 1000 are looked up in
	''' mobjCompassErrRes and shown as information, with the source appended. Zero shows nothing.
	''' Any other number shows the caller's description and source as critical. For example, 250
	''' uses the lookup text and 1500 uses the passed description.
	''' </summary>
	Public Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)
		On Error GoTo TraceError
		Dim strMsg As String
		If lErrNumber >= 100 And lErrNumber <= 1000 Then
			'Comp error
			strMsg = mobjCompassErrRes.Description(lErrNumber)
			strMsg = strMsg & vbCr & strErrSource
			MsgBox(strMsg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
		ElseIf lErrNumber = 0 Then 
			'Info no error
		Else
' Jump target for the handler below, so a failed lookup still falls back to the caller's own
' description.
GoTo_Error: 
100:
			strErrDescription = strErrDescription & vbCr & strErrSource
			MsgBox(strErrDescription, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
		End If
		
		Exit Sub
TraceError: 
		' Error 326 is the runtime's resource-not-found error; when the lookup for a 100 to 1000
		' code fails, the generic branch runs instead. Any other failure just shows the runtime's
		' own description.
		Select Case Err.Number
			Case 326
				GoTo GoTo_Error
			Case Else
				MsgBox(Err.Description, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
		End Select
	End Sub
	
	''' <summary>
	''' Returns TRUE_Renamed when another instance already holds the named mutex, and FALSE_Renamed
	''' otherwise. The first instance keeps m_lMutex open and owned, so later launches detect it for
	''' as long as that process runs.
	''' </summary>
	Public Function IsSecondInstance() As Short
		On Error GoTo TraceError
		'This procedure determines whether there are two instances of
		'the Download32 is running
		'Returns true if running else false
		
		Dim lpwndpl As WINDOWPLACEMENT
		Dim strMsg As String
		Dim lValue As String
		
		IsSecondInstance = FALSE_Renamed
		
		lpwndpl.Length = 44
		
		' CreateMutex returns a handle even when the name already exists; only the last DLL error
		' tells a new mutex from an existing one.
		m_lMutex = CreateMutex(0, 1, SingletonDownload32)
		If (Err.LastDllError = ERROR_ALREADY_EXISTS) Then
			
			IsSecondInstance = TRUE_Renamed
			lValue = BRING_SHELL_UP
			m_lCustomMessage = RegisterWindowMessage(lValue)
			
			' SendMessage to HWND_BROADCAST blocks until every top-level window has handled the
			' registered message, so the running instance reacts before this one returns.
			SendMessage(HWND_BROADCAST, m_lCustomMessage, FALSE_Renamed, 0)
			
			'  Exit sub will get called for the second instance
			'  close the mutex and then close
			CloseHandle(m_lMutex)
		End If
		
TraceError: 
	End Function
	
	''' <summary>
	''' Loads gStrFixedRead from the connection-string registry key and gStrE20001Read through
	''' GetSqlPath. Any error skips straight to releasing the registry object, leaving those globals
	''' as they were.
	''' </summary>
	Public Sub GetReadConnectionString()
		On Error GoTo TraceError
		Dim lResult As Integer
		Dim i As Integer
		
		Dim objReg As SystemUtilityDNET.CRegistry
        objReg = New SystemUtilityDNET.CRegistry
		'Open the registry key
		objReg.Key = REGPATH_CONN_STRING
		gStrFixedRead = objReg.GetValue((REGKEY_FIXED))
		
		gStrE20001Read = objReg.GetSqlPath((GetDesktopWindow))
		
TraceError: 
        objReg = Nothing
	End Sub
	
	''' <summary>
	''' Switches the stored provider setting to 1 in the registry, reads mdbPath, writes UseCache=0
	''' to the INI file, reloads gStrFixedRead, and then sets the E2File File_Path entry. Errors are
	''' shown as message text plus stack trace rather than rethrown.
	''' </summary>
	Public Sub GetOdbcValue()
		Dim FType As SystemUtilityDNET.CRegistry
		Dim ret As Boolean
		
		Dim objClsIniFile As SystemUtilityDNET.clsIniFile

		Dim lResult As Integer
		Dim sInstallPath As String
		Dim osinfo As String
		Dim principal As WindowsPrincipal
		
        objClsIniFile = New SystemUtilityDNET.clsIniFile
		FType = New SystemUtilityDNET.CRegistry
		
		Try
			
			gODBC = 1
			mdbPath = objClsIniFile.ini_get(KEYINI_DB, "mdbpath", "c:\compass\Database")
			objClsIniFile.ini_write(KEYINI_DB, "UseCache", "0")
			
			FType.Key = REGPATH_SHELL
			ret = FType.SetValue(DBPROVIDER_SUBKEY, CStr(gODBC)) 'Save the DB Provider (ODBC/OLEDB)
			
			
			FType.Key = REGPATH_CONN_STRING
			gStrFixedRead = FType.GetValue(REGKEY_FIXED)
			' The root "C:\" is written only when 16-bit support is on and the user is in the
			' Administrators role. Every other case writes InstalledPath plus "\Storage"; for
			' example, "D:\App" becomes "D:\App\Storage".
			If blnSupport16BitApps Then
				Dim id As WindowsIdentity = windowsidentity.GetCurrent()
				principal = New WindowsPrincipal(id)
				If principal.IsInRole(WindowsBuiltInRole.Administrator) Then
					objClsIniFile.ini_write("E2File", "File_Path", "C:\")
				Else
					sInstallPath = objClsIniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass\Database")
					sInstallPath = sInstallPath & "\Storage"
					objClsIniFile.ini_write("E2File", "File_Path", sInstallPath)
				End If
			Else
				sInstallPath = objClsIniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass\Database")
				sInstallPath = sInstallPath & "\Storage"
				objClsIniFile.ini_write("E2File", "File_Path", sInstallPath)
			End If
			
            objClsIniFile = Nothing
		Catch ex As exception
			System.windows.Forms.MessageBox.Show(ex.message & ex.StackTrace)
		End Try
		
	End Sub
	
	''' <summary>
	''' Writes one history record through the error logger and returns TRUE_Renamed only once
	''' LogError has returned. The logger object is created on the first call and reused after that.
	''' </summary>
	Public Function LogHistory(ByRef lGlobalID As Integer, ByRef strOldValue As String, ByRef strNewValue As String, ByRef lPanelId As Integer, ByRef lUserId As Integer, ByRef lFeatureIndex As Integer) As Short
		On Error GoTo ErrorCode
		Dim strTemp As String
		Dim strMsg As String
		LogTraceInfo(0, "Shell->Global.vb->LogHistory", "Function ENTRY")
		LogHistory = FALSE_Renamed
        If (m_objErrLogger Is Nothing) Then
            m_objErrLogger = New ERRORHANDLERLib.ErrorLoggerClass
            If m_objErrLogger Is Nothing Then
                Exit Function
            End If
        End If
		
		' Record layout is panel, user, global ID, old value, new value and feature index,
		' separated by ", ". For example, 5, 2, 10, "A", "B", 3 gives "5, 2, 10, A, B, 3".
		strTemp = CStr(lPanelId) & ", " & CStr(lUserId) & ", " & CStr(lGlobalID) & ", "
		strMsg = strTemp & strOldValue & ", " & strNewValue & ", " & lFeatureIndex
		LogTraceInfo(0, "Shell->Global.vb->LogHistory", "Before Calling LogError")
        m_objErrLogger.LogError(COMMERR_ALARMS, strMsg)
        LogTraceInfo(0, "Shell->Global.vb->LogHistory", "After Calling LogError")
        LogHistory = True_Renamed
TraceError: LogTraceInfo(0, "Shell->Global.vb->LogHistory", "Function EXIT")
		Exit Function
ErrorCode: 
		' Handling is switched off before the message box, so a failure while showing it is not
		' caught here. Control then goes through the exit trace, leaving FALSE_Renamed as the
		' result.
		On Error GoTo 0
        MsgBox(Err.Description, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
		GoTo TraceError
	End Function
	
	''' <summary>
	''' Writes connect_out to file_name in compressed form. The file holds a 2-byte count of the
	''' original characters, followed by the compressed bytes. Any existing file is deleted first.
	''' </summary>
	Public Sub write_connect_out_to_file(ByVal file_name As String, ByVal connect_out As String)
		On Error GoTo ErrorCode
		
		Dim UBarray() As Byte
		Dim UBconnect_outarray() As Byte
		Dim count As Integer
		Dim num_bytes As Integer
		Dim readw As Short
		Dim lSrcPtr As Integer
		Dim lSrcLen As Integer
		Dim lDestPtr As Integer
		Dim lDestLen As Integer
		Dim lRet As Integer
		Dim LSet_Alarm_Pwd_Renamed As String
		
		Dim origFileAttributes As Integer
		Dim NumberOfBytesWritten As Integer
		
		LSet_Alarm_Pwd_Renamed = New String(Chr(0), 255)
		
		lSrcPtr = VarSegPtr(connect_out)
		lSrcLen = Len(connect_out)
		lDestPtr = VarSegPtr(LSet_Alarm_Pwd_Renamed)
		lDestLen = Len(LSet_Alarm_Pwd_Renamed)
		
		' Output buffer is fixed at 255 bytes, the length of the NUL-filled string above, so
		' EtCompress32 gets that many bytes to write into.
		ReDim UBarray(lDestLen - 1)
		Call StuffStrToBArray(UBconnect_outarray, connect_out)
		
		' Pointers are taken again from the byte arrays themselves, replacing the string-based
		' values set earlier, so the compressor reads the converted bytes and writes into UBarray.
		lSrcPtr = VarSegPtr(UBconnect_outarray(0))
		lSrcLen = Len(connect_out)
		lDestPtr = VarSegPtr(UBarray(0))
		lDestLen = UBound(UBarray) + 1
		
        count = EtCompress32(lSrcPtr, lSrcLen, lDestPtr, lDestLen, 3)
		
		If My.Computer.FileSystem.FileExists(file_name) Then
			My.Computer.FileSystem.DeleteFile(file_name)
			
		End If
		
		' Trims the buffer to the byte count EtCompress32 returned. For example, a 40-character
		' string compressed to 28 bytes gives a 30-byte file.
		ReDim Preserve UBarray(count - 1)
		' Stored as a Short, so a string longer than 32767 characters overflows and goes to the
		' handler.
		readw = Len(connect_out)
		' &HC0000000 requests read and write access, and disposition 4 opens the file or creates
		' it if it is absent. A return of -1 is the invalid-handle value, in which case nothing is
		' written.
		origFileAttributes = CreateFile(file_name, &HC0000000, 0, 0, 4, FILE_ATTRIBUTE_NORMAL, 0)
		If origFileAttributes <> -1 Then
			num_bytes = UBound(UBarray) + 1
			lRet = WriteFile(origFileAttributes, readw, 2, NumberOfBytesWritten, 0)
			lRet = WriteFile(origFileAttributes, UBarray, num_bytes, NumberOfBytesWritten, 0)
			If lRet <> 0 Then
				lRet = FlushFileBuffers(origFileAttributes)
			End If
			lRet = CloseHandle(origFileAttributes)
			origFileAttributes = 0
		End If
		
		
TraceError: 
		Exit Sub
ErrorCode: 
		Select Case Err.Number
			Case Else
				' Zero means the handle was already closed and -1 means it was never opened; only
				' a live handle is closed here before resuming at the exit label.
				If origFileAttributes <> 0 And origFileAttributes <> -1 Then
					CloseHandle(origFileAttributes)
				End If
				Call DisplayErrorMsg(0, Str(Err.Number) & vbCr & ErrorToString, "Update ODBC con")
				Resume TraceError
		End Select
		Resume
	End Sub
	
	''' <summary>
	''' Copies a string's characters into BArray one byte per character. When arrLen is positive,
	''' the string is first cut or padded to exactly arrLen characters. BArray is resized only when
	''' arrLen is 0, so with a positive arrLen the caller must pass an array holding at least arrLen
	''' elements. str_Renamed is ByRef, so the caller's string is padded or truncated as well.
	''' </summary>
	Public Sub StuffStrToBArray(ByRef BArray() As Byte, ByRef str_Renamed As String, Optional ByRef arrLen As Integer = 0, Optional ByRef terminator As Short = 0)
		'This procedure accepts any string and converts to an array
		'of bytes for sending down to the controll
		
		Dim i As Integer
		Dim stLen As Integer
		On Error GoTo ErrorCode
		
		' Maps the pad character: -1 pads with NUL, the default 0 pads with a space (32), and any
		' other value is used as is. For example, "AB" with arrLen 4 and no terminator gives 65,
		' 66, 32, 32.
		terminator = IIf(terminator = -1, 0, IIf(terminator = 0, 32, terminator))
		' An empty string with arrLen 0 returns at once and leaves BArray untouched.
		If Len(str_Renamed) = 0 Then
			If arrLen = 0 Then
				Exit Sub
			End If
		End If
		
		If arrLen > 0 Then
			stLen = arrLen
			If Len(str_Renamed) > arrLen Then
				str_Renamed = Mid(str_Renamed, 1, arrLen)
			Else
				For i = 1 To arrLen - Len(str_Renamed)
					str_Renamed = str_Renamed & Chr(terminator)
				Next 
			End If
		Else
			ReDim BArray(Len(str_Renamed) - 1)
			stLen = Len(str_Renamed)
		End If
		
		For i = 0 To stLen - 1
			BArray(i) = Asc(Mid(str_Renamed, i + 1, 1))
		Next 
		
TraceError: 
		Exit Sub
ErrorCode: 
		Select Case Err.Number
			Case Else
				Call DisplayErrorMsg(0, Str(Err.Number) & vbCr & ErrorToString, "Stuff str to byte")
				Resume TraceError
		End Select
		Resume
	End Sub
	
	''' <summary>
	''' Puts back the window procedure saved in PrevProc, then broadcasts the registered
	''' shell-absent message. PostMessage queues it and returns without waiting, unlike the
	''' SendMessage call in IsSecondInstance.
	''' </summary>
	Public Sub UnHookForm(ByRef F As System.Windows.Forms.Form)
		On Error GoTo TraceError
		Dim lret As Integer
		Dim lhWnd As Integer
		lhWnd = F.Handle.ToInt32
		lret = SetWindowLong(lhWnd, GWL_WNDPROC, PrevProc)
		m_lCustomMessage = RegisterWindowMessage(SCHUIM_SHELLABSENT_MSG)
		lret = PostMessage(HWND_BROADCAST, m_lCustomMessage, FALSE_Renamed, 0)
TraceError: 
	End Sub
	
	Public Sub HookForm(ByRef F As System.Windows.Forms.Form)
	End Sub
	
	''' <summary>
	''' Returns 1 unless the hybrid registry value is numeric, in which case that number is
	''' returned. For example, "-2" gives -2, while a missing or non-numeric value leaves 1.
	''' </summary>
	Public Function GetHybridOption() As Integer
		On Error GoTo TraceError
		Dim strVal As String
		Dim FType As SystemUtilityDNET.CRegistry
		Dim res As Object
        FType = New SystemUtilityDNET.CRegistry
		' A negative value to turn on hybrid test option
		
		GetHybridOption = 1 ' Turn off hybrid option
		
		If FType Is Nothing Then
			Exit Function
		End If
		
		With FType
			.Key = REGPATH_HYBRID
			res = .GetValue(REGKEY_HYBRID)
			If IsNumeric(res) Then
				GetHybridOption = CInt(res)
			End If
		End With
		
TraceError: 
		If Not FType Is Nothing Then
            FType = Nothing
		End If
	End Function
	
	''' <summary>
	''' Builds comma lists of supported panels and protocol companies from the INI file. Results are
	''' appended to the caller's strings, so those should come in empty. Returns TRUE_Renamed only
	''' when ProtocolsSupported is present and parsing finishes.
	''' </summary>
	Public Function GetPanelsSupported(ByRef strPanelList As String, ByRef strSupportedCompanies As String, ByRef strPTRExceptions As String) As Short
		On Error GoTo TraceError
		Dim objClsIniFile As SystemUtilityDNET.clsIniFile
		Dim strTemp As String
		Dim arrTemp() As String
		Dim i As Integer
		Dim lCount As Integer
		
		GetPanelsSupported = FALSE_Renamed
		

		' Open ini file
        objClsIniFile = New SystemUtilityDNET.clsIniFile
		If objClsIniFile Is Nothing Then
			Exit Function
		End If
		
		strTemp = String.Empty
		strTemp = objClsIniFile.ini_get("PanelSupported", "ProtocolsSupported", "")
		If strTemp = vbNullString Then
			Exit Function
		End If
		lCount = 0
		' Drops the first and last characters before splitting on "#". For example, "#A#B#"
		' becomes "A#B", giving the names A and B. A value one character long makes Substring
		' fail, so the handler exits with FALSE_Renamed.
		strTemp = strTemp.Substring(1, strTemp.Length - 2)
		arrTemp = strTemp.Split("#")
		lCount = arrTemp.GetLength(0) - 1
		For i = 0 To lCount			 
			strTemp = String.Empty
			strTemp = objClsIniFile.ini_get("PanelSupported", arrTemp(i), "")
			If strTemp = String.Empty Then
			Else
				strPanelList = strPanelList & strTemp
			End If
			strTemp = String.Empty
			strTemp = objClsIniFile.ini_get("Protocol", "Protocol" & arrTemp(i), "")
			If strTemp = String.Empty Then
			Else
				strSupportedCompanies = strSupportedCompanies & strTemp
			End If
		Next i
		' Each INI value carries its own outer "#" marks, so joining them doubles them. For
		' example, "#P1#P2#" plus "#P3#" is joined, collapsed and converted to ",P1,P2,P3," and
		' then trimmed to "P1,P2,P3". Company strings follow the same steps with "/".
		If strPanelList <> String.Empty Then
			strPanelList = strPanelList.Replace(" ", "")
			strPanelList = strPanelList.Replace("##", "#")
			strPanelList = strPanelList.Replace("#", ",")
			strPanelList = strPanelList.Substring(1, strPanelList.Length - 2)
		End If
		
		If strSupportedCompanies <> String.Empty Then
			strSupportedCompanies = strSupportedCompanies.Replace(" ", "")
			strSupportedCompanies = strSupportedCompanies.Replace("//", "/")
			strSupportedCompanies = strSupportedCompanies.Replace("/", ",")
			strSupportedCompanies = strSupportedCompanies.Substring(1, strSupportedCompanies.Length - 2)
		End If
		GetPanelsSupported = TRUE_Renamed
TraceError: 
		If Not objClsIniFile Is Nothing Then
            objClsIniFile = Nothing
		End If
	End Function
	
	''' <summary>
	''' Stores nValue as text under the trace registry key; the show-window value is the only one
	''' written.
	''' </summary>
	Public Function SetTraceOption(ByVal nValue As Short)
		On Error GoTo TraceError
		Dim objReg As SystemUtilityDNET.CRegistry
        objReg = New SystemUtilityDNET.CRegistry
		If objReg Is Nothing Then
			Exit Function
		End If
		
		objReg.Key = REGPATH_TRACE
		objReg.SetValue(REGKEY_SHOWWINDOW, CStr(nValue))
		
TraceError: 
		If Not objReg Is Nothing Then
            objReg = Nothing
		End If
	End Function
	
	''' <summary>
	''' Sets the two captions from entries 1 and 2 of the station's caption array, ignoring entry 0.
	''' If the array's upper bound is below 2, or any error occurs, both outputs are left unchanged.
	''' </summary>
	Public Sub UserDefinedCaptions(ByRef strCaption1 As String, ByRef strCaption2 As String)
		On Error GoTo TraceError
		Dim arrCaptions(2) As String
		If gObjStation Is Nothing Then
            gObjStation = New CompassStationServer.clsStation
		End If
		
        arrCaptions = VB6.CopyArray(gObjStation.UserDefinedFieldCaptions)
        If UBound(arrCaptions) < 2 Then Exit Sub
		strCaption1 = arrCaptions(1)
		strCaption2 = arrCaptions(2)
TraceError: 
	End Sub
	
	''' <summary>
	''' Returns the cache file path for lType: folder, CACHE_FILE_PREFIX, the type number and
	''' CACHE_FILE_EXTN. The folder is read from the INI file only once and then held in
	''' g_strCacheFilePath for later calls and for StoreToCache. For example, folder "C:\Cache" and
	''' type 3 give "C:\Cache\" plus the prefix, "3" and the extension.
	''' </summary>
	Public Function GetCacheFileName(ByRef strOut As String, ByRef lType As Integer) As Short
		On Error GoTo TraceError
		Dim strTemp As String
		
		GetCacheFileName = FALSE_Renamed
		
		If m_objSysUtil Is Nothing Then
            m_objSysUtil = New SystemUtilityDNET.clsIniFile
			If m_objSysUtil Is Nothing Then
				Exit Function
			End If
		End If
		
		If g_strCacheFilePath = vbNullString Then
			g_strCacheFilePath = m_objSysUtil.ini_get((KEYINI_DB), (KEYINI_CACHEPATH), CACHE_DEAFAULT_PATH)
			' Ensures the cached folder ends in "\", which StoreToCache relies on when it strips
			' the last character to create the folder.
			If Mid(g_strCacheFilePath, Len(g_strCacheFilePath), 1) <> "\" Then
				g_strCacheFilePath = g_strCacheFilePath & "\"
			End If
			If g_strCacheFilePath = vbNullString Then
				Exit Function
			End If
		End If
		strOut = g_strCacheFilePath & CACHE_FILE_PREFIX & lType & CACHE_FILE_EXTN
		GetCacheFileName = TRUE_Renamed
TraceError: 
		If GetCacheFileName = FALSE_Renamed Then
			MsgBox(I18N(54, "Unable to get cache file name ! "), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
		End If
		Exit Function
	End Function
	
	''' <summary>
	''' Saves the recordset to strFileName and returns TRUE_Renamed on success. If the cache folder
	''' is missing, it is created first. Every failure path shows a message naming the file.
	''' </summary>
	Public Function StoreToCache(ByVal strFileName As String, ByVal rsin As ADODB.Recordset) As Short
		On Error GoTo ErrorCode
		Dim lRet As Integer
		Dim pSecAttr As SECURITY_ATTRIBUTES
		
		StoreToCache = FALSE_Renamed
		
		If rsin Is Nothing Then
			Exit Function
		End If
		
		' DirectoryExists on the folder path tests whether the cache folder exists. g_strCacheFilePath must
		' already be set and end in "\", as GetCacheFileName leaves it.
		If My.Computer.FileSystem.DirectoryExists(g_strCacheFilePath) Then
			' File exists save in to the file
			'NOTE: checking the status of the parent, so if the parent is not there create
			rsin.Save(strFileName)
		Else
			' CreateDirectory gets the folder without its trailing "\". pSecAttr is left zeroed,
			' so the folder gets default security. A zero return means creation failed, and
			' nothing is saved.
			lRet = CreateDirectory(Mid(g_strCacheFilePath, 1, Len(g_strCacheFilePath) - 1), pSecAttr)
			If lRet <> 0 Then
				rsin.Save(strFileName)
			Else
				GoTo TraceError
			End If
		End If
		
		StoreToCache = TRUE_Renamed
		
TraceError: 
		If StoreToCache = FALSE_Renamed Then
			MsgBox(I18N(55, "Unable to create cache file - ") & strFileName & "!", MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
		End If
		Exit Function
ErrorCode: 
		' Error 58 is treated as "file already exists": the file is deleted and the save is
		' retried once. A failure in that retry jumps to the exit label with the result still
		' FALSE_Renamed.
		If Err.Number = 58 Then
            On Error GoTo TraceError
            My.Computer.FileSystem.DeleteFile(strFileName)
			rsin.Save(strFileName)
			StoreToCache = TRUE_Renamed
        End If
		GoTo TraceError
	End Function
	
	''' <summary>
	''' Returns the value of a "/name=value" option from cmdArg, matching the name without regard to
	''' case. The value runs up to the next space or to the end of the string. Returns "" for a name
	''' containing a space, and DEFAULT_Renamed when the option is absent or an error occurs.
	''' </summary>
	Private Function command_line_get(ByVal command_option As String, ByVal DEFAULT_Renamed As Object, ByVal cmdArg As String) As Object
		On Error GoTo ErrorCode
		Dim space_index As Short
		Dim equal_index As Short
		Dim cli_copy As String
		Dim index As Short
		
		If InStr(command_option, " ") Then
			command_line_get = ""
			Exit Function
		End If
		
		If Right(command_option, 1) <> "=" Then
			command_option = command_option & "="
		End If
		
		If Left(command_option, 1) <> "/" Then
			command_option = "/" & command_option
		End If
		
		' For example, name "mode" becomes "/mode=". In "/x=1 /MODE=fast /y" it is found at 6 and
		' the next space is at 16, so Mid takes 16-6-6=4 characters from 12, giving "fast".
		If InStr(1, cmdArg, command_option, 1) Then
			equal_index = InStr(1, cmdArg, command_option, CompareMethod.Text)
			space_index = InStr(equal_index, cmdArg, " ")
			If space_index = 0 Then
				command_line_get = Mid(cmdArg, equal_index + Len(command_option))
			Else
				command_line_get = Mid(cmdArg, equal_index + Len(command_option), (space_index - equal_index) - Len(command_option))
			End If
		Else
			command_line_get = DEFAULT_Renamed
		End If
		Exit Function
TraceError: 
ErrorCode: 
		command_line_get = DEFAULT_Renamed
	End Function
	
	''' <summary>
	''' Creates the script object and runs UpdateDatabase only when no object exists yet, so the
	''' database update runs at most once per session.
	''' </summary>
	Public Function HandleTables() As Short
        On Error GoTo ErrorCode
        If m_objScript Is Nothing Then
			m_objScript = New UpdateDB.clsScriptClass
			If m_objScript Is Nothing Then
				Exit Function
			End If
            m_objScript.UpdateDatabase()
        End If
		
TraceError: 
		Exit Function
ErrorCode: 
		If Erl() = 1000 Then
			Resume Next
		End If
		GoTo TraceError
	End Function
	
    ''' <summary>
    ''' Runs strSQL through a disconnected recordset and returns the result. It returns Nothing for
    ''' empty SQL or when no read connection string is available after a reload attempt. A failed
    ''' fetch shows a message unless bNoMsg is set.
    ''' </summary>
    Public Function GetDownloadRecords(ByRef strSQL As String, Optional ByRef bNoMsg As Boolean = False) As ADODB.Recordset
        On Error GoTo TraceError
        Dim rs As ADODB.Recordset
        If strSQL = vbNullString Then Exit Function
        
        If gStrDownloadRead = vbNullString Then
            GetReadConnectionString()
        End If
        
        If gStrDownloadRead = vbNullString Then Exit Function
        
        rs = New ADODB.Recordset
		If rs Is Nothing Then
			Exit Function
        End If

        Dim objDS As New clsDisconnectedRecordset
        rs = objDS.Execute(strSQL)

        If rs Is Nothing And (Not bNoMsg) Then
            MsgBox(I18N(56, "Unable to fetch data from database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If
        GetDownloadRecords = rs
TraceError: 
		' Clearing the local variable does not affect the reference already assigned to the
		' function result.
		If Not rs Is Nothing Then
			rs = Nothing
		End If
		
		If Not objDS Is Nothing Then
			objDS = Nothing
		End If
	End Function
	
	''' <summary>
	''' For port number "3", the keys used are CommPort3, ModemType3, touch_tone3, speaker_on3,
	''' speaker_off_after_connect3, speaker_volume3 and PBX3. In each of the four sections, all
	''' seven keys are blanked, but only where the port key is present and the modem type equals
	''' "Custom". A non-numeric portNumber makes CShort throw, and with no handler here the error
	''' goes to the caller.
	''' </summary>
	Public Sub DeleteCustomModemsFromIniFile(ByRef portNumber As String)
		Dim objClsIniFile As SystemUtilityDNET.clsIniFile
		Dim numPort As Short
		objClsIniFile = New SystemUtilityDNET.clsIniFile
		Dim section As String
		numPort = CShort(portNumber)
		Dim NumPortAsString As String
		Dim ModemType As String
		
		NumPortAsString = "CommPort" & CStr(numPort)
		ModemType = "ModemType" & CStr(numPort)
		Dim TouchTone As String
		TouchTone = "touch_tone" & CStr(numPort)
		
		Dim SpeakerOn As String
		SpeakerOn = "speaker_on" & CStr(numPort)
		Dim SpeakerOffAfterConnect As String
		SpeakerOffAfterConnect = "speaker_off_after_connect" & CStr(numPort)
		Dim SpeakerVolume As String
		SpeakerVolume = "speaker_volume" & CStr(numPort)
		
		Dim PBX As String
		PBX = "PBX" & CStr(numPort)
		
		
		Dim PortFromIniFile As String
		Dim ModemTypeFromIniFile As String
		
		section = "Norvibex Comm Server"
		PortFromIniFile = objClsIniFile.ini_get(section, NumPortAsString, vbNullString)
		ModemTypeFromIniFile = objClsIniFile.ini_get(section, ModemType, vbNullString)
		
		If PortFromIniFile <> vbNullString And ModemTypeFromIniFile = "Custom" Then
			objClsIniFile.ini_write(section, NumPortAsString, vbNullString)
			objClsIniFile.ini_write(section, ModemType, vbNullString)
			objClsIniFile.ini_write(section, TouchTone, vbNullString)
			objClsIniFile.ini_write(section, SpeakerOn, vbNullString)
			objClsIniFile.ini_write(section, SpeakerOffAfterConnect, vbNullString)
			objClsIniFile.ini_write(section, SpeakerVolume, vbNullString)
			objClsIniFile.ini_write(section, PBX, vbNullString)
		End If
		
		section = "Apex Comm Server"
		PortFromIniFile = objClsIniFile.ini_get(section, NumPortAsString, vbNullString)
		ModemTypeFromIniFile = objClsIniFile.ini_get(section, ModemType, vbNullString)
		If PortFromIniFile <> vbNullString And ModemTypeFromIniFile = "Custom" Then
			objClsIniFile.ini_write(section, NumPortAsString, vbNullString)
			objClsIniFile.ini_write(section, ModemType, vbNullString)
			objClsIniFile.ini_write(section, TouchTone, vbNullString)
			objClsIniFile.ini_write(section, SpeakerOn, vbNullString)
			objClsIniFile.ini_write(section, SpeakerOffAfterConnect, vbNullString)
			objClsIniFile.ini_write(section, SpeakerVolume, vbNullString)
			objClsIniFile.ini_write(section, PBX, vbNullString)
		End If
		
		section = "FBII Comm Server"
		PortFromIniFile = objClsIniFile.ini_get(section, NumPortAsString, vbNullString)
		ModemTypeFromIniFile = objClsIniFile.ini_get(section, ModemType, vbNullString)
		If PortFromIniFile <> vbNullString And ModemTypeFromIniFile = "Custom" Then
			objClsIniFile.ini_write(section, NumPortAsString, vbNullString)
			objClsIniFile.ini_write(section, ModemType, vbNullString)
			objClsIniFile.ini_write(section, TouchTone, vbNullString)
			objClsIniFile.ini_write(section, SpeakerOn, vbNullString)
			objClsIniFile.ini_write(section, SpeakerOffAfterConnect, vbNullString)
			objClsIniFile.ini_write(section, SpeakerVolume, vbNullString)
			objClsIniFile.ini_write(section, PBX, vbNullString)
		End If
		
		section = "ADT Comm Server"
		PortFromIniFile = objClsIniFile.ini_get(section, NumPortAsString, vbNullString)
		ModemTypeFromIniFile = objClsIniFile.ini_get(section, ModemType, vbNullString)
		If PortFromIniFile <> vbNullString And ModemTypeFromIniFile = "Custom" Then
			objClsIniFile.ini_write(section, NumPortAsString, vbNullString)
			objClsIniFile.ini_write(section, ModemType, vbNullString)
			objClsIniFile.ini_write(section, TouchTone, vbNullString)
			objClsIniFile.ini_write(section, SpeakerOn, vbNullString)
			objClsIniFile.ini_write(section, SpeakerOffAfterConnect, vbNullString)
			objClsIniFile.ini_write(section, SpeakerVolume, vbNullString)
			objClsIniFile.ini_write(section, PBX, vbNullString)
		End If
	End Sub
	
	''' <summary>
	''' Goes through the serial port values under strRegPathHardware. Each port whose name is also a
	''' value name under strRegPathSoftware has its custom modem entries blanked. If the key cannot
	''' be opened, nothing happens.
	''' </summary>
	Public Sub GetPortNamesFromRegistry()
		'Opens the Registry key HARDWARE\DEVICEMAP\SERIALCOMM inorder
		'to get all the available communication ports
		'If any port is selected in compass for configuration then it checks whether the port
		'is available in the registry or not for the respective port, if not then
		'DeleteCustomModemsFromIniFile deletes all the custom modems configured for that port
		
		Dim lRet As Integer
		Dim lBufferSize As Integer
		Dim lValue As Integer
		Dim index As Integer
		Dim lpPortName As String
		Dim lPortNameLength As Integer
		Dim strPortName As String
		Dim bPortConfigured As Boolean
		Dim lType As Integer
		Dim strPortNumber As String
		index = 0

		lPortNameLength = 255
		lRet = RegOpenKey(HKEY_LOCAL_MACHINE, strRegPathHardware, lValue)
		' Handle bad return code here
		If lRet <> 0 Then
		Else
			' Enumerate the values for the key; note the use of a
			' fixed-length string below, lpPortName
			strPortName = Space(255)
			lpPortName = Space(255)
			lBufferSize = 255
			' RegEnumValue overwrites both size arguments with the returned lengths, so the
			' buffers and sizes are reset at the end of each pass. The loop ends on the first
			' non-zero return, normally the no-more-items code.
			Do While RegEnumValue(lValue, index, strPortName, lPortNameLength, 0, lType, lpPortName, lBufferSize) = 0
				
				'Strip the NULL byte and any following spaces from the
				'string lpPortName. This is no longer necessary,
				'but allows you then to use the resulting string.
				lpPortName = Left(lpPortName, lBufferSize - 1)
				
				bPortConfigured = isConfiguredPortID(lpPortName, lBufferSize)
				If bPortConfigured Then
					' Data such as "COM12" has a size of 6 including the NUL. Left keeps 5
					' characters, and dropping the first three leaves "12" as the port number.
					strPortNumber = Right(lpPortName, Len(lpPortName) - 3)
					DeleteCustomModemsFromIniFile(strPortNumber)
				End If
				
				index = index + 1
				
				strPortName = Space(255)
				lBufferSize = 255
				lpPortName = Space(255)
				lPortNameLength = 255
			Loop 
			RegCloseKeyHandle(lValue)
		End If
	End Sub
	
	''' <summary>
	''' RegCloseKey imported under another name. Both enumeration routines use it to release the key
	''' they opened.
	''' </summary>
	Private Declare Function RegCloseKeyHandle Lib "advapi32.dll" Alias "RegCloseKey" (ByVal hKey As Integer) As Integer
	
	''' <summary>
	''' Returns True when PortName, trimmed, equals a value name under strRegPathSoftware, ignoring
	''' case. It stops at the first match. PortName is ByRef, so the caller's string comes back
	''' trimmed.
	''' </summary>
	Public Function isConfiguredPortID(ByRef PortName As String, ByRef PortNameLength As Integer) As Boolean
		
		Dim lRet As Integer
		Dim lBufferSize As Integer
		Dim lValue As Integer
		Dim index As Integer
		Dim lpPortName As String
		Dim lPortNameLength As Integer
		Dim strPortName As String
		Dim lType As Integer
		index = 0
		isConfiguredPortID = False
		lPortNameLength = 255
		lRet = RegOpenKey(HKEY_LOCAL_MACHINE, strRegPathSoftware, lValue)
		' Handle bad return code here
		If lRet <> 0 Then
		Else
			' Enumerate the values for the key; note the use of a
			' fixed-length string below, lpPortName
			Dim strTempPortName As String
			strTempPortName = Space(255)
			lpPortName = Space(255)
			lBufferSize = 255
			PortName = Trim(PortName)

			Do While RegEnumValue(lValue, index, strTempPortName, lPortNameLength, 0, lType, lpPortName, lBufferSize) = 0
				
				'Strip the NULL byte and any following spaces from the
				'string lpPortName. This is no longer necessary,
				'but allows you then to use the resulting string.
				strTempPortName = Left(strTempPortName, lPortNameLength)
				If StrComp(PortName, strTempPortName, CompareMethod.Text) = 0 Then
					isConfiguredPortID = True
					Exit Do
				End If
				
				index = index + 1

				strTempPortName = Space(255)
				lPortNameLength = 255
				lpPortName = Space(255)
				lBufferSize = 255
			Loop
			RegCloseKeyHandle(lValue)
		End If
	End Function
End Module
