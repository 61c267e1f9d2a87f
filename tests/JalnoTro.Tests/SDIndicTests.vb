Imports System.Reflection
Imports sDIndicDLL

Public Class SDIndicTests
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' Runs the form's doCheckSyntax; message boxes it raises are closed and their texts collected.
    Private Shared Function Check(f As sDIndicForm, formula As String, ByRef msgs As String) As Integer
        Dim seen As String = ""
        ' A WinForms timer still ticks inside a message box's modal loop, so it can close each
        ' box. Without it, doCheckSyntax would block on the first box.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each mb In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToArray()
                                       seen &= CStr(mb.GetType.GetField("msgbox_text", NP).GetValue(mb)) : mb.Close()
                                   Next
                               End Sub
            t.Start()
            ' 0 means the formula passed and -1 that it was rejected.
            Check = CInt(GetType(sDIndicForm).GetMethod("doCheckSyntax", NP).Invoke(f, {formula, 0, Nothing}))
        End Using
        msgs = seen
    End Function

    <Fact>
    Public Sub SyntaxCheckLowersCallsToResolvantsAndReportsArgumentCount()
        Dim ud() As String = Enumerable.Repeat("0", 16).ToArray()
        Using f As New sDIndicForm(ud, 0, Nothing, 0)
            Dim msgs As String = ""
            Assert.Equal(0, Check(f, "x = sma(ksrc(日,close,0),5) > 3", msgs))
            Dim rs = CType(GetType(sDIndicForm).GetField("rslvant", NP).GetValue(f), resolvant_C())
            ' Calls are lowered innermost first: ksrc with 3 parameters, then sma with 2. The
            ' comparison is then rewritten on rslvt1, which is sma's result.
            Assert.Equal({"ksrc,3p", "sma,2p", "rslvt1 > 3"}, rs.Select(Function(r) r.equation))
            Assert.Equal(equStatus.isLogicValue, rs(2).equS)
            Assert.Equal("", msgs)

            Assert.Equal(-1, Check(f, "sma(ksrc(日,close,0)) > 3", msgs))
            Assert.Equal("函數 sma 參數為 2 個，但算式有 1 個", msgs)

            Assert.Equal(-1, Check(f, "abc", msgs))
            Assert.Equal("abc 是未定義的變數", msgs)
            ' The - in -3 is read as a binary minus on the sma result, not as a sign on 3.
            Assert.Equal(0, Check(f, "x = sma(ksrc(日,close,0),5) -3", msgs))
            rs = CType(GetType(sDIndicForm).GetField("rslvant", NP).GetValue(f), resolvant_C())
            Assert.Equal("rslvt1 - 3", rs(2).equation)
        End Using
    End Sub
End Class
