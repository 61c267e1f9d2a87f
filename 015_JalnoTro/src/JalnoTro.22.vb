' Polls a quote web page in a hidden Internet Explorer instance during the futures session and
' turns its HTML tables into ticks of time, price and volume. triggerforTX2 loops: it replaces the
' browser process periodically, reloads the page, checks that the page is dated today and passes
' the HTML to a parser. getprice cuts instrument rows out of three futures layouts or the index
' page. It drops repeated or out-of-order ticks using the shared lasttime, lastprice and lastvol
' arrays, and writes new ticks to per-instrument daily files.
Imports TCPCliDLL.TCPCliDLL
Imports TCPCliDLL.globalVarsNAPIFuncs
Imports TCPCliDLL.Api
Imports introDLL.globalVars
Imports introDLL.globalVarsNFuncs
Imports sDIndicDLL.sDIndic
Imports sDIndicDLL.sDIndicGlobalVars
Imports tranRelatedDLL.tranRelated
Imports fastTranDLL.fastTran
Imports indicCal.globalVarsNindicCal
Imports indicCal.indic_cal
Imports drawToolDLL.drawTool
Imports drawToolDLL.machineLearning
Imports drawToolDLL.drwToolGlobalVars
Imports miscDLL.disk.file_access
Imports miscDLL.datetimeDiff.datetimeDiffCls
Imports miscDLL.datetimeDiff
Imports miscDLL.TimeArrangeFuncs
Imports miscDLL.misc
Imports miscDLL.global_variables

Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ErrObject

Imports mshtml
Imports Scripting
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class JalnoTro

  Inherits System.Windows.Forms.Form

#Region "漁夫"
  ''' <summary>
  ''' Only the s1 step copies ts into t, so when s1 is omitted the later steps work on whatever t
  ''' already holds. A Nothing or empty argument skips its step, since VB compares Nothing as an
  ''' empty string.
  ''' </summary>
  Public Sub CleanTxt(ByRef ts As String, ByRef t As String, Optional ByVal s1 As String = Nothing, Optional ByVal s2 As String = Nothing, Optional ByVal s3 As String = Nothing)
    If s1 <> Nothing Then
      t = Replace(ts, s1, "")
    End If
    If s2 <> Nothing Then
      t = Replace(t, s2, "")
    End If
    If s3 <> Nothing Then
      t = Replace(t, s3, "")
    End If
    'keep blank in a string
    t = Replace(t, vbTab, " ")

    ' Trim drops spaces only, which is why tabs became spaces first.
    t = Trim(t)

  End Sub
#End Region

  Private Sub triggerforTX2()
    Try

      Dim ts As String
      ts = ""

      Dim myprocess As System.Diagnostics.Process = Nothing

      ' Times are HHMM integers (9:05 is 905), and the window is widened by one on each side.
      Dim cur_tim_int, start_tim_int, end_tim_int As Integer '台指期
      start_tim_int = startTimeTX - 1 : end_tim_int = endTimeTX + 1
      Dim urltxt As String = If(System.Configuration.ConfigurationManager.AppSettings("indexPageUrl"), "mis.twse.com.tw/stock/index.jsp")
      ' The browser process is replaced on the first pass and then on every 200th pass inside the
      ' window.
      Dim SleepTime_int As Integer = 200, Sleep_int As Integer
      Dim i As Integer

      While True
        ' Slot 1 of is_thdstoday_safe is False only while a page is fetched and parsed.
        is_thdstoday_safe(1) = True
        cur_tim_int = Now.Hour * 100 + Now.Minute

        If isPracticing AndAlso cur_tim_int >= start_tim_int AndAlso cur_tim_int <= end_tim_int AndAlso Not isfinish Then
          i += 1 : is_thdstoday_safe(1) = False
          If myprocess Is Nothing OrElse i Mod SleepTime_int = 0 Then
            If myprocess IsNot Nothing Then
              If killProblemIE() > 0 Then myprocess = newNgetProcess(ie)
            Else
              myprocess = newNgetProcess(ie)
            End If
            i = 1
            If ie IsNot Nothing Then ie.Visible = False : ie.Silent = True
          End If
          ' Continue skips the Sleep, so a missing browser is retried at once.
          If ie Is Nothing Then Continue While

          ' Window messages are pumped until loading completes, and navigation repeats while the
          ' document, body or HTML is missing.
          Do : ie.Navigate(urltxt) : While ie.Busy OrElse ie.ReadyState <> SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE : Application.DoEvents() : End While
          Loop While ie.Document Is Nothing OrElse ie.Document.Body Is Nothing OrElse ie.Document.Body.InnerHtml Is Nothing

          ts = ie.Document.Body.InnerHtml
          If InStr(ts, "無法顯示網頁") <> 0 OrElse InStr(ts, "找不到伺服器") <> 0 Then
            ts = ts
          Else
            Dim ind As Integer = InStr(ts, "id=chartTitle size=4>")
            If ind > 0 Then
              Dim sofar As Integer = ("id=chartTitle size=4>").Length
              Dim dt As String = Mid(ts, ind + sofar, 10)
              Call RemoveTag(dt, "", 1)
              dt = dt.Replace("&nbsp;", "")
              ' TimeSpan.Days truncates toward zero. Midnight today minus the current time is
              ' under a day and gives 0, while a page from yesterday gives -1 and is ignored.
              If (CDate(dt) - Now).Days = 0 Then getprice_20230619(ts, 0, 0)
            End If
          End If
          is_thdstoday_safe(1) = True : Sleep_int = 1000

        ElseIf Me.isfinish OrElse cur_tim_int >= getShiftTimeForm(end_tim_int, 15) OrElse (Me.tm8mode <> 0 AndAlso Me.tm8mode <> 4) Then
          Exit While
        Else
          ' Only mode 0 sets a wait: five seconds after 08:40, one minute after 07:00, thirty
          ' minutes earlier. Otherwise Sleep_int keeps its last value, which is 0 before any
          ' assignment.
          If tm8mode = 0 Then
            If cur_tim_int < start_tim_int Then
              If cur_tim_int > 840 Then
                Sleep_int = 5000
              ElseIf cur_tim_int > 700 Then
                Sleep_int = 60000
              Else
                Sleep_int = 1800000
              End If
            ElseIf cur_tim_int >= getShiftTimeForm(end_tim_int, 30) Then
              Sleep_int = 1800000
            End If
          End If
        End If
        Thread.Sleep(Sleep_int)

      End While
      If myprocess IsNot Nothing Then Call killProcessNWaitDone(myprocess)
      ie = Nothing
    Catch ex As Exception
      ' Thread-abort, missing-IDispatch and failed remote procedure call errors are not logged.
      If InStr(ex.Message, "執行緒已經中止") = 0 AndAlso InStr(ex.Message, "COM 目標沒有實作 IDispatch") = 0 _
         AndAlso InStr(ex.Message, "遠端程序呼叫失敗") = 0 AndAlso InStr(ex.Message, "Thread was being aborted") = 0 Then
        sendLogStrToServer(ex.ToString, False, False)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Counts ticks stamped 13:44:59 or later across all instruments and calls. It is never reset
  ''' here, so the seventh such tick sets isfinish.
  ''' </summary>
  Dim ah As Integer


  ''' <summary>
  ''' rnd 0 reads the four futures (indices 0 to 3), rnd 1 the weighted index (index 4), and any
  ''' other value only index 0. ind picks the futures layout, and i selects the output folder and
  ''' the last-tick slot.
  ''' </summary>
  Private Sub getprice(ByVal html As String, ByVal rnd As Integer, ByVal ind As Integer)
    Dim ts As String = html
    Dim i, j As Integer
    Dim ss() As String = Nothing
    Dim fn As String = CurDir() & "\"
    Dim file As String() = {"TX", "TF", "TE", "MTX", "TW", "DIF"}
    Dim cname() As String = {"指期", "金融期", "電子期", "小臺指"}
    Dim strt(UBound(cname)) As String
    Dim timev As Integer, volv As Integer, pricev As Single
    Dim r1 As Integer
    Dim r2 As Integer
    If rnd = 0 Then
      r1 = 0 : r2 = 3
    ElseIf rnd = 1 Then
      r1 = 4 : r2 = 4
    End If
    For i = r1 To r2
      If i < 4 Then
        If ind = 0 Then
          ' A missing futures name ends the loop, so later instruments are not read either.
          If InStr(ts, cname(i) & "</a>") = 0 Then
            Exit For
          Else
            ' Skipping three characters past the linked name makes the next search find the name's
            ' following occurrence, where the data row starts.
            strt(i) = Mid(ts, InStr(ts, cname(i) & "</a>") + 3)
            strt(i) = Mid(strt(i), InStr(strt(i), cname(i)))
            strt(i) = Mid(strt(i), 1, InStr(strt(i), "</tr>") - 1)
            ss = Split(strt(i), "</td>")
            For j = 0 To UBound(ss)
              Call RemoveTag(ss(j), "", 1)
              Call CleanTxt(ss(j), ss(j), vbCrLf, vbLf, vbTab)
            Next
            ' Implicit conversion turns "13:45:00" into the Integer 134500.
            timev = ss(13).Replace(":", "")
            pricev = CSng(ss(5))
            volv = ss(8)
          End If
        ElseIf ind = 1 Then
          ' Rows follow the 前日結算 header, with time, price and volume in cells 1, 4 and 8.
          strt(i) = Mid(ts, InStr(ts, "前日結算"))
          strt(i) = Mid(strt(i), InStr(strt(i), cname(i)))
          strt(i) = Mid(strt(i), InStr(strt(i), cname(i)))
          strt(i) = Mid(strt(i), 1, InStr(strt(i), "</tr>") - 1)
          ss = Split(strt(i), "</td>")
          For j = 0 To UBound(ss)
            Call RemoveTag(ss(j), "", 1)
            Call CleanTxt(ss(j), ss(j), vbCrLf, vbLf, vbTab)
          Next
          timev = ss(1).Replace(":", "")
          pricev = CSng(ss(4))
          volv = ss(8)
        ElseIf ind = 2 Then
          ' ts itself is cut at the 最低 header, so the cut carries over to later instruments. Time,
          ' price and volume are in cells 1, 2 and 6.
          ts = Mid(ts, InStr(ts, "最低"))
          strt(i) = Mid(ts, InStr(ts, cname(i)))
          strt(i) = Mid(strt(i), 1, InStr(strt(i), "</tr>") - 1)
          ss = Split(strt(i), "</td>")
          For j = 0 To UBound(ss)
            Call RemoveTag(ss(j), "", 1)
            Call CleanTxt(ss(j), ss(j), vbCrLf, vbLf, vbTab)
          Next
          timev = ss(1).Replace(":", "")
          pricev = CSng(ss(2))
          volv = ss(6)
        End If
      Else
        Dim stdbg As String = "揭示時間："
        ts = Mid(ts, InStr(ts, stdbg) + stdbg.Length)
        Dim s As String = Mid(ts, 1, InStr(ts, ")") - 1)
        Call RemoveTag(s, "", 1)
        timev = s.Replace(":", "")

        ts = Mid(ts, InStr(ts, "發行量加權股價指數"))
        s = Mid(ts, 1, InStr(ts, "</TR>") - 1)
        ss = Split(s, "</TD>")
        s = ss(1)
        Call RemoveTag(s, "", 1)
        Dim price As String = s

        ts = Mid(ts, InStr(ts, "成交金額"))
        s = Mid(ts, InStr(ts, "<TD") - 1)
        s = Mid(s, 1, InStr(s, "</TD>") - 1)
        Call RemoveTag(s, "", 1)
        ' Trade value is divided by a million and rounded into an Integer, so 1234567890 gives
        ' 1235.
        volv = (CSng(s) / 1000000)
        pricev = CSng(price)
      End If

      If timev >= 134459 Then
        If ah > 5 Then
          isfinish = True
        Else
          ah += 1
        End If
      End If

      Dim ct As Integer = Now.Hour * 100 + Now.Minute
      Dim isamestate As Boolean = (lasttime(i) = timev AndAlso lastprice(i) = pricev AndAlso lastvol(i) = volv)
      ' A tick is dropped if its time runs backwards or jumps more than one hour. "/" is floating
      ' division here, so last 90000 and new 100001 give 10.0001 - 9 = 1.0001, which is skipped;
      ' a jump clears the last time, so the next tick is taken.
      Dim needjump As Boolean = lasttime(i) > timev OrElse (lasttime(i) <> 0 AndAlso (timev / 10000 - lasttime(i) / 10000) > 1)
      If needjump AndAlso lasttime(i) < timev Then lasttime(i) = 0
      '判斷要不要跳過的if
      Dim skip As Boolean = timev = 0 OrElse isamestate OrElse needjump

      ' ct is HHMM, so startTime 900 gives a lower bound of 895, which no clock time reaches, and
      ' writing starts at 09:00.
      If Not skip AndAlso ct >= startTime - 5 AndAlso ct <= endTime + 5 AndAlso Not isfinish Then
        ' Each instrument has a folder under the current directory, named from file, with one
        ' yyyyMMdd.tmp file per day.
        Dim to_file As String = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & ".tmp"
        Dim st As String = timev & "," & pricev & "," & volv
        Dim fn_d As String = fn & file(i) & "\" & to_file
        Dim pa As String = Directory.GetParent(fn_d).ToString & "\"
        If Not My.Computer.FileSystem.DirectoryExists(pa) Then My.Computer.FileSystem.CreateDirectory(pa)
        If skip Then
          If Not My.Computer.FileSystem.FileExists(fn_d) Then Call writeTM8files(fn_d, "", True)
        Else
          ' The stored values become the comparison point for the next duplicate and jump checks.
          Call writeTM8files(fn_d, st, True) : lasttime(i) = timev : lastprice(i) = pricev : lastvol(i) = volv
        End If
      End If

    Next
  End Sub
End Class
