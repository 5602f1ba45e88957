' Stands in for DAO (Data Access Objects): the types 016_VIEW names, over the ADODB stand-in and so over
' System.Data.Odbc. A Snapshot is the read-only view of a recordset the code gets back from its ADODB queries.

Public Class Database
End Class

Public Class TableDef
End Class

Public Class Recordset
    Inherits ADODB.Recordset
End Class

Public Class Snapshot
    Private ReadOnly mRs As ADODB.Recordset

    Private Sub New(ByVal rs As ADODB.Recordset)
        mRs = rs
    End Sub

    Public Shared Widening Operator CType(ByVal rs As ADODB.Recordset) As Snapshot
        Return If(rs Is Nothing, Nothing, New Snapshot(rs))
    End Operator

    Public ReadOnly Property RecordCount As Integer
        Get
            Return mRs.RecordCount
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return mRs.EOF
        End Get
    End Property

    Public ReadOnly Property Fields As ADODB.Fields
        Get
            Return mRs.Fields
        End Get
    End Property

    Public Sub MoveFirst()
        mRs.MoveFirst()
    End Sub

    Public Sub MoveNext()
        mRs.MoveNext()
    End Sub

    Public Sub Close()
        mRs.Close()
    End Sub
End Class
