' The panel memory image (E2) compressor of the larger program, shared by PanelServer (024) and
' DECODEUTILLib (033). The data is packed with Deflate (System.IO.Compression).

Public Interface _Comppl32
    Sub CompressData(ByRef Source() As Byte, ByRef Destination() As Byte)
    Sub DecompressData(ByRef Source() As Byte, ByRef Destination() As Byte, ByVal Length As Integer)
End Interface

Public Class Comppl32
    Implements _Comppl32

    ''' <summary>
    ''' Destination becomes the packed bytes of the whole Source array.
    ''' </summary>
    Public Sub CompressData(ByRef Source() As Byte, ByRef Destination() As Byte) Implements _Comppl32.CompressData
        Dim packed As New MemoryStream
        Using deflate As New DeflateStream(packed, CompressionMode.Compress, True)
            deflate.Write(Source, 0, Source.Length)
        End Using
        Destination = packed.ToArray()
    End Sub

    ''' <summary>
    ''' Fills the first Length bytes of Destination from the packed Source.
    ''' </summary>
    Public Sub DecompressData(ByRef Source() As Byte, ByRef Destination() As Byte, ByVal Length As Integer) Implements _Comppl32.DecompressData
        Dim count, total As Integer
        If Destination Is Nothing OrElse Destination.Length < Length Then ReDim Destination(Length - 1)
        Using deflate As New DeflateStream(New MemoryStream(Source), CompressionMode.Decompress)
            Do
                count = deflate.Read(Destination, total, Length - total)
                total = total + count
            Loop While count > 0 And total < Length
        End Using
    End Sub

End Class

Public Class Comppl32Class
    Inherits Comppl32
End Class
