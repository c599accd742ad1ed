''' <summary>
''' Groups a word list for fuzzy lookup and answers similarity queries against it. LoadWordList
''' files each Word under its first character code, then under the number of units the edit-distance
''' engine's splitter finds in it. LoadMappedKey reads a tab-separated file that maps a first
''' character to other first characters to search. Both search methods trim the input and pick
''' first-character buckets through that mapping. They then keep length buckets within one unit of
''' the input, optionally filter on the ch flag, and score candidates with FindDifferentialPercent.
''' </summary>
Public Class TALRITECDictionary
    ''' <summary>
    ''' Maps a first-character code to a Hashtable that maps a unit count (Short) to an ArrayList of
    ''' Word objects; duplicate words are all kept.
    ''' </summary>
    Dim TableDic As Hashtable
    Dim FilePath As String
    Dim objEditDistance As EditDistance
    ''' <summary>
    ''' Maps a first-character code to an ArrayList of codes; when a code is present, searches visit
    ''' only the listed codes, so the input's own character is searched only if the list contains
    ''' it.
    ''' </summary>
    Dim TableMappedKey As Hashtable
#Region "Constructor"
    ''' <summary>
    ''' Create new TALRITECDictionary Object
    ''' </summary>
    ''' <param name="WordList">A array list of word</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal WordList() As Word)
        Try
            ' The mapping file is resolved against the process working directory at construction
            ' time, so the Dictionary folder must sit under that directory.
            FilePath = Environment.CurrentDirectory
            TableDic = New Hashtable
            TableMappedKey = New Hashtable
            ' Must exist before LoadWordList runs, because every word's length key comes from this
            ' engine's splitter.
            objEditDistance = New EditDistance
            LoadWordList(WordList)
            LoadMappedKey()

        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Public Sub New(EditDistance)" & vbNewLine & "-------------------------" & vbNewLine & ex.Message)
        End Try
    End Sub
    Private Sub LoadMappedKey()
        Try
            Dim MappedKey() As String
            Dim MptKey() As String
            Dim I As Integer
            Dim TempAList As ArrayList
            Dim fs As New IO.FileStream(FilePath & "\Dictionary\MappedKey.TALRITEC", IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(fs)
            Dim temp As String
            Do While sr.Peek >= 0
                temp = sr.ReadLine.Trim
                ' Blank lines and lines starting with # are skipped; AndAlso keeps Substring from
                ' running on an empty line.
                If temp <> "" AndAlso temp.Substring(0, 1) <> "#" Then
                    TempAList = New ArrayList
                    ' Each line is a source character, a tab, then a comma-separated list of
                    ' characters; a line with no tab fails on index 1 and aborts the load.
                    MappedKey = temp.Split(vbTab)
                    MptKey = MappedKey(1).Split(",")
                    For I = 0 To UBound(MptKey)
                        ' AscW keeps only the first character of each trimmed item, and an empty
                        ' item, such as one between two adjacent commas, throws.
                        TempAList.Add(AscW(MptKey(I).Trim))
                    Next
                    ' Hashtable.Add throws when the same source character appears on two lines,
                    ' which aborts the whole load.
                    TableMappedKey.Add(AscW(MappedKey(0).Trim), TempAList)
                End If
            Loop
            sr.Close()
            fs.Close()
        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Private Sub LoadMappedKey()" & vbNewLine & "-------------------------" & vbNewLine & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loading Dictionary's Word into TableDic Hash table by first character and length
    ''' </summary>
    Private Sub LoadWordList(ByVal WordList() As Word)
        Try
            Dim FirstChar As Integer
            Dim ArrLen As Short
            Dim tmpDic As Hashtable
            Dim tmpAL As ArrayList
            For Each objWord As Word In WordList
                ' Uses the splitter's unit count, not the string length, so a 6-character word
                ' that splits into 4 units goes into bucket 4.
                ArrLen = objEditDistance.KhmrCharSpliter.Split(objWord.word).Count
                ' AscW reads the first character, so an empty word throws and stops loading.
                FirstChar = AscW(objWord.word)
                ' The inner table and list are created on first use of a character or length, so
                ' every stored list holds at least one word.
                If TableDic.ContainsKey(FirstChar) Then
                    tmpDic = TableDic(FirstChar)
                    If tmpDic.ContainsKey(ArrLen) Then
                        tmpAL = tmpDic(ArrLen)
                    Else
                        tmpAL = New ArrayList
                        tmpDic.Add(ArrLen, tmpAL)
                    End If
                Else
                    tmpDic = New Hashtable
                    tmpAL = New ArrayList
                    tmpDic.Add(ArrLen, tmpAL)
                    TableDic.Add(FirstChar, tmpDic)
                End If
                tmpAL.Add(objWord)
            Next
        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Private Sub LoadWordList()" & vbNewLine & "-------------------------" & vbNewLine & ex.Message)
        End Try
    End Sub
#End Region
#Region "Property"
    ''' <summary>
    ''' Replacing the engine after construction changes how search input is split, while the stored
    ''' length keys keep the original splitter's counts.
    ''' </summary>
    Public Property EditDistanceEngine() As EditDistance
        Get
            Return Me.objEditDistance
        End Get
        Set(ByVal Value As EditDistance)
            Me.objEditDistance = Value
        End Set
    End Property
#End Region
#Region "Method"
    ''' <summary>
    ''' Check wheither there is word finding as similarity with the Word in dictionary or not
    ''' </summary>
    ''' <param name="Word">String to be checking</param>
    ''' <param name="CH">Flag for wheither use Learning Area CH or TALRITEC CH in spell proofing</param>
    ''' <returns>True if dictionary contains word that similarity with the searching word, otherwise return false</returns>
    ''' <remarks></remarks>
    Public Function ExistSimilarWord(ByVal Word As String, ByVal CH As Boolean) As Boolean
        Try
            Word = Word.Trim
            If Word.Length = 0 Then Return False
            Dim WordCharCount As Integer = objEditDistance.KhmrCharSpliter.Split(Word).Count
            ' Indexing a Hashtable with a missing key gives Nothing, which selects the fallback of
            ' searching only the word's own first character.
            Dim tmpAL As ArrayList = TableMappedKey(AscW(Word))
            If IsNothing(tmpAL) Then
                tmpAL = New ArrayList
                tmpAL.Add(AscW(Word))
            End If
            For Each KeyID As Integer In tmpAL
                If TableDic.ContainsKey(KeyID) Then
                    Dim tmpHTable As Hashtable = TableDic(KeyID)
                    Dim LengthIndex As DictionaryEntry
                    For Each LengthIndex In tmpHTable
                        ' Keeps length buckets within one unit: an input of 4 units checks buckets
                        ' 3, 4 and 5 and skips 2 and 6.
                        If System.Math.Abs(WordCharCount - CInt(LengthIndex.Key)) < 2 Then
                            Dim tmp As ArrayList
                            tmp = LengthIndex.Value
                            For Each tmpWord As Word In tmp
                                ' With CH set, only words whose ch flag is True are scored;
                                ' otherwise every word in the bucket is.
                                If CH Then
                                    If tmpWord.ch = True Then
                                        ' Accepts at a difference of 0.27 or less and returns at
                                        ' the first match, so the remaining buckets are never
                                        ' scored.
                                        Dim DF As Single = objEditDistance.FindDifferentialPercent(Word, tmpWord.word, 0.28)
                                        If DF <= 0.27 Then
                                            Return True
                                        End If
                                    End If
                                Else
                                    Dim DF As Single = objEditDistance.FindDifferentialPercent(Word, tmpWord.word, 0.28)
                                    If DF <= 0.27 Then
                                        Return True
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            ' Reached when no visited candidate met the threshold, including when the mapped
            ' characters have no bucket at all.
            Return False
        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Public Function ExistSimilarWord(String, Boolean) Boolean" & vbNewLine & "-------------------------" & vbNewLine & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Search the similar word and return an array of SearchResult
    ''' </summary>
    ''' <param name="Word">The searching word</param>
    ''' <param name="CH">Flag for wheither use Learning Area CH or TALRITEC CH in spell proofing</param>
    ''' <returns>An array of String</returns>
    ''' <remarks></remarks>
    Public Function SearchSimilarWords(ByVal Word As String, ByVal CH As Boolean) As String()
        Try
            ' Starting at 1 means a candidate is kept only when its difference is at most 1.
            Dim MinDF As Single = 1
            Dim tmpW() As String
            Dim DF As Single
            Word = Word.Trim
            ' tmpW is still unassigned here, so an empty or all-space input returns Nothing rather
            ' than an empty array.
            If Word.Length = 0 Then Return tmpW
            Dim WordCharCount As Integer = objEditDistance.KhmrCharSpliter.Split(Word).Count
            Dim tmpAL As ArrayList = TableMappedKey(AscW(Word))
            If IsNothing(tmpAL) Then
                tmpAL = New ArrayList
                tmpAL.Add(AscW(Word))
            End If
            For Each KeyID As Integer In tmpAL
                If TableDic.ContainsKey(KeyID) Then
                    Dim tmpHTable As Hashtable = TableDic(KeyID)
                    Dim KeyValue As DictionaryEntry
                    For Each KeyValue In tmpHTable
                        If System.Math.Abs(WordCharCount - CInt(KeyValue.Key)) < 2 Then
                            Dim tmp As ArrayList
                            tmp = KeyValue.Value
                            For Each tmpWord As Word In tmp
                                If CH Then
                                    If tmpWord.ch = True Then
                                        ' Collects every candidate sharing the lowest difference:
                                        ' scores 0.5, 0.3, 0.3 give [first], then a reset to
                                        ' [second], then [second, third].
                                        DF = objEditDistance.FindDifferentialPercent(Word, tmpWord.word, 1.0)
                                        If MinDF > DF Then
                                            MinDF = DF
                                            ReDim tmpW(0)
                                            tmpW(0) = tmpWord.word
                                        ElseIf MinDF = DF Then
                                            If IsNothing(tmpW) Then
                                                ReDim tmpW(0)
                                            Else
                                                ReDim Preserve tmpW(UBound(tmpW) + 1)
                                            End If
                                            tmpW(UBound(tmpW)) = tmpWord.word
                                        End If
                                    End If
                                Else
                                    DF = objEditDistance.FindDifferentialPercent(Word, tmpWord.word, 1.0)
                                    If MinDF > DF Then
                                        MinDF = DF
                                        ReDim tmpW(0)
                                        tmpW(0) = tmpWord.word
                                    ElseIf MinDF = DF Then
                                        If IsNothing(tmpW) Then
                                            ReDim tmpW(0)
                                        Else
                                            ReDim Preserve tmpW(UBound(tmpW) + 1)
                                        End If
                                        tmpW(UBound(tmpW)) = tmpWord.word
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            GC.Collect()
            ' Nothing when no candidate scored at most 1; order among ties follows Hashtable
            ' enumeration, which is unsorted.
            Return tmpW
        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Public Function SearchSimilarWords(String, Boolean) String()" & vbNewLine & "-------------------------" & vbNewLine & ex.Message)
        End Try
    End Function

#End Region
End Class
