' The account data service of the larger program: it writes a panel's stored memory image (E2,
' panel_e2.e2_new) without communicating with the panel. Images are coded through DECODEUTILLib
' and E2Utility, packed by CompressUtil32 and written by DBPanelServerDNET.DBe2Segment.
Public Class MigrateAccount

    Private Const L5100PC_PANEL_TYPE_REV_ID As Integer = 1011

    ''' <summary>
    ''' Stores Length bytes of an image, starting at the array element passed (the VB way of
    ''' handing over an array by its first element).
    ''' </summary>
    Public Sub UpdateE2(ByVal PanelId As Integer, ByRef E2 As Byte, ByVal Length As Integer)
        Dim image(Length - 1) As Byte
        Dim i As Integer
        For i = 0 To Length - 1
            image(i) = System.Runtime.CompilerServices.Unsafe.Add(E2, i)
        Next i
        StoreE2(PanelId, image)
    End Sub

    ''' <summary>
    ''' Sets repeat Index (from 0) of a global feature in the panel's stored image to Value; a panel
    ''' without a stored image starts from its revision's default image, and a panel type without
    ''' the feature has nothing to set.
    ''' </summary>
    Public Sub UpdateSavedAccNum(ByVal PanelId As Integer, ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, ByVal Index As Integer, ByVal Value As String)
        Dim image() As Byte
        If DECODEUTILLib.PanelFeatureRows(PanelTypeRevId, GlobalFeatureId, False) Is Nothing Then Exit Sub
        image = If(New DBPanelServerDNET.DBe2Segment().data_exists(PanelId, "e2_new"), DECODEUTILLib.PanelE2(PanelId, PanelTypeRevId), DefaultE2(PanelTypeRevId))
        image = New DECODEUTILLib.Decode().UpdateGlobalFtrWithRepeatCount2(PanelTypeRevId, GlobalFeatureId, image, Value, 0, Index + 1)
        StoreE2(PanelId, image)
    End Sub

    ''' <summary>
    ''' Stores the default image of the L5100 PC panel type (every feature at its default value).
    ''' </summary>
    Public Sub DefaultL5100PCAccount_WithoutComm(ByVal PanelId As Integer)
        StoreE2(PanelId, DefaultE2(L5100PC_PANEL_TYPE_REV_ID))
    End Sub

    ''' <summary>
    ''' The default image of the panel type revision (every feature at its default value).
    ''' </summary>
    Private Function DefaultE2(ByVal PanelTypeRevId As Integer) As Byte()
        Dim recFeatures, recValues As ADODB.Recordset
        Dim segment As E2Utility.clsE2
        Dim length As Integer
        Dim image() As Byte
        length = DECODEUTILLib.PanelTypeRevision(PanelTypeRevId).Fields("e2_length").Value
        ReDim image(length - 1)
        recFeatures = DECODEUTILLib.PanelFeatureRows(PanelTypeRevId, 0)
        segment = DECODEUTILLib.E2Segment(image)
        recValues = E2Utility.Decoder.new_decode_e2_panel(segment, -1, recFeatures)
        segment.create_compare(recValues, recFeatures, Nothing, 1, 0, 0, 0, "")
        Array.Copy(segment.e2_data, 1, image, 0, length)
        DefaultE2 = image
    End Function

    ''' <summary>
    ''' Writes the image to panel_e2.e2_new, packed when that makes it shorter.
    ''' </summary>
    Private Sub StoreE2(ByVal PanelId As Integer, ByRef image() As Byte)
        Dim packed() As Byte = Nothing
        Call New CompressUtil32.Comppl32().CompressData(image, packed)
        If packed.Length >= image.Length Then packed = image
        If New DBPanelServerDNET.DBe2Segment().E2_Write_Data(PanelId, packed, "e2_new") <> -1 Then Err.Raise(5, "DATASERVICESLib", "The image of panel " & PanelId & " was not stored")
    End Sub

End Class

Public Class MigrateAccountClass
    Inherits MigrateAccount
End Class
