''' <summary>
''' Access point setup. Form1 fills field() from the A? reply before ShowDialog; OK writes the
''' boxes back into field() and returns DialogResult.OK, which Form1 then sends to the module.
''' </summary>
Public Class Form13

    ' The dialog is hidden, not disposed, between openings, so the values are loaded each time it
    ' becomes visible rather than once in Load.
    Private Sub Form13_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then
            TextBox1.Text = Form1.field(0)
            TextBox2.Text = Form1.field(1)
            TextBox3.Text = Form1.field(2)
            TextBox4.Text = Form1.field(3)
            TextBox5.Text = Form1.field(4)
            TextBox6.Text = Form1.field(6)
            CheckBox1.Checked = (Form1.field(8) = "1")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Text is never Nothing, so every field written here is a string Form1 can send.
        Form1.field(0) = TextBox1.Text
        Form1.field(1) = TextBox2.Text
        Form1.field(2) = TextBox3.Text
        Form1.field(3) = TextBox4.Text
        Form1.field(4) = TextBox5.Text
        Form1.field(6) = TextBox6.Text
        If CheckBox1.Checked Then
            Form1.field(8) = "1"
        Else
            Form1.field(8) = "0"
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
