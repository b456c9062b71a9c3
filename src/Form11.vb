''' <summary>
''' GPIO dialog. Each time it opens it asks the module for its GPIO state with G? through Form1's
''' rcvDataBlocking and shows the reply; OK closes it.
''' </summary>
Public Class Form11

    ' The dialog is hidden, not disposed, between openings, so the query runs each time it becomes
    ' visible rather than once in Load.
    Private Sub Form11_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then
            Dim data(256) As Byte
            Form1.rcvDataBlocking("G?", data)
            ' Unused bytes of the buffer stay zero; they are dropped from the text shown.
            TextBox1.Text = System.Text.Encoding.GetEncoding(437).GetString(data).TrimEnd(Chr(0))
        End If
    End Sub

End Class
