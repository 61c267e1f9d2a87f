' Draws a chart's line-style series one bar at a time, each call joining the previous bar's value
' to the current one on the Graphics held by the painter in paras. Both drawing routines map a
' value v to a screen y as tH - (v - minimum) * uph, with the painter's _Min or _DifMin as the
' minimum, and reach back to the previous row's column 4. The value -9999 marks a missing value,
' and a missing value gives a flat segment. Failures are sent to the server log instead of being
' raised.
Imports indicCal.indicCal
Imports miscDLL
Imports introDLL.introClass
Imports sdIndicDLL.sDIndic
Imports sdIndicDLL.sDIndic.SDataSet
Imports drawToolDLL.drawTool
Imports System.Drawing.Drawing2D
Imports tranRelatedDLL.tranRelated
Imports userFuncDLL.userFunc
Imports dataAnalysisDLL.dataAnalysis
Imports fastTranDLL.FastTranDLL.FastTran
Imports selfDefinedK_DLL.selfDefinedK
Imports indicCal.indicCal.AdaBoost
Imports indicCal.indicCal.adaBoostEstimatorScalar
Imports indicCal.indicCal.Feature
Imports indicCal.indicCal.BiasV2
Imports indicCal.indicCal.Feature2

Partial Public Module classPaint_drawFuncs


    ''' <summary>
    ''' Draws one segment ending at x, taking the row at paras.ind. When LongShortRecord is given it
    ''' also hands the current close and a ±10 price band to DrawTranType so trade markers are
    ''' placed around the close.
    ''' </summary>
    Public Sub DrawCurveLine(ByRef paras As para_struct, ByRef kc As KChart, Optional ByRef LongShortRecord() As Object = Nothing, Optional ByVal sind As Integer = -1)
        Try
            Dim DTA()() As Object = paras.dt
            Dim ind As Integer = paras.ind
            Dim cp As baseClassPaint = paras.cp
            Dim uPh As Single = paras.uph
            Dim th As Single = paras.tH
            Dim x As Single = paras.x



            Dim m_CN As Integer = kc.kcInd
            Dim KGap As Single = kc.KGap
            Dim CT As String = kc.chartType

            Dim dtr() As Object
            ' An index past the end reuses the last row, so a cursor beyond the data repeats the
            ' final bar instead of failing.
            If ind <= UBound(DTA) Then dtr = DTA(ind) Else dtr = DTA(UBound(DTA))

            ' Columns 0 and 3 are read through getKValue. The sign of KH - closedPrice later
            ' chooses the line colour for ordinary charts.
            Dim KH As Single = globalVars.getKValue(dtr, 0, CT)
            Dim closedPrice As Single = globalVars.getKValue(dtr, 3, CT)
            Dim tickMode As Object = globalVars.kcLayout(kc.kcInd).tickMode



            Dim Min As Single = cp._Min


            Dim prevCloseY As Integer
            Dim currCloseY As Integer
            ' Previous row's column 4 is read directly. For example, with tH=400, Min=100, uph=2
            ' and a previous value of 150, prevCloseY = 400 - 50*2 = 300.
            If ind > 0 AndAlso ind - 1 <= DTA.Length - 1 AndAlso DTA(ind - 1) IsNot Nothing Then
                ' With sind = 1, a previous value of 0 counts as absent. The segment then falls
                ' back to a flat line at the current close.
                If sind = 0 OrElse (sind = 1 AndAlso DTA(ind - 1)(4) <> 0) Then
                    prevCloseY = th - (DTA(ind - 1)(4) - Min) * uPh
                    currCloseY = th - (closedPrice - Min) * uPh

                Else

                    ' With a missing close, the flat line sits one price unit above the baseline.
                    If closedPrice = -9999 Then
                        prevCloseY = th - uPh
                        currCloseY = prevCloseY
                    Else
                        prevCloseY = th - (closedPrice - Min) * uPh
                        currCloseY = prevCloseY
                    End If
                End If
            Else
                If closedPrice = -9999 Then
                    prevCloseY = th - uPh
                    currCloseY = prevCloseY
                Else
                    prevCloseY = th - (closedPrice - Min) * uPh
                    currCloseY = prevCloseY
                End If
            End If

            ' The segment starts one bar gap to the left, clamped at 0 so the first bar never
            ' starts off-canvas.
            Dim prevCloseX As Single = x - KGap
            If prevCloseX < 0 Then prevCloseX = 0

            Dim col As Color
            ' For dTind 2, the colour depends on sind through the fixed codes -1 and 99998 instead
            ' of the price difference.
            If kc.dTind <> 2 Then
                col = globalVars.getColorByBrightness(0, m_CN, kc.pbx(0), KH - closedPrice)
            Else
                If sind = 0 Then
                    col = globalVars.getColorByBrightness(0, m_CN, kc.pbx(0), -1)
                ElseIf sind = 1 Then
                    col = globalVars.getColorByBrightness(0, m_CN, kc.pbx(0), 99998)
                End If
            End If
            Dim g As System.Drawing.Graphics = cp._g
            Dim prevClose As Single
            prevClose = kc.prevDayClose
            Using pen As New Pen(col)
                g.DrawLine(pen, prevCloseX, prevCloseY, x, currCloseY)


                ' For dTind 2 and sind 0, an orange horizontal line marks the previous day's
                ' close, when one is known (non-zero).
                If kc.dTind = 2 AndAlso sind = 0 AndAlso prevClose <> 0 Then
                    pen.Color = Color.Orange

                    prevCloseY = th - (prevClose - Min) * uPh

                    g.DrawLine(pen, prevCloseX, prevCloseY, x, prevCloseY)

                End If

                ' Trade markers are skipped for a missing close.
                If closedPrice <> -9999 Then
                    Dim closeHighY As Integer = th - (closedPrice + 10 - Min) * uPh
                    Dim closeLowY As Integer = th - (closedPrice - 10 - Min) * uPh
                    If LongShortRecord IsNot Nothing Then
                        ' Only day charts ("日") pass the row's column 0 to DrawTranType; other
                        ' chart types pass an empty string.
                        If CT = "日" Then
                            DrawTranType(cp, x, LongShortRecord, kc, closedPrice, closeHighY, closeLowY, dtr(0))
                        Else
                            DrawTranType(cp, x, LongShortRecord, kc, closedPrice, closeHighY, closeLowY, "")
                        End If
                    End If

                End If

            End Using

        Catch ex As Exception
            ' Exceptions are logged and swallowed, so a bad row skips only its own segment.
            globalVarsNFuncs.sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Draws one segment of the difference series against _DifMin. The current point is kept inside
    ''' a panel that is uH pixels tall above tH.
    ''' </summary>
    Public Sub DrawCurveLineDiff(ByRef paras As para_struct, ByRef kc As KChart, ByVal uH As Integer)
        Try
            Dim DTA()() As Object = paras.dt
            Dim ind As Integer = paras.ind
            Dim cp As baseClassPaint = paras.cp
            Dim uPh As Single = paras.uph
            Dim th As Single = paras.tH
            Dim x As Single = paras.x
            Dim m_CN As Integer = kc.kcInd
            Dim KGap As Single = kc.KGap
            Dim CT As String = kc.chartType

            Dim dtr() As Object
            If ind <= UBound(DTA) Then dtr = DTA(ind) Else dtr = DTA(UBound(DTA))


            Dim closedPrice As Single = globalVars.getKValue(dtr, 3, CT)


            Dim tickMode As Object = globalVars.kcLayout(kc.kcInd).tickMode

            Dim DifMin As Single = cp._DifMin


            Dim prevDiffY As Integer
            Dim currDiffY As Integer

            ' A previous value of -9999 is treated as absent, unlike in DrawCurveLine.
            If ind > 0 AndAlso ind - 1 <= DTA.Length - 1 AndAlso DTA(ind - 1) IsNot Nothing AndAlso DTA(ind - 1)(4) <> -9999 Then
                prevDiffY = th - (DTA(ind - 1)(4) - DifMin) * uPh
                currDiffY = th - (closedPrice - DifMin) * uPh
                ' Points above the panel top are pinned. With tH=400 and uH=100, any y below 300
                ' becomes 299.
                If currDiffY < th - uH Then
                    currDiffY = th - uH - 1
                End If

            Else
                If closedPrice = -9999 Then
                    prevDiffY = th - uPh
                    currDiffY = prevDiffY
                Else
                    prevDiffY = th - (closedPrice - DifMin) * uPh
                    currDiffY = prevDiffY
                End If
            End If


            Dim prevCloseX As Single = x - KGap
            If prevCloseX < 0 Then prevCloseX = 0

            Dim col As Color = globalVars.getColorByBrightness(0, m_CN, kc.pbx(0), 99999) '注意这个代码和indexPaintjust_drawFunc相同，不要改动，因为这是普通的值大小的标记颜色，字体大小等必须相同

            Dim g As System.Drawing.Graphics = cp._g
            Using pen As New Pen(col)
                g.DrawLine(pen, prevCloseX, prevDiffY, x, currDiffY)
            End Using
        Catch ex As Exception
            globalVarsNFuncs.sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Sets each channel above 80 to 240 and the rest to 0, with alpha 240. For example,
    ''' (200,50,100) becomes A240 R240 G0 B240.
    ''' </summary>
    Private Function getBrightColor(ByRef tcD As Color) As Color
        Dim df As Integer = 240
        Dim dcr(2) As Integer
        If tcD.R > 80 Then
            dcr(0) = df
        End If
        If tcD.G > 80 Then
            dcr(1) = df
        End If
        If tcD.B > 80 Then
            dcr(2) = df
        End If
        Dim col As Color = Color.FromArgb(df, dcr(0), dcr(1), dcr(2))
        Return col
    End Function
End Module
