' Plays Word's part and no more: opens a text file as the active document, starts the add-in,
' presses "Tekst kompresor" and writes the document's text back to the file.
Public Module Program

    Sub Main(ByVal args() As String)
        Dim word = Odpri(IO.File.ReadAllText(args(0)))
        TekstKompresor(word).PerformClick()
        IO.File.WriteAllText(args(0), word.ActiveDocument.Range.Text)
    End Sub

    ' Opens the text as Word's active document.
    Public Function Odpri(ByVal tekst As String) As Application
        Dim word As New Application With {.ActiveDocument = New Document}
        word.ActiveDocument.Range.Text = tekst
        Return word
    End Function

    ' Starts the add-in as Word does, shows its ribbons and finds the button on the tab "Kompresor".
    Public Function TekstKompresor(ByVal word As Application) As RibbonButton
        Dim ribbons = New Kompresor1.ThisAddIn(word).CreateRibbonObjects()
        For Each ribbon In ribbons
            ribbon.PerformLoad()
        Next
        Return (From ribbon In ribbons, tab In ribbon.Tabs, group In tab.Groups, button In group.Items.OfType(Of RibbonButton)
                Where tab.Label = "Kompresor" AndAlso button.Label = "Tekst kompresor" Select button).Single
    End Function

End Module
