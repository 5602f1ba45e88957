' Sets how long a search entry may be for the chosen sort field, builds a query for active groups
' plus a matching row-count query, and lets other code trigger this form's button handlers.
' MakeQuery reads mflag and txtgroup to decide whether to filter by name.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports PanelsListBox
Imports PanelServer.CConversion
Imports System.Windows.Forms
Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WriteOnly Property SetState() As Short
        Set(ByVal Value As Short)
            m_bSchORConfig = Value
        End Set
    End Property
#End Region

    Private Sub set_txtbegin_length()
        On Error GoTo ErrorHandler

        ' The sort combo's index picks the length limit; an index outside 0 to 8 leaves MaxLength
        ' as it was.
        Select Case cmbsort.SelectedIndex

            Case 0
                txtbegin.MaxLength = gMaxAccountNumberSize

            Case 1
                txtbegin.MaxLength = 20

            Case 2
                txtbegin.MaxLength = 15

            Case 3
                txtbegin.MaxLength = 9

            Case 4
                'A serial number may be entered with its prefix, which needs more room
                txtbegin.MaxLength = 30
                ' When this flag is set, the limit rises from 30 to 41.
                If g_IsRENVENOR Then
                    txtbegin.MaxLength = 41
                End If

            Case 5
                txtbegin.MaxLength = 20

            Case 6
                txtbegin.MaxLength = 50
            Case 7
                txtbegin.MaxLength = 50

            Case 8
                txtbegin.MaxLength = 1

        End Select

        Exit Sub
ErrorHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "set_txtbegin_length")
    End Sub
	'MAKE THE QUERY AT RUN_TIME....
	Sub MakeQuery(ByRef sqlgroup As String, ByRef sqlcount As String)
		Dim i As Short
		Dim strtempSearch As String
		Dim str() As String


		' Only mflag values 0 and 1 allow a name filter; any other value lists every active group.
		If mflag = 1 Or mflag = 0 Then
			strtempSearch = "%"


			If txtgroup.Text <> "" Then
				sqlgroup = "select Groupname.group_id,Groupname.Groupname,Groupname.status FROM Groupname where status = 1"
				' Quotes are doubled and % appended, so typing Al matches every group whose name
				' starts with Al.
				sqlgroup = sqlgroup & " AND Groupname.Groupname like '" & Replace(Trim(txtgroup.Text), "'", "''") & strtempSearch & "'"

				mflag = 0
			Else
				txtgroup.Text = ""
                sqlgroup = "select Groupname.group_id,Groupname.Groupname,Groupname.status FROM Groupname where status = 1"
			End If

		Else
            sqlgroup = "select Groupname.group_id,Groupname.Groupname,Groupname.status FROM Groupname where status = 1"
		End If

        sqlgroup = sqlgroup & " ORDER BY Groupname.groupname  "
		' The count query reuses everything from " FROM " onward, so it keeps the same table and
		' filter.
		For i = 1 To Len(sqlgroup)
			If Mid(sqlgroup, i, 6) = " FROM " Then Exit For
		Next 

		sqlcount = "select Count(*) as abc " & Mid(sqlgroup, i)
		For i = 1 To Len(sqlgroup)
			If Mid(sqlcount, i, 10) = " ORDER BY " Then Exit For
		Next 

		' Keeping characters up to position i drops the ORDER BY clause, which a Count(*) query
		' does not need.
		sqlcount = Mid(sqlcount, 1, i)


	End Sub
	''' <summary>
	''' Each wrapper passes the button and empty event args, so other code can run the click handler
	''' without a real click.
	''' </summary>
	Sub CallBackPage()
		BtnBack_Click(BtnBack, New System.EventArgs())
	End Sub
	Sub CallInformation()
		cmdactivitylog_Click(cmdactivitylog, New System.EventArgs())
	End Sub
	Sub calldelete()
		btnmoreinfo_del_Click(btnmoreinfo_del, New System.EventArgs())
	End Sub
	Sub CallMoreInfo()
		btnmoreinfo_Click(btnmoreinfo, New System.EventArgs())
	End Sub
End Class
