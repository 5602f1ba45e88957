Public Interface IUIFeatureData
    Sub GetUIFeatureRSOnUIFeatureId(ByVal UIFeatureIds As String, ByRef rs As ADODB.Recordset)
End Interface

''' <summary>
''' Panel UI features of the fixed database: UI_Features (UIFeatureID, PanelTypeRevId, UIValue).
''' </summary>
Public Class UIFeatureData
    Implements IUIFeatureData

    ''' <summary>
    ''' Rows for the comma-separated feature ids, e.g. "40002,50014"; the panel revision is the first column, which
    ''' 012's focus-panel lists read as Fields(0).
    ''' </summary>
    Public Sub GetUIFeatureRSOnUIFeatureId(ByVal UIFeatureIds As String, ByRef rs As ADODB.Recordset) Implements IUIFeatureData.GetUIFeatureRSOnUIFeatureId
        Dim strFilter As String = ""
        Dim id As String
        For Each id In Split(UIFeatureIds, ",")
            If strFilter <> "" Then strFilter = strFilter & " OR "
            strFilter = strFilter & "UIFeatureID = " & CInt(id)
        Next id
        rs = CachedRows("SELECT PanelTypeRevId, UIFeatureID, UIValue FROM UI_Features", strFilter)
    End Sub

End Class

Public Class UIFeatureDataClass
    Inherits UIFeatureData
End Class
