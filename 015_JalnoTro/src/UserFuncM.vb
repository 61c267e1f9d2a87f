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
        user_functions.Size = New Size(w, h)
        user_functions.StartPosition = FormStartPosition.CenterScreen
    End Sub
End Module
