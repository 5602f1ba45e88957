Public Enum _enE2IMAGE
    E2_CONTCCFL = 0
End Enum

''' <summary>
''' Stored panel memory images (E2): uncompressing them and writing an account's image to a file.
''' </summary>
Public Class E2FileManipulate

    ''' <summary>
    ''' E2 gets the E2Length bytes of the image (indexed from 0), unpacked by CompressUtil32; data as
    ''' long as the image is stored uncompressed.
    ''' </summary>
    Public Sub UnCompress(ByRef Compressed() As Byte, ByVal E2Length As Integer, ByRef E2() As Byte)
        ReDim E2(E2Length - 1)
        If Compressed.Length = E2Length Then
            Array.Copy(Compressed, E2, E2Length)
        Else
            Call New CompressUtil32.Comppl32().DecompressData(Compressed, E2, E2Length)
        End If
    End Sub

    ''' <summary>
    ''' Writes the account's stored image to FileName, byte for byte (the one image layout there is).
    ''' </summary>
    Public Sub CreateE2file(ByVal AccountId As Integer, ByVal FileName As String, Optional ByVal ImageType As _enE2IMAGE = _enE2IMAGE.E2_CONTCCFL)
        IO.File.WriteAllBytes(FileName, AccountE2(AccountId, New DBPanelServerDNET.DBSubscriber().Panel_Type_rev_id(AccountId)))
    End Sub

End Class

Public Class E2FileManipulateClass
    Inherits E2FileManipulate
End Class
