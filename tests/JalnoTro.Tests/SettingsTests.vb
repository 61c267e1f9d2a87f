Imports System.IO
Imports System.Reflection
Imports tranRelatedDLL
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' Settings: Para.enc written by 參數設定 and read back at login, and a fee set in the dialog.
Public Class SettingsTests
    ''' <summary>
    ''' These flags let the reflection lookups reach private and public instance members alike.
    ''' </summary>
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>
    ''' Designer controls are read as properties by name; a wrong name makes GetProperty return
    ''' Nothing and the call throw.
    ''' </summary>
    Private Shared Function ctl(f As Object, name As String) As Control
        Return CType(f.GetType().GetProperty(name, NP).GetValue(f), Control)
    End Function

    <Fact>
    Public Sub AParaFileReadsBackTheValuesItWasWrittenWith()
        ' The current folder is saved so Finally can restore it, because the program resolves its
        ' user files from CurDir.
        Dim old As String = CurDir(), tmp As String = Path.Combine(Path.GetTempPath(), "set" & Guid.NewGuid().ToString("N"))
        Dim oldLog As String = miscDLL.miscFuncs.FLlogDir    ' FLLog keeps the folder of its first call: tmp's, for this test only
        ' The settings the test changes, set from an Object array in this order.
        Dim put = Sub(v As Object())
                      transFee(0) = v(0) : transFee(4) = v(1) : buyKey = v(2) : numStopLoss = v(3) : capitalUB = v(4)
                      isTextButton = v(5) : miscDLL.miscFuncs.taxRate = v(6) : speedIncrement = v(7)
                      panelInfoBackColor = v(8) : srFont = v(9) : kcLayout(2).showStatus = v(10) : kcLayout(3).kColorUp = v(11)
                      kcLayout(4).vavgLA(6) = v(12)
                  End Sub
        Dim was As Object() = {transFee(0), transFee(4), buyKey, numStopLoss, capitalUB, isTextButton, miscDLL.miscFuncs.taxRate,
                               speedIncrement, panelInfoBackColor, srFont, kcLayout(2).showStatus, kcLayout(3).kColorUp, kcLayout(4).vavgLA(6)}
        Directory.CreateDirectory(tmp) : ChDir(tmp) : miscDLL.miscFuncs.FLlogDir = ""
        Try
            isMeCreated = False
            Using f As New JalnoTro.JalnoTro()
                mainForm = f
                f.doLayout(1)
                userData(0) = "u16" : SYS_CurrDir = CurDir() : f.setUserFiles()
                f.TXdataDate = "20091231"                    ' a day was loaded (setattribute2 reads it into DTP1 first)
                ' Not isTextButton flips the current value, so the read-back differs from whatever
                ' the process held before.
                put({55, 33, Asc("Q"), 7, 30, Not isTextButton, 3.0, 4, Color.FromArgb(255, 10, 20, 30), New Font(srFont.FontFamily, 13), 1, Color.Orange, 77})
                JalnoTro.參數設定.saveParaToConfigFile2()
                Assert.True(File.Exists(Path.Combine(tmp, "data", "u16", "Para.enc")))
                ' The old values go back before loading, so each assert can pass only if
                ' loadParasFromFile read the value from the file.
                put(was)
                f.GetType().GetMethod("loadParasFromFile", NP).Invoke(f, Nothing)
                Assert.Equal({55.0, 33.0}, {CDbl(transFee(0)), CDbl(transFee(4))})
                Assert.Equal({Asc("Q"), 7, 30, 4}, {buyKey, CInt(numStopLoss), CInt(capitalUB), CInt(speedIncrement)})
                Assert.Equal(Not CBool(was(5)), isTextButton)
                Assert.Equal(3.0, miscDLL.miscFuncs.taxRate)
                ' ToArgb compares only the colour values; Color equality would also compare
                ' whether a colour is named.
                Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb, panelInfoBackColor.ToArgb)
                Assert.Equal(13.0F, srFont.Size)
                Assert.Equal(1, kcLayout(2).showStatus)
                Assert.Equal(Color.Orange.ToArgb, kcLayout(3).kColorUp.ToArgb)
                Assert.Equal(77, kcLayout(4).vavgLA(6))
            End Using
        Finally
            ' Finally restores the folder, the log folder and every setting, then runs
            ' setTaxPerTran after taxRate is restored, even when an assert failed.
            ChDir(old) : miscDLL.miscFuncs.FLlogDir = oldLog
            put(was) : miscDLL.miscFuncs.setTaxPerTran()
            Try : Directory.Delete(tmp, True) : Catch : End Try
        End Try
    End Sub

    <Fact>
    Public Sub AFeeChangedInTheDialogIsChargedOnTheNextFill()
        ' The fee is saved so the refused applies can be shown to leave it unchanged and so it can
        ' be put back at the end.
        Dim was As Object = transFee(0)
        isMeCreated = False
        Using f As New JalnoTro.JalnoTro()
            mainForm = f
            f.doLayout(1)
            f.inittStatus()
            f.ResetGlobal() : f.isPracticing = True
            dTselectedInd = 0 : capitalUB = 0 : contractUB = 0
            ctl(f, "daycloseLabel").Text = "17999"
            ctl(f, "timeLabel").Text = "09:30:00"
            TranStatus.ini_GA_Struct()
            f.loadIntoParasetting()                      ' Button19, without showing the dialog
            parasetting.pSet.TextBox3.Text = "100"       ' 手續費：大台
            ' A zero tax rate, or letters in a number box, is refused before anything is applied.
            Dim apply = Function() msgs(Sub() parasetting.GetType().GetMethod("Apply_Button_Click", NP).Invoke(parasetting, {Nothing, EventArgs.Empty}))
            Dim tax As String = parasetting.pSet.TextBox13.Text, speed As String = parasetting.pSet.TextBox2.Text
            parasetting.pSet.TextBox13.Text = "0"
            Assert.Equal("交易稅率必須是大於 0 的數字。", apply())
            ' Each refused case puts the tax box back before the next one, so only one field is
            ' invalid at a time.
            parasetting.pSet.TextBox13.Text = tax : parasetting.pSet.TextBox2.Text = "x"
            Assert.Equal("數值欄位必須是數字。", apply())
            parasetting.pSet.TextBox2.Text = speed
            ' The fee typed at 100 was not taken, so a refused Apply changed nothing.
            Assert.Equal(was, transFee(0))
            ' 主題字型, OK in the font dialog: its font goes to every chart.
            msgs(Sub() parasetting.GetType().GetMethod("Button1_Click", NP).Invoke(parasetting, {parasetting.pSet.ButtonDefThemeFont, EventArgs.Empty}), onForm:=Sub(d) d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
            ' With every field valid, this Apply takes the fee of 100 and the theme font.
            parasetting.GetType().GetMethod("Apply_Button_Click", NP).Invoke(parasetting, {Nothing, EventArgs.Empty})
            Dim theme As Font = parasetting.pSet.ButtonDefThemeFont.Font
            parasetting.pSet.Dispose()
            ' Charts 1 to 5 of kcLayout must all hold the same Font object the button shows.
            Assert.All(Enumerable.Range(1, 5), Sub(i) Assert.Equal(theme, kcLayout(i).tfont))
            ' A market buy of 2 fills at 18000: 100 a contract and the tax Round(18000 / 250) = 72.
            Assert.Equal(18000.0F, f.doTranClick(True, 0, Nothing, Nothing, -1, 2))
            ' 2 contracts × 100 = 200 in fees and 2 × 72 = 144 in tax.
            Assert.Equal(200, TranStatus.tGA.totFee)
            Assert.Equal(144, TranStatus.tGA.totTax)
        End Using
        transFee(0) = was
    End Sub
End Class
