Imports System.Xml.Linq

Public Class CheckerTests
    <Fact>
    Public Sub OnlyTheMisspeltPhraseIsOfferedAndChangeWritesTheWord()
        Dim document As String = IO.Path.GetFullPath("spelling.xml")
        ' The fixture is copied over a working file before each run, so the program's changes land
        ' only on the copy.
        IO.File.Copy(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "tests", "documents", "spelling.xml"), document, True)
        Dim shown() As String = RunProgram("WordSpellChecker.exe", "btnChange", "WORD_DOCUMENT=" & document, "MONO_IOMAP=all")
        Assert.Equal({"Khmer Spell Checker Completed..."}, shown)
        Dim paragraphs = XElement.Load(document).Element("body").Elements("p").Select(Function(p) p.Value).ToArray()
        ' Both paragraphs must hold the corrected word after Change, and nothing else in them may
        ' change.
        Assert.Equal({"ខ្ញុំស្រឡាញ់ភាសាខ្មែរ", "ភាសាខ្មែរ"}, paragraphs)
    End Sub
End Class
