Imports indicCal
Imports miscDLL
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The designer uses this container for components that are not controls.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend WithEvents lets any code in this assembly read or replace these fields. Assigning a
    ''' new control to one moves every Handles-clause handler from the old control to the new one,
    ''' and assigning Nothing leaves those handlers with no source.
    ''' </summary>
    Friend WithEvents ToolStripTextBox22 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem112 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem113 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The trailing 2 in MACD2TSMI, SAR2TSMI and WR2TSMI is only part of each field name. Nothing
    ''' in the declarations ties these items to other fields, so any grouping has to be kept by the
    ''' code that uses them.
    ''' </summary>
    Friend WithEvents MACD2TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem115 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox23 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem116 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox24 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem117 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox25 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SAR2TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem119 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox26 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem120 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox27 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents WR2TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem122 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox28 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolStripTextBox holds only text, and its Text is a String. Any number read from
    ''' 運算元2開根號TSTB or the other text boxes must be parsed, and an empty or non-numeric entry has to
    ''' be handled before the value is used.
    ''' </summary>
    Friend WithEvents 運算元2開根號TSTB As System.Windows.Forms.ToolStripTextBox
    ''' <summary>
    ''' A ContextMenuStrip appears only after it is assigned to a control's ContextMenuStrip
    ''' property or shown by a call to Show. Declaring it here does not attach it to anything.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripComboBox1.SelectedIndex is -1 while nothing is selected, so code that indexes a
    ''' list with it has to check that case first.
    ''' </summary>
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents 位移ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSTB22 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents 依條件取值1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 條件式ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 條件式1TSTB As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents 取值1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 位移ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSTB23 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem34 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem35 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each menu item is its own object. ACU1TSMI and ACU2TSMI, or 函數1套用K棒設定TSMI and 函數2套用K棒設定TSMI,
    ''' each need their own event wiring, and setting Checked or Enabled on one leaves the other
    ''' unchanged.
    ''' </summary>
    Friend WithEvents 函數1套用K棒設定TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 函數1套用元件選擇TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripTextBox2 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents 指標1套用K棒設定TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 函數2套用K棒設定TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 函數2套用元件選擇TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 指標2套用K棒設定TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 依條件取值2TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem36 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 條件式2TSTB As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents 取值2TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem39 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem40 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem42 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem43 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem44 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem45 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem46 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem47 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem48 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox29 As System.Windows.Forms.ToolStripTextBox
    ''' <summary>
    ''' Going by ACU_des, ACU is the previous ACU plus the current value, a running total. If it
    ''' starts from 0, the inputs 3, 5 and 2 give 3, then 8, then 10.
    ''' </summary>
    Friend WithEvents ACU2TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACU1TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 刪除此物件ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This control type comes from miscDLL, so that library must be present wherever this form is
    ''' built or loaded.
    ''' </summary>
    Friend WithEvents HelpLabel1 As miscDLL.helpLabel
    ''' <summary>
    ''' Because these buttons are declared WithEvents, a handler can be tied to them with a Handles
    ''' clause. Without WithEvents, only AddHandler could attach one.
    ''' </summary>
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' CheckedChanged on buyRevSell fires whenever Checked changes, including when code sets it. A
    ''' handler that itself sets Checked can therefore run again inside its own call.
    ''' </summary>
    Friend WithEvents buyRevSell As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The overbuy and oversell strips mirror each other item for item, with the ob and os
    ''' prefixes. A change made to one is usually needed in the other.
    ''' </summary>
    Friend WithEvents overbuy As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' obTSMI000, obTSMI0250 and obTSMI030, like their os counterparts, are ToolStripTextBox fields
    ''' even though their names contain TSMI. Code must treat them by their declared type and read
    ''' Text, since they have no Checked or DropDownItems.
    ''' </summary>
    Friend WithEvents obTSMI0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI000 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents obTSMI01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI020 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI021 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI022 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI023 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI024 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI025 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI0250 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents obTSMI03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents obTSMI030 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents oversell As System.Windows.Forms.MenuStrip
    Friend WithEvents osTSMI0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI000 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents osTSMI01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI020 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI021 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI022 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI023 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI024 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI025 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI0250 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents osTSMI03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osTSMI030 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem76 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem77 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' obSoH and osSoH sit outside the numbered ob and os names. Any lookup that builds control
    ''' names from that numbering will not reach them.
    ''' </summary>
    Friend WithEvents obSoH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents osSoH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP5TSMI5_0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP5TSMI5_0_0 As System.Windows.Forms.ToolStripTextBox
    ''' <summary>
    ''' MenuStrip2, MenuStrip9, overbuy and oversell are four MenuStrip controls on one form.
    ''' Form.MainMenuStrip can name at most one of them, and the rest act as ordinary strips.
    ''' </summary>
    Friend WithEvents MenuStrip2 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP2TSMI0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP2TSMI1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP2TSMI1_0 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents MenuStrip9 As System.Windows.Forms.MenuStrip
    Friend WithEvents TLP9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP9TSMI0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP9TSMI1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP9TSMI1_0 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TLP2TSMI0_0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLP2TSMI0_0_0 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Button25 As System.Windows.Forms.Button

    ''' <summary>
    ''' kcind is Public, so code outside this form can change it at any time. It holds 0 until it is
    ''' first assigned.
    ''' </summary>
    Public kcind As Integer
    ''' <summary>
    ''' As a Const, this value is fixed when the code is compiled. If it is used as the upper bound
    ''' of a ReDim, it gives indices 0 through 2, which is three slots.
    ''' </summary>
    Private Const maxPbxInd As Integer = 2  '共用 PictureBox 2個 (用來畫資料來源和指標)
    ''' <summary>
    ''' This is a jagged array declared with no As clause, so its elements are typed Object, which
    ''' compiles only with Option Strict Off. Resizing the outer array leaves every inner entry as
    ''' Nothing, so each row must be allocated on its own before it is indexed.
    ''' </summary>
    'Private objArea()()
    Public funcMode As Integer
    ''' <summary>
    ''' isOverPbx is an Integer rather than a Boolean, so it can hold more than two states. Like
    ''' kcind, it starts at 0.
    ''' </summary>
    Private isOverPbx As Integer
    ''' <summary>
    ''' userData is declared without a size, so it is Nothing until a ReDim or an assignment gives
    ''' it elements. Reading userData.Length or indexing it before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private userData() As String

    '--決定 ToolTipText 用-------------------------------------------
    Private Const ACU_des As String = "ACU = ACU1 + X0, 意義為數值的累加"
    ''' <summary>
    ''' Going by these strings, for n = 3 over the values 4, 7 and 5, SUM gives 16, MAX gives 7, MIN
    ''' gives 4 and MEDIUM gives 5.
    ''' </summary>
    Private Const SUM_des As String = "SUM = (X1+X2+...+Xn), 意義為前 n 個數值的總和"
    ''' <summary>
    ''' MAX, MIN and MEDIUM cover the same first n values as SUM. Each constant is display text only
    ''' and computes nothing, so changing a formula here changes only what the user reads.
    ''' </summary>
    Private Const MAX_des As String = "MAX = Max(X1, X2, ..., Xn), 意義為前 n 個數值中的最大值"
    Private Const MIN_des As String = "MIN = Min(X1, X2, ..., Xn), 意義為前 n 個數值中的最小值"
    Private Const MEDIUM_des As String = "MEDIUM = Medium(X1, X2, ..., Xn), 意義為前 n 個數值的中間值"
    ''' <summary>
    ''' These four band strings name only which band they mean and give no formula. A tooltip built
    ''' from them tells the user nothing about the period or the width of the band.
    ''' </summary>
    Private Const UBB_des As String = "BB 的 upper band"
    Private Const LBB_des As String = "BB 的 lower band"
    Private Const UPC_des As String = "PC 的 upper band"
    Private Const LPC_des As String = "PC 的 lower band"
    ''' <summary>
    ''' GV_des says the value from the K-bar computation is kept as a constant. It is the only
    ''' description here that speaks of storing a result rather than of a formula over the first n
    ''' values.
    ''' </summary>
    Private Const GV_des As String = "得到Ｋ棒運算過後的值，並儲存為常數"
    '----------------------------------------------------------------

    'Private lObjParasInd As Integer 'Link物件所選的Parameter Index
    'Private condKParasInd As Integer '條件式物件K棒所選的Parameter Index

    'Variables used for send schedule
    Private sendTime As Integer

    '----------------------------------------------------------------------
    '  訊息顯示相關
    '----------------------------------------------------------------------
    Private msgStr As String
    ''' <summary>
    ''' Like the other Integer fields, this starts at 0 before its first assignment.
    ''' </summary>
    Private msgCnt As Integer
End Class
