' Fills a chart's per-indicator info labels with the values at one bar, and finds objects by ID.
' updateIinfoLabel reads the layout chosen by kc.kcInd and walks its indicator list. For each
' price-box indicator it writes a title and formatted values into one row of kc.tInfoLabel, passes
' each value to iniIndicLblNShow, and then passes the row to updatekInfoLabelLocation for
' placement. Built-in indicators take their values from kc.indic at the bar's offset from
' kc.curFromInd, while custom indicators get theirs from getIndicInfo. getObjIndFromId is a
' separate linear search over a dataObj array.
Imports System.Text
Imports sDIndicDLL
Imports FastTran
imports DrwLines_TypeD
imports System.Math
imports drawToolDLL

partial public module KChart_funcs

#Region "my functions"
    'ind為開始指標index
public sub updateIinfoLabel(byref kc as kchart, ind as int32)
    ' ind is an absolute bar index, and subtracting curFromInd turns it into the row offset for
    ' built-in indicator arrays: ind 120 with curFromInd 100 reads row 20. The custom-indicator
    ' branch passes ind itself to getIndicInfo.
    dim h as int32 = kc.curFromInd
    dim idx as int32 = ind - h
    dim starty as int32 = 0
    dim tn As int32 = kc.indicCnt
    Dim index As Integer = kc.kcInd
    dim i As integer
    dim tc As integer
    Dim ic As Integer
    Dim parCnt As Integer = 0
    Dim lbinfos() As Object = {}
    Dim tinda() As globalVars.indicInd = Nothing
    try
        ' With no indicators on the chart the method returns before touching any label.
        if(tn <= 0) then exit sub

        dim kvflg As int32 = kc.dTind 'kline and volume flag
        ' When dTind is 2 no label is updated at all.
        if(kvflg = 2) then exit sub
        
        ' Two-decimal pattern used for every shown value, so 3.14159 shows as "3.14".
        dim strbak As String = "0.00"
        dim tiains() as single
        dim tl() as label
        dim ia()() as single
        Dim ti As Integer
        tc = starty + 2 'set to label index,start from idx-2 pricebox index is 1:open,else starty
        ' ic is the label row being written. It starts at 2 and advances only after a price-box
        ' indicator is handled, because Continue For skips the increment. So the third price-box
        ' indicator writes row 4 even if other indicators sit between them.
        ic = tc
        tinda = globalVars.kcLayout(index).IndicatorInd
        For i = 0 To UBound(tinda)
            ' Indicators that aren't price-box ones get no label row and don't advance ic.
            If Not globalVars.isPbxIndic(tinda(i)) Then Continue For
            ' lbinfos holds this indicator's parameters by slot: periods, colors and pos strings.
            ' The slot layout differs per indicator type, as each branch below reads it.
            lbinfos = globalVars.kcLayout(index).indiPara(i)
            tl = kc.tInfoLabel(ic)
            ' Built-in indicators read precomputed rows from kc.indic; custom ones take the else
            ' branch.
            if not globalVars.isSdindicI(tinda(i)) then
                ia = Nothing
                if tinda(i) <> globalVars.indicInd.undefined then
                    ia = kc.indic(tinda(i))
                end if
                
                ' If the array is missing, the offset is past its end or the row is empty, the
                ' row's labels are left as they were.
                If ia IsNot Nothing AndAlso idx < ia.Length AndAlso ia(idx) IsNot Nothing Then
                    Dim strFromPosD As String = ""
                    If tinda(i) = globalVars.indicInd.KDJ Then
                        Dim clrk As Color = CType(lbinfos(3), Color)
                        Dim clrd As Color = CType(lbinfos(4), Color)
                        tiains = ia(idx)
                        ' KDJ puts its title in label 0 and K, D and J in labels 1 to 3, hence
                        ' parCnt 4.
                        tl(0).text = "Slow KDJ"
                        Dim bdts As New System.Text.StringBuilder(20)
                        tl(1).text = bdts.Append("K(" & lbinfos(0) & "," & lbinfos(1) & "): " + format(tiains(0), strbak)).tostring
                        tl(1).forecolor = clrk
                        bdts = New System.Text.StringBuilder(20)
                        tl(2).text = bdts.Append("D(" & lbinfos(2) & "): " + format(tiains(1), strbak)).tostring
                        tl(2).forecolor = clrd
                        bdts = New System.Text.StringBuilder(20)
                        tl(3).text = bdts.Append("J(" & lbinfos(12) & "): " + format(tiains(2), strbak)).tostring
                        tl(3).forecolor = CType(lbinfos(13), Color)
                        
                        parCnt = 4
                        ' The pos strings for K, D and J sit in slots 10, 11 and 14; their colors
                        ' come from slots 3, 4 and 13, matching the labels above.
                        Dim kdjPosIdxs() As Integer = {10, 11, 14}
                        For ti = 0 To UBound(kdjPosIdxs)
                            Dim idxa As Integer = kdjPosIdxs(ti)
                            Dim tobj = CType(lbinfos(idxa), String)
                            ' Each pos string goes through getStrByPosNDelit with 3 and is stored
                            ' back in the same slot. strFromPosD, as that call leaves it, goes
                            ' with the value to iniIndicLblNShow for that line.
                            getStrByPosNDelit(tobj, 3, strFromPosD)
                            lbinfos(idxa) = tobj
                            If ti <= 1 Then
                                clrk = CType(lbinfos(3 + ti), Color)
                            Else
                                clrk = CType(lbinfos(13), Color)
                            End If
                            iniIndicLblNShow(kc, ic, ti, format(tiains(ti), strbak), clrk, strFromPosD)
                        Next
                    ElseIf tinda(i) = globalVars.indicInd.RSI Then
                        Dim clrM_rsi As Color = CType(lbinfos(3), Color)
                        Dim clrrsi As Color = CType(lbinfos(4), Color)
                        tiains = ia(idx)
                        ' A param 0 of 0 titles the row "RSI" and any other value titles it
                        ' "M_RSI". Both lines are named by the periods in params 1 and 2.
                        If lbinfos(0) = 0 Then
                            tl(0).text = "RSI"
                        Else
                            tl(0).text = "M_RSI"
                        End If
                        Dim bdts As New System.Text.StringBuilder(20)
                        tl(1).text = bdts.Append("RSI(" & lbinfos(1) & "): " + format(tiains(0), strbak)).tostring
                        tl(1).forecolor = clrM_rsi
                        bdts = New System.Text.StringBuilder(20)
                        tl(2).text = bdts.Append("RSI(" & lbinfos(2) & "): " + format(tiains(1), strbak)).tostring
                        tl(2).forecolor = clrrsi
                        
                        parCnt = 3
                        Dim rsiPosIdxs() As Integer = {12, 13}
                        For ti = 0 To 1
                            Dim idxa As Integer = rsiPosIdxs(ti)
                            Dim tobj = CType(lbinfos(idxa), String)
                            getStrByPosNDelit(tobj, 3, strFromPosD)
                            lbinfos(idxa) = tobj
                            iniIndicLblNShow(kc, ic, ti, format(tiains(ti), strbak), CType(lbinfos(3 + ti), Color), strFromPosD)
                        Next
                    ElseIf tinda(i) = globalVars.indicInd.BBI Then 'pbxIndic部分需要先ini,以利清畫面時直接可以用(符合isDufInved ==>true)
                        ' BBI has no title row: M, BS and their difference fill labels 0 to 2.
                        Dim clrm As Color = CType(lbinfos(2), Color)
                        Dim clrbs As Color = CType(lbinfos(3), Color)
                        tiains = ia(idx)
                        Dim m As Single = tiains(0)
                        Dim bs As Single= tiains(1)
                        Dim clrdiff As Color
                        ' A positive difference uses the color in param 4, and zero or negative
                        ' uses param 5. For example, M 12.30 and BS 12.10 give "Diff: 0.20" in
                        ' param 4's color.
                        If m - bs > 0 Then
                            clrdiff = CType(lbinfos(4), Color)
                        Else
                            clrdiff = CType(lbinfos(5), Color)
                        End If
                        
                        Dim bdts As New System.Text.StringBuilder(20)
                        tl(0).text = bdts.Append("M" & lbinfos(0) & ": " + format(m, strbak)).tostring
                        tl(0).forecolor = clrm
                        bdts = New System.Text.StringBuilder(20)
                        tl(1).text = bdts.Append("BS(" & lbinfos(1) & "): " + format(bs, strbak)).tostring
                        tl(1).forecolor = clrbs
                        bdts = New System.Text.StringBuilder(20)
                        tl(2).text = bdts.Append("Diff: " + format(m - bs, "0.00")).tostring
                        tl(2).forecolor = clrdiff
                        
                        parCnt = 3
                        Dim bbiPosIdxs() As Integer = {7, 8}
                        For ti = 0 To 1
                            Dim idxa As Integer = bbiPosIdxs(ti)
                            Dim tobj = CType(lbinfos(idxa), String)
                            getStrByPosNDelit(tobj, 3, strFromPosD)
                            lbinfos(idxa) = tobj
                            ' Only M and BS are passed to iniIndicLblNShow; the difference exists
                            ' only as label text.
                            iniIndicLblNShow(kc, ic, ti, format(tiains(ti), strbak), CType(lbinfos(2 + ti), color), strFromPosD)
                        Next
                    ElseIf tinda(i) = globalVars.indicInd.MACD Then
                        Dim clrm As Color = CType(lbinfos(3), Color)
                        Dim clrs As Color = CType(lbinfos(4), Color)
                        Dim clrdiff As Color = CType(lbinfos(5), Color)
                        tiains = ia(idx)
                        Dim m As single = tiains(0)
                        Dim s As single = tiains(1)
                        Dim bdts As New System.Text.StringBuilder(20)
                        tl(0).text = bdts.Append("MACD(" & lbinfos(0) & "," & lbinfos(1) & "): " + format(m, strbak)).tostring
                        tl(0).forecolor = clrm
                        bdts = New System.Text.StringBuilder(20)
                        tl(1).text = bdts.Append("Signal(" & lbinfos(2) & "): " + format(s, strbak)).tostring
                        tl(1).forecolor = clrs
                        bdts = New System.Text.StringBuilder(20)
                        ' Diff is MACD minus signal, so 0.45 and 0.30 give "Diff: 0.15", always in
                        ' param 5's color. As with BBI, only the two lines themselves are passed
                        ' on below.
                        tl(2).text = bdts.Append("Diff: " + format(m - s, "0.00")).tostring
                        tl(2).forecolor = clrdiff
                        
                        parCnt = 3
                        Dim macdPosIdxs() As Integer = {10, 11}
                        For ti = 0 To 1
                            Dim idxa As Integer = macdPosIdxs(ti)
                            Dim tobj = CType(lbinfos(idxa), String)
                            getStrByPosNDelit(tobj, 3, strFromPosD)
                            lbinfos(idxa) = tobj
                            iniIndicLblNShow(kc, ic, ti, format(tiains(ti), strbak), CType(lbinfos(3 + ti), Color), strFromPosD)
                        Next
                    ElseIf tinda(i) = globalVars.indicInd.WR Then
                        Dim clr As Color = CType(lbinfos(1), Color)
                        tiains = ia(idx)
                        Dim m As single = tiains(0)
                        Dim bdts As New System.Text.StringBuilder(20)
                        tl(0).text = bdts.Append("W%R(" & lbinfos(0) & "): " + format(m, strbak)).tostring
                        tl(0).forecolor = clr
                        parCnt = 1
                        
                        ' The W%R pos string is in slot 7, and its single value fills label 0.
                        Dim tobj = CType(lbinfos(7), String)
                        getStrByPosNDelit(tobj, 3, strFromPosD)
                        lbinfos(7) = tobj
                        iniIndicLblNShow(kc, ic, 0, format(tiains(0), strbak), clr, strFromPosD)
                    ElseIf tinda(i) = globalVars.indicInd.CCI Then
                        tiains = ia(idx)
                        ' Each CCI line uses four params: period at 4k, color at 4k+2 and pos at
                        ' 4k+3. So 8 params give 2 lines, and label k shows tiains(k).
                        parCnt = lbinfos.Length / 4
                        For cciInd As Integer = 0 To parCnt - 1
                            Dim ci As Integer = 4 * cciInd
                            Dim clr As Color = CType(lbinfos(ci + 2), Color)
                            Dim m As single = tiains(cciInd)
                            Dim bdts As New System.Text.StringBuilder(20)
                            tl(cciInd).text = bdts.Append("CCI(" & lbinfos(ci) & "): " + format(m, strbak)).tostring
                            tl(cciInd).forecolor = clr
                            
                            Dim tobj = CType(lbinfos(ci + 3), String) '4th/8th.. para is pos
                            getStrByPosNDelit(tobj, 3, strFromPosD)
                            lbinfos(ci + 3) = tobj
                            iniIndicLblNShow(kc, ic, cciInd, format(tiains(cciInd), strbak), clr, strFromPosD)
                        Next
                    ElseIf tinda(i) = globalVars.indicInd.PB Then
                        Dim clr As Color = CType(lbinfos(2), Color)
                        tiains = ia(idx)
                        ' %B shows the fourth value of the row, tiains(3), both in the label and
                        ' in what is passed on.
                        Dim m As single = tiains(3)
                        Dim bdts As New System.Text.StringBuilder(20)
                        tl(0).text = bdts.Append("%B(" & lbinfos(0) & "," & lbinfos(1) & "): " + format(m, strbak)).tostring
                        tl(0).forecolor = clr
                        parCnt = 1
                        
                        Dim tobj = CType(lbinfos(3), String)
                        getStrByPosNDelit(tobj, 3, strFromPosD)
                        lbinfos(3) = tobj
                        iniIndicLblNShow(kc, ic, 0, format(tiains(3), strbak), clr, strFromPosD)
                    ElseIf tinda(i) = globalVars.indicInd.FI Then
                        Dim clr As Color = CType(lbinfos(1), Color)
                        tiains = ia(idx)
                        ' FI shows the second value of the row, tiains(1).
                        Dim m As single = tiains(1)
                        Dim bdts As New System.Text.StringBuilder(20)
                        tl(0).text = bdts.Append("FI(" & lbinfos(0) & "): " + format(m, strbak)).tostring
                        tl(0).forecolor = clr
                        parCnt = 1
                        
                        Dim tobj = CType(lbinfos(2), String) '3rd para is pos
                        getStrByPosNDelit(tobj, 3, strFromPosD)
                        lbinfos(2) = tobj
                        iniIndicLblNShow(kc, ic, 0, format(tiains(1), strbak), clr, strFromPosD)
                    ElseIf tinda(i) = globalVars.indicInd.PVI OrElse tinda(i) = globalVars.indicInd.NVI Then
                        tiains = ia(idx)
                        Dim m As single = tiains(1)
                        Dim clrs As Color() = {CType(lbinfos(1), Color) _
                                               , CType(lbinfos(4), Color)}
                        Dim bdts As New System.Text.StringBuilder(20)
                        ' PVI and NVI share this branch and differ only in the title prefix, so
                        ' NVI is titled "NVI(...)". Line and MA colors are in params 1 and 4, and
                        ' pos strings in 2 and 5.
                        Dim lnp As String = "P"
                        if tinda(i) = globalVars.indicInd.NVI then 
                            lnp = "N"
                        end if
                        tl(0).text = bdts.Append(lnp + "VI(" & lbinfos(0) & "): " + format(tiains(0), strbak)).tostring
                        tl(0).forecolor = clrs(0)
                        bdts = New System.Text.StringBuilder(20)
                        tl(1).text = bdts.Append("MA(" & lbinfos(3) & "): " + format(tiains(1), strbak)).tostring
                        tl(1).forecolor = clrs(1)
                        parCnt = 2
                        
                        Dim pviPosIdxs() As Integer = {2, 5}
                        For ti = 0 To 1
                            Dim idxa As Integer = pviPosIdxs(ti)
                            Dim tobj = CType(lbinfos(idxa), String)
                            getStrByPosNDelit(tobj, 3, strFromPosD)
                            lbinfos(idxa) = tobj
                            iniIndicLblNShow(kc, ic, ti, format(tiains(ti), strbak), clrs(ti), strFromPosD)
                        Next
                    ElseIf tinda(i) = globalVars.indicInd.DMI Then
                        tiains = ia(idx)
                        Dim clrs As Color() = {CType(lbinfos(1), Color) _
                                               , CType(lbinfos(4), Color) _
                                               , CType(lbinfos(7), Color)}
                        ' fcp both appears in the DI labels' brackets and scales the +DI and -DI
                        ' values. fcp 2 with tiains(1) 12.5 gives "+DI(2): 25.00", while
                        ' iniIndicLblNShow receives the unscaled 12.5.
                        Dim fcp As Single = lbinfos(9) 'this parameter should be float or n
                        Dim bdts As New System.Text.StringBuilder(20)
                        tl(0).text = bdts.Append("ADX(" & lbinfos(0) & "): " + format(tiains(0), strbak)).tostring
                        tl(0).forecolor = clrs(0)
                        bdts = New System.Text.StringBuilder(20)
                        tl(1).text = bdts.Append("+DI(" & fcp & "): " + format(tiains(1) * fcp, strbak)).tostring
                        tl(1).forecolor = clrs(1)
                        bdts = New System.Text.StringBuilder(20)
                        tl(2).text = bdts.Append("-DI(" & fcp & "): " + format(tiains(2) * fcp, strbak)).tostring
                        tl(2).forecolor = clrs(2)
                        parCnt = 3
                        
                        ' The pos strings for ADX, +DI and -DI follow each color slot: 2, 5 and 8.
                        dim tobjai() as Integer = {2, 5, 8}
                        For ti = 0 To tobjai.length - 1
                            Dim idxa As Integer = tobjai(ti)
                            Dim tobj = CType(lbinfos(idxa), String) '3rd/6th/9th para is pos
                            getStrByPosNDelit(tobj, 3, strFromPosD)
                            lbinfos(idxa) = tobj
                            iniIndicLblNShow(kc, ic, ti, format(tiains(ti), strbak), clrs(ti), strFromPosD)
                        Next
                    end if
                End If
            else
                Dim lnclrs() as color = {}
                Dim indicv() as Single = {} 
                Dim indice() As String = {} 
                Dim iposa() As Integer = {}
                ' getIndicInfo fills colors, values, names and integer positions for the custom
                ' indicator at bar ind. The loop below indexes indicv, indice and iposa by the
                ' count of lnclrs.
                getIndicInfo(tinda(i), kc, ind, lbinfos, lnclrs, indicv, indice, iposa)
                tl(0).text = "自訂指標"
                tl(0).forecolor = color.black
                For ti = 0 To UBound(lnclrs)
                    ' Value ti goes to label ti+1, after the title. The loop stops when the labels
                    ' run out, so with labels 0 to 4 at most four values are shown.
                    If ti + 1 > UBound(tl) Then Exit For
                    Dim sign0Diff0 As String = ""
                    ' The fourth value also shows its change from the first. indicv(0) 10.5 and
                    ' indicv(3) 12 append "▲1.50". A drop appends "▼" followed by the negative
                    ' number, such as "▼-1.50", and equal values append nothing.
                    If ti = 3 Then
                        Dim tobj As Single = indicv(3) - indicv(0)
                        If tobj > 0 Then
                            sign0Diff0 = "▲" + Format(tobj, "0.00")
                        ElseIf tobj < 0 Then
                            sign0Diff0 = "▼" + Format(tobj, "0.00")
                        End If
                        tl(ti + 1).text = indice(ti) & ": " + format(indicv(ti), strbak) + sign0Diff0
                    Else
                        tl(ti + 1).text = indice(ti) & ": " + format(indicv(ti), strbak)
                    End If
                    tl(ti + 1).forecolor = lnclrs(ti)
                    
                    iniIndicLblNShow(kc, ic, ti, format(indicv(ti), strbak), lnclrs(ti), iposa(ti))
                Next
                ' After a full loop ti is one past UBound(lnclrs), so parCnt counts the title plus
                ' every value: 3 colors give 4. After an early exit it equals the label count, and
                ' with no colors it is 1.
                parCnt = ti + 1
            End If
            ' parCnt tells the placement step how many labels of row ic were filled.
            updatekInfoLabelLocation(kc, ic, parCnt)
            ic += 1
        Next
    Catch ex As Exception
        ' Any exception ends the whole update, so earlier rows stay updated and later rows are
        ' left untouched. The If guards in the log text keep the message from failing on a null
        ' indicator list, an indicator outside kc.indic or a missing parameter array.
        sendLogStrToServer("updateIinfoLabel:" + ex.ToString + "=>indicCnt:" + CType(tn, String) + ",dtind:" + CType(kc.dTind, String) + ",tia(i):" + If(tinda Is Nothing, "", CType(CInt(tinda(i)), String)) + ",indic().lens:" + If(tinda Is Nothing OrElse kc.indic Is Nothing OrElse CInt(tinda(i)) < 0 OrElse CInt(tinda(i)) >= kc.indic.Length OrElse kc.indic(CInt(tinda(i))) Is Nothing, "", CType(kc.indic(CInt(tinda(i))).Length, String)) + ",tind:" + CType(idx, String) + ",paracnt:" + CType(parCnt, String) + ",tcnt:" + CType(ic, String) + "tobj.lens:" + If(lbinfos Is Nothing, "", CType(lbinfos.Length, String)) + ",kcInd:" + CType(index, String) + ",i:" + CType(i, String), False, False)
    End Try
End sub
    
    ''' <summary>
    ''' Returns the index of the first element whose ID matches and which isn't deleted. With IDs 5
    ''' (deleted), 5 and 7, searching for 5 returns 1. If nothing matches, the loop runs out and ti
    ''' ends one past the last index, which equals obja.Length, so callers must compare the result
    ''' with the length. An empty array returns 0.
    ''' </summary>
    public function getObjIndFromId(byref obja as sDIndicDLL.dataObj(), id as integer) as integer
        dim ti as integer
        for ti = 0 to ubound(obja)
            ' Deleted entries are skipped, so a deleted object sharing an ID with a live one never
            ' hides it.
            if (obja(ti).ID = id andalso not obja(ti).isDeleted) then exit for
        next
        return ti
    end function
#End Region
    
end module
