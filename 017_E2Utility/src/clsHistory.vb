' Defines a record of a feature change, with old and new values and a merge flag, kept in a
' private array.
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsHistory_NET.clsHistory")> Public Class clsHistory
    Public Structure HistoryProps
        Dim global_feature_id As Integer
        Dim repeat As Short
        Dim safe_to_merge As Short
        Dim old_value As Object
        Dim new_value As Object
    End Structure
    Private History() As HistoryProps
End Class
