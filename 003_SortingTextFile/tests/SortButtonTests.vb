<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SortButtonTests
    Private Function sortFile(ByVal lines As String, ByVal format As String, ByVal ascending As Boolean) As String
        Dim input As String = IO.Path.GetFullPath("input.txt")
        IO.File.WriteAllText(input, lines)
        Dim f As New SortingTextFile.SortingStandAlone()
        ShowForm(f)
        f.tbInputFile.Text = input
        f.tbOutputFile.Text = IO.Path.GetFullPath("input(Sorted).txt")
        f.cmbFormat.Text = format
        f.rbAscending.Checked = ascending
        f.rbDescending.Checked = Not ascending
        Messages.Clear()
        Click(f.btnSort)
        Assert.Equal({"The process has been successfully completed."}, Messages.ToArray())
        f.Close()
        Return IO.File.ReadAllText(f.tbOutputFile.Text)
    End Function

    <Fact>
    Public Sub SortWritesTheSortedFile()
        Dim text As String = "ខៀវ" & vbCrLf & "ក្រុម" & vbCrLf & "កា" & vbCrLf & "ខ្មែរ"
        Assert.Equal("កា" & vbCrLf & "ក្រុម" & vbCrLf & "ខៀវ" & vbCrLf & "ខ្មែរ", sortFile(text, "Text", True))
        Assert.Equal("ខ្មែរ" & vbCrLf & "ខៀវ" & vbCrLf & "ក្រុម" & vbCrLf & "កា", sortFile(text, "Text", False))
        Assert.Equal("កា" & vbCrLf & "ក្រុម" & vbCrLf & "ខៀវ" & vbCrLf & "ខ្មែរ", sortFile(text.Replace(vbCrLf, vbLf), "Text", True))
        Assert.Equal("២" & vbCrLf & "១០" & vbCrLf & "១០០", sortFile("១០០" & vbCrLf & "២" & vbCrLf & "១០", "Number", True))
    End Sub

    <Fact>
    Public Sub SortWithoutAFormatWritesNothing()
        Dim output As String = IO.Path.GetFullPath("unformatted.txt")
        IO.File.Delete(output)
        IO.File.WriteAllText("input.txt", "ខ" & vbCrLf & "ក")
        Dim f As New SortingTextFile.SortingStandAlone()
        ShowForm(f)
        f.tbInputFile.Text = IO.Path.GetFullPath("input.txt")
        f.tbOutputFile.Text = output
        f.cmbFormat.Text = ""
        Messages.Clear()
        Click(f.btnSort)
        Assert.Equal({"Format for sorting given is invalid."}, Messages.ToArray())
        Assert.False(IO.File.Exists(output))
        f.Close()
    End Sub
End Class
