' Shows a dialog that lists version details of the executables, DLLs and OCX files found under an
' installation folder, and can save that list to a file. On load the form builds four localized
' columns. LoadVersionInfo then walks fixed subfolders of m_strPath, and GetDirectoryInfo adds one
' row per file with its file version, product version and comments. SetInstalledPath must be set
' before the form loads, or the path falls back to c:\compass. ExportToFile writes the rows in
' their current display order.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmVersionInfo
    Inherits System.Windows.Forms.Form
    '=========================================================================
    '= frmVersionInfo
    '- display the version informations of the current files
    
    'local data
    Private m_strPath As String
	
	''' <summary>
	''' The wait cursor stays up only while the export runs. It is reset afterwards even on cancel
	''' or failure, because ExportToFile handles its own errors.
	''' </summary>
	Private Sub cmdExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExport.Click
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			
			Call ExportToFile()
			Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub cmdSort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSort.Click
		
		' Sorts every row by its first-column text, so heading and blank separator rows move along
		' with the file rows, and a later export follows this order.
		lstInfo.Sorting = System.Windows.Forms.SortOrder.Ascending
		lstInfo.Sort()
		
	End Sub
	
	Private Sub frmVersionInfo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim objLast As System.Windows.Forms.ColumnHeader

        On Error GoTo Err_Form_Load
        SetI8NModule("Comunication", "AboutBox")
        LoadInitStrings(Me, False)
        ' Only the first and last columns get explicit widths; TwipsToPixelsX turns the twip
        ' widths into pixels for the ListView.
        objLast = lstInfo.Columns.Add(I18N(15, " FileName "))
        objLast.Width = TwipsToPixelsX(4000)
        lstInfo.Columns.Add(I18N(16, " File Version "))
        lstInfo.Columns.Add(I18N(17, " Product Version "))
        objLast = lstInfo.Columns.Add(I18N(18, " Comments "))
        objLast.Width = TwipsToPixelsX(6000)
        ' Any error during setup jumps to Err_Form_Load, which leaves the list partly filled
        ' instead of failing the load.
        Call LoadVersionInfo()

        Cursor.Current = System.Windows.Forms.Cursors.Default

Exit_Form_Load:
		Exit Sub
Err_Form_Load: 
		Resume Exit_Form_Load
		
	End Sub
	
	
	Private Sub LoadVersionInfo()
		On Error GoTo Err_LoadVersionInfo
		 Dim objHeading As System.Windows.Forms.ListViewItem
		 
		 ' An unset path defaults to c:\compass, and a trailing backslash is added so the
		 ' subfolder names below can be appended directly.
		 If m_strPath = vbNullString Then m_strPath = "c:\compass"
		 If Mid(m_strPath, Len(m_strPath), 1) <> "\" Then m_strPath = m_strPath & "\"
		 '----- Executables -----
		 objHeading = lstInfo.Items.Add(I18N(19, "Version Information"))
		 lstInfo.Items(lstInfo.Items.Count - 1).Font = FontChangeBold(lstInfo.Items(lstInfo.Items.Count - 1).Font, True)
		
		 objHeading = lstInfo.Items.Add(I18N(20, "Executables (*.EXE)"))
		 lstInfo.Items(lstInfo.Items.Count - 1).Font = FontChangeBold(lstInfo.Items(lstInfo.Items.Count - 1).Font, True)
		 Call GetDirectoryInfo(m_strPath & "EXE\", "*.EXE")
		 lstInfo.Items.Add(" ")
		 '----- Dynamic Link Libraries -----
		 objHeading = lstInfo.Items.Add(I18N(21, "Dynamic Link Libraries (*.DLL)"))
		 lstInfo.Items(lstInfo.Items.Count - 1).Font = FontChangeBold(lstInfo.Items(lstInfo.Items.Count - 1).Font, True)
		 ' DLL and OCX files are each collected from both the DLL and DLL32 subfolders. An error
		 ' in any call skips all later sections.
		 Call GetDirectoryInfo(m_strPath & "DLL\", "*.DLL")
		 Call GetDirectoryInfo(m_strPath & "DLL32\", "*.DLL")
		 lstInfo.Items.Add(" ")
		 '----- OCXs -----
		 objHeading = lstInfo.Items.Add(I18N(22, "OCX files(*.OCX)"))
		 lstInfo.Items(lstInfo.Items.Count - 1).Font = FontChangeBold(lstInfo.Items(lstInfo.Items.Count - 1).Font, True)
		 Call GetDirectoryInfo(m_strPath & "DLL\", "*.OCX")
		 Call GetDirectoryInfo(m_strPath & "DLL32\", "*.OCX")
Exit_LoadVersionInfo: 
		Exit Sub
Err_LoadVersionInfo: 
		Resume Exit_LoadVersionInfo
		
	End Sub
	
	Private Sub GetDirectoryInfo(ByRef strPath As String, ByRef strFilter As String)
		On Error GoTo Err_GetDirectoryInfo
		  
		  Dim strFileList() As String
		  Dim strFile As String
		  Dim i As Integer
		    
		    If Mid(strPath, Len(strPath), 1) <> "\" Then strPath = strPath & "\"
            strFileList = AllFiles(strPath & strFilter)
		    ' ArrayEmpty returns -1, which VB treats as True, when AllFiles yields an array with
		    ' no bounds, so such a folder adds no rows.
		    If ArrayEmpty(strFileList) Then Exit Sub
		    
		    
		    For i = 0 To UBound(strFileList)
		         strFile = strFileList(i)
		      
		      If strFile <> vbNullString Then
		        Dim strInfo As GetVersion.FILEINFO
		        Dim intCondition As Short
		        
		        intCondition = GetFileVersionInformation(strPath & strFile, strInfo)
		        
		        Dim objItem As System.Windows.Forms.ListViewItem
		        objItem = lstInfo.Items.Add(strFile)
		      
		        ' When GetFileVersionInformation returns 2, the row keeps only the file name.
		        If intCondition <> 2 Then
			            
			            objItem.SubItems.Add(strInfo.FileVersion)
			            objItem.SubItems.Add(strInfo.ProductVersion)
			            objItem.SubItems.Add(strInfo.Comments)
			          
		        End If
		      
		      End If
		    Next i
Exit_GetDirectoryInfo: 
		  Exit Sub
Err_GetDirectoryInfo: 
		  Resume Exit_GetDirectoryInfo
		
	End Sub
	
	Public WriteOnly Property SetInstalledPath() As String
		Set(ByVal Value As String)
			
			m_strPath = Value
			
		End Set
	End Property
	
	
	''' <summary>
	''' Detects an unallocated array by letting UBound raise an error. The handler then sets -1,
	''' while a successful call returns 0.
	''' </summary>
	Private Function ArrayEmpty(ByRef strArr() As String) As Short
		
		Dim i As Short
		
		On Error GoTo Not_Empty
		i = UBound(strArr)
		ArrayEmpty = 0
		
Exit_ArrayEmpty:
		
		Exit Function
Not_Empty: 
		ArrayEmpty = -1
		GoTo Exit_ArrayEmpty
		
	End Function
	
	
	Private Function ExportToFile()
        On Error GoTo Err_ExportToFile
        Dim intIndex As Integer = 0

4999:   Me.cmnSaveSave.InitialDirectory = m_strPath
5000:   Me.cmnSaveSave.Filter = I18N(23, "Activity Log Files(*.xls)|*.xls") + vbNullString
        Me.cmnSaveSave.DefaultExt = ".xls"
        On Error GoTo Exit_ExportToFile
        If Me.cmnSaveSave.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then GoTo Exit_ExportToFile
        If Erl() = 4999 Then Resume Next

        On Error GoTo Err_ExportToFile
        ' A cancelled dialog or an empty file name stops the export.
        If Me.cmnSaveSave.FileName = vbNullString Then
            Call MsgBox(I18N(24, "Please enter a valid file name!"), MsgBoxStyle.Exclamation, I18N(25, "Version Info"))
            GoTo Exit_ExportToFile
        End If

        ' intIndex stays 0 until a file number is taken, so the exit path closes a file only when
        ' one was allocated.
        intIndex = FreeFile()

        FileOpen(intIndex, Me.cmnSaveSave.FileName, OpenMode.Output)

        On Error GoTo Err_ExportToFile

        Dim nRow As Integer
        Dim nCol As Integer
        For nRow = 0 To lstInfo.Items.Count - 1
            Dim objItem As System.Windows.Forms.ListViewItem

            objItem = lstInfo.Items(nRow)
            Dim strOutputLine As String = objItem.Text
            ' Heading, blank and name-only rows lack sub-items, so SubItems(nCol) throws. The
            ' handler resumes at the next column, so a heading row is written as its text alone.
            For nCol = 1 To 3
5559:           strOutputLine = strOutputLine & vbTab & objItem.SubItems(nCol).Text
            Next nCol
            ' Each line is tab-separated plain text, whatever the .xls extension offered in the
            ' dialog.
            PrintLine(intIndex, strOutputLine + vbNullString)
        Next nRow

Exit_ExportToFile:

        If intIndex Then FileClose(intIndex)
        Exit Function

Err_ExportToFile:
        ' Error 70 shows a message and clears intIndex so nothing is closed, and error 2 exits
        ' quietly. Other errors, except the column skip, show their description before leaving.
        If Err.Number = 70 Then
            Call MsgBox(I18N(26, "Unable to open file !"), MsgBoxStyle.Exclamation, I18N(25, "Version Info"))
            intIndex = 0
        ElseIf Err.Number = 2 Then
            Resume Exit_ExportToFile
        End If
        If Erl() = 5559 AndAlso TypeOf Err.GetException() Is System.ArgumentOutOfRangeException Then Resume Next
        If Err.Number <> 70 Then Call MsgBox(Err.Description, MsgBoxStyle.Exclamation, I18N(25, "Version Info"))
        Resume Exit_ExportToFile
    End Function
End Class
