''' <summary>
''' A parameter dialog for chart indicators. It holds one help text per indicator and shows the one
''' picked by setmsgstr in its help labels. Callers build its editing grid one control at a time
''' with insertCtrl, which creates a text box, a price or average-type combo box, a colour button, a
''' line-style menu or a check box. Each control goes into a TLP1 cell, a nested two-row panel, or
''' TLP2, and is appended to objArray so callers can read edited values back by call order. Private
''' handlers keep colour buttons, the line-width box and line-style choices consistent, and closing
''' the form hides it, blanks help texts and disposes everything insertCtrl and btn_Click created.
''' </summary>
Public Class indicParaForm


    ''' <summary>
    ''' Help text that setmsgstr assigns for the title "PC"; the literal line breaks are built with
    ''' vbCrLf because the text is shown as-is.
    ''' </summary>
    Public PC_des As String = "※Price Channel 算法：" & vbCrLf & vbCrLf & _
    "  UpperBand: UPC = Max(X1,X2,...,Xn)" & vbCrLf & _
    "  LowerBand: LPC = Min(X1,X2,...,Xn)" & vbCrLf & _
    "  其中 n 為往前參考的個數, Xn 為往前第 n 個收盤價。" & vbCrLf & vbCrLf & _
    "  細節請參考 ""個人功能表"" 裡的 ""價格通道指標"""

    ''' <summary>
    ''' Field initializers run in declaration order, so RSV_des must stay above KDJ_des, which
    ''' concatenates it; declared below, it would still be Nothing at that point and KDJ_des would
    ''' silently lose the RSV part, since &amp; treats Nothing as empty text.
    ''' </summary>
    Public RSV_des As String = "  RSV(n) = (C-Ln)/(Hn-Ln) * 100, 其中" & _
    vbCrLf & vbCrLf & "  C 為目前價格；Ln 為前 n 個價格中最低價；" & _
    "Hn 為前 n 個價格中最高價。" & vbCrLf & _
    "  RSV值在 0~100 間波動。n 通常取 9。" & vbCrLf
    ''' <summary>
    ''' Composed of a header, the whole RSV_des text and the K, D and J formulas; only the "KDJ"
    ''' title shows it.
    ''' </summary>
    Public KDJ_des As String = "※KDJ 隨機指標：" & vbCrLf & _
    vbCrLf & RSV_des & "  計算 K and D, 如下" & vbCrLf & vbCrLf & _
    "  K(n) = (s-1)/s*K(n-1) + 1/s*RSV(n)" & vbCrLf & _
    "  D(n) = (s-1)/s*D(n-1) + 1/s*K(n)" & vbCrLf & _
    "  s 為平滑係數，通常設 3。若無前一日 K 或 D，則可用 50 代替。" & vbCrLf & vbCrLf & _
    "  J = a*D-b*K, 其中 a 通常設 3、b 通常設 2。" & vbCrLf & vbCrLf & _
    "  J 可反映 K 和 D 的乖離程度，從而領先 KD 值顯示頭部或底部，J 的值域可超過 100 或低於 0。" & vbCrLf & vbCrLf & _
    "  細節請參考 http://wiki.mbalib.com/wiki/%E9%9A%8F%E6%9C%BA%E6%8C%87%E6%A0%87 以及" & vbCrLf & _
    "  http://www.moneydj.com/KMDJ/Wiki/wikiViewer.aspx?keyid=76a316b6-c78e-4846-8cb3-89420e3ab819"

    ''' <summary>
    ''' Shown in HelpLabel1 for "RSI", while RSIMP_des goes to the second label at the same time.
    ''' </summary>
    Public RSI_des As String = "※簡易平均式 RSI 算法：" & vbCrLf & vbCrLf & _
    "  RSI = (1 / (1 + RS)) * 100" & vbCrLf & _
    "  RS = DN / UP" & vbCrLf & _
    "  其中 UP 為最近 n 日內所有上漲值的平均值，即 n 日內上漲日漲幅總和除以 n。" & vbCrLf & _
    "  DN 為最近 n 日內所有下跌值的平均值，即 n 日內下跌日跌幅總和除以 n。"
    Public RSIMP_des As String = "※修正平均式 MRSI 算法：" & vbCrLf & _
    "  將 UP 與 DN 值改以修正(modified)平均的方式來計算，以使 RSI 的走勢更為平滑。" & vbCrLf & vbCrLf & _
    "  細節請參考 http://www.moneydj.com/kmdj/Wiki/wikiViewer.aspx?keyid=f2aa7c2e-f6b5-447f-b5b7-d77572aa4724" & vbCrLf & vbCrLf & _
    "※反相RSI (PRSI) 算式：" & vbCrLf & vbCrLf & _
    "  RSI = (1 / (1 + RS)) * 100" & vbCrLf & _
    "  PRSI = 100 - RSI"

    ''' <summary>
    ''' Shared prefix of BB_des and PB_des, so it must be declared before both of them for the same
    ''' initialization-order reason as RSV_des.
    ''' </summary>
    Public STD_des As String = "  MA = (X1+...+Xn)/n" & vbCrLf & _
    "  STD = square_root of ([(X1-MA)^2 + (X2-MA)^2 +...+ (Xn-MA)^2]/n)" & vbCrLf & _
    "  其中 MA 為 n 個價格的平均數, Xn 為往前第 n 個價格, STD 為標準差。" & vbCrLf & vbCrLf
    Public BB_des As String = "※Bollinger Band 算法：" & vbCrLf & vbCrLf & _
    STD_des & "  UpperBand: UBB = MA + a * STD" & vbCrLf & _
    "  MiddleBand: MBB = MA" & vbCrLf & _
    "  LowerBand: LBB = MA - a * STD" & vbCrLf & _
    "  其中 a 為計算 Upper/LowerBand 所採取的標準差倍數。" & vbCrLf & vbCrLf & _
    "  細節請參考 http://www.bollingerbands.com/services/bb/"
    ''' <summary>
    ''' Repeats the Bollinger text and appends the %B formula; selected by the title "%B", not "BB".
    ''' </summary>
    Public PB_des As String = "※ %B (布林極限值) 算法：" & vbCrLf & vbCrLf & _
    STD_des & "  UpperBand: UBB = MA + a * STD" & vbCrLf & _
    "  MiddleBand: MBB = MA" & vbCrLf & _
    "  LowerBand: LBB = MA - a * STD" & vbCrLf & _
    "  其中 a 為計算 Upper/LowerBand 所採取的標準差倍數。" & vbCrLf & vbCrLf & _
    "  細節請參考 http://www.bollingerbands.com/services/bb/" & vbCrLf & vbCrLf & _
    "  %Bt = (Xt - LBB) / (UBB - LBB)" & vbCrLf & vbCrLf & _
    "  細節請參考 http://finnotes.example/blog/post/63500578-投資理財筆記-股票技術分析(八)%3A-如何利用exce" & vbCrLf

    Public MACD_des As String = "※MACD (Moving Average Convergence / Divergence) 算法：" & vbCrLf & vbCrLf & _
    "  由一快及一慢指數移動平均（EMA）之間的差計算出來," & vbCrLf & _
    "  快指短時期的EMA, 而慢指長時期的EMA, 如下" & vbCrLf & vbCrLf & _
    "  MACD = EMA[n1] - EMA[n2], n1/n2 常用值為 12/26" & vbCrLf & vbCrLf & _
    "  另外, Signal = MACD 的 EMA[n3], n3 常用值為 9" & vbCrLf & vbCrLf & _
    "  可得柱形圖 = MACD - Signal" & vbCrLf & vbCrLf & _
    "  細節請參考 http://zh.wikipedia.org/wiki/MACD"

    Public SAR_des As String = "※SAR (Parabolic SAR - Stop and Reverse, 停損點轉向指標) 算法：" & vbCrLf & vbCrLf & _
    "  SARt = SARt-1 + AF * ( EP - SARt-1)" & vbCrLf & vbCrLf & _
    "  其中 AF 為加速因子(通常設為 0.02)，EP為波段極值" & vbCrLf & _
    "  在上漲波段，如當前最高價大於 EP 時 (或下跌波段，最低價小於 EP)，AF 多加 0.02，最大值等於設定的 AFMax。" & vbCrLf & _
    "  反轉條件：SAR 與當天價格發生交會，即下跌波段時 SAR < High，上漲波段時 SAR > Low, High/Low 為當日最高/最低值" & vbCrLf & vbCrLf & _
    "  SAR 的應用: 無論是上漲或下跌段, SAR 會一直追趕極值, 當極值被超越時, 則為反轉訊號" & vbCrLf & vbCrLf & _
    "  細節請參考 http://fund.standardchartered.com.tw/z/glossary/glexp_5173.djhtm"

    Public WR_des As String = "※威廉指標 Williams %R 算法：" & vbCrLf & vbCrLf & _
    "  W%R = 100 * (C - Hn) / (Hn - Ln)" & vbCrLf & vbCrLf & _
    "  n 是交易者所定的時間窗口，如常用為１４天" & vbCrLf & _
    "  Hn 是在選定的時間窗口的最高價（如１４天的最高價）" & vbCrLf & _
    "  Ln 是在選定的時間窗口的最低價（如１４天的最低價）" & vbCrLf & _
    "  C 是最新的收市價" & vbCrLf & vbCrLf & _
    "  細節請參考 http://zh.wikipedia.org/wiki/威廉指標"

    ''' <summary>
    ''' SMA_des, WMA_des and EMA_des are only pieces of MA_des and must stay declared above it.
    ''' </summary>
    Public SMA_des As String = "  SMA (Simple Moving Average, 簡單移動平均): " & vbCrLf & _
    "  採用前 n 個數值做算術平均，算法如下" & vbCrLf & _
    "  SMA = (X1+X2+...+Xn)/n, 其中 Xn 為前面第 n 個數值" & vbCrLf & vbCrLf
    Public WMA_des As String = "  WMA (Weighted Moving Average, 加權移動平均): " & vbCrLf & _
    "  計算平均值時將個別數據乘以不同權重, 算法如下" & vbCrLf & _
    "  WMA = (X1*n + X2*(n-1) + X3*(n-2) + ... + Xn)/(n + (n-1) + (n-2) + ... + 1)" & vbCrLf & vbCrLf
    Public EMA_des As String = "  EMA (Exponential Moving Average, 指數移動平均): " & vbCrLf & _
    "  以指數式遞減加權的移動平均, 加權的程度以常數α決定, 算法如下" & vbCrLf & _
    "  α=2/(n+1), 而 EMA = α*(X1 + (1-α)*X2 + (1-α)^2*X3 + ...) 為一無窮級數," & vbCrLf & _
    "  取 3.45*(n+1) 項可包含 99.9% 的加權" & vbCrLf & vbCrLf
    ''' <summary>
    ''' One text serves both "均線" and "量均線" in setmsgstr.
    ''' </summary>
    Public MA_des As String = "※開盤/最高/最低/收盤：" & vbCrLf & vbCrLf & _
    "  選擇以 K 棒的開/高/低/收其中的一個價格來做移動平均的計算。" & vbCrLf & vbCrLf & _
    "※SMA/WMA/EMA：" & vbCrLf & _
    SMA_des & WMA_des & EMA_des & _
    "  細節請參考 http://zh.wikipedia.org/wiki/移動平均"

    Public BBI_des As String = "※BBI (多空指標)：" & vbCrLf & vbCrLf & _
    "  Mn：MA(C,n), n 個收盤價的平均數。" & vbCrLf & _
    "  BS：(MA(C,n1)+MA(C,n2)+MA(C,n3)+MA(C,n4))/4, n1~n4 預設為 3, 6, 12, 24 " & vbCrLf & vbCrLf & _
    "  細節請參考 " & vbCrLf & _
    "  (1) http://wiki.mbalib.com/zh-tw/多空指數" & vbCrLf & _
    "  (2) http://tw.knowledge.yahoo.com/question/question?qid=1512060602605"

    Public CCI_des As String = "※CCI (Commodity Channel Index, 商品通道指標)：" & vbCrLf & vbCrLf & _
    "  TPt：(最高價t + 最低價t + 收盤價t) / 3" & vbCrLf & _
    "  MAt ＝(TPt + TPt-1 +...+ TPt-n+1)／ｎ" & vbCrLf & _
    "  MDt ＝(|MAt－TPt|＋|MAt-1－TPt-1|＋...＋|MAt-n+1－TPt-n+1|)／ｎ, n 預設為 12" & vbCrLf & vbCrLf & _
    "  CCIt ＝ (TPt－MAt)／(a * MDt), a 預設為 0.015" & vbCrLf & vbCrLf & _
    "  細節請參考 " & vbCrLf & _
    "  http://www.moneydj.com/kmdj/wiki/wikiviewer.aspx?keyid=fd7eccee-7318-472b-8daf-fa828e763cb2"


    Public FI_des As String = "※FI (Force Index, 勁道指標)：" & vbCrLf & vbCrLf & _
    "  FI[n]：成交量[n] * (收盤價[n] - 收盤價[n-1])" & vbCrLf & _
    "  EMA[n] ＝EMA(FI, n, lens)" & vbCrLf & _
    "  EMA: 指數移動平均, lens 預設為 2" & vbCrLf & vbCrLf & _
    "  細節請參考 " & vbCrLf & _
    "  http://wiki.mbalib.com/zh-tw/劲道指数#"

    ''' <summary>
    ''' Covers PVI and NVI together; setmsgstr assigns this same field for both titles.
    ''' </summary>
    Public PVI_des As String = "※PVI (Positive Volume Index , 正量指標)：" & vbCrLf & vbCrLf & _
    "  假如 今日成交量「大於」昨日成交量， " & vbCrLf & vbCrLf & _
    "  則     今日PVI = 昨日PVI + [(今日收盤價 - 昨日收盤價)/昨日收盤價] * 昨日PVI " & vbCrLf & vbCrLf & _
    "  否則  今日PVI = 昨日PVI" & vbCrLf & vbCrLf & _
    "  PVI 初始值: 預設為 100" & vbCrLf & vbCrLf & _
    "  Mean = MA(PVI, lens), PVI 的算術移動平均, lens 預設為 72" & vbCrLf & vbCrLf & _
    "※NVI (Negative Volume Index , 負量指標)：" & vbCrLf & vbCrLf & _
    "  判斷式為 '假如 今日成交量「小於」昨日成交量'，其餘皆和 PVI 相同。 " & vbCrLf & vbCrLf & _
    "  細節請參考 " & vbCrLf & _
    "  http://wiki.mbalib.com/zh-tw/劲道指数#"

    Public DMI_des As String = "※DMI (Directional Movement Index, 趨向指標 或 動向指數)：" & vbCrLf & vbCrLf & _
    "  DMI 計算繁複, 詳細過程可參考下述 url, n 值通常取 14" & vbCrLf & vbCrLf & _
    "  +DIt = +ADMt / ATRt" & vbCrLf & _
    "  -DIt = -ADMt / ATRt" & vbCrLf & _
    "  DXt = | +ADMt －-ADMt | / (+ADMt + -ADMt) * 100" & vbCrLf & _
    "  ADXt = ADXt-1 + (DXt －ADXt-1) / n。 " & vbCrLf & vbCrLf & _
    "  DMI 代表盤勢上升或下降階段股價追高或殺低的幅度, 是多空力道強度的表徵:" & vbCrLf & vbCrLf & _
    " +DI 為股價上揚指標, 其值越來越大表示多頭行情啟動. 反之 -DI 為下挫指標, 其值越來越大表示空頭取得優勢. 當兩者彼此相互穿越時, 行情即將逆轉, 由下往上一方逐漸取得優勢, 買賣訊號也由此浮現. " & vbCrLf & vbCrLf & _
    " ADX 代表多空力道增強的幅度, 當 +DI 與 -DI 兩者穿越時, 若 ADX 也逐漸增強, 代表新的趨勢正在形成." & vbCrLf & vbCrLf & _
    " 當 ADX 呈現高檔盤旋, 表示超買或超賣階段, 行情可能隨時逆轉, 應留意 ADX 反轉向下的變盤訊號." & vbCrLf & vbCrLf & _
    " 當 ±DI 接近且相互糾纏時, ADX 通常會處於低檔盤旋, 代表處於盤整階段, 投資人應靜待新一波行情啟動訊號." & vbCrLf & vbCrLf & _
    " 細節請參考 " & vbCrLf & _
    "  http://finnotes.example/blog/post/143507026-投資理財筆記-股票技術分析%28二十二%29%3A-%E2%80%9C%E8%B6%A8%E5%90%91, 以及" & vbCrLf & _
    "  http://www.moneydj.com/KMDJ/Wiki/wikiViewer.aspx?keyid=e1141d5c-ba75-4217-8f70-c96ed11c5c57" & vbCrLf

    Public TB_des As String = "※TB (True Band, 真實區間通道)：" & vbCrLf & vbCrLf & _
    "  振幅[t] = 最高價[t] - 最低價[t]" & vbCrLf & _
    "  A[t] = ABS(收盤價[t-1] - 最高價[t])" & vbCrLf & _
    "  B[t] = ABS(收盤價[t-1] - 最低價[t])" & vbCrLf & _
    "  TB[t] = MAX(振幅[t], A[t], B[t])" & vbCrLf & _
    "  TB'[t] = MAX(TB[t], P2), 求過往數值中最大值, P2 預設為 5" & vbCrLf & vbCrLf & _
    "  EMA[t] = 2 / (1 + P1) * (收盤價[t] - EMA[t-1]) + EMA[t-1], 其中 P1 預設為 18" & vbCrLf & _
    "  UL[t] = EMA[t] + TB'[t]" & vbCrLf & _
    "  UUL[t] = EMA[t] + 2 * TB'[t]" & vbCrLf & _
    "  DL[t] = EMA[t] - TB'[t]" & vbCrLf & _
    "  DDL[t] = EMA[t] - 2 * TB'[t]" & vbCrLf

    ''' <summary>
    ''' One array per kind of control that insertCtrl creates, each starting empty and grown by one
    ''' per created control; iPFClosed walks these arrays to dispose the controls.
    ''' </summary>
    Dim tbox(-1) As TextBox, cbox(-1) As ComboBox, btn(-1) As Button, msp(-1) As MenuStrip, chx(-1) As CheckBox
    ''' <summary>
    ''' Every control from insertCtrl in call order, one slot per call, so the caller can map an
    ''' index back to the parameter it inserted.
    ''' </summary>
    Public objArray(-1) As Object

    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()
        ' Putting HelpLabel2 straight on the form makes its parent a Form, which insertCtrl checks
        ' later to move it into the TLP2 panel only once.
        Me.Controls.Add(HelpLabel2)
        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。

        AddHandler Me.FormClosed, AddressOf iPFClosed
    End Sub

    ''' <summary>
    ''' Hides the form, then releases what this class built at run time; designer controls are left
    ''' to the form itself.
    ''' </summary>
    Private Sub iPFClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Me.Visible = False
        PC_des = ""
        MA_des = ""
        EMA_des = ""
        WMA_des = ""
        SMA_des = ""
        WR_des = ""
        SAR_des = ""
        MACD_des = ""
        BB_des = ""
        STD_des = ""
        RSIMP_des = ""
        RSI_des = ""
        KDJ_des = ""
        RSV_des = ""
        PC_des = ""
        BBI_des = ""
        CCI_des = ""
        FI_des = ""
        Dim i As Integer
        ' UBound of an empty array is -1, so each loop runs zero times when that kind of control
        ' was never created.
        For i = 0 To UBound(tbox)
            If tbox(i) IsNot Nothing Then
                tbox(i).Dispose()
            End If
        Next i
        For i = 0 To UBound(cbox)
            If cbox(i) IsNot Nothing Then
                cbox(i).Dispose()
            End If
        Next i
        For i = 0 To UBound(btn)
            If btn(i) IsNot Nothing Then
                btn(i).Dispose()
            End If
        Next i
        For i = 0 To UBound(msp)
            If msp(i) IsNot Nothing Then
                msp(i).Dispose()
            End If
        Next i
        For i = 0 To UBound(chx)
            If chx(i) IsNot Nothing Then
                chx(i).Dispose()
            End If
        Next i
        ' objArray is emptied so no caller keeps reaching disposed controls through it.
        ReDim objArray(-1)
        ' The colour dialog exists only if a colour button was ever clicked, hence the Nothing
        ' check.
        If tcdialog IsNot Nothing Then
            tcdialog.Dispose()
        End If
    End Sub

    Public Sub setmsgstr(ByVal title As String)
        ' Titles not listed leave both labels unchanged, and matching is exact and case-sensitive.
        Select Case title
            Case "PC"
                HelpLabel1.msgstr = PC_des
            Case "KDJ"
                HelpLabel1.msgstr = KDJ_des
            Case "RSI"
                HelpLabel1.msgstr = RSI_des
                ' Only RSI uses the second label; it gets its own text, an empty caption and is
                ' made visible.
                HelpLabel2.msgstr = RSIMP_des
                HelpLabel2.Text = ""
                HelpLabel2.Visible = True
            Case "BB"
                HelpLabel1.msgstr = BB_des
            Case "%B"
                HelpLabel1.msgstr = PB_des
            Case "MACD"
                HelpLabel1.msgstr = MACD_des
            Case "SAR"
                HelpLabel1.msgstr = SAR_des
            Case "W%R"
                HelpLabel1.msgstr = WR_des
            Case "均線", "量均線"
                HelpLabel1.msgstr = MA_des
            Case "BBI"
                HelpLabel1.msgstr = BBI_des
            Case "CCI"
                HelpLabel1.msgstr = CCI_des
            Case "FI"
                HelpLabel1.msgstr = FI_des
            Case "PVI"
                HelpLabel1.msgstr = PVI_des
            ' NVI reuses PVI_des because that text explains both indexes.
            Case "NVI"
                HelpLabel1.msgstr = PVI_des
            Case "DMI"
                HelpLabel1.msgstr = DMI_des
            Case "TB"
                HelpLabel1.msgstr = TB_des
        End Select
    End Sub

    ''' <summary>
    ''' pos gives (column, row) in TLP1, with an optional third entry for the sub-row of a nested
    ''' panel; cmode chooses the control kind; vobj is its initial value; lbl must have at least two
    ''' entries for row and column headers.
    ''' </summary>
    Public Sub insertCtrl(ByRef namestr As String, ByRef pos() As Integer, _
                          ByRef cmode As Integer, ByVal lbl() As String, ByRef vobj As Object)

        ' A structure, so when pos(0) is negative and pos has two entries it stays at column 0,
        ' row 0.
        Dim cpos As TableLayoutPanelCellPosition
        Dim TLP_ As TableLayoutPanel = Nothing
        If pos(0) >= 0 Then
            cpos = New TableLayoutPanelCellPosition(pos(0), pos(1))
        End If
        ' With a third entry the TLP1 cell holds a two-row panel, created by the first call for
        ' that cell and reused by later ones, and pos(2) picks row 0 or 1 inside it. Example: pos
        ' {2,3,1} puts the control in the lower half of TLP1 column 2, row 3.
        If pos.Length = 3 Then
            If TLP1.GetControlFromPosition(pos(0), pos(1)) Is Nothing Then
                TLP_ = New TableLayoutPanel
                TLP_.Margin = New Padding(0)
                TLP_.RowCount = 2
                TLP_.ColumnCount = 1
                TLP_.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
                TLP_.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
                TLP_.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
                TLP1.Controls.Add(TLP_)
                TLP1.SetCellPosition(TLP_, New TableLayoutPanelCellPosition(pos(0), pos(1)))
                TLP_.Dock = DockStyle.Fill
                TLP_.AutoSize = False
            Else
                TLP_ = TLP1.GetControlFromPosition(pos(0), pos(1))
            End If
            cpos = New TableLayoutPanelCellPosition(0, pos(2))
        Else
            ' Without a sub-row the control goes straight into TLP1 at cpos.
            TLP_ = TLP1
        End If
        Dim i As Integer
        ' Grows objArray by one before the control kind is checked, so a cmode outside 0 to 5
        ' still takes a slot, left as Nothing.
        ReDim Preserve objArray(objArray.Length)
        If cmode = 0 Then
            ReDim Preserve tbox(tbox.Length)
            tbox(UBound(tbox)) = New TextBox
            tbox(UBound(tbox)).Name = namestr
            TLP_.Controls.Add(tbox(UBound(tbox)))
            tbox(UBound(tbox)).Dock = DockStyle.Fill
            TLP_.SetCellPosition(tbox(UBound(tbox)), cpos)
            ' vobj is assigned as text, so a number passed in shows as its string form.
            tbox(UBound(tbox)).Text = vobj
            objArray(UBound(objArray)) = tbox(UBound(tbox))
        ElseIf cmode = 1 Then
            ' cmode 1 is a price-field picker; vobj is an index 0 to 3 into these four labels, and
            ' the shown text is the label itself.
            Dim lbu() As String = {"開", "高", "低", "收"}
            ReDim Preserve cbox(cbox.Length)
            cbox(UBound(cbox)) = New ComboBox
            cbox(UBound(cbox)).Name = namestr
            For i = 0 To 3
                cbox(UBound(cbox)).Items.Add(lbu(i))
            Next i
            TLP_.Controls.Add(cbox(UBound(cbox)))
            cbox(UBound(cbox)).Dock = DockStyle.Fill
            TLP_.SetCellPosition(cbox(UBound(cbox)), cpos)
            cbox(UBound(cbox)).Text = lbu(vobj)
            objArray(UBound(objArray)) = cbox(UBound(cbox))
        ElseIf cmode = 5 Then
            ' cmode 5 picks the moving-average type, with vobj an index 0 to 2, so 2 shows "EMA".
            Dim lbu() As String = {"SMA", "WMA", "EMA"}
            ReDim Preserve cbox(cbox.Length)
            cbox(UBound(cbox)) = New ComboBox
            cbox(UBound(cbox)).Name = namestr
            For i = 0 To UBound(lbu)
                cbox(UBound(cbox)).Items.Add(lbu(i))
            Next i
            TLP_.Controls.Add(cbox(UBound(cbox)))
            cbox(UBound(cbox)).Dock = DockStyle.Fill
            TLP_.SetCellPosition(cbox(UBound(cbox)), cpos)
            cbox(UBound(cbox)).Text = lbu(vobj)
            objArray(UBound(objArray)) = cbox(UBound(cbox))
        ElseIf cmode = 2 Then
            ' cmode 2 is a colour swatch: no caption, background from vobj, and a click opens the
            ' shared colour dialog.
            ReDim Preserve btn(btn.Length)
            btn(UBound(btn)) = New Button
            btn(UBound(btn)).Name = namestr
            btn(UBound(btn)).Text = ""
            btn(UBound(btn)).Size = New Size(20, 20)
            btn(UBound(btn)).Margin = New Padding(1)
            TLP_.Controls.Add(btn(UBound(btn)))
            TLP_.SetCellPosition(btn(UBound(btn)), cpos)
            btn(UBound(btn)).Dock = DockStyle.Fill
            btn(UBound(btn)).BackColor = vobj
            AddHandler btn(UBound(btn)).Click, AddressOf btn_Click
            objArray(UBound(objArray)) = btn(UBound(btn))
        ElseIf cmode = 3 Then
            ' vobj for cmode 3 is a "|"-separated string: field 0 is a style digit plus an
            ' optional custom symbol, field 1 the line width, fields 2 to 4 flags. Example:
            ' "5*|2|1|0|1" checks the custom-symbol style with symbol "*", width 2, hidden checked
            ' (top caption becomes "隱藏"), value display off, and offset display on if the name
            ' contains "ma".
            Dim rslt() As String = Split(vobj, "|")
            ReDim Preserve msp(msp.Length)
            msp(UBound(msp)) = New MenuStrip
            msp(UBound(msp)).Font = New Font("微軟正黑體", 9)
            msp(UBound(msp)).Name = namestr
            ' The caption counts from 0 with the msp array, so the first menu strip is "Style0".
            msp(UBound(msp)).Text = "Style" & UBound(msp)
            Dim tsmi As New ToolStripMenuItem
            Dim lbu() As String = {"實線 ──", "虛線 ----", "點線 ......", _
                                   "虛點線 -.-.-.", "虛點點線 -..-..", "自訂符號"}
            ' Item 0 holds the six line styles, item 1 the width box, and items 2 to 4 are check
            ' items driven by rslt(2) to rslt(4).
            Dim c() As String = {"線條外觀", "線條寬度", "隱藏", "數值顯示", "扣抵顯示"}
            Dim j As Integer
            tsmi.Text = "style"
            For i = 0 To UBound(c)
                Dim tsmi2 As New ToolStripMenuItem
                If i = 0 Then
                    For j = 0 To UBound(lbu)
                        tsmi2.DropDownItems.Add(lbu(j))
                        CType(tsmi2.DropDownItems(j), ToolStripMenuItem).CheckOnClick = True
                        AddHandler CType(tsmi2.DropDownItems(j), ToolStripMenuItem).Click, AddressOf tsmi_Click
                        ' The first character of field 0 selects which style starts checked;
                        ' tsmi_Click later keeps exactly one checked.
                        If j = Val(rslt(0)(0)) Then
                            CType(tsmi2.DropDownItems(j), ToolStripMenuItem).Checked = True
                        End If
                        ' Only the last style, the custom symbol, gets a one-character text box
                        ' submenu, and it is filled from the second character of field 0 only when
                        ' that style is the selected one.
                        If j = UBound(lbu) Then
                            Dim TSMItem As New ToolStripTextBox
                            TSMItem.MaxLength = 1
                            CType(tsmi2.DropDownItems(tsmi2.DropDownItems.Count - 1), ToolStripMenuItem).DropDownItems.Add(TSMItem)
                            If j = Val(rslt(0)(0)) Then
                                TSMItem.Text = rslt(0)(1)
                            End If
                        End If
                    Next j
                ElseIf i = 1 Then
                    ' Width box limited to one character and corrected by TB_KeyUp, so the width
                    ' stays a digit from 1 to 9.
                    Dim TSMItem As New ToolStripTextBox
                    TSMItem.MaxLength = 1
                    AddHandler TSMItem.KeyUp, AddressOf TB_KeyUp
                    tsmi2.DropDownItems.Add(TSMItem)
                    TSMItem.Text = rslt(1)
                Else
                    ' The last flag item is added only when the control name contains lowercase
                    ' "ma"; otherwise the loop skips it and rslt(4) is never read.
                    If i = UBound(c) Then
                        If namestr.Contains("ma") = False Then
                            Continue For
                        End If
                    End If
                    tsmi2.CheckOnClick = True
                    ' The string converts to Boolean late-bound, so both "1"/"0" and
                    ' "True"/"False" work.
                    tsmi2.Checked = rslt(i)
                    If i = 2 And rslt(2) = "1" Then
                        tsmi.Text = "隱藏"
                    End If
                End If
                tsmi2.Text = c(i)
                tsmi.DropDownItems.Add(tsmi2)
            Next i
            msp(UBound(msp)).Items.Add(tsmi)
            TLP_.Controls.Add(msp(UBound(msp)))
            msp(UBound(msp)).Dock = DockStyle.Fill
            TLP_.SetCellPosition(msp(UBound(msp)), cpos)
            objArray(UBound(objArray)) = msp(UBound(msp))
        ElseIf cmode = 4 Then
            ' cmode 4 is a check box captioned with its own name and checked from vobj.
            ReDim Preserve chx(chx.Length)
            chx(UBound(chx)) = New CheckBox
            chx(UBound(chx)).Name = namestr
            chx(UBound(chx)).Text = namestr
            chx(UBound(chx)).Dock = DockStyle.Fill
            ' A negative pos(0) places the check box in the panel at TLP2 cell (0,0), created on
            ' first use; -1 and -2 only choose the column layout.
            If pos(0) < 0 Then
                Dim TLP As TableLayoutPanel = TLP2.GetControlFromPosition(0, 0)
                If TLP Is Nothing Then
                    TLP = New TableLayoutPanel
                    TLP.Margin = New Padding(0)
                    TLP2.Controls.Add(TLP)
                    TLP2.SetCellPosition(TLP, New TableLayoutPanelCellPosition(0, 0))
                End If
                ' Two more rows and the column styles are added on every such call, so these
                ' styles build up with each check box placed here.
                TLP.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
                TLP.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
                TLP.Controls.Add(chx(UBound(chx)))
                If pos(0) = -1 Then
                    TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 15))
                    TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 60))
                    TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 10))
                    TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 15))
                    Dim lbl2 As Label = HelpLabel2
                    ' HelpLabel2 is moved into column 0 only while its parent is still the form;
                    ' later calls find it inside the panel and leave it there.
                    If TypeOf Me.HelpLabel2.Parent Is Form Then
                        TLP.Controls.Add(lbl2)
                        TLP.SetCellPosition(lbl2, New TableLayoutPanelCellPosition(0, pos(1)))
                        lbl2.Dock = DockStyle.Fill
                        lbl2.Margin = New Padding(0)
                    End If
                ElseIf pos(0) = -2 Then
                    TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 15))
                    TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 70))
                    TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 15))
                End If
                ' Check boxes placed in TLP2 always sit in column 1, in row pos(1) of the panel.
                TLP.SetCellPosition(chx(UBound(chx)), New TableLayoutPanelCellPosition(1, pos(1)))
            Else
                TLP_.Controls.Add(chx(UBound(chx)))
                TLP_.SetCellPosition(chx(UBound(chx)), cpos)
            End If
            chx(UBound(chx)).Checked = vobj
            objArray(UBound(objArray)) = chx(UBound(chx))
        End If
        'insert label
        For i = 0 To 1
            ' lbl(0) becomes a row header in TLP1 column 0 at row pos(1), and lbl(1) a column
            ' header in row 0 at column pos(0); a Nothing entry adds no label.
            If lbl(i) IsNot Nothing Then
                Dim lbl_ As New Label
                lbl_.Text = lbl(i)
                lbl_.TextAlign = ContentAlignment.MiddleCenter
                lbl_.Margin = New Padding(0)
                TLP1.Controls.Add(lbl_)
                lbl_.Dock = DockStyle.Fill
                If i = 0 Then
                    TLP1.SetCellPosition(lbl_, New TableLayoutPanelCellPosition(0, pos(1)))
                Else
                    TLP1.SetCellPosition(lbl_, New TableLayoutPanelCellPosition(pos(0), 0))
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Keeps the one-character width box at a positive digit after each key press.
    ''' </summary>
    Private Sub TB_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim tsmi As ToolStripTextBox = sender
        ' OrElse makes IsNumeric run first, so the numeric comparison with 0 is never tried on
        ' non-numeric text; both cases reset the value to 1.
        If Not IsNumeric(tsmi.Text) OrElse tsmi.Text = 0 Then
            tsmi.Text = 1
        End If
    End Sub

    ''' <summary>
    ''' Created on the first colour-button click, reused for all buttons, and disposed in iPFClosed.
    ''' </summary>
    Dim tcdialog As ColorDialog

    Private Sub btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If tcdialog Is Nothing Then
            tcdialog = New ColorDialog
        End If
        ' sender is used late-bound, so this handler works with any control that has a BackColor,
        ' and the dialog opens on the button's current colour.
        tcdialog.Color = sender.backcolor
        ' Cancel keeps the old colour; any other result applies the chosen one.
        If tcdialog.ShowDialog() <> DialogResult.Cancel Then
            sender.BackColor = tcdialog.Color
        End If
    End Sub
    ''' <summary>
    ''' Makes the line-style items act like radio buttons: every sibling in the same dropdown is
    ''' unchecked, then the clicked one is checked, so whatever CheckOnClick did, exactly one style
    ''' ends up checked.
    ''' </summary>
    Private Sub tsmi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tsmi As ToolStripMenuItem = sender, par As ToolStrip = tsmi.GetCurrentParent()
        ' Each sibling is cast to ToolStripMenuItem, which holds because this dropdown contains
        ' only the six style items built in insertCtrl.
        For i = 0 To par.Items.Count - 1
            CType(par.Items(i), ToolStripMenuItem).Checked = False
        Next i
        tsmi.Checked = True
    End Sub
End Class
