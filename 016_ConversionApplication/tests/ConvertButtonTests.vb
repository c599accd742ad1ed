''' <summary>
''' Checks that, with the APSARA font chosen, the form converts legacy text into the Unicode box and
''' that clear empties both boxes.
''' </summary>
Public Class ConvertButtonTests
    <Fact>
    Public Sub ConvertFillsTheOutputBoxAndClearEmptiesBoth()
        Dim f As New Global.ConversionApplication.Form1()
        ShowForm(f)
        f.ComboBox1.Text = "APSARA Font"
        f.NonUnicodeTextArea.Text = "eKaH"
        Click(f.ConvertBtn)
        Assert.Equal("គោះ", f.unicodeTextArea.Text)
        Click(f.clearBtn)
        Assert.Equal("", f.NonUnicodeTextArea.Text & f.unicodeTextArea.Text)
        f.Close()
    End Sub
End Class
