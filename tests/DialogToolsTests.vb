Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Tasks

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

    ' Runs TFTP Get or Put from its menu item over this PC's own sockets (debugWiFi), with a
    ' server on the loopback address: peer takes the request and answers from a port of its own,
    ' as a TFTP server does. The local file is fileName in the test's folder.
    Private Sub TftpTransfer(item As ToolStripMenuItem, fileName As String, peer As Action(Of UdpClient, IPEndPoint))
        Dim listener As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0)), transfer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
        listener.Client.ReceiveTimeout = 5000 : transfer.Client.ReceiveTimeout = 5000
        Dim server = Task.Run(Sub()
                                  Dim client As IPEndPoint = Nothing
                                  listener.Receive(client)
                                  peer(transfer, client)
                              End Sub)
        Dim hostif = f.hostif
        f.hostif = "" : f.debugWiFi = True
        f.serverAddr = "127.0.0.1" : f.serverPort = CType(listener.Client.LocalEndPoint, IPEndPoint).Port
        f.localPath = AppDomain.CurrentDomain.BaseDirectory : f.localFile = fileName : f.remoteFile = "remote.bin"
        Try
            item.PerformClick()
            server.Wait()
        Finally
            f.hostif = hostif : f.debugWiFi = False : f.appCancel = False
            listener.Close() : transfer.Close()
        End Try
    End Sub

    ' A TFTP data packet: block blk of data, octets bytes a block.
    Private Function DataBlock(data As Byte(), blk As Integer) As Byte()
        Return New Byte() {0, 3, 0, CByte(blk)}.Concat(data.Skip((blk - 1) * f.octets).Take(f.octets)).ToArray()
    End Function

    <Fact>
    Public Sub TftpPutToAServerThatTakesTheBlockSizeSendsTheFile()
        Dim data = Enumerable.Range(0, 100).Select(Function(i) CByte(i)).ToArray(), got As Byte() = Nothing
        File.WriteAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tftp-put.bin"), data)
        TftpTransfer(f.PutToolStripMenuItem, "tftp-put.bin", Sub(peer, client)
                                                                 ' The option acknowledgement (OACK) of blksize.
                                                                 Dim oack = Encoding.ASCII.GetBytes(ChrW(0) & ChrW(6) & "blksize" & ChrW(0) & f.octets & ChrW(0))
                                                                 peer.Send(oack, oack.Length, client)
                                                                 got = peer.Receive(client)
                                                                 peer.Send(New Byte() {0, 4, 0, 1}, 4, client)
                                                             End Sub)
        Assert.Equal(New Byte() {0, 3, 0, 1}.Concat(data), got)
    End Sub

    <Fact>
    Public Sub TftpGetOfAFullBlockAndALastOneWritesBoth()
        Dim data = Enumerable.Range(0, f.octets + 10).Select(Function(i) CByte(i Mod 251)).ToArray()
        TftpTransfer(f.GetToolStripMenuItem, "tftp-get.bin", Sub(peer, client)
                                                                 For blk = 1 To 2
                                                                     peer.Send(DataBlock(data, blk), DataBlock(data, blk).Length, client)
                                                                     peer.Receive(client)
                                                                 Next
                                                             End Sub)
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tftp-get.bin")))
    End Sub

    <Fact>
    Public Sub TftpGetCancelledFromHelpDebugKeepsWhatCameAndReleasesTheFile()
        Dim data = New Byte(2 * f.octets - 1) {}
        ' Help > Debug > Cancel, clicked after the first block on this thread, where the transfer
        ' runs the window's messages: ui's handle is made here.
        Dim ui As New Control, h = ui.Handle
        TftpTransfer(f.GetToolStripMenuItem, "tftp-cancel.bin", Sub(peer, client)
                                                                    peer.Send(DataBlock(data, 1), DataBlock(data, 1).Length, client)
                                                                    peer.Receive(client)
                                                                    ui.BeginInvoke(New MethodInvoker(AddressOf f.CancelToolStripMenuItem.PerformClick))
                                                                    peer.Send(DataBlock(data, 2), DataBlock(data, 2).Length, client)
                                                                End Sub)
        Using s As New FileStream(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tftp-cancel.bin"), FileMode.Open, FileAccess.Write, FileShare.None)
            Assert.Equal(CLng(f.octets), s.Length)
        End Using
    End Sub

    <Fact>
    Public Sub WebServerSendsAStylesheetAsCss()
        Dim root = AppDomain.CurrentDomain.BaseDirectory, probe As New TcpListener(IPAddress.Loopback, 0)
        File.WriteAllText(Path.Combine(root, "style.css"), "p { color: red }")
        probe.Start() : f.webServerPort = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        f.debugWiFi = True : f.webServerAddr = "127.0.0.1" : f.webServerRoot = root
        ' A browser asks for the stylesheet once the server listens; then DoStop is set, as Web
        ' Server > Stop does, and one more connection lets a waiting accept see it.
        Dim browser = Task.Run(Function()
                                   Using c As New TcpClient()
                                       Dim wait = Diagnostics.Stopwatch.StartNew()
                                       While Not c.Connected AndAlso wait.ElapsedMilliseconds < 5000
                                           Try
                                               c.Connect(IPAddress.Loopback, f.webServerPort)
                                           Catch ex As SocketException
                                               Threading.Thread.Sleep(50)
                                           End Try
                                       End While
                                       Dim req = Encoding.ASCII.GetBytes("GET /style.css HTTP/1.1" & vbCrLf & "Host: localhost" & vbCrLf & vbCrLf)
                                       c.GetStream().Write(req, 0, req.Length)
                                       Dim reply = New StreamReader(c.GetStream(), Encoding.ASCII).ReadToEnd()
                                       f.DoStop = True
                                       Try
                                           Call New TcpClient("127.0.0.1", f.webServerPort).Close()
                                       Catch ex As SocketException
                                           ' The server saw Stop before it waited again.
                                       End Try
                                       Return reply
                                   End Using
                               End Function)
        Try
            f.StartToolStripMenuItem1.PerformClick()
        Finally
            f.debugWiFi = False
        End Try
        Assert.Contains("Content-Type: text/css" & vbCrLf, browser.Result)
    End Sub

End Class
