Partial Class sDIndicForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents 指標1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RSV1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem58 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents KDJ1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem149 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents K1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem56 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents D1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem64 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents J1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem65 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem66 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents RSI1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem63 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents MRSI1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RSIP1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BB1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem49 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem150 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BBupper1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BBlower1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MACD1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents N1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem55 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents N2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem62 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Signal1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem67 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SAR1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem68 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AFMaxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem69 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents WR1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem70 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
