' Converts one operator between database records and a flat byte array so that operators can be
' exported and imported. ExportOperator reads the operator's properties and security options
' through the populate helpers. It packs each value as a 2-byte length followed by its ASCII text.
' ParseImportArray reads the same sequence back and checks every read with ImportFieldFits, and
' the two import entry points then add or replace the operator in the database. The field order
' and the slot-to-option-id offsets must agree on both sides, and each step writes plain-text
' trace files under the Storage folder of the installed path.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Windows.Forms

Module ImportExportOperator
    Public Const LEN_LONG_DATA_TYPE As Short = 4
    ''' <summary>
    ''' Size in bytes of the length prefix written before each field; ParseImportArray advances by
    ''' this after reading each prefix.
    ''' </summary>
    Public Const LEN_INT_DATA_TYPE As Short = 2
    ''' <summary>
    ''' Option id for each security-option slot, filled by ParseImportArray: slot i holds the id
    ''' under which that slot's imported value is saved.
    ''' </summary>
    Private ImpExp_Operator_Security_Option() As Short
    ''' <summary>
    ''' Shared by all methods here. Most of them create a new instance on entry, and the populate
    ''' helpers set it to Nothing when done, so no method can rely on an instance left by another.
    ''' </summary>
    Private mobjDBOperator As DBPanelServerDNET.DBOperator


    ''' <summary>
    ''' Returns the packed operator, or Nothing when a recordset is missing, a populate step reports
    ''' failure, or an exception is shown. Fields go in this order: user type, name, operator id,
    ''' password, group id, then one value per security option, each as a 2-byte length and ASCII
    ''' text.
    ''' </summary>
    Public Function ExportOperator(ByRef operatorId As Integer) As Byte()
        Dim byteResult() As Byte
        Dim char_array() As Byte

        Dim p As Operator_Renamed.OperatorPropsTemp
        Dim s() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps

        Dim counter As Short

        Dim itemstring As String
        Dim item As Object
        Dim tot_length As Integer
        Dim szItem As Short
        Dim i As Integer
        Dim pwd_start, pwd_end As Integer

        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim retvalb, status As Boolean
        Dim file_os As System.IO.StreamWriter

        Dim s_file_name As String = ini.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        ' Trace file of sizes and values, with the password text masked; it is disposed on the
        ' success path and closed again in Finally on every path.
        Dim fs As New System.IO.StreamWriter((s_file_name & "\Storage\ExportOperatorNet.txt"))

        Try
            Dim rsetP, rsetS As New ADODB.Recordset
            mobjDBOperator = New DBPanelServerDNET.DBOperator
            ' Both recordsets are fetched before populate_operator_properties runs, because that
            ' helper replaces the shared mobjDBOperator and then sets it to Nothing.
            rsetP = mobjDBOperator.DBOperatorPropertiesOption(operatorId)
            rsetS = mobjDBOperator.DBOperatorSecurityOptions(operatorId)

            item = Nothing
            If (Not rsetP Is Nothing) Then
                retvalb = populate_operator_properties(rsetP, p)
            Else
' PROC_EXIT leaves the function without assigning a result, so the caller gets Nothing.
GoTo PROC_EXIT
            End If
            If retvalb Then
                ' Working buffer of 5001 bytes; it is cut to the exact written size before it is
                ' returned.
                ReDim Preserve byteResult(5000)

                tot_length = 0 'header total size
                fs.WriteLine("total_length = " & tot_length)

                'UserType_Id
                itemstring = Trim(p.UserType_Id)
                ' The character count equals the byte count because ASCII encoding yields one byte
                ' per character.
                szItem = CShort(Len(itemstring))

                'put the item size
                fs.WriteLine("itemsize = " & szItem)
                StaminaModule.DxBAPutI(byteResult, tot_length, szItem)

                ' Len of a Short variable is its size, 2, so this steps past the length prefix.
                ' Example: a 3-character item at offset 10 puts its length at bytes 10-11 and its
                ' text at 12-14, and leaves tot_length at 15.
                tot_length = tot_length + Len(szItem)
                fs.WriteLine("total_length = " & tot_length)

                'Put the item into byteResult
                fs.WriteLine("item = " & itemstring)
                char_array = System.Text.Encoding.ASCII.GetBytes(itemstring)
                StaminaModule.DxBAPutMid(byteResult, char_array, tot_length)
                tot_length = tot_length + szItem
                fs.WriteLine("total_length = " & tot_length)


                'Operator Name
                itemstring = Trim(New String(p.Name))
                szItem = CShort(Len(itemstring))

                'put the item size
                StaminaModule.DxBAPutI(byteResult, tot_length, szItem)

                tot_length = tot_length + Len(szItem)
                'Put the item into byteResult
                char_array = System.Text.Encoding.ASCII.GetBytes(itemstring)
                StaminaModule.DxBAPutMid(byteResult, char_array, tot_length)
                tot_length = tot_length + szItem
                fs.WriteLine("itemsize = " & szItem)
                fs.WriteLine("item = " & itemstring)
                fs.WriteLine("total_length = " & tot_length)


                'Operator Id
                itemstring = Trim(p.Operator_Id)
                szItem = CShort(Len(itemstring))

                'put the item size
                StaminaModule.DxBAPutI(byteResult, tot_length, szItem)

                tot_length = tot_length + Len(szItem)
                'Put the item into byteResult
                char_array = System.Text.Encoding.ASCII.GetBytes(itemstring)
                StaminaModule.DxBAPutMid(byteResult, char_array, tot_length)
                tot_length = tot_length + szItem
                fs.WriteLine("itemsize = " & szItem)
                fs.WriteLine("item = " & itemstring)
                fs.WriteLine("total_length = " & tot_length)


                'Password
                itemstring = Trim(New String(p.Password))
                szItem = CShort(Len(itemstring))

                'put the item size
                StaminaModule.DxBAPutI(byteResult, tot_length, szItem)

                tot_length = tot_length + Len(szItem)
                'Put the item into byteResult
                char_array = System.Text.Encoding.ASCII.GetBytes(itemstring)
                StaminaModule.DxBAPutMid(byteResult, char_array, tot_length)
                tot_length = tot_length + szItem
                fs.WriteLine("itemsize = " & szItem)
                fs.WriteLine("item = ********")
                ' Remembers the byte range of the password so that the byte dump below can mask
                ' it.
                pwd_start = tot_length - szItem
                pwd_end = tot_length
                fs.WriteLine("total_length = " & tot_length)


                'GroupId
                itemstring = Trim(p.Group_Id)
                ' When the database group was null, populate_operator_properties stored the text
                ' Null here, and ParseImportArray turns that into -1.
                szItem = CShort(Len(itemstring))

                'put the item size
                StaminaModule.DxBAPutI(byteResult, tot_length, szItem)

                tot_length = tot_length + Len(szItem)
                'Put the item into byteResult
                char_array = System.Text.Encoding.ASCII.GetBytes(itemstring)
                StaminaModule.DxBAPutMid(byteResult, char_array, tot_length)
                tot_length = tot_length + szItem

            Else
GoTo PROC_EXIT
            End If
            If Not rsetS Is Nothing Then
                status = False
                ' Fills s with one entry per default security option, overlaid with this
                ' operator's own stored values.
                status = populate_operator_securityoption(rsetS, s)

            Else
GoTo PROC_EXIT
            End If

            If status Then

                ' Writes each option value in slot order, so the slot-to-id table of the importer
                ' must match the slot layout built by populate_operator_securityoption.
                For counter = 0 To CShort(UBound(s))
                    ' These trace lines run before itemstring and szItem are updated, so they
                    ' report the field written on the previous pass, starting with the group id.
                    fs.WriteLine("itemsize = " & szItem)
                    fs.WriteLine("item = " & itemstring)
                    fs.WriteLine("total_length = " & tot_length)

                    itemstring = Trim(CStr(s(counter).Value))
                    szItem = CShort(Len(itemstring))


                    'put the item size
                    StaminaModule.DxBAPutI(byteResult, tot_length, szItem)

                    tot_length = tot_length + Len(szItem)
                    'Put the item into byteResult
                    char_array = System.Text.Encoding.ASCII.GetBytes(itemstring)
                    StaminaModule.DxBAPutMid(byteResult, char_array, tot_length)
                    tot_length = tot_length + szItem

                Next
            Else
GoTo PROC_EXIT
            End If
            ' Trims the buffer to exactly tot_length bytes, which is the sum of all text lengths
            ' plus 2 bytes per item.
            ReDim Preserve byteResult(tot_length - 1)
            ' The returned array is a copy, so the dump below reads byteResult without touching
            ' the caller's result.
            ExportOperator = byteResult.Clone()

            fs.Dispose()
            fs.Close()
            file_os = New System.IO.StreamWriter((s_file_name & "\Storage\ExportArra.txt"))
            For i = 0 To byteResult.Length - 1
                ' Numbers entries from 1 and prints an asterisk for every byte inside the password
                ' range.
                file_os.WriteLine("export_array(" + (i + 1).ToString + " ) = " + If(i >= pwd_start AndAlso i < pwd_end, "*", byteResult(i).ToString))
            Next
            file_os.Close()
            file_os.Dispose()
PROC_EXIT:
        Catch e As Exception
            ' Errors are shown to the user, not rethrown; the function returns Nothing unless the
            ' result was assigned before the failure.
            MessageBox.Show(e.Message + e.StackTrace + " in ExportOperator")
        Finally
            fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the full option list from the database defaults, then overwrites the entries this
    ''' operator has stored, with Global_Option_Id choosing the slot. Returns True once both passes
    ''' finish. An exception shows a message box and leaves the result False, or True if it came
    ''' during the trace-file write.
    ''' </summary>
    Private Function populate_operator_securityoption(ByRef recS As ADODB.Recordset, ByRef s() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps) As Boolean
        Try
            Dim i, j As Short
            Dim BIsADT As Boolean
            Dim IniAcc As SystemUtilityDNET.clsIniFile
            Dim FileS As System.IO.StreamWriter
            i = 0
            populate_operator_securityoption = False
            mobjDBOperator = New DBPanelServerDNET.DBOperator
            Dim rstSecOption As ADODB.Recordset
            rstSecOption = mobjDBOperator.DBOperatorDefaultSecurityOptions
            ' Sized from RecordCount before the loop, so the slot count equals the number of
            ' default options.
            ReDim Preserve s(rstSecOption.RecordCount - 1)
            If Not rstSecOption Is Nothing Then
                Do While (Not rstSecOption.EOF)
                    s(i).option_id = CInt(rstSecOption.Fields("Global_Options_Id").Value)
                    s(i).value = CShort(rstSecOption.Fields("Default").Value)
                    i = i + 1
                    rstSecOption.MoveNext()

                Loop
            End If

            If Not recS Is Nothing Then
                Do While Not recS.EOF
                    j = CShort(recS.Fields("Global_Option_Id").Value)
                    ' Ids 1 to 11 map straight to slots 0 to 10; for example, id 5 goes to slot 4.
                    If j <= 11 Then
                        s(j - 1).value = CShort(recS.Fields("Value").Value)
                    ElseIf j > 11 Then
                        BIsADT = False
                        ' The release check is repeated for each record whose id is above 11.
                        Dim pr As New FIXEDDBCACHELib.ProductRelease
                        If (Not pr Is Nothing) Then
                            Dim lreturnstatus As Short = 0
                            pr.IsCurrentRelease("ADT", lreturnstatus)
                            If lreturnstatus = 1 Then
                                BIsADT = True
                            End If
                            pr = Nothing
                        End If
                        ' Above 11 the slot is the id minus 2, so id 13 goes to slot 11; on a
                        ' non-ADT release id 27 goes one slot lower, to 24. ParseImportArray
                        ' applies the same offsets in reverse, so slot 11 is read back as id 13,
                        ' and slot 24 as id 27 when not ADT.
                        If (Not BIsADT And j = 27) Then
                            s(j - 3).value = CShort(recS.Fields("Value").Value)
                        Else
                            s(j - 2).value = CShort(recS.Fields("Value").Value)
                        End If
                    End If
                    recS.MoveNext()
                Loop
            End If

            ' Set before the trace write, so a failure while writing the file still reports
            ' success.
            populate_operator_securityoption = True

            If Not mobjDBOperator Is Nothing Then
                mobjDBOperator = Nothing
            End If
            If Not rstSecOption Is Nothing Then
                rstSecOption = Nothing
            End If

            IniAcc = New SystemUtilityDNET.clsIniFile
            Dim s_file_name As String
            s_file_name = IniAcc.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
            FileS = New System.IO.StreamWriter((s_file_name & "\Storage\SecureOptionsVBNet.txt"))
            ' Each trace line lists the slot, the option id and the value, separated by tabs.
            For i = 0 To s.Length - 1
                FileS.WriteLine(i & vbTab & s(i).option_id & vbTab & s(i).value)
            Next
            FileS.Close()
            FileS.Dispose()
        Catch e As Exception
            MessageBox.Show("In populate_operator_securityoption " + e.Message + e.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Copies the operator row into p. If the recordset holds several rows the last one wins, and
    ''' with no rows p keeps its defaults while the result is still True. Returns False only when
    ''' recP is Nothing.
    ''' </summary>
    Private Function populate_operator_properties(ByRef recP As ADODB.Recordset, ByRef p As Operator_Renamed.OperatorPropsTemp) As Boolean
        mobjDBOperator = New DBPanelServerDNET.DBOperator
        populate_operator_properties = False
        If Not recP Is Nothing Then
            Do While (Not recP.EOF)
                ' User type is -1 when the database has no such column, and 0 when the column is
                ' null.
                If mobjDBOperator.IsUserTypeFieldPresent() Then
                    If (Not IsDBNull(recP.Fields("User_type_Id").Value)) Then
                        p.UserType_Id = CInt(recP.Fields("User_type_Id").Value)
                    Else
                        p.UserType_Id = 0
                    End If
                Else
                    p.UserType_Id = -1
                End If
                If Not IsDBNull(recP.Fields("group_id").Value) Then
                    p.group_id = CStr(recP.Fields("group_id").Value)
                Else
                    ' The text Null is exported as-is, and ParseImportArray maps it to -1.
                    p.group_id = "Null"
                End If
                p.Name = RTrim(CStr(recP.Fields("Name").Value))
                p.operator_id = CInt(recP.Fields("User_ID").Value)
                ' RTrim strips padding at the end; ExportOperator trims again before packing.
                p.Password = RTrim(CStr(recP.Fields("password").Value))
                recP.MoveNext()
            Loop
            populate_operator_properties = True
        End If
        If Not mobjDBOperator Is Nothing Then
            mobjDBOperator = Nothing
        End If
    End Function

    ''' <summary>
    ''' Parses ImportArray, then adds the operator, or replaces an existing operator of the same
    ''' name after confirmation, and returns the operator id. Returns 0 when the session lacks
    ''' security option 22, the name is empty, the user cancels or the last-master check refuses.
    ''' Returns error code 724 when parsing fails.
    ''' </summary>
    Public Function ImportOperator(ByRef Session As Object, ByRef ImportArray() As Byte) As Integer
        ' Session is late bound and the option value is tested as a Boolean, so any nonzero value
        ' allows the import.
        Dim olds As Object = Session.Operator_Renamed.SecurityOption(22)
        If olds Then
            Dim pp As PTServerDNET.clsSite
            pp = New PTServerDNET.clsSite
            Dim OperDefaultRec As ADODB.Recordset
            OperDefaultRec = New ADODB.Recordset
            OperDefaultRec = pp.OperatorDefaultSecurityOptions()
            Dim s As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps()
            Dim p As DBPanelServerDNET.Operator_Renamed.OperatorProps
            Dim s_override As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps()
            Dim s_properties As String
            Dim s_secureoptions As String
            Dim s_override_option As String
            ' s_override holds the site's default security options, which are saved together with
            ' the imported ones.
            Dim rc3 As Short = Operator_Renamed.SetDefaultPropsFromRec(OperDefaultRec, s_override)

            Dim rc As Short = ParseImportArray(ImportArray, s, p)
            ' ParseImportArray returns 0 on any failure and -1 on success.
            If rc = 0 Then
                ImportOperator = CType(724, CompassErrorsDNET.clsAppError.COMPASS_ERROR_CODES)
                Exit Function
            End If

            ' s_properties is the string form later passed to Add_Import and SaveProperties.
            rc = Operator_Renamed.Map_OperatorProperties_to_str(p, s_properties)
            rc = Operator_Renamed.Map_SecurityOptions_to_Str(s, s_secureoptions)
            rc = Operator_Renamed.Map_SecurityOptions_to_Str(s_override, s_override_option)

            Dim password As String
            Dim name As String

            password = Trim(CStr(p.Password))

            name = Trim(CStr(p.Name))
            If name = "" Then
                Exit Function
            End If

            mobjDBOperator = New DBPanelServerDNET.DBOperator

            If Not mobjDBOperator Is Nothing Then
                Dim rcon As Object
                Dim lngrc As Integer
                ' A result of 0 means no operator has this name, so a new one is added and rcon
                ' holds its id.
                rc = mobjDBOperator.DBnameExists(name)
                If rc = 0 Then
                    rcon = mobjDBOperator.Add_Import(s_properties, p.group_id)

                Else
                    Dim msgs As Short
                    Dim msg As String
                    Dim msg_out As String
                    msg = Internationalization.I18N(CInt(Internationalization.I18N_MESSAGES.IDS_MSG_OPERATOR_ALREADY_EXIST), "Replace Operator %s with data from import file ?")
                    Internationalization.Sprintf(msg_out, msg, New Object() {RTrim(name)})
                    ' Cancel leaves without saving and returns 0.
                    msgs = MsgBox(msg_out, MsgBoxStyle.OkCancel, Internationalization.I18N(CInt(Internationalization.I18N_MESSAGES.IDS_MSG_2_0_ACD_COMM_CONN), "Compass 2.0 Windows Downloader"))
                    If msgs = MsgBoxResult.Cancel Then Exit Function

                    rcon = mobjDBOperator.DBGetOperatorID(name)
                    Dim lngoperid As Integer
                    Dim iMastOperCnt As Short
                    Dim iMastFlgVal As Short
                    lngoperid = CInt(rcon)
                    iMastOperCnt = mobjDBOperator.MasterCount
                    ' When at most one operator holds master rights, option 1 of the existing
                    ' operator is checked so the import cannot remove the last master; slot 1 of
                    ' the imported options is the value compared.
                    If (iMastOperCnt <= 1) Then
                        iMastFlgVal = mobjDBOperator.getSecurityOptionValue(lngoperid, 1)
                        If (iMastFlgVal = 1 And s(1).value = 0) Then
                            MsgBox(Internationalization.I18N(CInt(Internationalization.I18N_MESSAGES.IDS_MSG_CANNOT_DEOP_LAST_OPERATOR), "You cannot update the last operator with master privilege to an operator without master privilege!"))
                            Exit Function
                        End If
                    End If
                End If

                If lngrc >= 0 Then
                    p.operator_id = CInt(rcon)
                    ' Options are saved against the id in rcon before the property string is
                    ' saved.
                    rc = mobjDBOperator.SaveSecurityOptions(CInt(rcon), s, s_override)
                    rc = mobjDBOperator.SaveProperties(s_properties)
                    ImportOperator = CInt(rcon)
                    If Not mobjDBOperator Is Nothing Then
                        mobjDBOperator = Nothing
                    End If
                Else
                    ImportOperator = lngrc
                End If

            Else
                ImportOperator = 0
            End If


        Else
            ImportOperator = 0
        End If

ImportOperator_Exit:
        Exit Function
ImportOperator_Error:

        Select Case Err.Number

            Case Else
                Call Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume ImportOperator_Exit
        End Select

    End Function

    ''' <summary>
    ''' Reads the byte layout that ExportOperator writes: five property fields, then one Short value
    ''' per security option, each as a 2-byte length and ASCII text. Returns -1 on success and 0
    ''' when a field would read past the array, the array is Nothing, or a conversion or database
    ''' error reaches the On Error handler.
    ''' </summary>
    Public Function ParseImportArray(ByRef import_array() As Byte, ByRef s() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps, ByRef p As DBPanelServerDNET.Operator_Renamed.OperatorProps) As Short
        On Error GoTo ParseImportArray_Error
        ParseImportArray = 0

        Dim dat_len As Short
        Dim data_stg As String
        Dim next_read_location As Integer
        Dim i, nSecFld As Short
        Dim dboperator As DBPanelServerDNET.DBOperator

        Dim ini As SystemUtilityDNET.clsIniFile
        ini = New SystemUtilityDNET.clsIniFile
        If (ini Is Nothing) Then
            Exit Function
        End If

        Dim File_os As System.IO.StreamWriter
        Dim s_file_name As String
        s_file_name = ini.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        ' The bounds check comes before the trace file is opened, so a too-short array leaves
        ' without creating it.
        If Not ImportFieldFits(import_array, 0, LEN_INT_DATA_TYPE) Then Exit Function
        File_os = New System.IO.StreamWriter((s_file_name & "\Storage\ParseImportArray.txt"))

        'Account number
        next_read_location = 0
        File_os.WriteLine("next_read_location = " & next_read_location)
        ' The first length prefix, at offset 0, is the length of the user-type field.
        dat_len = StaminaModule.DxBACvi(import_array, next_read_location)
        File_os.WriteLine("data_len = " & dat_len)
        File_os.Flush()
        File_os.Close()
        File_os.Dispose()

        next_read_location = next_read_location + LEN_INT_DATA_TYPE
        ' Every length read from the array is checked before use, so a negative or oversized value
        ' ends the parse with 0.
        If Not ImportFieldFits(import_array, next_read_location, dat_len) Then Exit Function
        data_stg = System.Text.ASCIIEncoding.ASCII.GetString(StaminaModule.DxBAMidStr(import_array, next_read_location, dat_len))
        ' CInt throws on non-numeric text, and the error handler then returns 0.
        p.User_type_id = CInt(data_stg)
        next_read_location = next_read_location + dat_len

        If Not ImportFieldFits(import_array, next_read_location, LEN_INT_DATA_TYPE) Then Exit Function
        dat_len = StaminaModule.DxBACvi(import_array, next_read_location)
        next_read_location = next_read_location + LEN_INT_DATA_TYPE

        If Not ImportFieldFits(import_array, next_read_location, dat_len) Then Exit Function
        data_stg = System.Text.ASCIIEncoding.ASCII.GetString(StaminaModule.DxBAMidStr(import_array, next_read_location, dat_len))
        p.Name = Trim(data_stg).ToCharArray()
        next_read_location = next_read_location + dat_len

        If Not ImportFieldFits(import_array, next_read_location, LEN_INT_DATA_TYPE) Then Exit Function
        dat_len = StaminaModule.DxBACvi(import_array, next_read_location)
        next_read_location = next_read_location + LEN_INT_DATA_TYPE

        If Not ImportFieldFits(import_array, next_read_location, dat_len) Then Exit Function
        data_stg = System.Text.ASCIIEncoding.ASCII.GetString(StaminaModule.DxBAMidStr(import_array, next_read_location, dat_len))
        p.operator_id = CInt(data_stg)
        next_read_location = next_read_location + dat_len

        If Not ImportFieldFits(import_array, next_read_location, LEN_INT_DATA_TYPE) Then Exit Function
        dat_len = StaminaModule.DxBACvi(import_array, next_read_location)
        next_read_location = next_read_location + LEN_INT_DATA_TYPE

        If Not ImportFieldFits(import_array, next_read_location, dat_len) Then Exit Function
        data_stg = System.Text.ASCIIEncoding.ASCII.GetString(StaminaModule.DxBAMidStr(import_array, next_read_location, dat_len))
        p.Password = Trim(data_stg).ToCharArray()
        next_read_location = next_read_location + dat_len

        If Not ImportFieldFits(import_array, next_read_location, LEN_INT_DATA_TYPE) Then Exit Function
        dat_len = StaminaModule.DxBACvi(import_array, next_read_location)
        next_read_location = next_read_location + LEN_INT_DATA_TYPE

        If Not ImportFieldFits(import_array, next_read_location, dat_len) Then Exit Function
        data_stg = System.Text.ASCIIEncoding.ASCII.GetString(StaminaModule.DxBAMidStr(import_array, next_read_location, dat_len))
        ' The text Null, written when the source group was null, becomes -1.
        If data_stg <> "Null" Then
            p.group_id = CInt(data_stg)
        Else
            p.group_id = -1
        End If
        next_read_location = next_read_location + dat_len

        'important!!!!!!'
        'We need to compute array ImpExp_Operator_Security_Option here according to the version of the database. The reason why we are doing so
        'is because ADT does not have the sf ability feature at the moment. For  installation, we assume that ADT(version) security options is the
        'same as SF. However, in real life, for ADT, we do not have Option 11. It would be unwise for us to hard code sf_security_option into the
        'array, just to realize that it is hard coding. So, instead, we just use the initial array, and loop through the whole list of security
        'options starting at 11, and see if the corresponding value in ImpExp_Operator_Security_Option is not "IN", then we know that the this
        'security option is not valid (probably because we on a 54E system). Then we eliminate that order and just mark the option by the order-1.'
        dboperator = New DBPanelServerDNET.DBOperator
        Dim rsSF As ADODB.Recordset
        rsSF = New ADODB.Recordset
        ' The slot count comes from the database, not from the array: nSecFld is the upper bound,
        ' giving one slot per row of Global_Security_Options. If the query fails, nSecFld stays 0
        ' and filling slots 0 to 10 below raises an index error that returns 0.
        rsSF = dboperator.GenQryExecute("SELECT Count(*) AS FeatureCount FROM Global_Security_Options")
        If Not rsSF Is Nothing Then
            If rsSF.RecordCount > 0 Then
                nSecFld = CShort(rsSF.Fields("FeatureCount").Value)
                nSecFld = nSecFld - 1
            End If
        End If
        rsSF = Nothing
        dboperator = Nothing
        ReDim ImpExp_Operator_Security_Option(nSecFld)
        ' Slots 0 to 10 carry ids 1 to 11.
        For i = 0 To 10
            ImpExp_Operator_Security_Option(i) = i + 1
        Next i
        For i = 11 To CInt(nSecFld)
            'Implementation
            Dim BIsADT As Boolean
            BIsADT = False
            Dim pr As New FIXEDDBCACHELib.ProductRelease
            If (Not pr Is Nothing) Then
                Dim lreturnstatus As Short = 0
                pr.IsCurrentRelease("ADT", lreturnstatus)
                If lreturnstatus = 1 Then
                    BIsADT = True
                End If
                pr = Nothing
            End If
            ' From slot 11 onward the id is the slot plus 2, so id 12 is never assigned, and on a
            ' non-ADT release slot 24 gets id 27. Example: slot 11 is id 13, and slot 24 is id 26
            ' on ADT and id 27 otherwise.
            If (Not BIsADT And i = 24) Then
                ImpExp_Operator_Security_Option(i) = i + 3
            Else
                ImpExp_Operator_Security_Option(i) = i + 2
            End If
        Next
        ReDim s(UBound(ImpExp_Operator_Security_Option))

        ' The array must hold at least one value per slot; any bytes after the last slot are
        ' ignored.
        For i = 0 To UBound(ImpExp_Operator_Security_Option)
            s(i).option_id = ImpExp_Operator_Security_Option(i)
            If Not ImportFieldFits(import_array, next_read_location, LEN_INT_DATA_TYPE) Then Exit Function
            dat_len = StaminaModule.DxBACvi(import_array, next_read_location)
            next_read_location = next_read_location + LEN_INT_DATA_TYPE
            If Not ImportFieldFits(import_array, next_read_location, dat_len) Then Exit Function
            data_stg = System.Text.ASCIIEncoding.ASCII.GetString(StaminaModule.DxBAMidStr(import_array, next_read_location, dat_len))
            ' CShort throws on text outside the Short range, which ends the parse with 0.
            s(i).Value = CShort(data_stg)
            next_read_location = next_read_location + dat_len
        Next

        ' -1, which is True, is set only after every field has been read.
        ParseImportArray = -1
        Dim File_os1 As System.IO.StreamWriter
        File_os1 = New System.IO.StreamWriter((s_file_name & "\Storage\SecureOptionsVBNetImport.txt"))
        For i = 0 To s.Length - 1
            File_os1.WriteLine(i & vbTab & s(i).option_id & vbTab & s(i).Value)
        Next
        File_os1.Close()
        File_os1.Dispose()

ParseImportArray_Exit:
        Exit Function
ParseImportArray_Error:
        ' Any runtime error resumes here; the result stays 0 unless the error came from the trace
        ' write after success.
        Resume ParseImportArray_Exit

    End Function

    ''' <summary>
    ''' True when length bytes starting at location lie inside the array; Long arithmetic keeps
    ''' location plus length from overflowing. Example: for a 10-byte array, location 8 with length
    ''' 2 fits, length 3 does not, and any negative length fails.
    ''' </summary>
    Private Function ImportFieldFits(ByRef import_array() As Byte, ByVal location As Integer, ByVal length As Integer) As Boolean
        If import_array Is Nothing Then Return False
        Return length >= 0 AndAlso location >= 0 AndAlso CLng(location) + CLng(length) <= CLng(import_array.Length)
    End Function

    ''' <summary>
    ''' Same flow as ImportOperator, except that a new operator is added with Add_Import_New from
    ''' name, password, group id and user type, and properties are saved with SaveProperties_New
    ''' instead of the property string.
    ''' </summary>
    Public Function ImportOperator_New(ByRef Session As Object, ByRef ImportArray() As Byte) As Integer
        Dim olds As Object = Session.Operator_Renamed.SecurityOption(22)
        If olds Then
            Dim pp As PTServerDNET.clsSite
            pp = New PTServerDNET.clsSite
            Dim OperDefaultRec As ADODB.Recordset
            OperDefaultRec = New ADODB.Recordset
            OperDefaultRec = pp.OperatorDefaultSecurityOptions()
            Dim s As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps()
            Dim p As DBPanelServerDNET.Operator_Renamed.OperatorProps
            Dim s_override As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps()
            Dim s_properties As String
            Dim s_secureoptions As String
            Dim s_override_option As String
            Dim rc3 As Short = Operator_Renamed.SetDefaultPropsFromRec(OperDefaultRec, s_override)

            Dim rc As Short = ParseImportArray(ImportArray, s, p)
            If rc = 0 Then
                ImportOperator_New = CType(724, CompassErrorsDNET.clsAppError.COMPASS_ERROR_CODES)
                Exit Function
            End If

            rc = Operator_Renamed.Map_OperatorProperties_to_str(p, s_properties)
            rc = Operator_Renamed.Map_SecurityOptions_to_Str(s, s_secureoptions)
            rc = Operator_Renamed.Map_SecurityOptions_to_Str(s_override, s_override_option)

            Dim password As String
            Dim name As String
            Dim group_id As String
            password = Trim(CStr(p.Password))

            name = Trim(CStr(p.Name))
            ' group_id here holds the user type as text, and it is the last argument given to
            ' SaveProperties_New.
            group_id = Trim(CStr(p.User_type_id))
            If name = "" Then
                Exit Function
            End If

            mobjDBOperator = New DBPanelServerDNET.DBOperator
            If Not mobjDBOperator Is Nothing Then
                Dim rcon As Object
                Dim lngrc As Integer
                rc = mobjDBOperator.DBnameExists(name)
                If rc = 0 Then
                    rcon = mobjDBOperator.Add_Import_New(name, password, p.group_id, p.User_type_id)
                Else
                    Dim msgs As Short
                    Dim msg As String
                    Dim msg_out As String

                    msg = Internationalization.I18N(CInt(Internationalization.I18N_MESSAGES.IDS_MSG_OPERATOR_ALREADY_EXIST), "Replace Operator %s with data from import file ?")
                    Internationalization.Sprintf(msg_out, msg, New Object() {RTrim(name)})
                    msgs = MsgBox(msg_out, MsgBoxStyle.OkCancel, Internationalization.I18N(CInt(Internationalization.I18N_MESSAGES.IDS_MSG_2_0_ACD_COMM_CONN), "Compass 2.0 Windows Downloader"))
                    If msgs = MsgBoxResult.Cancel Then Exit Function

                    rcon = mobjDBOperator.DBGetOperatorID(name)
                    Dim lngoperid As Integer
                    Dim iMastOperCnt As Short
                    Dim iMastFlgVal As Short

                    lngoperid = CInt(rcon)
                    iMastOperCnt = mobjDBOperator.MasterCount
                    If (iMastOperCnt <= 1) Then
                        iMastFlgVal = mobjDBOperator.getSecurityOptionValue(lngoperid, 1)
                        ' Here option 1 of the existing operator is compared with -1, not with 1
                        ' as in ImportOperator.
                        If (iMastFlgVal = -1 And s(1).value = 0) Then
                            MsgBox(Internationalization.I18N(CInt(Internationalization.I18N_MESSAGES.IDS_MSG_CANNOT_DEOP_LAST_OPERATOR), "You cannot update the last operator with master privilege to an operator without master privilege!"))
                            Exit Function
                        End If
                    End If
                End If

                If lngrc >= 0 Then
                    Dim groupidstr As Short
                    p.operator_id = CInt(rcon)
                    ' groupidstr holds the operator id from rcon. CShort throws OverflowException
                    ' for ids above 32767, and with no error handler active that exception reaches
                    ' the caller.
                    groupidstr = CShort(rcon)

                    rc = mobjDBOperator.SaveSecurityOptions(CInt(rcon), s, s_override)
                    rc = mobjDBOperator.SaveProperties_New(groupidstr, name, password, group_id)
                    ImportOperator_New = CInt(rcon)
                    If Not mobjDBOperator Is Nothing Then
                        mobjDBOperator = Nothing
                    End If
                Else
                    ImportOperator_New = lngrc
                End If

            Else
                ImportOperator_New = 0
            End If


        Else
            ImportOperator_New = 0
        End If

ImportOperator_New_Exit:
        Exit Function
ImportOperator_Error:

        Select Case Err.Number

            Case Else
                Call Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume ImportOperator_New_Exit
        End Select

    End Function
End Module
