' Stands in for the larger program's help viewer (CompassHelpViewer.clsHtmlHelp), whose work is to
' show the compiled help file in another program. No help viewer is to be had here: each call shows
' nothing and returns 0, which the callers take as "no help window".
Public Class clsHtmlHelp
    Public Function ShowIndex() As Integer
        Return 0
    End Function

    Public Function ShowContents() As Integer
        Return 0
    End Function

    Public Function ShowSearch() As Integer
        Return 0
    End Function

    Public Function ShowContext(ByVal nContextId As Integer) As Integer
        Return 0
    End Function
End Class

Public Class clsHtmlHelpClass
    Inherits clsHtmlHelp
End Class
