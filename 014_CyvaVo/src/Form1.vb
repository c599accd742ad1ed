' Segments the text in RichTextBox1 into words and writes them, joined by hyphens, into
' RichTextBox2. Button1 uses the word bigram model and Button3 the maximal-match model, each on
' the whole text, and they follow each word whose state is false with a bracketed list of
' candidates. Button2 splits the text into lines and runs the kccbi model on each line. All three
' models are fields built once with the form and reused on every click.
Imports SolnoNia
Imports TelviVio

Public Class Form1

    ''' <summary>
    ''' maxMatch gets the MIX dictionary when it is built, while the other two models take the
    ''' dictionary on each getBestSegmentation call.
    ''' </summary>
    Dim maxMatch As New MMAModel(KhDictionary.MIX_DICTIONARY)
    Dim wrdbi As New WordBigramModel
    Dim kccbi As New KCCBigramModel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            RichTextBox2.Text = ""
            Dim time1 As Date = Now
            Dim map As Collection = wrdbi.getBestSegmentation(RichTextBox1.Text, KhDictionary.MIX_DICTIONARY, SEG_METHOD.WITH_EDIT_DISTANCE)
            ' DateDiff counts whole seconds, so a run shorter than one second shows 0.
            lbTime.Text = DateDiff(DateInterval.Second, time1, Now).ToString()
            For Each sw As SegWord In map
                ' A false state marks a word the model could not accept as it stands, and its
                ' alternatives are looked up by its ce and text.
                If sw.state Then
                    RichTextBox2.Text &= "-" & sw.Word
                Else
                    RichTextBox2.Text &= "-" & sw.Word & "("
                    Dim wrdCouldBe As String = ""
                    Dim wrds() As String = wrdbi.wrdBigram.khmerDict.getWordsFromAllDictsWithED(sw.ce, sw.Word)
                    If Not wrds Is Nothing Then
                        ' The auto-suggested word is listed first, then the dictionary matches,
                        ' and the trailing comma is removed on the next step: a suggestion "a"
                        ' with matches "b" and "c" gives "(a,b,c)".
                        wrdCouldBe &= sw.autoSuggestWord & ","
                        Dim i As Integer
                        For i = 0 To wrds.Length - 1
                            wrdCouldBe &= wrds(i) & ","
                        Next
                        wrdCouldBe = wrdCouldBe.Remove(wrdCouldBe.Length - 1, 1)
                        RichTextBox2.Text &= wrdCouldBe & ")"
                    Else
                        ' With no matches, the word is followed only by "()".
                        RichTextBox2.Text &= ")"
                    End If
                End If
            Next
            ' The CE text is generated from the original input, not from the segmented words.
            rtxKCE.Text = wrdbi.ceGen.generateCE(RichTextBox1.Text)
        Catch ex As Exception
            ' GC.Collect runs in the handler and again after the Try block, so it runs twice on an
            ' error.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Khmer Word Lab")
            GC.Collect()
        End Try
        GC.Collect()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim map As Collection
            RichTextBox2.Text = ""

            Dim time1 As Date = Now
            Dim lines() As String = RichTextBox1.Text.Split(ControlChars.CrLf)
            Dim i As Integer = 0
            If Not lines Is Nothing Then
                For i = 0 To lines.Length - 1
                    map = kccbi.getBestSegmentation(lines(i), KhDictionary.MIX_DICTIONARY, SEG_METHOD.WITH_EDIT_DISTANCE)
                    For Each sw As SegWord In map
                        ' No separator is added between lines, so the last word of one line and
                        ' the first word of the next are joined by a hyphen.
                        RichTextBox2.Text &= sw.Word & "-"
                    Next
                Next
                ' Only the final hyphen is removed, and the result ends with CrLf.
                RichTextBox2.Text = RichTextBox2.Text.Remove(RichTextBox2.Text.Length - 1, 1) & vbCrLf
                map = Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Khmer Word Lab")
            GC.Collect()
        End Try
        GC.Collect()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try
            RichTextBox2.Text = ""
            Dim time1 As Date = Now
            Dim map As Collection = maxMatch.getBestSegmentation(RichTextBox1.Text, KhDictionary.MIX_DICTIONARY, SEG_METHOD.WITH_EDIT_DISTANCE)
            lbTime.Text = DateDiff(DateInterval.Second, time1, Now).ToString()
            For Each sw As SegWord In map
                If sw.state Then
                    RichTextBox2.Text &= "-" & sw.Word
                Else
                    RichTextBox2.Text &= "-" & sw.Word & "("
                    Dim wrdCouldBe As String = ""
                    ' Candidates come from the dictionary held by maxMatch here, not from the word
                    ' bigram model.
                    Dim wrds() As String = maxMatch.mma.khmerDict.getWordsFromAllDictsWithED(sw.ce, sw.Word)
                    If Not wrds Is Nothing Then
                        wrdCouldBe &= sw.autoSuggestWord & ","
                        Dim i As Integer
                        For i = 0 To wrds.Length - 1
                            wrdCouldBe &= wrds(i) & ","
                        Next
                        wrdCouldBe = wrdCouldBe.Remove(wrdCouldBe.Length - 1, 1)
                        RichTextBox2.Text &= wrdCouldBe & ")"
                    Else
                        RichTextBox2.Text &= ")"
                    End If
                End If
            Next
            ' rtxKCE is still filled from the word bigram model's generator, the same as in
            ' Button1.
            rtxKCE.Text = wrdbi.ceGen.generateCE(RichTextBox1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Khmer Word Lab")
            GC.Collect()
        End Try
        GC.Collect()

    End Sub
End Class
