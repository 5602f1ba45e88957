' Lets the user purge stored alarm history, either for every account or for one panel found by
' receiver group and account number, optionally keeping only the last six or twelve months. The
' purge button handler turns the date option into an OLE Automation cutoff value and looks up the
' panel ID through DBSubscriber. It then calls the matching DBHistory purge method and always
' finishes in one exit block that restores the buttons and frames. The receiver/account option
' handler switches the text boxes and the date option that goes with a single-account purge. The
' key handlers keep single quotes out of both text boxes.
Option Strict Off
Option Explicit On

Imports DBPanelServerDNET
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmPurgeHistory
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True by cmdClose when its caption is not the localized "Close", and reset to False
    ''' when a purge ends and on load.
    ''' </summary>
    Dim mCancel As Short
    ''' <summary>
    ''' While True, optReceiverAccount_CheckedChanged returns at once, so the option defaults set in
    ''' Load raise no enable/disable side effects.
    ''' </summary>
    Dim IsInitializing As Boolean = True

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' The same button doubles as Close or Cancel, chosen by comparing its caption with the
        ' localized "Close" text.
        If cmdClose.Text = I18N(35, "Close") Then
            Me.Close()
        Else
            mCancel = True
        End If
    End Sub

    Private Sub cmdPurgeHistory_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPurgeHistory.Click
        On Error GoTo ErrorHandler

        Dim lstr As String
        Dim lstrAccount As String
        Dim ldelCutoffDate As Double
        Dim lrstHistory As DBHistory
        Dim lrstSubscribers As DBSubscriber
        Dim llngPanelID As Integer
        Dim llngCount As Short
        Dim lintNumDays As Short
        Dim ldtmCutoffDate As Date

        ' Disabled so a second click or a date change cannot start another purge before this one
        ' reaches cmdPurgeHistory_Exit.
        cmdPurgeHistory.Enabled = False
        frmDateRange.Enabled = False

        ' With neither the six- nor twelve-month option checked, this 0 cutoff is passed unchanged
        ' to the purge call.
        ldelCutoffDate = 0

        If _optDateRange_1.Checked Then
            lintNumDays = -6
            ' The offset is in months, so six months before the current date and time; ToOADate
            ' then gives the day count as a Double for the history methods.
            ldtmCutoffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Month, lintNumDays, Now)
            ldelCutoffDate = ldtmCutoffDate.ToOADate
        ElseIf _optDateRange_2.Checked Then
            lintNumDays = -12
            ldtmCutoffDate = DateAdd(Microsoft.VisualBasic.DateInterval.Month, lintNumDays, Now)
            ldelCutoffDate = ldtmCutoffDate.ToOADate
        End If

        lrstHistory = New DBHistory
        If Not lrstHistory Is Nothing Then
            If _optReceiverAccount_1.Checked Then
                lstr = Trim(txtReceiver.Text)
                If (Len(lstr) = 0) Then
                    MsgBox(I18N(81, "A Receiver Group must be entered to purge a specific account"), MsgBoxStyle.Critical)
                    txtReceiver.Focus()
                    GoTo cmdPurgeHistory_Exit
                Else
                    lstrAccount = Trim(txtAccount.Text)
                    If (Len(lstrAccount) = 0) Then
                        MsgBox(I18N(82, "An Account Number must be entered to purge a specific account"), MsgBoxStyle.Critical)
                        txtAccount.Focus()
                        GoTo cmdPurgeHistory_Exit
                    Else
                        'Only search the DB if both values are completed.
                        lrstSubscribers = New DBSubscriber
                        ' No account id (0), so the panel is found by receiver group and account number.
                        llngPanelID = lrstSubscribers.FindPanelID(0, lstr, lstrAccount)
                        If Not lrstSubscribers Is Nothing Then
                            lrstSubscribers = Nothing
                        End If

                        ' FindPanelID returning 0 means no match, so nothing is purged and the
                        ' user sees the receiver-account pair tried.
                        If llngPanelID = 0 Then
                            MsgBox(I18N(83, "No account found with Receiver - Account =") & vbCr & lstr & "-" & lstrAccount, MsgBoxStyle.Information)
                            GoTo cmdPurgeHistory_Exit
                        Else
                            'Purge the number of items from the history
                            llngCount = lrstHistory.PurgeAccountHistory(llngPanelID, ldelCutoffDate)
                        End If
                    End If
                End If
            Else
                'Purge all of the items from the history.
                llngCount = lrstHistory.PurgeAllAccountHistory(ldelCutoffDate)
            End If
        Else
            MsgBox(I18N(84, "Error accessing History database"), MsgBoxStyle.Critical, "cmdPurgeHistory")
        End If

        GoTo cmdPurgeHistory_Exit

ErrorHandler:
        Select Case Err.Number
            Case Else
                ' Shows the failing line from Erl, the error number and its text, then resumes at
                ' the exit block so the controls are re-enabled.
                MsgBox(I18N(39, "Error Line: ") & Erl() & vbCr & Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "cmdPurgeHistory")
        End Select
        Resume cmdPurgeHistory_Exit
        Resume

cmdPurgeHistory_Exit:
        ' Every path, including validation failures and errors, ends here, putting the Close
        ' caption back and unlocking the frames.
        cmdClose.Text = I18N(35, "Close")
        cmdClose.Font = VB6.FontChangeBold(cmdClose.Font, False)
        pnlStatus.ForeColor = System.Drawing.ColorTranslator.FromOle(0)
        mCancel = False
        cmdPurgeHistory.Enabled = True
        frmDateRange.Enabled = True
        frmReceiverAccount.Enabled = True
    End Sub

    Private Sub frmPurgeHistory_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        InitLocalizer()
        SetI8NModule("Shell32", "CompassShellTools")
        LoadInitStrings(Me, False)

        ' Centers the form on the primary screen, keeping the size. For example, a 1920-pixel-wide
        ' screen and a 400-pixel form give X = (1920 - 400) \ 2 = 760 after the twips round trip.
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

        ' "All" is the default receiver text. Only the specific-account option reads this box, and
        ' it rejects a blank value.
        txtReceiver.Text = "All"
        txtAccount.MaxLength = 10
        txtAccount.Text = ""

        ' Defaults to purging all accounts with the six-month cutoff.
        _optReceiverAccount_0.Checked = True
        _optDateRange_1.Checked = True
        mCancel = False
    End Sub

    Private Sub frmPurgeHistory_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub

    Private Sub optReceiverAccount_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optReceiverAccount_0.CheckedChanged, _optReceiverAccount_1.CheckedChanged
        If IsInitializing Then Return

        If CBool(eventSender.Checked) Then
            With CType(eventSender, System.Windows.Forms.RadioButton)
                If .Name = "_optReceiverAccount_0" Then
                    txtReceiver.Enabled = False
                    txtAccount.Enabled = False
                    _optDateRange_0.Enabled = False
                    ' The date option with index 0 is offered only for a single account, so it is
                    ' moved to six months if it was selected.
                    If _optDateRange_0.Checked Then _optDateRange_1.Checked = True
                Else
                    txtReceiver.Enabled = True
                    txtAccount.Enabled = True
                    _optDateRange_0.Enabled = True
                    txtReceiver.Focus()
                End If
            End With
        End If
    End Sub

    Private Sub txtAccount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAccount.Enter
        With txtAccount
            .SelectionStart = 0
            ' Selecting MaxLength (10) characters from the start covers the whole account number,
            ' so typing replaces it.
            .SelectionLength = .MaxLength
        End With
    End Sub

    Private Sub txtAccount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAccount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Character code 39 (single quote) is changed to Chr(0) and marked handled, so it never
        ' reaches the text box.
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReceiver.Enter
        With txtReceiver
            .SelectionStart = 0
            ' Selects the first six characters, enough to cover the default "All" so typing
            ' replaces it.
            .SelectionLength = 6
        End With
    End Sub

    Private Sub txtReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtReceiver.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Same single-quote filter as txtAccount_KeyPress.
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
