Public Class DialogToolsTests

    Private ReadOnly f As Form1 = CalleTec.My.MyProject.Forms.Form1

    ' Clicks the menu item; once the dialog is up, edit reads and changes its controls and OK
    ' (or Cancel) closes it.
    Private Shared Sub Run(menu As ToolStripMenuItem, dlg As Form, edit As Action, Optional ok As Boolean = True)
        OpenFromMenu(menu, dlg, Sub()
                                    edit()
                                    If ok Then dlg.AcceptButton.PerformClick() Else dlg.CancelButton.PerformClick()
                                End Sub)
    End Sub

    <Fact>
    Public Sub SendFileConfigureWritesRepeatAndChunksBack()
        Dim d = CalleTec.My.MyProject.Forms.Form5, shown = ""
        f.sfrepeat = 1 : f.sfchunkmin = 1000 : f.sfchunkmax = 1200
        Run(f.ConfigureToolStripMenuItem, d, Sub()
                                                 shown = d.ComboBox1.SelectedItem & " " & d.TextBox1.Text & " " & d.TextBox2.Text
                                                 d.ComboBox1.SelectedItem = "3" : d.TextBox1.Text = "500" : d.TextBox2.Text = "900"
                                             End Sub)
        Assert.Equal("1 1000 1200", shown)
        Assert.Equal({3, 500, 900}, {f.sfrepeat, f.sfchunkmin, f.sfchunkmax})
    End Sub

    <Fact>
    Public Sub SendFileConfigureCancelKeepsTheFields()
        Dim d = CalleTec.My.MyProject.Forms.Form5
        f.sfrepeat = 2 : f.sfchunkmin = 10 : f.sfchunkmax = 20
        Run(f.ConfigureToolStripMenuItem, d, Sub()
                                                 d.ComboBox1.SelectedItem = "5" : d.TextBox1.Text = "1" : d.TextBox2.Text = "2"
                                             End Sub, False)
        Assert.Equal({2, 10, 20}, {f.sfrepeat, f.sfchunkmin, f.sfchunkmax})
    End Sub

    <Fact>
    Public Sub TftpConfigureWritesBackAndTheCallerSaves()
        Dim d = CalleTec.My.MyProject.Forms.Form6, shown = ""
        f.serverAddr = "tftphost" : f.serverPort = 69
        Run(f.ConfigureToolStripMenuItem4, d, Sub()
                                                  shown = d.TextBox1.Text & ":" & d.TextBox2.Text
                                                  d.TextBox1.Text = "otherhost" : d.TextBox2.Text = "6969" : d.TextBox3.Text = "dl"
                                                  d.TextBox4.Text = "a.txt" : d.TextBox5.Text = "b.txt"
                                              End Sub)
        Assert.Equal("tftphost:69", shown)
        Assert.Equal({"otherhost", "6969", "dl", "a.txt", "b.txt"}, {f.serverAddr, f.serverPort.ToString, f.localPath, f.localFile, f.remoteFile})
        Dim s = CalleTec.My.MySettings.Default
        Assert.Equal({"otherhost", "6969", "dl", "a.txt", "b.txt"}, {s.TFTPSERVERADDR, s.TFTPSERVERPORT, s.TFTPLFP, s.TFTPLFN, s.TFTPRFN})
    End Sub

    <Fact>
    Public Sub WebServerConfigureWritesBackAndTheCallerSaves()
        Dim d = CalleTec.My.MyProject.Forms.Form7, shown = ""
        f.webServerAddr = "webhost" : f.webServerPort = 80
        Run(f.ConfigureToolStripMenuItem5, d, Sub()
                                                  shown = d.TextBox1.Text & ":" & d.TextBox2.Text
                                                  d.TextBox1.Text = "otherhost" : d.TextBox2.Text = "8080"
                                                  d.TextBox3.Text = "www" : d.TextBox4.Text = "index.html"
                                              End Sub)
        Assert.Equal("webhost:80", shown)
        Assert.Equal({"otherhost", "8080", "www", "index.html"}, {f.webServerAddr, f.webServerPort.ToString, f.webServerRoot, f.webServerDefaultPage})
        Dim s = CalleTec.My.MySettings.Default
        Assert.Equal({"otherhost", "8080", "www", "index.html"}, {s.WEBADDR, s.WEBPORT, s.WEBRP, s.WEBDP})
    End Sub

    <Fact>
    Public Sub PingConfigureWritesTargetRepeatAndDelayBack()
        Dim d = CalleTec.My.MyProject.Forms.Form8, shown = "", hostif = f.hostif
        f.pingTarget = "pinghost" : f.pingRepeat = "0" : f.pingDelay = "0"
        ' No host interface: the caller sends no T1/T2/T3 command after the dialog.
        f.hostif = ""
        Try
            Run(f.ConfigureToolStripMenuItem2, d, Sub()
                                                      shown = d.TextBox1.Text & " " & d.ComboBox1.SelectedItem & " " & d.ComboBox2.SelectedItem
                                                      d.TextBox1.Text = "otherhost" : d.ComboBox1.SelectedItem = "4" : d.ComboBox2.SelectedItem = "100"
                                                  End Sub)
        Finally
            f.hostif = hostif
        End Try
        Assert.Equal("pinghost 0 0", shown)
        Assert.Equal({"otherhost", "4", "100"}, {f.pingTarget, f.pingRepeat, f.pingDelay})
    End Sub

End Class
