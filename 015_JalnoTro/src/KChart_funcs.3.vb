' Helpers for a K-line chart (KChart) covering four jobs: open-position figures from its
' long/short trade records, date and time labels for a bar index, chart notes, and placement of
' the price, indicator and info labels. The date helpers map a bar index to its data item by
' summing curDataItemSize, and they branch on chartType, which is either a number or one of the
' 日/週/月 (day/week/month) values. Notes go through a text round trip: getNoteStr and getOneNoteStr
' write them into a note string, and setNoteStrByDtCt parses that format back. It rebuilds
' kc.notes and leaves in kc.notestr only the records it did not take. Label helpers read and write
' kc.indicLabel, kc.labelPanel and kc.infoPanel, and they log exceptions to the server instead of
' throwing.
Imports System.Drawing.Imaging
Imports System.Text
Partial Public Module KChart_funcs
    ''' <summary>
    ''' Walks records 0..retind, where a1(1)=0 marks a long and anything else a short, a1(4) is the
    ''' unit count and a1(2) the price. Each unit's price goes into its own side's list. The average
    ''' is taken over the excess units of the larger side after its earliest entries are matched
    ''' against the other side. Example: longs at 100, 101 and 102 plus one short give unclosed 2
    ''' and avguc (101+102)/2 = 101.5. The code adds to unclosed and never clears it, so callers
    ''' must pass 0; avguc is reset here.
    ''' </summary>
    Public Sub getUncloseInfo(ByRef kc As KChart, ByVal retind As Integer, ByRef unclosed As Integer, ByRef avguc As Single)
        Dim i, j As Integer
        Dim a1 As Object
        Dim tdLongshort(UBound(kc.DayLongShortRecord)) As Single
        Dim tdShortlong(UBound(kc.DayLongShortRecord)) As Single
        Dim tlen1 As Integer = -1
        Dim tlen2 As Integer = -1
        Dim tloweb As Integer
        Dim tupb As Integer
        Dim tquan As Single()
        For i = 0 To retind
            a1 = kc.DayLongShortRecord(i)
            If a1(1) = 0 Then
                For j = 1 To a1(4)
                    unclosed += 1
                    tlen1 += 1
                    ' The list starts with as many slots as there are records and doubles when a
                    ' record holds more than one unit.
                    If tlen1 > UBound(tdLongshort) Then ReDim Preserve tdLongshort(tlen1 * 2)
                    tdLongshort(tlen1) = a1(2)
                Next
            Else
                For j = 1 To a1(4)
                    unclosed -= 1
                    tlen2 += 1
                    If tlen2 > UBound(tdShortlong) Then ReDim Preserve tdShortlong(tlen2 * 2)
                    tdShortlong(tlen2) = a1(2)
                Next
            End If
        Next
        tquan = Nothing
        avguc = 0
        If unclosed > 0 Then
            ' The first tlen2+1 long entries are taken as closed by the shorts, so the range left
            ' has exactly unclosed entries and the divisor cannot be zero.
            tloweb = tlen2 + 1
            tupb = tlen1
            tquan = tdLongshort
        ElseIf unclosed < 0 Then
            tloweb = tlen1 + 1
            tupb = tlen2
            tquan = tdShortlong
        End If
        If unclosed <> 0 Then
            For i = tloweb To tupb
                avguc += tquan(i)
            Next
            avguc /= (tupb - tloweb + 1)
        End If
    End Sub


    Public Function getDateLabel(ByRef tdstr As String) As String
        Dim t_str As String = ""
        ' When transaction dates are hidden, a fixed mask is shown instead of the real date.
        If globalVars.hideTranDate = 1 Then
            t_str = "yyyy/mm/dd"
        Else
            t_str = getDateStrWSlashByNumStr(tdstr)
        End If
        Return t_str
    End Function
    ''' <summary>
    ''' Splits an eight-digit yyyymmdd string as 4/2/2 characters and inserts slashes. The return
    ''' type is undeclared, so it is Object.
    ''' </summary>
    Public Function getDateStrWSlashByNumStr(ByVal tstr As String)
        Return Mid(tstr, 1, 4) & "/" & Mid(tstr, 5, 2) & "/" & Mid(tstr, 7, 2)
    End Function


    ''' <summary>
    ''' A numeric ct_r is an intraday chart: its date comes from the data item the bar falls in. Day
    ''' bars format field 0. Month bars join kc.getYear with field 0.
    ''' </summary>
    Public Function getDateStrByInd(ByRef kc As KChart, ByVal ind As Integer, ByRef ct_r As String) As String
        Dim tdate, t_str As String, retstr As New StringBuilder(20)
        t_str = ""
        Dim tdata As Object() = kc.tFVArray(ind)
        If IsNumeric(ct_r) Then
            tdate = chkNgetDatestr(kc, ind)
            t_str = retstr.Append(getDateStrWSlashByNumStr(tdate)).ToString
        Else
            If ct_r = "日" Then
                t_str = retstr.Append(getDateStrWSlashByNumStr(tdata(0))).ToString
            ElseIf ct_r = "週" Then
                Dim tseg As String()
                Dim u As String = tdata(1)
                ' Week bars store a "start~end" range in field 1; only the start is parsed and
                ' reformatted.
                tseg = Split(u, "~")
                Dim td As DateTime = DateTime.Parse(tseg(0))

                Dim sbud As New StringBuilder(10)
                sbud.Append(Format(td.Year, "0000") & "/" & Format(td.Month, "00") & "/" & Format(td.Day, "00"))
                ' Only for the newest data item at the real index is the range end replaced by
                ' txdatestr, formatted.
                If kc.curDataItems(kc.curDataItems.Length - 1) = kc.getcurItem(ct_r) AndAlso ind = kc.tFVArealInd Then
                    Dim tstr As String = kc.txdatestr
                    t_str = retstr.Append(sbud.ToString + vbCrLf + "~" + getDateStrWSlashByNumStr(tstr)).ToString
                Else
                    t_str = retstr.Append(sbud.ToString & vbCrLf & "~" + tseg(1)).ToString
                End If
            ElseIf ct_r = "月" Then
                t_str = retstr.Append(kc.getYear(ind) & "/" & tdata(0)).ToString
            End If
        End If
        Return t_str
    End Function
    ''' <summary>
    ''' Finds the first data item whose running bar total exceeds ind. Example: with sizes {270,
    ''' 270}, ind 300 reaches 540 at i=1 and returns ditems(1).
    ''' </summary>
    Public Function chkNgetDatestr(ByRef kc As KChart, ByVal ind As Integer) As String
        Dim tdate As String
        Dim ditems() As String
        Dim ditSizeA() As Integer
        ditems = kc.curDataItems
        ditSizeA = kc.curDataItemSize
        With kc
            If .kcInd <> 0 Then
                Dim i As Integer, sum As Integer
                ' With no size entries and a nonzero kcInd, the current transaction date is used.
                If UBound(ditSizeA) = -1 Then
                    tdate = .txdatestr
                Else
                    For i = 0 To UBound(ditSizeA)
                        sum += ditSizeA(i)
                        If ind < sum Then Exit For
                    Next
                    ' The loop ran past the end, so ind is beyond every item and the last item is
                    ' used.
                    If i = UBound(ditSizeA) + 1 Then
                        tdate = ditems(UBound(ditSizeA))
                    Else
                        tdate = ditems(i)
                    End If
                End If
            Else
                Dim i As Integer, sum As Integer
                For i = 0 To UBound(ditSizeA)
                    sum += ditSizeA(i)
                    If ind < sum Then Exit For
                Next
                If i = UBound(ditSizeA) + 1 Then
                    ' When kcInd is 0, an ind that is out of range, or a size array that is empty,
                    ' gives "0" through implicit conversion.
                    tdate = 0
                Else
                    tdate = ditems(i)
                End If
            End If
        End With
        Return tdate
    End Function

    ''' <summary>
    ''' Uses the same running-total lookup as chkNgetDatestr. Returns -1 with a message when ind
    ''' lies past all items, and 0 otherwise. tagTime changes only when the bar's item differs from
    ''' txdatestr.
    ''' </summary>
    Public Function checkDatePre(ByRef kc As KChart, ByVal ind As Integer, ByRef tagTime As String) As Integer
        Dim ditems() As String
        Dim ditSizeA() As Integer
        Dim i As Integer, sum As Integer
        ditems = kc.curDataItems
        ditSizeA = kc.curDataItemSize
        For i = 0 To UBound(ditSizeA)
            sum += ditSizeA(i)
            If ind < sum Then Exit For
        Next
        If i > UBound(ditSizeA) Then
            globalVars.showMsgBox("Err@checkDatePre", MsgBoxStyle.OkOnly, Nothing)
            Return -1
        End If

        If ditems(i) <> kc.txdatestr Then
            Dim bf As String
            bf = chkNgetDatestr(kc, ind)
            Dim t As String = kc.chartType
            With kc
                ' A week chart replaces tagTime with the week range. A month chart replaces it
                ' with the item date plus "/" and the month field.
                If t = "週" Then
                    bf = CType(.tFVArray(ind)(1), String)
                    tagTime = bf
                ElseIf t = "月" Then
                    bf += "/" + CType(.tFVArray(ind)(0), String)
                    tagTime = bf
                Else
                    If t = "日" Then
                        bf = CType(.tFVArray(ind)(0), String)
                    End If
                    Dim stb As New StringBuilder(32)
                    ' A day or intraday chart prefixes the existing tagTime with the slashed date
                    ' and "@".
                    tagTime = stb.Append(getDateStrWSlashByNumStr(bf) + "@" + tagTime).ToString
                End If
            End With
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Times of up to four digits are zero-padded. Five or six digits are padded to six and cut to
    ''' the first four, so 93000 becomes "0930". Longer values give "".
    ''' </summary>
    Public Function getHM(ByVal ttime As Integer) As String
        Dim tdate As String = ""
        If Format(ttime, "0").Length <= 4 Then
            tdate = Format(ttime, "0000")
        ElseIf Format(ttime, "0").Length <= 6 Then
            tdate = Mid(Format(ttime, "000000"), 1, 4)
        End If
        Return tdate
    End Function
    Public Function checkIsPracticing() As Boolean
        ' A running Timer2 means practice is in progress; returning True tells the caller to
        ' refuse the note.
        If mainForm.Timer2.Enabled Then
            globalVars.showMsgBox("在 ""暫停"", 或已經結束練習時，才可加入註解。", MsgBoxStyle.OkOnly, Nothing)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Header lines have the form "notes_&lt;dtInd&gt;_&lt;chartType&gt;:" as written by
    ''' getNoteStr. Only a header that matches kc.dTind and kc.chartType, together with its record,
    ''' is consumed into kc.notes. Every other line, including headers that do not match and their
    ''' bodies, is copied back into kc.notestr.
    ''' </summary>
    Public Sub setNoteStrByDtCt(ByRef kc As KChart)
        Dim i As Integer
        Dim x() As String = Split(kc.notestr, vbCrLf)
        Dim smbolt As String = ""
        Dim tdtind As Integer
        Dim retccod As String = ""
        Dim stext As Boolean = False
        Dim ttagstr, tary() As String
        Dim tstr As String = ""
        kc.notes = New Note() {}
        For i = 0 To UBound(x)
            ttagstr = Trim(x(i))
            If Not stext AndAlso InStr(ttagstr, "notes_") = 1 Then
                tary = Split(ttagstr, "_")
                tdtind = CInt(tary(1))
                ' Drops the trailing colon; the space written after it was already removed by
                ' Trim.
                smbolt = Mid(tary(2), 1, tary(2).Length - 1)
                If tdtind = kc.dTind AndAlso smbolt = kc.chartType Then
                    stext = True
                    Continue For
                End If
            ElseIf stext Then
                ' Note text may span several lines, so lines are joined, line breaks kept, until the
                ' record splits into ten fields: the text's closing comma ends it.
                tstr += ttagstr + vbCrLf
                tary = Split(tstr, ",")
                If UBound(tary) < 9 Then
                    Continue For
                End If
                '+時間, 寬(Width), 高(Height), 在pbx中的y座標(ypos), 前景色, 背景色, 字體名稱, 字體大小, 文字內容
                Dim tn1 As New Note(tary(0), tary(1), tary(2), tary(3), Color.FromName(tary(4)), Color.FromName(tary(5)), tary(6).Trim(), tary(7), tary(8), kc, tdtind, smbolt)
                ' Each note records its own position in kc.notes as indexToNote.
                ReDim Preserve kc.notes(UBound(kc.notes) + 1)
                tn1.indexToNote = UBound(kc.notes)
                kc.notes(UBound(kc.notes)) = tn1
                ' The buffer and the flag are reset so the next line is again checked for a
                ' header.
                tstr = ""
                stext = False
                Continue For
            End If

            'the other records.
            retccod += ttagstr + vbCrLf
        Next
        kc.notestr = retccod
    End Sub
    ''' <summary>
    ''' Field order matches the Note constructor call in setNoteStrByDtCt. Colours are written by
    ''' name so that Color.FromName can restore them. The final comma gives the tenth split field
    ''' that marks the end of a record.
    ''' </summary>
    Public Function getOneNoteStr(ByRef tn As Note) As String
        With tn
            Return .tagTime & "," & .Width & "," & .Height & "," & Format(.ypos, "0.0") & "," &
            .rt1.ForeColor.Name & "," & .rt1.BackColor.Name & "," & .rt1.Font.Name & "," & .rt1.Font.Size & "," & .rt1.Text & "," & vbCrLf
        End With
    End Function

    Public Function getNoteStr(ByRef kc As KChart) As String
        Dim t_str As New StringBuilder(512)
        Try
            ' A notes array that is missing or empty gives an empty string.
            If Not kc.notes Is Nothing AndAlso UBound(kc.notes) > -1 Then
                Dim i As Integer
                Dim tn As Note
                For i = 0 To UBound(kc.notes)
                    t_str.Append("notes_" + CType(kc.notes(i).dtInd, String) + "_" + kc.notes(i).ct + ": " + vbCrLf)
                    tn = kc.notes(i)
                    t_str.Append(getOneNoteStr(tn))
                Next
            End If
        Catch ex As Exception
            ' When an exception occurs, the records already appended are still returned.
            sendLogStrToServer(ex.ToString, False, False)
        End Try

        Return t_str.ToString
    End Function
    ''' <summary>
    ''' Copies the first 8 entries of each of nine average-line arrays from layout kcind into the
    ''' custom layout. ConstrainedCopy throws if either array is shorter than 8, and in that case
    ''' leaves its target unchanged.
    ''' </summary>
    Public Sub copyAvgInfoTotKClayout(ByVal kcind As Integer)
        Dim retlen As Integer = 8
        '複製avgL資訊到自訂版面
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).kavgLB, 0, 自訂版面.tkclo.kavgLB, 0, retlen)
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).kavgLC, 0, 自訂版面.tkclo.kavgLC, 0, retlen)
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).kavgLA, 0, 自訂版面.tkclo.kavgLA, 0, retlen)
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).kavgLM, 0, 自訂版面.tkclo.kavgLM, 0, retlen)
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).kavgLT, 0, 自訂版面.tkclo.kavgLT, 0, retlen)
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).vavgLB, 0, 自訂版面.tkclo.vavgLB, 0, retlen)
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).vavgLC, 0, 自訂版面.tkclo.vavgLC, 0, retlen)
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).vavgLA, 0, 自訂版面.tkclo.vavgLA, 0, retlen)
        Array.ConstrainedCopy(globalVars.kcLayout(kcind).vavgLT, 0, 自訂版面.tkclo.vavgLT, 0, retlen)
    End Sub

    ''' <summary>
    ''' Maps a price onto the panel's y axis. The usable band is panel height × usableRatio, centred
    ''' vertically. Example: height 200 and ratio 0.8 give band 160 and margin 20; with max 110, min
    ''' 100 and price 105, y = 20 + 5×16 = 100. The label is then centred on y.
    ''' </summary>
    Private Sub setLblLocation(ByRef kc As KChart, ByRef lbl As Label, ByVal pbxind As Integer, ByVal tclose As Single)
        Dim tpanelH As Single = kc.pbx(pbxind).Height
        Dim tkbar As Single = tpanelH * globalVars.usableRatio
        Dim tmax, tmin As Single
        tmax = kc.MBoard(pbxind)._lbMax
        tmin = kc.MBoard(pbxind)._Min
        Dim tkRatio, tyPos As Single
        Try
            ' An empty or inverted price range would divide by zero, so the label keeps its old
            ' place.
            If tmax - tmin <= 0 Then
                Exit Sub
            End If
            ' In dTind 2 the band and the panel height are both scaled by dataRatioOfDiffMode.
            If kc.dTind = 2 Then
                tkbar *= globalVars.dataRatioOfDiffMode
                tpanelH *= globalVars.dataRatioOfDiffMode
            End If
            tkRatio = tkbar / (tmax - tmin)
            tyPos = (tpanelH - tkbar) / 2 + (tmax - tclose) * tkRatio
            ' A price above the band's top has nowhere to be drawn, so the label text is blanked.
            If tyPos < 0 Then
                lbl.Text = ""
                Exit Sub
            End If

            ' A pricePos of 0 right-aligns the label in the label panel; any other value puts it
            ' at the left edge.
            If globalVars.kcLayout(kc.kcInd).pricePos = 0 Then
                lbl.Location = New Point(kc.labelPanel(pbxind).Width - lbl.Width - 1, tyPos - lbl.Height / 2)
            Else
                lbl.Location = New Point(1, tyPos - lbl.Height / 2)
            End If

        Catch ex As Exception
            sendLogStrToServer(ex.ToString & "=>max=" & tmax & ",min=" & tmin & ",lbl.w=" & lbl.Width & ",lbl.h=" & lbl.Height & ",y=" & tyPos, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Creates or revives the label at indicLabel(pbxInd)(indicInd). The array grows with ReDim
    ''' Preserve when needed, and the label is re-added to labelPanel if it has lost its parent.
    ''' </summary>
    Private Sub iniOneIndicLabel(ByRef kc As KChart, ByVal pbxInd As Integer, ByVal indicInd As Integer)
        Try
            Dim tlabel As Label
            With kc
                Dim tLabels As Label() = .indicLabel(pbxInd)
                If tLabels Is Nothing OrElse UBound(tLabels) < indicInd OrElse tLabels(indicInd) Is Nothing OrElse tLabels(indicInd).IsDisposed Then
                    ReDim Preserve .indicLabel(pbxInd)(indicInd)
                    .indicLabel(pbxInd)(indicInd) = New Label()
                    .labelPanel(pbxInd).Controls.Add(.indicLabel(pbxInd)(indicInd))
                    tlabel = .indicLabel(pbxInd)(indicInd)
                    tlabel.Padding = New Padding(0)
                    tlabel.Margin = New Padding(0)
                    tlabel.AutoSize = True
                Else
                    tlabel = tLabels(indicInd)
                End If

                If tlabel.Parent Is Nothing Then
                    .labelPanel(pbxInd).Controls.Add(tlabel)
                End If
                tlabel.Visible = True
                tlabel.BringToFront()
            End With
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Mode 0 only hides an existing label; other modes create or reuse it, then set its text and
    ''' colours. Only numeric text gets a position from setLblLocation, which receives tv converted
    ''' implicitly to Single.
    ''' </summary>
    Private Sub iniIndicLblNShow(ByRef kc As KChart, ByVal pbxind As Integer, ByVal indicInd As Integer, ByRef tv As String, ByVal tcolor As Color, ByVal mode As Integer)
        Dim tlabel As Label
        Try
            Dim tLabels As Label() = Nothing
            ' A pbxind with no slot in indicLabel leaves tLabels as Nothing, which mode 0 then
            ' treats as nothing to hide.
            If pbxind < kc.indicLabel.Length Then tLabels = kc.indicLabel(pbxind)
            If mode = 0 Then
                If tLabels Is Nothing OrElse UBound(tLabels) < indicInd OrElse tLabels(indicInd) Is Nothing OrElse tLabels(indicInd).IsDisposed Then Return
                tLabels(indicInd).Visible = False
            Else
                iniOneIndicLabel(kc, pbxind, indicInd)
                tlabel = kc.indicLabel(pbxind)(indicInd)
                tlabel.Text = tv
                tlabel.BackColor = tcolor
                tlabel.ForeColor = Color.White
                tlabel.Visible = True
                If IsNumeric(tv) Then
                    setLblLocation(kc, tlabel, pbxind, tv)
                End If

            End If
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Stacks the first tkind info labels at x = 2, splitting the panel height into tkind+1 rows.
    ''' tlab must hold at least tkind labels; otherwise the exception is logged.
    ''' </summary>
    Public Sub updatekInfoLabelLocation(ByRef kc As KChart, ByVal iPind As Integer, ByVal tkind As Integer)
        Dim j As Integer
        Dim typ As Integer
        Dim k As Integer = 2
        Dim tpanel As Panel = kc.infoPanel(iPind)
        Dim tlab As Label() = kc.tInfoLabel(iPind)
        Dim tH1 As Single = tpanel.Height / (tkind + 1)
        Try
            ' The top offset is 2 when HpadSize is under 2, a third of a row when HpadSize is
            ' larger than that, and HpadSize rounded down otherwise.
            If kc.HpadSize < 2 Then
                typ = tpanel.Location.Y + 2
            ElseIf tH1 / 3 < kc.HpadSize Then
                typ = tpanel.Location.Y + tH1 / 3
            Else
                typ = tpanel.Location.Y + Math.Floor(kc.HpadSize)
            End If
            For j = 0 To tkind - 1
                tlab(j).Location = New Point(k, typ)
                ' This adds exactly one row height tH1, so labels step by 20 in a 100-high panel
                ' with tkind 4. Only labels taller than a row push the next one further down.
                If tH1 > tlab(j).Height Then
                    typ += (tlab(j).Height + (tH1 - tlab(j).Height))
                Else
                    typ += tlab(j).Height
                End If
            Next
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Field 0 holds the time for day and month bars and field 1 for week bars. Intraday bars pad
    ''' field 0 to four or six digits. A chart type that is not numeric and not one of those three
    ''' values gives "".
    ''' </summary>
    Public Function gettime(ByVal ct_r As String, ByRef dt() As Object) As String
        If Not IsNumeric(ct_r) Then
            If ct_r = "日" Then
                Return dt(0)
            ElseIf ct_r = "週" Then
                Return dt(1)
            ElseIf ct_r = "月" Then
                Return dt(0)
            End If
        Else
            If Format(dt(0), "0").Length <= 4 Then
                Return Format(dt(0), "0000")
            Else
                Return Format(dt(0), "000000")
            End If
        End If
        Return ""
    End Function

End Module
