Public Class Form6

    ' OK: the values go back to Form1's fields; Form1 saves them to My.Settings. Cancel (Button2)
    ' changes nothing.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form1.serverAddr = TextBox1.Text
        Form1.serverPort = CInt(TextBox2.Text)
        Form1.localPath = TextBox3.Text
        Form1.localFile = TextBox4.Text
        Form1.remoteFile = TextBox5.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
