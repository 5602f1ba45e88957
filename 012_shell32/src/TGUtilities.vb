' Converts between row bookmarks and zero-based row indexes. GetRelativeBookmark moves a bookmark
' by an offset through IndexFromBookmark, then builds a new string bookmark with MakeBookmark, or
' returns DBNull when the result falls outside 0 to maxRow-1.
Option Strict Off
Option Explicit On

Module TGUtilities
	
	' Custom TG cursor related methods
	
	Public Function GetRelativeBookmark(ByRef Bookmark As Object, ByRef offset As Integer, ByRef maxRow As Integer) As Object
        Dim Index As Integer
        Index = IndexFromBookmark(Bookmark, offset, maxRow)
        If Index < 0 Or Index >= maxRow Then
            GetRelativeBookmark = System.DBNull.Value
        Else
            GetRelativeBookmark = MakeBookmark(Index)
        End If
    End Function
	
	Public Function IndexFromBookmark(ByRef Bookmark As Object, ByRef offset As Integer, ByRef maxRow As Integer) As Integer
        Dim Index As Integer
        ' A null bookmark counts as before the first row for positive offsets and after the last
        ' row for negative ones. For example, with maxRow 10, offset -1 gives 9.
        If IsDBNull(Bookmark) Then
            If offset < 0 Then
                Index = maxRow + offset
            Else
                Index = (-1) + offset
            End If
        Else
            Index = CInt(Val(Bookmark) + offset)
        End If

        If Index >= 0 And Index < maxRow Then
            IndexFromBookmark = Index
        Else
            ' -9999 marks out of range, and GetRelativeBookmark turns it into DBNull.
            IndexFromBookmark = -9999
        End If
    End Function
	
	Public Function MakeBookmark(ByRef Index As Integer) As Object
        MakeBookmark = Str(Index)
    End Function
	

End Module
