Imports System.IO

Public Class ManufacturingTests
    Implements IDisposable

    Private ReadOnly main As Form1 = CalleTec.My.MyProject.Forms.Form1
    Private ReadOnly f As Form10 = CalleTec.My.MyProject.Forms.Form10
    Private ReadOnly cwd As String = Environment.CurrentDirectory
    Private copyDir As String

    ' Manufacturing opened in the program's folder, with unit 1 on its JTAG configuration and COM1,
    ' no files picked and every stage off: a test turns on what it runs.
    Private Sub Station()
        main.Show()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        main.ManufacturingToolStripMenuItem1.PerformClick()
        f.closeSerialPort()
        f.unit = {0, 1, 1, 1}
        f.ComboBox5.SelectedItem = "BCM9WCD1EVAL1"
        f.ComboBox1.SelectedItem = "COM1"
        f.TextBox1.Text = "" : f.TextBox2.Text = ""
        f.fmfg = 0 : f.mac = 1 : f.flash = 1 : f.test = 1 : f.pwrMode = 0
        f.CheckBox6.Checked = False
    End Sub

    ' Makes a folder of copies of the shipped MAC files the current folder.
    Private Sub InStationCopy()
        copyDir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        For Each name In {"mac.cvs", "mac_used.cvs"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(copyDir, name))
        Next
        Environment.CurrentDirectory = copyDir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The next test opens a new window, which Load sets up again.
        f.pwrMode = 0
        f.Dispose()
        Environment.CurrentDirectory = cwd
        If copyDir IsNot Nothing Then Directory.Delete(copyDir, True)
    End Sub

    <Fact>
    Public Sub ManufacturingOpensFromTheMenuAndGoWithNoUnitSaysSo()
        ' Load lists the station's JTAG configurations and shows the last MAC handed out, from the
        ' tools folder and the MAC files shipped beside the program.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        main.ManufacturingToolStripMenuItem1.PerformClick()
        Assert.True(f.Visible)
        Assert.Equal("C4:7F:51:00:00:FF", f.TextBox3.Text)
        Assert.Contains("BCM9WCD1EVAL1", f.ComboBox5.Items.Cast(Of String))
        Assert.Equal("43362", f.sType)
        Assert.Equal(Color.Yellow, f.OvalShape1.FillColor)
        Assert.NotNull(f.PictureBox1.Image)

        f.Button9.PerformClick()
        Assert.Contains("ERROR - No test unit selected", main.TextBox1.Text)
        Assert.EndsWith("*" & vbCrLf & vbCrLf & "> ", main.TextBox1.Text)
        Assert.Equal(Color.Green, f.Button9.BackColor)
    End Sub

    <Fact>
    Public Sub ModuleTypeSetsCoreBaudTimeoutAndWlPorts()
        f.ComboBox9.SelectedItem = "ISM43903-R48-USI"
        Assert.Equal({"bcm4390x", "43909B0", "43903", "9600"}, {f.pCore, f.pType, f.sType, f.pBaudRate})
        Assert.Equal(5000, f.reset_timeout)
        Assert.Equal("43909B0", main.mtype)
        Assert.True(f.ComboBox14.Enabled)

        f.ComboBox9.SelectedItem = "ISM4343W-WBM-L151"
        Assert.Equal({"stm32f41x", "4343WA1", "4343W", "115200"}, {f.pCore, f.pType, f.sType, f.pBaudRate})
        Assert.Equal(1000, f.reset_timeout)
        Assert.False(f.ComboBox14.Enabled)
    End Sub

    <Fact>
    Public Sub MfgPassLogsItsWorkersInTheWindowAndASecondGoWaits()
        Station()
        f.fmfg = 1
        f.TextBox1.Text = "mfg.bin"
        RunLater(AddressOf f.Button9.PerformClick, 1)
        f.Button9.PerformClick()
        Assert.Contains("args(0) = BCM9WCD1EVAL1", main.TextBox1.Text)
        Assert.Contains("[MFG FW ] Unit 1 - Failed to flash", main.TextBox1.Text)
        Assert.Equal(Color.Green, f.Button9.BackColor)
    End Sub

    <Fact>
    Public Sub MacStageWithItsRangeUsedUpSaysSoAgainOnTheNextGo()
        Station()
        InStationCopy()
        ' The range ends at the last address handed out.
        File.WriteAllText("mac_range.cvs", "C4:7F:51:00:00:00,C4:7F:51:00:00:FF")
        ' PROG MAC mode (Label5), where MAC runs without the MFG pass.
        f.macMode = 1 : f.mac = 0
        f.Button9.PerformClick()
        f.Button9.PerformClick()
        Assert.Contains("No MAC addresses left", main.TextBox1.Text)
        Assert.DoesNotContain("MAC Error", main.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub TestStageShowsABootLineWithNoC()
        Station()
        f.test = 0
        ' The unit's start-up line arrives cut short, before its "(C)".
        SyncLock main.rcvQLock
            main.rcvQ.Enqueue(Text.Encoding.ASCII.GetBytes("eS-WiFi module st"))
        End SyncLock
        f.Button9.PerformClick()
        Assert.Contains("[TEST   ] Complete", main.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub DefaultLeavesMacFlashAndTestOn()
        Station()
        f.Button7.PerformClick() : f.Button12.PerformClick() : f.Button8.PerformClick()
        Answer("OK")
        f.Button14.PerformClick()
        Assert.Equal({0, 0, 0}, {f.mac, f.flash, f.test})
    End Sub

    <Fact>
    Public Sub BrowseCancelledKeepsTheFilesPicked()
        Station()
        f.TextBox1.Text = "mfg.bin" : f.TextBox2.Text = "app.bin"
        Answer("OK", "Cancel", "OK", "Cancel")
        f.Button1.PerformClick()
        f.Button2.PerformClick()
        Assert.Equal({"mfg.bin", "app.bin"}, {f.TextBox1.Text, f.TextBox2.Text})
    End Sub

    <Fact>
    Public Sub ReMacLocationNotANumberSetsTheDefaultAndTurnsReMacOff()
        Station()
        main.mac_loc = 1
        Answer("OK:x")
        f.CheckBox7.Checked = True
        Assert.False(f.CheckBox7.Checked)
        Assert.Equal(0, main.mac_loc)
    End Sub

    <Fact>
    Public Sub PowerSupplyOnGetsItsStatusReply()
        Station()
        f.pwrMode = 1 : f.psState = 0
        main.TextBox1.Clear()
        ' The list as power mode fills it on a station with a supply on COM2 and one without.
        f.ComboBox10.Items.AddRange({"COM2: Serial Port (COM2)", "NONE"})
        f.ComboBox10.SelectedItem = "NONE"
        Assert.DoesNotContain("ERROR", main.TextBox1.Text)
        f.psState = 0
        f.ComboBox10.SelectedItem = "COM2: Serial Port (COM2)"
        Assert.Contains("[POWER  ] ON", main.TextBox1.Text)
        Assert.DoesNotContain("[rUB]TO", main.TextBox1.Text)
        ' A reply to OUTPUT1 or STATUS? that comes after the wait for STATUS? shows here, not in
        ' the next test (unless closing the port dropped it).
        WaitUntil(Function() main.TextBox1.Text.Split({"OK"}, StringSplitOptions.None).Length > 2)
    End Sub

    <Fact>
    Public Sub ProgramMacWithThePoolAtItsLastAddressKeepsThePool()
        InStationCopy()
        File.WriteAllText("mac.cvs", "C4:7F:51:FF:FF:FF,x")
        main.hostif = "UART"
        main.openSP("COM1", 115200, 0, 8, 1)
        main.ProgramMACAddressToolStripMenuItem.PerformClick()
        Assert.Contains("No MAC addresses left", main.TextBox1.Text)
        Assert.StartsWith("C4:7F:51:FF:FF:FF,x", File.ReadAllText("mac.cvs"))
    End Sub

End Class
