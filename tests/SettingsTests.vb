Public Class SettingsTests

    ' The program's next start reads back what this one saved, the settings that no code read
    ' before the save included.
    <Fact>
    Public Sub SettingsSavedUnreadReadBackAtTheNextStart()
        Dim lastStart As New CalleTec.My.MySettings()
        Dim kept = {lastStart.PASS, lastStart.SECURITY}
        Dim s As New CalleTec.My.MySettings()
        s.SSID = "lab"
        s.Save()
        Dim nextStart As New CalleTec.My.MySettings()
        Assert.Equal("lab", nextStart.SSID)
        Assert.Equal(kept, {nextStart.PASS, nextStart.SECURITY})
        Assert.NotEqual("", nextStart.SECURITY)
    End Sub

End Class
