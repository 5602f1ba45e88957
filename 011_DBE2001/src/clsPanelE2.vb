' Reads from, inserts into and runs statements against the Panel_E2 table through ADO. Each public
' method first checks whether the module-level write connection string is empty and, if so, lets
' PanelDb fill both connection strings from the registry, so the methods can be called in any
' order. Reads use the read string and return a disconnected recordset. Update opens its own
' connection on the write string, and GenralExecuteQry gets one through checkConnection. Errors
' are re-raised to the caller with their original number, source and description.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
<System.Runtime.InteropServices.ProgId("clsPanelE2_NET.clsPanelE2")> Public Class clsPanelE2
    
    ''' <summary>
    ''' Returns the Panel_E2 rows whose panel_id equals From_Panel_ID, for example 7 gives "select *
    ''' from panel_e2 where panel_id = 7". An id with no row gives an empty recordset.
    ''' </summary>
    Public Function GetPanelIdFromPanelE2(ByRef From_Panel_ID As Integer) As ADODB.Recordset
        On Error GoTo ErrorHander
        Dim StrSQL As String
        
        StrSQL = "select * from panel_e2 where panel_id = " & From_Panel_ID
        If gStr_connect_E2_write = vbNullString Then
            set_E2_connection_strings("e2001.mdb")
        End If
        
        Dim rs As New ADODB.Recordset
        ' A client-side static cursor keeps the rows readable after the connection is detached
        ' below.
        rs.CursorLocation = CursorLocationEnum.adUseClient
        rs.Open(StrSQL, gStr_connect_E2, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockBatchOptimistic)
        ' Detaching hands the caller a disconnected recordset. Clearing rs afterwards drops only
        ' the local reference, not the returned object.
        rs.ActiveConnection = Nothing
        GetPanelIdFromPanelE2 = rs
        
        rs = Nothing
        
        Exit Function
        
ErrorHander:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        
    End Function

    Public Function Update(ByVal PanelID As Integer) As Integer
        On Error GoTo ErrorHander
        
        Dim cdset As New DBPanelServerDNET.clsDisconnectedRecordset
        Dim rs As Object
        Dim retVal As Integer
        Dim Query As Object
        Dim CN As ADODB.Connection
        
        ' Update returns PanelID rather than retVal, so this value only receives the row count
        ' from Execute.
        retVal = -10
        If gStr_connect_E2_write = vbNullString Then
            set_E2_connection_strings("e2001.mdb")
        End If
        
        CN = New ADODB.Connection
        CN.ConnectionString = gStr_connect_E2_write
        CN.Open()
        
        Dim CLEAR_SUPPORT As Object = 1
        ' CLEAR_SUPPORT is set to 1 just above, so the INSERT branch is the one taken.
        If CLEAR_SUPPORT Then    'See whether we are clearing the information from Support file and keeping just the Panelids
        
            Query = "INSERT INTO Panel_E2 (Panel_ID)"
            ' PanelID is written as a quoted literal, for example 42 gives VALUES ('42').
            Query = Query & " VALUES ('" & PanelID & "')"
            CN.Execute(Query, retVal, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            Update = PanelID
        Else
            rs = New ADODB.Recordset
            rs = cdset.Execute("SELECT * FROM Panel_E2 WHERE Panel_id=-1")
            If rs.Supports(ADODB.CursorOptionEnum.adAddNew) Then
                With rs
                    .AddNew()
                    .Fields("Panel_ID") = PanelID
                    .Update()
                End With
            End If
            Update = PanelID
            rs.Close()
            rs = Nothing
            retVal = 0
        End If
        cdset = Nothing
        If Not CN Is Nothing Then
            CN.Close()
            CN = Nothing
        End If
        Exit Function
        
ErrorHander:
        ' The error values are copied before the connection is closed, so the Close call cannot
        ' overwrite them before they are re-raised.
        Dim errNum As Integer = Err.Number
        Dim errSource As String = Err.Source
        Dim errDesc As String = Err.Description
        If Not CN Is Nothing AndAlso CN.State = 1 Then CN.Close()
        Err.Raise(errNum, errSource, errDesc)
        
        
    End Function
    
    ''' <summary>
    ''' Runs sql as a non-query and returns the affected-row count from Execute, or -9 when no open
    ''' connection could be had.
    ''' </summary>
    Public Function GenralExecuteQry(ByVal sql As String) As Integer
        On Error GoTo ErrorHander
        Dim retVal As Integer
        Dim iRetStatus As Integer
        Dim errCode As Object
        retVal = -10
        If gStr_connect_E2_write = vbNullString Then
            set_E2_connection_strings("e2001.mdb")
        End If
        iRetStatus = -1
        Dim cnn As ADODB.Connection
        ' cnn is still Nothing here, so checkConnection opens a new connection on gStr_connect_E2
        ' and returns -1 only if it is open.
        iRetStatus = checkConnection(cnn)
        
        If iRetStatus <> -1 Then
            GenralExecuteQry = -9
            Exit Function
        End If
        
        cnn.Execute(sql, retVal, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
        GenralExecuteQry = retVal
        
        If cnn.State = 1 Then
            cnn.Close()
            cnn = Nothing
        End If
ExitQry:
        GenralExecuteQry = retVal
        Exit Function
ErrorHander:
        
        ' Each error takes Case Else, which closes a still-open connection and re-raises the error
        ' to the caller.
        Select Case Err.Number
            Case Else
                iRetStatus = Err.Number
                Dim errSource As String = Err.Source
                Dim errDesc As String = Err.Description
                If Not cnn Is Nothing AndAlso cnn.State = 1 Then cnn.Close()
                Err.Raise(iRetStatus, errSource, errDesc)
                Resume ExitQry
                Resume

        End Select
        Exit Function
        
        
    End Function
End Class
