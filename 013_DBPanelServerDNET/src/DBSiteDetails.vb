Option Strict Off
Option Explicit On
Imports ADODB

<System.Runtime.InteropServices.ProgIdAttribute("DBSiteDetails_NET.DBSiteDetails")> Public Class DBSiteDetails
	
    ''' <summary>
    ''' Raised by Update with a code and a detail string: a field name, the method name, or empty.
    ''' </summary>
    Public Event ValidationError(ByRef ErrorCode As Short, ByRef msg As String)

    Const DB_JOB_STT_DELETE As Short = 10
    ''' <summary>
    ''' SiteStatus returns this value (2) for rolled-back rows, so a result of 2 may come from
    ''' either the rollback flag or a Record_Deleted value.
    ''' </summary>
    Const DB_JOB_STT_PROCESSING As Short = 2
    Const DB_JOB_STT_RESCHEDULING As Short = 1


	Public WriteOnly Property SessionConnect() As ADODB.Recordset
		Set(ByVal Value As ADODB.Recordset)
			SetSessionInfo(Value)
		End Set
	End Property
    Default Public ReadOnly Property NewUpload(ByVal panel_id As Integer) As Short
        Get

        End Get
    End Property

    Public Property PanelData(ByVal account_id As Integer) As ADODB.Recordset
        Get
            ' *******************************************************
            ' Function     : PanelData
            ' Input        : account_id
            ' Output       : ADO recordset
            ' Description  : Retrieve panel data

        End Get
        Set(ByVal Value As ADODB.Recordset)

        End Set
    End Property

	''' <summary>
	''' Returns 0 both when the account has no ComPiranha_Site row and when panel_type_rev_id is
	''' Null, so 0 means the type is unknown. The setter ignores the value it is given.
	''' </summary>
	Public Property Panel_Type_rev_id(ByVal account_id As Integer) As Integer
		Get
			' *******************************************************
			' Function     : Panel_Type_rev_id
			' Input        : account_id
			' Output       : Integer
			' Description  : Retrieve panel type
			
            Dim sql As String = "SELECT panel_type_rev_id FROM ComPiranha_Site WHERE Account_Number = " & account_id
			Dim General As clsDisconnectedRecordset = New clsDisconnectedRecordset
			Dim rs As New ADODB.Recordset
			rs = General.Execute(sql)

			If rs.EOF Then
				Panel_Type_rev_id = 0
			Else
                If IsDBNull(rs.Fields("Panel_Type_rev_id").Value) Then
                    Panel_Type_rev_id = 0
                Else
                    Panel_Type_rev_id = rs.Fields("Panel_Type_rev_id").Value
                End If
			End If
			If Not rs Is Nothing Then
				rs = Nothing
			End If
			If Not General Is Nothing Then
				General = Nothing

			End If
		End Get
		Set(ByVal Value As Integer)
			
		End Set
    End Property

	''' <summary>
	''' Finds the row by AM_Site_ID when account_id &gt; 0. Otherwise it matches site_name against
	''' ReceiverGroup together with the account number. Returns -1 when no row is found. For a
	''' rolled-back row (Is_Rollback nonzero) it returns DB_JOB_STT_PROCESSING. For any other row it
	''' returns Record_Deleted as a Short. Only the first matching row is read.
	''' </summary>
	Public ReadOnly Property SiteStatus(ByVal account_id As Integer, Optional ByVal ReceiverGroup As String = "", Optional ByVal AccountNUmber As String = "") As Short
		Get
			' *******************************************************
			' Function     : SiteStatus
			' Input        : account_id
			' Output       : Short
			' Description  : Check if a record is marked deleted.  Before deleting
			' need to check this value.

            Dim sql As String = "SELECT Record_Deleted, Is_Rollback FROM site_details "
			If (account_id > 0) Then
				sql = sql & "WHERE AM_Site_ID = " & account_id
			Else
				sql = sql & " WHERE site_name = '" & SqlText(ReceiverGroup) & "'"
				sql = sql & " AND account_number = '" & SqlText(AccountNUmber) & "'"
			End If


			Dim General As clsDisconnectedRecordset = New clsDisconnectedRecordset
			Dim rs As New ADODB.Recordset

			rs = General.Execute(sql)

            If (rs Is Nothing) Then
                SiteStatus = -1
            ElseIf rs.EOF Then
                SiteStatus = -1
            Else
                ' Is_Rollback is tested first, so a rolled-back row reports processing even when
                ' it is also marked deleted.
                If rs.Fields("Is_Rollback").Value = 0 Then
                    SiteStatus = CType(rs.Fields("Record_Deleted").Value, Short)
                Else
                    SiteStatus = DB_JOB_STT_PROCESSING
                End If
            End If

            If Not rs Is Nothing Then
                rs = Nothing
            End If
            If Not General Is Nothing Then
                General = Nothing

            End If
        End Get
    End Property
    ''' <summary>
    ''' Matches on account number alone, so one row per receiver group using that number can come
    ''' back. The caller owns the returned recordset.
    ''' </summary>
    Public ReadOnly Property SiteByAccountNum(ByVal AccountNUmber As String) As ADODB.Recordset
        Get
            ' *******************************************************
            ' Function     : SiteByAccountNum
            ' Input        : account number
            ' Output       : ADO recordset
            ' Description  : Retrieve the subscriber site with this account number.
            Dim General As New clsDisconnectedRecordset
            Dim rs As ADODB.Recordset
            Dim sql As String = "SELECT AM_Site_ID, Site_Name, Address, Contact_Name, Post_Code, Panel_Family FROM subscriber"
            sql = sql & " WHERE account_number = '" & SqlText(AccountNUmber) & "'"

            rs = New ADODB.Recordset
            rs = General.Execute(sql)
            SiteByAccountNum = rs

            rs = Nothing
            If Not General Is Nothing Then
                General = Nothing

            End If
        End Get
    End Property

	Public ReadOnly Property Active(ByVal ReceiverGroup As String, ByVal AccountNUmber As String) As Integer
		Get
			Active = -1

		End Get
	End Property
	Public ReadOnly Property GetReceiverGroup(ByVal ReceiverGroup As String) As ADODB.Recordset
		Get
			Dim rs As ADODB.Recordset

			GetReceiverGroup = rs
		End Get
	End Property
	Public ReadOnly Property GetPanelFeatures(ByVal ptrid As Integer, ByVal parent_ptrid As Integer) As ADODB.Recordset
		Get
			Dim rs As ADODB.Recordset

			GetPanelFeatures = rs
		End Get
	End Property
	Public ReadOnly Property GetPanelFeaturesByGFID(ByVal ptrid As Integer, ByVal parent_ptrid As Integer, ByVal lGFID As Integer) As ADODB.Recordset
		Get
			Dim rs As ADODB.Recordset

			GetPanelFeaturesByGFID = rs
		End Get
	End Property
	
	Function Copy(ByVal FromAccount_id As Integer, ByVal ToAccount_id As Integer) As Integer
		' *******************************************************
		' Function     : Copy
		' Input        : acount_id
		' Output       : none
		' Description  : Copy panel information to new panel
		
	End Function
	
	
	Function Default_Renamed(ByVal account_id As Integer) As Integer
		' *******************************************************
		' Function     : Default
		' Input        : account_id
		' Output       : none
		' Description  : Return panel to original state.
		
	End Function
	
	
	Sub Template()
		' *******************************************************
		' Function     : Template
		' Input        : account_id
		' Output       : none
		' Description  : Return panel to original state.
		
	End Sub
	
	
	Function Migrate(ByVal new_panel_type_rev_id As Integer) As Integer
		' *******************************************************
		' Function     : Migrate
		' Input        : account_id,
		' Output       : none
		' Description  : Migrate to a new panel
		
	End Function
	
	''' <summary>
	''' Releases the edit marker set by MarkAccountInUse by setting Record_In_Use to Null. Success
	''' returns -1, and errors are re-raised.
	''' </summary>
	Function ResetAccountInUse(ByVal account_id As Integer) As Integer
        ' *******************************************************
        ' Function     : ResetAccountInUse
		' Input        : account_id
		' Output       : none
		' Description  :
		
		On Error GoTo DBErrorHandler
        Dim RetCode As Integer
		Dim md_general_site As clsDisconnectedRecordset
		Dim rs As ADODB.Recordset
		
        Dim sql As String
		
		
		RetCode = -1

        md_general_site = New clsDisconnectedRecordset
        sql = "UPDATE Site_Details"
        sql = sql & " SET Record_In_Use = Null"
        sql = sql & " WHERE AM_Site_ID = " & CStr(account_id)

        rs = New ADODB.Recordset
        rs = md_general_site.Execute(sql)
		
ExitProc: 
        If (Not rs Is Nothing) Then
            rs = Nothing
        End If
        If (Not md_general_site Is Nothing) Then
            md_general_site = Nothing
        End If

        ResetAccountInUse = RetCode
        Exit Function
		
DBErrorHandler: 
        Select Case Err.Number
        End Select
        ' **error -- cleanup and exit
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume
    End Function
	
	''' <summary>
	''' Edit marker: Record_In_Use holds the operator's name, not the id, and ResetAccountInUse
	''' clears it back to Null. An operator_id with no users row writes an empty string rather than
	''' Null. Success returns -1, and errors are re-raised.
	''' </summary>
	Function MarkAccountInUse(ByVal operator_id As Integer, ByVal account_id As Integer) As Integer
		' *******************************************************
		' Function     : MarkAccountInUse
		' Input        : operator_id, account_id
		' Output       : none
		' Description  : Set the record_in_use field to the name
		'  of the operator.
		
		On Error GoTo DBErrorHandler
        Dim RetCode As Integer
        Dim md_general_site As clsDisconnectedRecordset
		Dim rs As ADODB.Recordset
        Dim errCode As Object

        Dim sql As String
        Dim operator_name As String

		RetCode = -1

        md_general_site = New clsDisconnectedRecordset
        sql = "SELECT name FROM users WHERE User_ID = " & operator_id
		rs = New ADODB.Recordset
        rs = md_general_site.Execute(sql)
		If rs.EOF Then
			operator_name = ""
		Else
            operator_name = rs.Fields("name").Value
		End If

        sql = ""
        ' SqlText doubles embedded quotes, so a name such as O'Neil is sent as 'O''Neil' and
        ' stored unchanged.
        sql = "UPDATE Site_Details SET Record_In_Use = '" & SqlText(operator_name) & "'"
        sql = sql & " WHERE AM_Site_ID = " & account_id
        rs = New ADODB.Recordset
        rs = md_general_site.Execute(sql)

ExitProc: 
        If (Not rs Is Nothing) Then
            rs = Nothing
        End If
        If (Not md_general_site Is Nothing) Then
            md_general_site = Nothing
        End If

        MarkAccountInUse = RetCode
        Exit Function
		
DBErrorHandler: 
        Select Case Err.Number
        End Select
        RetCode = Err.Number
        ' **error -- cleanup and exit
        Err.Number = RetCode
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume
	End Function
	Function ChangePanelType(ByVal panel_id As Integer, ByVal new_panel_type_rev_id As Integer) As Integer
		' *******************************************************
		' Function     : ChangePanelType
		' Input        : panel_id, panel_type_rev_id
		' Output       : None
		' Description  : Used when Migrating a panel from one type to another
		
	End Function
	Function checkForDuplicateTemplate(ByVal account_id As Integer, ByVal TemplateName As String, ByVal Panel_Type_rev_id As Integer) As Short
		' *******************************************************
		' Function     : checkForDuplicateTemplate
		' Input        : account_id, TemplateName, Panel_Type_rev_id
		' Outpu        : true if duplicate, false if not
		' Description  : Used to check if two panels in same RG can have same template
	End Function
    ''' <summary>
    ''' Returns 0 when the receiver group and account number pair is free, or when Site_Details
    ''' holds it only for account_id itself. Returns -1 when the pair belongs to another site, or
    ''' whenever subscriber has the pair at all, even for the same account. Both lookups log their
    ''' errors and raise them, so a failed lookup reaches the caller as an error.
    ''' </summary>
    Function checkForDuplicateAccount(ByVal account_id As Integer, ByVal NewReceiverGroup As String, ByVal NewAccountNUmber As String) As Short
        ' *******************************************************
        ' Function     : checkForDuplicateAccount
        ' Input        : ReceiverGroup, AccountNumber
        ' Outpu        : duplicate error if the account is already used
        ' Description  : Used to check if the account already exists
        '   in the site details or the subscriber table
        On Error GoTo DBErrorHandler

        Dim ret_Account_id As Integer
        Dim existing_account_id As Integer
        Dim existing_sub_acct_id As Integer

        LogTraceInfo(0, "DBPanelServer    DBSiteDetails    FindAccountID", "Function ENTRY")
        checkForDuplicateAccount = -1
        ret_Account_id = FindAccountID(NewReceiverGroup, NewAccountNUmber)
        existing_sub_acct_id = FindAccountIDInSubscriber(NewReceiverGroup, NewAccountNUmber)

        LogTraceInfo(0, "DBPanelServer   DBSiteDetails    CheckForDuplicateAcccount", "ret_Account_id = " & ret_Account_id)

        ' Example: while editing account 42 with its own pair, FindAccountID returns 42 and the
        ' subscriber lookup returns 0, so the result is 0. If subscriber also holds the pair, the
        ' result is -1.
        If ret_Account_id = 0 And existing_sub_acct_id = 0 Then
            checkForDuplicateAccount = 0
        ElseIf account_id = ret_Account_id And existing_sub_acct_id = 0 Then
            checkForDuplicateAccount = 0
        ElseIf existing_sub_acct_id > 0 Then
            checkForDuplicateAccount = -1
        Else
            checkForDuplicateAccount = -1
        End If
        LogTraceInfo(0, "DBPanelServer   DBSiteDetails    CheckForDuplicateAcccount", "Function EXIT")
        GoTo ExitProc
DBErrorHandler:
        LogTraceError(0, "DBPanelServer   DBSiteDetails    CheckForDuplicateAcccount", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
ExitProc:
        Exit Function
    End Function
    Function FindTemplateAccountID(ByVal TemplateName As String, ByVal Panel_Type_rev_id As Integer) As Integer
        ' *******************************************************
        ' Function     : findTemplateAccountID
        ' Input        : TemplateName, Panel_Type_rev_id
        ' Output       : Integer
        ' Description  : Retrieve account_id given alternate
        ' search keys.  AccountNumber is -1

    End Function
    ''' <summary>
    ''' Only rows with Is_Rollback = 0 are searched, while rows marked deleted still match. Returns
    ''' the first matching AM_Site_ID, or 0 when nothing matches. Errors are logged and then raised
    ''' to the caller.
    ''' </summary>
    Function FindAccountID(ByRef ReceiverGroup As String, ByRef AccountNUmber As String) As Integer
        ' *******************************************************
        ' Function     : findAccountID
        ' Input        : ReceiverGroup, AccountNumber
        ' Output       : Integer
        ' Description  : Retrieve account_id given alternate
        ' search keys.
        On Error GoTo DBErrorhandler

        Dim General As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String


        FindAccountID = 0
        sql = "SELECT AM_Site_ID FROM Site_Details"
        sql = sql & " WHERE Site_Name = '" & SqlText(ReceiverGroup) & "'"
        sql = sql & " AND account_number = '" & SqlText(AccountNUmber) & "'"
        sql = sql & " AND Is_Rollback = 0"
        General = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = General.Execute(sql)
        If rs.EOF Then
            FindAccountID = 0
        Else
            FindAccountID = rs.Fields("AM_Site_ID").Value
        End If

        If Not rs Is Nothing Then
            rs = Nothing
        End If
        If Not General Is Nothing Then
            General = Nothing

        End If
ExitProc:        
        Exit Function
DBErrorhandler:
        LogTraceError(0, "DBPanelServer    DBSiteDetails    FindAccountID", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo ExitProc
    End Function
    ''' <summary>
    ''' The subscriber table holds the receiver group in receiver_group, whereas Site_Details keeps
    ''' the same value in Site_Name. Returns account_id of the first match, or 0 when there is none.
    ''' Errors are logged and then raised to the caller.
    ''' </summary>
    Function FindAccountIDInSubscriber(ByRef ReceiverGroup As String, ByRef AccountNUmber As String) As Integer
        ' *******************************************************
        ' Function     : FindAccountIDInSubscriber
        ' Input        : ReceiverGroup, AccountNumber
        ' Output       : account_id
        ' Description  : Retrieve account_id given alternate
        ' search keys.
        On Error GoTo DBErrorHandler

        Dim General As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String


        FindAccountIDInSubscriber = 0
        sql = "SELECT account_id, subscriber_status FROM subscriber"
        sql = sql & " WHERE receiver_group = '" & SqlText(ReceiverGroup) & "'"
        sql = sql & " AND account_number = '" & SqlText(AccountNUmber) & "'"
        General = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = General.Execute(sql)
        If rs.EOF Then
            FindAccountIDInSubscriber = 0
        Else
            FindAccountIDInSubscriber = rs.Fields("Account_id").Value
        End If

        If Not rs Is Nothing Then
            rs = Nothing
        End If
        If Not General Is Nothing Then
            General = Nothing

        End If
ExitProc:
        Exit Function
DBErrorHandler:
        LogTraceError(0, "DBPanelServer    DBSiteDetails    FindAccountID", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo ExitProc
    End Function
	''' <summary>
	''' Returns Panel_Family, or 0 when no row matches. When account_id is 0 or negative, the match
	''' uses the account number alone, and the first row returned wins if several receiver groups
	''' share that number. There is no error handler, so errors reach the caller.
	''' </summary>
	Public Function FindPanelID(Optional ByVal account_id As Integer = 0, Optional ByRef ReceiverGroup As String = "", Optional ByRef AccountNUmber As String = "") As Integer
        ' *******************************************************
		' Function     : FindPanelID
		' Input        : account, receiver group
		' Output       : Panel family of the account
		' The account is looked up by account ID when it is provided,
		' otherwise by account number.


        Dim General As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim RetCode As Integer
		
		
        sql = "SELECT Panel_Family  FROM site_details"

		If (account_id > 0) Then
			sql = sql & " WHERE AM_Site_ID = " & account_id & ""
		Else
			sql = sql & " WHERE account_number = '" & SqlText(AccountNUmber) & "'"
		End If



        General = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = General.Execute(sql)
        If rs.EOF Then
            RetCode = 0
        Else
            ' Fields(0) is Panel_Family only because it is the sole column in the select list.
            RetCode = rs.Fields(0).Value
        End If

        If Not rs Is Nothing Then
            rs = Nothing
        End If
        If Not General Is Nothing Then
            General = Nothing
        End If

        FindPanelID = RetCode
    End Function

	
	Function NewUploadSet(ByVal panel_id As Integer) As Short
        ' *******************************************************
        ' Function     : NewUploadSet
		' Input        : account number
		' Output       : Success of failure
		' Description  : Sets a control variable
	End Function
	
	
	Function NewUploadClear(ByVal panel_id As Integer) As Short
        Dim z As String
		' *******************************************************
        ' Function     : NewUploadClear
		' Input        : account number
		' Output       : Success of failure
		' Description  : Clear the new upload flag.
		
    End Function
    ''' <summary>
    ''' Copies every field of the current recSite row except AM_Site_ID onto the Site_Details row
    ''' for account_id, over a separate write connection. The preconditions are a nonzero
    ''' account_id, a recSite row whose AM_Site_ID equals account_id, and a pair that is not a
    ''' duplicate. Success returns -1. A failed check returns the code passed to ValidationError.
    ''' Every field name in recSite must also exist in Site_Details.
    ''' </summary>
    Function Update(ByVal account_id As Integer, ByVal recSite As ADODB.Recordset) As Short
        ' *******************************************************
        ' Function     : Update
        ' Input        : account_id, recSite: site record
        ' Output       : none
        ' Description  : Copy the site record into the site details.
        On Error GoTo DBErrorHandler
        Dim i As Short
        Dim field_name As String
        Dim dat As Object
        Dim Account_Number As String
        Dim ReceiverGroup As String
        Dim RetCode As Short
        Dim checkDuplicate As Short
        Dim validationCode As Object
        Dim integrityCode As Object
        Dim duplicateCode As Object
        Dim duplicateFieldCode As Object
        Dim updateErrorCode As Object

        Dim MyRS As Recordset
        Dim sql As String
        Dim MyConn As ADODB.Connection

        Update = 0

        ' ---- site_name and account_number are the ALT_KEYS on the site_details -----
        If account_id = 0 Then
            RetCode = integrityCode
            GoTo ExitProc

        End If

        ' State 1 is ADO's adStateOpen. A closed recSite is reopened from its saved source before
        ' it is read.
        If recSite.State <> 1 Then
            recSite.Open()
        End If

        If recSite.EOF Then
            RaiseEvent ValidationError(validationCode, "")
            RetCode = validationCode
            GoTo ExitProc
        End If

        ' Stops one site's data from being written onto another site's row.
        If recSite.Fields("AM_Site_ID").Value <> account_id Then
            RaiseEvent ValidationError(integrityCode, "")
            RetCode = integrityCode
            GoTo ExitProc
        End If

        checkDuplicate = -1

        ' check for duplicate account
        If checkDuplicate Then
100:        Account_Number = recSite.Fields("account_number").Value
102:        ReceiverGroup = recSite.Fields("site_name").Value
            RetCode = checkForDuplicateAccount(account_id, ReceiverGroup, Account_Number)
            If RetCode = -1 Then
                RaiseEvent ValidationError(duplicateCode, "")
                RetCode = duplicateCode
                GoTo ExitProc
            End If
        End If

        RetCode = -1

            Dim MyRS_1 As ADODB.Recordset

            MyRS_1 = New Recordset
            Dim str As String

        str = "SELECT * FROM Site_Details WHERE AM_Site_ID = " & CStr(account_id)

            Dim new_cn As ADODB.Connection
            new_cn = New ADODB.Connection
            new_cn.ConnectionString = gStr_connect_write
            new_cn.Open()
        ' A client-side keyset cursor with optimistic locking makes the opened row writable
        ' through MyRS_1.Update().
        MyRS_1.CursorLocation = CursorLocationEnum.adUseClient
        MyRS_1.Open(str, new_cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

        If Not MyRS_1.EOF Then
            For i = 0 To recSite.Fields.Count - 1
                field_name = recSite.Fields(i).Name
                ' The key column is skipped by a case-insensitive name match, so "am_site_id" is
                ' left alone too.
                If StrComp(field_name, "AM_Site_ID", CompareMethod.Text) <> 0 Then

                    dat = recSite.Fields(field_name).Value
                    If IsDBNull(dat) Then
                        MyRS_1.Fields(field_name).Value = System.DBNull.Value
                    Else
                        MyRS_1.Fields(field_name).Value = dat
                    End If
                End If

            Next i
            MyRS_1.Update()


            MyRS_1.Close()

        Else
            RaiseEvent ValidationError(integrityCode, "")
            RetCode = integrityCode
        End If

ExitProc:
        If (Not MyRS_1 Is Nothing) Then

            MyRS_1 = Nothing

        End If

        If (Not new_cn Is Nothing) Then
            new_cn.Close()
            new_cn = Nothing
        End If


        Update = RetCode
        Exit Function
DBErrorHandler:
        ' Error 3265 raised on label 100 or 102 resumes at the next statement instead of failing
        ' the update. Error -2147217887 is reported through ValidationError with the current
        ' field_name as the detail. Any other error reports "DBSiteDetails.Update" as the detail.
        Select Case Err.Number
            Case 3265
                If Erl() = 100 Or Erl() = 102 Then
                    checkDuplicate = 0
                    Resume Next
                End If
            Case -2147217887
                RetCode = duplicateFieldCode
                RaiseEvent ValidationError(duplicateFieldCode, field_name)
            Case Else
                RaiseEvent ValidationError(updateErrorCode, "DBSiteDetails.Update")
                RetCode = updateErrorCode
        End Select
        Resume ExitProc
        Resume
    End Function

	''' <summary>
	''' Writes both user fields into the Site_User_Fields row that Add creates for the account. That
	''' row must already exist. Returns -1. On error the connection is closed and the error reaches the caller.
	''' </summary>
	Function Add_UserFields(ByVal account_id As Integer, ByVal strUserF1 As String, ByVal strUserF2 As String) As Short
		
		Dim retCode As Short
		Dim MyRS As Recordset
		Dim sql As String
		Dim MyConn As ADODB.Connection
		
		retCode = 0
		
		MyRS = New Recordset
		On Error GoTo ErrorHandler
		sql = "SELECT * FROM Site_User_Fields WHERE AM_Site_ID = " & account_id
		
		
		MyConn = New ADODB.Connection
		MyConn.ConnectionString = gStr_connect_write
		MyConn.Open()
        MyRS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        MyRS.Open(sql, MyConn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
		
			
		MyRS.Fields("User_Field_1").Value = strUserF1
		MyRS.Fields("User_Field_2").Value = strUserF2
		
			
		MyRS.Update()
		MyRS.Close()
		
		If Not MyRS Is Nothing Then
			MyRS = Nothing
		End If
		If Not MyConn Is Nothing Then
			MyConn.Close()
			MyConn = Nothing
			
		End If
		Add_UserFields = -1
		Exit Function
ErrorHandler:
		If Not MyConn Is Nothing Then
			If MyConn.State = 1 Then MyConn.Close()
		End If
		Err.Raise(Err.Number, Err.Source, Err.Description)
		
	End Function

	Function DeleteTemplate(ByVal account_id As Integer) As Integer
		' *******************************************************
		' Function     : DeleteTemplate
		' Input        : account_id
		' Output       : none
		' Description  : Delete template and depependent info
		
	End Function
	
	
	''' <summary>
	''' Purges with status 0. Only rows for this account_id are removed.
	''' </summary>
	Function PurgeDeletedAccount(ByVal account_id As Integer) As Integer
		' *******************************************************
		' Function     : PurgeDeletedAccount
		' Input        : account_id
		' Output       : none
		' Description  : Purge all records for a deleted panel.
		
		PurgeDeletedAccount = Purge(account_id, 0)
		Exit Function
		
	End Function
	
	''' <summary>
	''' Deletes the account's ComPiranha_Site rows and then its Site_Details rows. gODBC chooses
	''' plain DELETE syntax; otherwise the Jet/Access DELETE DISTINCTROW form is used. Returns -1
	''' when both statements complete, and errors are re-raised.
	''' </summary>
	Private Function Purge(ByVal account_id As Integer, ByVal SiteStatus As Short) As Integer
        ' *******************************************************
		' Function     : Purge
		' Input        : account_id
		'              : SiteStatus     status of spooled info
		' Output       : none
		' Description  : Purge all records for a deleted panel.

        Dim ret As Integer
        Dim sql As String
        Dim errCode As Object
		
		On Error GoTo ErrorHandler
        ret = -1


        If gODBC Then
            sql = "DELETE FROM ComPiranha_Site WHERE ComPiranha_Site.AM_Site_ID=" & CStr(account_id)
        Else
            sql = "DELETE DISTINCTROW ComPiranha_Site.* FROM ComPiranha_Site WHERE ((ComPiranha_Site.AM_Site_ID=" & CStr(account_id) & "));"
        End If
        ExecuteSQLQueries(sql)

        If gODBC Then
            sql = "DELETE FROM Site_Details WHERE Site_Details.AM_Site_ID=" & CStr(account_id)
        Else
            sql = "DELETE DISTINCTROW Site_Details.* FROM Site_Details WHERE ((Site_Details.AM_Site_ID=" & CStr(account_id) & "));"
        End If
        ExecuteSQLQueries(sql)



ExitProc:
        Purge = ret
        Exit Function
ErrorHandler:
        Select Case Err.Number
        End Select
        ret = Err.Number
        ' **error -- cleanup and exit
        Err.Number = ret
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume
		
	End Function
	
	''' <summary>
	''' Clears only Record_Deleted; Is_Rollback and Record_In_Use keep their values. Returns -1, and
	''' errors are re-raised.
	''' </summary>
	Function RestoreDeletedAccount(ByVal account_id As Integer) As Integer
		' *******************************************************
		' Function     : RestoreDeletedAccount
		' Input        : account_id
		' Output       : none
		' Description  : Mark account not deleted.
		
		On Error GoTo DBErrorhandler
        Dim ret As Integer
		Dim sql As String
        Dim errCode As Object
		
		ret = -1


        sql = "UPDATE Site_Details SET Record_Deleted = 0"
		sql = sql & " WHERE AM_Site_ID = " & account_id
        ExecuteSQLQueries(sql)
		
ExitProc: 
        RestoreDeletedAccount = ret
        Exit Function
DBErrorhandler: 
        ret = errCode
        Select Case Err.Number
        End Select
        ' **error -- cleanup and exit
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume
    End Function
	
	''' <summary>
	''' Returns the recordset with Record_In_Use aliased as operator_name. A Null or empty value
	''' means no operator holds the record. The caller owns the returned recordset.
	''' </summary>
	Function CurrentUseage(ByVal account_id As Integer) As ADODB.Recordset
		' *******************************************************
        ' Function     : CurrentUseage
		' Input        : account_id
		' Output       : recordset with the operator using the record
		' Description  : Retrieve who is using the record with this account id.
		
		Dim ConnectionString As String
		Dim operator_name As String
		Dim in_use_by As String
		Dim FromAccount_id As Integer
		Dim sql As String
        Dim General As clsDisconnectedRecordset
		Dim rs As New ADODB.Recordset

        General = New clsDisconnectedRecordset
        sql = "SELECT Record_In_Use as operator_name"
        sql = sql & " FROM Site_Details"
        sql = sql & " WHERE AM_Site_ID = " & account_id
		rs = General.Execute(sql)
		
		If Not rs Is Nothing Then
			If Not rs.EOF Then
                ' Appending "" turns a Null column into an empty string before the comparison.
                operator_name = rs.Fields("operator_name").Value & ""
                If operator_name = "" Then
                    in_use_by = ""
                Else
                    in_use_by = Trim(operator_name)
                End If
			End If
		End If
		
		CurrentUseage = rs
		
		If Not rs Is Nothing Then
			rs = Nothing
		End If
		If Not General Is Nothing Then
			General = Nothing
		End If

	End Function
    ''' <summary>
    ''' Two modes. With strAcctList empty, lIndex is the AM_Site_ID to fetch. Otherwise strAcctList
    ''' lists the ids, and lIndex is passed to GetOrderByClause to choose the sort. The inner joins
    ''' drop any site that has no Site_User_Fields or ComPiranha_Site row.
    ''' </summary>
    Function Detail(ByVal lIndex As Integer, Optional ByRef strAcctList As String = "") As ADODB.Recordset
        ' *******************************************************
        ' Function     : Detail()
        ' Input        : account_id
        ' Output       : panel recordset
        ' Description  : Retrieves a single record given account id

        Dim rs_clone As ADODB.Recordset
        Dim account_id As Integer
        Dim sql As String
        Dim bFlg As Boolean
        Dim recordset As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset

        bFlg = False
        If strAcctList <> vbNullString Then bFlg = True

        sql = "SELECT Site_Details.*"
        sql = sql & ", Site_User_Fields.User_Field_1, Site_User_Fields.User_Field_2"
        sql = sql & ", ComPiranha_Site.panel_type_rev_id"
        sql = sql & " FROM dbo.Site_Details INNER JOIN dbo.Site_User_Fields ON dbo.Site_Details.AM_Site_ID = dbo.Site_User_Fields.AM_Site_ID INNER JOIN dbo.ComPiranha_Site ON dbo.ComPiranha_Site.AM_Site_ID = dbo.Site_Details.AM_Site_ID"
        
        If bFlg = True Then
            ' AccountIdList rebuilds each entry as an integer, so only digits and commas reach the
            ' IN clause. Example: " 12, 7 ,30" becomes "12,7,30". An entry such as "7a", or an
            ' empty entry in "12,,7", throws ArgumentException before any query runs.
            sql = sql & " WHERE Site_Details.AM_Site_ID IN(" & AccountIdList(strAcctList) & ")"
            sql = sql & " " & GetOrderByClause(lIndex)
        Else
            sql = sql & " WHERE Site_Details.AM_Site_ID = " & lIndex
        End If

        recordset = New clsDisconnectedRecordset
        rs = New ADODB.Recordset

        rs = recordset.Execute(sql)
        ' The caller receives the clone. The original is closed below, and closing an ADO
        ' recordset does not close its clones.
        rs_clone = rs.Clone(ADODB.LockTypeEnum.adLockUnspecified)
        If Not rs Is Nothing Then
            If (rs.State = 1) Then rs.Close()

            rs = Nothing
        End If
        If Not recordset Is Nothing Then
            recordset = Nothing
        End If

        Detail = rs_clone
    End Function
	Function AddNewTemplate(ByVal TemplateName As String, ByVal Panel_Type_rev_id As Integer, ByRef accountID As Integer) As Integer
        ' *******************************************************
		' Function     : AddNewTemplate
		' Input        : TemplateName, and Panel_Type_rev_id
		' Output       : accountID
		' Description  : Add new template to our library
        Return False
    End Function

	''' <summary>
	''' Adds a Site_Details row and its matching Site_User_Fields row for a new site. Return codes:
	''' -6 when the account number is blank, -16 when checkAccountInDeletedList reports the pair, -8
	''' when checkForDuplicateAccount reports a duplicate, and 0 (the default) after the insert. On
	''' any runtime error the handler sets accountID to 0 and re-raises with number -10, so the
	''' caller gets an error rather than a return value.
	''' </summary>
	Private Function Add(ByVal Panel_Type_rev_id As Integer, ByVal ReceiverGroup As String, ByVal AccountNUmber As String, ByVal TemplateName As String, ByRef accountID As Integer) As Integer
		' *******************************************************
		' Function     : Add
		' Input        : ReceiverGroup and Account Number
		'              : Panel_Type_rev_id
		' Output       : accountID
		' Description  : Add new record for this site based on
		' the panel type revision.

		On Error GoTo DBErrorHandler
		Dim RetCode As Integer
		
		Dim isFound As Boolean
		Dim i As Integer
		Dim TypeRevID As Short
		Dim year As Short
		Dim dd As Short
		Dim mon As Short
		Dim hr As Short
		Dim min As Short
		Dim s As Short

        Dim prv_commit As Integer
        Dim prv_isoltn As Integer
        Dim retuval As Short
		Dim y As Short
		Dim m As Short
		Dim d As Short

		Dim sql As String
        LogTraceInfo(0, "DBPanelServer DBSiteDetails Add", "Function ENTRY")
        'write new record
        Dim new_cn As New ADODB.Connection
        With new_cn
            .ConnectionString = gStr_connect
            .Open()
        End With

        Dim rs_site_user As New Recordset
        Dim rs_site_details As New Recordset
        If Trim(AccountNUmber) = "" Then
            RetCode = -6
            LogTraceInfo(0, "DBPanelServer DBSiteDetails Add", "ReceiverGroup = NULL and AccountNUmber=NULL rcl = -6")
        Else
            ''Check if account is in deleted list. If so, dont allow adding.
            Dim status As Short = checkAccountInDeletedList(ReceiverGroup, AccountNUmber)
            If status <> 0 Then
                LogTraceInfo(0, "DBPanelServer DBSiteDetails Add", "checkAccountInDeletedList returned true")
                RetCode = -16
            Else
            LogTraceInfo(0, "DBPanelServer  DBSiteDetails  Add  ", " b4 calling rc = checkForDuplicateAccount")
            ' Passing 0 as account_id means any existing owner of the pair counts as a duplicate,
            ' because no existing row can match id 0.
            Dim rc As Short = checkForDuplicateAccount(0, ReceiverGroup, AccountNUmber)
            LogTraceInfo(0, "DBPanelServer  DBSiteDetails  Add  ", " After calling rc = checkForDuplicateAccount rc= " & rc)
            If rc <> 0 Then
                LogTraceInfo(0, "DBPanelServer  DBSiteDetails  Add  ", " rcl = -8")
                RetCode = -8
            Else
                Dim i1 As Integer
                Dim CFamily_Renamed As Short
                Dim CModel As Short
                Dim CVersion As Short
                ' Family, model and version come from the PanelFamilyRevId table. When several
                ' entries match, the last one wins. When none matches, all three stay 0 and the
                ' row is still inserted with zeros.
                For i1 = LBound(PanelFamilyRevId) To UBound(PanelFamilyRevId)
                    If Panel_Type_rev_id = PanelFamilyRevId(i1).PanelTypeRevId Then
                        CFamily_Renamed = PanelFamilyRevId(i1).PanelFamily
                        CModel = PanelFamilyRevId(i1).PanelModel
                        CVersion = PanelFamilyRevId(i1).PanelVersion
                    End If
                Next i1
                rs_site_details.CursorLocation = CursorLocationEnum.adUseClient
                ' This query is only there to get an updatable keyset recordset over Site_Details
                ' for AddNew. The new row is added through it whatever the query itself returns.
                rs_site_details.Open("SELECT * FROM Site_Details WHERE account_number='-1'", new_cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                'If the recordset supports AddNew
                If (rs_site_details.Supports(CursorOptionEnum.adAddNew) = True) Then
                        'call the AddNew method and change field values
                        With rs_site_details
                            .AddNew()
                            .Fields("Site_Name").Value = ReceiverGroup
                            If retuval = 2 Then
                                .Fields("account_number").Value = System.DBNull.Value
                            Else

                                .Fields("account_number").Value = AccountNUmber
                            End If

                            .Fields("Panel_Family").Value = CFamily_Renamed
                            .Fields("Panel_Version").Value = CVersion
                            .Fields("Panel_Model").Value = CModel
                            .Fields("Next_RID_Day").Value = DateAndTime.Day(Now)
                            .Fields("Next_RID_Month").Value = DateAndTime.Month(Now)
                            .Fields("Next_RID_Year").Value = DateAndTime.Year(Now)

                            .Update()
                        End With
                        ' The new AM_Site_ID is read back after Update(). If it does not come back
                        ' as a positive value, accountID stays at or below 0 and the lookup by
                        ' account number and site name further down fills it in.
                        accountID = CInt(rs_site_details.Fields("AM_Site_ID").Value)
                        End If
                ' Fallback lookup by the pair. When several rows share it, the first row returned
                ' is used.
                If accountID <= 0 Then
                    Dim sql0 As String
                    sql0 = "Select AM_Site_ID from Site_Details WHERE account_number='" & SqlText(AccountNUmber) & "' AND Site_Name='" & SqlText(ReceiverGroup) & "'" 
                    If rs_site_details.State = 1 Then rs_site_details.Close()
                    rs_site_details.Open(sql0, new_cn)
                    If Not rs_site_details Is Nothing Then
                                If rs_site_details.RecordCount > 0 Then
                            rs_site_details.MoveFirst()
                            accountID = CInt(rs_site_details.Fields("AM_Site_ID").Value)
                        End If
                    End If
                End If
                rs_site_user.CursorLocation = CursorLocationEnum.adUseClient
                rs_site_user.Open("SELECT * FROM Site_User_Fields WHERE AM_Site_ID=-1", new_cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                'If the recordset supports AddNew
                If rs_site_user.Supports(CursorOptionEnum.adAddNew) = True Then
                    'call the AddNew method and change field values
                    With rs_site_user
                        .AddNew()
                        ' The user-fields row is keyed by the new accountID, so it has to be
                        ' written after the site row has been saved.
                        .Fields("AM_Site_ID").Value = accountID

                        .Update()
                    End With
                            End If
                If rs_site_user.State = 1 Then rs_site_details.Close()
                End If
            End If
        End If 

ExitProc: 
        If Not new_cn Is Nothing Then
            If new_cn.State = 1 Then new_cn.Close()
            new_cn = Nothing
        End If

        ' The return value is set before the recordsets are closed, so a failure while closing
        ' them cannot change it.
        Add = RetCode

        If Not rs_site_details Is Nothing Then
            If rs_site_details.State = 1 Then rs_site_details.Close()
            rs_site_details = Nothing
        End If

        If Not rs_site_user Is Nothing Then
            If rs_site_user.State = 1 Then rs_site_user.Close()
            rs_site_user = Nothing
        End If

        Exit Function
DBErrorHandler: 
        Select Case Err.Number
              Case Else
                RetCode = -10
        End Select
        accountID = 0 'account ID invalid because error
        If Not new_cn Is Nothing Then
            If new_cn.State = 1 Then new_cn.Close()
        End If
        If Not rs_site_details Is Nothing Then
            If rs_site_details.State = 1 Then rs_site_details.Close()
        End If
        If Not rs_site_user Is Nothing Then
            If rs_site_user.State = 1 Then rs_site_user.Close()
        End If
        
        ' **error -- cleanup and exit
        Err.Number = RetCode
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume
    End Function
    ''' <summary>
    ''' Public entry point for adding a site without a template; it passes an empty template name to
    ''' Add. If Add leaves accountID at or below 0, FindAccountID looks the site up by pair,
    ''' skipping rolled-back rows. Errors from Add are re-raised with number -11.
    ''' </summary>
    Function AddNew(ByVal Panel_Type_rev_id As Integer, ByVal ReceiverGroup As String, ByVal AccountNUmber As String, ByRef accountID As Integer) As Integer
        ' *******************************************************
        ' Function     : AddNew
        ' Input        : ReceiverGroup, and Account Number
        ' Output       : accountID
        ' Description  : Add new record for this site.  Returns
        ' - the account_id of the blank template record
        ' - Zero and error condition.
        ' This should be used when creating a new site outsie of
        ' copy template via the GUI

        On Error GoTo DBErrorHandler
        Dim RetCode As Integer
        Dim TemplateName As String

        RetCode = Add(Panel_Type_rev_id, ReceiverGroup, AccountNUmber, "", accountID)
        If accountID <= 0 Then
            accountID = FindAccountID(ReceiverGroup, AccountNUmber)
        End If

ExitProc:
        AddNew = RetCode
        Exit Function
DBErrorHandler:
        Select Case Err.Number
            Case Else
                RetCode = -11 'conflict
        End Select
        Err.Number = RetCode
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume
    End Function

    Function UpdateLastModifiedTime(ByVal panel_id As Integer) As Integer
        ' *******************************************************
        ' Function     : UpdateLastModifiedTime
        ' Input        : panel_id
        ' Output       : None
        ' Description  : Update the last modified time for a panel.

        Return -1

    End Function

    Function UpdatePanelPhone(ByVal panel_id As Integer, ByVal panel_phone As String) As Short
        ' *******************************************************
        ' Function     : UpdatePanelPhone
        ' Input        : panel_id, panel phone number
        ' Output       : None
        ' Description  : Update the phone number for a panel.  This
        ' is need for phone in pin connected sites where the phone
        ' number in intially unknown.
        '
        Return -1

    End Function

    Function UpdateMACNetworkAddr(ByVal panel_id As Integer, ByVal macNetAddress As String) As Short
        ' *******************************************************
        ' Function     : UpdateMACNetworkAddr
		' Input        : panel_id, macNetAddress
		' Output       : None
		' Description  : Update the MAC net addr for a panel.
        Return -1

		
	End Function
	
	Function UpdatePanelRevID(ByVal panel_id As Integer, ByVal panel_Rev_Id As Integer) As Short
		' *******************************************************
		' Function     : UpdatePanelRevID
		' Input        : panel_id, panel_Rev_Id
		' Output       : None
		' Description  : Update the revision ID for a panel.
        Return -1


    End Function
    
    Function MarkJobsForDeletion(ByVal account_id As Integer) As Integer
        ' Purpose   : For the given site (and any of its sub-sites)
        '             Find any active plant jobs and set its state to
        '             deleting.
        ' Inputs    : account_id: account ID of the site to check
        ' Output    : The current site status.


        Return -1

    End Function
	
	''' <summary>
	''' Returns -1 only when some row with this pair has Record_Deleted exactly 1; any other nonzero
	''' value does not count. Unlike checkAccountInDeletedList, this check also includes rolled-back
	''' rows. Errors are re-raised to the caller.
	''' </summary>
	Function IsAccountDeleted(ByVal account_number As String, ByVal site_name As String) As Integer
        ' *******************************************************
        ' Function     : IsAccountDeleted
        ' Input        : Account Number,Site_Name
        '                This function checks if the account is deleted ie Record_Deleted = 1
        ' Output       : -1 if deleted, 0 if not deleted.

        On Error GoTo DBErrorHandler
        IsAccountDeleted = 0
        Dim General As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String

        sql = "select Record_Deleted from Site_Details "
        sql = sql & " WHERE account_number= '" & SqlText(account_number) & "' AND site_name= '" & SqlText(site_name)
        sql = sql & "'  AND Record_Deleted =1"
        General = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = General.Execute(sql)

        If rs.RecordCount > 0 Then
            IsAccountDeleted = -1
        Else
            IsAccountDeleted = 0
        End If

ExitProc:
        If Not rs Is Nothing Then

            If rs.State = 1 Then rs.Close()

            rs = Nothing
        End If

        If Not General Is Nothing Then
            General = Nothing
        End If
        Exit Function
DBErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Returns -1 when a row with this pair exists with Record_Deleted = 0 and Is_Rollback = 0, and
    ''' 0 otherwise.
    ''' </summary>
    Function IsAccountAvailable(ByVal account_number As String, ByVal receiver_group As String) As Integer
        ' *******************************************************
        ' Function     : IsAccountAvailable
        ' Input        : Account Number, receiver group
        '                This function checks if the account exists and is
        '                neither deleted nor rolled back
        ' Output       : -1 if available, 0 if not.

        On Error GoTo DBErrorHandler
        IsAccountAvailable = 0
        Dim General As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String

        sql = "select Record_Deleted from Site_Details "
        sql = sql & " WHERE account_number= '" & SqlText(account_number) & "'"
        sql = sql & "  AND site_name='" & SqlText(receiver_group)
        sql = sql & "' AND Record_Deleted =0 AND Is_Rollback =0"
        General = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = General.Execute(sql)

        If rs.RecordCount > 0 Then
            IsAccountAvailable = -1
        Else
            IsAccountAvailable = 0
        End If

ExitProc:
        If Not rs Is Nothing Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If

        If Not General Is Nothing Then
            General = Nothing
        End If
        Exit Function
DBErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo ExitProc
    End Function

    ''' <summary>
    ''' Soft delete: only Record_Deleted is set, to 1. RestoreDeletedAccount resets it to 0, and
    ''' PurgeDeletedAccount removes the rows. Returns -1, and errors are re-raised.
    ''' </summary>
    Function MarkForDeletion(ByVal account_id As Integer) As Integer
		' *******************************************************
		' Function     : MarkForDeletion
		' Input        : account_id
		' Output       : none
		' Description  : Mark account for deletion.
		
		On Error GoTo DBErrorHandler
        Dim ret As Integer
		Dim sql As String
        Dim rs As ADODB.Recordset
        Dim recordset As clsDisconnectedRecordset
        Dim errCode As Object

        recordset = New clsDisconnectedRecordset
        ret = -1

		' When account is marked for deletion, the Record_Deleted flag is set to 1 for associated 
		' record in site_details table
		
		'PURGE IS NOW DONE FROM PDT ONLY WHEN THE OPERATOR COMMITS
		'IN THE SESSION
        sql = "UPDATE Site_Details"
        sql = sql & " SET Record_Deleted = " & 1
		sql = sql & " WHERE AM_Site_ID = " & account_id
        rs = New ADODB.Recordset
        rs = recordset.Execute(sql)
ExitProc:
        If Not rs Is Nothing Then
            rs = Nothing
        End If
        If Not recordset Is Nothing Then
            recordset = Nothing
        End If
		
		MarkForDeletion = ret
		Exit Function
		
DBErrorHandler: 
        ret = errCode
        Select Case Err.Number
        End Select
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume

        MarkForDeletion = -1
	End Function
	
	''' <summary>
	''' Only account_number is written; new_receiver_group is not part of the statement. Success
	''' returns -1, and errors are re-raised.
	''' </summary>
	Private Function UpdateRecvrGrpAcctNum(ByVal account_id As Integer, ByRef new_receiver_group As String, ByRef new_account_number As String) As Short
        ' *******************************************************
        ' Function     : UpdateRecvrGrpAcctNum
		' Input        : account_id
		' Output       : account_id of the record updated
		' Description  : Update the account number of the subscriber
		'

		On Error GoTo DBErrorHandler
        Dim RetCode As Short
		Dim rs As ADODB.Recordset
		Dim General As clsDisconnectedRecordset
		Dim sql As String
		
		General = New clsDisconnectedRecordset
        RetCode = -1
		
        sql = "UPDATE subscriber SET"
		sql = sql & " account_number = '" & SqlText(new_account_number) & "'"
        sql = sql & " WHERE AM_Site_ID = " & account_id
        rs = New ADODB.Recordset
		rs = General.Execute(sql)
		
ExitProc: 
        If Not General Is Nothing Then
            General = Nothing
        End If

        UpdateRecvrGrpAcctNum = RetCode
		
		Exit Function
		
DBErrorHandler: 
        RetCode = 0
        Select Case Err.Number
        End Select
        ' **error -- cleanup and exit
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume
    End Function
	
	''' <summary>
	''' The update runs only when subscriber has no row with new_account_number, in any receiver
	''' group. When one exists, the result is notFound converted to Short.
	''' </summary>
	Function ChangeAccountNumber(ByVal account_id As Integer, ByRef new_account_number As String, ByRef new_receiver_group As String) As Short
		' *******************************************************
		' Function     : ChangeAccountNumber
		' Input        : account_id
		' Output       : account_id of the record updated
		' Description  : Check account number
		'
		' 
		' Change the account number if not duplicate exists
		
		Dim General As ADODB.Recordset
		Dim rs As ADODB.Recordset
		Dim notFound As Object
		
		rs = New ADODB.Recordset
		rs = SiteByAccountNum(new_account_number)
		If rs.EOF = True Then
			ChangeAccountNumber = UpdateRecvrGrpAcctNum(account_id, new_receiver_group, new_account_number)
		Else
			ChangeAccountNumber = notFound
		End If
	End Function
	Function CheckForDuplicatePNum(ByRef phoneNUmber As Integer) As Short
		' *******************************************************
		' Function     : CheckForDuplicatePNum
		' Input        : phoneNUmber
		' Outpu        : true if duplicate, false if not
	End Function
    Function CheckForDuplicateMacAddress(ByRef macAddress As String) As Short
        ' *******************************************************
        ' Function     : CheckForDuplicateMacAddress
        ' Input        : macAddress
        ' Output       : true if duplicate, false if not
    End Function

    ''' <summary>
    ''' Returns 0 when no non-rolled-back Site_Details row has this pair. When one exists, it
    ''' returns -10 if the row is marked deleted and -8 if it is not. Only the first row is
    ''' examined. Errors are logged and return the value reached so far, normally 0.
    ''' </summary>
    Function checkAccountInDeletedList(ByRef strRcvrGrp As String, ByRef strAcctNum As String) As Short
        ' *******************************************************
        ' Function     : checkAccountInDeletedList
        ' Input        : receiver group, account number
        ' Description  : Checks whether the account exists in the site
        '                details and whether it is marked deleted.
        On Error GoTo DBErrorHandler
        Dim rc As Short
        Dim RecDel As Short
        Dim Dumrs As ADODB.Recordset
        Dim rs As clsDisconnectedRecordset
        Dim sql As String

        LogTraceInfo(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", "Function Entry")
        RecDel = 0
        sql = "SELECT Record_Deleted FROM Site_Details WHERE account_number = '" & SqlText(strAcctNum) & "' AND Site_Name = '" & SqlText(strRcvrGrp) & "' And Is_Rollback = 0"
        LogTraceInfo(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", "sql = " & sql)
        rs = New clsDisconnectedRecordset
        Dumrs = New ADODB.Recordset
        Dumrs = rs.Execute(sql)
        LogTraceInfo(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", "rs.RecordCount = " & Dumrs.RecordCount)
        If Dumrs.RecordCount <> 0 Then
            LogTraceInfo(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", "rs.Fields(Record_Deleted).Value = " & Dumrs.Fields("Record_Deleted").Value)
            If Dumrs.Fields("Record_Deleted").Value <> 0 Then
                RecDel = -10
                LogTraceInfo(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", "If rs.Fields(Record_Deleted).Value <> 0 Then")
            Else
                RecDel = -8
                LogTraceInfo(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", "If rs.Fields(Record_Deleted).Value <> 0 else part")
            End If
        End If
ExitProc:
        LogTraceInfo(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", "Function EXIT")
        checkAccountInDeletedList = RecDel
        LogTraceInfo(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", "return value  =checkAccountInDeletedList = " & checkAccountInDeletedList)
        Exit Function
DBErrorHandler:
        LogTraceError(0, "DBPanelServer  DBSiteDetails  checkAccountInDeletedList", Err.Description, Err.Number)
        Resume ExitProc
        Resume
        checkAccountInDeletedList = RecDel
    End Function
    Function CheckForDupAcctRcrPanelName(ByRef strAcct As String, ByRef strRcvr As String, ByRef lpanel_type_rev_ID As Integer, ByRef strPanelName As String) As Short
        ' *******************************************************
        ' Function     : CheckForDupAcctRcrPanelName
        ' Input        : AccountNumber,rcvr group, panel type rev ID, Panel Name
        ' Output       : TRUE if dup found otherwise returns CM_SUCCESS.
    End Function

	Function CheckTemplateExists(ByVal TemplateName As String) As Short
		' *******************************************************
		' Function     : CheckTemplateExists
		' Input        : Template Name
		' Output       : cm_no, cm_yes
		' Description  : Check if a template exists
		
	End Function
	
	Function PurgeAllAccountEventLogs(ByVal date_gate As Double) As Integer
		PurgeAllAccountEventLogs = 1
	End Function
	
	Function PurgeAccountEventLogs(ByVal panel_id As Integer, Optional ByVal date_gate As Double = 0) As Integer
		' *******************************************************
		' Function     : PurgeAccountEventLogs
		' Input        : Account Number
		' Output       : cm_no, cm_yes
		
		PurgeAccountEventLogs = 1
	End Function

    Function GetCountOfCA() As Integer
        GetCountOfCA = 5
    End Function
    Function ExecDupMDLJobQry(ByVal strMDLJobName As String) As ADODB.Recordset
        Dim sql As String
        Dim rs As ADODB.Recordset

        ExecDupMDLJobQry = rs
    End Function
	
	Function InsertMDLJobNameQry(ByVal strMDLJobName As String) As Integer
		Dim sql As String
		
		InsertMDLJobNameQry = 1
    End Function
	
	Function GetMDLGroupIDQry(ByVal strMDLJobName As String) As Integer
		Dim sql As String
		Dim rs As ADODB.Recordset
		GetMDLGroupIDQry = 1
    End Function
	
	Function GetCountOfMDLJobsQry(ByVal strqry As String) As Integer
        ' *******************************************************
        ' Function     : GetCountOfMDLJobsQry
        ' Input        : SQL Qry
        ' Output       : Count
        GetCountOfMDLJobsQry = 1
    End Function
	
	Function GetMDLJobNamesQry(ByVal strqry As String) As ADODB.Recordset
        Dim RS As New ADODB.Recordset
        GetMDLJobNamesQry = RS
    End Function
	
    Function UpdateMDLJobNameQry(ByVal grpName As String, ByVal intgroupid As Short) As Integer
        Dim sql As String
        UpdateMDLJobNameQry = 1
    End Function
	
    Function GetRecordFromUnattendedGroup(ByVal intgroupid As Short) As ADODB.Recordset

        Dim RS As New ADODB.Recordset
        GetRecordFromUnattendedGroup = RS
    End Function
	
    Function UpdateGroupNameStatusToZero(ByVal intgroupid As Short) As Integer
        Dim sql As String

        UpdateGroupNameStatusToZero = 1
    End Function
	
	''' <summary>
	''' Runs the caller's SQL text exactly as given, with no quoting applied. Callers must escape
	''' string literals themselves, for example by doubling single quotes as SqlText does.
	''' </summary>
	Function GeneralUpdateQry(ByVal sql As String) As Integer
		' *******************************************************
		' Function     : GeneralUpdateQry
		' Input        : Sql Qry
		' Output       : None
		' Description  : Executes qry passed as a parameter.
        On Error GoTo DBErrorHandler

        GeneralUpdateQry = ExecuteSQLQueries(sql)

ExitProc:
        Exit Function
DBErrorHandler:
        Select Case Err.Number
        End Select
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitProc
        Resume
    End Function
	
	Function UpdateDummyRec(ByVal PanelID As Integer, ByVal str_Renamed As String) As Integer
        ' *******************************************************
        ' This Sub updates the COMPIRANCHA_SITE table with a dummy
        ' record to force the connect server to pick up the new
        ' panel. This is called only from the PK command insert function

        UpdateDummyRec = 1
    End Function
	
	Function FindLogHeaderID(Optional ByVal panel_id As Integer = 0) As Integer

        FindLogHeaderID = 0
    End Function
	
    ''' <summary>
    ''' Returns True when SERVERPROPERTY('edition') contains "Desktop Engine". The query goes
    ''' through clsDisconnectedRecordset. strConn is built only for the trace log, and its password
    ''' is masked before logging. On error it returns False, showing a localized message box for two
    ''' specific errors.
    ''' </summary>
    Public Function IsMSDE(ByRef strServer As String, ByRef strUser As String, ByRef strPass As String, ByRef strTrust As String) As Boolean
        On Error GoTo DBErrorHandler
        Dim strVar As String
        Dim strConn As String
        Dim strDispConn As String
        Dim sql As String

        Dim General As clsDisconnectedRecordset
        Dim rs_check As ADODB.Recordset

        LogTraceInfo(0, "DBPAnelServer   DBSiteDetails    IsMSDE ", "Functoin ENTRY")
        ' The trust flag is compared case-insensitively, so "yes" and "YES" both choose the
        ' trusted form.
        If UCase(strTrust) = UCase("YES") Then
            strConn = "Data Source =" & Trim(strServer) & ";Trusted_Connection=" & Trim(strTrust) & ";"
        Else
            strConn = "Data Source =" & Trim(strServer) & ";Uid=" & Trim(strUser) & ";Pwd=" & Trim(strPass) & ";"
        End If

        strDispConn = ReplacePasswordWithStarInConnString(strConn)
        LogTraceInfo(0, "DBPAnelServer   DBSiteDetails    IsMSDE ", "strConn = " & strDispConn)

        rs_check = New ADODB.Recordset
        General = New clsDisconnectedRecordset

        LogTraceInfo(0, "DBPAnelServer   DBSiteDetails    IsMSDE ", "sql = SELECT SERVERPROPERTY (edition) as Edition")
        rs_check = General.Execute("SELECT SERVERPROPERTY ('edition') as Edition")
        strVar = rs_check.Fields(0).Value
        LogTraceInfo(0, "DBPAnelServer   DBSiteDetails    IsMSDE ", " rs.Fields(0) = " & rs_check.Fields(0).Value)
        ' InStr returns 0 when the text is absent, and under the default binary comparison the
        ' match is case-sensitive.
        If InStr(1, strVar, "Desktop Engine") <> 0 Then
            IsMSDE = True
        Else
            IsMSDE = False
        End If
        LogTraceInfo(0, "DBPAnelServer   DBSiteDetails    IsMSDE ", " IsMSDE = " & IsMSDE)

        rs_check = Nothing
        General = Nothing

ExitProc:
        LogTraceInfo(0, "DBPAnelServer   DBSiteDetails    IsMSDE ", "Functoin EXIT")
        If Not rs_check Is Nothing Then
            rs_check = Nothing

        End If

        If Not General Is Nothing Then
            General = Nothing

        End If
        Exit Function

DBErrorHandler:
        LogTraceInfo(0, "DBPAnelServer   DBSiteDetails    IsMSDE ", "strConn = " & strDispConn)
        Select Case Err.Number
            Case -2147467259
                MsgBox(I18N(4, "Sql Server does not exist or Access denied"))
            Case -2147217843
                MsgBox(I18N(5, "Login failed for user ") & strUser)
        End Select
        GoTo ExitProc

    End Function
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a single-quoted SQL literal. Example:
    ''' "O'Brien" becomes "O''Brien". Numeric ids are concatenated directly rather than passed
    ''' through here.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    ''' <summary>
    ''' Every entry must parse as an invariant-culture integer; otherwise the whole list is
    ''' rejected. Surrounding spaces are trimmed, and each id is written back in canonical form, so
    ''' "007" becomes "7".
    ''' </summary>
    Private Shared Function AccountIdList(ByVal value As String) As String
        Dim ids As New System.Collections.Generic.List(Of String)
        For Each item As String In value.Split(","c)
            Dim id As Integer
            If Not Integer.TryParse(Trim(item), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, id) Then
                Throw New ArgumentException("Invalid account list.", "value")
            End If
            ids.Add(id.ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", ids)
    End Function
    ''' <summary>
    ''' Selects the I18N module before any localized text is used, such as the IsMSDE messages. Each
    ''' new instance calls it once.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        SetI8NModule("Shell32", "DBPanelServer")
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
