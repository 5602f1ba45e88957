
' A print job of the viewer (016) laid out by its print routines and sent through the PowerPacks Printer
' stand-in, which writes the pages as images where no printer is installed.
Public Class PrintJobTests
    Private Shared Function CallModule(ByVal typeName As String, ByVal name As String, ParamArray args() As Object) As Object
        Return Reflection.Assembly.Load("View").GetType("VIEW." & typeName, True).GetMethod(name).Invoke(Nothing, args)
    End Function

    ' True when the rectangle of the page image holds a dark pixel.
    Private Shared Function Inked(ByVal file As String, ByVal area As Rectangle) As Boolean
        Using page As New Bitmap(file)
            For y As Integer = area.Top To area.Bottom - 1
                For x As Integer = area.Left To area.Right - 1
                    If page.GetPixel(x, y).GetBrightness() < 0.5 Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    ' A letter page with the account heading, then a page with a row of lettered boxes.
    <Fact> Public Sub PrintJob_LaysOutItsPages()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "printjob_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("PRINT_TO_FILE", folder)
        Dim printer As New Printer
        Assert.Equal(CShort(-1), CallModule("Module15", "PrintInitializeLetter"))
        printer.ScaleTop = -3
        CallModule("Module3", "Print_Heading_Data", "001-1234", "John Smith", "Acme Alarms")
        printer.NewPage()
        printer.CurrentY = 10
        CallModule("Module15", "Boxes", 2.0F, 0.0F, 20.0F, 2.0F, CShort(6), CShort(3), 25.0F, CShort(-1), "ABC", CShort(0))
        printer.EndDoc()

        Dim pages() As String = IO.Directory.GetFiles(folder, "*.png")
        Array.Sort(pages)
        Assert.Equal(2, pages.Length)
        ' Pages are 100 pixels to the inch; rows are 11/66 inch from ScaleTop -3, columns 8.5/80 inch.
        Assert.True(Inked(pages(0), New Rectangle(20, 0, 250, 40)), "heading")
        Assert.False(Inked(pages(0), New Rectangle(0, 300, 850, 700)), "below the heading")
        Assert.True(Inked(pages(1), New Rectangle(15, 205, 600, 50)), "boxes")
    End Sub
End Class
