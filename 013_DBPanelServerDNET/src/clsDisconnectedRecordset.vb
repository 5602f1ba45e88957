' Runs a SQL query on a newly opened connection and returns a client-side static recordset
' detached from it, so the caller can read it after the connection closes. Failures are logged,
' only the no-connection error is raised as an event, and Execute then returns Nothing.
Option Strict Off
Option Explicit On

Imports ADODB

<System.Runtime.InteropServices.ProgId("clsDisconnectedRecordset_NET.clsDisconnectedRecordset")> Public Class clsDisconnectedRecordset

    Public Event RecordsetError(ByRef ErrNum As Integer, ByRef sqlString As String)
    Dim disrecordset As ADODB.Recordset

    '------------------------------------------------------------------
    'Generates a disconnected Recordset using a Connection.

    'Parameters:

    '    sql: the query that is executed in the new Recordset.

    'Returns:

    '    A disconnected ADODB.Recordset

    '------------------------------------------------------------------
    Public Function Execute(ByRef sql As String) As ADODB.Recordset

        On Error GoTo ErrHandler

        Dim lo_connection As ADODB.Connection
        lo_connection = New ADODB.Connection
        With lo_connection
            .ConnectionString = PanelDBMain.gStr_connect
            .Open()
        End With

        disrecordset = New ADODB.Recordset
        With disrecordset
            ' A client cursor copies the rows locally, which the detach below needs.
            .CursorLocation = CursorLocationEnum.adUseClient
            .Open(sql, lo_connection, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockBatchOptimistic)
            ' Detaching lets CleanUp close the connection without invalidating the returned
            ' recordset.
            .ActiveConnection = Nothing
        End With

        Execute = disrecordset

CleanUp:
        If Not disrecordset Is Nothing Then
            ' Clearing the field drops only this object's reference; the caller keeps the returned
            ' recordset.
            disrecordset = Nothing
        End If
        If lo_connection.State = ObjectStateEnum.adStateOpen Then
            lo_connection.Close()
        End If
        If Not lo_connection Is Nothing Then
            lo_connection = Nothing
        End If
        Exit Function

ErrHandler:

        LogTraceInfo(0, "DBPanelServer->clsDisconnectedRecordSet->Execute", "sql = " & sql)
        LogTraceError(0, "DBPanelServer->clsDisconnectedRecordSet->Execute", Err.Description, Err.Number)

        Select Case Err.Number

            Case clsAppError.COMPASS_ERROR_CODES.ERR_NO_DATABASE_CONNECTION
                RaiseEvent RecordsetError(Err.Number, sql)

        End Select

        ' Error paths still pass through CleanUp, so the opened connection gets closed.
        Resume CleanUp
    End Function

    Public Sub New()

        MyBase.New()

        Main()

    End Sub

End Class
