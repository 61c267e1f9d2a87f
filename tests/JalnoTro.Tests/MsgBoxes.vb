' Runs an action while closing the message boxes the program raises (Mono's MessageBoxForm, polled every 100 ms),
' and returns their texts, each followed by sep; any other modal dialog open is handed to onForm.
Public Module MsgBoxes
    Public Function msgs(act As Action, Optional sep As String = "", Optional onForm As Action(Of Form) = Nothing) As String
        Dim seen As String = ""
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each d In Application.OpenForms.Cast(Of Form).ToArray()
                                       If d.GetType.Name = "MessageBoxForm" Then
                                           seen &= CStr(d.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d)) & sep : d.Close()
                                       ElseIf onForm IsNot Nothing AndAlso d.Modal Then
                                           onForm(d)
                                       End If
                                   Next
                               End Sub
            t.Start()
            act()
        End Using
        Return seen
    End Function
End Module
