Public Class SettingsTests

    ' The program's next start reads back what this one saved, the settings that no code read
    ' before the save included; its window takes the IP address from them.
    <Fact>
    Public Sub SettingsSavedUnreadReadBackAtTheNextStart()
        Dim lastStart As New CalleTec.My.MySettings()
        Dim kept = {lastStart.PASS, lastStart.SECURITY}
        Dim s As New CalleTec.My.MySettings()
        s.SSID = "lab"
        s.IPADDR = "192.168.50.20"
        s.Save()
        Dim nextStart As New CalleTec.My.MySettings()
        Assert.Equal("lab", nextStart.SSID)
        Assert.Equal(kept, {nextStart.PASS, nextStart.SECURITY})
        Assert.NotEqual("", nextStart.SECURITY)

        CalleTec.My.MySettings.Default.Reload()
        Dim f As New Form1   ' disposing it would end the process, as closing the program does
        f.Show()
        f.Hide()
        Assert.Equal("192.168.50.20", f.ipaddr)
    End Sub

End Class
