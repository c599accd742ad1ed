' Answers word-bigram statistics from a corpus stored in a folder under the current directory. The
' constructor reads a text index into memory: a files-per-folder count, three corpus totals, and
' one WordInfo per word. getBigramCount maps the previous word's index to one binary file, then
' binary-searches that file's sorted records for the next word's index by seeking in the stream
' instead of loading the file. Unknown words give 0 from every lookup, and errors are rethrown as
' plain Exceptions carrying only the original message.
Imports System.IO
Imports TALRITECComponents

Public Class TALRITECCorpus
    ''' <summary>
    ''' Maps each word to its WordInfo. It is filled once by the constructor, and every lookup reads
    ''' it without a Nothing check.
    ''' </summary>
    Private HTIndex As Hashtable
    Private ABType As Integer
    Private ABToken As Integer
    Private AVocabulary As Integer
    Private CurrentPath As String
    Private NFilesInFolder As Integer 'Maximun number of Files in a Folder
    ''' <summary>
    ''' Rewinds the 2 bytes of a UInt16 index just read, putting the stream back at the start of
    ''' that record.
    ''' </summary>
    Private Const BACK_OVER_INDEX As Int32 = -2


    Public Sub New(Optional ByVal path As String = "\WordBigram")
        Dim line As String
        Dim indexReader As System.IO.StreamReader
        Dim values() As String 'Using to collect data from file Index!!!
        Try
            ' The path is joined as plain text to the current directory, so it must begin with a
            ' backslash, like the default, to name a subfolder.
            CurrentPath = System.Environment.CurrentDirectory & path
            indexReader = New System.IO.StreamReader(CurrentPath & "\Index.talritec")
            If checkHeader(CurrentPath & "\Index.talritec") Then
                ' Blank lines and # lines are skipped before each of the two header values, so the
                ' marker line never reaches CInt. If the file ends first, line becomes Nothing and
                ' the following Trim throws.
                Do
                    line = indexReader.ReadLine()
                Loop While line IsNot Nothing AndAlso (line = "" OrElse line.Substring(0, 1) = "#")
                'Read number of file in each folder!!! -> store in NFilesInFolder
                NFilesInFolder = CInt(line.Trim)
                Do
                    line = indexReader.ReadLine()
                Loop While line IsNot Nothing AndAlso (line = "" OrElse line.Substring(0, 1) = "#")
                'Read a,b,c  in one line!!! -> store in ABType, ABToken, AVocabulary
                values = line.Split(ControlChars.Tab)
                ' The totals line needs at least three tab-separated integers; fewer fields throw
                ' IndexOutOfRangeException.
                ABType = CInt(values(0))
                ABToken = CInt(values(1))
                AVocabulary = CInt(values(2))
                'Read follow line!!! using tab
                HTIndex = New Hashtable
                Do
                    line = indexReader.ReadLine()
                    ' Each entry line is a word followed by three tab-separated numbers. The first
                    ' and third must fit a UShort (0 to 65535) and the second an Integer, or
                    ' parsing throws. A word listed twice makes Add throw and fails construction.
                    If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
                        values = line.Split(ControlChars.Tab)
                        'Add index to HTIndex
                        HTIndex.Add(values(0), New WordInfo(UShort.Parse(values(1)), CInt(values(2)), UShort.Parse(values(3))))
                    End If
                Loop Until line Is Nothing
                indexReader.Close()
            Else
                Throw New System.Exception("NOT TALRITEC FILE : The file < " & CurrentPath & "\Index.talritec> might have been changed. Please check again!!!")
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    Public Function getBigramType(ByVal Wn_1 As String) As UShort
        Try
            If HTIndex.Contains(Wn_1) Then
                Return DirectCast(HTIndex.Item(Wn_1), WordInfo).BigramType
            Else
                Return 0
            End If

        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try

    End Function
    Public Function getBigramToken(ByVal Wn_1 As String) As Integer
        Try
            If HTIndex.Contains(Wn_1) Then
                Return DirectCast(HTIndex.Item(Wn_1), WordInfo).BigramToken
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    Public Function getBigramCount(ByVal Wn_1 As String, ByVal Wn As String) As Integer
        Dim BigramCount As Integer
        Dim IndexWn_1, IndexWn As UInt16
        Dim BigramFileName As String
        Try
            IndexWn_1 = getIndexWord(Wn_1)
            IndexWn = getIndexWord(Wn)
            BigramFileName = getBigramFileName(IndexWn_1)
            ' An unknown Wn_1 has index 0, for which getBigramFileName ends without a Return and
            ' gives Nothing. VB treats that Nothing as equal to "", so the result is 0, the same
            ' as when the bigram file is missing.
            If BigramFileName = "" Then
                Return 0
            Else
                BigramCount = getBigramCountFromFile(BigramFileName, IndexWn_1, IndexWn)
                Return BigramCount
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    Public ReadOnly Property getAllBigramType() As Integer
        Get
            Return ABType
        End Get
    End Property
    Public ReadOnly Property getAllBigramToken() As Integer
        Get
            Return ABToken
        End Get
    End Property
    Public ReadOnly Property getVocabulary() As Integer
        Get
            Return AVocabulary
        End Get
    End Property
#Region "Privet Method"
    ''' <summary>
    ''' Word index i maps to file i-1 in folder (i-1) \ NFilesInFolder. Example: with 100 files per
    ''' folder, index 250 gives CurrentPath\2\249.talritec.
    ''' </summary>
    Private Function getBigramFileName(ByVal IndWn_1 As UInt16) As String
        'Base on NfilesInFolder find the folder and name of 
        'bigram file.
        Dim Temp As Integer
        Dim FolderNumber As Integer
        Try
            Temp = System.Convert.ToInt32(IndWn_1)
            ' Index 0 is what getIndexWord returns for an unknown word, so it selects no file.
            If Temp > 0 Then
                FolderNumber = ((Temp - 1) \ NFilesInFolder)
                If File.Exists(CurrentPath & "\" & FolderNumber & "\" & (Temp - 1) & ".talritec") Then
                    Return CurrentPath & "\" & FolderNumber & "\" & (Temp - 1) & ".talritec"
                Else
                    Return ""
                End If
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    Private Function getIndexWord(ByVal word As String) As UInt16
        'get index of word to use in find the file!!.
        Try
            If HTIndex.Contains(word) Then
                Return DirectCast(HTIndex.Item(word), WordInfo).Index
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Expected layout: an Int32 record count, then 6-byte records of a UInt16 word index and an
    ''' Int32 count. The records must be sorted ascending by index for dichoSearch to work, and
    ''' BinaryReader reads both fields little-endian.
    ''' </summary>
    Private Function getBigramCountFromFile(ByVal filename As String, ByVal IndWn_1 As UInt16, ByVal indWn As UInt16) As Integer
        Dim binReader As BinaryReader
        Dim NumberOfElement As Integer
        Dim NumCount As Integer
        Try
            ' Create a FileStream to enabled seek in file 
            ' in order to avoid read memory!!
            binReader = New BinaryReader(New FileStream(filename, FileMode.Open, FileAccess.Read))
            NumberOfElement = getNumberOfElement(binReader)
            ' After the 4-byte count the stream sits at the start of record 1, which is why left
            ' and currentPos both start at 1.
            NumCount = dichoSearch(binReader, indWn, 1, NumberOfElement, 1)
            binReader.Close()
            Return NumCount
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Scans nEle records from the current position: reads each 2-byte index and skips the 4-byte
    ''' count on a mismatch. It returns the boxed count on a match and 0 when nothing matches.
    ''' </summary>
    Private Function sequenceSearch(ByRef binReader As BinaryReader, ByVal nEle As Integer, ByVal indWn As UInt16) As Object
        'Read two element in file (index of word n, fix to 16 bits and count of word bigram with that word.
        'Return the ture count if the index of word n = indwn given if not return 0!!!
        Dim CurrentIndex As Integer
        Try
            While CurrentIndex < nEle
                If binReader.ReadUInt16.Equals(indWn) Then
                    Return binReader.ReadInt32()
                Else
                    binReader.BaseStream.Seek(4, SeekOrigin.Current)
                End If
                CurrentIndex += 1
            End While
            Return 0
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    Private Function getPosition(ByVal mid As Integer, ByVal currentPos As Integer) As Integer
        'Consider base on the element in a file, Increase or decrease index base on given mid and currentpos
        '6 bytes is a number of byte in each line !((16bit = 2 bytes)*(32bit =4 byte)= 6 byte)
        '6 byte + index of last current line!!
        Try
            Return ((mid - currentPos) * 6)
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' currentPos is the record the stream currently starts at, and each step seeks relative to it
    ''' to reach record mid. Example with 5 records: mid 3 seeks (3-1)*6 = 12 bytes to offset 16. If
    ''' that index is too large, the two-byte rewind returns the stream to offset 16, and the next
    ''' call has mid 1 and seeks -12 to offset 4. The search returns 0 once left passes right.
    ''' </summary>
    Private Function dichoSearch(ByRef binaryReader As BinaryReader, ByVal indWn As UInt16, ByVal left As Integer, ByVal right As Integer, ByVal currentPos As Integer) As Integer
        'Called by getBigramCountFromFile(String,UInt16,UInt16)
        Dim mid As Integer
        Dim readIndex As UInt16
        Dim position As Long
        Try
            mid = (left + right) \ 2
            position = getPosition(mid, currentPos)
            currentPos = mid
            If left > right Then
                Return 0
            Else
                binaryReader.BaseStream.Seek(position, SeekOrigin.Current) 'increasing index in file!!!
                readIndex = binaryReader.ReadUInt16()
                If readIndex.Equals(indWn) Then
                    Return binaryReader.ReadInt32()
                ElseIf readIndex.CompareTo(indWn) > 0 Then
                    binaryReader.BaseStream.Seek(BACK_OVER_INDEX, SeekOrigin.Current) 'decreasing index in file!!!
                    Return dichoSearch(binaryReader, indWn, left, (mid - 1), currentPos)
                Else
                    binaryReader.BaseStream.Seek(BACK_OVER_INDEX, SeekOrigin.Current)
                    Return dichoSearch(binaryReader, indWn, (mid + 1), right, currentPos)
                End If
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    Private Function getNumberOfElement(ByRef binReader As BinaryReader) As Integer
        Try
            ' Reads the leading count, which leaves the stream at the first record.
            Return binReader.ReadInt32()
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Reads lines until one trims to the author marker, so the marker may appear anywhere in the
    ''' file. Reaching the end leaves line Nothing and the method returns False.
    ''' </summary>
    Private Function checkHeader(ByVal fileName As String) As Boolean
        Dim line As String = ""
        Try
            Dim objReader As System.IO.StreamReader = System.IO.File.OpenText(fileName)
            Do
                line = objReader.ReadLine()
                If line <> Nothing AndAlso line <> "" AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
                    Exit Do
                End If
            Loop Until line Is Nothing

            If line <> Nothing AndAlso line <> "" AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region
End Class
