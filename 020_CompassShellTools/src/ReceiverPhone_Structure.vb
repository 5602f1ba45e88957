''' <summary>
''' Declares receiver phone record layouts: plain structures holding the id, group, primary phone
''' and secondary phone, and byte layouts that pack the id, group and phone into a fixed size.
''' </summary>
Public Module ReceiverGroupTools
Public Structure ReceiverPhone_Structure
    Public Receiver_CS_Phone_ID As Integer
    Public Receiver_Group As String
    Public CS_Phone As String
    Public CS_Phone_Sec As String
End Structure

    ' A Receiver_CS_Phones row with its secondary phone.
    Public Structure ReceiverPhone_Structure_With_Secondary
        Public Receiver_CS_Phone_ID As Integer
        Public Receiver_Group As String
        Public CS_Phone As String
        Public CS_Phone_Sec As String
    End Structure

    ' The packed id, group and phone: 4 + 6 + 20 bytes.
    Public Structure ReceiverPhone_Structure_Buffer
        ''' <summary>
        ''' Upper bound 29 means 30 bytes, which matches 4 + 6 + 20.
        ''' </summary>
        <VBFixedArray(29)> Public Buffer() As Byte
        Public Sub Initialize()
            ReDim Buffer(29)
        End Sub
    End Structure

    Public Structure ReceiverPhone_Export_Import_Structure
        Dim Receiver_CS_Phone_ID As Integer
        ''' <summary>
        ''' Bounds 0 to 5 and 0 to 19 give 6 and 20 bytes.
        ''' </summary>
        <VBFixedArray(5)> Dim Receiver_Group() As Byte
        <VBFixedArray(19)> Dim CS_Phone() As Byte
        ''' <summary>
        ''' The array fields start as Nothing, so call this before filling or writing the structure.
        ''' </summary>
        Public Sub Initialize()
            ReDim Receiver_Group(5)
            ReDim CS_Phone(19)
        End Sub
    End Structure
End Module
