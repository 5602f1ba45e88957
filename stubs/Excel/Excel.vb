' Stands in for Microsoft.Office.Interop.Excel (Excel's automation library, ProgId "Excel.Application"):
' opens a workbook and reads the used range of a sheet, or adds a workbook, sets cells and saves it.
' Workbooks (.xls, .xlsx) are read and written through NPOI; a file that is not one, such as the
' tab-separated text saved under an .xls name, is read as Excel reads it: one row a line, cells split at tabs.

<ProgId("Excel.Application")>
Public Class Application
    Public ReadOnly Property Workbooks() As New Workbooks

    Public ReadOnly Property Application() As Application
        Get
            Return Me
        End Get
    End Property

    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    Public Function Open(ByVal Filename As String) As Workbook
        Return New Workbook(Filename)
    End Function

    ' A new workbook with one empty sheet.
    Public Function Add() As Workbook
        Return New Workbook()
    End Function
End Class

Public Class Workbook
    Private ReadOnly mSheets As New List(Of Worksheet)

    Friend Sub New()
        mSheets.Add(New Worksheet(New List(Of Object())))
    End Sub

    Friend Sub New(ByVal fileName As String)
        Dim head(3) As Byte
        Using f As FileStream = File.OpenRead(fileName)
            f.Read(head, 0, 4)
        End Using
        Dim isWorkbook As Boolean = (head(0) = &HD0 AndAlso head(1) = &HCF) OrElse (head(0) = &H50 AndAlso head(1) = &H4B)
        If Not isWorkbook Then
            Dim cells As New List(Of Object())
            For Each line As String In File.ReadAllLines(fileName)
                cells.Add(line.Split(ControlChars.Tab))
            Next
            mSheets.Add(New Worksheet(cells))
            Return
        End If
        Using f As FileStream = File.OpenRead(fileName)
            Dim book As IWorkbook = WorkbookFactory.Create(f)
            For s As Integer = 0 To book.NumberOfSheets - 1
                mSheets.Add(ReadSheet(book.GetSheetAt(s)))
            Next
        End Using
    End Sub

    Private Shared Function ReadSheet(ByVal sheet As ISheet) As Worksheet
        Dim cells As New List(Of Object())
        For r As Integer = 0 To sheet.LastRowNum
            Dim row As IRow = sheet.GetRow(r)
            Dim values(If(row Is Nothing, 0, Math.Max(CInt(row.LastCellNum), 1)) - 1) As Object
            If row IsNot Nothing Then
                For Each cell As ICell In row.Cells
                    values(cell.ColumnIndex) = CellValue(cell, cell.CellType)
                Next
            End If
            cells.Add(values)
        Next
        Return New Worksheet(cells)
    End Function

    ' What Excel's Range.Value gives: Double, String, Boolean or Date; Nothing for an empty cell.
    Private Shared Function CellValue(ByVal cell As ICell, ByVal type As CellType) As Object
        Select Case type
            Case CellType.Numeric
                If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                Return cell.NumericCellValue
            Case CellType.String : Return cell.StringCellValue
            Case CellType.Boolean : Return cell.BooleanCellValue
            Case CellType.Formula : Return CellValue(cell, cell.CachedFormulaResultType)
        End Select
        Return Nothing
    End Function

    Public ReadOnly Property Worksheets(ByVal Index As Object) As Worksheet
        Get
            Return mSheets(CInt(Index) - 1)
        End Get
    End Property

    ' Writes the sheets' cells as text, as .xlsx where the name says so and as .xls otherwise.
    Public Sub SaveAs(ByVal Filename As String)
        Dim book As IWorkbook = New HSSFWorkbook()
        If Filename.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then book = New XSSFWorkbook()
        For Each ws As Worksheet In mSheets
            Dim sheet As ISheet = book.CreateSheet("Sheet" & (book.NumberOfSheets + 1))
            For r As Integer = 0 To ws.mCells.Count - 1
                Dim row As IRow = sheet.CreateRow(r)
                For c As Integer = 0 To ws.mCells(r).Length - 1
                    If ws.mCells(r)(c) IsNot Nothing Then row.CreateCell(c).SetCellValue(CStr(ws.mCells(r)(c)))
                Next
            Next
        Next
        Using f As FileStream = File.Create(Filename)
            book.Write(f)
        End Using
    End Sub

    Public Sub Close()
    End Sub
End Class

Public Class Worksheet
    Friend ReadOnly mCells As List(Of Object())

    Friend Sub New(ByVal cells As List(Of Object()))
        mCells = cells
    End Sub

    ' The cell at a 1-based row and column of the sheet.
    Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
        Get
            Return New Range(mCells, RowIndex - 1, ColumnIndex - 1, 1, 1)
        End Get
    End Property

    ' The rectangle from the first to the last row and column that hold a value.
    Public ReadOnly Property UsedRange() As Range
        Get
            Dim top As Integer = -1, bottom As Integer = -1, left As Integer = Integer.MaxValue, right As Integer = -1
            For r As Integer = 0 To mCells.Count - 1
                For c As Integer = 0 To mCells(r).Length - 1
                    If mCells(r)(c) IsNot Nothing AndAlso Not (TypeOf mCells(r)(c) Is String AndAlso CStr(mCells(r)(c)) = "") Then
                        If top < 0 Then top = r
                        bottom = r
                        left = Math.Min(left, c)
                        right = Math.Max(right, c)
                    End If
                Next
            Next
            If top < 0 Then Return New Range(mCells, 0, 0, 1, 1)
            Return New Range(mCells, top, left, bottom - top + 1, right - left + 1)
        End Get
    End Property
End Class

Public Class Range
    Private ReadOnly mCells As List(Of Object())
    Private ReadOnly mTop, mLeft, mRows, mColumns As Integer
    Private mCount As Integer

    Friend Sub New(ByVal cells As List(Of Object()), ByVal top As Integer, ByVal left As Integer, ByVal rows As Integer, ByVal columns As Integer)
        mCells = cells : mTop = top : mLeft = left : mRows = rows : mColumns = columns : mCount = rows * columns
    End Sub

    ' The same cells, counted by rows or by columns.
    Public ReadOnly Property Rows() As Range
        Get
            Return New Range(mCells, mTop, mLeft, mRows, mColumns) With {.mCount = mRows}
        End Get
    End Property

    Public ReadOnly Property Columns() As Range
        Get
            Return New Range(mCells, mTop, mLeft, mRows, mColumns) With {.mCount = mColumns}
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return mCount
        End Get
    End Property

    ' The cell at a 1-based row and column of the range.
    Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
        Get
            Return New Range(mCells, mTop + RowIndex - 1, mLeft + ColumnIndex - 1, 1, 1)
        End Get
    End Property

    Public Property Value() As Object
        Get
            If mTop >= mCells.Count OrElse mLeft >= mCells(mTop).Length Then Return Nothing
            Return mCells(mTop)(mLeft)
        End Get
        Set(ByVal v As Object)
            While mCells.Count <= mTop
                mCells.Add(New Object() {})
            End While
            Dim row() As Object = mCells(mTop)
            If row.Length <= mLeft Then ReDim Preserve row(mLeft) : mCells(mTop) = row
            row(mLeft) = v
        End Set
    End Property

    Public Shared Narrowing Operator CType(ByVal r As Range) As String
        Return CStr(r.Value)
    End Operator
End Class

' The application-wide object of Excel's library.
Public Interface [Global]
End Interface

Public Class GlobalClass
    Implements [Global]
End Class
