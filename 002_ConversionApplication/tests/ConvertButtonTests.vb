Public Class ConvertButtonTests
    <Fact>
    Public Sub ConvertWritesTheUnicodeFile()
        Dim source As String = IO.Path.GetFullPath("legacy.txt")
        IO.File.WriteAllText(source, "eKaH x" & ChrW(&HD8) & "uM")
        Dim f As New Global.ConversionApplication.Form1()
        ShowForm(f)
        f.ComboBox1.Text = "Limon Family"
        f.tbNonUniFile.Text = source
        f.tbUniFile.Text = IO.Path.GetFullPath("legacy(Unicode).txt")
        Messages.Clear()
        Click(f.ConvertBtn)
        Assert.Equal({"The process has been successfully completed."}, Messages.ToArray())
        Assert.Equal("គោះ ខ្ញុំ", IO.File.ReadAllText(f.tbUniFile.Text))
        f.Close()
    End Sub
End Class
