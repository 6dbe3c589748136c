''' <summary>
''' Tests drive the add-in the way Example.Program plays Word. Odpri puts a text in a new active
''' document, and TekstKompresor loads the ribbon and finds its button. Skrajsaj then presses that
''' button and reads the document text back. Some tests call the ribbon's public functions directly
''' on a ribbon whose Load was never raised. The network tests rely on the http_proxy environment
''' variable: one listens on that port to catch the add-in's request, and the other only checks that
''' a call returns.
''' </summary>
Public Class Tests

    Private Const Stavki As String = "Pes, ki laja, teče. Mačka, ki je stara, spi. Ptič, ki poje. Riba plava (kot vedno) v vodi."

    Private Shared Function Ribbon() As Kompresor1.Kompresor1_Ribbon1
        ' Building ThisAddIn fills Globals, which the ribbon's code may read. The first ribbon
        ' object is the only one CreateRibbonObjects returns.
        Return New Kompresor1.ThisAddIn(Example.Program.Odpri("")).CreateRibbonObjects()(0)
    End Function

    ' Presses "Tekst kompresor" while a timer plays the user: it presses Form1's Button1 when
    ' prekini is set, and closes the message box.
    Private Shared Function Skrajsaj(ByVal tekst As String, ByVal prekini As Boolean) As String
        Dim word = Example.Program.Odpri(tekst)
        Dim button = Example.Program.TekstKompresor(word)
        ' A Windows Forms timer ticks on this thread only while a message loop runs, so its ticks
        ' come during the click handler's modal windows. Disposing it after the click keeps it
        ' from firing in later tests.
        Using timer As New Timer With {.Interval = 1}
            AddHandler timer.Tick, Sub()
                                       ' OpenForms is copied first because closing a form while
                                       ' enumerating the live collection would change it mid-loop.
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           If TypeOf form IsNot Kompresor1.Form1 Then
                                               form.Close()
                                           ElseIf prekini Then
                                               DirectCast(form.Controls("Button1"), Button).PerformClick()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            button.PerformClick()
        End Using
        Return word.ActiveDocument.Range.Text
    End Function

    <Fact>
    Public Sub Start_ribbon_holds_Tekst_kompresor_with_its_image()
        Assert.NotNull(Example.Program.TekstKompresor(Example.Program.Odpri("")).Image)
    End Sub

    <Fact>
    Public Sub Tekst_kompresor_shortens_the_document_in_place()
        ' The 90-character Stavki shortens to these 46 characters, which are the dolo and dolk
        ' values the server test expects.
        Assert.Equal("Pes teče. Mačka spi. Ptič. Riba plava  v vodi.", Skrajsaj(Stavki, False))
    End Sub

    <Fact>
    Public Sub Stop_ends_the_shortening()
        ' The 100 joined copies give a long text, and the assertion needs the first two sentences
        ' to come back unshortened once Button1 is pressed.
        Assert.StartsWith("Pes, ki laja, teče. Mačka, ki je stara, spi.", Skrajsaj(String.Join(" ", Enumerable.Repeat(Stavki, 100)), True))
    End Sub

    <Fact>
    Public Sub F_odrezi_vrinjen_stavek_s_ki_cuts_a_trailing_clause_only()
        Dim ribbon = Tests.Ribbon()
        ' The first case cuts a clause that ends the sentence and keeps "!?". The second keeps a
        ' clause followed by more words, and the third keeps "kivi" because it only starts with
        ' "ki".
        Assert.Equal("Pes!?", ribbon.F_odrezi_vrinjen_stavek_s_ki("Pes, ki laja!?"))
        Assert.Equal("Pes, ki laja, teče.", ribbon.F_odrezi_vrinjen_stavek_s_ki("Pes, ki laja, teče."))
        Assert.Equal("Kupil je jabolka, kivi.", ribbon.F_odrezi_vrinjen_stavek_s_ki("Kupil je jabolka, kivi."))
    End Sub

    <Fact>
    Public Sub F_odstrani_nekaj_med_nekaj_removes_lower_case_spans_of_several_words()
        Dim ribbon = Tests.Ribbon()
        ' The span ", ki je star, " is several lower-case words and is removed. The one-word ",
        ' Ana, " stays, as do the capitalised "Ana Novak" and the single word "(star)".
        Assert.Equal("Pes laja, Ana, teče.", ribbon.F_odstrani_nekaj_med_nekaj("Pes, ki je star, laja, Ana, teče.", ", ", ", "))
        Assert.Equal("Pes, Ana Novak, teče.", ribbon.F_odstrani_nekaj_med_nekaj("Pes, Ana Novak, teče.", ", ", ", "))
        Assert.Equal("Pes (star) laja.", ribbon.F_odstrani_nekaj_med_nekaj("Pes (star) laja.", " (", ")"))
    End Sub

    <Fact>
    Public Sub Poslji_podatke_na_splet_sends_the_lengths_to_the_statistics_server()
        Using listener As New System.Net.HttpListener
            ' Listening on the proxy's port catches the add-in's request, because it is sent
            ' through http_proxy.
            listener.Prefixes.Add("http://*:" & New Uri(Environment.GetEnvironmentVariable("http_proxy")).Port & "/")
            listener.Start()
            Dim zahteva = listener.GetContextAsync().ContinueWith(Function(context)
                                                                     ' Closing the response sends the default 200, so the
                                                                     ' request made during the click can complete.
                                                                     context.Result.Response.Close()
                                                                     Return context.Result.Request.Url.PathAndQuery
                                                                 End Function)
            Skrajsaj(Stavki, False)
            Assert.Equal("/projekti/kompresor/v2/podatki/preberi_podatke.asp?dolo=90&dolk=46", zahteva.Result)
        End Using
    End Sub

    <Fact>
    Public Sub Poslji_podatke_na_splet_ignores_a_failed_request()
        ' There is no assertion, so the test passes whenever the call returns without throwing.
        Ribbon().Poslji_podatke_na_splet(180, 109)
    End Sub
End Class
