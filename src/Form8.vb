Public Class Form8

    ' OK: the values go back to Form1's fields as strings. Cancel (Button2) changes nothing.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form1.pingTarget = TextBox1.Text
        Form1.pingRepeat = CStr(ComboBox1.SelectedItem)
        Form1.pingDelay = CStr(ComboBox2.SelectedItem)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
