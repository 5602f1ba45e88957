' Prints a customer detail page laid out from the form's current controls, and also holds the
' database and help helpers and the digit-only key handlers of the same form. Printing first calls
' GetReadConnectionString so that gStrFixedRead is filled, then calls GetFixedRecords to look up
' the panel name for the selected revision, and then draws fixed boxes and labels. ApplyHelpID and
' ApplyHelpIDDetail walk the control tree and attach help topics to leaf controls from an XML
' node. When g_IsPAC is set, the KeyDown and KeyPress handlers limit txtUDF1 and txtUDF2 to
' digits, both for typed keys and for Ctrl+V pastes.
Option Strict Off
Option Explicit On

Imports GUISubscriberTools.SubscriberDetail
Imports GUISubscriberTools.Common

Partial Friend Class frmCustomerAdd
    Inherits System.Windows.Forms.Form

    Private Structure DeviceIP_Structure
        Dim IPAddrDisplay1 As String
        Dim IPAddrDisplay2 As String
        Dim IPAddrDisplay3 As String
        Dim IPAddrDisplay4 As String
    End Structure
    'SD_PORT #107

    Enum ITEM
        ''' <summary>
        ''' CB_PANELNAME takes the next value, 2.
        ''' </summary>
        CB_REVISION = 1
        CB_PANELNAME
    End Enum
    Enum EVENTTYPE
        ''' <summary>
        ''' The members are numbered 0 to 3 in order, so SEL_CHANGE is 3.
        ''' </summary>
        KEY_DOWN = 0
        KEY_PRESS
        KEY_UP
        SEL_CHANGE
    End Enum

    'SD_PORT #107 
    Private Sub Customer_PrintInformation(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Handles one PrintPage event by drawing the whole page from the live form state, so
        ' hidden controls and empty text print as they stand.
        Const HEADER_FONT_SIZE As Short = 10
        Const DATA_FONT_SIZE As Short = 8

        Dim fontHeader As Font
        Dim fontData As Font
        Dim g As Graphics
        Dim pen2Black As Pen
        Dim penWhite As Pen
        Dim brushBlack As Brush
        Dim brushGrey As Brush
        Dim strPanelType As String

        ' Sizes are divided by 0.72 so the scaled output comes back to the nominal size: 10 / 0.72
        ' ≈ 13.89 font points, and 13.89 × 0.72 = 10 printed points.
        fontHeader = New Font("Arial", HEADER_FONT_SIZE / 0.72F, FontStyle.Bold)
        fontData = New Font("Arial", DATA_FONT_SIZE / 0.72F)
        g = e.Graphics
        ' The page is laid out in hundredths of an inch: points scaled by 0.72, since Mono places text at its
        ' coordinates read as points whatever the page unit (a value fell below the box it is clipped to). The
        ' fonts are sized up to match.
        g.PageUnit = GraphicsUnit.Point
        ' With one unit equal to 0.72 point, 100 units make 72 points, which is one inch, so the
        ' 800-unit-wide boxes span 8 inches.
        g.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
        pen2Black = New Pen(Color.Black, 2)
        ' Although its name suggests white, this is a thin black 1-unit pen, and it outlines every
        ' field box.
        penWhite = New Pen(Color.Black, 1)
        brushBlack = Brushes.Black
        brushGrey = Brushes.LightGray
        strPanelType = ""

        ' The following Try-Catch block was added to fix TFS 17279.
        Try
            ' This call must come before GetFixedRecords, which returns Nothing while
            ' gStrFixedRead is still empty.
            GetReadConnectionString()

            ' The nested select maps the control's panel_type_rev_id to a panel_name_id and then
            ' to its name.
            RSPanel_Name = GetFixedRecords(("select panel_name from panel_names where panel_name_id in ( Select panel_name_id  from panel_type_revision where Panel_Type_Rev_Id = " & ctlPanelsList1.panel_type_rev_id & ")"))

            ' If there is no row or the name is DB null, strPanelType stays empty and the Panel
            ' box prints blank.
            If Not RSPanel_Name.EOF AndAlso Not IsDBNull(RSPanel_Name.Fields("panel_Name").Value) Then
                strPanelType = RSPanel_Name.Fields("panel_Name").Value
            End If

            ' A grey title bar 20 units high runs across the top, and the form caption is printed
            ' on it.
            g.FillRectangle(brushGrey, 5, 0, 800, 20)
            g.DrawString(Me.Text.ToUpper().ToString, fontHeader, brushBlack, 300, 0)

            'Customer details rectangle
            g.DrawRectangle(pen2Black, 5, 30, 800, 250)
            ' Redrawing a stretch of the top border in white leaves a gap from x 270 to 450, and
            ' the section title drawn at y 20 sits in that gap.
            Using penGap As New Pen(Color.White, 2)
                g.DrawLine(penGap, 270, 30, 450, 30)
            End Using
            g.DrawString(Label9.Text.ToUpper().ToString, fontHeader, brushBlack, 300, 20)
            g.DrawRectangle(pen2Black, 5, 300, 800, 300)
            Using penGap As New Pen(Color.White, 2)
                g.DrawLine(penGap, 270, 300, 450, 300)
            End Using
            g.DrawString(Label2.Text.ToUpper().ToString, fontHeader, brushBlack, 350, 290)
            ' The footer at y 1000 lands 10 inches down the page, with the receiver and account
            ' pair on its right.
            e.Graphics.DrawString("- Customer Detail Page -", fontHeader, brushBlack, 350, 1000)
            e.Graphics.DrawString(txtReceiver.Text.ToString & " - " & txtAccount.Text.ToString, fontHeader, brushBlack, 650, 1000)

            g.DrawString(Label10.Text.ToString, fontHeader, brushBlack, 10, 33) 'Rec 
            ' Each field repeats one pattern: the caption at row y, a box 23 units lower and 22
            ' high, and the value drawn into a rectangle 1 unit inside the box top, so long text
            ' wraps and is clipped to the box.
            g.DrawRectangle(penWhite, 10, 56, 163, 22)
            g.DrawString(txtReceiver.Text.ToString, fontData, brushBlack, New RectangleF(10, 57, 163, 22))

            g.DrawString(Label11.Text.ToString, fontHeader, brushBlack, 214, 33) 'Acc #
            g.DrawRectangle(penWhite, 214, 56, 163, 22)
            g.DrawString(txtAccount.Text.ToString, fontData, brushBlack, New RectangleF(214, 57, 163, 22))

            g.DrawString(Label23.Text.ToString, fontHeader, brushBlack, 402, 33) 'Ls Name
            g.DrawRectangle(penWhite, 402, 56, 163, 22)
            g.DrawString(txtLastName.Text.ToString, fontData, brushBlack, New RectangleF(402, 57, 163, 22))

            g.DrawString(Label24.Text.ToString, fontHeader, brushBlack, 598, 33) 'Fs Name
            g.DrawRectangle(penWhite, 598, 56, 163, 22)
            g.DrawString(txtfirstName.Text.ToString, fontData, brushBlack, New RectangleF(598, 57, 163, 22))


            g.DrawString(Label12.Text.ToString, fontHeader, brushBlack, 10, 81) 'Phone
            g.DrawRectangle(penWhite, 10, 104, 363, 22)
            g.DrawString(txtBusiness.Text.ToString, fontData, brushBlack, New RectangleF(10, 105, 363, 22))

            g.DrawString(Label21.Text.ToString, fontHeader, brushBlack, 402, 81) 'mobile
            g.DrawRectangle(penWhite, 402, 104, 163, 22)
            g.DrawString(txtVoicePhone.Text.ToString, fontData, brushBlack, New RectangleF(402, 105, 163, 22))

            ' The fax caption and the fax box check visibility separately, so either one can print
            ' without the other.
            If (Label22.Visible = True) Then    'Fax
                g.DrawString(Label22.Text.ToString, fontHeader, brushBlack, 598, 81)
            End If
            If (txtFax.Visible = True) Then
                g.DrawRectangle(penWhite, 598, 104, 163, 22)
                g.DrawString(txtFax.Text.ToString, fontData, brushBlack, New RectangleF(598, 105, 163, 22))
            End If


            g.DrawString(Label13.Text.ToString, fontHeader, brushBlack, 10, 129) 'Address 1
            g.DrawRectangle(penWhite, 10, 152, 363, 22)
            g.DrawString(txtAddr1.Text.ToString, fontData, brushBlack, New RectangleF(10, 153, 363, 22))

            g.DrawString(Label20.Text.ToString, fontHeader, brushBlack, 402, 129) 'Address 2
            g.DrawRectangle(penWhite, 402, 152, 363, 22)
            g.DrawString(txtAddr2.Text.ToString, fontData, brushBlack, New RectangleF(402, 153, 363, 22))

            g.DrawString(Label14.Text.ToString, fontHeader, brushBlack, 10, 177) 'City
            g.DrawRectangle(penWhite, 10, 200, 163, 22)
            g.DrawString(txtCity.Text.ToString, fontData, brushBlack, New RectangleF(10, 201, 163, 22))

            g.DrawString(Label16.Text.ToString, fontHeader, brushBlack, 214, 177) 'State
            g.DrawRectangle(penWhite, 214, 200, 163, 22)
            g.DrawString(txtState.Text.ToString, fontData, brushBlack, New RectangleF(214, 201, 163, 22))

            g.DrawString(Label18.Text.ToString, fontHeader, brushBlack, 402, 177) 'Zipcode
            g.DrawRectangle(penWhite, 402, 200, 163, 22)
            g.DrawString(txtZip.Text.ToString, fontData, brushBlack, New RectangleF(402, 201, 163, 22))

            ' The zip extension gets a box in the fourth column with no caption of its own.
            If (txtZip_Ext.Visible = True) Then
                g.DrawRectangle(penWhite, 598, 200, 163, 22)
                g.DrawString(txtZip_Ext.Text.ToString, fontData, brushBlack, New RectangleF(598, 201, 163, 22))
            End If
            g.DrawString(Label15.Text.ToString, fontHeader, brushBlack, 10, 225) 'Udefined ALpha Field
            g.DrawRectangle(penWhite, 10, 248, 363, 22)
            g.DrawString(txtUDF1.Text.ToString, fontData, brushBlack, New RectangleF(10, 249, 363, 22))


            g.DrawString(Label17.Text.ToString, fontHeader, brushBlack, 402, 225) 'Undefined numeric fieldl
            g.DrawRectangle(penWhite, 402, 248, 363, 22)
            g.DrawString(txtUDF2.Text.ToString, fontData, brushBlack, New RectangleF(402, 249, 363, 22))

            ' Unlike the other captions, the Panel and Revision captions are literal strings, not
            ' label texts.
            g.DrawString("Panel", fontHeader, brushBlack, 10, 338) 'Panel
            g.DrawRectangle(penWhite, 10, 361, 363, 22)
            g.DrawString(strPanelType.ToString, fontData, brushBlack, New RectangleF(10, 362, 363, 22))

            g.DrawString("Revision", fontHeader, brushBlack, 402, 338) 'Panel revision
            g.DrawRectangle(penWhite, 402, 361, 363, 22)
            g.DrawString(ctlPanelsList1.Panel_rev_text.ToString, fontData, brushBlack, New RectangleF(402, 362, 363, 22))


            g.DrawString(Label3.Text.ToString, fontHeader, brushBlack, 10, 386) 'Clas
            g.DrawRectangle(penWhite, 10, 409, 363, 22)
            g.DrawString(cmbclass.Text.ToString, fontData, brushBlack, New RectangleF(10, 410, 363, 22))

            If (Label4.Visible = True) Then   'Phone#
                g.DrawString(Label4.Text.ToString, fontHeader, brushBlack, 402, 386)
                g.DrawRectangle(penWhite, 402, 409, 363, 22)
                g.DrawString(txtpanelphone.Text.ToString, fontData, brushBlack, New RectangleF(402, 410, 363, 22))
            End If

            g.DrawString(Label5.Text.ToString, fontHeader, brushBlack, 10, 434) 'Callerid#
            g.DrawRectangle(penWhite, 10, 457, 363, 22)
            g.DrawString(txtCallerID.Text.ToString, fontData, brushBlack, New RectangleF(10, 458, 363, 22))

            g.DrawString("EEProm", fontHeader, brushBlack, 402, 434) 'EEprome
            g.DrawRectangle(penWhite, 402, 457, 363, 22)
            ' Removes the word from the control text before printing, so "EEProm 1.2" prints as "
            ' 1.2". The Firmware box below does the same with "Firmware".
            g.DrawString(txtEEProm.Text.Replace("EEProm", "").ToString, fontData, brushBlack, New RectangleF(402, 458, 363, 22))

            g.DrawString("Firmware", fontHeader, brushBlack, 402, 482) 'Firmware
            g.DrawRectangle(penWhite, 402, 505, 363, 22)
            g.DrawString(txtFirmware.Text.Replace("Firmware", "").ToString, fontData, brushBlack, New RectangleF(402, 506, 363, 22))

            ' The MAC caption and its box print only when the combo is visible, and the combo text
            ' and the text box are joined with a space.
            If (cmbMACAddr.Visible = True) Then
                g.DrawString(Networkmacaddress.Text.ToString, fontHeader, brushBlack, 10, 530)
                g.DrawRectangle(penWhite, 10, 553, 700, 22)
                g.DrawString(cmbMACAddr.Text.ToString & " " & txtMACAddr.Text.ToString, fontData, brushBlack, New RectangleF(10, 554, 700, 22))
            End If

            If (cmbgroup.Visible = True) Then
                g.DrawString(Label7.Text.ToString, fontHeader, brushBlack, 10, 482) 'Group
                g.DrawRectangle(penWhite, 10, 505, 363, 22)
                ' This value is drawn at a point instead of a rectangle, so it neither wraps nor
                ' clips to its box.
                g.DrawString(cmbgroup.Text.ToString, fontData, brushBlack, 10, 506)
            End If

            g.DrawString(Label8.Text.ToUpper().ToString, fontHeader, brushBlack, 350, 630) 'notes
            ' The notes rectangle is 750 by 500 units, so the text wraps across 7.5 inches and is
            ' cut off below y 1160.
            g.DrawString(txtNotes.Text.ToString, fontData, brushBlack, New RectangleF(20, 660, 750, 500))

        Catch ex As Exception
            ' Any exception, including a failed lookup, stops the drawing at that point and shows
            ' only the message, so the page prints partly drawn.
            MessageBox.Show(ex.Message, "Information")
        Finally
            ' Fonts and the two created pens are disposed on every path. The brushes come from the
            ' shared Brushes set and are not disposed here.
            fontHeader.Dispose()
            fontData.Dispose()
            pen2Black.Dispose()
            penWhite.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs a query against the database named by gStrFixedRead and returns the recordset
    ''' positioned on its first row, or Nothing.
    ''' </summary>
    Public Function GetFixedRecords(ByRef strSQL As String) As ADODB.Recordset
        Dim pRS As ADODB.Recordset
        Dim pDB As PTDBServerDNET.clsDBProduct

        On Error GoTo Crash

        ' An empty connection string or empty SQL leaves the function unassigned, so it returns
        ' Nothing.
        If gStrFixedRead = vbNullString Or strSQL = vbNullString Then Exit Function

        pRS = New ADODB.Recordset
        If pRS Is Nothing Then Exit Function
        pDB = New PTDBServerDNET.clsDBProduct

        ' The recordset made just above is replaced by the one that Execute returns.
        pRS = pDB.Execute(strSQL)
        If pRS Is Nothing Then MsgBox(Internationalization.I18N(30, "Unable to fetch data from Fixed database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        ' MoveFirst runs only when rows exist; with zero rows the recordset is returned with EOF
        ' true.
        If pRS.RecordCount > 0 Then
            pRS.MoveFirst()
        End If

        ' The result is assigned before cleanup, so clearing the local references below does not
        ' affect what the caller receives.
        GetFixedRecords = pRS

' Normal completion and errors both end here; after an error before the assignment, the function
' returns Nothing.
CleanUp:
        If Not pRS Is Nothing Then
            pRS = Nothing
        End If

        If Not pDB Is Nothing Then
            pDB = Nothing
        End If
        Exit Function

Crash:
        GoTo CleanUp
    End Function

    ''' <summary>
    ''' Loads the connection settings into the globals gStrFixedRead and gStrE20001Read from the
    ''' registry key REGPATH_CONN_STRING.
    ''' </summary>
    Sub GetReadConnectionString()
        Dim oReg As SystemUtilityDNET.CRegistry

        '    ' Retrieve the value for the specified key name of the FIXED OS section
        '    ' in SW Space
        On Error GoTo Crash

        oReg = New SystemUtilityDNET.CRegistry
        oReg.key = REGPATH_CONN_STRING

        ' GetFixedRecords depends on this value being non-empty.
        gStrFixedRead = oReg.GetValue(REGKEY_FIXED)
        gStrE20001Read = oReg.GetSqlPath(GetDesktopWindow())
        oReg = Nothing

CleanUp:
        Exit Sub

' Errors are swallowed, so a failed read leaves the globals with whatever they held before.
Crash:
        GoTo CleanUp
    End Sub
    ''' <summary>
    ''' Walks the control tree recursively and gives each leaf control the HelpTopicID listed for
    ''' its name under the form's XML node.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        Dim i As Integer
        Dim childNode As Xml.XmlNode
        Dim HelpIDS As String

        For i = 0 To ctrl.Controls.Count - 1
            ' A control with children is only recursed into and never gets a topic of its own,
            ' even if the XML lists it.
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                'find HelpID of child control
                childNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                ' Controls with no matching Control element are skipped.
                If childNode Is Nothing Then
                    Continue For
                End If
                ' A missing HelpTopicID attribute yields Nothing, and the next check then skips
                ' the control.
                HelpIDS = If(childNode.Attributes("HelpTopicID") Is Nothing, Nothing, childNode.Attributes("HelpTopicID").Value)

                'apply to child control
                If HelpIDS Is Nothing Then
                    Continue For
                End If
                ' The keyword is set as a topic ID, and the navigator tells HelpProvider1 to open
                ' it as a topic ID when help is requested on the control.
                HelpProvider1.SetHelpKeyword(ctrl.Controls(i), HelpIDS)
                HelpProvider1.SetHelpNavigator(ctrl.Controls(i), System.Windows.Forms.HelpNavigator.TopicId)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Walks the tree the same way as ApplyHelpID, but every leaf that has a matching XML element
    ''' gets the fixed keyword "71", whatever its attribute says.
    ''' </summary>
    Private Sub ApplyHelpIDDetail(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        Dim i As Integer
        Dim childNode As Xml.XmlNode
        Dim HelpIDS As String

        For i = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpIDDetail(parentFormNode, ctrl.Controls(i))
            Else
                'find HelpID of child control
                childNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If childNode Is Nothing Then
                    Continue For
                End If
                HelpIDS = "71"

                'apply to child control
                If HelpIDS Is Nothing Then
                    Continue For
                End If
                HelpProvider1.SetHelpKeyword(ctrl.Controls(i), HelpIDS)
                HelpProvider1.SetHelpNavigator(ctrl.Controls(i), System.Windows.Forms.HelpNavigator.TopicId)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' When g_IsPAC is set, handles Ctrl+V in txtUDF1 itself: the keystroke is suppressed and the
    ''' clipboard text is taken only if every character is a digit or a backspace.
    ''' </summary>
    Private Sub txtUDF1_KeyDown(ByVal eventSender As System.Object,
                                ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtUDF1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' The modifier flags sit above bit 16 of KeyData, so Ctrl+V (&H20056) gives 2, which
        ' equals vbCtrlMask. Ctrl+Shift+V gives 3 and does not match.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim i As Short
        Dim IsOkay As Short
        Dim strClipboardData As String
        Dim ch As Short
        On Error GoTo ErrtxtptKeyDown

        ' When g_IsPAC is false, this handler does nothing and pastes behave as usual.
        If g_IsPAC Then
            If KeyCode = System.Windows.Forms.Keys.V And Shift = vbCtrlMask Then
                eventArgs.SuppressKeyPress = True
                ' An empty clipboard exits right after the keypress has been suppressed, so
                ' nothing is pasted.
                strClipboardData = My.Computer.Clipboard.GetText()
                If Len(strClipboardData) = 0 Then Exit Sub
                ' IsOkay is set at the first character that is not a digit or a backspace, so it
                ' marks rejected text. For example, "123" passes and "12a" stops at "a".
                For i = 1 To Len(strClipboardData)
                    ch = Asc(Mid(strClipboardData, i, 1))
                    Select Case ch
                        Case Asc("0") To Asc("9")
                        Case Asc(vbBack)
                        Case Else
                            IsOkay = True
                            Exit For
                    End Select
                Next
                ' Accepted text replaces the whole field, not the selection or the text at the
                ' caret.
                If Not IsOkay Then
                    txtUDF1.Text = strClipboardData
                End If
            End If
        End If
ExittxtptKeyDown:
        Exit Sub

' Any runtime error is reported through DisplayErrorMsg, and the handler then leaves through the
' exit label.
ErrtxtptKeyDown:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "txtpanelphone_KeyDown")
                Resume ExittxtptKeyDown
                Resume
        End Select
    End Sub

    ''' <summary>
    ''' This is the txtUDF2 copy of the txtUDF1 paste handler and follows the same rules and error
    ''' path.
    ''' </summary>
    Private Sub txtUDF2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtUDF2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim i As Short
        Dim IsOkay As Short
        Dim strClipboardData As String
        Dim ch As Short
        On Error GoTo ErrtxtptKeyDown

        If g_IsPAC Then
            If KeyCode = System.Windows.Forms.Keys.V And Shift = vbCtrlMask Then
                eventArgs.SuppressKeyPress = True
                strClipboardData = My.Computer.Clipboard.GetText()
                If Len(strClipboardData) = 0 Then Exit Sub
                For i = 1 To Len(strClipboardData)
                    ch = Asc(Mid(strClipboardData, i, 1))
                    Select Case ch
                        Case Asc("0") To Asc("9")
                        Case Asc(vbBack)
                        Case Else
                            IsOkay = True
                            Exit For
                    End Select
                Next
                If Not IsOkay Then
                    txtUDF2.Text = strClipboardData
                End If
            End If
        End If
ExittxtptKeyDown:
        Exit Sub

ErrtxtptKeyDown:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "txtpanelphone_KeyDown")
                Resume ExittxtptKeyDown
                Resume
        End Select
    End Sub

    ''' <summary>
    ''' When g_IsPAC is set, lets only digits, backspace and character 22 (Ctrl+V) into txtUDF1, and
    ''' drops every other typed character.
    ''' </summary>
    Private Sub txtUDF1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtUDF1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If g_IsPAC Then
            On Error GoTo ErrtxtptKeyPress

            Select Case KeyAscii
                ' Character 22 is let through so that the Ctrl+V chord is not dropped here,
                ' leaving the paste itself to the KeyDown handler.
                Case Asc("0") To Asc("9"), 22
                    'do nothing
                Case Asc(vbBack)
                    'do nothing
                Case Else
                    ' A rejected key becomes 0, and the lines below turn that into a dropped
                    ' keystroke.
                    KeyAscii = 0
            End Select

            ' Allowed keys are written back unchanged. A rejected key becomes Chr(0) and is marked
            ' Handled, so the text box never receives it.
            eventArgs.KeyChar = Chr(KeyAscii)
            If (KeyAscii = 0) Then
                eventArgs.Handled = True
            End If
ExittxtptKeyPress:
            Exit Sub

ErrtxtptKeyPress:
            Select Case Err.Number
                Case Else
                    DisplayErrorMsg(Err.Number, Err.Description, "txtpanelphone_KeyDown")
                    Resume ExittxtptKeyPress
                    Resume
            End Select
        End If
    End Sub

    ''' <summary>
    ''' This is the txtUDF2 copy of the txtUDF1 filter, with the same allowed characters, the same
    ''' no-op when g_IsPAC is false and the same error reporting.
    ''' </summary>
    Private Sub txtUDF2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtUDF2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If g_IsPAC Then
            On Error GoTo ErrtxtptKeyPress

            Select Case KeyAscii
                Case Asc("0") To Asc("9"), 22
                    'do nothing
                Case Asc(vbBack)
                    'do nothing
                Case Else
                    KeyAscii = 0
            End Select

            eventArgs.KeyChar = Chr(KeyAscii)
            If (KeyAscii = 0) Then
                eventArgs.Handled = True
            End If
ExittxtptKeyPress:
            Exit Sub

ErrtxtptKeyPress:
            Select Case Err.Number
                Case Else
                    DisplayErrorMsg(Err.Number, Err.Description, "txtpanelphone_KeyDown")
                    Resume ExittxtptKeyPress
                    Resume
            End Select
        End If
    End Sub

End Class
