Imports ADODB

Public Interface IPanelSpecifics


    Sub adjustScreenVars(ByRef RecPanelValues As Recordset, ByVal e2_new As Short, ByVal NorvibexWordsCount As Short)

    Function CorrectDisplayRepNum(ByVal PanelTypeRevId As Integer, ByVal GlobalFeatureId As Integer, ByVal repeat As Short) As Short

    ''' <summary>
    ''' gfd and XtraDescript are passed ByRef, so an implementation may replace the caller's
    ''' strings as well as returning a description.
    ''' </summary>
    Function FinalDescript(ByVal GlobalFeatureId As Integer, ByVal repeat As Short, ByRef gfd As String, ByRef XtraDescript As String, ByVal Field_Number As Short) As String

    Sub InsertFeature(ByRef RecHistory As Recordset, ByVal RecPanelValues As Recordset, ByVal Panel_Name_id As Integer)

    ''' <summary>
    ''' old_value and new_value are ByRef here and below, so implementations can overwrite the
    ''' caller's values.
    ''' </summary>
    Function UseCompareHistory(ByVal global_feature As Integer, ByVal repeat As Short, ByRef old_value As Object, ByRef new_value As Object) As Short

    Function PanelTypeLevelValidation(ByVal GlobalFeatureId As Integer, ByVal repeat As Short, ByRef old_value As Object, ByRef new_value As Object) As Short

    Function XtraDescription(ByVal GlobalFeatureId As Integer, ByVal repeat As Short, ByRef old_value As Object, ByRef new_value As Object, ByVal bit_changed As Short) As String

    ''' <summary>
    ''' The decode routine to use for a feature on this panel, given the one the feature table names.
    ''' </summary>
    Function get_RealDecodeRoutine(ByVal GlobalFeatureId As Integer, ByVal DecodeRoutineId As Short, ByVal RecPanelValues As Recordset, ByVal Panel_Name_id As Integer) As Short

    ''' <summary>
    ''' The panel's active zones as the DDE link reports them, from its values in display order.
    ''' </summary>
    Function get_DDEActiveZones(ByVal RecPanelValues As Recordset, ByVal CorrectDisplay As Recordset, ByVal RecWords As Recordset) As String


End Interface
