' Stands in for Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem: a list entry carrying the VB6 ItemData.
Namespace VB6

    Public Class ListBoxItem
        Public ItemString As String
        Public ItemData As Integer

        Public Sub New(ByVal ItemString As String, ByVal ItemData As Integer)
            Me.ItemString = ItemString
            Me.ItemData = ItemData
        End Sub

        Public Overrides Function ToString() As String
            Return ItemString
        End Function
    End Class

End Namespace
