' Attaches to a running Word, has KhmerPhrase scan the active document's headers, footers, shapes
' and paragraphs for KhmerASCII phrases, and logs each phrase with its font to Phase.txt.
Imports BrivoNor.KhmerPhrase
Module Module1
    Private WithEvents khPhrase As KhmerPhrase
    Private wapp As Word.Application
    ''' <summary>
    ''' Shared by main and the PhraseChange handler, and closed only after the paragraph loop.
    ''' </summary>
    Dim sw As New System.IO.StreamWriter("Phase.txt")
    Sub main()
        ' Passing no path attaches to an already running Word and raises an error if none is open.
        wapp = GetObject(, "word.application")
        khPhrase = New KhmerPhrase(wapp.ActiveDocument)
        Dim i = 1
        Dim startTime = Now
        Dim p As Word.Paragraph
        khPhrase.AccessHeaderFooter(KhmerPhrase.PhraseType.KhmerASCII)
        khPhrase.AccessShape(KhmerPhrase.PhraseType.KhmerASCII)
        For Each p In wapp.ActiveDocument.Paragraphs
            Console.WriteLine("Paragraph " & i)
            sw.WriteLine("Paragraph " & i)
            khPhrase.GetKhmerPhrase(p.Range, KhmerPhrase.PhraseType.KhmerASCII, "")
            sw.WriteLine("+++++++++++++++++++++")
            i += 1
        Next
        MsgBox(DateDiff(DateInterval.Second, startTime, Now))
        sw.Close()
        khPhrase = Nothing
        wapp = Nothing
    End Sub
    Private Sub khPhrase_PhraseChange() Handles khPhrase.PhraseChange
        ' Runs for each PhraseChange event raised during the scans.
        khPhrase.ReplaceText = "(*" & khPhrase.PhraseText & "*)"
        sw.WriteLine(">>" & khPhrase.PhraseText & vbTab & khPhrase.PhraseFontName)
    End Sub


End Module
