Imports System.Xml.Linq

Public Class ConvertTests
    ''' <summary>
    ''' Rebuilds the document under the given name from the shared legacy.xml fixture, with
    ''' saved="false" added when asked. It first deletes any "(Unicode)" copy from a previous run,
    ''' so later existence checks see only what the current run writes. It also resets
    ''' data/FormShow.dat to "show=0".
    ''' </summary>
    Private Shared Function document(ByVal name As String, Optional ByVal saved As Boolean = True) As String
        Dim source As XElement = XElement.Load(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "tests", "documents", "legacy.xml"))
        If Not saved Then source.Add(New XAttribute("saved", "false"))
        Dim path As String = IO.Path.GetFullPath(name)
        IO.File.Delete(path.Replace(".xml", "(Unicode).xml"))
        source.Save(path)
        IO.File.WriteAllText("data/FormShow.dat", "show=0" & vbCrLf)
        Return path
    End Function

    <Fact>
    Public Sub ConvertWritesAUnicodeCopyAndLeavesTheSource()
        Dim source As String = document("letter.xml")
        Dim before As String = IO.File.ReadAllText(source)
        ' Runs the converter with the document path in WORD_DOCUMENT, clicks btnProcess and
        ' collects the messages it shows.
        Dim shown() As String = RunProgram("wordConversion.exe", "btnProcess", "WORD_DOCUMENT=" & source, "MONO_IOMAP=all")
        Assert.Equal({"The text had been completely converted to Khmer Unicode."}, shown)
        ' The source must be byte-for-byte the same after conversion.
        Assert.Equal(before, IO.File.ReadAllText(source))
        ' The copy's name is the source name with "(Unicode)" inserted before ".xml".
        Dim copy As XElement = XElement.Load("letter(Unicode).xml")
        Dim first As XElement = copy.Element("body").Elements("p").First()
        Assert.Equal("គោះ", first.Element("r").Value)
        ' Converted runs get the Khmer OS font at size 16. Footnotes, later paragraphs and the
        ' header are converted as well.
        Assert.Equal("Khmer OS", first.Element("r").Attribute("font").Value)
        Assert.Equal("16", first.Element("r").Attribute("size").Value)
        Assert.Equal("ខ្មែរ", first.Element("footnote").Value)
        Assert.Equal("ខ្មែរ ភាសា", copy.Element("body").Elements("p")(1).Value)
        Assert.Equal("Khmer OS", copy.Element("body").Elements("p")(1).Element("r").Attribute("font").Value)
        Assert.Equal("កា", copy.Element("header").Value)
    End Sub

    <Fact>
    Public Sub AnUnsavedDocumentIsRefused()
        Dim source As String = document("draft.xml", False)
        Dim shown() As String = RunProgram("wordConversion.exe", "btnProcess", "WORD_DOCUMENT=" & source, "MONO_IOMAP=all")
        Assert.Equal({"This file is not saved, Please save file before do the process"}, shown)
        ' A refused document must produce no Unicode copy at all.
        Assert.False(IO.File.Exists("draft(Unicode).xml"))
    End Sub
End Class
