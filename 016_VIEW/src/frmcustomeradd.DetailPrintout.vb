Option Strict Off
Option Explicit On
Partial Friend Class frmcustomeradd
	Inherits System.Windows.Forms.Form
	
	
	Private Sub Print_Customer_Detail_page()
		Dim notes_to_print As String
		Dim l As Short
		Dim l1 As Short
		Dim j As Single
		Dim i As Short
		Dim l2 As Integer
		Dim l4, l5 As Short
		
		Dim x As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
		
		' From here any error jumps to L1, which reports it and then still ends the document.
		On Error GoTo L1
		
		Dim position(10) As Single
        Dim text_data_to_print(8) As String

        'Draw thick Line
        x.DrawWidth = 6

        'set page to default  16/4/2006
        x.ScaleTop = 0
        ' Custom scale: the page is 80 units wide and 55 high. Every coordinate below is in these
        ' units.
        x.ScaleHeight = 55
        x.ScaleWidth = 80

        'Set the ForeColor to black. If the printer is current printing in color, this will print black, if it is in mono it will print in dithered grey.
        x.ForeColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)

        '-----------------------------------------------CUSTOMER DETAIL PAGE----------------------------------------------------------------

        position(1) = 2 ' starting positions
        ' Content spans x = 2 to 78, a 76-unit band centred on the 80-unit width.
        position(2) = position(1) + 76 ' ending position
        ' The filled grey band is 76 wide and 1 high. Line leaves CurrentY at the band's lower
        ' corner, so CurrentY - 0.9 places the title inside the band.
        x.Line(False, position(1), x.CurrentY + 1, True, position(2) - position(1), 1, &HE0E0E0, True, True)
        PrintHelpers.CenterPrint("CUSTOMER DETAIL", CSng(x.CurrentY - 0.9), position(1), position(2), "B", 10, "Arial", "Arial")
        x.CurrentY = x.CurrentY + 3


        ' Top of the subscriber box. It is used again to place the heading gap and the title on
        ' the box's top border.
        position(3) = x.CurrentY ' save starting position of the middle boxes
        x.ForeColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
        PrintHelpers.Boxes(position(1), CSng(x.CurrentY - 0.1), position(2) - position(1), 17, 6, 1, 0, 0, " ", develop)

        'Print "Subscriber Data" at top of box
        '19/4/2006
        text_data_to_print(1) = ("SUBSCRIBER DATA")
        ' The white filled rectangle blanks the box border behind the title. Its width is one unit
        ' per character, so "SUBSCRIBER DATA" (15 characters) spans 32.5 to 47.5.
        x.Line(False, CSng(position(1) + (position(2) - position(1)) / 2 - Len(text_data_to_print(1)) / 2), position(3) - 0.2, True, Len(text_data_to_print(1)), 0.8, &HFFFFFF, True, True)

        PrintHelpers.CenterPrint(text_data_to_print(1), position(3) - 0.5, position(1), position(2), "B", 10, "Arial", "Arial")

        ' Column edges for the first row are 6, 14, 17, 25, 41, 56, 59 and 74. Each label starts
        ' at an even index and its box runs to the next index: Receiver 6-14, Account 17-25, Last
        ' Name 41-56, First Name 59-74.
        position(2) = position(1) + 4
        position(3) = position(2) + 8
        position(4) = position(3) + 3
        position(5) = position(4) + 8
        position(6) = position(5) + 16
        position(7) = position(6) + 15
        position(8) = position(7) + 3
        position(9) = position(8) + 15

        'Print the Subscriber details control names
        x.CurrentY = x.CurrentY + 1.8
        j = x.CurrentY + 1
        ' Choose(i \ 2, ...) maps i = 2, 4, 6, 8 to items 1 to 4. This keeps labels and fields
        ' matched to the even position indexes.
        For i = 2 To 8 Step 2

            If (i + 1) Mod 2 <> 0 Then
                text_data_to_print(1) = CStr(Choose(i \ 2, I18N(244, "Receiver"), I18N(245, "Account"), I18N(110, "Last Name"), I18N(111, "First Name")))
                PrintHelpers.PrintData(text_data_to_print(1), position(i), 0, -1, 0, "B", 8, "", 0, "")

                'Draw the box to print the text into - make the lenght equal to the next control in less the current control.
                PrintHelpers.Boxes(position(i), x.CurrentY + 0.8, position(i + 1) - position(i), 1, 6, 1, 0, 0, " ", develop)

                'Print the text into the box above
                text_data_to_print(1) = CStr(Choose(i \ 2, txtReceiver, txtAccount, txtLastName, txtfirstName))

                PrintHelpers.CenterPrint(text_data_to_print(1), j, position(i), position(i + 1), " ", 0, "", "")
                ' Printing moves CurrentY down. Setting it back to j - 1, the row's starting Y,
                ' keeps every field of a row on the same line.
                x.CurrentY = j - 1
            End If
        Next i

        ' Business spans 6-39, Voice Phone 41-56 and Fax 59-74. position(4) to position(7) take
        ' the old values of position(6) to position(9).
        position(3) = position(2) + 33
        position(4) = position(6)
        position(5) = position(7)
        position(6) = position(8)
        position(7) = position(9)

        x.CurrentY = x.CurrentY + 2.8
        j = x.CurrentY + 1

        For i = 2 To 6 Step 2

            If (i + 1) Mod 2 <> 0 Then
                text_data_to_print(1) = CStr(Choose(i \ 2, I18N(113, "Business"), I18N(246, "Voice Phone"), I18N(247, "Fax")))
                PrintHelpers.PrintData(text_data_to_print(1), position(i), 0, -1, 0, "B", 8, "", 0, "")


                'Draw the box to print the text into - make the lenght equal to the next control in less the current control.
                PrintHelpers.Boxes(position(i), x.CurrentY + 0.8, position(i + 1) - position(i), 1, 6, 1, 0, 0, " ", develop)


                'Print the text into the box above
                text_data_to_print(1) = CStr(Choose(i \ 2, txtBusiness, txtVoicePhone, txtFax))
                PrintHelpers.CenterPrint(text_data_to_print(1), j, position(i), position(i + 1), " ", 0, "", "")

                x.CurrentY = j - 1
            End If

        Next i
        ' Address 1 spans 6-39 and Address 2 spans 41-74.
        position(5) = position(7)


        x.CurrentY = x.CurrentY + 2.8
        j = x.CurrentY + 1
        For i = 2 To 4 Step 2
            If (i + 1) Mod 2 <> 0 Then
                text_data_to_print(1) = CStr(Choose(i \ 2, I18N(248, "Address 1"), I18N(249, "Address 2")))
                PrintHelpers.PrintData(text_data_to_print(1), position(i), 0, -1, 0, "B", 8, "", 0, "")

                'Draw the box to print the text into - make the lenght equal to the next control in less the current control.
                PrintHelpers.Boxes(position(i), x.CurrentY + 0.8, position(i + 1) - position(i), 1, 6, 1, 0, 0, " ", develop)

                'Print the text into the box above
                text_data_to_print(1) = CStr(Choose(i \ 2, txtAddr1, txtAddr2))
                PrintHelpers.CenterPrint(text_data_to_print(1), j, position(i), position(i + 1), " ", 0, "", "")

                x.CurrentY = j - 1
            End If
        Next i



        ' City spans 6-25, State 28-32, Zip Code 41-48 and Zip Ext. 51-57.
        position(3) = position(2) + 19
        position(4) = position(3) + 3
        position(5) = position(4) + 4
        position(6) = position(5) + 9
        position(7) = position(6) + 7
        position(8) = position(7) + 3
        position(9) = position(8) + 6

        x.CurrentY = x.CurrentY + 2.8
        j = x.CurrentY + 1

        For i = 2 To 8 Step 2
            If (i + 1) Mod 2 <> 0 Then
                text_data_to_print(1) = CStr(Choose(i \ 2, I18N(250, "City"), I18N(251, "State"), I18N(112, "Zip Code"), I18N(252, "Zip Ext.")))
                PrintHelpers.PrintData(text_data_to_print(1), position(i), 0, -1, 0, "B", 8, "", 0, "")

                'Draw the box to print the text into - make the lenght equal to the next control in less the current control.
                PrintHelpers.Boxes(position(i), x.CurrentY + 0.8, position(i + 1) - position(i), 1, 6, 1, 0, 0, " ", develop)

                'Print the text into the box above
                text_data_to_print(1) = CStr(Choose(i \ 2, txtCity, txtState, txtZip, txtZip_Ext))
                PrintHelpers.CenterPrint(text_data_to_print(1), j, position(i), position(i + 1), " ", 0, "", "")
                x.CurrentY = j - 1
            End If
        Next i

        ' UDF1 spans 6-39 and UDF2 41-74. position(6) is still 41 from the City row.
        position(3) = position(2) + 33
        position(4) = position(6)
        position(5) = position(4) + 33

        x.CurrentY = x.CurrentY + 2.8
        j = x.CurrentY + 1
        For i = 2 To 4 Step 2

            If (i + 1) Mod 2 <> 0 Then

                ' The UDF label is the tag text before the first "|". Choose evaluates every
                ' argument, so both InStr calls and both Left calls run. A tag without "|" gives
                ' Left a length of -1, and the error ends the print through L1.
                l = CShort(Choose(i \ 2, InStr(CStr(txtUDF1.Tag), "|"), InStr(CStr(txtUDF2.Tag), "|")))

                text_data_to_print(1) = CStr(Choose(i \ 2, Strings.Left(CStr(txtUDF1.Tag), l - 1), Strings.Left(CStr(txtUDF2.Tag), l - 1)))

                PrintHelpers.PrintData(text_data_to_print(1), position(i), 0, -1, 0, "B", 8, "", 0, "")

                'Draw the box to print the text into - make the lenght equal to the next control in less the current control.
                PrintHelpers.Boxes(position(i), x.CurrentY + 0.8, position(i + 1) - position(i), 1, 6, 1, 0, 0, " ", develop)

                'Print the text into the box above
                text_data_to_print(1) = CStr(Choose(i \ 2, txtUDF1, txtUDF2))

                PrintHelpers.CenterPrint(text_data_to_print(1), j, position(i), position(i + 1), " ", 0, "", "")
                x.CurrentY = j - 1
            End If

        Next i

        'changed from 113 to 76 to make room for bigger address box
        position(2) = position(1) + 76

        ' Moves below the 17-unit subscriber box before the 13-unit panel box is drawn.
        x.CurrentY = x.CurrentY + 6
        j = x.CurrentY

        PrintHelpers.Boxes(position(1), CSng(x.CurrentY - 0.1), position(2) - position(1), 13, 6, 1, 0, 0, " ", develop)

        'Print "Panel data" at top of box
        '19/4/2006
        text_data_to_print(1) = (I18N(253, "PANEL DATA"))
        x.Line(False, CSng(position(1) + (position(2) - position(1)) / 2 - Len(text_data_to_print(1)) / 2), j - 0.2, True, Len(text_data_to_print(1)), 0.8, &HFFFFFF, True, True)

        PrintHelpers.CenterPrint(text_data_to_print(1), j - 0.5, position(1), position(2), "B", 10, "Arial", "Arial")
        ' Panel columns are 6-23 and 41-58. position(4) keeps 41 from the UDF row.
        position(2) = position(1) + 4
        position(3) = position(2) + 17
        position(5) = position(4) + 17
        x.CurrentY = x.CurrentY + 1.8
        j = x.CurrentY + 1

        For i = 2 To 4 Step 2
            If (i + 1) Mod 2 <> 0 Then

                text_data_to_print(1) = CStr(Choose(i \ 2, I18N(254, "Panel"), I18N(255, "Revision")))

                PrintHelpers.PrintData(text_data_to_print(1), position(i), 0, -1, 0, "B", 8, "", 0, "")

                'Draw the box to print the text into - make the lenght equal to the next control in less the current control.
                PrintHelpers.Boxes(position(i), x.CurrentY + 0.8, position(i + 1) - position(i), 1, 6, 1, 0, 0, " ", develop)

                'Print the text into the box above
                text_data_to_print(1) = CStr(Choose(i \ 2, cscombopanel.Text, cscomborev.Text))
                PrintHelpers.CenterPrint(text_data_to_print(1), j, position(i), position(i + 1), " ", 0, "", "")

                x.CurrentY = j - 1
            End If

        Next i

        x.CurrentY = x.CurrentY + 2.8
        j = x.CurrentY + 1
        For i = 2 To 4 Step 2

            If (i + 1) Mod 2 <> 0 Then
                text_data_to_print(1) = CStr(Choose(i \ 2, I18N(256, "Class"), I18N(257, "Panel Phone Number")))

                PrintHelpers.PrintData(text_data_to_print(1), position(i), 0, -1, 0, "B", 8, "", 0, "")

                'Draw the box to print the text into - make the lenght equal to the next control in less the current control.
                PrintHelpers.Boxes(position(i), x.CurrentY + 0.8, position(i + 1) - position(i), 1, 6, 1, 0, 0, " ", develop)

                'Print the text into the box above
                text_data_to_print(1) = CStr(Choose(i \ 2, cmbclass.Text, txtpanelphone))
                PrintHelpers.CenterPrint(text_data_to_print(1), j, position(i), position(i + 1), " ", 0, "", "")

                x.CurrentY = j - 1
            End If
        Next i

        x.CurrentY = x.CurrentY + 2.8
        j = x.CurrentY + 1

        For i = 2 To 4 Step 2
            If (i + 1) Mod 2 <> 0 Then
                text_data_to_print(1) = CStr(Choose(i \ 2, I18N(258, "Caller ID"), "IP Communication Device MAC address"))

                PrintHelpers.PrintData(text_data_to_print(1), position(i), 0, -1, 0, "B", 8, "", 0, "")

                'Draw the box to print the text into - make the lenght equal to the next control in less the current control.
                PrintHelpers.Boxes(position(i), x.CurrentY + 0.8, position(i + 1) - position(i), 1, 6, 1, 0, 0, " ", develop)

                'Print the text into the box above
                text_data_to_print(1) = CStr(Choose(i \ 2, txtCallerID, txtMACAddr))
                PrintHelpers.CenterPrint(text_data_to_print(1), j, position(i), position(i + 1), " ", 0, "", "")

                x.CurrentY = j - 1
            End If
        Next i

        ' Caller ID is split at vbCr. The text before the first vbCr goes at j, the next part at j
        ' + 1, and the part after the second vbCr at j + 2. If there is no second vbCr, l1 is 0
        ' and Right returns the whole text.
        l = InStr(txtCallerID.Text, vbCr)

        If l <> 0 Then
            PrintHelpers.CenterPrint(Strings.Left(txtCallerID.Text, l - 1), j, position(2), position(3), " ", 0, "", "")
        Else
            PrintHelpers.CenterPrint("", j, position(2), position(3), " ", 0, "", "")
        End If

        l1 = InStr(l + 1, txtCallerID.Text, vbCr)
        If l1 <> 0 Then
            ' Starts two characters after the first vbCr, so it skips the vbCr and the character
            ' after it.
            text_data_to_print(1) = Mid(txtCallerID.Text, l + 2, l1 - l - 2)
            PrintHelpers.CenterPrint(text_data_to_print(1), j + 1, position(2), position(3), " ", 0, "", "")
        Else
            PrintHelpers.CenterPrint("", j + 1, position(2), position(3), " ", 0, "", "")
        End If

        If Len(txtCallerID.Text) <> 0 Then
            text_data_to_print(1) = Strings.Right(txtCallerID.Text, Len(txtCallerID.Text) - l1)
            PrintHelpers.CenterPrint(text_data_to_print(1), j + 2, position(2), position(3), " ", 0, "", "")
        Else
            PrintHelpers.CenterPrint("", j + 2, position(2), position(3), " ", 0, "", "")
        End If


        'changed from 113 to 76 to make room for bigger address box
        position(2) = position(1) + 76

        x.CurrentY = x.CurrentY + 4
        j = x.CurrentY
        PrintHelpers.Boxes(position(1), CSng(x.CurrentY - 0.1), position(2) - position(1), 15, 6, 1, 0, 0, " ", develop)

        'Print "NOTES" at top of box
        '19/4/2006
        text_data_to_print(1) = (I18N(260, "NOTES"))
        x.Line(False, CSng(position(1) + (position(2) - position(1)) / 2 - Len(text_data_to_print(1)) / 2), j - 0.2, True, Len(text_data_to_print(1)), 0.8, &HFFFFFF, True, True)

        PrintHelpers.CenterPrint(text_data_to_print(1), j - 0.5, position(1), position(2), "B", 10, "Arial", "Arial")
        x.CurrentY = x.CurrentY + 1
        position(2) = position(1) + 4

        'check if overflow notes has characters
        l5 = 0
        ' With empty notes the string stays unset. Len and InStr treat it as empty, so it goes to
        ' the single PrintData in the Else branch.
        If txtNotes.Text = "" Then
        Else
            notes_to_print = txtNotes.Text
            notes_to_print = StaminaModule.DxReplaceChar(notes_to_print, 13, 32)
        End If
        'Truncate text to 1200 characters.
        If Len(notes_to_print) > 1200 Then
            notes_to_print = Strings.Left(notes_to_print, 1200)
        End If

        l = InStr(notes_to_print, " ")

        If l <> 0 Then
            l4 = 1
            l1 = -1
            text_data_to_print(1) = ""

            ' l5 counts printed lines. A page break happens after the 13th line and
            ' then every 55 lines (68, 123, 178, 233, 288). After the 288th line no further break
            ' is made.
            While l <> 0
                text_data_to_print(1) = text_data_to_print(1) & Mid(notes_to_print, l4, l - l4 + 1)

                l2 = fTextWidth(text_data_to_print(1))
                ' A line is printed only once its width passes 100. The word that crossed the
                ' limit stays on that line, so words are never split.
                If l2 > 100 Then
                    l5 = l5 + 1
                    ' l1 starts at -1, so the first printed line takes the 8-point form. l1 is
                    ' then set to 0, and all later lines use the other PrintData form.
                    If l1 <> 0 Then

                        'Print the string to up until the last word break to avoid the word
                        'being broken in two lines.
                        PrintHelpers.PrintData(text_data_to_print(1), position(2), 0, -1, 0, " ", 8, "", 0, "")
                        l1 = 0
                    Else
                        PrintHelpers.PrintData(text_data_to_print(1), position(2), 1, -1, 0, " ", 0, "", 0, "")
                    End If
                    text_data_to_print(1) = ""
                End If ' end of if line bigger than 1st block

                ' The next word starts after the space just used. When l is 0 the loop ends.
                l4 = l + 1
                l = InStr(l4, notes_to_print, " ")

                'check if page has ended

                If l2 <= 100 Then
                ElseIf l5 = 13 Then
                    ' The footer sits two text heights above the page bottom (ScaleTop + 55 - 2 *
                    ' TextHeight("A")). Receiver and account follow at x = 78.
                    PrintHelpers.CenterPrint(I18N(261, "Customer Detail Page 1"), x.ScaleTop + x.ScaleHeight - 2 * x.TextHeight("A"), 0, 80, "B", 10, "", "")
                    PrintHelpers.PrintData(txtReceiver.Text & " - " & txtAccount.Text, 78, 0, -1, 0, "R", 0, "", 0, "")
                    x.NewPage()
                    Print_Customer_Detail_page1(position)
                ElseIf l5 = 68 Then
                    PrintHelpers.CenterPrint(I18N(262, "Customer Detail Page 2"), x.ScaleTop + x.ScaleHeight - 2 * x.TextHeight("A"), 0, 80, "B", 10, "", "")
                    PrintHelpers.PrintData(txtReceiver.Text & " - " & txtAccount.Text, 78, 0, -1, 0, "R", 0, "", 0, "")
                    x.NewPage()
                    Print_Customer_Detail_page1(position)
                ElseIf l5 = 123 Then
                    PrintHelpers.CenterPrint(I18N(263, "Customer Detail Page 3"), x.ScaleTop + x.ScaleHeight - 2 * x.TextHeight("A"), 0, 80, "B", 10, "", "")
                    PrintHelpers.PrintData(txtReceiver.Text & " - " & txtAccount.Text, 78, 0, -1, 0, "R", 0, "", 0, "")
                    x.NewPage()
                    Print_Customer_Detail_page1(position)
                ElseIf l5 = 178 Then
                    PrintHelpers.CenterPrint(I18N(264, "Customer Detail Page 4"), x.ScaleTop + x.ScaleHeight - 2 * x.TextHeight("A"), 0, 80, "B", 10, "", "")
                    PrintHelpers.PrintData(txtReceiver.Text & " - " & txtAccount.Text, 78, 0, -1, 0, "R", 0, "", 0, "")
                    x.NewPage()
                    Print_Customer_Detail_page1(position)
                ElseIf l5 = 233 Then
                    PrintHelpers.CenterPrint(I18N(265, "Customer Detail Page 5"), x.ScaleTop + x.ScaleHeight - 2 * x.TextHeight("A"), 0, 80, "B", 10, "", "")
                    PrintHelpers.PrintData(txtReceiver.Text & " - " & txtAccount.Text, 78, 0, -1, 0, "R", 0, "", 0, "")
                    x.NewPage()
                    Print_Customer_Detail_page1(position)
                ElseIf l5 = 288 Then
                    PrintHelpers.CenterPrint(I18N(266, "Customer Detail Page 6"), x.ScaleTop + x.ScaleHeight - 2 * x.TextHeight("A"), 0, 80, "B", 10, "", "")
                    PrintHelpers.PrintData(txtReceiver.Text & " - " & txtAccount.Text, 78, 0, -1, 0, "R", 0, "", 0, "")
                    x.NewPage()
                    Print_Customer_Detail_page1(position)
                End If

            End While

            'Make sure the last word gets into the string to be printed at the end of the string
            text_data_to_print(1) = text_data_to_print(1) & Mid(notes_to_print, l4)

            PrintHelpers.PrintData(text_data_to_print(1), position(2), 1, -1, 0, " ", 0, "", 0, "")
        Else
            ' Notes without a space are printed as one piece, with no wrapping and no page break.
            PrintHelpers.PrintData(notes_to_print, position(2), 0, -1, 0, " ", 0, "", 0, "")
        End If

        ' The unnumbered footer is printed only when no page break happened. Otherwise the
        ' numbered footers inside the loop are the only ones.
        If l5 < 13 Then
            PrintHelpers.CenterPrint(I18N(267, "Customer Detail Page"), x.ScaleTop + x.ScaleHeight - 2 * x.TextHeight("A"), 0, 80, "B", 10, "", "")
            PrintHelpers.PrintData(txtReceiver.Text & " - " & txtAccount.Text, 78, 0, -1, 0, "R", 0, "", 0, "")
        End If
L0:

        ' This is reached both normally and through Resume L0 after an error, so EndDoc always
        ' runs.
        x.EndDoc()

        Exit Sub

' Error 482 is reported as a missing default printer. Any other error is shown with its number and
' text.
L1: Select Case Err.Number
            Case 482
                MsgBox(I18N(163, "There is no Default Printer.") & vbCr & I18N(164, "Please install it and try again."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)

            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Print_Customer_Detail_Page")
        End Select
        Resume L0
        Resume


	End Sub
End Class
