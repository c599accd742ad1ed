Imports CyvaVo

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SegmentationTests
    ''' <summary>
    ''' The tests below share one model instance, and the assembly attribute makes them run one at a
    ''' time.
    ''' </summary>
    Private Shared wordModel As New WordBigramModel()

    Private Shared Function words(ByVal segs As Collection) As String()
        ' Each segment is cast to SegWord, so any other item in the collection makes the cast
        ' throw.
        Return segs.Cast(Of SegWord)().Select(Function(sw) sw.Word).ToArray()
    End Function

    <Fact>
    Public Sub WindowShowsEachModelsSegmentation()
        Dim f As New Form1()
        ShowForm(f)
        f.RichTextBox1.Text = "ខ្ញុំស្រឡាញ់ភាសាខ្មេរ"
        Click(f.Button1)
        ' Button1 puts a dash before each word and lists suggestions in parentheses after the
        ' unknown word; only the start of the output is checked.
        Assert.StartsWith("-ខ្ញុំ-ស្រឡាញ់-ភាសា-ខ្មេរ(ខ្មែរ,ខ្មែរ", f.RichTextBox2.Text)
        Assert.Equal("ខញុំសរលាញភាសាខមេ", f.rtxKCE.Text)
        f.RichTextBox1.Text = "ខ្ញុំទៅសាលារៀន" & vbLf & "គាត់ទៅផ្សារ"
        Click(f.Button2)
        ' Button2 and Button3 differ in where the dashes fall around the line feed and in the
        ' trailing vbCrLf that only Button2 leaves.
        Assert.Equal("ខ្ញុំ-ទៅ-សាលារៀន-" & vbLf & "-គាត់-ទៅ-ផ្សារ" & vbCrLf, f.RichTextBox2.Text)
        Click(f.Button3)
        Assert.Equal("-ខ្ញុំ-ទៅ-សាលារៀន-" & vbLf & "-គាត់-ទៅ-ផ្សារ", f.RichTextBox2.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub DictionaryWordsAndDelimitersComeBackAsKnownSegments()
        Dim text As String = "ខ្ញុំស្រឡាញ់ភាសាខ្មែរ។ គាត់ទៅផ្សារ"
        ' Without edit distance, the sign ។ and the space come back as segments of their own, and
        ' every segment is marked known.
        Dim segs As Collection = wordModel.getBestSegmentation(text, KhDictionary.MIX_DICTIONARY, SEG_METHOD.WITHOUT_EDIT_DISTANCE)
        Assert.Equal({"ខ្ញុំ", "ស្រឡាញ់", "ភាសា", "ខ្មែរ", "។", " ", "គាត់", "ទៅ", "ផ្សារ"}, words(segs))
        Assert.All(segs.Cast(Of SegWord)(), Sub(sw) Assert.True(sw.state))
    End Sub

    <Fact>
    Public Sub MisspeltWordIsUnknownWithTheRightSuggestion()
        Dim segs As Collection = wordModel.getBestSegmentation("ខ្ញុំស្រឡាញ់ភាសាខ្មេរ")
        ' Collection indexes start at 1, so segs(4) is the fourth word.
        Dim wrong As SegWord = segs(4)
        Assert.Equal("ខ្មេរ", wrong.Word)
        Assert.False(wrong.state)
        Assert.Equal("ខ្មែរ", wrong.autoSuggestWord)
        ' The suggestion is also found by the edit-distance look-up on the segment's ce key.
        Assert.Contains("ខ្មែរ", wordModel.wrdBigram.khmerDict.getWordsFromAllDictsWithED(wrong.ce, wrong.Word))
        ' Only the three correctly spelt words are marked known.
        Assert.Equal(3, segs.Cast(Of SegWord)().Count(Function(sw) sw.state))
    End Sub

    <Fact>
    Public Sub ClusterBigramSuggestsAWholeWord()
        ' The cluster-bigram model keeps the misspelt word whole and still gives the right
        ' suggestion.
        Dim segs As Collection = New KCCBigramModel().getBestSegmentation("ខ្ញុំស្រឡាញ់ភាសាខ្មេរ")
        Assert.Equal({"ខ្ញុំ", "ស្រឡាញ់", "ភាសា", "ខ្មេរ"}, words(segs))
        Assert.Equal("ខ្មែរ", CType(segs(4), SegWord).autoSuggestWord)
    End Sub

    <Fact>
    Public Sub MaximalMatchingPrefersTheLongestWords()
        ' With the Chuon Nath dictionary, maximal matching takes the longest dictionary word at
        ' each point.
        Dim segs As Collection = New MMAModel(KhDictionary.CHOUNNAT_DICTIONARY).getBestSegmentation("ខ្ញុំទៅសាលារៀនរាល់ថ្ងៃ", , SEG_METHOD.WITHOUT_EDIT_DISTANCE)
        Assert.Equal({"ខ្ញុំ", "ទៅ", "សាលារៀន", "រាល់", "ថ្ងៃ"}, words(segs))
    End Sub
End Class
