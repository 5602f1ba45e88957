' Stands in for the type library of the Stamina routines (Stamin32.dll): the option records that the
' code's Declares of the Dx* routines take. The routines themselves are the parts' own Declares.
Public Structure Dx32Type
    Public Bytes As Integer
    Public Callback1 As Integer
    Public Callback2 As Integer
    Public CaseSens As Integer
    Public Collate As Integer
    Public Count As Integer
    Public Drive As Integer
    Public FirstElement As Integer
    Public Gen1 As Integer
    Public Gen2 As Integer
    Public Gen3 As Integer
    Public Gen4 As Integer
    Public Gen5 As Integer
    Public Gen6 As Integer
    Public LastElement As Integer
    Public Pointer1 As Integer
    Public Pointer2 As Integer
    Public Range As Integer
    Public Verify As Integer
    Public WildCard As Integer
End Structure

Public Structure DxKeyType
End Structure

Public Structure DxFileInfoType
End Structure
