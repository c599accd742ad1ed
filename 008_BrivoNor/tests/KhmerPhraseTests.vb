Imports BrivoNor
Imports Microsoft.Office.Interop

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class KhmerPhraseTests
    Private WithEvents phrases As KhmerPhrase
    Private seen As New List(Of String)
    Private replacement As Func(Of String, String)

    Private Shared Function openCopy() As Word.Application
        Dim copy As String = IO.Path.GetFullPath("phrases.xml")
        IO.File.Copy(IO.Path.Combine(AppContext.BaseDirectory, "..\..\..\..\..\tests\documents\phrases.xml".Replace("\", IO.Path.DirectorySeparatorChar)), copy, True)
        Environment.SetEnvironmentVariable("WORD_DOCUMENT", copy)
        OfficeStandIn.Hosts.Reset()
        Return CType(GetObject(, "Word.Application"), Word.Application)
    End Function

    Private Sub phrases_PhraseChange() Handles phrases.PhraseChange
        seen.Add(phrases.PhraseText & "|" & phrases.PhraseFontName)
        If replacement IsNot Nothing Then phrases.ReplaceText = replacement(phrases.PhraseText)
    End Sub

    <Fact>
    Public Sub DriverMarksEveryLegacyPhrase()
        Dim app As Word.Application = openCopy()
        Answering(Sub() Module1.main())
        Dim doc As Word.Document = app.ActiveDocument
        Assert.Equal("(*eKaH*) ខ្មែរ (*xØuM*)" & ChrW(2) & vbCr & "ភាសា" & vbCr, doc.Range.Text)
        Assert.Equal("(*ka*)" & vbCr, doc.Sections(1).Headers(1).Range.Text)
        Assert.Equal("Khmer OS", doc.Range(0, 8).Font.Name)
        Assert.Equal(16, doc.Range(0, 8).Font.Size)
        Assert.Contains(">>eKaH" & vbTab & "Limon S1", IO.File.ReadAllText("Phase.txt"))
    End Sub

    <Fact>
    Public Sub APhraseAfterAHyperlinkIsStillMarked()
        IO.File.WriteAllText("link.xml", "<document><body><p><r font=""Limon S1"" size=""20"">eKaH</r><r font=""Khmer OS"" size=""12""> ខ្មែរ </r><hyperlink><r font=""Limon S1"" size=""20"">ka</r></hyperlink><r font=""Khmer OS"" size=""12""> ភាសា </r><r font=""Limon S1"" size=""20"">xØuM</r></p></body></document>")
        Environment.SetEnvironmentVariable("WORD_DOCUMENT", IO.Path.GetFullPath("link.xml"))
        OfficeStandIn.Hosts.Reset()
        Dim doc As Word.Document = CType(GetObject(, "Word.Application"), Word.Application).ActiveDocument
        phrases = New KhmerPhrase(doc)
        replacement = Function(text) "(*" & text & "*)"
        phrases.GetKhmerPhrase(doc.Paragraphs(1).Range, KhmerPhrase.PhraseType.KhmerASCII)
        Assert.EndsWith("(*xØuM*)" & vbCr, doc.Range.Text)
    End Sub

    <Fact>
    Public Sub EachPhraseTypeRaisesOneEventPerPhrase()
        Dim doc As Word.Document = openCopy().ActiveDocument
        phrases = New KhmerPhrase(doc)
        phrases.AccessHeaderFooter(KhmerPhrase.PhraseType.KhmerASCII)
        phrases.checkFootnote(doc, KhmerPhrase.PhraseType.KhmerASCII)
        For Each p As Word.Paragraph In doc.Paragraphs
            phrases.GetKhmerPhrase(p.Range, KhmerPhrase.PhraseType.KhmerASCII)
        Next
        Assert.Equal({"ka|Limon S1", "Ex×r|Limon S1", "eKaH|Limon S1", "xØuM|Limon S1"}, seen.ToArray())
        seen.Clear()
        phrases.AccessHeaderFooter(KhmerPhrase.PhraseType.KhmerUnicode)
        phrases.checkFootnote(doc, KhmerPhrase.PhraseType.KhmerUnicode)
        For Each p As Word.Paragraph In doc.Paragraphs
            phrases.GetKhmerPhrase(p.Range, KhmerPhrase.PhraseType.KhmerUnicode)
        Next
        Assert.Equal({"ទំព័រ|Khmer OS", "ខ្មែរ|Khmer OS", "ភាសា|Khmer OS"}, seen.ToArray())
        Assert.True(doc.Saved)
    End Sub

    <Fact>
    Public Sub ReplacementTakesTheMappedFontAndADeclinedPhraseStays()
        Dim doc As Word.Document = openCopy().ActiveDocument
        phrases = New KhmerPhrase(doc)
        replacement = Function(text) If(text = "eKaH", "គោះ", Nothing)
        phrases.GetKhmerPhrase(doc.Paragraphs(1).Range, KhmerPhrase.PhraseType.KhmerASCII)
        Assert.Equal("គោះ ខ្មែរ xØuM" & ChrW(2) & vbCr, doc.Paragraphs(1).Range.Text)
        Assert.Equal("Khmer OS", doc.Range(0, 3).Font.Name)
        Assert.Equal("Limon S1", doc.Range(10, 14).Font.Name)
    End Sub
End Class
