' Stand-in for the VB6 migration runtime: the work of Format6, VB6's Format with VB6 format strings.
Imports System.Globalization
Imports System.Text

Namespace VBLibrary

    Friend NotInheritable Class VB6Format

        Public Shared Function Format(ByVal value As Object, ByVal style As String, ByVal dow As FirstDayOfWeek, ByVal woy As FirstWeekOfYear) As String
            If TypeOf value Is DBNull Then Return ""
            If style Is Nothing Then style = ""
            Dim named As String = NamedFormat(value, style)
            If named IsNot Nothing Then Return named
            If style = "" Then
                If value Is Nothing Then Return ""
                If TypeOf value Is Date Then Return GeneralDate(DirectCast(value, Date))
                If TypeOf value Is Boolean Then Return If(CBool(value), "True", "False")
                Return CStr(value)
            End If
            Select Case Kind(style)
                Case "@"
                    Return TextFormat(If(value Is Nothing, "", CStr(value)), style)
                Case "d"
                    Dim d As Date
                    If Not AsDate(value, d) Then Return CStr(value)
                    Return DateFormat(d, style, dow, woy)
                Case Else
                    Dim dec As Decimal
                    If value Is Nothing Then Return NumberFormat(0.0R, style)
                    If TypeOf value Is Decimal Then
                        dec = DirectCast(value, Decimal)
                        Return NumberFormat(dec, style)
                    End If
                    If TypeOf value Is Boolean Then Return NumberFormat(If(CBool(value), -1.0R, 0.0R), style)
                    If TypeOf value Is Date Then Return NumberFormat(DirectCast(value, Date).ToOADate(), style)
                    If TypeOf value Is String Then
                        If Not VB6Methods.IsNumeric6(value) Then Return CStr(value)
                        If Decimal.TryParse(CStr(value), NumberStyles.Any, CultureInfo.CurrentCulture, dec) Then Return NumberFormat(dec, style)
                        Return NumberFormat(CDbl(value), style)
                    End If
                    Return NumberFormat(CDbl(value), style)
            End Select
        End Function

        ' "@" text, "d" date/time or "0" number: which kind of format this is.
        Private Shared Function Kind(ByVal style As String) As String
            Dim hasDate As Boolean = False
            Dim i As Integer = 0
            While i < style.Length
                Dim c As Char = Char.ToLowerInvariant(style(i))
                Select Case c
                    Case "\"c
                        i += 1
                    Case """"c
                        Dim j As Integer = style.IndexOf(""""c, i + 1)
                        i = If(j < 0, style.Length, j)
                    Case "@"c, "&"c, "<"c, ">"c, "!"c
                        Return "@"
                    Case "0"c, "#"c
                        Return "0"
                    Case "d"c, "m"c, "y"c, "h"c, "n"c, "s"c, "w"c, "q"c, "c"c, "t"c
                        hasDate = True
                End Select
                i += 1
            End While
            Return If(hasDate, "d", "0")
        End Function

        Private Shared Function AsDate(ByVal value As Object, ByRef d As Date) As Boolean
            If value Is Nothing Then
                d = Date.FromOADate(0)
                Return True
            End If
            If TypeOf value Is Date Then
                d = DirectCast(value, Date)
                Return True
            End If
            If TypeOf value Is String Then
                If Information.IsDate(value) Then
                    d = CDate(value)
                    Return True
                End If
                If Not Information.IsNumeric(value) Then Return False
            End If
            Try
                d = Date.FromOADate(CDbl(value))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Shared Function GeneralDate(ByVal d As Date) As String
            Dim dtf As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
            If d.TimeOfDay = TimeSpan.Zero Then Return d.ToString(dtf.ShortDatePattern)
            If d.Date = Date.FromOADate(0).Date OrElse d.Date = Date.MinValue Then Return d.ToString(dtf.LongTimePattern)
            Return d.ToString(dtf.ShortDatePattern & " " & dtf.LongTimePattern)
        End Function

        Private Shared Function NamedFormat(ByVal value As Object, ByVal style As String) As String
            Dim ci As CultureInfo = CultureInfo.CurrentCulture
            Select Case style.ToLowerInvariant()
                ' A string that is not a number makes CDbl throw in these named formats, unlike
                ' VB6 Format, which gives such a string back unchanged.
                Case "general number" : Return CDbl(If(value, 0)).ToString(ci)
                Case "currency" : Return CDbl(If(value, 0)).ToString("C", ci)
                Case "fixed" : Return CDbl(If(value, 0)).ToString("0.00", ci)
                Case "standard" : Return CDbl(If(value, 0)).ToString("#,##0.00", ci)
                Case "percent" : Return CDbl(If(value, 0)).ToString("0.00%", ci)
                Case "scientific" : Return CDbl(If(value, 0)).ToString("0.00E+00", ci)
                Case "yes/no" : Return If(CDbl(If(value, 0)) <> 0, "Yes", "No")
                Case "true/false" : Return If(CDbl(If(value, 0)) <> 0, "True", "False")
                Case "on/off" : Return If(CDbl(If(value, 0)) <> 0, "On", "Off")
            End Select
            Dim d As Date
            Select Case style.ToLowerInvariant()
                Case "general date" : If AsDate(value, d) Then Return GeneralDate(d)
                Case "long date" : If AsDate(value, d) Then Return d.ToString(ci.DateTimeFormat.LongDatePattern, ci)
                Case "medium date" : If AsDate(value, d) Then Return d.ToString("dd-MMM-yy", ci)
                Case "short date" : If AsDate(value, d) Then Return d.ToString(ci.DateTimeFormat.ShortDatePattern, ci)
                Case "long time" : If AsDate(value, d) Then Return d.ToString(ci.DateTimeFormat.LongTimePattern, ci)
                Case "medium time" : If AsDate(value, d) Then Return d.ToString("hh:mm tt", ci)
                Case "short time" : If AsDate(value, d) Then Return d.ToString("HH:mm", ci)
            End Select
            Return Nothing
        End Function

        ' Numbers: VB6's placeholders (0 # . , % E+ \ "...") mean what .NET's custom numeric formats mean; a fourth section (Null) is dropped.
        Private Shared Function NumberFormat(ByVal n As Double, ByVal style As String) As String
            Return n.ToString(NumericStyle(style), CultureInfo.CurrentCulture)
        End Function

        Private Shared Function NumberFormat(ByVal n As Decimal, ByVal style As String) As String
            Return n.ToString(NumericStyle(style), CultureInfo.CurrentCulture)
        End Function

        Private Shared Function NumericStyle(ByVal style As String) As String
            Dim sections As List(Of String) = SplitSections(style)
            If sections.Count > 3 Then sections.RemoveRange(3, sections.Count - 3)
            Return String.Join(";", sections)
        End Function

        Private Shared Function SplitSections(ByVal style As String) As List(Of String)
            Dim result As New List(Of String)
            Dim sb As New StringBuilder()
            Dim i As Integer = 0
            While i < style.Length
                Dim c As Char = style(i)
                If c = "\"c AndAlso i + 1 < style.Length Then
                    sb.Append(c).Append(style(i + 1))
                    i += 2
                    Continue While
                End If
                If c = """"c Then
                    Dim j As Integer = style.IndexOf(""""c, i + 1)
                    If j < 0 Then j = style.Length - 1
                    sb.Append(style, i, j - i + 1)
                    i = j + 1
                    Continue While
                End If
                If c = ";"c Then
                    result.Add(sb.ToString())
                    sb.Clear()
                Else
                    sb.Append(c)
                End If
                i += 1
            End While
            result.Add(sb.ToString())
            Return result
        End Function

        ' Text: @ is a character or a space, & a character or nothing; filled from the right unless ! is given; < lower, > upper case.
        Private Shared Function TextFormat(ByVal s As String, ByVal style As String) As String
            Dim sections As List(Of String) = SplitSections(style)
            Dim fmt As String = sections(0)
            If sections.Count > 1 AndAlso s = "" Then fmt = sections(1)
            Dim leftToRight As Boolean = False
            Dim tokens As New List(Of String)
            Dim i As Integer = 0
            While i < fmt.Length
                Dim c As Char = fmt(i)
                Select Case c
                    Case "!"c
                        leftToRight = True
                    Case "<"c
                        s = s.ToLower()
                    Case ">"c
                        s = s.ToUpper()
                    Case "@"c, "&"c
                        tokens.Add(c.ToString())
                    Case "\"c
                        If i + 1 < fmt.Length Then
                            tokens.Add("L" & fmt(i + 1))
                            i += 1
                        End If
                    Case """"c
                        Dim j As Integer = fmt.IndexOf(""""c, i + 1)
                        If j < 0 Then j = fmt.Length
                        tokens.Add("L" & fmt.Substring(i + 1, j - i - 1))
                        i = j
                    Case Else
                        tokens.Add("L" & c)
                End Select
                i += 1
            End While
            Dim placeholders As Integer = tokens.Where(Function(t) t = "@" OrElse t = "&").Count()
            If placeholders = 0 Then Return String.Concat(tokens.Select(Function(t) t.Substring(1))) & s
            Dim out As New StringBuilder()
            If leftToRight Then
                Dim p As Integer = 0
                For Each t As String In tokens
                    If t = "@" OrElse t = "&" Then
                        If p < s.Length Then
                            out.Append(s(p))
                            p += 1
                        ElseIf t = "@" Then
                            out.Append(" "c)
                        End If
                    Else
                        out.Append(t.Substring(1))
                    End If
                Next
                If p < s.Length Then out.Append(s.Substring(p))
                Return out.ToString()
            End If
            Dim pos As Integer = s.Length - 1
            Dim parts As New List(Of String)
            For k As Integer = tokens.Count - 1 To 0 Step -1
                Dim t As String = tokens(k)
                If t = "@" OrElse t = "&" Then
                    If pos >= 0 Then
                        parts.Add(s(pos).ToString())
                        pos -= 1
                    ElseIf t = "@" Then
                        parts.Add(" ")
                    End If
                Else
                    parts.Add(t.Substring(1))
                End If
            Next
            parts.Reverse()
            If pos >= 0 Then out.Append(s.Substring(0, pos + 1))
            For Each p As String In parts
                out.Append(p)
            Next
            Return out.ToString()
        End Function

        ' Dates and times: d dd ddd dddd ddddd dddddd, w ww, m mm mmm mmmm (minutes after h), q, y yy yyyy, h hh, n nn, s ss, ttttt, c, AM/PM, A/P, / and :.
        Private Shared Function DateFormat(ByVal d As Date, ByVal style As String, ByVal dow As FirstDayOfWeek, ByVal woy As FirstWeekOfYear) As String
            Dim ci As CultureInfo = CultureInfo.CurrentCulture
            Dim dtf As DateTimeFormatInfo = ci.DateTimeFormat
            Dim fmt As String = SplitSections(style)(0)
            Dim has12 As Boolean = fmt.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0 OrElse fmt.IndexOf("A/P", StringComparison.OrdinalIgnoreCase) >= 0 OrElse fmt.IndexOf("AMPM", StringComparison.OrdinalIgnoreCase) >= 0
            Dim out As New StringBuilder()
            Dim lastWasHour As Boolean = False
            Dim i As Integer = 0
            While i < fmt.Length
                Dim c As Char = fmt(i)
                Dim lc As Char = Char.ToLowerInvariant(c)
                Dim run As Integer = 1
                While i + run < fmt.Length AndAlso Char.ToLowerInvariant(fmt(i + run)) = lc
                    run += 1
                End While
                Select Case lc
                    Case "d"c
                        Select Case run
                            Case 1 : out.Append(d.Day)
                            Case 2 : out.Append(d.Day.ToString("00"))
                            Case 3 : out.Append(dtf.GetAbbreviatedDayName(d.DayOfWeek))
                            Case 4 : out.Append(dtf.GetDayName(d.DayOfWeek))
                            Case 5 : out.Append(d.ToString(dtf.ShortDatePattern, ci))
                            Case Else : out.Append(d.ToString(dtf.LongDatePattern, ci))
                        End Select
                        lastWasHour = False
                    Case "w"c
                        If run = 1 Then
                            out.Append(DateAndTime.Weekday(d, dow))
                        Else
                            out.Append(DateAndTime.DatePart(DateInterval.WeekOfYear, d, dow, woy))
                        End If
                        lastWasHour = False
                    Case "m"c
                        If lastWasHour OrElse NextIsSeconds(fmt, i + run) Then
                            out.Append(If(run = 1, d.Minute.ToString(), d.Minute.ToString("00")))
                        Else
                            Select Case run
                                Case 1 : out.Append(d.Month)
                                Case 2 : out.Append(d.Month.ToString("00"))
                                Case 3 : out.Append(dtf.GetAbbreviatedMonthName(d.Month))
                                Case Else : out.Append(dtf.GetMonthName(d.Month))
                            End Select
                        End If
                        lastWasHour = False
                    Case "q"c
                        out.Append((d.Month - 1) \ 3 + 1)
                        lastWasHour = False
                    Case "y"c
                        Select Case run
                            Case 1 : out.Append(d.DayOfYear)
                            Case 2 : out.Append((d.Year Mod 100).ToString("00"))
                            Case 3 : out.Append((d.Year Mod 100).ToString("00")).Append(d.DayOfYear)
                            Case Else : out.Append(d.Year.ToString("0000"))
                        End Select
                        lastWasHour = False
                    Case "h"c
                        Dim h As Integer = d.Hour
                        If has12 Then
                            h = h Mod 12
                            If h = 0 Then h = 12
                        End If
                        out.Append(If(run = 1, h.ToString(), h.ToString("00")))
                        lastWasHour = True
                    Case "n"c
                        out.Append(If(run = 1, d.Minute.ToString(), d.Minute.ToString("00")))
                        lastWasHour = False
                    Case "s"c
                        out.Append(If(run = 1, d.Second.ToString(), d.Second.ToString("00")))
                        lastWasHour = False
                    Case "t"c
                        If run >= 5 Then
                            out.Append(d.ToString(dtf.LongTimePattern, ci))
                        Else
                            out.Append(c, run)
                        End If
                    Case "c"c
                        out.Append(GeneralDate(d))
                    Case "a"c
                        If String.Compare(fmt, i, "AM/PM", 0, 5, StringComparison.OrdinalIgnoreCase) = 0 Then
                            Dim ampm As String = If(d.Hour < 12, "AM", "PM")
                            out.Append(If(Char.IsLower(c), ampm.ToLowerInvariant(), ampm))
                            run = 5
                        ElseIf String.Compare(fmt, i, "A/P", 0, 3, StringComparison.OrdinalIgnoreCase) = 0 Then
                            Dim ap As String = If(d.Hour < 12, "A", "P")
                            out.Append(If(Char.IsLower(c), ap.ToLowerInvariant(), ap))
                            run = 3
                        ElseIf String.Compare(fmt, i, "AMPM", 0, 4, StringComparison.OrdinalIgnoreCase) = 0 Then
                            out.Append(If(d.Hour < 12, dtf.AMDesignator, dtf.PMDesignator))
                            run = 4
                        Else
                            out.Append(c, run)
                        End If
                    Case "/"c
                        out.Append(dtf.DateSeparator, 0, dtf.DateSeparator.Length)
                        run = 1
                    Case ":"c
                        out.Append(dtf.TimeSeparator, 0, dtf.TimeSeparator.Length)
                        run = 1
                    Case "\"c
                        If i + 1 < fmt.Length Then out.Append(fmt(i + 1))
                        run = 2
                    Case """"c
                        Dim j As Integer = fmt.IndexOf(""""c, i + 1)
                        If j < 0 Then j = fmt.Length
                        out.Append(fmt, i + 1, j - i - 1)
                        run = j - i + 1
                    Case Else
                        out.Append(c)
                        run = 1
                End Select
                i += run
            End While
            Return out.ToString()
        End Function

        ' "mm:ss": m right before seconds is minutes too.
        Private Shared Function NextIsSeconds(ByVal fmt As String, ByVal i As Integer) As Boolean
            While i < fmt.Length AndAlso (fmt(i) = ":"c OrElse fmt(i) = " "c)
                i += 1
            End While
            Return i < fmt.Length AndAlso Char.ToLowerInvariant(fmt(i)) = "s"c
        End Function

    End Class

End Namespace
