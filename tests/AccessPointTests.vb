Public Class AccessPointTests

    ' Opens Form13 over Form1 as the Setup handler does; once it shows, act runs inside the modal loop.
    Private Shared Function OpenForm13(act As Action(Of Form13)) As Integer
        Dim f13 = CalleTec.My.MyProject.Forms.Form13, r As Integer
        WhileShown(f13, Sub() act(f13), Sub() r = f13.ShowDialog(CalleTec.My.MyProject.Forms.Form1))
        Return r
    End Function

    <Fact>
    Public Sub Form13ShowsForm1FieldsEachOpenAndOkWritesThemBack()
        Dim field = CalleTec.My.MyProject.Forms.Form1.field
        For i = 0 To 7
            field(i) = "v" & i
        Next
        field(4) = Nothing  ' a short A? reply leaves a token missing
        field(8) = "0"
        Dim shown As String = Nothing
        Dim r As Integer = OpenForm13(Sub(f)
                                          shown = f.TextBox1.Text & f.TextBox6.Text & f.CheckBox1.Checked
                                          f.TextBox1.Text = "net"
                                          f.CheckBox1.Checked = True
                                          f.Button1.PerformClick()
                                      End Sub)
        Assert.Equal(1, r)
        Assert.Equal("v0v6False", shown)
        Assert.Equal({"net", "v1", "v2", "v3", "", "v5", "v6", "v7", "1"}, field.Take(9).ToArray())

        ' Opened again it shows the current field(); Cancel returns other than 1 and writes nothing.
        field(0) = "other"
        r = OpenForm13(Sub(f)
                           shown = f.TextBox1.Text
                           f.TextBox1.Text = "x"
                           f.Button2.PerformClick()
                       End Sub)
        Assert.NotEqual(1, r)
        Assert.Equal("other", shown)
        Assert.Equal("other", field(0))
    End Sub

End Class
