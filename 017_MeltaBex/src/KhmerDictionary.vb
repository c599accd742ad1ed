''' <summary>
''' Loads a Khmer word list, a key-to-word-index dictionary and three name lists from tab-separated
''' files under the working directory's Dictionary folder, then answers lookup queries against them.
''' Each query takes a key and a word: the key selects a list of indexes into the word list, and the
''' word is matched exactly or handed to a similar-word search built from that same word list.
''' Chounnat queries keep only entries whose ch flag is set, while AllDicts queries keep every entry
''' under the key. The WithED variants merge in, or fall back to, similar-word results. Every method
''' rewraps a failure as a plain System.Exception that carries only the inner message.
''' </summary>
Public Class KhmerDictionary
       ''' <summary>
       ''' Maps each key to an Integer array of positions in wordList; filled by initialDictionary.
       ''' </summary>
       Private khDictionary As Hashtable
       ''' <summary>
       ''' Indexed by the numbers in the word-list file and sized by that file's count line.
       ''' </summary>
       Private wordList() As Word
       Protected PlaceNames As OtherCompound 'danh sach ten dia phuong
       Protected OrgNames As OtherCompound ' danh sach ten to chuc
       Protected RomanNames As OtherCompound 'danh sach ten nuoc
       ''' <summary>
       ''' Built from wordList and used by every similar-word query.
       ''' </summary>
       Protected TypingErrorDic As TALRITECDictionary

       ''' <summary>
       ''' Order matters: the word list must be loaded before TypingErrorDic is built from it. Any
       ''' load failure, including a missing file or a failed header check, aborts construction.
       ''' </summary>
       Public Sub New()
           Try
               ' Paths are built from the process working directory, not the assembly location, so
               ' the Dictionary folder must sit under whatever directory the process starts in.
               InitialWordList(System.Environment.CurrentDirectory & "\Dictionary\wordList.talritec")
               InitialDictionary(System.Environment.CurrentDirectory & "\Dictionary\chAndRoDictionary.talritec")
               PlaceNames = New OtherCompound(System.Environment.CurrentDirectory & "\Dictionary\places.talritec")
               OrgNames = New OtherCompound(System.Environment.CurrentDirectory & "\Dictionary\organizations.talritec")
               RomanNames = New OtherCompound(System.Environment.CurrentDirectory & "\Dictionary\romanNames.talritec")
               TypingErrorDic = New TALRITECDictionary(wordList)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Sub

       ''' <summary>
       ''' Returns similar-word suggestions with the search flag set to True; the EDAll counterparts
       ''' differ only by passing False.
       ''' </summary>
       Public Function getWordsFromEDCH(ByVal key As String, ByVal word As String) As String()
           Try
               Return TypingErrorDic.SearchSimilarWords(word, True)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function


       ''' <summary>
       ''' Existence form of the same similar-word search, with the flag set to True.
       ''' </summary>
       Public Function existInEDCH(ByVal key As String, ByVal word As String) As Boolean
           Try
               Return TypingErrorDic.ExistSimilarWord(word, True)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       Public Function getWordsFromEDAll(ByVal key As String, ByVal word As String) As String()
           Try
               Return TypingErrorDic.SearchSimilarWords(word, False)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       Public Function existInEDAll(ByVal key As String, ByVal word As String) As Boolean
           Try
               Return TypingErrorDic.ExistSimilarWord(word, False)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Returns the key's ch-flagged words followed by the similar-word suggestions not already
       ''' among them. When the key has no ch-flagged words, the suggestions are returned unmerged,
       ''' or Nothing if there are none.
       ''' </summary>
       Public Function getWordsFromChounnatWithED(ByVal key As String, ByVal word As String) As String()
           Dim counter As Integer = 0
           Dim listedWords As New Hashtable
           Try
               ' Hashtable's indexer yields Nothing for an absent key, so an unknown key takes the
               ' no-words path rather than raising an error.
               Dim wordIndexesCh() As Integer = khDictionary(key)
               Dim wordsCh() As String
               If Not wordIndexesCh Is Nothing Then
                   ' Sized for every index under the key; after filtering, counter holds how many
                   ' slots are really used.
                   ReDim wordsCh(wordIndexesCh.Length - 1)
                   Dim i As Integer
                   For i = 0 To wordIndexesCh.Length - 1
                       Dim row As Word = wordList(wordIndexesCh.GetValue(i))
                       If row.ch Then
                           wordsCh(counter) = row.word
                           listedWords.Add(row.word, True)
                           counter = counter + 1
                       End If
                   Next
               End If
               ' Suggestions are fetched even when the key has words, because they are appended
               ' after those words.
               Dim edWords() As String = Me.getWordsFromEDCH(key, word)
               Dim repeats As Integer = 0
               If counter <> 0 Then
                   Dim i As Integer
                   If Not edWords Is Nothing Then
                       ' Grows the array for all suggestions; suggestions already among the key's
                       ' words are skipped and later ones shift left by repeats. Example: 3 key words
                       ' and 4 suggestions with 1 repeat give 6 entries.
                       ReDim Preserve wordsCh((counter + edWords.Length - 1))
                       For i = 0 To edWords.Length - 1
                           If listedWords.ContainsKey(edWords(i)) Then
                               repeats = repeats + 1
                           Else
                               wordsCh((counter + i - repeats)) = edWords(i)
                           End If
                       Next
                       ReDim Preserve wordsCh(counter + edWords.Length - 1 - repeats)
                   Else
                       ' With no suggestions the array is trimmed to the filtered words; for
                       ' example, 4 indexes with 3 flagged give 3 entries.
                       ReDim Preserve wordsCh((counter - 1))
                   End If
                   Return wordsCh
               Else
                   If Not edWords Is Nothing Then Return edWords
                   Return Nothing
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function


       ''' <summary>
       ''' Uses the same filtering as the WithED variant but adds no suggestions. A known key with
       ''' no ch-flagged words yields an empty array (ReDim to -1), while an unknown key yields
       ''' Nothing.
       ''' </summary>
       Public Function getWordsFromChounnatWithoutED(ByVal key As String, ByVal word As String) As String()
           Dim counter As Integer = 0
           Dim listedWords As New Hashtable
           Try
               Dim wordIndexesCh() As Integer = khDictionary(key)
               Dim wordsCh() As String
               If Not wordIndexesCh Is Nothing Then
                   ReDim wordsCh(wordIndexesCh.Length - 1)
                   Dim i As Integer
                   For i = 0 To wordIndexesCh.Length - 1
                       Dim row As Word = wordList(wordIndexesCh.GetValue(i))
                       If row.ch Then
                           wordsCh(counter) = row.word
                           listedWords.Add(row.word, True)
                           counter = counter + 1
                       End If
                   Next
                   ReDim Preserve wordsCh((counter - 1))
                   Return wordsCh
               Else
                   Return Nothing
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Looks for an exact match among the key's ch-flagged words. If none matches or the key is
       ''' absent, the function reaches its end and returns the Boolean default, False.
       ''' </summary>
       Public Function existWordInChounnat(ByVal key As String, ByVal word As String) As Boolean
           Try
               If khDictionary.ContainsKey(key) Then
                   Dim wordIndexesCh() As Integer = khDictionary(key)
                   If Not wordIndexesCh Is Nothing Then
                       Dim i As Integer
                       For i = 0 To wordIndexesCh.Length - 1
                           Dim row As Word = wordList(wordIndexesCh.GetValue(i))
                           If row.ch Then
                               If row.word = word Then _
                                   Return True
                           End If
                       Next
                   End If
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Returns True when the key has any ch-flagged entry, whatever word is. Only when it has
       ''' none does it fall back to the similar-word existence check with the flag True.
       ''' </summary>
       Public Function existCEInChounnatWithED(ByVal key As String, ByVal word As String) As Boolean
           Try
               If khDictionary.ContainsKey(key) Then
                   Dim wordIndexesCh() As Integer = khDictionary(key)
                   If Not wordIndexesCh Is Nothing Then
                       Dim i As Integer
                       For i = 0 To wordIndexesCh.Length - 1
                           Dim row As Word = wordList(wordIndexesCh.GetValue(i))
                           If row.ch Then
                               Return True
                           End If
                       Next
                   End If
               End If
               Return Me.existInEDCH(key, word)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Returns True as soon as one ch-flagged entry exists for the key; a key with none, or an
       ''' absent key, gives False.
       ''' </summary>
       Public Function existCEInChounnatWithoutED(ByVal key As String, ByVal word As String) As Boolean
           Try
               If khDictionary.ContainsKey(key) Then
                   Dim wordIndexesCh() As Integer = khDictionary(key)
                   If Not wordIndexesCh Is Nothing Then
                       Dim i As Integer
                       For i = 0 To wordIndexesCh.Length - 1
                           Dim row As Word = wordList(wordIndexesCh.GetValue(i))
                           If row.ch Then
                               Return True
                           End If
                       Next
                   End If
                   Return False
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Works like the Chounnat merge, but takes every entry under the key regardless of its ch
       ''' flag and uses the EDAll search.
       ''' </summary>
       Public Function getWordsFromAllDictsWithED(ByVal key As String, ByVal word As String) As String()
           Dim listedWords As New Hashtable
           Dim wordIndexesCh() As Integer
           Dim wordsCh() As String
           Dim i As Integer
           ' Chuon Nat
           Try
               If khDictionary.ContainsKey(key) Then
                   wordIndexesCh = khDictionary(key)
                   ' The array is filled to its full length here, so wordIndexesCh.Length serves
                   ' as the count of key words.
                   ReDim wordsCh(wordIndexesCh.Length - 1)
                   For i = 0 To wordIndexesCh.Length - 1
                       wordsCh(i) = wordList(wordIndexesCh.GetValue(i)).word
                       listedWords.Add(wordList(wordIndexesCh.GetValue(i)).word, True)
                   Next
               End If
               Dim edWords() As String = Me.getWordsFromEDAll(key, word)
               Dim repeats As Integer = 0

               If Not wordIndexesCh Is Nothing Then
                   If Not edWords Is Nothing Then
                       ' Example: 2 key words and 3 suggestions where the second is already
                       ' listed. Suggestions 0 and 2 land at positions 2 and 3 (2+2-1), and the
                       ' final ReDim trims the array to 4 entries.
                       ReDim Preserve wordsCh((wordIndexesCh.Length + edWords.Length - 1))
                       For i = 0 To edWords.Length - 1
                           If listedWords.ContainsKey(edWords(i)) Then
                               repeats = repeats + 1
                           Else
                               wordsCh((wordIndexesCh.Length + i - repeats)) = edWords(i)
                           End If
                       Next
                       ReDim Preserve wordsCh((wordIndexesCh.Length + edWords.Length - 1 - repeats))
                   End If
                   Return wordsCh
               Else
                   ' With no entry for the key, wordIndexesCh stays Nothing, and the suggestions
                   ' are returned unmerged; they may themselves be Nothing.
                   Return edWords
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Returns every word indexed under the key regardless of its ch flag, or Nothing for an
       ''' unknown key.
       ''' </summary>
       Public Function getWordsFromAllDictsWithoutED(ByVal key As String, ByVal word As String) As String()
           Dim listedWords As New Hashtable
           Dim wordIndexesCh() As Integer
           Dim wordsCh() As String
           Dim i As Integer
           ' Chuon Nat
           Try
               If khDictionary.ContainsKey(key) Then
                   wordIndexesCh = khDictionary(key)
                   ReDim wordsCh(wordIndexesCh.Length - 1)
                   For i = 0 To wordIndexesCh.Length - 1
                       wordsCh(i) = wordList(wordIndexesCh.GetValue(i)).word
                       listedWords.Add(wordList(wordIndexesCh.GetValue(i)).word, True)
                   Next
                   Return wordsCh
               Else
                   Return Nothing
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Looks for an exact match over all entries under the key, flagged or not.
       ''' </summary>
       Public Function existWordInAllDicts(ByVal key As String, ByVal word As String) As Boolean
           Dim wordIndexesCh() As Integer
           Try
               If khDictionary.ContainsKey(key) Then
                   wordIndexesCh = khDictionary(key)
                   Dim i As Integer
                   For i = 0 To wordIndexesCh.Length - 1
                       If wordList(wordIndexesCh.GetValue(i)).word = word Then
                           Return True
                       End If
                   Next
               End If
               Return False
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' The presence of the key alone answers True. The word is consulted only through the EDAll
       ''' similar-word check, and only when the key is absent.
       ''' </summary>
       Public Function existCEInAllDictsWithED(ByVal key As String, ByVal word As String) As Boolean
           Try
               If Not khDictionary.ContainsKey(key) Then
                   Return Me.existInEDAll(key, word)
               Else
                   Return True
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function
       Public Function existCEInAllDictsWithoutED(ByVal key As String, ByVal word As String) As Boolean
           Try
               Return khDictionary.ContainsKey(key)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Checks in order: the key's ch-flagged entries, then the place, Roman and organization
       ''' name lists, which are matched on word alone. The first hit returns True.
       ''' </summary>
       Public Function existWordsInChAndOther(ByVal key As String, ByVal word As String) As Boolean
           Try
               If Not Me.existWordInChounnat(key, word) Then
                   If Not existPlace(word) Then
                       ' existRomans returns "True" or "False" as text, which CBool turns back
                       ' into a Boolean.
                       If Not CBool(existRomans(word)) Then
                           If Not existOrganization(word) Then
                               Return False
                           End If
                       End If
                   End If
               End If
               Return True
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Runs the same chain of checks, except that the first check covers all entries under the
       ''' key.
       ''' </summary>
       Public Function existWordsInAllDictsAndOther(ByVal key As String, ByVal word As String) As Boolean
           Try
               If Not Me.existWordInAllDicts(key, word) Then
                   If Not existPlace(word) Then
                       If Not CBool(existRomans(word)) Then
                           If Not existOrganization(word) Then
                               Return False
                           End If
                       End If
                   End If
               End If
               Return True
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

#Region "Initial Words "
       ''' <summary>
       ''' After the header check, lines that are empty or start with "#" are skipped. A line with
       ''' one tab field gives the entry count; a line with more gives index, word and a byte flag.
       ''' The count line must come before any entry, since entries go into the array it sizes.
       ''' Example: "3" sizes wordList to indexes 0..2, then "1&lt;tab&gt;w&lt;tab&gt;1" stores
       ''' Word(w, 1) at index 1.
       ''' </summary>
       Private Sub initialWordList(ByVal filename As String)
           Dim line As String = ""
           Try
               If Me.checkHeader(filename) Then
                   Dim rfile As System.IO.StreamReader = System.IO.File.OpenText(filename)
                   line = ""
                   Do
                       line = rfile.ReadLine
                       ' At end of file ReadLine returns Nothing, which VB compares as equal to
                       ' "". The final pass therefore skips processing, and the loop condition
                       ' then stops the loop.
                       If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
                           Dim row() As String = line.Split(ControlChars.Tab)
                           If row.Length > 1 Then
                               wordList(CInt(row(0))) = New Word(row(1), CByte(row(2)))
                           Else
                               ' row(0) is converted implicitly from String to give the upper
                               ' bound.
                               ReDim wordList(row(0) - 1)
                           End If
                       End If
                   Loop While Not line Is Nothing
                   rfile.Close()
               Else
                   Throw New System.Exception("NOT TALRITEC FILE : The file < " & filename & "> might have been changed. Please check again!!!")
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Sub

       ''' <summary>
       ''' Each data line holds a count, a key, then that many word indexes, all tab-separated; for
       ''' example, "2&lt;tab&gt;k&lt;tab&gt;5&lt;tab&gt;9" maps k to {5, 9}. Fields beyond count+2
       ''' are ignored, and fewer raise an index error.
       ''' </summary>
       Private Sub initialDictionary(ByVal filename As String)
           khDictionary = New Hashtable
           Dim line As String = ""
           Try
               If Me.checkHeader(filename) Then
                   Dim rfile As System.IO.StreamReader = System.IO.File.OpenText(filename)
                   Dim i As Integer
                   Dim counter As Integer = 0
                   line = ""
                   Do
                       line = rfile.ReadLine
                       If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
                           Dim wordInfo() As String = line.Split(ControlChars.Tab)
                           ' This local array shadows the wordList field, so only khDictionary is
                           ' filled here.
                           Dim wordList(CInt(wordInfo(0).Trim) - 1) As Integer
                           For i = 0 To wordList.Length - 1
                               wordList(i) = CInt(wordInfo(i + 2).Trim)
                           Next
                           ' Hashtable.Add throws on a repeated key, so a key that appears twice
                           ' in the file fails the whole load.
                           khDictionary.Add(wordInfo(1).Trim, wordList)
                       End If
                   Loop While Not line Is Nothing
                   rfile.Close()
               Else
                   Throw New System.Exception("NOT TALRITEC FILE : The file < " & filename & "> might have been changed. Please check again!!!")
               End If
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Sub

       ''' <summary>
       ''' Reads line by line until a line's trimmed text equals the author line, which may appear
       ''' anywhere in the file, not only first. Returns False when the end of the file is reached
       ''' without a match.
       ''' </summary>
       Private Function checkHeader(ByVal fileName As String) As Boolean
           Dim strmLine As String = ""
           Try
               Dim rfile As System.IO.StreamReader = System.IO.File.OpenText(fileName)
               Do
                   strmLine = rfile.ReadLine
                   If strmLine <> Nothing AndAlso strmLine <> "" Then
                       If strmLine.Trim = "# Author : TordeTec Cambodia" Then
                           Exit Do
                       End If
                   End If
               Loop While Not strmLine Is Nothing
               ' After the loop, strmLine holds either the matching line or Nothing from end of
               ' file; this re-check tells the two apart.
               If strmLine <> Nothing AndAlso strmLine <> "" Then
                   If strmLine.Trim = "# Author : TordeTec Cambodia" Then
                       Return True
                   End If
               End If
               Return False
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

#End Region

       ''' <summary>
       ''' Does an exact lookup of the name in the place list; no key is involved.
       ''' </summary>
       Public Function existPlace(ByVal place As String) As Boolean
           Try
               Return PlaceNames.list.ContainsKey(place)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       Public Function existOrganization(ByVal org As String) As Boolean
           Try
               Return OrgNames.list.ContainsKey(org)
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Returns the Boolean result in its String form, "True" or "False".
       ''' </summary>
       Public Function existRomans(ByVal roman As String) As String
           Try
               Return CStr(RomanNames.list.ContainsKey(roman))
           Catch ex As System.Exception
               Throw New System.Exception(ex.Message)
           End Try
       End Function

   End Class
