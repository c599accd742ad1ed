Partial Public Class WordBigramModel
    ''' <summary>
    ''' Segments each phrase by dictionary look-ups without edit distance and chooses among the
    ''' segmentations by word-bigram probability. With WITH_EDIT_DISTANCE, runs of unknown
    ''' clusters are then segmented again with edit distance, which gives the unknown words their
    ''' suggestions.
    ''' </summary>
    Public Overrides Function getBestSegmentation(ByVal sentence As String, Optional ByVal dict As KhDictionary = KhDictionary.MIX_DICTIONARY, Optional ByVal SEGMENT_METHOD As SEG_METHOD = SEG_METHOD.WITH_EDIT_DISTANCE) As Collection
        Try
            Return segmentSentence(sentence, Function(phrase As String) segmentPhrase(phrase, dict, SEGMENT_METHOD))
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function segmentPhrase(ByVal phrase As String, ByVal dict As KhDictionary, ByVal method As SEG_METHOD) As Collection
        Dim res As Collection = BigramMatchingWithoutED(getSegmentsWithoutED(phrase, dict, wrdBigram.khmerDict))
        If method = SEG_METHOD.WITH_EDIT_DISTANCE Then EditDistanceMatching(res, dict, wrdBigram.khmerDict)
        Return res
    End Function
End Class
