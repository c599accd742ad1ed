''' <summary>
''' Scores candidate word sequences with a Witten-Bell smoothed bigram model and uses the best score
''' to choose segmentations and suggested words. EditDistanceMatching finds runs of single-KCC words
''' whose state is False in a SegWord collection. It widens each run, rejoins it into a phrase,
''' resegments that phrase with getSegmentsWithED, and splices the words from BigramMatchingWithED
''' back in. Bigram matching merges neighbouring segment groups, expands each alternative into
''' space-joined candidate strings through wrdBigram.khmerDict lookups, and keeps the alternative
''' whose candidate scores highest. Segment entries are '+'-joined strings of word, boundary, state,
''' probability and a '*'-joined status. Bigram counts are memoized in bigramCountCache for the life
''' of the instance.
''' </summary>
Public Enum SEG_METHOD As Byte
    WITH_EDIT_DISTANCE = 0
    WITHOUT_EDIT_DISTANCE = 1
End Enum

'This class extends the ErrorWordDetector class
'The word bigram is used to detect the error word
Partial Public Class WordBigramModel
    Inherits ErrorWordDetector

    ''' <summary>
    ''' Supplies every count the scoring uses (bigram counts, type and token counts per history
    ''' word, vocabulary size), and through khmerDict the replacement words for candidates.
    ''' </summary>
    Public wrdBigram As MeltaBex.WordBigramBased
    ''' <summary>
    ''' mergeSegments joins two neighbouring groups only if the product of their alternative counts
    ''' is at most this, so a merged group never exceeds 100 alternatives: 8 × 12 = 96 merges, 11 ×
    ''' 10 = 110 does not.
    ''' </summary>
    Protected Const MAX_COMBINATION As Integer = 100
    ''' <summary>
    ''' Maps "w1 w2" to the count returned by wrdBigram.getBigramCount; it is created once here and
    ''' never cleared, so entries accumulate across all scoring calls on this instance.
    ''' </summary>
    Private bigramCountCache As Hashtable

    Public Sub New()
        Try
            wrdBigram = New MeltaBex.WordBigramBased 'Create an instance of the WordBigramBased object
            bigramCountCache = New Hashtable
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes an array of groups, each a Collection of alternative segmentations (String arrays of
    ''' '+'-joined entries), and returns one flat Collection of SegWords in input order. Groups are
    ''' first paired by mergeSegments, and only the winning alternative of each group yields
    ''' SegWords.
    ''' </summary>
    Private Function BigramMatchingWithED(ByVal segments() As Collection) As Collection

        Dim i As Integer
        Dim j As Integer
        Dim resultCollect As New Collection
        Dim state As Boolean
        Dim word, boundary, correctProb, status As String
        Dim sugStr As String

        Dim tempRes() As String
        Dim tmpSugArr() As String
        Dim tmpArray() As String
        Dim sgWord As SegWord
        Try
            segments = mergeSegments(segments)
            For i = 0 To segments.Length - 1
                ' sugStr comes back ByRef as the highest-scoring space-joined candidate for the
                ' winning alternative.
                tempRes = getBestSegmentsWithED(segments(i), sugStr)
                ' Token j of the candidate is used as the suggestion for entry j, which relies on
                ' each entry of the alternative having contributed exactly one space-separated
                ' token in getCEArrayWithED.
                tmpSugArr = sugStr.Split(" ")
                For j = 0 To tempRes.Length - 1
                    ' Field positions are 0 word, 1 boundary, 2 state, 3 probability, 4 status.
                    ' The state text is converted implicitly to Boolean, so anything other than
                    ' boolean text raises an exception here.
                    tmpArray = tempRes(j).Split("+")
                    word = tmpArray(0)
                    state = tmpArray(2)
                    boundary = tmpArray(1)
                    correctProb = tmpArray(3)
                    status = tmpArray(4)

                    ' The status field may hold several values separated by '*', passed as an
                    ' array.
                    sgWord = New SegWord(word, state, boundary, correctProb, status.Split("*"))
                    sgWord.addSuggestedWord(tmpSugArr(j)) 'add a suggested word to the suggested word collection
                    'Result of word detection or correction
                    resultCollect.Add(sgWord)
                Next
            Next
            Return resultCollect
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Mirrors BigramMatchingWithED step for step, but candidates come from
    ''' getBestSegmentsWithoutED, i.e. dictionary lookups that do not use edit distance.
    ''' </summary>
    Private Function BigramMatchingWithoutED(ByVal segments As Collection()) As Collection

        Dim i As Integer
        Dim j As Integer
        Dim resultCollect As New Collection
        Dim state As Boolean
        Dim word, boundary, correctProb, status As String
        Dim sugStr As String

        Dim tempRes() As String
        Dim tmpSugArr() As String
        Dim tmpArray() As String
        Dim sgWord As SegWord
        Try
            segments = mergeSegments(segments)
            For i = 0 To segments.Length - 1
                ' sugStr receives the best candidate string chosen without edit-distance lookups.
                tempRes = getBestSegmentsWithoutED(segments(i), sugStr)
                tmpSugArr = sugStr.Split(" ")
                For j = 0 To tempRes.Length - 1
                    tmpArray = tempRes(j).Split("+")
                    word = tmpArray(0)
                    state = tmpArray(2)
                    boundary = tmpArray(1)
                    correctProb = tmpArray(3)
                    status = tmpArray(4)

                    sgWord = New SegWord(word, state, boundary, correctProb, status.Split("*"))
                    sgWord.addSuggestedWord(tmpSugArr(j)) 'add a suggested word to the suggested word collection
                    'Result of word detection or correction
                    resultCollect.Add(sgWord)
                Next
            Next
            Return resultCollect
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Rewrites res in place (it is ByRef) and returns nothing. Example with 6 words where items 3
    ''' and 4 each have one KCC and state False: the run is 3..4, the span widens to 2..6, words
    ''' 2..6 are joined, resegmented and removed, and the new words are appended because posFinal
    ''' equals size. Scanning resumes after them.
    ''' </summary>
    Private Function EditDistanceMatching(ByRef res As Collection, ByVal khDict As KhDictionary, ByRef khmerDictionary As MeltaBex.KhmerDictionary)
        Dim size As Integer
        Dim i As Integer = 1
        Dim posIni, posFinal As Integer
        Dim matchingCollect As Collection
        Dim sgWord As SegWord

        Try
            ' res.Count is re-read on every pass because the splice below changes the collection's
            ' length.
            While i <= res.Count
                ' Length before this splice; it tells whether the widened span reached the end of
                ' the collection.
                size = res.Count
                sgWord = res.Item(i)
                posIni = i
                posFinal = 0
                ' Extends the run while the word has a single-element kccArray and state False.
                ' The i <= res.Count test ends the run at the collection's end, where sgWord stays
                ' on the last item.
                While sgWord.kccArray.Length = 1 AndAlso sgWord.state = False AndAlso i <= res.Count
                    posFinal = i
                    i += 1
                    If (i <= res.Count) Then
                        sgWord = res.Item(i)
                    End If
                End While

                ' posFinal stays 0 when the current word does not start a run, so this test fails
                ' and the scan just advances.
                If (posFinal >= posIni) Then
                    ' The span takes one word before the run and two after it; run 3..4 becomes
                    ' 2..6, and out-of-range ends are clamped by getWordsToReform.
                    posIni -= 1
                    posFinal += 2
                    ' getWordsToReform updates posIni and posFinal ByRef to their clamped values,
                    ' so the removal and insertion below use the same bounds as the phrase.
                    Dim phrase As String = getPhrase(getWordsToReform(res, posIni, posFinal))
                    matchingCollect = BigramMatchingWithED(getSegmentsWithED(phrase, khDict, khmerDictionary)) 'Call the bigrams matching
                    ' Each removal at posIni shifts later items down, so posFinal - posIni + 1
                    ' removals at the same index delete the whole span.
                    For p As Integer = posIni To posFinal
                        res.Remove(posIni)
                    Next
                    For p As Integer = 1 To matchingCollect.Count
                        ' When the span ran to the end, the collection after removal has fewer
                        ' than posIni items, so an insert before index posIni would fail;
                        ' appending keeps the order instead.
                        If (posFinal = 1 Or posFinal = size) Then
                            res.Add(matchingCollect.Item(p))
                        Else
                            ' Inserting before posIni + p - 1 puts the p-th new word at that
                            ' position, so the replacements fill the removed span in order.
                            res.Add(matchingCollect.Item(p), , (posIni + p - 1))
                        End If
                    Next
                    ' Skips past the inserted words so they are not scanned again.
                    i = posIni + matchingCollect.Count 'Update the i pointer
                Else
                    i += 1
                End If
            End While
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Concatenates the words with no separator. An empty array leaves phrase as Nothing.
    ''' </summary>
    Private Function getPhrase(ByVal reformWords() As SegWord) As String
        Dim i As Integer
        Dim phrase As String

        Try
            For i = 0 To reformWords.Length - 1
                phrase &= reformWords(i).Word
            Next
            Return phrase
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Clamps the 1-based span to 1..res.Count, writing the clamped bounds back to the caller, and
    ''' copies that span into a 0-based array.
    ''' </summary>
    Private Function getWordsToReform(ByVal res As Collection, ByRef posIni As Integer, ByRef posFinal As Integer) As SegWord()
        Dim i As Integer
        Dim words() As SegWord
        Try
            If posIni < 1 Then
                posIni = 1
            End If
            If posFinal > res.Count Then
                posFinal = res.Count
            End If

            ' An upper bound of posFinal - posIni gives exactly one slot per item in the span; for
            ' span 2..6 that is five slots.
            ReDim words(posFinal - posIni)
            For i = posIni To posFinal
                words(i - posIni) = CType(res.Item(i), SegWord)
            Next
            Return words
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Greedily pairs neighbouring groups left to right. With alternative counts [3, 4, 20, 6, 2]:
    ''' 3 × 4 = 12 merges into 12, 20 × 6 = 120 leaves 20 alone, 6 × 2 = 12 merges, giving three
    ''' groups. A final unpaired group is kept as is.
    ''' </summary>
    Private Function mergeSegments(ByVal segments() As Collection) As Collection()
        Dim i, j As Integer
        Dim resSeg() As Collection
        Try
            ' The array starts with one slot more than the input and is trimmed to the j groups
            ' produced. Empty input gives ReDim Preserve to -1, an empty array.
            ReDim resSeg(segments.Length)
            Do While i < segments.Length
                If i = segments.Length - 1 Then
                    resSeg(j) = segments(i)
                    i += 1
                ElseIf (segments(i).Count * segments(i + 1).Count) > MAX_COMBINATION Then 'I want to skip the last complicate segment
                    resSeg(j) = segments(i)
                    i += 1
                Else
                    resSeg(j) = mergeTwoSegments(segments(i), segments(i + 1))
                    i += 2
                End If
                j += 1
            Loop
            ReDim Preserve resSeg(j - 1)
            Return resSeg
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Forms the cross product of the two groups. Each result is a seg1 alternative followed by a
    ''' seg2 alternative, in seg1-major order, so 2 and 3 alternatives give 6.
    ''' </summary>
    Private Function mergeTwoSegments(ByVal seg1 As Collection, ByVal seg2 As Collection) As Collection
        Dim i, j As Integer
        Dim resSeg As New Collection
        Dim k As Integer
        Dim tmp() As String
        Try
            For i = 1 To seg1.Count
                For j = 1 To seg2.Count
                    ' A fresh array per pair keeps the Collection entries from sharing storage.
                    ReDim tmp(seg1(i).Length + seg2(j).Length - 1)
                    For k = 0 To seg1(i).Length - 1
                        tmp(k) = seg1(i)(k)
                    Next
                    For k = 0 To seg2(j).Length - 1
                        tmp(k + seg1(i).Length) = seg2(j)(k)
                    Next
                    resSeg.Add(tmp)
                Next
            Next
            Return resSeg
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Scores every candidate of every alternative and returns the alternative that holds the
    ''' single best one. A strict comparison keeps the first on ties, and a score of negative
    ''' infinity never wins over Double.MinValue. When no candidate wins, pos stays 0 and seg(0)
    ''' raises an exception because Collection indexes start at 1.
    ''' </summary>
    Private Function getBestSegmentsWithED(ByVal seg As Collection, ByRef sugStr As String) As String()
        Dim i As Integer
        Dim j As Integer
        Dim arr As ArrayList
        Dim pos As Integer
        Dim bestProbability As Double = Double.MinValue
        Dim probability As Double
        Try
            For i = 1 To seg.Count
                arr = getCEArrayWithED(seg(i))
                For j = 0 To arr.Count - 1
                    probability = wittenBellLogProbability(CType(arr(j), String).Split(" "))
                    If bestProbability < probability Then
                        bestProbability = probability
                        pos = i
                        sugStr = arr(j)
                    End If
                Next
            Next

            Return seg(pos)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same selection as getBestSegmentsWithED, but candidates come from getCEArrayWithoutED.
    ''' </summary>
    Private Function getBestSegmentsWithoutED(ByVal seg As Collection, ByRef sugStr As String) As String()
        Dim i As Integer
        Dim j As Integer
        Dim arr As ArrayList
        Dim pos As Integer
        Dim bestProbability As Double = Double.MinValue
        Dim probability As Double
        Try
            For i = 1 To seg.Count
                arr = getCEArrayWithoutED(seg(i))
                For j = 0 To arr.Count - 1
                    probability = wittenBellLogProbability(CType(arr(j), String).Split(" "))
                    If bestProbability < probability Then
                        bestProbability = probability
                        pos = i
                        sugStr = arr(j)
                    End If
                Next
            Next

            Return seg(pos)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Expands one alternative into every combination of word choices as space-joined strings.
    ''' Entries whose state text is "True" keep their word. Other entries are replaced by the words
    ''' that getWordsFromAllDictsWithED returns for (boundary, word), or kept as they are when the
    ''' lookup returns Nothing.
    ''' </summary>
    Private Function getCEArrayWithED(ByVal seg() As String) As ArrayList
        Dim i, j, k As Integer
        Dim arr As New ArrayList
        Dim tmp() As String 'temporary array
        Dim arrString() As String

        Dim word, tmpWord As String
        Try
            For i = 0 To seg.Length - 1
                ' Visual Basic compares Nothing equal to "", so this skips entries that are empty
                ' or Nothing.
                If seg(i) <> "" OrElse seg(i) <> Nothing Then
                    arrString = seg(i).Split("+")

                    ' State is compared as the exact text "True" here, so any other spelling takes
                    ' the lookup path.
                    If arrString(2) = "True" Then
                        If arr.Count = 0 Then
                            arr.Add(arrString(0))
                        Else
                            For j = 0 To arr.Count - 1
                                arr(j) &= " " & arrString(0)
                            Next
                        End If
                    Else
                        tmp = wrdBigram.khmerDict.getWordsFromAllDictsWithED(arrString(1), arrString(0))
                        If tmp Is Nothing Then
                            If arr.Count = 0 Then
                                arr.Add(arrString(0))
                            Else
                                For j = 0 To arr.Count - 1
                                    arr(j) &= " " & arrString(0)
                                Next
                            End If
                        Else
                            ' Snapshots the candidate count before growth, so candidates added in
                            ' this step are not extended again. Example: ["a", "b"] with lookup
                            ' words [x, y] becomes ["a x", "b x", "a y", "b y"].
                            word = arr.Count
                            ' When no candidates exist yet, each lookup word starts its own
                            ' candidate; an empty lookup array then leaves arr empty.
                            If word = 0 Then
                                For j = 0 To tmp.Length - 1
                                    arr.Add(tmp(j))
                                Next
                            Else
                                For j = 0 To word - 1
                                    For k = 0 To tmp.Length - 1
                                        If k = 0 Then
                                            tmpWord = arr(j)
                                            arr(j) &= " " & tmp(k)
                                        Else
                                            arr.Add(tmpWord & " " & tmp(k))
                                        End If

                                    Next
                                Next
                            End If

                        End If
                    End If
                End If
            Next
            Return arr
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Same expansion as getCEArrayWithED, but non-"True" entries are looked up without edit
    ''' distance.
    ''' </summary>
    Private Function getCEArrayWithoutED(ByVal seg() As String) As ArrayList
        Dim i, j, k As Integer
        Dim arr As New ArrayList
        Dim tmp() As String 'temporary array
        Dim arrString() As String

        Dim word, tmpWord As String
        Try
            For i = 0 To seg.Length - 1
                If seg(i) <> "" OrElse seg(i) <> Nothing Then
                    arrString = seg(i).Split("+")

                    If arrString(2) = "True" Then
                        If arr.Count = 0 Then
                            arr.Add(arrString(0))
                        Else
                            For j = 0 To arr.Count - 1
                                arr(j) &= " " & arrString(0)
                            Next
                        End If
                    Else
                        ' Arguments are boundary then word, as in the edit-distance variant.
                        tmp = wrdBigram.khmerDict.getWordsFromAllDictsWithoutED(arrString(1), arrString(0))
                        If tmp Is Nothing Then
                            If arr.Count = 0 Then
                                arr.Add(arrString(0))
                            Else
                                For j = 0 To arr.Count - 1
                                    arr(j) &= " " & arrString(0)
                                Next
                            End If
                        Else
                            word = arr.Count
                            If word = 0 Then
                                For j = 0 To tmp.Length - 1
                                    arr.Add(tmp(j))
                                Next
                            Else
                                For j = 0 To word - 1
                                    For k = 0 To tmp.Length - 1
                                        If k = 0 Then
                                            tmpWord = arr(j)
                                            arr(j) &= " " & tmp(k)
                                        Else
                                            arr.Add(tmpWord & " " & tmp(k))
                                        End If

                                    Next
                                Next
                            End If

                        End If
                    End If
                End If
            Next
            Return arr
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Compute using witten-bell log-probability
    ''' </summary>
    Public Function wittenBellLogProbability(ByVal ArrWords() As String) As Double
        ' Sums log Phi over each adjacent pair, using the first word of the pair as history for T,
        ' N and Z. The sum starts at 1 rather than 0, which shifts every score by the same amount
        ' and leaves rankings unchanged. At least one word is required, since an empty array fails
        ' at ArrWords(0).
        Dim i As Int16
        Dim T As Integer 'value T
        Dim N As Integer 'value N
        Dim Z As Integer 'value Z
        Dim Phi As Double = 0
        Dim probability As Double = 1
        Dim BigramCount As Double
        Try

            If (ArrWords.Length <= 1) Then 'if only single word or Banning word
                Dim Wn_1 As String = ArrWords(0)

                T = getValueT(Wn_1)
                N = getValueN(Wn_1)
                Z = getValueZ(Wn_1, T)

                ' For a single word, the type count of 0 picks the unseen formula. Otherwise Phi
                ' is tokens/(tokens + T); for example 4 types and 20 tokens give 20/24 ≈ 0.833.
                If Convert.ToInt32(wrdBigram.getBigramType(ArrWords(0))) = 0 Then 'if the word has not been found in the n-gram
                    Phi = (CDbl(T) / CDbl(Z)) * (CDbl(N) / CDbl(N + T))
                    probability += Math.Log(Phi)
                Else
                    Phi = wrdBigram.getBigramToken(ArrWords(0)) / CDbl(N + T)
                    probability += Math.Log(Phi)
                End If
            Else
                ' Each step scores the pair (ArrWords(i), ArrWords(i + 1)), so n words give n - 1
                ' factors.
                For i = 0 To ArrWords.Length - 2
                    ' Pair counts are cached in bigramCountCache under "w1 w2", so a pair repeated
                    ' across candidate sequences queries wrdBigram once.
                    If bigramCountCache.ContainsKey(ArrWords(i) & " " & ArrWords(i + 1)) Then
                        BigramCount = bigramCountCache(ArrWords(i) & " " & ArrWords(i + 1))
                    Else
                        'Get the bigram count
                        BigramCount = wrdBigram.getBigramCount(ArrWords(i), ArrWords(i + 1)) 'search the bigram count
                        bigramCountCache.Add(ArrWords(i) & " " & ArrWords(i + 1), BigramCount) 'insert the bigram count to the bigramCountCache
                    End If

                    Dim Wn_1 As String = ArrWords(i)

                    'Get the value T, N, Z
                    T = getValueT(Wn_1)
                    N = getValueN(Wn_1)
                    Z = getValueZ(Wn_1, T)

                    ' A negative count matches neither branch, so Phi keeps its value from the
                    ' previous pair, or 0 on the first.
                    If BigramCount = 0 Then 'if the word has not been found in the n-gram
                        ' Unseen pair: Phi = T/Z × N/(N+T). With T = 3, N = 10 and Z = 97
                        ' this is about 0.0238.
                        Phi = (CDbl(T) / CDbl(Z)) * (CDbl(N) / CDbl(N + T))
                    ElseIf BigramCount > 0 Then
                        ' Seen pair: for example count 5 with N = 10 and T = 3 gives 5/13 ≈ 0.385.
                        Phi = BigramCount / (N + T)
                    End If

                    ' Adding logs equals multiplying the factors but avoids underflow on long
                    ' sequences; a zero Phi makes the score negative infinity.
                    probability += Math.Log(Phi)
                Next
            End If
            Return probability
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Compute using normal witten-bell probability
    ''' </summary>
    Public Function wittenBellProbability(ByVal ArrWords() As String) As Double
        ' Computes the same Witten-Bell factors as wittenBellLogProbability but multiplies them
        ' directly. It starts at 1, so the result is the plain product, which can underflow toward
        ' 0 for long sequences.
        Dim i As Int16
        Dim T As Integer 'value T
        Dim N As Integer 'value N
        Dim Z As Integer 'value Z
        Dim Phi As Double = 0
        Dim probability As Double = 1
        Dim BigramCount As Double
        Try

            If (ArrWords.Length <= 1) Then 'if only single word or Banning word
                Dim Wn_1 As String = ArrWords(0)

                T = getValueT(Wn_1)
                N = getValueN(Wn_1)
                Z = getValueZ(Wn_1, T)

                If Convert.ToInt32(wrdBigram.getBigramType(ArrWords(0))) = 0 Then 'if the word has not been found in the n-gram
                    Phi = (CDbl(T) / CDbl(Z)) * (CDbl(N) / CDbl(N + T))
                    probability *= Phi
                Else
                    Phi = wrdBigram.getBigramToken(ArrWords(0)) / CDbl(N + T)
                    probability *= Phi
                End If

            Else
                For i = 0 To ArrWords.Length - 2
                    ' This method shares bigramCountCache with the log variant, so a pair counted
                    ' by either method is not queried again.
                    If bigramCountCache.ContainsKey(ArrWords(i) & " " & ArrWords(i + 1)) Then
                        BigramCount = bigramCountCache(ArrWords(i) & " " & ArrWords(i + 1)) 'get the bigram count of the current bigram
                    Else
                        'search the bigram count in the n-gram
                        BigramCount = wrdBigram.getBigramCount(ArrWords(i), ArrWords(i + 1))
                        'insert the bigram count to the bigramCountCache
                        bigramCountCache.Add(ArrWords(i) & " " & ArrWords(i + 1), BigramCount)
                    End If

                    Dim Wn_1 As String = ArrWords(i)

                    T = getValueT(Wn_1)
                    N = getValueN(Wn_1)
                    Z = getValueZ(Wn_1, T)

                    If BigramCount = 0 Then 'if the word has not been found in the n-gram
                        Phi = (CDbl(T) / CDbl(Z)) * (CDbl(N) / CDbl(N + T))
                    ElseIf BigramCount > 0 Then
                        Phi = BigramCount / (N + T)
                    End If

                    ' Multiplying by the factor here corresponds to adding its log in the log
                    ' variant.
                    probability *= Phi
                Next
            End If
            Return probability
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    'T = the number of observed types
    Private Function getValueT(ByVal Wn_1 As String) As Integer
        Dim T_value As Integer

        Try
            ' A type count of 0 or less becomes 1, so the unseen formula never gets a zero
            ' numerator and N + T is at least 2.
            T_value = Convert.ToInt32(wrdBigram.getBigramType(Wn_1))
            If T_value > 0 Then
                Return T_value
            Else
                Return 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    'N = the number of tokens
    Private Function getValueN(ByVal Wn_1 As String) As Integer
        Dim N_value As Integer
        Try
            ' A token count of 0 or less becomes 1, so an unseen history word gives the
            ' unseen-pair factor T/Z × 1/(1 + T).
            N_value = wrdBigram.getBigramToken(Wn_1)
            If N_value > 0 Then
                Return N_value
            Else
                Return 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    'Z = the number of all possible types in language model
    Private Function getValueZ(ByVal Wn_1 As String, ByVal T As Integer) As Integer
        Dim Z_value As Integer
        Try
            ' The vocabulary size is fetched on each call, and the absolute value keeps Z positive
            ' even if T is larger than it.
            Z_value = wrdBigram.getVocabulary
            ' Z = |V − T| with V the vocabulary size, the types never seen after Wn_1, so V = 100
            ' and T = 3 give 97.
            Return Math.Abs(Z_value - T)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
