Imports Microsoft.Office.Interop

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SortTests
    Private Shared Function workbook(ByVal selection As String) As String
        Dim path As String = IO.Path.GetFullPath("block.xml")
        IO.File.WriteAllText(path, "<workbook><sheet name=""Sheet1"">" &
            "<cell address=""B2"">ខ</cell><cell address=""C2"">៣</cell><cell address=""D2"">៥</cell>" &
            "<cell address=""B3"">ក</cell><cell address=""C3"">១</cell><cell address=""D3"">៩</cell>" &
            "<cell address=""B4"">កា</cell><cell address=""C4"">១</cell><cell address=""D4"">២</cell>" &
            "</sheet><selection address=""" & selection & """/></workbook>")
        Return path
    End Function

    Private Shared Function sort(ByVal selection As String, ByVal type As String, ByVal sortBy As String, ByVal ascending As Boolean, Optional ByVal thenBy As String = "") As String()
        Environment.SetEnvironmentVariable("EXCEL_WORKBOOK", workbook(selection))
        OfficeStandIn.Hosts.Reset()
        Dim f As New Excel_Collation.Khmer_Sorting_Excel()
        ShowForm(f)
        f.cmbType1.Text = type
        f.cmbSortby.Text = sortBy
        If thenBy <> "" Then f.cmbThenby.Text = thenBy
        f.optAsc1.Checked = ascending
        f.optDesc1.Checked = Not ascending
        f.optAsc2.Checked = True
        Messages.Clear()
        Click(f.cmdOK)
        Dim sheet As Excel.Worksheet = CType(GetObject(, "Excel.Application"), Excel.Application).ActiveWorkbook.ActiveSheet
        Return Enumerable.Range(2, 3).Select(Function(r) String.Join("|", {"B", "C", "D"}.Select(Function(c) CStr(sheet.Range(c & r).Text)))).ToArray()
    End Function

    <Fact>
    Public Sub BlockSortsByATextColumnBothWays()
        Assert.Equal({"ក|១|៩", "កា|១|២", "ខ|៣|៥"}, sort("$B$2:$D$4", "Text", "Column B", True))
        Assert.Contains("The process has been successfully completed.", Messages)
        Assert.Equal({"ខ|៣|៥", "កា|១|២", "ក|១|៩"}, sort("$B$2:$D$4", "Text", "Column B", False))
    End Sub

    <Fact>
    Public Sub NumberColumnWithThenByColumn()
        Assert.Equal({"កា|១|២", "ក|១|៩", "ខ|៣|៥"}, sort("$B$2:$D$4", "Number", "Column C", True, "Column D"))
    End Sub

    <Fact>
    Public Sub OKWithoutATypeKeepsTheWindowShown()
        Environment.SetEnvironmentVariable("EXCEL_WORKBOOK", workbook("$B$2:$D$4"))
        OfficeStandIn.Hosts.Reset()
        Dim f As New Excel_Collation.Khmer_Sorting_Excel()
        ShowForm(f)
        f.cmbSortby.Text = "Column B"
        f.cmbType1.Text = ""
        Messages.Clear()
        Click(f.cmdOK)
        Assert.Equal({"Please select type before sorting process."}, Messages.ToArray())
        Assert.True(f.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub OneColumnSortsItsCells()
        Assert.Equal({"ក|៣|៥", "កា|១|៩", "ខ|១|២"}, sort("$B$2:$B$4", "Text", "Column B", True))
    End Sub

    <Fact>
    Public Sub ASelectionOfOneRowIsRefused()
        Dim shown() As String = RunProgram("ExcelSorting.exe", "", "EXCEL_WORKBOOK=" & workbook("$B$2:$D$2"), "MONO_IOMAP=all")
        Assert.Equal({"Please select the columns for sorting..."}, shown)
    End Sub
End Class
