' Keeps machine configuration in step with new settings and writes diagnostic traces.
' ChangeSMSServer rewrites XML .config files with a new endpoint address and appSettings values.
' CopyFromBackUp2MainRegistry and ChangeNetworkLibrary rewrite HKLM registry entries, and
' SetRF_Entries writes product codes into ini files. These routines report progress through
' LogTraceInfo and LogTraceError, which share the module-level objTrace: it is created on first
' use and set to Nothing after any tracing failure, so the next call builds a new one. The mutex
' functions report whether another process has created a named mutex.
Imports ADODB
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

Partial Module GLOBAL_Renamed

#Region "Private Enums and Constants"

#End Region

#Region "Member Variable"
#End Region


    ''' <summary>
    ''' NewVal(0) is the endpoint address and NewVal(1) to NewVal(7) are the seven appSettings
    ''' values in the key order written below. Any run-time error jumps to L1 and the sub returns
    ''' silently, so files saved before the error keep their changes.
    ''' </summary>
    Public Sub ChangeSMSServer(ByVal NewVal() As String)

#Region "SMSBrodcast Entries"

        On Error GoTo L1

        Dim objAttr As System.Xml.XmlAttribute
        Dim blnIsDifferent As Boolean

        '' Create a new instance of the Xml DOM

        Dim objXmlDocument As New System.Xml.XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities referenced by the config
        ' file.
        objXmlDocument.XmlResolver = Nothing

        Dim strSMSServerPath As String = ""
        Dim nCount As Integer = 0
        blnIsDifferent = False

        If System.IO.File.Exists("..\Dll32\SMSBroadcast.exe.config") = True Then

            objXmlDocument.Load("..\Dll32\SMSBroadcast.exe.config")
        End If

        Dim objXNode As System.Xml.XmlNode
        Dim objXNodeKey As System.Xml.XmlNode

        ' If several endpoints exist, the address of the last one in document order is the one
        ' compared with NewVal(0).
        For Each objXNode In objXmlDocument.SelectNodes("//system.serviceModel/client/endpoint")
            strSMSServerPath = objXNode.Attributes("address").Value

        Next


        ' nCount is raised before the test, so the first add node is compared with NewVal(1), the
        ' second with NewVal(2), and so on. With 8 elements in NewVal, only the first 7 add nodes
        ' are compared. The comparison goes by document order while the writes below go by key, so
        ' it relies on the nodes appearing in that key order.
        For Each objXNode In objXmlDocument.SelectNodes("//appSettings/add")
            nCount = nCount + 1
            If nCount < NewVal.Length Then
                objXNodeKey = objXNode
                If NewVal(nCount) <> objXNodeKey.Attributes("value").Value Then
                    blnIsDifferent = True
                End If
            End If
        Next

        ' All seven settings are rewritten together and the file is saved once, but only when at
        ' least one compared value differs.
        If blnIsDifferent = True Then

            objAttr = objXmlDocument.SelectSingleNode("/configuration/appSettings/add[@key='ResendTimeMin']/@value")
            objAttr.Value = NewVal(1)
            objAttr = objXmlDocument.SelectSingleNode("/configuration/appSettings/add[@key='DLRRefreshMin']/@value")
            objAttr.Value = NewVal(2)
            objAttr = objXmlDocument.SelectSingleNode("/configuration/appSettings/add[@key='MaxRetryAllowed']/@value")
            objAttr.Value = NewVal(3)
            objAttr = objXmlDocument.SelectSingleNode("/configuration/appSettings/add[@key='MaxBatchesAllowed']/@value")
            objAttr.Value = NewVal(4)

            objAttr = objXmlDocument.SelectSingleNode("/configuration/appSettings/add[@key='ReportServerUrl']/@value")
            objAttr.Value = NewVal(5)

            objAttr = objXmlDocument.SelectSingleNode("/configuration/appSettings/add[@key='ReportPath']/@value")
            objAttr.Value = NewVal(6)


            objAttr = objXmlDocument.SelectSingleNode("/configuration/appSettings/add[@key='MaxSentItemstoDisplay']/@value")
            objAttr.Value = NewVal(7)

            objXmlDocument.Save("..\Dll32\SMSBroadcast.exe.config")
        End If

        ' The address is handled apart from the settings. The first save keeps any settings
        ' changes already made above, and the same XmlDocument is then reloaded for each sibling
        ' config file. Each Load replaces the content, so each Save writes only that file's own
        ' tree.
        If strSMSServerPath <> NewVal(0) Then
            objAttr = objXmlDocument.SelectSingleNode("/configuration/system.serviceModel/client/endpoint/@address")
            objAttr.Value = NewVal(0)
            objXmlDocument.Save("..\Dll32\SMSBroadcast.exe.config")

            If System.IO.File.Exists("..\EXE\CommunicationExecutive.exe.config") = True Then
                objXmlDocument.Load("..\EXE\CommunicationExecutive.exe.config")

                objAttr = objXmlDocument.SelectSingleNode("/configuration/system.serviceModel/client/endpoint/@address")
                objAttr.Value = NewVal(0)
                objXmlDocument.Save("..\EXE\CommunicationExecutive.exe.config")
            End If

            If System.IO.File.Exists("..\EXE\Commun~1.exe.config") = True Then
                objXmlDocument.Load("..\EXE\Commun~1.exe.config")

                objAttr = objXmlDocument.SelectSingleNode("/configuration/system.serviceModel/client/endpoint/@address")
                objAttr.Value = NewVal(0)
                objXmlDocument.Save("..\EXE\Commun~1.exe.config")
            End If


            If System.IO.File.Exists("..\Dll\CompassSMSLib.dll.config") = True Then

                objXmlDocument.Load("..\Dll\CompassSMSLib.dll.config")

                objAttr = objXmlDocument.SelectSingleNode("/configuration/system.serviceModel/client/endpoint/@address")
                objAttr.Value = NewVal(0)
                objXmlDocument.Save("..\Dll\CompassSMSLib.dll.config")
            End If

        End If
L0:
        Exit Sub
L1:
        GoTo L0

#End Region
    End Sub
    ''' <summary>
    ''' Returns CShort(True) (-1) when nCount appears as a whole comma-separated entry of
    ''' ActiveCompanies, otherwise 0. Example: with "112,12" and 12, the first hit at position 2
    ''' reads as 12 but follows "1", so the search resumes at position 3. It finds "12" at position
    ''' 5, which follows a comma, giving -1. Any run-time error returns whatever value was set so
    ''' far.
    ''' </summary>
    Public Function IsCompanyActive(ByRef nCount As Short, ByRef ActiveCompanies As String) As Short

        On Error GoTo L1

        Dim nPosition As Short

        ' Both an empty string and Nothing equal vbNullString here, so either yields 0 without
        ' searching.
        If ActiveCompanies = vbNullString Then
            IsCompanyActive = CShort(False)
            Exit Function
        End If

        ' Str puts a leading space before a positive number, and Trim removes it so that "12" is
        ' searched rather than " 12". Later occurrences are examined when an earlier one is part of a longer number.
        nPosition = CShort(InStr(ActiveCompanies, Trim(Str(nCount))))
L2:
        If nPosition = CShort(False) Then
            IsCompanyActive = CShort(False)
            Exit Function
        Else

            ' Val reads digits up to the first non-numeric character, so a hit inside a longer
            ' number fails here. For example, with "123" and 12, Val gives 123 and the search
            ' moves on.
            If Val(Mid(ActiveCompanies, nPosition)) = nCount Then
                IsCompanyActive = CShort(True)
                ' A hit past the start counts only when a comma precedes it. Otherwise the search
                ' continues one character further on.
                If nPosition > 1 Then
                    If Mid(ActiveCompanies, nPosition - 1, 1) <> "," Then
                        IsCompanyActive = CShort(False)
                        nPosition = CShort(InStr(nPosition + 1, ActiveCompanies, Trim(Str(nCount))))
                        GoTo L2
                    End If
                ElseIf nPosition = 1 Then
                    IsCompanyActive = CShort(True)
                End If
            Else
                IsCompanyActive = CShort(False)
                nPosition = CShort(InStr(nPosition + 1, ActiveCompanies, Trim(Str(nCount))))
                GoTo L2
            End If
        End If

L0:
        Exit Function
L1:
        GoTo L0


    End Function
    ''' <summary>
    ''' Clears every named value of the main port-settings key and refills it from its backup. It
    ''' reads the connection items under the backup key and writes them under the main key, and
    ''' rewrites two fixed lookup tables. It then copies values from four more backup/main key
    ''' pairs. On any error, or when the backup port key is missing, it releases objRegistry at L1
    ''' and returns. Work done before that point stays in place.
    ''' </summary>
    Private Sub CopyFromBackUp2MainRegistry()


#Region "Copy entries from Backup registry to main registry"


        On Error GoTo L1

        Dim i As Short
        Dim objRegistry As SystemUtilityDNET.CRegistry
        Dim RESULT As Boolean

        LogTraceInfo(0, "Download32.exe->Main", "CopyFromBackUp2MainRegistry-Entry")
        'Create the instance of the objRegistry
        LogTraceInfo(0, "Download32.exe->Main", "CopyFromBackUp2MainRegistry-SystemUtilityDNET.CRegistry object creation start ")

        objRegistry = New SystemUtilityDNET.CRegistry
        LogTraceInfo(0, "Download32.exe->Main", "CopyFromBackUp2MainRegistry-SystemUtilityDNET.CRegistry object creation ends ")

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "CopyFromBackUp2MainRegistry-REGPATH_PORT_SETTINGS_COMPASS start")
        objRegistry.key = REGPATH_PORT_SETTINGS_COMPASS
        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "CopyFromBackUp2MainRegistry-REGPATH_PORT_SETTINGS_COMPASS ends")

        Dim regKeyTemp As Microsoft.Win32.RegistryKey

        ' The main port values are only cleared when the backup key is there to refill them.
        regKeyTemp = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_PORT_SETTINGS_COMPASS_BACKUP)
        If regKeyTemp Is Nothing Then
            LogTraceError(0, "Global.Vb->CopyFromBackUp2MainRegistry", "Backup port settings key not found", 0)
            ' Jumping straight to L1 reuses its cleanup, so nothing in the main key is deleted.
            GoTo L1
        End If
        regKeyTemp.Close()

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "Registry.LocalMachine.OpenSubKey(REGPATH_PORT_SETTINGS_COMPASS")
        regKeyTemp = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_PORT_SETTINGS_COMPASS, True)

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "regKey.GetValueNames()")
        ' strName is a snapshot taken before deletion. The For bound below is evaluated once, so
        ' deleting values inside the loop does not shorten it.
        Dim strName() As String = regKeyTemp.GetValueNames()

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "For ind = 0 To regKey.ValueCount()")
        For i = 0 To regKeyTemp.ValueCount() - 1

            LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "regKey.DeleteValue(strName(ind))-start")

            If strName.Length > 0 Then
                LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "UBound(strName)>0")
                LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "ind= " & i)
                ' GetValueNames reports the default value with an empty name, so the default value
                ' is never deleted.
                If Trim(strName(i)) <> vbNullString Then
                    regKeyTemp.DeleteValue(strName(i))
                End If
            End If
            LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "regKey.DeleteValue(strName(ind))-Ends")
        Next i

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "regKey.Close()")
        regKeyTemp.Close()

        Dim strValue As String
        Dim strValue2 As String
        Dim strFixed As String
        Dim strCommon As String


        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "objRegistry.key = REGPATH_CONN_STRING_BACKUP_COMPASS")
        ' CRegistry reads and writes whatever key is current. The reads below must therefore
        ' happen while the backup path is set, and the writes only after the switch to
        ' REGPATH_CONN_STRING.
        objRegistry.key = REGPATH_CONN_STRING_BACKUP_COMPASS

        strValue = objRegistry.GetSqlPath(GetDesktopWindow())
        strValue2 = objRegistry.GetSqlPath(GetDesktopWindow())
        strFixed = objRegistry.GetValue(REGKEY_FIXED)
        strCommon = objRegistry.GetSqlPath(GetDesktopWindow())

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "objRegistry.key = REGPATH_CONN_STRING")
        objRegistry.key = REGPATH_CONN_STRING

        If Trim(strValue) <> vbNullString Then
            objRegistry.WriteDSNtoOdbc((strValue))
        End If
        If Trim(strValue2) <> vbNullString Then
            objRegistry.WriteDSNtoOdbc((strValue))
        End If
        If Trim(strFixed) <> vbNullString Then
            RESULT = objRegistry.SetValue(REGKEY_FIXED, strFixed)
        End If

        If Trim(strCommon) <> String.Empty Then
            objRegistry.WriteDSNtoOdbc(strValue)
        End If

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "objRegistry.key = REGPATH_PANEL_TYPE_PROTOCOL")
        ' These two tables are rewritten on every run regardless of the backup contents. Four
        ' panel type numbers map to protocol names, and those names map to class-ID strings.
        objRegistry.key = REGPATH_PANEL_TYPE_PROTOCOL
        objRegistry.SetValue("1", "APEX")

        objRegistry.SetValue("2", "FBII")

        objRegistry.SetValue("3", "NORVIBEX")


        objRegistry.SetValue("4", "ADT")


        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "objRegistry.key = REGPATH_PROTOCOL")

        objRegistry.key = REGPATH_PROTOCOL
        objRegistry.SetValue("NORVIBEX", "{A8FB1205-78FD-11D6-ABC4-00C04F68F99B}")

        objRegistry.SetValue("ADT", "{AAC44514-E34E-4c07-9A8D-32446799F833}")

        objRegistry.SetValue("APEX", "{4B5E18B1-24F8-11d6-9AF9-00B0D0AC175E}")

        objRegistry.SetValue("FBII", "{EF36D5D5-2BA2-4326-80AD-3117568DCAC6}")


        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "regKeyTemp = Registry.LocalMachine.OpenSubKey(REGPATH_PORT_SETTINGS_COMPASS_BACKUP)")
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim strTemp As String

        ' Values that are empty or only spaces in the backup are skipped. Those names therefore
        ' stay absent from the main key after the clearing above.
        regKeyTemp = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_PORT_SETTINGS_COMPASS_BACKUP, True)
        strName = regKeyTemp.GetValueNames()
        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "Registry.LocalMachine.OpenSubKey(REGPATH_PORT_SETTINGS_COMPASS)")
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_PORT_SETTINGS_COMPASS, True)


        For i = 0 To regKeyTemp.ValueCount() - 1

            If strName.Length > 0 Then

                ' GetValue returns an Object that is converted to String here, and SetValue with a
                ' String writes a string value. A numeric backup value therefore comes back as
                ' text.
                strTemp = regKeyTemp.GetValue(strName(i))

                If Trim(strTemp) <> vbNullString Then
                    regKey.SetValue(strName(i), strTemp)
                End If
            End If

        Next i

        regKey.Close()
        regKeyTemp.Close()
        strTemp = ""

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "Registry.LocalMachine.OpenSubKey(REGPATH_ERROR_LOG_COMPASS_BACKUP)")
        ' Same copy pattern for the error-log pair. strTemp is reset before each block, so a value
        ' never carries over from the previous key pair. If a backup or main key is missing,
        ' OpenSubKey returns Nothing and the next call raises an error that ends the sub.
        regKeyTemp = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_ERROR_LOG_COMPASS_BACKUP, True)
        strName = regKeyTemp.GetValueNames()
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_ERROR_LOG_COMPASS, True)

        For i = 0 To regKeyTemp.ValueCount() - 1

            If strName.Length > 0 Then
                strTemp = regKeyTemp.GetValue(strName(i))

            End If
            If Trim(strTemp) <> vbNullString Then
                regKey.SetValue(strName(i), strTemp)
            End If

        Next i

        regKey.Close()
        regKeyTemp.Close()
        strTemp = ""

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "Registry.LocalMachine.OpenSubKey(REGPATH_ERROR_LOG_ERROR_COMPASS_BACKUP)")
        regKeyTemp = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_ERROR_LOG_ERROR_COMPASS_BACKUP, True)
        strName = regKeyTemp.GetValueNames()
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_ERROR_LOG_ERROR_COMPASS, True)

        For i = 0 To regKeyTemp.ValueCount() - 1

            If strName.Length > 0 Then
                strTemp = regKeyTemp.GetValue(strName(i))

            End If
            If Trim(strTemp) <> vbNullString Then
                regKey.SetValue(strName(i), strTemp)

            End If
        Next i

        regKey.Close()
        regKeyTemp.Close()
        strTemp = ""

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "Registry.LocalMachine.OpenSubKey(REGPATH_ERROR_LOG_ERROR_COMPASS_BACKUP)")

        regKeyTemp = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_LOG_COMPASS_BACKUP, True)
        strName = regKeyTemp.GetValueNames()
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_LOG_COMPASS, True)


        For i = 0 To regKeyTemp.ValueCount() - 1

            If strName.Length > 0 Then
                strTemp = regKeyTemp.GetValue(strName(i))

            End If
            If Trim(strTemp) <> vbNullString Then
                regKey.SetValue(strName(i), strTemp)
            End If

        Next i

        regKey.Close()
        regKeyTemp.Close()
        strTemp = ""

        regKeyTemp = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_TRACES_COMPASS_BACKUP, True)
        strName = regKeyTemp.GetValueNames()
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_TRACES_COMPASS, True)

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "For ind = 0 To regKeyTemp.ValueCount()")

        For i = 0 To regKeyTemp.ValueCount() - 1


            If strName.Length > 0 Then
                strTemp = regKeyTemp.GetValue(strName(i))
            End If


            LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "strTemp = regKeyTemp.GetValue(strName(ind))")

            If Trim(strTemp) <> vbNullString Then
                regKey.SetValue(strName(i), strTemp)
            End If

        Next i

        regKey.Close()
        regKeyTemp.Close()

        LogTraceInfo(0, "Global.Vb->CopyFromBackUp2MainRegistry", "regKeyTemp.Close() :: Exit CopyFromBackUp2MainRegistry ")

        objRegistry = Nothing
L0:
        Exit Sub
L1:
        objRegistry = Nothing
        GoTo L0


#End Region

    End Sub

    ''' <summary>
    ''' Reads the configured server name, then looks up the value of that name in the client network
    ''' library key. If the value mentions the named-pipes library DBNMPNTW, it replaces that with
    ''' the TCP/IP library DBMSSOCN and writes it back through CRegistry, whose key was pointed at
    ''' the same path.
    ''' </summary>
    Private Sub ChangeNetworkLibrary()
        On Error GoTo L1

        Dim objRegKey As Microsoft.Win32.RegistryKey
        Dim objRegistry As New SystemUtilityDNET.CRegistry

        Dim strValue As String
        Dim strServerName As String

        LogTraceInfo(0, "Global.Vb->ChangeNetworkLibrary", "Before REGPATH_SQLSERVER_NAME")
        objRegistry.key = REGPATH_SQLSERVER_NAME

        strServerName = objRegistry.GetValue(REGKEY_SERVER)

        LogTraceInfo(0, "Global.Vb->ChangeNetworkLibrary", "After strServerName")
        objRegistry.key = REGPATH_VISTA_CLIENT_NETWORK_LIB

        LogTraceInfo(0, "Global.Vb->ChangeNetworkLibrary", "Before objRegistry.GetValue(strServerName)")
        objRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_VISTA_CLIENT_NETWORK_LIB, True)
        ' When no value exists for strServerName, strValue is Nothing, InStr returns 0 and nothing
        ' is written.
        strValue = objRegKey.GetValue(strServerName)
        objRegKey.Close()
        LogTraceInfo(0, "Global.Vb->ChangeNetworkLibrary", "after objRegistry.GetValue(strServerName)")

        If InStr(1, strValue, "DBNMPNTW") > 0 Then
            strValue = Replace(strValue, "DBNMPNTW", "DBMSSOCN")
            objRegistry.SetValue(strServerName, strValue)
        End If

        LogTraceInfo(0, "Global.Vb->ChangeNetworkLibrary", "Exit")

        objRegistry = Nothing
L0:
        Exit Sub
L1:
        objRegistry = Nothing
        GoTo L0
    End Sub
    ''' <summary>
    ''' Errors from creating or calling the tracer are swallowed, so tracing never raises into the
    ''' caller. On failure objTrace is cleared so the next call creates a fresh instance.
    ''' </summary>
    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
        On Error GoTo L1

        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If

        If Not objTrace Is Nothing Then
            Call objTrace.Trace_Info(nEnum, strContext, strMsg)
        End If
L0:
        Exit Sub

L1:
        ' Both branches do the same thing: whatever the error, the shared tracer is discarded.
        Select Case Err.Number
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select

        GoTo L0

    End Sub


    ''' <summary>
    ''' Logs an error trace while keeping the caller's Err intact, so the caller can still read the
    ''' original error after logging.
    ''' </summary>
    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)
        ' When blnPriroza is set, error tracing is skipped and Err is left untouched.
        If blnPriroza Then
            Exit Sub
        End If
        Dim strError As String
        Dim nErr, nHelpCntxt As Integer
        Dim strHelpFile, strSource As String

        ' Err must be captured before On Error GoTo runs, because executing an On Error statement
        ' clears Err. It is restored at L0 on both the normal and the failure path.
        strError = Err.Description
        nErr = Err.Number
        strHelpFile = Err.HelpFile
        strSource = Err.Source
        nHelpCntxt = Err.HelpContext
        On Error GoTo L1
        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            Call objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
        End If
L0:
        Err.Description = strError
        Err.Number = nErr
        Err.HelpFile = strHelpFile
        Err.Source = strSource
        Err.HelpContext = nHelpCntxt
        Exit Sub

L1:
        Select Case Err.Number
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select

        GoTo L0
    End Sub

    ''' <summary>
    ''' Searches the Printers collection for a printer whose DeviceName equals Name. The first match
    ''' becomes the module-level mPrinter, and if none matches, mPrinter keeps its previous value.
    ''' Errors are traced through LogTraceError and not raised.
    ''' </summary>
    Public Sub setAppPrinter(ByRef Name As String)
        Dim prThis As New VB6.Printer
        Dim prLoop As VB6.Printer

        On Error GoTo L0

        LogTraceInfo(0, "Download32.exe -> global.bas->setPrinter", "Function Entry")

        LogTraceInfo(0, "Download32.exe -> global.bas->setPrinter", "Name = " & Name)
        If Printers.Count > 0 Then
            For Each prLoop In Printers
                LogTraceInfo(0, "Download32.exe -> global.bas->setPrinter", "prThis.DeviceName = " & prLoop.DeviceName)
                If prLoop.DeviceName = Name Then
                    LogTraceInfo(0, "Download32.exe -> global.bas->setPrinter", "prThis.DeviceName = Name")
                    mPrinter = prLoop
                    Exit For
                End If
            Next prLoop
        End If


        LogTraceInfo(0, "Download32.exe -> global.bas->setPrinter", "Function Exit")
        Exit Sub

L0:
        LogTraceError(0, "Download32.exe -> global.bas->setPrinter", Err.Description, Err.Number)
    End Sub
    ''' <summary>
    ''' Asks the companies cache whether the RF flag is enabled and picks one pair of codes
    ''' accordingly. It writes the pair under the "General" section twice, through ini_write and
    ''' through ini_write_16. L0 is reached on both success and error, so the exit trace is always
    ''' logged.
    ''' </summary>
    Public Sub SetRF_Entries()
        On Error GoTo L1

        Dim SysInfo As SystemUtilityDNET.clsIniFile
        Dim clsDB As PTDBServerDNET.clsDBProduct
        Dim objRS As ADODB.Recordset
        Dim FixedCache As FIXEDDBCACHELib.CompaniesData
        Dim IS5882RFEnabled As Boolean
        Dim strSupportMessageCode As String
        Dim strCompassProductCode As String

        IS5882RFEnabled = False
        clsDB = New PTDBServerDNET.clsDBProduct
        objRS = New ADODB.Recordset
        FixedCache = New FIXEDDBCACHELib.CompaniesData

        If Not FixedCache Is Nothing Then
            ' Is5882RFEnabled fills its ByRef argument. The flag stays False unless the cache sets
            ' it.
            Call FixedCache.Is5882RFEnabled(IS5882RFEnabled)
            FixedCache = Nothing
        End If

        If IS5882RFEnabled = True Then
            strCompassProductCode = "5882"
            strSupportMessageCode = "4281CN"
        Else
            strCompassProductCode = "5881"
            strSupportMessageCode = "4281"
        End If
        SysInfo = New SystemUtilityDNET.clsIniFile
        If Not SysInfo Is Nothing Then
            SysInfo.ini_write("General", "588x", strCompassProductCode)
            SysInfo.ini_write("General", "4281", strSupportMessageCode)
            SysInfo.ini_write_16("General", "588x", strCompassProductCode)
            SysInfo.ini_write_16("General", "4281", strSupportMessageCode)
        End If
L0:
        If Not clsDB Is Nothing Then
            clsDB = Nothing
        End If

        If Not objRS Is Nothing Then
            objRS = Nothing
        End If

        If Not SysInfo Is Nothing Then
            SysInfo = Nothing
        End If
        LogTraceInfo(0, "Download32.exe -> global.bas->SetRF_Entries", "Function Exit")

        Exit Sub

L1:
        LogTraceError(0, "Download32.exe -> global.bas->SetRF_Entries", Err.Description, Err.Number)
        GoTo L0
    End Sub
    ''' <summary>
    ''' OpenMutex returns a non-zero handle only when a mutex named PANEL_APPL already exists and
    ''' can be opened. A zero handle, from a missing mutex or a refused open, gives False. The
    ''' handle is closed at once, so the check neither owns nor keeps the mutex alive.
    ''' </summary>
    Public Function IsPanelApplExist() As Boolean
        Const MUTEX_ALL_ACCESS As Integer = &H1F0001

        Dim lMutex As Integer
        Dim bReturn As Boolean

        bReturn = False

        lMutex = OpenMutex(MUTEX_ALL_ACCESS, False, PANEL_APPL)

        If (lMutex) Then
            CloseHandle(lMutex)
            bReturn = True
        End If

        IsPanelApplExist = bReturn
    End Function

    ''' <summary>
    ''' Same check as IsPanelApplExist, for the FUTULITY_MUTEX name.
    ''' </summary>
    Function IsFutilityExist() As Boolean
        Const MUTEX_ALL_ACCESS As Integer = &H1F0001

        Dim lMutex As Long
        Dim bReturn As Boolean

        bReturn = False

        lMutex = OpenMutex(MUTEX_ALL_ACCESS, False, FUTULITY_MUTEX)

        If lMutex Then
            CloseHandle(lMutex)
            bReturn = True
        End If

        IsFutilityExist = bReturn
    End Function
    ''' <summary>
    ''' General form of the mutex check. The result is True exactly when a mutex named mutexName can
    ''' be opened with full access at the time of the call.
    ''' </summary>
    Function IsApplExist(ByRef mutexName As String) As Boolean
        Const MUTEX_ALL_ACCESS As Integer = &H1F0001

        Dim lMutex As Integer
        Dim bReturn As Boolean

        bReturn = False

        lMutex = OpenMutex(MUTEX_ALL_ACCESS, False, mutexName)

        If lMutex Then
            CloseHandle(lMutex)
            bReturn = True
        End If

        IsApplExist = bReturn
    End Function

End Module
