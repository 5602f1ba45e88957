''' <summary>
''' A dialog for entering or editing a receiver group name with a primary and a secondary phone
''' number. Callers open it through ShowReceiver, which stores the owning ctlReceiverGroups before
''' showing the form modally. Load then reads that control's intMode and, in mode 1, fills the boxes
''' from its RecvrArry. On OK the three texts are copied into mReceiverPhone_Structure, and the
''' owning control is asked to validate and apply them. Load also localizes the captions and maps
''' help topics from an optional XML file onto the form and its controls.
''' </summary>
Public Class AddReceiverGroup

    Public mReceiverPhone_Structure As ReceiverPhone_Structure
    Public mCtlRecvGrp As ctlReceiverGroups
    Private xmlDoc As New Xml.XmlDocument

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        mReceiverPhone_Structure.Receiver_Group = txtReceiver.Text
        mReceiverPhone_Structure.CS_Phone = txtPrimaryPh.Text
        mReceiverPhone_Structure.CS_Phone_Sec = txtSecPh.Text
        ' ValidateAndUpdate runs first, then cmdOkClick gets back the mode the dialog was opened
        ' with; nothing here closes the dialog.
        mCtlRecvGrp.ValidateAndUpdate()
        mCtlRecvGrp.cmdOkClick(mCtlRecvGrp.intMode)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtPrimaryPh_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrimaryPh.KeyPress
        ' Only digits, backspace and character code 22 get through; setting Handled swallows any
        ' other key.
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = Chr(Keys.Back) Or Asc(e.KeyChar) = 22 Then
            ' If a number, Back space key, Ctrl+V key is pressed allow it
            e.Handled = False
        Else
            ' Do not allow non numeric characters
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' This uses the same key filter as the primary phone box.
    ''' </summary>
    Private Sub txtSecPh_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSecPh.KeyPress
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = Chr(Keys.Back) Or Asc(e.KeyChar) = 22 Then
            ' If a number, Back space key, Ctrl+V key is pressed allow it
            e.Handled = False
        Else
            ' Do not allow non numeric characters
            e.Handled = True
        End If
    End Sub

    Private Sub AddReceiverGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sHelpFilePath As String
        Dim xmNode As Xml.XmlNode
        Dim strHelpTopicID As String

        ' Mode 1 prefills from RecvrArry, taking the name from (1,1) and the phones from (2,0) and
        ' (2,1); in other modes the boxes are left untouched.
        If mCtlRecvGrp.intMode = 1 Then
            txtReceiver.Text = mCtlRecvGrp.RecvrArry(1, 1)
            txtPrimaryPh.Text = mCtlRecvGrp.RecvrArry(2, 0)
            txtSecPh.Text = mCtlRecvGrp.RecvrArry(2, 1)
        End If

        ToolTip1.SetToolTip(txtReceiver, Internationalization.I18N("AddReceiverGroup.txtReceiver.Tooltip", "Reciever Group Textbox: Enter valid Receiver group. Avoid using space, double quotes and \ / * ? < > in the Receiver Group."))
        ToolTip1.SetToolTip(txtPrimaryPh, Internationalization.I18N("AddReceiverGroup.txtPrimaryPh.Tooltip", "Enter valid Primary Phone#. Avoid using space, double quotes and \ / * ? < > in the Receiver Group."))
        ToolTip1.SetToolTip(txtSecPh, Internationalization.I18N("AddReceiverGroup.txtSecPh.Tooltip", "Enter valid Secondary Phone#. Avoid using space, double quotes and \ / * ? < > in the Receiver Group."))

        ' Each I18N call gets a key plus the English text written beside it.
        Me.Text = Internationalization.I18N(CStr(140), "Add receiver group")

        Label1.Text = Internationalization.I18N(CStr(129), "Receiver Group")
        Label2.Text = Internationalization.I18N(CStr(130), "Primary Phone #")
        Label3.Text = Internationalization.I18N(CStr(131), "Secondary Phone #")
        OK_Button.Text = Internationalization.I18N(CStr(137), "Ok")
        Cancel_Button.Text = Internationalization.I18N(CStr(138), "Cancel")

        Dim SysUtilObj As SystemUtilityDNET.clsIniFile = New SystemUtilityDNET.clsIniFile
        ' The help folder comes from the helpfilepath entry under helpfileinfo, with c:\compass
        ' passed as the default argument; both the CHM and the XML map are looked for there.
        sHelpFilePath = SysUtilObj.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = sHelpFilePath & "\" & "Compass20Help.chm"
        ' An XML file missing from the configured help folder is skipped.
        If System.IO.File.Exists(sHelpFilePath & "\" & "compass2Help.xml") Then xmlDoc.Load(sHelpFilePath & "\" & "compass2Help.xml")
        ' If the XML file was not loaded, the document is empty, so this yields Nothing and no
        ' help IDs are set. The match is on this form's Name.
        xmNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
        If xmNode Is Nothing Then
        Else
            strHelpTopicID = If(xmNode.Attributes("HelpTopicID") Is Nothing, Nothing, xmNode.Attributes("HelpTopicID").Value)
            If strHelpTopicID IsNot Nothing Then
                HelpProvider1.SetHelpKeyword(Me, strHelpTopicID)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If
            ApplyHelpID(xmNode, Me)
        End If

        ' Focus starts in the receiver group box.
        Me.txtReceiver.Select()

    End Sub

    ''' <summary>
    ''' Load dereferences mCtlRecvGrp, so it must be assigned before ShowDialog raises Load; opening
    ''' the form any other way leaves it unset.
    ''' </summary>
    Public Sub ShowReceiver(ByVal CtlRecvGrp As ctlReceiverGroups)
        mCtlRecvGrp = CtlRecvGrp
        Me.ShowDialog()
    End Sub

    Private Sub txtReceiver_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReceiver.KeyPress
        Dim intKey As Short

        ' Removes the invalid characters from the Reciver
        intKey = Asc(e.KeyChar)
        ' Codes 39 and 124 are the apostrophe and the vertical bar; marking them handled keeps
        ' them out of the typed name.
        If intKey = 39 Or intKey = 124 Then
            intKey = 0
            e.Handled = True
        End If

    End Sub

    Private Sub ApplyHelpID(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        Dim iLoop As Integer
        Dim xmNode As Xml.XmlNode
        Dim strHelpTopicID As String

        ' A child that has its own children is only descended into and never matched itself, so
        ' help IDs land on leaf controls only.
        For iLoop = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(iLoop).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(iLoop))
            Else
                ' Control entries are looked up by control Name beneath the form's ParentForm
                ' node.
                xmNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(iLoop).Name & "']")
                If xmNode Is Nothing Then
                Else
                    strHelpTopicID = If(xmNode.Attributes("HelpTopicID") Is Nothing, Nothing, xmNode.Attributes("HelpTopicID").Value)
                    If strHelpTopicID IsNot Nothing Then
                        HelpProvider1.SetHelpKeyword(ctrl.Controls(iLoop), strHelpTopicID)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls(iLoop), HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next iLoop

    End Sub
End Class
