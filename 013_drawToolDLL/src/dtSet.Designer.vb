<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dtSet
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RBT1 = New System.Windows.Forms.RadioButton()
        Me.RBT2 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TLP1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TLP1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RBT1
        '
        Me.RBT1.AutoSize = True
        Me.RBT1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RBT1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RBT1.Location = New System.Drawing.Point(91, 3)
        Me.RBT1.Name = "RBT1"
        Me.RBT1.Size = New System.Drawing.Size(118, 30)
        Me.RBT1.TabIndex = 0
        Me.RBT1.TabStop = True
        Me.RBT1.Text = "繪圖端點可調整"
        Me.RBT1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RBT1.UseVisualStyleBackColor = True
        '
        'RBT2
        '
        Me.RBT2.AutoSize = True
        Me.RBT2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RBT2.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RBT2.Location = New System.Drawing.Point(215, 3)
        Me.RBT2.Name = "RBT2"
        Me.RBT2.Size = New System.Drawing.Size(147, 30)
        Me.RBT2.TabIndex = 1
        Me.RBT2.TabStop = True
        Me.RBT2.Text = "固定端點以重疊繪圖"
        Me.RBT2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RBT2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 36)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "端點控制："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TLP1
        '
        Me.TLP1.ColumnCount = 3
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 41.66667!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 58.33333!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 152.0!))
        Me.TLP1.Controls.Add(Me.RBT2, 2, 0)
        Me.TLP1.Controls.Add(Me.Label1, 0, 0)
        Me.TLP1.Controls.Add(Me.RBT1, 1, 0)
        Me.TLP1.Location = New System.Drawing.Point(2, 12)
        Me.TLP1.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP1.Name = "TLP1"
        Me.TLP1.RowCount = 1
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP1.Size = New System.Drawing.Size(365, 36)
        Me.TLP1.TabIndex = 3
        '
        'dtSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 212)
        Me.Controls.Add(Me.TLP1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dtSet"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "繪圖工具設定"
        Me.TopMost = True
        Me.TLP1.ResumeLayout(False)
        Me.TLP1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RBT1 As System.Windows.Forms.RadioButton
    Friend WithEvents RBT2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TLP1 As System.Windows.Forms.TableLayoutPanel
End Class
