' Stands in for Scripting.FileSystemObject (the Microsoft Scripting Runtime, scrrun.dll), which the code makes
' with CreateObject("Scripting.FileSystemObject") to ask whether a file exists.

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    Public Function FileExists(ByVal FileSpec As String) As Boolean
        Return System.IO.File.Exists(FileSpec)
    End Function
End Class
