' Gives callers one object for several subscriber tasks: opening the detail, template, copy and
' browse dialogs; previewing a print log; checking an account number's length against its panel
' type; and moving a subscriber between groups along with the related database cleanup. Each
' dialog method passes the session and account to the form through SetComponent and shows it
' modally. Afterwards it copies shared results such as gNewAcct_ID and g_blnCancelPressed into
' New_AccontID and CancelPressed, so callers read those fields after the call returns. Group
' assignment runs mdll_assign, which calls deleteexistingjobs and then AddToSubs, which may call
' AddDummyRecord to create a placeholder subscriber. The write-only properties only copy values
' into shared variables and do no other work.
Option Strict Off
Option Explicit On

''' <summary>
''' The ProgId attribute gives COM clients a fixed name for creating this class; its public fields
''' hold the results of the most recent dialog call.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsSubscriberTools_NET.clsSubscriberTools")> Public Class clsSubscriberTools

	''' <summary>
	''' Created at the start of each dialog method and set back to Nothing before the dialog is
	''' shown, so it is Nothing while a dialog is open.
	''' </summary>
	Private mobjErrorhandler As CompassErrorsDNET.clsAppError
	

	''' <summary>
	''' Reset to False when a detail or template dialog method starts, and set to True afterwards if
	''' g_blnCancelPressed became True while the dialog ran.
	''' </summary>
	Public CancelPressed As Boolean
	''' <summary>
	''' Copied from gNewAcct_ID after the detail and copy dialogs close; the detail methods zero
	''' gNewAcct_ID first, so the field stays 0 unless it was set during the dialog.
	''' </summary>
	Public New_AccontID As Integer

    ''' <summary>
    ''' Both this object and strActiveCompanies are refilled on every CheckForLockOut call;
    ''' strActiveCompanies is the list that IsCompanyActive tests BRARANIX against.
    ''' </summary>
    Private objPTDBServer As PTDBServerDNET.clsDBProduct
    Private strActiveCompanies As String
    Private Const BRARANIX As Short = 5

    ''' <summary>
    ''' Backing value for IsPiranha: ShowDetailForm clears it and ShowDetailFormPiranha sets it,
    ''' each before opening frmCustomerAdd.
    ''' </summary>
    Private bIsPiranha As Boolean

    ''' <summary>
    ''' Groups a subscriber's receiver group and account number with its account, panel and panel
    ''' type revision ids, the same key values mdll_assign takes as separate arguments.
    ''' </summary>
    Public Structure Copy_structure
        Dim Receiver_Group As String
        Dim account_number As String
        Dim Account_ID As Integer
        Dim Panel_ID As Integer
        Dim panel_type_rev_id As Integer
    End Structure
	
	''' <summary>
	''' Shows the browse-templates dialog only when the form reports that templates exist for the
	''' account, and disposes the form whenever no error occurs. Unlike the other dialog methods,
	''' errors here are logged and shown to the user through DisplayErrorMsg instead of being raised
	''' to the caller.
	''' </summary>
	Public Sub ShowBrowseTemplateForm(ByVal currentsession As SessionServer.clsSession, ByVal Account_ID As Integer, ByVal panel_Rev_Text As String)
		' Output: Shows a dialog box
		' Task:   Shows the Browse Template Form with Information from the Passed Account ID
        On Error GoTo ErrorHandler

        LogTraceInfo(0, _
                        "GUIsubscriberTools->clsSubscriberTools->ShowBrowseTemplateForm", _
                            "Function ENTRY")

        If (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = New CompassErrorsDNET.clsAppError
        End If

        Dim frmBrowse As New frmBrowseTemplates

        frmBrowse.SetComponent(currentsession, Account_ID, panel_Rev_Text)

        If Not (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = Nothing
        End If

        ' Only a result of -1 opens the dialog; any other value skips straight to disposing the
        ' form.
        If (frmBrowse.IsTemplateExists() = -1) Then
            frmBrowse.ShowDialog()
        End If
        frmBrowse.Dispose()

        Exit Sub
ShowBrowseTemplateForm_Exit:
        LogTraceInfo(0, _
                        "GUIsubscriberTools->clsSubscriberTools->ShowBrowseTemplateForm", _
                            "Function EXIT")

        Exit Sub
ErrorHandler:
        LogTraceError(0, _
                        "GUIsubscriberTools->clsSubscriberTools->ShowBrowseTemplateForm", _
                            Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "ShowBrowseTemplateForm")
        End Select

        Resume ShowBrowseTemplateForm_Exit
        Resume
	End Sub
    ''' <summary>
    ''' Opens frmCustomerAdd for an existing account when Account_ID is positive, or empty for a new
    ''' subscriber when it is 0 or negative. The dialog is modal, so CancelPressed and New_AccontID
    ''' change only after the user closes it. Errors are logged and raised again with number
    ''' -2147220900 and source GUISubscriberTools, keeping the original description.
    ''' </summary>
    Public Sub ShowDetailForm(ByVal currentsession As SessionServer.clsSession, Optional ByVal Account_ID As Integer = 0, Optional ByRef Subscriber As PanelServer.clsSubscriber = Nothing)
        IsPiranha = False
        ' Error handling is off while the error object is created, so a failure there reaches the
        ' caller unchanged instead of passing through the handler below.
        On Error GoTo 0
        If (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = New CompassErrorsDNET.clsAppError
        End If
        On Error GoTo ErrorHandler
        Dim WinHandle As Integer
        LogTraceInfo(0, _
                               "GUIsubscriberTools->clsSubscriberTools->ShowDetailForm", _
                               "Function ENTRY")
        CancelPressed = False
        ' Cleared so that a new account id can only come from the dialog that is about to open.
        gNewAcct_ID = 0
        ' GetWindowTextLength returns 0 for a handle with no window or an empty title, so a
        ' positive length means the window recorded in lADDFormHwnd is still open.
        WinHandle = GetWindowTextLength(lADDFormHwnd)

        Dim newForm As New frmCustomerAdd
        ' An already open detail form is closed by clicking its modify/OK button before the new
        ' one is shown. SUB_PRINT and SUB_EDIT_SUBSCRIBER are saved before the click and put back
        ' after it, so the new form sees the values the caller set.
        If WinHandle > 0 Then
            Dim savePrint As Object
            Dim SAVE_READ_ONLY As Object
            savePrint = SUB_PRINT
            SAVE_READ_ONLY = SUB_EDIT_SUBSCRIBER
            CType(System.Windows.Forms.Control.FromHandle(New IntPtr(lADDFormHwnd)), frmCustomerAdd).btnmodifyok.PerformClick()
            SUB_PRINT = savePrint
            SUB_EDIT_SUBSCRIBER = SAVE_READ_ONLY
        End If
        If (Account_ID > 0) Then
            newForm.SetComponent(currentsession, Account_ID, Subscriber)
        Else
            newForm.SetComponent(currentsession, 0)
        End If

        If Not (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = Nothing
        End If

        newForm.ShowDialog()

        ' If the recorded window still exists after the dialog closes, the method returns at once
        ' and leaves lADDFormHwnd, New_AccontID and CancelPressed as they were.
        WinHandle = GetWindowTextLength(lADDFormHwnd)
        If WinHandle > 0 Then
            Exit Sub
        End If

        ' Clearing the handle makes the next call's GetWindowTextLength check return 0, so it will
        ' not try to close this form again.
        lADDFormHwnd = 0
        New_AccontID = gNewAcct_ID
        If ((g_blnCancelPressed = True)) Then
            CancelPressed = True
        End If
        ' The shared cancel flag is reset so the next dialog starts from False.
        g_blnCancelPressed = False
        Exit Sub
ShowDeatilform_Exit:
        LogTraceInfo(0, _
                      "GUIsubscriberTools->clsSubscriberTools->ShowDetailForm", _
                      "Function EXIT")
        Exit Sub


ErrorHandler:
        LogTraceError(0, _
                              "GUIsubscriberTools->clsSubscriberTools->ShowDetailForm", _
                              Err.Description, Err.Number)

        Select Case (Err.Number)

            Case Else
                Err.Raise(-2147220900, _
                "GUISubscriberTools", Err.Description)
        End Select

        Resume ShowDeatilform_Exit
        Resume
    End Sub

    ''' <summary>
    ''' Builds a print recordset from rstRec and rsAllProducts through CreatePrintRecordset. When
    ''' that returns non-zero, it previews the recordset with ShowPrintPreview and returns the
    ''' preview's result. It returns 0 when nothing was built or when an error occurs before the
    ''' preview returns; errors are only logged. The handler jumps back to CreateLogEndFlow, so the
    ''' print recordset is closed on both the normal and the error path.
    ''' </summary>
    Public Function ShowPrintLog(ByVal currentsession As SessionServer.clsSession, ByVal rsAllProducts As ADODB.Recordset, ByVal rstRec As ADODB.Recordset, ByVal nPrintMode As Short) As Short
        Dim rsPrint As ADODB.Recordset
        Dim nRet As Short

        On Error GoTo ErrorHandler

        LogTraceInfo(0, _
                        "GUIsubscriberTools->clsSubscriberTools->ShowPrintLog", _
                            "Function EXIT")


        nRet = 0

        ' A zero result leaves nRet at 0 and skips the preview.
        If (CreatePrintRecordset(rstRec, rsPrint, nPrintMode, currentsession, rsAllProducts) = 0) Then
        Else
            If Not (rsPrint Is Nothing) Then
                nRet = ShowPrintPreview(currentsession, rsPrint, nPrintMode)
            End If
        End If

CreateLogEndFlow:
        LogTraceInfo(0, _
                           "GUIsubscriberTools->clsSubscriberTools->ShowPrintLog", _
                               "Function EXIT1")

        ' The recordset is closed only if it is open, because ADO raises an error when Close is
        ' called on a closed recordset.
        If Not (rsPrint Is Nothing) Then
            If rsPrint.State = ADODB.ObjectStateEnum.adStateOpen Then
                rsPrint.Close()
            End If
            rsPrint = Nothing
        End If

        LogTraceInfo(0, _
                           "GUIsubscriberTools->clsSubscriberTools->ShowPrintLog", _
                               "Function EXIT2")


        ShowPrintLog = nRet

        Exit Function
ErrorHandler:
        LogTraceError(0, _
                         "GUIsubscriberTools->clsSubscriberTools->ShowPrintLog", _
                             Err.Description, Err.Number)
        GoTo CreateLogEndFlow
    End Function
    ''' <summary>
    ''' Each write-only property copies its value into a shared variable and does nothing else.
    ''' SUB_PRINT and SUB_EDIT_SUBSCRIBER are the two values the detail-form methods save and
    ''' restore while closing an open form.
    ''' </summary>
    Public WriteOnly Property PrintDataValue() As Object
        Set(ByVal Value As Object)
            SUB_PRINT = Value
        End Set
    End Property
    Public WriteOnly Property focusReadOnlyPA() As Object
        Set(ByVal Value As Object)
            SUB_READ_ONLY = Value
        End Set
    End Property
    Public WriteOnly Property IsPac() As Object
        Set(ByVal Value As Object)
            g_IsPAC = Value
        End Set
    End Property
    Public WriteOnly Property IsRenvenor() As Object
        Set(ByVal Value As Object)
            g_IsRenvenor = Value
        End Set
    End Property
    Public WriteOnly Property EditDataValue() As Object
        Set(ByVal Value As Object)
            SUB_EDIT_SUBSCRIBER = Value
        End Set
    End Property
    Public Property EditedTextValue() As String
        Get

        End Get
        Set(ByVal Value As String)
            g_EditTextValue = Value
        End Set
    End Property
    Public Property EditedTmpDescriptionValue() As String
        Get

        End Get
        Set(ByVal Value As String)
            g_EditTmpDescription = Value
        End Set
    End Property
    Public WriteOnly Property SetOptionValues() As String
        Set(ByVal Value As String)
            strCmdLineHybrid = Value
        End Set
    End Property

    ''' <summary>
    ''' ShowDetailForm and ShowDetailFormPiranha set this before opening frmCustomerAdd, so it
    ''' reflects whichever of the two ran last.
    ''' </summary>
    Public Property IsPiranha() As Boolean
        Get
            IsPiranha = bIsPiranha
        End Get
        Set(ByVal bIsValue As Boolean)
            bIsPiranha = bIsValue
        End Set
    End Property

    ''' <summary>
    ''' Works like ShowDetailForm but with frmTemplateAdd. It does not check for an open detail
    ''' window and does not touch gNewAcct_ID or New_AccontID; only CancelPressed is updated after
    ''' the dialog closes.
    ''' </summary>
    Public Sub ShowTemplateDetailForm(ByVal currentsession As SessionServer.clsSession, Optional ByVal Account_ID As Integer = 0, Optional ByRef Subscriber As PanelServer.clsSubscriber = Nothing)
        On Error GoTo 0
        If (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = New CompassErrorsDNET.clsAppError
        End If
        On Error GoTo ErrorHandler

        LogTraceInfo(0, _
                              "GUIsubscriberTools->clsSubscriberTools->ShowTemplateDetailForm", _
                              "Function ENTRY")

        CancelPressed = False

        Dim newForm As New frmTemplateAdd

        If (Account_ID > 0) Then
            newForm.SetComponent(currentsession, Account_ID, Subscriber)
        Else
            newForm.SetComponent(currentsession, 0)
        End If

        If Not (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = Nothing
        End If

        newForm.ShowDialog()

        If ((g_blnCancelPressed = True)) Then
            CancelPressed = True
        End If
        g_blnCancelPressed = False
        Exit Sub

SHOWTemplateDetailForm_Exit:
        LogTraceInfo(0, _
                      "GUIsubscriberTools->clsSubscriberTools->ShowTemplateDetailForm", _
                              "Function EXIT")

        Exit Sub
ErrorHandler:
        LogTraceError(0, _
                          "GUIsubscriberTools->clsSubscriberTools->ShowTemplateDetailForm", _
                              Err.Description, Err.Number)
        Select Case (Err.Number)

            Case Else
                Err.Raise(-2147220900, _
                "GUISubscriberTools", Err.Description)

        End Select

        Resume SHOWTemplateDetailForm_Exit
        Resume
    End Sub
   
    ''' <summary>
    ''' Opens FrmCustomerCopy in mode 0 for the account and panel revision text. When the modal
    ''' dialog closes, gNewAcct_ID is copied into New_AccontID; errors are raised again as in
    ''' ShowDetailForm.
    ''' </summary>
    Public Sub ShowCopyForm(ByVal currentsession As SessionServer.clsSession, ByVal Account_ID As Integer, ByVal panel_Rev_Text As String)
        On Error GoTo 0
        If (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = New CompassErrorsDNET.clsAppError
        End If
        On Error GoTo ErrorHandler
        LogTraceInfo(0, _
                              "GUIsubscriberTools->clsSubscriberTools->ShowCopyForm", _
                              "Function ENTRY")

        Dim frmCopy As New FrmCustomerCopy
        frmCopy.SetComponent(0, currentsession, Account_ID, panel_Rev_Text)

        If Not (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = Nothing
        End If
        frmCopy.ShowDialog()
        New_AccontID = gNewAcct_ID
        Exit Sub

ShowCopyForm_Exit:
        LogTraceInfo(0, _
                          "GUIsubscriberTools->clsSubscriberTools->ShowCopyForm", _
                          "Function EXIT")

        Exit Sub
ErrorHandler:

        LogTraceError(0, _
                                  "GUIsubscriberTools->clsSubscriberTools->ShowCopyForm", _
                              Err.Description, Err.Number)
        Select Case (Err.Number)
            Case Else
                Err.Raise(-2147220900, _
                          "GUISubscriberTools", Err.Description)
        End Select

        Resume ShowCopyForm_Exit
        Resume
    End Sub

    ''' <summary>
    ''' Opens the same copy form as ShowCopyForm but passes nType as the mode instead of 0. It
    ''' leaves New_AccontID unchanged.
    ''' </summary>
    Public Sub ShowCopyTemplateForm(ByVal currentsession As SessionServer.clsSession, ByVal Account_ID As Integer, ByVal panel_Rev_Text As String)
        On Error GoTo 0
        If (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = New CompassErrorsDNET.clsAppError
        End If
        On Error GoTo ErrorHandler
        LogTraceInfo(0, _
                                      "GUIsubscriberTools->clsSubscriberTools->ShowCopyTemplateForm", _
                                          "Function ENTRY")

        Dim nType As Short

        Dim frmCopy As New FrmCustomerCopy

        g_IsTemplateID = False

        If (g_IsTemplateID = True) Then
            nType = 3
        Else
            nType = 1
        End If

        frmCopy.SetComponent(nType, currentsession, Account_ID, panel_Rev_Text)

        If Not (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = Nothing
        End If
        frmCopy.ShowDialog()
        Exit Sub

ShowCopyTemplateForm_Exit:
        LogTraceInfo(0, _
                                          "GUIsubscriberTools->clsSubscriberTools->ShowCopyTemplateForm", _
                                              "Function EXIT")
        Exit Sub
ErrorHandler:
        LogTraceError(0, _
                                      "GUIsubscriberTools->clsSubscriberTools->ShowCopyTemplateForm", _
                                          Err.Description, Err.Number)
        Select Case (Err.Number)
            Case Else
                Err.Raise(-2147220900, _
                          "GUISubscriberTools", Err.Description)
        End Select


        Resume ShowCopyTemplateForm_Exit
        Resume
    End Sub
   
    ''' <summary>
    ''' Returns 1 when the account number's length suits the panel type revision; otherwise it shows
    ''' the reason in a message box and returns the check's result. MT panels return 1 without any
    ''' check. It also stores the revision in gNew_panel_type_rev_id and the panel name id in
    ''' g_panel_name_id. On error it logs and returns 0, or 1 if the MT result had already been set.
    ''' </summary>
    Public Function CheckForLockOut(ByRef panel_type_rev_id As Integer, ByRef account_number As String) As Short

        Dim AccountSize As Short

        Dim objPanelTypes As PTServerDNET.clsPanelType
        Dim objPanelTypeDB As PTServerDNET.clsPanelType

        Dim nReturn As Short

        On Error GoTo ErrorHandler
        Dim strMsg As String
        LogTraceInfo(0, _
                           "GUIsubscriberTools->clsSubscriberTools->CheckForLockOut", _
                               "Function ENTRY")


        ' A new product object is created on every call, and the active-company list is read from
        ' the database each time.
        objPTDBServer = New PTDBServerDNET.clsDBProduct

        strActiveCompanies = objPTDBServer.get_DBActiveCompaniesNOParents()


        If (IsMTpanel(panel_type_rev_id) = True) Then
            CheckForLockOut = 1
        Else
            ' While the BRARANIX company is active, the listed panel type revisions use a fixed
            ' account size of 4. Every other revision reads its size from the database.
            If (objPTDBServer.IsCompanyActive(BRARANIX, strActiveCompanies) <> 0) Then
                Select Case panel_type_rev_id
                    Case 363, 416, 493, 532, 467, 419, 359, 475, 452, 395, 436, 610
                        AccountSize = 4
                    Case Else
                        AccountSize = getDBAccountSize(panel_type_rev_id)
                End Select
            Else
                AccountSize = getDBAccountSize(panel_type_rev_id)
            End If

            gNew_panel_type_rev_id = panel_type_rev_id

            objPanelTypeDB = New PTServerDNET.clsPanelType
            objPanelTypes = New PTServerDNET.clsPanelType

            ' Only panel_name_id is read from the returned panel type; both objects are released
            ' right afterwards.
            objPanelTypes = objPanelTypeDB.get_PanelType(panel_type_rev_id)

            g_panel_name_id = objPanelTypes.panel_name_id


            objPanelTypes = Nothing
            objPanelTypeDB = Nothing

            ' Piranha panels use their own length check. Both checks receive the current length,
            ' the expected size, strMsg (which supplies the text shown below) and 0.
            If IsPiranhaPanel(panel_type_rev_id) = True Then
                nReturn = CheckForAccountLengthPiranha(Len(account_number), AccountSize, strMsg, 0)

            Else
                nReturn = CheckForAccountLength(Len(account_number), AccountSize, strMsg, 0)
            End If
            If (nReturn <> 1) Then
                MsgBox(strMsg & Chr(13) & I18N(1, "Please enter valid account number through Detail screen"))
            End If
            CheckForLockOut = nReturn
        End If

CheckForLockOutExit:
        LogTraceInfo(0, _
                         "GUIsubscriberTools->clsSubscriberTools->CheckForLockOut", _
                               "Function EXIT")

        Exit Function

ErrorHandler:
        LogTraceError(0, _
                         "GUIsubscriberTools->clsSubscriberTools->CheckForLockOut", _
                               Err.Description, Err.Number)
        Resume CheckForLockOutExit
    End Function
    ''' <summary>
    ''' Pads strInp on the right with the first character of strChar up to nMaxLen; for example
    ''' "123" with nMaxLen 6 and "F" gives "123FFF". Blank or space-only input returns vbNullString.
    ''' strInp comes back as it is when it is already at or over nMaxLen, when nMaxLen is not
    ''' positive, or when strChar is blank or only spaces, so spaces cannot be used as padding.
    ''' Errors are raised again with their original number, source and description.
    ''' </summary>
    Public Function AppendSpecialCharactersAtTheEnd(ByRef strInp As String, ByRef nMaxLen As Integer, ByRef strChar As String) As String
        Dim strTemp As String
        Dim strConcatChars As String
        Dim nDiff As Integer
        On Error GoTo ErrorHandler
        If (Trim(strInp) = vbNullString) Then
            AppendSpecialCharactersAtTheEnd = vbNullString
            Exit Function
        End If
        If (nMaxLen <= 0) Then
            AppendSpecialCharactersAtTheEnd = strInp
            Exit Function
        End If
        If (Trim(strChar) = vbNullString) Then
            AppendSpecialCharactersAtTheEnd = strInp
            Exit Function
        End If
        If (Len(strInp) < nMaxLen) Then
            nDiff = nMaxLen - Len(strInp)
            strConcatChars = New String(strChar, nDiff)
            strTemp = strInp & strConcatChars
            If (Len(strTemp) = nMaxLen) Then
                AppendSpecialCharactersAtTheEnd = strTemp
            Else
                AppendSpecialCharactersAtTheEnd = strInp
            End If
        Else
            AppendSpecialCharactersAtTheEnd = strInp
        End If
        Exit Function
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Reverses the padding above: when strInp is exactly nMaxLen long, its trailing copies of
    ''' strChar are stripped, so "123FFF" with nMaxLen 6 and "F" gives "123". Strings of any other
    ''' length come back unchanged, and the blank-input and limit rules are the same as in the
    ''' append method.
    ''' </summary>
    Public Function RemoveSpecialCharactersAtTheEnd(ByRef strInp As String, ByRef nMaxLen As Integer, ByRef strChar As String) As String
        Dim strTemp As String
        Dim strConcatChars As String
        On Error GoTo ErrorHandler
        If (Trim(strInp) = vbNullString) Then
            RemoveSpecialCharactersAtTheEnd = vbNullString
            Exit Function
        End If
        If (nMaxLen <= 0) Then
            RemoveSpecialCharactersAtTheEnd = strInp
            Exit Function
        End If
        If (Trim(strChar) = vbNullString) Then
            RemoveSpecialCharactersAtTheEnd = strInp
            Exit Function
        End If
        strConcatChars = New String(strChar, nMaxLen)
        ' A value made only of the pad character, such as "FFFFFF", is returned whole, because
        ' stripping it would empty the string and the loop would then read before the first
        ' character.
        If (strConcatChars = strInp) Then
            RemoveSpecialCharactersAtTheEnd = strInp
            Exit Function
        Else
            strTemp = strInp
            If Len(strInp) = nMaxLen Then
                ' Each pass compares the last single character with strChar, so characters are
                ' stripped only when strChar is exactly one character long.
                Do While (Mid(strTemp, Len(strTemp), 1) = strChar)
                    strTemp = Mid(strTemp, 1, Len(strTemp) - 1)
                Loop
                RemoveSpecialCharactersAtTheEnd = strTemp
            Else
                RemoveSpecialCharactersAtTheEnd = strInp
            End If
        End If
        Exit Function
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Moves the subscriber identified by receiver group and account number into group grp_id, or
    ''' out of any group when grp_id is 0, and clears the account's pending group jobs through
    ''' deleteexistingjobs. Joining a group also calls AddToSubs for the panel type revision and
    ''' group. Single quotes in the text keys are doubled so they stay inside the SQL string
    ''' literals. Errors are shown in a message box rather than raised, and the cursor is reset to
    ''' the default on both paths.
    ''' </summary>
    Public Sub mdll_assign(ByRef grp_id As Integer, ByRef Maccount_id As Integer, ByRef receivergroup As String, ByRef accountnumber As String, ByRef panel_type_revision As Integer, ByRef Panel_ID As Integer)
        On Error GoTo ErrorHandler

        Dim strSQL As String
        Dim nRet As Integer
        Dim objDB As New DBPanelServerDNET.DBSubscriber

        If (objDB Is Nothing) Then
            Exit Sub
        End If
        If (grp_id <> 0) Then
            strSQL = "UPDATE  Subscriber SET Subscriber.group_id = " & grp_id & ""
            strSQL = strSQL & " WHERE Subscriber.Receiver_Group= '" & Replace(receivergroup, "'", "''") & "' AND Subscriber.account_number='" & Replace(accountnumber, "'", "''") & "'"
            nRet = objDB.GeneralUpdateQry(strSQL)
            ' When joining, the new group id is stored before AddToSubs runs, so its lookup by
            ' group_id can already see this subscriber's row.
            deleteexistingjobs(Maccount_id)
            AddToSubs(panel_type_revision, Panel_ID, grp_id)
        Else
            deleteexistingjobs(Maccount_id)
            strSQL = "UPDATE  Subscriber SET Subscriber.group_id = null "
            strSQL = strSQL & " WHERE Subscriber.Receiver_Group= '" & Replace(receivergroup, "'", "''") & "' AND Subscriber.account_number='" & Replace(accountnumber, "'", "''") & "'"
            nRet = objDB.GeneralUpdateQry(strSQL)
        End If

Mdll_AssignExit:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

ErrorHandler:
        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), vbInformation, I18N(13, "mdll_assign_err"))
        End Select
        Resume Mdll_AssignExit
        Resume
    End Sub

    ''' <summary>
    ''' Removes the account's unattended batches that belong to a group (group_id above 0) and are
    ''' in state 0, 1, 5, 7, 9 or 11, along with the rows that refer to them. The child deletes
    ''' select their rows through subqueries on Unattended_Batches, so they must run while the
    ''' batches still exist; deleting the batches first would leave those subqueries matching
    ''' nothing. Errors show a message box and stop the remaining steps.
    ''' </summary>
    Public Sub deleteexistingjobs(ByRef Account_ID As Integer)
        Dim j As Integer
        Dim nNextGroup As Integer
        Dim rs1 As ADODB.Recordset
        Dim strSQL As String
        Dim nRet As Integer
        Dim objSubsPanel As PanelServer.clsSubscriber
        Dim objDBsubs As DBPanelServerDNET.DBSubscriber

        On Error GoTo ErrorHandler

        objSubsPanel = New PanelServer.clsSubscriber
        If (objSubsPanel Is Nothing) Then
            Exit Sub
        End If

        objDBsubs = New DBPanelServerDNET.DBSubscriber

        If (objDBsubs Is Nothing) Then
            Exit Sub
        End If
        strSQL = "DELETE FROM Unattended_Batch_Commands "
        strSQL = strSQL & " WHERE Unattended_Batch_ID IN "
        strSQL = strSQL & " (SELECT Unattended_Batch_ID FROM Unattended_Batches"
        strSQL = strSQL & " WHERE account_id = " & Account_ID & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11))"
        nRet = objDBsubs.GeneralUpdateQry(strSQL)
        strSQL = "DELETE FROM Unattended_Errors "
        strSQL = strSQL & " WHERE Batch_ID IN "
        strSQL = strSQL & " (SELECT Unattended_Batch_ID FROM Unattended_Batches"
        strSQL = strSQL & " WHERE account_id = " & Account_ID & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11))"
        nRet = objDBsubs.GeneralUpdateQry(strSQL)
        ' Steps are found through download commands, which are found through the batches, so steps
        ' go first while both parent rows are still there for the nested subquery.
        strSQL = "DELETE FROM Download_Command_steps"
        strSQL = strSQL & " WHERE Download_Commands_ID IN "
        strSQL = strSQL & " (SELECT Download_Commands_ID FROM Download_Commands"
        strSQL = strSQL & " WHERE Download_Batch_ID IN ("
        strSQL = strSQL & " SELECT Unattended_Batch_ID FROM Unattended_Batches WHERE account_id = " & Account_ID
        strSQL = strSQL & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11)))"
        nRet = objDBsubs.GeneralUpdateQry(strSQL)
        strSQL = "DELETE FROM Download_Commands"
        strSQL = strSQL & " WHERE Download_Batch_ID IN ("
        strSQL = strSQL & " SELECT Unattended_Batch_ID FROM Unattended_Batches WHERE account_id = " & Account_ID
        strSQL = strSQL & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11))"
        nRet = objDBsubs.GeneralUpdateQry(strSQL)
        ' Only the first returned row is read, so when the matching batches span several groups,
        ' only that one group is checked for removal below.
        strSQL = "select unattended_Group_ID from  unattended_batches where account_id = " & Account_ID
        strSQL = strSQL & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11)"
        rs1 = objSubsPanel.GetMDLJobNames(strSQL)
        If (rs1.EOF = False) Then
            If Not IsDBNull(rs1.Fields.Item("unattended_Group_ID").Value) Then
                nNextGroup = rs1.Fields.Item("unattended_Group_ID").Value
            End If
        End If
        rs1.Close()
        rs1 = Nothing
        strSQL = "DELETE FROM Unattended_Batches WHERE account_id = " & Account_ID
        strSQL = strSQL & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11)"
        nRet = objDBsubs.GeneralUpdateQry(strSQL)
        ' nNextGroup stays 0 when no batch matched or its group id was null, and then no group is
        ' touched. For example, if group 12 had three batches and all three were deleted above,
        ' the count is 0 and group 12 is removed; if a fourth batch in another state remained, the
        ' count is 1 and the group stays.
        If (nNextGroup > 0) Then
            strSQL = "select count(*) as abc from unattended_batches where unattended_Group_ID =" & nNextGroup
            j = objSubsPanel.GetCountOfMDLJobs(strSQL)
            If (j = 0) Then
                strSQL = "delete from unattended_groups where Unattended_GroupID = " & nNextGroup
                nRet = objDBsubs.GeneralUpdateQry(strSQL)
            End If
        End If

        If (objSubsPanel Is Nothing) = False Then
            objSubsPanel = Nothing
        End If
        If (objDBsubs Is Nothing) = False Then
            objDBsubs = Nothing
        End If

deleteexistingjobsexit:
        ' On the normal path rs1 is already Nothing here, so this close runs only when an error
        ' left the recordset still held.
        If (Not rs1 Is Nothing) Then
            rs1.Close()
            rs1 = Nothing
        End If
        If (Not objSubsPanel Is Nothing) Then
            objSubsPanel = Nothing
        End If
        If (Not objDBsubs Is Nothing) Then
            objDBsubs = Nothing
        End If

        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), vbInformation, I18N(14, "DeleteExistingJobs"))
        End Select
        Resume deleteexistingjobsexit
    End Sub

    ''' <summary>
    ''' Follows the same flow as ShowDetailForm, but sets IsPiranha to True and fills frmCustomerAdd
    ''' through SetComponentPiranha with site details instead of a subscriber. On normal completion
    ''' it falls through to the exit label and logs the exit entry.
    ''' </summary>
    Public Sub ShowDetailFormPiranha(ByVal currentsession As SessionServer.clsSession, Optional ByVal account_id As Integer = 0, Optional ByRef Subscriber As PanelServer.clsSiteDetails = Nothing)
        On Error GoTo ErrorHandler
        IsPiranha = True
        If (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = New CompassErrorsDNET.clsAppError
        End If
        Dim WinHandle As Integer
        LogTraceInfo(0, _
                         "GUIsubscriberTools->clsSubscriberTools->ShowDetailForm", _
                         "Function ENTRY")
        CancelPressed = False
        gNewAcct_ID = 0
        WinHandle = GetWindowTextLength(lADDFormHwnd)
        Dim newForm As New frmCustomerAdd
        ' Uses the same save-and-restore around closing an open detail form as ShowDetailForm.
        If WinHandle > 0 Then
            Dim savePrint As Object
            Dim SAVE_READ_ONLY As Object
            savePrint = SUB_PRINT
            SAVE_READ_ONLY = SUB_EDIT_SUBSCRIBER
            CType(System.Windows.Forms.Control.FromHandle(New IntPtr(lADDFormHwnd)), frmCustomerAdd).btnmodifyok.PerformClick()
            SUB_PRINT = savePrint
            SUB_EDIT_SUBSCRIBER = SAVE_READ_ONLY
        End If

        If (account_id > 0) Then
            newForm.SetComponentPiranha(currentsession, account_id, Subscriber)
        Else
            newForm.SetComponentPiranha(currentsession, 0)
        End If
        
        If Not (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = Nothing
        End If

        newForm.ShowDialog()
        WinHandle = GetWindowTextLength(lADDFormHwnd)
        If WinHandle > 0 Then
            Exit Sub
        End If

        lADDFormHwnd = 0
        New_AccontID = gNewAcct_ID
        If ((g_blnCancelPressed = True)) Then
            CancelPressed = True
        End If
        g_blnCancelPressed = False
ShowDeatilform_Exit:
        LogTraceInfo(0, _
                      "GUIsubscriberTools->clsSubscriberTools->ShowDetailForm", _
                      "Function EXIT")
        Exit Sub


ErrorHandler:
        LogTraceError(0, _
                              "GUIsubscriberTools->clsSubscriberTools->ShowDetailForm", _
                              Err.Description, Err.Number)

        Select Case (Err.Number)

            Case Else
                Err.Raise(-2147220900, _
                "GUISubscriberTools", Err.Description)
        End Select

        Resume ShowDeatilform_Exit
        Resume
    End Sub

    ''' <summary>
    ''' Looks up subscribers in group grp_id whose panels have revision PTR_ID and status 3 or 4,
    ''' and acts on the first row only. With status 4, the panel is passed to UpdateDbE20001 and the
    ''' subscriber's status is set to 3; with status 3, nothing changes. When no row is found,
    ''' AddDummyRecord creates a placeholder subscriber for the group. Errors are shown in a message
    ''' box and not raised.
    ''' </summary>
    Public Sub AddToSubs(ByRef PTR_ID As Integer, ByRef Panel_ID As Integer, ByRef grp_id As Integer)
        On Error GoTo ErrorHandler
        Dim j As Integer
        Dim objSubsPanel As PanelServer.clsSubscriber
        Dim objDBsubs As DBPanelServerDNET.DBSubscriber

        objSubsPanel = New PanelServer.clsSubscriber
        If (objSubsPanel Is Nothing) Then
            Exit Sub
        End If

        objDBsubs = New DBPanelServerDNET.DBSubscriber
        If (objDBsubs Is Nothing) Then
            Exit Sub
        End If

        Dim rs As ADODB.Recordset
        Dim strsql As String
        strsql = "select subscriber.panel_id as Panel_ID,subscriber_status "
        strsql = strsql & " from subscriber inner join panel on "
        strsql = strsql & "panel.panel_id = subscriber.panel_id where subscriber.subscriber_status in (3,4) and "
        strsql = strsql & "subscriber.group_id = " & grp_id & " and panel.Panel_Type_Rev_ID = " & PTR_ID
        If (objSubsPanel Is Nothing) Then
            Exit Sub
        End If

        rs = objSubsPanel.GetMDLJobNames(strsql)
        If rs.EOF = False Then
            If (rs.Fields.Item("subscriber_status").Value = 4) Then
                objSubsPanel.UpdateDbE20001(rs.Fields.Item("Panel_ID").Value)
                ' The status is changed only after UpdateDbE20001 returns, so a failure there
                ' leaves the row at 4 because the handler skips this update.
                strsql = "update subscriber set subscriber_status = 3 where panel_id = " & rs.Fields.Item("Panel_ID").Value
                j = objDBsubs.GeneralUpdateQry(strsql)
            ElseIf (rs.Fields.Item("subscriber_status").Value = 3) Then
            Else
                AddDummyRecord(PTR_ID, grp_id)

            End If

        Else
            AddDummyRecord(PTR_ID, grp_id)
        End If

        rs.Close()
        rs = Nothing

        If (objSubsPanel Is Nothing) = False Then
            objSubsPanel = Nothing
        End If
AddToSubs_exit:

        If (Not rs Is Nothing) Then
            rs.Close()
            rs = Nothing
        End If
        If (Not objSubsPanel Is Nothing) Then
            objSubsPanel = Nothing
        End If
        Exit Sub

ErrorHandler:
        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), vbInformation, "AddToSubs")
        End Select
        Resume AddToSubs_exit
    End Sub

    ''' <summary>
    ''' Creates a placeholder subscriber for group_id. UpdateDummyRec returns a panel id for
    ''' revision PTR_ID, that panel is passed to UpdateDbE20001, and a row with status 3 and
    ''' msg_enable 0 is inserted under receiver group "*" followed by the padded group id. Errors
    ''' show a message box and jump to the exit cleanup.
    ''' </summary>
    Public Sub AddDummyRecord(ByRef PTR_ID As Integer, ByRef group_id As Integer)
        On Error GoTo ErrorHandler
        Dim nRet As Integer
        Dim grp_id As String
        Dim objSubsPanel As PanelServer.clsSubscriber
        Dim objDBsubs As DBPanelServerDNET.DBSubscriber
        Dim rs As New ADODB.Recordset

        Dim strsql As String
        Dim grpIdTmp As String
        Dim panel_Id As Integer
        Dim nNextAccNo As Integer
        Dim strNextAccNo As String

        objSubsPanel = New PanelServer.clsSubscriber
        If (objSubsPanel Is Nothing) Then
            Exit Sub
        End If

        objDBsubs = New DBPanelServerDNET.DBSubscriber
        If (objDBsubs Is Nothing) Then
            Exit Sub
        End If

        panel_Id = objDBsubs.UpdateDummyRec(PTR_ID, "E20001.mdb")
        objSubsPanel.UpdateDbE20001(panel_Id)

        grp_id = group_id
        ' Left-pads the group id with zeros to five characters: group 42 becomes "00042" and the
        ' receiver group becomes "*00042". Ids of six or more digits are used as they are.
        If Len(grp_id) = 1 Then
            grp_id = "0000" & grp_id
        ElseIf Len(grp_id) = 2 Then
            grp_id = "000" & grp_id
        ElseIf Len(grp_id) = 3 Then
            grp_id = "00" & grp_id
        ElseIf Len(grp_id) = 4 Then
            grp_id = "0" & grp_id
        ElseIf Len(grp_id) = 5 Then
            grp_id = grp_id
        End If
        grpIdTmp = ("*" & grp_id)
        ' The new account number is one more than the count of subscribers already in that
        ' receiver group, padded to four digits: a count of 0 gives "0001" and a count of 11 gives
        ' "0012". A count of 9999 or more gives a number of five or more digits, used as it is.
        strsql = "select count(*) as abc from subscriber where receiver_group = '" & grpIdTmp & "'"
        nNextAccNo = 1

        nNextAccNo = objDBsubs.GetCountOfMDLJobsQry(strsql)
        If nNextAccNo = 0 Then
            nNextAccNo = 1
        Else
            nNextAccNo = nNextAccNo + 1
        End If
        strNextAccNo = nNextAccNo
        If Len(strNextAccNo) = 1 Then
            strNextAccNo = "000" & strNextAccNo
        ElseIf Len(strNextAccNo) = 2 Then
            strNextAccNo = "00" & strNextAccNo
        ElseIf Len(strNextAccNo) = 3 Then
            strNextAccNo = "0" & strNextAccNo
        End If

        strsql = "INSERT INTO SUBSCRIBER (receiver_group,account_number,Panel_ID,subscriber_status,group_id,msg_enable) "
        ' group_id is written to its column as the unpadded integer, while receiver_group holds
        ' the padded text form with the asterisk.
        strsql = strsql & "values ('" & grpIdTmp & "','" & strNextAccNo & "'," & panel_Id & ",3," & group_id & ",0)"
        nRet = objDBsubs.GeneralUpdateQry(strsql)

        If (objSubsPanel Is Nothing) = False Then
            objSubsPanel = Nothing
        End If
        If (objDBsubs Is Nothing) = False Then
            objDBsubs = Nothing
        End If

AddDummyRecord_exit:

        If (Not rs Is Nothing) Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If (Not objSubsPanel Is Nothing) Then
            objSubsPanel = Nothing
        End If
        If (Not objDBsubs Is Nothing) Then
            objDBsubs = Nothing
        End If

        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), vbInformation, I18N(16, "AddDummyRecord"))
        End Select
        GoTo AddDummyRecord_exit
    End Sub


    ''' <summary>
    ''' Passes the module name and this class name to SetI8NModule; New calls this, so it runs
    ''' before any method of the instance calls I18N.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Dim I8N As String
        Dim I8NClass As String


        I8N = "Shell32"

        I8NClass = "GUISubscriberTools"

        SetI8NModule(I8N, I8NClass)
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
