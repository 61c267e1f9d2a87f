' Handles two groups of events on this settings form: the K-line chart visibility check boxes and
' the notification-sound drop-down menu. Each of the five chart check boxes enables or disables
' its own group box, and it refuses to be cleared when kcShowCnt() reports 1. The sound menu keeps
' one checked entry. Clicking an entry plays a preview, unchecks the others and stores the entry's
' position in notifySndIndex, with 999 standing for the last entry, whose chosen WAV path goes to
' notifySndFile. Opening the drop-down reads notifySndIndex back to restore the check marks.
Partial Public Class paraSet
    Inherits System.Windows.Forms.Form

    Private Sub CheckBoxTKC_display_CheckedChanged(ByVal sender As Object, _
                                                   ByVal e As System.EventArgs) Handles CheckBoxTKC_display.CheckedChanged
        ' kcShowCnt is read after the box has already changed state. If it returns 1 while this
        ' box has just been cleared, the change is undone and the user is told that at least one
        ' K-line chart is required.
        Dim iCheckedCnt As Integer = kcShowCnt()
        Dim bChecked As Boolean
        bChecked = CType(sender, CheckBox).Checked
        If iCheckedCnt = 1 AndAlso bChecked = False Then
            MsgBox("至少要有一個Ｋ線圖")
            ' Setting Checked here raises this same handler again. In that nested call the box is
            ' checked, so the guard passes and GroupBox10 gets enabled there, which is why Exit
            ' Sub can skip the line below.
            CType(sender, CheckBox).Checked = True
            Exit Sub
        End If

        ' The group box follows its check box, so that chart's settings can only be edited while
        ' the chart is shown.
        Me.GroupBox10.Enabled = CType(sender, CheckBox).Checked
    End Sub

    Private Sub CheckBoxUKC_display_CheckedChanged(ByVal sender As Object, _
                                                   ByVal e As System.EventArgs) Handles CheckBoxUKC_display.CheckedChanged

        ' Same guard as the handler above; here the paired group box is GroupBox16.
        Dim iCheckedCnt As Integer = kcShowCnt()
        Dim bChecked As Boolean
        bChecked = CType(sender, CheckBox).Checked
        If iCheckedCnt = 1 AndAlso bChecked = False Then
            MsgBox("至少要有一個Ｋ線圖")
            CType(sender, CheckBox).Checked = True
            Exit Sub
        End If

        Me.GroupBox16.Enabled = CType(sender, CheckBox).Checked
    End Sub

    Private Sub CheckBoxMKC_display_CheckedChanged(ByVal sender As Object, _
                                                   ByVal e As System.EventArgs) Handles CheckBoxMKC_display.CheckedChanged

        Dim iCheckedCnt As Integer = kcShowCnt()
        Dim bChecked As Boolean
        bChecked = CType(sender, CheckBox).Checked
        If iCheckedCnt = 1 AndAlso bChecked = False Then
            MsgBox("至少要有一個Ｋ線圖")
            CType(sender, CheckBox).Checked = True
            Exit Sub
        End If

        Me.GroupBox5.Enabled = CType(sender, CheckBox).Checked
    End Sub

    Private Sub CheckBoxDKC_display_CheckedChanged(ByVal sender As Object, _
                                                   ByVal e As System.EventArgs) Handles CheckBoxDKC_display.CheckedChanged
        Dim iCheckedCnt As Integer = kcShowCnt()
        Dim bChecked As Boolean
        bChecked = CType(sender, CheckBox).Checked
        If iCheckedCnt = 1 AndAlso bChecked = False Then
            MsgBox("至少要有一個Ｋ線圖")
            CType(sender, CheckBox).Checked = True
            Exit Sub
        End If

        Me.GroupBox17.Enabled = CType(sender, CheckBox).Checked
    End Sub

    Private Sub CheckBoxBKC_display_CheckedChanged(ByVal sender As Object, _
                                                   ByVal e As System.EventArgs) Handles CheckBoxBKC_display.CheckedChanged
        Dim iCheckedCnt As Integer = kcShowCnt()
        Dim bChecked As Boolean
        bChecked = CType(sender, CheckBox).Checked
        If iCheckedCnt = 1 AndAlso bChecked = False Then
            MsgBox("至少要有一個Ｋ線圖")
            CType(sender, CheckBox).Checked = True
            Exit Sub
        End If
        ' As in the other four handlers, the group box's Enabled state follows the check box.
        Me.GroupBox4.Enabled = CType(sender, CheckBox).Checked
    End Sub


    Private Sub NotifySnds_DropDownOpened(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) Handles NotifySnds.DropDownOpened
        Dim tsItems As ToolStripItemCollection = Me.NotifySnds.DropDownItems
        Dim thisSub As ToolStripMenuItem
        Dim thisSubSN As Integer = Me.notifySndIndex
        ' A negative notifySndIndex leaves every check mark as it is.
        If Me.notifySndIndex >= 0 Then
            ' 999 stands for the last entry whatever the item count. With six items it maps to
            ' index 5.
            If thisSubSN = 999 Then thisSubSN = tsItems.Count - 1
            For i As Integer = 0 To tsItems.Count - 1
                thisSub = tsItems(i)
                If i = thisSubSN Then
                    thisSub.Checked = True
                Else
                    thisSub.Checked = False
                End If
            Next
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click, _
                                                                              ToolStripMenuItem10.Click, _
                                                                              ToolStripMenuItem11.Click, _
                                                                              ToolStripMenuItem12.Click, _
                                                                              ToolStripMenuItem8.Click, _
                                                                              ToolStripMenuItem9.Click
        Dim tsThis As ToolStripMenuItem = sender
        Dim tsItems As ToolStripItemCollection = Me.NotifySnds.DropDownItems
        Dim notiSndFile As String

        ' If the click leaves the item unchecked, every entry and notifySndIndex stay as they
        ' were.
        If tsThis.Checked Then
            For i As Integer = 0 To tsItems.Count - 1
                If tsItems(i).Name = tsThis.Name Then
                    ' Index 0 matches no case and plays nothing. Cases are tried in order, so the
                    ' last entry reaches the file case only when its index is above 4. With five
                    ' items, index 4 would play Asterisk instead.
                    Select Case i
                        Case 1
                            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                        Case 2
                            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Hand)
                        Case 3
                            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                        Case 4
                            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                        Case tsItems.Count - 1
                            Using myOpenFileDialog As New OpenFileDialog()
                                Try
                                    With myOpenFileDialog
                                        .RestoreDirectory = True
                                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                            Me.sdNotifySnd.Text = .FileName
                                        Else
                                            ' Exit For on cancel or on an error leaves the loop
                                            ' before notifySndIndex is updated and before later
                                            ' entries are unchecked.
                                            Exit For
                                        End If
                                    End With
                                Catch ex As Exception
                                    MsgBox(ex.ToString)
                                    Exit For
                                End Try
                            End Using
                            notiSndFile = Me.sdNotifySnd.Text.Trim
                            If My.Computer.FileSystem.FileExists(notiSndFile) Then
                                ' Mid is 1-based while LastIndexOf is 0-based, hence the +2. For
                                ' "C:\a.wav" the dot is at 4, so Mid starts at 6 and yields "wav".
                                ' A path without a dot gives -1, so Mid returns the whole path,
                                ' which fails the test.
                                If LCase(Mid(notiSndFile, notiSndFile.LastIndexOf(".") + 2)) = "wav" Then
                                    My.Computer.Audio.Play(notiSndFile, AudioPlayMode.Background)
                                    ' The file is stored only after it passes both checks and
                                    ' starts playing. sdNotifySnd.Text already holds the chosen
                                    ' path even if it is rejected below.
                                    Me.notifySndFile = notiSndFile
                                Else
                                    MsgBox("目前只支援 WAV 檔")
                                    ' Returning here keeps the old notifySndIndex, but entries
                                    ' before this one have already been unchecked.
                                    Exit Sub
                                End If
                            Else
                                MsgBox("音效檔案不存在")
                                Exit Sub
                            End If
                    End Select
                    If i = tsItems.Count - 1 Then
                        ' The last entry is stored as 999 rather than its index, and
                        ' NotifySnds_DropDownOpened translates it back.
                        Me.notifySndIndex = 999
                    Else
                        Me.notifySndIndex = i
                    End If
                Else
                    ' Every non-matching entry is cleared, so at most one sound remains checked.
                    CType(tsItems(i), ToolStripMenuItem).Checked = False
                End If
            Next
        End If
    End Sub
End Class
