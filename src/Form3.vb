''' <summary>
''' Setup > Serial Port > Configure/Open. Form1 fills the port list, and after OK reads the
''' selections itself. Other callers read them without showing the dialog, so the designer
''' selects 115200, None, 8 and 1.
''' </summary>
Public Class Form3

    ' The data bits and stop bits items are Integers: Form1 passes SelectedItem ByRef to openSP,
    ' which writes an Integer back, and an equal item keeps the selection. The stop bits items are
    ' the StopBits values Form1 casts (1 One, 2 Two, 3 OnePointFive); item 3 is shown as 1.5.
    Private Sub ComboBox5_Format(sender As Object, e As ListControlConvertEventArgs) Handles ComboBox5.Format
        If CInt(e.ListItem) = IO.Ports.StopBits.OnePointFive Then
            e.Value = "1.5"
        End If
    End Sub

End Class
