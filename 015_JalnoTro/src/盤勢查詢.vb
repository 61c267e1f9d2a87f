''' <summary>
''' A query form where the product and basis buttons each pop up a context menu at the mouse
''' pointer. Choosing a checked item from either menu copies its text onto the button and unchecks
''' the other items in that menu. Every choice ends by calling unChkAllRbtn, which clears the radio
''' selections and the text box.
''' </summary>
Public Class 盤勢查詢
    Public sdpr As 顯示盤勢

    Private Sub product_Click(sender As Object, e As EventArgs) Handles product.Click
        CM_product.Show(Cursor.Position.X, Cursor.Position.Y)
    End Sub

    Private Sub base_Click(sender As Object, e As EventArgs) Handles base.Click
        CM_base.Show(Cursor.Position.X, Cursor.Position.Y)
    End Sub

    ''' <summary>
    ''' Acts only when the clicked item is checked, and unchecks its partner item so that day and
    ''' month basis never stay checked together.
    ''' </summary>
    Private Sub dayBased_Click(sender As Object, e As EventArgs) Handles dayBased.Click, monBased.Click
        Dim tmp = DirectCast(sender, ToolStripMenuItem)
        If tmp.Checked = True Then
            Me.base.Text = tmp.Text
            If tmp.Name = "dayBased" Then
                Me.RB_closing.Enabled = True
                Me.RB_latest.Text = "最近日"
                Me.RB_today.Text = "今日"
                Me.monBased.Checked = False
            Else
                ' The month basis disables the closing option and relabels the latest and today
                ' options in month terms.
                Me.RB_closing.Enabled = False
                Me.RB_latest.Text = "最近月"
                Me.RB_today.Text = "本月"
                Me.dayBased.Checked = False
            End If
            unChkAllRbtn()
        End If
    End Sub

    Private Sub TX_Click(sender As Object, e As EventArgs) Handles TW.Click, TE.Click, TF.Click, TX.Click, MTX.Click
        Dim tmp = DirectCast(sender, ToolStripMenuItem)
        If tmp.Checked = True Then
            Me.product.Text = tmp.Text

            Dim tm As ToolStripMenuItem
            ' Items are matched by Name, so every product item other than the clicked one ends up
            ' unchecked.
            For i As Integer = 0 To CM_product.Items.Count - 1
                tm = DirectCast(CM_product.Items(i), ToolStripMenuItem)
                If tm.Name <> tmp.Name Then tm.Checked = False
            Next
            unChkAllRbtn()
        End If
    End Sub

    ''' <summary>
    ''' Resets both radio groups and clears RichTextBox2, so a new product or basis starts without a
    ''' leftover choice.
    ''' </summary>
    Private Sub unChkAllRbtn()
        Me.RB_date.Checked = False
        Me.RB_closing.Checked = False
        Me.RB_latest.Checked = False
        Me.RB_today.Checked = False

        Me.RB_up.Checked = False
        Me.RB_down.Checked = False
        Me.RB_even.Checked = False
        Me.RB_killLong.Checked = False
        Me.RB_killShort.Checked = False

        Me.RichTextBox2.Text = ""
    End Sub
End Class
