' The jobs that go over Form1's serial port to the module at its far end (the stand-ins in stubs/).
Public Class SerialLinkTests

    Private ReadOnly f As Form1 = CalleTec.My.MyProject.Forms.Form1

    Public Sub New()
        ' The window shows, as the program shows it: its buttons click only then, and replies reach
        ' its terminal through its message loop.
        f.Show()
    End Sub

    ' Setup > Serial Port > Configure/Open with the dialog's first port, COM1, as a person does.
    Private Sub OpenCom1()
        f.hostif = "UART"
        OpenFromMenu(f.ConfigureToolStripMenuItem3, CalleTec.My.MyProject.Forms.Form3, Sub() CalleTec.My.MyProject.Forms.Form3.Button1.PerformClick())
    End Sub

    ' Runs the window's messages until the terminal shows text, or five seconds pass.
    Private Sub WaitForTerminal(text As String)
        WaitUntil(Function() f.TextBox1.Text.Contains(text))
    End Sub

    ' The same, until the terminal ends in a reply's prompt, which it must.
    Private Sub SeePrompt()
        WaitUntil(Function() f.TextBox1.Text.EndsWith("OK" & vbCrLf & "> "))
        Assert.EndsWith("OK" & vbCrLf & "> ", f.TextBox1.Text)
    End Sub

    ' Types cmd in the terminal's box and clicks SEND; a reply must follow.
    Private Sub SendAndSee(cmd As String)
        f.TextBox1.Clear()
        f.TextBox3.Text = cmd
        f.Button1.PerformClick()
        SeePrompt()
    End Sub

    ' Answers the program's next file dialog with path, as a person goes to its folder (the dialog's
    ' start folder may not exist, which Mono's Open refuses), then types its name and clicks Open.
    Private Sub OpenFileWhenAsked(path As String)
        Dim t As New Timer With {.Interval = 200}, clicks = 0
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Text = "Open" AndAlso x.Visible)
                               If d Is Nothing Then
                                   If clicks > 0 Then t.Stop()
                                   Return
                               End If
                               d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = If(clicks = 0, IO.Path.GetDirectoryName(path), path)
                               clicks += 1
                               d.AcceptButton.PerformClick()
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Public Sub ConfigureOpenOpensCom1AndTheTitleShowsIt()
        OpenCom1()
        Assert.True(f.SerialPort1.IsOpen)
        Assert.EndsWith("COM1:115200,8,n,1", f.Text)
        ' OK with the NONE entry, which the list holds when it finds no port: the open fails and
        ' says so.
        Dim dlg = CalleTec.My.MyProject.Forms.Form3
        ClosingMessageBoxes(Sub() OpenFromMenu(f.ConfigureToolStripMenuItem3, dlg, Sub()
                                                                                       dlg.ComboBox1.SelectedIndex = dlg.ComboBox1.Items.Add("NONE")
                                                                                       dlg.Button1.PerformClick()
                                                                                   End Sub))
        Assert.False(f.SerialPort1.IsOpen)
    End Sub

    <Fact>
    Public Sub SendSetsTheNetworkNameAndStatusConnectionShowsIt()
        OpenCom1()
        f.TextBox1.Clear()
        f.TextBox3.Text = "C1=MyNet"
        f.Button1.PerformClick()
        WaitForTerminal("OK" & vbCrLf & "> ")
        f.ConnectionToolStripMenuItem.PerformClick()
        Assert.Contains(vbCrLf & "MyNet" & vbCrLf & "OK" & vbCrLf & "> ", f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub AccessPointSetupShowsWhatItsPreviousOkSent()
        OpenCom1()
        Dim d = CalleTec.My.MyProject.Forms.Form13, shown = ""
        OpenFromMenu(f.SetupToolStripMenuItem1, d, Sub()
                                                       d.TextBox1.Text = "ApNet" : d.TextBox2.Text = "ip" : d.TextBox3.Text = "6"
                                                       d.TextBox4.Text = "3" : d.TextBox5.Text = "secret" : d.TextBox6.Text = "al"
                                                       d.Button1.PerformClick()
                                                   End Sub)
        OpenFromMenu(f.SetupToolStripMenuItem1, d, Sub()
                                                       shown = String.Join("|", d.TextBox1.Text, d.TextBox2.Text, d.TextBox3.Text, d.TextBox4.Text, d.TextBox5.Text, d.TextBox6.Text)
                                                       d.Button2.PerformClick()
                                                   End Sub)
        Assert.Equal("ApNet|ip|6|3|secret|al", shown)
    End Sub

    <Fact>
    Public Sub AccessPointCancelledFromHelpDebugLeavesRepliesShowing()
        OpenCom1()
        ' Help > Debug > Cancel, clicked while Access Point (A0) waits for a station.
        RunLater(AddressOf f.CancelToolStripMenuItem.PerformClick, 200)
        f.AccessPointToolStripMenuItem.PerformClick()
        f.TextBox3.Text = "I?"
        f.Button1.PerformClick()
        WaitForTerminal("ISM43362-M3G-L44")
        Assert.Contains("ISM43362-M3G-L44", f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub SoftwareResetFinishesOnTheStartUpLine()
        OpenCom1()
        f.TextBox1.Clear()
        f.SoftwareResetZRToolStripMenuItem.PerformClick()
        Assert.Matches("2011-20.*" & vbCrLf & "OK" & vbCrLf & "> $", f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub BlockingSendsCancelledFromHelpDebugLeaveRepliesShowing()
        OpenCom1()
        ' Help > Debug > Cancel, then Status > Application (I?), which sends and waits.
        f.CancelToolStripMenuItem.PerformClick()
        Try
            f.ApplicationToolStripMenuItem.PerformClick()
            SendAndSee("C?")
            ' The same with S0 typed as its command and data, which sends the data and waits.
            SendAndSee("S1=3")
            f.TextBox3.Text = "S0\rabc"
            f.Button1.PerformClick()
        Finally
            f.appCancel = False
        End Try
        SendAndSee("C?")
    End Sub

    <Fact>
    Public Sub SendWithS0AndNoTypedCrSendsTheLineAsACommand()
        OpenCom1()
        SendAndSee("S0abc")
    End Sub

    <Fact>
    Public Sub RcvBlockingAnswersErrorMatchAndTimeout()
        OpenCom1()
        Dim data As String = ""
        ' A reply holding "Error" (here the network's name) answers -1; later replies still show.
        SendAndSee("C1=Error")
        f.sendCMD("C?")
        Assert.Equal(-1, f.rcvBlocking("MyNet", 1, 2000, data))
        SendAndSee("C1=MyNet")
        ' The reply's leading CR LF matches at its very start; nothing sent is a timeout.
        f.sendCMD("I?")
        Assert.Equal(1, f.rcvBlocking(vbCrLf, 1, 2000, data))
        Assert.Equal(0, f.rcvBlocking("Accepted", 1, 300, data))
    End Sub

    <Fact>
    Public Sub SendDataBytesSendsTheCommandAndItsData()
        OpenCom1()
        f.TextBox1.Clear()
        f.sendDataBytes("S3=4", Text.Encoding.ASCII.GetBytes("abcd"))
        SeePrompt()
    End Sub

    <Fact>
    Public Sub SendFileTextFileEndsEachChunkOnTheLineThatPassesTheMinimum()
        OpenCom1()
        ' In a folder of its own: the dialog lists no other file there.
        Dim file = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName, "lines.txt")
        ' Six lines of 301 bytes with their CR LF: four pass the minimum of 1000, two are left.
        IO.File.WriteAllText(file, String.Concat(Enumerable.Repeat(New String("x"c, 299) & vbCrLf, 6)))
        f.sfrepeat = 1 : f.sfchunkmin = 1000 : f.sfchunkmax = 1200
        f.OnToolStripMenuItem.PerformClick()  ' Help > Debug > Local Echo > On shows each S1=
        f.TextBox1.Clear()
        OpenFileWhenAsked(file)
        f.TextFileToolStripMenuItem.PerformClick()
        IO.Directory.Delete(IO.Path.GetDirectoryName(file), True)
        Assert.Contains("S1=1204" & vbCr, f.TextBox1.Text)
        Assert.Contains("S1=602" & vbCr, f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub DispArrayShowsTheBytesAskedFor()
        f.TextBox1.Clear()
        f.dispArray(Text.Encoding.ASCII.GetBytes("0123456789ABCDEF"), 0, 16)
        Assert.EndsWith("00000000: 30 31 32 33 34 35 36 37 38 39 41 42 43 44 45 46 0123456789ABCDEF" & vbCrLf, f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub RawReceiveShowsAFrameThatEndsInTheReadAfterTheFrameBeforeIt()
        OpenCom1()
        f.TextBox1.Clear()
        ' Send/Receive > Receive Raw Data > Start runs this on a worker of its own; Stop ends it.
        Dim rx = Threading.Tasks.Task.Run(Sub() f.rawServer())
        WaitForTerminal("OK" & vbCrLf & "> ")
        ' The port's reads: a whole frame and the start of the next, then the rest of that one.
        SyncLock f.rcvQLock
            f.rcvQ.Enqueue(Text.Encoding.ASCII.GetBytes("abcdefghijklmn" & vbCrLf & "> ABCDEFG"))
            f.rcvQ.Enqueue(Text.Encoding.ASCII.GetBytes("HIJKLMN" & vbCrLf & "> "))
        End SyncLock
        WaitForTerminal("4142434445464748494A4B4C4D4E0D0A3E20")
        f.StopToolStripMenuItem2.PerformClick()
        While Not rx.IsCompleted
            Application.DoEvents()
        End While
        Assert.Contains("4142434445464748494A4B4C4D4E0D0A3E20", f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub EtherFrameOfAnOddPingLengthChecksumsItsLastByteAsAPaddedWord()
        Dim frame = f.createEtherFrame({192, 168, 1, 2}, {0, 0, 0, 0, 0, 1}, {192, 168, 1, 3}, {0, 0, 0, 0, 0, 2}, 33)
        Assert.Equal({75, &HE6, &HF0}, {frame.Length, frame(36), frame(37)})
    End Sub

    <Fact>
    Public Sub ReceiveTimeoutRefusesTextThatIsNoNumberAndTakesANumber()
        OpenCom1()
        f.TextBox1.Clear()
        Dim enter = Sub(text As String)
                        f.ToolStripTextBox9.Text = text
                        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.ToolStripTextBox9.TextBox, {New KeyPressEventArgs(ChrW(13))})
                    End Sub
        f.rcvTimeout = 10000
        ClosingMessageBoxes(Sub() enter("abc"))
        Assert.DoesNotContain("R2=", f.TextBox1.Text)
        Assert.Equal(10000, f.rcvTimeout)
        enter("9000")
        Assert.Contains("R2=9000", f.TextBox1.Text)
        Assert.Equal({9000, 9500}, {f.rcvTimeout, f.cmdTimeout})
        f.rcvTimeout = 10000 : f.cmdTimeout = 10500
    End Sub

End Class
