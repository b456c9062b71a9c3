Imports System.IO

' The Windows programs that Form1's menus start (here the stand-ins the build puts beside it).
Public Class HostProgramTests

    Private ReadOnly f As Form1 = CalleTec.My.MyProject.Forms.Form1

    <Fact>
    Public Sub OpenAppFolderAndSoftApShowRunTheirProgramAndSaySo()
        ' Shell finds a program in the working folder, the program's own when started as a user does.
        Dim cwd = Environment.CurrentDirectory
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        f.TextBox1.Clear()
        Try
            f.OpenFolderToolStripMenuItem.PerformClick()
            f.ShowToolStripMenuItem.PerformClick()
        Finally
            Environment.CurrentDirectory = cwd
        End Try
        Assert.Contains("Opening: " & Application.StartupPath, f.TextBox1.Text)
        Assert.Contains("Showing Windows 7/10 wlan hostednetwork", f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub JtagResetWithStLinkRunsTheUtilityPickedAndCompletes()
        Dim jtag = f.jtag
        f.jtag = "ST-Link"
        f.stLinkPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ST-LINK_CLI.exe")
        f.TextBox1.Clear()
        Try
            f.Stm32f2xToolStripMenuItem.PerformClick()
        Finally
            f.jtag = jtag
        End Try
        Assert.Contains("Resetting STM32F2x ... Complete", f.TextBox1.Text)
    End Sub

End Class
