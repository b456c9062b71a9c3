' Drives a modal dialog in a test: open shows dlg modally; once dlg shows, act runs inside the
' modal loop, where it sets the controls and clicks OK or Cancel.
Public Module Modal

    Public Sub WhileShown(dlg As Form, act As Action, open As Action)
        Dim h As EventHandler = Sub(s, e)
                                    If dlg.Visible Then dlg.BeginInvoke(act)
                                End Sub
        AddHandler dlg.VisibleChanged, h
        Try
            open()
        Finally
            RemoveHandler dlg.VisibleChanged, h
        End Try
    End Sub

    ' Opens dlg through Form1's menu item, as a person does.
    Public Sub OpenFromMenu(item As ToolStripItem, dlg As Form, act As Action)
        WhileShown(dlg, act, AddressOf item.PerformClick)
    End Sub

End Module
