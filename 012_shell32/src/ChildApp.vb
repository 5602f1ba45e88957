Option Strict Off
Option Explicit On
Module ChildApp
	
	' Constants used for CreateToolhelp32Snapshot API
	Private Const TH32CS_SNAPHEAPLIST As Integer = &H1
	Private Const TH32CS_SNAPPROCESS As Integer = &H2
	Private Const TH32CS_SNAPTHREAD As Integer = &H4
	Private Const TH32CS_SNAPMODULE As Integer = &H8
	Private Const INFINITE_WAIT As Integer = &HFFFF
	Private Const STARTF_USESHOWWINDOW As Integer = &H1
	''' <summary>
	''' Combines the four snapshot flags 1, 2, 4 and 8 into &amp;HF, the value GetProcessIDsfromName
	''' passes to CreateToolhelp32Snapshot.
	''' </summary>
	Private Const TH32CS_SNAPALL As Integer = (TH32CS_SNAPHEAPLIST Or TH32CS_SNAPPROCESS Or TH32CS_SNAPTHREAD Or TH32CS_SNAPMODULE)
	Private Const NORMAL_PRIORITY_CLASS As Integer = &H20
	
	'Set VDM or separate flags, only Shared will show up in task mgr
	' Requires NT for both (obviously on NT5 also)
	Private Const CREATE_SEPARATE_WOW_VDM As Integer = &H800
	Private Const CREATE_SHARED_WOW_VDM As Integer = &H1000

	Private Const INFINITE As Short = -1
	''' <summary>
	''' GetExitCodeProcess reports 259 for a child that has not exited, and ProcessStillActive
	''' compares against the same number, so the two must stay equal.
	''' </summary>
	Private Const STILL_ACTIVE As Short = 259

	''' <summary>
	''' These numbers serve both as the option passed to the launchers and as the gProcess slot that
	''' ExecCmdSynchronous stores into; ExecCmdASynchronous tests only the CHILD_APP16 bit of them.
	''' </summary>
	Public Const CHILD_APP32 As Short = 0
	Public Const CHILD_APP16 As Short = 1
	Public Const CHILD_APP_WAIT As Short = 2
	Public Const CHILD_APP_ATTENDED As Short = 4
	Public Const CHILD_APP_VIEWER As Short = 3
	Public Const CHILD_APP_EVENTVIEWER As Short = 8
	''' <summary>
	''' The values 7 and 12 coincide with the intOption cases 7 and 12 handled in
	''' ExecCmdSynchronous.
	''' </summary>
	Public Enum AppModes
		CommSchedulerMode = 7
		PA16In32Mode = 12
	End Enum
	''' <summary>Start options of clschildApp: wait for the child, or keep its handles for StillActive.</summary>
	Public Enum CHILDAPP_OPTIONS
		asl_SYNCHRONOUS = CHILD_APP_WAIT
		asl_NO_HANDLE_CLEANUP = CHILD_APP_ATTENDED
	End Enum

	Private Const BUFSIZE As Integer = 80

	Private Structure SYSTEM_INFO
		Dim wProcessorArchitecture As Short
		Dim wReserved As Short
		Dim dwPageSize As Integer
		Dim lpMinimumApplicationAddress As Integer
		Dim lpMaximumApplicationAddress As Integer
		Dim dwActiveProcessorMask As Integer
		Dim dwNumberOfProcessors As Integer
		Dim dwProcessorType As Integer
		Dim dwAllocationGranularity As Integer
		Dim wProcessorLevel As Short
		Dim wProcessorRevision As Short
	End Structure
	Private Structure OSVERSIONINFOEX
		Dim dwOSVersionInfoSize As Integer
		Dim dwMajorVersion As Integer
		Dim dwMinorVersion As Integer
		Dim dwBuildNumber As Integer
		Dim dwPlatformId As Integer
        ''' <summary>
        ''' VER_SUITE_DATACENTER is &amp;H80, so the upper bound is 127 and the array holds 128
        ''' bytes.
        ''' </summary>
        <VBFixedArray(VER_SUITE_DATACENTER - 1)> Dim szCSDVersion() As Byte
		Dim wServicePackMajor As Short
		Dim wServicePackMinor As Short
		Dim wSuiteMask As Short
		Dim wProductType As Byte
		Dim wReserved As Byte
		Public Sub Initialize()
            ReDim szCSDVersion(VER_SUITE_DATACENTER - 1)
		End Sub
	End Structure
	Public Structure PROCESS_INFORMATION
		Dim hProcess As Integer
		Dim hThread As Integer
		Dim dwProcessId As Integer
		Dim dwThreadID As Integer
	End Structure
	Private Structure STARTUPINFO
		Dim cb As Integer
		Dim lpReserved As String
		Dim lpDesktop As String
		Dim lpTitle As String
		Dim dwX As Integer
		Dim dwY As Integer
		Dim dwXSize As Integer
		Dim dwYSize As Integer
		Dim dwXCountChars As Integer
		Dim dwYCountChars As Integer
		Dim dwFillAttribute As Integer
		Dim dwFlags As Integer
		Dim wShowWindow As Short
		Dim cbReserved2 As Short
		Dim lpReserved2 As Integer
		Dim hStdInput As Integer
		Dim hStdOutput As Integer
		Dim hStdError As Integer
	End Structure
	Public Structure OSVERSIONINFO
		Dim dwOSVersionInfoSize As Integer
		Dim dwMajorVersion As Integer
		Dim dwMinorVersion As Integer
		Dim dwBuildNumber As Integer
		Dim dwPlatformId As Integer
		''' <summary>
		''' A fixed 128 characters here plus the five 4-byte fields gives 20 + 128 = 148, the size
		''' getVersion writes into dwOSVersionInfoSize.
		''' </summary>
		<VBFixedString(VER_SUITE_DATACENTER),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray,SizeConst:=VER_SUITE_DATACENTER)>  Dim szCSDVersion As char()
	End Structure
	 
	
	Private Const VER_PLATFORM_WIN32s As Integer = 0
	Private Const VER_PLATFORM_WIN32_WINDOWS As Integer = 1
	Private Const VER_PLATFORM_WIN32_NT As Integer = 2
	
	Private Const VER_NT_WORKSTATION As Integer = &H1
	Private Const VER_NT_DOMAIN_CONTROLLER As Integer = &H2
	Private Const VER_NT_SERVER As Integer = &H3
	
	Private Const VER_SUITE_ENTERPRISE As Integer = &H2
	Private Const VER_SUITE_DATACENTER As Integer = &H80
	Private Const VER_SUITE_PERSONAL As Integer = &H200
	Private Const VER_SUITE_BLADE As Integer =&H400 'Windows Server 2003 Web Edition
	Private Const SM_SERVERR2 As Integer = 89
	Private Const PROCESSOR_ARCHITECTURE_IA64 As Integer = 6
	Private Const PROCESSOR_ARCHITECTURE_AMD64 As Integer = 9
	Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
	Private Const KEY_QUERY_VALUE As Integer = &H1
	Private Const ERROR_SUCCESS As Integer = 0
	
	
	Declare Function WaitForMultipleObjects Lib "kernel32" (ByVal nCount As Integer, ByRef lpHandles As Integer, ByVal bWaitAll As Integer, ByVal dwMilliseconds As Integer) As Integer
	' kernel32 is not there under Mono: the handles of the processes, mutexes and events that this
	' program opens are numbers standing for the .NET objects (Process, Mutex, EventWaitHandle).
	Private mHandles As New System.Collections.Generic.Dictionary(Of Integer, Object)
	''' <summary>
	''' Incremented before each use, so the first handle is 1 and 0 never maps to an object; a
	''' PROCESS_INFORMATION left zeroed by a failed start therefore looks up nothing. Numbers are
	''' not reused after CloseHandle removes them.
	''' </summary>
	Private mLastHandle As Integer
	Public Function NewHandle(ByVal obj As Object) As Integer
		mLastHandle = mLastHandle + 1
		mHandles(mLastHandle) = obj
		Return mLastHandle
	End Function
	''' <summary>
	''' Returns Nothing for a handle never issued or already closed, which each caller turns into
	''' its own failure value.
	''' </summary>
	Public Function HandleObject(ByVal hHandle As Integer) As Object
		If mHandles.ContainsKey(hHandle) Then Return mHandles(hHandle)
		Return Nothing
	End Function
	''' <summary>
	''' Returns 0 when the process has exited or the wait handle was signalled within
	''' dwMilliseconds, &amp;H102 on timeout, and -1 when the handle maps to neither. The polling
	''' loops keep waiting on any positive result and give up on a negative one.
	''' </summary>
	Function WaitForSingleObject(ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
		Dim obj As Object = HandleObject(hHandle)
		If TypeOf obj Is Process Then Return IIf(CType(obj, Process).WaitForExit(dwMilliseconds), 0, &H102)
		If TypeOf obj Is System.Threading.WaitHandle Then Return IIf(CType(obj, System.Threading.WaitHandle).WaitOne(dwMilliseconds), 0, &H102)
		Return -1
	End Function
	''' <summary>
	''' Only lpCommandLine decides what is started: it is split into an executable and its arguments
	''' and handed to a Process with UseShellExecute off. Returns 1 on success and 0 when Start
	''' throws.
	''' </summary>
	Private Function CreateProcessA(ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As Integer, ByVal lpThreadAttributes As Integer, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByVal lpEnvironment As Integer, ByVal lpCurrentDirectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer
		Dim strExe As String = Trim(lpCommandLine)
		Dim strArgs As String = ""
		Dim n As Integer
		' Quoted form: for "C:\Prog Files\a.exe" /x, n is the index of the closing quote, the exe
		' becomes C:\Prog Files\a.exe and the arguments /x after trimming.
		If strExe.StartsWith("""") Then
			n = strExe.IndexOf("""", 1)
			strArgs = strExe.Substring(n + 1)
			strExe = strExe.Substring(1, n - 1)
		Else
			' Unquoted form splits just after the first ".exe", in any case, or else at the first
			' space. For C:\app\run.exe -q the match is at 10, so n is 14 and the arguments are "
			' -q"; with neither marker, n is -1 and the whole string is the exe.
			n = strExe.ToLower().IndexOf(".exe")
			If n >= 0 Then n = n + 4 Else n = strExe.IndexOf(" ")
			If n > 0 And n < strExe.Length Then
				strArgs = strExe.Substring(n)
				strExe = strExe.Substring(0, n)
			End If
		End If
		Try
			Dim objProc As New Process
			' Backslashes become forward slashes so Windows-style paths still resolve where
			' kernel32 is absent, as the note above mHandles says.
			objProc.StartInfo = New ProcessStartInfo(strExe.Replace("\", "/"), Trim(strArgs))
			objProc.StartInfo.UseShellExecute = False
			objProc.Start()
			' hThread is always 0 and dwThreadID is left unset, so a later CloseHandle on hThread
			' finds nothing and returns 0.
			lpProcessInformation.hProcess = NewHandle(objProc)
			lpProcessInformation.hThread = 0
			lpProcessInformation.dwProcessId = objProc.Id
			Return 1
		Catch
			' On failure lpProcessInformation keeps whatever the caller passed in, which for every
			' launcher here is a freshly zeroed structure.
			Return 0
		End Try
	End Function
	Function CloseHandle(ByVal hObject As Integer) As Integer
		Dim obj As Object = HandleObject(hObject)
		If obj Is Nothing Then Return 0
		' The key is removed before disposing, so the handle is dead even if the release or
		' Dispose below throws.
		mHandles.Remove(hObject)
		' A mutex this thread still owns is released first (Mono waits on one disposed while owned).
		If TypeOf obj Is System.Threading.Mutex Then
			' ReleaseMutex throws when this thread does not own the mutex; that case is swallowed
			' so the mutex is still disposed.
			Try
				CType(obj, System.Threading.Mutex).ReleaseMutex()
			Catch
			End Try
		End If
		If TypeOf obj Is IDisposable Then CType(obj, IDisposable).Dispose()
		Return 1
	End Function
	''' <summary>
	''' Leaves lpExitCode untouched and returns 0 for an unknown handle; otherwise gives the real
	''' exit code or STILL_ACTIVE while the process runs.
	''' </summary>
	Private Function GetExitCodeProcess(ByVal hProcess As Integer, ByRef lpExitCode As Integer) As Integer
		Dim objProc As Process = TryCast(HandleObject(hProcess), Process)
		If objProc Is Nothing Then Return 0
		lpExitCode = If(objProc.HasExited, objProc.ExitCode, STILL_ACTIVE)
		Return 1
	End Function
	Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
	Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
	Private Declare Function SFocus Lib "user32"  Alias "SetFocus"(ByVal hwnd As Integer) As Integer
	Private Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Integer) As Short
	Private Declare Function OpenEvent Lib "kernel32" Alias "OpenEventA" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer,
        ByVal lpName As String) As Integer

	Private Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" (ByVal dwFlags As Integer, ByRef lpSource As Object,
        ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByRef Arguments As Integer) As Integer

	Private Declare Function GetCurrentProcessId Lib "kernel32" () As Integer
	Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
	Private Declare Function GetVersionExA Lib "kernel32" (ByRef lpVersionInformation As OSVERSIONINFO) As Short
	Private Declare Function EnumProcesses Lib "PSAPI.DLL" (ByRef lpidProcess As Integer, ByVal cb As Integer, ByRef cbNeeded As Integer) As Integer
	Private Declare Function GetModuleFileNameExA Lib "PSAPI.DLL" (ByVal hProcess As Integer, ByVal hModule As Integer, ByVal ModuleName As String, ByVal nSize As Integer) As Integer
	Private Declare Function EnumProcessModules Lib "PSAPI.DLL" (ByVal hProcess As Integer, ByRef lphModule As Integer, ByVal cb As Integer, ByRef cbNeeded As Integer) As Integer
	Private Declare Function GetModuleFileName Lib "kernel32" Alias "GetModuleFileNameA" (ByVal hModule As Integer, ByVal lpFileName As String, ByVal nSize As Integer) As Integer
	Private Declare Function CreateToolhelp32Snapshot Lib "kernel32" (ByVal lFlags As Integer, ByVal lProcessID As Integer) As Integer
	Private Declare Function Process32First Lib "kernel32" (ByVal hSnapshot As Integer, ByRef uProcess As PROCESSENTRY32) As Integer
	Private Declare Function Process32Next Lib "kernel32" (ByVal hSnapshot As Integer, ByRef uProcess As PROCESSENTRY32) As Integer

	Private Declare Function GetLastError Lib "kernel32" () As Integer
	Private Declare Sub SetLastError Lib "kernel32" (ByVal dwErrCode As Integer)

	Private Declare Function ProcessFirst Lib "Kernel32.dll" Alias "Process32First" (ByVal hSnapshot As Integer, ByRef uProcess As PROCESSENTRY32) As Integer
	Private Declare Function ProcessNext Lib "Kernel32.dll" Alias "Process32Next" (ByVal hSnapshot As Integer, ByRef uProcess As PROCESSENTRY32) As Integer
	Private Declare Function CreateToolhelpSnapshot Lib "Kernel32.dll" Alias "CreateToolhelp32Snapshot" (ByVal lFlags As Integer, ByRef lProcessID As Integer) As Integer
	Private Declare Function TerminateProcess Lib "Kernel32.dll" (ByVal ApphProcess As Integer, ByVal uExitCode As Integer) As Integer


	Private Structure PROCESSENTRY32
		Dim dwSize As Integer
		Dim cntUsage As Integer
        Dim th32ProcessID As Integer
        Dim th32DefaultHeapID As Integer
        Dim th32ModuleID As Integer
        Dim cntThreads As Integer
        Dim th32ParentProcessID As Integer
		Dim pcPriClassBase As Integer
		Dim dwFlags As Integer
        <VBFixedString(MAX_PATH),System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray,SizeConst:=MAX_PATH)>  Dim szExeFile As Char()
	End Structure
	
	Public Const WIN95_System_Found As Short = 1
	Public Const WINNT_System_Found As Short = 2
	Private Const MAX_PATH As Short = 260
	Public Const PROCESS_QUERY_INFORMATION As Short = &H400s
	Public Const PROCESS_VM_READ As Short =&H10s
	
	Private Function getVersion() As Integer
		
		Dim verinfo As OSVERSIONINFO
		Dim ret As Short
		
		' 148 is the byte size of OSVERSIONINFO as declared above.
		verinfo.dwOSVersionInfoSize = 148
		 
		verinfo.szCSDVersion = Space(VER_SUITE_DATACENTER)
		
		ret = GetVersionExA(verinfo)
		
		' Returns only the platform id, one of the VER_PLATFORM values 0, 1 or 2.
		getVersion = verinfo.dwPlatformId
		
	End Function
	
	Private Function GetProcessIDsfromName(ByRef strSearch As String) As Integer
		
		' Process Name must contain the extension e.g Notepad.exe
		
		Dim procEntry As PROCESSENTRY32
		Dim procHandle As Integer
		Dim res As Short
		Dim x As String
		Dim tempstr As String
		
		procHandle = CreateToolhelp32Snapshot(TH32CS_SNAPALL, 0)
		' Process32First requires dwSize to hold the structure size before the first call.
		procEntry.dwSize = Len(procEntry)
		
		res = Process32First(procHandle, procEntry)
		
		' strSearch is ByRef, so the caller's variable comes back trimmed and upper-cased.
		strSearch = UCase(Trim(strSearch))
		tempstr = "\" & strSearch
		
		Do While res
			 
			' szExeFile is a fixed 260-character buffer padded with Chr(0); only the text before
			' the first Chr(0) is the name.
			x = UCase(Trim(Split(New String(procEntry.szExeFile), Chr(0))(0)))
			
			
			' With strSearch NOTEPAD.EXE this matches an entry NOTEPAD.EXE or
			' C:\WINDOWS\NOTEPAD.EXE, but not MYNOTEPAD.EXE, because the contained form must be
			' preceded by a backslash.
			If x = strSearch Or InStr(1, x, tempstr, CompareMethod.Text) > 0 Then
				' The first match wins; with no match the function keeps its default return of 0.
				GetProcessIDsfromName = procEntry.th32ProcessID
				Exit Do
			End If
			
			res = Process32Next(procHandle, procEntry)
		Loop 
		
		CloseHandle(procHandle)
		
	End Function
	
	''' <summary>
	''' Returns the Id of the first running process whose ProcessName equals strName exactly, or 0.
	''' ProcessName carries no ".exe", so callers pass the bare name, unlike GetProcessIDsfromName.
	''' </summary>
	Public Function GetExistingProcess(ByRef strName As String) As Integer
		On Error GoTo ErrHnd
		
		' RETURNS ID if found, 0 otherwide
        Dim objProcess As Process
        Dim retId As Integer
		
		Dim result As Short
		LogTraceInfo(result, "Download32.exe->ChildApp.bas->GetExistingProcess", "Function Entry Input argumnet ::strName = " & strName)
		retId = 0
		
        Dim Procs As Process() = Process.GetProcesses()

        For Each objProcess In Procs
            ' The comparison is case-sensitive, so "Notepad" does not match "notepad".
            If objProcess.ProcessName = strName Then
                retId = objProcess.Id
                Exit For
            End If
        Next

		LogTraceInfo(result, "Download32.exe->ChildApp.bas->GetExistingProcess", "Out Arg :: GetExistingProcess =  " & retId)
		
' Both the normal path and the error path end here, so the exit trace is always written and retId
' is returned, 0 if the error came before a match.
Exit_Renamed: 
		LogTraceInfo(result, "Download32.exe->ChildApp.bas->GetExistingProcess", "Function EXIT")
		GetExistingProcess = retId
		
Exit Function
ErrHnd: 
		' Logs the error and then rejoins the normal exit rather than raising it to the caller.
		LogTraceError(result, "Download32.exe->ChildApp.bas->GetExistingProcess", Err.Description, Err.Number)
		GoTo Exit_Renamed
	End Function
	
	
	''' <summary>
	''' hThread is always 0 from CreateProcessA, so only the process handle is really released.
	''' </summary>
	Public Sub CloseChildAppHandles(ByRef ChildProc As PROCESS_INFORMATION)
		CloseHandle(ChildProc.hThread)
		CloseHandle(ChildProc.hProcess)
	End Sub

    ''' <summary>
    ''' Starts cmdline and, depending on intOption, either waits for it or returns at once, keeping
    ''' the PROCESS_INFORMATION in the gProcess slot named by the option. It returns the child's
    ''' exit code after a wait, usually 259 when there was no wait, and False if the wait hit an
    ''' unknown handle.
    ''' </summary>
    Public Function ExecCmdSynchronous(ByRef cmdline As String, ByRef intOption As Object, Optional ByRef HiddenMode As Boolean = False) As Object
        Dim rc As Integer
        Dim proc As PROCESS_INFORMATION
        Dim start As STARTUPINFO

        ' Initialize the STARTUPINFO structure:
        start.cb = Len(start)

        If (HiddenMode) Then
            start.dwFlags = STARTF_USESHOWWINDOW
            start.wShowWindow = 0
        End If

        ' Start the shelled application:
        rc = CreateProcessA(vbNullString, cmdline, 0, 0, 1, NORMAL_PRIORITY_CLASS, 0, vbNullString, start, proc)
        System.Windows.Forms.Application.DoEvents()
        ' Options 1, 2, 5, 6 and 10 block until the child exits; 3, 4, 7, 9 and 12 only record the
        ' process; 11 reads the exit code at once and closes without storing.
        Select Case intOption
            Case 1 'Modemsetup
                gProcess(CHILD_APP16) = proc
                System.Windows.Forms.Application.DoEvents()

                ' Wait for the shelled application to finish:
                rc = WaitForSingleObject(proc.hProcess, 100)
                ' Each pass blocks at most 100 ms and then runs DoEvents, so the caller's forms
                ' keep repainting while the child runs.
                Do While rc
                    If rc < 0 Then
                        ExecCmdSynchronous = False
                        Exit Function
                    Else
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    rc = WaitForSingleObject(proc.hProcess, 100)
                Loop
                ' The exit code overwrites rc before the handle is closed, because
                ' GetExitCodeProcess cannot find the process afterwards.
                GetExitCodeProcess(proc.hProcess, rc)
                CloseHandle(proc.hThread)
                CloseHandle(proc.hProcess)
                ' The stored copy keeps the old handle numbers, which no longer map to anything
                ' once closed above.
                gProcess(CHILD_APP16) = proc
                ExecCmdSynchronous = rc
            Case 2 'scheduler
                gProcess(CHILD_APP_WAIT) = proc
                System.Windows.Forms.Application.DoEvents()

                ' Wait for the shelled application to finish:
                rc = WaitForSingleObject(proc.hProcess, 100)
                Do While rc
                    If rc < 0 Then
                        ExecCmdSynchronous = False
                        Exit Function
                    Else
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    rc = WaitForSingleObject(proc.hProcess, 100)
                Loop
                GetExitCodeProcess(proc.hProcess, rc)
                CloseHandle(proc.hThread)
                CloseHandle(proc.hProcess)
                ExecCmdSynchronous = rc
            Case 6 'admin-Check
                gProcess(6) = proc
                System.Windows.Forms.Application.DoEvents()

                ' Wait for the shelled application to finish:
                rc = WaitForSingleObject(proc.hProcess, 100)
                Do While rc
                    If rc < 0 Then
                        ExecCmdSynchronous = False
                        Exit Function
                    Else
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    rc = WaitForSingleObject(proc.hProcess, 100)
                Loop
                GetExitCodeProcess(proc.hProcess, rc)
                CloseHandle(proc.hThread)
                CloseHandle(proc.hProcess)
                ExecCmdSynchronous = rc
            Case 3 'scheduler viewer(viewer32)
                gProcess(3) = proc
            Case 7 'passwd admin (password manager)
                gProcess(7) = proc
                System.Windows.Forms.Application.DoEvents()
            Case 4 ' unattended
                gProcess(4) = proc
            Case 5 'fwa-importsubscribers

                gProcess(5) = proc
                System.Windows.Forms.Application.DoEvents()

                ' Wait for the shelled application to finish:
                rc = WaitForSingleObject(proc.hProcess, 100)
                Do While rc
                    If rc < 0 Then
                        ExecCmdSynchronous = False
                        Exit Function
                    Else
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    rc = WaitForSingleObject(proc.hProcess, 100)
                Loop
                GetExitCodeProcess(proc.hProcess, rc)
                CloseHandle(proc.hThread)
                CloseHandle(proc.hProcess)
                gProcess(5) = proc
                ExecCmdSynchronous = rc
            Case 9 'Firewall Utility
                gProcess(9) = proc
            Case 10 'EMF Check
                gProcess(10) = proc
                System.Windows.Forms.Application.DoEvents()

                ' Wait for the shelled application to finish:
                rc = WaitForSingleObject(proc.hProcess, 100)
                Do While rc
                    If rc < 0 Then
                        ExecCmdSynchronous = False
                        Exit Function
                    Else
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    rc = WaitForSingleObject(proc.hProcess, 100)
                Loop
                GetExitCodeProcess(proc.hProcess, rc)
                CloseHandle(proc.hThread)
                CloseHandle(proc.hProcess)
                gProcess(10) = proc
                ExecCmdSynchronous = rc
            Case 11 'ran by DL and PA, must not be stored
                ' A child that has not exited yet gives 259 here, and its handle is closed at
                ' once.
                GetExitCodeProcess(proc.hProcess, rc)
                CloseChildAppHandles(proc)
            Case 12 'In App launcher
                gProcess(12) = proc
        End Select
        ' For cases 3, 4, 7, 9, 12 and 11 there was no wait, so this usually returns 259 because
        ' the child has just started. Except for case 11, their handles stay open in gProcess until
        ' CloseChildAppHandles is called.
        Select Case intOption
            Case 1, 2, 5, 6, 10, 11
            Case Else
                GetExitCodeProcess(proc.hProcess, rc)
        End Select
        ' A failed wait has already returned False; otherwise rc is the exit code, 259, or
        ' CreateProcessA's 0 when the start failed and GetExitCodeProcess left rc as it was.
        ExecCmdSynchronous = rc
    End Function

    'This is for those child app being called in SHELL MODE

    Public Function StartChildAppSynchronous(ByRef cmdline As String, ByVal Options As Short, Optional ByVal HiddenMode As Boolean = False) As Integer

        ' A False result converts to 0 here, so a failed wait and a child exiting with code 0 look
        ' the same to the caller.
        Dim rc As Integer = ExecCmdSynchronous(cmdline, Options, HiddenMode)
        ' Each flag is cleared as soon as ExecCmdSynchronous returns, which for options 3, 4, 7, 9
        ' and 12 is right after the child starts rather than when it ends.
        Select Case Options
            Case CHILD_APP16
                blnModemSetupOpen = False
            Case CHILD_APP_WAIT
                blnSchedulerOpen = False
            Case 3
                blnViewerOpen = False
            Case CHILD_APP_ATTENDED
                blnUnattendedOpen = False
            Case 7
                blnPA32 = False
            Case 9
                blnFWutility = False
            Case 12
                bInAppLauncher = False
        End Select
        Return rc
    End Function

    ''' <summary>
    ''' Same start-and-poll sequence as the waiting options of ExecCmdSynchronous, without storing
    ''' anything in gProcess; returns the exit code, or False if the wait hits an unknown handle.
    ''' </summary>
    Public Function ExecCmdSynchronous111(ByRef cmdline As String) As Object
        Dim rc As Integer
        Dim proc As PROCESS_INFORMATION
        Dim start As STARTUPINFO

        ' Initialize the STARTUPINFO structure:
        start.cb = Len(start)

        ' Start the shelled application:
        rc = CreateProcessA(Nothing, cmdline, 0, 0, 1, NORMAL_PRIORITY_CLASS, 0, Nothing, start, proc)
        System.Windows.Forms.Application.DoEvents()

        ' Wait for the shelled application to finish:
        rc = WaitForSingleObject(proc.hProcess, 100)
        Do While rc
            If rc < 0 Then
                ExecCmdSynchronous111 = False
                Exit Function
            Else
                System.Windows.Forms.Application.DoEvents()
            End If
            rc = WaitForSingleObject(proc.hProcess, 100)
        Loop
        GetExitCodeProcess(proc.hProcess, rc)
        CloseHandle(proc.hThread)
        CloseHandle(proc.hProcess)

        ExecCmdSynchronous111 = rc
    End Function

    ''' <summary>
    ''' Same wait and return values as ExecCmdSynchronous111, with entry logging and the show-window
    ''' fields of STARTUPINFO set before the start.
    ''' </summary>
    Public Function ExecCmdSynchronousHideConsole(ByRef cmdline As String) As Object
        Dim rc As Integer
        Dim result As Integer
        Dim proc As PROCESS_INFORMATION
        Dim start As STARTUPINFO

        LogTraceInfo(result, "ExecCmdSynchronousHideConsole", "Fn entry :: cmdline$ = " & cmdline)
        ' Initialize the STARTUPINFO structure:
        ' No Console Window
        start.dwFlags = STARTF_USESHOWWINDOW
        start.wShowWindow = 0

        start.cb = Len(start)

        ' Start the shelled application:
        rc = CreateProcessA(vbNullString, cmdline, 0, 0, 1, NORMAL_PRIORITY_CLASS, 0, vbNullString, start, proc)
        System.Windows.Forms.Application.DoEvents()

        ' Wait for the shelled application to finish:
        rc = WaitForSingleObject(proc.hProcess, 100)
        Do While rc
            If rc < 0 Then
                ExecCmdSynchronousHideConsole = False
                Exit Function
            Else
                System.Windows.Forms.Application.DoEvents()
            End If
            rc = WaitForSingleObject(proc.hProcess, 100)
        Loop
        GetExitCodeProcess(proc.hProcess, rc)
        CloseHandle(proc.hThread)
        CloseHandle(proc.hProcess)

        ExecCmdSynchronousHideConsole = rc
    End Function

    ''' <summary>
    ''' Thin wrapper over ExecCmdASynchronous; the returned handle stays open until
    ''' CloseChildAppHandles.
    ''' </summary>
    Public Function StartChildAppASynchronous(ByRef cmdline As String, ByVal Options As Short, Optional ByVal bUseSharedVDM As Boolean = False) As PROCESS_INFORMATION
        Dim result As PROCESS_INFORMATION
        result = ExecCmdASynchronous(cmdline, Options, bUseSharedVDM)
        Return result
    End Function

	''' <summary>
	''' The result is a Short, so True is stored as -1 and False as 0. An unknown or closed handle
	''' leaves pExitCode at 0 and so reads as not active.
	''' </summary>
	Public Function ProcessStillActive(ByRef ChildProc As PROCESS_INFORMATION) As Short
		
		Dim pExitCode As Integer
		GetExitCodeProcess(ChildProc.hProcess, pExitCode)
		If pExitCode = STILL_ACTIVE Then
			ProcessStillActive = True
		Else
			ProcessStillActive = False
		End If
	End Function
	
	''' <summary>
	''' Starts cmdline without waiting and returns its PROCESS_INFORMATION, whose hProcess stays
	''' registered in mHandles for ProcessStillActive to poll until the caller closes it.
	''' </summary>
	Public Function ExecCmdASynchronous(ByRef cmdline As String, ByVal Options As Short, Optional ByVal bUseSharedVDM As Boolean = False) As PROCESS_INFORMATION
		'NOTE: When running a non Windows Application you MUST
		' remember to use the full path on the command line!
		
		' Start the shelled application:
		Dim nonProc As PROCESS_INFORMATION
		Dim rc2 As Integer
		Dim start As STARTUPINFO
		Dim dwCreateFlags As Integer
		
		' Initialize the STARTUPINFO structure:
		start.cb = Len(start)
		
		' Only bit 1 is tested: CHILD_APP16 (1) and CHILD_APP_VIEWER (3) take this branch, while
		' CHILD_APP32 (0) and CHILD_APP_WAIT (2) do not.
		If (Options And CHILD_APP16) Then
			If bUseSharedVDM Then
				dwCreateFlags = CREATE_SHARED_WOW_VDM
			Else
				dwCreateFlags = CREATE_SEPARATE_WOW_VDM
			End If
			rc2 = CreateProcessA(vbNullString, cmdline, 0, 0, 1, dwCreateFlags, 0, vbNullString, start, nonProc)
		Else
			start.dwFlags = STARTF_USESHOWWINDOW
			start.wShowWindow = 0

			rc2 = CreateProcessA(vbNullString, cmdline, 0, 0, 1, NORMAL_PRIORITY_CLASS, 0, vbNullString, start, nonProc)

		End If
		'Options and CHILD_APP16 = true when invoked by Vcomclient.exe(DL)
		'Vrperf.exe is invoked with CHILD_APP32 value
		If rc2 <> 0 Then
			ExecCmdASynchronous = nonProc
		End If
	End Function
	
	''' <summary>
	''' Terminates every process in a Toolhelp snapshot whose executable name ends with NameProcess,
	''' compared without regard to case.
	''' </summary>
	Public Sub KillProcess(ByRef NameProcess As String)
		Dim uProcess As PROCESSENTRY32
		Dim rProcessFound As Integer
		Dim hSnapshot As Integer
		Dim szExename As String
		Dim lOldPriority As Integer
		Dim hProcess As Integer
		Dim pp As Short
		
		Dim r As Boolean
		
		' An empty name does nothing, since every name would otherwise match.
		If NameProcess <> "" Then
			rProcessFound = 0
			uProcess.dwSize = Len(uProcess)
			hSnapshot = CreateToolhelpSnapshot(TH32CS_SNAPPROCESS, 0)
			r = CBool(ProcessFirst(hSnapshot, uProcess))
			
			Do 
				' pp is the position of the first Chr(0) in the fixed buffer, so the text left of
				' it is the executable name.
				pp = InStr(1, uProcess.szExeFile, Chr(0), 0)
				szExename = LCase(Left(uProcess.szExeFile, pp - 1))
				Dim WinPath As String = Environ("Windir") & "\"

				WinPath = LCase(WinPath)
				
				' A suffix test: "pad.exe" matches both notepad.exe and wordpad.exe, so callers
				' pass the full file name to avoid hitting other programs.
				If Right(szExename, Len(NameProcess)) = LCase(NameProcess) Then
					rProcessFound = rProcessFound + 1
					hProcess = OpenProcess(&H1F0FFF, 0, uProcess.th32ProcessID)
					' lOldPriority is never assigned, so the process is terminated with exit code
					' 0.
					r = TerminateProcess(hProcess, lOldPriority)
					CloseHandle(hProcess)
				End If
				r = ProcessNext(hSnapshot, uProcess)
			Loop While r
			
			CloseHandle(hSnapshot)
			
		End If
	End Sub
	
End Module
