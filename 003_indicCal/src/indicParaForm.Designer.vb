<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class indicParaForm
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意:  以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(indicParaForm))
        Me.TLP1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TLP2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonApply = New System.Windows.Forms.Button()
        Me.HelpLabel1 = New miscDLL.helpLabel()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpLabel2 = New miscDLL.helpLabel()
        Me.Panel1.SuspendLayout()
        Me.TLP2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLP1
        '
        Me.TLP1.AutoSize = True
        Me.TLP1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TLP1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TLP1.ColumnCount = 6
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TLP1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP1.Location = New System.Drawing.Point(0, 0)
        Me.TLP1.Name = "TLP1"
        Me.TLP1.Padding = New System.Windows.Forms.Padding(5)
        Me.TLP1.RowCount = 7
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TLP1.Size = New System.Drawing.Size(352, 277)
        Me.TLP1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.TLP2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 277)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(352, 44)
        Me.Panel1.TabIndex = 2
        '
        'TLP2
        '
        Me.TLP2.ColumnCount = 4
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP2.Controls.Add(Me.ButtonApply, 1, 0)
        Me.TLP2.Controls.Add(Me.HelpLabel1, 3, 0)
        Me.TLP2.Controls.Add(Me.ButtonOK, 2, 0)
        Me.TLP2.Controls.Add(Me.HelpLabel2, 0, 0)
        Me.TLP2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP2.Location = New System.Drawing.Point(0, 0)
        Me.TLP2.Name = "TLP2"
        Me.TLP2.RowCount = 1
        Me.TLP2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP2.Size = New System.Drawing.Size(352, 44)
        Me.TLP2.TabIndex = 0
        '
        'ButtonApply
        '
        Me.ButtonApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonApply.Location = New System.Drawing.Point(196, 3)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(46, 38)
        Me.ButtonApply.TabIndex = 0
        Me.ButtonApply.Text = "套用"
        Me.ButtonApply.UseVisualStyleBackColor = True
        '
        'HelpLabel1
        '
        Me.HelpLabel1.AutoSize = True
        Me.HelpLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpLabel1.Image = CType(resources.GetObject("HelpLabel1.Image"), System.Drawing.Image)
        Me.HelpLabel1.Location = New System.Drawing.Point(297, 0)
        Me.HelpLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.HelpLabel1.Name = "HelpLabel1"
        Me.HelpLabel1.Size = New System.Drawing.Size(55, 44)
        Me.HelpLabel1.TabIndex = 1
        Me.HelpLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonOK
        '
        Me.ButtonOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonOK.Location = New System.Drawing.Point(248, 3)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(46, 38)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "確定"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.AutoSize = True
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.Controls.Add(Me.TLP1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(352, 277)
        Me.Panel2.TabIndex = 3
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Button7, 0, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'Button7
        '
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button7.Location = New System.Drawing.Point(3, 0)
        Me.Button7.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(194, 20)
        Me.Button7.TabIndex = 4
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button8.Location = New System.Drawing.Point(3, 21)
        Me.Button8.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(61, 22)
        Me.Button8.TabIndex = 4
        Me.Button8.UseVisualStyleBackColor = True
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem7.Text = "實線"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem8.Text = "虛線"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem9.Text = "隱藏"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItem10.Text = "數值標示"
        '
        'HelpLabel2
        '
        Me.HelpLabel2.AutoSize = True
        Me.HelpLabel2.Image = CType(resources.GetObject("HelpLabel2.Image"), System.Drawing.Image)
        Me.HelpLabel2.Location = New System.Drawing.Point(0, 0)
        Me.HelpLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.HelpLabel2.Name = "HelpLabel2"
        Me.HelpLabel2.Size = New System.Drawing.Size(59, 12)
        Me.HelpLabel2.TabIndex = 2
        Me.HelpLabel2.Text = "HelpLabel2"
        Me.HelpLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'indicParaForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(352, 321)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "indicParaForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MACD"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.TLP2.ResumeLayout(False)
        Me.TLP2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents TLP1 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents HelpLabel1 As miscDLL.helpLabel
    Public WithEvents TLP2 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents ButtonApply As System.Windows.Forms.Button
    Public WithEvents ButtonOK As System.Windows.Forms.Button
    Public WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents Button7 As System.Windows.Forms.Button
    Public WithEvents Button8 As System.Windows.Forms.Button
    Public WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HelpLabel2 As miscDLL.helpLabel
End Class
