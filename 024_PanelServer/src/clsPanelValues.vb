' Stores and retrieves panel feature values in an ADO recordset whose rows are keyed by a global
' feature id (gfid) and a repeat index, and seeds a few of those ids while setting up a download
' or upload. GetValue and LetValue find the row with ADO Find in two stages, gfid first and then
' index. GetValueFast and LetValueFast reach the same row with one Filter on both columns.
' Set_Shell_Data, Set_ReceiverGroupPhoneNumber and Set_AccountNumber all write through LetValue.
' The station CSID is read from DBStation once and kept in a field for the life of the instance.
Imports System.Runtime.InteropServices

<ProgId("clsPanelValues_NET.clsPanelValues")> Public Class clsPanelValues

    ''' <summary>
    ''' An empty value means the CSID has not been fetched yet; if the station returns an empty
    ''' CSID, DBStation is queried again on every call.
    ''' </summary>
    Dim cached_csid As String 'Station CSID

    Private Function GetStationCSID() As String
        On Error GoTo ErrorHandler
        Dim oStation As DBPanelServerDNET.DBStation

        ' DBStation is created only on a cache miss, and the CSID is stored upper-cased with
        ' UCase, so every later call returns that same casing.
        If cached_csid = "" Then
            oStation = New DBPanelServerDNET.DBStation
            cached_csid = UCase(oStation.CSID)

            oStation = Nothing
        End If

        GetStationCSID = cached_csid

Done:
        Exit Function

ErrorHandler:
        ' Every error is raised again with its original number, source and description, so the
        ' caller sees it unchanged; Err.Raise leaves the routine, so the Resume after it does not
        ' run.
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done

        Resume
    End Function


    Public recPanelvalues As ADODB.Recordset
    Public view As Short

    ' ****************************************************************************************************************************
    '                                                      PUBLIC METHODS
    ' ****************************************************************************************************************************

    ' -------------------------------------------------------------------------------------------------------------------------------
    ' Fast get value
    ' -------------------------------------------------------------------------------------------------------------------------------
    Public Function GetValueFast(ByVal recPanelvalues As ADODB.Recordset, ByVal gfid As Integer, ByVal repeat As Short, ByRef Value As Object) As Object
        Dim value_fld As ADODB.Field

        ' The result is a Boolean returned as Object; False means no row matched, and in that case
        ' Value is left as the caller passed it.
        GetValueFast = False
        ' The field object is taken before filtering; an ADO field reads the current record, so
        ' after the Filter it reads the first matching row.
        value_fld = recPanelvalues.Fields("value")
        With recPanelvalues
            ' For gfid 875 and repeat 1 the filter is "gfid = '875' AND index = '1'". The filter
            ' stays on the recordset after return, so later navigation by any caller sees only
            ' these rows until the filter is replaced.
            .Filter = "gfid = '" & gfid & "' AND index = '" & CInt(repeat) & "'"
            If .EOF Then
                Exit Function
            End If
            ' Joining with "" turns a Null field into an empty string instead of failing.
            Value = "" & value_fld.Value
            GetValueFast = True
        End With
    End Function


    ' -------------------------------------------------------------------------------------------------------------------------------
    ' get value
    ' -------------------------------------------------------------------------------------------------------------------------------
    Public Function GetValue(ByVal recPanelvalues As ADODB.Recordset, ByVal gfid As Integer, ByVal repeat As Short, ByRef Value As Object) As Object
        Dim searchstr As String
        Dim bm

        GetValue = False
        With recPanelvalues
            .MoveFirst()
            If Not .EOF Then
                searchstr = "gfid=" & gfid
                ' Find scans forward from the first row for the first row with this gfid; EOF
                ' means the gfid is absent.
                .Find(searchstr)
                If .EOF Then
                    Exit Function
                End If

                ' A repeat of 1 or less takes the first gfid row as found and never checks its
                ' index.
                If repeat > 1 Then
                    ' ADO Find accepts a single criterion only, so the gfid row's bookmark becomes
                    ' the start of a second search on index. Rows before the first gfid match are
                    ' never examined.
                    bm = .Bookmark
                    searchstr = "index=" & CInt(repeat)
                    .MoveFirst()
                    .Find(searchstr, , , bm)
                    ' Each row with the wanted index is tested for the gfid, and Find with skip 1
                    ' moves past the current row. For gfid 390 and repeat 3, the search goes from
                    ' the first gfid-390 row to the first later row with index 3 and gfid 390.
                    Do While Not .EOF
                        If .Fields("gfid").Value = gfid Then Exit Do
                        .Find(searchstr, 1)
                    Loop
                    ' EOF here means no row at or after the first gfid match has both the gfid and
                    ' the index.
                    If .EOF Then
                        Exit Function
                    End If

                    Value = "" & .Fields("value").Value
                    GetValue = True
                Else
                    Value = "" & .Fields("value").Value
                    GetValue = True
                End If
            End If
        End With
    End Function

    ' -------------------------------------------------------------------------------------------------------------------------------
    ' fast let value
    ' -------------------------------------------------------------------------------------------------------------------------------
    Public Function LetValueFast(ByRef recPanelvalues As ADODB.Recordset, ByVal gfid As Integer, ByVal repeat As Short, ByVal Value As Object) As Object
        Dim value_fld As ADODB.Field

        LetValueFast = False
        value_fld = recPanelvalues.Fields("value")

        With recPanelvalues
            ' Same two-column filter as GetValueFast, so the assignment below lands on the first
            ' row matching gfid and index, and the filter stays applied afterwards.
            .Filter = "gfid = '" & gfid & "' AND index = '" & CInt(repeat) & "'"
            If .EOF Then
                Exit Function
            End If
            ' The new value goes through the field object, which refers to the filtered current
            ' row.
            value_fld.Value = Value
            LetValueFast = True
        End With
    End Function

    ' -------------------------------------------------------------------------------------------------------------------------------
    ' Let value
    ' -------------------------------------------------------------------------------------------------------------------------------
    Public Function LetValue(ByRef recPanelvalues As ADODB.Recordset, ByVal gfid As Integer, ByVal repeat As Short, ByVal Value As Object) As Object
        Dim searchstr As String
        Dim bm

        LetValue = False
        With recPanelvalues
            .MoveFirst()
            If Not .EOF Then
                searchstr = "gfid=" & gfid
                ' Same two-stage search as GetValue; see the comments there for how rows are
                ' matched and for the repeat-1 case.
                .Find(searchstr)
                If .EOF Then
                    Exit Function
                End If

                If repeat > 1 Then
                    bm = .Bookmark
                    searchstr = "index=" & CInt(repeat)
                    .MoveFirst()
                    .Find(searchstr, , , bm)
                    Do While Not .EOF
                        If .Fields("gfid").Value = gfid Then Exit Do
                        .Find(searchstr, 1)
                    Loop
                    If .EOF Then
                        Exit Function
                    End If

                    ' Only the first row matching both gfid and index is changed.
                    .Fields("value").Value = Value
                    LetValue = True
                Else
                    .Fields("value").Value = Value
                    LetValue = True
                End If
            End If
        End With
    End Function

    '     //
    '     // DOWNLOAD/UPLOAD stuff.
    '     //
    '     // setup from download stuff
    '     // if download took place with different account_number (unlikely)
    Public Sub Set_Shell_Data(ByRef recPanelvalues As ADODB.Recordset, ByRef account_number As String, ByRef default_e2 As Short, ByRef currentView As String)
        ' junk receives the account number currently stored in the recordset, so it can be
        ' compared with the new one.
        Dim junk
        On Error GoTo Error_Resume_Next

        Dim dummy As Short
        Dim station_csid As Object

        dummy = GetValue(recPanelvalues, 875, 1, junk) ' account number
        ' The warning appears only in the UPLOAD view when the stored number, after trailing
        ' spaces are trimmed, differs from the new one. The new number is written below in every
        ' case.
        If currentView = "UPLOAD" And (RTrim(junk) <> account_number) Then
            MsgBox(I18N(28, "The current account number ") & account_number & I18N(29, " is different than the last uploaded account number ") & junk & "." & I18N(30, "  The current account number will be used."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If
        ' The account number is always overwritten; the True or False result of LetValue is
        ' ignored, so a missing row leaves the recordset as it was.
        dummy = LetValue(recPanelvalues, 875, 1, account_number)

        ' default_e2 is a Short, so any nonzero value counts as true and causes the station CSID
        ' to be written to id 401.
        If default_e2 Then
            station_csid = GetStationCSID()
            dummy = LetValue(recPanelvalues, 401, 1, station_csid)
        End If

Error_Renamed:
        Exit Sub
Error_Resume_Next:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Error_Renamed
    End Sub

    ' *****************************************************************************************************************************
    '                                                       PRIVATE METHODS
    ' *****************************************************************************************************************************
    ' Potential problem with min CP version.
    ' ------------------------------------------------------------------------------------------------------------------------------
    ' make new panelvalues
    ' ------------------------------------------------------------------------------------------------------------------------------
    Private Function make_new_PanelValues() As ADODB.Recordset
        ' Builds the gfid, repeat count and UI_value layout and returns it unopened;
        ' get_PanelValues opens it.
        Dim newPanelValues As New ADODB.Recordset

        With newPanelValues
            .Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("repeat count", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("UI_value", ADODB.DataTypeEnum.adBSTR)
        End With

        make_new_PanelValues = newPanelValues
        ' Only the local reference is dropped; the recordset already returned stays alive.
        newPanelValues = Nothing
    End Function

    ' ------------------------------------------------------------------------------------------------------------------------------
    ' get panel values
    ' ------------------------------------------------------------------------------------------------------------------------------
    Public Function get_PanelValues(ByRef PF As Object, ByRef e2_data As String) As ADODB.Recordset
        Dim pf_index As Short
        Dim newPanelValues As ADODB.Recordset

        newPanelValues = make_new_PanelValues()
        With newPanelValues
            .Open()
            ' PF is late-bound and its collection is read from 1 to PFCount. A PFCount of 0 gives
            ' an open, empty recordset.
            For pf_index = 1 To PF.PFCount

                ' Each AddNew and Update pair saves one row per panel feature with its gfid and
                ' repeat count; UI_value is left unset.
                .AddNew()
                .Fields("gfid").Value = PF.Collection_PanelFeatures(pf_index).Global_Feature_ID
                .Fields("repeat count").Value = PF.Collection_PanelFeatures(pf_index).repeat_count
                .Update()
            Next
        End With
        get_PanelValues = newPanelValues
    End Function
    ''' <summary>
    ''' Builds and opens the in-memory gfid, index and value layout that the Get and Let methods
    ''' search; value holds up to 32 wide characters.
    ''' </summary>
    Private Function make_panel_values_recordset() As ADODB.Recordset
        On Error GoTo Error_Renamed

        Dim newPanelValues As ADODB.Recordset = New ADODB.Recordset

        With newPanelValues
            .Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("index", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("value", ADODB.DataTypeEnum.adVarWChar, 32)

            .Open()
        End With

        make_panel_values_recordset = newPanelValues
        newPanelValues = Nothing
Done:
        Exit Function
Error_Renamed:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done

        Resume
    End Function

    ' *****************************************************************************************************************************
    '                                                       PRIVATE METHODS
    ' *****************************************************************************************************************************
    Private Sub Class_Initialize_Renamed()
        ' The localizer and its module must be set up before I18N is called, because the caption
        ' below is translated through them.
        Call InitLocalizer()
        Call SetI8NModule("Shell32", "PanelServer")

        ' DOWNLOAD_CAPTION is used later as the title of the mismatch message box in
        ' Set_Shell_Data.
        DOWNLOAD_CAPTION = I18N(37, "Compass 2.0 Windows Downloader")


    End Sub
    Public Sub New()
        MyBase.New()
        ' Every new instance runs this setup, so the localizer and caption are set again each time
        ' one is created.
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
    End Sub

    Public Function Set_ReceiverGroupPhoneNumber(ByRef recPanelvalues As ADODB.Recordset, ByRef pri_number As String, ByRef sec_number As String)
        On Error GoTo Error_Resume_Next
        Dim dummy As Short

        ' Repeat 1 of ids 390 and 391 is overwritten; missing rows are skipped silently because
        ' the LetValue results are ignored.
        dummy = LetValue(recPanelvalues, 390, 1, pri_number) ' primary receiver phone number
        dummy = LetValue(recPanelvalues, 391, 1, sec_number) ' secondary receiver phone number

error_handler:
        Exit Function
Error_Resume_Next:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume error_handler
    End Function

    Public Function Set_AccountNumber(ByRef recPanelvalues As ADODB.Recordset, ByRef account_number As String)
        On Error GoTo Error_Resume_Next
        Dim dummy As Short

        ' Writes repeat 1 of id 875 as Set_Shell_Data does, but with no comparison and no message;
        ' a missing row leaves the recordset unchanged.
        dummy = LetValue(recPanelvalues, 875, 1, account_number)

error_handler:
        Exit Function
Error_Resume_Next:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume error_handler
    End Function
End Class
