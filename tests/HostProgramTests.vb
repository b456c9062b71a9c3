Imports System.IO

' The Windows programs that Form1's menus start (here the stand-ins the build puts beside it).
Public Class HostProgramTests

    Private ReadOnly f As Form1 = CalleTec.My.MyProject.Forms.Form1

    ' Clicks the items in the program's folder as the current folder, as when a user starts it
    ' there: Shell and the OpenOCD path look for their programs in the current folder.
    Private Sub ClickInAppFolder(ParamArray items As ToolStripItem())
        Dim cwd = Environment.CurrentDirectory
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        f.TextBox1.Clear()
        Try
            For Each item In items
                item.PerformClick()
            Next
        Finally
            Environment.CurrentDirectory = cwd
        End Try
    End Sub

    <Fact>
    Public Sub OpenAppFolderAndSoftApShowRunTheirProgramAndSaySo()
        ClickInAppFolder(f.OpenFolderToolStripMenuItem, f.ShowToolStripMenuItem)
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

    <Fact>
    Public Sub UpdateAndJtagResetWithEvbRunOpenOcdWhichFindsNoCore()
        Dim jtag = f.jtag
        f.jtag = "BCM9WCD1EVAL1"
        Try
            ClickInAppFolder(f.UpdateToolStripMenuItem, f.Stm32f2xToolStripMenuItem)
        Finally
            f.jtag = jtag
        End Try
        Assert.Contains("Unable to detect processor core!", f.TextBox1.Text)
        Assert.Contains("Resetting STM32F2x ... Complete", f.TextBox1.Text)
    End Sub

End Class
