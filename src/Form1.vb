Public Class Form1

    ' The ribbon's loop runs on the UI thread: each progress it writes lets pending window
    ' messages through, so the form shows it and a click on Button1 gets through.
    Private Sub Label1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.TextChanged
        Application.DoEvents()
    End Sub

    ' A hidden Button1 tells the ribbon's loop to stop.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Button1.Visible = False
    End Sub

End Class
