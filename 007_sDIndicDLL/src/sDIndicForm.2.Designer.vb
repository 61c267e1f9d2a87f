Partial Class sDIndicForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(sDIndicForm))
        '
        'sellRevBuy
        '
        Me.sellRevBuy.Location = New System.Drawing.Point(73, 107)
        Me.sellRevBuy.Name = "sellRevBuy"
        Me.sellRevBuy.Size = New System.Drawing.Size(99, 20)
        Me.sellRevBuy.TabIndex = 9
        Me.sellRevBuy.Text = "平多單並反手"
        Me.sellRevBuy.UseVisualStyleBackColor = True
        '
        'sellNum
        '
        Me.sellNum.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.sellNum.Location = New System.Drawing.Point(38, 104)
        Me.sellNum.MaxLength = 2
        Me.sellNum.Name = "sellNum"
        Me.sellNum.Size = New System.Drawing.Size(25, 23)
        Me.sellNum.TabIndex = 8
        Me.sellNum.Text = "1"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label25.Location = New System.Drawing.Point(1, 81)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(44, 16)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "邏輯式"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label15.Location = New System.Drawing.Point(4, 109)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "口數"
        '
        'CLBsell
        '
        Me.CLBsell.FormattingEnabled = True
        Me.CLBsell.Items.AddRange(New Object() {"ａ", "ｂ", "ｃ", "ｄ", "ｅ", "ｆ", "ｇ", "ｈ", "ｉ", "ｊ", "ｋ", "ｌ", "ｍ", "ｎ", "ｏ", "ｐ"})
        Me.CLBsell.Location = New System.Drawing.Point(8, 18)
        Me.CLBsell.Name = "CLBsell"
        Me.CLBsell.Size = New System.Drawing.Size(162, 58)
        Me.CLBsell.TabIndex = 4
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.CLBbuyExp)
        Me.GroupBox11.Controls.Add(Me.buyRevSell)
        Me.GroupBox11.Controls.Add(Me.Label24)
        Me.GroupBox11.Controls.Add(Me.buyNum)
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Controls.Add(Me.CLBbuy)
        Me.GroupBox11.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox11.Location = New System.Drawing.Point(14, 17)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(176, 130)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "買入條件"
        '
        'CLBbuyExp
        '
        Me.CLBbuyExp.Location = New System.Drawing.Point(43, 77)
        Me.CLBbuyExp.Name = "CLBbuyExp"
        Me.CLBbuyExp.Size = New System.Drawing.Size(127, 23)
        Me.CLBbuyExp.TabIndex = 10
        '
        'buyRevSell
        '
        Me.buyRevSell.AutoSize = True
        Me.buyRevSell.Location = New System.Drawing.Point(72, 106)
        Me.buyRevSell.Name = "buyRevSell"
        Me.buyRevSell.Size = New System.Drawing.Size(99, 20)
        Me.buyRevSell.TabIndex = 9
        Me.buyRevSell.Text = "平空單並反手"
        Me.buyRevSell.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label24.Location = New System.Drawing.Point(1, 80)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(44, 16)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "邏輯式"
        '
        'buyNum
        '
        Me.buyNum.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.buyNum.Location = New System.Drawing.Point(37, 104)
        Me.buyNum.MaxLength = 2
        Me.buyNum.Name = "buyNum"
        Me.buyNum.Size = New System.Drawing.Size(25, 23)
        Me.buyNum.TabIndex = 8
        Me.buyNum.Text = "1"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label13.Location = New System.Drawing.Point(4, 108)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "口數"
        '
        'CLBbuy
        '
        Me.CLBbuy.FormattingEnabled = True
        Me.CLBbuy.Items.AddRange(New Object() {"ａ", "ｂ", "ｃ", "ｄ", "ｅ", "ｆ", "ｇ", "ｈ", "ｉ", "ｊ", "ｋ", "ｌ", "ｍ", "ｎ", "ｏ", "ｐ"})
        Me.CLBbuy.Location = New System.Drawing.Point(8, 16)
        Me.CLBbuy.Name = "CLBbuy"
        Me.CLBbuy.Size = New System.Drawing.Size(162, 58)
        Me.CLBbuy.TabIndex = 4
        '
        'Button10
        '
        Me.Button10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button10.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button10.Location = New System.Drawing.Point(12, 485)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(69, 28)
        Me.Button10.TabIndex = 70
        Me.Button10.Text = "載入"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button12.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button12.Location = New System.Drawing.Point(12, 418)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(69, 32)
        Me.Button12.TabIndex = 999
        Me.Button12.Text = "test"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel8)
        Me.GroupBox3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(89, 260)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.Size = New System.Drawing.Size(246, 157)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "指標列表"
        '
        'Panel8
        '
        Me.Panel8.AutoScroll = True
        Me.Panel8.Controls.Add(Me.PBX2)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 16)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(246, 141)
        Me.Panel8.TabIndex = 2
        '
        'PBX2
        '
        Me.PBX2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBX2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.PBX2.Location = New System.Drawing.Point(0, 0)
        Me.PBX2.Margin = New System.Windows.Forms.Padding(0)
        Me.PBX2.Name = "PBX2"
        Me.PBX2.Size = New System.Drawing.Size(246, 140)
        Me.PBX2.TabIndex = 1
        Me.PBX2.TabStop = False
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(3, 3)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(94, 16)
        Me.RadioButton2.TabIndex = 0
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "顯示於Ｋ線圖"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.Panel10)
        Me.GroupBox17.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.GroupBox17.Location = New System.Drawing.Point(89, 420)
        Me.GroupBox17.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox17.Size = New System.Drawing.Size(246, 98)
        Me.GroupBox17.TabIndex = 3
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "買賣訊號列表"
        '
        'Panel10
        '
        Me.Panel10.AutoScroll = True
        Me.Panel10.Controls.Add(Me.PBX3)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(0, 16)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(246, 82)
        Me.Panel10.TabIndex = 2
        '
        'PBX3
        '
        Me.PBX3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBX3.ContextMenuStrip = Me.ContextMenuStrip1
        Me.PBX3.Location = New System.Drawing.Point(0, 0)
        Me.PBX3.Margin = New System.Windows.Forms.Padding(0)
        Me.PBX3.Name = "PBX3"
        Me.PBX3.Size = New System.Drawing.Size(246, 82)
        Me.PBX3.TabIndex = 1
        Me.PBX3.TabStop = False
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.Button24)
        Me.GroupBox18.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox18.TabIndex = 0
        Me.GroupBox18.TabStop = False
        '
        'Button24
        '
        Me.Button24.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Button24.Location = New System.Drawing.Point(88, 147)
        Me.Button24.Margin = New System.Windows.Forms.Padding(0)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(22, 22)
        Me.Button24.TabIndex = 8
        Me.Button24.Text = "︽"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.MenuStrip10, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.MenuStrip11, 0, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 3
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'MenuStrip10
        '
        Me.MenuStrip10.AutoSize = False
        Me.MenuStrip10.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip10.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem12})
        Me.MenuStrip10.Location = New System.Drawing.Point(1, 22)
        Me.MenuStrip10.Name = "MenuStrip10"
        Me.MenuStrip10.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip10.Size = New System.Drawing.Size(70, 20)
        Me.MenuStrip10.TabIndex = 6
        Me.MenuStrip10.Text = "Style"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.AutoSize = False
        Me.ToolStripMenuItem12.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem15, Me.ToolStripMenuItem22})
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(65, 20)
        Me.ToolStripMenuItem12.Text = "Ｋ棒外觀"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.CheckOnClick = True
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem15.Text = "實心"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.CheckOnClick = True
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem22.Text = "鏤空"
        '
        'MenuStrip11
        '
        Me.MenuStrip11.AutoSize = False
        Me.MenuStrip11.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip11.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem23})
        Me.MenuStrip11.Location = New System.Drawing.Point(1, 1)
        Me.MenuStrip11.Name = "MenuStrip11"
        Me.MenuStrip11.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip11.Size = New System.Drawing.Size(70, 20)
        Me.MenuStrip11.TabIndex = 6
        Me.MenuStrip11.Text = "Style"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.AutoSize = False
        Me.ToolStripMenuItem23.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem26, Me.ToolStripMenuItem27})
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(65, 20)
        Me.ToolStripMenuItem23.Text = "Ｋ棒顏色"
        '
        'ToolStripMenuItem26
        '
        Me.ToolStripMenuItem26.CheckOnClick = True
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        Me.ToolStripMenuItem26.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem26.Text = "全部同色"
        '
        'ToolStripMenuItem27
        '
        Me.ToolStripMenuItem27.CheckOnClick = True
        Me.ToolStripMenuItem27.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem28, Me.ToolStripMenuItem52})
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        Me.ToolStripMenuItem27.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem27.Text = "上下半區分"
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem28.Text = "上半"
        '
        'ToolStripMenuItem52
        '
        Me.ToolStripMenuItem52.Name = "ToolStripMenuItem52"
        Me.ToolStripMenuItem52.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripMenuItem52.Text = "下半"
        '
        'MenuStrip12
        '
        Me.MenuStrip12.AutoSize = False
        Me.MenuStrip12.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip12.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip12.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem53})
        Me.MenuStrip12.Location = New System.Drawing.Point(1, 43)
        Me.MenuStrip12.Name = "MenuStrip12"
        Me.MenuStrip12.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip12.Size = New System.Drawing.Size(70, 20)
        Me.MenuStrip12.TabIndex = 6
        Me.MenuStrip12.Text = "Style"
        '
        'ToolStripMenuItem53
        '
        Me.ToolStripMenuItem53.AutoSize = False
        Me.ToolStripMenuItem53.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem54, Me.ToolStripMenuItem71})
        Me.ToolStripMenuItem53.Name = "ToolStripMenuItem53"
        Me.ToolStripMenuItem53.Size = New System.Drawing.Size(65, 20)
        Me.ToolStripMenuItem53.Text = "Ｋ棒線條"
        '
        'ToolStripMenuItem54
        '
        Me.ToolStripMenuItem54.CheckOnClick = True
        Me.ToolStripMenuItem54.Name = "ToolStripMenuItem54"
        Me.ToolStripMenuItem54.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem54.Text = "實線 ──"
        '
        'ToolStripMenuItem71
        '
        Me.ToolStripMenuItem71.CheckOnClick = True
        Me.ToolStripMenuItem71.Name = "ToolStripMenuItem71"
        Me.ToolStripMenuItem71.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem71.Text = "虛線 ----"
        '
        'sDIndicForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 522)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.GroupBox17)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button28)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.TLP5MS1
        Me.Name = "sDIndicForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "自訂指標"
        CType(Me.PBX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)

        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)

        Me.GroupBox6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.overbuy.ResumeLayout(False)
        Me.overbuy.PerformLayout()
        Me.oversell.ResumeLayout(False)
        Me.oversell.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TLP7.ResumeLayout(False)
        Me.TLP7MS1.ResumeLayout(False)
        Me.TLP7MS1.PerformLayout()
        Me.TLP7MS0.ResumeLayout(False)
        Me.TLP7MS0.PerformLayout()
        Me.TLP7MS2.ResumeLayout(False)
        Me.TLP7MS2.PerformLayout()
        Me.TLP7MS3.ResumeLayout(False)
        Me.TLP7MS3.PerformLayout()
        Me.TLP7MS4.ResumeLayout(False)
        Me.TLP7MS4.PerformLayout()

        Me.GroupBox7.ResumeLayout(False)
        Me.TLP6.ResumeLayout(False)
        Me.TLP6MS1.ResumeLayout(False)
        Me.TLP6MS1.PerformLayout()
        Me.TLP6MS0.ResumeLayout(False)
        Me.TLP6MS0.PerformLayout()
        Me.TLP6MS2.ResumeLayout(False)
        Me.TLP6MS2.PerformLayout()
        Me.TLP6MS3.ResumeLayout(False)
        Me.TLP6MS3.PerformLayout()
        Me.TLP5.ResumeLayout(False)
        Me.TLP5MS1.ResumeLayout(False)
        Me.TLP5MS1.PerformLayout()
        Me.TLP5MS0.ResumeLayout(False)
        Me.TLP5MS0.PerformLayout()
        Me.TLP5MS2.ResumeLayout(False)
        Me.TLP5MS2.PerformLayout()
        Me.TLP5MS3.ResumeLayout(False)
        Me.TLP5MS3.PerformLayout()
        Me.TLP5MS4.ResumeLayout(False)
        Me.TLP5MS4.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()

        Me.GroupBox5.ResumeLayout(False)
        Me.MenuStrip3.ResumeLayout(False)
        Me.MenuStrip3.PerformLayout()

        Me.Panel5.ResumeLayout(False)
        Me.MenuStrip8.ResumeLayout(False)
        Me.MenuStrip8.PerformLayout()

        Me.Panel4.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()

        Me.資料來源2GroupBox.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.MenuStrip9.ResumeLayout(False)
        Me.MenuStrip9.PerformLayout()
        Me.MenuStrip6.ResumeLayout(False)
        Me.MenuStrip6.PerformLayout()
        Me.MenuStrip7.ResumeLayout(False)
        Me.MenuStrip7.PerformLayout()

        Me.資料來源1GroupBox.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.MenuStrip4.ResumeLayout(False)
        Me.MenuStrip4.PerformLayout()
        Me.MenuStrip5.ResumeLayout(False)
        Me.MenuStrip5.PerformLayout()

        Me.GroupBox2.ResumeLayout(False)

        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()

        Me.GroupBox3.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        CType(Me.PBX2, System.ComponentModel.ISupportInitialize).EndInit()

        Me.GroupBox17.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        CType(Me.PBX3, System.ComponentModel.ISupportInitialize).EndInit()

        Me.GroupBox18.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.MenuStrip10.ResumeLayout(False)
        Me.MenuStrip10.PerformLayout()
        Me.MenuStrip11.ResumeLayout(False)
        Me.MenuStrip11.PerformLayout()
        Me.MenuStrip12.ResumeLayout(False)
        Me.MenuStrip12.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
