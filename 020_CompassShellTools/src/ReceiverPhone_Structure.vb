''' <summary>
''' Value type, so assigning copies it; unset fields stay Nothing.
''' </summary>
Public Structure ReceiverPhone_Structure
    Public Receiver_Group As String
    Public CS_Phone As String
    Public CS_Phone_Sec As String
End Structure
