' Packs operator records and lists of security options into fixed-width character strings and
' unpacks them again, and reads and updates option values held in arrays of SecurityOptionProps.
' Each number becomes the characters of its BitConverter bytes, one character per byte through
' Chr, and each text field is padded with LSet. The unpackers can therefore read fields at fixed
' byte offsets once StringToByteArray has turned the characters back into bytes. Option arrays
' come either from a recordset through SetDefaultPropsFromRec, filled from index 0, or from a
' string through Map_Str_to_SecurityOptions, filled from index 1. getOptionValue and
' setOptionValue look options up by option_id and return 610 when the lookup fails.
Option Strict Off
Option Explicit On
Module Operator_Renamed
	' new constants used with the global_options table
    Public Structure OperatorProps
        ''' <summary>
        ''' Operator record. Map_OperatorProperties_to_str packs it as operator_id (4), Name (50),
        ''' new_name (50), password (20) and group_id (4) characters, 128 in all, whatever lengths
        ''' the char array attributes declare.
        ''' </summary>
        Dim operator_id As Integer
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Public Name() As Char
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Public new_name() As Char
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Public password() As Char
        Dim group_id As Integer
    End Structure

    ''' <summary>
    ''' One security option. SetDefaultPropsFromRec fills option_id from the global_options_id
    ''' column and Value from the Default column, and the packed form is 4 characters of option_id
    ''' followed by 2 of Value.
    ''' </summary>
    Public Structure SecurityOptionProps
        Dim option_id As Integer
        Dim Value As Short
    End Structure

    ''' <summary>
    ''' Holds one packed operator record. Map_str_to_OperatorProperties accepts a string only when
    ''' its length equals Len of this structure.
    ''' </summary>
    Public Structure OperatorPass
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128)> Public Buffer() As Char
    End Structure

    ''' <summary>
    ''' Holds one packed option record, unpacked as 4 bytes of option_id and then 2 bytes of Value.
    ''' Map_Str_to_SecurityOptions uses Len of this structure as its record size.
    ''' </summary>
    Public Structure SecurityOptionPass
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)> Public Buffer() As Char
    End Structure


    Public Structure OperatorPropsTemp
        Dim operator_id As Integer
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Public Name() As Char
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Public password() As Char
        Dim group_id As String
        Dim UserType_Id As Integer
    End Structure


    Public Const SO_MASTER As Short = 1
    Public Const ZONE_SCREEN_ENABLED As Short = 2
    Public Const HISTORY_SCREEN_ENABLED As Short = 3
    Public Const USER_SCREEN_ENABLED As Short = 4
    Public Const ADD_USERS As Short = 5
    Public Const MODIFY_USERS As Short = 6
    Public Const ADD_MODIFY_USERS_ONLY As Short = 29
    Public Const ADD_SUBSCRIBER As Short = 8
    Public Const EDIT_SUBSCRIBER As Short = 9
    Public Const DELETE_SUBSCRIBER As Short = 10
    Public Const ACCESS_PANELS As Short = 11
    Public Const VIEW_USER_CODE As Short = 13
    Public Const DEFAULT_SCREEN_ENABLED As Short = 14
    Public Const MIGRATE_PANELS As Short = 15
    Public Const RESTORE_DELETE As Short = 16
    Public Const PRINT_DATA As Short = 17
    Public Const CONVERT As Short = 18
    Public Const VIEW_CSID_IN_PANELS As Short = 19
    Public Const CHANGE_CSID_IN_PANELS As Short = 20
    Public Const EDIT_IMPORT_SUBSCRIBER As Short = 21
    Public Const IMPORT_EXPORT_PANELS As Short = 22
    Public Const COMMUNICATIONS As Short = 23
    Public Const REPORT As Short = 24
    Public Const DEVICE_OR_IP As Short = 25
    Public Const MIGRATE_ACCOUNT As Short = 27
    Public Const READ_ONLY As Short = 26
    Public Const USER_TYPE As Short = 28
    Public Const PIRANHA_FEATURE As Integer = 1001


    'Preferences
    Public Const PREF_SORT As Short = 1
    Public Const PREF_BEGIN As Short = 2
    Public Const PREF_CUST_GRID_LAYOUT As Short = 3
    Public Const PREF_RCVRGRP As Short = 4
    Public Const PREF_OPERATOR_SAVE As Short = 5
    Public Const PREF_BATCH_GRID_LAYOUT As Short = 6
    Public Const PREF_UNATT_GRID_LAYOUT As Short = 7
    Public Const PREF_CUST_GRID_COLUMNS As Short = 8
    Public Const PREF_BATCH_GRID_COLUMNS As Short = 9
    Public Const PREF_UNATT_GRID_COLUMNS As Short = 10

    ''' <summary>
    ''' Copies each row of recOptions into TempDefaultSecurityOptions, with row n going to index n
    ''' starting from 0. The return value is never assigned, so callers get 0 in every case, and
    ''' errors are only logged. A Nothing recordset leaves the array untouched.
    ''' </summary>
    Function SetDefaultPropsFromRec(ByRef recOptions As ADODB.Recordset, ByRef TempDefaultSecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps) As Short

        On Error GoTo ErrorHandler
        Dim count As Short
        Dim irow As Short

        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "Function Entry")

        If Not recOptions Is Nothing Then

            ' Rewinds so that rows are read from the first one even if the cursor was moved before
            ' the call.
            recOptions.MoveFirst()
            If Not recOptions.EOF Then
                ' The array is sized from RecordCount, so a 3-row recordset gives count 2 and
                ' indexes 0 to 2. The loop trusts this count rather than testing EOF, so
                ' RecordCount must match the rows actually present.
                count = CShort(recOptions.RecordCount)
                count = count - 1
                Call LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "count = " & CStr(count))
                ReDim TempDefaultSecurityOptions(count)
                For irow = 0 To count
                    TempDefaultSecurityOptions(irow).option_id = CInt(recOptions.Fields("global_options_id").Value)
                    ' A Null Default value makes CShort fail. The handler then exits, and the rows
                    ' before it stay stored.
                    TempDefaultSecurityOptions(irow).Value = CShort(recOptions.Fields("Default").Value)
                    Call LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "TempDefaultSecurityOptions(i).option_id = " & TempDefaultSecurityOptions(irow).option_id)
                    Call LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "TempDefaultSecurityOptions(i).Value = " & TempDefaultSecurityOptions(irow).Value)
                    recOptions.MoveNext()
                Next irow
            End If
        End If

ExitFunction:
        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "Function Exit")
        Exit Function
ErrorHandler:
        Call LogTraceError(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", "************************ERROR*****************", Err.Number)
        Call LogTraceError(0, "DBPanelServer   Operator.bas   SetDefaultPropsFromRec", Err.Description, Err.Number)
        GoTo ExitFunction
    End Function

    ''' <summary>
    ''' Overwrites the Value of the element whose index DxArrayScanNum returns for
    ''' SingleOption.option_id. A negative index leaves the array unchanged and returns 610. Success
    ''' returns 0 because the result is left unassigned, and a logged error also gives 0.
    ''' </summary>
    Function setOptionValue(ByRef SingleOption As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps, ByRef SecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps) As Short

        On Error GoTo ErrorHandler
        Dim rc As Integer

        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   setOptionValue", "Function Entry")
        rc = DxArrayScanNum(SecurityOptions, SingleOption.option_id)
        If rc >= 0 Then
            SecurityOptions(rc).Value = SingleOption.Value
            Call LogTraceInfo(0, "DBPanelServer   Operator.bas   setOptionValue", "SecurityOptions(rc).Value = " & CStr(SecurityOptions(rc).Value))
        Else
            setOptionValue = 610
            Call LogTraceInfo(0, "DBPanelServer   Operator.bas   setOptionValue", "setOptionValue = " & CStr(setOptionValue))
        End If
ExitFunction:
        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   setOptionValue", "Function Exit")
        Exit Function
ErrorHandler:
        Call LogTraceError(0, "DBPanelServer   Operator.bas   setOptionValue", "************************ERROR*****************", Err.Number)
        Call LogTraceError(0, "DBPanelServer   Operator.bas   setOptionValue", Err.Description, Err.Number)
        GoTo ExitFunction
    End Function

    ''' <summary>
    ''' Returns the Value stored for option_id, or 610 when no element matches or the upper bound is
    ''' 0 or less. Because the test is UpperBound &gt; 0, an array whose only element is index 0
    ''' returns 610 without a scan. An array filled by SetDefaultPropsFromRec from a one-row
    ''' recordset is such an array.
    ''' </summary>
    Function getOptionValue(ByRef option_id As Integer, ByVal SecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps) As Short

        On Error GoTo ErrorHandler
        Dim rc As Integer
        Dim UpperBound As Short

        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   getOptionValue", "Function Entry")
100:
        ' Label 100 marks this statement so that the handler can tell, through Erl, that an error
        ' 9 came from UBound.
        UpperBound = CShort(UBound(SecurityOptions))
CheckBound:
        If UpperBound > 0 Then
            rc = DxArrayScanNum(SecurityOptions, option_id)
            If rc >= 0 Then
                getOptionValue = SecurityOptions(rc).Value
            Else
                getOptionValue = 610
            End If
        Else
            getOptionValue = 610
        End If
        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   getOptionValue", "getOptionValue = " & CStr(getOptionValue))
ExitFunction:
        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   getOptionValue", "Function Exit")
        Exit Function
ErrorHandler:
        Call LogTraceError(0, "DBPanelServer   Operator.bas   getOptionValue", "************************ERROR*****************", Err.Number)
        Call LogTraceError(0, "DBPanelServer   Operator.bas   getOptionValue", Err.Description, Err.Number)
        Select Case Err.Number
            Case 9
                ' An error 9 from the UBound line is treated as an empty array: UpperBound becomes
                ' 0 and CheckBound then yields 610. An error 9 from any other line falls through
                ' to Resume ExitFunction and returns whatever value was set before it.
                If Erl = 100 Then
                    UpperBound = 0
                    GoTo CheckBound
                End If
            Case Else
                ' Any other error is logged and raised again to the caller. This is the only
                ' handler in this module that passes unexpected errors on.
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ExitFunction
        Resume
    End Function

    ''' <summary>
    ''' Splits str_SecurityOptions into fixed-size records and unpacks each into SecurityOptions.
    ''' The array is reallocated so that records land at indexes 1 to n and index 0 keeps default
    ''' values. With no return type the result is an Object: True on success, False when the string
    ''' is shorter than one record or not an exact multiple of the record size, and the error number
    ''' when this function raises. On False the array is untouched.
    ''' </summary>
    Function Map_Str_to_SecurityOptions(ByRef str_SecurityOptions As String, ByRef SecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps)

        On Error GoTo ErrorHandler
        Dim passSize As Short
        Dim i As Short
        Dim start As Integer
        Dim s_SecurityOptions As Short
        Dim num_SecurityOptions As Short
        Dim remainder As Short
        Dim mySecurityOption As SecurityOptionPass

        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_Str_to_SecurityOptions", "Function Entry")
        ' The record size comes from Len of the pass structure. With six-character records, an
        ' 18-character string gives three records and a 20-character one is rejected by the
        ' remainder check.
        passSize = CShort(Len(mySecurityOption))
        s_SecurityOptions = CShort(Len(str_SecurityOptions))
        num_SecurityOptions = CShort(s_SecurityOptions \ passSize)
        If num_SecurityOptions <= 0 Then
            Map_Str_to_SecurityOptions = False
            Exit Function
        End If
        remainder = s_SecurityOptions Mod passSize
        If remainder Then
            Map_Str_to_SecurityOptions = False
            Exit Function
        End If
        ReDim SecurityOptions(num_SecurityOptions)
        start = 1
        For i = 1 To num_SecurityOptions
            ' Mid is 1-based, so start begins at 1 and advances by one record on each pass: 1, 7
            ' and 13 for six-character records.
            mySecurityOption.Buffer = CType(Mid(str_SecurityOptions, start, passSize), Char())
            SecurityPassToSecurityProps(mySecurityOption, SecurityOptions(i))
            start = start + passSize
        Next

        Map_Str_to_SecurityOptions = True
ExitFunction:
        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_Str_to_SecurityOptions", "Function Exit")
        Exit Function
ErrorHandler:
        Call LogTraceError(0, "DBPanelServer   Operator.bas   Map_Str_to_SecurityOptions", "************************ERROR*****************", Err.Number)
        Call LogTraceError(0, "DBPanelServer   Operator.bas   Map_Str_to_SecurityOptions", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Map_Str_to_SecurityOptions = Err.Number
        End Select
        Resume ExitFunction
        Resume
    End Function

    ''' <summary>
    ''' Appends one packed record for each element from index 1 to the upper bound, matching the
    ''' layout Map_Str_to_SecurityOptions produces, so element 0 is never written. Existing text in
    ''' str_SecurityOptions is kept as a prefix, so it must be empty on entry to get only the packed
    ''' options. True converted to Short gives -1 on success, and an error returns its number.
    ''' </summary>
    Function Map_SecurityOptions_to_Str(ByRef SecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps, ByRef str_SecurityOptions As String) As Short

        On Error GoTo ErrorHandler
        Dim UpperBound, i As Short
        Dim mySecurityOption As SecurityOptionPass

        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "Function Entry")
        UpperBound = CShort(UBound(SecurityOptions))
        For i = 1 To UpperBound
            ' BitConverter gives 4 bytes for the Integer option_id and 2 for the Short Value. Each
            ' record is therefore six characters, the size SecurityPassToSecurityProps reads back.
            mySecurityOption.Buffer = CType(BytesToStr(BitConverter.GetBytes(SecurityOptions(i).option_id)) & BytesToStr(BitConverter.GetBytes(SecurityOptions(i).Value)), Char())
            str_SecurityOptions = str_SecurityOptions & mySecurityOption.Buffer
        Next

        Map_SecurityOptions_to_Str = True
ExitFunction:
        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "Function Exit")
        Exit Function
ErrorHandler:
        Call LogTraceError(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "************************ERROR*****************", Err.Number)
        Call LogTraceError(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Map_SecurityOptions_to_Str = Err.Number
        End Select
        Resume ExitFunction
        Resume
    End Function

    ''' <summary>
    ''' Packs the operator into one 128-character string. operator_id takes characters 0-3, Name
    ''' padded or cut to 50 by LSet takes 4-53, new_name takes 54-103, password cut or padded to 20
    ''' takes 104-123 and group_id takes 124-127, the offsets OperatorPassToOperatorProps reads
    ''' back. Success returns -1 (True as Short), and a logged error returns 0.
    ''' </summary>
    Function Map_OperatorProperties_to_str(ByRef OperatorProperties As DBPanelServerDNET.Operator_Renamed.OperatorProps, ByRef str_OperatorProperties As String) As Short
        On Error GoTo ErrorHandler
        Dim myOperator As OperatorPass

        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "Function Entry")

        myOperator.Buffer = CType(BytesToStr(BitConverter.GetBytes(OperatorProperties.operator_id)) & LSet(New String(OperatorProperties.Name), 50) & LSet(New String(OperatorProperties.new_name), 50) & LSet(New String(OperatorProperties.password), 20) & BytesToStr(BitConverter.GetBytes(OperatorProperties.group_id)), Char())
        str_OperatorProperties = myOperator.Buffer
        Map_OperatorProperties_to_str = True
ExitFunction:
        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_SecurityOptions_to_Str", "Function Exit")
        Exit Function
ErrorHandler:
        Call LogTraceError(0, "DBPanelServer   Operator.bas   Map_OperatorProperties_to_str", "************************ERROR*****************", Err.Number)
        Call LogTraceError(0, "DBPanelServer   Operator.bas   Map_OperatorProperties_to_str", Err.Description, Err.Number)
        GoTo ExitFunction
    End Function

    ''' <summary>
    ''' Unpacks a string made by Map_OperatorProperties_to_str. A string whose length differs from
    ''' Len of OperatorPass is rejected before any field is touched, and the function returns 0;
    ''' otherwise it returns -1. OperatorPassToOperatorProps handles its own errors, so a failure
    ''' inside it still reports success, with only the fields read before the failure set.
    ''' </summary>
    Function Map_str_to_OperatorProperties(ByRef str_OperatorProperties As String, ByRef OperatorProperties As DBPanelServerDNET.Operator_Renamed.OperatorProps) As Short
        On Error GoTo ErrorHandler
        Dim myOperator As OperatorPass

        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_str_to_OperatorProperties", "Function Entry")

        If Len(str_OperatorProperties) <> Len(myOperator) Then
            GoTo ExitFunction
        End If
        myOperator.Buffer = CType(str_OperatorProperties, Char())
        OperatorPassToOperatorProps(myOperator, OperatorProperties)
        Map_str_to_OperatorProperties = True
ExitFunction:
        Call LogTraceInfo(0, "DBPanelServer   Operator.bas   Map_str_to_OperatorProperties", "Function Exit")
        Exit Function
ErrorHandler:
        Call LogTraceError(0, "DBPanelServer   Operator.bas   Map_str_to_OperatorProperties", "************************ERROR*****************", Err.Number)
        Call LogTraceError(0, "DBPanelServer   Operator.bas   Map_str_to_OperatorProperties", Err.Description, Err.Number)
        GoTo ExitFunction
    End Function

    ''' <summary>
    ''' Reads the fields back by advancing current_location by each chunk's length: operator_id at
    ''' byte 0 (4 bytes), Name at 4 (50), new_name at 54 (50), password at 104 (20) and group_id at
    ''' 124 (4). Each chunk is copied into element_byteArray before conversion. An error ends the
    ''' function quietly with the fields read so far, and the return value is never set.
    ''' </summary>
    Private Function OperatorPassToOperatorProps(ByVal VOperatorPass As OperatorPass, ByRef ROperatorProps As DBPanelServerDNET.Operator_Renamed.OperatorProps) As Short
        On Error GoTo ErrorHandler

        Dim returnedbyteArray() As Byte
        Dim element_byteArray() As Byte
        Dim i As Integer
        Dim current_location As Integer
        Dim stringresult As String


        ' Buffer is a Char array passed to a String parameter, a conversion Option Strict Off
        ' allows. Each character then yields one byte.
        StringToByteArray(VOperatorPass.Buffer, returnedbyteArray)

        current_location = 0
        ReDim element_byteArray(3)

        For i = 0 To 3
            element_byteArray(i) = returnedbyteArray(i)
        Next

        ROperatorProps.operator_id = BitConverter.ToInt32(element_byteArray, 0)
        current_location = current_location + element_byteArray.Length

        ReDim element_byteArray(49)
        For i = 0 To 49
            element_byteArray(i) = returnedbyteArray(current_location + i)
        Next
        ByteArrayToString(element_byteArray, stringresult)
        ' Name receives all 50 characters, including the LSet padding spaces, not the 25 that its
        ' attribute declares.
        ROperatorProps.Name = CType(stringresult, Char())

        current_location = current_location + element_byteArray.Length
        ReDim element_byteArray(49)
        For i = 0 To 49
            element_byteArray(i) = returnedbyteArray(current_location + i)
        Next
        ByteArrayToString(element_byteArray, stringresult)
        ROperatorProps.new_name = CType(stringresult, Char())

        current_location = current_location + element_byteArray.Length
        ReDim element_byteArray(19)
        For i = 0 To 19
            element_byteArray(i) = returnedbyteArray(current_location + i)
        Next
        ByteArrayToString(element_byteArray, stringresult)
        ROperatorProps.password = CType(stringresult, Char())

        current_location = current_location + element_byteArray.Length
        ReDim element_byteArray(3)
        For i = 0 To 3
            element_byteArray(i) = returnedbyteArray(current_location + i)
        Next
        ROperatorProps.group_id = BitConverter.ToInt32(element_byteArray, 0)

ExitFunction:
        Exit Function
ErrorHandler:
        Resume ExitFunction

    End Function

    ''' <summary>
    ''' Works the same way for one option record: bytes 0-3 become option_id through ToInt32 and
    ''' bytes 4-5 become Value through ToInt16. A buffer shorter than six bytes raises an error
    ''' inside a copy loop, and the handler returns with only the fields already set.
    ''' </summary>
    Private Function SecurityPassToSecurityProps(ByVal VSecurityPass As SecurityOptionPass, ByRef RSecurityProps As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps) As Short
        On Error GoTo ErrorHandler

        Dim returnedbyteArray() As Byte
        Dim element_byteArray() As Byte
        Dim i As Integer
        Dim current_location As Integer


        StringToByteArray(VSecurityPass.Buffer, returnedbyteArray)

        current_location = 0
        ReDim element_byteArray(3)

        For i = 0 To 3
            element_byteArray(i) = returnedbyteArray(i)
        Next

        RSecurityProps.option_id = BitConverter.ToInt32(element_byteArray, 0)
        current_location = current_location + element_byteArray.Length

        ReDim element_byteArray(1)
        For i = 0 To 1
            element_byteArray(i) = returnedbyteArray(current_location + i)
        Next

        RSecurityProps.Value = BitConverter.ToInt16(element_byteArray, 0)

ExitFunction:
        Exit Function
ErrorHandler:
        Resume ExitFunction

    End Function

    ''' <summary>
    ''' Each character becomes exactly one byte through Asc, so byte offsets in the unpackers equal
    ''' character offsets. An empty string returns -1 and leaves the array unassigned; an error returns -1.
    ''' </summary>
    Public Function StringToByteArray(ByVal str As String, ByRef returnedbyteArray() As Byte) As Integer
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim chararray() As Char
        If Len(str) > 0 Then
            chararray = str.ToCharArray
            ReDim returnedbyteArray(chararray.Length() - 1)
            For i = 0 To chararray.Length() - 1
                returnedbyteArray(i) = Asc(chararray(i))
            Next
            StringToByteArray = 0
        Else
            StringToByteArray = -1
        End If
ExitFunction:
        Exit Function
ErrorHandler:
        StringToByteArray = -1
        Resume ExitFunction
        Resume
    End Function

    ''' <summary>
    ''' Turns each byte into one character with Chr and joins them, the reverse of
    ''' StringToByteArray. An empty array returns -1 and leaves returnedString as it was. Success
    ''' returns 0. An error also returns 0 and leaves returnedString unchanged, because it is
    ''' assigned only after the loop.
    ''' </summary>
    Public Function ByteArrayToString(ByVal byteArray() As Byte, ByRef returnedString As String) As Integer
        On Error GoTo ErrorHandler
        Dim temp As Byte

        If byteArray.Length > 0 Then
            Dim resultString As String = Nothing
            For Each temp In byteArray
                resultString = resultString & Chr(temp)
            Next
            returnedString = resultString
            ByteArrayToString = 0
        Else
            ByteArrayToString = -1
        End If
ExitFunction:
        Exit Function
ErrorHandler:
        Resume ExitFunction
        Resume
    End Function

    ''' <summary>
    ''' Wraps ByteArrayToString as an expression for the packers. An empty byte array yields an
    ''' empty string because s keeps its starting value.
    ''' </summary>
    Private Function BytesToStr(ByVal bytes() As Byte) As String
        Dim s As String = ""
        ByteArrayToString(bytes, s)
        Return s
    End Function
End Module
