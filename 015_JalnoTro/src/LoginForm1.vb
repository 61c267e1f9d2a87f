' Runs the login window: it wraps one shared introDLL.LoginForm, fills its tabs with news fetched
' through the TCPCli connection, and checks the entered account with the server. OK_Click drives
' the login flow: it calls tcpDoAuth, copies the returned fields into userData, and sets
' swVerType, either directly or through the modal version picker built by showVerSelPanel.
' Trial-period checks read the creation times of marker files in OK_Click and Button1_Click.
' Dispose closes the shared form, so the next constructor call builds a new one.
Imports TCPCliDLL
Imports miscfuncsDLL
Imports System.IO

Public Class LoginForm1
    Implements IDisposable
    ''' <summary>
    ''' The connection passed to the constructor; it is used for news, login and logout.
    ''' </summary>
    Dim tcpc1 As TCPCli
    ''' <summary>
    ''' Shared across instances, so the form is only rebuilt once it is Nothing or has been
    ''' disposed.
    ''' </summary>
    Public Shared lf As introDLL.LoginForm
    Sub New(ByRef tcpc As TCPCli)
        tcpc1 = tcpc
        Dim tInd As Object = 1
        ' Handlers are attached only when a new form is built, so a reused form keeps the handlers
        ' bound to the instance that built it.
        If IsNothing(lf) OrElse lf.IsDisposed Then
            lf = New introDLL.LoginForm
            With lf
                .TabControl1.SelectedIndex = tInd
                AddHandler .Load, AddressOf LoginForm1_Load
                AddHandler .OK.Click, AddressOf OK_Click
                AddHandler .Button1.Click, AddressOf Button1_Click
                AddHandler .Controls("＋").Click, AddressOf hl_Click
                AddHandler .Controls("—").Click, AddressOf hl_Click
                AddHandler .TabControl1.SelectedIndexChanged, AddressOf tabIndChanged
            End With
        End If
        ' Runs on every construction, including when the existing form is reused, so the selected
        ' tab's content is loaded each time.
        getTabInfo(tInd)
        lf.highlightText(tInd)
    End Sub
    Private Sub getTabInfo(tind As Integer)
        Dim tb As TabControl.TabPageCollection = lf.TabControl1.TabPages
        Dim rtb As RichTextBox
        ' Tab 4 gets fixed link text built from chargeAnno and purchaseUrl; every other tab is
        ' loaded from the server.
        If tind = 4 Then
            rtb = lf.RichTextBox6
            rtb.Text = String.Format(vbCrLf & vbCrLf & _
                                     "　　　請點擊以下連結" & vbCrLf & vbCrLf & _
                                     "　　　收費公告 {0}" & vbCrLf & _
                                     "　　　" & vbCrLf & _
                                     "　　　購買須知  {1}", chargeAnno, purchaseUrl)
        Else
            ' Tab index maps to the box named one higher, e.g. tab 2 uses RichTextBox3.
            rtb = tb(tind).Controls("RichTextBox" & (tind + 1))
            ' The server is asked only when the box is blank, so revisiting a tab does not fetch
            ' again.
            If rtb.Text.Trim = "" Then
                Dim newtext As String = tcpc1.tcpGetNews(tind)
                If tind = 0 Then
                    ' For tab 0, keeps only the text before the first "☆" and then before the
                    ' first "◇◆"; e.g. "AB◇◆C☆D" becomes "AB".
                    newtext = Split(Split(newtext, "☆")(0), "◇◆")(0)
                End If
                rtb.Text = newtext
            End If
        End If
        ' Removing before adding keeps exactly one LinkClicked handler, even though this method
        ' runs on every tab change.
        RemoveHandler rtb.LinkClicked, AddressOf RTB_LinkClicked
        AddHandler rtb.LinkClicked, AddressOf RTB_LinkClicked

    End Sub
    Private Sub tabIndChanged(sender As Object, e As EventArgs)
        Dim tinde As Integer = DirectCast(sender, TabControl).SelectedIndex
        getTabInfo(tinde)
    End Sub
    Private Sub hl_Click(sender As Object, e As EventArgs)
        lf.highlightText(lf.TabControl1.SelectedIndex)
    End Sub
    Private Sub showVerSelPanel()
        ' Builds a throwaway modal dialog; the Using blocks dispose it after ShowDialog returns.
        Using frmb As New Form
            Using pnl As New Panel
                frmb.StartPosition = FormStartPosition.CenterScreen
                pnl.Size = New Size(200, 150)
                pnl.Name = "VerSelPanel"
                frmb.Controls.Add(pnl)
                pnl.Dock = DockStyle.Fill
                Dim lb1 As New Label
                With lb1
                    .AutoSize = True
                    .Text = _
                        "此帳號 " & userData(0) & " 為試用帳號" & vbCrLf & vbCrLf & _
                        "請選擇要試用的版本" & vbCrLf & vbCrLf
                    pnl.Controls.Add(lb1)
                    ' Centers the label horizontally and puts its middle at one fifth of the panel
                    ' height.
                    .Location = New Point(pnl.Width / 2 - .Width / 2, pnl.Height / 5 - .Height / 2)
                    .TextAlign = ContentAlignment.MiddleCenter
                End With
                ' The option table starts 5 pixels below the label.
                Dim topstart As Single = lb1.Location.Y + lb1.Height + 5
                '-------------------------------------
                Dim tlp = New TableLayoutPanel
                Dim rtb(1) As RadioButton
                pnl.Controls.Add(tlp)
                tlp.Name = "tlp"
                tlp.AutoSize = True
                tlp.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single
                Dim rank As String() = {"完整版", "基本版"}
                Dim lbe(1) As Label
                Dim lbc As String() = {"無任何限制",
                                        "　" & vbCrLf & "無以下功能：" & vbCrLf & vbCrLf &
                                        "繪圖工具" & vbCrLf &
                                        "歷史統計分析" & vbCrLf &
                                        "形態搜尋分析" & vbCrLf &
                                        "自訂指標" & vbCrLf &
                                        "買賣訊號/回測分析" & vbCrLf & "　"}
                ' Row ind holds radio button ind in column 0 and its description label in column
                ' 1.
                For ind = 0 To UBound(rtb)
                    rtb(ind) = New RadioButton
                    rtb(ind).Name = "rtb" & ind
                    rtb(ind).Text = rank(ind)
                    rtb(ind).AutoSize = True
                    lbe(ind) = New Label
                    lbe(ind).Text = lbc(ind)
                    lbe(ind).AutoSize = True
                    tlp.Controls.Add(rtb(ind))
                    tlp.Controls.Add(lbe(ind))
                    tlp.SetCellPosition(rtb(ind), New TableLayoutPanelCellPosition(0, ind))
                    tlp.SetCellPosition(lbe(ind), New TableLayoutPanelCellPosition(1, ind))
                    rtb(ind).TextAlign = ContentAlignment.MiddleCenter
                    lbe(ind).TextAlign = ContentAlignment.MiddleLeft
                    rtb(ind).Dock = DockStyle.Fill
                    lbe(ind).Dock = DockStyle.Fill
                Next
                tlp.Location = New Point(pnl.Width / 2 - tlp.Width / 2, topstart)
                ' The first option is preselected, so closing with OK always leaves one choice
                ' checked.
                rtb(0).Checked = True

                Dim btn As New Button
                btn.Text = "OK"
                pnl.Controls.Add(btn)
                ' The OK button is centered, 5 pixels above the panel's bottom edge.
                btn.Location = New Point(pnl.Width / 2 - btn.Width / 2, pnl.Height - btn.Height - 5)
                AddHandler btn.Click, AddressOf tb_Clicked
                frmb.ShowDialog()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Finds the table through the button's parent panel by the names given in showVerSelPanel. If
    ''' the second radio button is checked, swVerType becomes 0; otherwise it becomes 1.
    ''' </summary>
    Private Sub tb_Clicked(sender As Object, e As EventArgs)
        Dim pnl As Panel = DirectCast(DirectCast(sender, Button).Parent, Panel)
        Dim tlp = DirectCast(pnl.Controls("tlp"), TableLayoutPanel)
        Dim r1 As RadioButton = DirectCast(tlp.Controls("rtb" & 1), RadioButton)
        If r1.Checked Then
            swVerType = 0
        Else
            swVerType = 1
        End If
        ' Closing the owning form ends ShowDialog in showVerSelPanel.
        pnl.FindForm.Close()
    End Sub
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim id As String = Trim(lf.UsernameTextBox.Text)
        Dim pw As String = Trim(lf.PasswordTextBox.Text)
        If id = "" Then
            showMsgBox("帳號不可空白。", MsgBoxStyle.OkOnly, Nothing)
            lf.UsernameTextBox.Focus()
            Exit Sub
        End If

        If pw = "" Then
            showMsgBox("密碼不可空白。", MsgBoxStyle.OkOnly, Nothing)
            lf.PasswordTextBox.Focus()
            Exit Sub
        End If
        ' The checkbox states are saved before authentication, so they are kept even if the login
        ' fails.
        With lf
            rememberID = .CheckBox1.Checked
            rememberPWD = .CheckBox2.Checked
            autoReconnect = .CheckBox3.Checked
        End With

        Dim psd As Integer = 999
        Dim logret As String = ""
        Dim verReturned As String
        Dim authv As String()
        Dim tryc As Integer = 0
        ' The loop repeats only for result -1. Every other path leaves through Exit Sub or the
        ' Exit Do below.
        Do While True
            psd = tcpc1.tcpDoAuth(id, pw, logret)
            ' Takes the text after the first ":"; if there is no colon, InStr gives 0 and the
            ' whole reply is used.
            verReturned = Mid(logret, InStr(logret, ":") + 1).Trim
            authv = Nothing
            If verReturned.Length > 0 Then authv = Split(verReturned, "☆★")
            Try
                Dim chargeListStr As String = ""
                Select Case psd
                    Case 0 '帳號密碼不對
                        isAuthenticated = -1
                        showMsgBox("帳號或密碼不正確。", MsgBoxStyle.OkOnly, Nothing)
                        Exit Sub
                    Case 1 '可登入
                        Dim ver As String = ""
                        ' The version code is the ninth "☆★" field and needs at least nine fields;
                        ' otherwise it stays empty.
                        If Not authv Is Nothing AndAlso authv.Length > 8 Then ver = authv(8)
                        ' Only accounts with an empty or zero version code go through the
                        ' trial-file checks.
                        If ver = "" OrElse CDbl(ver) = 0 Then
                            Dim cftfn As String = chkfgfiledn()
                            If cftfn <> "" Then
                                Dim a As FileInfo = My.Computer.FileSystem.GetFileInfo(cftfn)
                                Dim b As FileInfo = My.Computer.FileSystem.GetFileInfo(FgSysDir & OriFgSysFn)
                                Dim Tnow As DateTime = getNowFromET()
                                Dim ncurd = cftfn = nFgDir & nFgFn
                                ' True when either file exists and is at least tryDayCnt days old;
                                ' e.g. with tryDayCnt of 7, a file created 8 days ago blocks the
                                ' login.
                                Dim c = ((a.Exists AndAlso (Tnow - a.CreationTime).Days >= tryDayCnt) OrElse (b.Exists AndAlso (Tnow - b.CreationTime).Days >= tryDayCnt))   'try period passed
                                ' A negative day count means a file's creation time is later than
                                ' the time returned by getNowFromET.
                                Dim dateErr = (Tnow - a.CreationTime).Days < 0 OrElse (Tnow - b.CreationTime).Days < 0
                                ' Logs the session out again and leaves the Select, so control
                                ' reaches Exit Do and Dispose.
                                If ncurd OrElse c OrElse dateErr Then
                                    tcpc1.tcpDoLogout(id, pw)
                                    psd = 3
                                    Exit Select
                                End If
                            End If
                        End If
                        isAuthenticated = 1
                        userData(0) = id
                        userData(1) = pw

                        ' userData(0) and userData(1) hold the id and password, and auth field n
                        ' is copied to userData(n + 2).
                        For ind = 0 To UBound(authv)
                            userData(ind + 2) = authv(ind)
                        Next
                        Select Case ver
                            Case 0 'NoLimit
                                showVerSelPanel()
                            Case 1 'BaseVer
                                ' When the date in field 11 is before today, the user picks a
                                ' version; otherwise swVerType is set to 1.
                                If Date.Parse(authv(10)) < Now.Date Then
                                    showVerSelPanel()
                                Else
                                    swVerType = 1
                                End If
                            Case 2 'DfOnly
                                swVerType = 1
                            Case 3 'FullVer
                                swVerType = 0
                            Case 5 'FreeTry
                                swVerType = 2
                        End Select
                    Case 2 '帳號登入已超過設定數量
                        Dim classstr As String = "1"
                        ' Everything after the first character of field 9 is shown as the login
                        ' limit; e.g. "23" shows 3, and a single character shows the default 1.
                        If authv(8).Length > 1 Then classstr = Mid(authv(8), 2).Trim
                        showMsgBox("帳號 " & id & " 登入人數已達最高限制 " & classstr & " 人，無法再登入。" & vbCrLf & vbCrLf &
                                   "如因沒有正常登出導致無法登入，請過 1 分鐘後即可登入。", MsgBoxStyle.OkOnly, Nothing)
                        Exit Sub
                    Case 3 '試用帳號，已超過試用期限
                        userData(0) = id
                        If chargeListStr = "" Then
                            chargeListStr = "此帳號 " & id & " 已過試用期限。" & vbCrLf & vbCrLf &
                            "請參考登入視窗右側的購買須知升級為付費帳號。"
                        End If
                        showMsgBox(chargeListStr, MsgBoxStyle.OkOnly, Nothing)
                        SYS_CurrDir = CurDir()
                        decDir = SYS_CurrDir & "\data\"
                        mainForm.setUserFiles()
                        ' The thread is a background thread, so it does not keep the process alive
                        ' after the UI exits.
                        Dim trd = New Threading.Thread(AddressOf mainForm.delFilesForUnreg) With {
                            .IsBackground = True
                        }
                        trd.Start()
                        Exit Sub
                    Case -1
                        tryc += 1
                        ' Reconnects until the failure counter reaches 10: the first attempt plus
                        ' nine retries. The tenth failure shows sockErrStr.
                        If tryc < 10 Then Continue Do
                        showMsgBox(sockErrStr, MsgBoxStyle.OkOnly, Nothing)
                        Exit Sub
                End Select
            Catch ex As Exception
                ' Any exception is only reported; control then falls through to Exit Do and
                ' Dispose, which closes the form.
                sendLogStrToServer(ex.ToString, False, False)
            End Try
            Exit Do
        Loop
        ' Reached after a successful login, after the trial-expiry logout, or after a logged
        ' exception; the Exit Sub paths keep the form open.
        Dispose()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Dim fgfn As String = chkfgfiledn()
        If fgfn <> "" Then
            Dim a As FileInfo = My.Computer.FileSystem.GetFileInfo(fgfn)
            Dim b As FileInfo = My.Computer.FileSystem.GetFileInfo(FgSysDir & OriFgSysFn)
            Dim Tnow As DateTime = getNowFromET()
            Dim ncurd = fgfn = nFgDir & nFgFn
            ' Here c is true whenever the found file exists, so any existing marker file refuses a
            ' second trial request.
            Dim c = (a.Exists OrElse (b.Exists AndAlso (Tnow - b.CreationTime).Days >= tryDayCnt))   'try period passed
            Dim dateErr = (Tnow - a.CreationTime).Days < 0 OrElse (Tnow - b.CreationTime).Days < 0
            If ncurd OrElse c OrElse dateErr Then
                showMsgBox("您已經申請過軟體試用。", MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
        Else
            ' When no marker file is found, an empty one is written before the account dialog
            ' opens, and later checks detect that file.
            Dim fn As String = getfgfiledn()
            My.Computer.FileSystem.WriteAllText(fn & FgSysFn, "", False)
        End If

        Dim ca = New createAccount
        ca.ShowDialog()

    End Sub
    Private Sub LoginForm1_Load(sender As Object, e As EventArgs)
        With lf
            If rememberID Then
                ' The username is restored unless the stored id is the literal test123 and the
                ' stored password is empty.
                If userData(0) <> "test123" OrElse userData(1) <> "" Then
                    .UsernameTextBox.Text = userData(0)
                End If
                .CheckBox1.Checked = True
            End If
            If rememberPWD Then
                .PasswordTextBox.Text = userData(1)
                .CheckBox2.Checked = True
            End If
            If autoReconnect Then
                .CheckBox3.Checked = True
            End If
        End With
    End Sub
    Private Sub RTB_LinkClicked(sender As Object, e As LinkClickedEventArgs)
        ' The clicked link text is handed to initBrowser.
        initBrowser(e.LinkText)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes and disposes the shared form, so the next constructor call sees IsDisposed and
        ' builds a new one.
        lf.Close()
        lf.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
End Class
