' Turns stored feature values into readable choice text, writes a new account number into stored
' E2 data, and supplies two fixed integer-to-integer lookup tables for clsPanel. VerboseChoices
' reads the GUI features and feature choices recordsets from PT, picks a decode routine, and
' parses a semicolon-separated choice list to get the text for a value. UpdateAccountNumber and
' adjustPanelValues share the class field mE2_current: the first replaces it with a new E2 object
' built from the decoded e2_new data and saves it, and the second reads its validity.
' FindCorrectDisplay filters a caller's recordset by feature and repeat, and returns display and
' extra indexes through ByRef arguments.
Option Strict Off
Option Explicit On

Partial Public Class clsPanel

#Region "Variable declarations"

#End Region

    ''' <summary>
    ''' Finds the row for one feature ID and repeat by setting the recordset's Filter. Both values
    ''' are quoted as strings, so gfid 12 and repeat 3 give gfid = '12' AND index = '3'. When a row
    ''' matches, it returns a boxed True and writes that row's displayIndex and xtraIndex into the
    ''' ByRef arguments. With no match it returns False and leaves both arguments unchanged. The
    ''' Filter stays on the recordset after the call, so the caller then sees only the matching
    ''' rows.
    ''' </summary>
    Private Function FindCorrectDisplay(ByVal recCorrectDisplay As ADODB.Recordset, _
                                    ByVal gfid As Integer, _
                                    ByVal repeat As Short, _
                                    ByRef DisplayIndex As Integer, _
                                    ByRef ExtraIndex As Integer) As Object
        Dim FieldDisplayIndex As ADODB.Field
        Dim FieldExtraIndex As ADODB.Field
        Dim Result As Object

        Result = False
        ' The Field objects are taken before the filter is set. ADO Field values follow the
        ' current record, so after filtering they read the first matching row.
        FieldDisplayIndex = recCorrectDisplay.Fields("displayIndex")
        FieldExtraIndex = recCorrectDisplay.Fields("xtraIndex")
        With recCorrectDisplay
            .Filter = "gfid = '" & gfid & "' AND index = '" & repeat & "'"
            ' EOF straight after setting a Filter means that no row matched the gfid and repeat.
            If .EOF Then
                'OK, I don;t understand this but there is an entry in the choices for 3 (of all things)
                'that has a default value of * but in the mapping there is no digit 3 Rep 01!
                'Why that is amazing.
            Else
                ' Each value is joined to an empty string and then converted to Integer
                ' implicitly, which Option Strict Off allows.
                DisplayIndex = "" & FieldDisplayIndex.Value
                ExtraIndex = "" & FieldExtraIndex.Value
                Result = True
            End If
        End With

        FindCorrectDisplay = Result

    End Function
    ''' <summary>
    ''' Passes the panel value recordset first to clsPanelValues.Set_Shell_Data and then to
    ''' adjustScreenVars. Both calls get the same word-set number, derived from the validity of the
    ''' current E2 object. mE2_current must already be set before this runs, because its isValid is
    ''' read first.
    ''' </summary>
    Private Sub adjustPanelValues(ByRef recPanelvalues As ADODB.Recordset)
        Dim x As clsPanelValues
        Dim numWordSets As Short

        x = New clsPanelValues
        ' When isValid is Boolean, Not gives False for a valid E2 and True for an invalid one.
        ' Stored in a Short, these become 0 and -1, because VB stores True as -1.
        numWordSets = Not mE2_current.isValid
        x.Set_Shell_Data(recPanelvalues, account_number, numWordSets, mCurrentView)

        ' Runs after Set_Shell_Data on the same recordset, with the word count taken from PT.
        adjustScreenVars(recPanelvalues, numWordSets, PT.NorvibexWordsCount)


    End Sub
    ''' <summary>
    ''' Returns display text for a stored feature value. A DBNull value gives a single space, and a
    ''' few feature IDs return the value as it is or a mask. Decode routine 2 gives Disabled for
    ''' zero and Enabled otherwise. Every other case looks the value up in the feature's
    ''' semicolon-separated choice list. When the feature, its choices row or the value is not
    ''' found, the raw value comes back. Moves the cursors of the GUIPanelFeatures and
    ''' FeatureChoices recordsets it gets from PT.
    ''' </summary>
    Private Function VerboseChoices(ByRef GlobalFeatureID As Integer, _
                        ByRef gfid_value As Object, _
                        ByRef feature_repeat As Short, _
                        ByVal recPanelvalues As ADODB.Recordset) As String

        ' Any runtime error jumps to PROC_ERR, which raises it again with the same number, source
        ' and description.
        On Error GoTo PROC_ERR
        Dim ChoiceString As String
        Dim value_segment As Object
        Dim PercentSignLocation As Short
        Dim repeats As String
        Dim repeatnumber As String
        Dim FieldNames As String
        Dim Feature_Name As String
        Dim rsFeature_choices As ADODB.Recordset
        Dim rsGUIPanelFeatures As ADODB.Recordset

        Dim DecodeRoutineID As Short

        ' This check comes before the special cases, so a DBNull value gives a single space even
        ' for the feature IDs handled below.
        If gfid_value Is System.DBNull.Value Then
            VerboseChoices = " "
            Exit Function
        End If

        ' The panel specifics object is created on first use and kept in the class field for later
        ' calls.
        If PTSpecific Is Nothing Then PTSpecific = InitializePanelSpecifics()
        'determine if panel has any of the E3 global feature, these global feature fields
        'must be handled differently than any other global features in the mapping lookup table
        Select Case GlobalFeatureID
            ' Feature 401 is masked with eight asterisks unless the parent company ID is 2. In
            ' that case it leaves the Select and goes through the normal lookup below.
            Case 401
                If PT.CompanyID_parent <> 2 Then
                    VerboseChoices = "********"
                    Exit Function
                End If
            ' These IDs, like 2 and 760 below, skip the recordsets and return the stored value
            ' converted with CStr.
            Case 862, 863, 864, 934, 935
                'Boston and just a temp solution at this time so we can start testing.
                VerboseChoices = CStr(gfid_value)
                Exit Function
            Case 2 'Panel point assignment has been moved.
                VerboseChoices = CStr(gfid_value)
                Exit Function
            Case 760 'Point Type
                VerboseChoices = CStr(gfid_value)
                Exit Function
        End Select
        rsGUIPanelFeatures = PT.GUIPanelFeatures
        rsFeature_choices = PT.FeatureChoices
        'verbose choices are split by features and we already know the feature
        'Find the correct feature based on the global feature ID

        FieldNames = ""
        ' ADO Find accepts a single-column criterion, such as gfid = 401 here.
        FieldNames = "gfid = " & GlobalFeatureID
        ' Feature_Name starts as the raw value, so any lookup step that fails below leaves this
        ' value to be returned.
        Feature_Name = gfid_value
        If rsGUIPanelFeatures IsNot Nothing AndAlso Not (rsGUIPanelFeatures.BOF And rsGUIPanelFeatures.EOF) Then
            With rsGUIPanelFeatures
                ' Find searches from the current record, so the recordset is rewound first.
                ' An empty recordset is skipped above, and the raw value is returned.
                .MoveFirst()
                .Find(FieldNames, , ADODB.SearchDirectionEnum.adSearchForward)
                ' If the feature is not found, Feature_Name keeps the raw value set above and
                ' that value is returned.
                If Not (.EOF Or .BOF) Then
                    ' The routine stored with the feature goes through get_RealDecodeRoutine
                    ' together with the panel values and panel name ID. The routine that call
                    ' returns decides which branch runs.
                    DecodeRoutineID = .Fields("decode_routine_id").Value
                    DecodeRoutineID = PTSpecific.get_RealDecodeRoutine(GlobalFeatureID, DecodeRoutineID, recPanelvalues, PT.panel_name_id)

                    Select Case DecodeRoutineID
                        Case 2
                            ' Under Option Strict Off the Object value is compared with 0 by late
                            ' binding. A value of 0 gives Disabled and any other value gives
                            ' Enabled.
                            If gfid_value = 0 Then
                                Feature_Name = "Disabled"
                            Else
                                Feature_Name = "Enabled"
                            End If
                        Case Else

                            FieldNames = ""
                            ' The choices recordset names its key column Global_feature_id, not
                            ' gfid as in the features recordset.
                            FieldNames = "Global_feature_id = " & GlobalFeatureID
                            If rsFeature_choices IsNot Nothing Then
                                With rsFeature_choices
                                    ' Find starts at the current record, so rewinding first makes
                                    ' it search the whole recordset.
                                    .MoveFirst()
                                    .Find(FieldNames, , ADODB.SearchDirectionEnum.adSearchForward)
                                    If Not (.EOF Or rsGUIPanelFeatures.BOF) Then
                                        ' Wrapping the list in semicolons puts every entry, first
                                        ' and last included, in the form ;value:text;. One search
                                        ' pattern then fits every entry.
                                        ChoiceString = ";" & rsFeature_choices.Fields("Choices").Value & ";"
                                        ' The uppercase copy is used only to find the REPEAT#
                                        ' marker in any letter case. It has the same length as
                                        ' ChoiceString, so a position found in it is also valid in
                                        ' the original.
                                        repeats = UCase(ChoiceString)
                                        value_segment = InStr(repeats, ";REPEAT#")
                                        If value_segment = 0 Then
                                            ' Without a marker, the first entry whose value
                                            ' matches is used. For a value of 1 the search pattern
                                            ' is ;1:.
                                            value_segment = InStr(ChoiceString, ";" & gfid_value & ":")

                                        Else

                                            'first find semicolon location in value segment
                                            PercentSignLocation = InStr(value_segment + 2, ChoiceString, ";")

                                            ' The repeat threshold is the text between the
                                            ' eight-character marker ;REPEAT# and the next
                                            ' semicolon. For ;0:A;REPEAT#2;0:B; the marker is at 5
                                            ' and the next semicolon at 14, so Mid from 13 for 1
                                            ' character gives 2.
                                            repeatnumber = Mid(ChoiceString, value_segment + 8, PercentSignLocation - value_segment - 8)
                                            ' A repeat at or above the threshold searches only
                                            ' from the marker onward, and a lower repeat searches
                                            ' from the start. In the example, repeat 2 picks 0:B
                                            ' and repeat 1 picks 0:A. Val reads a non-numeric
                                            ' threshold as 0, so any repeat of 0 or more then
                                            ' searches after the marker.
                                            If feature_repeat >= Val(repeatnumber) Then
                                                value_segment = InStr(value_segment, ChoiceString, ";" & gfid_value & ":")
                                            Else
                                                value_segment = InStr(ChoiceString, ";" & gfid_value & ":")
                                            End If
                                        End If
                                        If value_segment > 0 Then
                                            ' The entry ends at the next semicolon after its
                                            ' leading one. For ;0:Off;1:On; and value 1, the entry
                                            ' starts at 7 and that semicolon is at 12, so Mid from
                                            ' 8 for 4 characters gives 1:On.
                                            PercentSignLocation = InStr(value_segment + 2, ChoiceString, ";")

                                            'mod 6/11/2003 misn:26499 fix
                                            If PercentSignLocation > 0 Then

                                                Feature_Name = Mid(ChoiceString, value_segment + 1, PercentSignLocation - value_segment - 1)


                                                'determine semicolon location
                                                value_segment = InStr(2, Feature_Name, ":")
                                                ' The colon is searched for from the second
                                                ' character on, and the text after it is the label,
                                                ' so 1:On becomes On. An entry with no such colon is
                                                ' returned whole.
                                                If value_segment > 0 Then
                                                    Feature_Name = Mid(Feature_Name, value_segment + 1)
                                                End If
                                            Else

                                                ' With no semicolon after the entry, the raw value
                                                ' is returned.
                                                Feature_Name = gfid_value

                                            End If
                                        Else
                                            ' The value has no entry in the choice list, so the
                                            ' raw value is returned.
                                            Feature_Name = gfid_value
                                        End If
                                    Else

                                        ' No choices row was found for this feature ID, so the raw
                                        ' value is returned.
                                        Feature_Name = gfid_value

                                    End If
                                End With

                            Else
                                Feature_Name = gfid_value
                            End If
                    End Select
                End If
            End With
        End If

        ' Only the local references are cleared here.
        rsGUIPanelFeatures = Nothing
        rsFeature_choices = Nothing

        VerboseChoices = Feature_Name
PROC_EXIT:
        Exit Function
PROC_ERR:
        Select Case Err.Number
        End Select
        ' The Select has no cases, so every error reaches Err.Raise and goes back to the caller.
        ' The Resume lines after it are not reached.
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume PROC_EXIT
        Resume
    End Function
    ''' <summary>
    ''' Leaves at once when either argument is an empty string. Otherwise it creates a DBSubscriber
    ''' object and leaves. The Object result is not assigned on any path, so callers get Nothing.
    ''' </summary>
    Public Function UpdateReceiverGroupPhoneNumber(ByRef receiverGroup As String, ByRef accountNumber As String) As Object
        Dim i As Short = 0

        On Error GoTo Err_Renamed

        If receiverGroup = "" Or accountNumber = "" Then
            Exit Function
        End If

        Dim dd As New DBPanelServerDNET.DBSubscriber
        Exit Function
Err_Renamed:
        ' Error 94 resumes at the next statement only when i is 2, and i is 0 throughout. So error
        ' 94 ends the function without being raised, while any other error is raised again to the
        ' caller.
        Select Case Err.Number
            Case 94
                If i = 2 Then Resume Next
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
    End Function
    ''' <summary>
    ''' Writes a new account number into the stored E2 data. It sets the panel type and ID, loads
    ''' the e2_new data, and decodes it against the panel type's feature list. It then sets the
    ''' account number on the decoded recordset, rebuilds mE2_current from it and saves that under
    ''' e2_new. Any error is raised again with its original number, source and description.
    ''' </summary>
    Public Function UpdateAccountNumber(ByRef Ptrid As String, _
                                        ByRef panel_id As String, _
                                        ByRef account_number As String) As Object


        Dim mE2_temp As E2Utility.clsE2
        Dim panelTypeObj As PTServerDNET.clsPanelType
        Dim x As clsPanelValues
        Dim return_value As Short
        Dim rs_new As ADODB.Recordset

        On Error GoTo Err_Renamed
        ' These are set first, so the panel type and panel ID properties hold the new values
        ' before any of the loading calls below run.
        Me.PanelType = Ptrid
        Me.panel_id = panel_id
        mE2_temp = get_e2Data("e2_new", 0)

        If mRecPanelFeatures Is Nothing Then mRecPanelFeatures = New ADODB.Recordset


        ' mE2_current is replaced here with an empty E2 object and then filled by
        ' create_compare_e2. Any earlier contents of this shared field are lost, and other methods
        ' such as adjustPanelValues read the same field.
        mE2_current = New E2Utility.clsE2

        ' The panel type is looked up by mPanelTypeRevId. Its feature list at index 0 replaces the
        ' class's panel features recordset, which decode needs next.
        panelTypeObj = PT.get_PanelType(mPanelTypeRevId)
        mRecPanelFeatures = panelTypeObj.panelFeatures(0)

        x = New clsPanelValues


        rs_new = New ADODB.Recordset
        ' decode uses the panel features to turn the loaded E2 data into a recordset of values.
        ' Set_AccountNumber then writes the new account number into that recordset.
        rs_new = mE2_temp.decode(mRecPanelFeatures)
        'call the business obj to update account number
        x.Set_AccountNumber(rs_new, account_number)
        ' The updated recordset is compiled into the new mE2_current before the save, so the saved
        ' data carries the new account number.
        return_value = create_compare_e2(rs_new, 1, "", "", mE2_current, 0)
        return_value = Save_DBe2Data(mE2_current, "e2_new")
        mE2_temp = Nothing
        panelTypeObj = Nothing
        x = Nothing
        rs_new = Nothing
        Exit Function
Err_Renamed:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Builds a new fixed map from one integer code to another on each call, with keys from 1 to
    ''' 244. Four keys, 158, 187, 188 and 204, map to -1. Values are not a constant offset from
    ''' keys: 3 maps to 4 but 4 maps to 6. Dictionary.Add throws on a repeated key, so each key may
    ''' appear only once.
    ''' </summary>
    Private Function LoadAlphaWordMapping_BP() As Dictionary(Of Integer, Integer)
        Dim rv_dict As New Dictionary(Of Integer, Integer)

        ' The order of the Add lines has no effect on lookups, so entries such as 226 to 244 can
        ' come first.
        rv_dict.Add(226, 235)
        rv_dict.Add(227, 236)
        rv_dict.Add(228, 237)
        rv_dict.Add(229, 238)
        rv_dict.Add(230, 239)
        rv_dict.Add(231, 240)
        rv_dict.Add(232, 241)
        rv_dict.Add(233, 242)
        rv_dict.Add(234, 243)
        rv_dict.Add(235, 244)
        rv_dict.Add(236, 245)
        rv_dict.Add(237, 246)
        rv_dict.Add(238, 247)
        rv_dict.Add(239, 248)
        rv_dict.Add(240, 249)
        rv_dict.Add(241, 250)
        rv_dict.Add(242, 251)
        rv_dict.Add(243, 252)
        rv_dict.Add(244, 253)
        rv_dict.Add(1, 2)
        rv_dict.Add(2, 3)
        rv_dict.Add(3, 4)
        rv_dict.Add(4, 6)
        rv_dict.Add(5, 7)
        rv_dict.Add(7, 9)
        rv_dict.Add(6, 8)
        rv_dict.Add(8, 10)
        rv_dict.Add(9, 12)
        rv_dict.Add(10, 13)
        rv_dict.Add(11, 14)
        rv_dict.Add(12, 15)
        rv_dict.Add(13, 16)
        rv_dict.Add(14, 17)
        rv_dict.Add(15, 18)
        rv_dict.Add(16, 19)
        rv_dict.Add(17, 20)
        rv_dict.Add(18, 21)
        rv_dict.Add(19, 22)
        rv_dict.Add(20, 23)
        rv_dict.Add(21, 25)
        rv_dict.Add(22, 26)
        rv_dict.Add(23, 27)
        rv_dict.Add(24, 28)
        rv_dict.Add(25, 29)
        rv_dict.Add(26, 30)
        rv_dict.Add(27, 31)
        rv_dict.Add(28, 32)
        rv_dict.Add(29, 33)
        rv_dict.Add(30, 34)
        rv_dict.Add(31, 35)
        rv_dict.Add(32, 36)
        rv_dict.Add(33, 37)
        rv_dict.Add(34, 38)
        rv_dict.Add(35, 39)
        rv_dict.Add(36, 40)
        rv_dict.Add(37, 41)
        rv_dict.Add(38, 42)
        rv_dict.Add(39, 43)
        rv_dict.Add(40, 44)
        rv_dict.Add(43, 47)
        rv_dict.Add(41, 45)
        rv_dict.Add(42, 46)
        rv_dict.Add(44, 48)
        rv_dict.Add(45, 49)
        rv_dict.Add(46, 50)
        rv_dict.Add(47, 51)
        rv_dict.Add(48, 52)
        rv_dict.Add(49, 53)
        rv_dict.Add(50, 54)
        rv_dict.Add(51, 55)
        rv_dict.Add(52, 56)
        rv_dict.Add(53, 57)
        rv_dict.Add(54, 58)
        rv_dict.Add(55, 59)
        rv_dict.Add(56, 60)
        rv_dict.Add(57, 61)
        rv_dict.Add(58, 62)
        rv_dict.Add(59, 63)
        rv_dict.Add(60, 64)
        rv_dict.Add(61, 65)
        rv_dict.Add(62, 66)
        rv_dict.Add(63, 67)
        rv_dict.Add(64, 68)
        rv_dict.Add(65, 69)
        rv_dict.Add(66, 70)
        rv_dict.Add(67, 71)
        rv_dict.Add(68, 72)
        rv_dict.Add(69, 73)
        rv_dict.Add(70, 75)
        rv_dict.Add(71, 76)
        rv_dict.Add(72, 77)
        rv_dict.Add(73, 78)
        rv_dict.Add(74, 79)
        rv_dict.Add(75, 80)
        rv_dict.Add(76, 81)
        rv_dict.Add(77, 82)
        rv_dict.Add(78, 83)
        rv_dict.Add(79, 84)
        rv_dict.Add(80, 85)
        rv_dict.Add(81, 86)
        rv_dict.Add(82, 87)
        rv_dict.Add(83, 88)
        rv_dict.Add(84, 89)
        rv_dict.Add(85, 90)
        rv_dict.Add(86, 91)
        rv_dict.Add(87, 92)
        rv_dict.Add(88, 93)
        rv_dict.Add(89, 94)
        rv_dict.Add(90, 95)
        rv_dict.Add(91, 96)
        rv_dict.Add(92, 97)
        rv_dict.Add(93, 98)
        rv_dict.Add(94, 99)
        rv_dict.Add(95, 100)
        rv_dict.Add(96, 101)
        rv_dict.Add(97, 102)
        rv_dict.Add(98, 103)
        rv_dict.Add(99, 104)
        rv_dict.Add(100, 105)
        rv_dict.Add(101, 106)
        rv_dict.Add(102, 107)
        rv_dict.Add(103, 108)
        rv_dict.Add(104, 109)
        rv_dict.Add(105, 110)
        rv_dict.Add(106, 112)
        rv_dict.Add(107, 113)
        rv_dict.Add(108, 114)
        rv_dict.Add(109, 115)
        rv_dict.Add(110, 116)
        rv_dict.Add(111, 117)
        rv_dict.Add(112, 118)
        rv_dict.Add(113, 119)
        rv_dict.Add(114, 120)
        rv_dict.Add(115, 121)
        rv_dict.Add(116, 122)
        rv_dict.Add(117, 124)
        rv_dict.Add(118, 125)
        rv_dict.Add(119, 126)
        rv_dict.Add(120, 127)
        rv_dict.Add(121, 128)
        rv_dict.Add(122, 129)
        rv_dict.Add(123, 130)
        rv_dict.Add(124, 131)
        rv_dict.Add(125, 132)
        rv_dict.Add(126, 133)
        rv_dict.Add(127, 135)
        rv_dict.Add(128, 136)
        rv_dict.Add(129, 137)
        rv_dict.Add(130, 138)
        rv_dict.Add(131, 139)
        rv_dict.Add(132, 140)
        rv_dict.Add(133, 141)
        rv_dict.Add(134, 142)
        rv_dict.Add(135, 143)
        rv_dict.Add(136, 144)
        rv_dict.Add(137, 145)
        rv_dict.Add(138, 146)
        rv_dict.Add(139, 147)
        rv_dict.Add(140, 148)
        rv_dict.Add(141, 149)
        rv_dict.Add(142, 150)
        rv_dict.Add(143, 151)
        rv_dict.Add(144, 152)
        rv_dict.Add(145, 153)
        rv_dict.Add(146, 154)
        rv_dict.Add(147, 155)
        rv_dict.Add(148, 156)
        rv_dict.Add(149, 157)
        rv_dict.Add(150, 158)
        rv_dict.Add(151, 159)
        rv_dict.Add(152, 160)
        rv_dict.Add(153, 161)
        rv_dict.Add(154, 162)
        rv_dict.Add(155, 163)
        rv_dict.Add(156, 164)
        rv_dict.Add(157, 165)
        ' One of the four keys stored with -1 instead of a positive code.
        rv_dict.Add(158, -1)
        rv_dict.Add(159, 166)
        rv_dict.Add(160, 167)
        rv_dict.Add(161, 168)
        rv_dict.Add(163, 170)
        rv_dict.Add(162, 169)
        rv_dict.Add(164, 171)
        rv_dict.Add(165, 172)
        rv_dict.Add(166, 173)
        rv_dict.Add(167, 174)
        rv_dict.Add(168, 175)
        rv_dict.Add(169, 176)
        rv_dict.Add(170, 177)
        rv_dict.Add(171, 178)
        rv_dict.Add(172, 179)
        rv_dict.Add(173, 180)
        rv_dict.Add(174, 181)
        rv_dict.Add(175, 182)
        rv_dict.Add(176, 183)
        rv_dict.Add(177, 184)
        rv_dict.Add(178, 185)
        rv_dict.Add(179, 186)
        rv_dict.Add(180, 187)
        rv_dict.Add(181, 188)
        rv_dict.Add(182, 189)
        rv_dict.Add(183, 191)
        rv_dict.Add(185, 193)
        rv_dict.Add(184, 192)
        rv_dict.Add(186, 194)
        rv_dict.Add(187, -1)
        rv_dict.Add(188, -1)
        rv_dict.Add(189, 195)
        rv_dict.Add(190, 196)
        rv_dict.Add(191, 197)
        rv_dict.Add(192, 198)
        rv_dict.Add(193, 199)
        rv_dict.Add(194, 200)
        rv_dict.Add(195, 201)
        rv_dict.Add(196, 202)
        rv_dict.Add(197, 203)
        rv_dict.Add(198, 204)
        rv_dict.Add(199, 205)
        rv_dict.Add(200, 206)
        rv_dict.Add(201, 207)
        rv_dict.Add(202, 209)
        rv_dict.Add(203, 210)
        rv_dict.Add(204, -1)
        rv_dict.Add(205, 212)
        rv_dict.Add(206, 213)
        rv_dict.Add(207, 214)
        rv_dict.Add(208, 215)
        rv_dict.Add(209, 216)
        rv_dict.Add(210, 217)
        rv_dict.Add(211, 218)
        rv_dict.Add(212, 220)
        rv_dict.Add(213, 221)
        rv_dict.Add(214, 222)
        rv_dict.Add(215, 223)
        rv_dict.Add(216, 225)
        rv_dict.Add(217, 226)
        rv_dict.Add(218, 227)
        rv_dict.Add(219, 228)
        rv_dict.Add(220, 229)
        rv_dict.Add(221, 230)
        rv_dict.Add(222, 231)
        rv_dict.Add(223, 232)
        rv_dict.Add(225, 234)
        rv_dict.Add(224, 233)

        Return rv_dict
    End Function

    ''' <summary>
    ''' Builds a second fixed integer map on each call, with keys from 3 to 226. Keys 1 and 2 are
    ''' absent, so the indexer throws KeyNotFoundException for them, while TryGetValue returns
    ''' False. Most keys map to a larger number, but 217 to 222 map one lower, and fourteen keys
    ''' listed at the end map to 255.
    ''' </summary>
    Private Function LoadAlphaWordMapping_FBP() As Dictionary(Of Integer, Integer)

        Dim rv_dict As New Dictionary(Of Integer, Integer)

        rv_dict.Add(4, 5)
        rv_dict.Add(5, 6)
        rv_dict.Add(6, 7)
        rv_dict.Add(8, 9)
        rv_dict.Add(7, 8)
        rv_dict.Add(9, 10)
        rv_dict.Add(10, 12)
        rv_dict.Add(11, 13)
        rv_dict.Add(12, 14)
        rv_dict.Add(15, 16)
        rv_dict.Add(16, 17)
        rv_dict.Add(17, 18)
        rv_dict.Add(18, 19)
        rv_dict.Add(19, 20)
        rv_dict.Add(21, 22)
        rv_dict.Add(22, 23)
        rv_dict.Add(23, 24)
        rv_dict.Add(24, 25)
        rv_dict.Add(25, 27)
        rv_dict.Add(26, 28)
        rv_dict.Add(27, 29)
        rv_dict.Add(28, 30)
        rv_dict.Add(29, 31)
        rv_dict.Add(30, 32)
        rv_dict.Add(31, 33)
        rv_dict.Add(32, 34)
        rv_dict.Add(34, 36)
        rv_dict.Add(36, 38)
        rv_dict.Add(37, 39)
        rv_dict.Add(38, 40)
        rv_dict.Add(39, 41)
        rv_dict.Add(40, 42)
        rv_dict.Add(41, 43)
        rv_dict.Add(42, 44)
        rv_dict.Add(43, 45)
        rv_dict.Add(44, 46)
        rv_dict.Add(47, 49)
        rv_dict.Add(45, 47)
        rv_dict.Add(46, 48)
        rv_dict.Add(48, 50)
        rv_dict.Add(49, 51)
        rv_dict.Add(50, 52)
        rv_dict.Add(51, 53)
        rv_dict.Add(33, 35)
        rv_dict.Add(53, 55)
        rv_dict.Add(54, 56)
        rv_dict.Add(55, 57)
        rv_dict.Add(56, 58)
        rv_dict.Add(57, 59)
        rv_dict.Add(58, 60)
        rv_dict.Add(59, 61)
        rv_dict.Add(61, 63)
        rv_dict.Add(62, 64)
        rv_dict.Add(63, 65)
        rv_dict.Add(66, 67)
        rv_dict.Add(67, 68)
        rv_dict.Add(68, 69)
        rv_dict.Add(69, 70)
        rv_dict.Add(70, 71)
        rv_dict.Add(71, 72)
        rv_dict.Add(72, 73)
        rv_dict.Add(73, 74)
        rv_dict.Add(35, 37)
        rv_dict.Add(74, 75)
        rv_dict.Add(75, 76)
        rv_dict.Add(76, 77)
        rv_dict.Add(77, 79)
        rv_dict.Add(78, 80)
        rv_dict.Add(79, 81)
        rv_dict.Add(80, 82)
        rv_dict.Add(81, 83)
        rv_dict.Add(82, 84)
        rv_dict.Add(84, 86)
        rv_dict.Add(85, 87)
        rv_dict.Add(86, 88)
        rv_dict.Add(87, 89)
        rv_dict.Add(88, 90)
        rv_dict.Add(91, 92)
        rv_dict.Add(92, 93)
        rv_dict.Add(94, 95)
        rv_dict.Add(95, 96)
        rv_dict.Add(96, 97)
        rv_dict.Add(97, 98)
        rv_dict.Add(98, 99)
        rv_dict.Add(99, 100)
        rv_dict.Add(100, 101)
        rv_dict.Add(101, 102)
        rv_dict.Add(102, 103)
        rv_dict.Add(103, 104)
        rv_dict.Add(104, 105)
        rv_dict.Add(105, 106)
        rv_dict.Add(106, 107)
        rv_dict.Add(139, 143)
        rv_dict.Add(52, 54)
        rv_dict.Add(107, 108)
        rv_dict.Add(60, 62)
        rv_dict.Add(108, 109)
        rv_dict.Add(109, 110)
        rv_dict.Add(110, 111)
        rv_dict.Add(111, 112)
        rv_dict.Add(112, 113)
        rv_dict.Add(113, 114)
        rv_dict.Add(114, 116)
        rv_dict.Add(115, 118)
        rv_dict.Add(116, 119)
        rv_dict.Add(117, 120)
        rv_dict.Add(118, 121)
        rv_dict.Add(120, 122)
        rv_dict.Add(121, 123)
        rv_dict.Add(122, 124)
        rv_dict.Add(64, 66)
        rv_dict.Add(83, 85)
        rv_dict.Add(123, 125)
        rv_dict.Add(124, 126)
        rv_dict.Add(125, 127)
        rv_dict.Add(126, 129)
        rv_dict.Add(127, 130)
        rv_dict.Add(128, 131)
        rv_dict.Add(131, 134)
        rv_dict.Add(89, 91)
        rv_dict.Add(132, 135)
        rv_dict.Add(134, 137)
        rv_dict.Add(135, 138)
        rv_dict.Add(20, 21)
        rv_dict.Add(93, 94)
        rv_dict.Add(129, 132)
        rv_dict.Add(137, 141)
        rv_dict.Add(138, 142)
        rv_dict.Add(140, 144)
        rv_dict.Add(141, 145)
        rv_dict.Add(143, 147)
        rv_dict.Add(144, 148)
        rv_dict.Add(145, 149)
        rv_dict.Add(146, 150)
        rv_dict.Add(147, 151)
        rv_dict.Add(148, 152)
        rv_dict.Add(149, 153)
        rv_dict.Add(150, 154)
        rv_dict.Add(151, 155)
        rv_dict.Add(153, 158)
        rv_dict.Add(152, 157)
        rv_dict.Add(154, 159)
        rv_dict.Add(155, 160)
        rv_dict.Add(156, 161)
        rv_dict.Add(157, 162)
        rv_dict.Add(159, 163)
        rv_dict.Add(160, 164)
        rv_dict.Add(161, 165)
        rv_dict.Add(162, 166)
        rv_dict.Add(163, 167)
        rv_dict.Add(164, 168)
        rv_dict.Add(165, 169)
        rv_dict.Add(166, 170)
        rv_dict.Add(167, 171)
        rv_dict.Add(130, 133)
        rv_dict.Add(133, 136)
        rv_dict.Add(3, 4)
        rv_dict.Add(136, 140)
        rv_dict.Add(171, 172)
        rv_dict.Add(173, 174)
        rv_dict.Add(172, 173)
        rv_dict.Add(174, 175)
        rv_dict.Add(175, 176)
        rv_dict.Add(142, 146)
        rv_dict.Add(176, 177)
        rv_dict.Add(177, 178)
        rv_dict.Add(178, 179)
        rv_dict.Add(187, 188)
        rv_dict.Add(179, 180)
        rv_dict.Add(180, 181)
        rv_dict.Add(181, 182)
        rv_dict.Add(182, 183)
        rv_dict.Add(183, 184)
        rv_dict.Add(184, 185)
        rv_dict.Add(185, 186)
        rv_dict.Add(186, 187)
        rv_dict.Add(188, 189)
        rv_dict.Add(189, 190)
        rv_dict.Add(190, 191)
        rv_dict.Add(191, 192)
        rv_dict.Add(192, 193)
        rv_dict.Add(195, 197)
        rv_dict.Add(194, 196)
        rv_dict.Add(198, 199)
        rv_dict.Add(193, 195)
        rv_dict.Add(199, 200)
        rv_dict.Add(200, 201)
        rv_dict.Add(201, 202)
        rv_dict.Add(203, 204)
        rv_dict.Add(204, 205)
        rv_dict.Add(212, 213)
        rv_dict.Add(213, 214)
        rv_dict.Add(202, 203)
        ' From here through key 222, each key maps to the number one below it; for example, 217
        ' gives 216.
        rv_dict.Add(217, 216)
        rv_dict.Add(218, 217)
        rv_dict.Add(219, 218)
        rv_dict.Add(220, 219)
        rv_dict.Add(221, 220)
        rv_dict.Add(222, 221)
        rv_dict.Add(14, 15)
        ' Every key from here to the end of the table maps to 255.
        rv_dict.Add(13, 255)
        rv_dict.Add(65, 255)
        rv_dict.Add(90, 255)
        rv_dict.Add(119, 255)
        rv_dict.Add(158, 255)
        rv_dict.Add(168, 255)
        rv_dict.Add(169, 255)
        rv_dict.Add(170, 255)
        rv_dict.Add(196, 255)
        rv_dict.Add(205, 255)
        rv_dict.Add(214, 255)
        rv_dict.Add(216, 255)
        rv_dict.Add(226, 255)
        rv_dict.Add(215, 255)

        Return rv_dict
    End Function


End Class
