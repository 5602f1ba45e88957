' Shows two lists of panel names built from a shared product recordset and lets the user export
' them. On load the form sets its icon and captions, hooks up help, and then fills the lists
' through LoadPanelNames. LoadPanelNames loads the shared product globals if they are not yet
' loaded. It then sorts each product row by whether a filtered feature recordset has a matching
' row for its revision id. The export button, visible only under /DEVELOP, writes both lists to a
' text file, and OK closes the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports ADODB
Imports FIXEDDBCACHELib
Friend Class frmHelpHybrid
	Inherits System.Windows.Forms.Form
	
	
	Public DS32Supported As DataSet
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		Me.Close()
	End Sub


    Private Sub frmHelpHybrid_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strLogo, strTemp As String

        strTemp = "Customers_16x16.ico"

        strLogo = gBitmapPath & strTemp
        Me.Icon = New System.Drawing.Icon(strLogo)
        Me.ShowIcon = True

        ' InStr with a text comparison matches any letter case, so "/develop" also shows the
        ' export button.
        If InStr(1, VB.Command(), "/DEVELOP", CompareMethod.Text) <> 0 Then
            listBtn.Visible = True
        Else
            listBtn.Visible = False
        End If

        ' Icon loading runs before this handler, so its errors reach the caller; later errors jump
        ' to ErrLabel, which only returns, so the form still opens with whatever was loaded.
        On Error GoTo ErrLabel
        Internationalization.LoadInitStrings(Me, False)

        Label4.Text = Internationalization.I18N(519, "List of Panels supported by Compass 2.0 :")

        HelpViewer.GenerateHelpIds(Me, 0)
        HelpViewer.SubClassingControlsKeyDown(Me)

        Me.Text = DOWNLOAD_CAPTION

        'load the list box.
        LoadPanelNames(g_strPanelsSupported)

L9:
        Exit Sub
ErrLabel:
        GoTo L9
    End Sub

    Private Sub LoadPanelNames(ByRef strPanelNameIDs As String)

        On Error GoTo ErrLabel


        ' Loads the shared recordset only on first use; the second check leaves both lists
        ' untouched if loading still produced nothing.
        If grecAllProducts Is Nothing Then
            getAllProducts()
        End If
        If grecAllProducts Is Nothing Then
            Exit Sub
        End If

        If grecPA32 Is Nothing Then
            getPA32()
        End If

        Dim index, intPanelCount As Integer
        Dim rsTempProduct As ADODB.Recordset
        ' Holds the number of remaining rows minus one: three records give 2, and the loop runs
        ' for 2, 1 and 0; an empty recordset gives -1 and exits.
        intPanelCount = grecAllProducts.RecordCount - 1
        If intPanelCount < 0 Then Exit Sub

        ' The clone has its own cursor, so walking it leaves the shared recordset's position
        ' unchanged.
        rsTempProduct = grecAllProducts.Clone

        ' Clear the list boxes.
        lstPanel.Items.Clear()
        lstNonSupported.Items.Clear()

        Dim objExclusion As ADODB.Recordset
        Dim IFilterData1 As FIXEDDBCACHELib.IUIFeatureData = Nothing
        Dim objFilter As FIXEDDBCACHELib.UIFeatureData
        Dim ingCtr As Integer
        objExclusion = New ADODB.Recordset()
        objFilter = New FIXEDDBCACHELib.UIFeatureData()
        If Not objFilter Is Nothing Then
            IFilterData1 = objFilter
            IFilterData1.GetUIFeatureRSOnUIFeatureId(CStr(40001), objExclusion)
            objFilter = Nothing
        End If

        index = 0
        ingCtr = 0
        Dim strName As String
        strName = ""
        rsTempProduct.MoveFirst()

        While (intPanelCount >= 0)
            intPanelCount = intPanelCount - 1
            ' The variable holds the row's panel_type_rev_id, which is used both for the name
            ' lookup and the filter.
            ingCtr = rsTempProduct.Fields("panel_type_rev_id").Value
            strName = panelNameUsed(ingCtr)

            ' After filtering, RecordCount counts only rows with UIValue 1 for this revision, so a
            ' nonzero count means the panel goes into lstPanel.
            objExclusion.Filter = "UIValue=1 AND PanelTypeRevID=" & CStr(ingCtr)

            ' Rows with an empty name go into neither list, and the Contains checks drop duplicate
            ' names shared by several revisions.
            If strName <> vbNullString Then
                If objExclusion.RecordCount > 0 Then
                    If strName <> "DISABLED" Then
                        If Not lstPanel.Items.Contains(strName) Then
                            lstPanel.Items.Add(strName)
                        End If
                    End If
                Else
                    ' Only the marker text is removed, so "X (DISABLED)" is listed as "X " with
                    ' its trailing space kept.
                    strName = strName.Replace("(DISABLED)", "")
                    If Not lstNonSupported.Items.Contains(strName) Then
                        lstNonSupported.Items.Add(strName)
                    End If

                End If
            End If

            rsTempProduct.MoveNext()
        End While

        'cleaning
        If Not rsTempProduct Is Nothing Then
            rsTempProduct = Nothing
        End If
        If Not objExclusion Is Nothing Then
            objExclusion = Nothing
        End If

        Exit Sub

ErrLabel:
        ' Reports the error under this routine's name and stops, which can leave the lists partly
        ' filled.
        DisplayErrorMsg(Err.Number, Err.Description, "LoadPanelNames")

    End Sub

    Private Sub frmHelpHybrid_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Exit Sub
    End Sub

    Private Sub listBtn_Click(sender As Object, e As EventArgs) Handles listBtn.Click
        Dim strListText As String
        Dim aStr As String
        Dim bstr As String
        ' Cancelling the dialog writes nothing; on OK, each list follows its heading line, every
        ' line ends in CRLF, and WriteAllText replaces any existing file.
        Using fileSave As New SaveFileDialog
            fileSave.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"

            If fileSave.ShowDialog() = DialogResult.OK Then
                strListText = "List of panels Supported in Compass20" & vbCrLf

                For Each aStr In Me.lstPanel.Items
                    strListText = strListText & aStr & vbCrLf
                Next
                strListText = strListText & "List of panels Supported in Compass16" & vbCrLf
                For Each bstr In Me.lstNonSupported.Items
                    strListText = strListText & bstr & vbCrLf
                Next
                System.IO.File.WriteAllText(fileSave.FileName, strListText)
            End If


        End Using
    End Sub
End Class
