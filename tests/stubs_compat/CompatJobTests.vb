Imports Xunit
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

' Jobs of the shell (012) that print, and start another program, through the stand-ins of stubs/.
Public Class CompatJobTests
    Private Shared ReadOnly Shell As Reflection.Assembly = Reflection.Assembly.Load("Download32")

    Private Shared Function CallModule(ByVal typeName As String, ByVal name As String, ParamArray args() As Object) As Object
        Return Shell.GetType("shell32." & typeName, True).GetMethod(name).Invoke(Nothing, args)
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

    ' The shell's print routines lay out a letter page heading and, on a second page, a row of boxes; with no
    ' printer installed the job's pages come out as images.
    <Fact> Public Sub PrintJob_LaysOutItsPages()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "printjob_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("PRINT_TO_FILE", folder)
        Dim printer As New Printer
        Assert.Equal(CShort(-1), CallModule("Module15", "PrintInitializeLetter"))
        printer.ScaleTop = -3
        CallModule("Module15", "Print_Heading_Data", "001-1234", "John Smith", "Acme Alarms")
        printer.NewPage()
        printer.CurrentY = 10
        CallModule("Module15", "Boxes", 2.0F, 0.0F, 20.0F, 2.0F, CShort(6), CShort(3), 25.0F, CShort(-1), "ABC", CShort(0))
        printer.EndDoc()

        Dim pages() As String = IO.Directory.GetFiles(folder, "*.png")
        Array.Sort(pages)
        Assert.Equal(2, pages.Length)
        ' Rows are 1/6 inch from ScaleTop -3, columns 8.5/80 inch; pages are 100 pixels to the inch.
        Assert.True(Inked(pages(0), New Rectangle(20, 0, 250, 40)), "heading row")
        Assert.False(Inked(pages(0), New Rectangle(0, 300, 850, 700)), "below the heading")
        Assert.True(Inked(pages(1), New Rectangle(15, 205, 600, 50)), "boxes")
    End Sub

    ' Opening the log viewer for an account starts the viewer program named in the INI file with the account,
    ' the log type and the operator on its command line.
    <Fact> Public Sub LogViewer_GetsTheCommandLineTheShellBuilt()
        Dim log As String = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Dim before As Integer = If(IO.File.Exists(log), IO.File.ReadAllLines(log).Length, 0)
        Shell.GetType("shell32.GLOBAL_Renamed", True).GetField("gSignonName").SetValue(Nothing, "OPER1")
        Dim customers As Object = Activator.CreateInstance(Shell.GetType("shell32.Frmcustomer", True), True)
        Assert.Equal(CShort(-1), CallByName(customers, "ShowlogApp", CallType.Method, 3, 1001, 5, "", 0, "", 0, "Log"))
        Dim lines() As String = IO.File.ReadAllLines(log)
        Assert.Equal(before + 1, lines.Length)
        Assert.EndsWith(vbTab & "LogViewer.exe" & vbTab & "1001 3 OPER1", lines(lines.Length - 1))
    End Sub
End Class
