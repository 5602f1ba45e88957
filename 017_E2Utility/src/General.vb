''' <summary>
''' Holds shared Short constants: E2 mode codes 0 to 5, an initialize-with-data value of 4, and two
''' negative E2 validation error codes.
''' </summary>
Module General
    Public Const INITIALIZE_WITH_DATA As Short = 4
    Public Const E2_NEW As Short = 0
    Public Const e2_upload As Short = 1
    Public Const E2_CURRENT As Short = 2
    Public Const E2_DOS As Short = 3
    Public Const E2_EDIT As Short = 4
    Public Const E2_DEFAULT As Short = 5
    Public Const ERR_E2VAL_INVALID As Short = -278
    Public Const ERR_E2VAL2_INVALID As Short = -279
End Module
