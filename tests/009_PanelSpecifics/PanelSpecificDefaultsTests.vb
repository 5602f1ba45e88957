
Public Class PanelSpecificDefaultsTests
    ' With no panel class, a value the general checks passed is accepted (-1), differences go to history,
    ' and the feature table's decode routine stands.
    <Fact> Public Sub Defaults_AcceptValueAndKeepDecodeRoutine()
        Dim rules As PanelSpecifics.IPanelSpecifics = New PanelSpecifics.clsPanelSpecificDefaults
        Assert.Equal(-1S, rules.PanelTypeLevelValidation(100, 1, Nothing, "5"))
        Assert.Equal(-1S, rules.UseCompareHistory(100, 1, 4, 5))
        Assert.Equal(7S, rules.get_RealDecodeRoutine(100, 7, Nothing, 12))
    End Sub
End Class
