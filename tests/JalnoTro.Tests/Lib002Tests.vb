''' <summary>
''' Builds the criteria controls with createCriteriaSelection, which hands back the text boxes and
''' result label it creates. It then sets a product, a unit, filter text and a radio choice. Finally
''' it checks that do_combine_criteria accepts them and writes one line per choice to the label.
''' </summary>
Public Class Lib002Tests
    <Fact>
    Public Sub CombineCriteriaWritesTheSummaryOfAllChoices()
        Dim bPanel As New Panel, gbox(3) As GroupBox, cbox(2) As ComboBox, tb1 As TextBox = Nothing, tb2 As TextBox = Nothing
        Dim rbtn(1) As RadioButton, rbtnSet2(4) As RadioButton, tbclr As New Button, resLabel As Label = Nothing, ttbn(1) As Button
        dataAnalysisDLL.dataAnalysisModule.createCriteriaSelection(800, 600, bPanel, gbox, cbox, New String() {"台指", "x", "y", "電子"}, tb1, tb2, rbtn, rbtnSet2, tbclr, resLabel, ttbn)
        cbox(2).SelectedIndex = 1 : cbox(0).SelectedIndex = 0 : cbox(1).SelectedIndex = 2
        tb1.Text = "> 100 AND < 300" : rbtnSet2(1).Checked = True
        Assert.True(dataAnalysisDLL.dataAnalysisModule.do_combine_criteria(rbtnSet2, cbox, tb1, tb2, resLabel, rbtn))
        Assert.Equal("電子, 以""日""為單位, " & vbCrLf & "選擇震幅 > 100 AND < 300, " & vbCrLf & "選擇下跌盤勢, " & vbCrLf & "統計區間為 50, 各區間獨立", resLabel.Text)
    End Sub
End Class
