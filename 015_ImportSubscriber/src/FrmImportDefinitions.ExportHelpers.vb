' Supports the import definitions form in several ways. It turns the format and delimiter options
' into the shared delimiter string, and pads or cuts values to fixed widths. It checks that
' selected fields have nonzero lengths and that a chosen file name can be opened, and it attaches
' help topics to controls from an XML node. GetReportFormat first calls IsObjectBasedPanel, which
' borrows the shared m_rsFeatures recordset and closes it, then reloads feature choices into that
' same field and matches them against a row of m_rsProducts, which must already be loaded. Most
' functions trap errors with On Error and report through a Short or Boolean result rather than
' raising.
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports CompassStationServer
Imports System.Xml
Imports System.Runtime.InteropServices.Marshal
Imports FIXEDDBCACHELib
Imports FIXEDOSLib
Imports DECODEUTILLib
Imports SystemUtilityDNET
Imports System.Runtime.InteropServices

Partial Friend Class FrmImportDefinitions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values follow the suffixes of the delimiter radio buttons read in FormDelimiter:
    ''' _cmbDelimiter_0 is comma, _1 tab, _2 space, and others stands for the ASCII code text box.
    ''' </summary>
    Private Enum DELIMITER_OPTION
        comma = 0
        tab_chr = 1
        Space_chr = 2
        others = 3
    End Enum

    ''' <summary>
    ''' Values match the suffixes of the three insert buttons, whose handlers below pass 0, 1 or 2
    ''' to BtnInsert_Click.
    ''' </summary>
    Private Enum INSERT
        INSERT_FIELD = 0
        APPEND_FIELD = 1
        ALL_FIELDS = 2
    End Enum

    ''' <summary>
    ''' Sets m_strDelimiter from the form options and returns -1 (True converted to Short), or 0
    ''' when an error is trapped. Format option 2 forces a tab; format option 0 picks comma, space
    ''' or tab, or else the character whose code is typed in TxtAsciiValue. With any other format,
    ''' m_strDelimiter keeps its previous value.
    ''' </summary>
    Private Function FormDelimiter() As Short

        On Error GoTo FormDelimiter_Error
        FormDelimiter = 0
        If _optFormat_2.Checked = True Then            'Formats cases
            m_strDelimiter = vbTab
        ElseIf _optFormat_0.Checked = True Then
            If _cmbDelimiter_0.Checked = True Then     'Delimiter cases
                m_strDelimiter = ","
            ElseIf _cmbDelimiter_2.Checked = True Then
                m_strDelimiter = " "
            ElseIf _cmbDelimiter_1.Checked = True Then
                m_strDelimiter = vbTab
            Else
                ' Non-numeric text, or a code outside 0 to 255 such as 300, leaves the delimiter
                ' unchanged and the function still returns -1; a value too big for Short, such as
                ' 70000, overflows in CShort and the handler returns 0.
                If IsNumeric(TxtAsciiValue.Text) = True Then
                    Dim lAsciiValue As Short
                    lAsciiValue = CShort(TxtAsciiValue.Text)
                    If lAsciiValue >= 0 And lAsciiValue <= 255 Then
                        m_strDelimiter = Chr(CInt(TxtAsciiValue.Text))
                    End If
                End If
            End If
        End If
        FormDelimiter = True

        Exit Function
FormDelimiter_Error:

    End Function

    ''' <summary>
    ''' Returns strInput forced to exactly lFldLength characters: "ABCDEF" with 4 gives "ABCD" and
    ''' "ABC" with 5 gives "ABC  ". A length of zero or less returns Nothing. The ByRef length is
    ''' read but not changed.
    ''' </summary>
    Private Function FixedLengthString(ByVal strInput As String, ByRef lFldLength As Integer) As Object
        On Error GoTo FixedLengthString_Error

        FixedLengthString = Nothing

        If lFldLength <= 0 Then Exit Function

        Dim lStrLen As Integer
        ' Check the length of the input string
        lStrLen = Len(strInput)

        If lStrLen > lFldLength Then
            ' If string is longer than field length, truncate it
            strInput = Mid(strInput, 1, lFldLength)
        Else
            ' If the string is shorter, right pad it with blanks
            strInput = strInput & Space(lFldLength - lStrLen)
        End If

        FixedLengthString = strInput

        Exit Function
FixedLengthString_Error:

    End Function

    ''' <summary>
    ''' Reads the DBProvider value under the shell registry key and returns it as a number, or 0
    ''' when it is missing or not numeric.
    ''' </summary>
    Private Function GetOdbc() As Short
        On Error GoTo GetOdbc_Error
        GetOdbc = 0
        Dim objReg As New CRegistry
        objReg.key = "Software\Honeywell\COMPASS\Shell"
        Dim strTemp As String
        strTemp = objReg.GetValue("DBProvider")
        If IsNumeric(strTemp) = True Then
            GetOdbc = CInt(strTemp)
        End If
' The error label is also reached on the normal path, so the registry object is released whether
' or not the read failed.
GetOdbc_Error:
        objReg = Nothing
        Exit Function
    End Function

    'Returns "Reporting Format" i.e. choices applicable to the panel level/system
    Private Function GetReportFormat(ByRef lAccountId As Integer, ByRef lPaneltypeRevId As Integer) As String
        ' Returns the entry of the panel's Choices list whose id equals the first byte of the
        ' account's global feature; for example, Choices "1:A;2:B" with byte 2 gives "2:B".
        ' Returns empty when no product row, choice row or entry matches, and a localized "not
        ' available" text when an error is trapped.
        Dim feature_data() As Byte
        Dim strExpression, strFind, strProducts As String
        Dim lPhFeatureId As Integer
        Dim PanelFamily, PanelName, lNewPhLen As Integer
        Dim lGlobalFeatureId As Integer
        Dim strTemp As String
        On Error GoTo GetReportFormat_Error

        GetReportFormat = vbNullString

        ' The decoder is created on first use and kept in the form field for later calls.
        If m_objDecodeUtil Is Nothing Then
            m_objDecodeUtil = New DecodeClass
            If m_objDecodeUtil Is Nothing Then Exit Function
        End If


        ' IsObjectBasedPanel chooses which global feature holds the default choice. On its normal
        ' path it also closes and clears m_rsFeatures, so the check below finds it Nothing and
        ' reloads the choices.
        If IsObjectBasedPanel(lPaneltypeRevId) = True Then
            lGlobalFeatureId = 6742
            feature_data = m_objDecodeUtil.GetGlobalFeature(lAccountId, 6742)
        Else
            lGlobalFeatureId = 392
            feature_data = m_objDecodeUtil.GetGlobalFeature(lAccountId, 392)
        End If      'GlobalFeature 392 has default choice of lPhFeatureId

        ' When the decoder returns no array, lPhFeatureId stays 0 and is looked up as id 0.
        If ArrayEmpty(feature_data) <> True Then
            lPhFeatureId = CInt(feature_data(0))
        End If

        If m_rsFeatures Is Nothing Then
            If m_objFixedApp Is Nothing Then
                m_objFixedApp = New ApplicationClass
                If m_objFixedApp Is Nothing Then Exit Function
            End If
            ' One query loads the choice rows for all four global features, so the filters below
            ' can pick among them without another database call.
            strFind = "SELECT * from feature_choices where global_feature_id IN (392,930,945,6742)"
            m_objFixedApp.Execute(strFind, m_rsFeatures)
            If m_rsFeatures Is Nothing Then Exit Function
            If m_rsFeatures.RecordCount <= 0 Then Exit Function
        End If

        If m_rsProducts Is Nothing Then Exit Function
        strExpression = "panel_type_rev_id=" & lPaneltypeRevId


        ' Find searches forward from the current row, so MoveFirst is needed to reach a matching
        ' row that lies before the current position.
        m_rsProducts.MoveFirst()
        m_rsProducts.Find(strExpression)
        If m_rsProducts.EOF Then Exit Function
        ' A family or name id that is not numeric stays 0 and is still put into the filters below.
        If IsNumeric(m_rsProducts.Fields(FLDFamilyId).Value) Then
            PanelFamily = m_rsProducts.Fields(FLDFamilyId).Value
        End If
        If IsNumeric(m_rsProducts.Fields(FLDNameId).Value) Then
            PanelName = m_rsProducts.Fields(FLDNameId).Value
        End If
        ' The filters are tried from most to least specific: exact revision, then family and name,
        ' then family alone, each on the global feature read above. The first non-empty match
        ' supplies Choices.
        strExpression = "global_feature_id=" & lGlobalFeatureId & " AND panel_type_rev_id=" & lPaneltypeRevId & " AND panel_family_id=" & PanelFamily & " AND panel_name_id=" & PanelName
        ' The filter stays set on the shared m_rsFeatures after this method returns.
        m_rsFeatures.Filter = strExpression
        If m_rsFeatures.RecordCount <= 0 Then
            strExpression = "global_feature_id=" & lGlobalFeatureId & " AND panel_family_id=" & PanelFamily & " AND panel_name_id=" & PanelName
            m_rsFeatures.Filter = strExpression
            If m_rsFeatures.RecordCount <= 0 Then
                strExpression = "global_feature_id=" & lGlobalFeatureId & " AND panel_family_id=" & PanelFamily
                m_rsFeatures.Filter = strExpression
                If m_rsFeatures.RecordCount <= 0 Then Exit Function
            End If
        End If
        strProducts = CStr(m_rsFeatures.Fields("Choices").Value)
        ' Prefixing ";" lets the first entry match like the others and shifts the index by one, so
        ' it lands on the entry's first character in strProducts: ";2:" in ";1:A;2:B" is found at
        ' 5, the position of "2" in "1:A;2:B". The colon stops id 2 from matching an entry such as
        ' "21:".
        lNewPhLen = InStr(1, ";" & strProducts, ";" & CStr(lPhFeatureId) & ":")
        If lNewPhLen > 0 Then
            ' The entry ends at the next semicolon or, for the last entry, at the end of the
            ' string; the example gives Mid("1:A;2:B", 5, 3) = "2:B", with the id and colon
            ' included.
            Dim lSemicolon As Integer = InStr(lNewPhLen, strProducts, ";")
            If lSemicolon <= 0 Then
                lSemicolon = Len(strProducts) + 1
            End If
            strTemp = Mid(strProducts, lNewPhLen, lSemicolon - lNewPhLen)

        End If
        GetReportFormat = strTemp
        Exit Function
GetReportFormat_Error:
        Return Internationalization.I18N(CStr(127), "Reporting format not available")
    End Function
    ''' <summary>
    ''' Returns -1 when UBound raises, as for an array never assigned, and 0 otherwise; -1 equals
    ''' True, which is how the caller tests it. A zero-length array has UBound -1 without raising,
    ''' so it counts as not empty.
    ''' </summary>
    Private Function ArrayEmpty(ByRef strArr() As Byte) As Short
        On Error GoTo ArrayEmpty_Error

        Dim lUp As Short
        lUp = UBound(strArr)
        ArrayEmpty = 0
        Exit Function
ArrayEmpty_Error:
        Return -1
    End Function

    'This function parses through the selected fields list and verifies each fields length
    'In case a zero length is found anywhere - false is returned
    Private Function GetNonZeroFields() As Short
        On Error GoTo GetNonZeroFields_Error
        Dim strValue As String
        Dim lBrace As Integer
        Dim lEndBrace As Integer
        Dim lLen As Short
        ' Starts at -1, which is kept when every entry has a nonzero bracketed length such as
        ' "Name [10]"; an empty list also returns -1.
        GetNonZeroFields = -1

        Dim i As Integer
        For i = 0 To LstSelectedFields.Items.Count - 1
            lLen = 0 : lBrace = 0 : lEndBrace = 0
            strValue = CStr(VB6.GetItemString(LstSelectedFields, i))
            ' An entry without "[" or without a later "]" keeps lLen at 0 and fails the check the
            ' same way as "[0]".
            lBrace = InStr(strValue, "[")
            If lBrace <> 0 Then
                lEndBrace = InStr(lBrace + 1, strValue, "]")
                If lEndBrace <> 0 Then
                    Dim strLngth As String   'SCR 31774 : added "If-else" block
                    strLngth = Mid(strValue, lBrace + 1, lEndBrace - lBrace - 1)
                    ' Non-numeric text between the brackets, such as "[abc]", counts as
                    ' DEFAULT_FIELD_LENGTH; a number too large for Short overflows CShort and the
                    ' handler returns 0.
                    If IsNumeric(strLngth) Then
                        lLen = CShort(strLngth)
                    Else
                        lLen = DEFAULT_FIELD_LENGTH
                    End If
                End If
            End If
            If lLen = 0 Then
                GetNonZeroFields = 0
                Exit Function
            End If
        Next i
        Exit Function
GetNonZeroFields_Error:
        GetNonZeroFields = 0
    End Function
    'This function is used to check if a Selected file name is valid
    'bIsBadFileName returns True if filename is in wrong format
    Private Function IsBadFileName(ByRef strFileName As String) As Boolean
        On Error GoTo IsBadFileName_Error

        Dim iFileHandle As Integer
        iFileHandle = FreeFile()
        ' Opening for Append creates the file if needed without truncating it, and Kill deletes it
        ' only when it did not exist before the check. Any error, such as a bad path or no
        ' access, reports the name as bad.
        Dim bExisted As Boolean = System.IO.File.Exists(strFileName)
        FileOpen(iFileHandle, strFileName, OpenMode.Append)
        FileClose(iFileHandle)
        If Not bExisted Then Kill(strFileName)
        IsBadFileName = False
        Exit Function
IsBadFileName_Error:

        Dim lErrNum As Integer
        lErrNum = Err.Number

        If lErrNum = Err.Number Then
            IsBadFileName = True
            Exit Function
        End If

        MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "IsBadFileName")

    End Function

    Private Sub lblFieldLength_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblFieldLength.Click

    End Sub

    ''' <summary>
    ''' Each insert button forwards its own suffix, the same number as the matching INSERT value.
    ''' </summary>
    Private Sub _btnInsert_1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnInsert_1.Click
        BtnInsert_Click(1)
    End Sub

    Private Sub _btnInsert_0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnInsert_0.Click
        BtnInsert_Click(0)
    End Sub
    Private Sub _btnInsert_2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnInsert_2.Click
        BtnInsert_Click(2)
    End Sub

    ''' <summary>
    ''' Returns True when the UI feature rows loaded for id 40002 include one for lPaneltypeRevId.
    ''' It uses m_rsFeatures as scratch: any recordset already held there is closed first, and the
    ''' field is cleared again before a normal return, so callers must reload their own data
    ''' afterwards.
    ''' </summary>
    Private Function IsObjectBasedPanel(ByVal lPaneltypeRevId As Long) As Boolean
        Dim lErr As Integer
        Dim rs As ADODB.Recordset
        Dim objUIFeature As UIFeatureData

        On Error GoTo IsObjectBasedPanel_Error
        rs = New Recordset
        global_Renamed.LogTraceInfo(0, "IsObjectBasedPanel", "entered ")
        If Not m_rsFeatures Is Nothing Then
            m_rsFeatures.Close()
            m_rsFeatures = Nothing

        End If
        If m_rsFeatures Is Nothing Then
            If m_objFixedApp Is Nothing Then
                m_objFixedApp = New ApplicationClass
                If m_objFixedApp Is Nothing Then Exit Function
            End If
            objUIFeature = New UIFeatureDataClass
            If Not (objUIFeature Is Nothing) Then
                objUIFeature.GetUIFeatureRSOnUIFeatureId(CStr(40002), m_rsFeatures)
                objUIFeature = Nothing
            End If
            ' Under the filter, RecordCount counts only the rows for this revision, so any match
            ' makes the panel object based.
            m_rsFeatures.Filter = "PanelTypeRevId = " & lPaneltypeRevId
            If m_rsFeatures Is Nothing Then
                IsObjectBasedPanel = False
            End If
            If m_rsFeatures.RecordCount <= 0 Then
                IsObjectBasedPanel = False
            Else
                IsObjectBasedPanel = True
            End If
        End If
        If Not m_rsFeatures Is Nothing Then
            m_rsFeatures.Close()
            m_rsFeatures = Nothing
        End If
        global_Renamed.LogTraceInfo(0, "IsObjectBasedPanel", "exit ")

        Exit Function
IsObjectBasedPanel_Error:

        lErr = Err.Number

        ' lErr was just read from Err.Number, so every trapped error takes this branch and reports
        ' an object-based panel; m_rsFeatures may then still hold the loaded recordset.
        If lErr = Err.Number Then
            IsObjectBasedPanel = True
            Exit Function
        End If

        MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "IsBadFileName")

    End Function

#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    ''' <summary>
    ''' Walks the control tree recursively: a control with children is only descended into, and each
    ''' leaf is looked up by Name among the Control children of parentFormNode. A leaf gets its
    ''' HelpTopicID attribute as a topic-id help keyword; leaves without a node or attribute keep
    ''' their current help settings.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As XmlNode, ByVal ctrl As Windows.Forms.Control)
        For i As Integer = 0 To ctrl.Controls.Count - 1 Step 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else

                Dim aNode As XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If (aNode Is Nothing) Then
                    Continue For
                End If
                Dim attribvalue As String = If(aNode.Attributes("HelpTopicID") Is Nothing, Nothing, aNode.Attributes("HelpTopicID").Value)
                If (attribvalue Is Nothing) Then Continue For
                Me.HelpProvider1.SetHelpKeyword(ctrl.Controls(i), attribvalue)
                Me.HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same walk as ApplyHelpID, but every leaf with a matching node gets topic "2", whatever its
    ''' HelpTopicID attribute holds.
    ''' </summary>
    Private Sub ApplyHelpIDExport(ByVal parentFormNode As XmlNode, ByVal ctrl As Windows.Forms.Control)
        For i As Integer = 0 To ctrl.Controls.Count - 1 Step 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpIDExport(parentFormNode, ctrl.Controls(i))
            Else
                Dim aNode As XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If (aNode Is Nothing) Then
                    Continue For
                End If
                Dim attribvalue As String = "2"
                If (attribvalue Is Nothing) Then Continue For
                Me.HelpProvider1.SetHelpKeyword(ctrl.Controls(i), attribvalue)
                Me.HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Button2 routes to the up-down control's down handler and Button1 to its up handler.
    ''' </summary>
    Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
        UpDown1_DownClick()
    End Sub

    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        UpDown1_UpClick()
    End Sub
End Class
