Partial Public Class KCCBigramModel
    ''' <summary>
    ''' As WordBigramModel, with the segmentations scored by cluster bigrams.
    ''' </summary>
    Public Overrides Function getBestSegmentation(ByVal sentence As String, Optional ByVal dict As KhDictionary = KhDictionary.MIX_DICTIONARY, Optional ByVal SEGMENT_METHOD As SEG_METHOD = SEG_METHOD.WITH_EDIT_DISTANCE) As Collection
        Try
            ' Each phrase is handed to segmentPhrase, and the lambda carries dict and
            ' SEGMENT_METHOD along with it.
            Return segmentSentence(sentence, Function(phrase As String) segmentPhrase(phrase, dict, SEGMENT_METHOD))
        Catch ex As Exception
            ' Only the message is kept, so the original exception type and stack trace are lost.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function segmentPhrase(ByVal phrase As String, ByVal dict As KhDictionary, ByVal method As SEG_METHOD) As Collection
        ' The phrase is first split by dictionary look-ups without edit distance, and cluster
        ' bigrams choose among the splits.
        Dim res As Collection = KCCBigramMatchingWithoutED(getSegmentsWithoutED(phrase, dict, kccBigram.khmerDict))
        ' The edit-distance pass runs only with WITH_EDIT_DISTANCE, and res is returned as that
        ' call leaves it.
        If method = SEG_METHOD.WITH_EDIT_DISTANCE Then EditDistanceMatching(res, dict, kccBigram.khmerDict)
        Return res
    End Function
End Class
