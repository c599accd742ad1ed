' Finds Khmer text in the active PowerPoint presentation that the word detector cannot fully
' segment, and later writes corrected text back into the same places. getDataFromPP first calls
' initial, which resets the shared list and write counter. It then walks every shape on every
' slide, choosing how to read each one by the first four letters of its name, and hands table
' shapes to getTableData. Each doubtful piece becomes a WordAdd record in the module-level
' collection, holding the shape, slide and sentence, row and column indexes. writeToPP then
' consumes those records one per call, in the same order.
Imports Microsoft.VisualBasic
Imports Microsoft.Office
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Interop.PowerPoint
Imports CyvaVo
Module DataModule

    ''' <summary>
    ''' One-based collection of WordAdd records that the scan fills and writeToPP and getWordList
    ''' read; each scan replaces it with a new one.
    ''' </summary>
    Dim listword As New Collection
    Dim PPapp As PowerPoint.Application
    Dim PPpresent As PowerPoint.Presentation
    Dim slide As PowerPoint.Slide
    ''' <summary>
    ''' Row and column counters for getTableData; they live at module level, so that loop shares
    ''' them.
    ''' </summary>
    Dim i, j As Integer
    Dim frmcheck As New Checking
    ' Counter persists across calls, so each call writes back the next entry of listword, in the
    ' order the scan added them; callers must call once per entry, in that order. A new scan
    ' starts it again at 1.
    Dim writeIndex As Integer = 1

    ''' <summary>
    ''' When status is True the text replaces the shape's TextEffect text. Otherwise add, the stored
    ''' shape name, picks the target by its first four letters, so it must be at least four
    ''' characters long or Substring throws.
    ''' </summary>
    Public Sub writeToPP(ByRef strtowrite As String, ByRef add As String, ByVal status As Boolean)
        Try

            Dim obj As WordAdd = listword.Item(writeIndex)
            With obj.pShape
                If status Then
                    .TextEffect.Text = strtowrite
                Else
                    If add.Substring(0, 4) = "Grou" Or add.Substring(0, 4) = "Tabl" Then
                        ' Table records were created with True as their last argument, which
                        ' compares as -1 here. They are addressed by cell and sentence; other
                        ' group records use pStart as the group item index.
                        If obj.pHasTable = -1 Then
                            With .Table.Cell(obj.pIndexofRow, obj.pIndexofColumn).Shape.TextFrame.TextRange.Sentences(obj.pStart)
                                ' A sentence that ended with a paragraph mark keeps it; the box
                                ' shows that mark as a line feed.
                                .Text = strtowrite.TrimEnd(vbLf, vbCr) & If(.Text.EndsWith(vbCr), vbCr, "")
                            End With
                        Else
                            With .GroupItems(obj.pStart).TextFrame.TextRange
                                .Text = strtowrite
                            End With
                        End If
                    ElseIf add.Substring(0, 4) = "Diag" Then
                        ' For diagrams pStart is the node index the scan stored.
                        With .Diagram.Nodes(obj.pStart).TextShape.TextFrame.TextRange
                            .Text = strtowrite
                        End With
                    Else
                        ' Example: an old sentence "abc" & vbCr and a new text "xyz" & vbCrLf give
                        ' "xyz" & vbCr, so paragraphs neither merge nor double.
                        With .TextFrame.TextRange.Sentences(obj.pStart)
                            .Text = strtowrite.TrimEnd(vbLf, vbCr) & If(.Text.EndsWith(vbCr), vbCr, "")
                        End With
                    End If
                End If
            End With
            ' Advances only after a successful write; if a write throws, the next call retries the
            ' same record.
            writeIndex += 1
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the module-level collection itself. dicState True checks against the mixed
    ''' dictionary, False against the other one.
    ''' </summary>
    Public Function getDataFromPP(ByRef khmerwordDetector As CyvaVo.ErrorWordDetector, ByVal dicState As Boolean) As Collection
        Dim txt As String = Nothing
        Dim sentencesingroup As Integer
        Dim strTypetest As String
        Dim groupText As String
        Dim shp As PowerPoint.Shape
        Try
            initial()
            ' With no slides the program shows a message and End stops the whole application.
            If PPapp.ActivePresentation.Slides.Count > 0 Then

                For Each slide In PPapp.ActivePresentation.Slides

                    If slide.Shapes.Count > 0 Then
                        For Each shp In slide.Shapes
                            With shp
                                strTypetest = .Name.ToString
                                ' Shapes named "Word..." are read through TextEffect as one piece
                                ' and stored with index 1.
                                If strTypetest.Substring(0, 4) = "Word" Then 'For choose Word from Word Process
                                    txt = .TextEffect.Text
                                    If isErrorword(txt, khmerwordDetector, dicState) Then
                                        listword.Add(New WordAdd(txt, strTypetest, shp, slide, 1, 1, 1, False))
                                    End If
                                Else
                                    ' sentencesingroup becomes the number of pieces to read: group
                                    ' items, diagram nodes or text-frame sentences. Zero skips the
                                    ' loop below.
                                    sentencesingroup = 0
                                    Select Case strTypetest.Substring(0, 4)
                                        Case "Grou", "Tabl"
                                            '------Check Table in Group  shape Start------ 
                                            If .HasTable = Microsoft.Office.Core.MsoTriState.msoFalse Then
                                                sentencesingroup = .GroupItems.Count
                                            Else
                                                getTableData(shp, strTypetest, khmerwordDetector, dicState)
                                                sentencesingroup = 0
                                            End If
                                            '------End Check Grou Shape-------
                                        Case "Diag"
                                            sentencesingroup = .Diagram.Nodes.Count
                                        Case "Text", "Oval", "Rect", "Auto", "Titl", "Subt"
                                            If .HasTextFrame = Microsoft.Office.Core.MsoTriState.msoTrue Then
                                                sentencesingroup = .TextFrame.TextRange.Sentences.Count
                                            End If
                                    End Select

                                    If sentencesingroup > 0 Then
                                        Dim ind As Integer
                                        For ind = 1 To sentencesingroup
                                            Select Case strTypetest.Substring(0, 4)
                                                Case "Grou"
                                                    groupText = .GroupItems.Item(ind).Name.ToString
                                                    ' Group items whose names start with other prefixes
                                                    ' leave txt empty, so they are skipped.
                                                    If groupText.Substring(0, 4) = "Text" Or groupText.Substring(0, 4) = "Oval" Or groupText.Substring(0, 4) = "Rect" Or groupText.Substring(0, 4) = "Auto" Or groupText.Substring(0, 4) = "Titl" Or groupText.Substring(0, 4) = "Subt" Then
                                                        txt = .GroupItems.Item(ind).TextFrame.TextRange.Text
                                                    End If
                                                Case "Diag"
                                                    txt = .Diagram.Nodes.Item(ind).TextShape.TextFrame.TextRange.Text
                                                Case "Text", "Oval", "Rect", "Auto", "Titl", "Subt"
                                                    txt = .TextFrame.TextRange.Sentences(ind).Text
                                            End Select
                                            If txt <> "" Then
                                                If isErrorword(txt, khmerwordDetector, dicState) Then
                                                    ' ind is stored as the piece index, with row and
                                                    ' column fixed at 1, because only table records use
                                                    ' those.
                                                    listword.Add(New WordAdd(txt, strTypetest, shp, slide, ind, 1, 1, False))
                                                End If
                                            End If

                                            ' Clearing txt keeps a skipped group item from reusing
                                            ' the previous item's text.
                                            txt = ""
                                        Next
                                    End If
                                End If
                            End With
                            sentencesingroup = 0
                        Next
                    End If
                Next
            Else
                MsgBox("No presentation slides " & vbCrLf & "Please add some slides and try again!", MsgBoxStyle.Information, "Khmer Proofing Lab")
                End
            End If

            ' Closes the progress form that initial opened.
            frmcheck.Close()
            getDataFromPP = listword
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the list from the last scan without scanning again.
    ''' </summary>
    Public Function getWordList() As Collection
        Try
            getWordList = listword
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
#Region "Sub Private Function"
    ''' <summary>
    ''' Returns True as soon as any segment has state False. If every segment is known, or there are
    ''' none, the function keeps its default False.
    ''' </summary>
    Private Function isErrorword(ByVal str As String, ByRef khmerwordDetector As CyvaVo.ErrorWordDetector, ByVal dicState As Boolean) As Boolean
        Dim resultColl As Collection
        Try
            If dicState Then
                resultColl = khmerwordDetector.getBestSegmentation(str, KhDictionary.MIX_DICTIONARY, SEG_METHOD.WITHOUT_EDIT_DISTANCE)
            Else
                resultColl = khmerwordDetector.getBestSegmentation(str, KhDictionary.CHOUNNAT_DICTIONARY, SEG_METHOD.WITHOUT_EDIT_DISTANCE)
            End If

            Dim objSegWord As SegWord
            For Each objSegWord In resultColl
                If objSegWord.state = False Then
                    isErrorword = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Adds one record per non-empty sentence in each cell, with sentence k, row i and column j,
    ''' and uses the slide that getDataFromPP's loop is currently on.
    ''' </summary>
    Private Sub getTableData(ByVal shape As PowerPoint.Shape, ByVal add As String, ByRef khmerworddetector As ErrorWordDetector, ByVal dicstate As Boolean)
        Try
            Dim txt As String
            Dim k As Integer
            With shape
                For i = 1 To .Table.Rows.Count
                    For j = 1 To .Table.Columns.Count

                        ' Sentences() without an argument gives the cell's whole sentence
                        ' collection, so an empty cell adds nothing.
                        If .Table.Cell(i, j).Shape.TextFrame.TextRange.Sentences().Count > 0 Then
                            For k = 1 To .Table.Cell(i, j).Shape.TextFrame.TextRange.Sentences().Count
                                txt = .Table.Cell(i, j).Shape.TextFrame.TextRange.Sentences(k).Text

                                If txt <> "" Then
                                    If isErrorword(txt, khmerworddetector, dicstate) Then
                                        listword.Add(New WordAdd(txt, add, shape, slide, k, i, j, True))
                                    End If

                                End If
                            Next
                        End If

                    Next
                Next
            End With
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Any failure here, including having no active presentation, shows the "not found" message and
    ''' ends the program.
    ''' </summary>
    Private Sub initial()
        Try
            PPapp = New PowerPoint.Application
            PPpresent = PPapp.ActivePresentation
            ' Each scan starts with an empty list and a new progress form, since the last scan
            ' closed the one before.
            listword = New Collection
            writeIndex = 1
            frmcheck = New Checking
            frmcheck.Show()
            ' Lets the progress form paint before the scan keeps the UI thread busy.
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            PPapp = Nothing
            MsgBox("Microsoft PowerPoint Application not found!", MsgBoxStyle.Critical, "Khmer Proofing Lab")
            End
        End Try
    End Sub
#End Region

End Module
