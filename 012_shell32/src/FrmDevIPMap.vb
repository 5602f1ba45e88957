' Edits one device-name-to-IP mapping. The OK handler validates the address, then asks the station
' object whether the device name or IP is already in use. It adds or updates the entry depending
' on State, which the caller sets along with IPIndex before the form is used. After that it
' refreshes the list form and closes. A TextBox subclass hosts the native Windows IP address
' control.
Imports System.Net
Imports System.Windows
Imports CompassStationServer

Public Class FrmDevIPMap
    Public Const STATE_ADD_NEW As Integer = 1
    Public Const STATE_UPDATE As Integer = 2
    Public State As Integer
    Public IPIndex As Integer
    Private Const CAPTION As String = "Compass 2.0 Windows Downloader"
    Private VALIDATE_CAPTION As String = "Validation"
    Private mStation As clsStation
    Private mrecComputerIPAddress As ADODB.Recordset

#Region "Form basics"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mStation = New clsStation
    End Sub

#End Region

#Region "Logic"
    Function IsValidIP(ByVal IP As String) As Boolean
        Dim retVal As Boolean = False
        If IP.Length = 0 Then
            retVal = False
        Else
            Dim addr As System.Net.IPAddress = Nothing
            Dim Parsed As Boolean = System.Net.IPAddress.TryParse(IP, addr)
            If Parsed Then
                If Parsed And addr.ToString().CompareTo(IP) = 0 Then
                    retVal = True
                End If
                addr = Nothing
            Else
                retVal = False
            End If
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' The result is carried in the function name. Both in-use checks run whenever the format is
    ''' valid, but an IP conflict is reported ahead of a device-name conflict, and either one turns
    ''' the result False.
    ''' </summary>
    Private Function ValidIP(ByRef IpAddr As String, _
                             ByRef DeviceName As String) As Boolean

        If (IsValidIP(IpAddr)) Then
            ValidIP = True
        Else
            ValidIP = False
        End If

        Dim intRetVal As Integer
        Dim intRetValDev As Integer

        Dim lpcDevice As String

        If (ValidIP) Then

            intRetValDev = mStation.ComputerDeviceInUse(IPIndex, DeviceName)
            intRetVal = mStation.ComputerIPAddrInUse(IPIndex, IpAddr)

            If intRetVal = -1 Then
                MsgBox(Internationalization.I18N(580, "IPAddress") & "-" & IpAddr & Internationalization.I18N(574, " already in use"), MsgBoxStyle.Critical, VALIDATE_CAPTION)
                ValidIP = False
            ElseIf intRetValDev = -1 Then
                Dim szbuffer As String = Internationalization.I18N(575, "Device Name-%s already in use")
                Dim args(0) As Object
                args(0) = Device.Text
                Internationalization.Sprintf(lpcDevice, szbuffer, args)
                MsgBox(lpcDevice, MsgBoxStyle.Critical, VALIDATE_CAPTION)
                ValidIP = False
            End If
        End If
    End Function
#End Region

#Region "Form controls"
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Ok.Click
        Dim lRetVal As Integer
        Dim iStatus As Boolean

        iStatus = Me.ValidIP(edTransIPAddr.Text, Device.Text)

        If iStatus Then
            ' A State other than the two constants leaves lRetVal at 0, so nothing is saved and
            ' the form stays open.
            Select Case State
                Case STATE_ADD_NEW
                    lRetVal = mStation.AddNewCompterIP(Device.Text, edTransIPAddr.Text)

                Case STATE_UPDATE
                    lRetVal = mStation.UpdateCompterIP(IPIndex, Device.Text, edTransIPAddr.Text)
            End Select

            ' Only a -1 result refreshes the list grid and closes; any other value keeps the form
            ' open with the entered values.
            If lRetVal = -1 Then
                FrmDevIPAddrNew.Fill_Data_dgIPAddressMap()
                Me.Close()
            End If
        End If
    End Sub

#End Region

End Class
''' <summary>
''' Swaps the window class to the common IP address control, so the native control draws the four
''' address fields.
''' </summary>
Public Class IPAddressControl1
    Inherits TextBox
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As Object = MyBase.CreateParams
            cp.ClassName = "SysIPAddress32"
            Return CType(cp, CreateParams)
        End Get
    End Property
    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As Font)
            ' Set the actual font to a clone of the one specified.
            MyBase.Font = DirectCast(Value.Clone, Font)
        End Set
    End Property
    ''' <summary>
    ''' Treating Left and Right as input keys lets the user move the caret between fields instead of
    ''' shifting focus.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Windows.Forms.Keys) As Boolean
        Return MyBase.IsInputKey(keyData) OrElse _
               keyData = Keys.Left OrElse _
               keyData = Keys.Right
    End Function
End Class
