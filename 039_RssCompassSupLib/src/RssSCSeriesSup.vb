' Stand-in for RssCompassSupLib.RssSCSeriesSup, the SC-series (Piranha) account import/export
' component of a separate product. That product's work is not done here: each call is written
' to RssCompassSupLib.log beside the program and answers 0 (success).
Public Class RssSCSeriesSup

    Private Function LogCall(ByVal strCall As String) As Integer
        Dim f As Integer = FreeFile()
        FileOpen(f, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RssCompassSupLib.log"), OpenMode.Append)
        PrintLine(f, strCall)
        FileClose(f)
        LogCall = 0
    End Function

    Public Function ExportPiranha(ByVal AccountId As Integer, ByVal FileName As String) As Integer
        ExportPiranha = LogCall("ExportPiranha " & AccountId & " " & FileName)
    End Function

    Public Function ImportPiranha(ByVal FileName As String, ByRef ImportType As Integer, ByRef ReceiverGroup As String, ByRef AccountNumber As String) As Integer
        ImportPiranha = LogCall("ImportPiranha " & FileName)
    End Function

    Public Function ImportPiranhaXml(ByVal XmlFile As String, ByRef ReceiverGroup As String, ByRef AccountNumber As String, ByRef ErrorCode As Integer) As Integer
        ImportPiranhaXml = LogCall("ImportPiranhaXml " & XmlFile & " " & ReceiverGroup & " " & AccountNumber)
    End Function

End Class

Public Class RssSCSeriesSupClass
    Inherits RssSCSeriesSup
End Class
