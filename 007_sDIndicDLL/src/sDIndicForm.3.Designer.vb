Partial Class sDIndicForm
    Inherits System.Windows.Forms.Form


    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button28 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents Button7 As System.Windows.Forms.Button
    Public WithEvents PBX1 As System.Windows.Forms.PictureBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents 資料來源1GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuStrip8 As System.Windows.Forms.MenuStrip
    Friend WithEvents 運算元2TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元2數值TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元2輸入數值TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元2數值TSTB As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents 運算元2開根號TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元2邏輯TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元2NotTSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip3 As System.Windows.Forms.MenuStrip
    Friend WithEvents 運算元1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元1數值TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元1輸入數值TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元1數值TSTB As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents 運算元1開根號TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元1邏輯TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 運算元1NotTSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MenuStrip4 As System.Windows.Forms.MenuStrip
    Friend WithEvents k棒選擇1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1tickTSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 線型1分k1TSMI As System.Windows.Forms.ToolStripMenuItem
End Class
