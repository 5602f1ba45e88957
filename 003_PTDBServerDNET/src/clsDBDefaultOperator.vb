' Returns a new ADODB recordset that a FIXEDDBCACHELib.GlobalSecurityOption fills in place through
' GetGlobalSecOpt_RecordSet, rather than one produced by clsDBProduct.
Option Strict Off
Option Explicit On

Imports ADODB
<System.Runtime.InteropServices.ProgId("clsDBDefaultOperator_NET.clsDBDefaultOperator")> Public Class clsDBDefaultOperator

    ReadOnly Property DefaultSecurityOptions() As ADODB.Recordset
        Get
            Dim rs As ADODB.Recordset
            Dim RODTDefault As FIXEDDBCACHELib.GlobalSecurityOption

            rs = New Recordset
            RODTDefault = New FIXEDDBCACHELib.GlobalSecurityOption
            If Not RODTDefault Is Nothing Then
                RODTDefault.GetGlobalSecOpt_RecordSet(rs)
                RODTDefault = Nothing
            End If

            DefaultSecurityOptions = rs


        End Get
    End Property

End Class
