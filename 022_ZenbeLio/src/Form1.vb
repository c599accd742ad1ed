''' <summary>
''' On load, converts a fixed sample string for a fixed font name and shows the resulting sentence
''' in RichTextBox1.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim converter As New ConversionController()
        RichTextBox1.Text = converter.toUnicode(New FormatString("eKaH", "APSARA")).sentence

    End Sub

End Class
