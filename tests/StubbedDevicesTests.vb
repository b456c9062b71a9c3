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
    Public Sub SppFrameOfManyHighBytesIsSentWithTheLowByteOfItsSum()
        Dim f = CalleTec.My.MyProject.Forms.Form1
        f.TextBox1.Clear()
        ' No adapter takes the frame: the SPI write's error box is closed.
        ClosingMessageBoxes(Sub() f.sendSPP(Enumerable.Repeat(CByte(&HFF), 300).ToArray(), 300))
        Assert.StartsWith("7e 01 2e ff ", f.TextBox1.Text)
        Assert.EndsWith(" ff 30 30 63 7e ", f.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub SppFrameReadBackTakesItsLengthFromBothBytes()
        Dim msg(264) As Byte
        msg(1) = 1 : msg(2) = 5
        Assert.StartsWith("len = 105(261)", CalleTec.My.MyProject.Forms.Form1.rcvSPP(msg))
    End Sub

    <Fact>
    Public Sub SerialPortListWithNoPortOfTheTypeHoldsOnlyNone()
        Dim cb As New ComboBox
        CalleTec.My.MyProject.Forms.Form1.getSerialPortNames(cb, "CP210x")
        Assert.Equal(New Object() {"NONE"}, cb.Items.Cast(Of Object)().ToArray())
        Assert.Equal(0, cb.SelectedIndex)
    End Sub

End Class
