' Builds and filters the user list and restricts keyboard input for this reports form.
' FormUserData fills the shared ds_Userdata table from parallel name, user-code and card-code
' arrays. It creates the table's four string columns on the first call only and reuses them after
' that. GetValueGfid_Focus passes its arguments to a DECODEUTILLib decoder and returns the bytes
' it gets back. The two KeyPress handlers let only digits and backspace into txtfrm and txtto.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports CompassStationServer.ReportData
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.SqlClient

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Focus(New Dec 16 2007)"

    Public Function GetValueGfid_Focus(ByVal rptcnt As Integer, ByVal ptrid As Integer, ByRef uncompE2() As Byte, ByVal gfid As Integer) As Byte()


        Try
            Dim decoder As New DECODEUTILLib.Decode
            Dim gui() As Byte
            gui = decoder.GetGlobalFtrRevIdRepeatE2(ptrid, gfid, uncompE2, rptcnt)


            Return gui

            decoder = Nothing
        Catch ex As Exception
            ' Any exception from the decoder comes back as Nothing, so callers must check for it.
            Return Nothing

        End Try

    End Function

#End Region

#Region "Form User Data (09/10/10)"
    Private Sub FormUserData(ByRef str_uname() As String, ByRef str_ucode() As String, ByRef str_ccode() As String)

        Dim i As Integer
        Dim col1 As DataColumn
        Dim typeStr As Type

        Dim row1 As DataRow
        Dim row2 As DataRow

        Try
            ' Later calls skip this block and keep the existing columns.
            If ds_Userdata.Columns.Count < 1 Then
                typeStr = Type.GetType("System.String")

                col1 = New DataColumn("usernum", typeStr)
                col1.DefaultValue = "1"
                col1.ColumnName = "usernum"
                ds_Userdata.Columns.Add(col1)

                col1 = New DataColumn("usercode", typeStr)
                col1.DefaultValue = "0000"
                col1.ColumnName = "usercode"
                ds_Userdata.Columns.Add(col1)

                col1 = New DataColumn("username", typeStr)
                col1.DefaultValue = "PERSON #1"
                col1.ColumnName = "username"
                ds_Userdata.Columns.Add(col1)

                col1 = New DataColumn("cardcode", typeStr)
                col1.DefaultValue = "00000000"
                col1.ColumnName = "cardcode"
                ds_Userdata.Columns.Add(col1)
            End If
            ' Clearing the old rows means the table holds only the entries from the current
            ' arrays.
            If ds_Userdata.Rows.Count > 0 Then
                ds_Userdata.Rows.Clear()
            End If
            ' str_ccode is indexed by every position in str_uname, so it must be at least as long;
            ' an index error is caught and shown in the message box.
            For i = 0 To UBound(str_uname)
                If i <= UBound(str_ucode) Then
                    ' A slot is skipped when its user code is blank, "0000" or "FFFF" and its card
                    ' code is all zeros.
                    If ((Trim(str_ucode(i)) = "" Or Trim(str_ucode(i)) = "0000" Or str_ucode(i) = "FFFF") And Trim(str_ccode(i)) = "00000000") Then
                        Continue For
                    End If
                    row1 = ds_Userdata.NewRow()
                    ' The number is the 1-based array position, so skipped slots leave gaps:
                    ' keeping slots 0 and 2 gives 1 and 3.
                    row1("usernum") = i + 1
                    row1("username") = str_uname(i)
                    row1("usercode") = str_ucode(i)
                    ' Leading zeros are stripped, so "00012345" becomes "12345" and "00000000"
                    ' becomes empty.
                    row1("cardcode") = str_ccode(i).TrimStart(New Char() {"0"})

                    ds_Userdata.Rows.Add(row1)
                Else
                    ' Names past the end of the user-code array are kept only when they have a
                    ' nonzero card code.
                    If Trim(str_ccode(i)) = "00000000" Then
                        Continue For
                    End If
                    row2 = ds_Userdata.NewRow()
                    row2("usernum") = i + 1
                    row2("username") = str_uname(i)
                    row2("usercode") = ""
                    row2("cardcode") = str_ccode(i).TrimStart(New Char() {"0"})
                    ds_Userdata.Rows.Add(row2)
                End If

            Next i
        Catch ex As Exception
            MessageBox.Show(ex.Message, "FormuserData", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Keypress Event"
    Private Sub txtfrm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtfrm.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        ' Codes 48 to 57 are the characters '0' to '9'.
        If (KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 8 Then 'numbers and backspace

        Else
            KeyAscii = 0
        End If

        e.KeyChar = Chr(KeyAscii)
        ' Any other key is turned into Chr(0) and marked handled, so it never reaches the text
        ' box.
        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub txtto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtto.KeyPress
        ' Same digits-and-backspace rule as txtfrm.
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If (KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 8 Then 'numbers and backspace

        Else
            KeyAscii = 0
        End If

        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

#End Region


End Class
