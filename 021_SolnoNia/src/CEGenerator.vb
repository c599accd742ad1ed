' Builds one output string from Khmer text by wrapping each cluster in a KCCBuffer, asking ruleSet
' for consonant, subscript and vowel rule numbers at that position, and joining what fillBuffer
' returns for each cluster in order. The three generateCE overloads differ only in input form: a
' 1-based Collection of clusters, a two-dimensional KhmerScript array with one row per cluster, or
' a raw string that kccGen splits first. After the loop, detectCaseRO inspects the last cluster
' and may drop the final character. kccGen and ruleSet are created once in the constructor and
' shared by every call.
Imports TelviVio

Public Class CEGenerator


    Public kccGen As KCCDetector
    Public ruleSet As RuleEngine

    Public Sub New()
        Try
            kccGen = New KCCDetector
            ' The rule file path is built from the process's current working directory, not the
            ' executable's folder, so launching from another directory changes which file
            ' RuleEngine loads. Any failure surfaces as a plain Exception carrying only the
            ' original message.
            ruleSet = New RuleEngine(System.Environment.CurrentDirectory & "\CE Data\CERule.dat")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Function generateCE(ByRef khmerscripts As Collection) As String
        Try
            ' A VB Collection is indexed from 1, so item cIndex+1 fills array slot cIndex. The
            ' whole array is built before any rule lookup because the lookups receive the full
            ' array plus the current position, letting a rule look at neighbouring clusters.
            Dim kbuffer(khmerscripts.Count - 1) As KCCBuffer
            Dim cIndex As Integer
            For cIndex = 0 To khmerscripts.Count - 1
                kbuffer(cIndex) = New KCCBuffer(khmerscripts(cIndex + 1), kccGen)
            Next


            Dim count As Integer
            Dim consonantindex As Integer
            Dim temp As String
            For count = 0 To kbuffer.Length - 1
                consonantindex = ruleSet.getConsonantRulesNumber(kbuffer, count)
                Dim subindex As Integer = ruleSet.getSubscriptRulesNumber(kbuffer, count)
                Dim vowelindex As Integer = ruleSet.getVowelRulesNumber(kbuffer, count)

                ' Output is appended in input order. With an empty collection the loop never runs,
                ' temp stays Nothing, and Nothing is returned because detectCaseRO needs at least
                ' two clusters.
                temp += ruleSet.fillBuffer(kbuffer(count), consonantindex, subindex, vowelindex, kccGen, count)


            Next
            kbuffer = Nothing
            ' This fires when the input has two or more clusters and the last one is a bare
            ' consonant with code 6042. The last character of the result is then removed, so a
            ' 7-character result comes back with 6.
            If Me.detectCaseRO(khmerscripts) Then
                Return temp.Remove(temp.Length - 1, 1)
            Else : Return temp
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function generateCE(ByVal khmerscripts As TelviVio.KhmerScript(,)) As String
        Try
            ' Rows are clusters and columns are KCCBufferInfo slots, so GetLength(0) is the
            ' cluster count and each KCCBuffer reads one row index.
            Dim kbuffer(khmerscripts.GetLength(0) - 1) As KCCBuffer
            Dim cIndex As Integer
            For cIndex = 0 To khmerscripts.GetLength(0) - 1
                kbuffer(cIndex) = New KCCBuffer(khmerscripts, cIndex, kccGen)
            Next

            Dim count As Integer
            Dim consonantindex As Integer
            Dim temp As String
            For count = 0 To kbuffer.Length - 1
                consonantindex = ruleSet.getConsonantRulesNumber(kbuffer, count)
                Dim subindex As Integer = ruleSet.getSubscriptRulesNumber(kbuffer, count)
                Dim vowelindex As Integer = ruleSet.getVowelRulesNumber(kbuffer, count)

                temp += ruleSet.fillBuffer(kbuffer(count), consonantindex, subindex, vowelindex, kccGen, count)

            Next
            kbuffer = Nothing

            If Me.detectCaseRO(khmerscripts) Then
                Return temp.Remove(temp.Length - 1, 1)
            Else : Return temp
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function generateCE(ByVal s As String) As String
        Try
            ' kccGen splits the string into a 1-based Collection of clusters. That Collection, not
            ' the string, is later handed to detectCaseRO, which reads its last item as a
            ' KhmerScript array.
            Dim khbuffers As Collection = kccGen.convertToKCCBufferArrays(s)
            Dim kbuffer(khbuffers.Count - 1) As KCCBuffer
            Dim cIndex As Integer
            For cIndex = 0 To khbuffers.Count - 1
                kbuffer(cIndex) = New KCCBuffer(khbuffers(cIndex + 1), kccGen)
            Next


            Dim count As Integer
            Dim consonantindex As Integer
            Dim temp As String
            For count = 0 To kbuffer.Length - 1
                consonantindex = ruleSet.getConsonantRulesNumber(kbuffer, count)
                Dim subindex As Integer = ruleSet.getSubscriptRulesNumber(kbuffer, count)
                Dim vowelindex As Integer = ruleSet.getVowelRulesNumber(kbuffer, count)

                temp += ruleSet.fillBuffer(kbuffer(count), consonantindex, subindex, vowelindex, kccGen, count)


            Next
            kbuffer = Nothing
            If Me.detectCaseRO(khbuffers) Then
                Return temp.Remove(temp.Length - 1, 1)
            Else : Return temp
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when there are at least two rows and the last row has a consonant with
    ''' code 6042 while its subscript, shifter, vowel and both sign slots are empty. A
    ''' single-cluster input never qualifies. The AndAlso chain checks for Nothing before the
    ''' consonant's code is read.
    ''' </summary>
    Private Function detectCaseRO(ByVal khmerScripts As TelviVio.KhmerScript(,)) As Boolean
        Try
            If Not khmerScripts Is Nothing AndAlso khmerScripts.GetLength(0) >= 2 AndAlso _
                Not khmerScripts(khmerScripts.GetLength(0) - 1, KCCBufferInfo.CONSONANT) Is Nothing Then

                If AscW(khmerScripts(khmerScripts.GetLength(0) - 1, KCCBufferInfo.CONSONANT).code) = 6042S Then


                    If khmerScripts(khmerScripts.GetLength(0) - 1, KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso _
                        khmerScripts(khmerScripts.GetLength(0) - 1, KCCBufferInfo.SUB_SCRIPT2) Is Nothing AndAlso _
                        khmerScripts(khmerScripts.GetLength(0) - 1, KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing AndAlso _
                        khmerScripts(khmerScripts.GetLength(0) - 1, KCCBufferInfo.VOWEL) Is Nothing AndAlso _
                        khmerScripts(khmerScripts.GetLength(0) - 1, KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing AndAlso _
                        khmerScripts(khmerScripts.GetLength(0) - 1, KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then

                        Return True

                    End If

                End If
            End If

            Return False
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    Private Function detectCaseRO(ByVal khmerScripts As Collection) As Boolean
        Try
            If Not khmerScripts Is Nothing AndAlso khmerScripts.Count >= 2 Then

                ' Collection items are numbered 1 to Count, so Count is the last cluster. Each
                ' item is expected to be a KhmerScript array laid out by KCCBufferInfo slots.
                Dim temp() As TelviVio.KhmerScript = khmerScripts(khmerScripts.Count)
                If Not temp(KCCBufferInfo.CONSONANT) Is Nothing Then

                    If AscW(temp(KCCBufferInfo.CONSONANT).code) = 6042S Then

                        If temp(KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso _
                            temp(KCCBufferInfo.SUB_SCRIPT2) Is Nothing AndAlso _
                            temp(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing AndAlso _
                            temp(KCCBufferInfo.VOWEL) Is Nothing AndAlso _
                            temp(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing AndAlso _
                            temp(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then

                            Return True

                        End If

                    End If
                End If
            End If

            Return False
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

End Class
