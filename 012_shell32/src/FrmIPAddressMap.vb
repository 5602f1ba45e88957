' Dialog that adds or edits one row of DS_IPAddr_Map, pairing a seven-digit ICCD identifier with a
' router IPv4 address, plus a TextBox subclass that hosts the native Windows IP address control.
' The caller sets State, and IPIndex for updates, before showing the form. OK validates both
' fields, builds an INSERT or UPDATE, runs it through a disconnected recordset, refreshes the grid
' on DS_Configuration and closes. Key handlers keep typed and pasted identifier input to digits.
Imports System.Net

Public Class FrmIPAddressMap

    Public Const STATE_ADD_NEW = 1
    Public Const STATE_UPDATE = 2
    ''' <summary>
    ''' Holds STATE_ADD_NEW or STATE_UPDATE and picks the SQL statement that OK builds.
    ''' </summary>
    Public State As Integer
    Public IPIndex As Integer ' Index of the existing IP Address to be updated
    Const CAPTION = "Compass 2.0 Windows Downloader"
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Function IsValidIP(ByVal IP As String) As Boolean
        Dim addr As IPAddress
        If IP.Length = 0 Then
            Return False
        End If
        addr = Nothing
        If IPAddress.TryParse(IP, addr) Then If (True And addr.ToString().CompareTo(IP) = 0) Then Return True Else Return False
        addr = Nothing
        Return False
    End Function

    Private Sub btn_Ok_Click(sender As Object, e As EventArgs) Handles btn_Ok.Click
        ' Like "#######" requires every one of the seven characters to be a digit. The length is
        ' checked here because the key handlers do not limit it.
        If Iccd_Identifier.Text.Length = 7 AndAlso Iccd_Identifier.Text Like "#######" Then
            If ValidIP(edTransIPAddr.Text) Then
                Dim DBRecordset As DBPanelServerDNET.clsDisconnectedRecordset = New DBPanelServerDNET.clsDisconnectedRecordset()
                Dim strSQLString As String = ""


                Select Case State

                    Case STATE_ADD_NEW
                        ' The identifier goes into the SQL unquoted as a number, and the address
                        ' is stored as the UInt32 from ConvertIPAddersstoUInt32.
                        strSQLString = "INSERT INTO [DS_IPAddr_Map] ([Iccd_identifier],[Router_IP]) VALUES (" & Iccd_Identifier.Text.ToString & "," & ConvertIPAddersstoUInt32(edTransIPAddr.Text.ToString()) & ")"
                    Case STATE_UPDATE
                        strSQLString = "UPDATE [DS_IPAddr_Map] SET [Iccd_identifier]=" & Iccd_Identifier.Text.ToString & ",[Router_IP]=" & ConvertIPAddersstoUInt32(edTransIPAddr.Text.ToString()) & " WHERE [IPAddr_Index]=" & CStr(IPIndex)
                End Select

                ' Execute the SQL for adding or updating.
                DBRecordset.Execute(strSQLString)

                If Not DBRecordset Is Nothing Then
                    DBRecordset = Nothing
                End If
                ' Reloads the parent grid so the new or changed row shows before the dialog
                ' closes.
                DS_Configuration.Fill_Data_dgIPAddressMap()
                Me.Close()
            Else
                MessageBox.Show("Please enter the valid Router IP Address", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
                edTransIPAddr.Focus()
            End If

        Else
            If Iccd_Identifier.Text.Length > 0 Then
                MessageBox.Show("ICCD identifier should be 7 digit length", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Please enter ICCD Identifier", CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Iccd_Identifier.Focus()

        End If

    End Sub

    Private Function ValidIP(ByRef IpAddr As String) As Boolean
        If Me.IsValidIP(IpAddr) Then Return True Else Return False
    End Function

    Private Function ConvertIPAddersstoUInt32(ByRef ipAddress As String) As UInt32
        Dim arIPAddress() As String = ipAddress.Split(".")
        Dim strFullString As String = ""
        Dim strAddress As String
        Dim i As Integer
        Dim response As UInt32

        For i = arIPAddress.Length - 1 To 0 Step -1
            strAddress = Hex(arIPAddress(i))
            ' Pads single hex digits so each octet keeps exactly one byte position. For example, 1
            ' becomes "01".
            If strAddress.Length = 1 Then strAddress = "0" + strAddress
            strFullString = strFullString + strAddress
        Next
        response = Convert.ToUInt32(strFullString, 16)

        Return response
    End Function

    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    ' Handles cut/copy/paste events
    Private Sub Iccd_Identifier_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Iccd_Identifier.KeyDown

        On Error GoTo procerr

        Dim KeyCode As Short
        Dim Shift As Short
        Dim strPhoneNEwTemp As String
        Dim i As Short
        Dim x As Short
        Dim blnretval As Short
        If g_IsPAC Then

            KeyCode = e.KeyCode
            ' KeyData carries the modifier flags above bit 16. Dividing by 65536 gives 1 for Shift
            ' and 2 for Control.
            Shift = e.KeyData \ 65536

            ' Key code 45 is Keys.Insert, so Shift+Insert pastes are dropped entirely rather than
            ' checked.
            If KeyCode = 45 And Shift = 1 Then
                KeyCode = 0
                e.SuppressKeyPress = True
            End If

            ' blocks invalid insertions
            If KeyCode = System.Windows.Forms.Keys.V And Shift = 2 Then
                e.SuppressKeyPress = True
                ' Ctrl+V is suppressed, and the clipboard text is inserted by hand only if every
                ' character passes the check below.
                strPhoneNEwTemp = My.Computer.Clipboard.GetText()
                If Len(strPhoneNEwTemp) <> 0 Then
                    For i = 1 To Len(strPhoneNEwTemp)
                        x = Asc(Mid(strPhoneNEwTemp, i, 1))
                        ' Digits and backspace (code 8) are accepted. Any other character sets
                        ' blnretval to -1 and stops the scan.
                        Select Case x
                            Case 8
                            Case 48 To 57



                            Case Else
                                blnretval = -1
                                Exit For
                        End Select
                    Next i
                    ' True only when no rejected character was found. The text then replaces the
                    ' current selection.
                    If Not blnretval <> 0 Then
                        With Iccd_Identifier
                            .SelectedText = strPhoneNEwTemp
                        End With
                    End If
                End If
            End If


        End If

procexit:
        Exit Sub

' Any runtime error in the handler is reported through DisplayErrorMsg and leaves the sub via
' procexit.
procerr:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "txtpanelphone_KeyDown")
                Resume procexit
        End Select
        Resume

    End Sub

    ' only allows numerals between 0-9
    Private Sub Iccd_Identifier_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Iccd_Identifier.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        On Error GoTo procerr

        ' Codes 48 to 57 are the digits 0 to 9, and 8 is backspace. Anything else is zeroed and
        ' marked Handled, so it never reaches the text box.
        Select Case KeyAscii
            Case 48 To 57, 8

            Case Else
                KeyAscii = 0
        End Select

        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
procexit:
        Exit Sub

procerr:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "txtpanelphone_KeyDown")
                Resume procexit
        End Select
        Resume

    End Sub
End Class

Public Class IPAddressControl
    Inherits TextBox

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Replacing the window class name makes the native window a SysIPAddress32 common
            ' control instead of an edit box.
            Dim cp As Object = MyBase.CreateParams
            cp.ClassName = "SysIPAddress32"
            Return cp
        End Get
    End Property

    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            ' Stores a clone rather than the caller's Font instance.
            MyBase.Font = CType(value.Clone(), Font)
        End Set
    End Property

    ''' <summary>
    ''' Treating Left and Right as input keys lets the native control use the arrows to move between
    ''' octet fields.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Return MyBase.IsInputKey(keyData) OrElse keyData = Keys.Left OrElse _
        keyData = Keys.Right
    End Function

End Class
