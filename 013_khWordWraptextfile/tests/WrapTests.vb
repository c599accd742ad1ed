<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class WrapTests
    ''' <summary>
    ''' The text is written to name.txt and wrapped into name(wrapped).txt through the form. A
    ''' distinct name for each call keeps a second pass from reading its own output.
    ''' </summary>
    Private Shared Function wrap(ByVal text As String, ByVal name As String) As String
        IO.File.WriteAllText(name & ".txt", text)
        Dim f As New khWordWrap_textfile.KhWordWrap()
        ShowForm(f)
        f.tbInputFile.Text = IO.Path.GetFullPath(name & ".txt")
        f.tbOutputfile.Text = IO.Path.GetFullPath(name & "(wrapped).txt")
        Messages.Clear()
        Click(f.bntWraptext)
        Assert.Equal({"The process has been successfully completed."}, Messages.ToArray())
        f.Close()
        Return IO.File.ReadAllText(name & "(wrapped).txt")
    End Function

    <Fact>
    Public Sub WordBreaksAreMarkedBetweenWords()
        Dim z As String = ChrW(&H200B)
        Dim text As String = "ខ្ញុំទៅសាលារៀន" & vbCrLf & "គាត់ទៅផ្សារ ម្តាយធ្វើម្ហូបឆ្ងាញ់ណាស់"
        Dim wrapped As String = wrap(text, "lines")
        ' A break goes between words, but the first line's ending follows the last word directly,
        ' with no break before it.
        Assert.StartsWith("ខ្ញុំ" & z & "ទៅ" & z & "សាលារៀន" & vbCr, wrapped)
        Assert.Contains("គាត់" & z & "ទៅ" & z & "ផ្សារ ម្តាយ" & z & "ធ្វើ" & z & "ម្ហូប" & z & "ឆ្ងាញ់" & z & "ណាស់", wrapped)
        ' No break may come right before a space or a line end, because those already separate
        ' words.
        Assert.False(wrapped.Contains(z & " "))
        Assert.False(wrapped.Contains(z & vbCr))
        ' Removing every break must give back the input exactly.
        Assert.Equal(text, wrapped.Replace(z, ""))
        ' Wrapping text that is already wrapped must add nothing more, so a second pass gives the
        ' same output.
        Assert.Equal(wrapped, wrap(wrapped, "again"))
    End Sub

    <Fact>
    Public Sub EachAlgorithmSettingReachesItsModel()
        For Each setting In {("0", GetType(CyvaVo.MMAModel)), ("1", GetType(CyvaVo.WordBigramModel))}
            GC.Collect() : GC.WaitForPendingFinalizers()
            ' The settings file holds a comment line and then the algorithm number; by the
            ' assertion, 0 selects MMAModel and 1 selects WordBigramModel.
            IO.File.WriteAllText("Preference/AlgoSetting.dat", "# Author : ElreRio" & vbCrLf & setting.Item1 & vbCrLf)
            Dim f As New khWordWrap_textfile.KhWordWrap()
            ShowForm(f)
            Assert.IsType(setting.Item2, f.khmerworddetector)
            f.Close()
        Next
    End Sub
End Class
