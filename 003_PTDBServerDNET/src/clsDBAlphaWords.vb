' Builds SQL for two word lookups, runs each through a new clsDBProduct and returns the resulting
' ADODB recordset. CIDWords reads every code and description in CID_Codes, and NorvibexWords reads
' the words of one word group sorted by zone_alpha_num. Nothing is kept between calls.
Option Strict Off
Option Explicit On

Imports ADODB
<System.Runtime.InteropServices.ProgId("clsDBAlphaWords_NET.clsDBAlphaWords")> Public Class clsDBAlphaWords

    ReadOnly Property CIDWords() As ADODB.Recordset
        Get
            Dim sql As String
            Dim lang As String = "English"
            Dim db_obj As clsDBProduct
            Dim CIDWordsRS As ADODB.Recordset
            'determine meaning
            If lang = "English" Or Trim(lang) = "" Then
                ' For English the description column is read as it is; any other language would
                ' have its own column renamed to CID_Event_Description, so callers see one field
                ' name either way.
                sql = "SELECT DISTINCTROW CID_Codes.CID_Event_Code, CID_Codes.CID_Event_Description"
            Else
                sql = "SELECT DISTINCTROW CID_Codes.CID_Event_Code, CID_Codes." & lang & " AS CID_Event_Description"
            End If

            sql = sql & " FROM CID_Codes;"

            db_obj = New clsDBProduct
            CIDWordsRS = db_obj.Execute(sql)
            If Not db_obj Is Nothing Then db_obj = Nothing

            CIDWords = CIDWordsRS
        End Get
    End Property

    ReadOnly Property NorvibexWords(ByVal word_group_id As Integer) As ADODB.Recordset
        Get
            On Error GoTo RaiseError
            Dim sql As String
            Dim db_obj As clsDBProduct

            sql = "SELECT DISTINCTROW words.word, words.zone_spoken, words.zone_alpha_num, words.relay_alpha_num"
            sql = sql & " FROM words"
            sql = sql & " WHERE ((words.word_group_id=" & word_group_id & "))"
            sql = sql & " ORDER BY words.zone_alpha_num;"

            db_obj = New clsDBProduct
            NorvibexWords = db_obj.Execute(sql)
ExitProperty:
            If Not db_obj Is Nothing Then db_obj = Nothing

            Exit Property

' Every error is re-raised with its original number, source and description, so the caller sees
' the failure from Execute unchanged.
RaiseError:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume ExitProperty
            Resume

        End Get
    End Property

End Class
