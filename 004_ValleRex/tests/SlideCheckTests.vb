Imports System.Xml.Linq

Public Class SlideCheckTests
    <Fact>
    Public Sub EachMisspeltShapeIsShownAndChangeFixesIt()
        Dim path As String = IO.Path.GetFullPath("check.xml")
        IO.File.WriteAllText(path, "<presentation><slide>" &
            "<shape name=""Title 1""><r font=""Khmer OS"" size=""40"">ភាសាខ្មេរ</r></shape>" &
            "<shape name=""TextBox 2""><r font=""Khmer OS"" size=""18"">ខ្ញុំស្រឡាញ់ប្រពនធ</r></shape>" &
            "<shape name=""Group 3""><row><cell><r font=""Khmer OS"" size=""18"">ខ្ញុំ</r></cell><cell><r font=""Khmer OS"" size=""18"">ទឺកល្អ</r></cell></row></shape>" &
            "<shape name=""Table 4""><row><cell><r font=""Khmer OS"" size=""18"">ភាសាខ្មេរ</r></cell></row></shape>" &
            "</slide></presentation>")
        Dim shown() As String = RunProgram("PPTSpellChecker.exe", "btnChange btnChange btnChange btnChange", "POWERPOINT_PRESENTATION=" & path, "MONO_IOMAP=all")
        Assert.Equal({"The process has been successfully completed."}, shown)
        Dim shapes = XElement.Load(path).Descendants("shape").ToDictionary(Function(s) s.Attribute("name").Value, Function(s) s.Value)
        Assert.Equal("ភាសាខ្មែរ", shapes("Title 1"))
        Assert.Equal("ខ្ញុំស្រឡាញ់ប្រពន្ធ", shapes("TextBox 2"))
        Assert.Equal({"ខ្ញុំ", "ទឹកល្អ", "ភាសាខ្មែរ"}, XElement.Load(path).Descendants("cell").Select(Function(c) c.Value).ToArray())
    End Sub
End Class
