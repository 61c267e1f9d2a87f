' Lets the user edit chart, trading and display settings in a dialog, and saves those settings to
' a file. The constructor wires the controls of the paraSet form held in pSet to a few shared
' handlers, which tell their senders apart by control name. Font, color and key handlers update
' button looks, the shared kcLayout entries and this instance's key-code fields. OK and Apply run
' doApplyButton, which validates the inputs before copying every control value into program-wide
' variables and calling mainForm.setInterfaceParameters. The shared saveParaToConfigFile2 flattens
' that state into parallel value and name arrays, renders them as "[name]" and value line pairs,
' and zips the Big5 text into Para.enc.
Imports System.IO
Imports System.Text
Imports miscDLL

''' <summary>
''' One instance owns one paraSet form; the handlers below read and write pSet's controls and
''' program-wide settings, so nothing else is passed between them.
''' </summary>
Public Class 參數設定
    Implements IDisposable

    Public aLBs()() As Integer
    Public aLvBs()() As Integer
    Public aLSs()() As Boolean
    Public aLvSs()() As Boolean

    Public aLCs()() As Color
    Public aLvCs()() As Color
    Public aLAs()() As Integer
    Public aLvAs()() As Integer
    Public aLMs()() As Integer

    ''' <summary>
    ''' Key codes set by TextBox5_KeyDown when a key is pressed in a key box; doApplyButton copies
    ''' them into evenKey, buyKey, sellKey, zoomInKey and zoomOutKey.
    ''' </summary>
    Public evenKeyCode As Integer
    Public buyKeyCode As Integer
    Public sellKeyCode As Integer
    Public ziKeyCode As Integer
    Public zoKeyCode As Integer

    ''' <summary>
    ''' Created with the instance, so the handlers attached in New always have a form to bind to;
    ''' OK_Button_Click and Dispose both close and dispose it.
    ''' </summary>
    Public pSet As New selfDefinedK_DLL.paraSet

#Region "IDisposable Support"
    ''' <summary>
    ''' Guards the cleanup so a second Dispose call skips it.
    ''' </summary>
    Private disposedValue As Boolean = False ' 偵測多餘的呼叫
    ''' <summary>
    ''' Empties the jagged arrays, then closes and disposes the settings form.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            ' ReDim with an upper bound of -1 leaves a zero-length outer array, so UBound on it
            ' returns -1 afterwards.
            ReDim aLBs(-1)
            ReDim aLvBs(-1)
            ReDim aLSs(-1)
            ReDim aLvSs(-1)
            ReDim aLCs(-1)
            ReDim aLvCs(-1)
            ReDim aLAs(-1)
            ReDim aLvAs(-1)
            ReDim aLMs(-1)

            pSet.Close()
            pSet.Dispose()
        End If
        Me.disposedValue = True
    End Sub

    ' 這段程式碼加入的目的在正確實作可處置的模式
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 請勿變更這個程式碼。請將清除程式碼放入上方的 Dispose(disposing As Boolean) 中。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Many controls share one handler, and each handler branches on sender.name. Renaming a
    ''' control in the form therefore breaks its routing silently instead of failing to compile.
    ''' </summary>
    Public Sub New()
        With pSet
            AddHandler .ComboBoxPM.SelectedIndexChanged, AddressOf ComboBoxPM_SelectedIndexChanged
            ' Font buttons: Button1_Click opens a font dialog and routes the result by the
            ' button's name.
            AddHandler .ButtonBKC_font.Click, AddressOf Button1_Click
            AddHandler .ButtonDKC_font.Click, AddressOf Button1_Click
            AddHandler .ButtonMKC_font.Click, AddressOf Button1_Click
            AddHandler .ButtonUKC_font.Click, AddressOf Button1_Click
            AddHandler .ButtonTKC_font.Click, AddressOf Button1_Click
            AddHandler .Button6.Click, AddressOf Button1_Click
            AddHandler .Button18.Click, AddressOf Button1_Click
            AddHandler .ButtonprachisFont.Click, AddressOf Button1_Click
            AddHandler .ButtonsdprFont.Click, AddressOf Button1_Click
            AddHandler .ButtonDAFont.Click, AddressOf Button1_Click
            AddHandler .ButtonDefThemeFont.Click, AddressOf Button1_Click
            ' Background-color buttons: Button3_Click opens a color dialog, and a dark pick flips
            ' the button's text to white.
            AddHandler .ButtonBKC_bc.Click, AddressOf Button3_Click
            AddHandler .ButtonDKC_bc.Click, AddressOf Button3_Click
            AddHandler .ButtonMKC_bc.Click, AddressOf Button3_Click
            AddHandler .ButtonUKC_bc.Click, AddressOf Button3_Click
            AddHandler .ButtonTKC_bc.Click, AddressOf Button3_Click
            AddHandler .Button5.Click, AddressOf Button3_Click
            AddHandler .ButtonprachisBC.Click, AddressOf Button3_Click
            AddHandler .ButtonsdprKCBC.Click, AddressOf Button3_Click
            AddHandler .ButtonsdprIPanelBC.Click, AddressOf Button3_Click
            AddHandler .ButtonDABackColor.Click, AddressOf Button3_Click
            AddHandler .Button_crosscolor.Click, AddressOf Button3_Click
            AddHandler .Button_crosscolor.Click, AddressOf Button3_Click
            AddHandler .Button_9linecolor.Click, AddressOf Button3_Click
            AddHandler .Apply_Button.Click, AddressOf Apply_Button_Click
            ' Layout buttons: ButtonS_Click maps each one to a kcLayout index from 5 down to 1 and
            ' opens the layout editor for it.
            AddHandler .ButtonST.Click, AddressOf ButtonS_Click
            AddHandler .ButtonSU.Click, AddressOf ButtonS_Click
            AddHandler .ButtonSM.Click, AddressOf ButtonS_Click
            AddHandler .ButtonSD.Click, AddressOf ButtonS_Click
            AddHandler .ButtonSB.Click, AddressOf ButtonS_Click
            AddHandler .OK_Button.Click, AddressOf OK_Button_Click
            AddHandler .ComboBoxDefTheme.SelectionChangeCommitted, AddressOf ComboBoxDefTheme_SelectionChangeCommitted
            ' Key-capture boxes: the pressed key replaces the quoted part of the box text and is
            ' stored in the matching key-code field.
            AddHandler .TextBox5.KeyDown, AddressOf TextBox5_KeyDown
            AddHandler .TextBox6.KeyDown, AddressOf TextBox5_KeyDown
            AddHandler .TextBox7.KeyDown, AddressOf TextBox5_KeyDown
            AddHandler .TextBox8.KeyDown, AddressOf TextBox5_KeyDown
            AddHandler .TextBox14.KeyDown, AddressOf TextBox5_KeyDown
        End With
    End Sub

    ''' <summary>
    ''' Relabels the tail of the type-mode list to suit the practice mode. At index 0, item 8 gets a
    ''' fixed label and a tenth item is added if missing. At index 1, items 7 and 8 get month labels
    ''' and the tenth item is removed. For example, a 10-item list drops to 9 on switching to mode
    ''' 1. An empty list returns at once; otherwise the list must hold at least nine items for
    ''' Items(8) to exist.
    ''' </summary>
    Private Sub ComboBoxPM_SelectedIndexChanged(sender As Object, e As EventArgs)
        With pSet
            If .ComboBoxTM.Items.Count = 0 Then Return
            If sender.SelectedIndex = 0 Then
                .ComboBoxTM.Items(7) = mainForm.RadioButton10.Text
                .ComboBoxTM.Items(8) = "本日"
                If .ComboBoxTM.Items.Count < 10 Then .ComboBoxTM.Items.Add("任選一日")
            ElseIf sender.SelectedIndex = 1 Then
                .ComboBoxTM.Items(7) = "本月"
                .ComboBoxTM.Items(8) = "任選一月"
                If .ComboBoxTM.Items.Count = 10 Then .ComboBoxTM.Items.Remove(.ComboBoxTM.Items(9))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens a font dialog seeded with the clicked button's font. On OK, both font and color go
    ''' onto the button. A cancel leaves newFont as Nothing, so nothing changes. sender is an
    ''' Object, so Font, ForeColor and name are resolved late at run time.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)

        Dim newFont As Font = Nothing
        Dim i As Integer
        Dim cc As Color
        Using FontDialog = New FontDialog()
            FontDialog.Font = sender.Font
            FontDialog.ShowColor = True

            If FontDialog.ShowDialog() = DialogResult.OK Then
                newFont = FontDialog.Font
                cc = FontDialog.Color
            End If
        End Using

        If newFont IsNot Nothing Then
            sender.ForeColor = cc
            sender.Font = newFont

            ' InStr returns a position, and any nonzero value counts as True, so the first
            ' fragment found wins. For example, "ButtonBKC_font" goes to kcLayout(1) and
            ' "ButtonTKC_font" to kcLayout(5). Buttons without one of these fragments change only
            ' their own look here.
            If InStr(sender.name, "BKC") Then
                kcLayout(1).tfont = newFont
            ElseIf InStr(sender.name, "DKC") Then
                kcLayout(2).tfont = newFont
            ElseIf InStr(sender.name, "MKC") Then
                kcLayout(3).tfont = newFont
            ElseIf InStr(sender.name, "UKC") Then
                kcLayout(4).tfont = newFont
            ElseIf InStr(sender.name, "TKC") Then
                kcLayout(5).tfont = newFont
            End If

            ' The theme font button spreads the font to the other font buttons and to every
            ' kcLayout entry from index 0 up. It also sets the four shared fonts, which
            ' doApplyButton later reads back from these same buttons.
            If sender.name = "ButtonDefThemeFont" Then
                With pSet
                    .ButtonTKC_font.Font = newFont
                    .ButtonMKC_font.Font = newFont
                    .ButtonBKC_font.Font = newFont
                    .ButtonDKC_font.Font = newFont
                    .ButtonUKC_font.Font = newFont
                    .Button6.Font = newFont
                    .ButtonprachisFont.Font = newFont
                    .ButtonsdprFont.Font = newFont
                    .ButtonDAFont.Font = newFont
                    For i = 0 To UBound(kcLayout)
                        kcLayout(i).tfont = newFont
                    Next

                    panelInfoFont = newFont
                    prachisFont = newFont
                    sdprFont = newFont
                    DataAnalysisFont = newFont
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a color dialog seeded with the button's current background. An empty Color marks "no
    ''' choice", so a cancelled dialog skips the whole update.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs)

        Dim newColor As Color = New Color()
        Using colorChooser = New ColorDialog()
            colorChooser.Color = sender.BackColor
            If colorChooser.ShowDialog() = DialogResult.OK Then
                newColor = colorChooser.Color
            End If
        End Using


        If newColor <> New Color() Then

            ' GetBrightness returns HSL lightness, which is (max+min)/2 of the RGB channels on a
            ' 0–1 scale. Navy (0,0,128) gives about 0.25 and gets white text. Yellow (255,255,0)
            ' gives 0.5 and gets black text.
            Dim lightness As Single = 0.4
            sender.BackColor = newColor
            If sender.BackColor.GetBrightness() < lightness Then
                sender.ForeColor = Color.White
            Else
                sender.ForeColor = Color.Black
            End If

            ' Names are tested in order, so the KC fragments take precedence over the exact-name
            ' checks. Buttons with no branch here, such as Button_crosscolor, change only their
            ' own background, and doApplyButton reads that background when settings are applied.
            If InStr(sender.name, "BKC") Then
                kcLayout(1).bc = newColor
            ElseIf InStr(sender.name, "DKC") Then
                kcLayout(2).bc = newColor
            ElseIf InStr(sender.name, "MKC") Then
                kcLayout(3).bc = newColor
            ElseIf InStr(sender.name, "UKC") Then
                kcLayout(4).bc = newColor
            ElseIf InStr(sender.name, "TKC") Then
                kcLayout(5).bc = newColor
            ElseIf sender.name = "Button5" Then
                panelInfoBackColor = newColor
            ElseIf sender.name = "ButtonprachisBC" Then
                prachisBackColor = newColor
            ElseIf sender.name = "ButtonsdprKCBC" Then
                sdprKCBackColor = newColor
            ElseIf sender.name = "ButtonDABackColor" Then
                DataAnalysisBackColor = newColor
            ElseIf sender.name = "ButtonsdprIPanelBC" Then
                sdprIpanelBackColor = newColor
            ElseIf sender.name = "ButtonsdprKCBC" Then
                sdprKCBackColor = newColor
            ElseIf sender.name = "Button_9linecolor" Then
                NineLineColor = newColor
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds two parallel arrays: ai holds the values and paraStrNames holds the header written
    ''' before each value. It then renders each pair as "[name]" on one line and the value on the
    ''' next. It returns without writing anything when userData(0) is empty.
    ''' </summary>
    Public Shared Sub saveParaToConfigFile2()

        If userData(0) = "" Then Return

        Dim s As String = ""
        Dim i As Integer

        ' Array assignment shares the same array, not a copy. lwlds0 receives kbarWithLastDay of
        ' tkchart(1) to tkchart(4) in slots 0 to 3, and a missing chart leaves False. tkchart must
        ' not have more than five entries, or lwlds0(i-1) runs past index 3.
        Dim tempKChart0() As KChart
        tempKChart0 = tkchart
        Dim lwlds0(3) As Boolean

        For i = 1 To UBound(tempKChart0)
            If tempKChart0(i) Is Nothing Then Continue For
            lwlds0(i - 1) = tempKChart0(i).kbarWithLastDay
        Next

        '把另存新檔圖表顯示狀態2, 轉換成 0
        For i = 0 To UBound(kcLayout)
            ' This changes the in-memory layouts as well as the saved copy, so after saving no
            ' layout keeps status 2.
            If kcLayout(i).showStatus = 2 Then kcLayout(i).showStatus = 0
        Next
        Dim j, k, n As Integer

        Dim paraStrNames() As Object
        Dim ai() As Object


        ' Position is the link between value and name. A new setting must go at the same index in
        ' both lists, and every hard-coded index after it in the two index lists below must shift.
        ' Some names are offset from their source, for example kcLayout(1).showStatus is saved as
        ' "kc0Hidden" and tkchart(0).KGap as "kc0gap". The usable ratio is stored as a percentage
        ' of blank space: 0.9 is saved as Round(100*(1-0.9)) = 10.
        ai = {practiceMode, typeMode, mainForm.TXdataDate, typeMode1Condition, practiceSpeed,
                kbarWithLastDay, transFee(0), isShowTip, useKBMode, buyKey,
                sellKey, interfaceMode, zoomInKey, zoomOutKey, srFont,
                numContPerTran, isTextButton, dTselectedInd, kchartCnt, showTWTXforDIF,
                numStopLoss, numStopGain, panelInfoFont, panelInfoBackColor, DataAnalysisBackColor,
                DataAnalysisFont, kcLayout(0).isShowV, kcLayout(0).isShowC, speedIncrement, CrossColor,
            capitalUB, contractUB, transFee(3), transFee(4), transFee(5),
            tkchart(0).kbarWithLastDay, lwlds0(0), lwlds0(1), lwlds0(2), lwlds0(3),
            seqPM0, kcLayout(1).showStatus, kcLayout(2).showStatus, kcLayout(3).showStatus, kcLayout(4).showStatus,
            kcLayout(5).showStatus, tkchart(0).KGap, tkchart(1).KGap, tkchart(2).KGap, tkchart(3).KGap,
            tkchart(4).KGap, closingdayPattern(0), clsdayPtnShow(0), closingdayPattern(1), clsdayPtnShow(1),
            seqPM0WaitSecs, kcLayout(1).showMM, kcLayout(2).showMM, kcLayout(3).showMM, kcLayout(4).showMM, kcLayout(5).showMM,
            kcLayout(1).VoverlapK, kcLayout(2).VoverlapK, kcLayout(3).VoverlapK, kcLayout(4).VoverlapK, kcLayout(5).VoverlapK,
            kcLayout(1).VoKColor, kcLayout(2).VoKColor, kcLayout(3).VoKColor, kcLayout(4).VoKColor, kcLayout(5).VoKColor,
            mainForm.Button_DT_Select.BackColor,
            kcLayout(1).VoKScale, kcLayout(2).VoKScale, kcLayout(3).VoKScale, kcLayout(4).VoKScale, kcLayout(5).VoKScale,
            kcLayout(1).kparaPos, kcLayout(2).kparaPos, kcLayout(3).kparaPos, kcLayout(4).kparaPos, kcLayout(5).kparaPos,
            kcLayout(1).vparaPos, kcLayout(2).vparaPos, kcLayout(3).vparaPos, kcLayout(4).vparaPos, kcLayout(5).vparaPos,
            newCmtInform,
                  kcLayout(1).kavgLA(0), kcLayout(1).kavgLA(1), kcLayout(1).kavgLA(2), kcLayout(1).kavgLA(3), kcLayout(1).kavgLA(4),
                   kcLayout(1).kavgLA(5), kcLayout(1).kavgLA(6), kcLayout(1).kavgLA(7),
                   kcLayout(2).kavgLA(0), kcLayout(2).kavgLA(1), kcLayout(2).kavgLA(2), kcLayout(2).kavgLA(3), kcLayout(2).kavgLA(4),
                   kcLayout(2).kavgLA(5), kcLayout(2).kavgLA(6), kcLayout(2).kavgLA(7),
                   kcLayout(3).kavgLA(0), kcLayout(3).kavgLA(1), kcLayout(3).kavgLA(2), kcLayout(3).kavgLA(3), kcLayout(3).kavgLA(4),
                   kcLayout(3).kavgLA(5), kcLayout(3).kavgLA(6), kcLayout(3).kavgLA(7),
                   kcLayout(4).kavgLA(0), kcLayout(4).kavgLA(1), kcLayout(4).kavgLA(2), kcLayout(4).kavgLA(3), kcLayout(4).kavgLA(4),
                   kcLayout(4).kavgLA(5), kcLayout(4).kavgLA(6), kcLayout(4).kavgLA(7),
                   kcLayout(5).kavgLA(0), kcLayout(5).kavgLA(1), kcLayout(5).kavgLA(2), kcLayout(5).kavgLA(3), kcLayout(5).kavgLA(4),
                   kcLayout(5).kavgLA(5), kcLayout(5).kavgLA(6), kcLayout(5).kavgLA(7),
                   kcLayout(1).vavgLA(0), kcLayout(1).vavgLA(1), kcLayout(1).vavgLA(2), kcLayout(1).vavgLA(3), kcLayout(1).vavgLA(4),
                   kcLayout(1).vavgLA(5), kcLayout(1).vavgLA(6), kcLayout(1).vavgLA(7),
                   kcLayout(2).vavgLA(0), kcLayout(2).vavgLA(1), kcLayout(2).vavgLA(2), kcLayout(2).vavgLA(3), kcLayout(2).vavgLA(4),
                   kcLayout(2).vavgLA(5), kcLayout(2).vavgLA(6), kcLayout(2).vavgLA(7),
                   kcLayout(3).vavgLA(0), kcLayout(3).vavgLA(1), kcLayout(3).vavgLA(2), kcLayout(3).vavgLA(3), kcLayout(3).vavgLA(4),
                   kcLayout(3).vavgLA(5), kcLayout(3).vavgLA(6), kcLayout(3).vavgLA(7),
                   kcLayout(4).vavgLA(0), kcLayout(4).vavgLA(1), kcLayout(4).vavgLA(2), kcLayout(4).vavgLA(3), kcLayout(4).vavgLA(4),
                   kcLayout(4).vavgLA(5), kcLayout(4).vavgLA(6), kcLayout(4).vavgLA(7),
                   kcLayout(5).vavgLA(0), kcLayout(5).vavgLA(1), kcLayout(5).vavgLA(2), kcLayout(5).vavgLA(3), kcLayout(5).vavgLA(4),
                   kcLayout(5).vavgLA(5), kcLayout(5).vavgLA(6), kcLayout(5).vavgLA(7),
            autoPG, autoPGV(0), autoPGV(1),
                   manuPGV(0), manuPGV(1), manuPGV(2), manuPGV(3), manuPGV(4), manuPGV(5), manuPGV(6),
                   manuPGV(7), manuPGV(8), manuPGV(9), manuPGV(10), manuPGV(11), manuPGV(12), manuPGV(13),
            ps_speed(0), ps_speed(1), ps_speed(2), ps_speed(3), ps_speed(4), ps_speed(5), ps_speed(6), ps_speed(7), ps_speed(8),
                   uic.TSMI_以分.Checked, uic.TSMI_以時.Checked, uic.TSMI_以日.Checked, uic.TSMI_SM.Checked, psSMKey,
            kcLayout(0).kbarCnt, kcLayout(1).kbarCnt, kcLayout(2).kbarCnt, kcLayout(3).kbarCnt, kcLayout(4).kbarCnt, kcLayout(5).kbarCnt,
            tranNotify, tranNotifySndFile, hideTranDate, manipulatedK, miscFuncs.taxRate,
                   evenKey, fastTranLong, NineLineColor, NineLinePat, layoutMode,
                   dt_EP_enable, showKCgrid, Math.Round(100 * (1 - usableRatio)),
            kcLayout(1).tickMode, kcLayout(2).tickMode, kcLayout(3).tickMode, kcLayout(4).tickMode, kcLayout(5).tickMode,
            kcLayout(1).HLineOnTick, kcLayout(2).HLineOnTick, kcLayout(3).HLineOnTick, kcLayout(4).HLineOnTick, kcLayout(5).HLineOnTick,
            kcLayout(1).HLOTColor, kcLayout(2).HLOTColor, kcLayout(3).HLOTColor, kcLayout(4).HLOTColor, kcLayout(5).HLOTColor,
            kcLayout(1).sMlastSec, kcLayout(2).sMlastSec, kcLayout(3).sMlastSec, kcLayout(4).sMlastSec, kcLayout(5).sMlastSec,
            kcLayout(1).pHLSet, kcLayout(2).pHLSet, kcLayout(3).pHLSet, kcLayout(4).pHLSet, kcLayout(5).pHLSet}

        ' Must keep exactly as many entries, in the same order, as ai above; there are 243 at this
        ' point, indexes 0 to 242.
        paraStrNames = {"practiceMode",
                        "typeMode",
                        "TXdataDate",
                        "typeMode1Condition",
                        "practiceSpeed",
            "kbarWithLastDay",
            "transFee",
            "isShowTip",
            "useKBMode",
            "buyKey",
            "sellKey",
            "interfacemode",
            "zoomInKey",
            "zoomOutKey",
            "srFont",
            "numContPerTran",
            "isTextButton",
            "dtselectedind",
            "kchartCnt",
            "showTWTXforDIF",
            "numStopLoss",
            "numStopGain",
            "panelInfoFont",
            "panelInfoBackColor",
            "DataAnalysisBackColor",
            "DataAnalysisFont",
            "spdrShowKV",
            "spdrShowKC",
            "speedIncrement",
            "CrossColor",
            "capitalUB",
            "contractUB",
            "transFee3",
            "transFee4",
            "transFee5",
            "kc1KWLD",
            "kc2KWLD",
            "kc3KWLD",
            "kc4KWLD",
            "kc5KWLD",
            "seqPM0",
            "kc0Hidden",
            "kc1Hidden",
            "kc2Hidden",
            "kc3Hidden",
            "kc4Hidden",
            "kc0gap",
            "kc1gap",
            "kc2gap",
            "kc3gap",
            "kc4gap",
            "closePtn0",
            "clsPtnShow0",
            "closePtn1",
            "clsPtnShow1",
            "seqPM0WaitSecs",
            "kc1showMM",
            "kc2showMM",
            "kc3showMM",
            "kc4showMM",
            "kc5showMM",
            "kc1VolapK",
            "kc2VolapK",
            "kc3VolapK",
            "kc4VolapK",
            "kc5VolapK",
            "kc1VokColor",
            "kc2VokColor",
            "kc3VokColor",
            "kc4VokColor",
            "kc5VokColor",
            "DT_BackColor",
            "kc1VokScale",
            "kc2VokScale",
            "kc3VokScale",
            "kc4VokScale",
            "kc5VokScale",
            "kc1KparaPos",
            "kc2KparaPos",
            "kc3KparaPos",
            "kc4KparaPos",
            "kc5KparaPos",
            "kc1VparaPos",
            "kc2VparaPos",
            "kc3VparaPos",
            "kc4VparaPos",
            "kc5VparaPos",
            "newCmtInform",
                   "kc1KavgLA0",
            "kc1KavgLA1",
            "kc1KavgLA2",
            "kc1KavgLA3",
            "kc1KavgLA4",
            "kc1KavgLA5",
            "kc1KavgLA6",
            "kc1KavgLA7",
            "kc2KavgLA0",
            "kc2KavgLA1",
            "kc2KavgLA2",
            "kc2KavgLA3",
            "kc2KavgLA4",
            "kc2KavgLA5",
            "kc2KavgLA6",
            "kc2KavgLA7",
            "kc3KavgLA0",
            "kc3KavgLA1",
            "kc3KavgLA2",
            "kc3KavgLA3",
            "kc3KavgLA4",
            "kc3KavgLA5",
            "kc3KavgLA6",
            "kc3KavgLA7",
            "kc4KavgLA0",
            "kc4KavgLA1",
            "kc4KavgLA2",
            "kc4KavgLA3",
            "kc4KavgLA4",
            "kc4KavgLA5",
            "kc4KavgLA6",
            "kc4KavgLA7",
            "kc5KavgLA0",
            "kc5KavgLA1",
            "kc5KavgLA2",
            "kc5KavgLA3",
            "kc5KavgLA4",
            "kc5KavgLA5",
            "kc5KavgLA6",
            "kc5KavgLA7",
            "kc1VavgLA0",
            "kc1VavgLA1",
            "kc1VavgLA2",
            "kc1VavgLA3",
            "kc1VavgLA4",
            "kc1VavgLA5",
            "kc1VavgLA6",
            "kc1VavgLA7",
            "kc2VavgLA0",
            "kc2VavgLA1",
            "kc2VavgLA2",
            "kc2VavgLA3",
            "kc2VavgLA4",
            "kc2VavgLA5",
            "kc2VavgLA6",
            "kc2VavgLA7",
            "kc3VavgLA0",
            "kc3VavgLA1",
            "kc3VavgLA2",
            "kc3VavgLA3",
            "kc3VavgLA4",
            "kc3VavgLA5",
            "kc3VavgLA6",
            "kc3VavgLA7",
            "kc4VavgLA0",
            "kc4VavgLA1",
            "kc4VavgLA2",
            "kc4VavgLA3",
            "kc4VavgLA4",
            "kc4VavgLA5",
            "kc4VavgLA6",
            "kc4VavgLA7",
            "kc5VavgLA0",
            "kc5VavgLA1",
            "kc5VavgLA2",
            "kc5VavgLA3",
            "kc5VavgLA4",
            "kc5VavgLA5",
            "kc5VavgLA6",
            "kc5VavgLA7",
            "autoPG",
            "autoMin",
            "autoMax",
            "manu1m",
            "manu2m",
            "manu3m",
            "manu4m",
            "manu5m",
            "manu10m",
            "manu15m",
            "manu20m",
            "manu25m",
            "manu30m",
            "manu60m",
            "manu日",
            "manu週",
            "manu月",
            "ps_speed0",
            "ps_speed1",
            "ps_speed2",
            "ps_speed3",
            "ps_speed4",
            "ps_speed5",
            "ps_speed6",
            "ps_speed7",
            "ps_speed8",
            "ps_分",
            "ps_時",
            "ps_日",
            "ps_sm",
            "步進key",
            "kbarCnt0",
            "kbarCnt1",
            "kbarCnt2",
            "kbarCnt3",
            "kbarCnt4",
            "kbarCnt5",
            "tranNotify",
            "tranNotifySndFile",
            "hideTranDate",
            "manipulatedK",
            "taxRate",
            "evenKey",
            "fastTranLong",
            "NineLineColor",
            "NineLinePat",
            "layoutMode",
            "dt_EP_enable",
            "showKCgrid",
            "usableRatio",
            "kc1TickMode",
            "kc2TickMode",
            "kc3TickMode",
            "kc4TickMode",
            "kc5TickMode",
            "kc1HLOTick",
            "kc2HLOTick",
            "kc3HLOTick",
            "kc4HLOTick",
            "kc5HLOTick",
            "kc1HLOTColor",
            "kc2HLOTColor",
            "kc3HLOTColor",
            "kc4HLOTColor",
            "kc5HLOTColor",
            "kc1sMlastSec",
            "kc2sMlastSec",
            "kc3sMlastSec",
            "kc4sMlastSec",
            "kc5sMlastSec",
            "kc1pHLSet",
            "kc2pHLSet",
            "kc3pHLSet",
            "kc4pHLSet",
            "kc5pHLSet"}

        ' Indexes of font values, written through getFontString: 14 is srFont, 22 is panelInfoFont
        ' and 25 is DataAnalysisFont.
        Dim dataIndxOfIntVals() As Integer = {14, 22, 25}
        ' Indexes of Color values, which are written with ToString. For example, 23 and 24 are the
        ' panel and data-analysis backgrounds, 29 is CrossColor, 66 to 70 are the VoKColor values
        ' of layouts 1 to 5, 71 is the DT button color, 212 is NineLineColor and 228 to 232 are
        ' the HLOTColor values.
        Dim dataIndxOfIntVals2() As Integer = {23, 24, 29, 66, 67, 68, 69, 70, 71,
            212, 228, 229, 230, 231, 232}

        '寫參數檔
        Try

            ' Five extras are appended after the fixed list. With ubai = 242 they land at 243 to
            ' 247: two fonts are added to the font index list and three colors to the color index
            ' list.
            Dim ubai As Integer = UBound(ai)
            ReDim Preserve ai(ubai + 5)
            ReDim Preserve paraStrNames(ubai + 5)
        ai(ubai + 1) = prachisFont
            paraStrNames(ubai + 1) = "prachisFont"
            '這param屬於FontStyle, int32 將之納入dataIndxOfIntVals
            ReDim Preserve dataIndxOfIntVals(UBound(dataIndxOfIntVals) + 1)
            dataIndxOfIntVals(UBound(dataIndxOfIntVals)) = ubai + 1

        ai(ubai + 2) = sdprFont
            paraStrNames(ubai + 2) = "sdprFont"
            '這param屬於FontStyle, int32 將之納入dataIndxOfIntVals
            ReDim Preserve dataIndxOfIntVals(UBound(dataIndxOfIntVals) + 1)
            dataIndxOfIntVals(UBound(dataIndxOfIntVals)) = ubai + 2

        ai(ubai + 3) = prachisBackColor
            paraStrNames(ubai + 3) = "prachisBackColor"
            ReDim Preserve dataIndxOfIntVals2(UBound(dataIndxOfIntVals2) + 1)
            dataIndxOfIntVals2(UBound(dataIndxOfIntVals2)) = ubai + 3

        ai(ubai + 4) = sdprKCBackColor
            paraStrNames(ubai + 4) = "sdprKCBackColor"
            ReDim Preserve dataIndxOfIntVals2(UBound(dataIndxOfIntVals2) + 1)
            dataIndxOfIntVals2(UBound(dataIndxOfIntVals2)) = ubai + 4

        ai(ubai + 5) = sdprIpanelBackColor
            paraStrNames(ubai + 5) = "sdprIpanelBackColor"
            ReDim Preserve dataIndxOfIntVals2(UBound(dataIndxOfIntVals2) + 1)
            dataIndxOfIntVals2(UBound(dataIndxOfIntVals2)) = ubai + 5

            ' Each layout block holds 73 entries (17 + 8*7): seventeen single fields, then eight
            ' moving-average lines of seven values each. Only layouts 0 to 4 are written unless
            ' paraVer is at least 3.5, in which case every kcLayout entry is written.
            Dim nLay = 7
        Dim ubak As Integer = 17 + 8 * nLay
            Dim endA As Integer = 4
            If paraVer >= 3.5 Then endA = UBound(kcLayout)
        For j = 0 To endA

            ubai = UBound(ai)
            ReDim Preserve ai(ubai + ubak)
            ReDim Preserve paraStrNames(ubai + ubak)
            ' Names such as "dti", "ct" and "pricepos" carry no layout number, so only their
            ' position in the file tells one layout's values from another's.
            ai(ubai + 1) = kcLayout(j).index
            paraStrNames(ubai + 1) = "kcl" & j

            ai(ubai + 2) = kcLayout(j).dti
            paraStrNames(ubai + 2) = "dti"

            ai(ubai + 3) = kcLayout(j).ct
            paraStrNames(ubai + 3) = "ct"

            ai(ubai + 4) = kcLayout(j).tfont
            paraStrNames(ubai + 4) = j & "tfont"
            ReDim Preserve dataIndxOfIntVals(UBound(dataIndxOfIntVals) + 1)
            dataIndxOfIntVals(UBound(dataIndxOfIntVals)) = ubai + 4

            ai(ubai + 5) = kcLayout(j).bc
            paraStrNames(ubai + 5) = j & "bc"
            ReDim Preserve dataIndxOfIntVals2(UBound(dataIndxOfIntVals2) + 1)
            dataIndxOfIntVals2(UBound(dataIndxOfIntVals2)) = ubai + 5

            ai(ubai + 6) = kcLayout(j).pricePos
            paraStrNames(ubai + 6) = "pricepos"

            ai(ubai + 7) = kcLayout(j).infoPos
            paraStrNames(ubai + 7) = "infopos"

            ai(ubai + 8) = kcLayout(j).kEmpty
            paraStrNames(ubai + 8) = "kempty"

            ai(ubai + 9) = kcLayout(j).kColorUp
            paraStrNames(ubai + 9) = j & "kcolorup"

            ai(ubai + 10) = kcLayout(j).kColorDown
            paraStrNames(ubai + 10) = j & "kcolordown"

            ai(ubai + 11) = kcLayout(j).kColorEven
            paraStrNames(ubai + 11) = j & "kcoloreven"

            ai(ubai + 12) = kcLayout(j).vColorUp
            paraStrNames(ubai + 12) = j & "vcolorup"

            ai(ubai + 13) = kcLayout(j).vColorDown
            paraStrNames(ubai + 13) = j & "vcolordown"

            ai(ubai + 14) = kcLayout(j).vColorEven
            paraStrNames(ubai + 14) = j & "vcoloreven"
            ' Marks entries ubai+9 to ubai+14, the six up, down and even colors for bars and
            ' volume, as color entries.
            For k = 0 To 5
                ReDim Preserve dataIndxOfIntVals2(UBound(dataIndxOfIntVals2) + 1)
                dataIndxOfIntVals2(UBound(dataIndxOfIntVals2)) = ubai + 9 + k
            Next

            ai(ubai + 15) = kcLayout(j).vEmpty
            paraStrNames(ubai + 15) = "vempty"
            ai(ubai + 16) = kcLayout(j).isShowV
            paraStrNames(ubai + 16) = "isshowv"
            ai(ubai + 17) = kcLayout(j).isShowC
            paraStrNames(ubai + 17) = "isshowc"

            For k = 0 To 7
                ' Line k occupies entries n+1 to n+7 after the seventeen fixed fields. For
                ' example, k = 2 gives n = ubai+31, so that line fills ubai+32 to ubai+38.
                n = ubai + 17 + k * nLay

                ai(n + 1) = kcLayout(j).kavgLB(k)
                paraStrNames(n + 1) = "kavgLB" & k
                ai(n + 2) = kcLayout(j).kavgLT(k)
                paraStrNames(n + 2) = "kavgLT" & k
                ai(n + 3) = kcLayout(j).kavgLC(k)
                paraStrNames(n + 3) = j & "kavgLC" & k
                ReDim Preserve dataIndxOfIntVals2(UBound(dataIndxOfIntVals2) + 1)
                dataIndxOfIntVals2(UBound(dataIndxOfIntVals2)) = n + 3

                ai(n + 4) = kcLayout(j).kavgLM(k)
                paraStrNames(n + 4) = j & "kavgLM" & k
                ai(n + 5) = kcLayout(j).vavgLB(k)
                paraStrNames(n + 5) = "vavgLB" & k
                ai(n + 6) = kcLayout(j).vavgLT(k)
                paraStrNames(n + 6) = "vavgLT" & k
                ai(n + 7) = kcLayout(j).vavgLC(k)
                paraStrNames(n + 7) = j & "vavgLC" & k
                ReDim Preserve dataIndxOfIntVals2(UBound(dataIndxOfIntVals2) + 1)
                dataIndxOfIntVals2(UBound(dataIndxOfIntVals2)) = n + 7
            Next

        Next


        ' Each layout gets three slots for indicator indexes. An undefined indicator, or one that
        ' isSdindic flags, is written as indicInd.undefined. The parameters of the remaining
        ' indicators follow the three slots.
        For j = 0 To UBound(kcLayout)
            ubai = UBound(ai)
            ReDim Preserve ai(ubai + 2 + 1)
            ReDim Preserve paraStrNames(ubai + 2 + 1)
            For k = 0 To 2
                If kcLayout(j).IndicatorInd(k) <> indicInd.undefined AndAlso
                    isSdindic(kcLayout(j).IndicatorInd(k)) = False Then
                    ai(ubai + 1 + k) = kcLayout(j).IndicatorInd(k)
                Else
                    ai(ubai + 1 + k) = indicInd.undefined
                End If
                paraStrNames(ubai + 1 + k) = j & "IndicatorInd" & k
            Next

            Dim aa() As Object
            Dim tuba As Integer = 0
            ' The first pass only counts the parameters of kept indicators, so the arrays can be
            ' grown once before they are filled.
            For k = 0 To 2
                If kcLayout(j).IndicatorInd(k) <> indicInd.undefined AndAlso
                    isSdindic(kcLayout(j).IndicatorInd(k)) = False Then
                    aa = kcLayout(j).IndiPara(k)
                    tuba = tuba + aa.Length
                End If
            Next

            If tuba > 0 Then
                ReDim Preserve ai(ubai + 2 + tuba + 1)
                ReDim Preserve paraStrNames(ubai + 2 + tuba + 1)
                ' w starts at ubai+3 and is incremented before each write, so parameters fill
                ' ubai+4 up to ubai+3+tuba. For example, kept indicators with 3 and 2 parameters
                ' give tuba = 5 and fill ubai+4 to ubai+8, the last slot of the grown array.
                Dim w As Integer = ubai + 3
                For k = 0 To 2
                    If kcLayout(j).IndicatorInd(k) <> indicInd.undefined AndAlso
                        isSdindic(kcLayout(j).IndicatorInd(k)) = False Then
                        aa = kcLayout(j).IndiPara(k)
                        For m = 0 To UBound(aa)
                            w = w + 1
                            If TypeOf aa(m) Is Color Then
                                ReDim Preserve dataIndxOfIntVals2(UBound(dataIndxOfIntVals2) + 1)
                                dataIndxOfIntVals2(UBound(dataIndxOfIntVals2)) = w
                                ai(w) = aa(m)
                                paraStrNames(w) = j & "IndiParaC" & k & "_" & m
                            Else
                                ai(w) = aa(m)
                                paraStrNames(w) = j & "IndiPara" & k & "_" & m
                            End If
                        Next
                    End If
                Next
            End If
        Next
            Catch ex As Exception
                ' A failure while building is only logged. Writing still goes ahead with whatever
                ' entries the arrays hold at that point.
                Dim s2 = ex.ToString
                sendLogStrToServer(s2, False, False)
        End Try

        ' ChDir changes the current directory for the whole process. The saved path is restored
        ' after the second Try, whether the write succeeds or fails.
        Dim curPath As String = CurDir()

        Try
            ' Entry 0 is written as a plain value, without checking the index lists.
            s = "[" & paraStrNames(0) & "]" & vbCrLf & ai(0) & vbCrLf
        For j = 1 To UBound(ai)
                Dim bFontClr As Boolean = False
                Dim bBoolean As Boolean = False
                ' Each entry is looked up in both index lists by linear search. Font entries are
                ' tested first, then explicit colors and Booleans, and everything else is joined
                ' with the & string conversion.
                For k = 0 To UBound(dataIndxOfIntVals)
                    If dataIndxOfIntVals(k) = j Then
                        bFontClr = True
                        Exit For
                    End If
                Next

                If bFontClr Then
                    s = s & "[" & paraStrNames(j) & "]" & vbCrLf & getFontString(ai(j)) & vbCrLf
                Else
                    For k = 0 To UBound(dataIndxOfIntVals2)
                        If dataIndxOfIntVals2(k) = j Then
                            bBoolean = True
                            Exit For
                        End If
                    Next
                    If bBoolean OrElse TypeOf ai(j) Is Boolean Then
                        s = s & "[" & paraStrNames(j) & "]" & vbCrLf & ai(j).ToString & vbCrLf
                    Else
                        s = s & "[" & paraStrNames(j) & "]" & vbCrLf & ai(j) & vbCrLf
                    End If
                End If
        Next

            Dim ss As String = ""
            ' The target folder is the parent of Para_FN when that path contains a backslash.
            ' Otherwise it is data\<user>\ under SYS_CurrDir, and the folder is created if it is
            ' missing.
            If Para_FN IsNot Nothing AndAlso InStr(Para_FN, "\") Then
                ss = Directory.GetParent(Para_FN).ToString
        Else
                ss = SYS_CurrDir & "\data\" & userData(0) & "\"
        End If

            If My.Computer.FileSystem.DirectoryExists(ss) = False Then My.Computer.FileSystem.CreateDirectory(ss)
            ' The version header goes above the first "[name]" line of the text.
            s = "【" & paraVersion & "】" & vbCrLf & s
            ChDir(ss)
            ' After ChDir, "Para.enc" resolves inside the target folder, and the whole text is
            ' Big5-encoded before zipping.
            miscDLL.miscFuncs.zip(Encoding.GetEncoding("Big5").GetBytes(s), "Para.enc", 9, "", 0)

            ' After Para.enc is written, any plain Para.txt in the same folder is deleted, so only
            ' the zipped file remains.
            If My.Computer.FileSystem.FileExists("Para.txt") Then My.Computer.FileSystem.DeleteFile("Para.txt")
        Catch ex As Exception
            showMsgBox("Err@saveParaToConfigFile: " & ex.ToString, MsgBoxStyle.OkOnly, Nothing)
        End Try
        ChDir(curPath)

    End Sub

    ''' <summary>
    ''' OK is refused while data is still loading. The form closes only when doApplyButton does not
    ''' return -1, so a rejected value keeps the dialog open for correction.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs)
        If isLoading Then
            showMsgBox("資料正在載入中，請載入完成後再按確定。", MsgBoxStyle.OkOnly, Nothing)
            Return
        End If

        If doApplyButton() <> -1 Then
            pSet.DialogResult = DialogResult.OK
            pSet.Close()
            pSet.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when input is rejected or the user cancels the prompt about trade records, and 0
    ''' after applying. bKChange is 0 for no structural change. It is 1 when a contract type, the
    ''' data-time combo or the practice mode changed, and 2 when only the kbarWithLastDay choices
    ''' differ. The final value is passed to mainForm.setInterfaceParameters.
    ''' </summary>
    Private Function doApplyButton()

        Dim i As Integer
        'dti:資料選定時間index, ct:契約商品類別
        Dim dti As Integer
        Dim k As Integer, ci As Integer

        Dim ss As String
        Dim bKChange As Integer = 0

        ' Control names are built from gkcname, for example "ComboBox" & r(i) & "KC_defCT". Its
        ' first five entries must therefore match the fragments in the form's control names, or
        ' getCtrl will not find the control.
        Dim r() As String = gkcname
        For i = 0 To 4
            Dim kcn = r(i) & "KC"
            ss = CType(miscFuncs.getCtrl(pSet, "ComboBox" & kcn & "_defCT"), ComboBox).Text.Trim
            For ci = 0 To miscFuncs.combo2items.Length - 1
                If ss = miscFuncs.combo2items(ci) Then Exit For
            Next

            k = ci

            ' kcLayout(i + 1) pairs with r(i), because kcLayout(0) is not tied to any combo box.
            If kcLayout(i + 1).ct <> ss Then bKChange = 1
        Next

        ' These checks come before any state is changed, so a rejected value leaves the running
        ' settings as they were.
        Dim usablerat = pSet.unUsedRatio.Text
        ' The blank-space percentage must be numeric and between 5 and 50 inclusive; "4.9" and
        ' "51" are both rejected.
        Dim s0 = "線圖留白百分比必須是 5~50 間數字"
        If Not IsNumeric(usablerat) Then
            showMsgBox(s0, MsgBoxStyle.OkOnly, Nothing)
            Return -1
        End If
        Dim f As Single = CSng(usablerat)
        If f < 5 OrElse f > 50 Then
            showMsgBox(s0, MsgBoxStyle.OkOnly, Nothing)
            Return -1
        End If
        If Not IsNumeric(pSet.TextBox13.Text) OrElse CDbl(pSet.TextBox13.Text) <= 0 Then
            showMsgBox("交易稅率必須是大於 0 的數字。", MsgBoxStyle.OkOnly, Nothing)
            Return -1
        End If
        ' IsNumeric accepts decimals, and several of these boxes are later read with CInt. CInt
        ' rounds half to even, so "2.5" becomes 2.
        For Each tb As TextBox In {pSet.TextBox2, pSet.TextBox3, pSet.TextBox9, pSet.TextBox10, pSet.TextBox11, pSet.TextBox4, pSet.TextBoxStopLoss,
                                   pSet.TextBoxStopGain, pSet.TextBox_increament, pSet.TextBox_CapitalUB, pSet.TextBox_ContractUB, pSet.TextBox12}
            If Not IsNumeric(tb.Text) Then
                showMsgBox("數值欄位必須是數字。", MsgBoxStyle.OkOnly, Nothing)
                Return -1
            End If
        Next

        If pSet.ComboBoxDT.SelectedIndex <> mainForm.ComboBox3.SelectedIndex OrElse
                practiceMode <> pSet.ComboBoxPM.SelectedIndex Then bKChange = 1
        ' The prompt appears only when trade records exist and a structural change was detected.
        ' showMsgBox's result is compared with 6 (Yes, save and clear) and 7 (No, clear), and any
        ' other answer returns -1 before settings change.
        If UBound(tkchart(0).DayLongShortRecord) > -1 AndAlso bKChange = 1 Then
            k = showMsgBox("您變更了預設期貨類別或練習類型，但之前已有建倉記錄, 請選擇是否儲存之前的練習記錄。" & vbCrLf & vbCrLf & "按 '是' 會自動儲存記錄，按 '否' 則捨棄記錄。", MsgBoxStyle.YesNoCancel, Nothing)
            If k = 6 Then
                mainForm.SaveTranNClear(0)
            ElseIf k = 7 Then
                mainForm.ClearTranNRT()
            Else
                '表示上面這行選項數值為 2: Cancel, 取消設定，保留檯面上原來設定
                Return -1
            End If
        End If
        setAllKCharts(0, True)

        dti = (pSet.ComboBoxDT.SelectedIndex)
        mainForm.ComboBox3.SelectedIndex = pSet.ComboBoxDT.SelectedIndex

        practiceMode = pSet.ComboBoxPM.SelectedIndex
        mainForm.ComboBox1.SelectedIndex = practiceMode
        typeMode = pSet.ComboBoxTM.SelectedIndex
        ' In mode 1 the list has no tenth item, so selections from index 7 on are shifted up by
        ' one. Mode-1 index 7 becomes typeMode 8 and index 8 becomes 9, matching mode 0's meaning
        ' for 8 and 9.
        If practiceMode = 1 AndAlso pSet.ComboBoxTM.SelectedIndex >= 7 Then typeMode = typeMode + 1

        Dim d As Date
        d = pSet.DateTimePicker1.Value
        mainForm.setDateToControls(d)
        typeMode1Condition = pSet.TextBox1.Text
        practiceSpeed = CInt(pSet.TextBox2.Text)

        Dim nskc As Integer = 0
        kcLayout(0).isShowV = pSet.CheckBox2.Checked
        kcLayout(0).isShowC = pSet.CheckBox1.Checked


        ' Only i from 0 to 4 does any work. It fills layouts 1 to 5 from controls named after
        ' gkcname.
        For i = 0 To 5
            If i < 5 Then
                '第0個其實只是空殼，不用設定
                Dim kcn = r(i) & "KC"

                kcLayout(i + 1).tfont = miscFuncs.getCtrl(pSet, "Button" & kcn & "_font").Font
                kcLayout(i + 1).bc = miscFuncs.getCtrl(pSet, "Button" & kcn & "_bc").BackColor

                kcLayout(i + 1).isShowV = CType(miscFuncs.getCtrl(pSet, "CheckBox" & kcn & "_showvol"), CheckBox).Checked

                ' Volume drawn over the bars turns off the separate volume display, whatever the
                ' checkbox says.
                If kcLayout(i + 1).VoverlapK Then kcLayout(i + 1).isShowV = 0
                kcLayout(i + 1).isShowC = CType(miscFuncs.getCtrl(pSet, "CheckBox" & kcn & "_showcross"), CheckBox).Checked

                dti = CType(miscFuncs.getCtrl(pSet, "ComboBox" & kcn & "_defDT"), ComboBox).SelectedIndex
                kcLayout(i + 1).dti = dti
                kcLayout(i + 1).ct = CType(miscFuncs.getCtrl(pSet, "ComboBox" & kcn & "_defCT"), ComboBox).Text.Trim

                kcLayout(i + 1).kcWLD = CType(miscFuncs.getCtrl(pSet, "RadioButton" & kcn & "_sm2"), RadioButton).Checked

                ' A shown layout keeps status 2 if it already has it and otherwise gets 0; a
                ' hidden layout gets 1. With three display boxes checked, kchartCnt becomes 3.
                If CType(miscFuncs.getCtrl(pSet, "CheckBox" & kcn & "_display"), CheckBox).Checked Then

                    If kcLayout(i + 1).showStatus <> 2 Then kcLayout(i + 1).showStatus = 0
                    nskc = nskc + 1
                Else
                    kcLayout(i + 1).showStatus = 1
                End If

            End If

        Next
        kchartCnt = nskc

        With pSet
            prachisFont = .ButtonprachisFont.Font
            prachisBackColor = .ButtonprachisBC.BackColor
            sdprFont = .ButtonsdprFont.Font
            sdprKCBackColor = .ButtonsdprKCBC.BackColor
            sdprIpanelBackColor = .ButtonsdprIPanelBC.BackColor
            DataAnalysisBackColor = .ButtonDABackColor.BackColor

            DataAnalysisFont = .ButtonDAFont.Font
            panelInfoFont = .Button6.Font
            panelInfoBackColor = .Button5.BackColor

            ' tkchart(0) to tkchart(4) pair with kcLayout(1) to kcLayout(5). A mismatch raises
            ' bKChange to 2 only when it is still 0, so 1 takes priority.
            If tkchart(0).kbarWithLastDay <> kcLayout(1).kcWLD OrElse
               tkchart(1).kbarWithLastDay <> kcLayout(2).kcWLD OrElse
               tkchart(2).kbarWithLastDay <> kcLayout(3).kcWLD OrElse
               tkchart(3).kbarWithLastDay <> kcLayout(4).kcWLD OrElse
               tkchart(4).kbarWithLastDay <> kcLayout(5).kcWLD Then
                If bKChange = 0 Then bKChange = 2
            End If

            kbarWithLastDay = True
            ' Fees are kept as the trimmed text, so these four boxes go through IsNumeric only.
            transFee(0) = Trim(.TextBox3.Text)
            transFee(3) = Trim(.TextBox9.Text)
            transFee(4) = Trim(.TextBox10.Text)
            transFee(5) = Trim(.TextBox11.Text)

            isShowTip = .CheckBox8.Checked
            mainForm.ToolTip1.Active = isShowTip
            useKBMode = .CheckBox9.Checked

            ' These take whatever the key-code fields last held; TextBox5_KeyDown updates them
            ' when a key box gets a keystroke.
            buyKey = Me.buyKeyCode
            sellKey = Me.sellKeyCode
            evenKey = Me.evenKeyCode


            If .RadioButton3.Checked = True Then
                interfaceMode = 0
            Else
                interfaceMode = 1
            End If
            zoomInKey = Me.ziKeyCode
            zoomOutKey = Me.zoKeyCode
            srFont = .Button18.Font

            numContPerTran = CInt(Trim(.TextBox4.Text))

            isTextButton = .RadioButton5.Checked
            showTWTXforDIF = .RadioButton9.Checked

            numStopLoss = CInt(.TextBoxStopLoss.Text)
            numStopGain = CInt(.TextBoxStopGain.Text)
            speedIncrement = CInt(.TextBox_increament.Text)
            CrossColor = .Button_crosscolor.BackColor

            capitalUB = CInt(.TextBox_CapitalUB.Text)
            contractUB = CInt(.TextBox_ContractUB.Text)
            seqPM0 = .CheckBox3.Checked
            closingdayPattern(0) = .台指期ToolStripTextBox.Text
            closingdayPattern(1) = .摩台期ToolStripTextBox.Text

            clsdayPtnShow(0) = .台指期ToolStripMenuItem.Checked
            clsdayPtnShow(1) = .摩台期ToolStripMenuItem.Checked
            seqPM0WaitSecs = CInt(.TextBox12.Text)

            newCmtInform = .CheckBox4.Checked
            tranNotify = .notifySndIndex
            tranNotifySndFile = .notifySndFile
            If .CheckBox6.Checked = True Then
                hideTranDate = 1
            Else
                hideTranDate = 0
            End If
            If .CheckBox10.Checked = True Then
                manipulatedK = 1
            Else
                manipulatedK = 0
            End If

            ' Checked as positive before any state changed. setTaxPerTran then recalculates with
            ' the new rate.
            miscFuncs.taxRate = CDbl(.TextBox13.Text)
            miscFuncs.setTaxPerTran()

            ' CInt of a Boolean gives -1 for True in VB, so fastTranLong becomes -1 or 0.
            fastTranLong = CInt(.RadioButton2.Checked)

            NineLineColor = .Button_9linecolor.BackColor
            If .RadioButton_9line_pat1.Checked Then
                NineLinePat = 0
            Else
                NineLinePat = 1
            End If
            layoutMode = .ComboBoxLO.SelectedIndex
            showKCgrid = .RBT_ShowGrid.Checked

            ' Inverse of the stored percentage: a blank of 20 gives usableRatio 0.8, which the
            ' save routine writes back as 20.
            usableRatio = (100 - CDbl(.unUsedRatio.Text)) / 100

        End With
        mainForm.setInterfaceParameters(bKChange)
        Return 0

    End Function

    ''' <summary>
    ''' The return value is ignored, so a rejected input only shows its message and the dialog stays
    ''' open.
    ''' </summary>
    Private Sub Apply_Button_Click(sender As Object, e As EventArgs)
        Call doApplyButton()
    End Sub

    ''' <summary>
    ''' An unmatched sender leaves ui at 0, so the editor opens on kcLayout(0).
    ''' </summary>
    Private Sub ButtonS_Click(sender As Object, e As EventArgs)

        Dim ui As Integer
        If sender.name = "ButtonST" Then
            ui = 5
        ElseIf sender.name = "ButtonSU" Then
            ui = 4
        ElseIf sender.name = "ButtonSM" Then
            ui = 3
        ElseIf sender.name = "ButtonSD" Then
            ui = 2
        ElseIf sender.name = "ButtonSB" Then
            ui = 1
        End If

        ' pSet.Width / 2 is floating-point division, converted back to Integer for the Point.
        Dim s As 自訂版面 = New 自訂版面(kcLayout(ui), New Point(pSet.Width / 2, pSet.Height / 2), Nothing)
        miscDLL.miscFuncs.setForeColorWhenBackColorTooDark(s.sDKC, False)
        ' MsgBoxResult.Ok and DialogResult.OK share the value 1, so this test matches an OK close.
        ' The form's controls are then reloaded from the edited layout.
        If s.sDKC.ShowDialog() = MsgBoxResult.Ok Then

            mainForm.loadIntoParasetting()
        End If

    End Sub

    ''' <summary>
    ''' Index 0 is skipped. The theme's background comes from defThemeBC(i - 1), one slot before its
    ''' defTheme index. The new background goes on every background button except the cross and
    ''' nine-line ones, and on every kcLayout entry. The shared panel and chart colors are read from
    ''' these buttons when the settings are applied.
    ''' </summary>
    Private Sub ComboBoxDefTheme_SelectionChangeCommitted(sender As Object, e As EventArgs)

        Dim t As ComboBox = CType(sender, ComboBox)
        Dim i, j As Integer
        Dim c As Color

        If t.SelectedIndex <> 0 Then

            With pSet
                For i = 0 To UBound(defTheme)
                    If defTheme(i) = t.Text Then
                        c = Color.FromArgb(defThemeBC(i - 1))
                        .ButtonTKC_bc.BackColor = c
                        .ButtonUKC_bc.BackColor = c
                        .ButtonMKC_bc.BackColor = c
                        .ButtonDKC_bc.BackColor = c
                        .ButtonBKC_bc.BackColor = c
                        .Button5.BackColor = c
                        .ButtonprachisBC.BackColor = c
                        .ButtonsdprKCBC.BackColor = c
                        .ButtonsdprIPanelBC.BackColor = c
                        .ButtonDABackColor.BackColor = c

                        For j = 0 To UBound(kcLayout)
                            kcLayout(j).bc = c
                        Next

                        Exit For
                    End If
                Next
            End With
            ' Runs once after every background change, so button text colors are corrected for the
            ' new theme.
            miscDLL.miscFuncs.setForeColorWhenBackColorTooDark(pSet, 0)
        End If

    End Sub

    ''' <summary>
    ''' Keeps the box text up to and including the first double quote, then adds the key name and a
    ''' closing quote. For example, 'Buy "A"' with F2 pressed becomes 'Buy "F2"'. Without a quote,
    ''' InStr returns 0 and the text becomes 'F2"'. The key code goes to the field matching the box
    ''' name.
    ''' </summary>
    Private Sub TextBox5_KeyDown(sender As Object, e As KeyEventArgs)

        '按鍵設定
        sender.text = Mid(sender.Text, 1, InStr(sender.Text, """")) + e.KeyCode.ToString + """"
        If sender.name = "TextBox6" Then
            buyKeyCode = CInt(e.KeyCode)
        End If
        If sender.name = "TextBox5" Then
            sellKeyCode = CInt(e.KeyCode)
        End If
        If sender.name = "TextBox7" Then
            ziKeyCode = CInt(e.KeyCode)
        End If
        If sender.name = "TextBox8" Then
            zoKeyCode = CInt(e.KeyCode)
        End If
        If sender.name = "TextBox14" Then
            evenKeyCode = CInt(e.KeyCode)
        End If
    End Sub


End Class
