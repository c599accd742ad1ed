' Converts Khmer text from a legacy font encoding to Unicode. A font-specific engine first parses
' the sentence into a collection of KhmerScript elements. The elements then render into a shared
' core buffer and vowel buffer, cluster by cluster, and each finished cluster is written out in a
' fixed order. Cluster boundaries come from a terminator graph read from a data file at
' construction, together with the state passed through render. Shifter placement and zero width
' non-joiner insertion are decided when a cluster is flushed, and both buffers must be cleared
' before the next cluster starts.
Option Strict On
Public Class ConversionController
    Private limonEngine As LimonEngine
    Private abcEngine, abcZSEngine As ABCEngine
    Private khekEngine As KhekEngine
    Private fkEngine As FKEngine
    Private battSiemEngine As BattSiemEngine
    Private apsaraengine As ApsaraEngine
    Private vorleakEngine As VORLEAKEngine
    ''' <summary>
    ''' Boolean matrix indexed by render state and element class; initialTerminatorGraph fills ten
    ''' columns per data row, and rows past index 10 do not fit.
    ''' </summary>
    Private terminatorGraph(10, 10) As Boolean
    Private limonF, abcF, khekF, graphF, abcZSF, fkFile, battSiemFile, apsaraFile, vorleakFile As String
    Public Sub New()
        Try
            ' All data paths hang off the process's current working directory, so the files are
            ' looked up relative to wherever the process was started.
            limonF = System.IO.Directory.GetCurrentDirectory() + "\data\limonFile.dat"
            abcF = System.IO.Directory.GetCurrentDirectory() + "\data\ABCFile.dat"
            khekF = System.IO.Directory.GetCurrentDirectory() + "\data\khekFile.dat"
            graphF = System.IO.Directory.GetCurrentDirectory() + "\data\terminatorGraph.dat"
            abcZSF = System.IO.Directory.GetCurrentDirectory() + "\data\ABCZSFile.dat"
            fkFile = System.IO.Directory.GetCurrentDirectory() + "\data\fkFile.dat"
            battSiemFile = System.IO.Directory.GetCurrentDirectory() + "\data\BattSiemFile.dat"
            apsaraFile = System.IO.Directory.GetCurrentDirectory() + "\data\ApsaraFile.dat"
            vorleakFile = System.IO.Directory.GetCurrentDirectory() + "\data\VORLEAKFile.dat"
            ' limonFile, khekFile and abcFile are properties over the paths just set; changing
            ' those properties later does not rebuild these engines.
            limonEngine = New LimonEngine(limonFile)
            khekEngine = New KhekEngine(khekFile)
            abcEngine = New ABCEngine(abcFile)
            ' The second ABC engine reads its own data file and is chosen in toUnicode for ABC
            ' font names ending in A.
            abcZSEngine = New ABCEngine(abcZSF)
            fkEngine = New FKEngine(fkFile)
            battSiemEngine = New BattSiemEngine(battSiemFile)
            apsaraengine = New ApsaraEngine(apsaraFile)
            vorleakEngine = New VORLEAKEngine(vorleakFile)
            ' The graph loads after every engine; any failure here or above is rethrown as a plain
            ' Exception carrying only the original message.
            initialTerminatorGraph(graphF)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>inputString Font Name must be in 2 charaters description</summary>
    Public Function toUnicode(ByVal inputString As FormatString) As FormatString
        Try
            Dim font As String = inputString.fontName
            ' Substring throws for names shorter than two characters, which surfaces as the
            ' wrapped exception.
            font = font.Substring(0, 2)
            Dim khmerScripts As Collection
            Dim khString As String = inputString.sentence

            Select Case font
                Case "Li" 'Limon
                    khmerScripts = limonEngine.toCSS(khString)
                Case "AB" 'ABC
                    ' For example, a name starting with AB and ending with A goes to the second
                    ' ABC engine, and any other AB name goes to the first.
                    If CStr(inputString.fontName(inputString.fontName.Length - 1)) = "A" Then
                        khmerScripts = abcZSEngine.toCSS(khString)
                    Else
                        khmerScripts = abcEngine.toCSS(khString)
                    End If
                Case "Kh" 'Khek
                    khmerScripts = khekEngine.toCSS(khString)
                Case "FK" 'Fengkunthy
                    khmerScripts = fkEngine.toCSS(khString)
                Case "Bh" 'BattSiem
                    khmerScripts = battSiemEngine.toCSS(khString)
                Case "Sh" 'Srun_Head Khmer Same as BattSiem
                    khmerScripts = battSiemEngine.toCSS(khString)
                Case "AP" 'Apsara
                    khmerScripts = apsaraengine.toCSS(khString)
                Case "VO" 'VORLEAK
                    khmerScripts = vorleakEngine.toCSS(khString)
                ' The NO prefix is routed to the Apsara engine, just as Bh and Sh above share one
                ' engine.
                Case "NO" 'VONG
                    khmerScripts = apsaraengine.toCSS(khString)
                ' An unknown prefix returns the input object as is, with no conversion and no font
                ' name change.
                Case Else
                    'to be a model sub class
                    Return inputString
            End Select
            ' Every engine yields a Collection of KhmerScript elements, which is turned here into
            ' one Unicode string.
            Return reformKhmerSentence(khmerScripts)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' reformat the unicode string by joining the sub-script together 
    ''' and following consonant shifter placement
    ''' @input:khmer string + style in collection
    ''' @output:khmer string in the respective font name
    Public Function reformKhmerSentence(ByVal khScrArray As Collection) As FormatString
        ' Both buffers are sized from the info constants, so resetBuffers and every slot index
        ' stay in range.
        Dim tempCoreBuffer(ConversionCoreBufferInfo.SIZE - 1) As KhmerScript
        Dim currentState As Integer = -1
        ' Collection items are 1-based, so walking starts at 1.
        Dim index As Long = 1, nextState As Long = 1
        Dim vowelBuffer(ConversionVowelBufferInfo.SIZE - 1) As KhmerScript
        Dim terminationBuffer As String = ""
        Try
            resetBuffers(tempCoreBuffer, vowelBuffer)
            ' The loop also stops if a render ever returns an index below 1.
            While (index <= khScrArray.Count) AndAlso (index >= 1)
                ' Each render either consumes its element by returning a larger index, possibly
                ' updating currentState and the buffers, or returns the same index to signal that
                ' the open cluster ends before this element.
                nextState = CType(khScrArray.Item(index), KhmerScript).render(tempCoreBuffer, vowelBuffer, terminationBuffer, currentState, index, terminatorGraph)
                ' On a boundary the cluster is flushed and the same element is rendered again on
                ' the next pass with state -1, where it starts a new cluster. Example: if element
                ' 3 cannot join, it returns 3, the cluster from elements 1 and 2 is written, then
                ' element 3 renders fresh.
                If nextState = index Then
                    combineBuffers(tempCoreBuffer, vowelBuffer, terminationBuffer)
                    resetBuffers(tempCoreBuffer, vowelBuffer)
                    nextState = index
                    currentState = -1
                Else
                    index = nextState
                End If
            End While
            ' A cluster still open after the last element would otherwise be lost; state -1 means
            ' everything is already written.
            If currentState <> -1 Then
                combineBuffers(tempCoreBuffer, vowelBuffer, terminationBuffer)
                resetBuffers(tempCoreBuffer, vowelBuffer)
            End If
            ' The result always carries the fixed font name Khmer Kep.
            Return New FormatString(terminationBuffer, "Khmer Kep")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    Private Sub combineBuffers(ByVal coreBuffer() As KhmerScript, _
                                ByVal vowelBuffer() As KhmerScript, _
                                ByRef output As String)
        'core buffer concatination
        Dim core As String = ""
        Dim vowels As String = ""

        Try
            ' With a base consonant, its combineCore builds the core, the ZWNJ check follows, and
            ' the vowels come last; this slot must hold a Consonant or the cast fails.
            If Not coreBuffer(ConversionCoreBufferInfo.CONSONANT) Is Nothing Then
                core = CType(coreBuffer(ConversionCoreBufferInfo.CONSONANT), Consonant).combineCore(coreBuffer)
                core &= catchZeroNonJoiner(coreBuffer, vowelBuffer)
                vowels = combineVowelBloc(coreBuffer, vowelBuffer)
                output &= (core & vowels)
            Else 'core buffer only has subscript
                Dim sub_script As String = ""
                If Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1) Is Nothing Then
                    ' Without a base, each filled subscript is written as COEUNG plus its code,
                    ' followed by the shifter, then the vowels.
                    output &= ChrW(VariousSignSet.COEUNG) & ChrW(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1).khmerUnicode)
                End If
                If Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2) Is Nothing Then
                    output &= ChrW(VariousSignSet.COEUNG) & ChrW(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2).khmerUnicode)
                End If
                If Not coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
                    output &= ChrW(coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER).khmerUnicode)
                End If
                output &= combineVowelBloc(coreBuffer, vowelBuffer)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Private Function createConsonant(ByVal code As Integer, _
                                    ByVal type As Byte) As Consonant
        Try
            ' Only the two shifter groups produce an object; group 0 and any other value give
            ' Nothing.
            Select Case type
                Case 0
                    Return Nothing
                Case KhmerScriptSet.CONSONANT_TRIISAP
                    Return New ConsonantTriisap(code)
                Case KhmerScriptSet.CONSONANT_MUUSIKATOAN
                    Return New ConsonantMuusikatoan(code)
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    'render Zero Non Joiner disalow user write this format
    Private Function catchZeroNonJoiner(ByVal coreBuffer() As KhmerScript, ByVal vowelBuffer() As KhmerScript) As String
        Dim cons As Consonant = Nothing
        Dim typ As Byte = 0
        Try
            ' Only the innermost filled slot counts, checked in the order SUB_SCRIPT2,
            ' SUB_SCRIPT1, CONSONANT. Its group picks the class whose getZeroNonJoiner decides,
            ' and a group of 0 gives an empty string without building an object.
            If Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2) Is Nothing Then
                typ = ConsonantSet.identifyConsonantGroup(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2).khmerUnicode)
                If typ <> 0 Then
                    cons = createConsonant(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2).khmerUnicode, typ)
                    Return cons.getZeroNonJoiner(vowelBuffer, coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER))
                End If
                Return ""
            ElseIf Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1) Is Nothing Then
                typ = ConsonantSet.identifyConsonantGroup(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1).khmerUnicode)
                If typ <> 0 Then
                    cons = createConsonant(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1).khmerUnicode, typ)
                    Return cons.getZeroNonJoiner(vowelBuffer, coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER))
                End If
                Return ""
            ElseIf Not coreBuffer(ConversionCoreBufferInfo.CONSONANT) Is Nothing Then
                typ = ConsonantSet.identifyConsonantGroup(coreBuffer(ConversionCoreBufferInfo.CONSONANT).khmerUnicode)
                If typ <> 0 Then
                    cons = createConsonant(coreBuffer(ConversionCoreBufferInfo.CONSONANT).khmerUnicode, typ)
                    Return cons.getZeroNonJoiner(vowelBuffer, coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER))
                End If
                Return ""
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    'purpose is decide which type of core is use for consonant shifter
    'IN : Core buffer
    'OUT: type of consonant 'TRIISAP or Muusikatoan'
    Private Function chooseConsonant(ByVal coreBuffer() As KhmerScript) As Consonant
        Dim typ As Byte = 0
        Dim cons As Consonant
        Try
            ' Uses the same slot priority as catchZeroNonJoiner. It returns the object for the
            ' innermost filled slot, or Nothing when that slot has no shifter group or the buffer
            ' is empty.
            If Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2) Is Nothing Then
                typ = ConsonantSet.identifyConsonantGroup(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2).khmerUnicode)
                If typ <> 0 Then
                    cons = createConsonant(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2).khmerUnicode, typ)
                Else
                    cons = Nothing
                End If
            ElseIf Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1) Is Nothing Then
                typ = ConsonantSet.identifyConsonantGroup(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1).khmerUnicode)
                If typ <> 0 Then
                    cons = createConsonant(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1).khmerUnicode, typ)
                Else
                    cons = Nothing
                End If
            ElseIf Not coreBuffer(ConversionCoreBufferInfo.CONSONANT) Is Nothing Then
                typ = ConsonantSet.identifyConsonantGroup(coreBuffer(ConversionCoreBufferInfo.CONSONANT).khmerUnicode)
                If typ <> 0 Then
                    cons = createConsonant(coreBuffer(ConversionCoreBufferInfo.CONSONANT).khmerUnicode, typ)
                Else
                    cons = Nothing
                End If
            Else
                cons = Nothing
            End If
            Return cons
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    'This method purpose is to extract the correct vowel placement according to the core buffer
    'only when the vowels in the vowel buffer empty the function wil return ""
    Public Function combineVowelBloc(ByVal coreBuffer() As KhmerScript, ByVal vowelBuffer() As KhmerScript) As String
        Dim implicitConsShifter As String = "", outputStatus As Integer = 0
        Dim westVowel As String = "", terminationBuffer As String = ""
        Try
            ' This runs first because it may clear the south vowel slot, which must then not be
            ' written by the vowel output below.
            implicitConsShifter = catchImplicitConsonantShifter(coreBuffer, vowelBuffer)
            terminationBuffer = implicitConsShifter
            If Not vowelBuffer(ConversionVowelBufferInfo.WEST_VOWEL) Is Nothing Then
                ' The west vowel merges itself with the rest of the buffer; an empty result means
                ' it could not, and the plain slot order is used instead.
                westVowel = CType(vowelBuffer(ConversionVowelBufferInfo.WEST_VOWEL), WestVowel).combineWith(vowelBuffer)
                If westVowel <> "" Then 'in the case of 0xE09792
                    If Not vowelBuffer(ConversionVowelBufferInfo.VARIOUS_SIGN) Is Nothing Then
                        ' The various sign goes before the merged vowel when an east vowel exists
                        ' and after it otherwise, the same rule vowelBuffer2output follows.
                        If Not vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL) Is Nothing Then
                            westVowel = ChrW(vowelBuffer(ConversionVowelBufferInfo.VARIOUS_SIGN).khmerUnicode) & westVowel
                        Else
                            westVowel &= ChrW(vowelBuffer(ConversionVowelBufferInfo.VARIOUS_SIGN).khmerUnicode)
                        End If
                    End If
                    ' The implicit shifter, when present, always precedes the vowel text.
                    terminationBuffer &= westVowel
                Else 'if the west vowel is not equle nothing result 
                    westVowel = vowelBuffer2output(vowelBuffer)
                    terminationBuffer &= westVowel
                End If
            Else 'if vowel buffer hasn't sub script vowel
                westVowel = vowelBuffer2output(vowelBuffer)
                terminationBuffer &= westVowel
            End If
            Return terminationBuffer
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    Private Function vowelBuffer2output(ByVal vowelBuffer() As KhmerScript) As String
        Dim terminationBuffer As String = ""
        Try
            ' The order is fixed as west, east, south, north, with the various sign at the end.
            ' Example: west and south alone give west then south, while west, east and a sign give
            ' sign, west, east.
            If Not vowelBuffer(ConversionVowelBufferInfo.WEST_VOWEL) Is Nothing Then
                terminationBuffer &= ChrW(vowelBuffer(ConversionVowelBufferInfo.WEST_VOWEL).khmerUnicode)
            End If
            If Not vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL) Is Nothing Then
                terminationBuffer &= ChrW(vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL).khmerUnicode)
            End If
            If Not vowelBuffer(ConversionVowelBufferInfo.SOUTH_VOWEL) Is Nothing Then
                terminationBuffer &= ChrW(vowelBuffer(ConversionVowelBufferInfo.SOUTH_VOWEL).khmerUnicode)
            End If
            If Not vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL) Is Nothing Then
                terminationBuffer &= ChrW(vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL).khmerUnicode)
            End If
            If Not vowelBuffer(ConversionVowelBufferInfo.VARIOUS_SIGN) Is Nothing Then
                'this case is reverse lookup to solve ELISION'HUU at the same time 
                'such as 0x17C0 0x17daHUU the result should be 0x17DA 0x17C0HUU
                If vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL) Is Nothing Then
                    terminationBuffer &= ChrW(vowelBuffer(ConversionVowelBufferInfo.VARIOUS_SIGN).khmerUnicode)
                Else
                    terminationBuffer = ChrW(vowelBuffer(ConversionVowelBufferInfo.VARIOUS_SIGN).khmerUnicode) & terminationBuffer
                End If
            End If
            Return terminationBuffer
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    Private Function catchImplicitConsonantShifter(ByVal coreBuffer() As KhmerScript, ByRef vowelbuffer() As KhmerScript) As String
        Dim implicitStr As String = ""
        Dim cons As Consonant = Nothing
        Try
            ' This fires only when a north vowel sits with SRAK_U below; with NIKAHIT on top it
            ' also needs SRAK_AA to the east. The innermost consonant's shifter character is then
            ' returned and SRAK_U is dropped, so the shifter takes its place in the output.
            If Not vowelbuffer(ConversionVowelBufferInfo.NOTH_VOWEL) Is Nothing Then
                If (Not vowelbuffer(ConversionVowelBufferInfo.SOUTH_VOWEL) Is Nothing) _
                        AndAlso (vowelbuffer(ConversionVowelBufferInfo.SOUTH_VOWEL).khmerUnicode = DependentVowelSignSet.SRAK_U) Then
                    If vowelbuffer(ConversionVowelBufferInfo.NOTH_VOWEL).khmerUnicode = VariousSignSet.NIKAHIT Then
                        If (Not vowelbuffer(ConversionVowelBufferInfo.EAST_VOWEL) Is Nothing) _
                                AndAlso (vowelbuffer(ConversionVowelBufferInfo.EAST_VOWEL).khmerUnicode = DependentVowelSignSet.SRAK_AA) Then
                            'invoke method which select which core is use
                            cons = chooseConsonant(coreBuffer)
                            If cons Is Nothing Then
                                implicitStr = ""
                            Else
                                ' For example, north SRAK_I, south SRAK_U and an innermost
                                ' consonant in the TRIISAP group return U+17CA and clear the south
                                ' slot.
                                implicitStr = ChrW(cons.getShifter)
                                ' The buffer array is the caller's own, so clearing the slot here
                                ' also hides it from vowelBuffer2output.
                                vowelbuffer(ConversionVowelBufferInfo.SOUTH_VOWEL) = Nothing
                            End If
                        Else : implicitStr = ""
                        End If
                    Else
                        cons = chooseConsonant(coreBuffer)
                        If cons Is Nothing Then
                            implicitStr = ""
                        Else
                            implicitStr = ChrW(cons.getShifter)
                            vowelbuffer(ConversionVowelBufferInfo.SOUTH_VOWEL) = Nothing
                        End If
                    End If
                Else : implicitStr = ""
                End If
            Else : implicitStr = ""
            End If
            Return implicitStr
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    'this member method will reset both buffers
    Private Sub resetBuffers(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript)
        Dim index As Integer = 0
        Try
            ' Loops are bounded by the SIZE constants; an index error from an array shorter than
            ' SIZE is reported as a constant conflict.
            For index = 0 To ConversionCoreBufferInfo.SIZE - 1
                coreBuffer(index) = Nothing
            Next
        Catch ex As Exception
            Throw New Exception("CORE:constant conflict error")
        End Try
        index = 0
        Try
            For index = 0 To ConversionVowelBufferInfo.SIZE - 1
                vowelBuffer(index) = Nothing
            Next
        Catch ex As Exception
            Throw New Exception("Vowel:constant conflict error")
        End Try
    End Sub
    'making Terminator Graph should be a static code
    'but in reality we will be facing that certain character 
    'will add into the font suite(this case is particularly 
    'for ABC since they keept claiming they comply with standard).
    'So instead of reediting the code since the need of the 
    'engine but well designed enough for rapid deployment is needde
    Protected Sub initialTerminatorGraph(ByVal filename As String)
        Dim line As String, strm As IO.StreamReader, row As Integer = 0, column As Integer = 0
        Try
            strm = IO.File.OpenText(filename)
            line = ""
            ' checkHeader reopens and scans the whole file on every pass, so a file without the
            ' author header line throws on the first pass, before any row is read.
            Do
                If checkHeader(filename) Then
                    line = strm.ReadLine

                    ' Blank lines and lines starting with # are skipped; at end of file ReadLine
                    ' gives Nothing, which compares equal to an empty string here and then ends
                    ' the loop.
                    If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
                        line = Trim(line)
                        column = 0
                        Do
                            ' Values sit at positions 0, 2, …, 18, one separator apart, and each
                            ' is converted to Boolean, so 1 becomes True and 0 False. A line
                            ' shorter than 19 characters or an unconvertible character throws.
                            Dim isTerminator As Boolean = CType(line.Substring(column * 2, 1), Boolean)
                            terminatorGraph(row, column) = isTerminator
                            column += 1
                        Loop While column <= 9
                        row += 1
                    End If
                Else
                    Throw New Exception("NOT TALRITEC FILE : The file < " + filename + "> might have been changed. Please check again!!!")
                End If
            Loop While Not line Is Nothing
            strm.Close()
        Catch exa As ArgumentException
            Throw New Exception(exa.Message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Public Function checkHeader(ByVal fileName As String) As Boolean
        Dim line As String, strm As IO.StreamReader
        line = ""
        Try
            strm = IO.File.OpenText(fileName)
            Do
                line = strm.ReadLine
                ' The scan stops at the first line that equals the fixed author header after
                ' trimming, so the header may appear anywhere in the file.
                If line <> Nothing AndAlso line <> "" AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
                    Exit Do
                End If
            Loop While Not line Is Nothing
            ' After the loop, line is Nothing unless the header was found, so the match test is
            ' repeated to pick the result.
            If line <> Nothing AndAlso line <> "" AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Setting this path after construction only changes the stored string; the Limon engine was
    ''' already built from the old value.
    ''' </summary>
    Public Property limonFile() As String
        Set(ByVal Value As String)
            limonF = Value
        End Set
        Get
            Return limonF
        End Get
    End Property
    Public Property khekFile() As String
        Set(ByVal Value As String)
            khekF = Value
        End Set
        Get
            Return khekF
        End Get
    End Property
    Public Property abcFile() As String
        Set(ByVal Value As String)
            abcF = Value
        End Set
        Get
            Return abcF
        End Get
    End Property
End Class
