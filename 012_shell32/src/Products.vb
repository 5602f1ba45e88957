' Caches product and panel-type data in module-level ADODB recordsets and answers lookups by
' panel_type_rev_id from them. getAllProducts fills grecAllProducts once through clsProducts, and
' getPA32 fills grecPA32 or grecPA32_pri depending on blnPriroza. PanelName, panelNameUsed,
' IsSupported32Bit and IsPA32 read those recordsets, so they return their defaults until the
' loaders have run. The lookups reset or replace the shared recordset's Filter and cursor, so any
' other code using these globals sees that position change. The remaining routines resolve
' executable names, launch child apps in fixed modes, and run SQL against the gStrFixedRead
' connection string through ADODB or ODBC.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports PTServerDNET
Imports PTDBServerDNET
Imports FIXEDDBCACHELib
Imports ADODB
Imports System.Data
Imports System.Data.Common
Module Products
	
	''' <summary>
	''' Created on first use by getAllProducts or exe_file_name, then reused by both.
	''' </summary>
	Private mObjProducts As clsProducts
	
	''' <summary>
	''' Nothing means the list has not been loaded or the last load failed; the lookups then fall
	''' back to their defaults.
	''' </summary>
	Public grecAllProducts As Recordset
    Public grecPA32 As Recordset
    Public grecPA32_pri As Recordset
	
	Private mObjPanelType As clsPanelType


    ''' <summary>
    ''' Set as a side effect of IsPA32 and IsPA32_pri: True only when the last lookup found a
    ''' non-null UIValue.
    ''' </summary>
    Public g_blnIsPA32 As Boolean

    Private Const NORVIBEX As Short = 1
    Private Const FIRST_ALERT As Short = 2
    Private m_strActiveCompanies As String
    Private m_strActiveCompaniesNoParent As String

    Public Sub getAllProducts()
        On Error GoTo ErrHandler
        ' The list loads only while grecAllProducts is Nothing, so repeated calls reuse the first
        ' result; to reload it, set the recordset to Nothing first.
        If grecAllProducts Is Nothing Then
            If mObjProducts Is Nothing Then
                mObjProducts = New clsProducts
            End If
            grecAllProducts = New Recordset

            ' The hybrid argument string is built once and kept in the global, for example
            ' "/HybridOption=2 /PanelNameIDs=... /CompanyIDs=..." when g_lHybridOption is 2.
            If g_strCmdLineHybrid = vbNullString Then
                g_strCmdLineHybrid = "/HybridOption=" & _
                                     g_lHybridOption & " /PanelNameIDs=" & _
                                     g_strPanelsSupported & " /CompanyIDs=" & _
                                     g_strCompaniesSupported
            End If

            grecAllProducts = mObjProducts.get_ProductsList(0, g_strCmdLineHybrid)

        End If

        Exit Sub
ErrHandler:
        ' Clearing the cache on failure makes the next call try the load again.
        grecAllProducts = Nothing
        DisplayErrorMsg(Err.Number, Err.Description, "getAllProducts")
    End Sub

    Public Function panelNameUsed(ByVal ptrid As Integer) As String
        Dim strfilter As String

        On Error GoTo ErrHandler
        If Not grecAllProducts Is Nothing Then
            strfilter = "panel_type_rev_id = " & ptrid
            ' The filter is cleared first because Find only sees rows visible through the current
            ' filter, and MoveFirst is needed because Find searches forward from the current row.
            grecAllProducts.Filter = adFilterNone
            With grecAllProducts

                If .RecordCount > 0 Then
                    .MoveFirst()
                    .Find(strfilter)
                    If Not .EOF Then
                        ' When 16-bit apps are not supported, only panels for which IsPA32 returns
                        ' 1 keep the plain name; any other panel gets the DISABLED text appended
                        ' in parentheses.
                        If blnSupport16BitApps = False Then
                            If IsPA32(ptrid) = 1 Then
                                panelNameUsed = "" & .Fields("panel_name_used").Value
                            Else

                                panelNameUsed = .Fields("panel_name_used").Value & " (" & I18N(462, "DISABLED") & ")"
                            End If
                        Else
                            panelNameUsed = "" & .Fields("panel_name_used").Value
                        End If
                    Else
                        ' An unmatched id or an empty list gives the DISABLED text alone; if the
                        ' list was never loaded, the function returns its default empty value.
                        panelNameUsed = I18N(462, "DISABLED")
                    End If

                Else
                    panelNameUsed = I18N(462, "DISABLED")

                End If
            End With

        End If

        Exit Function
ErrHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "panelNameUsed")

    End Function

    Public Function IsSupported32Bit(lPanelTypeRevID As Integer) As Boolean

        Dim r As String
        Dim bRet As Boolean
        Dim objType As Integer

        On Error GoTo ErrExit

        ' The 16-bit UI flag overrides the lookup and always reports False.
        If g_bLaunch16bitUI Then

            IsSupported32Bit = False
            Exit Function
        End If

        ' True is the default, so a missing list or an unknown id counts as supported; only a
        ' matching row whose 32BitSupports is not 1 gives False.
        bRet = True

        If Not grecAllProducts Is Nothing Then

            r = "panel_type_rev_id = " & CStr(lPanelTypeRevID)

            With grecAllProducts
                .Filter = adFilterNone
                If .RecordCount > 0 Then .MoveFirst()
                .Find(r)

                If Not .EOF Then
                    objType = .Fields("32BitSupports").Value

                    If objType = 1 Then
                        bRet = True
                    Else
                        bRet = False
                    End If
                End If
            End With
        End If

' The normal path returns here before reaching ErrExit; after an error, the message is shown and
' bRet is returned with whatever value it held at that point.
ExitHere:
        Return bRet
ErrExit:
        DisplayErrorMsg(Err.Number, Err.Description, "SupportedIn32Bit")
        GoTo ExitHere

    End Function
    Public Function IsPA32(ByRef lPanelTypeRevID As Integer) As Short
        Dim objType As Short
        'check whether the panel is Pa32 or not. this is a warkaround. 
        'Normaly it should get from the Ftools
        On Error GoTo ERR_LABEL
        ' In blnPriroza mode the lookup uses the separate grecPA32_pri list, which getPA32 also
        ' loads in that mode.
        If blnPriroza = True Then
            IsPA32 = IsPA32_pri(lPanelTypeRevID)
            Exit Function
        End If
        objType = 0
        g_blnIsPA32 = False
        If grecPA32 Is Nothing Then
            IsPA32 = objType
            Exit Function
        End If
        Dim strfilter As String
        strfilter = "PanelTypeRevId =" & lPanelTypeRevID
        ' The filter stays applied after the call, so grecPA32 remains narrowed to this id until
        ' another filter is set; the Fields read relies on ADO placing the cursor on the first
        ' filtered row.
        grecPA32.Filter = strfilter
        If grecPA32.RecordCount > 0 Then
            If Not IsDbNull(grecPA32.Fields("UIValue").Value) Then
                objType = grecPA32.Fields("UIValue").Value
                g_blnIsPA32 = True
            End If
        End If
        IsPA32 = objType
        Exit Function
ERR_LABEL:

    End Function
    Public Function IsPA32_pri(ByRef lPanelTypeRevID As Integer) As Short

        Dim objType As Short
        'check whether the panel is Pa32 or not. this is a warkaround. 
        'Normaly it should get from the Ftools
        On Error GoTo ERR_LABEL
        ' Works like IsPA32 against grecPA32_pri, but moves to the first filtered row explicitly
        ' before reading.
        objType = 0
        g_blnIsPA32 = False
        If grecPA32_pri Is Nothing Then
            IsPA32_pri = objType
            Exit Function
        End If
        Dim strfilter As String
        strfilter = "PanelTypeRevId =" & lPanelTypeRevID
        grecPA32_pri.Filter = strfilter
        If grecPA32_pri.RecordCount > 0 Then
            grecPA32_pri.MoveFirst()
            If Not IsDbNull(grecPA32_pri.Fields("UIValue").Value) Then
                objType = grecPA32_pri.Fields("UIValue").Value
                g_blnIsPA32 = True
            End If
        End If
        IsPA32_pri = objType
        Exit Function
ERR_LABEL:

    End Function


    Public Function getPA32()
        'get the list of PA32 enable panels 
        On Error GoTo ErrHandler
        ' Both lists are loaded with the same feature id; blnPriroza only decides which global
        ' receives the rows.
        If blnPriroza = True Then
            getPA32_pri()
        Else
            If grecPA32 Is Nothing Then
                ' The recordset is assigned before it is filled, so after a failed fill grecPA32
                ' is no longer Nothing and later calls do not reload it.
                grecPA32 = New Recordset
                Dim objUIData As UIFeatureData
                objUIData = New UIFeatureData
                If Not objUIData Is Nothing Then
                    objUIData.GetUIFeatureRSOnUIFeatureId("40001", grecPA32)
                    objUIData = Nothing
                End If
            End If
        End If
        Exit Function
ErrHandler:


    End Function

    Public Function getPA32_pri()
        'get the list of PA32 enable panels 
        On Error GoTo ErrHandler
        If grecPA32_pri Is Nothing Then
            grecPA32_pri = New Recordset
            Dim objUIData As UIFeatureData
            objUIData = New UIFeatureData
            If Not objUIData Is Nothing Then
                objUIData.GetUIFeatureRSOnUIFeatureId("40001", grecPA32_pri)
                objUIData = Nothing
            End If
        End If
        Exit Function
ErrHandler:


    End Function
    Public Function PA32Handle(ByRef exe_str As String) As Short
        '30465: Communication Scheduler is not launched from Pa32
        On Error GoTo ErrExit

        ' blnPA32 is set before the launch so it is already in place while the child app runs in
        ' CommSchedulerMode.
        blnPA32 = True
        Call StartChildAppSynchronous(exe_str, AppModes.CommSchedulerMode, False)

        ' True stored in a Short is -1, so callers get -1 on success and 0 on error, after the
        ' message has been shown.
        PA32Handle = True
ExitHere:
        Exit Function

ErrExit:
        PA32Handle = False
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "PA32Handle_Click")
                Resume ExitHere
        End Select
        Resume
    End Function

    Public Function PA16_32ModeHandle(ByRef exe_str As String) As Short
        On Error GoTo ErrExit

        ' bInAppLauncher is set first, and unlike PA32Handle this passes True as the third launch
        ' argument.
        bInAppLauncher = True
        Call StartChildAppSynchronous(exe_str, AppModes.PA16In32Mode, True)

        PA16_32ModeHandle = True
ExitHere:
        Exit Function

ErrExit:
        PA16_32ModeHandle = False
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "PA16_32ModeHandle_Click")
                Resume ExitHere
        End Select
        Resume
    End Function

    Private Function GetFixedRecords(ByRef strSQL As String) As Recordset

        Dim obj As clsDBProduct
        Dim strmrec As Recordset

        On Error GoTo ErrTrap
        ' An empty connection string or SQL returns Nothing without querying.
        If gStrFixedRead = vbNullString Or strSQL = vbNullString Then GoTo ErrHandler
        strmrec = New Recordset
        If strmrec Is Nothing Then
            GoTo ErrHandler
        End If
        obj = New clsDBProduct
        strmrec = obj.Execute(strSQL)
        If strmrec Is Nothing Then
            MsgBox(I18N(30, "Unable to fetch data from Fixed database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If
        ' Rewinding makes callers start reading at the first row.
        If strmrec.RecordCount > 0 Then strmrec.MoveFirst()


        GetFixedRecords = strmrec
        Exit Function


' Cleanup path: GetFixedRecords is never assigned here, so the caller receives Nothing; in
' blnPriroza mode the COM recordset is released explicitly rather than only dropped.
ErrHandler:
        If Not strmrec Is Nothing Then

            If blnPriroza = True Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(strmrec)
            Else
                If Not strmrec Is Nothing Then
                    strmrec = Nothing
                End If
            End If

        End If
        If Not obj Is Nothing Then
            obj = Nothing

        End If
        Exit Function
ErrTrap:
        GoTo ErrHandler
    End Function
    ''' <summary>
    ''' Uses ADO.NET over ODBC instead of ADODB; Fill opens and closes the connection itself, and it
    ''' returns Nothing when the connection string or SQL is empty.
    ''' </summary>
    Public Function GetFixedRecords_pri(ByRef strSQL As String) As System.Data.DataSet

        Dim obj_1 As System.Data.Odbc.OdbcCommand
        Dim strmrec_1 As System.Data.DataSet
        Dim comm_1 As System.Data.Odbc.OdbcConnection

        Dim dataadp_1 As System.Data.Odbc.OdbcDataAdapter
        If gStrFixedRead = vbNullString Or strSQL = vbNullString Then Exit Function
        strmrec_1 = New System.Data.DataSet
        If strmrec_1 Is Nothing Then
            Exit Function
        End If
        obj_1 = New System.Data.Odbc.OdbcCommand
        comm_1 = New System.Data.Odbc.OdbcConnection
        If comm_1 Is Nothing Then
            Exit Function
        End If
        comm_1.ConnectionString = gStrFixedRead
        obj_1.CommandText = strSQL
        obj_1.Connection = comm_1
        dataadp_1 = New System.Data.Odbc.OdbcDataAdapter(obj_1)
        Try
            ' Fill errors are swallowed, so on failure the caller gets an empty DataSet, not
            ' Nothing.
            dataadp_1.Fill(strmrec_1)
        Catch ex As Exception

        End Try

        GetFixedRecords_pri = strmrec_1
        Return strmrec_1


    End Function

    Public Function exe_file_name(ByVal panel_type_rev_id As Integer) As String
        On Error GoTo ErrHandler

        ' Shares the lazily created clsProducts instance with getAllProducts.
        If mObjProducts Is Nothing Then
            mObjProducts = New clsProducts
        End If

        If Not mObjProducts Is Nothing Then
            exe_file_name = mObjProducts.ExeFileName(panel_type_rev_id)
        End If

        Exit Function
ErrHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "exe_file_name")
    End Function

    Public Function SchedulerEXEName(ByVal panel_type_rev_id As Integer) As String
        Dim objPanelType As clsPanelType

        On Error GoTo ErrHandler
        objPanelType = New clsPanelType
        ' A fresh clsPanelType serves only to fetch the panel type; the result is held in
        ' mObjPanelType just long enough to read the scheduler file name and is cleared before a
        ' normal return.
        mObjPanelType = objPanelType.get_PanelType(panel_type_rev_id)
        If Not mObjPanelType Is Nothing Then
            SchedulerEXEName = mObjPanelType.CommSchedulerFileStr(panel_type_rev_id)
        End If

        If Not objPanelType Is Nothing Then
            objPanelType = Nothing
        End If

        If Not mObjPanelType Is Nothing Then
            mObjPanelType = Nothing
        End If

        Exit Function
ErrHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "SchedulerEXEName")
    End Function

    Private Sub MakeProductArray()
        Dim products

        products = New Object() {"panel_type_rev_id", "panel_name_used"}
    End Sub

    Public Function PanelName(ByVal panel_type_rev_id As Integer) As String
        Dim strCriteria As String

        On Error GoTo ErrHandler
        ' Starts as DISABLED, so a missing list, an empty list or an unmatched id all return that
        ' text; unlike panelNameUsed, no IsPA32 check is made.
        PanelName = I18N(462, "DISABLED")
        If Not grecAllProducts Is Nothing Then
            strCriteria = "panel_type_rev_id = " & panel_type_rev_id
            grecAllProducts.Filter = adFilterNone
            With grecAllProducts
                If .RecordCount > 0 Then
                    .MoveFirst()
                    .Find(strCriteria)
                    If Not .EOF Then
                        PanelName = .Fields("panel_name_used").Value
                    End If
                End If
            End With
        End If

        Exit Function
ErrHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "PanelName")

    End Function


''' <summary>
''' Holds one of the constants below, with -1 meaning nothing has been launched.
''' </summary>
Public g_PA_Launched As Integer
    Public Const PA_16BIT_LAUNCHED As Short = 16
    Public Const PA_32BIT_LAUNCHED As Short = 32
    Public Const PA_16BIT_32MODE_LAUNCHED As Short = 24
    Public Const PA_NOT_LAUNCHED As Short = -1
End Module
