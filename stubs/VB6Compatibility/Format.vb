' Stands in for Microsoft.VisualBasic.Compatibility.VB6.Support.Format: the VB6 Format function, whose date,
' number and string patterns differ from those of Microsoft.VisualBasic.Strings.Format (m is month, n minute).

Namespace VB6

    Partial Public Module Support

        Private ReadOnly DateTokens() As String = {"ttttt", "dddddd", "ddddd", "dddd", "ddd", "dd", "d", "ww", "w", "mmmm", "mmm", "mm", "m", "q", "yyyy", "yy", "y", "hh", "h", "nn", "n", "ss", "s", "am/pm", "a/p", "ampm", "c", "/", ":"}

        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As String
            If Expression Is Nothing OrElse IsDBNull(Expression) Then Return ""
            Dim fmt As String = If(Style, "")
            Dim culture As CultureInfo = CultureInfo.CurrentCulture
            Select Case fmt.ToLowerInvariant()
                Case "" : If TypeOf Expression Is Date Then fmt = "c" Else Return CStr(Expression)
                Case "general date" : fmt = "c"
                Case "long date" : fmt = "dddddd"
                ' Medium date always uses the dd-MMM-yy pattern here, with only the month names
                ' taken from the culture. VB6 instead uses the medium date format of the host
                ' application's language version.
                Case "medium date" : Return ToDate(Expression).ToString("dd-MMM-yy", culture)
                Case "short date" : fmt = "ddddd"
                Case "long time" : fmt = "ttttt"
                Case "medium time" : Return ToDate(Expression).ToString("hh:mm tt", culture)
                Case "short time" : Return ToDate(Expression).ToString("HH:mm", culture)
                Case "general number" : Return CStr(CDbl(Expression))
                Case "currency" : Return CDec(Expression).ToString("C", culture)
                Case "fixed" : fmt = "0.00"
                Case "standard" : fmt = "#,##0.00"
                Case "percent" : fmt = "0.00%"
                Case "scientific" : fmt = "0.00E+00"
                Case "yes/no" : Return If(CDbl(Expression) <> 0, "Yes", "No")
                Case "true/false" : Return If(CDbl(Expression) <> 0, "True", "False")
                Case "on/off" : Return If(CDbl(Expression) <> 0, "On", "Off")
            End Select

            Dim tokens As List(Of String) = Tokenize(fmt)
            If TypeOf Expression Is Date OrElse (tokens.Exists(AddressOf IsDateToken) AndAlso (IsDate(Expression) OrElse IsNumeric(Expression))) Then
                Return FormatDate(ToDate(Expression), tokens, DayOfWeek, WeekOfYear)
            End If
            If fmt.IndexOfAny("@&<>!".ToCharArray()) < 0 AndAlso IsNumeric(Expression) Then
                Dim d As Decimal
                If Decimal.TryParse(CStr(Expression), NumberStyles.Float, culture, d) Then Return d.ToString(fmt, culture)
                Return CDbl(Expression).ToString(fmt, culture)
            End If
            Return FormatString(CStr(Expression), fmt)
        End Function

        Private Function ToDate(ByVal Expression As Object) As Date
            If TypeOf Expression Is Date Then Return DirectCast(Expression, Date)
            If Not TypeOf Expression Is String AndAlso IsNumeric(Expression) Then Return Date.FromOADate(CDbl(Expression))
            Return CDate(Expression)
        End Function

        ' Splits a pattern into date tokens (lower case) and literals (prefixed with a quote).
        Private Function Tokenize(ByVal fmt As String) As List(Of String)
            Dim tokens As New List(Of String)
            Dim i As Integer = 0
            While i < fmt.Length
                Dim c As Char = fmt(i)
                If c = """"c Then
                    Dim j As Integer = fmt.IndexOf(""""c, i + 1)
                    If j < 0 Then j = fmt.Length
                    tokens.Add("'" & fmt.Substring(i + 1, j - i - 1))
                    i = j + 1
                    Continue While
                End If
                If c = "\"c AndAlso i + 1 < fmt.Length Then
                    tokens.Add("'" & fmt(i + 1))
                    i += 2
                    Continue While
                End If
                Dim found As String = Nothing
                For Each t As String In DateTokens
                    If String.Compare(fmt, i, t, 0, t.Length, StringComparison.OrdinalIgnoreCase) = 0 Then found = t : Exit For
                Next
                If found Is Nothing Then
                    tokens.Add("'" & c)
                    i += 1
                ElseIf found.Contains("a") Then
                    tokens.Add(found & If(Char.IsUpper(c), "U", "L"))
                    i += found.Length
                Else
                    tokens.Add(found)
                    i += found.Length
                End If
            End While
            Return tokens
        End Function

        Private Function IsDateToken(ByVal t As String) As Boolean
            Return Not t.StartsWith("'") AndAlso t <> "/" AndAlso t <> ":"
        End Function

        Private Function FormatDate(ByVal dt As Date, ByVal tokens As List(Of String), ByVal DayOfWeek As FirstDayOfWeek, ByVal WeekOfYear As FirstWeekOfYear) As String
            Dim info As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
            Dim twelve As Boolean = tokens.Exists(Function(t) t.StartsWith("a"))
            Dim sb As New StringBuilder
            For k As Integer = 0 To tokens.Count - 1
                Dim t As String = tokens(k)
                If (t = "m" OrElse t = "mm") AndAlso (NearestDateToken(tokens, k, -1).StartsWith("h") OrElse NearestDateToken(tokens, k, 1).StartsWith("s")) Then t = If(t = "m", "n", "nn")
                Dim hour As Integer = If(twelve, If(dt.Hour Mod 12 = 0, 12, dt.Hour Mod 12), dt.Hour)
                Select Case t
                    Case "c"
                        If dt.TimeOfDay.Ticks = 0 Then
                            sb.Append(dt.ToString(info.ShortDatePattern, info))
                        ElseIf dt.Date = New Date(1899, 12, 30) Then
                            sb.Append(dt.ToString(info.LongTimePattern, info))
                        Else
                            sb.Append(dt.ToString(info.ShortDatePattern & " " & info.LongTimePattern, info))
                        End If
                    Case "ddddd" : sb.Append(dt.ToString(info.ShortDatePattern, info))
                    Case "dddddd" : sb.Append(dt.ToString(info.LongDatePattern, info))
                    Case "ttttt" : sb.Append(dt.ToString(info.LongTimePattern, info))
                    Case "dddd" : sb.Append(info.GetDayName(dt.DayOfWeek))
                    Case "ddd" : sb.Append(info.GetAbbreviatedDayName(dt.DayOfWeek))
                    Case "dd" : sb.Append(dt.Day.ToString("00"))
                    Case "d" : sb.Append(dt.Day)
                    Case "ww" : sb.Append(DatePart(DateInterval.WeekOfYear, dt, DayOfWeek, WeekOfYear))
                    Case "w" : sb.Append(Weekday(dt, DayOfWeek))
                    Case "mmmm" : sb.Append(info.GetMonthName(dt.Month))
                    Case "mmm" : sb.Append(info.GetAbbreviatedMonthName(dt.Month))
                    Case "mm" : sb.Append(dt.Month.ToString("00"))
                    Case "m" : sb.Append(dt.Month)
                    Case "q" : sb.Append((dt.Month + 2) \ 3)
                    Case "yyyy" : sb.Append(dt.Year.ToString("0000"))
                    Case "yy" : sb.Append((dt.Year Mod 100).ToString("00"))
                    Case "y" : sb.Append(dt.DayOfYear)
                    Case "hh" : sb.Append(hour.ToString("00"))
                    Case "h" : sb.Append(hour)
                    Case "nn" : sb.Append(dt.Minute.ToString("00"))
                    Case "n" : sb.Append(dt.Minute)
                    Case "ss" : sb.Append(dt.Second.ToString("00"))
                    Case "s" : sb.Append(dt.Second)
                    Case "/" : sb.Append(info.DateSeparator)
                    Case ":" : sb.Append(info.TimeSeparator)
                    Case "am/pmU" : sb.Append(If(dt.Hour < 12, "AM", "PM"))
                    Case "am/pmL" : sb.Append(If(dt.Hour < 12, "am", "pm"))
                    Case "a/pU" : sb.Append(If(dt.Hour < 12, "A", "P"))
                    Case "a/pL" : sb.Append(If(dt.Hour < 12, "a", "p"))
                    Case "ampmU", "ampmL" : sb.Append(If(dt.Hour < 12, info.AMDesignator, info.PMDesignator))
                    Case Else : sb.Append(t.Substring(1))
                End Select
            Next
            Return sb.ToString()
        End Function

        ' The nearest date token before (dir -1) or after (dir 1) position k, or "".
        Private Function NearestDateToken(ByVal tokens As List(Of String), ByVal k As Integer, ByVal dir As Integer) As String
            k += dir
            While k >= 0 AndAlso k < tokens.Count
                If IsDateToken(tokens(k)) Then Return tokens(k)
                k += dir
            End While
            Return ""
        End Function

        ' @ is a character or a space, & a character or nothing; filled from the right unless ! is given.
        Private Function FormatString(ByVal value As String, ByVal fmt As String) As String
            Dim sections() As String = fmt.Split(";"c)
            If sections.Length > 1 AndAlso value = "" Then fmt = sections(1) Else fmt = sections(0)
            If fmt.Contains("<") Then value = value.ToLower()
            If fmt.Contains(">") Then value = value.ToUpper()
            fmt = fmt.Replace("<", "").Replace(">", "")
            Dim leftToRight As Boolean = fmt.Contains("!")
            fmt = fmt.Replace("!", "")
            If fmt.IndexOfAny("@&".ToCharArray()) < 0 Then Return value
            Dim src As String = value, pattern As String = fmt
            If Not leftToRight Then
                src = StrReverse(value) : pattern = StrReverse(fmt)
            End If
            Dim sb As New StringBuilder
            Dim pos As Integer = 0
            For Each c As Char In pattern
                If c = "@"c OrElse c = "&"c Then
                    If pos < src.Length Then
                        sb.Append(src(pos)) : pos += 1
                    ElseIf c = "@"c Then
                        sb.Append(" "c)
                    End If
                Else
                    sb.Append(c)
                End If
            Next
            If pos < src.Length Then sb.Append(src.Substring(pos))
            Return If(leftToRight, sb.ToString(), StrReverse(sb.ToString()))
        End Function

    End Module

End Namespace
