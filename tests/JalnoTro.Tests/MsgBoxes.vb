' Runs an action while closing the message boxes the program raises (Mono's MessageBoxForm, polled every 100 ms),
' and returns their texts, each followed by sep.
Public Module MsgBoxes
    Public Function msgs(act As Action, Optional sep As String = "") As String
        Dim seen As String = ""
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each mb In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToArray()
                                       seen &= CStr(mb.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(mb)) & sep : mb.Close()
                                   Next
                               End Sub
            t.Start()
            act()
        End Using
        Return seen
    End Function
End Module
