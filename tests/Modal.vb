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

    ' Answers the message, input and file boxes that open from now on, one answer each in turn:
    ' the DialogResult to close it with, as "OK" or "Cancel"; "OK:text" types text first.
    Public Sub Answer(ParamArray answers As String())
        Dim left As New Queue(Of String)(answers), last As Form = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                               If dlg Is Nothing OrElse dlg Is last Then Return
                               last = dlg
                               Dim a = left.Dequeue().Split({":"c}, 2)
                               If a.Length > 1 Then dlg.Controls.OfType(Of TextBox)().First().Text = a(1)
                               dlg.DialogResult = [Enum].Parse(GetType(DialogResult), a(0))
                               If left.Count = 0 Then t.Stop()
                           End Sub
        t.Start()
    End Sub

    ' Runs act once, ms after this call, from the window's message loop (so inside a wait).
    Public Sub RunLater(act As Action, ms As Integer)
        Dim t As New Timer With {.Interval = ms}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               act()
                           End Sub
        t.Start()
    End Sub

    ' Runs the window's messages until done, or five seconds pass.
    Public Sub WaitUntil(done As Func(Of Boolean))
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While Not done() AndAlso sw.ElapsedMilliseconds < 5000
            Application.DoEvents()
        End While
    End Sub

    ' Opens dlg through Form1's menu item, as a person does.
    Public Sub OpenFromMenu(item As ToolStripItem, dlg As Form, act As Action)
        WhileShown(dlg, act, AddressOf item.PerformClick)
    End Sub

    ' Runs act and closes each message box it shows (under Mono a form of type MessageBoxForm).
    Public Sub ClosingMessageBoxes(act As Action)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(fm) fm.GetType().Name = "MessageBoxForm").ToArray()
                                   box.Close()
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Dispose()
        End Try
    End Sub

End Module
