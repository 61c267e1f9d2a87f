' Restores a saved workspace into the form. doLoadFile unzips a file, decodes it as Big5 text and
' splits it on "###" into sections, which go in order to dealObjArrayStr, dealIndicArrayStr,
' dealBsArrayStr and, when the header allows it, dealBtStr. Each parser walks CRLF-separated lines
' with a running index, fills a shared working object (tindicObj, tbsObj, btSetting) or calls
' createOneDataObject, and passes the result on to be stored and redrawn; getColor turns every
' color field into a Color. funcMode is set to 1 through 4 before each section and is later
' compared with the hovered panel by the picture-box click handler, which hit-tests objArea and
' lets doMouseClick move the red highlight between items.
Imports System.Text
Imports System.Math

Imports TCPCliDLL
Imports indicCal
Imports miscDLL
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    '  objs data

    ''' <summary>
    ''' Per panel, one Single() per item: left, top, item index.
    ''' </summary>
    'Private objArea()() As Object

    ' indicObj global setting

    ' dataobj global setting

    Private Function getColor(ByRef ts As String) As Color

        Dim tcArray() As String
        Dim a, v As String
        Dim i As Integer
        Dim tint(3) As Integer

        Try
            ' Two formats are accepted: text containing "=" is read as comma-separated,
            ' letter-prefixed channels, so "A=255, R=10, G=20, B=30" gives ARGB(255,10,20,30); any
            ' other text is passed to Color.FromName.
            If InStr(ts, "=") <> 0 Then
                trimColorStr(ts)
                tcArray = Split(ts, ",")
                For i = 0 To UBound(tcArray)
                    a = Trim(tcArray(i))
                    ' Mid from position 3 drops the channel letter and its separator, so "R=10"
                    ' yields "10"; a channel that is not listed stays 0, so a string with no "A"
                    ' entry produces alpha 0.
                    v = Mid(a, 3)
                    Select Case a(0)
                        Case "A"
                            tint(0) = CInt(v)
                        Case "R"
                            tint(1) = CInt(v)
                        Case "G"
                            tint(2) = CInt(v)
                        Case "B"
                            tint(3) = CInt(v)
                    End Select
                Next i
                getColor = Color.FromArgb(tint(0), tint(1), tint(2), tint(3))
            Else
                trimColorStr(ts)
                getColor = Color.FromName(ts)

            End If
        Catch ex As Exception
            ' On any parse failure the error is logged and the function returns the default Color
            ' value, since getColor was never assigned.
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Function

    Private Sub createObjFromStr(ByRef sa() As String)

        Dim ntype As Integer = 0
        Dim nID As Integer = -1 'new

        ' A section that starts with a CRLF right after the "===" separator begins with an empty
        ' line, so every field index shifts by one.
        If sa(ntype).Trim = "" Then
            ntype = 1
        End If

        Try
            nID = CInt(sa(ntype))

            Dim tDataType As Integer
            Dim nCondArray() As Integer = Nothing

            ' doCheckSyntax fills tDataType and nCondArray from the expression text; a result of
            ' -1 is only logged, and creation still goes ahead with whatever those outputs hold.
            If CInt(doCheckSyntax(sa(ntype + 2), tDataType, nCondArray)) = -1 Then
                sendLogStrToServer("Err@createObjFromStr:" & sa(ntype + 2), False, False)
            End If

            createOneDataObject(tDataType, nCondArray, sa(ntype + 2), equs, rslvant, New Object() {nID, sa(ntype + 1), sa(ntype + 4), getColor(sa(ntype + 5)), getColor(sa(ntype + 6)), sa(ntype + 7)})

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub


    ''' <summary>
    ''' Reads indicator records back to back from one section until an empty line or the end. Each
    ''' record is eleven fixed lines, then a count and that many nObjPara lines, then a count and
    ''' that many condKPara lines, then two six-line obs blocks; i is advanced past every part so
    ''' the next record starts right after.
    ''' </summary>
    Private Sub dealIndicArrayStr(ByRef ts As String)

        Dim i As Integer
        Dim sa() As String
        Dim j, k As Integer


        Dim tsa() As String
        Dim ti As Integer

        sa = Split(ts, vbCrLf)

        Try

            While i < sa.Length 'length is 0? or length is 1 ~ exist one?
                tindicObj.Dispose() ' only once bug

                tindicObj = New indicObj

                ' An empty line where a record should start ends the loop, so a trailing CRLF
                ' after the last record does no harm.
                If sa(i).Trim = "" Then
                    Exit While
                End If

                With tindicObj
                    .ID = CInt(sa(i))
                    .name = sa(i + 1)
                    .usedFreq = CInt(sa(i + 2))
                    .backColor = getColor(sa(i + 3))
                    .foreColor = getColor(sa(i + 4))
                    .description = sa(i + 5)
                    .showKbyV = CBool(sa(i + 6))
                    .sKbVnum = CInt(sa(i + 7))
                    .showInI = CBool(sa(i + 8))
                    .showInK = CBool(sa(i + 9))
                    .hideOriK = CBool(sa(i + 10))

                    ' k points at the nObjPara count line that directly follows the eleven fixed
                    ' fields at i to i+10.
                    k = i + 11

                    Dim nobjCount As Integer = CInt(sa(k))
                    If nobjCount > 0 Then
                        .nObjParas = New ArrayList(nobjCount)

                        Dim tnObjPara As nObjPara
                        Dim u As String()

                        For j = k + 1 To k + nobjCount
                            ' Each nObjPara line holds seven ":"-separated fields; the seventh is
                            ' a "$"-separated list of lObjPara entries, five fields each.
                            u = Split(sa(j), ":")

                            tnObjPara = Nothing

                            tnObjPara.nObjID = CInt(u(0))

                            tnObjPara.nlineColor = getColor(u(1))
                            tnObjPara.nlineStyle = u(2)
                            tnObjPara.nlineWidth = CInt(u(3))
                            tnObjPara.nlineHide = CBool(u(4))
                            tnObjPara.nlineShowValue = u(5)

                            tnObjPara.lObjParas = New ArrayList

                            If u(6).Trim <> "" Then
                                Dim tlObjParas() As String = Split(u(6).Trim, "$")

                                Dim tlen As Integer = 5
                                ' The capacity is the number of whole five-field groups, e.g. 11
                                ' elements give Floor(11/5) = 2.
                                tnObjPara.lObjParas.Capacity = Floor(tlObjParas.Length / tlen)

                                For ti = 0 To tlObjParas.Length - 1 Step tlen 'u-1 all length is same
                                    ' A group whose first field is blank is skipped; a trailing
                                    ' "$" leaves one empty element, which starts a group that is
                                    ' skipped.
                                    If tlObjParas(ti).Trim <> "" Then
                                        Dim tlObjPara As lObjPara
                                        tlObjPara = Nothing

                                        tlObjPara.lObjID = CInt(tlObjParas(ti))

                                        tlObjPara.llineColor = getColor(tlObjParas(ti + 1))
                                        tlObjPara.llineStyle = tlObjParas(ti + 2)
                                        tlObjPara.llineWidth = CInt(tlObjParas(ti + 3))
                                        tlObjPara.lsymbol = tlObjParas(ti + 4)

                                        tnObjPara.lObjParas.Add(tlObjPara)
                                    End If
                                Next
                            End If

                            .nObjParas.Add(tnObjPara)
                        Next
                        i = j
                    Else
                        ' With a zero count the next block starts on the line after the count.
                        i = k + 1
                    End If

                    nobjCount = CInt(sa(i))

                    If nobjCount > 0 Then
                        Dim tcondKPara As condKPara

                        .condKParas = New ArrayList(nobjCount)

                        For j = i + 1 To i + nobjCount
                            tcondKPara = Nothing

                            tsa = Split(sa(j), ":")
                            tcondKPara.condKID = tsa(0)

                            ' Each conditional entry carries two colors, taken from fields 1 and 2
                            ' of its ":"-separated line.
                            tcondKPara.condKColor = New Color(1) {}
                            tcondKPara.condKColor(0) = getColor(tsa(1))
                            tcondKPara.condKColor(1) = getColor(tsa(2))

                            tcondKPara.condKStyle = CInt(tsa(3))
                            tcondKPara.condKLine = CInt(tsa(4))
                            tcondKPara.condKRatio = CSng(tsa(5))
                            tcondKPara.condKSbl = tsa(6)

                            .condKParas.Add(tcondKPara)
                        Next
                        i = j
                    Else
                        i = i + 1
                    End If

                    ' nobjCount is reused here as the stride of one obs block, which is six lines.
                    nobjCount = 6
                    j = 0

                    Do
                        .obsColor(j) = getColor(sa(i))
                        .obsEnabled(j) = CBool(sa(i + 1))
                        .obsNum(j) = CInt(sa(i + 2))
                        .obsStyle(j) = sa(i + 3)
                        .obssymbol(j) = sa(i + 4)
                        .obsWidth(j) = CInt(sa(i + 5))

                        i = i + nobjCount
                        j += 1
                    Loop Until j > 1 'length of obs
                End With

                ' The parsed back and fore colors are replaced with white and black before the
                ' record is stored, as is done for tbsObj in dealBsArrayStr.
                tindicObj.backColor = Color.White
                tindicObj.foreColor = Color.Black

                ' setIndicObjNreDraw runs once per record, with tindicObj fully filled.
                setIndicObjNreDraw()

            End While

        Catch ex As Exception
            ' An exception such as a missing line or a bad number stops parsing of the remaining
            ' records; records already passed to setIndicObjNreDraw are kept.
            sendLogStrToServer(ex.ToString, False, False)

        End Try


    End Sub


    ''' <summary>
    ''' Reads settings records line by line into a new btSetting and mirrors each one into the
    ''' form's radio buttons, date pickers and text boxes.
    ''' </summary>
    Private Sub dealBtStr(ByRef ts As String)

        Dim i As Integer

        Dim sa() As String

        sa = Split(ts, vbCrLf)

        Try
            While i < sa.Length

                If sa(i).Trim = "" Then
                    Exit While
                End If

                btSetting = New btObj

                With btSetting
                    .productNum = CInt(sa(i))
                    ' Stored product numbers of 1 or more are shifted up by two, and the shift is
                    ' undone for the combo box below: a stored 1 becomes 3 and selects index 1,
                    ' while a stored 0 stays 0 and selects index 0.
                    If .productNum >= 1 Then .productNum += 2
                    i = i + 1

                    .timeBased = CInt(sa(i))
                    i = i + 1

                    .mode = CInt(sa(i))
                    i = i + 1
                    .date1 = Date.Parse(sa(i))

                    i = i + 1
                    .date2 = Date.Parse(sa(i))

                    i = i + 1
                    .trendType = CInt(sa(i))
                    i = i + 1
                    .mmdifftxt = sa(i)
                    i = i + 1

                    ' The four lines from the period text onward are optional; whether they are
                    ' read depends only on whether any line remains after the trend-change text.
                    If i <= UBound(sa) Then
                        .periodTxt = sa(i)
                        i = i + 1
                        LatestTxt.Text = sa(i)
                        i = i + 1
                        LatestType.SelectedIndex = CInt(sa(i))
                        i = i + 1
                        .allData2 = CBool(sa(i))
                        i = i + 1
                    End If


                    Product.SelectedIndex = If(.productNum >= 3, .productNum - 2, .productNum)

                    If .timeBased = 0 Then
                        dBased.Checked = True
                    End If
                    If .timeBased = 1 Then
                        mBased.Checked = True
                    End If

                    ' Only modes 1 to 5 select a radio button. date1 is shown only in modes 1 and
                    ' 2, date2 only in mode 2, and trendType is consulted only in mode 5.
                    Select Case .mode
                        Case 1
                            Specific.Checked = True
                            DTP_Specific.Value = .date1

                        Case 2
                            Interval.Checked = True
                            DTP_From.Value = .date1
                            DTP_To.Value = .date2
                        Case 3
                            Latest.Checked = True
                        Case 4
                            AllDate.Checked = True

                        Case 5
                            Select Case .trendType
                                Case 1
                                    MMDiff.Checked = True

                                Case 2
                                    Up.Checked = True
                                Case 3
                                    Down.Checked = True
                                Case 4
                                    KillLong.Checked = True
                                Case 5
                                    KillShort.Checked = True
                                Case 6
                                    Even.Checked = True
                                Case 7
                                    CloseDay.Checked = True
                            End Select
                    End Select


                    ' These two controls are set whatever the mode; allData2 stays at its default
                    ' when the optional lines were absent.
                    MMDiffTxt.Text = .mmdifftxt
                    AllDate2.Checked = .allData2

                End With
            End While
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)

        End Try

    End Sub


    ''' <summary>
    ''' Reads bsObj records: six header lines, two lines that are skipped, then fifteen
    ''' ":"-separated pair lines, where field 0 goes to index 0 and field 1 to index 1 of the
    ''' matching two-slot array.
    ''' </summary>
    Private Sub dealBsArrayStr(ByRef ts As String)

        Dim sa(), ta() As String
        Dim i As Integer

        sa = Split(ts, vbCrLf)

        Try

            While i < sa.Length
                If sa(i).Trim = "" Then
                    Exit While
                End If

                tbsObj = New bsObj

                With tbsObj
                    .ID = CInt(sa(i))
                    i = i + 1

                    .name = sa(i)
                    i = i + 1

                    .usedFreq = CInt(sa(i))
                    i = i + 1

                    ' In these records the fore color comes before the back color, the reverse of
                    ' the indicator record order.
                    .foreColor = getColor(sa(i))
                    i = i + 1

                    .backColor = getColor(sa(i))
                    i = i + 1

                    .description = sa(i).Trim
                    i = i + 1

                    ' The two lines after the description are passed over without being read.
                    i = i + 2

                    ta = Split(sa(i), ":") ' maybe different
                    .bsCtrNum(0) = CInt(ta(0))
                    .bsCtrNum(1) = CInt(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsRevere(0) = CBool(ta(0))
                    .bsRevere(1) = CBool(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsAddCond1(0) = CBool(ta(0))
                    .bsAddCond1(1) = CBool(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsAddCond2(0) = CBool(ta(0))
                    .bsAddCond2(1) = CBool(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsAddC1Num(0) = CInt(ta(0))
                    .bsAddC1Num(1) = CInt(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsAddC2Num(0) = CInt(ta(0))
                    .bsAddC2Num(1) = CInt(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsAddCtrNum(0) = CInt(ta(0))
                    .bsAddCtrNum(1) = CInt(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsAddTimes(0) = CInt(ta(0))
                    .bsAddTimes(1) = CInt(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsEvenCond1(0) = CBool(ta(0))
                    .bsEvenCond1(1) = CBool(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsEvenCond2(0) = CBool(ta(0))
                    .bsEvenCond2(1) = CBool(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsEvenCond3(0) = CBool(ta(0))
                    .bsEvenCond3(1) = CBool(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsEvenC1Num(0) = CInt(ta(0))
                    .bsEvenC1Num(1) = CInt(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsEvenC2Num(0) = CInt(ta(0))
                    .bsEvenC2Num(1) = CInt(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":") ' maybe different
                    .bsEvenC3Num(0) = CInt(ta(0))
                    .bsEvenC3Num(1) = CInt(ta(1))
                    i = i + 1

                    ta = Split(sa(i), ":")
                    ' The last pair is kept as plain text, with no conversion, because it holds
                    ' the two condition expressions.
                    .bsCondExp(0) = ta(0)
                    .bsCondExp(1) = ta(1)
                    i = i + 1
                    ' The conditions' resolvants are worked out again from their text, as the objects' are.
                    CLBbuyExp.Text = .bsCondExp(0) : CLBsellExp.Text = .bsCondExp(1)
                    ' chkCondExp is called after each expression is put into its control, so it
                    ' works on the loaded text.
                    chkCondExp(CLBbuyExp) : chkCondExp(CLBsellExp)

                    tbsObj.backColor = Color.White
                    tbsObj.foreColor = Color.Black

                    ' setbsObjNreDraw runs once per record, after the colors are reset to white
                    ' and black.
                    setbsObjNreDraw()
                End With


            End While

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' The object section holds one block per object, separated by "==="; every non-empty block is
    ''' turned into an object, then both object menus and the object panel are rebuilt from
    ''' objArray.
    ''' </summary>
    Private Sub dealObjArrayStr(ByRef ts As String)

        Dim i As Integer
        Dim sa(), sb() As String

        sa = Split(ts, "===")

        Try

            For i = 0 To UBound(sa)
                If sa(i).Trim <> "" Then
                    sb = Split(sa(i), vbCrLf)

                    createObjFromStr(sb)
                End If

            Next

            ' Removing index 1 Count-1 times keeps only the first menu item, e.g. four items lead
            ' to three removals and leave item 0.
            For i = 1 To TLP2TSMI0.DropDownItems.Count - 1
                TLP2TSMI0.DropDownItems.RemoveAt(1)
            Next

            TLP9TSMI0.DropDownItems.Clear()

            ' Every entry of objArray is listed again, including objects that existed before this
            ' load.
            For i = 0 To UBound(objArray)
                With objArray(i)
                    addItemToObjList(.ID, .name)
                End With
            Next
            ' The object panel is redrawn once, after all objects and menu items are in place.
            drawObjListPbx(False)
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)

        End Try

    End Sub


    ''' <summary>
    ''' Does nothing when the file does not exist. Otherwise it resets the panels and globals, then
    ''' parses the sections in a fixed order, since the indicator and bs sections follow the objects
    ''' they may refer to.
    ''' </summary>
    Public Sub doLoadFile(ByRef fname As String)

        Dim fData() As String

        If My.Computer.FileSystem.FileExists(fname) Then
            ' The unzipped bytes are decoded as Big5 text; userData(0) is passed to Unzip2 as its
            ' second argument.
            Dim bytes() As Byte = miscDLL.miscFuncs.Unzip2(fname, userData(0), "", "")
            Dim fstr As String = Encoding.GetEncoding("Big5").GetString(bytes)

            ' "###" separates the sections: objects, indicators, bs records and, optionally, the
            ' settings record.
            fData = Split(fstr, "###")

            Dim pcid As Integer
            Dim ts As Integer
            ' An optional first section such as "[1]" carries a number; Mid strips the brackets,
            ' giving "1", and ts = 1 shifts every later section index by one. Without it pcid
            ' stays 0 and the settings section is skipped.
            If fData(0)(0) = "[" Then
                pcid = CInt(Mid(fData(0), 2, fData(0).Length - 2))
                ts = 1
            End If

            ' Panels and global state are cleared before any section is parsed, so the file's
            ' contents replace the current workspace.
            rstPBXs()
            resetAllGlobal()

            funcMode = 1
            dealObjArrayStr(fData(ts))

            funcMode = 2
            dealIndicArrayStr(fData(ts + 1))

            funcMode = 3
            dealBsArrayStr(fData(ts + 2))

            If pcid >= 1 Then
                funcMode = 4
                ' The settings section is read only when the header number is at least 1 and the
                ' section exists.
                If ts + 3 <= UBound(fData) Then
                    dealBtStr(fData(ts + 3))
                End If
            End If

            ' Button1 is clicked after loading, the same button clicked for panel 0 when funcMode
            ' differs.
            Button1.PerformClick()
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles Button10.Click
        ' Button1 is clicked before the dialog opens, so it runs even when the user cancels.
        Button1.PerformClick()

        ' The Using block disposes the dialog whether or not a file is chosen or loading throws.
        Using tOpenFileDlg As New OpenFileDialog
            Dim fname As String
            Try
                tOpenFileDlg.RestoreDirectory = True

                If tOpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    fname = tOpenFileDlg.FileName
                    doLoadFile(fname)
                End If

            Catch ex As Exception
                sendLogStrToServer(ex.ToString, False, False)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' focusID holds the focused item index per panel, with -1 meaning none, and oriBC/oriFC keep
    ''' that item's colors from before it was painted red on white, so they can be put back.
    ''' </summary>
    Private Sub doMouseClick(ByVal objind As Integer)
        Dim hadFocus As Boolean
        Try
            ' Clicking the item that already has focus removes the focus and restores its colors;
            ' for panels 1 and 2 Button8 is clicked as well.
            If objind = focusID(isOverPbx) Then
                focusID(isOverPbx) = -1
                Select Case isOverPbx
                    Case 0
                        objArray(objind).backColor = oriBC(0)
                        objArray(objind).foreColor = oriFC(0)
                    Case 1
                        indicArray(objind).backColor = oriBC(1)
                        indicArray(objind).foreColor = oriFC(1)
                        Button8.PerformClick()
                    Case 2
                        bsArray(objind).backColor = oriBC(2)
                        bsArray(objind).foreColor = oriFC(2)
                        Button8.PerformClick()
                End Select
            Else
                ' tind keeps the previous focus so that its colors can be restored before the new
                ' item's colors are saved over oriBC and oriFC.
                If Not focusID(isOverPbx) = -1 Then
                    hadFocus = True
                End If

                Dim tind As Integer = focusID(isOverPbx)
                focusID(isOverPbx) = objind
                Select Case isOverPbx
                    Case 0
                        If hadFocus Then
                            objArray(tind).backColor = oriBC(0)
                            objArray(tind).foreColor = oriFC(0)
                        End If

                        ' The original colors must be saved before painting the item red, or the
                        ' later restore would bring back red.
                        oriBC(0) = objArray(objind).backColor
                        oriFC(0) = objArray(objind).foreColor

                        objArray(objind).backColor = Color.Red
                        objArray(objind).foreColor = Color.White

                        showObjInfo(objind, False)
                    Case 1
                        If hadFocus Then
                            indicArray(tind).backColor = oriBC(1)
                            indicArray(tind).foreColor = oriFC(1)

                        End If
                        oriBC(1) = indicArray(objind).backColor
                        oriFC(1) = indicArray(objind).foreColor

                        indicArray(objind).backColor = Color.Red
                        indicArray(objind).foreColor = Color.White

                        doClickOneIndic(objind)

                    Case 2
                        If hadFocus Then
                            bsArray(tind).backColor = oriBC(2)
                            bsArray(tind).foreColor = oriFC(2)
                        End If

                        oriBC(2) = bsArray(objind).backColor
                        oriFC(2) = bsArray(objind).foreColor

                        bsArray(objind).backColor = Color.Red
                        bsArray(objind).foreColor = Color.White

                        doClickOneBs(objind)

                End Select
            End If

            'the focusedpbx did not be fatch
            Select Case isOverPbx
                ' Only the panel that was clicked is redrawn: panel 0 through drawObjListPbx, the
                ' others through drawListPbx.
                Case 0
                    drawObjListPbx(False)
                Case Else
                    drawListPbx(isOverPbx, False)
            End Select
        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' All three picture boxes share this handler; isOverPbx tells which one the mouse is over, and
    ''' objArea holds one Single() per drawn item: left, top and item index.
    ''' </summary>
    Private Sub PBX1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBX1.MouseClick, PBX2.MouseClick, PBX3.MouseClick

        'over the pbx mouse click
        Dim r, objind As Integer

        Try
            ' An empty or missing hit list means nothing has been drawn on that panel, so the
            ' click is ignored.
            If objArea(isOverPbx) Is Nothing OrElse objArea(isOverPbx).Length = 0 Then Exit Sub

            Dim ta() As Object = objArea(isOverPbx)

            For r = 0 To ta.Length - 1
                Dim f() As Single = CType(ta(r), Single())

                ' Each item is hit-tested against a square of side 2*cirRadius from its left and
                ' top, e.g. f = (10, 20, 3) with radius 5 accepts X from 10 to 20 and Y from 20 to
                ' 30 and selects item 3.
                If Not f Is Nothing AndAlso _
                    e.X >= f(0) AndAlso _
                    e.X <= f(0) + cirRadius(isOverPbx) * 2 AndAlso _
                    e.Y >= f(1) AndAlso _
                    e.Y <= f(1) + cirRadius(isOverPbx) * 2 Then
                    objind = CInt(f(2))
                    Exit For
                End If
            Next

            ' When no item matched, the loop ends with r equal to the length, and the click is
            ' ignored.
            If r >= ta.Length Then
                Exit Sub
            End If

            ' Panel n belongs to funcMode n+1, matching the values doLoadFile sets; if the form is
            ' in another mode, the panel's own button is clicked first to switch it.
            If funcMode <> isOverPbx + 1 Then

                Select Case isOverPbx
                    Case 0
                        Button1.PerformClick()
                    Case 1
                        Button2.PerformClick()
                    Case 2
                        Button3.PerformClick()
                    Case 3
                        Button4.PerformClick()
                End Select
            End If

            doMouseClick(objind)

        Catch ex As Exception
            sendLogStrToServer(ex.ToString, False, False)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the chosen bs record, clicks Button8, copies the record into the shared working object
    ''' tbsObj and then calls setBsSetting; the copy comes after the Button8 click.
    ''' </summary>
    Private Sub doClickOneBs(ByVal objind As Integer)

        showBsInfo(objind, False)

        Button8.PerformClick()

        bsArray(objind).copyTo(tbsObj)

        setBsSetting()

    End Sub

    ''' <summary>
    ''' Does for an indicator what doClickOneBs does for a bs record, copying it into tindicObj
    ''' after Button8 is clicked and before setIndicSetting is called.
    ''' </summary>
    Private Sub doClickOneIndic(ByVal objind As Integer)
        showIndicInfo(objind, False)

        Button8.PerformClick()
        indicArray(objind).copyTo(tindicObj)

        setIndicSetting()
    End Sub

End Class
