Imports System.IO

Public Class ManufacturingTests

    <Fact>
    Public Sub ManufacturingOpensFromTheMenuAndGoWithNoUnitSaysSo()
        Dim main = CalleTec.My.MyProject.Forms.Form1
        Dim f = CalleTec.My.MyProject.Forms.Form10
        ' Load lists the station's JTAG configurations and shows the last MAC handed out, from the
        ' tools folder and the MAC files shipped beside the program.
        Dim cwd = Environment.CurrentDirectory
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Try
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
        Finally
            f.Hide()
            Environment.CurrentDirectory = cwd
        End Try
    End Sub

    <Fact>
    Public Sub ModuleTypeSetsCoreBaudTimeoutAndWlPorts()
        Dim f = CalleTec.My.MyProject.Forms.Form10
        f.ComboBox9.SelectedItem = "ISM43903-R48-USI"
        Assert.Equal({"bcm4390x", "43909B0", "43903", "9600"}, {f.pCore, f.pType, f.sType, f.pBaudRate})
        Assert.Equal(5000, f.reset_timeout)
        Assert.Equal("43909B0", CalleTec.My.MyProject.Forms.Form1.mtype)
        Assert.True(f.ComboBox14.Enabled)

        f.ComboBox9.SelectedItem = "ISM4343W-WBM-L151"
        Assert.Equal({"stm32f41x", "4343WA1", "4343W", "115200"}, {f.pCore, f.pType, f.sType, f.pBaudRate})
        Assert.Equal(1000, f.reset_timeout)
        Assert.False(f.ComboBox14.Enabled)
    End Sub

End Class
