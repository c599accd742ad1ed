Imports BrivoNor.KhmerPhrase
Module Module1
    Private WithEvents obj As KhmerPhrase
    Private wapp As Word.Application
    Private wrng As Word.Range
    Dim sw As New System.IO.StreamWriter("Phase.txt")
    Sub main()
        ' An empty path attaches to the running Word instance and raises an error if none is
        ' running.
        wapp = GetObject(, "word.application")
        obj = New KhmerPhrase(wapp.ActiveDocument)
        Dim i = 1
        Dim t = Now
        Dim p As Word.Paragraph
        wrng = wapp.ActiveDocument.Range
        ' Header, footer and shape phrases are logged before the first paragraph heading.
        obj.AccessHeaderFooter(KhmerPhrase.PhraseType.KhmerASCII)
        obj.AccessShape(KhmerPhrase.PhraseType.KhmerASCII)
        For Each p In wapp.ActiveDocument.Paragraphs
            Console.WriteLine("Paragraph " & i)
            sw.WriteLine("Paragraph " & i)
            wrng = p.Range
            obj.GetKhmerPhrase(p.Range, KhmerPhrase.PhraseType.KhmerASCII, "")
            sw.WriteLine("+++++++++++++++++++++")
            i += 1
        Next
        MsgBox(DateDiff(DateInterval.Second, t, Now))
        ' Closing flushes the buffered log text to the file.
        sw.Close()
        obj = Nothing
        wapp = Nothing
    End Sub
    Private Sub obj_PhraseChange() Handles obj.PhraseChange
        obj.ReplaceText = "(*" & obj.PhraseText & "*)"
        sw.WriteLine(">>" & obj.PhraseText & vbTab & obj.PhraseFontName)
    End Sub


End Module
