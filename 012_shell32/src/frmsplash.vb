Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmsplash
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub
	
	Private Sub frmsplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo L1

        Static gErrorResumeNext As Short
        Dim strBitmapFile As String
        Dim strBitmapPath As String
        Dim intRes As Short
        Dim strDisplayMsg As String

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call Internationalization.LoadInitStrings(Me, False)

        gFormSplashLoaded = 1
        strBitmapFile = gBitmapPath & "Compass_Downloader_splash.jpg"

        Picture1.Image = System.Drawing.Image.FromFile(strBitmapFile)

        Me.Width = Picture1.Width
        Me.Height = Picture1.Height
        cmdOK.Visible = False
        Lbldesc.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Left) + 150)
        Lbldesc.ForeColor = System.Drawing.Color.White
        Lbldesc.BringToFront()
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        Me.Show()
L0:
        Exit Sub
L1:
        Select Case Err.Number

            Case 53, 76 'OK file not found, Path not found
                If Not gErrorResumeNext Then
                    gErrorResumeNext = True
                    strBitmapPath = My.Application.Info.DirectoryPath & "\..\BITMAPS\"
                    strBitmapFile = strBitmapPath & "compass.bmp"
                    If vbFileExists(strBitmapFile) Then
                        strDisplayMsg = Internationalization.I18N(65, "The Splash screen picture file was not found.") & vbCr
                        strDisplayMsg = strDisplayMsg & Internationalization.I18N(16, "File: ") & gBitmapPath & "compass.bmp" & vbCr & vbCr
                        strDisplayMsg = strDisplayMsg & Internationalization.I18N(66, "Your DOWNLOAD.INI file specifies bitmap_path=") & gBitmapPath & vbCr & vbCr
                        strDisplayMsg = strDisplayMsg & Internationalization.I18N(67, "Another copy of compass.bmp was found in ") & strBitmapPath & vbCr
                        strDisplayMsg = strDisplayMsg & Internationalization.I18N(68, "Do you want to use this file and set this path as your new bitmap path?")
                        intRes = MsgBox(strDisplayMsg, MsgBoxStyle.YesNo, DOWNLOAD_CAPTION)
                        If intRes = MsgBoxResult.Yes Then
                            If gobjSessionManager IsNot Nothing Then gobjSessionManager.BitmapPath = strBitmapPath
                            gBitmapPath = strBitmapPath
                            Resume
                        End If
                        Resume Next  'continue executing code after this line
                    End If
                    Resume
                End If
                strDisplayMsg = Internationalization.I18N(69, "Warning: The Splash screen picture file was not found.") & vbCr
                strDisplayMsg = strDisplayMsg & Internationalization.I18N(16, "File: ") & gBitmapPath & "compass.bmp" & vbCr & vbCr
                strDisplayMsg = strDisplayMsg & Internationalization.I18N(66, "Your DOWNLOAD.INI file specifies bitmap_path=") & gBitmapPath & vbCr
                strDisplayMsg = strDisplayMsg & Internationalization.I18N(70, "Use notepad to edit file DOWNLOAD.INI, SECTION [bitmaps], KEY bitmap_path=") & vbCr
                strDisplayMsg = strDisplayMsg & "in your windows directory." & vbCr
                strDisplayMsg = strDisplayMsg & Internationalization.I18N(20, "Set bitmap_path to the subdirectory BITMAPS under the installation directory.") & vbCr
                strDisplayMsg = strDisplayMsg & "(e.g. bitmap_path=C:\COMPASS\BITMAPS)"
                MsgBox(strDisplayMsg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                Resume Next  'continue executing code after this line
            Case 75 'Permission denied
                MsgBox(Internationalization.I18N(71, "Warning: The Splash screen picture file was read-only.") & vbCrLf & _
                "File: " & gBitmapPath & "compass.bmp", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                Resume Next  'continue executing code after this line
        End Select

        Call DisplayErrorMsg(Err.Number, Err.Description, "Form_Load")
        Resume L0
        Resume
    End Sub


    Private Sub frmsplash_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If gFormSplashLoaded = 2 Then gFormSplashLoaded = 0
        gFormSplashLoaded = 0
        If Picture1.Image IsNot Nothing Then
            Picture1.Image.Dispose()
            Picture1.Image = Nothing
        End If
        Me.Dispose()
    End Sub

	Private Sub lblMessage_Click()

	End Sub
End Class
