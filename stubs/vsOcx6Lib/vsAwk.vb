' Stands in for vsOcx6Lib.vsAwk (the vsAwk field-splitter control of the VideoSoft vsOcx6 library): a line
' set in L is split into fields F(1)..F(NF) at any character of FS. Where FS is only blanks and tabs, runs
' of them count as one separator and the line is trimmed, as in awk. MatchQuotes keeps separators inside
' double quotes within their field; FilterQuotes drops the quotes from the fields.
Public Interface vsAwk
    Property FS() As String
    Property L() As String
    Property MatchQuotes() As Boolean
    Property FilterQuotes() As Boolean
    ReadOnly Property F(ByVal Index As Integer) As String
    ReadOnly Property NF() As Integer
End Interface

Public Class vsAwkClass
    Implements vsAwk

    Private mFS As String = " " & ControlChars.Tab
    Private mLine As String = ""
    Private mFields As New List(Of String)

    Public Property MatchQuotes() As Boolean Implements vsAwk.MatchQuotes
    Public Property FilterQuotes() As Boolean Implements vsAwk.FilterQuotes

    Public Property FS() As String Implements vsAwk.FS
        Get
            Return mFS
        End Get
        Set(ByVal value As String)
            mFS = value
            Split()
        End Set
    End Property

    Public Property L() As String Implements vsAwk.L
        Get
            Return mLine
        End Get
        Set(ByVal value As String)
            mLine = If(value, "")
            Split()
        End Set
    End Property

    ' F(0) is the whole line.
    Public ReadOnly Property F(ByVal Index As Integer) As String Implements vsAwk.F
        Get
            If Index = 0 Then Return mLine
            If Index < 1 OrElse Index > mFields.Count Then Return ""
            Return mFields(Index - 1)
        End Get
    End Property

    Public ReadOnly Property NF() As Integer Implements vsAwk.NF
        Get
            Return mFields.Count
        End Get
    End Property

    Private Sub Split()
        mFields = New List(Of String)
        Dim blanks As Boolean = mFS.Trim(" "c, ControlChars.Tab) = ""
        Dim text As String = If(blanks, mLine.Trim(" "c, ControlChars.Tab), mLine)
        If text = "" Then Return
        Dim field As New System.Text.StringBuilder
        Dim inQuotes As Boolean = False
        Dim i As Integer = 0
        While i < text.Length
            Dim c As Char = text(i)
            If c = """"c AndAlso MatchQuotes Then
                inQuotes = Not inQuotes
                If Not FilterQuotes Then field.Append(c)
            ElseIf Not inQuotes AndAlso mFS.IndexOf(c) >= 0 Then
                mFields.Add(field.ToString())
                field.Clear()
                If blanks Then
                    While i + 1 < text.Length AndAlso mFS.IndexOf(text(i + 1)) >= 0
                        i += 1
                    End While
                End If
            ElseIf c = """"c AndAlso FilterQuotes Then
            Else
                field.Append(c)
            End If
            i += 1
        End While
        mFields.Add(field.ToString())
    End Sub
End Class
