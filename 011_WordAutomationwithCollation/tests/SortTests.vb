Imports System.Xml.Linq
Imports Microsoft.Office.Interop

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SortTests
    ''' <summary>Opens the sorting document in the Word stand-in with the given selection and sorts it.</summary>
    Private Shared Function sortSelection(ByVal start As Integer, ByVal [end] As Integer, ByVal type As String, ByVal ascending As Boolean, Optional ByVal selection As String = "", Optional ByVal sortBy As String = "") As Word.Document
        ' The fixture is reloaded on every call and its selection element is replaced, so each
        ' sort starts from the unsorted document.
        Dim source As XElement = XElement.Load(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "tests", "documents", "sorting.xml"))
        ' The extra attributes are pasted raw into the element. For example, start 20, end 24 and
        ' a column selection give <selection start="20" end="24" type="wdSelectionColumn"
        ' columns="1"/>, so the selection argument must be well-formed XML.
        source.Element("selection").ReplaceWith(XElement.Parse("<selection start=""" & start & """ end=""" & [end] & """ " & selection & "/>"))
        source.Save("sorting.xml")
        Environment.SetEnvironmentVariable("WORD_DOCUMENT", IO.Path.GetFullPath("sorting.xml"))
        OfficeStandIn.Hosts.Reset()
        Dim f As New Word_Automation_with_Collation.KhmerSortingWord()
        ShowForm(f)
        f.cmbType.Text = type
        ' An empty sortBy leaves cmbSortBy as the form set it.
        If sortBy <> "" Then f.cmbSortBy.Text = sortBy
        ' Both radio buttons are set explicitly, so the direction does not depend on the form's
        ' defaults.
        f.rbAscending.Checked = ascending
        f.rbDescending.Checked = Not ascending
        Messages.Clear()
        Click(f.bntOK)
        ' The document is fetched through the running Word application after the click, so the
        ' caller sees what the sort wrote.
        Return CType(GetObject(, "Word.Application"), Word.Application).ActiveDocument
    End Function

    <Fact>
    Public Sub SelectedParagraphsSortBothWays()
        ' Only the start of the document is checked, so paragraphs outside the 0–15 selection are
        ' not part of the assertion.
        Assert.StartsWith("កា" & vbCr & "ក្រុម" & vbCr & "ខ្មែរ" & vbCr & "១០" & vbCr, sortSelection(0, 15, "Text", True).Range.Text)
        Assert.Equal({"The process has been successfully completed."}, Messages.ToArray())
        Assert.StartsWith("ខ្មែរ" & vbCr & "ក្រុម" & vbCr & "កា" & vbCr, sortSelection(0, 15, "Text", False).Range.Text)
    End Sub

    <Fact>
    Public Sub TableRowsSortByAnyColumnAsTextOrNumber()
        ' One column is selected; any column of the table can be chosen.
        Assert.Equal({"២ក", "១០កា", "១ខ"}, sortTable("Text", "Column 2"))
        ' As numbers, ១, ២ and ១០ order as 1, 2, 10. Compared as text, ១០ would come before ២
        ' because its first digit is smaller.
        Assert.Equal({"១ខ", "២ក", "១០កា"}, sortTable("Number", "Column 1"))
    End Sub

    <Fact>
    Public Sub NumberTableSortRefusesAColumnOutsideTheTable()
        Assert.Equal({"១ខ", "២ក", "១០កា"}, sortTable("Number", "Column 3"))
        ' Contains is used instead of Equal, so other messages may be shown alongside the warning.
        Assert.Contains("Please check the column number and try again.", Messages)
    End Sub

    Private Shared Function sortTable(ByVal type As String, ByVal sortBy As String) As String()
        ' The selection 20–24 is marked as one column of the first table, and the table is taken
        ' from the document the sort returns.
        Dim table As Word.Table = sortSelection(20, 24, type, True, "type=""wdSelectionColumn"" columns=""1""", sortBy).Tables(1)
        ' Each cell's text ends with the cell mark vbCr and Chr(7), which is trimmed before
        ' columns 1 and 2 of rows 1 to 3 are joined.
        Return Enumerable.Range(1, 3).Select(Function(r) table.Cell(r, 1).Range.Text.TrimEnd(vbCr, ChrW(7)) & table.Cell(r, 2).Range.Text.TrimEnd(vbCr, ChrW(7))).ToArray()
    End Function

    <Fact>
    Public Sub NumberSortRefusesAParagraphThatIsNotANumber()
        ' The selection 9–18 takes in a paragraph that is not a number, and the expected text
        ' shows the paragraphs left in the order given.
        Dim doc As Word.Document = sortSelection(9, 18, "Number", True)
        Assert.Equal({"Some data given is not number."}, Messages.ToArray())
        Assert.StartsWith("ខ្មែរ" & vbCr & "កា" & vbCr & "ក្រុម" & vbCr & "១០" & vbCr, doc.Range.Text)
        ' The last paragraph of a selection is checked too.
        sortSelection(9, 14, "Number", True)
        Assert.Equal({"Some data given is not number."}, Messages.ToArray())
    End Sub
End Class
