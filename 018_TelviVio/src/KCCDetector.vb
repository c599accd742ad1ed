' Splits Khmer text into character clusters and rebuilds them in a fixed order. The constructor
' loads a Boolean transition table from a data file once checkHeader finds the expected header
' line. Each public conversion gets a 1-based Collection of KhmerScript objects from
' CharacterRecognizer, then calls detectKCC over and over. detectKCC hands one shared slot buffer
' and the current state to each script's detectTerminator until a script refuses to join. The
' filled slot arrays, indexed by KCCBufferInfo, are returned as they are, flattened into one
' script sequence by reformKCCArray, or turned back into text by reformKCC.
Imports System.IO


Public Class KCCDetector
    ''' <summary>
    ''' Row is the current state and column the candidate state; True means a script in the column
    ''' state may follow inside the same cluster.
    ''' </summary>
    Private terminatorGraph(,) As Boolean
    Public chrRecognizer As CharacterRecognizer
    ''' <summary>
    ''' Shared by all instances: the path is built from the current directory on the first
    ''' construction and reused afterwards, so a later change of working directory does not move it.
    ''' </summary>
    Private Shared terminatorFile As String = ""

    Public Sub New()
        Try
            chrRecognizer = New CharacterRecognizer
            ' The table must be sized before loading because rows are written by index; entries
            ' default to False, so a row missing from the file forbids every step from that state.
            ReDim terminatorGraph(TerminatorGraphInfo.SIZE - 1, TerminatorGraphInfo.SIZE - 1)
            If terminatorFile = "" Then
                terminatorFile = Directory.GetCurrentDirectory & "\KCC data\terminatorGraph.dat"
            End If
            Call initialTerminatorGraph(terminatorFile)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each data line is one row, and the value for column j is the single character at offset j*2,
    ''' so values are one character apart: "1 0 1" gives True, False, True for columns 0 to 2. Lines
    ''' that are empty or start with # are skipped and do not advance the row counter. More than
    ''' SIZE data rows, or a line that is too short, raises an index error that is rethrown as a
    ''' plain Exception.
    ''' </summary>
    Private Sub initialTerminatorGraph(ByVal filename As String)
        Try
            Dim buffer As String
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim row As Boolean = False
            Dim val As Boolean
            If checkHeader(filename) Then
                Dim fs As StreamReader
                fs = File.OpenText(filename)
                buffer = ""
                Do
                    buffer = fs.ReadLine
                    ' ReadLine gives Nothing at end of file, and VB compares Nothing as an empty
                    ' string, so this test also keeps Substring from running on Nothing.
                    If buffer <> "" Then
                        If buffer.Substring(0, 1) <> "#" Then
                            buffer = Trim(buffer)
                            For j = 0 To TerminatorGraphInfo.SIZE - 1
                                val = CBool(buffer.Substring(j * 2, 1))
                                terminatorGraph(i, j) = val
                            Next
                            i += 1
                        End If
                    End If
                Loop Until buffer Is Nothing
            Else
                Throw New Exception("NOT TALRITEC FILE : The file < " & filename & "> might have been changed. Please check again!!!")
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    'This function gets a string and convert this string into KCCBuffer array
    Public Function convertToKCCBufferArrays(ByVal str As String) As Collection
        ' Each pass yields one slot array, and detectKCC takes index ByRef and leaves it just past
        ' the scripts it used. Example with scripts A, B, C, where A and B form one cluster:
        ' detectKCC consumes A and B and leaves index at 3. Since 3 equals size, C goes through
        ' fillBuffer alone, and index becomes 4, which ends the loop.
        Try
            Dim index As Integer = 1
            Dim i As Integer
            Dim size As Integer
            Dim kccBufferArray As New Collection()
            Dim charScripts As Collection
            Dim buffer() As KhmerScript
            charScripts = chrRecognizer.convertStrToKhmerscripts(str)
            size = charScripts.Count
            Do While index <= size
                ReDim buffer(KCCBufferInfo.SIZE - 1)
                If index <> size Then
                    buffer = detectKCC(charScripts, index, terminatorGraph)
                    kccBufferArray.Add(buffer)
                Else
                    Call fillBuffer(charScripts(index), buffer)
                    kccBufferArray.Add(buffer)
                    index += 1
                End If
            Loop
            charScripts = Nothing
            Return kccBufferArray
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Walks the scripts exactly as convertToKCCBufferArrays does, but appends each cluster's
    ''' filled slots to one collection, giving the scripts in slot order with cluster boundaries
    ''' dropped.
    ''' </summary>
    Public Function convertToKCCArrays(ByVal str As String) As Collection
        Try
            Dim index As Integer = 1
            Dim i As Integer
            Dim size As Integer
            Dim kccArray As New Collection()
            Dim charScripts As Collection
            Dim buffer() As KhmerScript
            charScripts = chrRecognizer.convertStrToKhmerscripts(str)
            size = charScripts.Count
            Do While index <= size
                ReDim buffer(KCCBufferInfo.SIZE - 1)
                If index <> size Then
                    buffer = detectKCC(charScripts, index, terminatorGraph)
                    reformKCCArray(kccArray, buffer)
                Else
                    Call fillBuffer(charScripts(index), buffer)
                    reformKCCArray(kccArray, buffer)
                    index += 1
                End If
            Loop
            charScripts = Nothing
            Return kccArray
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    'This nominalize a khmer script
    Public Function normalize(ByVal str As String) As String
        ' The scripts of a cluster come back in reformKCC's fixed slot order, whatever order they
        ' were typed in. buffer starts as Nothing and & treats it as empty, so input that yields
        ' no clusters returns Nothing, not an empty string.
        Try
            Dim kccArray As Collection
            Dim buffer As String
            Dim i As Integer
            kccArray = convertToKCCBufferArrays(str)
            For i = 1 To kccArray.Count
                buffer = buffer & reformKCC(kccArray(i))
            Next
            Return buffer
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    'This function reform a KCCBuffer into string
    Public Function reformKCC(ByVal buffer() As KhmerScript) As String
        ' Writes slots in the same fixed order as reformKCCArray, so keep the two in step.
        ' Subscript slots hold only the consonant, which is why COEUNG is put back in front of
        ' each of them.
        Try
            Dim str As String
            If Not buffer(KCCBufferInfo.CONSONANT) Is Nothing Then
                str &= buffer(KCCBufferInfo.CONSONANT).code
            End If
            If Not buffer(KCCBufferInfo.ROBAT) Is Nothing Then
                str &= buffer(KCCBufferInfo.ROBAT).code
            End If
            If Not buffer(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                str = str & KhmerCharacterSet.COEUNG & buffer(KCCBufferInfo.SUB_SCRIPT1).code
            End If
            If Not buffer(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                str = str & KhmerCharacterSet.COEUNG & buffer(KCCBufferInfo.SUB_SCRIPT2).code
            End If
            If Not buffer(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
                str &= buffer(KCCBufferInfo.CONSONANT_SHIFTER).code
            End If
            If Not buffer(KCCBufferInfo.ZWJ) Is Nothing Then
                str &= buffer(KCCBufferInfo.ZWJ).code
            End If
            If Not buffer(KCCBufferInfo.VOWEL) Is Nothing Then
                str &= buffer(KCCBufferInfo.VOWEL).code
            End If
            ' The second sign is written only when the first one is present.
            If Not buffer(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
                str &= buffer(KCCBufferInfo.VARIOUS_SIGN_1).code
                If Not buffer(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                    str &= buffer(KCCBufferInfo.VARIOUS_SIGN_2).code
                End If
            End If
            If Not buffer(KCCBufferInfo.OTHER_SUBSCRIPT) Is Nothing Then
                str = str & KhmerCharacterSet.COEUNG & buffer(KCCBufferInfo.OTHER_SUBSCRIPT).code
            End If
            If Not buffer(KCCBufferInfo.OTHERS) Is Nothing Then
                str &= buffer(KCCBufferInfo.OTHERS).code
            End If
            Return str
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    'This procedure adds the scripts of a KCCBuffer, in order, into a collection
    Public Sub reformKCCArray(ByRef kccArray As Collection, ByRef buffer() As KhmerScript)
        Try
            If Not buffer(KCCBufferInfo.CONSONANT) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.CONSONANT))
            End If
            If Not buffer(KCCBufferInfo.ROBAT) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.ROBAT))
            End If
            If Not buffer(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.SUB_SCRIPT1))
            End If
            If Not buffer(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.SUB_SCRIPT2))
            End If
            If Not buffer(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.CONSONANT_SHIFTER))
            End If
            If Not buffer(KCCBufferInfo.ZWJ) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.ZWJ))
            End If
            If Not buffer(KCCBufferInfo.VOWEL) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.VOWEL))
            End If
            If Not buffer(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.VARIOUS_SIGN_1))
                If Not buffer(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                    kccArray.Add(buffer(KCCBufferInfo.VARIOUS_SIGN_2))
                End If
            End If
            If Not buffer(KCCBufferInfo.OTHER_SUBSCRIPT) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.OTHER_SUBSCRIPT))
            End If
            If Not buffer(KCCBufferInfo.OTHERS) Is Nothing Then
                kccArray.Add(buffer(KCCBufferInfo.OTHERS))
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    'Starting at (index index)in charCollection , this function detect a KCC and return it back in a array
    Private Function detectKCC(ByVal khScripts As Collection, ByRef index As Integer, ByVal terminatorGraph(,) As Boolean) As KhmerScript()
        ' State -1 means an empty cluster. Each script's detectTerminator either takes a slot,
        ' updates currentStatus and returns index + 1, or returns index unchanged to end the
        ' cluster before itself. The loop stops at the end of the collection or at the first
        ' refusal.
        Try
            Dim fullInvalidKCC As Boolean = False
            Dim nextIndex As Long
            Dim lastIndex As Integer
            Dim kccBuffer(KCCBufferInfo.SIZE - 1) As KhmerScript
            Dim currentStatus As Integer = -1 'initial state
            Dim size As Integer
            lastIndex = khScripts.Count
            Do While index <= lastIndex AndAlso (index >= 1) AndAlso Not fullInvalidKCC
                nextIndex = CType(khScripts(index), KhmerScript).detectTerminator(kccBuffer, currentStatus, index, terminatorGraph)
                'if nextIndex is not equal to index value,
                'so reset index to nextIndex in order to start detecting the next Khmer Char
                If nextIndex <> index Then
                    index = CInt(nextIndex)
                Else
                    'check whether there is the character called terminator first :) so , reset index. because we get it
                    If currentStatus = TerminatorGraphInfo.TERM Then index += 1
                    'break the Loop by set the variable to True
                    fullInvalidKCC = True
                End If
            Loop
            Return kccBuffer
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    'This procedure fill Khmercharacter into the associated element of kccBffer Array
    Private Function fillBuffer(ByVal khs As KhmerScript, ByRef buffer() As KhmerScript)
        ' Used only for the last script, which gets no graph check. The tests are separate Ifs, so
        ' IndependentScript and Delimiter both land in OTHERS. The function sets no return value,
        ' and callers ignore it.
        Try
            If TypeOf khs Is Consonant Then buffer(KCCBufferInfo.CONSONANT) = khs
            If TypeOf khs Is Subscript Then buffer(KCCBufferInfo.SUB_SCRIPT1) = khs
            If TypeOf khs Is Vowel Then buffer(KCCBufferInfo.VOWEL) = khs
            If TypeOf khs Is ConsonantShifter Then buffer(KCCBufferInfo.CONSONANT_SHIFTER) = khs
            If TypeOf khs Is VariousSign Then buffer(KCCBufferInfo.VARIOUS_SIGN_1) = khs
            If TypeOf khs Is IndependentVowel Then buffer(KCCBufferInfo.INDEPENDENT_VOWEL) = khs
            If TypeOf khs Is IndependentScript Then buffer(KCCBufferInfo.OTHERS) = khs
            If TypeOf khs Is Delimiter Then buffer(KCCBufferInfo.OTHERS) = khs
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Scans the whole file for a line that equals the header text once trimmed, so the header may
    ''' sit anywhere in the file. The loop ends either on that line or at end of file. The test
    ''' after the loop tells the two apart: at end of file str is Nothing and False is returned.
    ''' </summary>
    Public Function checkHeader(ByVal fileName As String) As Boolean
        Dim str As String = ""
        Try
            Dim reader As StreamReader = File.OpenText(fileName)
            Do
                str = reader.ReadLine
                If str <> Nothing Then
                    If str <> "" Then
                        If str.Trim = "# Author : PAN Localization Cambodia" Then
                            Exit Do
                        End If
                    End If
                End If
            Loop Until str Is Nothing
            'Check whether Terminator graph file is provided
            If str <> Nothing Then
                If str <> "" Then
                    If str.Trim = "# Author : PAN Localization Cambodia" Then
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
