''' <summary>
''' Global-feature values read from and written into a panel memory image (E2).
''' </summary>
Public Class Decode

    Public Function GetGlobalFtrRevIdRepeatE2(ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, ByRef E2() As Byte, ByVal RepeatCount As Integer) As Byte()
        GetGlobalFtrRevIdRepeatE2 = FeatureBytes(PanelTypeRevId, GlobalFeatureId, E2, RepeatCount)
    End Function

    Public Function GetGlobalFtrWithRepeatCount(ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, ByRef E2() As Byte, ByVal RepeatCount As Integer) As Byte()
        GetGlobalFtrWithRepeatCount = FeatureBytes(PanelTypeRevId, GlobalFeatureId, E2, RepeatCount)
    End Function

    ''' <summary>
    ''' Every repeat of the feature.
    ''' </summary>
    Public Function GetGlobalFtrRevIdE2(ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, ByRef E2() As Byte) As Byte()
        GetGlobalFtrRevIdE2 = FeatureBytes(PanelTypeRevId, GlobalFeatureId, E2, 0)
    End Function

    ''' <summary>
    ''' Every repeat of the feature in the account's stored image.
    ''' </summary>
    Public Function GetGlobalFeature(ByVal AccountId As Integer, ByVal GlobalFeatureId As Integer) As Byte()
        Dim PanelTypeRevId As Integer
        PanelTypeRevId = New DBPanelServerDNET.DBSubscriber().Panel_Type_rev_id(AccountId)
        GetGlobalFeature = FeatureBytes(PanelTypeRevId, GlobalFeatureId, AccountE2(AccountId, PanelTypeRevId), 0)
    End Function

    ''' <summary>
    ''' The image with repeat RepeatIndex of the feature set to Value; DataSize is the byte size
    ''' the caller gives Value, which the feature's own layout already fixes.
    ''' </summary>
    Public Function UpdateGlobalFtrWithRepeatCount2(ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, ByRef E2() As Byte, ByVal Value As Object, ByVal DataSize As Integer, ByVal RepeatIndex As Integer) As Byte()
        Dim recFeatures, recValues As ADODB.Recordset
        Dim segment As E2Utility.clsE2
        Dim result(UBound(E2)) As Byte
        recFeatures = PanelFeatureRows(PanelTypeRevId, GlobalFeatureId)
        segment = E2Segment(E2)
        recValues = segment.decode(recFeatures)
        recValues.Find("index = " & RepeatIndex, 0, ADODB.SearchDirectionEnum.adSearchForward)
        If recValues.EOF Then Err.Raise(9, "DECODEUTILLib", "No repeat " & RepeatIndex & " of global feature " & GlobalFeatureId)
        recValues.Fields("value").Value = CStr(Value)
        recValues.Update()
        recValues.MoveFirst()
        segment.create_compare(recValues, recFeatures, Nothing, 1, 0, 0, 0, "")
        Array.Copy(segment.e2_data, 1, result, 0, UBound(E2) + 1)
        UpdateGlobalFtrWithRepeatCount2 = result
    End Function

End Class

Public Class DecodeClass
    Inherits Decode
End Class
