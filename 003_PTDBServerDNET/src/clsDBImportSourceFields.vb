Option Strict Off
Option Explicit On
' new file for 2.6 schema update
<System.Runtime.InteropServices.ProgId("clsDBImportSourceFields_NET.clsDBImportSourceFields")> Public Class clsDBImportSourceFields

End Class
