' Builds the panel data behind a panel list box from ini settings, registry values and cached
' feature data. get_panels_recordset turns the comma-separated ID lists in g_strPanelsSupported
' and g_strCompaniesSupported into switch-style parameters for clsProducts and returns the
' resulting recordset. GetPanelsSupported produces lists in that comma-separated form from the ini
' file through its ByRef arguments. find_panel_name_id searches such a recordset for a panel type
' rev id. getPA32 fills the shared grecPA32 recordset once, and IsPA32 filters it, so IsPA32
' returns 0 until getPA32 has run.
Option Strict Off
Option Explicit On
Imports PTServerDNET
Imports ADODB
Imports SystemUtilityDNET
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports GUIUtility

Module PanelsList

    '********************************************************************************************/
    '** Procedure Name : get_panels_recordset
    '**
    '** Description: This routine gets the list of panels that support Extended Point Count (1000 points). 
    '**
    '**
    '**
    '********************************************************************************************/
    Private MobjProducts As clsProducts
    ''' <summary>
    ''' Comma-separated panel name IDs; when empty, the /PanelNameIDs switch is still sent, with no
    ''' value.
    ''' </summary>
    Public g_strPanelsSupported As String
    Public g_strCompaniesSupported As String
    Public g_lHybridOption As Integer
    ''' <summary>
    ''' When True, get_panels_recordset adds the /Only32Bit=1 switch to the request.
    ''' </summary>
    Public g_blnOnly32BitPanels As Boolean

    Public Function get_panels_recordset() As ADODB.Recordset
        Const function_name As String = "get_panels_recordset"
        Dim recPanelTypesList As New ADODB.Recordset
        Dim strCommandParams As String
        Dim intResult As Integer

        ' Created on the first call and reused by later calls.
        If MobjProducts Is Nothing Then
            MobjProducts = New clsProducts
        End If

        ' Example: panels "5,7" and companies "1" give " /PanelNameIDs=5,7 /CompanyIDs=1", and "
        ' /Only32Bit=1 " is appended when the 32-bit flag is set.
        strCommandParams = " /PanelNameIDs=" & g_strPanelsSupported _
                            & " /CompanyIDs=" & g_strCompaniesSupported
        If g_blnOnly32BitPanels = True Then
            strCommandParams = strCommandParams & " /Only32Bit=1 "
        End If
        ' intResult receives a result code from the call; the recordset is returned either way.
        recPanelTypesList = MobjProducts.get_ProductsList(intResult, strCommandParams)

        get_panels_recordset = recPanelTypesList

        ' Only the local reference is cleared; the caller still holds the recordset through the
        ' function result.
        If Not recPanelTypesList Is Nothing Then recPanelTypesList = Nothing
    End Function

    '********************************************************************************************/
    '** Procedure Name : find_panel_name_id
    '**
    '** Description: This routine finds the Panel Name ID for a given panel type rev id.
    '**
    '** NOTE: The recPanels recordset is a subset of the PanelTRevs recordset, 
    '**       so a find method can be used to get the panel_name_id.
    '**
    '********************************************************************************************/
    Public Function find_panel_name_id(ByVal ptrid As Integer, ByRef recPanelsList As ADODB.Recordset) As Integer
        Const function_name As String = "find_panel_name_id"
        Dim strFind As String
        Dim intPanelNameID As Integer

        ' Zero is what callers get for a Nothing or empty recordset or a missing match.
        intPanelNameID = 0 '  initialize as zero (no panel found).

        If Not recPanelsList Is Nothing Then
            With recPanelsList
                ' Rewinds so Find scans from the first row; on an empty recordset BOF and EOF are
                ' both true, so MoveFirst is skipped.
                If Not (.BOF And .EOF) Then .MoveFirst()

                If Not .EOF Then
                    strFind = "panel_type_rev_id=" & ptrid
                    .Find(strFind, , SearchDirectionEnum.adSearchForward)

                    If .EOF Then
                        ' The return value has not been assigned yet, so this returns 0.
                        Exit Function
                    End If
                    ' The field value goes through a string and is converted to Integer under
                    ' Option Strict Off; the cursor is left on the matching row.
                    intPanelNameID = "" & .Fields("panel_name_id").Value
                End If
            End With
        End If

        find_panel_name_id = intPanelNameID
    End Function

    '********************************************************************************************/
    '** Procedure Name : GetPanelsSupported
    '**
    '** Description: This routine reads panels supported from comp_chr.ini(or Compass.ini) and sets the global g_strPanelsSupported
    '**
    '** RETURN:          
    '**              Success - 1, Failure - 0
    '**
    '********************************************************************************************/
    Public Enum Hybrid_Option
        Disable_HybridMode = 0
        Enable_HybridMode = 1
    End Enum

    ''' <summary>
    ''' Registry location that GetHybridOption reads the Hybrid value from.
    ''' </summary>
    Public Const REGPATH_HYBRID As String = "Software\Honeywell\COMPASS"
    Public Const REGKEY_HYBRID As String = "Hybrid"
    ''' <summary>
    ''' Shared cache filled once by getPA32 and filtered by IsPA32 on each call.
    ''' </summary>
    Public grecPA32 As Recordset
    ''' <summary>
    ''' Appends to the ByRef lists without clearing them, so callers pass empty strings for fresh
    ''' lists. True converts to -1 as Short, so success returns -1 and failure returns 0.
    ''' </summary>
    Public Function GetPanelsSupported(ByRef strPanelList As String, ByRef strSupportedCompanies As String) As Short
        Const function_name As String = "getPanelsSupported"
        Dim strProtocolsSupported As String
        Dim strTokens() As String
        Dim ctr As Integer
        Dim idx As Integer
        Dim posn As Integer
        Dim ctr2 As Integer
        Dim strPanel As Object
        Dim length As Integer
        Dim strVersion As String
        Dim strFeature As String
        Dim strCompany As String
        Dim MobjIniFile As clsIniFile
        Dim strTemp As String

        ' Any error returns 0, while the ByRef lists keep whatever was already appended.
        On Error GoTo NoPanelsSupported

        GetPanelsSupported = False
        MobjIniFile = New clsIniFile


        If MobjIniFile Is Nothing Then Exit Function

        strProtocolsSupported = MobjIniFile.ini_get("PanelSupported", "ProtocolsSupported")
        ' In VB a comparison with Nothing is also true for an empty string, so a missing or empty
        ' key returns 0.
        If strProtocolsSupported = Nothing Then Exit Function

        ctr2 = 0

        ' add # signs at the beginning and end of the protocol list for easy processing
        ' delete them if not needed
        If Mid(strProtocolsSupported, 1, 1) = "#" Then strProtocolsSupported = Mid(strProtocolsSupported, 2)
        If Mid(strProtocolsSupported, Len(strProtocolsSupported), 1) <> "#" Then strProtocolsSupported = strProtocolsSupported & "#"

        posn = InStr(strProtocolsSupported, "#") 'find the first occurrence of # 

        ' Splits on #. For "A#B#", token A goes to index 0, the rest "B#" gives B at index 1, and
        ' the loop exits with ctr2 = 1, the last index.
        Do While posn > 0
            strCompany = Mid(strProtocolsSupported, 1, posn - 1)
            ReDim Preserve strTokens(ctr2)
            strTokens(ctr2) = strCompany
            If posn < Len(strProtocolsSupported) Then 'occurence was not the last #
                strProtocolsSupported = Mid$(strProtocolsSupported, posn + 1)
                posn = InStr(strProtocolsSupported, "#")
            Else
                Exit Do 'occurence was the last #
            End If
            ctr2 = ctr2 + 1
        Loop

        'An ini file is used for this and is to be maintained at comp4\bin\comp_chr.ini
        For ctr = 0 To ctr2
            strPanel = MobjIniFile.ini_get("PanelSupported", (strTokens(ctr)))
            If strPanel <> Nothing Then 'key is found

                ' Example: "#12# 15#" gives length 7, Mid returns "12# 15", and spaces are removed
                ' only in this branch, leaving "12#15", which becomes "12,15" below.
                If Mid(strPanel, 1, 1) = "#" Then 'delete the enclosing #'s
                    If Mid(strPanel, Len(strPanel), 1) = "#" Then
                        length = Len(strPanel) - 1
                    Else
                        length = Len(strPanel)
                    End If
                    strPanel = Mid(strPanel, 2, length - 1)
                    strPanel = Replace(strPanel, " ", "")
                End If

                If strPanel <> "" Then
                    ' A separating comma is added only when the list already has content.
                    If strPanelList <> Nothing Then strPanelList = strPanelList & ","
                    strPanelList = strPanelList & Replace(strPanel, "#", ",")
                End If

            End If
            ' Company IDs come from key "Protocol" plus the token in the Protocol section, use /
            ' instead of #, and are trimmed the same way.
            strTemp = MobjIniFile.ini_get("Protocol", "Protocol" & strTokens(ctr))
            If strTemp <> Nothing Then

                If Mid(strTemp, 1, 1) = "/" Then 'delete the enclosing /'s
                    If Mid(strTemp, Len(strTemp), 1) = "/" Then
                        length = Len(strTemp) - 1
                    Else
                        length = Len(strTemp)
                    End If
                    strTemp = Mid(strTemp, 2, length - 1)
                    strTemp = Replace(strTemp, " ", "")
                End If

                If strTemp <> "" Then
                    If strSupportedCompanies <> Nothing Then strSupportedCompanies = strSupportedCompanies & ","
                    strSupportedCompanies = strSupportedCompanies & Replace(strTemp, "/", ",")
                End If

            End If


        Next

        GetPanelsSupported = True

NoPanelsSupported:

    End Function

    Public Function GetHybridOption() As Integer
        Dim objRegistry As CRegistry
        On Error GoTo Err_Handler
        ' Hybrid mode stays enabled when the value is missing, non-numeric, or an error occurs.
        GetHybridOption = Hybrid_Option.Enable_HybridMode
        objRegistry = New CRegistry

        With objRegistry
            .key = REGPATH_HYBRID
            If IsNumeric(.GetValue(REGKEY_HYBRID)) Then
                GetHybridOption = .GetValue(REGKEY_HYBRID)
            End If
        End With
' Reached on success as well; it only releases the registry object.
Err_Handler:
        objRegistry = Nothing

    End Function
    Public gStrFixedRead As String
    Public Const REGKEY_FIXED As String = "FixedOS"

    Private Function GetFixedRecords(ByRef strSQL As String) As ADODB.Recordset

        Dim mobjDBProduct As PTDBServerDNET.clsDBProduct
        Dim recFixed As ADODB.Recordset

        On Error GoTo ERR_HANDLER
        Call GetReadConnectionString()

        ' Returns Nothing when the FixedOS registry value or the SQL text is empty.
        If gStrFixedRead = vbNullString Or strSQL = vbNullString Then Exit Function
        recFixed = New ADODB.Recordset

        If recFixed Is Nothing Then Exit Function

        mobjDBProduct = New PTDBServerDNET.clsDBProduct

        recFixed = mobjDBProduct.Execute(strSQL)
        ' If Execute returns Nothing, the message is shown, the RecordCount access that follows
        ' raises an error, and the handler returns Nothing.
        If recFixed Is Nothing Then
            MsgBox(Internationalization.I18N(5, "Unable to fetch data from Fixed database !"), MsgBoxStyle.Critical)
        End If
        If recFixed.RecordCount > 0 Then recFixed.MoveFirst()

        GetFixedRecords = recFixed
' Runs on success too; clearing the locals leaves the already assigned result intact.
ERR_HANDLER:
        recFixed = Nothing
        mobjDBProduct = Nothing

    End Function
    Public blnSupport16BitApps As Boolean
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As String) As Integer
    Public Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Private Sub GetReadConnectionString()
        Dim objreg As SystemUtilityDNET.CRegistry
        On Error GoTo ERR_HANDLER
        objreg = New SystemUtilityDNET.CRegistry
        objreg.key = REGPATH_CONN_STRING
        ' Writes the shared gStrFixedRead; on an error the previous value is kept.
        gStrFixedRead = objreg.GetValue(REGKEY_FIXED)
ERR_HANDLER:
        objreg = Nothing
    End Sub
    Public Function getPA32() As Object
        Dim objFeature As FIXEDDBCACHELib.UIFeatureData
        Dim arrTemp As Object
        On Error GoTo Err_Handler
        ' grecPA32 is assigned before the fill, so it is never refilled on later calls, even if
        ' the fill raised an error.
        If grecPA32 Is Nothing Then
            grecPA32 = New ADODB.Recordset
            objFeature = New FIXEDDBCACHELib.UIFeatureData
            If objFeature Is Nothing Then Exit Function
            Call objFeature.GetUIFeatureRSOnUIFeatureId(UI_FID_ISPA32, grecPA32)

            objFeature = Nothing
        End If
Err_Handler:

    End Function
    Public Const UI_FID_ISPA32 As String = "40001"
    Public Function IsPA32(ByRef lPanelTypeRevID As Integer) As Short
        Dim bTemp As Boolean
        Dim strFilter As String
        On Error GoTo Err_Handler
        Dim RetVal As Short
        RetVal = 0
        bTemp = False
        ' Returns 0 when the cache has not been created.
        If grecPA32 Is Nothing Then Exit Function
        strFilter = "PanelTypeRevId =" & lPanelTypeRevID
        ' Example: rev id 312 gives the filter "PanelTypeRevId =312"; the filter stays on the
        ' shared recordset until the next call replaces it.
        grecPA32.Filter = strFilter
        If grecPA32.RecordCount > 0 Then
            ' Uses the first matching row; a Null UIValue leaves the result at 0.
            If Not IsDBNull(grecPA32.Fields("UIValue").Value) Then
                RetVal = grecPA32.Fields("UIValue").Value
                bTemp = True
            End If
        End If
' Errors land here and return whatever RetVal held, 0 unless the value was already read.
Err_Handler:


        IsPA32 = RetVal
    End Function
    Public Function IsBrazilPerDiskON() As Boolean
        Dim objCompany As FIXEDDBCACHELib.CompaniesData
        On Error GoTo Err_Handler
        IsBrazilPerDiskON = False

        objCompany = New FIXEDDBCACHELib.CompaniesData
        If Not objCompany Is Nothing Then

            ' Any non-zero result from IsCompanyActive maps to True; an error leaves False.
            IsBrazilPerDiskON = (objCompany.IsCompanyActive(18) <> 0)
            objCompany = Nothing
        End If
Err_Handler:

    End Function

End Module
