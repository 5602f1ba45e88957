' An about box that, on load, sets up localized strings and context help, picks and scales a
' header image, then fills a single-column list view with version, database, installation and
' operator rows. Callers set the develop option and user name through write-only properties before
' showing the form, because the load handler and InitializeListView read them. ReadRegistry fills
' the database and server fields before InitializeListView writes them into the list. The ADT flag
' worked out during load decides both the header image and whether the installation-type row
' appears. Most routines use On Error GoTo and simply leave on any error, so a failing step ends
' that routine early.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmAbout
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set through SetUserName; when it is neither Nothing nor empty, InitializeListView adds an
    ''' operator section showing it in upper case.
    ''' </summary>
    Dim m_strUserName As String
    Dim m_strLoginDate As String
    ''' <summary>
    ''' Set through SetDevelopOption. Nonzero reveals the Show Version button and lets the load go
    ''' on even when InitializeListView reports failure.
    ''' </summary>
    Dim m_nDevelop As Short
    Dim m_nOdbc As Short
    ''' <summary>
    ''' Starts False and becomes True only when the ADT release is current and company 107 is not in
    ''' the active list. While False, the header uses AboutHeader.png and the list gets an
    ''' installation-type row.
    ''' </summary>
    Dim m_bIsADT As Boolean
    Private m_strDlDSN As String
    ''' <summary>
    ''' Filled by ReadRegistry from the DSN's Server entry and shown lower-cased in the list.
    ''' </summary>
    Private m_strSqlServer As String
    Private m_strSQlDB As String
    ''' <summary>
    ''' Read from the ini file in InitializeListView, with a default, and handed to the version
    ''' viewer by cmdShowVersion_Click.
    ''' </summary>
    Private m_strInstalledPath As String
    Private strInstallationType As String
    Private m_bOleDB As Boolean

    ''' <summary>
    ''' Key that GetDBReleaseVersion opens to read the FixedOS value into gStrFixedRead.
    ''' </summary>
    Private Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    ''' <summary>
    ''' Opened under HKEY_LOCAL_MACHINE in InitializeListView for the installation-type row.
    ''' </summary>
    Private Const REGPATH_InstallationType As String = "SOFTWARE\Honeywell\Installation_Compass"
    Private Const REGKEY_InstallationType As String = "InstallationType"
    Private Const PARSE_DataBase As String = "DATABASE="
	
    Private Const REGPATH_SQLSERVER_NAME As String = "Software\ODBC\ODBC.INI\SQLCompass"
    Private Const REGKEY_SERVER As String = "Server"
    Private Const REGKEY_FIXED As String = "FixedOS"
    Private gStrFixedRead As String

    ''' <summary>
    ''' Stays empty when the help XML file is absent; SelectSingleNode on an empty document returns
    ''' Nothing, so no help topics are applied.
    ''' </summary>
    Private xmlDoc As New Xml.XmlDocument

    ' user32's BringWindowToTop, on the .NET control that owns the handle.
    Private Function BringWindowToTop(ByVal hWnd As Integer) As Integer
        ' Me.Handle belongs to this form, so FromHandle resolves to it. The return value is fixed
        ' at 1 and callers ignore it.
        Control.FromHandle(New IntPtr(hWnd)).BringToFront()
        Return 1
    End Function
    ''' <summary>
    ''' InstallationUtil.dll's look-up of a DSN's details, from the ODBC ini file.
    ''' </summary>
    Private Function GETDSNDetails(ByVal strDSN As String, ByVal strKey As String) As String
        Return ODBCUtil.InstallationUtil.GETDSNDetails(strDSN, strKey)
    End Function

    ''' <summary>
    ''' Returns release_revision from the first row of Releases, or Nothing when there are no rows
    ''' or any step raises an error. It also reads FixedOS into gStrFixedRead first.
    ''' </summary>
    Private Function GetDBReleaseVersion() As String
        On Error GoTo GetDBReleaseVersion_Error

        Dim clsDBProduct As PTDBServerDNET.clsDBProduct
        Dim CReg As New SystemUtilityDNET.CRegistry
        CReg.key = REGPATH_CONN_STRING
        gStrFixedRead = CReg.GetValue(REGKEY_FIXED)
        CReg = Nothing

        clsDBProduct = New PTDBServerDNET.clsDBProduct

        'retrieve the release version of the database
        Dim sqlstr As String

        sqlstr = "Select release_revision from Releases"
        Dim mRecordSet As ADODB.Recordset
        mRecordSet = New ADODB.Recordset


        If Not mRecordSet Is Nothing Then
            ' The recordset created above is replaced by whatever Execute returns, so the Nothing
            ' test before it only checked the freshly created object.
            mRecordSet = clsDBProduct.Execute(sqlstr)

            If mRecordSet Is Nothing Then
                ' After the message, RecordCount is read on a Nothing recordset, which raises an
                ' error and sends control to the handler, so the function returns Nothing.
                MsgBox(Internationalization.I18N(27, "Unable to fetch data from Fixed database !"), MsgBoxStyle.Critical, "DOWNLOAD")
            End If

            ' ADO reports -1 for cursors that cannot count rows, and that case also leaves the
            ' result as Nothing.
            If mRecordSet.RecordCount > 0 Then
                mRecordSet.MoveFirst()
                GetDBReleaseVersion = mRecordSet.Fields(0).Value
            End If
        End If

' Reached both on success and from the error handler, so the recordset is closed either way.
GetDBReleaseVersion_End:
        If Not clsDBProduct Is Nothing Then
            clsDBProduct = Nothing
        End If
        If Not mRecordSet Is Nothing Then
            mRecordSet.Close()
        End If

        Exit Function

GetDBReleaseVersion_Error:
        GoTo GetDBReleaseVersion_End

    End Function

    Private Sub frmAbout_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Re-activates the form and raises it above sibling windows each time it gains focus.
        Me.Activate()
        BringWindowToTop(Me.Handle.ToInt32)
    End Sub

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim strModuleName As String = "Comunication"
        Dim strFormName As String = "AboutBox"

        On Error GoTo ERR_frmAbout_Load


        ' Selects the string table used by LoadInitStrings and by every later I18N lookup on this
        ' form, so it must come first.
        Internationalization.SetI8NModule(strModuleName, strFormName)
        Internationalization.LoadInitStrings(Me, False)

        Dim iniFile As New SystemUtilityDNET.clsIniFile

        ' The help file and the help-topic XML both come from this folder. Without the XML file the
        ' form has no help topics.
        Dim strHelpFilepath As String = iniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        ' When the ini key is missing, the fallback folder is used for both the help file and the
        ' XML map.
        HelpProvider1.HelpNamespace = strHelpFilepath & "\Compass20Help.chm"
        If IO.File.Exists(strHelpFilepath & "\compass2Help.xml") Then xmlDoc.Load(strHelpFilepath & "\compass2Help.xml")
        Dim parentFormNode As XmlNode = xmlDoc.SelectSingleNode("Compass2Help/" & "ParentForm[@Name='" & Me.Name & "']")
        If Not parentFormNode Is Nothing Then
            Dim formhelpTopicID As String
            ' formhelpTopicID stays Nothing when the attribute is absent; the form then gets no
            ' keyword, but ApplyHelpID still sets per-control topics.
            If Not parentFormNode.Attributes("HelpTopicID") Is Nothing Then formhelpTopicID = parentFormNode.Attributes("HelpTopicID").Value
            If Not formhelpTopicID Is Nothing Then
                HelpProvider1.SetHelpKeyword(Me, formhelpTopicID)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If
            ApplyHelpID(parentFormNode, Me)
        End If


        ' now add bitmaps
        Dim inifile1 As New SystemUtilityDNET.clsIniFile
        Dim strBitmapPath As String = ""
        Dim strBitmapFilename As String

        strBitmapPath = inifile1.ini_get("bitmaps", "bitmap_path", "")
        ' For a bitmap_path of D:\img this gives D:\img\ followed by the .bmp name; when m_bIsADT
        ' is False it becomes D:\img\AboutHeader.png instead.
        strBitmapFilename = strBitmapPath & "\compass.bmp"

        Dim objRelease As New FIXEDDBCACHELib.ProductRelease
        If Not objRelease Is Nothing Then
            ' Display Bitmap, if ADT
            Dim blnADT As Short
            ' The result comes back through the ByRef argument; 1 means the ADT release is
            ' current.
            objRelease.IsCurrentRelease("ADT", blnADT)
            If blnADT = 1 Then
                ' This is ADT but just make the patch PICTURE if ADT is Active
                Dim cpdbap As New PTDBServerDNET.clsDBProduct()
                Dim sActiveComp As String = ""
                sActiveComp = cpdbap.get_DBActiveCompaniesNOParents()
                ' When company code 107 is a whole entry in the active list, the form takes the
                ' non-ADT path despite the current release.
                If IsCompanyActive(107, sActiveComp) Then
                    m_bIsADT = False
                Else
                    m_bIsADT = True
                End If
                cpdbap = Nothing
            End If
            objRelease = Nothing
        End If
        If Not m_bIsADT Then
            strBitmapFilename = strBitmapPath & "\AboutHeader.png"
        End If

        FitImagetoBox(strBitmapFilename)

        'add col
        With lstinfo
            With .Columns.Add("")
                ' Converting pixels to twips and back leaves the width unchanged, so the one
                ' column is as wide as the list.
                .Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lstinfo.Width))
            End With
        End With

        ' Must run before InitializeListView, because the database and server rows read the fields
        ' it fills.
        ReadRegistry()

        'call function to initialize the List View control
        If InitializeListView() = 0 AndAlso m_nDevelop = 0 Then
            Exit Sub
        End If

        'now check variable to see if we should show "Show Version" button
        If m_nDevelop <> 0 Then
            ' OK moves left and SysInfo moves right, each by OK's width, to make room for Show
            ' Version. For example, OK at 300 px with width 80 ends up at 220.
            cmdOK.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(cmdOK.Left) - VB6.PixelsToTwipsX(cmdOK.Width)))
            cmdShowVersion.Visible = True
            cmdSysInfo.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(cmdSysInfo.Left) + VB6.PixelsToTwipsX(cmdOK.Width)))
        Else
            cmdShowVersion.Visible = False
        End If

        HelpViewer_Initialize()
        Call SubClassingControlsKeyDown(Me)

        Me.Refresh()
        Me.Activate()
        BringWindowToTop(Me.Handle.ToInt32)

        Exit Sub

' Any error in the load ends it here without a message, skipping every later step.
ERR_frmAbout_Load:
        Exit Sub
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ERR_cmdOk_Click

        Me.Close()

        Exit Sub

ERR_cmdOk_Click:
        Exit Sub
    End Sub

    Private Sub cmdShowVersion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowVersion.Click
        Dim frmViewer As frmVersionInfo

        On Error GoTo ERR_cmdShowVersion_Click

        ' Passes the path read in InitializeListView; if that function failed before reading it,
        ' the path is still Nothing.
        frmViewer = New frmVersionInfo
        frmViewer.SetInstalledPath = m_strInstalledPath

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' ShowDialog blocks until the viewer closes, so it can be disposed right after.
        frmViewer.ShowDialog()
        frmViewer.Dispose()
        Exit Sub

ERR_cmdShowVersion_Click:
        Exit Sub

    End Sub

    ''' <summary>
    ''' Fills the database and server names from the DSN named in the connection string. It leaves
    ''' both fields unchanged when no DSN is found or an error occurs.
    ''' </summary>
    Private Sub ReadRegistry()
        On Error GoTo ReadRegistry_Error

        Dim objCRegistry As New SystemUtilityDNET.CRegistry
        If objCRegistry Is Nothing Then
            Exit Sub
        Else
            Dim arrSQLPath() As String
            Dim strSQLPath As String
            Dim strTempDSN As String
            Dim strDSN As String


            'Populate the DB Server and DB names
            strSQLPath = objCRegistry.GetSqlPath(Application.OpenForms(0).Handle.ToInt32)
            ' The string is split on semicolons and any segment containing DSN= is taken, with the
            ' last one winning. For example, Provider=X;DSN= Main ;UID=a yields Main.
            arrSQLPath = strSQLPath.Split(";")
            strDSN = ""

            For Each strTempDSN In arrSQLPath
                If strTempDSN.Contains("DSN=") Then
                    strDSN = strTempDSN
                    strDSN = strDSN.Replace("DSN=", "").Trim()
                End If
            Next

            'Assign the db name and server name values to the module level variables
            If strDSN.Length > 0 Then
                ' The lookup keys are Database and the Server constant. With no DSN both fields
                ' stay Nothing and their list rows show only labels.
                m_strSQlDB = GETDSNDetails(strDSN, "Database")
                m_strSqlServer = GETDSNDetails(strDSN, REGKEY_SERVER)
            End If
        End If

ReadRegistry_End:
        If Not objCRegistry Is Nothing Then objCRegistry = Nothing
        Exit Sub

ReadRegistry_Error:

        GoTo ReadRegistry_End

    End Sub

    Private Sub cmdSysInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSysInfo.Click
        StartSysInfo()
    End Sub

    ''' <summary>
    ''' Write-only setters; each must be called before the form loads, because the load handler
    ''' reads the stored values.
    ''' </summary>
    Public WriteOnly Property SetDevelopOption() As Short
        Set(ByVal Value As Short)
            'called to specify whether we show version info or not
            m_nDevelop = Value
        End Set
    End Property

    Public WriteOnly Property SetUserName() As String
        Set(ByVal Value As String)
            'called from the welcome form to specify the user name and time
            'logged in
            m_strUserName = Value
        End Set
    End Property

    Public WriteOnly Property SetLoginDate() As String
        Set(ByVal Value As String)
            m_strLoginDate = Value
        End Set
    End Property

    Private Sub frmAbout_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call HelpViewer_ShutDown()
    End Sub

    Private Sub lstInfo_BeforeLabelEdit(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LabelEditEventArgs) Handles lstinfo.BeforeLabelEdit
        Dim Cancel As Boolean = eventArgs.CancelEdit

    End Sub

    ''' <summary>
    ''' Clears every selection as soon as it happens, so the list only displays information.
    ''' </summary>
    Private Sub lstInfo_ItemClick(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstinfo.ItemSelectionChanged
        Dim Item As System.Windows.Forms.ListViewItem = eventArgs.Item
        'called when the user clicks on an item in the list view
        Item.Selected = False
    End Sub

    Private Sub cmdOK_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

    End Sub

    ''' <summary>
    ''' Adds rows in a fixed order: a product version header, the program version, the database
    ''' version, an installation header, the database and server names, the optional installation
    ''' type, the executable path and the optional operator section.
    ''' </summary>
    Private Function InitializeListView() As Short
        'OutLets:	0 if not successful, -1 if successful
        On Error GoTo InitializeListView_Error
        Dim List As System.Windows.Forms.ImageList
        Dim Item As System.Windows.Forms.ListViewItem
        Dim Folder As System.Windows.Forms.ListViewItem
        Dim iniFile As New SystemUtilityDNET.clsIniFile
        Dim strBaseRelease As String
        Dim strPatchRelease As String

        InitializeListView = 0

        If iniFile Is Nothing Then Exit Function

        With lstinfo
            .HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None

            List = New System.Windows.Forms.ImageList
            List.ImageSize = New System.Drawing.Size(22, 22)
            .SmallImageList = List


            Dim strCopyright As String = ""

            strCopyright = iniFile.ini_get("AboutBox", "CopyRight", Nothing)
            lblCopyRight.Text = strCopyright

            'Add the Item "Version Information" to the List View
            Item = New System.Windows.Forms.ListViewItem(Internationalization.I18N(2, "Product Version"), 0)
            Item.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSerif, 12, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
            'Add it to the List View
            lstinfo.Items.Add(Item)

            'then add the sub items
            strPatchRelease = Internationalization.i18N_INI_Get("AboutBox", "PatchRevision", Nothing)
            ' In VB, comparing a string to Nothing with = is also true for an empty string. An
            ' empty PatchRevision therefore falls through to BaseRevision, for example showing
            ' base 2.0.1.
            If strPatchRelease = Nothing Then
                strPatchRelease = iniFile.ini_get("AboutBox", "PatchRevision", Nothing)
            End If
            If strPatchRelease <> Nothing Then
                lstinfo.Items.Add("      " & Internationalization.I18N(3, "Compass 2.0 Version   : ") & strPatchRelease)
            Else
                strBaseRelease = Internationalization.i18N_INI_Get("AboutBox", "BaseRevision", Nothing)
                If strBaseRelease = Nothing Then
                    strBaseRelease = iniFile.ini_get("AboutBox", "BaseRevision", Nothing)
                End If
                If strBaseRelease <> Nothing Then
                    lstinfo.Items.Add("      " & Internationalization.I18N(3, "Compass 2.0 Version   : ") & strBaseRelease)
                End If

            End If
            ' strPatchRelease is reused here to hold the database version; an empty result adds no
            ' row.
            strPatchRelease = GetDBReleaseVersion()

            If strPatchRelease <> Nothing Then
                lstinfo.Items.Add("      " & Internationalization.I18N(4, "Database Version         : ") & strPatchRelease)
            End If

            'end of subitems

            'Add the Item "Installation Info" to the List View
            Item = New System.Windows.Forms.ListViewItem(Internationalization.I18N(5, "Installation Information"), 0)
            Item.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSerif, 12, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
            'Add it to the List View
            lstinfo.Items.Add(Item)

            lstinfo.Items.Add("      " & Internationalization.I18N(8, "SQL Database Name   : ") & LCase(m_strSQlDB))
            lstinfo.Items.Add("      " & Internationalization.I18N(9, "SQL Server Name        : ") & LCase(m_strSqlServer))

            'Add subitems here
            If (Not m_bIsADT) Then

                ' If the key is absent, OpenSubKey returns Nothing and GetValue raises an error.
                ' The handler then makes the function return 0, and no later rows are added.
                Dim keyInstallationType As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(REGPATH_InstallationType)
                strInstallationType = keyInstallationType.GetValue(REGKEY_InstallationType)
                keyInstallationType.Close()
                lstinfo.Items.Add("      " & Internationalization.I18N(6, "Installation type        : ") & LCase(strInstallationType))
            End If

            ' The default path keeps this non-empty when the key is missing. The row itself shows
            ' programs/exepath, not the installed path.
            m_strInstalledPath = iniFile.ini_get("InstallationInfo", "InstalledPath", "C:\compass")
            If m_strInstalledPath <> Nothing Then
                strPatchRelease = iniFile.ini_get("programs", "exepath", "")
                lstinfo.Items.Add("      " & Internationalization.I18N(11, "Path of Executables    : ") & LCase(strPatchRelease))
            End If
            'end subitems

            'now add operator info (if it there's one)
            If m_strUserName <> Nothing Then

                'Add the Item
                Folder = New System.Windows.Forms.ListViewItem(Internationalization.I18N(12, "Operator Information"), 0)
                Folder.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSerif, 12, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)

                'Add it to the List View
                lstinfo.Items.Add(Folder)

                'now add subitem
                lstinfo.Items.Add("      " & Internationalization.I18N(13, "Operator Name           : ") & UCase(m_strUserName))
            End If


            .Scrollable = False

        End With 'lstInfo


        ' -1 is the success value the load handler tests against 0.
        InitializeListView = -1

InitializeListView_End:
        iniFile = Nothing
        Exit Function

InitializeListView_Error:
        GoTo InitializeListView_End

    End Function




    ''' <summary>
    ''' Computes one scale factor that fits the image inside PictureBox1, redraws it at that size
    ''' and shows the result. With a 400x100 box and an 800x150 image, the height gives 0.667, but
    ''' 800 x 0.667 is more than 400, so the scale becomes 0.5 and the bitmap is 400x75.
    ''' </summary>
    Private Sub FitImagetoBox(ByVal Filepath As String)
        Dim bmtTemp As Bitmap
        Dim bmtNew As Bitmap
        Dim graph As Graphics
        Dim maxHeight As Integer
        Dim maxWidth As Integer
        Dim ImageHeight As Integer
        Dim ImageWidth As Integer
        Dim scale As Single
        Dim img As Image

        ' StretchImage then stretches the scaled bitmap to fill the box.
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage

        maxHeight = PictureBox1.Height
        maxWidth = PictureBox1.Width

        ' Without the file the header stays empty.
        If Not IO.File.Exists(Filepath) Then Exit Sub
        ' Loading from an in-memory copy of the bytes leaves the file on disk unlocked.
        img = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Filepath)))

        ImageHeight = img.Height
        ImageWidth = img.Width

        ' Calculate the scale.
        scale = 1
        If ImageHeight > maxHeight Then
            scale = maxHeight / ImageHeight
        End If

        ' The width test uses the scale already reduced for height, so the tighter of the two
        ' limits wins.
        If ImageWidth * scale > maxWidth Then
            scale = maxWidth / ImageWidth
        End If

        ' Display the result.
        PictureBox1.Image = img

        ' Copy the image onto a drawing surface.
        bmtTemp = New Bitmap(PictureBox1.Image)

        ' Create a new Bitmap to size.
        bmtNew = New Bitmap(CInt(bmtTemp.Width * scale), CInt(bmtTemp.Height * scale))

        ' Copy the image to the new bitmap at the correct
        ' scale and display the result.
        graph = Graphics.FromImage(bmtNew)
        graph.DrawImage(bmtTemp, 0, 0, _
            bmtNew.Width + 1, bmtNew.Height + 1)
        ' The box now holds bmtNew, so the loaded image and the temporary copy are disposed after
        ' it.
        PictureBox1.Image = bmtNew
        graph.Dispose()
        bmtTemp.Dispose()
        img.Dispose()

    End Sub
    ''' <summary>
    ''' Walks the control tree depth-first. Controls with children are only recursed into, so only
    ''' leaf controls are matched by Name against Control elements under the same ParentForm node.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As XmlNode, ByVal ctrl As Control)
        Dim ctlNode As XmlNode
        Dim i As Integer
        Dim helpTopicID As String
        For i = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                ctlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If ctlNode Is Nothing Then Continue For
                If ctlNode.Attributes("HelpTopicID") Is Nothing Then Continue For
                helpTopicID = ctlNode.Attributes("HelpTopicID").Value
                If helpTopicID Is Nothing Then Continue For
                HelpProvider1.SetHelpKeyword(ctrl.Controls(i), helpTopicID)
                HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)
            End If
        Next
    End Sub
    ''' <summary>
    ''' True only when nCount appears as a whole comma-separated entry. For 107, "12,107,5" gives
    ''' True, while "1107" and "1070" give False. Both arguments are ByRef, but neither is changed.
    ''' </summary>
    Public Function IsCompanyActive(ByRef nCount As Short, ByRef ActiveCompanies As String) As Boolean
        'to check the company is active or not?
        Dim nIndex As Short

        On Error GoTo ERR_IsCompanyActive

        ' A Nothing or empty list means no company is active.
        If ActiveCompanies = Nothing Then
            IsCompanyActive = False
            Exit Function
        End If

        ' Str puts a leading space before a positive number, so Str(107) is " 107" and Trim leaves
        ' "107" for InStr. Each occurrence in the list is examined in turn.
        nIndex = InStr(ActiveCompanies, Trim(Str(nCount)))

CheckNextMatch_IsCompanyActive:
        If nIndex = 0 Then 'Not present in 'Fixed Database System Setup'
            IsCompanyActive = False
            Exit Function
        End If

        ' Val reads digits up to the first non-digit, so a match also needs the number to end
        ' there. In "1070", Val gives 1070, which is not 107, and the search moves past that
        ' match.
        If Val(Mid(ActiveCompanies, nIndex)) = nCount Then
            IsCompanyActive = True
            ' A match that does not follow a comma is part of a longer number, so the search
            ' resumes one character later. A match at the very start is accepted with True already
            ' set.
            If nIndex > 1 Then 'Not the first token (not first in 'Fixed Database System Setup')
                If Mid(ActiveCompanies, nIndex - 1, 1) <> "," Then
                    IsCompanyActive = False
                    nIndex = InStr(nIndex + 1, ActiveCompanies, Trim(Str(nCount)))
                    GoTo CheckNextMatch_IsCompanyActive
                End If
            ElseIf nIndex = 1 Then
                Exit Function
            End If
        Else
            IsCompanyActive = False
            nIndex = InStr(nIndex + 1, ActiveCompanies, Trim(Str(nCount)))
            GoTo CheckNextMatch_IsCompanyActive
        End If

IsCompanyActive_End:
        Exit Function

ERR_IsCompanyActive:
        GoTo IsCompanyActive_End

    End Function
End Class
