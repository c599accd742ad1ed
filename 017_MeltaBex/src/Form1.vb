''' <summary>
''' Writes and reads a binary file named "test" made of an Int32 record count followed by six-byte
''' records, each a UInt16 key and an Int32 frequency. The first buttons create the file with its
''' count, append records and list them. Another button looks up a frequency by a seek-based binary
''' search that needs records stored in ascending key order. The last buttons time repeated
''' bigram-count lookups and show dictionary checks.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        src = New WordBigramBased

    End Sub

    Private fs As System.IO.FileStream
    Private r As System.IO.BinaryReader
    Private w As System.IO.BinaryWriter
    Private Const BACK_OVER_INDEX As Integer = -2
    Private src As WordBigramBased

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' CreateNew throws if "test" already exists; the Int32 written here becomes the header
        ' count that getFrequency uses as the upper search bound.
        fs = New System.IO.FileStream("test", IO.FileMode.CreateNew)
        w = New System.IO.BinaryWriter(fs)

        w.Write(CInt(TextBox3.Text))


        fs.Close()
        MsgBox("already")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Appends one six-byte record after the existing data, so records must be added in
        ' ascending key order for the search to work.
        fs = New System.IO.FileStream("test", IO.FileMode.Append)
        w = New System.IO.BinaryWriter(fs)

        w.Write(System.UInt16.Parse(TextBox1.Text))
        w.Write(CInt(TextBox2.Text))

        TextBox1.Text = ""
        TextBox2.Text = ""

        fs.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        fs = New System.IO.FileStream("test", IO.FileMode.Open)
        r = New System.IO.BinaryReader(fs)
        ' Reading the header count first leaves the stream at the first record.
        RichTextBox1.Text = r.ReadInt32() & vbCrLf

        Dim IndWnColl As New Collection
        Dim FreqColl As New Collection
        Dim i As Integer

        ' PeekChar returns -1 at end of stream, so record pairs are read until the file is
        ' exhausted.
        While r.PeekChar <> -1
            IndWnColl.Add(r.ReadUInt16())
            FreqColl.Add(r.ReadInt32)

        End While

        For i = 1 To IndWnColl.Count
            RichTextBox1.Text = RichTextBox1.Text & Convert.ToString(IndWnColl.Item(i)) & vbTab & FreqColl.Item(i) & vbCrLf
        Next
        fs.Close()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim indexWord As UInt16
        indexWord = CInt(TextBox4.Text)
        Dim Freq As Integer
        Freq = getFrequency(indexWord)
        MsgBox(Freq)

    End Sub

    ''' <summary>
    ''' Returns 0 when the key is absent or when an exception is caught and shown.
    ''' </summary>
    Private Function getFrequency(ByVal indWn As UInt16) As Integer
        Dim reader As System.IO.BinaryReader
        Try
            reader = New System.IO.BinaryReader(New System.IO.FileStream("test", IO.FileMode.Open))
            ' Reading the header leaves the stream at byte 4, the start of record 1, which is why
            ' the search starts with currentPos 1.
            Dim lengthEnd As Integer = getNumberOfElement(reader)
            Dim Freq As Integer = dichoSearch(reader, indWn, 1, lengthEnd, 1)
            reader.Close()
            Return Freq
        Catch exc As Exception
            MsgBox(exc.Message)
        End Try
    End Function

    Private Function getPosition(ByVal mid As Integer, ByVal currentPos As Integer) As Integer
        Dim PosInFile As Integer
        ' Each record is six bytes, so moving from record 1 to record 3 gives 6 * 2 = 12 bytes
        ' forward, and moving back gives a negative offset.
        PosInFile = 6 * (mid - currentPos)
        Return PosInFile
    End Function

    ''' <summary>
    ''' On entry the stream must sit at the start of record currentPos, because every step seeks
    ''' relative to the current position.
    ''' </summary>
    Private Function dichoSearch(ByRef binaryReader As System.IO.BinaryReader, ByVal indWn As UInt16, ByVal left As Integer, ByVal right As Integer, ByVal currentPos As Integer) As Integer
        Dim mid As Integer = (left + right) \ 2
        Dim pointerMove As Long
        pointerMove = getPosition(mid, currentPos)


        ' Later recursive calls measure their offset from this record.
        currentPos = mid

        Dim currentIndWn As UInt16
        Dim currentFreq As Integer

        ' An empty range ends the search with 0 before any seek.
        If left > right Then
            Return 0
        End If
        ' With 5 records, the first call takes mid 3 and seeks 12 bytes from byte 4 to byte 16,
        ' the start of record 3.
        binaryReader.BaseStream.Seek(pointerMove, IO.SeekOrigin.Current)
        currentIndWn = binaryReader.ReadUInt16()
        If currentIndWn.Equals(indWn) Then
            currentFreq = binaryReader.ReadInt32()
            Return currentFreq
        ElseIf currentIndWn.CompareTo(indWn) > 0 Then
            ' The key read moved the stream 2 bytes past the record start; stepping back restores
            ' the position the next call expects.
            binaryReader.BaseStream.Seek(BACK_OVER_INDEX, IO.SeekOrigin.Current)
            Return dichoSearch(binaryReader, indWn, left, mid - 1, currentPos)
        Else
            binaryReader.BaseStream.Seek(BACK_OVER_INDEX, IO.SeekOrigin.Current)
            Return dichoSearch(binaryReader, indWn, mid + 1, right, currentPos)
        End If

    End Function

    Private Function getNumberOfElement(ByRef binReader As System.IO.BinaryReader) As Integer
        Return binReader.ReadInt32()
    End Function

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim TextBoxWord() As String
        Dim i, freq As Integer
        ' Split with no arguments splits on whitespace; the input is expected to hold two words
        ' followed by a repeat count.
        TextBoxWord = RichTextBox2.Text.Trim.Split
        Dim time1, timefinal As Date
        Dim difftime As Double
        time1 = Now()
        For i = 1 To TextBoxWord(2)
            freq = src.getBigramCount(TextBoxWord(0), TextBoxWord(1))
        Next
        timefinal = Now()
        ' The elapsed time is counted in whole seconds only.
        difftime = DateDiff(DateInterval.Second, time1, timefinal)
        MsgBox(difftime)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim src As New Global.MeltaBex.KhmerDictionary
        MsgBox(src.existWordInAllDicts("បរពនធ", "ប្រពន្ធ"))
        MsgBox(src.existCEInAllDictsWithED("បរពនធ", "ប្រពន្ធ"))
        MsgBox(src.existCEInAllDictsWithoutED("បរពនធ", "ប្រពនធ"))
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
