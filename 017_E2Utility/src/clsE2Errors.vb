' Keeps a private array of error records, each tying a feature id, offsets and repeat to an error
' code and values.
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsE2Errors_NET.clsE2Errors")> Public Class clsE2Errors
    Structure E2ErrorProps
        Dim glf_id As Integer
        Dim e2_nibble_offset As Integer
        Dim vb_byte_offset As Integer
        Dim repeat As Short
        Dim error_code As Short
        Dim error_value As Object
        Dim new_value As Object
    End Structure
    Private Errors() As E2ErrorProps
End Class
