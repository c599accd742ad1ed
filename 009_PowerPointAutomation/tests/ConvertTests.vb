Imports System.Xml.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ConvertTests
    <Fact>
    Public Sub PresentationConvertsToAUnicodeCopy()
        ' The test expects the converted copy beside the source, with (Unicode) put before the
        ' extension, and later loads it by that bare name from the working directory.
        Dim source As String = IO.Path.GetFullPath("talk.xml")
        ' Any copy left by an earlier run is deleted first, so the load below can only succeed on
        ' output written by this run.
        IO.File.Delete(IO.Path.GetFullPath("talk(Unicode).xml"))
        IO.File.WriteAllText(source, "<presentation><slide>" &
            "<shape name=""Title 1""><r font=""Limon S1"" size=""40"">eKaH</r></shape>" &
            "<shape name=""TextBox 2""><r font=""Limon S1"" size=""20"">ka</r><r font=""Arial"" size=""20""> OK</r></shape>" &
            "<shape name=""Table 3""><row><cell><r font=""Limon S1"" size=""20"">Ex" & ChrW(&HD7) & "r</r></cell></row></shape>" &
            "</slide></presentation>")
        ' The source text is kept so the test can prove the conversion writes only the copy and
        ' leaves the source exactly as it was.
        Dim before As String = IO.File.ReadAllText(source)
        ' The variable is set before Reset and before the form is built, so the application the
        ' form works with opens this file.
        Environment.SetEnvironmentVariable("POWERPOINT_PRESENTATION", source)
        Microsoft.Office.Interop.PowerPoint.Application.Reset()
        Dim f As New PowerPointAutomation.Automation()
        ShowForm(f)
        Click(f.btnConvert)
        Assert.Equal(before, IO.File.ReadAllText(source))
        ' Shapes are keyed by their name attribute, and ToDictionary throws if two shapes share a
        ' name.
        Dim shapes = XElement.Load("talk(Unicode).xml").Descendants("shape").ToDictionary(Function(s) s.Attribute("name").Value)
        Assert.Equal("គោះ", shapes("Title 1").Value)
        ' The title run is given at size 40, but it is expected back as one run in the mapped font
        ' at size 20.
        Assert.Equal({"Khmer Chrieng1|20"}, shapes("Title 1").Elements("r").Select(Function(r) r.Attribute("font").Value & "|" & r.Attribute("size").Value).ToArray())
        Assert.Equal("កា OK", shapes("TextBox 2").Value)
        ' The Arial run keeps its font, so only the runs in the legacy font are remapped.
        Assert.Equal("Arial", shapes("TextBox 2").Elements("r").Last().Attribute("font").Value)
        ' The text inside the table's row and cell is expected to be converted as well.
        Assert.Equal("ខ្មែរ", shapes("Table 3").Value)
    End Sub

    <Fact>
    Public Sub AnEmptySavePathIsAskedForAndTheWindowStays()
        Dim source As String = IO.Path.GetFullPath("unsaved.xml")
        IO.File.WriteAllText(source, "<presentation><slide><shape name=""Title 1""><r font=""Limon S1"" size=""40"">eKaH</r></shape></slide></presentation>")
        Environment.SetEnvironmentVariable("POWERPOINT_PRESENTATION", source)
        Microsoft.Office.Interop.PowerPoint.Application.Reset()
        Dim f As New PowerPointAutomation.Automation()
        ShowForm(f)
        ' The path is cleared after ShowForm, so it replaces whatever the form filled in when it
        ' was shown.
        f.txtSaveAs.Text = ""
        Messages.Clear()
        Click(f.btnConvert)
        Assert.Equal({"Please select the path to Save the converted document."}, Messages.ToArray())
        ' The form must stay open with btnSaveAs enabled, so the user can choose a path and
        ' convert again.
        Assert.True(f.Visible)
        Assert.True(f.btnSaveAs.Enabled)
        f.Close()
    End Sub
End Class
