''' <summary>
''' Holder of the personal-functions window (個人專屬功能, 011 userFuncForm) and of the single-result
''' window whose learning history the 損益記錄 cross follows.
''' </summary>
Public Module UserFuncM
    Public sdpr As 單次練習成果2

    ''' <summary>
    ''' Creates user_functions for the user's data folder and account record, w × h; Button24
    ''' shows it.
    ''' </summary>
    Public Sub iniUserFuncForm(ByVal w As Integer, ByVal h As Integer, ByVal userId As String)
        user_functions = New userFuncDLL.userFuncForm(decDir, userData)
        With user_functions
            ' The form's own resize handler scales its designer layout (1032 wide) to w × h.
            .toriFW = .Width : .toriFH = .Height : .isFormCreated = True
            .Size = New Size(w, h)
            .StartPosition = FormStartPosition.CenterScreen
            .fillPersonalData()
            ' GUF: (AUF: for sysop) fills funcsDesc and the two counts; the list shows public and own requests.
            .setFuncStatisStr()
            .filldgv(.DGV.Width, .DGV, True, .getuId2FuncIds(userId))
            ' GBT: (ABT: for sysop), the board.
            .getBBTopics(userId)
            .filldgv2(.DGV2.Width, .DGV2)
            ' 提交新需求 opens the request panel (SUF:); 新需求服務序列 the waiting queue.
            AddHandler .Button1.Click, Sub() user_functions.createCenterPanel()
            AddHandler .Button2.Click, Sub() user_functions.showAllUserFunc(Mid(userFuncDLL.userFuncForm.getUserFuncsFromID(userId), 4), 0)
        End With
    End Sub
End Module
