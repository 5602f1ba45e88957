' Builds the station settings form when it opens and releases its objects when it closes. Loading
' runs in a fixed order: it sets up help and localized strings, lays out the form by active
' company codes, reads the station record and the corporate record from mobjStation, then fills
' the CSID lists, checkboxes and tooltips. Button enabling depends on list contents, so the lists
' are filled before the buttons are set. form_loading stays true for the whole load and is cleared
' at LoadExit, which both the normal path and the LoadErr handler reach.
Option Compare Text
Option Strict Off
Option Explicit On

Imports SystemUtilityDNET.clsIniFile

Partial Friend Class frmStation
  Inherits System.Windows.Forms.Form

  Private Sub frmStation_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    ' Any untrapped error jumps to LoadErr, which shows the message and resumes at LoadExit, so
    ' form_loading is still reset.
    On Error GoTo LoadErr
    Dim lActiveCompanies As String
    Dim lNameOnBuilding As String
    Dim lNameOnPremise As String
    Dim cursid As String
    Dim lsig As String
    Dim sCurrentcsid(7) As String
    Dim sCurrentcsidCorp(7) As String
    Dim lCust_class As String
    Dim i As Short
    Dim lic_unattended_modes As String
    Dim i_lic_unattended_modes As Short
    Dim inow_write_csid_on_download As Short

    ' Init helpviewer
    Call HelpViewer.HelpViewer_Initialize()
    Call HelpViewer.GenerateHelpIds(Me, 0)
    Call HelpViewer.SubClassingControlsKeyDown(Me)

    ' Init the domain and module to be used for the I8N function calls
    Call Internationalization.InitLocalizer()
    Call Internationalization.SetI8NModule("Shell32", "GUIStation")
    Call Internationalization.LoadInitStrings(Me, False)

    '***Generation of the beginning of Help ID's for each OCX
    Dim inifile As SystemUtilityDNET.clsIniFile = New SystemUtilityDNET.clsIniFile
    ' The third argument is the fallback directory when the ini has no help path, and both the
    ' .chm and the XML are looked up under it.
    Dim HelpDirectory As String = inifile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
    Me.HelpProvider1.HelpNamespace = HelpDirectory & "\Compass20Help.chm"

    'load in current XML document; a missing or unreadable file skips only the help setup
    On Error Resume Next
    xmlDoc.Load(HelpDirectory & "\compass2Help.xml")
    On Error GoTo LoadErr

    'Get the Parent ID
    Dim xnodeFormID As Xml.XmlNode
    ' The XPath matches the ParentForm element whose Name attribute equals this form's Name, and
    ' returns Nothing when there is none.
    xnodeFormID = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
    If xnodeFormID Is Nothing Then
      ' A missing help entry skips only the help setup; the station data still loads.
      GoTo HelpDone
    End If

    Dim ParentID As String
    ' A ParentForm element without a HelpTopicID attribute gives Nothing here, which also skips
    ' the help setup below.
    ParentID = If(xnodeFormID.Attributes("HelpTopicID") Is Nothing, Nothing, xnodeFormID.Attributes("HelpTopicID").Value)
    If ParentID Is Nothing Then
      GoTo HelpDone
    End If
    Call HelpProvider1.SetHelpKeyword(Me, ParentID)
    Call HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
    ApplyHelpID(CType(xnodeFormID, System.Xml.XmlElement), Me)
HelpDone:

    ' sNA is both the placeholder shown in empty CSID slots and the value every later comparison
    ' checks against, so both use the same localized text.
    sNA = I18N(84, "N/A")
    sEdit = I18N(68, "Edit")
    ' The label for the empty class depends on g_IsPAC, and the same flag decides at the
    ' AddRemoveNone call whether that entry is added.
    If g_IsPAC Then
      strNone = I18N(114, "Unassigned")
    Else
      strNone = I18N(85, "None")
    End If

    ' Need software name for detecting dial outs
    station.DOWNLOAD_CAPTION = I18N(35, "Compass 2.0 Windows Downloader")
    station.MY_CAPTION = I18N(35, "Compass 2.0 Windows Downloader")

    ' Load Caption
    Label3.Text = I18N(112, "Current Customer Class")

    ' Use a global bln to set the visibility of the Dev window
    Dim blnDevelop As Boolean = mobjSession.Develop

    ' Set before any control is filled, so everything the load changes below happens while the
    ' flag is true.
    form_loading = True

    If mobjGUI Is Nothing Then
      mobjGUI = New GUIUtility.clsGUIUtils
    End If

    'centre the form
    mobjGUI.centerform(Me)

    'Set location of form and location object on the form. Needs repositioning for certain companies
    lActiveCompanies = get_active_companies()

    ' Wrapping the list in commas matches only a whole code. For example, "95,106" becomes
    ' ",95,106,", which contains ",106,", while "1106" does not.
    If InStr("," & lActiveCompanies & ",", ",106,", CompareMethod.Text) Then
      VSEcaption.Visible = False
      cmdok.Location = New System.Drawing.Point(311, 315)
      cmdcancel.Location = New System.Drawing.Point(399, 315)
      Me.Height = 400
    End If
    ' Company 95 widens the form to show the corporate CSID list and sets Corp320p1, which later
    ' decides whether that list is filled.
    If InStr("," & lActiveCompanies & ",", ",95,", CompareMethod.Text) Then
      VseCorpCSID.Visible = True
      Me.Width = 853
      Corp320p1 = True
    Else
      Me.Width = 557
      VseCorpCSID.Visible = False
      Corp320p1 = False
      'set vseCSID width = vseCSID.Width - VseCorpCSID.Width
      vseCSID.Width = vseCSID.Width - VseCorpCSID.Width
    End If

    'Load Class
    Load_Class(0)

    If Not g_IsPAC Then
      'Include the None class in the lstclass Control
      AddRemoveNone()
    End If

    'Get CSIDs from detail recordset
    mRecStation = New ADODB.Recordset
    ' The Recordset created on the line above is replaced by whatever Detail returns, so the
    ' Nothing check below applies to that result.
    mRecStation = mobjStation.Detail()

    If Not mRecStation Is Nothing Then
      ' With no current record, all locals stay empty, so the text boxes are cleared and both
      ' checkboxes come out unchecked.
      If Not mRecStation.EOF And Not mRecStation.BOF Then
        ' Prefixing "" turns a DBNull field into an empty string instead of raising an error.
        cursid = "" & mRecStation.Fields("CSID").Value

        'Get current alternative CSIDs
        For i = 2 To 7
          ' Alternates CSID2 to CSID7 are read, but only slots 2 to 5 are shown in the list below.
          sCurrentcsid(i) = "" & mRecStation.Fields("CSID" & i).Value
        Next i

        lNameOnBuilding = "" & mRecStation.Fields("user_field1_caption").Value
        lNameOnPremise = "" & mRecStation.Fields("user_field2_caption").Value
        lsig = "" & mRecStation.Fields("long_dist_access").Value
        lCust_class = "" & mRecStation.Fields("long_dist_carrier").Value
        If Not IsDBNull(mRecStation.Fields("allow_unattended_modes").Value) Then
          mAllow_unattended_modes = mRecStation.Fields("allow_unattended_modes").Value
        End If
        If Not IsDBNull(mRecStation.Fields("write_csid_on_download").Value) Then
          inow_write_csid_on_download = mRecStation.Fields("write_csid_on_download").Value
        End If
      End If
    End If

    'Display appropriate values
    txtcsid.Text = cursid
    txtfield1.Text = lNameOnBuilding
    txtfield2.Text = lNameOnPremise

    ' Any nonzero stored value checks the box, and zero or a missing value leaves it unchecked.
    chkCSID.Checked = Not (inow_write_csid_on_download = False)
    ' Bit 1 controls unsolicited and bit 2 controls unattended. For example, a value of 3 gives 3
    ' And 1 = 1, then CBool gives True, CShort gives -1 and Abs gives 1 (Checked). A value of 2
    ' gives 0, which is Unchecked.
    chkUnsolicited.CheckState = System.Math.Abs(CShort(CBool(mAllow_unattended_modes And &H1)))
    chkUnattended.CheckState = System.Math.Abs(CShort(CBool(mAllow_unattended_modes And &H2)))

    lic_unattended_modes = "1"
    If IsNumeric(lic_unattended_modes) And Len(lic_unattended_modes) <= 2 Then
      ' Tracing "1": it is numeric and one character long, so it converts to 1.
      i_lic_unattended_modes = lic_unattended_modes

      ' Not is bitwise on Short, and Not 1 = -2, which is still true. Normalizing any nonzero
      ' value to -1 makes Not give 0, so the test below works.
      If i_lic_unattended_modes Then
        i_lic_unattended_modes = -1
      End If
    Else
      i_lic_unattended_modes = -1
    End If

    'Do not display chkUnattended if unattended is not licensed:
    If Not i_lic_unattended_modes Then
      chkUnattended.CheckState = System.Windows.Forms.CheckState.Unchecked
      chkUnattended.Visible = False
    End If

    ' When mAllow_unattended_modes_not_in_database is true, both checkboxes and their frame are
    ' shown but cannot be changed.
    chkUnsolicited.Enabled = Not mAllow_unattended_modes_not_in_database
    chkUnattended.Enabled = Not mAllow_unattended_modes_not_in_database
    vseUnattended.Enabled = Not mAllow_unattended_modes_not_in_database

    TxtLongDistAccess.Text = lsig

    ' The carrier box always shows "811" and is read-only; lCust_class is read above but not
    ' displayed.
    TxtLongDistCarrier.Text = "811"
    TxtLongDistCarrier.Enabled = False

    '//
    '// Show CSID Listing
    '//
    lstCSID.Tag = I18N(108, "Alternate CSIDs")
    lstCSID.Items.Clear()

    ' Every slot from 2 to 5 adds exactly one item, with sNA standing in for an empty slot, so the
    ' list always holds four entries.
    For i = 2 To 5
      If Len(sCurrentcsid(i)) Then
        lstCSID.Items.Add(sCurrentcsid(i))
      Else
        lstCSID.Items.Add(sNA)
      End If
    Next i

    If lstCSID.Items.Count Then
      lstCSID.SelectedIndex = 0
    End If
    _cmdAddCSID_0.Enabled = True ' cmdAddCSID(0)
    ' The delete button starts enabled only when the fourth slot holds a real CSID; the
    ' selected-item checks further down can override this.
    If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCSID, lstCSID.Items.Count - 1) <> sNA Then
      _cmdAddCSID_2.Enabled = True ' cmdAddCSID(2)
    Else
      _cmdAddCSID_2.Enabled = False ' cmdAddCSID(2)
    End If

    ' Toggle Redial Button on VSE caption based on License
    If mobjSession.LocalOptions.VartecIsActive Or blnDevelop Then
      VSERedialer.Visible = True
    Else
      VSERedialer.Visible = False
    End If

    ' Toggle CSID note on VSE
    If mobjSession.LocalOptions.VartecIsActive Or mobjSession.LocalOptions.DRAREREXIsActive Or blnDevelop Then
      lblCSID_note.Visible = True
      lblCSID_asterisk.Visible = True
    Else
      lblCSID_note.Visible = False
      lblCSID_asterisk.Visible = False
    End If

    ' Call Display Mode to highlight a button on the VSE selecter
    Call Display_Mode()

    ' Each Tag gets the localized help text appended between pipe delimiters, after whatever the
    ' designer already put there.
    chkUnattended.Tag = chkUnattended.Tag & "|" & I18N(86, "Allow operators to turn on Panel initiated Unattended mode") & "|"
    chkUnsolicited.Tag = chkUnsolicited.Tag & "|" & I18N(87, "Allow operators to schedule unattended commands for a specific account") & "|"
    lstclass.Tag = lstclass.Tag & "|" & I18N(88, "Add or Edit a type of class that a customer can belong to.  To change Classes click on the Detail button on the Customer Screen.") & "|"
    cmdAddClass.Tag = cmdAddClass.Tag & "|" & I18N(89, "Enables addition of a new class.") & "|"
    cmdEditClass.Tag = cmdEditClass.Tag & "|" & I18N(90, "Select to edit the current class.") & "|"
    cmdDeleteClass.Tag = cmdDeleteClass.Tag & "|" & I18N(91, "Select to delete current class.") & "|"
    txtcsid.Tag = txtcsid.Tag & "|" & I18N(92, "Enter an eight digit downloader Computer Station ID (CSID) code.") & "|"
    chkCSID.Tag = chkCSID.Tag & "|" & I18N(93, "Always download the station CSID whenever a panel is downloaded to.") & "|"
    lstCSID.Tag = lstCSID.Tag & "|" & I18N(94, "Alternative CSIDs to try for panels which can accept multiple CSID attempts.") & "|"
    txtfield1.Tag = txtfield1.Tag & "|" & I18N(95, "Enter a valid name for user defined field 1.") & "|"
    txtfield2.Tag = txtfield2.Tag & "|" & I18N(96, "Enter a valid name for user defined field 2.") & "|"
    TxtLongDistAccess.Tag = TxtLongDistAccess.Tag & "|" & I18N(97, "Enter your calling area's number to request long distance service.") & "|"
    TxtLongDistCarrier.Tag = TxtLongDistCarrier.Tag & "|" & I18N(98, "Enter your long distance provider's code.|")
    _cmdAddCSID_0.Tag = _cmdAddCSID_0.Tag & "|" & I18N(99, "Enables the addition of an alternative Computer Station ID (CSID).") & "|"
    _cmdAddCSID_1.Tag = _cmdAddCSID_1.Tag & "|" & I18N(100, "Edit the current alternative Computer Station ID (CSID).") & "|"
    _cmdAddCSID_2.Tag = _cmdAddCSID_2.Tag & "|" & I18N(101, "Delete the current alternative Computer Station ID (CSID).") & "|"
    cmdok.Tag = cmdok.Tag & "|" & I18N(103, "Save changes to CSID, class and user defined fields and close Station Data form.") & "|"
    cmdcancel.Tag = cmdcancel.Tag & "|" & I18N(104, "Cancel changes to CSID, class and user defined fields and close Station Data form.") & "|"

    ' A filled last slot means all four alternates are in use, so adding is disabled; otherwise
    ' adding stays enabled.
    If lstCSID.Items(lstCSID.Items.Count - 1) <> sNA Then
      _cmdAddCSID_0.Enabled = False
    Else
      _cmdAddCSID_0.Enabled = True
    End If

    ' Set autosize for the captions in control arrays
    VSEcaption.AutoSize = True
    VSERedialer.AutoSize = True
    VSEclass.AutoSize = True
    vseForm.AutoSize = True

    'Fill in Customer Class ListBox
    If lstclass.Items.Count > 0 Then
      lstclass.SelectedIndex = 0
    End If

    '//
    '// Set Text Fields
    '//
    If lstCSID.Text = sNA Then
      _cmdAddCSID_2.Enabled = False
      txtCSIDn.Text = ""
    Else
      _cmdAddCSID_2.Enabled = True
    End If

    ' The selected item, if real, is copied into txtCSIDn and enables edit and delete. The edit
    ' button is disabled only while its caption reads sEdit.
    If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCSID, lstCSID.SelectedIndex) <> sNA Then
      txtCSIDn.Text = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCSID, lstCSID.SelectedIndex)
      _cmdAddCSID_1.Enabled = True
      _cmdAddCSID_2.Enabled = True
    Else
      If _cmdAddCSID_1.Text = sEdit Then
        _cmdAddCSID_1.Enabled = False
      End If
      _cmdAddCSID_2.Enabled = False
    End If

    '//
    '// Show CSID Listing Corp
    '//
    mRecStationCorp = New ADODB.Recordset
    ' The corporate record is read whether or not the corporate list is visible, so the
    ' add-station fallback below can still run.
    mRecStationCorp = mobjStation.Detail_Corp()

    If Not mRecStationCorp Is Nothing Then
      If Not mRecStationCorp.EOF And Not mRecStationCorp.BOF Then
        'Get current alternative CSIDs
        For i = 2 To 7
          sCurrentcsidCorp(i) = "" & mRecStationCorp.Fields("CSID" & i).Value
        Next i
      Else
        ' This shouldn't happen anymore
        ' At this point we don't have a record; lets add one
        ' Could still be an ini problem or just a problem in the ODBC info
        ' Information could not be added to the database because the connection to the
        ' remote database could not be made. #709
        ' Check for SR - 05-45824
        ' Our newly added query-AddNewStation does everything the code in error was doing
        ' plus it checks first for pre-existing record. If no record is
        ' found it will add one. Now no iniFile, no auto-add-dialer, no manual add station
        ' will be necessary if you can see this form and want to enter corp csid information
        ' Resolves SR -05-45824
        i = mobjStation.AddNewStation()
        ' A zero result leaves the corporate list empty and also skips all the tooltips, because
        ' control jumps straight to LoadExit.
        If i = 0 Then
          GoTo LoadExit
        End If

        ' The new record is read with no EOF check, so any error from it goes through LoadErr.
        mRecStationCorp = mobjStation.Detail_Corp()
        For i = 2 To 7
          sCurrentcsidCorp(i) = "" & mRecStationCorp.Fields("CSID" & i).Value
        Next i
      End If
    End If

    ' Corp320p1 was set from company 95 above. Without it, the corporate values are read but not
    ' shown.
    If Corp320p1 Then
      ' Then redisplay
      '//
      '// Refresh list control
      '//
      lstCorpCSID.Items.Clear()

      ' The corporate list follows the same rules as the station list: four slots, empty ones
      ' shown as sNA, and the first one selected.
      For i = 2 To 5
        If Len(sCurrentcsidCorp(i)) Then
          lstCorpCSID.Items.Add(sCurrentcsidCorp(i))
        Else
          lstCorpCSID.Items.Add(sNA)
        End If
      Next i

      If lstCorpCSID.Items.Count Then
        lstCorpCSID.SelectedIndex = 0
      End If
      _cmdAddCSID_3.Enabled = True ' cmdAddCSID(3)
      ' Buttons 3 to 5 act on the corporate list the way buttons 0 to 2 act on the station list,
      ' but the add button here stays enabled even when all slots are full.
      If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCorpCSID, lstCorpCSID.Items.Count - 1) <> sNA Then
        _cmdAddCSID_5.Enabled = True ' cmdAddCSID(5)
      Else
        _cmdAddCSID_5.Enabled = False ' cmdAddCSID(5)
      End If

      _cmdAddCSID_3.Tag = _cmdAddCSID_3.Tag & "|" & I18N(40, "Enables the addition of an alternative Computer Station ID (CSID).") & "|"
      _cmdAddCSID_4.Tag = _cmdAddCSID_4.Tag & "|" & I18N(41, "Edit the current alternative Computer Station ID (CSID).") & "|"
      _cmdAddCSID_5.Tag = _cmdAddCSID_5.Tag & "|" & I18N(42, "Delete the current alternative Computer Station ID (CSID).") & "|"

      '//
      '// Set Text Fields
      '//
      If lstCorpCSID.Text = sNA Then
        _cmdAddCSID_5.Enabled = False
        txtCorpCSIDn.Text = ""
      Else
        _cmdAddCSID_5.Enabled = True
      End If

      If Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCorpCSID, lstCorpCSID.SelectedIndex) <> sNA Then
        txtCorpCSIDn.Text = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(lstCorpCSID, lstCorpCSID.SelectedIndex)
        _cmdAddCSID_4.Enabled = True
        _cmdAddCSID_5.Enabled = True
      Else
        If _cmdAddCSID_4.Text = sEdit Then
          _cmdAddCSID_4.Enabled = False
        End If
        _cmdAddCSID_5.Enabled = False
      End If
    End If

    'INSERT TOOLTIPS FOR EACH ITEM
    ToolTip1 = New System.Windows.Forms.ToolTip
    ' These tooltips use string keys, while the Tag texts above use numeric keys, so each has its
    ' own localized entries.
    ToolTip1.SetToolTip(lstclass, I18N("frmStation.lstclass.Tooltip", "Add or Edit a type of class tat a customer can belong to. To change Classes click on the Detail button on the Customer Screen."))
    ToolTip1.SetToolTip(txtclass, I18N("frmStation.txtclass.Tooltip", "Enter a new Class Description."))
    ToolTip1.SetToolTip(cmdAddClass, I18N("frmStation.cmdAddClass.Tooltip", "Enables addition of a new class"))
    ToolTip1.SetToolTip(cmdEditClass, I18N("frmStation.cmdEditClass.Tooltip", "Select ot edit the current class."))
    ToolTip1.SetToolTip(cmdDeleteClass, I18N("frmStation.cmdDeleteClass.Tooltip", "Select to delete current class."))
    ToolTip1.SetToolTip(chkUnattended, I18N("frmStation.chkUnattended.Tooltip", "Allow operators to turn on Panel initiated Unattended mode"))
    ToolTip1.SetToolTip(chkUnsolicited, I18N("frmStation.chkUnsolicited.Tooltip", "Allow operators to schedule unattended commands to a specific account"))
    ' The default text includes the field caption read from the record, which is empty when there
    ' is no station record.
    ToolTip1.SetToolTip(txtfield1, I18N("frmStation.txtfield1.Tooltip", "Enter a valid name for " & lNameOnBuilding & "."))
    ToolTip1.SetToolTip(txtfield2, I18N("frmStation.txtfield2.Tooltip", "Enter a valid name for " & lNameOnPremise & "."))
    ToolTip1.SetToolTip(txtcsid, I18N("frmStation.txtcsid.Tooltip", "Enter an eight digit downloader Computer Station ID (CSID) code."))
    ToolTip1.SetToolTip(chkCSID, I18N("frmStation.chkCSID.Tooltip", "Always download the station CSID whenever a panel is downloaded to."))
    ToolTip1.SetToolTip(lstCSID, I18N("frmStation.lstCSID.Tooltip", "Alternative CSIDs to try for panels which can accept multiple CSID attempts."))
    ToolTip1.SetToolTip(_cmdAddCSID_0, I18N("frmStation._cmdAddCSID_0.Tooltip", "Enables the addition of an alternative Computer Station ID (CSID)."))
    ToolTip1.SetToolTip(_cmdAddCSID_1, I18N("frmStation._cmdAddCSID_1.Tooltip", "Edit the current alternative Computer Station ID (CSID)."))
    ToolTip1.SetToolTip(_cmdAddCSID_2, I18N("frmStation._cmdAddCSID_2.Tooltip", "Delete the current alternative Computer Station ID (CSID)."))
    ToolTip1.SetToolTip(cmdok, I18N("frmStation.cmdok.Tooltip", "Save changes to CSID, class and user defined fields and close Station Data form."))
    ToolTip1.SetToolTip(cmdcancel, I18N("frmStation.cmdcancel.Tooltip", "Cancel changes to CSID, class and user defined fields and close Station Data form."))

' Both the normal path and the error path end here, so form_loading is always cleared before the
' sub exits.
LoadExit:

    form_loading = False
    Exit Sub
LoadErr:
    Select Case Err.Number
      Case Else
        ' Every error number takes this branch: the message is shown with this routine's name, and
        ' loading stops at LoadExit.
        Call station.DisplayErrorMsg(Err.Number, Err.Description, "frmStation.Form_Load")
        Resume LoadExit
    End Select
    Resume
  End Sub
  ''' <summary>
  ''' Shuts down the help viewer, drops the form's references to the station object, the GUI helper,
  ''' the error handler and both recordsets, then disposes the form.
  ''' </summary>
  Private Sub frmStation_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    HelpViewer.HelpViewer_ShutDown()
    If Not mobjStation Is Nothing Then
      mobjStation = Nothing
    End If
    If Not mobjGUI Is Nothing Then
      mobjGUI = Nothing
    End If
    If Not mobjErrorhandler Is Nothing Then
      mobjErrorhandler = Nothing
    End If
    If Not mRecStation Is Nothing Then
      mRecStation = Nothing
    End If
    If Not mRecStationCorp Is Nothing Then
      mRecStationCorp = Nothing
    End If
    Me.Dispose()

  End Sub
End Class
