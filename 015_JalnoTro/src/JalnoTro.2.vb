' Clears the session state held by the form and by tkchart entries 0 to 4, and switches their
' chart controls on or off. ResetGlobal is the full reset: it zeroes the tick counters, then runs
' ResetGlobal_wo_TickDataArray for trade status, day prices, message boards and data arrays, then
' resetkcdFVANtcnt for each chart's cursors, and finally resets dt. ResetGlobal_wo_TickDataArray
' can also be called on its own, and it keeps dFVArealInd when skipdFVA is True. The chart loops
' index tkchart from 0 but read kcLayout at that index plus one.
Imports drawToolDLL
Imports tranRelatedDLL

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    Public WithEvents Button_DT_Line As Button

    Public Sub ResetDayLongShortRecord()
        RichTextBox1.Name = "richtextbox1"
        For ti = 0 To 4
            tkchart(ti).ResetDayLongShortRecord()

        Next
    End Sub
    Public Sub setKchartComp(ByVal status As Boolean, ByVal mode As Integer, Optional ByVal ti As Integer = -1)
        '0: enable Panel that holds KInfo & KChart; 1:enable KInfo; 2: enable Kchart
        For i As Integer = 0 To 4
            ' ti = -1 applies the change to every chart; any other value limits it to that one
            ' chart.
            If ti <> -1 AndAlso i <> ti Then Continue For
            If mode = 0 Then
                tkchart(i).basePanel.Enabled = status
            ElseIf mode = 1 OrElse mode = 2 Then
                tkchart(i).typeSelectBtn(0).Enabled = status
                ' Modes 1 and 2 always set button 0. When a chart's dTind is 2 and status is True,
                ' button 1 and the scroll bar are left as they are, so setKchartComp(True, 2) on
                ' such a chart enables only button 0.
                If Not (tkchart(i).dTind = 2 AndAlso status) Then
                    tkchart(i).typeSelectBtn(1).Enabled = status
                    If mode = 2 Then tkchart(i).hScroll.Enabled = status
                End If
            Else
                ' An unknown mode is logged and the sub exits on the first chart it reaches, so no
                ' chart is changed.
                sendLogStrToServer("Err@setKchartComp: unknown mode: " & mode, False, False)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub resetkcdFVANtcnt(skipobjdata As Boolean)
        For j As Integer = 0 To 4
            'reset everything in kChart object
            Try
                With kcLayout(j + 1)
                    If .sMlastSec > 0 Then .sMlastSec = 0
                End With
                resetOnekcdFVANtcnt(tkchart(j), skipobjdata)
                ' Charts with dTind 2 also hold a second array set, which is cleared here along
                ' with their data arrays.
                If tkchart(j).dTind = 2 Then
                    '3.01.5
                    tkchart(j).dFVArray2 = {}
                    tkchart(j).dFVA2realInd = -1
                    tkchart(j).tcbCnt2 = 0

                    Call resetDataArrayByKcind(j)
                End If
            Catch ex As Exception
                sendLogStrToServer(ex.ToString, False, False)
            End Try
        Next
    End Sub
    Sub ResetGlobal(Optional ByVal skipdFVA As Boolean = False, Optional skipKTData As Boolean = False)
        Dim time As String = ""
        lStart = 0
        sumET = 0
        ttfInd = 0
        ttfdoneInd = 0
        is60UpMode = False
        dFVA_bak = {}
        dFVARealInd_bak = -1
        tFVArealInd = -1
        tFVA2Realind = -1
        tFVA3Realind = -1
        tFVA2TotInd = -1
        '3.02
        priceChkInd = 0
        ' keepTranData is cleared unless skipKTData is True, so the call below resets TranStatus
        ' unless the flag was already set and skipped.
        If Not skipKTData Then keepTranData = False

        ' This call clears the form and chart data arrays first; resetkcdFVANtcnt then resets the
        ' chart cursors and clears the dTind 2 arrays again.
        Call ResetGlobal_wo_TickDataArray(skipdFVA, False)
        Call resetkcdFVANtcnt(False)
        dt.reset(dt_var)
    End Sub
    Private Sub resetDataArrayByKcind(ByVal ind As Integer)
        tkchart(ind).kcbaseInd = 0
        tkchart(ind).tcbCnt = 0
        tkchart(ind).tFVArealInd = -1
        tkchart(ind).tFVArray = {}

        tkchart(ind).curDataItems = {} '==Array.Empty(Of String)
        tkchart(ind).curDataItemSize = {}
        ' Second-series fields are reset only for dTind 2 charts.
        If tkchart(ind).dTind = 2 Then
            tkchart(ind).tcbCnt2 = 0
            tkchart(ind).tFVA2realInd = -1
            tkchart(ind).tFVArray2 = {}
            tkchart(ind).DIF = {}
        End If
    End Sub
    Public Sub resetDataArray()
        tFVArray = {}
        tFVArealInd = -1
        For ti = 0 To 4
            Call resetDataArrayByKcind(ti)

        Next
    End Sub
    Sub ResetGlobal_wo_TickDataArray(Optional ByVal skipdFVA As Boolean = False, Optional skiptkcData As Boolean = False)
        ' When keepTranData is True, the trade status arrays and their picture box survive the
        ' reset.
        If Not keepTranData Then
            Call TranStatus.ini_GA_Struct()
            If tStatus IsNot Nothing AndAlso Not tStatus.IsDisposed Then
                tStatus.resetGA_Pbx()
            End If
        End If
        tranDetail_M.tDtcbcnt = 0
        tranDetail_M.tranDetailReset()
        updatecnt = 0
        TXdataFile = ""
        dayOpen = 0.0
        dayHigh = 0.0
        dayLow = 1000000.0
        dayClose = 0.0
        lastdayClose = 0.0
        dayVolume = 0.0
        For i As Integer = 0 To UBound(tkchart)
            ' The message boards of a chart whose layout showStatus is 1 are left untouched.
            If kcLayout(i + 1).showStatus <> 1 Then
                With tkchart(i)
                    For m = 0 To UBound(.MBoard)
                        If .MBoard(m) IsNot Nothing Then
                            .MBoard(m).resetGlobal()
                            .MBoard(m).resetVoKGlobal()
                            .MBoard(m).resetSdGlobal()
                        End If
                    Next
                End With
            End If
        Next
        tcbCnt = 0

        isLoading = False '4.01.3_26
        isfinish = False

        ' dFVA2realInd is reset every time, but dFVArealInd only when skipdFVA is False.
        If Not skipdFVA Then dFVArealInd = -1
        dFVA2realInd = -1

        Call resetDataArray()

        ShowTimeOnly = False

        ShowTimeCnt = 0
        ' 845 * 100 = 84500, the hhmmss form of the 08:45:00 shown in timeLabel below.
        TimeToShow = 845 * 100
        isDataComplete = False
        prevDayClose = 0.0
        timeLabel.Text = "08:45:00"
        Call setIniValueToTranSec()
        lStart = 0
        sumET = 0
        ttfInd = 0     '1.08.4
        ttfdoneInd = 0    '1.10.1

    End Sub
End Class
