' Replaces the statistics server (www.stats.example), which can't be had here: it listens on this
' machine on the port given on the command line, takes the add-in's requests through http_proxy,
' appends dolo and dolk of each to podatki.txt in the folder it runs in, prints them and answers 200.
Module Program

    Sub Main(ByVal args() As String)
        Dim listener As New System.Net.HttpListener
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim request = context.Request
            If request.HttpMethod = "GET" AndAlso request.Url.AbsolutePath = "/projekti/kompresor/v2/podatki/preberi_podatke.asp" Then
                Dim zapis = "dolo=" & request.QueryString("dolo") & " dolk=" & request.QueryString("dolk")
                IO.File.AppendAllText("podatki.txt", zapis & vbLf)
                Console.WriteLine(zapis)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub

End Module
