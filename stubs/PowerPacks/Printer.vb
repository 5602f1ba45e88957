' Stands in for Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer and Printers
' (Microsoft.VisualBasic.PowerPacks.Vs.dll): the VB6 Printer object, handing on to System.Drawing.Printing.
' Like VB6's one Printer object, every Printer made with New draws on the same job, so routines that each
' make their own Printer add to one document. EndDoc sends the pages to the printer named by DeviceName, the
' default printer.

Namespace Printing.Compatibility.VB6

    Public Module PrinterGlobals
        ' The installed printers.
        Public ReadOnly Property Printers() As List(Of Printer)
            Get
                Dim list As New List(Of Printer)
                For Each name As String In PrinterSettings.InstalledPrinters
                    list.Add(New Printer(name))
                Next
                Return list
            End Get
        End Property
    End Module

    Public Class Printer
        Private Const TwipsPerHundredth As Single = 14.4F

        ' The one job that all Printer objects share. Positions are kept in twips from the page's top left.
        Private Class Job
            Public Orientation As Short = 1
            Public ScaleTop, ScaleWidth, ScaleHeight As Single
            Public X, Y As Single
            Public FontName As String = "Arial"
            Public FontSize As Single = 10
            Public FontBold, FontItalic, FontUnderline As Boolean
            Public FontTransparent As Boolean = True
            Public ForeColor As Integer = 0
            Public DrawWidth As Short = 1
            Public DrawStyle As Short = 0
            Public Pages As New List(Of List(Of Action(Of Graphics)))
            Public Page As New List(Of Action(Of Graphics))
        End Class

        Private Shared ReadOnly mJob As New Job
        Private Shared ReadOnly mMeasure As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        Private ReadOnly mDeviceName As String

        Public Sub New()
            mDeviceName = New PrinterSettings().PrinterName
        End Sub

        Friend Sub New(ByVal deviceName As String)
            mDeviceName = deviceName
        End Sub

        Public ReadOnly Property DeviceName() As String
            Get
                Return mDeviceName
            End Get
        End Property

        ' The paper of the printer (Letter where there is none), in hundredths of an inch, as oriented.
        Private ReadOnly Property PaperSize() As SizeF
            Get
                Dim size As New SizeF(850, 1100)
                Dim settings As New PrinterSettings With {.PrinterName = mDeviceName}
                If settings.IsValid Then size = New SizeF(settings.DefaultPageSettings.PaperSize.Width, settings.DefaultPageSettings.PaperSize.Height)
                If mJob.Orientation = 2 Then size = New SizeF(size.Height, size.Width)
                Return size
            End Get
        End Property

        ' Page size in twips.
        Public ReadOnly Property Width() As Integer
            Get
                Return CInt(PaperSize.Width * TwipsPerHundredth)
            End Get
        End Property

        Public ReadOnly Property Height() As Integer
            Get
                Return CInt(PaperSize.Height * TwipsPerHundredth)
            End Get
        End Property

        Public Property Orientation() As Short
            Get
                Return mJob.Orientation
            End Get
            Set(ByVal value As Short)
                mJob.Orientation = value
            End Set
        End Property

        ' The user scale; until set, twips.
        Public Property ScaleTop() As Single
            Get
                Return mJob.ScaleTop
            End Get
            Set(ByVal value As Single)
                mJob.ScaleTop = value
            End Set
        End Property

        Public Property ScaleWidth() As Single
            Get
                ' Unset, the scale spans the whole paper, like Width; VB6 gives the printable area
                ' here and puts (0, 0) at that area's corner, where EndDoc puts it at the paper's
                ' corner.
                Return If(mJob.ScaleWidth = 0, Width, mJob.ScaleWidth)
            End Get
            Set(ByVal value As Single)
                mJob.ScaleWidth = value
            End Set
        End Property

        Public Property ScaleHeight() As Single
            Get
                Return If(mJob.ScaleHeight = 0, Height, mJob.ScaleHeight)
            End Get
            Set(ByVal value As Single)
                mJob.ScaleHeight = value
            End Set
        End Property

        ' Scale units <-> hundredths of an inch from the page's top left.
        Private Function ToPageX(ByVal x As Single) As Single
            ' There is no ScaleLeft, so x is always scaled from the page's left edge, unlike VB6,
            ' where ScaleLeft shifts x as ScaleTop shifts y.
            Return x * PaperSize.Width / ScaleWidth
        End Function

        Private Function ToPageY(ByVal y As Single) As Single
            Return (y - ScaleTop) * PaperSize.Height / ScaleHeight
        End Function

        Public Property CurrentX() As Single
            Get
                Return mJob.X / TwipsPerHundredth * ScaleWidth / PaperSize.Width
            End Get
            Set(ByVal value As Single)
                mJob.X = ToPageX(value) * TwipsPerHundredth
            End Set
        End Property

        Public Property CurrentY() As Single
            Get
                Return mJob.Y / TwipsPerHundredth * ScaleHeight / PaperSize.Height + ScaleTop
            End Get
            Set(ByVal value As Single)
                mJob.Y = ToPageY(value) * TwipsPerHundredth
            End Set
        End Property

        Public Property FontName() As String
            Get
                Return mJob.FontName
            End Get
            Set(ByVal value As String)
                mJob.FontName = value
            End Set
        End Property

        Public Property FontSize() As Single
            Get
                Return mJob.FontSize
            End Get
            Set(ByVal value As Single)
                mJob.FontSize = value
            End Set
        End Property

        Public Property FontBold() As Boolean
            Get
                Return mJob.FontBold
            End Get
            Set(ByVal value As Boolean)
                mJob.FontBold = value
            End Set
        End Property

        Public Property FontItalic() As Boolean
            Get
                Return mJob.FontItalic
            End Get
            Set(ByVal value As Boolean)
                mJob.FontItalic = value
            End Set
        End Property

        Public Property FontUnderline() As Boolean
            Get
                Return mJob.FontUnderline
            End Get
            Set(ByVal value As Boolean)
                mJob.FontUnderline = value
            End Set
        End Property

        Public Property FontTransparent() As Boolean
            Get
                Return mJob.FontTransparent
            End Get
            Set(ByVal value As Boolean)
                mJob.FontTransparent = value
            End Set
        End Property

        Public Property ForeColor() As Integer
            Get
                Return mJob.ForeColor
            End Get
            Set(ByVal value As Integer)
                mJob.ForeColor = value
            End Set
        End Property

        ' Line width in printer pixels (600 to the inch).
        Public Property DrawWidth() As Short
            Get
                Return mJob.DrawWidth
            End Get
            Set(ByVal value As Short)
                mJob.DrawWidth = value
            End Set
        End Property

        Public Property DrawStyle() As Short
            Get
                Return mJob.DrawStyle
            End Get
            Set(ByVal value As Short)
                mJob.DrawStyle = value
            End Set
        End Property

        Public ReadOnly Property FontCount() As Integer
            Get
                ' The fonts counted and named here are those installed on the system, while VB6's
                ' Printer.Fonts lists those the printer offers.
                Return New InstalledFontCollection().Families.Length
            End Get
        End Property

        Public ReadOnly Property Fonts(ByVal index As Integer) As String
            Get
                Return New InstalledFontCollection().Families(index).Name
            End Get
        End Property

        ' The current font, sized in hundredths of an inch.
        Private Function CurrentFont() As Font
            Dim style As FontStyle = If(FontBold, FontStyle.Bold, 0) Or If(FontItalic, FontStyle.Italic, 0) Or If(FontUnderline, FontStyle.Underline, 0)
            Return New Font(FontName, FontSize * 100.0F / 72.0F, style, GraphicsUnit.Pixel)
        End Function

        Public Function TextWidth(ByVal Text As String) As Single
            Using f As Font = CurrentFont()
                Return MeasureText(Text, f).Width * ScaleWidth / PaperSize.Width
            End Using
        End Function

        Public Function TextHeight(ByVal Text As String) As Single
            Using f As Font = CurrentFont()
                Return f.GetHeight(100) * ScaleHeight / PaperSize.Height
            End Using
        End Function

        Private Shared Function MeasureText(ByVal text As String, ByVal f As Font) As SizeF
            SyncLock mMeasure
                Return mMeasure.MeasureString(text, f, PointF.Empty, TextFormat)
            End SyncLock
        End Function

        Private Shared Function TextFormat() As StringFormat
            Dim sf As StringFormat = DirectCast(StringFormat.GenericTypographic.Clone(), StringFormat)
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            Return sf
        End Function

        ' Prints the text at the current position, which then moves to the text's end.
        Public Sub Write(ByVal ParamArray args() As Object)
            Dim text As String = String.Concat(args)
            Dim f As Font = CurrentFont()
            Dim size As SizeF = MeasureText(text, f)
            ' Drawn in points, sized up as EndDoc scales the page down.
            f = New Font(FontName, FontSize / 0.72F, f.Style)
            Dim at As New PointF(mJob.X / TwipsPerHundredth, mJob.Y / TwipsPerHundredth)
            Dim color As Color = ColorTranslator.FromOle(ForeColor)
            Dim opaque As Boolean = Not FontTransparent
            mJob.Page.Add(Sub(g)
                              If opaque Then g.FillRectangle(Brushes.White, New RectangleF(at, size))
                              Using b As New SolidBrush(color)
                                  g.DrawString(text, f, b, at, TextFormat)
                              End Using
                          End Sub)
            mJob.X += size.Width * TwipsPerHundredth
        End Sub

        ' A line, or with box a rectangle (filled with fill), from (x1, y1) to (x2, y2); Step makes a point
        ' relative to the current position or to the first point. The end point becomes the current position.
        Public Sub Line(ByVal relativeStart As Boolean, ByVal x1 As Single, ByVal y1 As Single, ByVal relativeEnd As Boolean, ByVal x2 As Single, ByVal y2 As Single, Optional ByVal color As Integer = -1, Optional ByVal box As Boolean = False, Optional ByVal fill As Boolean = False)
            If relativeStart Then x1 += CurrentX : y1 += CurrentY
            If relativeEnd Then x2 += x1 : y2 += y1
            Dim p1 As New PointF(ToPageX(x1), ToPageY(y1))
            Dim p2 As New PointF(ToPageX(x2), ToPageY(y2))
            Dim c As Color = ColorTranslator.FromOle(If(color = -1, ForeColor, color))
            ' VB6 sizes DrawWidth in the printer's own pixels; here six of them make a hundredth
            ' of an inch on every printer, so DrawWidth 3 gives a pen 0.5 hundredths of an inch
            ' wide.
            Dim penWidth As Single = Math.Max(DrawWidth, 1) / 6.0F
            Dim style As Short = DrawStyle
            mJob.Page.Add(Sub(g)
                              Dim r As New RectangleF(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Abs(p2.X - p1.X), Math.Abs(p2.Y - p1.Y))
                              If box AndAlso fill Then
                                  Using b As New SolidBrush(c)
                                      g.FillRectangle(b, r)
                                  End Using
                              ElseIf style <> 5 Then
                                  Using p As New Pen(c, penWidth)
                                      If style >= 1 AndAlso style <= 4 Then p.DashStyle = CType(style, DashStyle)
                                      If box Then g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height) Else g.DrawLine(p, p1, p2)
                                  End Using
                              End If
                          End Sub)
            CurrentX = x2
            CurrentY = y2
        End Sub

        Public Sub NewPage()
            mJob.Pages.Add(mJob.Page)
            mJob.Page = New List(Of Action(Of Graphics))
            mJob.X = 0 : mJob.Y = 0
        End Sub

        ' Ends the job: its pages go to the printer.
        Public Sub EndDoc()
            If mJob.Page.Count > 0 Then mJob.Pages.Add(mJob.Page)
            Dim pages As List(Of List(Of Action(Of Graphics))) = mJob.Pages
            mJob.Pages = New List(Of List(Of Action(Of Graphics)))
            mJob.Page = New List(Of Action(Of Graphics))
            mJob.X = 0 : mJob.Y = 0
            If pages.Count = 0 Then Return

            Dim doc As New PrintDocument
            doc.PrinterSettings.PrinterName = mDeviceName
            doc.DefaultPageSettings.Landscape = (mJob.Orientation = 2)
            doc.PrintController = New StandardPrintController
            Dim n As Integer = 0
            AddHandler doc.PrintPage, Sub(sender, e)
                                          ' Hundredths of an inch as points scaled by 0.72: Mono places text at its
                                          ' coordinates read as points, whatever the page unit. Set, not added to:
                                          ' Mono draws every page on one Graphics.
                                          e.Graphics.PageUnit = GraphicsUnit.Point
                                          e.Graphics.Transform = New Matrix(0.72F, 0, 0, 0.72F, 0, 0)
                                          e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY)
                                          For Each draw As Action(Of Graphics) In pages(n)
                                              draw(e.Graphics)
                                          Next
                                          n += 1
                                          e.HasMorePages = n < pages.Count
                                      End Sub
            doc.Print()
        End Sub

    End Class

End Namespace
