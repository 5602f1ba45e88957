Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

Module PrintHelpers

	'This function provides the ability to center getPrint text
	' between two given X axis points.
	Public Sub CenterPrint(ByVal text As Object, ByRef y As Single, ByRef X_Left As Single, ByRef X_Right As Single, ByRef attributes As String, ByRef FontSize As Double, ByRef FontName As String, ByRef Condensed_Font As String)
		Dim printer_called As Printer = mPrinter
		On Error GoTo Proc_Err
		Dim I As Object
		Dim tx As Single
		Dim old_font_type As String
		Dim old_font_size As String

		' Once the 482 message has been shown, printing is skipped until PrintInitialize,
		' PrintInitializeLegal or PrintInitializeLetter clears the flag.
		If print_482_error_flag Then Exit Sub

		Call SetFont(FontName, mFont_exists, mFont_exists_count)

		' Generic printers skip the font, attribute and shrink steps and the final restore.
		If mGeneric_printer Then GoTo present_text

		old_font_type = printer_called.FontName
		If IsDBNull(text) Then text = ""

		If FontSize Then 'if call set font, then change font, otherwise use current font
			If printer_called.FontSize <> FontSize Then printer_called.FontSize = FontSize
		End If

		' old_font_size is read after the requested size is applied, so the restore at the end
		' undoes only the shrinking below and leaves the caller's requested size in place.
		old_font_size = printer_called.FontSize
		' An empty string leaves the attributes as they are. A non-empty one turns off any
		' attribute whose letter is missing.
		If attributes <> "" Then

			If InStr(UCase(attributes), "B") Then
				If printer_called.FontBold = 0 Then printer_called.FontBold = True
			Else
				If printer_called.FontBold Then printer_called.FontBold = False
			End If


			If InStr(UCase(attributes), "I") Then
				If printer_called.FontItalic = 0 Then printer_called.FontItalic = True
			Else
				If printer_called.FontItalic Then printer_called.FontItalic = False
			End If

			If InStr(UCase(attributes), "U") Then
				If printer_called.FontUnderline = 0 Then printer_called.FontUnderline = True
			Else
				If printer_called.FontUnderline Then printer_called.FontUnderline = False
			End If

		End If

		If printer_called.TextWidth(CStr(text)) > X_Right - X_Left Then

			If (printer_called.FontName = Condensed_Font) Or (Condensed_Font = "") Then
				'do nothing, already have condensed or no substitute font was selected.
			Else 'change to condensed print.
				printer_called.FontName = Condensed_Font
			End If

			' Shrinks half a point at a time and stops when the printer no longer accepts a
			' smaller size.
			While printer_called.TextWidth(CStr(text)) > (X_Right - X_Left) 'make condensed print conform to allowed space
				tx = printer_called.FontSize
				printer_called.FontSize = printer_called.FontSize - 0.5
				If printer_called.FontSize = tx Then
					Exit While 'no expansion occurred, so exit this loop and print without hope of containing in space
				End If
			End While

		End If


present_text: 

		If Not IsDBNull(text) Then 'show any data
			I = printer_called.TextWidth(CStr(text)) / 2
			' For example, X_Left 10, X_Right 43 and a text width of 6 give CurrentX = 10 + 16.5 -
			' 3 = 23.5.
			printer_called.CurrentX = X_Left + (X_Right - X_Left) / 2 - I
			If y Then printer_called.CurrentY = y
			printer_called.Write(text)
		End If

		If Not mGeneric_printer Then
			' Only name and size are restored; bold, italic and underline keep their new state.
			If printer_called.FontName <> old_font_type Then printer_called.FontName = old_font_type
			If printer_called.FontSize <> old_font_size Then printer_called.FontSize = old_font_size
		End If
		Exit Sub
Proc_Err: 
		Select Case Err.Number
			Case 482 'print 482 fonts error handler
				Call Print_482_error_msg()
			Case Else
				Call pseudoMsgBox(Err.Number & vbCr & ErrorToString, 64, "CenterPrint", 1)
		End Select
	End Sub

	Public Sub cross(ByRef x As Single, ByRef y As Single)
		Dim printer_called As Printer = mPrinter
		On Error GoTo Proc_Err
		Dim side As Single
		Dim up As Single
		Dim old_currentx As Single
		Dim old_currenty As Single
		Dim txthgt As Single
		Dim txtwidth As Single

		If print_482_error_flag Then Exit Sub

		' Draws a vertical stroke 0.8 letter heights down from (x, y) and a horizontal stroke 0.8
		' letter widths wide centered on x, a quarter of the way down.
		txthgt = printer_called.TextHeight("A") * 0.8
		txtwidth = printer_called.TextWidth("A") * 0.8

		old_currenty = printer_called.CurrentY
		old_currentx = printer_called.CurrentX

		' x or y of 0 means the current position. Being ByRef, the caller's variable is
		' overwritten.
		If x = 0 Then x = printer_called.CurrentX
		If y = 0 Then y = printer_called.CurrentY
		printer_called.Line(False, x, y, True, 0, txthgt,  , False, False)

		side = x - 0.5 * txtwidth
		up = y + 0.25 * txthgt
		printer_called.Line(False, side, up, True, txtwidth, 0,  , False, False)

		' Restoring the position means drawing the cross does not move the print position.
		printer_called.CurrentY = old_currenty
		printer_called.CurrentX = old_currentx
		Exit Sub
Proc_Err: 
		Select Case Err.Number
			Case 482 'print 482 fonts error handler
				Call Print_482_error_msg()
			Case Else
				Call pseudoMsgBox(Err.Number & vbCr & ErrorToString, 64, "Cross", 1)
		End Select
	End Sub

	Public Function GetDefPrinter() As String
		Dim ptr As New Printer
		GetDefPrinter = ptr.DeviceName

	End Function

	Public Function GetDeviceDriver(ByRef dev As String) As String
		Dim comma1, comma2 As Short
		' Expects "name,driver,output"; "A,B,C" gives "B".
		comma1 = InStr(dev, ",")
		comma2 = InStr(comma1 + 1, dev, ",")

		GetDeviceDriver = Mid(dev, comma1 + 1, comma2 - comma1 - 1)

	End Function

	Public Function GetDeviceName(ByRef dev As String) As String
		Dim comma1 As Short
		comma1 = InStr(dev, ",")
		GetDeviceName = Left(dev, comma1 - 1)

	End Function

	Public Function GetDeviceOutput(ByRef dev As String) As String
		Dim comma1, comma2 As Short
		comma1 = InStr(dev, ",")
		comma2 = InStr(comma1 + 1, dev, ",")
		' Returns everything after the second comma, including any further commas.
		GetDeviceOutput = Mid(dev, comma2 + 1)

	End Function

	'Purposes: Error 482 is popular in Windows 95 printing to network printers
	'          This function pops a message giving the user the info
	'               needed to resolve the printing problem.
	'
	Public Sub Print_482_error_msg()
		Dim crlf As New Compatibility.VB6.FixedLengthString(2)

		crlf.Value = vbCrLf

		' Shown once per print run. While the flag is -1, every printing routine here exits at
		' once.
		If print_482_error_flag = -1 Then Exit Sub 'only want to see the error once

		print_482_error_flag = -1 'change flag setting
		Dim user_message As String
		' Each I18N call takes a message number and the text used as a fallback.
		user_message = Internationalization.I18N(346, "Windows returned Printer Error 482") : user_message = user_message & crlf.Value & Internationalization.I18N(347, "This usually happens when a 32 bit application is printing complex pages from Windows 95 to a Network printer")
		user_message = user_message & crlf.Value & crlf.Value : user_message = user_message & Internationalization.I18N(348, "Try going to 'Start', 'Settings', 'Printers'")
		user_message = user_message & crlf.Value & Internationalization.I18N(349, "and right click the printer you are using and select 'Properties'") 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(350, "Select the 'Details' folder and 'Spool Settings...' button") 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(351, "The default setting is 'Start Printing after first page is spooled'") 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(352, "Try changing to 'Start Printing after last page is spooled'") 'text on the screen
		user_message = user_message & crlf.Value & crlf.Value & Internationalization.I18N(353, "Now test printing from the Compass Windows Downloader") 'text on the screen
		user_message = user_message & crlf.Value & crlf.Value & Internationalization.I18N(354, "You may also try selecting 'Print directly to Printer' if the above did not work") 'text on the screen
		user_message = user_message & crlf.Value & crlf.Value & Internationalization.I18N(355, "Another approach:  Get to details folder of Printer Properties as above") 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(356, "choose 'lpt1' from the 'Print to the following port' drop down box") 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(357, "click 'Capture Printer Port...' button, ") 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(358, "Enter lpt1 in the 'Device' drop down box") 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(359, "Enter your printer path name in the 'Path' box") 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(360, "Printer paths look like " & Chr(34) & "\\MyServer\MyPrinterName" & Chr(34)) 'text on the screen
		user_message = user_message & crlf.Value & Internationalization.I18N(361, "Note: You can get a list of printer names from the 'Add a Port' button") 'text on the screen


		Call pseudoMsgBox(user_message, 64, "Print Error", 1)
	End Sub

	Public Sub PrintData(ByVal text As Object, ByRef x As Single, ByRef y As Single, ByRef absolute_x As Short, ByRef absolute_y As Short, ByRef attributes As String, ByRef FontSize As Double, ByRef FontName As String, ByRef MaxWidth As Single, ByRef Condensed_Font As String)
		Dim printer_called As Printer = mPrinter
		On Error GoTo Proc_Err
		' Static across calls. It holds the X where the last text started, after any
		' right-alignment shift, so a later call with x = 0 starts at the same left edge.
		Static dx_X_location As Single
		Dim i As Short
		Dim dx As New Compatibility.VB6.FixedLengthString(1)
		Dim old_font_type As String
		Dim old_font_size As String
		Dim got_right As Short
		Dim tx As Single
		If print_482_error_flag Then Exit Sub

		' Chr(254) in BOLD_ON marks the markers as set up. These marker characters can be embedded
		' in text to switch attributes mid-line and are never printed.
		If BOLD_ON <> Chr(254) Then 'initialize all fonts one time only
			If Not mGeneric_printer Then
				BOLD_ON = Chr(254) 'do not print
				BOLD_OFF = Chr(253) '   do not print
				ITALIC_ON = Chr(252) '  do not print
				ITALIC_OFF = Chr(251) ' do not print
				UNDERLINE_ON = Chr(250) '   do not print
				UNDERLINE_OFF = Chr(249) '   do not print
			Else 'generic printer
				If BOLD_ON <> "" Then 'if printer has a previous generic, then reset to blank
					BOLD_ON = "" : BOLD_OFF = ""
					ITALIC_ON = "" : ITALIC_OFF = ""
					UNDERLINE_ON = "" : UNDERLINE_OFF = ""
				End If
			End If

		End If


101:
		Call SetFont(FontName, mFont_exists, mFont_exists_count)

		If mGeneric_printer Then GoTo set_font

		old_font_type = printer_called.FontName

		If FontSize Then 'if call set font, then change font, otherwise use current font
			If printer_called.FontSize <> FontSize Then printer_called.FontSize = FontSize
		End If


		' Captured after the requested size is set, so the restore at the end undoes only the
		' shrink, not the caller's size. Later calls passing FontSize 0 therefore inherit it.
		old_font_size = printer_called.FontSize
		If attributes <> "" Then

			If InStr(UCase(attributes), "B") Then
				If printer_called.FontBold = 0 Then printer_called.FontBold = True
			Else
				If printer_called.FontBold Then printer_called.FontBold = False
			End If

			If InStr(UCase(attributes), "U") Then
				If printer_called.FontUnderline = 0 Then printer_called.FontUnderline = True
			Else
				If printer_called.FontUnderline Then printer_called.FontUnderline = False
			End If

			If InStr(UCase(attributes), "I") Then
				If printer_called.FontItalic = 0 Then printer_called.FontItalic = True
			Else
				If printer_called.FontItalic Then printer_called.FontItalic = False
			End If

			' got_right stays False when attributes is empty. Only a non-empty string containing
			' "R" right-aligns.
			If InStr(UCase(attributes), "R") Then got_right = True Else got_right = False

		End If


set_font: 
103:
		If IsDBNull(text) Then text = ""

104:
		If Not mGeneric_printer Then
			' MaxWidth 0 turns shrinking off. Text exactly MaxWidth wide switches to the condensed
			' font but is not shrunk, since the loop tests with >.
			If printer_called.TextWidth(CStr(text)) >= MaxWidth And MaxWidth > 0 Then

				If (printer_called.FontName = Condensed_Font) Or (Condensed_Font = "") Then
					'do nothing, already have condensed or no substitute font was selected.
				Else 'change to condensed print.
					Call SetFont(Condensed_Font, mFont_exists, mFont_exists_count)
				End If

				While printer_called.TextWidth(CStr(text)) > MaxWidth 'make condensed print conform to allowed space
					tx = printer_called.FontSize
					printer_called.FontSize = printer_called.FontSize - 0.5
					If printer_called.FontSize = tx Then
						Exit While 'no reduction occurred, so print without hope of containing in space
					End If
				End While

			End If
		End If


105:
		' A nonzero x is a page position when absolute_x is set, otherwise an offset from the
		' current X. For example, CurrentX 20 with x 5 gives 25. x = 0 reuses the last start
		' column, and y = 0 keeps the current row.
		If x Then
			printer_called.CurrentX = x + IIf(absolute_x, 0, printer_called.CurrentX)
		Else
			printer_called.CurrentX = dx_X_location
		End If
		If y Then printer_called.CurrentY = y + IIf(absolute_y, 0, printer_called.CurrentY)
106:
		' Here X is the right edge. The start moves left by the text width so the text ends at X.
		If got_right Then 'change current_x to make right aligned and justified
			printer_called.CurrentX = printer_called.CurrentX - printer_called.TextWidth(CStr(text))
		End If

		dx_X_location = printer_called.CurrentX

		'does the data contain any attribute changes in the string?
		'if so, split line up into single characters and handle attributes
		'otherwise, just write the line of text and exit if in external mode

		'if external mode or text string has no raw attribute data, then print whole line
		If (Not mGeneric_printer) And (InStr(CStr(text), BOLD_ON) Or InStr(CStr(text), BOLD_OFF) Or InStr(CStr(text), ITALIC_ON) Or InStr(CStr(text), ITALIC_OFF) Or InStr(CStr(text), UNDERLINE_ON) Or InStr(CStr(text), UNDERLINE_OFF)) Then
			' Marker characters toggle bold, italic or underline. Every other character is written
			' one at a time, so changes take effect mid-line. Attributes changed this way stay on
			' after the call, because only font name and size are restored.
			For i = 1 To Len(text) 'do the whole string of text per character


				dx.Value = Mid(CStr(text), i, 1) 'get one character from the string


				Select Case dx.Value

					Case BOLD_ON
						printer_called.FontBold = True
					Case BOLD_OFF
						printer_called.FontBold = False
					Case ITALIC_ON
						printer_called.FontItalic = True
					Case ITALIC_OFF
						printer_called.FontItalic = False
					Case UNDERLINE_ON
						printer_called.FontUnderline = True
					Case UNDERLINE_OFF
						printer_called.FontUnderline = False
					Case Else
						printer_called.Write(dx.Value)

				End Select
			Next i
		Else 'print the whole line of text at once (the normal path)
			If Not IsDBNull(text) Then  'display nothing if don't know
				printer_called.Write(text)
			End If

		End If

107:
		If Not mGeneric_printer Then 'put back old font size (specified by call printer font)
			If printer_called.FontName <> old_font_type Then printer_called.FontName = old_font_type
			If printer_called.FontSize <> old_font_size Then printer_called.FontSize = old_font_size
		End If

Exit_PrintData: 
		Exit Sub

Proc_Err: 
		Select Case Err.Number

			' Exits directly; other errors go through Resume, which clears the error before
			' leaving.
			Case 482  'print 482 fonts error handler
				Call Print_482_error_msg()
				Exit Sub

			Case 380
				If Erl = 101 Then
					Call pseudoMsgBox(Internationalization.I18N(362, "Invalid Font Name ") & FontName, 64, "PrintData", 1)
				Else
					Dim user_message As String
					' The numeric labels before each step make Erl report which step raised error
					' 380.
					user_message = Err.Number & vbCr & ErrorToString & vbCr & Internationalization.I18N(468, "Line: ") & Erl
					Call pseudoMsgBox(user_message, 64, "PrintData", 1)
				End If

			Case Else
				Call pseudoMsgBox(Err.Number & vbCr & ErrorToString, 64, "PrintData", 1)

		End Select

		Resume Exit_PrintData

	End Sub


	Public Sub PrintInitialize()
		Dim printer_called As Printer = mPrinter


		' Clearing the flag lets a new print run print again and show the 482 message again.
		print_482_error_flag = 0

		' Page size is in twips at 1440 per inch. Only exactly 15840 by 12240 passes.
		If printer_called.Height <> 11 * 1440 Or printer_called.Width <> 8.5 * 1440 Then
			' unable to initialize rows and columns
			Call pseudoMsgBox(Internationalization.I18N(364, "Printer is not set up for 8.5 x 11 (Letter) portrait"), 16, "PrintInitialize", 1)
			System.Windows.Forms.Cursor.Current = Cursors.Default 'avoid to show 2 hour glass in Interface Unit Test
			Exit Sub
		Else
			' 66 rows by 80 columns become the coordinate units used by every other routine. One
			' row is 11/66 = 1/6 inch and one column is 8.5/80 = 0.10625 inch.
			printer_called.ScaleHeight = 66
			printer_called.ScaleWidth = 80
			' Transparent text keeps printed characters from painting over box lines.
			printer_called.FontTransparent = True
		End If
	End Sub

	''' <summary>
	''' Returns -1 when the page matches and 0 otherwise. On failure the document is ended.
	''' </summary>
	Public Function PrintInitializeLegal() As Short
		Dim printer_called As Printer = mPrinter

		print_482_error_flag = 0

		If printer_called.Height <> 14 * 1440 Or printer_called.Width <> 8.5 * 1440 Then
			' unable to initialize rows and columns
			Call pseudoMsgBox(Internationalization.I18N(365, "Printer is not set up for 8.5 x 14 (Legand) portrait"), 16, "PrintInitializeLegal", 1)
			System.Windows.Forms.Cursor.Current = Cursors.Default 'avoid show 2 hour glass in Interface Unit Test
			PrintInitializeLegal = 0
			printer_called.EndDoc()
			Exit Function
		Else
			' 14/84 keeps the same 1/6 inch row height as letter size.
			printer_called.ScaleHeight = 84
			printer_called.ScaleWidth = 80
			printer_called.FontTransparent = True
			PrintInitializeLegal = -1
		End If
	End Function

	'---------------------------------------------------------------------------------------
	' Procedure : PrintInitializeLetter
	' DateTime  : 3/10/2009 12:47
	' Purpose   : This function aligns the printer to letter portrait
	'---------------------------------------------------------------------------------------
	'
	Public Function PrintInitializeLetter() As Short
		Dim printer_called As Printer = mPrinter

		print_482_error_flag = 0
		' Accepts a band of sizes rather than an exact one. The band contains 15840 by 12240 twips
		' (11 by 8.5 inches).
		If printer_called.Height < 15360 Or printer_called.Height > 16840 Or printer_called.Width < 11900 Or printer_called.Width > 12320 Then
			Call pseudoMsgBox(Internationalization.I18N(364, "Printer is not set up for 8.5 x 11 (Letter) portrait") & vbCr & Internationalization.I18N(366, "Expected height = 11"" " & "  Width = 8.5") & vbCr & Internationalization.I18N(367, "your height = ") & printer_called.Height / 1440 & Internationalization.I18N(368, "   width = ") & printer_called.Width / 1440, 16, "PrintInitializeLetter", 1)
			System.Windows.Forms.Cursor.Current = Cursors.Default 'avoid show 2 hour glass in Interface Unit Test
			PrintInitializeLetter = False
			printer_called.EndDoc()
			Exit Function
		Else
			printer_called.ScaleHeight = 66
			printer_called.ScaleWidth = 80
			printer_called.FontTransparent = True
			PrintInitializeLetter = True
		End If
	End Function

	' Returns the original printer orientation in case the caller wants to set it back
	Public Function SetDefaultPrinterOrientation(ByVal hwnd As Integer, ByVal orientation As Short) As Short

		Dim printer_called As Printer = mPrinter
		On Error GoTo Error_Return
		' 4 (DMORIENT_GET) returns the current orientation. For other values the return is 0, and
		' any error ends the function quietly.
		If orientation = 4 Then ' Caller is asking for OLD orectation, not setting a new one

			SetDefaultPrinterOrientation = printer_called.Orientation

		End If
		printer_called.Orientation = orientation


Error_Return: 

	End Function

	''' <summary>
	''' Resolves a requested font to one the printer has and caches the result in Font_Exists, so
	''' later requests skip the font-list scan. FontName is ByRef and comes back as the resolved
	''' name. Fallback order: cached entry, exact match, Univers family, same first four letters,
	''' then any arial/times/roman/helv font.
	''' </summary>
	Public Sub SetFont(ByRef FontName As String, ByRef Font_Exists() As font_exists_structure, ByRef font_exists_count As Short)

		Dim printer_called As Printer = mPrinter
		On Error GoTo Proc_Err
		Dim Found_Font As Short, I As Short, current_name As String, Actual_name As String
		Dim insert_name As Short, fe32 As Short

		If print_482_error_flag Then Exit Sub
		If mGeneric_printer Then Exit Sub 'do not waste time setting generic fonts

		' -1 means not in the cache; it becomes False (0) when a cached entry is found, and then
		' the searches below are skipped.
		Found_Font = -1


		If Len(FontName) Then 'a supplied font name or no font name is supplied
			For I = 0 To font_exists_count - 1
				If StrComp(Font_Exists(I).font_name, FontName, 1) = 0 Then
					FontName = Font_Exists(I).font_name
					If Len(Font_Exists(I).font_substitute) Then
						FontName = Font_Exists(I).font_substitute 'get alias name
					End If
					Found_Font = False
					Exit For
				End If
			Next 'search for font name in return structure


		End If

		If (FontName <> "" And FontName <> printer_called.FontName) Then 'find which font substitute best to user requested

			If Found_Font Then
				insert_name = 0
				For I = 0 To printer_called.FontCount - 1
					If StrComp(FontName, printer_called.Fonts(I), 1) = 0 Then
						'found an exact match, no more searching
						font_exists_count = font_exists_count + 1
						ReDim Preserve Font_Exists(font_exists_count - 1)
						Font_Exists(font_exists_count - 1).font_name = printer_called.Fonts(I)
						Font_Exists(font_exists_count - 1).font_substitute = ""
						FontName = printer_called.Fonts(I)
						insert_name = -1
						Exit For

					End If
				Next 'search for exact match

				If Not insert_name Then
					current_name = FontName 'save as substitute name
					If UCase(Left(FontName, 7)) = "UNIVERS" Then 'special case where univers conditional fonts are not called out uniquely
						fe32 = True
						'univers parent font is Univers, unless Univers Cd (W1) is selected then use Univers condensed
						If FontName = "Univers Cd (W1)" Then
							FontName = "Univers Condensed"
						Else
							FontName = "Univers"
						End If
					End If
					If fe32 Then
						For I = 0 To printer_called.FontCount - 1
							If StrComp(FontName, printer_called.Fonts(I), 1) = 0 Then
								'found an exact match, no more searching
								font_exists_count = font_exists_count + 1
								ReDim Preserve Font_Exists(font_exists_count - 1)
								Font_Exists(font_exists_count - 1).font_name = current_name
								Font_Exists(font_exists_count - 1).font_substitute = printer_called.Fonts(I)
								FontName = printer_called.Fonts(I)
								insert_name = -1
								Exit For


							End If
						Next
					End If


					If Not insert_name Then 'didn't find univers as univers or appropriate UC

						'now see if any fonts with same first 4 characters as FontName
						Actual_name = UCase(Left(current_name, 4))

						For I = 0 To printer_called.FontCount - 1
							' Compares against the first four letters of the original request, not
							' the Univers-mapped name. For example, "Helvetica Bold" becomes
							' "HELV" and matches "Helvetica" case-insensitively.
							If StrComp(Actual_name, Left(printer_called.Fonts(I), 4), 1) = 0 Then
								'found an exact match, no more searching
								font_exists_count = font_exists_count + 1
								ReDim Preserve Font_Exists(font_exists_count - 1)
								Font_Exists(font_exists_count - 1).font_name = current_name
								Font_Exists(font_exists_count - 1).font_substitute = printer_called.Fonts(I)
								FontName = printer_called.Fonts(I)
								insert_name = -1
								Exit For

							End If
						Next

						If Not insert_name Then ' check for Times Roman or Arial

							For I = 0 To printer_called.FontCount - 1
								' Takes the first printer font containing any of these words, in
								' the printer's list order. It is not a preference between Arial,
								' Times or Helvetica.
								If InStr(1, printer_called.Fonts(I), "arial", 1) > 0 Or InStr(1, printer_called.Fonts(I), "times", 1) > 0 Or InStr(1, printer_called.Fonts(I), "roman", 1) > 0 Or InStr(1, printer_called.Fonts(I), "helv", 1) > 0 Then
									'found a self identical substitute font
									font_exists_count = font_exists_count + 1
									ReDim Preserve Font_Exists(font_exists_count - 1)
									Font_Exists(font_exists_count - 1).font_name = current_name
									Font_Exists(font_exists_count - 1).font_substitute = printer_called.Fonts(I)
									FontName = printer_called.Fonts(I)
									insert_name = -1
									Exit For
								End If
							Next

						End If

					End If

				End If
			Else
				insert_name = -1
			End If

			If insert_name Then
				printer_called.FontName = FontName
			Else
				' A failed lookup is not cached, so every later call with this name repeats all
				' the searches.
				Call pseudoMsgBox("Invalid font name " & FontName, 0, "SetFontName", 1)
			End If

		End If

		Exit Sub

Proc_Err: 
		Select Case Err.Number
			Case 482 'print 482 fonts error handler
				Call Print_482_error_msg()
			Case Else
				Call pseudoMsgBox(Err.Number & vbCr & ErrorToString, mb_iconstop, "SetFontName", 1)
		End Select
	End Sub

	Public Sub Boxes(ByVal xLeft As Single, ByVal yTop As Single, ByVal xWidth As Single, ByVal yHeight As Single, ByRef LineDrawWidth As Short, ByRef quantity As Short, ByRef BoxSpacing As Single, ByVal PD As Short, ByVal Value As String, ByRef develop As Short)
		Dim printer_called As Printer = mPrinter
		On Error GoTo Proc_Err

		' Static: a zero width, height or left reuses the value from the previous call.
		Static bx_Width As Single, bx_Height As Single, bx_Left As Single
		Dim slice As String, save_x As Single, old_color As Object, low_advance As Short, high_advance As Short, save_y As Single
		Dim old_font_bold As Short, old_font_italic As Short, old_font_underline As Short, old_font_size As Short
		Dim b As Single
		Dim i As Short, j As Short, k As Short

		If print_482_error_flag Then Exit Sub

		If quantity = 1 Then 'if a single box
			If IsNumeric(Value) Then 'check to see if it is a single number 1
				' A single box whose value is "-1" is printed as "1".
				If CShort(Value) = -1 Then Value = "1" 'fix value if reinit got to it
			End If
		End If

		' MULTI_ON is the same character as UNDERLINE_ON. Characters between MULTI_ON and
		' MULTI_OFF fill a single box. For example, "A" & MULTI_ON & "12" & MULTI_OFF & "B" with
		' quantity 3 gives boxes "A", "12", "B".
		If MULTI_ON <> Chr(250) Then
			MULTI_ON = Chr(250) 'do not print
			MULTI_OFF = Chr(149) 'and don't print multi off character either.
		End If

		old_font_bold = printer_called.FontBold
		old_font_italic = printer_called.FontItalic
		old_font_underline = printer_called.FontUnderline
		' CShort rounds the size, so a fractional size comes back as a whole number.
		old_font_size = CShort(printer_called.FontSize) 'convert to integer for ease of comparision

		'save default draw width
		If LineDrawWidth > 0 Then 'insure linedrawwidth is proper and needed to set
			If printer_called.DrawWidth <> LineDrawWidth Then
				printer_called.DrawWidth = LineDrawWidth
			End If
		End If

		save_y = printer_called.CurrentY
		If yTop = 0 Then yTop = printer_called.CurrentY

		If xWidth = 0 Then xWidth = bx_Width
		If yHeight = 0 Then yHeight = bx_Height
		If xLeft = 0 Then xLeft = bx_Left

		'now draw the boxes, all of the same size and dimensions.

		printer_called.FontSize = 9

		' Text is centered vertically using 0.9 of a size-9 letter height. For example, box height
		' 1 and b 0.6 give an offset of 0.2 below save_y.
		b = 0.9 * printer_called.TextHeight(("A"))

		If InStr(Value, MULTI_ON) = 0 Then 'normal situation
			' On a count mismatch the boxes are still drawn, but PD = 0 leaves them empty.
			If Len(Value) <> quantity Then 'error in value reporting
				Beep()
				PD = 0
				If develop Then
					Call pseudoMsgBox("Developer Message: Length of value < Quantity of boxes" & vbCr & "Value = [" & Value & "]   Len = " & Len(Value) & vbCr & "Quantity = " & quantity, mb_iconstop, "Boxes", 1)
				End If
			End If
		Else
			For i = 1 To Len(Value) 'count the number of atomic box values
				slice = Mid(Value, i, 1) 'most of these will not be multi-ons
				If slice = MULTI_ON Then
					' A MULTI_ON with no following MULTI_OFF is not counted as a box.
					Do Until slice = MULTI_OFF Or i >= Len(Value)
						i = i + 1
						slice = Mid(Value, i, 1)
					Loop
					If slice = MULTI_OFF Then j = j + 1 'if it is, count it as 1 'box' filled
				Else
					j = j + 1
				End If
			Next
			If j <> quantity Then
				Beep()
				PD = 0
				If develop Then
					Call pseudoMsgBox("Developer Message: Number of atomic box values <> Quantity of boxes" & vbCr & "Value = [" & Value & "]   Atomic boxes # = " & j & vbCr & "Quantity = " & quantity, mb_iconstop, "Boxes", 1)
				End If
			End If
		End If

		k = 0 'init box number getting printed count
		For i = 1 To quantity 'draw the boxes

			k = k + 1
			printer_called.CurrentY = save_y
			save_x = xLeft + (i - 1) * BoxSpacing
			printer_called.Line(False, save_x, yTop, True, xWidth, yHeight, old_color, True, False)

			If PD Then
				slice = Mid(Value, k, 1)
				If slice = MULTI_ON Then
					high_advance = k
					low_advance = InStr(high_advance, Value, MULTI_OFF)
					If low_advance = 0 Then
						Call pseudoMsgBox(Internationalization.I18N(369, "No MULTI_OFF following MULTI_ON"), 16, "Boxes", 1)
						PD = False
						slice = " "
					Else
						slice = Mid(Value, high_advance + 1, low_advance - high_advance - 1)
						' Moves k to the MULTI_OFF position, so the next box reads the character
						' after the group.
						k = low_advance
					End If
				End If


				Call CenterPrint(slice, save_y + (yHeight - b) / 2, save_x, save_x + xWidth, "B", 9, "", "")
			End If

		Next i


		printer_called.FontBold = old_font_bold
		printer_called.FontItalic = old_font_italic
		printer_called.FontUnderline = old_font_underline
		printer_called.FontSize = old_font_size

		printer_called.CurrentY = save_y
		bx_Width = xWidth
		bx_Height = yHeight
		bx_Left = xLeft

Exit_Boxes: 
		Exit Sub

Proc_Err: 
		Select Case Err.Number
			Case 482 'print 482 fonts error handler
				Call Print_482_error_msg()
			Case Else
				Call pseudoMsgBox(Err.Number & vbCr & ErrorToString, mb_iconstop, "Boxes", 1)
		End Select

		Resume Exit_Boxes
	End Sub


	Public Sub Print_Heading_Data(ByVal rcvr_acct As String, ByVal acct_name As String, ByVal Business As String)

		On Error GoTo ProcErr
		Dim prt_font, current_time As String

		prt_font = "Arial"
		' This call sets Arial 12. Because PrintData keeps the resolved font and requested size
		' afterwards, the later calls passing 0 and "" inherit Arial 12.
		Call PrintData("Rcvr-Acct#:", 2, -3, True, True, "B", 12, prt_font, 12, prt_font)
		' " " is non-empty, so bold, italic and underline are all switched off. y = 0 keeps the
		' row set by the previous call.
		Call PrintData(rcvr_acct, 14, 0, True, 0, " ", 0, "", 0, "")
		Call PrintData("Date:", 44, 0, True, 0, "B", 0, "", 0, "")
		' Month name, day and year, followed by the time.
		current_time = Compatibility.VB6.Support.Format(Now, "mmmm d, yyyy") & " " & Compatibility.VB6.Support.Format(Now, "medium time") '(WDL-310) convert long text time to numeric text time format
		Call PrintData(current_time, 54, 0, True, 0, " ", 0, "", 0, "")

		Call PrintData("Name:", 2, -1.5, True, True, "B", 0, "", 0, "")
		' Names over 18 characters are centered between columns 10 and 43, where CenterPrint
		' shrinks them to fit. Shorter names print at column 14.
		If Len(acct_name) > 18 Then
			Call CenterPrint(acct_name, 0, 10, 43, " ", 0, "Arial", "Arial")
		Else
			Call PrintData(acct_name, 14, 0, True, 0, " ", 0, "", 0, "")
		End If

		Call PrintData("Business:", 44, 0, True, 0, "B", 0, "", 0, "")
		Call PrintData(Business, 54, 0, True, 0, " ", 0, "", 0, "")

		Exit Sub

ProcErr: 
		Call pseudoMsgBox(Err.Number & vbCr & ErrorToString, mb_iconstop, "Print_Heading_Data", 1)
		Exit Sub
	End Sub


	Public Declare Function LoadLibrary Lib "kernel32"  Alias "LoadLibraryA" (ByVal lpLibFileName As String) As Integer
	Public Declare Function GetProfileString Lib "kernel32"  Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer
	Public Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As Integer) As Integer

	Public Const DMORIENT_PORTRAIT As Short = 1
	Public Const DMORIENT_LANDSCAPE As Short = 2
	Public Const DMORIENT_GET As Short = 4

	Public Const mb_iconstop As Short = 16

	Public print_482_error_flag As Short
	''' <summary>
	''' Field order and sizes follow the Win32 DEVMODE layout; reordering them changes the marshaled
	''' layout.
	''' </summary>
	Public Structure devmode
		<VBFixedString(32), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=32)> Public dmDeviceName() As Char
		Public dmSpecVersion As Short
		Public dmDriverVersion As Short
		Public dmSize As Short
		Public dmDriverExtra As Short
		Public dmFields As Integer
	
		Public dmOrientation As Short
		Public dmPaperSize As Short
		Public dmPaperLength As Short
		Public dmPaperWidth As Short
		Public dmScale As Short
		Public dmCopies As Short
		Public dmDefaultSource As Short
		Public dmPrintQuality As Short
		Public dmColor As Short
		Public dmDuplex As Short
		Public dmYResolution As Short
		Public dmTTOption As Short
	End Structure

	Public Structure font_exists_structure
		Public font_name As String
		Public font_substitute As String
	End Structure

	Private mGeneric_printer As Short

	Friend mPrinter As New Printer

	Private mFont_exists() As font_exists_structure, mFont_exists_count As Short


	'normally use these but font names are printer specific.
	Public BOLD_ON As String
	Public BOLD_OFF As String
	Public ITALIC_ON As String
	Public ITALIC_OFF As String
	Public MULTI_ON As String
	Public MULTI_OFF As String
	Public UNDERLINE_ON As String
	Public UNDERLINE_OFF As String

End Module
