' Shows and edits the daylight saving time defaults (start and end month, start and end week) kept
' under the INI section "New Daylight Saving Time Defaults". On load, the form fills the four
' combo boxes and then calls GetKeyData once per key. GetKeyData reads the value, falls back to
' the 16-bit lookup, checks the range, writes the result back and hands it to the form as a combo
' index. The shared flag gdstupdateini decides whether the Update or the OK button is shown.
' Closing the form through its button or its close event clears the flag, and an accepted Update
' clears it too.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class Frmdst
    Inherits System.Windows.Forms.Form
    Dim load_action As Short

    ''' <summary>
    ''' Creates a new clsIniFile for every write and passes the section, key and value straight
    ''' through, so no INI object is kept between calls.
    ''' </summary>
    Private Sub ini_write(ByVal section As String, ByVal key As String, ByVal stringvalue As Object)
        Dim iniobj As SystemUtilityDNET.clsIniFile

        iniobj = New SystemUtilityDNET.clsIniFile
        iniobj.ini_write(section, key, stringvalue)

    End Sub

    ''' <summary>
    ''' The inifile argument only chooses between the two lookups. Its value is never passed on.
    ''' </summary>
    Private Function ini_get(ByVal section As String, ByVal key As String, ByVal default_Renamed As String, Optional ByRef inifile As String = "download32.ini") As String
        On Error GoTo L1
        Dim itemp As Integer
        Dim kstr As String
        Dim iniobj As SystemUtilityDNET.clsIniFile

        kstr = New String(Chr(0), 255)
        iniobj = New SystemUtilityDNET.clsIniFile

        ' Only the exact text "download.ini" routes to ini_get_16, which GetKeyData uses as its
        ' fallback. Any other name, including the default, uses ini_get.
        If inifile = "download.ini" Then ini_get = iniobj.ini_get_16(section, key, default_Renamed) Else ini_get = iniobj.ini_get(section, key, default_Renamed)

L0:
        Exit Function
' After the message box, the function returns without a value. GetKeyData then sees neither "NA"
' nor a number, so it falls back to its default.
L1:
        Select Case Err.Number
            Case Else
                UTILITY.pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16, "ini_get", 1)
        End Select
        Resume L0
    End Function

    ''' <summary>
    ''' Clearing gdstupdateini means the next time the form opens it shows OK instead of Update,
    ''' unless the caller sets the flag again.
    ''' </summary>
    Private Sub btnclose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnclose.Click

        gdstupdateini = False
        load_action = 97
        Me.Close()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Each value saved is the combo's SelectedIndex, not the number stored in its item. So index 0
    ''' means N/A, and "March" is saved as 3 even though its item holds 2.
    ''' </summary>
    Private Sub btnupdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnupdate.Click
        On Error GoTo L1
        Dim itemp As Short

        ' itemp starts at 0, so when no combo is on N/A, the Cancel check below cannot fire.
        If _Cmbdstmonth_0.SelectedIndex = 0 Or _Cmbdstmonth_1.SelectedIndex = 0 Or _Cmbdstweek_0.SelectedIndex = 0 Or _Cmbdstweek_1.SelectedIndex = 0 Then
            itemp = MsgBox("Selecting no value will make DST feature not applicable for this account.", MsgBoxStyle.OkCancel)
        End If
        If itemp = MsgBoxResult.Cancel Then Exit Sub
        Dim ndata As String
        ndata = ""

        ' When gdstupdateini is False nothing is written, which matches the Update button being
        ' hidden in that mode.
        If gdstupdateini Then
            itemp = MsgBox("You are about to update the download32.ini file with the above selected defaults." & Chr(13) & "User should restart Compass for the new DST defaults changes to take effect." & Chr(13) & "Do you wish to continue? " & Chr(13), MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION)
            If itemp = MsgBoxResult.Ok Then
                ' A combo with no selection (-1) leaves its key untouched, so the INI keeps its
                ' earlier value for that key.
                If _Cmbdstmonth_0.SelectedIndex <> -1 Then
                    ndata = CStr(_Cmbdstmonth_0.SelectedIndex)
                    ini_write("New Daylight Saving Time Defaults", "Start Month", ndata)
                End If
                ndata = ""
                If _Cmbdstmonth_1.SelectedIndex <> -1 Then
                    ndata = CStr(_Cmbdstmonth_1.SelectedIndex)
                    ini_write("New Daylight Saving Time Defaults", "End Month", ndata)
                End If
                ndata = ""
                If _Cmbdstweek_0.SelectedIndex <> -1 Then
                    ndata = CStr(_Cmbdstweek_0.SelectedIndex)
                    ini_write("New Daylight Saving Time Defaults", "Start Weekend", ndata)
                End If
                ndata = ""
                If _Cmbdstweek_1.SelectedIndex <> -1 Then
                    ndata = CStr(_Cmbdstweek_1.SelectedIndex)
                    ini_write("New Daylight Saving Time Defaults", "End Weekend", ndata)
                End If
                ' The flag is cleared only after all four writes, and then the form closes.
                gdstupdateini = False
                Me.Close()
            Else
                ' Declining leaves the form open and still in update mode.
                gdstupdateini = True
            End If
        End If
L0:
        Exit Sub
L1:
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "btnupdate_Click")
        End Select
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Returns a combo index as text in dst. Every path writes the final value back under keyName,
    ''' so after form load each key exists in the primary lookup. The accepted range is 0 to
    ''' dstUpperLimit, which matches the item count of the combo box.
    ''' </summary>
    Private Sub GetKeyData(ByRef dst As String, ByVal keyName As String, ByVal dstUpperLimit As Short, ByVal defaultValue As String)
        On Error GoTo L1
        Dim dstCtr As Integer

        ' "NA" acts as the marker for a missing key, so a stored literal "NA" is also treated as
        ' missing.
        dst = ini_get("New Daylight Saving Time Defaults", keyName, "NA")
        If Trim(dst) = "NA" Then
            dst = ini_get("New Daylight Saving Time Defaults", keyName, "NA", "download.ini") 'get from download.ini for backward compatibility purposes
            If Trim(dst) <> "NA" Then
                If IsNumeric(dst) Then
                    ' For example, a stored Start Month of "15" falls outside 0 to 12 and is
                    ' replaced by "3". A value of "5" is kept and written back unchanged.
                    Select Case CInt(dst)
                        Case 0 To dstUpperLimit
                            ini_write("New Daylight Saving Time Defaults", keyName, dst)
                        Case Else
                            dst = defaultValue
                            ini_write("New Daylight Saving Time Defaults", keyName, dst)
                    End Select
                Else
                    dst = defaultValue
                    ini_write("New Daylight Saving Time Defaults", keyName, dst)
                End If
            Else
                dst = defaultValue
                ini_write("New Daylight Saving Time Defaults", keyName, dst)
            End If
        Else
            ' A value that is not numeric, such as "abc", is replaced by defaultValue and
            ' rewritten.
            If IsNumeric(dst) Then
                Select Case CInt(dst)
                    Case 0 To dstUpperLimit
                        ini_write("New Daylight Saving Time Defaults", keyName, dst)
                    Case Else
                        dst = defaultValue
                        ini_write("New Daylight Saving Time Defaults", keyName, dst)
                End Select
            Else
                dst = defaultValue
                ini_write("New Daylight Saving Time Defaults", keyName, dst)
            End If
        End If
L0:
        Exit Sub
' If an error is raised, for example by CInt on a numeric string too large for Integer, dst keeps
' whatever was last assigned.
L1:
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "FRMDST - GetKeyData")
        End Select
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Resume L0
    End Sub

    ''' <summary>
    ''' The combo lists must be filled before GetKeyData runs. Each returned value is used directly
    ''' as a SelectedIndex, so the item counts (13 months, 8 weeks) must cover the upper limits 12
    ''' and 7.
    ''' </summary>
    Private Sub Frmdst_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo L1
        Dim dstCtr, itemp As Short
        Dim dst As String
        centerform(Me)

        'Fill-up the start month and end months of DST

        _Cmbdstmonth_0.Items.Clear()
        _Cmbdstmonth_1.Items.Clear()

        ' N/A occupies index 0, which shifts every month so that January is index 1 and December
        ' is index 12.
        _Cmbdstmonth_0.Items.Add("N/A")
        _Cmbdstmonth_1.Items.Add("N/A")
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("January", 0))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("February", 1))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("March", 2))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("April", 3))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("May", 4))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("June", 5))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("July", 6))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("August", 7))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("September", 8))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("October", 9))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("November", 10))
        _Cmbdstmonth_0.Items.Add(New VB6.ListBoxItem("December", 11))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("January", 0))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("February", 1))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("March", 2))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("April", 3))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("May", 4))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("June", 5))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("July", 6))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("August", 7))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("September", 8))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("October", 9))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("November", 10))
        _Cmbdstmonth_1.Items.Add(New VB6.ListBoxItem("December", 11))

        'Fill-up the start weekend and end weekends of DST
        For itemp = 0 To 1
            Cmbdstweek(itemp).Items.Clear()
            ' Week indexes run from 0 for N/A up to 7 for "Third From Last", so they match the
            ' upper limit of 7 passed below.
            Cmbdstweek(itemp).Items.Add(New VB6.ListBoxItem("N/A", 0))
            Cmbdstweek(itemp).Items.Add(New VB6.ListBoxItem("First", 1))
            Cmbdstweek(itemp).Items.Add(New VB6.ListBoxItem("Second", 2))
            Cmbdstweek(itemp).Items.Add(New VB6.ListBoxItem("Third", 3))
            Cmbdstweek(itemp).Items.Add(New VB6.ListBoxItem("Fourth", 4))
            Cmbdstweek(itemp).Items.Add(New VB6.ListBoxItem("Last", 5))
            Cmbdstweek(itemp).Items.Add(New VB6.ListBoxItem("Second From Last", 6))
            Cmbdstweek(itemp).Items.Add(New VB6.ListBoxItem("Third From Last", 7))
        Next itemp

        dst = ""

        ' The defaults resolve to combo entries: "3" is March, "11" is November, "2" is Second and
        ' "1" is First. dst is reused, and each call overwrites it before it is read.
        GetKeyData(dst, "Start Month", 12, "3")
        ' CShort fails if GetKeyData left a non-numeric value after an error. That jumps to the
        ' handler of this method, which skips any keys not yet loaded.
        _Cmbdstmonth_0.SelectedIndex = CShort(dst)

        GetKeyData(dst, "End Month", 12, "11")
        _Cmbdstmonth_1.SelectedIndex = CShort(dst)

        GetKeyData(dst, "Start Weekend", 7, "2")
        _Cmbdstweek_0.SelectedIndex = CShort(dst)

        GetKeyData(dst, "End Weekend", 7, "1")
        _Cmbdstweek_1.SelectedIndex = CShort(dst)

        load_action = 97
        ' gdstupdateini is set outside this form. When it is True, the form is in edit mode and
        ' only Update is offered.
        If gdstupdateini Then
            Btnok.Visible = False
            btnupdate.Visible = True
        Else
            btnupdate.Visible = False
            Btnok.Visible = True
        End If
L0:
        Exit Sub
L1:
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "FRMDST - Form_Load")
        End Select
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Clears gdstupdateini whichever way the form is closed, so update mode lasts for one showing
    ''' only.
    ''' </summary>
    Private Sub Frmdst_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        gdstupdateini = False
        Me.Close()
    End Sub

End Class
