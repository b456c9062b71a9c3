Public Class DialogSettingsTests

    <Fact>
    Public Sub Form2OkWritesTheWiFiFieldsThatForm1SavesAndCancelKeepsThem()
        Dim f1 = CalleTec.My.MyProject.Forms.Form1, f2 = CalleTec.My.MyProject.Forms.Form2
        f1.ssid = "old" : f1.pass = "pw" : f1.security = 4 : f1.dhcp = 1 : f1.ipaddr = "ip"
        f1.netmsk = "nm" : f1.gateway = "gw"
        Dim shown As String = Nothing
        OpenFromMenu(f1.ConfigureToolStripMenuItem7, f2, Sub()
                                                            shown = f2.TextBox1.Text & "," & f2.ComboBox1.Text & "," & f2.ComboBox2.Text & "," & f2.TextBox4.Text & "," & f2.TextBox5.Text
                                                            f2.TextBox1.Text = "lab" : f2.TextBox2.Text = "key" : f2.TextBox3.Text = "ip2"
                                                            f2.TextBox4.Text = "255.255.255.0" : f2.TextBox5.Text = "10.0.0.1"
                                                            f2.ComboBox1.SelectedIndex = 3 : f2.ComboBox2.SelectedIndex = 0
                                                            f2.Button1.PerformClick()
                                                        End Sub)
        Assert.Equal("old,WPA-Mixed,DHCP,nm,gw", shown)
        Assert.Equal({"lab", "key", "3", "0", "ip2", "255.255.255.0", "10.0.0.1"}, {f1.ssid, f1.pass, CStr(f1.security), CStr(f1.dhcp), f1.ipaddr, f1.netmsk, f1.gateway})
        Dim st = CalleTec.My.MySettings.Default
        Assert.Equal({"lab", "key", "3", "0", "ip2"}, {st.SSID, st.PASS, st.SECURITY, st.DHCP, st.IPADDR})

        OpenFromMenu(f1.ConfigureToolStripMenuItem7, f2, Sub()
                                                            f2.TextBox1.Text = "x" : f2.ComboBox1.SelectedIndex = 0 : f2.TextBox5.Text = "x"
                                                            f2.Button2.PerformClick()
                                                        End Sub)
        Assert.Equal({"lab", "3", "lab", "10.0.0.1"}, {f1.ssid, CStr(f1.security), st.SSID, f1.gateway})
    End Sub

    <Fact>
    Public Sub Form4OkWritesTheProtocolFieldsThatForm1Saves()
        Dim f1 = CalleTec.My.MyProject.Forms.Form1, f4 = CalleTec.My.MyProject.Forms.Form4
        f1.socketP0 = 0 : f1.proto = 0 : f1.scmode = 1 : f1.dns = 0 : f1.locport = 5024 : f1.remport = 5025
        CalleTec.My.MySettings.Default.P9 = "0"
        Dim shown As String = Nothing
        OpenFromMenu(f1.TCPToolStripMenuItem1, f4, Sub()
                                                      shown = f4.ComboBox1.Text & "," & f4.ComboBox2.Text & "," & f4.TextBox1.Text & "," & f4.CheckBox1.Checked
                                                      f4.ComboBox3.SelectedIndex = 1 : f4.ComboBox1.SelectedIndex = 4 : f4.ComboBox2.SelectedIndex = 2
                                                      f4.ComboBox4.SelectedIndex = 2 : f4.CheckBox1.Checked = True
                                                      f4.TextBox1.Text = "80" : f4.TextBox2.Text = "host" : f4.TextBox3.Text = "1883"
                                                      f4.TextBox4.Text = "pb" : f4.TextBox5.Text = "sb" : f4.TextBox6.Text = "1"
                                                      f4.TextBox7.Text = "un" : f4.TextBox8.Text = "pw"
                                                      f4.Button1.PerformClick()
                                                  End Sub)
        Assert.Equal("TCP,TCP Server,5024,False", shown)
        Assert.Equal({1, 4, 80, 1, 1883, 2}, {f1.socketP0, f1.proto, f1.locport, f1.dns, f1.remport, f1.scmode})
        Assert.Equal({"host", "pb", "sb", "1", "un", "pw"}, {f1.remip, f1.pbtopic, f1.sbtopic, f1.mqttmode, f1.mqttun, f1.mqttpswd})
        Dim st = CalleTec.My.MySettings.Default
        Assert.Equal({"1", "4", "80", "1", "1883", "2", "2", "host", "pb"}, {CStr(st.SOCKETP0), st.PROTO, st.LOCPORT, st.DNS, st.REMPORT, st.SCMODE, st.P9, st.REMIP, st.PBTOPIC})
    End Sub

End Class
