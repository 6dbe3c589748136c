Public Class Form1

    ' A hidden Button1 tells the ribbon's loop to stop.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Button1.Visible = False
    End Sub

End Class
