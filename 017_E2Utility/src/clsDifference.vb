' Holds a private gfid and repeat with a base value and a compare value.
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsDifference_NET.clsDifference")> Public Class clsDifference
    Private gfid As Integer
    Private repeat As Short
    Private base_value As Object
    Private compare_value As Object

End Class
