' Stand-in for the program's server: the market data. Quotes are not real; ticks are generated
' deterministically from a seed per product and day, and every other file is aggregated from them.
Imports System.Text

Public Class Bar
    Public Key As Integer, O, H, L, C As Double, V As Long
End Class

Public Class TickSet
    Public T As Integer(), P As Double(), V As Integer()
End Class

Public Module Market
    ' The first data day (the client's minDataDay): 2000/01/04, and 2001/04/09 for MTX.
    Public ReadOnly FirstDay As New Date(2000, 1, 4)
    Public ReadOnly Products As String() = {"TX", "TW", "MTX", "TE", "TF", "DIF"}
    Private ReadOnly closes As New Dictionary(Of Date, Double)
    Private lastBuilt As Date = FirstDay.AddDays(-1), lastLevel As Double = Math.Log(8000)
    Private ReadOnly tickCache As New Dictionary(Of String, TickSet)
    Private ReadOnly dayCache As New Dictionary(Of String, Bar)
    Private ReadOnly lk As New Object

    Public Function Seed(key As String, d As Date) As Integer
        Dim h As Long = 2166136261L
        For Each c As Char In key & d.ToString("yyyyMMdd")
            h = ((h Xor AscW(c)) * 16777619L) And &HFFFFFFFFL
        Next
        Return CInt(h And &H7FFFFFFFL)
    End Function

    Private Function Gauss(r As Random) As Double
        Return Math.Sqrt(-2 * Math.Log(1 - r.NextDouble())) * Math.Cos(2 * Math.PI * r.NextDouble())
    End Function

    Public Function IsTradingDay(d As Date) As Boolean
        Return d >= FirstDay AndAlso d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday AndAlso Not (d.Month = 1 AndAlso d.Day = 1)
    End Function

    ' Monthly settlement day: the third Wednesday.
    Public Function IsSettlement(d As Date) As Boolean
        Return d.DayOfWeek = DayOfWeek.Wednesday AndAlso (d.Day - 1) \ 7 = 2
    End Function

    ' Seconds of day of the first and last tick: futures 08:45-13:45, the index (and DIF) 09:00-13:30.
    Public Function OpenSec(p As String) As Integer
        Return If(p = "TW" OrElse p = "DIF", 32400, 31500)
    End Function
    Public Function CloseSec(p As String) As Integer
        Return If(p = "TW" OrElse p = "DIF", 48600, 49500)
    End Function
    Public Function NowSec() As Integer
        Return CInt(Now.TimeOfDay.TotalSeconds)
    End Function

    ' A day is complete once it is past, or today after the close.
    Public Function IsComplete(p As String, d As Date) As Boolean
        Return IsTradingDay(d) AndAlso (p <> "MTX" OrElse d >= New Date(2001, 4, 9)) AndAlso (d < Today OrElse (d = Today AndAlso NowSec() > CloseSec(p)))
    End Function

    Public Function Decimals(p As String) As Integer
        Select Case p
            Case "TW", "TE" : Return 2
            Case "TF" : Return 1
            Case Else : Return 0
        End Select
    End Function

    Public Function Fmt(p As String, v As Double) As String
        Return v.ToString("F" & Decimals(p), Globalization.CultureInfo.InvariantCulture)
    End Function

    ' Daily level of the underlying index: a mean-reverting random walk over trading days.
    Private Function Level(d As Date) As Double
        If d < FirstDay Then Return 8000
        SyncLock lk
            Do While lastBuilt < d
                lastBuilt = lastBuilt.AddDays(1)
                If IsTradingDay(lastBuilt) Then
                    Dim k As Double = (lastBuilt - FirstDay).TotalDays
                    lastLevel += 0.01 * (Math.Log(8000) + 0.000107 * k - lastLevel) + 0.012 * Gauss(New Random(Seed("IDX", lastBuilt)))
                End If
                closes(lastBuilt) = Math.Exp(lastLevel)
            Loop
            Return closes(d)
        End SyncLock
    End Function

    ' The day's index path in 10-second steps from 08:45:00 to 13:45:00, a bridge from open to close.
    Private Function Path(d As Date) As Double()
        Dim r As New Random(Seed("PATH", d)), n As Integer = 1800
        Dim o As Double = Level(d.AddDays(-1)) * (1 + 0.003 * Gauss(r)), c As Double = Level(d)
        Dim w(n) As Double
        For i As Integer = 1 To n : w(i) = w(i - 1) + o * 0.0006 * (r.NextDouble() - 0.5) : Next
        Dim e As Double = w(n)
        For i As Integer = 0 To n : w(i) = o + w(i) - i / n * (e - (c - o)) : Next
        Return w
    End Function

    ' Ticks of product p on day d: times HHMMSS, prices, stored volumes. Futures volumes are
    ' stored as twice the contracts (the client halves them); the index volume is turnover in millions.
    Public Function Ticks(p As String, d As Date) As TickSet
        Dim key As String = p & d.ToString("yyyyMMdd")
        SyncLock tickCache
            If tickCache.ContainsKey(key) Then Return tickCache(key)
        End SyncLock
        Dim t(18000) As Integer, pr(18000) As Double, v(18000) As Integer, n As Integer
        If p = "DIF" Then
            Dim tx As TickSet = Ticks("TX", d), tw As TickSet = Ticks("TW", d), j As Integer = 0, vol As Integer
            For i As Integer = 0 To tw.T.Length - 1
                Do While j < tx.T.Length AndAlso tx.T(j) <= tw.T(i)
                    vol += tx.V(j) : j += 1
                Loop
                If j = 0 Then Continue For
                t(n) = tw.T(i) : pr(n) = Math.Round(tx.P(j - 1) - tw.P(i)) : v(n) = vol : vol = 0 : n += 1
            Next
        Else
            Dim w As Double() = Path(d), r As New Random(Seed(p, d))
            Dim mult As Double = 1, tk As Double = 1, gap As Integer = 4, vmax As Integer = 20
            Select Case p
                Case "TW" : tk = 0.01 : gap = 0
                Case "MTX" : gap = 5 : vmax = 10
                Case "TE" : mult = 0.0215 : tk = 0.05 : gap = 8 : vmax = 6
                Case "TF" : mult = 0.12 : tk = 0.2 : gap = 8 : vmax = 6
            End Select
            Dim basis As Double = If(p = "TW", 0, r.Next(-30, 31)), s As Integer = OpenSec(p), cs As Integer = CloseSec(p), dec As Integer = Decimals(p)
            Do
                Dim x As Double = (s - 31500) / 10.0, i As Integer = Math.Min(CInt(Math.Floor(x)), 1799)
                Dim lv As Double = w(i) + (w(i + 1) - w(i)) * (x - i) + basis
                If p <> "TW" Then lv += r.Next(-1, 2)
                t(n) = (s \ 3600) * 10000 + (s \ 60 Mod 60) * 100 + s Mod 60
                pr(n) = Math.Round(Math.Round(lv * mult / tk) * tk, dec)
                v(n) = If(p = "TW", r.Next(20, 121), 2 * r.Next(1, vmax + 1)) : n += 1
                If s = cs Then Exit Do
                s = Math.Min(cs, s + If(gap = 0, 5, r.Next(1, gap + 1)))
            Loop
        End If
        ReDim Preserve t(n - 1) : ReDim Preserve pr(n - 1) : ReDim Preserve v(n - 1)
        Dim res As New TickSet With {.T = t, .P = pr, .V = v}
        SyncLock tickCache
            If tickCache.Count > 40 Then tickCache.Clear()
            tickCache(key) = res
        End SyncLock
        Return res
    End Function

    Private Function VolDiv(p As String) As Integer
        Return If(p = "TW", 1, 2)
    End Function

    ' Bars of n minutes, labelled by their end minute HHMM (0846 holds 08:45:xx; the close tick goes
    ' into the last bar); up to time "upTo" (HHMMSS) only.
    Public Function Bars(p As String, d As Date, n As Integer, Optional upTo As Integer = 999999) As List(Of Bar)
        Dim tk As TickSet = Ticks(p, d), res As New List(Of Bar), om As Integer = OpenSec(p) \ 60, cm As Integer = CloseSec(p) \ 60
        Dim b As Bar = Nothing, sv As Long
        For i As Integer = 0 To tk.T.Length - 1
            Dim tt As Integer = tk.T(i)
            If tt > upTo Then Exit For
            Dim m As Integer = (tt \ 10000) * 60 + (tt \ 100 Mod 100) - om
            Dim em As Integer = Math.Min(cm, om + n * (m \ n + 1)), lab As Integer = (em \ 60) * 100 + em Mod 60
            Dim px As Double = tk.P(i)
            If b Is Nothing OrElse b.Key <> lab Then
                If b IsNot Nothing Then b.V = sv \ VolDiv(p) : res.Add(b)
                b = New Bar With {.Key = lab, .O = px, .H = px, .L = px, .C = px} : sv = 0
            End If
            b.H = Math.Max(b.H, px) : b.L = Math.Min(b.L, px) : b.C = px : sv += tk.V(i)
        Next
        If b IsNot Nothing Then b.V = sv \ VolDiv(p) : res.Add(b)
        Return res
    End Function

    ' The day's OHLCV, from the day's ticks (kept once computed).
    Public Function DayBar(p As String, d As Date) As Bar
        Dim key As String = p & d.ToString("yyyyMMdd")
        SyncLock dayCache
            If dayCache.ContainsKey(key) Then Return dayCache(key)
        End SyncLock
        Dim b As Bar = Bars(p, d, 10000)(0)
        b.Key = CInt(d.ToString("yyyyMMdd"))
        SyncLock dayCache
            dayCache(key) = b
        End SyncLock
        Return b
    End Function

    ' The complete trading days in a range, with their day bars computed (in parallel).
    Public Function CompleteDays(p As String, from As Date, until As Date) As List(Of Date)
        Dim res As New List(Of Date), d As Date = If(from < FirstDay, FirstDay, from)
        Do While d <= until
            If IsComplete(p, d) Then res.Add(d)
            d = d.AddDays(1)
        Loop
        If res.Count > 0 Then Level(res(res.Count - 1))
        Threading.Tasks.Parallel.ForEach(res, Sub(x) DayBar(p, x))
        Return res
    End Function

    Private Function Row(p As String, b As Bar) As String
        Return Fmt(p, b.O) & "," & Fmt(p, b.H) & "," & Fmt(p, b.L) & "," & Fmt(p, b.C) & "," & b.V
    End Function

    ' DayInfoSortByMM: a header line, then YYYYMMDD,H-L,C-O,O,H,L,C,V,settlement flag, newest first.
    Public Function DayInfo(p As String) As String
        Dim sb As New StringBuilder("date,HL,CO,O,H,L,C,V,S" & vbCrLf), days As List(Of Date) = CompleteDays(p, FirstDay, Today)
        For i As Integer = days.Count - 1 To 0 Step -1
            Dim b As Bar = DayBar(p, days(i))
            sb.Append(b.Key & "," & Fmt(p, b.H - b.L) & "," & Fmt(p, b.C - b.O) & "," & Row(p, b) & "," & If(IsSettlement(days(i)), 1, 0) & vbCrLf)
        Next
        Return sb.ToString()
    End Function

    ' The text of one Get: file, or Nothing when there is none.
    Public Function FileText(p As String, dstr As String, type As String) As String
        Dim sb As New StringBuilder, d As Date
        If Array.IndexOf(Products, p) < 0 Then Return Nothing
        If Not IsNumeric(dstr) AndAlso Not dstr.EndsWith(".tmp") Then Return Patterns(p, dstr, type)
        If type = "day" OrElse type = "week" OrElse type = "month" Then
            Dim y As Integer = CInt(Left(dstr, 4))
            Dim days As List(Of Date) = CompleteDays(p, New Date(y, 1, 1), New Date(y, 12, 31))
            If days.Count = 0 Then Return Nothing
            For Each g In Group(p, days, type)
                Dim b As Bar = g.Item2
                If type = "day" Then
                    sb.Append(b.Key & ",," & Row(p, b) & vbCrLf)
                ElseIf type = "week" Then
                    sb.Append(g.Item1 & "," & g.Item3.ToString("yyyy/MM/dd") & "~" & g.Item4.ToString("yyyy/MM/dd") & "," & Row(p, b) & vbCrLf)
                Else
                    sb.Append(g.Item3.ToString("MM") & "," & Row(p, b) & vbCrLf)
                End If
            Next
            Return sb.ToString()
        End If
        If Not Date.TryParseExact(Left(dstr, 8), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, d) OrElse Not IsTradingDay(d) Then Return Nothing
        If dstr.EndsWith(".tmp") Then ' today: HHMMSS,price,cumulative volume up to now
            If d > Today OrElse type <> "-1" Then Return Nothing
            Dim tk As TickSet = Ticks(p, d), cum As Long, lim As Integer = If(d < Today, 999999, CInt(Now.ToString("HHmmss")))
            For i As Integer = 0 To tk.T.Length - 1
                If tk.T(i) > lim Then Exit For
                cum += tk.V(i)
                sb.Append(tk.T(i) & "," & Fmt(p, tk.P(i)) & "," & cum \ VolDiv(p) & vbCrLf)
            Next
        ElseIf Not IsComplete(p, d) Then
            Return Nothing
        ElseIf type = "0" Then
            Dim tk As TickSet = Ticks(p, d)
            For i As Integer = 0 To tk.T.Length - 1
                sb.Append(tk.T(i) & "," & Fmt(p, tk.P(i)) & "," & tk.V(i) & vbCrLf)
            Next
        ElseIf IsNumeric(type) AndAlso Val(type) >= 1 AndAlso Val(type) <= 300 AndAlso CInt(Val(type)) = Val(type) Then
            For Each b As Bar In Bars(p, d, CInt(type))
                sb.Append(b.Key.ToString("0000") & "," & Row(p, b) & vbCrLf)
            Next
        Else
            Return Nothing
        End If
        Return If(sb.Length = 0, Nothing, sb.ToString())
    End Function

    ' Day bars grouped by day, week (numbered from 1 in the year) or month:
    ' (id, bar, first day, last day).
    Private Function Group(p As String, days As List(Of Date), type As String) As List(Of Tuple(Of Integer, Bar, Date, Date))
        Dim res As New List(Of Tuple(Of Integer, Bar, Date, Date)), prevKey As Integer = -1, n As Integer
        For Each d As Date In days
            Dim db As Bar = DayBar(p, d)
            Dim k As Integer = If(type = "day", db.Key, If(type = "month", d.Month, CInt(d.AddDays(-((d.DayOfWeek + 6) Mod 7)).ToString("yyyyMMdd"))))
            If k <> prevKey Then
                n += 1 : prevKey = k
                res.Add(Tuple.Create(n, New Bar With {.Key = db.Key, .O = db.O, .H = db.H, .L = db.L, .C = db.C, .V = db.V}, d, d))
            Else
                Dim g = res(res.Count - 1), b As Bar = g.Item2
                b.H = Math.Max(b.H, db.H) : b.L = Math.Min(b.L, db.L) : b.C = db.C : b.V += db.V
                res(res.Count - 1) = Tuple.Create(g.Item1, b, g.Item3, d)
            End If
        Next
        Return res
    End Function

    ' Pattern list for key W, M, V or ^ over all day/week/month bars: FROM~TO:max:min:bars, where the
    ' turning points (local extremes of the close over two bars each side) follow the pattern's shape.
    Private Function Patterns(p As String, key As String, type As String) As String
        Dim shape As String = Nothing
        Select Case key
            Case "W" : shape = "HLHLH"
            Case "M" : shape = "LHLHL"
            Case "V" : shape = "HLH"
            Case "^" : shape = "LHL"
        End Select
        If shape Is Nothing OrElse (type <> "day" AndAlso type <> "week" AndAlso type <> "month") Then Return Nothing
        Dim bars As New List(Of Tuple(Of Integer, Bar, Date, Date))
        For y As Integer = FirstDay.Year To Today.Year
            bars.AddRange(Group(p, CompleteDays(p, New Date(y, 1, 1), New Date(y, 12, 31)), type))
        Next
        Dim tp As New List(Of Integer), kind As New StringBuilder
        For i As Integer = 2 To bars.Count - 3
            Dim c As Double = bars(i).Item2.C, hi As Boolean = True, lo As Boolean = True
            For j As Integer = i - 2 To i + 2
                If j <> i Then hi = hi AndAlso c > bars(j).Item2.C : lo = lo AndAlso c < bars(j).Item2.C
            Next
            If hi OrElse lo Then tp.Add(i) : kind.Append(If(hi, "H", "L"))
        Next
        Dim sb As New StringBuilder, ks As String = kind.ToString()
        For i As Integer = 0 To ks.Length - shape.Length
            If ks.Substring(i, shape.Length) <> shape Then Continue For
            Dim a As Integer = tp(i), z As Integer = tp(i + shape.Length - 1), mx As Double = Double.MinValue, mn As Double = Double.MaxValue
            For j As Integer = a To z : mx = Math.Max(mx, bars(j).Item2.H) : mn = Math.Min(mn, bars(j).Item2.L) : Next
            sb.Append(bars(a).Item3.ToString("yyyyMMdd") & "~" & bars(z).Item4.ToString("yyyyMMdd") & ":" & Fmt(p, mx) & ":" & Fmt(p, mn) & ":" & (z - a + 1) & vbCrLf)
        Next
        Return If(sb.Length = 0, Nothing, sb.ToString())
    End Function
End Module
