Imports TelviVio

Public Class KCCDetectorTests
    ''' <summary>
    ''' Splits the text into cluster buffers with convertToKCCBufferArrays and turns each buffer
    ''' back into a string with reformKCC. The tests can then compare plain strings, one per
    ''' cluster, in order.
    ''' </summary>
    Private Function clusters(ByVal text As String) As String()
        Dim det As New KCCDetector()
        Dim result As New List(Of String)
        For Each buffer As KhmerScript() In det.convertToKCCBufferArrays(text)
            result.Add(det.reformKCC(buffer))
        Next
        Return result.ToArray()
    End Function

    <Fact>
    Public Sub WordsSplitIntoTheirClusters()
        Assert.Equal({"ក", "ម្ពុ", "ជា"}, clusters("កម្ពុជា"))
        Assert.Equal({"ក្រុ", "ម"}, clusters("ក្រុម"))
        Assert.Equal({"ស្ត្រី"}, clusters("ស្ត្រី"))
        Assert.Equal({"ឧ", "ស្សា", "ហ៍"}, clusters("ឧស្សាហ៍"))
    End Sub

    <Fact>
    Public Sub NormalizeReordersAClusterTypedOutOfOrder()
        Dim det As New KCCDetector()
        Assert.Equal("កាំ", det.normalize("កំា"))
        Assert.Equal("ក្រុង", det.normalize("កុ្រង"))
        Assert.Equal("ឨក", det.normalize("ឧ៊ក"))
    End Sub

    <Fact>
    Public Sub AStrayMarkOrSpaceEndsACluster()
        Assert.Equal({"ក", " ", "ខ"}, clusters("ក ខ"))
        Assert.Equal({"ា", "ក"}, clusters("ាក"))
        Assert.Equal({"កា", "ា"}, clusters("កាា"))
        ' The three-character sequence is expected to come back as the single sign "៘". It forms
        ' its own cluster ahead of the Latin letter.
        Assert.Equal({"៘", "x"}, clusters("។ល។x"))
    End Sub

    <Fact>
    Public Sub ALineOfSpacesInADataFileIsSkipped()
        ' The file holds only the header comment and a line of two spaces and a tab. Since the
        ' dictionary must stay empty, that line has to be skipped rather than parsed as a rule.
        IO.File.WriteAllText("spaces.talritec", "# Author : PAN Localization Cambodia" & vbLf & "  " & vbTab & vbLf)
        Assert.Empty(New ReaderEngine("spaces.talritec").dico)
    End Sub
End Class
