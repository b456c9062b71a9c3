''' <summary>
''' Protocol > Configure: the socket settings. Form1 fills the controls before ShowDialog, saves
''' its fields to My.Settings after it returns and takes P9 from ComboBox4 itself. Form1_Load adds
''' WS and WSS to the protocol list as items 5 and 6.
''' </summary>
Public Class Form4

    ' OK writes the entries back to Form1's fields. Cancel leaves them as they were.
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A port that is not a number throws here, before any field is written.
        Dim lport As Integer = CInt(TextBox1.Text)
        Dim rport As Integer = CInt(TextBox3.Text)

        Form1.socketP0 = ComboBox3.SelectedIndex
        Form1.proto = ComboBox1.SelectedIndex
        Form1.pbtopic = TextBox4.Text
        Form1.sbtopic = TextBox5.Text
        Form1.mqttmode = TextBox6.Text
        Form1.mqttun = TextBox7.Text
        Form1.mqttpswd = TextBox8.Text
        Form1.locport = lport
        Form1.remip = TextBox2.Text
        ' Form1 sends remip through D0 when dns is nonzero.
        Form1.dns = If(CheckBox1.Checked, 1, 0)
        Form1.remport = rport
        Form1.scmode = ComboBox2.SelectedIndex
    End Sub

End Class
