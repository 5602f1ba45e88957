' Decodes zone settings from the panel's uncompressed E2 image through objDecode, and looks up
' zone text, response-type labels and alpha-word mappings for reports. Get_Gfid_Value_Zones has
' two modes. In one, it loads four per-index feature arrays into the form's shared varByteArray
' fields. In the other, it builds a table with one row per 16-character label from feature 404,
' plus numeric and text columns from further features. Get_Zone_Desc and Get_Alpha_Words_QConnect
' query non_e2_features through gStrDownloadRead, while Fill_Alpha_Words reads a words table from
' a fixed DSN. Fill_Response_Type and the two alpha-word loaders fill the shared Response_Type and
' Alpha_Words collections, keyed by numeric codes.
Option Strict Off
Option Explicit On

Imports Compass.CrossCutting.DesignByContract.Utility_Module
Imports PTServerDNET.clsGeneralPanels
Imports PTServerDNET.clsPanelTypeConfiguration
Imports PTServerDNET.clsPanelAudioInputOptions
Imports PTServerDNET.clsPanelRelay
Imports PTServerDNET.clsPanelR100ContactFunction
Imports PTServerDNET.clsPanelAudioZoneInfo
Imports PTServerDNET.clsPanelTypeDefaults
Imports PTServerDNET.clsPanelType
Imports PTServerDNET.clsPanelTypeFormat
Imports PTServerDNET.clsGeneralPanelsInternetInfo
Imports PTServerDNET.clsPanelTypeFixedFeatures
Imports PTServerDNET.clsPanelTypeNonE2NonChangeability
Imports PTServerDNET.clsPanelTypeDetailedDesc
Partial Public Class FrmReports
	Inherits System.Windows.Forms.Form

	'Added for getting the actual value from DECODE OCX
	
    'Added for adding Alpha Words
	Public Function Get_Gfid_Value_Zones(ByVal i1 As Integer, ByVal Z As Integer) As Boolean
		
		' Z selects the mode: 1 fills varByteArray to varByteArray3 for repeat index i1, and 2
		' builds the zone table. Any other Z leaves the result at the Boolean default False. Any
		' exception is written to the console and also gives False.
		Dim y As Integer
        Dim GFid As Long() = Nothing
		Dim ZonelteralValue As String
		Dim x As Integer
        Dim WZonedefn As DataTable
        Dim zdefn As DataRow
        Dim index As Integer
        Dim newrow As String
		Try
            If Z = 1 Then


                ' Each call passes i1 as the repeat index, so the four shared arrays hold features
                ' 131, 862, 863 and 864 for that one index, for callers to read after the call.
                varByteArray = objDecode.GetGlobalFtrRevIdRepeatE2(CInt(Panel_type_rev_id), 131, uncompressedE2, i1)
                varByteArray1 = objDecode.GetGlobalFtrRevIdRepeatE2(CInt(Panel_type_rev_id), 862, uncompressedE2, i1)
                varByteArray2 = objDecode.GetGlobalFtrRevIdRepeatE2(CInt(Panel_type_rev_id), 863, uncompressedE2, i1)
                varByteArray3 = objDecode.GetGlobalFtrRevIdRepeatE2(CInt(Panel_type_rev_id), 864, uncompressedE2, i1)


                Get_Gfid_Value_Zones = True


            ElseIf Z = 2 Then
                ' Column A takes the 16-character label, columns B to S take the numeric features
                ' in GFid order, and T and U take the two text features.
                WZonedefn = New DataTable
                WZonedefn.Columns.Add("A")
                WZonedefn.Columns.Add("B")
                WZonedefn.Columns.Add("C")
                WZonedefn.Columns.Add("D")
                WZonedefn.Columns.Add("E")
                WZonedefn.Columns.Add("F")
                WZonedefn.Columns.Add("G")
                WZonedefn.Columns.Add("H")
                WZonedefn.Columns.Add("I")
                WZonedefn.Columns.Add("J")
                WZonedefn.Columns.Add("K")
                WZonedefn.Columns.Add("L")
                WZonedefn.Columns.Add("M")
                WZonedefn.Columns.Add("N")
                WZonedefn.Columns.Add("O")
                WZonedefn.Columns.Add("P")
                WZonedefn.Columns.Add("Q")
                WZonedefn.Columns.Add("R")
                WZonedefn.Columns.Add("S")
                WZonedefn.Columns.Add("T")
                WZonedefn.Columns.Add("U")
                index = i1
                ' The entry at position y fills column y+1, so this order is the column layout.
                ' Repeated IDs such as 766, 759 and 2217 are read again into a second column. The
                ' last two IDs are handled as text, not bytes.
                GFid = New Long() {131, 2215, 759, 2217, 766, 1325, 762, 1324, 2212, 2213, 2214, 5061, 5091, 5092, 766, 2216, 759, 2217, GLF_ID_USERNAME1, 833}
                varByteArray = objDecode.GetGlobalFtrRevIdRepeatE2(CInt(Panel_type_rev_id), 404, uncompressedE2, 256)
                ' Encoding.Default is the machine's ANSI code page, so non-ASCII text depends on
                ' the host. The text is cut without trimming, so every zone, blank or not, gets
                ' a row.
                ZonelteralValue = System.Text.Encoding.Default.GetString(varByteArray)
                ' Rows are created only here, one per 16 characters (a 64-character string gives 4
                ' rows). That count bounds every later Rows(...) index, and an index past it
                ' throws, which makes the method return False.
                For x = 1 To Len(ZonelteralValue) Step 16
                    WZonedefn.Rows.Add(Mid(ZonelteralValue, x, 16))
                Next
                varByteArray = Nothing
                For y = 0 To UBound(GFid)
                    If GFid(y) = GLF_ID_USERNAME1 Then
                        varByteArray = objDecode.GetGlobalFtrRevIdRepeatE2(CInt(Panel_type_rev_id), GLF_ID_USERNAME1, uncompressedE2, 256)
                        ' Trim drops surrounding blanks, so blank labels at the end get no value
                        ' in column T and keep their null.
                        ZonelteralValue = Trim(System.Text.Encoding.Default.GetString(varByteArray))
                        For x = 1 To Len(ZonelteralValue) Step 16
                            ' Rows(x / 16) depends on Option Strict Off converting the Double to
                            ' Integer. Since x is 16k+1, the quotient is k plus 1/16 and rounds to
                            ' k: x = 1 gives 0.0625, row 0, and x = 17 gives 1.0625, row 1.
                            WZonedefn.Rows(x / 16).Item(19) = Mid(ZonelteralValue, x, 16)
                        Next
                        varByteArray = Nothing
                    ElseIf GFid(y) = 833 Then
                        varByteArray = objDecode.GetGlobalFtrRevIdRepeatE2(CInt(Panel_type_rev_id), 833, uncompressedE2, 256)
                        ZonelteralValue = Trim(System.Text.Encoding.Default.GetString(varByteArray))
                        For x = 1 To Len(ZonelteralValue) Step 16
                            ' Same 16-character split as above, written to column U.
                            WZonedefn.Rows(x / 16).Item(20) = Mid(ZonelteralValue, x, 16)
                        Next
                        varByteArray = Nothing
                    Else
                        varByteArray1 = objDecode.GetGlobalFtrRevIdRepeatE2(CInt(Panel_type_rev_id), GFid(y), uncompressedE2, 256)
                        ' Only even offsets are read, one byte per row: offset 0 goes to row 0,
                        ' offset 2 to row 1, and so on. BitConverter.ToString gives the byte as
                        ' hex and base-16 parsing turns it back into its number, so 0x1A is stored
                        ' as 26.
                        For x = 0 To UBound(varByteArray1) Step 2
                            WZonedefn.Rows(x / 2).Item(y + 1) = Convert.ToInt32(System.BitConverter.ToString(varByteArray1, x, 1), 16)
                        Next
                        varByteArray1 = Nothing
                    End If
                Next y
                For Each zdefn In WZonedefn.Rows
                    ' Joins a row's 21 columns with hyphens; newrow is replaced on each pass of
                    ' the loop.
                    newrow = zdefn.Item("A") & "-" & zdefn.Item("B") & "-" & zdefn.Item("C") & "-" & zdefn.Item("D") & "-" & zdefn.Item("E") & "-" & zdefn.Item("F") & "-" & zdefn.Item("G") & "-" & zdefn.Item("H") & "-" & zdefn.Item("I") & "-" & zdefn.Item("J") & "-" & zdefn.Item("K") & "-" & zdefn.Item("L") & "-" & zdefn.Item("M") & "-" & zdefn.Item("N") & "-" & zdefn.Item("O") & "-" & zdefn.Item("P") & "-" & zdefn.Item("Q") & "-" & zdefn.Item("R") & "-" & zdefn.Item("S") & "-" & zdefn.Item("T") & "-" & zdefn.Item("U")
                Next
                Get_Gfid_Value_Zones = True

            End If
		Catch e As Exception
			Console.WriteLine("Error: {0}", e)
            Get_Gfid_Value_Zones = False
		End Try
		
	End Function

    ''' <summary>
    ''' Returns the stored value of feature 404 for one feature index and panel. If several rows
    ''' match, the last one read wins. If none match or the query fails, Zone_dsc was never set and
    ''' the result is Nothing.
    ''' </summary>
    Public Function Get_Zone_Desc(ByVal panel_id As Long, ByVal FInd As Long) As String
        Dim strSQL As String
        Dim Dbconn As Odbc.OdbcConnection
        Dim cmd As Odbc.OdbcCommand
        Dim Dbr As Odbc.OdbcDataReader
        Dim i As Integer
        Dim Zone_dsc As String
        strSQL = "SELECT value FROM non_e2_features" & " WHERE global_feature_id = 404 and feature_index = ? And panel_id = ?"
        Try
            Dbconn = New Odbc.OdbcConnection(gStrDownloadRead)
            Dbconn.Open()
            cmd = New Odbc.OdbcCommand(strSQL, Dbconn)
            ' ODBC binds the ? placeholders by position, not by these @ names, so the feature
            ' index must be added before the panel id to match the WHERE clause.
            cmd.Parameters.AddWithValue("@feature_index", CStr(FInd))
            cmd.Parameters.AddWithValue("@panel_id", panel_id)
            Dbr = cmd.ExecuteReader
            i = 0
            While Dbr.Read
                Zone_dsc = Dbr.Item(0)
            End While
            Dbr.Close()
            Dbconn.Close()
        Catch e As Exception
            Console.WriteLine("Error: {0}", e)
        Finally
            ' The closes are repeated here so the reader and connection are also closed when an
            ' exception skips the ones in the Try block.
            If Dbr IsNot Nothing Then Dbr.Close()
            If Dbconn IsNot Nothing Then Dbconn.Close()
        End Try
        Get_Zone_Desc = Zone_dsc
    End Function


    ''' <summary>
    ''' Clears Response_Type and refills it with code-to-label pairs for the given panel revision
    ''' ID; an ID outside both Case lists leaves it empty. The second group adds codes 12, 25, 77,
    ''' 81 and 90 to 93, labels 14 differently, and maps 100, 105 and 238 all to Invalid.
    ''' </summary>
    Public Function Fill_Response_Type(ByVal PRT_ID) 'Added for storing the ES type according to the Panel type id and the global feature id 
        Response_Type.Clear()
        Select Case PRT_ID
            Case 784, 782, 676, 845, 908
                Response_Type.Add(0, "Not Used")
                Response_Type.Add(1, "Entry/Exit 1")
                Response_Type.Add(2, "Entry/Exit 2")
                Response_Type.Add(3, "Perimeter")
                Response_Type.Add(4, "Interior Follower")
                Response_Type.Add(5, "Trouble Day/Alarm Night")
                Response_Type.Add(6, "24 Hr Silent")
                Response_Type.Add(7, "24 Hr Audible")
                Response_Type.Add(8, "24 Hr Auxiliary")
                Response_Type.Add(9, "Fire ")
                Response_Type.Add(10, "Interior w/Delay")
                Response_Type.Add(14, "Carbon Monoxide")
                Response_Type.Add(16, "Fire With Verification")
                Response_Type.Add(20, "Arming-Stay")
                Response_Type.Add(21, "Arming-Away")
                Response_Type.Add(22, "Disarming")
                Response_Type.Add(23, "No Alarm")
                Response_Type.Add(24, "Silent Burglary")
                Response_Type.Add(100, "Invalid")
            Case 873, 416, 493, 610, 816, 844
                Response_Type.Add(0, "Not Used")
                Response_Type.Add(1, "Entry/Exit 1")
                Response_Type.Add(2, "Entry/Exit 2")
                Response_Type.Add(3, "Perimeter")
                Response_Type.Add(4, "Interior Follower")
                Response_Type.Add(5, "Trouble Day/Alarm Night")
                Response_Type.Add(6, "24 Hr Silent")
                Response_Type.Add(7, "24 Hr Audible")
                Response_Type.Add(8, "24 Hr Auxiliary")
                Response_Type.Add(9, "Fire ")
                Response_Type.Add(10, "Interior w/Delay")
                Response_Type.Add(12, "24 Hr Monitor")
                Response_Type.Add(14, "CO ALARM")
                Response_Type.Add(16, "Fire With Verification")
                Response_Type.Add(20, "Arming-Stay")
                Response_Type.Add(21, "Arming-Away")
                Response_Type.Add(22, "Disarming")
                Response_Type.Add(23, "No Alarm")
                Response_Type.Add(24, "Silent Burglary")
                Response_Type.Add(25, "24 Hr Non-Alarm") 'CPF00039272
                Response_Type.Add(77, "Keyswitch")
                Response_Type.Add(81, "AAV Monitor Zone")
                Response_Type.Add(90, "Configurable Type 1")
                Response_Type.Add(91, "Configurable Type 2")
                Response_Type.Add(92, "Configurable Type 3")
                Response_Type.Add(93, "Configurable Type 4")
                Response_Type.Add(105, "Invalid")
                Response_Type.Add(238, "Invalid")
                Response_Type.Add(100, "Invalid")
        End Select
    End Function

    ''' <summary>
    ''' Appends the words of one word group to Alpha_Words, keyed by zone_alpha_num, without
    ''' clearing the collection first. After the loop it adds key 0 with empty text.
    ''' </summary>
    Public Function Fill_Alpha_Words(ByVal word_group_id As Integer) 'Added for Loading the Alpha words v1.1.0
        Dim WordsConn As Odbc.OdbcConnection
        Dim WordsCmd As Odbc.OdbcCommand
        Dim WordsDbr As Odbc.OdbcDataReader
        Dim ConnectionString As String
        Dim Words As String
        ' Reads from the fixed Fixed2k DSN rather than the gStrDownloadRead connection the other
        ' lookups use.
        ConnectionString = "DSN=Fixed2k"
        Words = "SELECT DISTINCTROW words.word, words.zone_spoken, words.zone_alpha_num, words.relay_alpha_num" & " FROM words" & " WHERE ((words.word_group_id=?))" & " ORDER BY words.zone_alpha_num;"
        Try
            WordsConn = New Odbc.OdbcConnection(ConnectionString)
            WordsConn.Open()
            WordsCmd = New Odbc.OdbcCommand(Words, WordsConn)
            WordsCmd.Parameters.AddWithValue("@word_group_id", word_group_id)
            WordsDbr = WordsCmd.ExecuteReader

            ' Rows with a null zone_alpha_num are skipped. For revisions 784, 782, 676, 845 and
            ' 908 (the first group in Fill_Response_Type), keys 70 to 74 are skipped as well,
            ' which is the range Get_Alpha_Words_QConnect fills from 70 upward.
            Do While WordsDbr.Read = True
                If IsDBNull(WordsDbr.Item(2)) Then

                ElseIf (WordsDbr.Item(2) = 70 Or WordsDbr.Item(2) = 71 Or WordsDbr.Item(2) = 72 Or WordsDbr.Item(2) = 73 Or WordsDbr.Item(2) = 74) And (Panel_type_rev_id = 784 Or Panel_type_rev_id = 782 Or Panel_type_rev_id = 676 Or Panel_type_rev_id = 845 Or Panel_type_rev_id = 908) Then

                Else
                    ' Key 255 is stored with empty text instead of its word.
                    If WordsDbr.Item(2) = 255 Then
                        Alpha_Words.Add(WordsDbr.Item(2), "")
                    Else
                        Alpha_Words.Add(WordsDbr.Item(2), WordsDbr.Item(0))
                    End If

                End If
            Loop
            Alpha_Words.Add(0, "")
            WordsDbr.Close()
            WordsConn.Close()

        Catch e As Exception
            Console.WriteLine("Error: {0}", e)
        Finally
            If WordsDbr IsNot Nothing Then WordsDbr.Close()
            If WordsConn IsNot Nothing Then WordsConn.Close()
        End Try
    End Function
    'Added for loading the Alpha Word mapping from Non-E2 whichs stores the mappings only for the B6CT and antoich incription panels
    Public Function Get_Alpha_Words_QConnect(ByVal panel_id As Long) As String
        ' Adds each feature 869 value for the panel to Alpha_Words under consecutive keys starting
        ' at 70: the first row read gets 70, the second 71, and so on. The query has no ORDER BY,
        ' so which key a value gets follows the row order the driver returns.
        Dim i As Integer
        Dim strSQL As String
        Dim Dbconn As Odbc.OdbcConnection
        Dim cmd As Odbc.OdbcCommand
        Dim Dbr As Odbc.OdbcDataReader

        strSQL = "SELECT value FROM non_e2_features" & " WHERE global_feature_id = 869 and panel_id = ?"
        Try
            Dbconn = New Odbc.OdbcConnection(gStrDownloadRead)
            Dbconn.Open()
            cmd = New Odbc.OdbcCommand(strSQL, Dbconn)
            cmd.Parameters.AddWithValue("@panel_id", panel_id)
            Dbr = cmd.ExecuteReader
            i = 70
            While Dbr.Read
                ' A failure part way through keeps the keys already added, since Alpha_Words is
                ' shared and nothing here removes them.
                Alpha_Words.Add(i, Dbr.Item(0))
                i = i + 1
            End While
            Dbr.Close()
            Dbconn.Close()
        Catch e As Exception
            Console.WriteLine("Error: {0}", e)

        Finally
            If Dbr IsNot Nothing Then Dbr.Close()
            If Dbconn IsNot Nothing Then Dbconn.Close()
        End Try
    End Function


End Class
