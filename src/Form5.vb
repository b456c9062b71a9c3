Public Class Form5

    ' OK: the values go back to Form1's fields. Cancel (Button2) changes nothing.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form1.sfrepeat = CInt(ComboBox1.SelectedItem)
        Form1.sfchunkmin = CInt(TextBox1.Text)
        Form1.sfchunkmax = CInt(TextBox2.Text)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
