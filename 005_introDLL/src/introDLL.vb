' Holds the help texts for an intro mode and places a two-label help panel near a given point. The
' tsa array keeps one longer text per screen area, with slot 0 empty until settsa0 fills it, and
' tsa2 holds short prompts pointing the user to the next area. A caller passes chosen texts, an
' anchor point and bounds to setintroPanel, which fills the labels, sizes the panel to fit and
' keeps it inside the bounds.
Imports System.Drawing
Imports System.Windows.Forms

Public Module introDLL

    ''' <summary>
    ''' Six entries: index 0 starts empty and is replaced by settsa0, while indices 1 to 5 are
    ''' fixed. Each fixed entry ends with a note on ending or restarting the intro, and vbCrLf
    ''' breaks keep every item on its own row in the label.
    ''' </summary>
    Public tsa() As String = {"", _
                              "依據所選模式為當沖或波段，再選擇練習的日期或形態：" & vbCrLf & vbCrLf & _
                              "1. 隨機選擇某日期, 或" & vbCrLf & vbCrLf & _
                              "2. 依據日期選定某日/某月, 或" & vbCrLf & vbCrLf & _
                              "3. 依據高低差大小隨機選擇某日/某月, 或" & vbCrLf & vbCrLf & _
                              "4. 依據某種盤型 (上漲/下跌/盤整/殺多/嘎空) 隨機選擇某日/某月, 或 " & vbCrLf & vbCrLf & _
                              "5. 隨機選擇某個結算日 (當沖模式才有), 或 " & vbCrLf & vbCrLf & _
                              "6. 選擇 今日/本月 即時模式 (與期交所 08:45 同步開盤)，如為本月，則留倉單可持續做單到結算日，當天收盤後自動結算。" & vbCrLf & vbCrLf & vbCrLf & _
                              "※點此視窗可結束簡介模式，在中間 K 線區按滑鼠右鍵可再次啟動" & vbCrLf, _
                              "選完練習的方式後，可在此按鈕開始練習或執行不同的控制：" & vbCrLf & vbCrLf & _
                              "1. 載入資料：開始練習" & vbCrLf & vbCrLf & _
                              "2. 重新載入：依據左方的選擇，重新載入" & vbCrLf & vbCrLf & _
                              "3. 開始/繼續：等同 Play 鍵" & vbCrLf & vbCrLf & _
                              "4. 暫停：等同 Pause 鍵" & vbCrLf & vbCrLf & _
                              "5. 跳至某時間 (以 時分秒[hhmmss] 6 位數字表示)：等同快轉或回轉到某一定點" & vbCrLf & vbCrLf & _
                              "6. 結束並顯示：結束練習並顯示當日完整 K 線圖" & vbCrLf & vbCrLf & _
                              "7. 顯示或隱藏買賣點位：當有交易時，顯示買賣點位，並以不同符號表示買/賣/停損/停利點位" & vbCrLf & vbCrLf & _
                              "8. 儲存此次練習成果：當有交易時，按此鍵儲存交易記錄，之後可在 ""其他功能"" 區的 ""學習歷程"" 中重現" & vbCrLf & vbCrLf & _
                              "9. 快速下單：表列式下單，非常適合當沖練習" & vbCrLf & vbCrLf & _
                              "10. 買賣現況與報酬分析：包含未成交委託、已成交委託、未平倉、報酬分析功能" & vbCrLf & vbCrLf & _
                              "11. 分時交易明細表：顯示每筆成交明細" & vbCrLf & vbCrLf & _
                              "12. 速度控制 (＋/－ )：增加/減少一倍, 最高到 300 倍, 最低為 1 表示正常速度" & vbCrLf & vbCrLf & _
                              "※點此視窗可結束簡介模式，在中間 K 線區按滑鼠右鍵可再次啟動" & vbCrLf, _
                              "此區包含許多輔助學習的功能：" & vbCrLf & vbCrLf & _
                              "1. 登入/登出" & vbCrLf & vbCrLf & _
                              "2. 顯示模式切換：將功能表切換為菜單或攤開模式 (攤開模式的按鈕可在 ""參數設定"" 裡選定為文字或圖形)" & vbCrLf & vbCrLf & _
                              "3. 學習歷程：以折線圖呈現學習過程的損益變化, 透過篩選及分析, 可輕易找出使用者擅長及不擅長的盤勢, " & vbCrLf & _
                              "　　　　亦可反覆回顧所有練習, 在 K 線圖上重現所有買賣點位及損益資料。" & vbCrLf & vbCrLf & _
                              "4. 參數設定：手續費 / 停損利條件 / 買賣鍵 / 縮放鍵 / 均線 / 功能按鈕 / 字型、顏色等等各種界面設定。" & vbCrLf & vbCrLf & _
                              "5. 歷史資料分析：包含歷史資料統計分析、形態搜尋分析" & vbCrLf & _
                              "　　　　》歷史資料統計分析以日或月為單位，提供各種條件來作統計分析整理。" & vbCrLf & _
                              "　　　　　除了可針對開收盤差值、振幅大小做機率統計，也可統計上漲/下跌/殺多/嘎空/盤整等不同盤型的發生機率；" & vbCrLf & _
                              "　　　　　範例１：以 ""日"" 為單位，計算單日漲跌大於 200 的機率；" & vbCrLf & _
                              "　　　　　範例２：以 ""月"" 為單位，計算所有月份裡，先下跌後嘎空的機率。" & vbCrLf & vbCrLf & _
                              "　　　　》形態搜尋分析可搜尋歷史資料中某種形態 (如 W、M 形)，以及即時分析形態發生的後續行情變化。" & vbCrLf & _
                              "6. 收發訊息：除了收發訊息(亦可在此寫信給系統管理員), 並可將練習成果當作附件傳送給其他使用者以便做討論與分享, " & vbCrLf & _
                              "　　　　　　點選附件可秀出線圖, 並可在線圖上加入註解，在來回的討論中，持續將意見透過註解累加在線圖上。" & vbCrLf & vbCrLf & _
                              "7. 使用者意見回饋：連結至討論區" & vbCrLf & vbCrLf & _
                              "8. 問題回報：回報任何問題至伺服器" & vbCrLf & vbCrLf & _
                              "9. 個人專屬功能：使用者可在此使用個人專有功能 (其他人無法看到也無法使用)。也可提交新需求或分享功能給其他使用者。" & vbCrLf & vbCrLf & vbCrLf & _
                              "※點此視窗可結束簡介模式，在中間 K 線區按滑鼠右鍵可再次啟動" & vbCrLf, _
                              "1. 上方 ""買賣點位"" 區：" & vbCrLf & vbCrLf & _
                              "　　點任一筆會在 K 線圖上顯示點位，點選 ""顯示全部"" 則會顯示所有點位。" & vbCrLf & _
                              "　　當 ""顯示全部"" 時，在 K 線圖上移動至不同點位時，此處的點位亦會隨著移動。" & vbCrLf & vbCrLf & _
                              "2. 中間 ""當日資訊及買賣現狀"" 區：" & vbCrLf & vbCrLf & _
                              "　　開 / 高 / 低 / 收 價位、成交量、漲跌點數、震幅 (高低差) " & vbCrLf & _
                              "　　成交口數、實現損益、未平倉口數及其未實現損益" & vbCrLf & vbCrLf & _
                              "3. 下方 ""買賣按鈕、及鍵盤下單"" 區：" & vbCrLf & vbCrLf & _
                              "　　買賣按鈕：使用滑鼠點選做買/賣動作，下方 ""市價"" 選項可供做市價或限價單" & vbCrLf & _
                              "　　鍵盤下單：可用預設的 D / F 鍵執行 買 / 賣 動作 (可在 ""參數設定"" 裡選擇其他鍵)" & vbCrLf & vbCrLf & vbCrLf & _
                              "※點此視窗可結束簡介模式，在中間 K 線區按滑鼠右鍵可再次啟動" & vbCrLf, _
                              "1. 右下方圖型與線型設定: " & vbCrLf & _
                              "　　圖型：可選擇 台指期 / 加權指數 / 台指加權價差圖 / 小台期 / 電子期 / 金融期" & vbCrLf & _
                              "　　線型：可選擇顯示 1 / 5 / 10 / 15 / 30 / 60 / 自訂分 K 線，或日 / 週 / 月 K 線" & vbCrLf & vbCrLf & _
                              "2. 買賣點位：" & vbCrLf & _
                              "　　在 K 線圖中，B 、S 各為買賣點位，▲▼則是自動停損停利的買賣單。" & vbCrLf & _
                              "　　移動至某筆會顯示其買賣資料，右方顯示表也會顯示其對應資料。" & vbCrLf & _
                              "　　在右方顯示列表點選某筆會將 K 線對此筆置中。" & vbCrLf & vbCrLf & _
                              "3. 右鍵選單 (在 K 線圖區域按右鍵)：" & vbCrLf & _
                              "　　註解：可在任何位置加入註解，並可編輯或刪除" & vbCrLf & _
                              "　　均線：設定顯示/隱藏，及其基底" & vbCrLf & _
                              "　　量：設定是否顯示量的資訊" & vbCrLf & _
                              "　　簡介模式：點選後啟動或結束簡介" & vbCrLf & vbCrLf & vbCrLf & _
                              "※按滑鼠右鍵可啟動或結束簡介模式" & vbCrLf}

    ''' <summary>
    ''' Six short prompts, each naming the screen area to visit or try next; entry 4 spans two
    ''' lines.
    ''' </summary>
    Public tsa2() As String = {"接下來請將滑鼠移到右方 ""選擇形態""", _
                               "接下來請將滑鼠移到右方 ""控制選項""。", _
                               "接下來請將滑鼠移到右方 ""其他功能""。", _
                               "接下來請將滑鼠移到中間 ""控制選項""，並點選第一個按鈕 ""載入資料""。", _
                               "接下來請自行嘗試在 ""控制選項"" 中使用不同按鈕。或在 ""其他功能"" 區點選各種功能。" & vbCrLf & _
                               "建議先使用 ""其他功能"" 區的 ""參數設定""，將畫面設定為習慣的字型/顏色/... 等等。", _
                               "接下來請將滑鼠移到右方 ""買賣點位、當日資訊、交易記錄""。"}

    ''' <summary>
    ''' Slot 0 is built at run time because it embeds ft verbatim. Calling again replaces the
    ''' earlier text, and until the first call slot 0 is only the empty string.
    ''' </summary>
    Public Sub settsa0(ByVal ft As String)
        tsa(0) = "1. 選擇要練習的期貨別：" & vbCrLf & vbCrLf & _
                 "總共有 " & ft & " 可選擇" & vbCrLf & vbCrLf & _
                 "2. 選擇練習模式：" & vbCrLf & vbCrLf & _
                 "當沖 (選擇某日) 或波段 (選擇某月，從當月結算日隔日開始，到下個結算日止)" & vbCrLf & vbCrLf & vbCrLf & _
                 "※點此視窗可結束簡介模式，在中間 K 線區按滑鼠右鍵可再次啟動" & vbCrLf
    End Sub

    ''' <summary>
    ''' Precondition: tP must contain children named tlabel0 and tlabel1, since the string indexer
    ''' of Controls yields Nothing for an unknown name and the lines below would then throw. maxw
    ''' and maxh are the right and bottom limits, in the same coordinates as eX, eY and tP.Location.
    ''' </summary>
    Public Sub setintroPanel(ByVal maxw As Integer, ByVal maxh As Integer, ByRef tP As Panel, _
                             ByVal eX As Integer, ByVal eY As Integer, _
                             ByRef ts As String, ByRef ts2 As String)

        tP.Controls("tlabel0").Text = ts
        tP.Controls("tlabel1").Text = ts2
        ' Stacks the prompt label directly below the main one. Height is read after the new text
        ' is set, so an auto-sizing first label pushes the prompt down with it.
        tP.Controls("tlabel1").Location = New Point(0, tP.Controls("tlabel0").Height)
        ' Must follow the label placement, because PreferredSize is derived from the children's
        ' bounds and must cover both texts.
        tP.Size = New Size(tP.PreferredSize.Width, tP.PreferredSize.Height)
        Dim limitW As Integer = maxw
        Dim limitH As Integer = maxh
        ' The panel starts 20 pixels right of and below the anchor point.
        Dim tx As Integer = eX + 20
        Dim ty As Integer = eY + 20
        ' Example: maxw 800, panel width 300, eX 600 gives tx 620; 620 + 300 exceeds 800, so tx
        ' becomes 500 and the right edge lands on the limit.
        If tx + tP.Width > limitW Then tx = limitW - tP.Width
        ' Checked after the right-edge clamp, so a panel wider than the limit (width 900 against
        ' 800 gives tx -100) is pinned at 10 and spills past the right edge instead of the left.
        If tx <= 0 Then tx = 10
        ' Same rule vertically: the bottom edge is pulled back to maxh, then a zero or negative
        ' result falls back to 10.
        If ty + tP.Height > limitH Then ty = limitH - tP.Height
        If ty <= 0 Then ty = 10
        tP.Location = New Point(tx, ty)

    End Sub

End Module
