' Looks up panel and subscriber data with SQL text built from the arguments, and exposes it
' through a COM-visible class registered under a ProgId. Each lookup creates its own
' clsDisconnectedRecordset, runs one SELECT, reads the first row, and then closes and releases the
' recordset. No state is kept between calls. The only shared inputs are the PanelDBMain globals:
' gODBC picks the value format and a fixed file name, and gStr_connect feeds GenralExecuteQry.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

<ProgId("DBPanel_NET.DBPanel")> Public Class DBPanel

    Const OBJNAME As String = "DBPanelServer.DBPanel"

    ''' <summary>
    ''' This is the default property, indexed by panel_id, so callers can write obj(7) = True. The
    ''' getter builds its SELECT text and returns True.
    ''' </summary>
    Default Public Property NewUpload(ByVal panel_id As Integer) As Boolean
        Get
            Dim sql As String

            sql = "SELECT new_upload FROM panel"
            sql = sql & " WHERE panel_id = " & panel_id

            NewUpload = True
        End Get
        Set(ByVal New_Upload As Boolean)
            Dim str_new_upload As String
            Dim sql As String

            ' When gODBC is nonzero the flag is written as 1 or 0, otherwise as the text Yes or
            ' No. With Option Strict Off, the integers are implicitly converted to the strings "1"
            ' and "0".
            If New_Upload Then
                If PanelDBMain.gODBC <> 0 Then
                    str_new_upload = 1
                Else
                    str_new_upload = "Yes"
                End If
            Else
                If PanelDBMain.gODBC <> 0 Then
                    str_new_upload = 0
                Else
                    str_new_upload = "No"
                End If
            End If

            sql = "UPDATE panel "
            sql = sql & " SET new_upload = " & str_new_upload
            sql = sql & " WHERE panel_id = " & panel_id
        End Set
    End Property

    Function get_e2_fileName(ByVal panel_id As Integer) As String
        Dim DataSet As ADODB.Recordset
        Dim sql As String
        Dim ADOConnection As clsDisconnectedRecordset

        ADOConnection = New clsDisconnectedRecordset

        ' When gODBC is nonzero, the fixed name is returned without touching the database.
        If PanelDBMain.gODBC <> 0 Then
            get_e2_fileName = "e20001.mdb"
            Exit Function
        End If

        sql = "SELECT e2_file FROM panel WHERE panel_id = " & panel_id
        DataSet = New ADODB.Recordset
        DataSet = ADOConnection.Execute(sql)

        ' If no panel row exists, the function returns Nothing, the default for String.
        If Not DataSet.EOF Then
            get_e2_fileName = DataSet.Fields(0).Value
        End If

        DataSet.Close()
        DataSet = Nothing

        If Not ADOConnection Is Nothing Then
            ADOConnection = Nothing
        End If
    End Function

    ''' <summary>
    ''' Counts the panel_e2 rows for the panel where either the named column or its _longbinary
    ''' companion is non-null. For example, e2_field "zone" tests [zone] and [zone_longbinary]. The
    ''' result is -1 only when the count query returns no row at all.
    ''' </summary>
    Function e2_Data_Exists(ByVal panel_id As Integer, ByVal e2_field As String) As Short
        Dim DataSet As ADODB.Recordset
        Dim sql As String
        Dim ADOConnection As clsDisconnectedRecordset
        Dim rows As Short

        ADOConnection = New clsDisconnectedRecordset

        sql = "SELECT count(*) "
        sql = sql & "FROM panel_e2"
        sql = sql & " WHERE panel_id = " & panel_id
        sql = sql & " AND (" & QuoteColumnName(e2_field) & " is not null"
        sql = sql & " or " & QuoteColumnName(e2_field & "_longbinary") & " is not null)"
        DataSet = New ADODB.Recordset
        DataSet = ADOConnection.Execute(sql)

        If DataSet.EOF Then
            rows = -1
        Else
            rows = DataSet.Fields(0).Value
        End If

        DataSet.Close()
        DataSet = Nothing

        e2_Data_Exists = rows
        If Not ADOConnection Is Nothing Then
            ADOConnection = Nothing
        End If
    End Function
    ''' <summary>
    ''' Wraps the name in brackets and doubles any closing bracket, so a]b becomes [a]]b], keeping
    ''' the whole name as one identifier.
    ''' </summary>
    Private Shared Function QuoteColumnName(ByVal name As String) As String
        Return "[" & Replace(name, "]", "]]") & "]"
    End Function

    Function get_E2data(ByVal panel_id As Integer, ByVal e2_field As String) As Byte()
        Return Nothing
    End Function

    Function put_E2data(ByVal panel_id As Integer, ByVal e2_field As String) As Byte()
        Return Nothing
    End Function

    Sub transfer_e2(ByVal From_Panel_id As Integer, ByVal To_Panel_id As Integer)
        ' Error 3197 retries the failing statement through Resume. Errors 3260 and 3186 are
        ' ignored and fall through to L0, which restores the default cursor. Any other error is
        ' re-raised with its original source and description.
        On Error GoTo L1
L0:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
L1:
        Select Case Err.Number
            Case 3197
                Resume
            Case 3260, 3186
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
    End Sub
    ''' <summary>
    ''' account_id takes priority. Only when it is zero does a non-empty AccountNUmber select by
    ''' receiver group and account number. If neither is given, the function returns Nothing without
    ''' querying. The returned recordset is not closed here, so the caller owns it.
    ''' </summary>
    Function get_Subscriber(Optional ByVal account_id As Integer = 0, Optional ByRef ReceiverGroup As String = "", Optional ByRef AccountNUmber As String = "") As ADODB.Recordset
        Dim DataSet As ADODB.Recordset
        Dim sql As String
        Dim ADOConnection As clsDisconnectedRecordset

        ADOConnection = New clsDisconnectedRecordset

        sql = "SELECT account_id, panel_id, last_name, first_name, subscriber_status, Receiver_Group, account_number FROM subscriber"
        ' With Option Strict Off, the integer converts to Boolean, so any nonzero account_id
        ' counts as true.
        If account_id Then
            sql = sql & " WHERE account_id = " & account_id
        ElseIf AccountNUmber <> "" Then
            ' Single quotes are doubled so the values stay inside the SQL string literals.
            sql = sql & " WHERE receiver_group = '" & Replace(ReceiverGroup, "'", "''") & "'"
            sql = sql & " AND account_number = '" & Replace(AccountNUmber, "'", "''") & "'"
        Else
            Exit Function
        End If
        DataSet = New ADODB.Recordset
        DataSet = ADOConnection.Execute(sql)

        get_Subscriber = DataSet

        DataSet = Nothing

        If Not ADOConnection Is Nothing Then
            ADOConnection = Nothing
        End If
    End Function
    Function get_PanelID(ByVal account_id As Integer) As Integer
        Dim DataSet As ADODB.Recordset
        Dim sql As String
        Dim ADOConnection As clsDisconnectedRecordset

        ADOConnection = New clsDisconnectedRecordset

        sql = "SELECT panel_id FROM subscriber"
        sql = sql & " WHERE account_id = " & account_id
        DataSet = New ADODB.Recordset
        DataSet = ADOConnection.Execute(sql)

        ' Returns 0 when no subscriber has this account_id.
        If DataSet.EOF Then
            get_PanelID = 0
        Else
            get_PanelID = DataSet.Fields("panel_id").Value
        End If

        DataSet.Close()
        DataSet = Nothing

        If Not ADOConnection Is Nothing Then
            ADOConnection = Nothing
        End If
    End Function
    Function get_DBPanelTypeRevision(ByVal panel_id As Integer) As Integer
        Dim DataSet As ADODB.Recordset
        Dim sql As String
        Dim ADOConnection As clsDisconnectedRecordset

        ADOConnection = New clsDisconnectedRecordset

        DataSet = New ADODB.Recordset
        sql = "SELECT panel_type_rev_id FROM panel WHERE panel_id = " & panel_id
        DataSet = ADOConnection.Execute(sql)

        ' Returns 0 when the panel row is missing.
        If DataSet.EOF Then
            get_DBPanelTypeRevision = 0
        Else
            get_DBPanelTypeRevision = DataSet.Fields("Panel_Type_rev_id").Value
        End If

        DataSet.Close()
        DataSet = Nothing
        If Not ADOConnection Is Nothing Then
            ADOConnection = Nothing
        End If
    End Function
    Public Function GenralExecuteQry(ByVal sql As String) As Integer
        On Error GoTo err_section
        Dim temp_err As Integer
        ' Result starts at -10, so that value comes back when OpenConnection returns Nothing and
        ' nothing runs.
        Dim Result As Integer = -10
        Dim Rowaffected As Integer = -1
        Dim m_cn As ADODB.Connection
        m_cn = New ADODB.Connection

        m_cn = PanelDBMain.OpenConnection(PanelDBMain.gStr_connect)
        If Not m_cn Is Nothing Then
            ' Option 129 combines adCmdText (1) and adExecuteNoRecords (128). Result receives the
            ' number of affected rows.
            m_cn.Execute(sql, Result, 129)
            GenralExecuteQry = Result
            m_cn.Close()
            m_cn = Nothing
        End If
L0:
        GenralExecuteQry = Result
        Exit Function
err_section:
        ' temp_err keeps the original error number before it is overwritten.
        temp_err = Err.Number
        ' The connection is closed only if it exists and its state has the open bit set.
        If Not m_cn Is Nothing AndAlso (m_cn.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then
            m_cn.Close()
        End If

        ' The error is re-raised as number 706, keeping the original source and description.
        Rowaffected = 706
        Err.Number = Rowaffected
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume L0
        Resume

    End Function

End Class
