Option Strict Off
Option Explicit On
''' <summary>
''' The kernel32 OpenFile record and flags that Module4 and DllVersionCheck name.
''' </summary>
Module ApiDecs
    Public Const FALSE_Renamed As Short = 0
    Public Const OF_Parse As Integer = &H100
    Public Structure OFSTRUCT
        Public cBytes As Byte
        Public fFixedDisk As Byte
        Public nErrCode As Short
        Public Reserved1 As Short
        Public Reserved2 As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128)> Public szPathName() As Byte
    End Structure
End Module
