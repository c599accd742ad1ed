<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class BinaryFileTests
    <Fact>
    Public Sub GeneratedFileDumpsAndSearchesItsRecords()
        ' The file is deleted first, so the generated file holds only the records added below.
        If IO.File.Exists("test") Then IO.File.Delete("test")
        Dim f As New Global.MeltaBex.Form1()
        ShowForm(f)
        ' TextBox3 gives the record count, 3, before the file is generated.
        f.TextBox3.Text = "3"
        Click(f.Button1)
        For Each rec In {({"5", "50"}), ({"9", "90"}), ({"12", "120"})}
            f.TextBox1.Text = rec(0) : f.TextBox2.Text = rec(1)
            Click(f.Button2)
        Next
        Click(f.Button3)
        ' The dump is expected as the count line, then one key and value pair per line separated
        ' by a tab; the trailing empty entry means the last line also ends with vbCrLf.
        Assert.Equal(String.Join(vbCrLf, {"3", "5" & vbTab & "50", "9" & vbTab & "90", "12" & vbTab & "120", ""}), f.RichTextBox1.Text)
        Messages.Clear()
        f.TextBox4.Text = "9"
        Click(f.Button4)
        ' Searching for key 9 must show only its value, 90.
        Assert.Equal({"90"}, Messages.ToArray())
        f.Close()
    End Sub
End Class
