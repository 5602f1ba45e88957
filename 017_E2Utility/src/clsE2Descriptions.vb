' Defines an in-memory recordset describing E2 bytes: a short text address, a small-integer value,
' and separate high- and low-nibble descriptions.
Option Explicit On
<System.Runtime.InteropServices.ProgId("clsE2Descriptions_NET.clsE2Descriptions")> Public Class clsE2Descriptions
    ''' <summary>
    ''' Returns an opened recordset with no connection or rows; any error shows a message box and
    ''' returns Nothing.
    ''' </summary>
    Private Function make_e2_descriptors_recordset() As ADODB.Recordset
        On Error GoTo error_handler
        Dim recE2Description As New ADODB.Recordset
        With recE2Description
            .Fields.Append("e2_byte_address", ADODB.DataTypeEnum.adVarWChar, 6)
            .Fields.Append("value", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("high_nibble_description", ADODB.DataTypeEnum.adVarWChar, 150)
            .Fields.Append("low_nibble_description", ADODB.DataTypeEnum.adVarWChar, 150)
            .Open()
        End With
        make_e2_descriptors_recordset = recE2Description
        recE2Description = Nothing
exit_handler:
        Exit Function
error_handler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "make_e2_descriptors_recordset")
                Resume exit_handler
                Resume
        End Select
    End Function
End Class
