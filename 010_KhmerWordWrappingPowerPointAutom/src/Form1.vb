' Runs a one-shot pass over the open PowerPoint presentation, inserting zero-width spaces (U+200B)
' between segmented words so PowerPoint has places to wrap lines. On load the form attaches to
' PowerPoint and reads a preference file to pick one of two word segmenters. It then walks every
' slide and shape: table cells go through getTableData, while groups and text shapes are handled
' in getDataFromPP. Each piece of text has its old zero-width spaces stripped by ClearZeroSpace,
' then generateWordWrap segments it with the shared worddetector and writes it back to the same
' place. The program ends itself after the pass, whether it succeeds or fails.
Imports Microsoft.Office.Core
Imports System.IO

Public Class Form1

    <STAThread()> _
    Public Shared Sub Main()
        ' All the work happens in Form1_Load, which ends the process itself, so the message loop
        ' never runs for long.
        Application.Run(Form1)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' PowerPoint objects set by initial; slide and shape are reused as loop variables by
    ''' getDataFromPP.
    ''' </summary>
    Dim ppapp As Microsoft.Office.Interop.PowerPoint.Application
    Dim pppresent As Microsoft.Office.Interop.PowerPoint.Presentation
    Dim slide As Microsoft.Office.Interop.PowerPoint.Slide
    Dim shape As Microsoft.Office.Interop.PowerPoint.Shape
    ''' <summary>
    ''' Row and column counters for getTableData, passed ByRef to generateWordWrap as cell
    ''' coordinates, which it only reads.
    ''' </summary>
    Dim i As Int32
    Dim j As Int32
    ''' <summary>
    ''' Set in Form1_Load before getDataFromPP runs; every segmentation goes through it.
    ''' </summary>
    Dim worddetector As CyvaVo.ErrorWordDetector
    Dim algoMMA As Boolean ' false if WordBigram True if MMA
    Private Sub getDataFromPP()
        Dim num_groups As Integer
        Dim temp As String

        Try

            If ppapp.ActivePresentation.Slides.Count > 0 Then
                For Each slide In ppapp.ActivePresentation.Slides()
                    If slide.Shapes.Count > 0 Then
                        For Each shape In slide.Shapes()
                            Dim add As String

                            With shape
                                add = .Name.ToString
                                ' The first four characters of the shape's name decide the
                                ' handling: group and table names get per-member or per-cell
                                ' handling, the six text-bearing prefixes get per-sentence
                                ' handling, and anything else is skipped.
                                Select Case add.Substring(0, 4)
                                    Case "Grou", "Tabl"
                                        If .HasTable Then
                                            Call getTableData(shape, add)
                                            temp = ""
                                            ' Zeroed so the per-item loop below does not run for a
                                            ' table that getTableData has already handled.
                                            num_groups = 0
                                        Else
                                            ' For a group, each member shape is one unit of work.
                                            num_groups = .GroupItems.Count()
                                        End If
                                    Case "Text", "Oval", "Rect", "Auto", "Titl", "Subt"
                                        If .HasTextFrame = MsoTriState.msoTrue Then
                                            ' For a text shape, each sentence is one unit of work.
                                            num_groups = .TextFrame.TextRange.Sentences.Count
                                        End If

                                    Case Else
                                        temp = ""
                                        num_groups = 0
                                End Select

                                If num_groups > 0 Then
                                    slide.Select()
                                    shape.Select()
                                    Dim k As Integer
                                    For k = 1 To num_groups ' go through each group inside a shape (ppNameShape)
                                        Select Case add.Substring(0, 4) 'Find the type of add
                                            Case "Grou"
                                                Dim type As String = .GroupItems.Item(k).Name.ToString
                                                ' Only members whose names start with a text-bearing
                                                ' prefix are read; the others yield an empty string
                                                ' and are skipped.
                                                If type.Substring(0, 4) = "Text" Or type.Substring(0, 4) = "Oval" Or type.Substring(0, 4) = "Rect" Or type.Substring(0, 4) = "Auto" Or type.Substring(0, 4) = "Titl" Or type.Substring(0, 4) = "Subt" Then
                                                    temp = .GroupItems.Item(k).TextFrame.TextRange.Text ' get the text of one group from .TextFrame.TextRange.Text
                                                Else
                                                    temp = ""
                                                End If

                                            Case "Text", "Oval", "Rect", "Auto", "Titl", "Subt"
                                                temp = .TextFrame.TextRange.Sentences(k).Text ' get the text of one group from .TextFrame.TextRange.Text
                                            Case Else
                                                temp = ""
                                        End Select

                                        If temp <> "" Then
                                            ' Existing zero-width spaces are removed first, so
                                            ' running the tool on already processed text does not
                                            ' insert a second set.
                                            Call generateWordWrap(shape, ClearZeroSpace(temp), add, k)
                                        End If
                                        temp = ""

                                    Next
                                End If
                            End With


                            ' Reset so a shape that sets no count, such as one without a text
                            ' frame, does not reuse the previous shape's count.
                            num_groups = 0
                        Next
                    End If
                Next
            Else
                ' With no slides the program shows a notice and ends at once.
                MsgBox("There is no slide in PowerPoint presentation." & vbNewLine & "Please add some slides and try again!", MsgBoxStyle.Information, "Sample Language Tools")
                End
            End If

        Catch exError As Exception
            ' Errors rethrown by the helper methods land here; the message is shown and the
            ' program ends.
            MsgBox(exError.Message & vbNewLine & _
            "Exception Source : " & exError.Source, MsgBoxStyle.Critical, "Sample Language Tools")
            End
        End Try


    End Sub


    ''' <summary>
    ''' Segments str with worddetector, rebuilds it with a U+200B after each word, then writes it
    ''' back: to a table cell sentence when HasTable, otherwise to group member number index or to
    ''' sentence number index of the shape.
    ''' </summary>
    Private Sub generateWordWrap(ByVal shape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal str As String, _
                                 ByVal add As String, Optional ByVal index As Integer = 0, Optional ByRef IndexofRow As Integer = 1, _
                                 Optional ByRef IndexofColumn As Integer = 1, Optional ByVal HasTable As Boolean = False)


        Dim list As Collection
        Dim count As Integer
        Dim segword As CyvaVo.SegWord
        Dim subtext, nextWord As String
        Dim wrappedText As String = ""

        Try
            ' The result is a 1-based Collection of SegWord items.
            list = worddetector.getBestSegmentation(str)

            For count = 1 To list.Count
                segword = list(count)
                subtext = segword.Word

                ' Looks ahead one segment: a space, one of the listed punctuation marks or a
                ' carriage return is appended directly after the word with no U+200B, and bumping
                ' count skips it.
                If count < list.Count Then
                    segword = list(count + 1)
                    nextWord = segword.Word

                    If (nextWord = " ") Then
                        wrappedText = wrappedText & subtext & " "
                        count += 1
                    ElseIf (nextWord = ":") Then
                        wrappedText = wrappedText & subtext & ":"
                        count += 1
                    ElseIf (nextWord = ";") Then
                        wrappedText = wrappedText & subtext & ";"
                        count += 1
                    ElseIf (nextWord = "'") Then
                        wrappedText = wrappedText & subtext & "'"
                        count += 1
                    ElseIf (nextWord = "\") Then
                        wrappedText = wrappedText & subtext & "\"
                        count += 1
                    ElseIf (nextWord = ",") Then
                        wrappedText = wrappedText & subtext & ","
                        count += 1
                    ElseIf (nextWord = ".") Then
                        wrappedText = wrappedText & subtext & "."
                        count += 1
                    ElseIf (nextWord = "?") Then
                        wrappedText = wrappedText & subtext & "?"
                        count += 1
                    ElseIf (nextWord = "!") Then
                        wrappedText = wrappedText & subtext & "!"
                        count += 1
                    ElseIf (nextWord = vbCr) Then
                        wrappedText = wrappedText & subtext & vbCr
                        count += 1

                    Else
                        ' Otherwise the word gets a trailing U+200B, unless it is a lone space.
                        ' Example: segments A, B, space, C give A, U+200B, B, space, C, U+200B,
                        ' with the space consumed together with B.
                        If (subtext <> " ") Then
                            wrappedText = wrappedText & subtext & ChrW(&H200B)
                        Else
                            wrappedText = wrappedText & subtext

                        End If

                    End If
                Else
                    If (subtext <> " ") Then
                        wrappedText = wrappedText & subtext & ChrW(&H200B)
                    Else
                        wrappedText = wrappedText & subtext

                    End If
                End If

            Next

            With shape
                Select Case add.Substring(0, 4)
                    Case "Grou", "Tabl"
                        If HasTable Then
                            ' The U+200B added after a final word is dropped; any other last
                            ' character stays.
                            .Table.Cell(IndexofRow, IndexofColumn).Shape.TextFrame.TextRange.Sentences(index).Text = wrappedText.TrimEnd(ChrW(&H200B))
                        Else
                            ' Group members get their whole text replaced, trailing U+200B
                            ' included.
                            .GroupItems.Item(index).TextFrame.TextRange.Text = wrappedText
                        End If

                    Case "Text", "Oval", "Rect", "Auto", "Titl", "Subt"
                        .TextFrame.TextRange.Sentences(index).Text = wrappedText.TrimEnd(ChrW(&H200B))
                    Case Else
                        Exit Sub
                End Select
            End With

        Catch exError As Exception
            ' Rethrown with only the message, for the caller to report.
            Throw New Exception(exError.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Visits every cell row by row and every sentence in each cell, passing the row, column and
    ''' sentence number so generateWordWrap writes the result back to that exact sentence.
    ''' </summary>
    Private Sub getTableData(ByVal shape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal add As String)
        Try
            With shape
                For i = 1 To .Table.Rows.Count
                    For j = 1 To .Table.Columns.Count
                        If .Table.Cell(i, j).Shape.TextFrame.TextRange.Sentences.Count > 0 Then
                            Dim index As Integer
                            For index = 1 To .Table.Cell(i, j).Shape.TextFrame.TextRange.Sentences.Count
                                Dim temp As String = .Table.Cell(i, j).Shape.TextFrame.TextRange.Sentences(index).Text
                                If temp <> "" Then
                                    Call generateWordWrap(shape, ClearZeroSpace(temp), add, index, i, j, True)
                                End If
                            Next
                        End If

                    Next
                Next
            End With

        Catch exError As Exception
            Throw New Exception(exError.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Removes every U+200B by splitting on it and joining the pieces; text without one is returned
    ''' unchanged. Example: A, U+200B, B, U+200B splits into A, B and an empty piece, which are
    ''' joined into AB.
    ''' </summary>
    Public Function ClearZeroSpace(ByRef str As String) As String
        Dim temp As String
        Dim i As Integer
        Try
            If str <> "" Then

                Dim arr As String() = str.Split(ChrW(&H200B))
                If arr.Length > 1 Then
                    For i = 0 To arr.Length - 1
                        temp = temp & arr(i)
                    Next
                Else
                    Return str
                End If
            End If
            Return temp
        Catch exError As Exception
            Throw New Exception(exError.Message)

        End Try
    End Function


    ''' <summary>
    ''' Starts or attaches to PowerPoint and takes its active presentation; a failure in either step
    ''' shows an error and ends the program.
    ''' </summary>
    Private Sub initial()
        Try
            ppapp = New Microsoft.Office.Interop.PowerPoint.Application
            pppresent = ppapp.ActivePresentation
        Catch exError As Exception
            ppapp = Nothing
            MsgBox("Microsoft PowerPoint Application not found!", _
            MsgBoxStyle.Critical, "Sample Language Tools")
            End
        End Try
    End Sub

    ''' <summary>
    ''' Progress window shown while the pass runs.
    ''' </summary>
    Dim frmchecking As New Checking

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initial()

        Try
            frmchecking.Show()
            ' DoEvents lets the window paint before the long pass below starts on the UI thread.
            Application.DoEvents()

            ' The setting file is looked up under the current working directory, which may differ
            ' from the executable's folder.
            algoMMA = getAlgorithm(Directory.GetCurrentDirectory & "\Preference\AlgoSetting.dat")

            ' False selects the bigram model, and True the MMA model with the mixed dictionary.
            If Not algoMMA Then
                worddetector = New CyvaVo.WordBigramModel
            Else
                worddetector = New CyvaVo.MMAModel(CyvaVo.KhDictionary.MIX_DICTIONARY)
            End If

            getDataFromPP()
            frmchecking.Close()
            MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Sample Language Tools")
            End
        Catch exError As Exception
            MsgBox(exError.Message & vbNewLine & _
           "Exception Source : " & exError.Source, MsgBoxStyle.Critical, "Sample Language Tools")
            End
        End Try
    End Sub

    ' will return true if running MMA algorithm. false if running wordbigram
    Private Function getAlgorithm(ByVal filename As String) As Boolean

        ' The first non-empty line that does not start with # holds the setting: 0 returns True,
        ' while any other value, or no such line, returns False. A file without the expected
        ' header, or any error such as a missing file, returns True.
        Dim line As String = ""
        Dim result As String = ""

        Try
            If checkHeader(filename) Then
                Dim myFile As StreamReader
                myFile = File.OpenText(filename)
                line = ""
                'Now loop through each line in the file

                Do
                    line = myFile.ReadLine()

                    If line <> "" Then
                        If line.Substring(0, 1) <> "#" Then
                            result = line
                        End If
                    End If

                Loop Until line Is Nothing Or result <> ""
                myFile.Close()

                ' Example: a setting line of 1 returns False, so Form1_Load builds the bigram
                ' model.
                If (result <> "0") Then
                    Return False
                Else
                    Return True
                End If

            End If

            Return True
        Catch exError As Exception
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Reads lines until one, trimmed, equals the expected header text, and returns True only if
    ''' such a line is found. Open or read errors are rethrown, and getAlgorithm turns them into its
    ''' default.
    ''' </summary>
    Public Function checkHeader(ByVal fileName As String) As Boolean
        Dim txt As String = ""
        Try

            Dim myFile As StreamReader
            myFile = File.OpenText(fileName)
            Do
                txt = myFile.ReadLine()
                If txt <> vbNullString AndAlso txt <> "" Then
                    If txt.Trim() = "# Author : PAN Localization Cambodia" Then
                        Exit Do
                    End If
                End If
            Loop Until txt Is Nothing
            ' After the loop txt is either the matching line or Nothing at end of file, so the
            ' test is repeated to tell the two apart.
            If txt <> vbNullString AndAlso txt <> "" Then
                If txt.Trim() = "# Author : PAN Localization Cambodia" Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch exError As Exception
            Throw New Exception(exError.Message)
        End Try

    End Function

End Class
