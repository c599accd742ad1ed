Imports System.Xml.Linq

Public Class WrapSlidesTests
    <Fact>
    Public Sub WordsOfEveryTextAreMarked()
        Dim path As String = IO.Path.GetFullPath("slides.xml")
        ' The fixture is copied over any earlier copy from tests/documents, five levels above the
        ' build output, so each run starts from unwrapped slides.
        IO.File.Copy(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "tests", "documents", "slides.xml"), path, True)
        Dim before = XElement.Load(path).Descendants("shape").Select(Function(s) s.Value).ToArray()
        Dim shown() As String = RunProgram("PowerPointLineBreaker.exe", "", "POWERPOINT_PRESENTATION=" & path, "MONO_IOMAP=all")
        Assert.Equal({"The process has been successfully completed."}, shown)
        Dim z As String = ChrW(&H200B)
        Dim after = XElement.Load(path).Descendants("shape").Select(Function(s) s.Value).ToArray()
        ' Removing every zero-width space (U+200B) must give back the original text of each shape,
        ' so the program only inserts breaks and changes no other character.
        Assert.Equal(before, after.Select(Function(t) t.Replace(z, "")).ToArray())
        Assert.Equal("ខ្ញុំ" & z & "ទៅ" & z & "សាលារៀន" & z & "។ គាត់" & z & "ទៅ" & z & "ផ្សារ" & z & "។", after(0))
        Assert.StartsWith("ខ្ញុំ" & z & "ស្រឡាញ់" & z & "ភាសា" & z & "ខ្មែរ", after(1))
        Assert.Equal("គាត់" & z & "ទៅ" & z & "ផ្សារ", after(3))
        ' The fifth shape is expected to come back with no break inserted.
        Assert.Equal("ខ្ញុំទៅ", after(4))
    End Sub
End Class
