' Runs the toolbar actions of the MDI main window: it opens the customer and template forms as
' child windows, shuts the application down, and builds or resets the tooltip text kept in the
' toolbar buttons' Tag values. Frmmdi_buttons appends "|"-delimited text to each Tag, and
' cleartags empties those Tags after disposing every other open form, so cleartags must run before
' Frmmdi_buttons to stop the text from piling up. CustomerProcedure and ExitProcedure both read
' nCustomersLoaded to tell whether the customer form is already loaded. Failures are shown to the
' user as messages rather than passed on to the caller.
Option Strict Off
Option Explicit On

Imports Common.LogHelper
Imports DecodeUtlInterop
Imports PanelsListBox
Imports TimeZone
Imports CMPDeviceMgrMigItems

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public WithEvents ToolBarUnattendedJobs As System.Windows.Forms.Button
    Public WithEvents ToolBarScheduledJobs As System.Windows.Forms.Button
    Public WithEvents BtnReports As System.Windows.Forms.Button
    Public WithEvents mnuMigrateAccount As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents polling_server As System.Windows.Forms.Button
#End Region

    Private WithEvents frmUnattendedOptions As frmSelectUnattended
    Private WithEvents objGUIStation As GUIStation.clsGUIStation

    Private Sub cleartags()
        On Error GoTo ClearError
        Dim i As Short

        ' Disposing a form removes it from Application.OpenForms, so the loop counts down;
        ' counting up would skip forms and run past the end. Comparing handles keeps this main
        ' window open.
        For i = Application.OpenForms.Count - 1 To 0 Step -1
            If Application.OpenForms(i).Handle.ToInt32 = Me.Handle.ToInt32 Then
                'do nothing
            Else
                Application.OpenForms(i).Dispose()
            End If
        Next i


        ' An error while disposing a form jumps to ClearError, so these Tags keep their old text
        ' in that case.
        toolbarCustomer.Tag = ""
        ToolbarOperator.Tag = ""
        toolbarTemplates.Tag = ""
        toolbarexit.Tag = ""
        toolbarlogout.Tag = ""
        ToolBarModem.Tag = ""
        ToolBarDummyModem.Tag = ""
        ToolbarUnAttended.Tag = ""
        Exit Sub
ClearError:
        DisplayErrorMsg(Err.Number, Err.Description, "ClearTags")
    End Sub
    Private Sub CustomerProcedure()
        Try
            Frmcustomer.MdiParent = Me
            Frmcustomer.WindowState = System.Windows.Forms.FormWindowState.Maximized

            ' The form is shown only when nCustomersLoaded is 0; otherwise it is only brought to
            ' the front.
            If nCustomersLoaded = 0 Then
                Frmcustomer.Show()
            End If
            Frmcustomer.BringToFront()
            If g_IsNorvibex = True Or g_IsBRARANIX = True Then
                Frmcustomer.Text = "Customers"
            End If
        Catch ex As Exception
            ' The inner exception's message is shown when there is one, otherwise the outer
            ' exception's message.
            If Not ex.InnerException Is Nothing Then
                System.Windows.Forms.MessageBox.Show(ex.InnerException.Message)
            Else
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End If
        End Try

    End Sub
    Private Sub TemplateProcedure()


        Try

            ' Only with blnPriroza does the template form become a maximized child of this
            ' window; otherwise it is made visible as it is.
            If blnPriroza Then
                frmTemplates.MdiParent = Me
                frmTemplates.WindowState = System.Windows.Forms.FormWindowState.Maximized
                frmTemplates.Show()
            Else
                frmTemplates.Visible = True
            End If
            frmTemplates.BringToFront()
        Catch ex As Exception
            If Not ex.InnerException Is Nothing Then
                System.Windows.Forms.MessageBox.Show(ex.InnerException.Message)
            Else
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End If
        End Try


    End Sub

    Private Sub ExitProcedure()
        Dim sMsg As String
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Set mExit to true.
        mExit = True
        ' A non-empty message from ProcessesRunning(1) cancels the exit after it is shown, and
        ' mExit stays True.
        sMsg = (ProcessesRunning(1))
        If sMsg <> vbNullString Then
            MessageBox.Show(sMsg, DOWNLOAD_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The customer form is closed before this window, and only when nCustomersLoaded shows it
        ' is loaded.
        If nCustomersLoaded <> 0 Then
            Frmcustomer.Close()
        End If


        Me.Close()
        ' Not disposed here: a modal form disposed inside its own modal loop keeps that loop
        ' (frmpassword.Login) from returning under Mono, so the program would not end.
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Frmmdi_buttons()
        'Set the Tag property of tool tip with resource string.

        On Error GoTo ErrHandler

        ' Each Tag becomes old text & "|" & text & "|". Starting from "", toolbarCustomer.Tag
        ' becomes "|Select to view customer information. |", and a second call without cleartags
        ' appends another copy.
        toolbarCustomer.Tag = toolbarCustomer.Tag & "|" & I18N(1, "Select to view customer information. ") & "|"
        ToolbarOperator.Tag = ToolbarOperator.Tag & "|" & I18N(2, "Select to view user information. ") & "|"
        toolbarTemplates.Tag = toolbarTemplates.Tag & "|" & I18N(3, "Select to add a template for panel data. ") & "|"
        toolbarexit.Tag = toolbarexit.Tag & "|" & I18N(4, "Select to exit Compass Windows Downloader. ") & "|"
        toolbarlogout.Tag = toolbarlogout.Tag & "|" & I18N(5, "Select to logon as a different operator. ") & "|"
        ToolBarModem.Tag = ToolBarModem.Tag & "|" & I18N(6, "Select to setup your modem. ") & "|"
        ' Only when SUB_MASTER is 0 do the dummy modem button's Tag and its tooltip get I18N texts
        ' 7 and 8, joined with no separator between them.
        If SUB_MASTER = 0 Then
            ToolBarDummyModem.Tag = ToolBarDummyModem.Tag & "|" & I18N(7, "Enabling 'Options->Always launch 16Bit UI' in Shell disables 'Modems' button.") & I18N(8, "Launch 16 bit Modemsetup UI from Interactive/Unattended Comm. Server UI.") & "|"
            ToolTip1.SetToolTip(ToolBarDummyModem, I18N(7, "Enabling 'Options->Always launch 16Bit UI' in Shell disables 'Modems' button.") & I18N(8, "Launch 16 bit Modemsetup UI from Interactive/Unattended Comm. Server UI."))
        End If
        ToolbarUnAttended.Tag = ToolbarUnAttended.Tag & "|" & I18N(9, "Select choose unattended operations") & "|"

        Exit Sub

' A failure on any line above skips the Tags that come after it.
ErrHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "frmmdi_buttons")
    End Sub
End Class
