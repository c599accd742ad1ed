''' <summary>
''' Compares two strings by turning each into a sequence of collation elements from a dictionary
''' loaded from a file, then walking both sequences in step. collate drives the path:
''' getCollationSequenceArray splits each string with getKey, which prefers a multi-character key
''' the dictionary holds, and joins the element arrays. compareTwoCollationSequenceArray compares
''' primary weights (level1) and lets detectCaseIgnorable skip zero-weight elements. Secondary
''' weights (level2) break ties only after all primaries match and both sequences end together.
''' </summary>
Public Class GeneralRuleCollation

    '------------------------------------------------------------------
    '                       CONSTANT
    '-----------------------------------------------------------------
    Private Const NO_IGNORABLE As Byte = 0
    Private Const SEQ1_IGNORABLE As Byte = 1
    Private Const SEQ2_IGNORABLE As Byte = 2

    '------------------------------------------------------------------
    '                       CLASS VARIABLE
    '-----------------------------------------------------------------
    Protected collationDict As CollationElementDictionary

    '------------------------------------------------------------------
    '                       CONSTRUCTOR
    '-----------------------------------------------------------------
    Public Sub New(ByVal filename As String)
        ' Any failure loading the dictionary surfaces as a plain Exception carrying only the
        ' original message, the same wrapping every method here uses.
        Try
            collationDict = New CollationElementDictionary(filename)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    '------------------------------------------------------------------
    '                       METHOD
    '-----------------------------------------------------------------
    Public Function collate(ByVal nStr1 As String, ByVal nStr2 As String) As Byte
        Try
            Dim seq1(), seq2() As CollationElement
            Dim result As Byte
            seq2 = getCollationSequenceArray(nStr2)
            seq1 = getCollationSequenceArray(nStr1)
            result = compareTwoCollationSequenceArray(seq1, seq2)
            seq1 = Nothing
            seq2 = Nothing
            Return result
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function getCollationSequenceArray(ByVal nString As String) As CollationElement()
        Try
            Dim index As Integer, temp() As CollationElement, i, startIndex As Integer, subkey As String
            Dim seqArr() As CollationElement = {}
            ' getKey advances index itself, by KEY_LENGTH for a known multi-character key or by
            ' one otherwise; an empty string yields an empty array.
            While (index < nString.Length)
                subkey = getKey(nString, index)
                temp = collationDict.getCollationSequences(subkey)

                startIndex = seqArr.Length
                ' ReDim takes an upper bound, so old length 3 plus 2 new elements gives ReDim(4),
                ' length 5, and the copy fills slots 3 and 4; an empty lookup leaves the size
                ' unchanged.
                ReDim Preserve seqArr(seqArr.Length - 1 + temp.Length)

                For i = 0 To temp.Length - 1
                    seqArr(startIndex + i) = temp(i)
                Next
                temp = Nothing
            End While
            Return seqArr
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


   
    Private Function compareTwoCollationSequenceArray(ByRef seq1() As CollationElement, ByRef seq2() As CollationElement) As Byte
        Dim i1, i2 As Integer, ciFlag As Byte, result As Byte
        i1 = 0 : i2 = 0 : ciFlag = LevelComparisonResult.EQUAL
        Try
            ' The loop stops at the first primary difference or when either sequence runs out;
            ' ciFlag carries the first secondary difference and is only consulted after the loop.
            While i1 < seq1.Length And i2 < seq2.Length And result = LevelComparisonResult.EQUAL
                detectCaseIgnorable(seq1, seq2, i1, i2, ciFlag)
                ' detectCaseIgnorable may have moved past the end of either sequence, so bounds
                ' are checked again before indexing.
                If (Not i1 >= seq1.Length) And (Not i2 >= seq2.Length) Then
                    If seq1(i1).level1 < seq2(i2).level1 Then
                        result = LevelComparisonResult.SEQ2_GREATER
                    ElseIf seq1(i1).level1 > seq2(i2).level1 Then
                        result = LevelComparisonResult.SEQ1_GREATER
                    Else
                        ' A level2 difference is recorded only while ciFlag still holds the value
                        ' of NO_IGNORABLE, so the earliest one found, here or in
                        ' detectCaseIgnorable, decides a later tie.
                        If ciFlag = NO_IGNORABLE Then
                            If seq1(i1).level2 > seq2(i2).level2 Then
                                ciFlag = LevelComparisonResult.SEQ1_GREATER
                            ElseIf seq1(i1).level2 < seq2(i2).level2 Then
                                ciFlag = LevelComparisonResult.SEQ2_GREATER
                            End If
                        End If
                        i1 += 1
                        i2 += 1
                    End If
                End If
            End While
            If result <> LevelComparisonResult.EQUAL Then
                Return result
            ElseIf i1 < seq1.Length Then
                Return LevelComparisonResult.SEQ1_GREATER
            ElseIf i2 < seq2.Length Then
                Return LevelComparisonResult.SEQ2_GREATER
            Else
                If ciFlag = LevelComparisonResult.SEQ1_GREATER Then
                    Return LevelComparisonResult.SEQ1_GREATER
                ElseIf ciFlag = LevelComparisonResult.SEQ2_GREATER Then
                    Return LevelComparisonResult.SEQ2_GREATER
                Else
                    Return LevelComparisonResult.EQUAL
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
   
    ''' <summary>
    ''' Skips zero-primary elements at the current positions, updating the shared flag and both
    ''' indexes by reference so the caller resumes at the next pair.
    ''' </summary>
    Private Sub detectCaseIgnorable(ByRef seq1() As CollationElement, ByRef seq2() As CollationElement, ByRef i1 As Integer, ByRef i2 As Integer, ByRef flag As Byte)
        Try
            If Not i1 >= seq1.Length And Not i2 >= seq2.Length Then
                If seq1(i1).level1 = 0 OrElse seq2(i2).level1 = 0 Then
                    ' Both sides zero: their secondary weights are compared if no difference is
                    ' recorded yet, and both indexes move.
                    If seq1(i1).level1 = 0 And seq2(i2).level1 = 0 Then
                        If flag = NO_IGNORABLE Then
                            If seq1(i1).level2 > seq2(i2).level2 Then
                                flag = LevelComparisonResult.SEQ1_GREATER
                            ElseIf seq1(i1).level2 < seq2(i2).level2 Then
                                flag = LevelComparisonResult.SEQ2_GREATER
                            Else
                                flag = LevelComparisonResult.EQUAL
                            End If
                        End If
                        i1 += 1
                        i2 += 1
                    ElseIf seq1(i1).level1 = 0 Then
                        If flag = LevelComparisonResult.EQUAL Then
                            flag = LevelComparisonResult.SEQ1_GREATER
                        End If
                        i1 += 1
                    Else
                        If flag = LevelComparisonResult.EQUAL Then
                            flag = LevelComparisonResult.SEQ2_GREATER
                        End If
                        i2 += 1
                    End If
                    ' Repeats until neither current element has a zero primary or a sequence ends,
                    ' so stack depth grows with the length of such a run.
                    detectCaseIgnorable(seq1, seq2, i1, i2, flag)
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Function getKey(ByVal nStr As String, ByRef index As Integer) As String
        Try
            ' At least two characters remain: a KEY_LENGTH-character key is tried first, falling
            ' back to the single character at index if the dictionary lacks it.
            If index < nStr.Length - 1 Then
                Dim subkey As String
                subkey = nStr.Substring(index, Constant.KEY_LENGTH)
                If collationDict.exist(subkey) Then
                    index += Constant.KEY_LENGTH
                    Return subkey
                Else
                    index += 1
                    Return subkey.Chars(0)
                End If
            Else
                index += 1
                Return nStr.Chars(index - 1)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
