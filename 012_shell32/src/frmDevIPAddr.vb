' Hosts a device/IP-address control, closes itself when that control raises closecontrol, and sets
' the form icon from gBitmapPath on load and on every activation. On load it reads the help folder
' from an INI setting, points HelpProvider1 at the CHM there, and loads an XML map of help topics.
' The form's own ParentForm node in that map gives a topic ID for the form, and ApplyHelpID walks
' the control tree to give topic IDs to controls listed under that node. SetControl records a
' control name and maps it to one of the CTL_ kinds.
Option Strict Off
Option Explicit On
Imports System.Xml

Friend Class frmDevIPAddr
	Inherits System.Windows.Forms.Form
    Dim ControlType As Short
    Dim Controlname As String
    ' Kinds of hosted control that SetControl records: none, or the device/IP map.
    Const CTL_NONE As Short = 0
    Const CTL_DEVICEMAP As Short = 1
    ''' <summary>
    ''' Stays empty if the help XML fails to load, so the lookup in Load finds no node and all topic
    ''' assignment is skipped.
    ''' </summary>
    Dim xmlDoc As New XmlDocument

    Public Sub SetControl(ByVal ctlname As String)
        On Error GoTo ErrHandler

        Controlname = ctlname
        ' Only the exact string "DeviceMap" yields CTL_DEVICEMAP; every other name, including an
        ' empty one, yields CTL_NONE.
        Select Case ctlname
            Case "DeviceMap"
                ControlType = CTL_DEVICEMAP
            Case Else
                ControlType = CTL_NONE
        End Select
        Exit Sub

ErrHandler:
        ' Errors are reported through DisplayErrorMsg and not rethrown, so the caller continues.
        Call DisplayErrorMsg(Err.Number, Err.Description, "SetControl")
    End Sub

    Private Sub DeviceIPMapControl_closecontrol(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CtlCompIPAddress1.closecontrol
        Close()
    End Sub
    Private Sub frmDevIPAddr_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim icon_name As String
        Dim icon_path As String
        icon_name = "Customers_16x16.ico"
        icon_path = gBitmapPath & icon_name
        Dim p As New System.Drawing.Icon(icon_path)
        ' The old icon is kept so it can be disposed only after the new one is assigned, and the
        ' form never shows a disposed icon; each activation reloads the file.
        Dim oldIcon As System.Drawing.Icon = Me.Icon
        Me.Icon = p
        If oldIcon IsNot Nothing Then oldIcon.Dispose()
        Me.ShowIcon = True
    End Sub
    Private Sub frmDevIPAddr_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim icon_name As String
        Dim icon_path As String
        Dim inif As SystemUtilityDNET.clsIniFile
        Dim objxmlnode As XmlNode
        Dim strhelptopicid As String
        icon_name = "Customers_16x16.ico"
        icon_path = gBitmapPath & icon_name
        Dim p As New System.Drawing.Icon(icon_path)
        Me.Icon = p
        Me.ShowIcon = True

        'To setup the helpfile with existing help topics
        inif = New SystemUtilityDNET.clsIniFile
        Dim helpfilepath As String = inif.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = helpfilepath & "\" & "Compass20Help.chm"
        Try
            ' IOException is swallowed so the form still opens without the topic map.
            xmlDoc.Load(helpfilepath & "\" & "compass2Help.xml")
        Catch ex As System.IO.IOException
        End Try

        'Get the existing helptopics for the current form and set the helpprovider's keyword for the control name that matches
        objxmlnode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
        If objxmlnode Is Nothing Then
        Else
            strhelptopicid = Nothing
            ' The Attributes indexer returns Nothing for a missing attribute, so it is tested
            ' before .Value is read.
            If objxmlnode.Attributes("HelpTopicID") IsNot Nothing Then strhelptopicid = objxmlnode.Attributes("HelpTopicID").Value
            If (strhelptopicid Is Nothing) Then
            Else
                HelpProvider1.SetHelpKeyword(Me, strhelptopicid)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If
            ' Runs even when the form node has no HelpTopicID, so controls can get topics without
            ' the form having one.
            ApplyHelpID(objxmlnode, Me)
        End If

        LoadInitStrings(Me, False)
        GenerateHelpIds(Me, 0)
        SubClassingControlsKeyDown(Me)

        Me.WindowState = FormWindowState.Maximized
    End Sub
    Private Sub frmDevIPAddr_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub
    Private Sub ApplyHelpID(ByVal parentFormNode As XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        Dim IdxCtrl As Integer
        Dim ctrlNode As XmlNode
        Dim strhelptopicid As String
        For IdxCtrl = 0 To ctrl.Controls.Count - 1
            ' Containers are only recursed into and never get a keyword themselves; for a Panel
            ' holding TextBox1, only TextBox1 is looked up.
            If ctrl.Controls(IdxCtrl).Controls.Count > 0 Then
                'call recursivly
                ApplyHelpID(parentFormNode, ctrl.Controls(IdxCtrl))
            Else
                'set the help keyword
                ctrlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(IdxCtrl).Name & "']")
                If ctrlNode Is Nothing Then
                Else
                    strhelptopicid = Nothing
                    If ctrlNode.Attributes("HelpTopicID") IsNot Nothing Then strhelptopicid = ctrlNode.Attributes("HelpTopicID").Value
                    If (strhelptopicid Is Nothing) Then
                    Else
                        Me.HelpProvider1.SetHelpKeyword(ctrl.Controls(IdxCtrl), strhelptopicid)
                        Me.HelpProvider1.SetHelpNavigator(ctrl.Controls(IdxCtrl), HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next
    End Sub
End Class
