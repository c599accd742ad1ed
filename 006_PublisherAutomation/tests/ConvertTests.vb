Imports System.Xml.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ConvertTests
    Private Shared Function publication(ByVal name As String) As String
        Dim path As String = IO.Path.GetFullPath(name & ".xml")
        IO.File.Delete(IO.Path.GetFullPath(name & "(Unicode).xml"))
        IO.File.WriteAllText(path, "<publication><page>" &
            "<shape name=""Text Box 1""><r font=""Limon S1"" size=""20"">eKaH</r></shape>" &
            "<shape name=""Group 2"" type=""group""><shape name=""Text Box 3""><r font=""ABC-TEXT-05"" size=""20"">ka</r></shape></shape>" &
            "<shape name=""Table 4"" type=""table""><row><cell><r font=""Limon S1"" size=""20"">Ex" & ChrW(&HD7) & "r</r></cell></row></shape>" &
            "<shape name=""Text Box 5""><r font=""FK1"" size=""20"">ka</r><r font=""Times New Roman"" size=""20"">ab</r></shape>" &
            "</page><masterpage><footer><r font=""Limon S1"" size=""12"">ka</r></footer></masterpage></publication>")
        Return path
    End Function

    Private Shared Sub convert(ByVal f As PublisherAutomation.Automation, ByVal name As String)
        f.txtBrowse.Text = publication(name)
        f.txtSaveAs.Text = IO.Path.GetFullPath(name & "(Unicode).xml")
        Click(f.btnConvert)
    End Sub

    ''' <summary>The conversion window, with an empty publication open in the running Publisher.</summary>
    Private Shared Function showWindow() As PublisherAutomation.Automation
        IO.File.WriteAllText("active.xml", "<publication/>")
        Environment.SetEnvironmentVariable("PUBLISHER_DOCUMENT", IO.Path.GetFullPath("active.xml"))
        OfficeStandIn.Hosts.Reset()
        Dim f As New PublisherAutomation.Automation()
        ShowForm(f)
        Return f
    End Function

    <Fact>
    Public Sub PublicationConvertsToAUnicodeCopyTwice()
        Dim f As PublisherAutomation.Automation = showWindow()
        convert(f, "first")
        Dim copy As XElement = XElement.Load("first(Unicode).xml")
        Dim runs = copy.Descendants("r").Select(Function(r) r.Value & "|" & r.Attribute("font").Value & "|" & r.Attribute("size").Value).ToArray()
        Assert.Equal({"គោះ|Khmer Chrieng1|10", "កា|Khmer Chrieng1|12", "ខ្មែរ|Khmer Chrieng1|10", "កា|Khmer Chrieng1|12", "ab|Times New Roman|20", "កា|Khmer Chrieng1|6"}, runs)
        Assert.Contains("eKaH", IO.File.ReadAllText("first.xml"))
        convert(f, "second")
        Assert.Equal("គោះ", XElement.Load("second(Unicode).xml").Descendants("r").First().Value)
        f.Close()
    End Sub

    <Fact>
    Public Sub AnEmptyTargetPathLeavesTheButtonsReady()
        Dim f As PublisherAutomation.Automation = showWindow()
        f.txtBrowse.Text = publication("third")
        f.txtSaveAs.Text = ""
        Messages.Clear()
        Click(f.btnConvert)
        Assert.Equal({"Please select the path to save the converted document."}, Messages.ToArray())
        Assert.True(f.btnSaveAs.Enabled)
        f.Close()
    End Sub
End Class
