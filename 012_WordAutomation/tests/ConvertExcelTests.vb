Imports System.Xml.Linq

Public Class ConvertExcelTests
    <Fact>
    Public Sub WorkbookTextBecomesUnicodeInTheMappedFonts()
        Dim path As String = IO.Path.GetFullPath("legacy-workbook.xml")
        ' Legacy-font runs are mixed with Arial runs in cells, in shapes and in a chart title, so
        ' each kind of container in a sheet is exercised.
        IO.File.WriteAllText(path, "<workbook><sheet name=""Sheet1"">" &
            "<cell address=""A1""><r font=""Limon S1"" size=""20"">eKaH</r></cell>" &
            "<cell address=""A2""><r font=""Arial"" size=""10"">abc </r><r font=""Limon R1"" size=""20"">Ex" & ChrW(&HD7) & "r qÒaM </r><r font=""Limon S1"" size=""20"">ka</r></cell>" &
            "<cell address=""B1""><r font=""Arial"" size=""10"">total</r></cell>" &
            "<shape name=""Ab""><r font=""Arial"" size=""10"">x</r></shape>" &
            "<shape name=""TextBox 1""><r font=""Limon S1"" size=""20"">Ex" & ChrW(&HD7) & "r</r></shape>" &
            "<chart name=""Chart 1""><title><r font=""Limon S1"" size=""20"">ka</r></title></chart>" &
            "</sheet></workbook>")
        ' The program runs as its own process with the workbook path in its environment, and the
        ' success box must be the only message it shows.
        Dim shown() As String = RunProgram("excelConversion.exe", "", "EXCEL_WORKBOOK=" & path, "MONO_IOMAP=all")
        Assert.Equal({"The process has been successfully completed."}, shown)
        Dim sheet As XElement = XElement.Load(path).Element("sheet")
        ' The lambda looks up a cell by its address, and First throws if no cell has that address.
        Dim cell = Function(a As String) sheet.Elements("cell").First(Function(c) c.Attribute("address").Value = a)
        Assert.Equal("គោះ", cell("A1").Value)
        Assert.Equal("Khmer Chrieng1", cell("A1").Element("r").Attribute("font").Value)
        Assert.Equal("abc ខ្មែរ ឆ្នាំ កា", cell("A2").Value)
        ' Each run of A2 keeps its place: Arial stays Arial, Limon R1 becomes Khmer Mool1 and
        ' Limon S1 becomes Khmer Chrieng1.
        Assert.Equal({"Arial", "Khmer Mool1", "Khmer Chrieng1"}, cell("A2").Elements("r").Select(Function(r) r.Attribute("font").Value).ToArray())
        ' B1 holds only Arial text and is expected to come back unchanged.
        Assert.Equal("total", cell("B1").Value)
        ' A shape whose short name names no type is passed over.
        Assert.Equal({"x", "ខ្មែរ"}, sheet.Elements("shape").Select(Function(s) s.Value).ToArray())
        ' Chart titles are converted like cells, with their runs remapped to the Unicode font.
        Assert.Equal("កា", sheet.Element("chart").Element("title").Value)
        Assert.Equal("Khmer Chrieng1", sheet.Element("chart").Element("title").Element("r").Attribute("font").Value)
    End Sub
End Class
