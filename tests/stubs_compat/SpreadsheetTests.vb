
' The import preview (015) reads a spreadsheet through the Excel.Application stand-in.
Public Class SpreadsheetTests
    ' A workbook's used range is read cell by cell into the preview's import fields, in the order the
    ' import source gives.
    <Fact> Public Sub ImportPreview_ReadsTheWorkbookCells()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "import_" & Guid.NewGuid().ToString("N") & ".xls")
        Dim book As New HSSFWorkbook
        Dim sheet = book.CreateSheet("Subscribers")
        For r As Integer = 0 To 1
            sheet.CreateRow(r + 1).CreateCell(1).SetCellValue({"Smith", "Jones"}(r))
            sheet.GetRow(r + 1).CreateCell(2).SetCellValue({"Acme Alarms", "Zed Ltd"}(r))
        Next
        Using f = IO.File.Create(file)
            book.Write(f)
        End Using
        Dim asm As Reflection.Assembly = Reflection.Assembly.Load("ImportSubscriber")
        Dim form As Object = Activator.CreateInstance(asm.GetType("ImportSubscriber.FrmTestDelimited", True), True)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim fieldType As Type = asm.GetType("ImportSubscriber.IMPORT+Import_fields_structure", True)
        ' Sheet column 1 holds the last name (field 2), column 2 the business (field 1);
        ' Field_order is the preview column each goes to.
        Dim fields As Array = Array.CreateInstance(fieldType, 3)
        For Each f In {New With {.i = 1, .id = 2, .order = 1S}, New With {.i = 2, .id = 1, .order = 2S}}
            Dim v As ValueType = CType(fields.GetValue(f.i), ValueType)
            fieldType.GetField("Field_ID").SetValue(v, f.id)
            fieldType.GetField("Field_order").SetValue(v, f.order)
            fields.SetValue(v, f.i)
        Next
        Dim rs As New ADODB.Recordset
        asm.GetType("ImportSubscriber.global_Renamed", True).GetMethod("CreateRecordSet").Invoke(Nothing, {rs, fields, False})
        form.GetType().GetField("ImpFStr", flags).SetValue(form, fields)
        form.GetType().GetField("rsImport", flags).SetValue(form, rs)
        form.GetType().GetField("mFields", flags).SetValue(form, 2S)
        form.GetType().GetField("tempRec", flags).SetValue(form, -1)
        form.GetType().GetField("mFileName", flags).SetValue(form, file)

        Assert.True(CBool(form.GetType().GetMethod("ExtractFromPureExcelFile", flags).Invoke(form, Nothing)))
        Assert.Equal(2, rs.RecordCount)
        rs.MoveFirst()
        Assert.Equal("Acme Alarms", rs.Fields("Business Name").Value)
        Assert.Equal("Smith", rs.Fields("Last Name").Value)
        rs.MoveNext()
        Assert.Equal("Zed Ltd", rs.Fields("Business Name").Value)
    End Sub
End Class
