' Holds the shared state of a practice-trading chart program as module fields: per-chart layouts,
' indicator defaults and names, mode enums, file names, keys and theme settings. It also provides
' helpers that forms call to fetch web pages, do hhmm and yyyymmdd arithmetic, find a bar in a
' KChart's loaded data, place price labels, pick colors, read and write practice history, and open
' or close forms. Module fields initialize in declaration order, so kcLayout and paraCnt rely on
' fields declared above them. Many helpers read or write the same globals, such as DayInfo,
' DayClosing, dTselectedInd, pracHis and kcLayout. File helpers switch the current directory with
' ChDir around relative names and restore it afterwards.
Imports TCPCliDLL
Imports System.Text
Imports miscDLL.miscFuncs

Public Module globalVars

#Region "public"

    ''' <summary>
    ''' Per-chart display settings: chart type ct, data-type index dti, font and colors, eight K and
    ''' eight volume average lines held as parallel arrays (period in kavgLB/vavgLB, color in the LC
    ''' arrays, style text in the LT arrays), and four indicator slots pairing IndicatorInd with
    ''' IndiPara. Dispose only swaps the arrays for empty ones. It does not dispose tfont, which by
    ''' default is the shared defThemeFont.
    ''' </summary>
    Public Class KC_LAYOUT : Implements IDisposable
        Public Sub Dispose() Implements System.IDisposable.Dispose
            kavgLB = New Integer() {}
            kavgLC = New Color() {}
            kavgLA = New Integer() {}
            kavgLM = New Integer() {}
            kavgLT = New String() {}
            vavgLB = New Integer() {}
            vavgLC = New Color() {}
            vavgLA = New Integer() {}
            vavgLT = New String() {}
            IndicatorInd = New globalVars.indicInd() {}
            IndiPara = New Object() {}
        End Sub
        Public index As Integer
        Public dti As Integer
        Public ct As String
        Public tfont As Font
        Public bc As Color
        Public pricePos As Integer
        Public infoPos As Integer
        Public kColorUp As Color
        Public kColorDown As Color
        Public kColorEven As Color
        Public kEmpty As Boolean
        Public vColorUp As Color
        Public vColorDown As Color
        Public vColorEven As Color
        Public vEmpty As Boolean
        Public isShowV As Boolean
        Public isShowC As Boolean
        Public kavgLB() As Integer
        Public kavgLC() As Color
        Public kavgLA() As Integer
        Public kavgLM() As Integer
        Public kavgLT() As String
        Public vavgLB() As Integer
        Public vavgLC() As Color
        Public vavgLA() As Integer
        Public vavgLT() As String
        Public IndicatorInd() As indicInd
        Public IndiPara() As Object
        Public kcWLD As Boolean
        ''' <summary>
        ''' Takes kcShowStatus values; applyToKchart2 keeps adding charts while a layout it checks
        ''' holds 1 (isHidden).
        ''' </summary>
        Public showStatus As Integer
        Public kparaPos As Integer
        Public vparaPos As Integer
        Public showMM As Boolean
        Public VoverlapK As Boolean
        Public VoKColor As Color
        Public VoKScale As Single
        Public kbarCnt As Integer
        Public tickMode As Boolean
        Public sMlastSec As Integer
        Public Vspecial As Boolean
        Public vspecialIdx As Integer
        Public HLineOnTick As Boolean
        Public HLOTColor As Color
        Public pHLSet As Integer

        ''' <summary>
        ''' p1 becomes index, p2 dti and p3 the chart type, and every other field gets a default. It
        ''' reads defThemeFont, defThemeColor, CrossColor and noteWidth, so any KC_LAYOUT built
        ''' while the module initializes must be declared after those fields.
        ''' </summary>
        Sub New(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As String)
            index = p1
            dti = p2
            ct = p3
            tfont = defThemeFont
            bc = defThemeColor
            pricePos = 1
            infoPos = 1
            kColorUp = Color.Red
            kColorDown = Color.DarkGreen
            kColorEven = Color.Black
            kEmpty = False
            vColorUp = Color.Red
            vColorDown = Color.DarkGreen
            vColorEven = Color.Black
            vEmpty = False
            isShowV = True
            isShowC = True
            ' Periods of the eight average lines. copyKCLayout copies kavgLB.Length elements of
            ' all six average arrays, so those arrays must stay equal in length (maxAvgLineCnt is
            ' 8).
            kavgLB = New Integer() {5, 10, 20, 30, 40, 60, 80, 120}
            kavgLC = New Color() {Color.FromArgb(255, 255, 128, 0),
                                  Color.FromArgb(255, 64, 213, 86),
                                  Color.FromArgb(255, 0, 0, 255),
                                  Color.Red,
                                  Color.Cyan,
                                  Color.FromArgb(255, 128, 0, 128),
                                  Color.FromArgb(255, 255, 0, 255),
                                  Color.FromArgb(255, 128, 128, 128)}
            ' New Integer(7) {} gives eight zeros, since 7 is the upper bound, which matches the
            ' eight periods above.
            kavgLA = New Integer(7) {}
            kavgLM = New Integer() {3, 3, 3, 3, 3, 3, 3, 3}
            kavgLT = New String() {"0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0"}
            vavgLB = New Integer() {5, 10, 20, 30, 40, 60, 80, 120}
            vavgLC = New Color() {Color.FromArgb(255, 255, 128, 0),
                                  Color.FromArgb(255, 64, 213, 86),
                                  Color.FromArgb(255, 0, 0, 255),
                                  Color.Red,
                                  Color.Cyan,
                                  Color.FromArgb(255, 128, 0, 128),
                                  Color.FromArgb(255, 255, 0, 255),
                                  Color.FromArgb(255, 128, 128, 128)}
            vavgLA = New Integer(7) {}
            vavgLT = New String() {"0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0", "0|1|0|0|0"}
            ' Four indicator slots, all undefined. IndiPara(3) gives four matching Nothing
            ' parameter slots, and copyKCLayout walks both arrays in step.
            IndicatorInd = New indicInd() {globalVars.indicInd.undefined, globalVars.indicInd.undefined, globalVars.indicInd.undefined, globalVars.indicInd.undefined}
            IndiPara = New Object(3) {}
            kcWLD = True
            showStatus = 0
            kparaPos = 0
            vparaPos = 0
            showMM = True
            VoverlapK = False
            ' The alpha is noteWidth, 150 of 255, so this color is partly transparent.
            VoKColor = Color.FromArgb(noteWidth, 128, 128, 0)
            VoKScale = 0.5
            kbarCnt = 0
            tickMode = False
            sMlastSec = -1
            Vspecial = False
            vspecialIdx = -1
            HLineOnTick = False
            HLOTColor = CrossColor
            pHLSet = 0
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Buy-side mode codes. Apart from buyClick and sellClick, which are both 0, buy values (1, 2
    ''' and odd numbers 5–23) never coincide with sellMode values (3 and even numbers 4–24), so a
    ''' single integer tells a buy from a sell.
    ''' </summary>
    Public Enum buyMode
        buyClick = 0
        stopLoss = 1
        stopGain = 2
        toBuy = 5
        kbBuy = 7
        evenButton = 9
        ftBuy = 11
        ftToBuy = 13
        ftTriggerBuy = 15
        sDToBuy = 17
        sDStopGain = 19
        sDStopLoss = 21
        ftShiftBuy = 23
    End Enum
    Public Enum sellMode
        sellClick = 0
        stopLoss = 3
        stopGain = 4
        toSell = 6
        kbSell = 8
        evenButton = 10
        ftSell = 12
        ftToSell = 14
        ftTriggerSell = 16
        sDToSell = 18
        sDStopGain = 20
        sDStopLoss = 22
        ftShiftSell = 24
    End Enum
    Public Enum kcShowStatus
        isShow = 0
        isHidden = 1
        isSeparated = 2
    End Enum
    Public Enum svt
        basicType = 0
        fullType = 1
        bpdtType = 2
        ukType = 99
    End Enum
    ''' <summary>
    ''' Values 0–14 index indicDefValues, paraCnt and indicStr; indicStr's extra sixteenth entry has
    ''' no member here. The sD values 27–33 form the ranges tested by the isSdindic helpers, and
    ''' undefined (-1) marks an empty KC_LAYOUT indicator slot.
    ''' </summary>
    Public Enum indicInd
        undefined = -1
        PC = 0
        KDJ = 1
        RSI = 2
        BB = 3
        PB = 4
        MACD = 5
        SAR = 6
        WR = 7
        BBI = 8
        CCI = 9
        FI = 10
        PVI = 11
        NVI = 12
        DMI = 13
        TB = 14
        sDIndicI1 = 27
        sDIndicI2 = 28
        sDIndicI3 = 29
        sDIndicK1 = 30
        sDIndicK2 = 31
        sDIndicK3 = 32
        sDIndicBs = 33
        ADXR = DMI ' the FI..ADXR range is the panel indicators up to DMI (ADX/ADXR)
        sD1 = sDIndicI1
        sD3 = sDIndicI3
        max = 999
    End Enum
    ''' <summary>
    ''' type2str supplies the label of each value by position (11 labels for 0–10), so a new member
    ''' needs a matching label there. maxTypeMode is derived from type2str's upper bound.
    ''' </summary>
    Public Enum trendType
        specificDate = 0
        mmDiff = 1
        up = 2
        down = 3
        killLong = 4
        killShort = 5
        even = 6
        closingDay = 7
        today = 8
        randomDay = 9
        latestDay = 10
    End Enum

    Public isMeCreated As Boolean
    Public isLoading As Boolean
    ''' <summary>
    ''' Keyed by a yyyymmdd string. isDateClosingDay tests the stored value against "2", and
    ''' getPrevTXClosingDay looks for "1". A missing key yields Nothing.
    ''' </summary>
    Public DayClosing As Hashtable
    Public futureClosingDays As String
    Public futureTXCloseDay As String

#Region "constants"

    Public Const HpaddingSize As Single = 10
    Public Const WpaddingSize As Integer = 5
    ''' <summary>
    ''' Besides serving as a width, the value 80 is the channel threshold used by getPenBrush2 and
    ''' getColorByBrightness.
    ''' </summary>
    Public Const RWpaddingSize As Integer = 80
    Public Const numVKLabels As Integer = 20
    Public Const numIndicLabels As Integer = 6

    Public Const KGapMax As Single = 80
    Public Const KGapMin As Single = 2
    Public Const KGapBase As Single = 6

    Public Const tSYSPara_FN As String = "SysPara.txt"
    Public Const tPara_FN As String = "Para.txt"
    Public Const ParaEnc_FN As String = "Para.enc"
    Public Const decDir1 As String = "\data\"
    Public Const tDayInfoSortByMM_FN As String = "DayInfoSortByMM.enc"

#End Region

#Region "modified public variables"

    Public Para_FN As String
    Public decDir As String
    Public bacDir As String
    Public PracticeHis_FN As String

    Public newCmtInform As Boolean

    Public psStepMode As Boolean
    Public tranNotifySndFile As String
    Public tranNotify As Integer
    Public hideTranDate As Integer
    Public manipulatedK As Integer
    ''' <summary>
    ''' noteHeight (100) also acts as the hundreds factor that splits hhmm times in getShiftTimeForm
    ''' and getShiftTimeFormB, and as the yyyymmdd step in GetInfoSortByMM. noteWidth (150) is the
    ''' alpha of VoKColor. Changing either value changes that arithmetic.
    ''' </summary>
    Public Const noteWidth As Integer = 150
    Public Const noteHeight As Integer = 100
    Public Const maxkchartCnt As Integer = 5

    Public Const maxAvgLineCnt As Integer = 8
    Public Const maxIndicCnt As Integer = 3

#End Region

#Region "obsolete public variables"

    Public swVerType As Integer = 0
    Public isAuthenticated As Integer = -1
    Public isDoingLiveUpdate As Boolean = False

#End Region

#Region "application initial global variables"

    Public type2str() As String = {"日期", "高低差", "上漲", "下跌", "殺多", "嘎空", "盤整", "結算日", "今日", "任選一日", "最近日"}
    Public maxTypeMode As Integer = UBound(type2str)
    Public sdpr_w As Integer = 850
    Public sdpr_h As Integer = 600
    Public pracHis() As String = {}
    Public startTimeTX As Integer = 845
    Public endTimeTX As Integer = 1345
    ''' <summary>
    ''' 1345 + 500 = 1845, an hhmm limit compared by isMeetTM8Condition. It is computed once at
    ''' load, so later changes to endTimeTX do not reach it.
    ''' </summary>
    Public TM8endTimeTX As Integer = endTimeTX + 500
    ''' <summary>
    ''' getIndOfDailyDataByTime strips element 1 of buyPattern and sellPattern from seek strings
    ''' before parsing them.
    ''' </summary>
    Public buyPattern() As String = {"Ｂ", "▲"}
    Public sellPattern() As String = {"Ｓ", "▼"}
    Public closingdayPattern() As String = {"⊕", "◎"}
    Public clsdayPtnShow() As Boolean = {True, True}
    Public usableRatio As Single = 0.95
    Public kvRatio As Single = 0.6666667
    Public KWidthGapRatio As Single = 0.8
    Public tPracticeHis_FN As String = "PracticeHis.txt"
    Public tPracHisEnc_FN As String = "PracticeHis.enc"
    Public SYSPara_FN As String = "SysPara.txt"
    Public SYSParaEnc_FN As String = "SysPara.enc"
    ''' <summary>
    ''' Captured once at load, so the later ChDir calls in writeNewMsg and writebackPracHis do not
    ''' change it. writeNewMsg builds its fallback folder from it.
    ''' </summary>
    Public SYS_CurrDir As String = CurDir() & "\"
    Public dt_EP_enable As Boolean = True
    Public transFee() As Integer = {80, -1, -1, 35, 80, 80}
    Public defTheme() As String = {"請選擇", "經典", "時尚", "溫暖", "自然1", "自然2", "自然3"}
    ''' <summary>
    ''' ARGB integers; defThemeColor takes entry defThemeInd (5), the last one.
    ''' </summary>
    Public defThemeBC() As Integer = {-16777216, -1315861, -5707, -986886, -655366, -1969921}
    ''' <summary>
    ''' paraVer also forms FgSysFn ("JL_" &amp; paraVer &amp; ".sys"), so changing it changes the
    ''' file name that chkfgfiledn searches for.
    ''' </summary>
    Public paraVer As Single = 4.8
    Public paraVersion As String = "Version " & paraVer
    Public interfaceMode As Integer = 0
    Public dTselectedInd As Integer = 0
    Public practiceMode As Integer = 0

    Public typeMode As trendType = trendType.specificDate
    Public layoutMode As Integer = 0
    Public typeMode1Condition As String = "> 150"
    Public timeToSeek As String = "110000"
    Public practiceSpeed As Integer = 1
    Public kbarWithLastDay As Boolean = True

#End Region

#Region "system file and theme settings"

    Public OriFgSysFn As String = "fg.sys"
    Public FgSysDir As String = ""
    Public FgSysFn As String = "JL_" & paraVer & ".sys"
    ''' <summary>
    ''' The trial markers' drive paths (c:\sysdata\, c:\tmp\ ...) start here: "" on Windows; under Mono,
    ''' which has no drives, the user's home, so that c:\sysdata\ becomes ~/c:/sysdata/.
    ''' </summary>
    Public fgRootDir As String = If(IO.Path.DirectorySeparatorChar = "\"c, "", Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\")
    ''' <summary>
    ''' Last fallback of chkfgfiledn, which combines it with nFgFn.
    ''' </summary>
    Public nFgDir As String = fgRootDir & "c:\tmp\"
    Public nFgFn As String = "nfg.sys"

    ''' <summary>
    ''' Many fields below and every KC_LAYOUT share this Font object by reference. Disposing it
    ''' would affect all of them, which is why srFont holds a clone.
    ''' </summary>
    Public defThemeFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point, 0, False)
    Public panelInfoFont As Font = defThemeFont

    Public defThemeInd As Integer = 5
    Public defThemeColor As Color = Color.FromArgb(defThemeBC(defThemeInd))
    Public panelInfoBackColor As Color = defThemeColor

    Public useKBMode As Boolean = True
    Public buyKey As Integer = 68 ' 'D'
    Public sellKey As Integer = 70 ' 'F'
    Public evenKey As Integer = 71 ' 'G'
    Public isShowTip As Boolean = True

    Public zoomInKey As Integer = 65 ' 'A'
    Public zoomOutKey As Integer = 83 ' 'S'

    Public srFont As Font = defThemeFont.Clone() ' its own copy: setsrFontSize disposes it, and defThemeFont is the labels' font

    Public rememberID As Boolean = True
    Public rememberPWD As Boolean = True
    Public autoReconnect As Boolean = True
    ''' <summary>
    ''' 21 slots. userData(0) is the name stem of the .enc file in writeNewMsg and is compared with
    ''' sysop in writebackPracHis.
    ''' </summary>
    Public userData(20) As String

#End Region

#Region "modified public variables #2"

    Public numContPerTran As Integer = 1
    Public isTextButton As Boolean = False
    Public kchartCnt As Integer = 5
    Public showTWTXforDIF As Boolean = True
    Public dataRatioOfDiffMode As Single = 0.6666667
    Public capitalUB As Integer = 0
    Public contractUB As Integer = 0
    Public numStopGain As Integer = 0
    Public numStopLoss As Integer = 0
    ''' <summary>
    ''' The KC_LAYOUT constructor reads this for HLOTColor, so it must stay declared before
    ''' kcLayout.
    ''' </summary>
    Public CrossColor As Color = Color.DarkGray
    Public speedIncrement As Integer = 1
    Public seqPM0 As Boolean = False
    Public seqPM0WaitSecs As Integer = 5
    Public autoPG As Boolean = True
    Public psSMKey As Integer = 71
    Public autoPGV() As Integer = New Integer() {2, 200}
    Public manuPGV() As Integer = New Integer() {10, 10, 10, 10, 10, 20, 20, 30, 30, 50, 50, 100, 100, 200}
    Public ps_speed() As Integer = New Integer() {1, 5, 10, 20, 30, 60, 120, 200, 300}
    Public fastTranLong As Integer = 0

    Public showKCgrid As Boolean = True
    Public sdprFont As Font = defThemeFont
    Public sdprIpanelBackColor As Color = defThemeColor
    Public sdprKCBackColor As Color = defThemeColor
    Public prachisFont As Font = defThemeFont
    Public prachisBackColor As Color = defThemeColor
    Public gkcname() As String = New String() {"B", "D", "M", "U", "T"}
    Public gckname() As String = New String() {"", "最下方", "下方", "中間", "上方", "最上方"}

    Public DataAnalysisBackColor As Color = defThemeColor
    Public DataAnalysisFont As Font = defThemeFont

    Public NineLineColor As Color = Color.DimGray
    Public NineLinePat As Integer = 0

    ''' <summary>
    ''' One slot per combo1items entry, indexed by data-type index. checkDayInfoExist fills a slot
    ''' on demand, and checkDateSelected reads column 0 of each row as a yyyymmdd string.
    ''' </summary>
    Public DayInfo()() As Object = New Object(UBound(combo1items))() {}
    Public MonInfo()() As Object = New Object(UBound(combo1items))() {}

    ''' <summary>
    ''' AppSettings returns Nothing for a missing key, and only then does If() fall back to the
    ''' built-in address.
    ''' </summary>
    Public disBoardUrl As String = If(System.Configuration.ConfigurationManager.AppSettings("disBoardUrl"), "http://www.tradeschool.example")
    Public purMethodUrl As String = ""
    Public purchaseUrl As String = "http://www.tradeschool.example/p/blog-page_5.html"
    Public chargeAnno As String = "http://www.tradeschool.example/p/blog-page_11.html"
    Public txtButton20Enabled As String = "顯示" & vbCrLf & "買賣" & vbCrLf & "記錄"
    Public txtButton20Disabled As String = "隱藏" & vbCrLf & "買賣" & vbCrLf & "記錄"
    ''' <summary>
    ''' Slash-separated date text. GetInfoSortByMM strips the slashes to get a yyyymmdd number, and
    ''' notAuthenticatedMsg embeds this text once at load.
    ''' </summary>
    Public tryoutDate As String = "2009/12/31"
    Public sockErrStr As String = "無法連至伺服器, 請檢查您的網路或是伺服器目前無回應。"
    Public notAuthenticatedMsg As String = "目前為展示模式，固定展示 " & tryoutDate & " 的盤勢。"
    Public progName As String = "FutureLearning.exe"
    Public luProgName As String = "LiveUpdate.exe"
    Public uiProgName As String = "Uninstall.exe"
    Public LU1Name As String = "miscDLL.dll"
    Public LU2Name As String = "TCPCliDLL.dll"
    Public LU3Name As String = "userFuncDLL.dll"
    Public LU4Name As String = "introDLL.dll"
    Public LU5Name As String = "miscfuncsDLL.dll"
    Public LU6Name As String = "selfDefinedK_DLL.dll"
    Public LU7Name As String = "NoteDLL.dll"
    Public LU8Name As String = "indicCal.dll"
    Public LU9Name As String = "fastTranDLL.dll"
    Public LU10Name As String = "tranRelatedDLL.dll"
    Public LU11Name As String = "dataAnalysisDLL.dll"
    Public LU12Name As String = "sDIndicDLL.dll"
    Public LU13Name As String = "UIComp.dll"
    Public LU14Name As String = "drawToolDLL.dll"
    Public LU15Name As String = "DotNetZip.dll"
    Public LU16Name As String = ""
    ''' <summary>
    ''' Built from the name fields at load, so reassigning an LUxName later does not change this
    ''' array.
    ''' </summary>
    Public lucheckArray() As String = {progName, luProgName, uiProgName, LU1Name, LU2Name, LU3Name, LU4Name, LU5Name, LU6Name, LU7Name, LU8Name, LU9Name, LU10Name, LU11Name, LU12Name, LU13Name, LU14Name, LU15Name, LU16Name}

    Public cmtFolder As String = "CMTATCH\"
    Public rplFolder As String = "BBTopic\"

    Public oldParaCnt() As Integer = {4, 9, 10, 5, 6, 3, 6}
    ''' <summary>
    ''' Default parameter rows for indicators 0–14 in indicInd order, PC through TB. Each row mixes
    ''' periods, colors and style strings at fixed positions that other code indexes into. Rows
    ''' differ in length, and paraCnt records each length.
    ''' </summary>
    Public indicDefValues() As Object = {New Object() {20, 0, _
                                        Color.DarkGreen, _
                                        Color.Red, _
                                        "0|1|0|0",
                                        "0|1|0|0"}, _
                 New Object() {9, 3, 3, _
                                        Color.DarkGreen, _
                                        Color.Red, _
                                        80, 20, _
                                        Color.Cyan, Color.Orange, 3, _
                                        "0|1|0|0",
                                        "0|1|0|0", _
                                        "3,2", _
                                        Color.Blue, _
                                        "0|1|0|0"}, _
                 New Object() {0, 5, 10, _
                                        Color.DarkGreen, _
                                        Color.Red, _
                                        0, 80, 20, _
                                        Color.Cyan, Color.Orange, 3, 3, _
                                        "0|1|0|0",
                                        "0|1|0|0"}, _
                 New Object() {20, 2, _
                                        Color.DarkGreen, Color.Cyan, Color.Red, _
                                        3, _
                                        "0|1|0|0",
                                        "0|1|0|0",
                                        "0|1|0|0"}, _
                 New Object() {20, 2, _
                                        Color.Blue, _
                                        "0|1|0|0"}, _
                 New Object() {12, 26, 9, _
                                        Color.DarkGreen, Color.Red, _
                                        Color.Red, Color.DarkGreen, _
                                        2, 3, 3, _
                                        "0|1|0|0",
                                        "0|1|0|0"}, _
                 New Object() {0.02, 0.2, _
                                        Color.Blue, _
                                        "0|1|0|0"}, _
                 New Object() {14, _
                                        Color.Red, _
                                        -20, -80, _
                                        Color.Cyan, Color.Orange, _
                                        3, _
                                        "0|1|0|0",
                                        "0|1|0|0",
                                        "0|1|0|0"}, _
                 New Object() {1, "3,6,12,24", _
                                        Color.Yellow, _
                                        Color.Blue, _
                                        Color.Red, _
                                        Color.Red, _
                                        2,
                                        "0|1|0|0",
                                        "0|1|0|0"}, _
                 New Object() {12, 0.015, _
                                        Color.Blue, _
                                        "0|1|0|0",
                                       6, 0.015, _
                                        Color.Red, _
                                        "0|1|0|0"}, _
                 New Object() {2, _
                                        Color.Blue, _
                                        "0|1|0|0"}, _
                 New Object() {100, _
                                        Color.Blue, _
                                        "0|1|0|0",
                                        72, _
                                        Color.Red, _
                                        "0|1|0|0"}, _
                 New Object() {100, _
                                        Color.Blue, _
                                        "0|1|0|0",
                                        72, _
                                        Color.Red, _
                                        "0|1|0|0"}, _
                 New Object() {14, _
                                        Color.Blue, _
                                        "0|1|0|0",
                                        Nothing, _
                                        Color.Red, _
                                        "0|1|0|0",
                                        Nothing, _
                                        Color.Green, _
                                        "0|1|0|0"}, _
                 New Object() {18, _
                                        Color.DarkRed, _
                                        "0|1|0|0",
                                        5, _
                                        Color.DarkGray, _
                                        "0|1|0|0",
                                        Color.DarkGray, _
                                        "0|1|0|0",
                                        Color.DarkGray, _
                                        "0|1|0|0",
                                        Color.DarkGray, _
                                        "0|1|0|0"}}
    ''' <summary>
    ''' Lengths taken from indicDefValues at load: for example paraCnt(0) = 6 for the PC row and
    ''' paraCnt(5) = 12 for MACD. It lists 15 rows explicitly, so it must be extended whenever
    ''' indicDefValues grows.
    ''' </summary>
    Public paraCnt() As Integer = {indicDefValues(0).length, indicDefValues(1).length, indicDefValues(2).length, indicDefValues(3).length, indicDefValues(4).length, indicDefValues(5).length, indicDefValues(6).length, indicDefValues(7).length, indicDefValues(8).length, indicDefValues(9).length, indicDefValues(10).length, indicDefValues(11).length, indicDefValues(12).length, indicDefValues(13).length, indicDefValues(14).length}

    Public CCI_length As Integer = 2
    ''' <summary>
    ''' Display names in indicInd order 0–14, plus a sixteenth entry for the custom choice.
    ''' </summary>
    Public indicStr() As String = New String() {"PC (價格通道)", _
                                                "KDJ (隨機指標)", _
                                                "RSI (相對強弱指標)", _
                                                "BB (布林通道)", _
                                                "%B (布林極限)", _
                                                "MACD (平滑異同移動平均線)", _
                                                "SAR (停損點轉向指標)", _
                                                "W%R (威廉指標)", _
                                                "BBI (多空指標)", _
                                                "CCI (商品通道指標)", _
                                                "FI (勁道指標)", _
                                                "PVI (正量指標)", _
                                                "NVI (負量指標)", _
                                                "DMI (趨向指標)", _
                                                "TB (真實區間通道)", _
                                                "自訂"}

    ''' <summary>
    ''' Six layouts, index 0–5; layout 2 starts on the day chart and layout 3 on data type 2. Module
    ''' fields initialize in textual order, so this array must stay after defThemeFont,
    ''' defThemeColor and CrossColor, which the constructor reads.
    ''' </summary>
    Public kcLayout() As KC_LAYOUT = {New KC_LAYOUT(0, 0, "1"), _
                                     New KC_LAYOUT(1, 0, "1"), _
                                     New KC_LAYOUT(2, 0, "日"), _
                                     New KC_LAYOUT(3, 2, "1"), _
                                     New KC_LAYOUT(4, 0, "1"), _
                                     New KC_LAYOUT(5, 0, "1")}

    ''' <summary>
    ''' Declared without a type, so it is an Object holding 15.
    ''' </summary>
    Public tryDayCnt = 15

#End Region

    ''' <summary>
    ''' Reads stm into B in 4096-byte chunks; B starts empty on every call. Returns 0 once a read
    ''' returns no bytes, or -1 after logging any exception.
    ''' </summary>
    Function Read2End(ByRef stm As IO.Stream, ByRef B() As Byte) As Integer
        Dim rcnt As Integer = 0
        Dim getcnt As Integer = 0
        Dim tsize As Integer
        Dim BT(4095) As Byte
        Dim getC As Integer
        Dim t1 As Integer
        ReDim B(-1)
        Do
            Try
                rcnt += getcnt
                tsize = UBound(BT) + 1
                getcnt = stm.Read(BT, 0, tsize)
                Dim curEnd As Integer = rcnt + getcnt
                getC = B.Length
                ' Grows B by exactly getcnt bytes and copies the chunk to its end. For example,
                ' two full reads and a 100-byte read leave 8292 bytes. When getcnt is 0 the length
                ' is unchanged and the loop ends just below.
                ReDim Preserve B(getC + getcnt - 1)
                Array.ConstrainedCopy(BT, 0, B, getC, getcnt)
                t1 += 1
                ' Stream.Read returns 0 only at the end of the stream, so a short read of fewer
                ' than 4096 bytes does not end the loop.
                If getcnt = 0 Then
                    Exit Do
                End If
            Catch ex As Exception
                Dim msg As String = ex.Message
                sendLogStrToServer(ex.ToString, False, False)
                Return -1
            End Try
        Loop
        Return 0
    End Function
    ''' <summary>
    ''' Detects a byte-order mark: EF BB BF gives UTF8, FE FF gives Encoding.BigEndianUnicode, 00 00
    ''' FE FF gives big-endian UTF-32 and 2B 2F 76 gives UTF7. Returns Nothing when no mark matches. B must hold at
    ''' least three bytes, four for the UTF-32 test.
    ''' </summary>
    Function getEncType(ByRef B() As Byte) As Encoding
        Dim TT As Encoding = Nothing
        If B(0) = &HEF AndAlso B(1) = &HBB AndAlso B(2) = &HBF Then
            TT = Encoding.UTF8
        ElseIf B(0) = &HFE AndAlso B(1) = &HFF Then
            TT = Encoding.BigEndianUnicode
        ElseIf B(0) = 0 AndAlso B(1) = 0 AndAlso B(2) = &HFE AndAlso B(3) = &HFF Then
            TT = New UTF32Encoding(True, True)
        ElseIf B(0) = &H2B AndAlso B(1) = &H2F AndAlso B(2) = &H76 Then
            TT = Encoding.UTF7
        End If
        Return TT
    End Function
    ''' <summary>
    ''' Fetches url into html. It returns 0 on success, 2 when the text contains the server-error
    ''' phrase, 1 when an exception message contains the timeout phrase, and -1 for other failures;
    ''' on any exception html receives the message. The charset is enc1 when given, otherwise the
    ''' text after charset= in Content-Type, else Big5.
    ''' </summary>
    Function RealGetHtml(ByRef url As String, ByRef html As String, Optional ByVal enc1 As String = Nothing) As Integer
        Dim response As System.Net.WebResponse = Nothing
        Try
            Dim enc As String = ""
            Dim addr1 As String = url
            Dim t1 As String = "http://"
            If InStr(url, t1) = 0 Then
                addr1 = t1 & url
            End If

            Dim req = System.Net.WebRequest.Create(addr1)
            ' Timeout of 4000 ms. Past it GetResponse throws, and the Catch matches the exception
            ' message against the timeout text.
            req.Timeout = 4000
            req.UseDefaultCredentials = True
            response = req.GetResponse
            Dim stream As System.IO.Stream = response.GetResponseStream
            If enc1 Is Nothing Then
                Dim tt As Integer = InStr(response.ContentType, "charset=")
                If tt = 0 Then
                    enc = "big5"
                Else
                    ' Mid without a length takes everything after charset=, so 'text/html;
                    ' charset=utf-8' yields utf-8. Anything written after the charset would be
                    ' taken as well.
                    enc = Mid(response.ContentType, tt + 8)
                End If
            Else
                enc = enc1
            End If
            ' Encoding.GetEncoding throws for an unknown name, which lands in the Catch and
            ' returns -1.
            Dim SR As New System.IO.StreamReader(stream, System.Text.Encoding.GetEncoding(enc))
            html = SR.ReadToEnd()
            SR.Close()
            stream.Close()
            If InStr(html, "遠端伺服器傳回一個錯誤") <> 0 Then
                Return 2
            End If
            Return 0
        Catch ex As Exception
            ' On failure the response, if one was obtained, is closed below. On success only the
            ' reader and the stream are closed.
            html = ex.Message
            '>>@RealGetHtml1: The operation has timed out/作業逾時
            If response IsNot Nothing Then response.Close()
            If InStr(ex.Message, "作業逾時") <> 0 Then
                Return 1
            Else
                Return -1
            End If
        End Try
    End Function
    ''' <summary>
    ''' Gives the same 0/2/1/-1 results as RealGetHtml but reads the raw bytes first, so the
    ''' encoding can be chosen afterwards. The choice is enc1, else a byte-order mark via
    ''' getEncType, else the Content-Type charset, else a UTF-8 guess that the page's own charset=
    ''' may correct with one retry. https addresses are kept as given.
    ''' </summary>
    Function RealGetHtml_20230619(ByRef url As String, ByRef html As String, Optional ByVal enc1 As String = Nothing) As Integer
        Dim retryCnt As Integer
        Try
            Dim enc As String = ""
            Dim t1 As String = "http://"
            Dim addr1 As String = url
            If InStr(url, t1) = 0 AndAlso InStr(url, "https://") = 0 Then
                addr1 = t1 & url
            End If
            '.NET Framework 4.5 does not support SSL3
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Ssl3 Or Net.SecurityProtocolType.Tls
            ' This assignment replaces the one above, leaving only TLS 1.2 enabled.
            ' ServicePointManager is process-wide, so the setting also governs every later
            ' request, including RealGetHtml's.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
' Retry target. On the second pass enc1 is set, so the encoding branch below uses it directly and
' isUtf8 stays False.
check1:
            Dim req = System.Net.WebRequest.Create(addr1)
            req.Timeout = 5000
            req.UseDefaultCredentials = True
            Dim response As System.Net.WebResponse = req.GetResponse
            Dim stream As System.IO.Stream = response.GetResponseStream

            Dim B(-1) As Byte
            Dim streamReader = New IO.BinaryReader(stream)
            ' ReadBytes stops at the end of the stream or at &H100000 bytes (1 MiB), so a longer
            ' body is cut off.
            B = streamReader.ReadBytes(&H100000)
            Dim TT As Encoding = Nothing
            Dim isUtf8 As Boolean = False
            If enc1 Is Nothing Then
                ' getEncType indexes B(0) to B(2), so a body shorter than three bytes throws here
                ' and the call ends in the Catch.
                TT = getEncType(B)
                If IsNothing(TT) Then
                    Dim t As Integer = InStr(response.ContentType, "charset=")
                    If t = 0 Then
                        enc = "utf-8"
                        isUtf8 = True
                    Else
                        enc = Mid(response.ContentType, t + 8)
                    End If
                Else
                    ' The mark decides the encoding, and its WebName, such as utf-8, is passed to
                    ' GetEncoding below.
                    enc = TT.WebName
                End If
            Else
                enc = enc1
            End If
            ' Closed once its ContentType has been read: a closed response throws on it.
            response.Close()
            TT = Encoding.GetEncoding(enc)
            ' Encoding.GetString does not skip a byte-order mark, so a mark found above is decoded
            ' as the first character of html.
            html = TT.GetString(B)

            If InStr(html, "遠端伺服器傳回一個錯誤") <> 0 Then
                Return 2
            End If

            ' The page's own charset= is looked for only when UTF-8 was a guess. If it names
            ' another encoding, the page is requested once more with that encoding, and retryCnt
            ' allows a single retry.
            If isUtf8 Then
                Dim tt1 As Integer = InStr(html, "charset=")
                If tt1 <> 0 Then
                    ' Takes ten characters after charset=, drops a leading quote and cuts at the
                    ' next quote; without a quote in that span the page is kept as decoded.
                    Dim tt2 As String = Mid(html, tt1 + 8, 10).TrimStart("""")
                    tt1 = InStr(tt2, """")
                    If tt1 <> 0 Then
                        enc1 = Mid(tt2, 1, tt1 - 1)
                        ' Example: with no header charset the body is decoded as utf-8; if the
                        ' page contains charset=big5 followed by a quote, enc1 becomes big5, which
                        ' differs from utf-8, and the page is fetched again.
                        If enc1.ToLower <> enc.ToLower And retryCnt < 1 Then
                            retryCnt += 1
                            GoTo check1
                        End If
                    End If
                End If
            End If
            Return 0
        Catch ex As Exception
            ' Messages containing the timeout, thread-aborted or remote-closed phrases return 1
            ' without logging; the broader 逾時 test already covers 作業逾時.
            html = ex.Message
            '>>@RealGetHtml1: The operation has timed out/作業逾時
            If InStr(ex.Message, "作業逾時") <> 0 OrElse _
                InStr(ex.Message, "逾時") <> 0 OrElse _
                InStr(ex.Message, "執行緒已經中止") <> 0 OrElse _
                InStr(ex.Message, "遠端主機已強制關閉一個現存的連線") <> 0 Then
                Return 1
            Else
                ' Only failures that match none of those phrases are sent to the server log, with
                ' the url prepended.
                sendLogStrToServer(url & ": " & ex.ToString, False, False)
                Return -1
            End If
        End Try
    End Function
    Function PingUrl(ByRef url As String) As Integer
        Dim url1 As String = url
        Try
            url1 = url1.Replace("http://", "")
            Dim t As Integer = InStr(url1, "/")
            If t <> 0 Then url1 = Mid(url1, 1, t - 1)
            Dim pingrep As Boolean = My.Computer.Network.Ping(url1)
            If pingrep Then
                Return 0
            Else
                Return -1
            End If
        Catch ex As Exception
            Dim msg As String = ex.Message
            sendLogStrToServer(ex.ToString, False, False)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Tries the sources in infosrclist from startInd. A successful fetch at index 0 or 1 parses a
    ''' ten-character date after a marker into retDt, and any other success ends the scan. When no
    ''' date is parsed, the Now taken at entry is returned.
    ''' </summary>
    Function getNowFromET() As DateTime
        Dim infosrclist() As String = {}
        Dim html As String = ""
        Dim i As Integer
        Dim tind As Integer
        Dim retDt As DateTime = Now
        Dim startInd As Object = 0
        Do
            Try
                For tind = startInd To infosrclist.Length - 1
                    If RealGetHtml(infosrclist(tind), html) = 0 Then
                        If tind = 0 Then
                            i = InStr(html, "更新時間")
                            ' Mid from i + 4 skips the four-character marker. If the marker is
                            ' missing, InStr gives 0, Mid starts at position 4, and Parse usually
                            ' throws.
                            retDt = DateTime.Parse(Mid(html, i + 4, 10))
                            Exit For
                        ElseIf tind = 1 Then
                            i = InStr(html, "<span class=""ssbodyw"">")
                            retDt = DateTime.Parse(Mid(html, i + 22, 10))
                            Exit For
                        ElseIf tind = 2 Then
                            Exit For
                        ElseIf tind = 3 Then
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
                ' An exception restarts the scan one source later than the previous start. Once
                ' startInd reaches the list length, the loop ends.
                If startInd < infosrclist.Length Then
                    startInd += 1
                    Continue Do
                End If
            End Try
            Exit Do
        Loop
        Return retDt
    End Function
    ''' <summary>
    ''' Maps an indicInd value to its short label. ADXR shares DMI's value and so gets "DMI";
    ''' undefined, sDIndicBs and unlisted values give an empty string.
    ''' </summary>
    Function getNameFromIndicInd(ByVal ind As Integer) As String
        If ind = indicInd.PC Then
            Return "PC"
        ElseIf ind = indicInd.KDJ Then
            Return "KDJ"
        ElseIf ind = indicInd.RSI Then
            Return "RSI"
        ElseIf ind = indicInd.BB Then
            Return "BB"
        ElseIf ind = indicInd.MACD Then
            Return "MACD"
        ElseIf ind = indicInd.SAR Then
            Return "SAR"
        ElseIf ind = indicInd.WR Then
            Return "W%R"
        ElseIf ind = indicInd.sDIndicI1 Then
            Return "sDI1"
        ElseIf ind = indicInd.sDIndicK1 Then
            Return "sDK1"
        ElseIf ind = indicInd.sDIndicI2 Then
            Return "sDI2"
        ElseIf ind = indicInd.sDIndicK2 Then
            Return "sDK2"
        ElseIf ind = indicInd.sDIndicI3 Then
            Return "sDI3"
        ElseIf ind = indicInd.sDIndicK3 Then
            Return "sDK3"
        ElseIf ind = indicInd.BBI Then
            Return "BBI"
        ElseIf ind = indicInd.CCI Then
            Return "CCI"
        ElseIf ind = indicInd.FI Then
            Return "FI"
        ElseIf ind = indicInd.PVI Then
            Return "PVI"
        ElseIf ind = indicInd.NVI Then
            Return "NVI"
        ElseIf ind = indicInd.DMI Then
            Return "DMI"
        ElseIf ind = indicInd.PB Then
            Return "%B"
        ElseIf ind = indicInd.TB Then
            Return "TB"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' AndAlso binds tighter than OrElse, so this reads (sDIndicI1 ≤ ind ≤ sDIndicI3) OrElse ind =
    ''' sDIndicBs, which is true for 27, 28, 29 and 33.
    ''' </summary>
    Function isSdindicIoBs(ByVal ind As Integer) As Boolean
        If ind >= indicInd.sDIndicI1 AndAlso ind <= indicInd.sDIndicI3 OrElse _
            ind = indicInd.sDIndicBs Then
            Return True
        End If
        Return False
    End Function
    Function isSdindicI(ByVal ind As Integer) As Boolean
        If ind >= indicInd.sDIndicI1 AndAlso ind <= indicInd.sDIndicI3 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' True for 30–32.
    ''' </summary>
    Function isSdindicK(ByVal ind As Integer) As Boolean
        If ind >= indicInd.sDIndicK1 AndAlso ind <= indicInd.sDIndicK3 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' True for 30–32 and for 33.
    ''' </summary>
    Function isSdindicKoBs(ByVal ind As Integer) As Boolean
        If ind >= indicInd.sDIndicK1 AndAlso ind <= indicInd.sDIndicK3 OrElse _
            ind = indicInd.sDIndicBs Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' True for 27–32; sDIndicBs (33) gives False.
    ''' </summary>
    Function isSdindicIoK(ByVal ind As Integer) As Boolean
        If isSdindicI(ind) OrElse isSdindicK(ind) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' True for 27–33.
    ''' </summary>
    Function isSdindic(ByVal ind As Integer) As Boolean
        If isSdindicIoBs(ind) OrElse isSdindicK(ind) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' True for PC, BB, SAR, TB, sDIndicK1 to sDIndicK3 and sDIndicBs. Every other value, including
    ''' undefined, gives False.
    ''' </summary>
    Function isWithInKIndic(ByVal ind As Integer) As Boolean
        Select Case ind
            Case globalVars.indicInd.PC, _
            globalVars.indicInd.BB, _
            globalVars.indicInd.SAR
                Return True
        End Select
        If isSdindicKoBs(ind) OrElse ind = globalVars.indicInd.TB Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' True for any non-negative value outside isWithInKIndic's set, such as KDJ, RSI, MACD or
    ''' sDIndicI1 to sDIndicI3. The ind &gt;= 0 test excludes undefined (-1).
    ''' </summary>
    Function isPbxIndic(ByVal ind As Integer) As Boolean
        If ind >= 0 AndAlso Not isWithInKIndic(ind) AndAlso ind <> indicInd.sDIndicBs Then
            Return True
        End If
        Return False
    End Function

#Region "Interval sets"

    ''' <summary>
    ''' Returns, as an Object, the label spacing for a chart type: a multiple of the minutes for
    ''' minute types, 10 for day and week, 99999 for month, otherwise -1.
    ''' </summary>
    Function tLabInterval(ByVal ct As String) As Object
        If IsNumeric(ct) Then 'real time minute basis: 時間基礎
            Dim defSharpShift As Integer = 15
            Dim tint As Integer = CInt(ct)
            If tint = 1 Then
                Return 15
            ElseIf tint <= 3 Then
                ' Example: for ct "3", 15 + 20 = 35 and 35 Mod 3 = 2, giving 33; ct "2" gives 34.
                Return defSharpShift + numVKLabels - (defSharpShift + numVKLabels) Mod tint
            ElseIf tint <= 29 Then
                ' Rounds 75 down to a multiple of the minutes: "5" gives 75, "7" gives 70 and "29"
                ' gives 58. Minute values 30–44, 46–59 and above 60 match no branch and return -1.
                Return (defSharpShift + 60) - (defSharpShift + 60) Mod tint
            ElseIf tint = 45 Then
                Return 45
            ElseIf tint = 60 Then
                Return 60
            End If
        ElseIf ct = "日" Then
            Return 10
        ElseIf ct = "週" Then
            Return 10
        ElseIf ct = "月" Then
            Return 99999
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Converts English period names to the chart-type characters used in ct; any other string,
    ''' including a minute count, passes through unchanged. rname below is the inverse.
    ''' </summary>
    Function rname2(ByVal ct As String) As String
        If ct = "day" Then
            Return "日"
        ElseIf ct = "week" Then
            Return "週"
        ElseIf ct = "month" Then
            Return "月"
        End If
        Return ct
    End Function

    Function rname(ByVal ct As String) As String
        If ct = "日" Then
            Return "day"
        ElseIf ct = "週" Then
            Return "week"
        ElseIf ct = "月" Then
            Return "month"
        End If
        Return ct
    End Function
    ''' <summary>
    ''' Scroll step in bars for a chart type, used by getIndOfDailyDataByTime. "5" gives 300 / 5 =
    ''' 60, and "7" gives 42.86, which the Integer conversion rounds to 43. "0" shows an error and
    ''' returns -1 before any division, and unknown types give 0.
    ''' </summary>
    Function numKbarsPerChartType(ByVal ct As String) As Integer
        If ct = "0" Then
            showMsgBox("Err@numKbarsPerChartType")
            Return -1
        ElseIf IsNumeric(ct) Then
            Return 300 / CInt(ct)
        ElseIf ct = "日" Then
            Return 200
        ElseIf ct = "週" Then
            Return 52
        ElseIf ct = "月" Then
            Return 12
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Minutes of a numeric chart type; non-numeric types give 999.
    ''' </summary>
    Function shft(ByVal ct As String) As Integer
        If IsNumeric(ct) Then Return CInt(ct)
        Return 999
    End Function
#End Region

#Region "application initial global functions"

    Function getMinDataDay(ByVal dti As Integer) As Integer
        Return minDataDay(dti)
    End Function
    ''' <summary>
    ''' Treats minDataDay(dti) as yyyymmdd, so dividing by 10000 and flooring keeps only yyyy.
    ''' </summary>
    Function getMinDataYear(ByVal dti As Integer) As Integer
        Return Math.Floor(minDataDay(dti) / 10000)
    End Function

    Function checkBiggerMinDataDay(ByVal dti As Integer, ByVal checkDay As Integer) As Boolean
        If checkDay >= minDataDay(dti) Then Return True
        Return False
    End Function
    Function checkBiggerMinDataYear(ByVal dti As Integer, ByVal checkYear As Integer) As Boolean
        If checkYear >= Math.Floor(minDataDay(dti) / 10000) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Sets the global isLoading even before mainForm exists. For each chart, doFillData becomes
    ''' the opposite of st, and only mode 1 also sets skipDraw.
    ''' </summary>
    Sub setAllKCharts(ByVal mode As Integer, ByVal st As Boolean)
        isLoading = st
        If mainForm Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To tkchart.Length - 1
            tkchart(i).isLoading = st
            tkchart(i).doFillData = Not st
            If mode = 1 Then tkchart(i).skipDraw = st
        Next
    End Sub
    ''' <summary>
    ''' Current time as four hhmm digits, each part zero-padded.
    ''' </summary>
    Function getCurHMNumStr() As String
        Return Format(Now.Hour, "00") & Format(Now.Minute, "00")
    End Function
    Function getCurHMSStr() As String
        Return Format(Now.Hour, "00") & ":" & Format(Now.Minute, "00") & ":" & Format(Now.Second, "00")
    End Function
    Function getCurDayStr() As String
        Return Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00")
    End Function
    Function getCurDayStrWithSlash() As String
        Return Now.Year & "/" & Format(Now.Month, "00") & "/" & Format(Now.Day, "00")
    End Function
    Function getCurTimeStr() As String
        Return getCurDayStrWithSlash() & "@" & getCurHMSStr()
    End Function
    ''' <summary>
    ''' Inserts slashes into a yyyymmdd string to give yyyy/mm/dd; any characters after the eighth
    ''' are dropped.
    ''' </summary>
    Function getDayStrWithSlash(ByRef tdstr As String) As String
        Return Mid(tdstr, 1, 4) & "/" & Mid(tdstr, 5, 2) & "/" & Mid(tdstr, 7, 2)
    End Function

    ''' <summary>
    ''' Walks back from daystr itself through up to 60 earlier days (61 checks), skipping Saturdays
    ''' and Sundays. It returns the first yyyymmdd whose DayClosing entry is "1", or "" when there
    ''' is none.
    ''' </summary>
    Function getPrevTXClosingDay(ByVal daystr As String)
        Dim ITCD As DateTime = DateTime.Parse(getDayStrWithSlash(daystr))
        Dim i As Integer
        Dim iCD As DateTime
        Dim iCDstr As String
        Dim tind As Integer = dTselectedInd
        ' Its result is ignored; the call only makes sure DayInfo for dTselectedInd is loaded
        ' before DayClosing is read.
        checkDayInfoExist(tind)
        For i = 0 To 60
            iCD = ITCD.AddDays(-i)
            'skip weekends
            If iCD.DayOfWeek = DayOfWeek.Saturday OrElse iCD.DayOfWeek = DayOfWeek.Sunday Then Continue For

            iCDstr = iCD.Year & Format(iCD.Month, "00") & Format(iCD.Day, "00")
            ' CStr of Nothing gives "", so days missing from DayClosing are skipped.
            If CStr(DayClosing(iCDstr)) = "1" Then Return iCDstr
        Next
        Return ""
    End Function

#End Region


#Region "function share"

    ''' <summary>
    ''' Highlights line lineInd of rt1 in yellow and stores that index in rt1.Name; the next call
    ''' reads Name to repaint the previous line white. With doScroll, the whole text is reset to
    ''' white and the caret is scrolled into view instead.
    ''' </summary>
    Sub handleCurLine(ByRef rt1 As RichTextBox, ByVal lineInd As Integer, ByVal doScroll As Boolean)
        Dim lastLSI As Integer
        Dim lastLSIl As Integer
        If Not doScroll Then
            ' A non-numeric Name means no line has been highlighted yet, so nothing is cleared.
            If IsNumeric(rt1.Name) Then
                ' rt1.Lines throws under Mono once lines are coloured; the text split at line feeds is the same.
                Dim li As Integer = CInt(rt1.Name), lns() As String = Split(rt1.Text, vbLf)
                If li > UBound(lns) Then li = UBound(lns)
                ' A blank stored line, such as the empty piece after a final line feed, moves back
                ' one line.
                If lns(li).Trim = "" Then li -= 1
                lastLSI = rt1.GetFirstCharIndexFromLine(li)
                ' The selection runs only to the next line feed, so the repaint covers just that
                ' line.
                lastLSIl = rt1.Text.Substring(lastLSI).IndexOf(vbLf)
                rt1.Select(lastLSI, lastLSIl)
                rt1.SelectionBackColor = Color.White
            End If
        Else
            rt1.SelectAll()
            rt1.SelectionBackColor = Color.White
            rt1.DeselectAll()
        End If
        ' GetFirstCharIndexFromLine returns -1 for a line past the end; then nothing is
        ' highlighted and Name keeps its old index.
        Dim ac As Integer = rt1.GetFirstCharIndexFromLine(lineInd)
        If ac >= 0 Then
            lastLSIl = rt1.Text.Substring(ac).IndexOf(vbLf)
            rt1.Select(ac, lastLSIl)
            rt1.SelectionBackColor = Color.Yellow
            If doScroll Then
                rt1.ScrollToCaret()
            End If
            ' Keeps the line index in Name as the marker that the next call clears.
            rt1.Name = lineInd
            rt1.DeselectAll()
            rt1.Update()
        End If
    End Sub

    ''' <summary>
    ''' Scrolls kc so that the bar found for seektime sits in the middle of the window. It returns
    ''' True when no bar was found and nothing was scrolled, and False after scrolling.
    ''' </summary>
    Function setHScrollValueFromKbarIndex(ByVal seektime As String, ByRef kc As KChart) As Boolean
        Dim tiInd As Integer = getIndOfDailyDataByTime(seektime, kc)
        If tiInd < 0 Then
            Return True
        Else
            ' The number of bars that fit is floor((pbx width - 80) / KGap), and half of them go
            ' left of the target. Example: width 880 and KGap 8 fit 100 bars, half being 50, so
            ' tiInd 170 gives windowStart + (170 - 50) × 8 = windowStart + 960.
            Dim tWS As Integer = kc.windowStart + (tiInd - Math.Floor(Math.Floor((kc.pbx(0).Width - RWpaddingSize) / kc.KGap) / 2)) * kc.KGap
            If tWS < 0 Then tWS = 0
            ' Beyond the scroll maximum, the view is pinned to the end and scrollToMax records
            ' that it was pinned.
            If tWS > kc.hScroll.Maximum Then
                kc.scrollToMax = True
                tWS = kc.getMaxhScrollValue
            Else
                kc.scrollToMax = False
            End If
            Dim hs As HScrollBar = kc.hScroll : hs.Invoke(New MethodInvoker(Sub() hs.Value = tWS)) ' on the UI thread (under Mono a scroll bar moved from another thread hangs)
            kc.modifyhScrollValue()
        End If
        Return False
    End Function
    ''' <summary>
    ''' Finds the tFVArray index of the bar for seektime in kc, scrolling and loading more data
    ''' until the target's day or year lies within kc.curDataItems. It returns that index; -1 when
    ''' the day or year is not among the loaded items, or after repeated scrolls hit an edge; and -5
    ''' when no bar matched. Each stage logs its own errors, and the next stage still runs.
    ''' </summary>
    Function getIndOfDailyDataByTime(ByVal seektime As String, ByRef kc As KChart) As Integer
        Dim rind As Integer = -5
        Dim t As Integer
        Dim t_end3 As String = kc.chartType
        Dim t_endS As String
        ' Removes the marker characters from seekTime before its date and time are parsed.
        seektime = Replace(seektime, buyPattern(1), "")
        seektime = Replace(seektime, sellPattern(1), "")
        Dim shName As String
        Dim firstDT As String
        Dim lastDT As String

        Dim yearStr As String = ""
        Dim monStr As String = ""
        Dim dayStr As String = ""
        Dim allDStr As String = ""

        Dim tdi As DateTime
        Dim bdd As DateTime
        Dim tdd As DateTime
        Dim tnumK As Integer
        Dim checkCnt As Integer
        Dim x, y As Integer
        Dim bInd, eInd As Integer
        Try
            t_endS = ""
            yearStr = ""
            monStr = ""
            dayStr = ""
            allDStr = ""
            Try
                'seektime: yyyymmdd@hhmmssdd
                If InStr(seektime, "@") = 0 AndAlso IsNumeric(t_end3) Then
                    seektime = kc.txdatestr & "@" & seektime
                End If
                If IsNumeric(t_end3) Then
                    seektime = Replace(seektime, "/", "")
                    t_endS = Mid(seektime, 1, InStr(seektime, "@") - 1)
                    If InStr(t_endS, "/") <> 0 Then
                        Dim t_end_s() As String = Split(t_endS, "/")
                        yearStr = Format(CInt(t_end_s(0)), "0000")
                        monStr = Format(CInt(t_end_s(1)), "00")
                        dayStr = Format(CInt(t_end_s(2)), "00")
                    Else
                        yearStr = Mid(t_endS, 1, 4)
                        monStr = Mid(t_endS, 5, 2)
                        dayStr = Mid(t_endS, 7, 2)
                    End If
                    allDStr = yearStr & monStr & dayStr
                Else
                    ' Week seek strings keep their slashes because they are start~end date ranges
                    ' that are later compared as text with tvar(t)(1).
                    If t_end3 <> "週" Then
                        seektime = Replace(seektime, "/", "")
                    End If
                    yearStr = Mid(seektime, 1, 4)
                    monStr = Mid(seektime, 5, 2)
                    dayStr = Mid(seektime, 7, 2)
                    allDStr = yearStr & monStr & dayStr
                    t_endS = seektime
                End If
            Catch ex As Exception
                Dim msg As String = "getIndOfDailyDataByTime1:" & ex.ToString
                sendLogStrToServer(msg, False, False)
            End Try

            ' Each pass compares the target with the first and last loaded items. For minute
            ' charts, x and y are the day differences from the first and last loaded day; for day,
            ' week and month charts they are -1, 0 or 1 from comparing four-character years. A
            ' negative x scrolls left and a positive y scrolls right, by one chart type's bar
            ' count.
            checkCnt = 0
            Try
                Do
                    firstDT = kc.curDataItems(0)
                    lastDT = kc.curDataItems(UBound(kc.curDataItems))
                    If IsNumeric(t_end3) Then
                        tdi = DateTime.Parse(yearStr & "/" & monStr & "/" & dayStr)
                        bdd = DateTime.Parse(getDayStrWithSlash(firstDT))
                        tdd = DateTime.Parse(getDayStrWithSlash(lastDT))
                        Dim tempTS As TimeSpan = tdi - bdd
                        x = tempTS.Days
                        tempTS = tdi - tdd
                        y = tempTS.Days
                    ElseIf t_end3 = "週" Then
                        x = 0
                        y = 0
                        Dim t_endS1 As String = Mid(Trim(Split(t_endS, "~")(0)), 1, 4)
                        shName = Mid(Trim(Split(t_endS, "~")(UBound(Split(t_endS, "~")))), 1, 4)
                        ' Comparing four-digit year strings gives the same order as comparing the
                        ' numbers.
                        If t_endS1 < firstDT Then x = -1
                        If shName > lastDT Then y = 1
                    ElseIf t_end3 = "日" OrElse t_end3 = "月" Then
                        x = 0
                        y = 0
                        Dim t_endS1 As String = Mid(Trim(t_endS), 1, 4)
                        If t_endS1 < firstDT Then x = -1
                        If t_endS1 > lastDT Then y = 1
                    End If

                    If x < 0 Then
                        ' Example: for minute chart "5" (60 bars), KGap 8 and x = -3 days, the
                        ' scroll value moves 3 × 60 × 8 = 1440 to the left.
                        Dim tScrollValue As Integer = kc.hScroll.Value + x * numKbarsPerChartType(t_end3) * kc.KGap
                        If tScrollValue < 0 Then
                            kc.hScroll.Value = 0
                            ' checkCnt counts only the passes clamped at an edge. After more than
                            ' five, the data is reloaded around the target day and the search
                            ' restarts through setHScrollValueFromKbarIndex, while this call
                            ' returns -1.
                            checkCnt += 1
                        Else
                            kc.hScroll.Value = tScrollValue
                        End If
                        bw_checkDataForMovingLeft(kc, True)
                        If checkCnt > 5 Then
                            getLatestdataFromDay(kc, allDStr, Nothing, -999, False, False)
                            setHScrollValueFromKbarIndex(seektime, kc)
                            Return -1
                        End If
                    ElseIf y > 0 Then
                        Dim tScrollValue As Integer = kc.hScroll.Value + y * numKbarsPerChartType(t_end3) * kc.KGap
                        If tScrollValue > kc.hScroll.Maximum Then
                            kc.hScroll.Value = kc.hScroll.Maximum
                            checkCnt += 1
                        Else
                            kc.hScroll.Value = tScrollValue
                        End If
                        bw_checkDataForMovingRight(kc)
                        If checkCnt > 5 Then
                            If checkCnt > 5 Then
                                getLatestdataFromDay(kc, allDStr, Nothing, -999, False, False)
                                setHScrollValueFromKbarIndex(seektime, kc)
                                Return -1
                            End If
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                Dim msg As String = "getIndOfDailyDataByTime2:" & ex.ToString
                sendLogStrToServer(msg, False, False)
            End Try

            Try
                Dim t1 As Integer
                ' Minute charts match the whole yyyymmdd item and other chart types match the
                ' year. If nothing matches, the loop leaves t1 one past the end.
                For t1 = 0 To UBound(kc.curDataItems)
                    If IsNumeric(t_end3) Then
                        If (kc.curDataItems(t1) <> allDStr) Then
                            Continue For
                        Else
                            Exit For
                        End If
                    Else
                        If kc.curDataItems(t1) = yearStr Then Exit For
                    End If
                Next
                If t1 = UBound(kc.curDataItems) + 1 Then Return -1
                ' sumCurDataSize over curDataItemSize up to t1 - 1 and up to t1 gives the start
                ' and end of item t1's bars, with the end made inclusive. When the start passes
                ' the end, -5 is returned.
                bInd = sumCurDataSize(kc.curDataItemSize, t1 - 1)
                eInd = sumCurDataSize(kc.curDataItemSize, t1)
                If eInd > 0 Then eInd = eInd - 1
                If bInd > eInd Then
                    Return rind
                End If
            Catch ex As Exception
                Dim msg As String = "getIndOfDailyDataByTime3:" & ex.ToString
                sendLogStrToServer(msg, False, False)
            End Try
            Dim curInd As Integer = bInd
            Dim tvar()() As Object = kc.tFVArray
            If IsNumeric(t_end3) Then
                Try
                    seektime = Mid(seektime, InStr(seektime, "@") + 1)
                    tnumK = seektime
                    ' Aligns digit counts between seektime and the stored times. A seek of five or
                    ' more digits against stored times under five digits drops two digits; a seek
                    ' under five digits against longer stored times gains two zeros. For example,
                    ' seek 0930 (930) against a stored 93000 becomes 93000.
                    If seektime.Length > tvar(curInd)(0).ToString.Length AndAlso tvar(curInd)(0).ToString.Length < 5 AndAlso seektime.Length >= 5 Then
                        tnumK = Math.Floor(tnumK / 100)
                    ElseIf seektime.Length < tvar(curInd)(0).ToString.Length AndAlso seektime.Length < 5 AndAlso tvar(curInd)(0).ToString.Length >= 5 Then
                        tnumK = tnumK * 100
                    End If
                    For t = curInd To eInd
                        ' The last loaded bar is compared by its end time, its start shifted by
                        ' the chart's minutes, so a seek time inside that bar still finds it.
                        ' Every other bar is matched by the first start time at or after the
                        ' target.
                        If t = UBound(tvar) Then
                            If getShiftTimeForm(tvar(t)(0), shft(t_end3)) < tnumK Then
                                Continue For
                            Else
                                rind = t
                                Exit For
                            End If
                        ElseIf tvar(t)(0) >= tnumK Then
                            rind = t
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    Dim msg As String = "getIndOfDailyDataByTime4:" & ex.ToString
                    sendLogStrToServer(msg, False, False)
                End Try
            ElseIf t_end3 = "日" Then
                ' Day-chart rows hold the yyyymmdd number in column 0, and an exact match is
                ' required.
                Dim ts As String = Mid(seektime, 1, 8)
                Try
                    tnumK = ts
                    For t = curInd To eInd
                        If t <= UBound(tvar) AndAlso tvar(t)(0) = tnumK Then
                            rind = t
                            Exit For
                        End If
                    Next
                    If t > eInd Then
                        showMsgBox("Err@getIndOfDailyDataByTime3")
                    End If
                Catch ex As Exception
                    Dim msg As String = "getIndOfDailyDataByTime5:" & ex.ToString
                    sendLogStrToServer(msg, False, False)
                End Try
            ElseIf t_end3 = "週" Then
                Try
                    ' A seek containing "@" is a point in time, so the week whose start~end range
                    ' contains that date is chosen (x >= 0 and y <= 0). Without "@", the seek must
                    ' equal the range text exactly.
                    If InStr(seektime, "@") <> 0 Then
                        tdi = DateTime.Parse(yearStr & "/" & monStr & "/" & dayStr)
                        For t = curInd To eInd
                            bdd = DateTime.Parse(Split(tvar(t)(1), "~")(0))
                            tdd = DateTime.Parse(Split(tvar(t)(1), "~")(1))
                            Dim tempTS As TimeSpan = tdi - bdd
                            x = tempTS.Days
                            tempTS = tdi - tdd
                            y = tempTS.Days
                            If x >= 0 AndAlso y <= 0 Then
                                Exit For
                            End If
                        Next
                    Else
                        For t = curInd To eInd
                            If tvar(t)(1) = seektime Then Exit For
                        Next
                    End If
                    If t > eInd Then
                        showMsgBox("Err@getIndOfDailyDataByTime1")
                    Else
                        rind = t
                    End If
                Catch ex As Exception
                    Dim msg As String = "getIndOfDailyDataByTime6:" & ex.ToString
                    sendLogStrToServer(msg, False, False)
                End Try
            ElseIf t_end3 = "月" Then
                Try
                    ' A seek containing "/" keeps the text after the first slash and matches it
                    ' against the month column as text. Otherwise both the numeric month and
                    ' kc.getYear must match.
                    If InStr(seektime, "/") <> 0 Then
                        seektime = Mid(seektime, InStr(seektime, "/") + 1)
                        For t = curInd To eInd
                            If tvar(t)(0) = seektime Then Exit For
                        Next
                    Else
                        For t = curInd To eInd
                            If CInt(tvar(t)(0)) = CInt(monStr) AndAlso kc.getYear(t) = yearStr Then Exit For
                        Next
                    End If
                    If t > eInd Then
                        showMsgBox("Err@getIndOfDailyDataByTime2")
                    Else
                        rind = t
                    End If
                Catch ex As Exception
                    Dim msg As String = "getIndOfDailyDataByTime7:" & ex.ToString
                    sendLogStrToServer(msg, False, False)
                End Try
            End If
        Catch ex As Exception
            Dim msg As String = "getIndOfDailyDataByTime8:" & ex.ToString
            sendLogStrToServer(msg, False, False)
        End Try
        Return rind
    End Function

    ''' <summary>
    ''' True when datestr is today and the clock, read as hhmm, is at or before TM8endTimeTX. At
    ''' 18:30, 1830 ≤ 1845 gives True; at 18:50 it gives False.
    ''' </summary>
    Function isMeetTM8Condition(ByVal datestr As String)
        Return datestr = getNowDayStr() AndAlso _
            Not ((Now.Hour * 100 + Now.Minute) > TM8endTimeTX)
    End Function

    ''' <summary>
    ''' Any DayClosing entry for str marks a closing day, except that with getTxClose an entry of
    ''' "2" counts as not closing. An empty str or a missing key gives False.
    ''' </summary>
    Function isDateClosingDay(ByVal str As String, Optional ByVal getTxClose As Boolean = False) As Boolean
        If str = "" Then Return False
        Dim tret As String = DayClosing(str)
        If tret IsNot Nothing Then
            If getTxClose Then
                If tret = "2" Then '一般休盤
                    Return False
                Else    '正式休盤
                    Return True
                End If
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Function getNowDayStr() As String
        Return Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
    End Function

    ''' <summary>
    ''' Number format per data type: 0, 2 and 3 give "0", 5 gives "0.0", and 1 and 4 give "0.00". ft
    ''' receives the number of decimals (0, 1 or 2). Any other dtind shows an error and falls back
    ''' to "0".
    ''' </summary>
    Function getpricepattern(ByVal dtind As Integer, _
                                      Optional ByRef ft As Integer = 0 _
                                      ) As String
        Dim t() As String = {"0", "0.0", "0.00"}
        Dim rind As Integer
        If dtind = 0 OrElse _
            dtind = 3 OrElse _
            dtind = 2 Then
            rind = 0
        ElseIf dtind = 5 Then
            rind = 1
        ElseIf dtind = 4 OrElse dtind = 1 Then
            rind = 2
        Else
            showMsgBox("Err@getpricepattern")
        End If
        ft = rind
        Return t(rind)
    End Function

    ''' <summary>
    ''' Rebuilds the practice-history text from pracHis. Each non-blank entry gets back the "[" that
    ''' getPracHis split on, and a CrLf is added unless the entry already ends with a line feed.
    ''' </summary>
    Function createSingleDayPracticeResult() As String
        Dim rs As String = ""
        For i As Integer = 0 To UBound(pracHis)
            If Trim(pracHis(i)) <> "" Then
                rs &= "[" & pracHis(i)
                Dim t1 As String = pracHis(i)(pracHis(i).Length - 1)
                If t1 <> vbCrLf AndAlso t1 <> vbLf Then rs &= vbCrLf
            End If
        Next
        Return rs
    End Function
    ''' <summary>
    ''' Adds shft minutes to the hhmm value src after passing it through getTimeForm, and returns
    ''' hhmm. Every 60 minutes carry into the hour, and each carry passes through getTimeForm.
    ''' Example: src 945 plus 75 gives 9 h and 45 + 75 = 120 minutes, two carries, so 1100, provided
    ''' getTimeForm leaves these values unchanged.
    ''' </summary>
    Function getShiftTimeForm(ByVal src As Integer, ByVal shft As Integer) As Integer
        Dim targ As Integer = getTimeForm(src)
        Dim rShft As Integer = shft
        Dim addH As Integer = 0
        ' While shft is 100 or more, whole hours are peeled off in steps of 60. For example, 150
        ' becomes 1 hour and 90 minutes (rShft 190), so 945 + 150 gives 10 h 135 min, then 1215
        ' after two carries.
        Do Until rShft < noteHeight
            addH += 1
            rShft -= 60
        Loop
        rShft = addH * noteHeight + rShft
        Dim rH1 As Integer = Math.Floor(targ / 100)
        Dim rH2 As Integer = Math.Floor(rShft / 100)
        Dim rH3 As Integer = getTimeForm(rH1 + rH2)
        Dim rM1 As Integer = targ - rH1 * noteHeight
        Dim rM2 As Integer = rShft - rH2 * noteHeight
        Dim rM3 As Integer = rM1 + rM2
        Do
            If rM3 >= 60 Then
                rM3 -= 60
                rH3 = getTimeForm(rH3 + 1)
            Else
                Exit Do
            End If
        Loop
        Return rH3 * noteHeight + rM3
    End Function
    ''' <summary>
    ''' Subtracts minutes, so shft must be 0 or negative; a positive value shows a message and
    ''' returns -1. The loop below borrows from the hour one unit at a time until the hour reaches a
    ''' multiple of 100, then takes 60 minutes from the previous hour. Example: 945 with -75 steps
    ''' to 900 with -30, then 800 with 30, and returns 830.
    ''' </summary>
    Function getShiftTimeFormB(ByVal src As Integer, ByVal shft As Integer) As Integer
        If shft > 0 Then
            MsgBox("Err Para: Must <= 0")
            Return -1
        End If
        Dim targ As Integer = getTimeForm(src)
        Dim rShft As Integer = shft
        Dim addH As Integer = 0
        Do Until rShft > -noteHeight
            addH += 1
            rShft += 60
        Loop
        rShft = addH * -60 + rShft
        Dim rH1 As Integer = targ
        Dim rM1 As Integer = rShft
        Dim base As Single = 1
        ' Values above 9999 are processed after dividing by 100, and the result is scaled back by
        ' 100 before the minutes are added.
        If targ > 9999 Then
            base = noteHeight
            rH1 = Math.Floor(targ / base)
        End If
        Do Until rM1 >= 0
            If rH1 Mod noteHeight = 0 Then
                rM1 += 60
                rH1 -= noteHeight
            Else
                rH1 -= 1
                rM1 += 1
            End If
        Loop
        Return rH1 * base + rM1
    End Function

    ''' <summary>
    ''' Counts steps from fromi to targi, with the loop variable itself replaced by getTimeForm's
    ''' result at each step, so the count follows getTimeForm rather than plain subtraction. A targi
    ''' earlier than fromi returns -1.
    ''' </summary>
    Function getTimeDistance(ByVal fromi As Integer, ByVal targi As Integer) As Integer
        Dim skipCnt As Integer = 0
        Dim t1
        If targi < fromi Then
            If typeMode <> trendType.today Then
                If mainForm.is60UpMode Then
                End If
            End If
            Return -1
        Else
            For t1 = fromi To targi
                t1 = getTimeForm(t1)
                If t1 = targi Then Exit For
                skipCnt += 1
            Next
        End If
        Return skipCnt
    End Function

    ''' <summary>
    ''' Serializes trade records: "transaction: " and a CrLf, then each non-Nothing record's fields
    ''' joined by commas and closed with "|", then a final CrLf. Example: records {B, 9000, 1} and
    ''' {S, 9050, 1} give B,9000,1|S,9050,1|.
    ''' </summary>
    Function getCurPrac2StrByTran(ByRef DayLongShortRecord() As Object) As String
        Dim rs As String = ""
        Dim DLSR() As Object
        Dim i As Integer
        Dim j As Integer
        Dim tmpS As String = ""
        rs = "transaction: " & vbCrLf
        For i = 0 To UBound(DayLongShortRecord)
            DLSR = DayLongShortRecord(i)
            If DLSR Is Nothing Then Continue For
            tmpS = ""
            For j = 0 To UBound(DLSR)
                tmpS &= DLSR(j) & ","
            Next
            rs &= Mid(tmpS, 1, tmpS.Length - 1) & "|"
        Next
        Return rs & vbCrLf
    End Function

    '--------------------------------------------------------------------------------------------
    'SysInit: stage 1
    '--------------------------------------------------------------------------------------------

    Function checkDayInfoExist(ByVal dtind As Integer, Optional ByRef tcpc As TCPCli = Nothing)
        ' Returns True when DayInfo(dtind) already holds rows. Otherwise it asks getMMInfoFile for
        ' a file name through tcpc and loads it with LoadDayInfo2, still returning True when no
        ' name comes back; only an exception gives False. When no tcpc is passed, a new TCPCli(-1)
        ' is created, and ByRef hands it back to the caller.
        Try
            If tcpc Is Nothing Then tcpc = New TCPCli(-1)
            Dim mmFn As String = ""
            'check day info:
            If UBound(DayInfo) >= dtind AndAlso DayInfo(dtind) IsNot Nothing _
                AndAlso DayInfo(dtind).Length <> 0 Then
                Return True
            Else
                mmFn = getMMInfoFile(tcpc, dtind)
                If mmFn <> "" Then
                    LoadDayInfo2(dtind, mmFn)
                End If
                Return True
            End If
        Catch ex As Exception
            Dim msg As String = ex.ToString
            sendLogStrToServer(msg, False, False)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Accepts ty, tm and td only when all are numeric, the year runs from 1754 to the current
    ''' year, the month is 1–12, the day is 1–31, day info loads, and the date appears in DayInfo.
    ''' tm and td must already have two digits, because the three are joined into yyyymmdd for the
    ''' comparison.
    ''' </summary>
    Function checkDateSelected(ByVal ty As String, ByVal tm As String, ByVal td As String) As Boolean
        If IsNumeric(ty) AndAlso IsNumeric(tm) AndAlso IsNumeric(td) Then
            If CDbl(ty) > 1753 Then
                If CDbl(ty) < Now.Year + 1 Then
                    If CDbl(tm) > 0 AndAlso CDbl(tm) < 13 Then
                        If CDbl(td) > 0 AndAlso CDbl(td) < 32 Then
                            If Not checkDayInfoExist(dTselectedInd) Then
                                Return False
                            End If
                            Dim tdAR() As Object = DayInfo(dTselectedInd)
                            Dim t1str As String = ty & tm & td
                            ' Today's date is refused before 17:00 with an explanatory message.
                            If CInt(t1str) = CInt(getNowDayStr()) Then
                                If Now.Hour < 17 Then
                                    showMsgBox("所選日期為今日，但今日完整資料 17:00 之後才會有。" & vbCrLf & vbCrLf & "如確定今日有開盤，可選 ""今日模式"" 先觀看即時資料 (與盤後完整資料可能不盡相同)。")
                                    Return False
                                End If
                            End If
                            Dim i As Integer
                            ' The scan stops at the first row dated before the target, so it
                            ' relies on DayInfo rows running newest first. Reaching such a row
                            ' shows the not-open message and returns False.
                            For i = 0 To UBound(tdAR)
                                If tdAR(i)(0) = t1str Then
                                    Return True
                                ElseIf CInt(tdAR(i)(0)) < CInt(t1str) Then
                                    showMsgBox("所選日期沒有開盤。")
                                    Return False
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the indices of DayInfo rows (dayOrMon = 0) or MonInfo rows whose column 1 passes the
    ''' test in sa2, where sa2(0) is "&gt;" or "&lt;" and sa2(1) the threshold. "&gt;" keeps values
    ''' at or above the threshold and "&lt;" keeps values strictly below it; values 120, 180, 150
    ''' with &gt; 150 give indices 1 and 2. With no match it returns one element holding prevType,
    ''' and Nothing when the data is not loaded.
    ''' </summary>
    Function GetInfoSortByMM(ByVal dayOrMon As Integer, ByRef sa2() As String) As Integer()
        Dim i As Integer
        Dim tSa() As String
        Dim ti2(63) As Integer
        Dim tind As Integer
        Dim tdata() As Object
        Dim isUnreg As Boolean = globalVars.isUnreg
        Dim sDay As Integer = CInt(tryoutDate.Replace("/", ""))
        Dim prevType As Integer = 0

        If dayOrMon = 0 Then
            If DayInfo.Length = 0 OrElse _
                DayInfo(globalVars.dTselectedInd).Length = 0 Then
                showMsgBox("Err: DayInfo not loaded at form load??")
                Return Nothing
            Else
                tdata = DayInfo(globalVars.dTselectedInd)
            End If
        Else
            If MonInfo.Length = 0 OrElse _
                MonInfo(globalVars.dTselectedInd).Length = 0 Then
                showMsgBox("Err: monInfo not loaded at form load??")
                Return Nothing
            Else
                tdata = MonInfo(globalVars.dTselectedInd)
            End If
        End If
        Dim sDay0 As Integer = sDay - noteHeight
        Dim day1rd As String
        Dim day2rd As String
        For tind = 0 To UBound(tdata)
            tSa = tdata(tind)
            ' When isUnreg is set, rows are limited to a window that ends at tryoutDate as
            ' yyyymmdd and starts noteHeight (100) lower, one month number earlier. prevType
            ' records a row in that window as the fallback.
            If isUnreg Then
                If dayOrMon = 0 Then 'is day basis
                    If tSa(0) < sDay0 OrElse _
                        tSa(0) > sDay Then
                        Continue For
                    ElseIf tSa(0) = 20091218 Then
                        prevType = tind
                    End If
                Else
                    sa2 = Split(tSa(0), "~")
                    day1rd = sa2(0).Replace("/", "")
                    day2rd = sa2(1).Replace("/", "")
                    If day1rd >= sDay0 AndAlso _
                        day1rd <= sDay Then
                        prevType = tind
                    End If
                    If day1rd < sDay0 OrElse _
                        day2rd > sDay Then
                        Continue For
                    End If
                End If
            End If
            If Trim(sa2(0)) = ">" Then
                If CSng(tSa(1)) >= CSng(sa2(1)) Then
                    ' ti2 starts with 64 slots and doubles when full: at i = 64 it grows to 128.
                    If i = ti2.Length Then ReDim Preserve ti2(i * 2 - 1)
                    ti2(i) = tind
                    i += 1
                End If
            ElseIf Trim(sa2(0)) = "<" Then
                If CSng(tSa(1)) < CSng(sa2(1)) Then
                    If i = ti2.Length Then ReDim Preserve ti2(i * 2 - 1)
                    ti2(i) = tind
                    i += 1
                End If
            End If
        Next
        If i <= 0 Then
            i = 1
            ti2(0) = prevType
        End If
        ' Trims the array to the i entries actually used.
        ReDim Preserve ti2(i - 1)
        Return ti2
    End Function


#End Region

#Region "Practice"

    Sub writeNewMsg(ByVal uID As String, ByRef rets As String)
        Dim ppDir As String = CurDir()

        Try
            Dim nMStr As String = ""
            Dim BMS() As Byte
            Dim DFN As String
            If decDir Is Nothing Then
                DFN = SYS_CurrDir & decDir1 & uID
                If Not My.Computer.FileSystem.DirectoryExists(DFN) Then
                    My.Computer.FileSystem.CreateDirectory(DFN)
                End If
            Else
                DFN = decDir
            End If
            ' The .enc name is relative, so ChDir makes it resolve inside DFN. The original
            ' directory is restored after the Try, even when an error was shown.
            ChDir(DFN)
            If My.Computer.FileSystem.FileExists(userData(0) & ".enc") Then
                Dim fn12 As String = userData(0) & ".enc"
                BMS = miscDLL.miscFuncs.Unzip2(fn12, "", "", "")
                nMStr = System.Text.Encoding.GetEncoding("Big5").GetString(BMS)
            End If
            nMStr &= rets
            BMS = System.Text.Encoding.GetEncoding("Big5").GetBytes(nMStr)
            miscDLL.miscFuncs.zip(BMS, userData(0) & ".enc", 9, "", 0)
        Catch ex As Exception
            showMsgBox("Err@writeNewMsg: " & ex.ToString)
        End Try
        ChDir(ppDir)
    End Sub

    ''' <summary>
    ''' Saves totS encoded as Big5 into the compressed tPracHisEnc_FN inside decDir. When the user
    ''' is sysop, in any letter case, it also writes a plain Big5 text copy as PracticeHis_FN. It
    ''' returns 1 on success and 0 on any error, and restores the previous directory either way.
    ''' </summary>
    Function writebackPracHis(ByRef totS As String) As Integer
        Dim ppDir As String = CurDir()
        Dim i As Integer
        Try
            Dim BMS() As Byte
            BMS = System.Text.Encoding.GetEncoding("Big5").GetBytes(totS)
            ChDir(decDir)
            If LCase(userData(0)) = "sysop" Then
                My.Computer.FileSystem.WriteAllText(PracticeHis_FN, totS, False, System.Text.Encoding.GetEncoding("Big5"))
            End If
            miscDLL.miscFuncs.zip(BMS, tPracHisEnc_FN, 9, "", 0)
            i = 1
        Catch ex As Exception
            i = 0
        End Try
        ChDir(ppDir)
        Return i
    End Function

    ''' <summary>
    ''' Reads a practice-history file and splits it into entries at "["; .enc names are unzipped and
    ''' decoded as Big5, others are read in the system default encoding. Blank entries and entries
    ''' without "gain" are removed. It returns Nothing when the file is missing or unzipping yields
    ''' Nothing, and replaces the global pracHis only when the caller passed no array.
    ''' </summary>
    Function getPracHis(ByVal fn As String, Optional ByRef pHarray() As String = Nothing) As String()
        Dim rs As String = ""
        Dim gotPHa As Boolean = False
        Dim i As Integer
        Dim tstr As String
        Dim ti As Integer
        If My.Computer.FileSystem.FileExists(fn) Then
            If InStr(fn, ".enc") <> 0 Then
                Dim T_B() As Byte = miscDLL.miscFuncs.Unzip2(fn, "", "", "")
                If T_B Is Nothing Then
                    Return Nothing
                End If
                rs = System.Text.Encoding.GetEncoding("Big5").GetString(T_B)
            Else
                rs = My.Computer.FileSystem.ReadAllText(fn, System.Text.Encoding.Default)
            End If
        Else
            Return Nothing
        End If
        If pHarray Is Nothing Then gotPHa = True
        pHarray = Split(rs, "[")
        Do While i <= UBound(pHarray)
            tstr = Trim(pHarray(i))
            tstr = tstr.Replace(vbCrLf, "")
            tstr = tstr.Replace(vbLf, "")
            ' On removal, later entries shift down one place and the array shrinks by one. i is
            ' not advanced, so the entry moved into slot i is checked next. The text before the
            ' first "[" is the first piece and is removed this way when blank.
            If tstr = "" OrElse InStr(tstr, "gain") = 0 Then
                If i + 1 <= UBound(pHarray) Then
                    For ti = i + 1 To UBound(pHarray)
                        pHarray(ti - 1) = pHarray(ti)
                    Next
                End If
                ReDim Preserve pHarray(UBound(pHarray) - 1)
            Else
                i += 1
            End If
        Loop
        If gotPHa Then pracHis = pHarray
        Return pHarray
    End Function
#End Region

#Region "drawing helpers"

    ''' <summary>
    ''' On a background that BrightEnough rejects, raises every channel above 80 (RWpaddingSize) to
    ''' 240 and sets alpha to 240, changing oriC in place through ByRef; DarkGreen (0, 100, 0)
    ''' becomes (0, 240, 0). On a bright background the color is left unchanged.
    ''' </summary>
    Sub getPenBrush2(ByRef oriC As Color, ByRef ctrl As Control)
        Dim tcolor(2) As Integer
        Dim lostR As Integer = 240
        If Not BrightEnough(ctrl) Then
            tcolor(0) = oriC.R
            tcolor(1) = oriC.G
            tcolor(2) = oriC.B
            If oriC.R > RWpaddingSize Then tcolor(0) = lostR
            If oriC.G > RWpaddingSize Then tcolor(1) = lostR
            If oriC.B > RWpaddingSize Then tcolor(2) = lostR
            oriC = Color.FromArgb(lostR, tcolor(0), tcolor(1), tcolor(2))
        End If
    End Sub
    ''' <summary>
    ''' Picks the up, down or even color of layout kci from the sign of cond, using K-bar colors
    ''' when k = 0 and volume colors otherwise. A positive cond gives the down color, a negative one
    ''' the up color, and zero the even color. The values 99999 and 99998 are sentinels that are
    ''' tested first.
    ''' </summary>
    Function getColorByBrightness(ByVal k As Integer, ByVal kci As Integer, ByRef ctrl As Control, ByVal cond As Single) As Color
        Dim tcolor(2) As Integer
        Dim lostR As Integer = 240
        Dim tColorUp As Color
        Dim tColorDown As Color
        Dim tColorEven As Color
        If k = 0 Then
            tColorUp = kcLayout(kci).kColorUp
            tColorDown = kcLayout(kci).kColorDown
            tColorEven = kcLayout(kci).kColorEven
        Else
            tColorUp = kcLayout(kci).vColorUp
            tColorDown = kcLayout(kci).vColorDown
            tColorEven = kcLayout(kci).vColorEven
        End If
        ' On a dark background, 99999 gives Cyan, zero gives White, and other values give the
        ' brightened up or down color as in getPenBrush2. 99998 has no sentinel here and takes the
        ' positive branch.
        If Not BrightEnough(ctrl) Then
            If cond = 99999 Then
                Return Color.Cyan
            ElseIf cond = 0 Then
                Return Color.White
            ElseIf cond > 0 Then
                tcolor(0) = tColorDown.R
                tcolor(1) = tColorDown.G
                tcolor(2) = tColorDown.B
                If tColorDown.R > RWpaddingSize Then tcolor(0) = lostR
                If tColorDown.G > RWpaddingSize Then tcolor(1) = lostR
                If tColorDown.B > RWpaddingSize Then tcolor(2) = lostR
                Return Color.FromArgb(lostR, tcolor(0), tcolor(1), tcolor(2))
            ElseIf cond < 0 Then
                tcolor(0) = tColorUp.R
                tcolor(1) = tColorUp.G
                tcolor(2) = tColorUp.B
                If tColorUp.R > RWpaddingSize Then tcolor(0) = lostR
                If tColorUp.G > RWpaddingSize Then tcolor(1) = lostR
                If tColorUp.B > RWpaddingSize Then tcolor(2) = lostR
                Return Color.FromArgb(lostR, tcolor(0), tcolor(1), tcolor(2))
            End If
        Else
            ' On a bright background, 99999 gives Blue and 99998 gives MediumSeaGreen, and the
            ' layout colors are returned unchanged.
            If cond = 99999 Then
                Return Color.Blue
            ElseIf cond = 99998 Then
                Return Color.MediumSeaGreen
            ElseIf cond > 0 Then
                Return tColorDown
            ElseIf cond < 0 Then
                Return tColorUp
            Else
                Return tColorEven
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a new Pen and a new SolidBrush from getColorByBrightness on every call; the caller
    ''' owns both and must dispose them.
    ''' </summary>
    Sub getPenBrush(ByVal k As Integer, ByVal kci As Integer, ByRef ctrl As Control, ByRef tpen As Pen, ByRef tbru As Brush, ByVal cond As Single)
        Dim t As Color = getColorByBrightness(k, kci, ctrl, cond)
        tpen = New Pen(t)
        tbru = New SolidBrush(t)
    End Sub

    ''' <summary>
    ''' Inserts thousands commas only when the integer part, ignoring the sign, has more than six
    ''' digits. Shorter values, Nothing and one-character strings come back unchanged. For example,
    ''' 12345678 gives 12,345,678, and -1234567 gives -1,234,567 because the front group keeps the
    ''' sign. CInt throws for text that is not a number within Integer range.
    ''' </summary>
    Function getNumStr(ByVal str As String)
        Dim retS As String = ""
        Dim i As Integer
        Dim tstr As String = str
        If Not (str Is Nothing OrElse str.Length <= 1) Then
            If tstr(0) = "-" Then
                tstr = Mid(tstr, 2)
            End If
            If Format(CInt(tstr), "0").Length > 6 Then
                ' i starts three characters before the decimal point, or before the end, and moves
                ' left three at a time. The remaining one to three leading characters form the
                ' first group.
                i = If(InStr(str, ".") = 0, str.Length, InStr(str, ".") - 1) - 3
                Do While i >= 1
                    retS = "," & Mid(str, i + 1, 3) & retS
                    i -= 3
                Loop
                If i < 1 Then
                    retS = "," & Mid(str, 1, 3 + i) & retS
                End If
                Return Mid(retS, 2) & If(InStr(str, ".") = 0, "", Mid(str, InStr(str, ".")))
            End If
        End If
        Return str
    End Function

    ''' <summary>
    ''' Shows the strings in sa as labels on kc.labelPanel(k), each centred vertically on its y
    ''' value in sa2 and kept within pbx(k)'s height. The label array grows to sa's size with new
    ''' AutoSize labels, and surplus labels are emptied and hidden.
    ''' </summary>
    Sub SetPanelKVLabels(ByRef sa() As String, ByRef sa2() As Single, ByRef kc As KChart, ByVal k As Integer)
        Try
            Dim i As Integer
            Dim t As String = ""
            Dim lab() As Label = kc.priceLab(k)
            If UBound(sa) > UBound(lab) Then
                ' ReDim Preserve creates a new array, so it is stored back into kc.priceLab(k)
                ' below; otherwise the new labels would be lost.
                ReDim Preserve lab(UBound(sa))
                For i = 0 To UBound(lab)
                    If lab(i) Is Nothing Then
                        lab(i) = New Label
                        lab(i).AutoSize = True
                        kc.labelPanel(k).Controls.Add(lab(i))
                        lab(i).Visible = True
                    End If
                Next
                kc.priceLab(k) = lab
            End If
            For i = 0 To UBound(lab)
                Dim tpX As Integer
                Dim tpY As Integer
                If i > UBound(sa) Then
                    lab(i).Text = ""
                    lab(i).Visible = False
                Else
                    lab(i).Visible = True
                    t = getNumStr(sa(i))
                    lab(i).Text = t
                    ' pricePos 0 right-aligns labels against the panel's right edge; any other
                    ' value places them at x = 1.
                    If kcLayout(kc.kcInd).pricePos = 0 Then
                        tpX = kc.labelPanel(k).Width - lab(i).Width - 1
                    Else
                        tpX = 1
                    End If
                    ' Example: y 50 with label height 14 gives a top of 43. A negative top becomes
                    ' 0, and a label running past the box bottom is pulled up.
                    tpY = sa2(i) - (lab(i).Height / 2)

                    If tpY < 0 Then tpY = 0
                    If tpY + lab(i).Height > kc.pbx(k).Height Then tpY = kc.pbx(k).Height - lab(i).Height
                    lab(i).Location = New Point(tpX, tpY)

                End If
            Next
        Catch ex As Exception
            Dim msg As String = ex.ToString
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Places labels like SetPanelKVLabels but for any panel and picture box, always right-aligned.
    ''' The grown array reaches the caller through ByRef lab, and surplus labels are emptied but
    ''' stay visible.
    ''' </summary>
    Sub setPanelLabels(ByRef sa() As String, ByRef sa2() As Single, ByRef lab() As Label, ByRef pnl As Panel, ByRef pbx As PictureBox, ByVal pricePos As Integer)
        Try
            Dim i As Integer
            Dim t As String = ""
            If UBound(sa) > UBound(lab) Then
                ReDim Preserve lab(UBound(sa))
                For i = 0 To UBound(lab)
                    If lab(i) Is Nothing Then
                        lab(i) = New Label
                        lab(i).AutoSize = True
                        pnl.Controls.Add(lab(i))
                        lab(i).Visible = True
                    End If
                Next
            End If
            For i = 0 To UBound(lab)
                Dim tpX As Integer
                Dim tpY As Integer
                If i > UBound(sa) Then
                    lab(i).Text = ""
                Else
                    t = getNumStr(sa(i))
                    lab(i).Text = t
                    tpX = pnl.Width - lab(i).Width - 1
                    tpY = sa2(i) - (lab(i).Height / 2)

                    If tpY < 0 Then tpY = 0
                    If tpY + lab(i).Height > pbx.Height Then tpY = pbx.Height - lab(i).Height
                    lab(i).Location = New Point(tpX, tpY)

                End If
            Next
        Catch ex As Exception
            Dim msg As String = ex.ToString
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns a solid NineLineColor pen when NineLinePat is 0. Otherwise NineLinePat is cast to a
    ''' DashStyle and the pen gets a 1-on, 4-off dash pattern. The caller disposes the pen.
    ''' </summary>
    Function getNineLinePen() As Pen
        Dim tPen As New Pen(NineLineColor)
        If NineLinePat <> 0 Then
            tPen.DashStyle = CType(NineLinePat, System.Drawing.Drawing2D.DashStyle)
            tPen.DashPattern = New Single() {1.0F, 4.0F}
        End If
        Return tPen
    End Function

    ''' <summary>
    ''' Makes _pen dashed with a 1, 4 pattern; the default mystyle 1 is DashStyle.Dash.
    ''' notBrightEnough True selects Gray and False selects DimGray.
    ''' </summary>
    Sub setPenProperty(ByRef _pen As Pen, ByVal notBrightEnough As Boolean, Optional ByVal mystyle As Integer = 1)
        Dim myDashValues() As Single = {1, 4}
        _pen.DashStyle = mystyle
        _pen.DashPattern = myDashValues
        If Not notBrightEnough Then
            _pen.Color = Color.DimGray
        Else
            _pen.Color = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the server lists anything newer than the user's read records, which
    ''' init_ReadDone loads into tu. Mode 0 checks user functions and other modes check board
    ''' topics, each with its own field positions. It returns True for a topic never read, a read
    ''' topic with an empty or older stamp, or when there are more topics than read records.
    ''' </summary>
    Function checkNewCmtBBFromUserFuncsById(ByVal decdir As String, ByVal uID As String, ByVal mode As Integer) As Boolean
        Dim topicSep As String = "＃＊"
        Dim rowSep As String = "※★"
        Dim tu(-1) As Object
        Dim tdarr(-1) As Object

        miscDLL.miscFuncs.init_ReadDone(decdir, tu, mode)

        Dim ts As String
        Dim ta() As String
        Dim i As Integer
        Dim tpo As Integer
        Dim tpo2 As Integer
        Dim tpu1 As Integer
        Dim tdpo As Integer
        Dim tpro() As String
        Dim tu1 As String
        Dim tDA() As Object
        Dim tdp() As Object
        Dim tlast1() As String
        Dim j As Integer
        Dim tdd1 As Date
        Dim tdd2 As Date
        Dim bpi As Integer
        Dim epi As Integer

        If mode = 0 Then
            ts = userFuncDLL.userFuncForm.getUserFuncsFromID(uID)
            tpo = 7 - 1 '--> last modified user name position
            tpo2 = 3 - 1 '--> last date position: yyyy/mm/dd hh:mm
            tpu1 = 1 - 1 '--> subject line no
            tdpo = 3 - 1 '--> last date position
        Else
            ts = userFuncDLL.userFuncForm.getBBTopicsFromID(uID)
            tpo = 4 - 1 '--> last modified user name position
            tpo2 = 3 - 1 '--> last date position: yyyy/mm/dd hh:mm
            tpu1 = 1 - 1 '--> subject line no
            tdpo = 2 - 1 '--> last date position

        End If

        ' The reply must start with ok; Mid from InStr + 3 skips the ok and one separator
        ' character before the topics.
        If Mid(ts, 1, 2) = "ok" Then
            'parse the string into topics
            ta = Split(Mid(ts, InStr(ts, "ok") + 3), topicSep)
            For i = 0 To UBound(ta)
                If ta(i).Trim <> "" Then
                    tpro = Split(ta(i).Trim, rowSep)
                    ReDim Preserve tdarr(tdarr.Length)
                    tdarr(tdarr.Length - 1) = tpro
                End If
            Next
            For i = 0 To UBound(tdarr)
                tu1 = tdarr(i)(tpo).trim
                If tu1 <> "" Then
                    ' The last non-empty ◇◆ entry of the modifier field is taken, and its
                    ' ○●-separated fields hold the date stamp compared below.
                    Dim ty() As String = Split(tu1, "◇◆")
                    Dim ty1 As String = ty(UBound(ty))
                    If ty(UBound(ty)).Trim = "" Then ty1 = ty(UBound(ty) - 1)
                    tdp = Split(ty1, "○●")
                    j = 0
                    If tu.Length > 0 Then
                        For j = 0 To UBound(tu)
                            tDA = tu(j)
                            If tDA IsNot Nothing AndAlso _
                              tDA(0).trim = tdarr(i)(tpu1).trim AndAlso _
                              tDA(1).trim = tdarr(i)(tdpo).trim Then
                                'old topic: compare by date
                                If tDA(2).trim = "" Then
                                    Return True
                                Else
                                    tlast1 = Split(tDA(2).Trim, "@")
                                    Dim tlast2() As String = Split(tdp(2).Trim, "@")
                                    tdd1 = DateTime.Parse(tlast1(0))
                                    tdd2 = DateTime.Parse(tlast2(0))
                                    bpi = tlast1(1).Replace(":", "")
                                    epi = tlast2(1).Replace(":", "")

                                    ' Stamps have the form date@hh:mm. A topic counts as read when
                                    ' its latest date is earlier, or is the same date with hh:mm
                                    ' at or before the read time. Example: same date, read 10:30,
                                    ' latest 10:45 gives 1045 > 1030, so True.
                                    If tdd2.CompareTo(tdd1) <= 0 AndAlso (tdd2.CompareTo(tdd1) <> 0 OrElse epi <= bpi) Then
                                        Exit For
                                    End If
                                    Return True
                                End If
                            End If
                        Next j
                    End If
                    ' After the inner loop, j equals tu.Length only when no read record matched
                    ' this topic, so an unmatched topic with a date field counts as new.
                    If UBound(tdp) >= tpo2 Then
                        If tdp(tpo2) <> "" Then
                            If tu.Length = 0 OrElse tu.Length = j Then
                                Return True
                            End If
                        End If
                    End If
                End If
            Next i
            ' More topics than read records means at least one topic has no record.
            If tdarr.Length > tu.Length Then
                Return True
            End If
        End If
        Return False

    End Function


    ''' <summary>
    ''' Copies tkcfr's settings into the existing tkcto. Scalar, color and font fields are assigned
    ''' directly, so the Font object is shared rather than cloned. The six average arrays are copied
    ''' element by element, and indicator slots are compacted to the front. index, kavgLA, kavgLM,
    ''' showStatus and the other remaining fields keep tkcto's values.
    ''' </summary>
    Sub copyKCLayout(ByRef tkcfr As KC_LAYOUT, ByRef tkcto As KC_LAYOUT)
        Dim t1 As Integer = 0
        Dim i As Integer
        With tkcfr

            tkcto.dti = .dti
            tkcto.ct = .ct
            tkcto.tfont = .tfont
            tkcto.bc = .bc
            tkcto.pricePos = .pricePos
            tkcto.infoPos = .infoPos
            tkcto.kColorUp = .kColorUp
            tkcto.kColorDown = .kColorDown
            tkcto.kColorEven = .kColorEven
            tkcto.kEmpty = .kEmpty
            tkcto.isShowC = .isShowC
            tkcto.vColorUp = .vColorUp
            tkcto.vColorDown = .vColorDown
            tkcto.vColorEven = .vColorEven
            tkcto.vEmpty = .vEmpty
            tkcto.isShowV = .isShowV
            ' The length j taken from kavgLB is used for all six arrays, so tkcto's arrays must be
            ' at least that long. ConstrainedCopy throws otherwise and copies nothing.
            Dim j As Integer = .kavgLB.Length
            Array.ConstrainedCopy(.kavgLB, 0, tkcto.kavgLB, 0, j)
            Array.ConstrainedCopy(.kavgLT, 0, tkcto.kavgLT, 0, j)
            Array.ConstrainedCopy(.kavgLC, 0, tkcto.kavgLC, 0, j)
            Array.ConstrainedCopy(.vavgLB, 0, tkcto.vavgLB, 0, j)
            Array.ConstrainedCopy(.vavgLT, 0, tkcto.vavgLT, 0, j)
            Array.ConstrainedCopy(.vavgLC, 0, tkcto.vavgLC, 0, j)

            ' Defined slots that have parameters fill tkcto from slot 0 upward, so a source
            ' {undefined, KDJ, undefined, MACD} becomes {KDJ, MACD, undefined, undefined}. A
            ' source slot marked undefined also has its own IndiPara cleared, so the source
            ' changes too.
            For i = 0 To UBound(.IndiPara)
                tkcto.IndicatorInd(t1) = .IndicatorInd(i)
                If .IndicatorInd(i) = indicInd.undefined Then
                    .IndiPara(i) = Nothing
                ElseIf .IndiPara(i) IsNot Nothing Then
                    'number of element of indic parameters:
                    j = .IndiPara(i).length
                    ' The target's parameter array is reused when its length matches; otherwise it
                    ' is replaced by a new array of length j.
                    If tkcto.IndiPara(t1) Is Nothing OrElse j <> tkcto.IndiPara(t1).length Then
                        tkcto.IndiPara(t1) = New Object(j - 1) {}
                    End If
                    Array.ConstrainedCopy(.IndiPara(i), 0, tkcto.IndiPara(t1), 0, j)
                    t1 += 1
                End If
            Next
            tkcto.kcWLD = .kcWLD
        End With
        ' Slots from t1 onward are reset. This also overwrites an indicator id written above for a
        ' source slot whose parameters were Nothing.
        For i = t1 To UBound(tkcto.IndiPara)
            tkcto.IndicatorInd(i) = indicInd.undefined
            tkcto.IndiPara(i) = Nothing
        Next

    End Sub
    ''' <summary>
    ''' Resets every chart to its default chart type, shows any hidden layout charts, and rearranges
    ''' mainForm while chart and splitter handlers are detached. A running practice is stopped
    ''' through Button6 first and restarted through Button7 afterwards. With enHandler 0 the
    ''' handlers stay detached.
    ''' </summary>
    Sub applyToKchart2(Optional ByVal enHandler As Integer = 1)
        Try
            Dim i As Integer
            Dim tm As JalnoTro = mainForm
            Dim ptind() As Integer
            Dim isPraRun As Boolean

            tm.removeAllKCHandler()
            tm.removeSplitterHandler()

            ' Default combo1items index for each chart slot. There are five entries, one per chart
            ' up to kchartCnt's 5.
            ptind = {0, 5, 1, 4, 0}
            If tm.Button6.Enabled AndAlso tm.isPracticing AndAlso Not isLoading Then
                isPraRun = True
                tm.Button6.PerformClick() 'set practicing to false
            End If
            For i = 0 To tkchart.Length - 1
                tkchart(i).typeSelectBtn(0).Text = combo1items(ptind(i))
                tkchart(i).typeSelectBtn(1).Text = combo2items(0)
                ' Waits until each chart finishes drawing. DoEvents keeps the UI responsive
                ' meanwhile and can run other event handlers.
                Do While tkchart(i).isDrawing
                    Application.DoEvents()
                Loop
            Next
            ' Calls doAddKC until no layout from index 1 onward, checked across as many layouts as
            ' tkchart has charts, has showStatus 1 (isHidden).
            Do
                Dim tint As Integer
                For tint = 0 To tkchart.Length - 1
                    If kcLayout(tint + 1).showStatus = 1 Then Exit For
                Next
                If tint = tkchart.Length Then Exit Do
                tm.doAddKC(True)
            Loop
            kchartCnt = 5
            If layoutMode = 0 Then layoutMode = 1

            tm.adjustKChartByCnt2()
            tm.doresizeKCs()
            If isPraRun Then
                tm.Button7.PerformClick()
            End If
            If enHandler Then
                tm.addAllKCHandler()
                tm.addSplitterHandler()
            End If
        Catch ex As Exception
            sendLogStrToServer("applyToKchart2:" & ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Applies layout tkcl to tkc, or to tkchart(kci) when tkc is Nothing. skipDraw suspends
    ''' drawing, pending draws are awaited, new_KCLayout runs, and drawing resumes with forceDraw
    ''' set. DrawAll runs immediately only for chart 0, in today mode, or when mainForm.Timer2 is
    ''' off. Afterwards setForeColorWhenBackColorTooDark runs on the base panel.
    ''' </summary>
    Sub applyToKchart(ByRef tkcl As KC_LAYOUT, ByVal kci As Integer, Optional ByRef tkc As KChart = Nothing, Optional ByVal enHandler As Integer = 1)
        Try
            '1 set the layout into the kc
            '2 redraw the kc
            Dim tform As KChart
            If tkc IsNot Nothing Then
                tform = tkc
            Else
                tform = tkchart(kci)
            End If
            tform.skipDraw = True
            Do While tform.isDrawing
                Application.DoEvents()
            Loop
            tform.new_KCLayout(tkcl, enHandler)
            Do While tform.isDrawing
                Application.DoEvents()
            Loop
            tform.forceDraw = 1
            tform.skipDraw = False
            If tform.kcInd = 0 OrElse typeMode = trendType.today OrElse Not mainForm.Timer2.Enabled Then
                tform.DrawAll(False, Nothing)
            End If
            miscDLL.miscFuncs.setForeColorWhenBackColorTooDark(tform.basePanel, True)
        Catch ex As Exception
            Dim msg As String = "applyToKchart:" & ex.ToString & "=> kci:" & kci
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' isAuthenticated starts at -1, so this returns True until isAuthenticated is set above 0.
    ''' </summary>
    Function isUnreg() As Boolean
        Return If(isAuthenticated <= 0, True, False)
    End Function
    ''' <summary>
    ''' Writes the font as Name=, Size=, FontStyle=, Unit=, GdiCharSet= and GdiVerticalFont= lines.
    ''' Style bits follow FontStyle (Bold 1, Italic 2, Underline 4, Strikeout 8), so bold underline
    ''' gives 5. Unit and GdiCharSet are written as numbers, and the last line has no trailing CrLf.
    ''' </summary>
    Function getFontString(ByVal tf As Font) As String
        Dim intfs As Integer = 0

        getFontString = "Name=" & tf.Name & vbCrLf
        getFontString &= "Size=" & tf.Size & vbCrLf
        If tf.Bold Then intfs += 1
        If tf.Italic Then intfs += 2
        If tf.Strikeout Then intfs += 8
        If tf.Underline Then intfs += 4
        getFontString &= "FontStyle=" & intfs & vbCrLf
        getFontString &= "Unit=" & tf.Unit & vbCrLf
        getFontString &= "GdiCharSet=" & tf.GdiCharSet & vbCrLf
        If tf.GdiVerticalFont Then
            getFontString &= "GdiVerticalFont=1"
        Else
            getFontString &= "GdiVerticalFont=0"
        End If
    End Function

    ''' <summary>
    ''' Reads value ind of a bar row, choosing the column by chart type. Day and week rows start
    ''' their values at column 2, month and numeric minute types at column 1. Type "0" maps ind 4 to
    ''' column 2 and every other ind to column 1. Example: ct "5" with ind 3 reads dr(4). A missing
    ''' or non-numeric column gives 0.
    ''' </summary>
    Function getKValue(ByRef dr() As Object, ByVal ind As Integer, ByVal cT As String) As Single
        Dim sd1row As Single
        Dim tind As Integer
        Try
            Select Case cT
                Case "日", "週"
                    tind = 2 + ind
                Case "月"
                    tind = 1 + ind
                Case Else
                    If cT = "0" Then
                        If ind = 4 Then
                            tind = 2 'special, 0 is combined
                        Else
                            tind = 1
                        End If
                    Else
                        tind = 1 + ind
                    End If
            End Select
            If tind <= UBound(dr) AndAlso IsNumeric(dr(tind)) Then sd1row = dr(tind)
            Return sd1row
        Catch ex As Exception
            Dim msg As String = ex.ToString & "=> ind:" & ind & ",cT:" & cT & ", tind:" & tind & ", dr.lens:" & dr.Length & ",dr(0~):" & dr(0) & "," & dr(1) & "," & dr(2) & _
                                "," & dr(3) & "," & dr(4) & "," & dr(5)
            sendLogStrToServer(msg, False, False)
        End Try
    End Function

    ''' <summary>
    ''' Writes sv to the column that getKValue would read for the same ind and chart type; a column
    ''' past the end of dr is skipped.
    ''' </summary>
    Sub setKValue(ByRef dr As Object, ByVal ind As Integer, ByVal cT As String, ByVal sv As Single)
        Dim tind As Integer
        Try
            Select Case cT
                Case "日", "週"
                    tind = 2 + ind
                Case "月"
                    tind = 1 + ind
                Case Else
                    If cT = "0" Then
                        If ind = 4 Then
                            tind = 2 'special, 0 is combined
                        Else
                            tind = 1
                        End If
                    Else
                        tind = 1 + ind
                    End If
            End Select
            If tind <= UBound(dr) Then dr(tind) = sv
        Catch ex As Exception
            Dim msg As String = ex.ToString & "=> ind:" & ind & ",cT:" & cT & ", tind:" & tind & ", dr.lens:" & dr.length & ",dr(0~):" & dr(0) & "," & dr(1) & "," & dr(2) & _
                    "," & dr(3) & "," & dr(4) & "," & dr(5)
            sendLogStrToServer(msg, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Appends tsize rows of tfva1, starting at from, to the end of tfva2. Rows are copied as
    ''' references, so both arrays share them. Example: a tfva2 of 10 rows with tsize 3 gets upper
    ''' bound 12 and the rows land at 10–12.
    ''' </summary>
    Sub appendfromto(ByRef tfva1()() As Object, ByRef tfva2()() As Object, ByVal from As Integer, ByVal tsize As Integer)
        Dim i As Integer = tfva2.Length
        ReDim Preserve tfva2(0 To i - 1 + tsize)
        Array.ConstrainedCopy(tfva1, from, tfva2, i, tsize)
    End Sub

    ''' <summary>
    ''' Opens defUrl in the browser whose path miscFuncs.getDefaultBrowser returns, or in a fixed
    ''' browser path on drive C, then D, when that file is missing. Disposing the Process object at
    ''' End Using does not close the browser it started.
    ''' </summary>
    Sub initBrowser(ByVal defUrl As String)
        Dim br As String = miscDLL.miscFuncs.getDefaultBrowser

        If Not My.Computer.FileSystem.FileExists(br) Then
            br = "C:\Program Files (x86)\Internet Explorer\iexplore.exe"
            If Not My.Computer.FileSystem.FileExists(br) Then br = "D:\Program Files (x86)\Internet Explorer\iexplore.exe"
        End If

        Using proc As New Process()
            With proc
                .StartInfo.FileName = br
                .StartInfo.Arguments = defUrl
                .StartInfo.WindowStyle = ProcessWindowStyle.Normal
                .Start()
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Records each open form's TopMost by its position and clears it, so a message box is not
    ''' hidden behind those forms. restoreTMstatus reapplies the values by the same positions, so no
    ''' form may open or close between the two calls.
    ''' </summary>
    Private Sub saveTMstatus()
        Dim forms As System.Windows.Forms.FormCollection = Application.OpenForms
        ReDim isTopMost(forms.Count - 1)
        Dim i As Integer
        For i = 0 To forms.Count - 1
            isTopMost(i) = forms(i).TopMost
            forms(i).TopMost = False
        Next
    End Sub
    Private Sub restoreTMstatus()
        Dim forms As System.Windows.Forms.FormCollection = Application.OpenForms
        Dim i As Integer
        For i = 0 To forms.Count - 1
            forms(i).TopMost = isTopMost(i)
        Next
    End Sub
    Private isTopMost() As Boolean

    ''' <summary>
    ''' Searches drives c to g, in the sysdata, windows, wins and win folders and the drive root,
    ''' under fgRootDir for FgSysFn or OriFgSysFn. The first folder holding either becomes FgSysDir,
    ''' and the FgSysFn path in it is returned, even if only OriFgSysFn was there. Otherwise FgSysFn
    ''' is tried in c:\ and then d:\, then nFgFn in nFgDir, else "" is returned; FgSysDir is left at
    ''' d:\ when neither root matched.
    ''' </summary>
    Function chkfgfiledn() As String
        Dim fgDirMode(4) As String
        Dim fgDirMode2(4) As String
        Dim fgDirModeV As Integer
        Dim subfgDirMode As Integer
        Dim fgFound As Integer
        Dim tpStr As String = ""
        Dim rs1 As String = ""
        Dim rs2 As String = ""

        fgDirMode = {"c", "d", "e", "f", "g"}
        fgDirMode2 = {"sysdata", "windows", "wins", "win", ""}
        For fgDirModeV = 0 To fgDirMode.Length - 1
            For subfgDirMode = 0 To fgDirMode2.Length - 1
                tpStr = fgRootDir & fgDirMode(fgDirModeV) & ":\" & fgDirMode2(subfgDirMode) & "\"
                rs1 = tpStr & FgSysFn
                rs2 = tpStr & OriFgSysFn
                If My.Computer.FileSystem.FileExists(rs1) Or My.Computer.FileSystem.FileExists(rs2) Then
                    FgSysDir = tpStr
                    fgFound = 1
                    Exit For
                End If
            Next subfgDirMode
            If fgFound = 1 Then Exit For
        Next
        If fgFound = 0 Then
            FgSysDir = fgRootDir & "c:\"
            rs1 = FgSysDir & FgSysFn
            If Not My.Computer.FileSystem.FileExists(rs1) Then
                FgSysDir = fgRootDir & "d:\"
                rs1 = FgSysDir & FgSysFn
                If Not My.Computer.FileSystem.FileExists(rs1) Then
                    rs1 = nFgDir & nFgFn
                    If Not My.Computer.FileSystem.FileExists(rs1) Then rs1 = ""
                End If
            End If
        End If
        Return rs1
    End Function

    ''' <summary>
    ''' Returns c:\sysdata\ under fgRootDir, creating it when absent. If it still does not exist,
    ''' d:\sysdata\ is created and returned instead.
    ''' </summary>
    Function getfgfiledn() As String
        Dim fgDirMode(4) As String
        Dim fgDirModeV As Integer
        Dim rs1 As String = ""
        fgDirMode = {"c", "d", "e", "f", "g"}
        Dim fgDirMode2() As String = {"sysdata", "windows", "wins", "win"}
        fgDirModeV = 0
        If fgDirModeV = 0 Then
            rs1 = fgRootDir & "c:\sysdata\"
            If Not My.Computer.FileSystem.DirectoryExists(rs1) Then My.Computer.FileSystem.CreateDirectory(rs1)
            If Not My.Computer.FileSystem.DirectoryExists(rs1) Then rs1 = fgRootDir & "d:\sysdata\" : My.Computer.FileSystem.CreateDirectory(rs1)
        End If
        Return rs1
    End Function

    ' Shows a message box while temporarily clearing TopMost on all open forms,
    ' and returns the value of the button clicked.
    Function showMsgBox(ByVal msg As String, Optional ByVal msgmode As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal msgtitle As String = Nothing) As Object
        saveTMstatus()
        Dim ret As MsgBoxResult = MsgBox(msg, msgmode, msgtitle)
        restoreTMstatus()
        ' Returned as an Integer: OK is 1, Cancel 2, Yes 6 and No 7.
        Return CInt(ret)
    End Function

    ''' <summary>
    ''' Makes room for trading day TXdataDate at the end of day, week or month data. The per-year
    ''' counts in curDataItems and curDataItemsize are updated; for week and month, a placeholder
    ''' row is appended to tFVArray and kcbaseInd and tFVArealInd move to it. rname2 rewrites ct
    ''' through ByRef to its 日/週/月 form.
    ''' </summary>
    Sub checkNotNumericCtAddOneDay(ByRef curDataItems() As String, ByRef curDataItemsize() As Integer, ByVal dti As Integer, ByRef ct As String, ByRef TXdataDate As String, ByRef tFVArealInd As Integer, ByRef kcbaseInd As Integer, ByRef tFVArray()() As Object)

        'last item should be from VK_today or VK_past
        Dim sa() As String
        Dim d1 As Date
        Dim d2 As Date
        Dim sdN As String
        Dim dataLen As Integer = curDataItems.Length - 1
        Dim newDILen As Integer = dataLen + 1
        Dim sdp As String = getDayStrWithSlash(TXdataDate)
        Dim sd3u As DateTime = DateTime.Parse(sdp)
        Dim nextInd As Integer = tFVArealInd + 1
        Try
            ct = rname2(ct)
            If ct = "日" Then
                ' Day chart: a new year opens a new item of size 1, otherwise the last item grows
                ' by one. No row is added to tFVArray here; only kcbaseInd moves.
                If Mid(TXdataDate, 1, 4) <> Mid(curDataItems(dataLen), 1, 4) Then
                    ReDim Preserve curDataItems(newDILen)
                    ReDim Preserve curDataItemsize(newDILen)
                    curDataItems(newDILen) = Mid(TXdataDate, 1, 4)
                    curDataItemsize(newDILen) = 1
                Else
                    curDataItemsize(dataLen) += 1
                End If
                kcbaseInd = nextInd
            ElseIf ct = "週" Then
                sa = Split(tFVArray(nextInd - 1)(1), "~")
                d1 = DateTime.Parse(sa(0))
                d2 = DateTime.Parse(sa(1))
                ' sa holds the previous week's start~end. When the year differs from that week's
                ' end year, a new year item and a new week row are opened.
                If sd3u.Year <> d2.Year Then
                    ReDim Preserve curDataItems(newDILen)
                    ReDim Preserve curDataItemsize(newDILen)
                    curDataItems(newDILen) = Mid(TXdataDate, 1, 4)
                    curDataItemsize(newDILen) = 1
                    ' When the array is full it grows to upper bound nextInd + 128, so the
                    ' following days need no resize.
                    If nextInd > UBound(tFVArray) Then ReDim Preserve tFVArray(nextInd + 128)
                    tFVArray(nextInd) = {0, sdp & "~" & sdp, 0, 0, 99999, 0, 0}
                    kcbaseInd = nextInd
                    tFVArealInd = nextInd
                Else
                    ' A new week starts when TXdataDate is at least 7 days after the last week's
                    ' start or is a Monday. Otherwise, if it falls after the week's end, that end
                    ' date is extended to it.
                    If (sd3u - d1).Days >= 7 OrElse sd3u.DayOfWeek = DayOfWeek.Monday Then '上一週有 7 天 或 新週一新上開始
                        curDataItemsize(dataLen) += 1
                        If nextInd > UBound(tFVArray) Then ReDim Preserve tFVArray(nextInd + 128)
                        tFVArray(nextInd) = {0, sdp & "~" & sdp, 0, 0, 99999, 0, 0}

                        kcbaseInd = nextInd
                        tFVArealInd = nextInd
                    ElseIf (sd3u - d2).Days > 0 Then 'just extend End DT to today
                        tFVArray(nextInd - 1)(1) = sa(0) & "~" & Format(sd3u.Year, "0000") & "/" & Format(sd3u.Month, "00") & "/" & Format(sd3u.Day, "00")
                    End If
                End If
            ElseIf ct = "月" Then

                ' sdN is the last row's two-digit month text.
                sdN = tFVArray(nextInd - 1)(0)
                If sd3u.Year <> curDataItems(dataLen) Then
                    ReDim Preserve curDataItems(newDILen)
                    ReDim Preserve curDataItemsize(newDILen)
                    curDataItems(newDILen) = Mid(TXdataDate, 1, 4)
                    curDataItemsize(newDILen) = 1
                    If nextInd > UBound(tFVArray) Then ReDim Preserve tFVArray(nextInd + 32)
                    tFVArray(nextInd) = {"01", 0, 0, 99999, 0, 0}
                    kcbaseInd = nextInd
                    tFVArealInd = nextInd
                ElseIf sd3u.Month <> CInt(sdN) Then 'beyond 1 month
                    curDataItemsize(dataLen) += 1
                    If nextInd > UBound(tFVArray) Then ReDim Preserve tFVArray(nextInd + 32)
                    ' sdN + 1 converts the text to a number, so 04 becomes 5, which Format turns
                    ' back into 05.
                    tFVArray(nextInd) = {Format(sdN + 1, "00"), 0, 0, 99999, 0, 0}
                    kcbaseInd = nextInd
                    tFVArealInd = nextInd
                End If
            End If
        Catch ex As Exception
            Dim msg As String = ex.ToString
            sendLogStrToServer(msg, False, False)
        End Try

    End Sub

    ''' <summary>
    ''' tday becomes today's date as yyyymmdd from 18:00 onward, and yesterday's date before that.
    ''' </summary>
    Sub chkNsetLatestDataDay(ByRef tday As String)
        Dim trs8 As Date
        If Now.Hour >= 18 Then
            trs8 = Now
        Else
            trs8 = Now.AddDays(-1)
        End If
        tday = trs8.Year & Format(trs8.Month, "00") & Format(trs8.Day, "00")

    End Sub

    ''' <summary>
    ''' Raises tday to minDataDay(dti) when it is earlier. Both are eight-digit yyyymmdd strings, so
    ''' string order matches date order.
    ''' </summary>
    Sub chkNsetFirstDataDay(ByVal dti As Integer, ByRef tday As String)
        If tday < minDataDay(dti).ToString Then tday = minDataDay(dti).ToString
    End Sub


    Sub setDayStr(ByRef ts1 As String, ByVal daystr As String)
        ts1 = getDayStrWithSlash(daystr)
    End Sub

    ''' <summary>
    ''' With ismode True it closes the forms named fname; with False it closes all the others. After
    ''' each Close the scan restarts at 0 because the collection shrinks. idx caps the loop at 50
    ''' passes, so a form whose closing is cancelled cannot keep the loop running.
    ''' </summary>
    Sub closeAllFormByName(ByVal fname As String, ByVal ismode As Boolean)
        Dim forms As System.Windows.Forms.FormCollection = Application.OpenForms
        Dim i As Integer = 0
        Dim idx As Integer
        Do While i < forms.Count
            idx += 1
            If idx > 50 Then
                Exit Do
            End If
            If ismode Then
                If forms(i).Name = fname Then
                    forms(i).Close()
                    i = 0 : forms = Application.OpenForms
                Else
                    i += 1
                End If
            Else
                If forms(i).Name <> fname Then
                    forms(i).Close()
                    i = 0 : forms = Application.OpenForms
                Else
                    i += 1
                End If
            End If
        Loop
    End Sub

End Module
