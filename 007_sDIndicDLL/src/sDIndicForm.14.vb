' Handles cascading deletion of data objects, keeps the condition operand menus in step with the
' result display, and saves the whole model to a file. Deleting an object first marks it and every
' object that inherits from it, directly or through a chain, in a Boolean table indexed by ID. The
' user is then asked to confirm, and each marked entry gets its isDeleted flag set. The four
' string builders skip flagged entries, and the save button joins their output with "###" in a
' fixed order. Exceptions in each method are caught and passed to sendLogStrToServer rather than
' shown.
Imports System.Text

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the confirmation text and, through the ByRef delId table, the set of IDs to delete.
    ''' The table is indexed by object ID, not by position in objArray, and may be enlarged here.
    ''' The caller reads it back after this returns.
    ''' </summary>
    Private Function getWMBeforeDelOneObj(ByVal curObjInd As Integer, ByRef delId() As Boolean) As String
        Dim i, j, k, preCnt, ubd, ubfrom, objid As Integer
        Dim objj As dataObj
        Dim wmstr As String = ""
        Try
            ' The starting object is marked before any scan, so preCnt starts at 1 to match the
            ' single flag already set.
            objid = objArray(curObjInd).ID
            If objid > UBound(delId) Then
                ReDim Preserve delId(objid)
            End If
            delId(objid) = True
            preCnt = 1
            ' Repeats whole-array passes until a pass marks nothing new. This is needed because a
            ' child can appear in objArray before its parent. Example: A (ID 0), C inherits from
            ' B, B inherits from A, stored in order A, C, B. Pass 1 marks only B, giving k=2. Pass
            ' 2 marks C, giving k=3. Pass 3 still gives k=3, which equals preCnt, so the loop
            ' exits.
            Do
                ubd = UBound(objArray)
                For i = 0 To ubd
                    objj = objArray(i)
                    If objj.inheritFrom.Length > 0 Then
                        ubfrom = UBound(objj.inheritFrom)
                        For j = 0 To ubfrom
                            ' inheritFrom holds positions in objArray. The parent's ID is read
                            ' from that slot and then looked up in delId. Out-of-range positions
                            ' are ignored.
                            If objj.inheritFrom(j) <= UBound(objArray) Then
                                If objArray(objj.inheritFrom(j)).ID > UBound(delId) Then
                                    ' The table is grown with 50 spare slots, so a later larger ID
                                    ' does not trigger a resize on every lookup.
                                    ReDim Preserve delId(objArray(objj.inheritFrom(j)).ID + 50)
                                End If
                                If delId(objArray(objj.inheritFrom(j)).ID) Then
                                    If objj.ID > UBound(delId) Then
                                        ReDim Preserve delId(objj.ID)
                                    End If
                                    delId(objj.ID) = True
                                    ' One marked parent is enough to doom the child, so the
                                    ' remaining parents are not checked.
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Next
                ' Progress is measured by counting every true flag in the table after the pass.
                k = 0
                For i = 0 To UBound(delId)
                    If delId(i) Then k += 1
                Next
                If k = preCnt Then Exit Do
                preCnt = k
            Loop
            If delId.Length > 0 Then
                wmstr = "刪除此元件會連帶刪除相關的元件，如下：" + Chr(13) + Chr(10)
                For i = 0 To UBound(delId)
                    If delId(i) Then
                        ' Converts the ID back to an array position. A result past the end of
                        ' objArray means the ID has no object, and no line is written for it.
                        j = getObjIndFromId(objArray, i)
                        If j <= UBound(objArray) Then
                            ' Each line shows the ID prefixed with "Obj", followed by the object
                            ' name.
                            wmstr += "Obj" + CStr(i) + ": " + objArray(j).name + Chr(13) + Chr(10)
                        End If
                    End If
                Next
                wmstr += "是否繼續？"
            End If
        Catch ex As Exception
            Dim msgstr As String = ex.ToString
            sendLogStrToServer(msgstr, False, False)
        End Try
        Return wmstr
    End Function

    ''' <summary>
    ''' Soft-deletes the item under the cursor in whichever list isOverPbx points to, then redraws
    ''' that list. Only the object list cascades and asks for confirmation. Indicators and
    ''' conditions are flagged at once, using curObjInd directly as their index.
    ''' </summary>
    Private Sub 刪除此物件ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 刪除此物件ToolStripMenuItem.Click
        Dim yOrN, i As Integer
        ' Starts with 51 slots. getWMBeforeDelOneObj takes the array ByRef and may replace it with
        ' a larger one.
        Dim isDelObj(50) As Boolean
        Try

            If curObjInd <> (-1) Then
                Select Case (isOverPbx)
                    Case 0  'objListPbx
                        '刪除此物件會連帶相關的代生物件一併刪除。
                        yOrN = 6
                        Dim wmstr As String = getWMBeforeDelOneObj(curObjInd, isDelObj)
                        If wmstr <> "" Then
                            yOrN = MsgBox(wmstr, MsgBoxStyle.YesNo)
                        End If
                        If yOrN = 6 Then
                            Dim index2 As Integer
                            For i = 0 To UBound(isDelObj)
                                If isDelObj(i) Then
                                    ' Each flagged index is an ID, so it is mapped back to its
                                    ' position before setting isDeleted. IDs with no matching
                                    ' object are skipped.
                                    index2 = getObjIndFromId(objArray, i)
                                    If index2 <= UBound(objArray) Then objArray(index2).isDeleted = True
                                End If
                            Next
                        End If
                        drawObjListPbx(False)

                    Case 1  'indicatorListPbx
                        indicArray(curObjInd).isDeleted = True
                        drawListPbx(1, False)

                    Case 2  'conditionsListPbx
                        bsArray(curObjInd).isDeleted = True
                        drawListPbx(2, False)
                End Select
            End If
        Catch ex As Exception
            Dim msgstr As String = ex.ToString
            sendLogStrToServer(msgstr, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the chosen item behave like a radio button within its parent submenu, then rebuilds
    ''' one right-hand operand string and refreshes the result. tsmi must have a ToolStripMenuItem
    ''' owner, because that cast runs before the Try.
    ''' </summary>
    Private Sub doUpdateCondOperand(ByRef tsmi As ToolStripMenuItem)
        Dim tsmicc As ToolStripMenuItem
        Dim tsmiccdd As ToolStripItemCollection
        tsmicc = CType(tsmi.OwnerItem, ToolStripMenuItem)
        tsmiccdd = tsmicc.DropDownItems
        Try
            For j As Integer = 0 To tsmiccdd.Count - 1
                ' Siblings are matched by Name, so the item passed in keeps its own Checked state.
                ' Separators and other non-menu items are skipped.
                If tsmiccdd(j).Name <> tsmi.Name Then
                    If TypeOf (tsmiccdd(j)) Is ToolStripMenuItem Then
                        Dim tss As ToolStripMenuItem = CType(tsmiccdd(j), ToolStripMenuItem)
                        tss.Checked = False
                    End If
                End If
            Next

            Dim condRightOri As Integer = 0
            ' InStr returns the 1-based position, or 0. Any parent name containing "2" therefore
            ' selects slot 1 of indicRight, and every other name selects slot 0.
            If InStr(tsmicc.Name, "2") Then condRightOri = 1
            indicRight(condRightOri) = ""
            ' The slot was just cleared. When the item has been unchecked, the operand becomes
            ' just the closing " ) ".
            If tsmi.Checked Then
                ' The operand is read from the grandparent's drop-down items, which is the whole
                ' operand menu rather than the single submenu.
                getCondRightOperand(condRightOri, CType(tsmicc.OwnerItem, ToolStripMenuItem).DropDownItems)
            End If
            indicRight(condRightOri) += " ) "
            showResult()
        Catch ex As Exception
            Dim str As String = ex.ToString
            sendLogStrToServer(str, False, False)
        End Try
    End Sub

    Private Sub ToolStripMenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem21.Click, ToolStripMenuItem39.Click, ToolStripMenuItem40.Click, ToolStripMenuItem42.Click, ToolStripMenuItem43.Click, ToolStripMenuItem44.Click, ToolStripMenuItem45.Click, ToolStripMenuItem46.Click, ToolStripMenuItem47.Click, ToolStripMenuItem48.Click, ToolStripMenuItem24.Click, ToolStripMenuItem25.Click, ToolStripMenuItem29.Click, ToolStripMenuItem30.Click, ToolStripMenuItem31.Click, ToolStripMenuItem32.Click, ToolStripMenuItem33.Click, ToolStripMenuItem34.Click, ToolStripMenuItem35.Click, ToolStripMenuItem50.Click
        Dim tsmi As ToolStripMenuItem
        tsmi = CType(sender, ToolStripMenuItem)
        doUpdateCondOperand(tsmi)
    End Sub

    ''' <summary>
    ''' A key press inside the text box refreshes the operand of the menu item that owns the text
    ''' box, as a click on that item would.
    ''' </summary>
    Private Sub ToolStripTextBox2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox2.KeyUp, ToolStripTextBox29.KeyUp
        Dim tsmi As ToolStripMenuItem
        tsmi = CType(CType(sender, ToolStripTextBox).OwnerItem, ToolStripMenuItem)
        doUpdateCondOperand(tsmi)
    End Sub

    ''' <summary>
    ''' Writes each indicator that is not deleted as a run of CRLF-terminated lines. Deleted entries
    ''' are dropped, so the IDs written can have gaps.
    ''' </summary>
    Private Function getIndicArrayStr() As String
        Dim str As String = ""
        Try
            Dim iObj As indicObj
            Dim i, j, k, ub As Integer
            ub = indicArray.Length - 1
            For i = 0 To ub
                iObj = indicArray(i)
                If Not iObj.isDeleted Then
                    With iObj
                        str += .ID & vbCrLf
                        str += .name + vbCrLf
                        ' usedFreq is passed through CInt before writing.
                        str += CInt(.usedFreq) & vbCrLf
                        ' Color.ToString gives text like "Color [Red]". trimColorStr reduces that
                        ' form to "Red".
                        str += .backColor.ToString + vbCrLf
                        str += .foreColor.ToString + vbCrLf
                        str += .description + vbCrLf
                        str += .showKbyV & vbCrLf
                        str += .sKbVnum & vbCrLf
                        str += .showInI & vbCrLf
                        str += .showInK & vbCrLf
                        str += .hideOriK & vbCrLf
                        '04.29.10 add indicObj.nOjbParas 
                        str += .nObjParas.Count & vbCrLf
                        Dim strnp, strlp As String
                        If .nObjParas.Count > 0 Then
                            With .nObjParas
                                For j = 0 To .Count - 1
                                    strnp = "" : strlp = ""
                                    With .Item(j)
                                        ' Each nObjParas entry takes one line. It has six
                                        ' colon-terminated fields, followed by its lobjparas
                                        ' entries written with "$" after each field. For example,
                                        ' one sub-entry gives
                                        ' "id:color:style:width:hide:show:lid$color$style$width$sym$".
                                        strnp &= .nobjid & ":"
                                        strnp += .nlinecolor.ToString & ":"
                                        strnp &= .nlinestyle & ":"
                                        strnp &= .nlinewidth & ":"
                                        strnp &= .nlinehide & ":"
                                        strnp &= .nlineshowvalue & ":"
                                        If .lobjparas IsNot Nothing Then
                                            If .lobjparas.count > 0 Then

                                                ' lobjparas is cast to ArrayList and its items are
                                                ' read late-bound, so field names are resolved only
                                                ' when this runs.
                                                With CType(.lobjparas, ArrayList)
                                                    For k = 0 To .Count - 1
                                                        With .Item(k)
                                                            strlp &= .lobjid & "$"
                                                            strlp += .llinecolor.ToString & "$"
                                                            strlp &= .llinestyle & "$"
                                                            strlp &= .llinewidth & "$"
                                                            strlp &= .lsymbol & "$"
                                                        End With
                                                    Next
                                                End With
                                            End If
                                        End If
                                        strnp += strlp
                                        str += strnp & vbCrLf
                                    End With
                                Next
                            End With
                        End If
                        '04.29.10 add indicObj.condKParas
                        str += .condKParas.Count & vbCrLf
                        Dim strck As String
                        If .condKParas.Count > 0 Then
                            With .condKParas
                                For j = 0 To .Count - 1
                                    strck = ""
                                    With .Item(j)
                                        strck &= .condkid & ":"
                                        strck += .condkcolor(0).ToString & ":"
                                        strck += .condkcolor(1).ToString & ":"
                                        strck &= .condkstyle & ":"
                                        strck &= .condkline & ":"
                                        strck &= .condkratio & ":"
                                        strck &= .condksbl & ":"
                                        str += strck & vbCrLf
                                    End With
                                Next
                            End With
                        End If
                        ' Always writes two fixed groups of six lines, for slots 0 and 1. obsColor
                        ' is written with .Name rather than ToString, so it carries no "Color [ ]"
                        ' wrapper.
                        For j = 0 To 1
                            str += .obsColor(j).Name + vbCrLf
                            str += .obsEnabled(j) & vbCrLf
                            str += .obsNum(j) & vbCrLf
                            str += .obsStyle(j) + vbCrLf
                            str += .obssymbol(j) + vbCrLf
                            str += .obsWidth(j) & vbCrLf
                        Next
                    End With
                End If
            Next
        Catch ex As Exception
            Dim msgstr As String = ex.ToString
            sendLogStrToServer(msgstr, False, False)
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Copies the option buttons into btSetting and then writes eleven lines in fixed order. The
    ''' ones that are not checked leave the earlier fields unchanged, so date1 and date2 keep their
    ''' previous values in modes that do not set them.
    ''' </summary>
    Private Function getBtStr() As String
        Dim str As String = ""
        Try
            With btSetting
                '記錄設定資料
                If dBased.Checked = True Then
                    .timeBased = 0
                End If
                If mBased.Checked = True Then
                    .timeBased = 1
                End If
                If Specific.Checked = True Then
                    .mode = 1
                    .date1 = DTP_Specific.Value
                Else
                    If Interval.Checked = True Then
                        .mode = 2
                        .date1 = DTP_From.Value
                        .date2 = DTP_To.Value
                    Else
                        If Latest.Checked = True Then
                            Dim tmpint As Integer
                            ' A non-integer count makes CInt throw. The error is logged, and the
                            ' function returns an empty string because nothing has been appended
                            ' yet.
                            tmpint = CInt(LatestTxt.Text) ' 數量
                            ' Index 0 leaves the count as days. Example: "2" with index 1 gives
                            ' 14, so date1 is now minus 14 days and date2 is now. Index 3 uses 365
                            ' days per year and index 2 uses 30 days per month.
                            Select Case LatestType.SelectedIndex
                                Case 1
                                    tmpint = tmpint * 7 '單位(日/週/月/年)
                                Case 2
                                    tmpint = tmpint * 30 '單位(日/週/月/年)
                                Case 3
                                    tmpint = tmpint * 365 '單位(日/週/月/年)
                            End Select
                            .mode = 3
                            .date1 = Now.AddDays(-tmpint)
                            .date2 = Now
                        Else
                            If AllDate.Checked = True Then
                                .mode = 4
                            Else
                                ' Mode 5 is used whenever none of the four date modes is chosen.
                                ' trendType comes from the first checked trend option in this
                                ' chain, and stays unchanged if none is checked.
                                If MMDiff.Checked = True Then
                                    .mmdifftxt = MMDiffTxt.Text.Trim
                                    .trendType = 1
                                Else
                                    If Up.Checked = True Then
                                        .trendType = 2
                                    Else
                                        If Down.Checked = True Then
                                            .trendType = 3
                                        Else
                                            If KillLong.Checked = True Then
                                                .trendType = 4
                                            Else
                                                If KillShort.Checked = True Then
                                                    .trendType = 5
                                                Else
                                                    If Even.Checked = True Then
                                                        .trendType = 6
                                                    Else
                                                        If CloseDay.Checked Then
                                                            .trendType = 7
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                .mode = 5
                                .allData2 = AllDate2.Checked
                            End If
                        End If
                    End If
                End If
                str += Product.SelectedIndex & vbCrLf
                str += .timeBased & vbCrLf
                str += .mode & vbCrLf
                ' ToShortDateString follows the current culture, so the date text depends on the
                ' machine's settings.
                str += .date1.ToShortDateString + vbCrLf
                str += .date2.ToShortDateString + vbCrLf
                str += .trendType & vbCrLf
                ' The box texts are written as they stand, not taken from btSetting, so they are
                ' saved even when their mode is not selected.
                str += MMDiffTxt.Text.Trim + vbCrLf
                str += Period.Text.Trim + vbCrLf
                str += LatestTxt.Text.Trim + vbCrLf
                str += LatestType.SelectedIndex & vbCrLf
                str += .allData2 & vbCrLf
            End With
        Catch ex As Exception
            Dim msgstr As String = ex.ToString
            sendLogStrToServer(msgstr, False, False)
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Writes each condition that is not deleted. Each two-element setting becomes one "a:b" line,
    ''' in a fixed order that a reader of the file depends on.
    ''' </summary>
    Private Function getBsArrayStr() As String
        Dim str As String = ""
        Try
            Dim i, ub As Integer
            ub = bsArray.Length - 1
            Dim bsA As bsObj
            For i = 0 To ub
                bsA = bsArray(i)
                If Not bsA.isDeleted Then
                    Dim tmpstr As String = ""
                    With bsA
                        str += .ID & vbCrLf
                        str += .name + vbCrLf
                        str += .usedFreq & vbCrLf
                        str += .foreColor.ToString + vbCrLf
                        str += .backColor.ToString + vbCrLf
                        str += .description + vbCrLf
                        ' tmpstr is always empty here, so these two lines are blank placeholders
                        ' that keep the later fields in their positions.
                        str += tmpstr + vbCrLf
                        str += tmpstr + vbCrLf
                        str += .bsCtrNum(0) & ":" & .bsCtrNum(1) & vbCrLf
                        str += .bsRevere(0) & ":" & .bsRevere(1) & vbCrLf
                        str += .bsAddCond1(0) & ":" & .bsAddCond1(1) & vbCrLf
                        str += .bsAddCond2(0) & ":" & .bsAddCond2(1) & vbCrLf
                        str += .bsAddC1Num(0) & ":" & .bsAddC1Num(1) & vbCrLf
                        str += .bsAddC2Num(0) & ":" & .bsAddC2Num(1) & vbCrLf
                        str += .bsAddCtrNum(0) & ":" & .bsAddCtrNum(1) & vbCrLf
                        str += .bsAddTimes(0) & ":" & .bsAddTimes(1) & vbCrLf
                        str += .bsEvenCond1(0) & ":" & .bsEvenCond1(1) & vbCrLf
                        str += .bsEvenCond2(0) & ":" & .bsEvenCond2(1) & vbCrLf
                        str += .bsEvenCond3(0) & ":" & .bsEvenCond3(1) & vbCrLf
                        str += .bsEvenC1Num(0) & ":" & .bsEvenC1Num(1) & vbCrLf
                        str += .bsEvenC2Num(0) & ":" & .bsEvenC2Num(1) & vbCrLf
                        str += .bsEvenC3Num(0) & ":" & .bsEvenC3Num(1) & vbCrLf
                        str += .bsCondExp(0) & ":" & .bsCondExp(1) + vbCrLf
                    End With
                End If
            Next
        Catch ex As Exception
            Dim msgstr As String = ex.ToString
            sendLogStrToServer(msgstr, False, False)
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Writes each object that is not deleted as eight value lines. A line containing "===" ends
    ''' each record.
    ''' </summary>
    Private Function getObjArrayStr() As String
        Dim i, ub As Integer
        Dim str As String = ""
        Try
            ub = objArray.Length - 1
            Dim oA As dataObj
            For i = 0 To ub
                oA = objArray(i)
                If Not oA.isDeleted Then
                    With oA
                        str += .ID & vbCrLf
                        str += .name + vbCrLf
                        str += .equation + vbCrLf
                        str += CInt(.equs) & vbCrLf
                        str += CInt(.usedFreq) & vbCrLf
                        str += .backColor.ToString + vbCrLf
                        str += .foreColor.ToString + vbCrLf
                        str += .description + vbCrLf
                        str += "===" + vbCrLf
                    End With
                End If
            Next
        Catch ex As Exception
            Dim msgstr As String = ex.ToString
            sendLogStrToServer(msgstr, False, False)
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Builds the save text as "[version]###objects###indicators###conditions###settings", with the
    ''' builders called in that order. The user then chooses a file.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        Dim str, str0, str1, str2, str3, btstr, verstr As String
        Try
            str = ""
            verstr = "[" + version + "]"
            str0 = getObjArrayStr()
            str1 = getIndicArrayStr()
            str2 = getBsArrayStr()
            btstr = getBtStr()
            str = verstr + "###" + str0 + "###" + str1 + "###" + str2 + "###" + btstr

            Using fd As New SaveFileDialog
                Try
                    fd.RestoreDirectory = True
                    If fd.ShowDialog() = DialogResult.OK Then
                        str3 = fd.FileName
                        ' Big5 is used for the bytes. Characters that Big5 cannot represent are
                        ' replaced by the encoder's fallback character.
                        Dim buf As Byte() = Encoding.GetEncoding("Big5").GetBytes(str)
                        ' The encoded bytes, the chosen path, 9, userData(0) and 0 are passed to
                        ' miscDLL.miscFuncs.zip.
                        miscDLL.miscFuncs.zip(buf, str3, 9, userData(0), 0)
                    Else
                        ' Cancelling the dialog leaves without writing anything.
                        Exit Sub
                    End If
                Catch ex As Exception
                    Dim msgstr As String = "saveFileDialog1: " + ex.ToString
                    sendLogStrToServer(msgstr, False, False)
                End Try
            End Using
        Catch ex As Exception
            Dim msgstr As String = ex.ToString
            sendLogStrToServer(msgstr, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' ts is an untyped ByRef parameter, so Replace and Trim are late-bound calls on the string it
    ''' holds. Example: "Color [Red]" becomes "Red".
    ''' </summary>
    Private Sub trimColorStr(ByRef ts)
        ts = ts.Replace("Color", "").Replace("[", "").Replace("]", "").Trim
    End Sub

End Class
