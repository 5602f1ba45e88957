' Draws text, cross marks and rows of entry boxes on one shared VB6-compatible Printer for a print
' run. An initialize routine first checks the page size, clears the error flag and sets a fixed
' 80-unit-wide scale. PrintData and CenterPrint resolve the font through SetFont, which caches
' installed-font matches in a module table. They then apply size and attribute letters, shrink
' text in 0.5-point steps until it fits, write it, and restore name and size. Boxes draws each box
' and centers its character through CenterPrint. Module fields carry state between calls: last
' positions act as defaults for zero arguments, and a flag set on printer error 482 makes each
' drawing routine return at once.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Module PrintHelpers
	
	''' <summary>
	''' Field order and sizes follow the Win32 DEVMODE layout up to dmTTOption, with the device name
	''' marshalled inline as a 32-character array, so the structure can be passed to the API.
	''' </summary>
	Public Structure devmode
		<VBFixedString(32), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)> Public dmDeviceName() As Char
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
		Public dmCopies As Short ' the printer number of copies
		Public dmDefaultSource As Short
		Public dmPrintQuality As Short
		Public dmColor As Short
		Public dmDuplex As Short
		Public dmYResolution As Short
		Public dmTTOption As Short
	End Structure
	
	''' <summary>
	''' The ANSI entry points are declared, so strings are marshalled as ANSI; GetProfileString
	''' writes into lpReturnedString, which the caller must size to at least nSize characters
	''' beforehand.
	''' </summary>
	Public Declare Function LoadLibrary Lib "kernel32"  Alias "LoadLibraryA"(ByVal lpLibFileName As String) As Integer
	
	Public Declare Function GetProfileString Lib "kernel32"  Alias "GetProfileStringA"(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer
	
	Public Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As Integer) As Integer

    ''' <summary>
    ''' One cache entry: font_name is the name as first requested, and font_substitute is the
    ''' installed font used in its place, or empty when the requested name itself is installed.
    ''' </summary>
    Public Structure font_exists_structure
        Dim font_name As String
        Dim font_substitute As String
    End Structure
	
	''' <summary>
	''' Filled only by SetFont, which appends one entry per newly resolved name; mFont_exists_count
	''' holds the number of used entries, and each append keeps the upper bound equal to count minus
	''' one.
	''' </summary>
	Private mFont_exists() As font_exists_structure
	
	Private mFont_exists_count As Short
	
	Public Const DMORIENT_PORTRAIT As Short = 1
	Public Const DMORIENT_LANDSCAPE As Short = 2
	Public Const DMORIENT_GET As Short = 4
	
	''' <summary>
	''' w keeps the CurrentX at which PrintData last started writing, used when x is 0; z, aa and ab
	''' keep the width, height and left edge of the last Boxes call, used when those arguments are
	''' 0.
	''' </summary>
	Private w, z, aa, ab As Single
	
	''' <summary>
	''' When nonzero, the routines skip all font, size and attribute handling, and PrintData clears
	''' the inline attribute markers.
	''' </summary>
	Private mGeneric_printer As Short
	
	''' <summary>
	''' Print_482_error_msg sets this to -1; while it is nonzero, each drawing routine returns
	''' immediately, and only the three initialize routines reset it to 0.
	''' </summary>
	Public print_482_error_flag As Short
	''' <summary>
	''' The one printer that every routine of a print run draws on, so that its scale, font and pages are shared.
	''' </summary>
	Friend mPrinter As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
	''' <summary>
	''' Single-character markers that PrintData looks for inside its text; PrintData assigns them on
	''' its first call.
	''' </summary>
	Public BOLD_ON, BOLD_OFF, ITALIC_ON, ITALIC_OFF, MULTI_ON, MULTI_OFF, UNDERLINE_ON, UNDERLINE_OFF As String
	
	''' <summary>
	''' Centers text between X_Left and X_Right, at y when y is nonzero, otherwise at the current
	''' line; an empty attributes string leaves bold, italic and underline as they were.
	''' </summary>
	Public Sub CenterPrint(ByVal text As Object, ByRef y As Single, ByRef X_Left As Single, ByRef X_Right As Single, ByRef attributes As String, ByRef FontSize As Double, ByRef FontName As String, ByRef Condensed_Font As String)
		
		Dim save_oldfontname As String
        Dim save_fontsize As String
        Dim space_width As Object
        Dim text_width As Single
        Dim prev_size As Single
        Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
		
		On Error GoTo ErrorHandler
		
		If print_482_error_flag <> 0 Then
			Exit Sub
		End If
		
		' SetFont takes FontName ByRef and may rewrite it to the installed substitute, so the
		' caller's variable can change; an empty name keeps the current font.
		SetFont(FontName, mFont_exists, mFont_exists_count)
		
		If Not mGeneric_printer Then
            ' The name is saved after SetFont, so the restore at the end undoes only the switch to
            ' the condensed font.
            save_oldfontname = Printer.FontName
			If IsDBNull(text) Then
				text = ""
			End If
            ' A FontSize of 0 keeps the current size; the size is saved after this step, so the
            ' restore undoes only the shrinking below.
            If FontSize <> 0 Then
                If Printer.FontSize <> FontSize Then
                    Printer.FontSize = CSng(FontSize)
                End If
            End If
            save_fontsize = CStr(Printer.FontSize)
			
			' Letters are matched case-insensitively anywhere in the string, so "bu" turns on bold
			' and underline and turns italic off.
			If attributes <> "" Then
                If InStr(UCase(attributes), "B") Then
                    If Not Printer.FontBold Then
                        Printer.FontBold = True
                    End If
                Else
                    If Printer.FontBold Then
                        Printer.FontBold = False
                    End If
                End If
                If InStr(UCase(attributes), "I") Then
                    If Not Printer.FontItalic Then
                        Printer.FontItalic = True
                    End If
                Else
                    If Printer.FontItalic Then
                        Printer.FontItalic = False
                    End If
                End If
                If InStr(UCase(attributes), "U") Then
                    If Not Printer.FontUnderline Then
                        Printer.FontUnderline = True
                    End If
                Else
                    If Printer.FontUnderline Then
                        Printer.FontUnderline = False
                    End If
                End If
			End If
			
            text_width = fTextWidth(CStr(text))
			
            ' Over-wide text is first switched to Condensed_Font, unless it is empty or already
            ' current, then shrunk 0.5 point at a time until it fits.
            If text_width > X_Right - X_Left Then
                If Printer.FontName = Condensed_Font Or Condensed_Font = "" Then
                Else
                    Printer.FontName = Condensed_Font
                End If
                Do Until text_width <= X_Right - X_Left
                    prev_size = Printer.FontSize
                    Printer.FontSize = Printer.FontSize - 0.5
                    ' If the printer keeps the same size after a decrease, the loop stops, so the
                    ' text may still be wider than the span.
                    If Printer.FontSize = prev_size Then
                        Exit Do
                    End If
                    text_width = fTextWidth(CStr(text))
                Loop
            End If


        End If
        If Not IsDBNull(text) Then
            ' The text's midpoint is placed at the span's midpoint: for X_Left 10, X_Right 30 and
            ' width 4, CurrentX = 10 + 10 - 2 = 18.
            space_width = text_width / 2
            Printer.CurrentX = X_Left + ((X_Right - X_Left) / 2) - space_width
            If y <> 0 Then
                Printer.CurrentY = y
            End If
            Printer.Write(text)
        End If
		
		' Name and size are restored, but bold, italic and underline stay set for later calls.
		If Not mGeneric_printer Then
            If Printer.FontName <> save_oldfontname Then
                Printer.FontName = save_oldfontname
            End If
			
            If Printer.FontSize <> save_fontsize Then
                Printer.FontSize = CSng(save_fontsize)
			End If
		End If
		
		Exit Sub
' For error 482, the message is shown once and the flag is set; any other error is reported with
' its number. Resume ExitModule clears the error and leaves without restoring the font.
ErrorHandler: 
		Select Case Err.Number
            Case 482 ' printer error
                Print_482_error_msg()
            Case Else
                pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "CenterPrint", 1)
        End Select
        Resume ExitModule
		
ExitModule: 
		
	End Sub
	
	''' <summary>
	''' Draws a small cross at (x, y): a vertical stroke 0.8 of a letter height tall and a
	''' horizontal stroke 0.8 of a letter wide, centered on x a quarter of the way down.
	''' </summary>
	Public Sub cross(ByRef x As Single, ByRef y As Single)
		
		Dim Line_Width, line_height, rby1, rbx1 As Single
		Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
		
		On Error GoTo ErrorHandler
		
		If print_482_error_flag <> 0 Then
			Exit Sub
		End If
		
		line_height = Printer.TextHeight("A")
		line_height = 0.8 * line_height
		Line_Width = 0.8 * Printer.TextWidth("A")
		
		rby1 = Printer.CurrentY
		rbx1 = Printer.CurrentX
		
		' x and y are ByRef, so a zero passed in is replaced in the caller's variable by the
		' current position.
		If x = 0 Then
			x = Printer.CurrentX
		End If
		
		If y = 0 Then
			y = Printer.CurrentY
		End If
		
		' With the step flag True, the second point is an offset, so this line runs from (x, y)
		' straight down by line_height.
		Printer.Line(False, x, y, True, 0, line_height, -1, False, False)
		
		Printer.Line(False, x - 0.5 * Line_Width, y + 0.25 * line_height, True, Line_Width, 0, -1, False, False)
		
		' Line moves the current position, so the position saved before drawing is put back, and
		' following text continues where it was.
		Printer.CurrentY = rby1
		Printer.CurrentX = rbx1
		
		Exit Sub
ErrorHandler: 
		Select Case Err.Number
            Case 482 ' printer error
                Print_482_error_msg()
            Case Else
                pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "Cross", 1)
        End Select
        Resume ExitModule
ExitModule: 
		
	End Sub
	
	''' <summary>
	''' A new Printer instance reports the default printer's device name; mPrinter is not touched.
	''' </summary>
	Function GetDefPrinter() As String
		
		Dim p As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
		GetDefPrinter = p.DeviceName
	End Function
	
	''' <summary>
	''' Returns the field between the first and second commas of a "name,driver,output" string: for
	''' "A,B,C", start 2 and end 4 give Mid(dev, 3, 1) = "B". The input needs at least two commas.
	''' </summary>
	Function GetDeviceDriver(ByRef dev As String) As String
		
		Dim start_pos, end_pos As Short
		
		start_pos = InStr(dev, ",")
		end_pos = InStr(start_pos + 1, dev, ",")
		
		GetDeviceDriver = Mid(dev, start_pos + 1, end_pos - start_pos - 1)
		
	End Function
	
	''' <summary>
	''' Returns the text before the first comma; the input must contain a comma, or Left receives a
	''' negative length.
	''' </summary>
	Function GetDeviceName(ByRef dev As String) As String
		
		Dim start_pos As Short
		
		start_pos = InStr(dev, ",")
        GetDeviceName = Left(dev, start_pos - 1)
	End Function
	
	''' <summary>
	''' Returns everything after the second comma; with only one comma, end_pos is 0 and the whole
	''' string is returned.
	''' </summary>
	Function GetDeviceOutput(ByRef dev As String) As String
		
		Dim start_pos, end_pos As Short
		
		start_pos = InStr(dev, ",")
		end_pos = InStr(start_pos + 1, dev, ",")
		
		GetDeviceOutput = Mid(dev, end_pos + 1)
		
	End Function
	
	''' <summary>
	''' Builds a multi-line help text from I18N entries joined by CR LF, and shows it once per print
	''' run.
	''' </summary>
	Public Sub Print_482_error_msg()
        Dim str482 As String
        Dim nl As New Compatibility.VB6.FixedLengthString(2)

        nl.Value = Chr(13) & Chr(10)

        ' After the first call the flag is -1, so repeat errors in the same run return silently
        ' until an initialize routine resets it.
        If print_482_error_flag = -1 Then
            Exit Sub
        End If

        print_482_error_flag = -1

        str482 = I18N(451, "Windows returned Printer Error 482")
        str482 = str482 & nl.Value & I18N(452, "This usually happens when a 32 bit application is printing complex pages from Windows 95 to a Network printer")
        str482 = str482 & nl.Value & nl.Value
        str482 = str482 & I18N(453, "Try going to 'Start', 'Settings', 'Printers'")
        str482 = str482 & nl.Value & I18N(454, "and right click the printer you are using and select 'Properties'")
        str482 = str482 & nl.Value & I18N(455, "Select the 'Details' folder and 'Spool Settings...' button")
        str482 = str482 & nl.Value & I18N(456, "The default setting is 'Start Printing after first page is spooled'")
        str482 = str482 & nl.Value & I18N(457, "Try changing to 'Start Printing after last page is spooled'")
        str482 = str482 & nl.Value & nl.Value & I18N(458, "Now test printing from the Compass Windows Downloader")
        str482 = str482 & nl.Value & nl.Value & I18N(459, "You may also try selecting 'Print directly to Printer' if the above did not work")
        str482 = str482 & nl.Value & nl.Value & I18N(460, "Another approach:  Get to details folder of Printer Properties as above")
        str482 = str482 & nl.Value & I18N(461, "choose 'lpt1' from the 'Print to the following port' drop down box")
        str482 = str482 & nl.Value & I18N(462, "click 'Capture Printer Port...' button, ")
        str482 = str482 & nl.Value & I18N(463, "Enter lpt1 in the 'Device' drop down box")
        str482 = str482 & nl.Value & I18N(464, "Enter your printer path name in the 'Path' box")
        str482 = str482 & nl.Value & I18N(465, "Printer paths look like ""\\MyServer\MyPrinterName""")
        str482 = str482 & nl.Value & I18N(466, "Note: You can get a list of printer names from the 'Add a Port' button")

        pseudoMsgBox(str482, MsgBoxStyle.Critical, "Print Error", 1)

    End Sub
	
	Public Sub PrintData(ByVal text As Object, ByRef x As Single, ByRef y As Single, ByRef absolute_x As Short, ByRef absolute_y As Short, ByRef attributes As String, ByRef FontSize As Double, ByRef FontName As String, ByRef MaxWidth As Single, ByRef Condensed_Font As String)
		
        Dim I, reverse As Short
        Dim text_width As Single
        Dim prev_size As Single
        Dim save_oldfontname As String
        Dim save_fontsize As String
        Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
		
		On Error GoTo ErrorHandler
		Dim WordKill As New Compatibility.VB6.FixedLengthString(1)
		
		If print_482_error_flag <> 0 Then
			Exit Sub
		End If
		
		' The markers are assigned on the first call, and again whenever BOLD_ON no longer holds
		' its marker; with a generic printer they are cleared, so no inline toggling happens.
		If BOLD_ON <> Chr(CInt(254)) Then
			If Not mGeneric_printer Then
				BOLD_ON = Chr(CInt(254))
				BOLD_OFF = Chr(CInt(253))
				ITALIC_ON = Chr(CInt(252))
				ITALIC_OFF = Chr(CInt(251))
				UNDERLINE_ON = Chr(CInt(250)) 
				UNDERLINE_OFF = Chr(CInt(249))
			Else 
				If BOLD_ON <> "" Then
					BOLD_ON = ""
					BOLD_OFF = ""
					ITALIC_ON = ""
					ITALIC_OFF = ""
					UNDERLINE_ON = ""
					UNDERLINE_OFF = ""
				End If
			End If
		End If
		
101:
		' The line label 101 above lets the handler report error 380 raised here as an invalid
		' font name.
		SetFont(FontName, mFont_exists, mFont_exists_count)
		
		If Not mGeneric_printer Then
            save_oldfontname = Printer.FontName
            If FontSize <> 0 Then
                If Printer.FontSize <> FontSize Then
                    Printer.FontSize = CSng(FontSize)
                End If
            End If
            save_fontsize = CStr(Printer.FontSize)
			If attributes <> "" Then
                If InStr(UCase(attributes), "B") Then
                    If Not Printer.FontBold Then
                        Printer.FontBold = True
                    End If
                Else
                    If Printer.FontBold Then
                        Printer.FontBold = False
                    End If
                End If
                If InStr(UCase(attributes), "U") Then
                    If Not Printer.FontUnderline Then
                        Printer.FontUnderline = True
                    End If
                Else
                    If Printer.FontUnderline Then
                        Printer.FontUnderline = False
                    End If
                End If
                If InStr(UCase(attributes), "I") Then
                    If Not Printer.FontItalic Then
                        Printer.FontItalic = True
                    End If
                Else
                    If Printer.FontItalic Then
                        Printer.FontItalic = False
                    End If
                End If
                ' reverse is set only when attributes is non-empty; otherwise it keeps its initial
                ' 0.
                If InStr(UCase(attributes), "R") Then
                    reverse = -1
                Else
                    reverse = 0
                End If
			End If
		End If
		
103:
		If IsDBNull(text) Then
			text = ""
		End If
		
104:
        ' A MaxWidth of 0 disables shrinking. Text exactly MaxWidth wide is switched to the
        ' condensed font but not shrunk, because the loop below tests strictly greater.
        text_width = fTextWidth(CStr(text))
		If Not mGeneric_printer Then
            If text_width >= MaxWidth And MaxWidth > 0 Then
                If Printer.FontName = Condensed_Font Or Condensed_Font = "" Then
                Else
                    ' The condensed font goes through SetFont, so it is resolved and cached like
                    ' the main font.
                    SetFont(Condensed_Font, mFont_exists, mFont_exists_count)
                End If
                Do While text_width > MaxWidth
                    prev_size = Printer.FontSize
                    Printer.FontSize = Printer.FontSize - 0.5
                    If Printer.FontSize = prev_size Then
                        Exit Do
                    End If
                    text_width = fTextWidth(CStr(text))
                Loop
            End If
		End If
		
105:
        If x <> 0 Then
            ' Relative placement adds the current position: with absolute_x 0, CurrentX 10 and x
            ' 5, CurrentX becomes 15; with absolute_x nonzero it becomes 5.
            Printer.CurrentX = x + IIf(absolute_x <> 0, 0, Printer.CurrentX)
        Else
            ' With x equal to 0, writing starts at the same column where the previous PrintData
            ' call started.
            Printer.CurrentX = w
        End If
        If y <> 0 Then
            Printer.CurrentY = y + IIf(absolute_y <> 0, 0, Printer.CurrentY)
        End If
		
106:
        If reverse <> 0 Then
            ' Right alignment moves the start left by the measured width: x 40 and width 6 start
            ' writing at 34.
            Printer.CurrentX = Printer.CurrentX - text_width
        End If
		' Saved after the right-alignment shift, so w is the column where this text actually
		' begins.
		w = Printer.CurrentX

        ' When the text contains any marker, it is written one character at a time, so toggles
        ' take effect mid-string and the markers themselves are not printed.
        If Not mGeneric_printer And (InStr(CStr(text), BOLD_ON) _
           Or InStr(CStr(text), BOLD_OFF) _
           Or InStr(CStr(text), ITALIC_ON) _
           Or InStr(CStr(text), ITALIC_OFF) _
           Or InStr(CStr(text), UNDERLINE_ON) _
           Or InStr(CStr(text), UNDERLINE_OFF)) Then

            For I = 1 To Len(text)
                WordKill.Value = Mid(CStr(text), I, 1)
                Select Case WordKill.Value
                    Case BOLD_ON
                        Printer.FontBold = True
                    Case BOLD_OFF
                        Printer.FontBold = False
                    Case ITALIC_ON
                        Printer.FontItalic = True
                    Case ITALIC_OFF
                        Printer.FontItalic = False
                    Case UNDERLINE_ON
                        Printer.FontUnderline = True
                    Case UNDERLINE_OFF
                        Printer.FontUnderline = False
                    Case Else
                        Printer.Write((WordKill.Value))
                End Select
            Next I
        Else
            If Not IsDBNull(text) Then
                Printer.Write(text)
            End If
        End If

107:
        ' Marker toggles are left in force after the call; only name and size are restored.
        If Not mGeneric_printer Then
            If Printer.FontName <> save_oldfontname Then
                Printer.FontName = save_oldfontname
            End If

            If Printer.FontSize <> save_fontsize Then
                Printer.FontSize = CSng(save_fontsize)
            End If
        End If

        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case 482 ' printer error
                Print_482_error_msg()
            Case 380 ' Invalid property value
                ' Erl reports the last numbered label passed, so 101 means the failure came from
                ' setting the font.
                If Erl() = 101 Then
                    pseudoMsgBox(I18N(467, "Invalid Font Name ") & FontName, MsgBoxStyle.Critical, "PrintData", 1)
                Else
                    pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString() & Chr(13) & I18N(468, "Line: ") & CStr(Erl()), MsgBoxStyle.Critical, "PrintData", 1)
                End If
            Case Else
                pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "PrintData", 1)
        End Select
        Resume ExitModule

ExitModule:

	End Sub
	
	''' <summary>
	''' Resets the error flag and accepts only an exact Letter portrait page in twips: 15840 = 11 ×
	''' 1440 and 12240 = 8.5 × 1440.
	''' </summary>
	Public Sub PrintInitialize()
		
		Dim printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
		
        print_482_error_flag = 0
		If printer.Height <> 15840 Or printer.Width <> 12240 Then
            pseudoMsgBox(I18N(469, "Printer is not set up for 8.5 x 11 (Letter) portrait"), MsgBoxStyle.Critical, "PrintInitialize", 1)
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Else
			' These values are based upon TEXTWIDTH values and PrintData/Linebreak
			' calls to centerprint.  Do not change the fields below
			printer.ScaleHeight = 66
			printer.ScaleWidth = 80
			printer.FontTransparent = True
		End If
	End Sub
	
	''' <summary>
	''' Same as PrintInitialize for an exact 14 × 1440 = 20160-twip page, 84 units tall. It returns
	''' -1 (True) on success; on failure it returns 0 and ends the document.
	''' </summary>
	Public Function PrintInitializeLegal() As Short
		
		Dim printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
		print_482_error_flag = 0
		
		If printer.Height <> 20160 Or printer.Width <> 12240 Then
			pseudoMsgBox(I18N(470, "Printer is not set up for 8.5 x 14 (Legand) portrait"), MsgBoxStyle.Critical, "PrintInitializeLegal", 1)
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			PrintInitializeLegal = 0
			printer.EndDoc()
		Else
			' These values are based upon TEXTWIDTH values and PrintData/Linebreak
			' calls to centerprint.  Do not change the fields below
			printer.ScaleHeight = 84
			printer.ScaleWidth = 80
			printer.FontTransparent = True
			PrintInitializeLegal = True
		End If
	End Function
	
	''' <summary>
	''' Accepts a Letter page within a tolerance: height 15360–16840 and width 11900–12320 twips, so
	''' a driver reporting a slightly different printable size still passes. It returns -1 on
	''' success, and 0 after ending the document on failure.
	''' </summary>
	Public Function PrintInitializeLetter() As Short
		
		Dim printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
		
		print_482_error_flag = 0
		If printer.Height < 15360 Or printer.Height > 16840 Or printer.Width < 11900 Or printer.Width > 12320 Then
            ' Dividing by 1440 twips per inch shows the actual size in inches.
            pseudoMsgBox(I18N(471, "Printer is not set up for 8.5 x 11 (Letter) portrait") & Chr(13) & I18N(472, "Expected height = 11""   Width = 8.5") & Chr(13) & I18N(473, "your height = ") & CStr(printer.Height / 1440) & I18N(474, "   width = ") & CStr(printer.Width / 1440), MsgBoxStyle.Critical, "PrintInitializeLetter", 1)
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			PrintInitializeLetter = 0
			printer.EndDoc()
		Else
			' These values are based upon TEXTWIDTH values and PrintData/Linebreak
			' calls to centerprint.  Do not change the fields below
			printer.ScaleHeight = 66
			printer.ScaleWidth = 80
			printer.FontTransparent = True
			PrintInitializeLetter = True
		End If
	End Function
	
	''' <summary>
	''' Passing DMORIENT_GET returns the current orientation, and the assignment below then still
	''' runs. Any other value returns 0. Errors go to the handler, which ends the function silently.
	''' </summary>
	Public Function SetDefaultPrinterOrientation(ByVal hwnd As Integer, ByVal orientation As Short) As Short
		
		Dim printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
		
		On Error GoTo ErrorHandler
		
		If orientation = DMORIENT_GET Then
			SetDefaultPrinterOrientation = printer.Orientation
		End If
		
		printer.Orientation = orientation
		
ErrorHandler: 
		
	End Function
	
	''' <summary>
	''' Resolves FontName in this order: cache, exact installed name, Univers mapping, first
	''' installed font sharing the first four letters, then any installed font containing arial,
	''' times, roman or helv. Each new resolution is cached under the requested name, and FontName
	''' is rewritten ByRef to the chosen font.
	''' </summary>
	Sub SetFont(ByRef FontName As String, ByRef Font_Exists() As font_exists_structure, ByRef font_exists_count As Short)
		' Fonts -  set/reset to be consistant within printer
		' A novel function - compares request font to valid fonts
		
        Dim new_name As String
		
        Dim substitution As Short
        Dim beg_match, fontnum, font_exists_flag As Short
		Dim save_name As String
        Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
		
		On Error GoTo ErrorHandler
		
		If print_482_error_flag <> 0 Then
			Exit Sub
		End If
		
		
		If mGeneric_printer Then
			Exit Sub
		End If
		
		' -1 means not yet found in the cache; a case-insensitive cache hit sets it to 0 and
		' replaces the name with the cached font, preferring the substitute.
		font_exists_flag = -1
        If Len(FontName) Then
            For fontnum = 0 To font_exists_count - 1
                If StrComp(Font_Exists(fontnum).font_name, FontName, CompareMethod.Text) = 0 Then
                    FontName = Font_Exists(fontnum).font_name
                    If Len(Font_Exists(fontnum).font_substitute) Then
                        FontName = Font_Exists(fontnum).font_substitute
                    End If
                    font_exists_flag = 0
                    Exit For
                End If
            Next fontnum
        End If
		
		' Nothing is done when the name is empty or already current; a cache hit skips the scans
		' and goes straight to setting the font.
		If FontName <> "" And FontName <> Printer.FontName Then
            If font_exists_flag Then
                beg_match = 0
                For fontnum = 0 To Printer.FontCount - 1
                    If StrComp(FontName, Printer.Fonts(fontnum), CompareMethod.Text) = 0 Then
                        font_exists_count = font_exists_count + 1
                        ReDim Preserve Font_Exists(font_exists_count - 1)
                        Font_Exists(font_exists_count - 1).font_name = Printer.Fonts(fontnum)
                        Font_Exists(font_exists_count - 1).font_substitute = ""
                        FontName = Printer.Fonts(fontnum)
                        beg_match = -1
                        Exit For
                    End If
                Next fontnum
                If Not beg_match Then
                    ' save_name keeps the requested name, so the cache entry is keyed by it and
                    ' the next request for the same name hits the cache.
                    save_name = FontName
                    ' The first seven letters are compared case-insensitively; "Univers Cd (W1)"
                    ' maps to "Univers Condensed", and any other Univers name maps to "Univers".
                    If UCase(Left(FontName, 7)) = "UNIVERS" Then
                        substitution = -1
                        If FontName = "Univers Cd (W1)" Then
                            FontName = "Univers Condensed"
                        Else
                            FontName = "Univers"
                        End If
                    End If
                    If substitution Then
                        For fontnum = 0 To Printer.FontCount - 1
                            If StrComp(FontName, Printer.Fonts(fontnum), CompareMethod.Text) = 0 Then
                                font_exists_count = font_exists_count + 1
                                ReDim Preserve Font_Exists(font_exists_count - 1)
                                Font_Exists(font_exists_count - 1).font_name = save_name
                                Font_Exists(font_exists_count - 1).font_substitute = Printer.Fonts(fontnum)
                                FontName = Printer.Fonts(fontnum)
                                beg_match = -1
                                Exit For
                            End If
                        Next fontnum
                    End If
                    If Not beg_match Then
                        ' For example, "Garamond Bold" is compared as "GARA" against the first
                        ' four letters of each installed font; the Text compare ignores case.
                        new_name = UCase(Left(save_name, 4))
                        For fontnum = 0 To Printer.FontCount - 1
                            If StrComp(new_name, Left(Printer.Fonts(fontnum), 4), CompareMethod.Text) = 0 Then
                                font_exists_count = font_exists_count + 1
                                ReDim Preserve Font_Exists(font_exists_count - 1)
                                Font_Exists(font_exists_count - 1).font_name = save_name
                                Font_Exists(font_exists_count - 1).font_substitute = Printer.Fonts(fontnum)
                                FontName = Printer.Fonts(fontnum)
                                beg_match = -1
                                Exit For
                            End If
                        Next fontnum
                    End If
                    If Not beg_match Then
                        For fontnum = 0 To Printer.FontCount - 1
                            ' Last resort: the first installed font whose name contains any of the
                            ' four fragments is used.
                            If InStr(1, Printer.Fonts(fontnum), "arial", CompareMethod.Text) > 0 Or InStr(1, Printer.Fonts(fontnum), "times", CompareMethod.Text) > 0 Or InStr(1, Printer.Fonts(fontnum), "roman", CompareMethod.Text) > 0 Or InStr(1, Printer.Fonts(fontnum), "helv", CompareMethod.Text) > 0 Then
                                font_exists_count = font_exists_count + 1
                                ReDim Preserve Font_Exists(font_exists_count - 1)
                                Font_Exists(font_exists_count - 1).font_name = save_name
                                Font_Exists(font_exists_count - 1).font_substitute = Printer.Fonts(fontnum)
                                FontName = Printer.Fonts(fontnum)
                                beg_match = -1
                                Exit For
                            End If
                        Next fontnum
                    End If
                End If
            Else
                beg_match = -1
            End If
            If beg_match Then
                Printer.FontName = FontName
            Else
                ' When nothing matches, the printer font is unchanged and FontName holds the last
                ' candidate tried.
                pseudoMsgBox("Invalid font name " & FontName, MsgBoxStyle.OKOnly, "SetFontName", 1)
            End If
        End If

        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case 482 ' printer error
                Print_482_error_msg()
            Case Else
                pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "SetFontName", 1)
        End Select
        Resume ExitModule

ExitModule:
	End Sub
	
	''' <summary>
	''' Draws quantity boxes in a row, starting at xLeft and BoxSpacing apart, each xWidth by
	''' yHeight. When PD is nonzero, one value per box is printed bold at 9 points; text between
	''' MULTI_ON and MULTI_OFF fills a single box. Zero size arguments reuse the previous call's
	''' values.
	''' </summary>
	Sub Boxes(ByVal xLeft As Single, ByVal yTop As Single, ByVal xWidth As Single, ByVal yHeight As Single, ByRef LineDrawWidth As Short, ByRef quantity As Short, ByRef BoxSpacing As Single, ByVal PD As Short, ByVal Value As String, ByRef develop As Short)
		
		Dim circle As Object
        Dim Atomic_boxes, I, Len_Value, font_bold, font_italic, font_underline As Short
        Dim font_point_size As Single
        Dim basic As String
		Dim a_value As String
        Dim xleft_iter As Single
        Dim yTop_orig, yHeight_text As Single
        Dim last_size As Short
		Dim ktr2 As Short

        Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter

		On Error GoTo ErrorHandler
		If print_482_error_flag <> 0 Then
			Exit Sub
		End If
		
		' For a single box, a numeric value of -1 is printed as "1".
		If quantity = 1 Then
			If IsNumeric(Value) Then
				If CShort(Value) = -1 Then
					Value = "1"
				End If
			End If
		End If
		
		If MULTI_ON <> Chr(250) Then ' only set once per print job
			MULTI_ON = Chr(250)
			MULTI_OFF = Chr(149)
		End If
		
		' The attributes are stored as Short, so True becomes -1; CBool at the end turns them back
		' into Boolean when restoring.
		font_bold = Printer.FontBold
		font_italic = Printer.FontItalic
		font_underline = Printer.FontUnderline
		font_point_size = Printer.FontSize
		
		If LineDrawWidth > 0 Then
            If Printer.DrawWidth <> LineDrawWidth Then
                Printer.DrawWidth = LineDrawWidth
            End If
		End If
		
        yTop_orig = Printer.CurrentY

        If yTop = 0 Then
            yTop = Printer.CurrentY
        End If

        If xWidth = 0 Then
            xWidth = z
        End If

        If yHeight = 0 Then
            yHeight = aa
        End If

        If xLeft = 0 Then
            xLeft = ab
        End If

        ' The size is set to 9 before measuring, so yHeight_text matches the 9-point text
        ' CenterPrint writes in each box.
        Printer.FontSize = 9
        yHeight_text = 0.9 * Printer.TextHeight("A")

        If InStr(Value, MULTI_ON) = 0 Then
            ' Without multi markers, the value must have exactly one character per box; on a
            ' mismatch, boxes are still drawn but no values are printed.
            If Len(Value) <> quantity Then
                Beep()
                PD = 0
                If develop Then
                    pseudoMsgBox("Developer Message: Length of value < Quantity of boxes" & Chr(13) & "Value = [" & Value & "]   Len = " & CStr(Len(Value)) & Chr(13) & "Quantity = " & CStr(quantity), MsgBoxStyle.Critical, "Boxes", 1)
                End If
            End If
        Else
            ' Counts the values: "A", then a MULTI_ON/MULTI_OFF segment holding "12", then "B"
            ' gives 3. A MULTI_ON with no MULTI_OFF after it is not counted.
            For I = 1 To Len(Value)
                basic = Mid(Value, I, 1)
                If basic = MULTI_ON Then
                    Do While basic <> MULTI_OFF And I < Len(Value)
                        I = I + 1
                        basic = Mid(Value, I, 1)
                    Loop
                    If basic = MULTI_OFF Then
                        Atomic_boxes = Atomic_boxes + 1
                    End If
                Else
                    Atomic_boxes = Atomic_boxes + 1
                End If
            Next I
            If Atomic_boxes <> quantity Then
                Beep()
                PD = 0
                If develop Then
                    pseudoMsgBox("Developer Message: Number of atomic box values <> Quantity of boxes" & Chr(13) & "Value = [" & Value & "]   Atomic boxes # = " & CStr(Atomic_boxes) & Chr(13) & "Quantity = " & CStr(quantity), MsgBoxStyle.Critical, "Boxes", 1)
                End If
            End If
        End If

        ktr2 = 0
        For I = 1 To quantity
            ktr2 = ktr2 + 1
            Printer.CurrentY = yTop_orig
            xleft_iter = xLeft + ((I - 1) * BoxSpacing)
            ' With step and box flags True, xWidth and yHeight are the box size and an unfilled
            ' rectangle is drawn.
            Printer.Line(False, xleft_iter, yTop, True, xWidth, yHeight, circle, True, False)
            If PD Then
                basic = Mid(Value, ktr2, 1)
                If basic = MULTI_ON Then
                    last_size = ktr2
                    Len_Value = InStr(last_size, Value, MULTI_OFF)
                    If Len_Value = 0 Then
                        pseudoMsgBox(I18N(475, "No MULTI_OFF following MULTI_ON"), MsgBoxStyle.Critical, "Boxes", 1)
                        PD = 0
                        basic = " "
                    Else
                        ' For MULTI_ON, "12", MULTI_OFF at positions 1 to 4: last_size is 1,
                        ' Len_Value is 4, basic becomes Mid(Value, 2, 2) = "12", and ktr2 jumps to
                        ' 4 so the next box reads position 5.
                        basic = Mid(Value, last_size + 1, Len_Value - last_size - 1)
                        ktr2 = Len_Value
                    End If
                End If
                a_value = basic
                ' The text is centered vertically using the CurrentY captured on entry: yTop_orig
                ' + (yHeight - yHeight_text) / 2. An empty font name keeps the current font.
                CenterPrint(a_value, (yTop_orig + ((yHeight - yHeight_text) / 2)), xleft_iter, xleft_iter + xWidth, "B", 9, "", "")
            End If
        Next I

        Printer.FontBold = CBool(font_bold)
        Printer.FontItalic = CBool(font_italic)
        Printer.FontUnderline = CBool(font_underline)
        Printer.FontSize = font_point_size

        Printer.CurrentY = yTop_orig

        ' The geometry is saved so that a following call can pass 0 to reuse it.
        z = xWidth
        aa = yHeight
        ab = xLeft
		
		Exit Sub
ErrorHandler: 
		Select Case Err.Number
            Case 482 ' printer error
                Print_482_error_msg()
            Case Else
                pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "Boxes", 1)
        End Select
        Resume ExitModule
ExitModule: 
		
	End Sub
	
	''' <summary>
	''' Measures text width in printer scale units, splitting text longer than 500 characters: 1200
	''' characters are measured as 500 + (500 + 200).
	''' </summary>
	Function fTextWidth(ByVal sInString As String) As Single

        Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mPrinter
        ' TextWidth() returns truncates the width if > 500
        ' So break into 500 char pieces
        If Len(sInString) > 500 Then
            fTextWidth = Printer.TextWidth(Left(sInString, 500)) + fTextWidth(Right(sInString, Len(sInString) - 500))
        Else
            ' The function's return value starts at 0, so this is just the width of the short
            ' string.
            fTextWidth = fTextWidth + Printer.TextWidth(sInString)
        End If
    End Function
End Module
