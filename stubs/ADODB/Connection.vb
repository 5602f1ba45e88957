' Stands in for ADODB (Microsoft ActiveX Data Objects): Connection, Command, Parameter(s) and Error, handing on to
' System.Data.Odbc. OLE DB and Jet connection strings are mapped to the ODBC DSN that stands for their database.

Public Class Connection
    Private mCn As OdbcConnection
    Private mTx As OdbcTransaction
    Public Property ConnectionString As String = ""
    Public Property CommandTimeout As Integer = 30
    Public Property ConnectionTimeout As Integer = 15

    Public ReadOnly Property State As Integer
        Get
            Return If(mCn IsNot Nothing AndAlso mCn.State = ConnectionState.Open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    ''' <summary>
    ''' The Options argument is ignored, so an asynchronous open (adAsyncConnect) still opens
    ''' synchronously, unlike ADO. UserID and Password are added only when the string has neither a
    ''' UID nor a DSN key, whereas ADO hands them to the provider in any case.
    ''' </summary>
    Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
        If State = ObjectStateEnum.adStateOpen Then Err.Raise(3705, "ADODB.Connection", "Operation is not allowed when the object is open.")
        If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
        Dim cs As String = ToOdbc(Me.ConnectionString)
        If UserID <> "" AndAlso cs.IndexOf("UID=", StringComparison.OrdinalIgnoreCase) < 0 AndAlso cs.IndexOf("DSN=", StringComparison.OrdinalIgnoreCase) < 0 Then cs &= ";UID=" & UserID & ";PWD=" & Password
        Try
            mCn = New OdbcConnection(cs)
            mCn.ConnectionTimeout = ConnectionTimeout
            mCn.Open()
        Catch ex As Exception
            mCn = Nothing
            Fail(ex)
        End Try
    End Sub

    Public Sub Close()
        If State <> ObjectStateEnum.adStateOpen Then Err.Raise(3704, "ADODB.Connection", "Operation is not allowed when the object is closed.")
        If mTx IsNot Nothing Then mTx.Rollback() : mTx = Nothing
        mCn.Close()
        mCn = Nothing
    End Sub

    Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        Dim rs As New Recordset
        RecordsAffected = rs.Fill(Me, CommandText, Options)
        Return rs
    End Function

    ''' <summary>
    ''' The nesting level returned is always 1, unlike ADO, whose BeginTrans returns the level of
    ''' the transaction just begun.
    ''' </summary>
    Public Function BeginTrans() As Integer
        mTx = mCn.BeginTransaction()
        Return 1
    End Function

    Public Sub CommitTrans()
        mTx.Commit() : mTx = Nothing
    End Sub

    Public Sub RollbackTrans()
        mTx.Rollback() : mTx = Nothing
    End Sub

    ' An OdbcCommand on this connection, inside its transaction if one is open.
    Friend Function NewCommand(ByVal sql As String) As OdbcCommand
        If State <> ObjectStateEnum.adStateOpen Then Err.Raise(3704, "ADODB.Connection", "Operation is not allowed when the object is closed.")
        Return New OdbcCommand(sql, mCn, mTx) With {.CommandTimeout = CommandTimeout}
    End Function

    ' ODBC strings pass as they are (less an OLE DB Provider key); SQLOLEDB, Jet, and Access or SQL Server driver strings
    ' become the DSN whose name or database matches their catalog or .mdb file name.
    Friend Shared Function ToOdbc(ByVal cs As String) As String
        Dim keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim kept As New List(Of String)
        For Each part As String In cs.Split(";"c)
            Dim i As Integer = part.IndexOf("="c)
            If i <= 0 Then Continue For
            Dim k As String = part.Substring(0, i).Trim(), v As String = part.Substring(i + 1).Trim()
            keys(k) = v
            If k.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then k = "DSN" ' MSDASQL's name for the DSN
            If Not k.Equals("Provider", StringComparison.OrdinalIgnoreCase) AndAlso Not k.Equals("Persist Security Info", StringComparison.OrdinalIgnoreCase) Then kept.Add(k & "=" & v)
        Next
        Dim provider As String = If(keys.ContainsKey("Provider"), keys("Provider"), "")
        Dim driver As String = If(keys.ContainsKey("Driver"), keys("Driver"), "")
        If (provider = "" OrElse provider.StartsWith("MSDASQL", StringComparison.OrdinalIgnoreCase)) AndAlso Not Regex.IsMatch(driver, "Access|SQL Server", RegexOptions.IgnoreCase) Then
            Return String.Join(";", kept) & ";"
        End If
        Dim db As String = ""
        For Each k As String In {"Initial Catalog", "Database", "DBQ", "Data Source"}
            If keys.ContainsKey(k) AndAlso (k <> "Data Source" OrElse provider.IndexOf("Jet", StringComparison.OrdinalIgnoreCase) >= 0) Then db = keys(k) : Exit For
        Next
        db = Path.GetFileNameWithoutExtension(db.Trim("'"c, """"c).Replace("\"c, "/"c))
        Return "DSN=" & FindDsn(db) & ";"
    End Function

    Private Shared Function FindDsn(ByVal db As String) As String
        Dim ini As String = Environment.GetEnvironmentVariable("ODBCINI")
        If String.IsNullOrEmpty(ini) OrElse Not File.Exists(ini) Then ini = "/etc/odbc.ini"
        Dim dsns As New List(Of String()) ' name, database
        If File.Exists(ini) Then
            For Each line As String In File.ReadAllLines(ini)
                Dim m As Match = Regex.Match(line, "^\s*\[(.+)\]")
                If m.Success Then dsns.Add({m.Groups(1).Value, ""}) : Continue For
                m = Regex.Match(line, "^\s*DATABASE\s*=\s*(.*?)\s*$", RegexOptions.IgnoreCase)
                If m.Success AndAlso dsns.Count > 0 Then dsns(dsns.Count - 1)(1) = m.Groups(1).Value
            Next
        End If
        If db = "" Then db = "SQLCompass"
        For Each d As String() In dsns
            If d(0).Equals(db, StringComparison.OrdinalIgnoreCase) Then Return d(0)
        Next
        For Each d As String() In dsns
            If d(1).Equals(db, StringComparison.OrdinalIgnoreCase) Then Return d(0)
        Next
        For Each d As String() In dsns
            If d(0).StartsWith(db, StringComparison.OrdinalIgnoreCase) Then Return d(0)
        Next
        Return db
    End Function

    ' Raises an ODBC failure as the error number ADO gave for it.
    Friend Shared Sub Fail(ByVal ex As Exception)
        Dim n As Integer = -2147467259
        Dim oex As OdbcException = TryCast(ex, OdbcException)
        If oex IsNot Nothing AndAlso oex.Errors.Count > 0 Then
            Select Case oex.Errors(0).SQLState
                Case "42S02" : n = -2147217865
                Case "42000", "37000", "42S22", "42S01" : n = -2147217900
                Case "23000" : n = -2147217873
                Case "22001", "22003", "22007", "22018" : n = -2147217887
                Case "28000" : n = -2147217843
            End Select
        End If
        Err.Raise(n, "Microsoft OLE DB Provider for ODBC Drivers", ex.Message)
    End Sub
End Class

''' <summary>
''' This Error has no members, unlike ADO's Error, which carries Number, Description, Source,
''' SQLState and NativeError.
''' </summary>
Public Class [Error]
End Class

Public Class Parameter
    Public Property Name As String
    Public Property Type As DataTypeEnum
    Public Property Direction As ParameterDirectionEnum
    Public Property Size As Integer
    Public Property Value As Object
End Class

Public Class Parameters
    Inherits List(Of Parameter)
    Public Shadows Sub Append(ByVal Parameter As Parameter)
        Add(Parameter)
    End Sub
End Class

Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String = ""
    Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
    Public ReadOnly Property Parameters As New Parameters

    Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adEmpty, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
        Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
    End Function

    ' Runs CommandText with the ? marks bound to Parameters in order.
    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing) As Recordset
        ' Execute here takes only RecordsAffected, unlike ADO's Command.Execute, which also
        ' accepts a Parameters array and Options.
        Dim rs As New Recordset
        RecordsAffected = rs.Fill(ActiveConnection, CommandText, CommandType, Parameters)
        Return rs
    End Function
End Class
