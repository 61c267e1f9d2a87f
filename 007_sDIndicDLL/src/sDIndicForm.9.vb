' Sorts the tokens of an indicator expression into syntactic categories, and appends parsed
' equations to the form's rslvant list. getTypeOfStr maps each token to a tOStr value, grouping
' functions and indicators by how many parameters they take. createOneResolvant grows rslvant by
' one slot per call and fills the new slot with the equation's status, text and its ksrc, func and
' indic arrays.
Option Explicit On

Imports System
Imports System.Math
Imports indicCal
Imports mdlACal
Imports mdlCStructX
Imports mdlCStruct
Imports mdlCodeTrans
Imports mdlHCI
Imports mdlHCI_R
Imports mdlHCI_R3
Imports mdlHCI_W
Imports mdlInd
Imports mdlPrt
Imports mdlQHCI
Imports mdlQKrnl
Imports mdlReadIn
Imports DayLnClass
Imports miscDLL
Imports mdlIndic
Imports PrtClsX
Imports QOneTime
Imports TCPCliDLL
Imports UIOutputDLL
Imports ValSetDLL
Imports WeekLnClass
Imports mdlEA
Imports System.Windows.Forms

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only reads tstr and never changes it, although it is passed ByRef; any token not matched
    ''' falls through to the Case Else checks.
    ''' </summary>
    Private Function getTypeOfStr(ByRef tstr As String) As tOStr
        ' Lowercasing first makes the ASCII keywords case-insensitive, so "SMA" and "sma" both
        ' give twoParaFunc, while the full-width and CJK symbols match exactly as written.
        Select Case LCase(tstr)
            Case "["
                Return tOStr.leftClosure
            Case "("
                Return tOStr.leftClosure
            Case "{"
                Return tOStr.leftClosure
            Case "]"
                Return tOStr.rightClosure
            Case ")"
                Return tOStr.rightClosure
            Case "}"
                Return tOStr.rightClosure
            ' The root sign and "pow" share one category.
            Case "√"
                Return tOStr.root
            Case "pow"
                Return tOStr.root
            Case "not"
                Return tOStr.logicNot
            Case "ksrc"
                Return tOStr.ksrc
            Case "obj"
                Return tOStr.obj
            Case "acu"
                Return tOStr.oneParaFunc
            Case "sum"
                Return tOStr.twoParaFunc
            Case "max"
                Return tOStr.twoParaFunc
            Case "min"
                Return tOStr.twoParaFunc
            Case "medium"
                Return tOStr.twoParaFunc
            Case "std"
                Return tOStr.twoParaFunc
            Case "sma"
                Return tOStr.twoParaFunc
            Case "wma"
                Return tOStr.twoParaFunc
            Case "ema"
                Return tOStr.twoParaFunc
            Case "gv"
                Return tOStr.twoParaFunc
            Case "shft"
                Return tOStr.twoParaFunc
            Case "rsv"
                Return tOStr.twoParaIndic
            Case "w%r"
                Return tOStr.twoParaIndic
            Case "pc"
                Return tOStr.threeParaIndic
            Case "sar"
                Return tOStr.threeParaIndic
            Case "rsi"
                Return tOStr.threeParaIndicN3rd
            Case "bb"
                Return tOStr.fourParaIndic
            Case "macd"
                Return tOStr.fiveParaIndicN5th
            Case "kdj"
                Return tOStr.sevenParaIndic
            ' A comma gets its own category, apart from the operators.
            Case ","
                Return tOStr.comma
            ' Full-width and half-width forms of the same operator give the same category, so "＋"
            ' and "+" are both arithBiop; "+=" is grouped with them too.
            Case "＋"
                Return tOStr.arithBiop
            Case "－"
                Return tOStr.arithBiop
            Case "×"
                Return tOStr.arithBiop
            Case "÷"
                Return tOStr.arithBiop
            Case "mod"
                Return tOStr.arithBiop
            Case "+="
                Return tOStr.arithBiop
            Case "+"
                Return tOStr.arithBiop
            Case "-"
                Return tOStr.arithBiop
            Case "*"
                Return tOStr.arithBiop
            Case "/"
                Return tOStr.arithBiop
            Case "＜"
                Return tOStr.compBiop
            Case "≦"
                Return tOStr.compBiop
            Case "≧"
                Return tOStr.compBiop
            Case "＞"
                Return tOStr.compBiop
            Case ">"
                Return tOStr.compBiop
            Case "<"
                Return tOStr.compBiop
            Case ">="
                Return tOStr.compBiop
            Case "<="
                Return tOStr.compBiop
            ' "ucross" and "dcross" are treated as comparisons, the same as "<" or ">=".
            Case "ucross"
                Return tOStr.compBiop
            Case "dcross"
                Return tOStr.compBiop
            Case "and"
                Return tOStr.logicBiop
            Case "or"
                Return tOStr.logicBiop
            Case "&"
                Return tOStr.logicBiop
            Case "|"
                Return tOStr.logicBiop
            Case "＝"
                Return tOStr.assignOp
            Case "="
                Return tOStr.assignOp
            Case "≠"
                Return tOStr.aNlBiop
            Case "<>"
                Return tOStr.aNlBiop
            Case "equ" 'add 20071102
                Return tOStr.aNlBiop
            Case "ueq" 'add 20071102
                Return tOStr.aNlBiop
            Case "?"
                Return tOStr.condOp
            ' The tick and the day, week and month characters choose the bar period of a k-source.
            Case "tick"
                Return tOStr.ksrcCt
            Case "日"
                Return tOStr.ksrcCt
            Case "週"
                Return tOStr.ksrcCt
            Case "月"
                Return tOStr.ksrcCt
            ' The price fields and volume choose which value of a bar a k-source reads.
            Case "open"
                Return tOStr.ksrcMode
            Case "high"
                Return tOStr.ksrcMode
            Case "low"
                Return tOStr.ksrcMode
            Case "close"
                Return tOStr.ksrcMode
            Case "volume"
                Return tOStr.ksrcMode
            ' The labels in this block name single outputs of a multi-output indicator, such as
            ' the upper or lower line of pc or bb, or the k, d and j lines of kdj.
            Case "upc"
                Return tOStr.PC_parts
            Case "lpc"
                Return tOStr.PC_parts
            Case "mrsi"
                Return tOStr.RSI_parts
            Case "prsi"
                Return tOStr.RSI_parts
            Case "ubb"
                Return tOStr.BB_parts
            Case "lbb"
                Return tOStr.BB_parts
            Case "signal"
                Return tOStr.MACD_parts
            Case "k"
                Return tOStr.KDJ_parts
            Case "d"
                Return tOStr.KDJ_parts
            Case "j"
                Return tOStr.KDJ_parts
            Case Else
                ' InStr returns the match position and any nonzero position counts as true, so a
                ' token that merely contains "rslvt", such as "rslvt3", is classed as rslvt; this
                ' check runs before the numeric test.
                If InStr(tstr, "rslvt") Then
                    Return tOStr.rslvt
                ElseIf IsNumeric(tstr) Then
                    Return tOStr.numeric
                ElseIf tstr.Trim = "" Then
                    Return tOStr.space
                Else
                    Return tOStr.undefined
                End If
        End Select

    End Function

    ''' <summary>
    ''' Each call adds exactly one entry at the end of rslvant, so entries keep the order in which
    ''' equations were resolved.
    ''' </summary>
    Private Sub createOneResolvant(ByRef equs As equStatus, ByRef equ As String, ByRef ksrc() As String, ByRef func() As String, ByRef indic() As String)
        ' rslvant must already be an allocated array because UBound is taken before resizing; if
        ' UBound is 2, the array becomes 0 to 3 and the new entry goes at index 3.
        ReDim Preserve rslvant(UBound(rslvant) + 1)
        rslvant(UBound(rslvant)) = New resolvant_C
        rslvant(UBound(rslvant)).equS = equs
        rslvant(UBound(rslvant)).equation = equ
        ' The three arrays are reference types, so the stored object shares them with the caller,
        ' and later changes the caller makes to them show up in this entry.
        rslvant(UBound(rslvant)).ksrc = ksrc
        rslvant(UBound(rslvant)).func = func
        rslvant(UBound(rslvant)).indic = indic
    End Sub

End Class
