
''' <summary>
''' The panel rules for a panel type that has no class of its own: nothing is adjusted or added, every
''' value the general checks let through is accepted, every difference goes to history, and the feature
''' table's decode routine, repeat number and description stand.
''' </summary>
<System.Runtime.InteropServices.ProgId("PanelSpecifics.clsPanelSpecificDefaults")> _
Public Class clsPanelSpecificDefaults
    Implements IPanelSpecifics

    ''' <summary>
    ''' The body is empty, so neither the recordset nor the two counts are read, and the ByRef
    ''' recordset comes back to the caller exactly as passed.
    ''' </summary>
    Public Sub adjustScreenVars(ByRef RecPanelValues As Recordset, ByVal e2_new As Short, ByVal NorvibexWordsCount As Short) Implements IPanelSpecifics.adjustScreenVars
    End Sub

    ''' <summary>
    ''' The repeat number is returned as given for every panel type revision and feature, so a
    ''' repeat of 3 is displayed as 3.
    ''' </summary>
    Public Function CorrectDisplayRepNum(ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, ByVal repeat As Short) As Short Implements IPanelSpecifics.CorrectDisplayRepNum
        Return repeat
    End Function

    ''' <summary>
    ''' Only gfd is used. XtraDescript and Field_Number are ignored, and neither ByRef string is
    ''' assigned, so the caller's text keeps its value.
    ''' </summary>
    Public Function FinalDescript(ByVal GlobalFeatureId As Integer, ByVal repeat As Short, ByRef gfd As String, ByRef XtraDescript As String, ByVal Field_Number As Short) As String Implements IPanelSpecifics.FinalDescript
        Return gfd
    End Function

    Public Sub InsertFeature(ByRef RecHistory As Recordset, ByVal RecPanelValues As Recordset, ByVal Panel_Name_id As Integer) Implements IPanelSpecifics.InsertFeature
    End Sub

    ''' <summary>
    ''' Gives -1 for every feature, repeat and value pair, and leaves old_value and new_value as
    ''' passed.
    ''' </summary>
    Public Function UseCompareHistory(ByVal global_feature As Integer, ByVal repeat As Short, ByRef old_value As Object, ByRef new_value As Object) As Short Implements IPanelSpecifics.UseCompareHistory
        Return -1
    End Function

    ''' <summary>
    ''' Like UseCompareHistory, this gives -1 in every case and never changes either value.
    ''' </summary>
    Public Function PanelTypeLevelValidation(ByVal GlobalFeatureId As Integer, ByVal repeat As Short, ByRef old_value As Object, ByRef new_value As Object) As Short Implements IPanelSpecifics.PanelTypeLevelValidation
        Return -1
    End Function

    ''' <summary>
    ''' The text is empty for any change, whatever bit_changed says.
    ''' </summary>
    Public Function XtraDescription(ByVal GlobalFeatureId As Integer, ByVal repeat As Short, ByRef old_value As Object, ByRef new_value As Object, ByVal bit_changed As Short) As String Implements IPanelSpecifics.XtraDescription
        Return ""
    End Function

    ''' <summary>
    ''' DecodeRoutineId comes back unchanged; the recordset and Panel_Name_id are not read.
    ''' </summary>
    Public Function get_RealDecodeRoutine(ByVal GlobalFeatureId As Integer, ByVal DecodeRoutineId As Short, ByVal RecPanelValues As Recordset, ByVal Panel_Name_id As Integer) As Short Implements IPanelSpecifics.get_RealDecodeRoutine
        Return DecodeRoutineId
    End Function

    ''' <summary>
    ''' None of the three recordsets is read or moved, and the result is always empty.
    ''' </summary>
    Public Function get_DDEActiveZones(ByVal RecPanelValues As Recordset, ByVal CorrectDisplay As Recordset, ByVal RecWords As Recordset) As String Implements IPanelSpecifics.get_DDEActiveZones
        Return ""
    End Function
End Class
