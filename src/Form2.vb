''' <summary>
''' Network > Configure: the Wi-Fi settings. Form1 fills the controls before ShowDialog and saves
''' its fields to My.Settings after it returns.
''' </summary>
Public Class Form2

    ' OK writes the entries back to Form1's fields. Cancel leaves them as they were.
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Form1.ssid = TextBox1.Text
        Form1.pass = TextBox2.Text
        ' The list index is the number sent as C3=.
        Form1.security = ComboBox1.SelectedIndex
        Form1.dhcp = ComboBox2.SelectedIndex
        Form1.ipaddr = TextBox3.Text
        Form1.netmsk = TextBox4.Text
        Form1.gateway = TextBox5.Text
    End Sub

End Class
