' The larger program's CompassUtil library. Common.ini_get reads the program's settings file, which
' is what SystemUtilityDNET.clsIniFile already does, so Common is that class.
Public Class Common
    Inherits SystemUtilityDNET.clsIniFile
End Class

Public Class CommonClass
    Inherits Common
End Class

Public Module General
    Public Const GET_TRUE As Short = -1
    Public Const GET_FALSE As Short = 0
End Module
