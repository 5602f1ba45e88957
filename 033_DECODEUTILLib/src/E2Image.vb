' Panel memory image (E2) helpers of the larger program's decode library: the feature layout of a
' panel type revision comes from the fixed database through PTDBServerDNET and the image is coded
' by E2Utility.clsE2.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DATASERVICESLib")>

Friend Module E2Image

    ''' <summary>
    ''' Panel_Features rows (with [Global].hide_history) of the revision, and of its parent for
    ''' the features the revision does not define: one global feature, or all with id 0. Error 5
    ''' when there are none (Nothing when not Required).
    ''' </summary>
    Friend Function PanelFeatureRows(ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, Optional ByVal Required As Boolean = True) As ADODB.Recordset
        Dim selection() As Integer = {GlobalFeatureId, GlobalFeatureId}
        PanelFeatureRows = New PTDBServerDNET.clsDBPanelFeatures().get_DBPanelFeatures(PanelTypeRevId, New PTDBServerDNET.clsDBPanelType().DBParentPanelTypeRevId(PanelTypeRevId), IIf(GlobalFeatureId = 0, "All", "Selected"), selection)
        If PanelFeatureRows Is Nothing And Required Then Err.Raise(5, "DECODEUTILLib", "Global feature " & GlobalFeatureId & " is not defined for panel type revision " & PanelTypeRevId)
    End Function

    Friend Function PanelTypeRevision(ByVal PanelTypeRevId As Integer) As ADODB.Recordset
        Dim rs As ADODB.Recordset = Nothing
        Call New FIXEDDBCACHELib.PanelTypeRevData().GetPanelInfoRecord(PanelTypeRevId, rs)
        PanelTypeRevision = rs
        If rs.EOF Then Err.Raise(5, "DECODEUTILLib", "No panel type revision " & PanelTypeRevId)
    End Function

    ''' <summary>
    ''' The image (indexed from 0) as an E2Utility segment (indexed from 1).
    ''' </summary>
    Friend Function E2Segment(ByRef E2() As Byte) As E2Utility.clsE2
        Dim data(UBound(E2) + 1) As Byte
        Array.Copy(E2, 0, data, 1, UBound(E2) + 1)
        E2Segment = New E2Utility.clsE2().Initialize_e2(E2Utility.clsE2.E2_Action.E2_INITIALIZE_WITH_DATA, UBound(E2) + 1, data)
    End Function

    ''' <summary>
    ''' The first RepeatCount repeats (all when 0) of the feature's decoded values, laid out as the
    ''' callers' VB buffers hold them: 2 bytes a repeat for vb_type_length -2, 4 for -4, else
    ''' vb_type_length characters a repeat.
    ''' </summary>
    Friend Function FeatureBytes(ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, ByRef E2() As Byte, ByVal RepeatCount As Integer) As Byte()
        Dim recFeatures, recValues As ADODB.Recordset
        Dim result As New List(Of Byte)
        Dim ch As Char
        recFeatures = PanelFeatureRows(PanelTypeRevId, GlobalFeatureId)
        recValues = E2Segment(E2).decode(recFeatures)
        Do While Not recValues.EOF
            If RepeatCount > 0 And recValues.Fields("index").Value > RepeatCount Then Exit Do
            If CStr(recValues.Fields("value").Value) Like "Decode Error: *" Then Err.Raise(5, "DECODEUTILLib", CStr(recValues.Fields("value").Value))
            Select Case CInt(recFeatures.Fields("vb_type_length").Value)
                Case -2
                    result.AddRange(BitConverter.GetBytes(CShort(recValues.Fields("value").Value)))
                Case -4
                    result.AddRange(BitConverter.GetBytes(CInt(recValues.Fields("value").Value)))
                Case Else
                    For Each ch In CStr(recValues.Fields("value").Value)
                        result.Add(CByte(Asc(ch)))
                    Next ch
            End Select
            recValues.MoveNext()
        Loop
        FeatureBytes = result.ToArray()
    End Function

    ''' <summary>
    ''' The account's stored image, uncompressed.
    ''' </summary>
    Friend Function AccountE2(ByVal AccountId As Integer, ByVal PanelTypeRevId As Integer) As Byte()
        AccountE2 = PanelE2(New DBPanelServerDNET.DBSubscriber().FindPanelID(AccountId), PanelTypeRevId)
    End Function

    ''' <summary>
    ''' The panel's stored image (panel_e2.e2_new), uncompressed.
    ''' </summary>
    Friend Function PanelE2(ByVal PanelId As Integer, ByVal PanelTypeRevId As Integer) As Byte()
        Dim compressed() As Byte
        Dim E2() As Byte = Nothing
        compressed = New DBPanelServerDNET.DBe2Segment().compressed_E2(PanelId, "e2_new")
        If compressed Is Nothing Then Err.Raise(5, "DECODEUTILLib", "No stored image for panel " & PanelId)
        Call New E2FileManipulate().UnCompress(compressed, PanelTypeRevision(PanelTypeRevId).Fields("e2_length").Value, E2)
        PanelE2 = E2
    End Function

End Module
