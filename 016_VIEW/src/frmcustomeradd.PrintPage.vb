' Renders the customer form as a printable page and reads the system short-date format. The print
' handler sets a point-based scaling transform on the page's Graphics object. It then draws a
' title band, two framed sections and a footer, filling each labelled box with the current text of
' the matching form control, and finally wraps the notes beneath. It creates its own fonts and
' pens and disposes them when drawing ends or fails. The date helper asks the Windows profile API
' for the Intl short-date setting and returns an empty string whenever that lookup fails.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Partial Friend Class frmcustomeradd
    Inherits System.Windows.Forms.Form

    Private f As Double

#Region "Windows Form Designer generated code "
#End Region

#Region "Printing"

    ''' <summary>
    ''' Draws the whole customer record on one page. Coordinates are in hundredths of an inch, so
    ''' x 805 and y 1000 fit a letter sheet.
    ''' </summary>
    Private Sub ViewerCustomer_PrintInformation(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' The sizes are divided by 0.72 to cancel the transform below: 10 / 0.72 is about 13.9,
        ' and scaled by 0.72 it prints at 10 points.
        Dim fontBig As Font = New Font("Arial", 10 / 0.72F, FontStyle.Bold) 'Font
        Dim font As Font = New Font("Arial", 8 / 0.72F) 'Font
        Dim g As Graphics = e.Graphics
        ' Hundredths of an inch as points scaled by 0.72, since Mono places text at its coordinates read as points
        ' whatever the page unit; the fonts are sized up to match. The scale is set, not added: Mono draws every page
        ' on one Graphics.
        g.PageUnit = GraphicsUnit.Point
        ' An x of 805 becomes 805 × 0.72 = 579.6 points, which is 8.05 inches, so layout numbers
        ' keep their meaning as hundredths of an inch.
        g.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
        Dim pn As New Pen(System.Drawing.Color.Black, 2.0F)
        Dim pn2 As New Pen(System.Drawing.Color.Black, 1.0F)
        ' A white stroke over part of a box's top border leaves a gap, so a section caption can
        ' sit on the frame line.
        Dim pnWhite As New Pen(System.Drawing.Color.White, 2.0F)
        Dim br As Brush = Brushes.Black
        Dim brGray As Brush = Brushes.LightGray
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center

        Try

            ' Gray title band across the page width, from x 5 to 805, with the form caption drawn
            ' over it.
            g.FillRectangle(brGray, 5, 0, 800, 20)
            g.DrawString(Me.Text.ToUpper.ToString, fontBig, br, 300, 0)

            ' The first frame spans y 30 to 280. The white line erases its border between x 270
            ' and 450, and the caption at y 20 straddles that gap.
            g.DrawRectangle(pn, 5, 30, 800, 250)
            g.DrawLine(pnWhite, 270, 30, 450, 30)
            g.DrawString(Label3.Text.ToUpper.ToString, fontBig, br, 300, 20)

            ' The second frame spans y 300 to 600 and uses the same gap-and-caption treatment.
            g.DrawRectangle(pn, 5, 300, 800, 300)
            g.DrawLine(pnWhite, 270, 300, 450, 300)
            g.DrawString(Label4.Text.ToUpper.ToString, fontBig, br, 350, 290)


            ' e.Graphics is the same object as g, so the footer at y 1000 is also scaled, landing
            ' 10 inches down.
            e.Graphics.DrawString("- Customer Detail Page -", fontBig, br, 350, 1000)

            e.Graphics.DrawString(txtReceiver.Text.ToString & " - " & txtAccount.Text.ToString, fontBig, br, 650, 1000)

            ' Each field is a bold label with a box 23 units below it. Rows repeat every 48 units
            ' (33, 81, 129, 177, 225), and narrow boxes sit at x 10, 214, 402 and 598.
            g.DrawString(Label11.Text.ToString, fontBig, br, 10, 33)
            g.DrawRectangle(pn2, 10, 56, 163, 22)
            ' Drawing into a RectangleF wraps the value to the box width and clips what overflows.
            ' The one-unit offset keeps the text off the top border.
            g.DrawString(txtReceiver.Text.ToString, font, br, New RectangleF(10, 57, 163, 22))


            g.DrawString(Label21.Text.ToString, fontBig, br, 214, 33)
            g.DrawRectangle(pn2, 214, 56, 163, 22)
            g.DrawString(txtAccount.Text.ToString, font, br, New RectangleF(214, 57, 163, 22))


            g.DrawString(Label15.Text.ToString, fontBig, br, 402, 33)
            g.DrawRectangle(pn2, 402, 56, 163, 22)
            g.DrawString(txtLastName.Text.ToString, font, br, New RectangleF(402, 57, 163, 22))

            g.DrawString(Label14.Text.ToString, fontBig, br, 598, 33)
            g.DrawRectangle(pn2, 598, 56, 163, 22)
            g.DrawString(txtfirstName.Text.ToString, font, br, New RectangleF(598, 57, 163, 22))

            g.DrawString(Label20.Text.ToString, fontBig, br, 10, 81)
            g.DrawRectangle(pn2, 10, 104, 363, 22)
            g.DrawString(txtBusiness.Text.ToString, font, br, New RectangleF(10, 105, 363, 22))

            g.DrawString(Label13.Text.ToString, fontBig, br, 402, 81)
            g.DrawRectangle(pn2, 402, 104, 163, 22)
            g.DrawString(txtVoicePhone.Text.ToString, font, br, New RectangleF(402, 105, 163, 22))

            g.DrawString(Label12.Text.ToString, fontBig, br, 598, 81)
            g.DrawRectangle(pn2, 598, 104, 163, 22)
            g.DrawString(txtFax.Text.ToString, font, br, New RectangleF(598, 105, 163, 22))


            g.DrawString(Label19.Text.ToString, fontBig, br, 10, 129)
            g.DrawRectangle(pn2, 10, 152, 363, 22)
            g.DrawString(txtAddr1.Text.ToString, font, br, New RectangleF(10, 153, 363, 22))

            g.DrawString(Label22.Text.ToString, fontBig, br, 402, 129)
            g.DrawRectangle(pn2, 402, 152, 363, 22)
            g.DrawString(txtAddr2.Text.ToString, font, br, New RectangleF(402, 153, 363, 22))

            g.DrawString(Label18.Text.ToString, fontBig, br, 10, 177)
            g.DrawRectangle(pn2, 10, 200, 163, 22)
            g.DrawString(txtCity.Text.ToString, font, br, New RectangleF(10, 201, 163, 22))

            g.DrawString(Label16.Text.ToString, fontBig, br, 214, 177)
            g.DrawRectangle(pn2, 214, 200, 163, 22)
            g.DrawString(txtState.Text.ToString, font, br, New RectangleF(214, 201, 163, 22))

            g.DrawString(Label23.Text.ToString, fontBig, br, 402, 177)
            g.DrawRectangle(pn2, 402, 200, 163, 22)
            g.DrawString(txtZip.Text.ToString, font, br, New RectangleF(402, 201, 163, 22))

            ' The ZIP extension gets a box in the fourth column with no label of its own, so it
            ' reads as part of the ZIP field.
            g.DrawRectangle(pn2, 598, 200, 163, 22)
            g.DrawString(txtZip_Ext.Text.ToString, font, br, New RectangleF(598, 201, 163, 22))


            g.DrawString(Label17.Text.ToString, fontBig, br, 10, 225)
            g.DrawRectangle(pn2, 10, 248, 363, 22)
            g.DrawString(txtUDF1.Text.ToString, font, br, New RectangleF(10, 249, 363, 22))

            g.DrawString(Label25.Text.ToString, fontBig, br, 402, 225)
            g.DrawRectangle(pn2, 402, 248, 363, 22)
            g.DrawString(txtUDF2.Text.ToString, font, br, New RectangleF(402, 249, 363, 22))

            ' Second-section rows also step by 48 units (338, 386, 434, 482, 530) inside the frame
            ' that starts at y 300.
            g.DrawString(Label7.Text.ToString, fontBig, br, 10, 338)
            g.DrawRectangle(pn2, 10, 361, 363, 22)
            g.DrawString(cscombopanel.Text.ToString, font, br, New RectangleF(10, 362, 363, 22))

            g.DrawString(Label8.Text.ToString, fontBig, br, 402, 338)
            g.DrawRectangle(pn2, 402, 361, 363, 22)
            g.DrawString(cscomborev.Text.ToString, font, br, New RectangleF(402, 362, 363, 22))

            g.DrawString(Label6.Text.ToString, fontBig, br, 10, 386)
            g.DrawRectangle(pn2, 10, 409, 363, 22)
            g.DrawString(cmbclass.Text.ToString, font, br, New RectangleF(10, 410, 363, 22))


            g.DrawString(Label5.Text.ToString, fontBig, br, 402, 386)
            g.DrawRectangle(pn2, 402, 409, 363, 22)
            g.DrawString(txtpanelphone.Text.ToString, font, br, New RectangleF(402, 410, 363, 22))

            g.DrawString(Label9.Text.ToString, fontBig, br, 10, 434)
            g.DrawRectangle(pn2, 10, 457, 363, 22)
            g.DrawString(txtCallerID.Text.ToString, font, br, New RectangleF(10, 458, 363, 22))

            ' The caption is a literal here, and the control's text has the same word stripped out
            ' so it is not printed twice.
            g.DrawString("EEProm", fontBig, br, 402, 434)
            g.DrawRectangle(pn2, 402, 457, 363, 22)
            g.DrawString(txtEEProm.Text.Replace("EEProm", "").ToString, font, br, New RectangleF(402, 458, 363, 22))


            g.DrawString("Firmware", fontBig, br, 10, 482)
            g.DrawRectangle(pn2, 10, 505, 700, 22)
            ' The Firmware box is 700 wide, not 363, so a long version string fits on one line.
            g.DrawString(txtFirmware.Text.Replace("Firmware", "").ToString, font, br, New RectangleF(10, 506, 700, 22))

            ' The MAC row is drawn only while its text box is visible on the form. Otherwise that
            ' space stays blank.
            If txtMACAddr.Visible Then
                g.DrawString(Label1.Text.ToString, fontBig, br, 10, 530)
                g.DrawRectangle(pn2, 10, 553, 700, 22)
                g.DrawString(txtMACAddr.Text.ToString & " " & txtMACAddr.Text.ToString, font, br, New RectangleF(10, 554, 700, 22))
            End If

            g.DrawString(Label2.Text.ToUpper.ToString, fontBig, br, 350, 630)
            ' Notes wrap within a 750-wide area and are clipped at 500 units tall.
            g.DrawString(txtNotes.Text.ToString, font, br, New RectangleF(20, 660, 750, 500))


        Catch ex As Exception
            ' A drawing error is shown to the user rather than rethrown, so the print job still
            ' completes.
            MessageBox.Show(ex.Message, "Information")
        Finally
            ' Fonts and pens are created per call and released here on both success and failure.
            ' The stock brushes are shared, so they are left alone.
            fontBig.Dispose()
            font.Dispose()
            pn.Dispose()
            pn2.Dispose()
            pnWhite.Dispose()
            sf.Dispose()
        End Try
    End Sub

    Private Function GetCurrentSystemFormat() As String

        On Error GoTo err_Renamed

        ' GetProfileString needs a preallocated buffer, so this fills one with 256 spaces.
        GetCurrentSystemFormat = New String(" "c, 256)
        Dim a As Long, Section As String, Key As String
        Section = "Intl"
        Key = "sShortDate"
        ' The return value is the number of characters copied. Zero means the setting was not
        ' found.
        a = GetProfileString(Section, Key, "", GetCurrentSystemFormat, Len(GetCurrentSystemFormat))
        If a <= 0 Then
            GetCurrentSystemFormat = ""
        Else
            ' For example, if the value is 8 characters long, a = 8 and only those 8 characters
            ' are kept, dropping the rest of the padded buffer.
            GetCurrentSystemFormat = GetCurrentSystemFormat.Substring(0, CInt(a))
        End If
        Exit Function

err_Renamed:
        ' Any error is logged with the routine's name, and the function returns an empty string
        ' instead of raising it.
        Call LogTraceInfo(0, "GetCurrentSystemFormat:", Err.Description)
        GetCurrentSystemFormat = ""

    End Function

#End Region

End Class
