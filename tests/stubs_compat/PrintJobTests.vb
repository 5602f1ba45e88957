
' A print job of the viewer (016) laid out by its print routines and sent through the PowerPacks Printer
' stand-in to the default printer.
Public Class PrintJobTests
    Private Shared Function CallModule(ByVal typeName As String, ByVal name As String, ParamArray args() As Object) As Object
        Return Reflection.Assembly.Load("View").GetType("VIEW." & typeName, True).GetMethod(name).Invoke(Nothing, args)
    End Function

    ' A page with the account heading, then a page with a row of lettered boxes (the queue's paper is A4, which the
    ' letter check lets pass).
    <Fact> Public Sub PrintJob_LaysOutItsPages()
        Dim bbox = PrintedText(Sub()
                                   Dim printer As New Printer
                                   Assert.Equal(CShort(-1), CallModule("PrintHelpers", "PrintInitializeLetter"))
                                   printer.ScaleTop = -3
                                   CallModule("Module3", "Print_Heading_Data", "001-1234", "John Smith", "Acme Alarms")
                                   printer.NewPage()
                                   printer.CurrentY = 10
                                   CallModule("PrintHelpers", "Boxes", 2.0F, 0.0F, 20.0F, 2.0F, CShort(6), CShort(3), 25.0F, CShort(-1), "ABC", CShort(0))
                                   printer.EndDoc()
                               End Sub, "-bbox")
        ' Each page's words and their tops, in points from the page's top.
        Dim pages = Text.RegularExpressions.Regex.Split(bbox, "<page ").Skip(1).Select(
            Function(p) Text.RegularExpressions.Regex.Matches(p, "yMin=""([\d.]+)""[^>]*>([^<]*)<").Cast(Of Text.RegularExpressions.Match)().
                Select(Function(m) New KeyValuePair(Of String, Double)(m.Groups(2).Value, Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture))).ToList()).ToList()
        Assert.Equal(2, pages.Count)
        ' Rows are a 66th of the page from ScaleTop -3: the heading is in the page's first half inch, nothing below.
        Assert.True(pages(0).Any(Function(w) w.Key.Contains("001-1234") AndAlso w.Value < 36), "heading")
        Assert.True(pages(0).All(Function(w) w.Value < 36), "below the heading")
        ' The boxes are two rows of 66 high from row 13 (CurrentY 10 from ScaleTop -3): on A4, 166 to 191 points down.
        For Each letter In {"A", "B", "C"}
            Assert.InRange(pages(1).Single(Function(w) w.Key = letter).Value, 166.0, 191.0)
        Next
    End Sub
End Class
