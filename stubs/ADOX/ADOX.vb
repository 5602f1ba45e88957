' Stands in for ADOX (Microsoft ADO Extensions for DDL and Security): a Catalog of tables, indexes, keys and views
' whose Append calls run the matching CREATE / ALTER statements through an ADODB.Connection on the database that
' the catalog's connection string names (ADODB maps Jet and OLE DB strings to the DSN of that database).
Public Enum DataTypeEnum
    adInteger = 3
    adVarWChar = 202
    adLongVarBinary = 205
End Enum

Public Enum ColumnAttributesEnum
    adColFixed = 1
    adColNullable = 2
End Enum

Public Enum KeyTypeEnum
    adKeyPrimary = 1
End Enum

Public Class Catalog
    Private mConnection As ADODB.Connection
    Public ReadOnly Property Tables() As Tables
    Public ReadOnly Property Views() As Views

    Public Sub New()
        Tables = New Tables(Me)
        Views = New Views(Me)
    End Sub

    Friend ReadOnly Property Connection() As ADODB.Connection
        Get
            Return mConnection
        End Get
    End Property

    ' The catalog of the database the string names; its tables are made there.
    Public Function Create(ByVal ConnectString As String) As Object
        ' No database is made, unlike ADOX, whose Create makes a new one; here the string must
        ' name a database that already exists and can be opened.
        let_ActiveConnection(ConnectString)
        Return mConnection
    End Function

    Public Sub let_ActiveConnection(ByVal ConnectString As Object)
        mConnection = TryCast(ConnectString, ADODB.Connection)
        If mConnection Is Nothing Then
            mConnection = New ADODB.Connection
            mConnection.Open(CStr(ConnectString))
        End If
    End Sub

    Friend Sub Execute(ByVal sql As String)
        mConnection.Execute(sql)
    End Sub
End Class

Public Class Tables
    Private ReadOnly mCatalog As Catalog
    Private ReadOnly mTables As New Dictionary(Of String, Table)(StringComparer.OrdinalIgnoreCase)

    Friend Sub New(ByVal cat As Catalog)
        mCatalog = cat
    End Sub

    Default Public ReadOnly Property Item(ByVal Name As String) As Table
        Get
            ' Only tables appended through this catalog are held, and a missing name throws
            ' KeyNotFoundException, unlike ADOX, whose Tables lists every table of the database
            ' and raises 3265.
            Return mTables(Name)
        End Get
    End Property

    Public Sub Append(ByVal tbl As Table)
        Dim cols As New List(Of String)
        For Each c As Column In tbl.Columns.All
            cols.Add("[" & c.Name & "] " & c.SqlType & If(c.Attributes And ColumnAttributesEnum.adColNullable, " NULL", " NOT NULL"))
        Next
        mCatalog.Execute("CREATE TABLE [" & tbl.Name & "] (" & String.Join(", ", cols) & ")")
        tbl.Catalog = mCatalog
        mTables(tbl.Name) = tbl
    End Sub
End Class

Public Class Table
    Public Property Name As String
    Public ReadOnly Property Columns As New Columns
    Public ReadOnly Property Indexes As New Indexes(Me)
    Public ReadOnly Property Keys As New Keys(Me)
    Friend Catalog As Catalog
End Class

Public Class Column
    Public Property Name As String
    Public Property Attributes As ColumnAttributesEnum
    Friend SqlType As String
End Class

Public Class Columns
    Friend ReadOnly All As New List(Of Column)

    Default Public ReadOnly Property Item(ByVal Name As String) As Column
        Get
            Return All.Find(Function(c) c.Name.Equals(Name, StringComparison.OrdinalIgnoreCase))
        End Get
    End Property

    Public Sub Append(ByVal Name As String, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
        Dim sqlType As String
        Select Case Type
            Case DataTypeEnum.adInteger : sqlType = "INT"
            Case DataTypeEnum.adLongVarBinary : sqlType = "LONGBLOB"
            Case Else : sqlType = "VARCHAR(" & If(DefinedSize > 0, DefinedSize, 255) & ")"
        End Select
        All.Add(New Column With {.Name = Name, .SqlType = sqlType})
    End Sub

    Friend Function Names() As String
        Return "[" & String.Join("], [", All.ConvertAll(Function(c) c.Name)) & "]"
    End Function
End Class

Public Class Index
    Public Property Name As String
    Public ReadOnly Property Columns As New Columns
End Class

Public Class Indexes
    Private ReadOnly mTable As Table

    Friend Sub New(ByVal tbl As Table)
        mTable = tbl
    End Sub

    Public Sub Append(ByVal idx As Index)
        mTable.Catalog.Execute("CREATE INDEX [" & idx.Name & "] ON [" & mTable.Name & "] (" & idx.Columns.Names() & ")")
    End Sub
End Class

Public Class Key
    Public Property Name As String
    Public Property Type As KeyTypeEnum
    Public ReadOnly Property Columns As New Columns
End Class

Public Class Keys
    Private ReadOnly mTable As Table

    Friend Sub New(ByVal tbl As Table)
        mTable = tbl
    End Sub

    Public Sub Append(ByVal key As Key, ByVal Type As KeyTypeEnum)
        ' The key's name and Type are ignored and a primary key is always added, unlike ADOX,
        ' where adKeyForeign or adKeyUnique make those kinds of key.
        mTable.Catalog.Execute("ALTER TABLE [" & mTable.Name & "] ADD PRIMARY KEY (" & key.Columns.Names() & ")")
    End Sub
End Class

' A stored query: reading Command of a view the database lacks raises 3265, as ADOX does.
Public Class View
    Private ReadOnly mCatalog As Catalog
    Private ReadOnly mName As String

    Friend Sub New(ByVal cat As Catalog, ByVal name As String)
        mCatalog = cat
        mName = name
    End Sub

    Public Property Command() As ADODB.Command
        Get
            Try
                mCatalog.Execute("SELECT * FROM [" & mName & "] WHERE 1 = 0")
            Catch
                Err.Raise(3265, "ADOX.Views", "Item cannot be found in the collection corresponding to the requested name or ordinal.")
            End Try
            Return New ADODB.Command
        End Get
        Set(ByVal value As ADODB.Command)
            mCatalog.Execute("CREATE OR REPLACE VIEW [" & mName & "] AS " & value.CommandText)
        End Set
    End Property
End Class

Public Class Views
    Private ReadOnly mCatalog As Catalog

    Friend Sub New(ByVal cat As Catalog)
        mCatalog = cat
    End Sub

    Default Public ReadOnly Property Item(ByVal Name As String) As View
        Get
            Return New View(mCatalog, Name)
        End Get
    End Property

    Public Sub Append(ByVal Name As String, ByVal Command As ADODB.Command)
        mCatalog.Execute("CREATE VIEW [" & Name & "] AS " & Command.CommandText)
    End Sub
End Class
