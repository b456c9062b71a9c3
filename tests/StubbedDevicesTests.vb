Public Class StubbedDevicesTests

    <Fact>
    Public Sub SpiFindDeviceWithNoAdapterReportsNoneAndKeepsTheHostInterface()
        Dim f = CalleTec.My.MyProject.Forms.Form1
        f.TextBox1.Clear()
        f.FindDeviceToolStripMenuItem1.PerformClick()
        Assert.Contains("No Cheetah devices found.", f.TextBox1.Text)
        Assert.Contains("No Aardvark devices found.", f.TextBox1.Text)
        Assert.Equal("UART", f.hostif)
    End Sub

    <Fact>
    Public Sub SerialPortListWithNoPortOfTheTypeHoldsOnlyNone()
        Dim cb As New ComboBox
        CalleTec.My.MyProject.Forms.Form1.getSerialPortNames(cb, "CP210x")
        Assert.Equal(New Object() {"NONE"}, cb.Items.Cast(Of Object)().ToArray())
        Assert.Equal(0, cb.SelectedIndex)
    End Sub

End Class
