Imports ZenbeLio

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ConversionTests
    ''' <summary>
    ''' One controller is shared by every test, which is why tests in this assembly run one at a
    ''' time.
    ''' </summary>
    Private Shared cc As New ConversionController()

    ''' <summary>
    ''' Pairs the legacy text with a font name in a FormatString and returns only the converted
    ''' sentence.
    ''' </summary>
    Private Shared Function convert(ByVal legacy As String, ByVal font As String) As String
        Return cc.toUnicode(New FormatString(legacy, font)).sentence
    End Function

    <Fact>
    Public Sub LimonWordAndSentenceBecomeUnicode()
        ' e K a H: a west vowel typed before its consonant
        Assert.Equal("គោះ", convert("eKaH", "Limon S1"))
        ' E x (subscript MO) r: west vowel, consonant, subscript
        Assert.Equal("ខ្មែរ", convert("Ex" & ChrW(&HD7) & "r", "Limon S1"))
        ' A whole sentence: spaces separate words and stay spaces, and the final "." becomes the
        ' Khmer full stop.
        Assert.Equal("ខ្ញុំ ស្រឡាញ់ ខ្មែរ។", convert("x" & ChrW(&HD8) & "uM s" & ChrW(&HBF) & "LaJ' Ex" & ChrW(&HD7) & "r.", "Limon S1"))
    End Sub

    <Fact>
    Public Sub EachFamilyReachesItsEngine()
        ' Every listed font name must reach an engine that maps "ka" to the same Unicode text.
        For Each font As String In {"Limon S1", "ABC-FANCY-01", "ABC-FANCY-01A", "Khek Anlongvill", "FK1", "Bhatambang", "APSARA", "VORLEAK", "NORLEAK"}
            Assert.Equal("កា", convert("ka", font))
        Next
        Assert.Equal("ញ", convert("j", "VORLEAK"))
        ' A font outside the known families leaves the text unchanged.
        Assert.Equal("ka", convert("ka", "Arial"))
    End Sub

    <Fact>
    Public Sub QuWithTriisapGivesQukAlone()
        For Each font As String In {"Limon S1", "Khek Anlongvill", "FK1", "VORLEAK"}
            ' "\|" must come out as the single character QUK, followed by ក.
            Assert.Equal(ChrW(&H17A8) & "ក", convert("\|k", font))
        Next
    End Sub

    <Fact>
    Public Sub PoAaNikahitBeforeAConsonantStaysPo()
        For Each font As String In {"Limon S1", "Khek Anlongvill", "FK1"}
            Assert.Equal("ពាំក", convert("BaMk", font))
        Next
    End Sub

    <Fact>
    Public Sub ABlankLineInARuleFileIsSkipped()
        ' A header line, then a line of spaces and a tab, then one rule. The blank line must be
        ' skipped, and the rule must still map 'k' to &H1780.
        IO.File.WriteAllText("blank.dat", "# Author : ElreRio" & vbLf & "  " & vbTab & vbLf & "006B 1780 1" & vbLf)
        Assert.Equal(&H1780, New Engine("blank.dat").getUnicode("k"c).code)
    End Sub

    <Fact>
    Public Sub TestWindowShowsItsSample()
        ' The test window is expected to show the converted sample as soon as it appears.
        Dim f As New Form1()
        ShowForm(f)
        Assert.Equal("គោះ", f.RichTextBox1.Text)
        f.Close()
    End Sub
End Class
