' Segments a sentence by maximal matching: getBestSegmentation gives segmentSentence a function
' that turns each phrase into groups of candidate segmentations, and MaximumMatchChounnatAndRoyal
' picks one candidate per group. Before it picks, mergeSegments replaces neighbouring groups with
' their cross product when that stays within MAX_COMBINATION, so a choice can span both groups.
' Candidates are String arrays of plus-separated records, and the winning candidate's records
' become SegWord objects in one flat Collection. Failures are rethrown as a plain Exception that
' keeps only the message.
Imports MeltaBex
Imports TelviVio
Imports SolnoNia
Imports System
Imports System.Windows.Forms


Public Class MMAModel
    Inherits ErrorWordDetector

    Public khDict As KhDictionary
    Public mma As KhmerDictionaryBased

    ''' <summary>
    ''' Caps the product of two neighbouring groups' candidate counts for merging, and seeds the
    ''' fewest-entries search, so the loop can select only candidates with at most this many
    ''' entries.
    ''' </summary>
    Protected Const MAX_COMBINATION As Integer = 100

    Public Sub New(Optional ByVal khDict As KhDictionary = KhDictionary.MIX_DICTIONARY)

        Try

            mma = New KhmerDictionaryBased()
            Me.khDict = khDict

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Sub

    Protected Function MaximumMatchChounnatAndRoyal(ByVal segments() As Collection) As Collection

        Dim lst As New Collection
        Dim maxIndex As Integer
        Dim output() As String
        Dim i, t As Integer
        Dim fewestEntries As Integer
        Dim candidateDistance, bestDistance As Integer

        Dim tmp() As String

        Try

            ' Example: groups with 3, 4 and 50 candidates become groups of 12 and 50, because 3*4
            ' is within the cap and the last group has no partner.
            segments = mergeSegments(segments)

            For i = 0 To segments.Length - 1

                fewestEntries = MAX_COMBINATION

                For t = 1 To segments(i).Count

                    ' Fewer entries means fewer words, so the shortest candidate wins; maxIndex is
                    ' a 1-based Collection index.
                    If fewestEntries > segments(i)(t).Length Then

                        fewestEntries = (segments(i)(t).Length)
                        maxIndex = t

                    ElseIf fewestEntries = segments(i)(t).Length Then

                        If maxIndex = 0 Then

                            maxIndex = t

                        Else

                            ' On an equal entry count, the candidate with the smaller distance
                            ' score wins.
                            candidateDistance = calculateDistanceChAndRoyal(segments(i)(t))
                            bestDistance = calculateDistanceChAndRoyal(segments(i)(maxIndex))

                            If candidateDistance < bestDistance Then

                                maxIndex = t

                            ElseIf candidateDistance = bestDistance Then

                                ' Both lengths are equal in this branch, so on an equal score the
                                ' later candidate replaces the earlier one.
                                If segments(i)(t).Length <= segments(i)(maxIndex).Length Then

                                    maxIndex = t

                                End If

                            End If
                        End If
                    End If

                Next

                ' When no candidate was picked, the last one is used.
                If maxIndex = 0 Then
                    maxIndex = segments(i).Count
                End If

                output = segments(i)(maxIndex)

                For t = 0 To output.Length - 1

                    If output(t) <> "" Then
                        ' Record fields are 0 word, 1 ce, 2 state as True/False text, 3 tag and 4
                        ' star-separated kcc pieces; empty entries are skipped.
                        tmp = output(t).Split("+")
                        lst.Add(New SegWord(tmp(0), CBool(tmp(2)), tmp(1), tmp(3), tmp(4).Split("*")))
                    End If

                Next

            Next

            Return lst

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Scores a candidate as the sum of length differences between neighbouring words, plus 10 for
    ''' each entry whose third field is "False". Example: "ab+..+True" followed by "abcd+..+False"
    ''' scores 2 + 10 = 12.
    ''' </summary>
    Protected Function calculateDistanceChAndRoyal(ByVal sentence() As String) As Integer

        Dim i, num As Integer
        Dim tmp1(), tmp2() As String

        Try

            num = 0

            For i = 1 To sentence.Length - 1

                tmp1 = sentence(i - 1).Split("+")
                tmp2 = sentence(i).Split("+")

                num = num + Math.Abs(tmp2(0).Length - tmp1(0).Length)

                If tmp1(2) = "False" Then

                    num = num + 10

                End If

            Next

            ' The loop checks flags only on entries before the last, so the last entry's flag is
            ' added here.
            If sentence(sentence.Length - 1).Split("+")(2) = "False" Then

                num = num + 10

            End If

            Return num

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Walks the groups from left to right and pairs each group with its right neighbour when their
    ''' candidate counts multiply to at most MAX_COMBINATION. A group that is not paired passes
    ''' through unchanged, and group order is kept.
    ''' </summary>
    Private Function mergeSegments(ByVal segments() As Collection) As Collection()

        Dim newseg() As Collection
        Dim i, j As Integer

        Try

            ' Leaves one spare slot beyond the group count; the ReDim Preserve below trims the
            ' array to the j groups filled, so empty input gives an empty array.
            ReDim newseg(segments.Length)

            While i < segments.Length

                If i = segments.Length - 1 Then

                    newseg(j) = segments(i)
                    i = i + 1

                ElseIf segments(i).Count * segments(i + 1).Count > MAX_COMBINATION Then

                    newseg(j) = segments(i)

                    i = i + 1

                Else

                    newseg(j) = mergeTwoSegments(segments(i), segments(i + 1))

                    i = i + 2

                End If

                j = j + 1

            End While

            ReDim Preserve newseg(j - 1)

            Return newseg

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Every seg1 candidate is joined with every seg2 candidate, seg1 entries first, giving
    ''' seg1.Count times seg2.Count candidates; if either side is empty, the result is empty.
    ''' </summary>
    Private Function mergeTwoSegments(ByVal seg1 As Collection, ByVal seg2 As Collection) As Collection

        Dim i, j, k As Integer
        Dim result As New Collection
        Dim tmp() As String

        Try

            For i = 1 To seg1.Count

                For j = 1 To seg2.Count

                    ReDim tmp(seg1(i).Length + seg2(j).Length - 1)

                    For k = 0 To seg1(i).Length - 1

                        tmp(k) = seg1(i)(k)

                    Next

                    For k = 0 To seg2(j).Length - 1

                        tmp(k + seg1(i).Length) = seg2(j)(k)

                    Next

                    result.Add(tmp)

                Next

            Next

            Return result

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Maximal matching in the dictionary the model was made with: of the segmentations of each
    ''' phrase, the one with the fewest words wins.
    ''' </summary>
    Public Overrides Function getBestSegmentation(ByVal sentence As String, Optional ByVal dict As KhDictionary = KhDictionary.MIX_DICTIONARY, Optional ByVal SEGMENT_METHOD As SEG_METHOD = SEG_METHOD.WITH_EDIT_DISTANCE) As Collection
        Try
            If SEGMENT_METHOD = SEG_METHOD.WITH_EDIT_DISTANCE Then
                ' Both getters receive the model's own khDict and mma.khmerDict.
                Return segmentSentence(sentence, Function(phrase As String) MaximumMatchChounnatAndRoyal(getSegmentsWithED(phrase, khDict, mma.khmerDict)))
            End If
            Return segmentSentence(sentence, Function(phrase As String) MaximumMatchChounnatAndRoyal(getSegmentsWithoutED(phrase, khDict, mma.khmerDict)))
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
