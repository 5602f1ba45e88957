' Builds the customer grid's columns for the form's account, receiver and unattended-download
' views, and converts a local date range into UTC day bounds. truegrid_setup_columns stores the
' requested mode in the shared field p and in mtg_Customer_Mode. It clears and rebuilds the
' DataGridView columns only when the mode changes or the caller passes default_view = -1. Global
' flags (g_IsTemplateID, g_isPAC, bCysavexGeneric, g_IsRENVENOR) pick the column set and captions,
' and every rebuild ends with the same hidden bound columns. ChangeTime stands alone and rewrites
' its two ByRef dates in place.
Imports COMPASSUTILLib
Imports COMMONUTILLib
'**********************************************************************************
' Class Name: FrmCustomer
'----------------------------------------------------------------------------------
' Description: This class provides the user a way to search and view accounts or 
'              Receivers. When run in Account Mode, the user is able to perform the 
'              same tasks that can be done in the Treeview. When run in Receiver 
'              Mode the user can view a list of receiver numbers and account numbers. 
'              If multiple accounts share the same receiver number that also will be
'              displayed.
'----------------------------------------------------------------------------------
' Attribute Name             Type                 Usage
' mtg_Customer_Mode          short                This class has two modes Receiver mode and account mode.
'**********************************************************************************
Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form
#Region "Attribute Section"
    'Private Attributes
    Dim p As Short
#End Region

    ''' <summary>
    ''' Rebuilds the grid's columns for the mode in unattended (1, 2 or 3). The field p keeps the
    ''' mode used by the last rebuild, so calling again with the same mode can leave the grid as it
    ''' is.
    ''' </summary>
    Private Sub truegrid_setup_columns(ByRef tg_customer As DataGridView, ByVal unattended As Short, ByVal default_view As Short)
        On Error GoTo Err_section
        Dim col1 As DataGridViewTextBoxColumn
        Dim gSplitters(), gwidths() As Short
        Dim j, gBumpstart As Short
        Dim ColCounter As Short ' Keeps track of the count of columns in truegrid
        Dim gTotalColumns As Short ' Keeps track of total columns setup
        gBumpstart = 0
        LogTraceInfo(0, "View.exe -> frmCustomer.frm-> truegrid_setup_columns", "Function ENTRY")
        If unattended = 2 Then
            gBumpstart = 2
            ColCounter = -1
        Else
            gBumpstart = unattended - 1
        End If

        ' Both option buttons are only set when not already checked, so they end up checked before
        ' the mode is recorded.
        If _optView_0.Checked <> True Then _optView_0.Checked = True
        If _optView_2.Checked <> True Then _optView_2.Checked = True

        mtg_Customer_Mode = unattended

        ' Switching into mode 1 from any other mode always forces a rebuild by treating
        ' default_view as -1.
        If p <> 1 And unattended = 1 Then
            default_view = -1
        End If

        ' Not on a Short is bitwise, so Not default_view is zero only when default_view is -1. For
        ' 0 or 1 with an unchanged mode this empty branch is taken and the existing columns stay.
        ' Example: p = 2, unattended = 2, default_view = 0 gives Not 0 = -1 and skips the rebuild.
        If (Not default_view) And (unattended = p) Then
            If unattended = 3 Then

            End If
        Else
            p = unattended ' Set current type of form to unattended.  Could be receiver mode, account mode, or trend analysis mode
            ReDim gSplitters(14) ' Allocate space to save indexes of splitters
            ReDim gwidths(14) ' Allocate space to save column widths
            ' Old columns are removed first, or each rebuild would append a second copy of every
            ' column.
            If Not tg_customer.Columns.Count = 0 Then
                tg_customer.Columns.Clear()

            End If

            col1 = New DataGridViewTextBoxColumn


            ' With auto-generation off, binding a data source adds no column per field; only the
            ' columns below show, each matched to its field by DataPropertyName.
            tg_customer.AutoGenerateColumns = False 'Bind Columns Manually
            ' The template layout has its own six visible columns and never uses the mode-2 or
            ' mode-3 additions.
            If g_IsTemplateID Then

                With col1
                    .Visible = True
                    .DataPropertyName = "Business"
                    .Name = "Template ID"
                    ' Each visible column starts at a sixth of the grid width, e.g. a 900-pixel
                    ' grid gives 150 pixels per column.
                    .Width = tg_customer.Width / 6
                End With
                tg_customer.Columns.Add(col1)
                col1 = New DataGridViewTextBoxColumn

                With col1
                    .Visible = True
                    .DataPropertyName = "Date_Time"
                    .Name = "Unattended Time"
                    .HeaderText = I18N(251, "Call Received Time")
                    .DisplayIndex = 2
                    .Width = tg_customer.Width / 6
                End With
                tg_customer.Columns.Add(col1)

                col1 = New DataGridViewTextBoxColumn

                With col1
                    .Visible = True
                    .DataPropertyName = "Account_Created"
                    .Name = "Status"
                    .DisplayIndex = 3
                    .Width = tg_customer.Width / 6
                End With
                tg_customer.Columns.Add(col1)

                col1 = New DataGridViewTextBoxColumn

                With col1
                    .Visible = True
                    .DataPropertyName = "Panel_names"
                    .Name = "Panel Name"
                    .Width = tg_customer.Width / 6
                End With
                tg_customer.Columns.Add(col1)
                col1 = New DataGridViewTextBoxColumn

                With col1
                    .Visible = True
                    .DataPropertyName = "panel_phone"
                    .Name = I18N(159, "Panel Phone")
                    .Width = tg_customer.Width / 6
                End With
                tg_customer.Columns.Add(col1)
                col1 = New DataGridViewTextBoxColumn

                With col1
                    .Visible = True
                    .DataPropertyName = "NetworkDeviceMACAddr"
                    .Name = "NetworkDeviceMACAddr"
                    .Width = tg_customer.Width / 6
                End With
                tg_customer.Columns.Add(col1)
            Else
                ' The standard layout adds nine columns at indices 0 to 8 in a fixed order:
                ' account, last name, first name, zip, business, panel name, panel phone and the
                ' two user fields. Modes 2 and 3 below address these by index, so reordering them
                ' breaks those modes.
                With col1

                    .Visible = True
                    .DataPropertyName = "Rcvr - Acct #"
                    .Name = I18N(157, "Rcvr - Acct #")
                End With

                tg_customer.Columns.Add(col1)

                col1 = New DataGridViewTextBoxColumn
                With col1


                    .Visible = True
                    .DataPropertyName = "last_name"
                    ' Under g_isPAC the same last_name, first_name and Business fields are shown
                    ' with different captions.
                    If g_isPAC Then
                        .Name = "Owner Name"

                    Else
                        .Name = I18N(48, "Last Name")
                    End If
                End With
                tg_customer.Columns.Add(col1)
                col1 = New DataGridViewTextBoxColumn
                With col1

                    .Visible = True
                    .DataPropertyName = "first_name"
                    If g_isPAC Then
                        .Name = "Tenant Name"
                    Else
                        .Name = I18N(49, "First Name")
                    End If
                End With

                tg_customer.Columns.Add(col1)

                col1 = New DataGridViewTextBoxColumn
                With col1
                    .Visible = True
                    .DataPropertyName = "zip"
                    .Name = I18N(57, "Zip Code")
                End With
                tg_customer.Columns.Add(col1)
                col1 = New DataGridViewTextBoxColumn
                With col1


                    .Visible = True
                    .DataPropertyName = "Business"

                    If g_isPAC Then
                        .Name = "24X7 Subscriber ID"
                    Else
                        .Name = I18N(50, "Business")
                    End If

                End With

                tg_customer.Columns.Add(col1)
                col1 = New DataGridViewTextBoxColumn
                With col1
                    .Visible = True
                    .DataPropertyName = "Panel_names"
                    .Name = I18N(158, "Panel Name")
                End With

                tg_customer.Columns.Add(col1)
                col1 = New DataGridViewTextBoxColumn
                With col1


                    .Visible = True
                    .DataPropertyName = "panel_phone"
                    .Name = I18N(159, "Panel Phone")
                End With
                tg_customer.Columns.Add(col1)
                col1 = New DataGridViewTextBoxColumn

                With col1


                    .Visible = True
                    .DataPropertyName = "user_field1"
                    ' The captions of the two user fields come from the form's muser_field1 and
                    ' muser_field2 values rather than fixed text.
                    .Name = muser_field1
                End With

                tg_customer.Columns.Add(col1)

                col1 = New DataGridViewTextBoxColumn

                With col1

                    .Visible = True
                    .DataPropertyName = "user_field2"
                    .Name = muser_field2
                End With


                tg_customer.Columns.Add(col1)
                If unattended = 2 Then
                    ' The count is taken before the date columns are added, so it is 9 here and
                    ' the loop below only moves the nine standard columns.
                    gTotalColumns = tg_customer.Columns.Count
                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = True
                        .DataPropertyName = "Date_Time"
                        .Name = I18N(160, "Unattended Time")
                        .HeaderText = I18N(251, "Call Received Time")
                        ' DisplayIndex 2 puts the call time straight after the first two columns
                        ' on screen, and Account Created goes at 3.
                        .DisplayIndex = 2
                    End With


                    tg_customer.Columns.Add(col1)

                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = True
                        .DataPropertyName = "Account_Created"
                        .Name = I18N(161, "Account Created")
                        .DisplayIndex = 3
                    End With


                    tg_customer.Columns.Add(col1)

                    If bCysavexGeneric = True Then
                        '(CCS) standard change to Equipment column.
                        col1 = New DataGridViewTextBoxColumn
                        With col1
                            .Visible = True
                            .DataPropertyName = "NetworkDeviceMACAddr"
                            .Name = "NetworkDeviceMACAddr"
                        End With
                        tg_customer.Columns.Add(col1)
                    End If


                    '#866004 Changes for Search Criteria Event Search Customer Screen
                    If gCustomer1DataControl <> 0 Then
                    End If

                    ' Columns 1 to 8 are moved to display positions j + 2, e.g. last name to 3 and
                    ' user_field2 to 10. The account column stays first and the two date columns
                    ' stay near the front.
                    For j = 1 To gTotalColumns - 1
                        tg_customer.Columns.Item(j).DisplayIndex = j + 2
                    Next j
                ElseIf unattended = 3 Then
                    ' Mode 3 shows download attempts. The nine standard columns stay at indices 0
                    ' to 8 and the columns added here take indices 9 to 15, plus 16 when
                    ' g_IsRENVENOR.
                    gTotalColumns = 9
                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = False
                        .DataPropertyName = "Last_Upload"
                        .Name = I18N(160, "Unattended Time")
                        .HeaderText = I18N(251, "Call Received Time")
                        ' This hidden column gets DisplayIndex 9 through gTotalColumns. Its index
                        ' 9 is not used in the reordering below.
                        .DisplayIndex = gTotalColumns
                    End With

                    tg_customer.Columns.Add(col1)
                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = True
                        .DataPropertyName = "Start_Date_Time"
                        .Name = I18N(164, "Start DateTime")
                        .DisplayIndex = 10
                    End With

                    tg_customer.Columns.Add(col1)

                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = True
                        .DataPropertyName = "End_Date_Time"
                        .Name = I18N(165, "End DateTime")
                        .DisplayIndex = 11
                    End With

                    tg_customer.Columns.Add(col1)

                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = True
                        .DataPropertyName = "Retry_count"
                        .Name = I18N(166, "Retry count")
                        .DisplayIndex = 12
                    End With

                    tg_customer.Columns.Add(col1)

                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = True
                        .DataPropertyName = "last_Attempt_DateTime"
                        .Name = I18N(167, "Last Attempt")
                        .DisplayIndex = 13
                    End With

                    tg_customer.Columns.Add(col1)

                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = True
                        .DataPropertyName = "users_name"
                        .Name = I18N(168, "Operator")
                        .DisplayIndex = 14
                    End With
                    tg_customer.Columns.Add(col1)

                    col1 = New DataGridViewTextBoxColumn
                    With col1

                        .Visible = True
                        .DataPropertyName = "Communication_Mode"
                        .Name = I18N(169, "Mode Of Communication")
                        .DisplayIndex = 15
                    End With

                    tg_customer.Columns.Add(col1)

                    ' The optional Downloader Version column keeps its DisplayIndex 16 and is not
                    ' part of the hard-coded reordering.
                    If g_IsRENVENOR Then
                        col1 = New DataGridViewTextBoxColumn
                        With col1

                            .Visible = True
                            .DataPropertyName = "Downloader_Version"

                            .Name = "Downloader Version"
                            .DisplayIndex = 16
                        End With

                        tg_customer.Columns.Add(col1)

                    End If

                    ' Column 2, added as the first-name column, is rebound to state2 and renamed
                    ' Status for this mode.
                    tg_customer.Columns.Item(2).Name = "Status"
                    tg_customer.Columns.Item(2).DataPropertyName = "state2"
                    tg_customer.Columns.Item(2).Visible = True
                    ' Fixed display order: 10 Start, 11 End, 2 Status, 13 Last Attempt, 14
                    ' Operator, 15 Mode, 5 Panel Name, 1 last name, 12 Retry count, 3 zip, 4
                    ' business, 6 panel phone. Adding or removing a column before index 15 shifts
                    ' these indices and scrambles the order.
                    tg_customer.Columns.Item(10).DisplayIndex = 1
                    tg_customer.Columns.Item(11).DisplayIndex = 2
                    tg_customer.Columns.Item(2).DisplayIndex = 3
                    tg_customer.Columns.Item(13).DisplayIndex = 4
                    tg_customer.Columns.Item(14).DisplayIndex = 5
                    tg_customer.Columns.Item(15).DisplayIndex = 6
                    tg_customer.Columns.Item(5).DisplayIndex = 7
                    tg_customer.Columns.Item(1).DisplayIndex = 8
                    tg_customer.Columns.Item(12).DisplayIndex = 9
                    tg_customer.Columns.Item(3).DisplayIndex = 10
                    tg_customer.Columns.Item(4).DisplayIndex = 11
                    tg_customer.Columns.Item(6).DisplayIndex = 12

                End If

            End If '----------------------End  Template Id check
            ' Every rebuild, in all modes and both layouts, ends with these hidden columns. They
            ' are still bound, so each row's cells hold these values without showing them.
            col1 = New DataGridViewTextBoxColumn
            With col1

                .Visible = False
                .DataPropertyName = "Account_id"
                .Name = "Account_id"
            End With
            tg_customer.Columns.Add(col1)
            col1 = New DataGridViewTextBoxColumn
            With col1

                .Visible = False
                .DataPropertyName = "panel_ID"
                .Name = "panel_ID"
            End With
            tg_customer.Columns.Add(col1)

            col1 = New DataGridViewTextBoxColumn
            With col1

                .Visible = False
                .DataPropertyName = "Panel_Type_Rev_ID"
                .Name = "Panel_Type_Rev_ID"
            End With
            tg_customer.Columns.Add(col1)
            col1 = New DataGridViewTextBoxColumn
            With col1


                .Visible = False
                .DataPropertyName = "NetworkDeviceMACAddr"
                .Name = "NetworkDeviceMACAddr"
            End With
            tg_customer.Columns.Add(col1)

            col1 = New DataGridViewTextBoxColumn
            With col1


                .Visible = False
                .DataPropertyName = "Unattended_Batch_ID"
                .Name = "Unattended_Batch_ID"
            End With
            tg_customer.Columns.Add(col1)

            col1 = New DataGridViewTextBoxColumn
            With col1
                .Visible = False
                .DataPropertyName = "Last_Download"
                .Name = "Last_Download"
            End With
            tg_customer.Columns.Add(col1)

            col1 = New DataGridViewTextBoxColumn
            With col1
                .Visible = False
                .DataPropertyName = "Last_Upload"
                .Name = "Last_Upload"
            End With
            tg_customer.Columns.Add(col1)
        End If
' This label is reached after a rebuild, after the skip branch and after an error, so auto-sizing
' and the exit trace always run.
Exit_section:
        '#1354 added to set width according to data in columns
        tg_customer.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        LogTraceInfo(0, "View.exe -> frmCustomer.frm-> truegrid_setup_columns", "Function EXIT")
        Exit Sub

' Any error is logged and shown to the user, then control resumes at Exit_section. The grid keeps
' whatever columns were added before the failure.
Err_section:
        LogTraceError(0, "View.exe -> frmCustomer.frm-> truegrid_setup_columns", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "truegrid_setup_columns")
                Resume Exit_section
        End Select
        Resume

    End Sub

    ''' <summary>
    ''' Turns a local date range into UTC bounds covering whole days: Start_date becomes 00:00:01 on
    ''' its date and End_Date becomes 23:59:59 on its date, both shifted by the local UTC offset.
    ''' Both arguments are ByRef, so the caller's variables are overwritten.
    ''' </summary>
    Private Sub ChangeTime(ByRef Start_date As Date, ByRef End_Date As Date)
        ' Clearing the cached culture data makes the formatting, parsing and time zone lookups
        ' below use the system's current settings.
        System.Globalization.CultureInfo.CurrentCulture.ClearCachedData()
        Dim DateParts() As String
        Dim CurrentZone As TimeZone = TimeZone.CurrentTimeZone
        Dim DateText As String
        Dim OffsetParts() As String
        ' Each end of the range is converted with the offset in effect on its own local date.
        Dim OffsetText As String = CurrentZone.GetUtcOffset(Start_date.Date.AddSeconds(1)).ToString()
        ' The offset text is cut to hours and minutes and split on the separator. Example:
        ' "-05:00:00" becomes "-05:00", then "-05.00", then the parts "-05" and "00".
        Dim OffsetHours As String = OffsetText.Substring(0, OffsetText.LastIndexOf(":")).Replace(":", ".")
        OffsetParts = OffsetHours.Split("."c)
        ' The date goes through ToString("d") and back through DateTime.Parse in the same current
        ' culture, so the time-of-day text is attached to the date only.
        ReDim DateParts(3)
        DateParts(0) = Start_date.ToString("d")
        DateParts(1) = "00:00:01 AM"
        DateText = DateParts(0) & " " & DateParts(1)
        ' For a negative offset the hours are subtracted and the minutes added. With "-05" and
        ' "00" this adds 0/60 + 5 = 5 hours, so 00:00:01 local becomes 05:00:01. For "-03" and
        ' "30" it adds 3.5 hours.
        If Double.Parse(OffsetParts(0)) < 0 Then
            Start_date = DateTime.Parse(DateText).AddHours(Double.Parse(OffsetParts(1)) / 60 - Double.Parse(OffsetParts(0)))
        Else
            ' For a zero or positive offset both parts are subtracted. With "05" and "30" this
            ' adds -5.5 hours, and a zero offset leaves the time unchanged.
            Start_date = DateTime.Parse(DateText).AddHours(-(Double.Parse(OffsetParts(1)) / 60 + Double.Parse(OffsetParts(0))))
        End If
        ' The end of the range is rebuilt the same way but pinned to the last second of End_Date's
        ' local day.
        DateParts(2) = End_Date.ToString("d")
        DateParts(3) = "11:59:59 PM"
        DateText = DateParts(2) & " " & DateParts(3)
        ' This offset is read at 23:59:59 on the end date rather than at the start date, so a
        ' range that crosses a daylight-saving change converts each end correctly.
        OffsetText = CurrentZone.GetUtcOffset(DateTime.Parse(DateText)).ToString()
        OffsetHours = OffsetText.Substring(0, OffsetText.LastIndexOf(":")).Replace(":", ".")
        OffsetParts = OffsetHours.Split("."c)
        If Double.Parse(OffsetParts(0)) < 0 Then
            ' Same sign handling as for the start. Example: at offset "-05" and "00", 23:59:59
            ' local becomes 04:59:59 on the next day.
            End_Date = DateTime.Parse(DateText).AddHours(Double.Parse(OffsetParts(1)) / 60 - Double.Parse(OffsetParts(0)))
        Else
            End_Date = DateTime.Parse(DateText).AddHours(-(Double.Parse(OffsetParts(1)) / 60 + Double.Parse(OffsetParts(0))))
        End If
    End Sub

End Class
