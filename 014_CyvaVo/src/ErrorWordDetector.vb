Option Strict Off
Option Explicit On 
Imports System
Imports System.Collections
Imports SolnoNia
Imports MeltaBex
Imports CyvaVo.KhDictionary
Imports CyvaVo.SEG_METHOD
Imports TelviVio.KhmerScript

''' <summary>
''' Subclasses supply getBestSegmentation. This base builds one state list per cluster and
''' enumerates every segmentation path through those lists.
''' </summary>
Public MustInherit Class ErrorWordDetector
	Protected Const LEKTO As Short = 6103
	''' <summary>
	''' A candidate word spans at most this many clusters, counted from its start cluster.
	''' </summary>
	Protected Const MAX_SYLLABLE As Byte = 11
	Protected Const KHAN As Short = 6100
    ''' <summary>
    ''' In getDelimiterPos, a break is forced once the current part reaches this many clusters past
    ''' its start, even if a candidate word crosses that point.
    ''' </summary>
    Protected Const MAX_STEP As Integer = 10

    Protected DELIMITER As Char()
    Public ceGen As CEGenerator

    Public MustOverride Function getBestSegmentation(ByVal sentence As String, Optional ByVal dict As KhDictionary = KhDictionary.MIX_DICTIONARY, Optional ByVal SEGMENT_METHOD As SEG_METHOD = SEG_METHOD.WITH_EDIT_DISTANCE) As Collection

    Public Sub New()
        DELIMITER = New Char() {" "c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab, "។"c}
        Try
            ceGen = New CEGenerator()
        Catch ex As Exception

            ' Callers get a plain Exception carrying only the original message; the original
            ' exception type and stack trace are not passed on. Every method below wraps errors
            ' the same way.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cuts the sentence at the DELIMITER characters and segments each phrase between them with
    ''' segmentPhrase. Each delimiter is a known segment of its own, so the segments add up to the
    ''' sentence.
    ''' </summary>
    Protected Function segmentSentence(ByVal sentence As String, ByVal segmentPhrase As Func(Of String, Collection)) As Collection
        Dim result As New Collection
        Dim phrase As String = ""
        For Each c As Char In sentence & DELIMITER(0)
            If Array.IndexOf(DELIMITER, c) >= 0 Then
                If phrase <> "" Then
                    For Each sw As SegWord In segmentPhrase(phrase)
                        result.Add(sw)
                    Next
                End If
                result.Add(New SegWord(c, True, c, New String() {c}))
                phrase = ""
            Else
                phrase &= c
            End If
        Next
        ' The space added above only closes the last phrase.
        result.Remove(result.Count)
        Return result
    End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''*searching all possible sequence segmentation from the state list without edit distance
	'''*return an array of collections of search results
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Protected Function getSegmentsWithoutED(ByVal phrase As String, ByVal khDict As KhDictionary, ByRef khmerDictionary As KhmerDictionary) As Collection()
		'phrase: an input string or sentence
		'khDict: indicates the using dictionary
		'khmerDictionary: dictionary interface
        Try

            'converting a string phrase into kcc array
            Dim kccArr As Collection = ceGen.kccGen.convertToKCCBufferArrays(phrase) 'array of collection

            'get m-set of possible states
            Dim stateArr() As StateCollection = getStatesWithoutED(kccArr, khDict, khmerDictionary)

            'get the position of delimiters in the state set
            Dim posList As ArrayList = Me.getDelimiterPos(stateArr)

            'segment searching
            Dim results(posList.Count - 1) As Collection
            Dim ii, jj As Integer
            Dim offset As Integer = 0
            Dim ini As Integer

            ' An empty phrase gives an empty state array, and getDelimiterPos then fails reading
            ' states(0), so this method throws for it.
            For ii = 0 To posList.Count - 1
                results(ii - offset) = New Collection()
                ' ini is 0 on the first pass, so the first part starts at the first cluster's
                ' states. A break value is a 1-based end position, which is also the 0-based index
                ' of the next cluster's state list, so it serves directly as the next start.
                Call getPartSegments(stateArr, results(ii - offset), ini, "", posList.Item(ii))

                ' A part with no path is dropped: offset shifts later parts down into its slot.
                ' After the loop ii equals posList.Count, so the array is trimmed to posList.Count
                ' - offset entries. If every part is empty, the result has no entries.
                If results(ii - offset).Count = 0 Then offset = offset + 1
                ini = posList.Item(ii)
            Next ii

            'garbage clearance
            '******************
            stateArr = Nothing
            posList = Nothing
            kccArr = Nothing
            '*******************

            'copy array
            ReDim Preserve results(ii - offset - 1)

            'return results
            Return results

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
	End Function

	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''*searching all possible sequence segmentation from the state list with edit distance
	'''*return an array of collections of search results
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Protected Function getSegmentsWithED(ByVal phrase As String, ByVal khDict As KhDictionary, ByRef khmerDictionary As KhmerDictionary) As Collection()
        'phrase: an input string or sentence
		'khDict: indicates the using dictionary
		'khmerDictionary: dictionary interface
        Try

            'converting a string phrase into kcc array
            Dim kccArr As Collection = ceGen.kccGen.convertToKCCBufferArrays(phrase) 'array of collection

            'get m-set of possible states
            Dim stateList() As StateCollection = getStatesWithED(kccArr, khDict, khmerDictionary)

            'get the position of delimiters in the state set
            Dim posList As ArrayList = Me.getDelimiterPos(stateList)

            'segment searching
            Dim results(posList.Count - 1) As Collection
            ' Same part loop as getSegmentsWithoutED. Only the state lists differ, because they
            ' are built with edit-distance cluster lookups.
            Dim ii, jj As Integer
            Dim offset As Integer = 0
            Dim ini As Integer

            For ii = 0 To posList.Count - 1
                results(ii - offset) = New Collection()
                Call getPartSegments(stateList, results(ii - offset), ini, "", posList.Item(ii))

                If results(ii - offset).Count = 0 Then offset = offset + 1
                ini = posList.Item(ii)
            Next ii

            'garbage clearance
            '******************
            stateList = Nothing
            posList = Nothing
            kccArr = Nothing
            '*******************

            'copy array
            ReDim Preserve results(ii - offset - 1)

            'return results
            Return results

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

	''' <summary>
	''' Depth-first walk from state list ind to the break position count. str holds the path so far,
	''' with words separated by "-". Each result entry is a String array with one element per word.
	''' Each element is "iniWord+ce+found+tag+kccs", where found prints as True or False. States in
	''' a list are ordered by increasing length, so paths with shorter first words come first.
	''' </summary>
	Private Sub getPartSegments(ByVal states() As StateCollection, ByRef result As Collection, ByVal ind As Integer, ByVal str As String, ByVal count As Integer)
		'states: state list
        Try

            Dim jj, i As Integer
            Dim hi_str, buf, kccstr As String

            'for each state
            For jj = 0 To states(ind).Count - 1
                hi_str = str + states(ind)(jj).iniWord + "+" + states(ind)(jj).ce + "+" + states(ind)(jj).found.ToString() + "+" + states(ind)(jj).tag

                kccstr = ""
                For i = 0 To states(ind)(jj).kccArray.Length - 1
                    kccstr = kccstr + states(ind)(jj).kccArray(i) + "*"
                Next i
                ' Drops the trailing "*", so {"a","b"} becomes "a*b". This relies on kccArray
                ' holding at least one entry, which getkccArray gives whenever ini <= final.
                kccstr = kccstr.Remove(kccstr.Length - 1, 1)
                hi_str = hi_str + "+" + kccstr

                'if this state is the final state, adding result
                If states(ind)(jj).final = count Then
                    ' A path is complete only when its last word ends exactly at the break
                    ' position.
                    result.Add(hi_str.Split("-"c))

                    'if this state is the interim state, searching a new path until the final state
                ElseIf states(ind)(jj).final < count Then
                    ' The next word starts at state list final, because a 1-based end is the
                    ' 0-based index of the following cluster. Each step consumes at least one
                    ' cluster, so the recursion depth is at most count - ind.
                    Call getPartSegments(states, result, states(ind)(jj).final, hi_str + "-", count)
                    'elseif this state is the unknown state, adding buffered final state into the result
                ElseIf Not (buf Is Nothing) Then
                    result.Add(buf.Split("-"c))
                    buf = hi_str
                End If
            Next

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
	End Sub

    'checked
    Private Function getkccArray(ByRef iniwords As String(), ByVal ini As Integer, ByVal final As Integer) As String()
        ' Clamps the range to the array, then copies iniwords(ini..final) inclusive; ini 2 and
        ' final 4 give three entries. If final is ini - 1 after clamping, the result is an empty
        ' array, and anything lower throws.
        Try

            'adjusting indexes
            If ini < 0 Then ini = 0
            If final >= iniwords.Length Then final = iniwords.Length - 1

            'copy single word
            Dim ii As Integer
            Dim arr(final - ini) As String
            For ii = ini To final
                arr(ii - ini) = iniwords(ii)
            Next ii

            'return result
            Return arr
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'checked
    Private Function getIniString(ByRef iniwords As String(), ByVal ini As Integer, ByVal final As Integer) As String
        ' Uses the same inclusive, clamped range as getkccArray and joins the entries with no
        ' separator. str starts as Nothing, so if ini > final the result is Nothing rather than an
        ' empty string.
        Try

            'adjusting indexes
            If ini < 0 Then ini = 0
            If final >= iniwords.Length Then final = iniwords.Length - 1

            'concatening single words
            Dim str As String
            Dim ii As Integer
            For ii = ini To final
                str = str + iniwords(ii)
            Next ii

            'return result
            Return str
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

	'''''''''''''''''''''''''''''''''''''''''''''''''
    'checked
    Private Sub InitializeIniStrings(ByRef khScripts As Collection, ByRef iniWords() As String)
        ' khScripts is a 1-based Collection and iniWords a 0-based array, so cluster i goes to
        ' iniWords(i - 1). iniWords must already hold khScripts.Count slots.
        Try
            Dim ii As Integer
            For ii = 1 To khScripts.Count
                iniWords(ii - 1) = ceGen.kccGen.reformKCC(khScripts(ii))
            Next ii
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''*searches position of delimiter characters in a input string
	'''* @return array of delimiter character position
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'delimiter character
    Private Function getDelimiterPos(ByRef states() As StateCollection) As ArrayList
        'states: set of possible states
        Dim result As New ArrayList
        ' Returns the break positions that split the state lists into parts. FiK is the furthest
        ' end reached by any state starting inside the current part. A state starting after FiK
        ' means no word crosses FiK, so FiK is a clean break. For example, if ends reach 3 and the
        ' next state starts at 4, the break is 3. The last value added is always the end of the
        ' final part.
        Try
            Dim ini, InitK, final, FiK As Integer
            ini = 0
            InitK = 0
            ' Requires states(0) to exist and hold at least one state.
            final = states(InitK)(0).final
            FiK = states(InitK)(0).final

            'init final state
            Dim ii As Integer
            For ii = 0 To states.Length - 1
                If Not (states(ii) Is Nothing) Then
                    Dim jj As Integer
                    For jj = 0 To states(ii).Count - 1
                        ' initial is 1-based, so a state starting at FiK overlaps the current part
                        ' and extends it.
                        If (FiK >= states(ii)(jj).initial And Math.Abs(FiK - ini) < MAX_STEP) Then
                            If (FiK < states(ii)(jj).final) Then
                                FiK = states(ii)(jj).final

                            End If
                        ElseIf Math.Abs(FiK - ini) >= MAX_STEP Then
                            ' Forced break once the part spans MAX_STEP clusters, e.g. ini 0 and
                            ' FiK 10. FiK keeps its value here, and the new part starts from it.
                            result.Add(FiK)
                            ini = FiK
                            ' Once the break reaches the last cluster no later part can exist, so
                            ' the list is returned at once.
                            If FiK >= states.Length Then Return result
                        Else
                            ' This state starts past FiK, so it opens the next part and its end
                            ' becomes the new FiK.
                            result.Add(FiK)
                            ini = FiK
                            FiK = states(ii)(jj).final
                        End If
                    Next jj
                End If
            Next ii

            result.Add(FiK)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        Return result
    End Function

	''' <summary>
	''' For each start cluster, tries every run of 1 to MAX_SYLLABLE clusters and records each
	''' dictionary hit as a State with 1-based initial and final positions. result(i) holds the
	''' states starting at cluster i + 1, in order of increasing length.
	''' </summary>
	Private Function getStatesWithoutED(ByRef khScripts As Collection, ByVal khDict As KhDictionary, ByRef khmerDictionary As KhmerDictionary) As StateCollection()
		'khScripts: array of KCC of the input string
        'khDict: indicated dictionary

        Try
            Dim initPos, finalPos, sylCount As Integer
            Dim tempCE, tempWord As String
            Dim kccArr() As String
            Dim iniWordsArr() As String = New String(khScripts.Count - 1) {}
            Dim stateCol As StateCollection
            Dim buff, temp As Collection

            Call InitializeIniStrings(khScripts, iniWordsArr)
            Dim result(khScripts.Count - 1) As StateCollection

            For initPos = 1 To khScripts.Count

                'set up collection
                stateCol = New StateCollection
                ' buff grows by one cluster per step, so each generateCE call sees the whole run
                ' from initPos to finalPos.
                buff = New Collection

                'getting a finalpos in accordant with the maximum syllable
                If (initPos + MAX_SYLLABLE - 1) > khScripts.Count Then
                    ' The run is clipped at the last cluster. With 15 clusters, start 8 tries ends
                    ' 8 to 15, and start 1 tries ends 1 to 11.
                    sylCount = khScripts.Count
                Else
                    sylCount = initPos + MAX_SYLLABLE - 1
                End If

                'weaving throught a string
                For finalPos = initPos To sylCount

                    'adding the current syllable
                    buff.Add(khScripts(finalPos))

                    'getting a syllable clustering
                    tempCE = ceGen.generateCE(buff)

                    'getting a initial word
                    tempWord = getIniString(iniWordsArr, initPos - 1, finalPos - 1)

                    'getting a initial KCC array
                    kccArr = getkccArray(iniWordsArr, initPos - 1, finalPos - 1)

                    'checking a word existence in a khmer dictionary
                    If khDict = KhDictionary.CHOUNNAT_DICTIONARY Then

                        'in chounnat dictionary
                        'check if a syllable cluster IS in chounnat dictionary
                        If khmerDictionary.existCEInChounnatWithoutED(tempCE, tempWord) Then

                            'check if a initial word IS in chounnat dictionary
                            If khmerDictionary.existWordInChounnat(tempCE, tempWord) Then
                                ' The cluster key matched. found is True only when the exact
                                ' spelling is also listed, so False marks a run whose spelling
                                ' differs from the dictionary entry.
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, kccArr))

                                'initial word IS NOT in chounnat dictionary, so must be edited version
                            Else
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, False, kccArr))
                            End If

                            'syllable cluster IS NOT in chounnat dictionary,
                            'but it may be in organization, place name, or title dictionary
                        Else
                            ' Only reached when the cluster key is not found. The organisation,
                            ' place and Roman lists are tried in that order, and only the first
                            ' hit is kept, with its tag.
                            If khmerDictionary.existOrganization(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "Organization", kccArr))
                            ElseIf khmerDictionary.existPlace(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "Place", kccArr))
                            ElseIf khmerDictionary.existRomans(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "ROMAN", kccArr))
                            End If

                        End If
                    Else  'when using words dictionary
                        'in general dictionary
                        'check if a syllable cluster IS in general dictionary
                        If khmerDictionary.existCEInAllDictsWithoutED(tempCE, tempWord) Then

                            'check if a initial word IS in general dictionary
                            If khmerDictionary.existWordInAllDicts(tempCE, tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, kccArr))

                                'initial word IS NOT in general dictionary, so it must be edited version
                            Else
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, False, kccArr))
                            End If

                            'syllable cluster IS NOT in general dictionary,
                            'but it may be in organization, place name, or title dictionary
                        Else
                            If khmerDictionary.existOrganization(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "Organization", kccArr))
                            ElseIf khmerDictionary.existPlace(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "Place", kccArr))
                            ElseIf khmerDictionary.existRomans(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "ROMAN", kccArr))
                            End If
                        End If
                    End If
                Next finalPos

                'garbage cleanup
                buff = Nothing
                '******************

                'if none of word, person name and titles found
                If stateCol.Count <> 0 Then
                    result(initPos - 1) = stateCol
                Else
                    ' When no run from this cluster matched, a single-cluster state with found
                    ' False is added. This keeps every state list non-empty, so every position can
                    ' be reached when paths are built.
                    temp = New Collection

                    'selecting a initial word
                    tempWord = getIniString(iniWordsArr, initPos - 1, initPos - 1)

                    'selecting a initial KCC array
                    kccArr = getkccArray(iniWordsArr, initPos - 1, initPos - 1)

                    'getting a syllable cluster
                    temp.Add(khScripts(initPos))
                    tempCE = ceGen.generateCE(temp)

                    'adding into a state collection
                    stateCol.Add(New State(tempWord, tempCE, initPos, initPos, False, kccArr))

                    result(initPos - 1) = stateCol

                    'garbage cleanup
                    temp = Nothing
                    '******************
                End If
            Next initPos

            Return result
            '*******************

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

	' ''''''''''''''''''''''''''''''''''''''
	'getting set of mset of possible states with edit distance
	'************************************
	Private Function getStatesWithED(ByRef khScripts As Collection, ByVal khDict As KhDictionary, ByRef khmerDictionary As KhmerDictionary) As StateCollection()
		'khScripts: array of KCC of the input string
        'khDict: indicated dictionary

        Try
            ' Same search as getStatesWithoutED, except that the cluster-key lookups use the
            ' edit-distance variants, so more runs can match.
            Dim initPos, finalPos, sylCount As Integer
            Dim tempCE, tempWord As String
            Dim kccArr() As String
            Dim iniWordsArr() As String = New String(khScripts.Count - 1) {}
            Dim stateCol As StateCollection
            Dim buff, temp As Collection

            Call InitializeIniStrings(khScripts, iniWordsArr)
            Dim result(khScripts.Count - 1) As StateCollection

            For initPos = 1 To khScripts.Count

                'set up collection
                stateCol = New StateCollection
                buff = New Collection

                'getting a finalpos in accordant with the maximum syllable
                If (initPos + MAX_SYLLABLE - 1) > khScripts.Count Then
                    sylCount = khScripts.Count
                Else
                    sylCount = initPos + MAX_SYLLABLE - 1
                End If

                'weaving throught a string
                For finalPos = initPos To sylCount

                    'adding the current syllable
                    buff.Add(khScripts(finalPos))

                    'getting a syllable clustering
                    tempCE = ceGen.generateCE(buff)

                    'getting a initial word
                    tempWord = getIniString(iniWordsArr, initPos - 1, finalPos - 1)

                    'getting a initial KCC array
                    kccArr = getkccArray(iniWordsArr, initPos - 1, finalPos - 1)

                    'checking a word existence in a khmer dictionary
                    If khDict = KhDictionary.CHOUNNAT_DICTIONARY Then

                        'in chounnat dictionary
                        'check if a syllable cluster IS in chounnat dictionary
                        If khmerDictionary.existCEInChounnatWithED(tempCE, tempWord) Then

                            'check if a initial word IS in chounnat dictionary
                            If khmerDictionary.existWordInChounnat(tempCE, tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, kccArr))

                                'inital word is NOT in chounnat dictionary, so it may be edited version
                            Else
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, False, kccArr))
                            End If

                            'syllable cluster IS NOT in chounnat dictionary,
                            'but it may be in organization, place name, or title dictionary
                        Else
                            If khmerDictionary.existOrganization(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "Organization", kccArr))
                            ElseIf khmerDictionary.existPlace(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "Place", kccArr))
                            ElseIf khmerDictionary.existRomans(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "ROMAN", kccArr))
                            End If
                        End If
                    Else 'when using word dictionary

                        'in general dictionary
                        'check if a syllable cluster IS in general dictionary
                        If khmerDictionary.existCEInAllDictsWithED(tempCE, tempWord) Then

                            'check if a initial word IS in general dictionary
                            If khmerDictionary.existWordInAllDicts(tempCE, tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, kccArr))

                                'initial word is NOT in general dictionary, so it may be edited version
                            Else
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, False, kccArr))
                            End If

                            'syllable cluster is NOT in general dictionary,
                            'but it may be in organization, place name, or title dictionary
                        Else
                            If khmerDictionary.existOrganization(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "Organization", kccArr))
                            ElseIf khmerDictionary.existPlace(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "Place", kccArr))
                            ElseIf khmerDictionary.existRomans(tempWord) Then
                                stateCol.Add(New State(tempWord, tempCE, initPos, finalPos, True, "ROMAN", kccArr))
                            End If
                        End If
                    End If
                Next finalPos

                'garbage cleanup
                buff = Nothing
                '******************

                'if none of word, person name and the titles found
                If stateCol.Count <> 0 Then
                    result(initPos - 1) = stateCol
                Else
                    temp = New Collection

                    'selecting an initial word
                    tempWord = getIniString(iniWordsArr, initPos - 1, initPos - 1)

                    'selecting an initial KCC array
                    kccArr = getkccArray(iniWordsArr, initPos - 1, initPos - 1)

                    'getting a syllable cluster
                    temp.Add(khScripts(initPos))
                    tempCE = ceGen.generateCE(temp)

                    'adding into a state collection
                    stateCol.Add(New State(tempWord, tempCE, initPos, initPos, False, kccArr))

                    result(initPos - 1) = stateCol

                    'garbage cleanup
                    temp = Nothing
                    '******************
                End If
            Next initPos

            Return result
            '*******************

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
