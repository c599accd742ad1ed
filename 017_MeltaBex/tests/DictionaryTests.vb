Imports MeltaBex

Public Class DictionaryTests
    ''' <summary>
    ''' One dictionary is shared by the look-up tests below.
    ''' </summary>
    Private Shared dict As New KhmerDictionary()

    <Fact>
    Public Sub DictionaryButtonsWorkOnTheShippedData()
        Dim f As New Global.MeltaBex.Form1()
        ShowForm(f)
        Messages.Clear()
        Click(f.Button6)
        Assert.Equal({"True", "True", "True"}, Messages.ToArray())
        f.RichTextBox2.Text = "ខ្ញុំ ទៅ 2"
        Click(f.Button5)
        ' Messages is not cleared after Button6, so its three results come first and Button5 adds
        ' just the fourth message, 0.
        Assert.Equal({"True", "True", "True", "0"}, Messages.ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub WordLookUpsTellAllDictionariesFromChuonNath()
        ' The first argument is the key and the second the word: both words have the same key, but
        ' the second is not a listed word.
        Assert.True(dict.existWordInAllDicts("បរពនធ", "ប្រពន្ធ"))
        Assert.False(dict.existWordInAllDicts("បរពនធ", "ប្រពនធ"))
        Assert.True(dict.existWordInAllDicts("កាហវេ", "កាហ្វេ"))
        ' The word exists in the combined dictionaries but not in the Chuon Nath one.
        Assert.False(dict.existWordInChounnat("កាហវេ", "កាហ្វេ"))
        Assert.True(dict.existPlace("ភ្នំពេញ"))
    End Sub

    <Fact>
    Public Sub EditDistanceFindsAWordWhoseKeyDiffers()
        Assert.False(dict.existCEInAllDictsWithoutED("ខមេ", "ខ្មេរ"))
        Assert.True(dict.existCEInAllDictsWithED("ខមេ", "ខ្មេរ"))
        Assert.Equal({"ខ្មែរ"}, dict.getWordsFromAllDictsWithED("ខមេ", "ខ្មេរ"))
        ' Without edit distance the look-up returns Nothing rather than an empty array.
        Assert.Null(dict.getWordsFromAllDictsWithoutED("ខមេ", "ខ្មេរ"))
    End Sub

    <Fact>
    Public Sub BigramCountsComeFromTheCorpusFiles()
        Dim corpus As New WordBigramBased()
        ' Order matters: the pair counts 8 one way and 0 reversed, and an unknown word gives 0
        ' instead of an error.
        Assert.Equal(8, corpus.getBigramCount("ខ្ញុំ", "ទៅ"))
        Assert.Equal(0, corpus.getBigramCount("ទៅ", "ខ្ញុំ"))
        Assert.Equal(0, corpus.getBigramCount("ខ្ញុំ", "xyz"))
    End Sub

    <Fact>
    Public Sub AnIndexWithNoDataLinesIsRefused()
        IO.Directory.CreateDirectory("EmptyBigram")
        IO.File.WriteAllText("EmptyBigram/Index.talritec", "# Author : PAN Localization Cambodia" & vbLf)
        ' The index file holds only a comment line, and building the corpus from it must throw.
        Assert.ThrowsAny(Of Exception)(Function() New TALRITECCorpus("\EmptyBigram"))
    End Sub
End Class
