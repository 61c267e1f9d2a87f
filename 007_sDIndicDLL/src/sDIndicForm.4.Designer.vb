Partial Class sDIndicForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents 線型1分k5TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1分k10TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1分k15TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1分k30TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1分k60TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1自訂分kTSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 自訂分K1TSTB As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents 線型1日kTSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1週kTSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1月kTSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 數值1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Open1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents High1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Low1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Close1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Volume1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip5 As System.Windows.Forms.MenuStrip
    Friend WithEvents 函式庫選擇1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 函數1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SUM1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sum1nTSTB As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents MAX1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Max1nToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents MIN1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem73 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents MEDIUM1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem60 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents STD1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem59 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SMA1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 數值ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem61 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents WMA1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem148 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents EMA1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem57 As System.Windows.Forms.ToolStripTextBox
End Class
