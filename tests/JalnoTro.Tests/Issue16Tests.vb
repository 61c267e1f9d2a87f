Imports System.IO
Imports System.Reflection
Imports tranRelatedDLL
Imports JalnoTro.globalVars
Imports JalnoTro.globalVarsNFuncs

' Settings (issue 16): Para.enc written by 參數設定 and read back at login, and a fee set in the dialog.
Public Class Issue16Tests
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function ctl(f As Object, name As String) As Control
        Return CType(f.GetType().GetProperty(name, NP).GetValue(f), Control)
    End Function

    <Fact>
    Public Sub AParaFileReadsBackTheValuesItWasWrittenWith()
        Dim old As String = CurDir(), tmp As String = Path.Combine(Path.GetTempPath(), "i16" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(tmp) : ChDir(tmp)
        Try
            isMeCreated = False
            Using f As New JalnoTro.JalnoTro()
                mainForm = f
                f.doLayout(1)
                userData(0) = "u16" : SYS_CurrDir = CurDir() : f.setUserFiles()
                transFee(0) = 55 : transFee(4) = 33 : buyKey = Asc("Q") : numStopLoss = 7 : capitalUB = 30
                isTextButton = True : miscDLL.miscFuncs.taxRate = 3 : speedIncrement = 4
                panelInfoBackColor = Color.FromArgb(255, 10, 20, 30) : srFont = New Font(srFont.FontFamily, 13)
                kcLayout(2).showStatus = 1 : kcLayout(3).kColorUp = Color.Orange
                JalnoTro.參數設定.saveParaToConfigFile2()
                Assert.True(File.Exists(Path.Combine(tmp, "data", "u16", "Para.enc")))
                transFee(0) = 80 : transFee(4) = 80 : buyKey = Asc("D") : numStopLoss = 0 : capitalUB = 0
                isTextButton = False : miscDLL.miscFuncs.taxRate = 2 : speedIncrement = 1
                panelInfoBackColor = Color.White : srFont = New Font(srFont.FontFamily, 9)
                kcLayout(2).showStatus = 0 : kcLayout(3).kColorUp = Color.Red
                f.GetType().GetMethod("loadParasFromFile", NP).Invoke(f, Nothing)
                Assert.Equal({55.0, 33.0}, {CDbl(transFee(0)), CDbl(transFee(4))})
                Assert.Equal({Asc("Q"), 7, 30, 4}, {buyKey, CInt(numStopLoss), CInt(capitalUB), CInt(speedIncrement)})
                Assert.True(isTextButton)
                Assert.Equal(3.0, miscDLL.miscFuncs.taxRate)
                Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb, panelInfoBackColor.ToArgb)
                Assert.Equal(13.0F, srFont.Size)
                Assert.Equal(1, kcLayout(2).showStatus)
                Assert.Equal(Color.Orange.ToArgb, kcLayout(3).kColorUp.ToArgb)
            End Using
        Finally
            ChDir(old)
            miscDLL.miscFuncs.taxRate = 2 : miscDLL.miscFuncs.setTaxPerTran()
        End Try
    End Sub
End Class
