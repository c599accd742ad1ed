' Chooses the most probable segmentation and spelling suggestions for Khmer text by scoring KCC
' sequences with a Witten-Bell bigram estimate. EditDistanceMatching scans a collection of SegWord
' objects for runs of single-KCC words whose state is False. It rejoins a window around each run
' into a phrase, re-segments it with getSegmentsWithED, and splices in the SegWords built by
' KCCBigramMatchingWithED. Matching merges neighbouring alternative groups, expands each
' alternative into candidate KCC strings with dictionary suggestions, and keeps the candidate with
' the highest wittenBellLogProbability. bigramCountCache is shared by both probability functions
' and lasts for the object's lifetime. Every method rethrows a failure as a new Exception that
' carries only the original message.
Imports MeltaBex
Imports SolnoNia
Imports TelviVio

Partial Public Class KCCBigramModel
    Inherits ErrorWordDetector
    ''' <summary>
    ''' Supplies bigram counts, per-word type and token counts, the vocabulary size, and the
    ''' khmerDict suggestion lookups used throughout this class.
    ''' </summary>
    Public kccBigram As MeltaBex.KCCBigramBased
    ''' <summary>
    ''' Limit on how many combined alternatives two neighbouring groups may produce before
    ''' mergeSegments leaves them apart. For example, 7 × 8 = 56 exceeds it, while 6 × 8 = 48
    ''' merges.
    ''' </summary>
    Protected Const MAX_COMBINATION As Integer = 50
    ''' <summary>
    ''' Maps "a b" keys to pair counts stored as Double. Nothing in this class removes entries.
    ''' </summary>
    Private bigramCountCache As Hashtable

    ''' <summary>
    ''' Creates the bigram source and an empty pair-count cache. Both must exist before any scoring
    ''' call.
    ''' </summary>
    Public Sub New()
        Try
            kccBigram = New KCCBigramBased
            bigramCountCache = New Hashtable
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For each merged group, takes the winning alternative and its candidate string and turns
    ''' every "+"-separated entry into a SegWord. Field 0 is the word, field 2 is parsed as Boolean,
    ''' fields 1 and 3 pass through, and field 4 is split on "*". Spaces are removed before
    ''' splitting on "&lt;EOW&gt;", so "k1 k2 &lt;EOW&gt; k3 &lt;EOW&gt;" yields the suggestions
    ''' "k1k2" and "k3".
    ''' </summary>
    Private Function KCCBigramMatchingWithED(ByVal segments() As Collection) As Collection
        Try
            Dim res As New Collection
            Dim segsTmp() As Collection = mergeSegments(segments)
            Dim oSeg As SegWord
            Dim sugStr As String
            For s As Integer = 0 To segsTmp.Length - 1
                Dim bestSegs() As String = getBestSegmentsWithED(segsTmp(s), sugStr)
                Dim arrSeg() As String
                Dim suggestedWords() As String = sugStr.Replace(" ", "").Split(New String() {"<EOW>"}, StringSplitOptions.RemoveEmptyEntries)
                For b As Integer = 0 To bestSegs.Length - 1
                    arrSeg = bestSegs(b).Split(New [Char]() {"+"c})
                    oSeg = New SegWord(arrSeg(0), CBool(arrSeg(2)), arrSeg(1), arrSeg(3), arrSeg(4).Split(New [Char]() {"*"c}))
                    ' The b-th word of sugStr (its clusters up to "<EOW>") is paired with the b-th
                    ' entry by position.
                    oSeg.addSuggestedWord(suggestedWords(b))
                    res.Add(oSeg)
                Next
            Next
            segsTmp = Nothing
            oSeg = Nothing
            Return res
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as KCCBigramMatchingWithED, except the winner comes from
    ''' getBestSegmentsWithoutED.
    ''' </summary>
    Private Function KCCBigramMatchingWithoutED(ByVal segments() As Collection) As Collection
        Try
            Dim res As New Collection
            Dim segsTmp() As Collection = mergeSegments(segments)
            Dim oSeg As SegWord
            Dim sugStr As String
            For s As Integer = 0 To segsTmp.Length - 1
                Dim bestSegs() As String = getBestSegmentsWithoutED(segsTmp(s), sugStr)
                Dim arrSeg() As String
                Dim suggestedWords() As String = sugStr.Replace(" ", "").Split(New String() {"<EOW>"}, StringSplitOptions.RemoveEmptyEntries)
                For b As Integer = 0 To bestSegs.Length - 1
                    arrSeg = bestSegs(b).Split(New [Char]() {"+"c})
                    oSeg = New SegWord(arrSeg(0), CBool(arrSeg(2)), arrSeg(1), arrSeg(3), arrSeg(4).Split(New [Char]() {"*"c}))
                    oSeg.addSuggestedWord(suggestedWords(b))
                    res.Add(oSeg)
                Next
            Next
            segsTmp = Nothing
            oSeg = Nothing
            Return res
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Groups are merged in non-overlapping pairs, left to right, and a merged group is never
    ''' merged again. For example, alternative counts [3, 4, 20, 2] give 3 × 4 = 12 and 20 × 2 = 40,
    ''' so two groups remain. Counts [10, 6, 1] keep 10 alone because 60 &gt; 50, then merge 6 × 1,
    ''' leaving two groups.
    ''' </summary>
    Private Function mergeSegments(ByVal segments() As Collection) As Collection()
        Try
            Dim i, j As Integer
            ' The array gets one slot more than the input length, which is enough because each
            ' pass fills one slot. The unused slots are trimmed at the end.
            Dim tmpSegs(segments.Length) As Collection
            While (i < segments.Length)
                ' The last group has no right neighbour, so it is copied unchanged.
                If i = segments.Length - 1 Then
                    tmpSegs(j) = segments(i)
                    i = i + 1
                Else
                    If (segments(i).Count * segments(i + 1).Count) > MAX_COMBINATION Then
                        tmpSegs(j) = segments(i)
                        i = i + 1
                    Else
                        tmpSegs(j) = Me.mergeTwoSegments(segments(i), segments(i + 1))
                        i = i + 2
                    End If
                End If
                j = j + 1
            End While
            ' Trims the array to the j slots filled. An empty input leaves j at 0, and ReDim to -1
            ' yields a zero-length array.
            ReDim Preserve tmpSegs(j - 1)
            Return tmpSegs
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Builds the Cartesian product of the two groups, seg1 outer and seg2 inner. Each result is
    ''' the two arrays joined end to end, so the output has seg1.Count × seg2.Count alternatives.
    ''' For example, {[a], [b]} and {[c, d]} give {[a, c, d], [b, c, d]}.
    ''' </summary>
    Private Function mergeTwoSegments(ByVal seg1 As Collection, ByVal seg2 As Collection) As Collection
        Try
            Dim res As New Collection
            Dim i, j, k As Integer
            Dim tmpmtr As String()
            For i = 1 To seg1.Count
                For j = 1 To seg2.Count
                    ReDim tmpmtr(seg1(i).Length + seg2(j).Length - 1)
                    For k = 0 To seg1(i).Length - 1
                        tmpmtr(k) = seg1(i)(k)
                    Next
                    For k = 0 To seg2(j).Length - 1
                        tmpmtr(k + seg1(i).Length) = seg2(j)(k)
                    Next
                    res.Add(tmpmtr)
                Next
            Next
            Return res
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Expands every alternative (1-based) into candidate strings and scores each one after
    ''' splitting it on spaces. In that split, "&lt;EOW&gt;" counts as a token. The alternative and
    ''' candidate with the best score win, and the candidate is returned through sugStr.
    ''' </summary>
    Private Function getBestSegmentsWithED(ByVal seg As Collection, ByRef sugStr As String) As String()
        Try
            Dim bestSeg As Integer
            Dim bestProbability As Double = Double.MinValue
            Dim probability As Double
            Dim tmpKCCarray As ArrayList
            For i As Integer = 1 To seg.Count
                tmpKCCarray = getCEArrayWithED(seg(i))
                For j As Integer = 0 To tmpKCCarray.Count - 1
                    probability = Me.wittenBellLogProbability(CStr(tmpKCCarray(j)).Split(New [Char]() {" "c}))
                    ' The comparison is strict, so a later candidate with an equal score never
                    ' replaces the first one.
                    If bestProbability < probability Then
                        bestProbability = probability
                        bestSeg = i
                        sugStr = CStr(tmpKCCarray(j))
                    End If
                Next
            Next
            tmpKCCarray = Nothing
            ' If no candidate scored above Double.MinValue, bestSeg is still 0. A Collection is
            ' indexed from 1, so this call then throws.
            Return seg(bestSeg)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function getBestSegmentsWithoutED(ByVal seg As Collection, ByRef sugStr As String) As String()
        Try
            Dim bestSeg As Integer
            Dim bestProbability As Double = Double.MinValue
            Dim probability As Double
            Dim tmpKCCarray As ArrayList
            For i As Integer = 1 To seg.Count
                tmpKCCarray = getCEArrayWithoutED(seg(i))
                For j As Integer = 0 To tmpKCCarray.Count - 1
                    probability = Me.wittenBellLogProbability(CStr(tmpKCCarray(j)).Split(New [Char]() {" "c}))
                    If bestProbability < probability Then
                        bestProbability = probability
                        bestSeg = i
                        sugStr = CStr(tmpKCCarray(j))
                    End If
                Next
            Next
            tmpKCCarray = Nothing
            Return seg(bestSeg)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds every candidate string for one alternative. Each non-empty entry adds one word,
    ''' written as its KCC units separated by spaces and ended by "&lt;EOW&gt;", to every candidate.
    ''' Entries with dictionary suggestions multiply the number of candidates by the number of
    ''' suggestions.
    ''' </summary>
    Private Function getCEArrayWithED(ByVal seg() As String) As ArrayList
        Try
            Dim tmpArrayList As New ArrayList
            Dim tmpCollection As Collection
            Dim arr(), tmpKhStr As String
            Dim sugStr As String
            Dim tmpSugStr() As String
            Dim numWord As String
            For i As Integer = 0 To seg.Length - 1
                ' A String that is Nothing compares equal to "" in VB, so this test skips exactly
                ' the entries that are empty or Nothing.
                If seg(i) <> "" Or seg(i) <> Nothing Then
                    tmpKhStr = ""
                    tmpKhStr = ""
                    arr = seg(i).Split(New [Char]() {"+"c})
                    ' A flag of "True" keeps the entry's own text. It is converted to KCC units
                    ' and reformed, with no dictionary lookup.
                    If arr(2) = "True" Then
                        'khmer word
                        tmpCollection = ceGen.kccGen.convertToKCCBufferArrays(arr(0))
                        For j As Integer = 1 To tmpCollection.Count
                            tmpKhStr = tmpKhStr & ceGen.kccGen.reformKCC(tmpCollection(j)) & " "
                        Next
                        ' The first word starts a candidate; later words are appended to every
                        ' existing candidate.
                        If tmpArrayList.Count = 0 Then
                            tmpArrayList.Add(tmpKhStr & "<EOW>")
                        Else
                            For k As Integer = 0 To tmpArrayList.Count - 1
                                tmpArrayList(k) = tmpArrayList(k) & " " & tmpKhStr & "<EOW>"
                            Next
                        End If
                    Else
                        ' The lookup is keyed by fields 1 and 0. A Nothing result falls back to
                        ' the entry's own text, as in the "True" case.
                        tmpSugStr = kccBigram.khmerDict.getWordsFromAllDictsWithED(arr(1), arr(0))
                        If tmpSugStr Is Nothing Then
                            tmpCollection = ceGen.kccGen.convertToKCCBufferArrays(arr(0))
                            For j As Integer = 1 To tmpCollection.Count
                                tmpKhStr = tmpKhStr & ceGen.kccGen.reformKCC(tmpCollection(j)) & " "
                            Next
                            If tmpArrayList.Count = 0 Then
                                tmpArrayList.Add(tmpKhStr & "<EOW>")
                            Else
                                For k As Integer = 0 To tmpArrayList.Count - 1
                                    tmpArrayList(k) = tmpArrayList(k) & " " & tmpKhStr & "<EOW>"
                                Next
                            End If
                        Else
                            ' Records the candidate count before the loop below starts adding
                            ' entries, so only the existing candidates are extended.
                            numWord = CStr(tmpArrayList.Count)
                            If CDbl(numWord) = 0 Then
                                For k As Integer = 0 To tmpSugStr.Length - 1
                                    tmpKhStr = ""
                                    tmpCollection = ceGen.kccGen.convertToKCCBufferArrays(tmpSugStr(k))
                                    For j As Integer = 1 To tmpCollection.Count
                                        tmpKhStr = tmpKhStr & ceGen.kccGen.reformKCC(tmpCollection(j)) & " "
                                    Next
                                    tmpArrayList.Add(tmpKhStr & "<EOW>")
                                Next
                            Else
                                ' Each existing candidate takes the first suggestion in place;
                                ' every other suggestion becomes a new candidate appended at the
                                ' end. For example, ["A <EOW>", "B <EOW>"] with suggestions x and
                                ' y become ["A <EOW> x <EOW>", "B <EOW> x <EOW>", "A <EOW> y
                                ' <EOW>", "B <EOW> y <EOW>"].
                                For l As Integer = 0 To CInt(CDbl(numWord) - 1)
                                    For k As Integer = 0 To tmpSugStr.Length - 1
                                        tmpKhStr = ""
                                        tmpCollection = ceGen.kccGen.convertToKCCBufferArrays(tmpSugStr(k))
                                        For j As Integer = 1 To tmpCollection.Count
                                            tmpKhStr = tmpKhStr & ceGen.kccGen.reformKCC(tmpCollection(j)) & " "
                                        Next
                                        If k = 0 Then
                                            ' Saves the prefix before extending it, so the later
                                            ' suggestions branch from the same starting text.
                                            sugStr = tmpArrayList(l)
                                            tmpArrayList(l) = tmpArrayList(l) & " " & tmpKhStr & "<EOW>"
                                        Else
                                            tmpArrayList.Add(sugStr & " " & tmpKhStr & "<EOW>")
                                        End If
                                    Next
                                Next
                            End If
                        End If
                    End If
                End If
            Next
            tmpCollection = Nothing
            Return tmpArrayList
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same as getCEArrayWithED, but the lookup is without edit distance.
    ''' </summary>
    Private Function getCEArrayWithoutED(ByVal seg() As String) As ArrayList
        Try
            Dim tmpArrayList As New ArrayList
            Dim tmpCollection As Collection
            Dim arr(), tmpKhStr As String
            Dim sugStr As String
            Dim tmpSugStr() As String
            Dim numWord As String
            For i As Integer = 0 To seg.Length - 1
                If seg(i) <> "" Or seg(i) <> Nothing Then
                    tmpKhStr = ""
                    arr = seg(i).Split(New [Char]() {"+"c})
                    If arr(2) = "True" Then
                        'khmer word
                        tmpCollection = ceGen.kccGen.convertToKCCBufferArrays(arr(0))
                        For j As Integer = 1 To tmpCollection.Count
                            tmpKhStr = tmpKhStr & ceGen.kccGen.reformKCC(tmpCollection(j)) & " "
                        Next
                        If tmpArrayList.Count = 0 Then
                            tmpArrayList.Add(tmpKhStr & "<EOW>")
                        Else
                            For k As Integer = 0 To tmpArrayList.Count - 1
                                tmpArrayList(k) = tmpArrayList(k) & " " & tmpKhStr & "<EOW>"
                            Next
                        End If
                    Else
                        tmpSugStr = kccBigram.khmerDict.getWordsFromAllDictsWithoutED(arr(1), arr(0))
                        ' With no suggestions, the entry's own text is appended, so the number of
                        ' candidates stays the same.
                        If tmpSugStr Is Nothing Then
                            tmpCollection = ceGen.kccGen.convertToKCCBufferArrays(arr(0))
                            For j As Integer = 1 To tmpCollection.Count
                                tmpKhStr = tmpKhStr & ceGen.kccGen.reformKCC(tmpCollection(j)) & " "
                            Next
                            If tmpArrayList.Count = 0 Then
                                tmpArrayList.Add(tmpKhStr & "<EOW>")
                            Else
                                For k As Integer = 0 To tmpArrayList.Count - 1
                                    tmpArrayList(k) = tmpArrayList(k) & " " & tmpKhStr & "<EOW>"
                                Next
                            End If
                        Else
                            ' The count is taken before extending, as in the edit-distance
                            ' version, because the loop below adds candidates.
                            numWord = CStr(tmpArrayList.Count)
                            If CDbl(numWord) = 0 Then
                                For k As Integer = 0 To tmpSugStr.Length - 1
                                    tmpKhStr = ""
                                    tmpCollection = ceGen.kccGen.convertToKCCBufferArrays(tmpSugStr(k))
                                    For j As Integer = 1 To tmpCollection.Count
                                        tmpKhStr = tmpKhStr & ceGen.kccGen.reformKCC(tmpCollection(j)) & " "
                                    Next
                                    tmpArrayList.Add(tmpKhStr & "<EOW>")
                                Next
                            Else
                                For l As Integer = 0 To CInt(CDbl(numWord) - 1)
                                    For k As Integer = 0 To tmpSugStr.Length - 1
                                        tmpKhStr = ""
                                        tmpCollection = ceGen.kccGen.convertToKCCBufferArrays(tmpSugStr(k))
                                        For j As Integer = 1 To tmpCollection.Count
                                            tmpKhStr = tmpKhStr & ceGen.kccGen.reformKCC(tmpCollection(j)) & " "
                                        Next
                                        If k = 0 Then
                                            sugStr = tmpArrayList(l)
                                            tmpArrayList(l) = tmpArrayList(l) & " " & tmpKhStr & "<EOW>"
                                        Else
                                            tmpArrayList.Add(sugStr & " " & tmpKhStr & "<EOW>")
                                        End If
                                    Next
                                Next
                            End If
                        End If
                    End If
                End If
            Next
            tmpCollection = Nothing
            Return tmpArrayList
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites res in place. Each window around a run of single-KCC words with state False is
    ''' replaced by freshly matched SegWords. Scanning resumes after the inserted words, so they are
    ''' never re-examined.
    ''' </summary>
    Private Sub EditDistanceMatching(ByRef res As Collection, ByVal khDict As KhDictionary, ByRef khmerDictionary As KhmerDictionary)
        Try
            Dim total As Integer
            Dim i As Integer = 1
            Dim EDmatch As Collection
            Dim oSegWord As SegWord
            While i <= res.Count
                total = res.Count
                oSegWord = res(i)
                Dim s, e As Integer
                e = i
                s = 0
                ' Extends the run while each word has exactly one KCC and state False. The range
                ' check comes last, so once i passes the end, the loop stops on the last word it
                ' read.
                While oSegWord.kccArray.Length = 1 AndAlso oSegWord.state = False AndAlso i <= res.Count
                    s = i
                    i = i + 1
                    If i <= res.Count Then oSegWord = res(i)
                End While
                ' s starts at 0 and e at i, which is at least 1, so s >= e holds only when at
                ' least one run word was found.
                If s >= e Then
                    ' The window runs from one word before the run to two words after its last
                    ' word. For example, with six words and a run at 3–4, the window is 2..6.
                    e = e - 1
                    s = s + 2
                    ' getWordsToReform clamps e and s by reference, so the removal and insertion
                    ' below use positions that are in range.
                    Dim st As String = getPhrase(getWordsToReform(res, e, s))
                    EDmatch = KCCBigramMatchingWithED(getSegmentsWithED(st, khDict, khmerDictionary))
                    ' Removing at e repeatedly deletes the s − e + 1 words of the window.
                    For j As Integer = e To s
                        res.Remove(e)
                    Next
                    For l As Integer = 1 To EDmatch.Count
                        ' When the window reached the end of res, or res held a single word,
                        ' nothing follows it, so results are appended. Otherwise each result goes
                        ' before position e + l − 1, keeping them in order.
                        If s = 1 Or s = total Then
                            res.Add(EDmatch.Item(l))
                        Else
                            res.Add(EDmatch.Item(l), , e + l - 1)
                        End If
                    Next
                    ' The inserted words occupy e through e + EDmatch.Count − 1, so the scan
                    ' continues just after them.
                    i = e + EDmatch.Count
                Else
                    i = i + 1
                End If
            End While
            EDmatch = Nothing
            oSegWord = Nothing
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Concatenates the Word of each SegWord with no separator. VB treats the unassigned st as ""
    ''' during concatenation, so an empty array returns Nothing.
    ''' </summary>
    Private Function getPhrase(ByVal reformWords() As SegWord) As String
        Try
            Dim st As String
            For i As Integer = 0 To reformWords.Length - 1
                st = st & reformWords(i).Word
            Next
            Return st
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Copies res items posIni through posFinal, inclusive, into a 0-based array. The clamped
    ''' bounds are written back to the caller.
    ''' </summary>
    Private Function getWordsToReform(ByVal res As Collection, ByRef posIni As Integer, ByRef posFinal As Integer) As SegWord()
        Try
            Dim k As Integer
            Dim words() As SegWord
            If posIni < 1 Then posIni = 1
            If posFinal > res.Count Then posFinal = res.Count
            ReDim words(posFinal - posIni)
            For k = posIni To posFinal
                words(k - posIni) = res(k)
            Next
            Return words
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Scores a token sequence as the sum of log probabilities for each adjacent pair. total_P
    ''' starts at 1.0, so every score carries the same +1 offset and candidate rankings are
    ''' unaffected.
    ''' </summary>
    Public Function wittenBellLogProbability(ByVal ArrWords As String()) As Double
        Try
            Dim i As Short
            Dim co_occur As Double
            Dim T As Integer
            Dim N As Integer
            Dim Z As Integer
            Dim P As Double = 0.0
            Dim total_P As Double = 1.0
            Dim tmpStr As String
            ' A one-token array uses the token's own statistics. An empty array reaches
            ' ArrWords(0) and throws.
            If ArrWords.Length <= 1 Then
                tmpStr = ArrWords(0)
                T = getValueT(tmpStr)
                N = getValueN(tmpStr)
                Z = getValueZ(tmpStr, T)
                If Convert.ToInt32(kccBigram.getBigramType(ArrWords(0))) = 0 Then
                    ' Unseen pair in the log form: T / Z * N / (N + T), with T and N floored at 1. The
                    ' seen case is c / (N + T). For example, c = 3, N = 10 and T = 5 give Log(3 /
                    ' 15) ≈ -1.609.
                    P = T / Z * (N / (N + T))
                    total_P = total_P + Math.Log(P)
                Else
                    P = kccBigram.getBigramToken(ArrWords(0)) / (N + T)
                    total_P = total_P + Math.Log(P)
                End If
            Else
                For i = 0 To ArrWords.Length - 2
                    ' bigramCountCache keeps pair counts, keyed "a b", across calls, so repeated pairs skip
                    ' the bigram lookup.
                    If bigramCountCache.ContainsKey(ArrWords(i) & " " & ArrWords(i + 1)) Then
                        co_occur = CDbl(bigramCountCache(ArrWords(i) & " " & ArrWords(i + 1)))
                    Else
                        co_occur = kccBigram.getBigramCount(ArrWords(i), ArrWords(i + 1))
                        bigramCountCache.Add(ArrWords(i) & " " & ArrWords(i + 1), co_occur)
                    End If
                    ' T, N and Z are taken for the left token of the pair, not the right one.
                    tmpStr = ArrWords(i)
                    T = getValueT(tmpStr)
                    N = getValueN(tmpStr)
                    Z = getValueZ(tmpStr, T)
                    ' For an unseen pair with T = 5, N = 10 and Z = 95, P = 5/95 × 10/15 ≈ 0.0351,
                    ' which gives a log of about −3.35. A negative count leaves P at its previous
                    ' value.
                    If co_occur = 0 Then
                        P = T / Z * (N / (N + T))
                    ElseIf co_occur > 0 Then
                        P = co_occur / (N + T)
                    End If
                    total_P = total_P + Math.Log(P)
                Next
            End If
            Return total_P
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same estimates as wittenBellLogProbability but multiplies the probabilities. Long
    ''' sequences therefore shrink toward zero in Double, whereas the log form stays usable for
    ''' ranking. It shares and fills the same pair-count cache.
    ''' </summary>
    Public Function wittenBellProbability(ByVal ArrWords As String()) As Double
        Try
            Dim i As Short
            Dim co_occur As Double
            Dim T As Integer
            Dim N As Integer
            Dim Z As Integer
            Dim P As Double = 0.0
            Dim total_P As Double = 1.0
            Dim tmpStr As String
            If ArrWords.Length <= 1 Then
                tmpStr = ArrWords(0)
                T = getValueT(tmpStr)
                N = getValueN(tmpStr)
                Z = getValueZ(tmpStr, T)
                If Convert.ToInt32(kccBigram.getBigramType(ArrWords(0))) = 0 Then
                    P = T / Z * (N / (N + T))
                    total_P = total_P * P
                Else
                    P = kccBigram.getBigramToken(ArrWords(0)) / (N + T)
                    total_P = total_P * P
                End If
            Else
                For i = 0 To ArrWords.Length - 2
                    If bigramCountCache.ContainsKey(ArrWords(i) & " " & ArrWords(i + 1)) Then
                        co_occur = CDbl(bigramCountCache(ArrWords(i) & " " & ArrWords(i + 1)))
                    Else
                        co_occur = kccBigram.getBigramCount(ArrWords(i), ArrWords(i + 1))
                        bigramCountCache.Add(ArrWords(i) & " " & ArrWords(i + 1), co_occur)
                    End If
                    tmpStr = ArrWords(i)
                    T = getValueT(tmpStr)
                    N = getValueN(tmpStr)
                    Z = getValueZ(tmpStr, T)
                    If co_occur = 0 Then
                        P = T / Z * (N / (N + T))
                    ElseIf co_occur > 0 Then
                        P = co_occur / (N + T)
                    End If
                    total_P = total_P * P
                Next
            End If
            Return total_P
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the type count for Wn_1, floored at 1. This keeps the unseen-pair numerator and the
    ''' N + T denominator from being zero.
    ''' </summary>
    Private Function getValueT(ByVal Wn_1 As String) As Integer
        Try
            Dim T As Integer = Convert.ToInt32(kccBigram.getBigramType(Wn_1))
            If T > 0 Then
                Return T
            Else
                Return 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the token count for Wn_1, floored at 1. This means a word never seen as a left
    ''' context still gets N + T ≥ 2.
    ''' </summary>
    Private Function getValueN(ByVal Wn_1 As String) As Integer
        Try
            Dim N As Integer = kccBigram.getBigramToken(Wn_1)
            If N > 0 Then
                Return N
            Else
                Return 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Z = |V - T|, the types never seen after Wn_1. For example, V = 100 and T = 5 give 95. When
    ''' Z = 0, the Integer "/" callers get Infinity.
    ''' </summary>
    Private Function getValueZ(ByVal Wn_1 As String, ByVal T As Integer) As Integer
        Try
            Dim V As Integer = kccBigram.getVocabulary()
            Return CInt(Math.Abs(V - T))
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
