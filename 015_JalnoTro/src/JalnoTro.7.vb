Imports TCPCliDLL
Imports miscDLL.miscFuncs

Partial Public Class JalnoTro
    Inherits System.Windows.Forms.Form

    Private Sub setColorAttribute(ByVal attName As String, ByVal colorAtt() As Integer, ByVal ts3 As String, ByVal isARGB As Boolean)
        Dim myColor As Color
        If isARGB Then
            myColor = Color.FromArgb(colorAtt(0), colorAtt(1), colorAtt(2), colorAtt(3))
        Else
            myColor = Color.FromName(ts3)
        End If

        ' The section name carries the layout index as a digit right after the 15-character
        ' prefix, so "tpanelBackColor2" reads attName(15) = "2" and sets kcLayout(2).bc; only one
        ' digit is read.
        If InStr(attName, "tpanelBackColor") <> 0 Then '會以numeric帶入, 須放在BC前面
            Dim idx As Integer = Val(attName(15))
            kcLayout(idx).bc = myColor
            Exit Sub
        End If

        ' The two characters after the 13-character prefix are the layout index and the
        ' average-line index, so "avgLineColors13" sets kcLayout(1).kavgLC(3).
        If InStr(attName, "avgLineColors") <> 0 Then
            Dim idx As Integer = Val(attName(13))
            Dim idx1 As Integer = Val(attName(14))
            kcLayout(idx).kavgLC(idx1) = myColor
            Exit Sub
        End If

        ' InStr is case-sensitive here, so only a lowercase "bc" matches; the leading digit is the
        ' layout, e.g. "1bc" sets kcLayout(1).bc. Any name meant for a later branch must not
        ' contain lowercase "bc", because this branch returns first.
        If InStr(attName, "bc") <> 0 Then
            Dim idx As Integer = Val(attName(0))
            kcLayout(idx).bc = myColor
            Exit Sub
        End If

        ' Names such as "2kcolorup" set kcLayout(2).kColorUp; a name with neither "up" nor "down"
        ' sets the Even color. "kBarColorUp" does not match here and is handled by the Select Case
        ' below.
        If InStr(attName, "kcolor") <> 0 Then
            Dim idx As Integer = Val(attName(0))
            If InStr(attName, "up") <> 0 Then
                kcLayout(idx).kColorUp = myColor
            ElseIf InStr(attName, "down") <> 0 Then
                kcLayout(idx).kColorDown = myColor
            Else
                kcLayout(idx).kColorEven = myColor
            End If
            Exit Sub
        End If

        If InStr(attName, "vcolor") <> 0 Then
            Dim idx As Integer = Val(attName(0))
            If InStr(attName, "up") <> 0 Then
                kcLayout(idx).vColorUp = myColor
            ElseIf InStr(attName, "down") <> 0 Then
                kcLayout(idx).vColorDown = myColor
            Else
                kcLayout(idx).vColorEven = myColor
            End If
            Exit Sub
        End If

        ' Both the first and the last characters are single digits, so "1kavgLC3" sets
        ' kcLayout(1).kavgLC(3). A lowercase "k" anywhere else picks the price lines; without one,
        ' the volume lines are set.
        If InStr(attName, "avgLC") <> 0 Then
            Dim idx As Integer = Val(attName(0))
            Dim idb As Integer = Val(attName(attName.Length - 1))
            If InStr(attName, "k") <> 0 Then
                kcLayout(idx).kavgLC(idb) = myColor
            Else
                kcLayout(idx).vavgLC(idb) = myColor
            End If
            Exit Sub
        End If

        ' The layout digit is at index 0, the parameter group digit is at index 10, and the
        ' character at index 11 is skipped. Mid from position 13 takes the rest, so idc can have
        ' several digits.
        If InStr(attName, "IndiParaC") <> 0 Then
            Dim idx As Integer = Val(attName(0))
            Dim idb As Integer = Val(attName(10))
            Dim idc As Integer = CInt(Mid(attName, 13))
            ' Grows the jagged array so that slot idc exists. ReDim Preserve on a Nothing row
            ' creates a new array of idc + 1 colors, and existing colors are kept.
            If kcLayout(idx).IndiPara(idb) Is Nothing OrElse UBound(kcLayout(idx).IndiPara(idb)) < idc Then
                ReDim Preserve kcLayout(idx).IndiPara(idb)(idc)
            End If
            kcLayout(idx).IndiPara(idb)(idc) = myColor
            Exit Sub
        End If

        If InStr(attName, "HLOTColor") <> 0 Then
            ' The layout index is the third character of the name.
            Dim idb As Integer = Val(attName(2))
            kcLayout(idb).HLOTColor = myColor
            Exit Sub
        End If

        Select Case attName
            Case "panelInfoBackColor" : panelInfoBackColor = myColor
            Case "kBarColorUp" : kcLayout(1).kColorUp = myColor
            Case "kBarColorDown" : kcLayout(1).kColorDown = myColor
            Case "kBarColorEven" : kcLayout(1).kColorEven = myColor
            Case "kVolColorUp" : kcLayout(1).vColorUp = myColor
            Case "kVolColorDown" : kcLayout(1).vColorDown = myColor
            Case "kVolColorEven" : kcLayout(1).vColorEven = myColor
            Case "prachisBackColor" : prachisBackColor = myColor
            Case "sdprKCBackColor" : sdprKCBackColor = myColor
            Case "sdprIpanelBackColor" : sdprIpanelBackColor = myColor
            Case "DataAnalysisBackColor" : DataAnalysisBackColor = myColor
            Case "CrossColor" : CrossColor = myColor
            Case "DT_BackColor" : mainForm.Button_DT_Select.BackColor = myColor
            Case "NineLineColor" : NineLineColor = myColor
        End Select

    End Sub

    ''' <summary>
    ''' Splits a "key=value" line and stores the value as text in the slot matching isSameFont's
    ''' order: Name, Size, FontStyle, Unit, GdiCharSet, GdiVerticalFont. Unknown keys are ignored. A
    ''' value containing "=" keeps only the part before its second "=".
    ''' </summary>
    Private Sub setFontAttribute(ByVal str1 As String, ByRef attobj() As Object)
        Dim ts As String() = Split(str1, "=")

        If ts(0) = "Name" Then
            attobj(0) = ts(1)
        ElseIf ts(0) = "Size" Then
            attobj(1) = ts(1)
        ElseIf ts(0) = "FontStyle" Then
            attobj(2) = ts(1)
        ElseIf ts(0) = "Unit" Then
            attobj(3) = ts(1)
        ElseIf ts(0) = "GdiCharSet" Then
            attobj(4) = ts(1)
        ElseIf ts(0) = "GdiVerticalFont" Then
            attobj(5) = ts(1)
        End If

    End Sub

    Private Sub saveSysParaToConfigFile()
        ' The working directory is saved so the ChDir after the Try can restore it even when
        ' writing fails.
        Dim tdir = CurDir()
        Dim tdir2 = ""

        Try
            Dim outstr = ""

            ' The values are written in the same order that setSysAttribute reads them by
            ' position. The loader ignores the bracketed names, so changing this order changes
            ' which setting each value lands in.
            Dim kbpara() As Object = {rememberID, rememberPWD, autoReconnect, userData(0), userData(1)}
            Dim kbparaName() As String = {"rememberID", "rememberPWD", "autoReconnect", "userID", "userPWD"}
            For i = 0 To UBound(kbpara)
                outstr &= "[" & kbparaName(i) & "]" & vbCrLf & kbpara(i) & vbCrLf
            Next

            ' The text is encoded as Big5 to match the Big5 decoding in loadSYSParasFromFile.
            Dim barr() As Byte = System.Text.Encoding.GetEncoding("Big5").GetBytes(outstr)

            tdir2 = CurDir() & "\data\"
            If Not My.Computer.FileSystem.DirectoryExists(tdir2) Then
                MkDir(decDir)
            End If
            ' SYSParaEnc_FN is a bare file name, so the zip is written into the current directory;
            ' that is why the ChDir must come first.
            ChDir(tdir2)

            ' The zip is written with password argument "" and compression level 9.
            zip(barr, SYSParaEnc_FN, 9, "", 0)

            '將 Para.txt 刪除
            If My.Computer.FileSystem.FileExists(SYSParaEnc_FN) AndAlso My.Computer.FileSystem.FileExists(SYSPara_FN) Then
                ' The plain-text file is removed only after the zipped file exists, so one copy of
                ' the settings always remains.
                My.Computer.FileSystem.DeleteFile(SYSPara_FN)
            End If

        Catch ex As Exception
            sendLogStrToServer("saveSysParaToConfigFile: " & ex.ToString & "=>decDir=" & decDir & ",tdir=" & tdir2 & ",tdir2=" & tdir, False, False)
        End Try

        ChDir(tdir)
    End Sub

    ''' <summary>
    ''' Purely positional: attobj must hold at least five values, taken as the lines that followed
    ''' each header in the file.
    ''' </summary>
    Private Sub setSysAttribute(ByRef attobj() As String)
        rememberID = attobj(0)
        rememberPWD = attobj(1)
        autoReconnect = attobj(2)
        userData(0) = attobj(3) '自動登入id
        userData(1) = attobj(4)  '自動登入pwd

    End Sub

    Private Sub loadSYSParasFromFile()
        ' The zipped file is preferred and the plain SYSPara_FN is the fallback. When neither
        ' exists, the current settings stay untouched.
        Dim EncFileName = SYS_CurrDir & "\data\" & SYSParaEnc_FN
        Dim b() As Byte = Nothing
        Dim dstr = ""
        Dim zipFileName = SYS_CurrDir & "\data\" & SYSPara_FN
        Dim istr() As String

        If My.Computer.FileSystem.FileExists(EncFileName) Then
            b = Unzip2(EncFileName, "", "", "")
            ' A zip that cannot be opened or decrypted ends the load without trying the plain
            ' file.
            If b Is Nothing Then Exit Sub
            dstr = System.Text.Encoding.GetEncoding("Big5").GetString(b)
        ElseIf My.Computer.FileSystem.FileExists(zipFileName) Then
            dstr = My.Computer.FileSystem.ReadAllText(zipFileName, System.Text.Encoding.GetEncoding("Big5"))
        Else
            Exit Sub
        End If

        istr = Split(dstr, vbCrLf)
        Dim tmpstr As String
        Dim attname As String
        Dim ts As String()

        Dim lookingEndFlag As Boolean
        ' The array starts empty (upper bound -1), so the first appended value lands at index 0.
        ReDim ts(-1)
        For i = 0 To UBound(istr)
            tmpstr = istr(i).Trim
            ' Blank lines are skipped only before the first header. After that, a blank line is
            ' kept as an empty value, so an empty password still occupies its slot.
            If tmpstr = "" AndAlso Not lookingEndFlag Then Continue For
            ' Any line containing "[" counts as a header and is not collected. The section name
            ' itself is not used; values are kept in file order.
            If InStr(tmpstr, "[") <> 0 Then
                lookingEndFlag = True
                attname = Mid(tmpstr, 2, tmpstr.Length - 2)
            Else
                ReDim Preserve ts(UBound(ts) + 1)
                ts(UBound(ts)) = tmpstr
            End If
        Next

        setSysAttribute(ts)
    End Sub

    Private Sub loadParasFromFile()
        Dim parat As String
        Dim ts, tmpstr, cval As String
        Dim attname As String = ""
        Dim dstr As String = ""
        Dim p, k, k1, isFont, isColor, lookingEndFlag As Integer
        Dim cvar(3) As Integer
        Dim isARGB As Integer
        Dim fontAttObj(5) As Object
        Dim vers As Integer = 0

        Dim vers0Arr() As String
        Dim vers1Arr() As String
        Dim oriver As String
        Dim istr() As String

        ' If Para.enc exists but cannot be unzipped, dstr stays "", istr(0) has no "Version", and
        ' the method returns without applying anything.
        If My.Computer.FileSystem.FileExists(decDir & "Para.enc") Then
            Dim zipFileName = decDir & "Para.enc"
            Dim b1() As Byte
            oriver = ""
            b1 = Unzip2(zipFileName, "", oriver, "")
            If b1 IsNot Nothing Then dstr = System.Text.Encoding.GetEncoding("Big5").GetString(b1)
        Else
            dstr = My.Computer.FileSystem.ReadAllText(Para_FN)
        End If

        istr = Split(dstr, vbCrLf)
        k1 = 0
        ' Only files whose first line names version 2 to 5 are parsed. Any other "Version" line,
        ' or a missing one, ends the load at once.
        If InStr(istr(0), "Version 2") <> 0 OrElse InStr(istr(0), "Version 3") <> 0 OrElse InStr(istr(0), "Version 4") <> 0 OrElse InStr(istr(0), "Version 5") <> 0 Then
            '第一行Version 資料
            k1 = 1
            ' Example: for "Version 2.5" the text after "Version" is " 2.5". Dropping the last
            ' character gives " 2.", removing the dots gives " 2", and CInt yields 2.
            parat = Mid(istr(0), InStr(istr(0), "Version") + 7)
            '將數字前面的.拿掉
            parat = Mid(parat, 1, parat.Length - 1).Replace(".", "")
            vers = CInt(parat)
        ElseIf InStr(istr(0), "Version") <> 0 Then
            vers = 0
            k1 = 1
            Exit Sub
        Else
            vers = -1
            Exit Sub
        End If
        vers0Arr = New String() {}
        vers1Arr = New String() {}
        ' Works as a state machine. A "[name]" header sets attname and may switch into color or
        ' font mode. A color section takes exactly one following line; a font section takes lines
        ' until its sixth slot is filled; every other line is kept as a plain value under the
        ' current name.
        For p = k1 To UBound(istr)
            tmpstr = istr(p).Trim
            ' Before the first header, and on the final line, blank lines are skipped. Elsewhere
            ' they pass on as values.
            If tmpstr = "" AndAlso (lookingEndFlag = 0 Or p = UBound(istr)) Then Continue For
            ' While a color or font section is open, a line containing "[" is that section's
            ' value, not a new header.
            If Not (isFont Or isColor) AndAlso InStr(tmpstr, "[") <> 0 Then
                lookingEndFlag = True
                attname = Mid(tmpstr, 2, tmpstr.Length - 2)
                If InStr(LCase(attname), "font") <> 0 Then
                    isFont = True
                End If
                ' These checks are case-insensitive, unlike the ones in setColorAttribute, so
                ' "BackColor" is matched through "color".
                If InStr(LCase(attname), "color") <> 0 OrElse InStr(LCase(attname), "bc") <> 0 OrElse _
                   InStr(LCase(attname), "avglc") <> 0 OrElse InStr(LCase(attname), "indiparac") <> 0 Then
                    isColor = True
                End If
            ElseIf isColor Then
                k = InStr(tmpstr, "[")
                ' Takes the text between the brackets, e.g. "[A=255, R=0, G=128, B=64]" gives
                ' "A=255, R=0, G=128, B=64". Text without "=" is passed on as a color name.
                ts = Mid(tmpstr, k + 1, InStr(tmpstr, "]") - k - 1)
                If InStr(ts, "=") <> 0 Then
                    'for color obj
                    isARGB = True
                    Dim tsa() As String = Split(ts, ",")
                    Dim tmpc As String
                    For kk = 0 To UBound(tsa)
                        parat = Trim(tsa(kk))
                        ' The first character is the channel and Mid from position 3 skips "X=",
                        ' so "G=128" stores 128 in cvar(2), the order that setColorAttribute's
                        ' FromArgb expects.
                        tmpc = parat(0)
                        cval = Mid(parat, 3)
                        If tmpc = "A" Then
                            cvar(0) = CInt(cval)
                        ElseIf tmpc = "R" Then
                            cvar(1) = CInt(cval)
                        ElseIf tmpc = "G" Then
                            cvar(2) = CInt(cval)
                        ElseIf tmpc = "B" Then
                            cvar(3) = CInt(cval)
                        End If
                    Next
                End If
                setColorAttribute(attname, cvar, ts, isARGB)
                ' Resetting here closes the color section after its single value line.
                isColor = 0
                isARGB = 0
            ElseIf isFont Then
                setFontAttribute(tmpstr, fontAttObj)
            Else
                ' Plain values and their section names go into two arrays grown together, so index
                ' i of vers0Arr belongs to section vers1Arr(i).
                ReDim Preserve vers0Arr(UBound(vers0Arr) + 1)
                vers0Arr(UBound(vers0Arr)) = tmpstr
                ReDim Preserve vers1Arr(UBound(vers1Arr) + 1)
                vers1Arr(UBound(vers1Arr)) = attname
            End If
            ' The GdiVerticalFont slot being filled marks the end of a font section. The font is
            ' then applied and the slots are cleared for the next one, so that key must come last
            ' in each font section.
            If isFont AndAlso fontAttObj(5) IsNot Nothing Then
                setFontGlobalVariable(attname, fontAttObj)
                isFont = 0
                Array.Clear(fontAttObj, 0, UBound(fontAttObj) + 1)
            End If

        Next
        ' Only the setattribute2 call receives the section names alongside the values.
        If vers <= 0 Then
            setattribute(vers0Arr, vers)
        Else
            setattribute2(vers0Arr, vers1Arr, vers)
        End If
    End Sub

    Private Sub setControlFont(ByVal ctrl As Control, ByVal font As Font)
        ' Returning before the recursion leaves a TableLayoutPanel and everything inside it
        ' unchanged.
        If TypeOf ctrl Is TableLayoutPanel Then Exit Sub
        If ctrl.HasChildren Then
            For Each c As Control In ctrl.Controls
                setControlFont(c, font)
            Next
        End If
        ' Children are handled first. Of all the controls reached, only Labels, RichTextBoxes,
        ' Panels and Buttons take the font.
        If TypeOf ctrl Is Label OrElse TypeOf ctrl Is RichTextBox OrElse TypeOf ctrl Is Panel OrElse _
            TypeOf ctrl Is Button Then
            ctrl.Font = font
        End If

    End Sub

    Private Sub setControlcolor(ByVal ctrl As Control, ByVal bc As Color)
        If ctrl.HasChildren Then
            For Each c As Control In ctrl.Controls
                setControlcolor(c, bc)
            Next
        End If
        ' No container is excluded here; every Panel, SplitterPanel and PictureBox in the tree
        ' gets the color.
        If TypeOf ctrl Is Panel OrElse TypeOf ctrl Is SplitterPanel OrElse TypeOf ctrl Is PictureBox Then
            ctrl.BackColor = bc
        End If
    End Sub

    ''' <summary>
    ''' Compares the same six properties, in the same order, that setFontAttribute collects.
    ''' </summary>
    Private Function isSameFont(ByRef f1 As Font, ByRef f2 As Font) As Boolean
        If f1.Name <> f2.Name Then Return False
        If f1.Size <> f2.Size Then Return False
        If f1.Style <> f2.Style Then Return False
        If f1.Unit <> f2.Unit Then Return False
        If f1.GdiCharSet <> f2.GdiCharSet Then Return False
        If f1.GdiVerticalFont <> f2.GdiVerticalFont Then Return False
        Return True
    End Function

    Private Sub getRBs(ByRef oa1() As Object, ByRef oa2() As Object)
        ' Both ByRef arrays are replaced by new arrays in a fixed order on each call.
        oa1 = {ComboBox3, ComboBox1}
        oa2 = {RadioButton3, RadioButton1, RadioButton2, RadioButton11, RadioButton13,
               RadioButton9, RadioButton12, RadioButton10, RadioButton6, RadioButton4, RadioButton5}
    End Sub

    Public Sub removeAllParasetHandling()
    End Sub

    Public Sub addAllParasetHandling()
    End Sub

End Class
