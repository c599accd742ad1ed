Imports Microsoft.Office.Core

''' <summary>
''' The conversion of a PowerPoint presentation, as 006's Component is for Publisher: every slide's
''' shapes (text frames, WordArt, groups, tables), each run in a legacy Khmer font converted to
''' Unicode with the font renamed and the size scaled.
''' </summary>
Module Component
    Public ConvertToUnicode As ZenbeLio.ConversionController
    Public strFSUnicode As ZenbeLio.FormatString
    Public strFSNonUnicode As New ZenbeLio.FormatString("", "")
    Public hasActiveApplication As Boolean
    Public myApp As PowerPoint.Application
    Public hasActivePresentation As Boolean
    Public myPresent As PowerPoint.Presentation
    Public Browse_Status As Boolean
    Public Terminate As Boolean = False

    ''' <summary>The 1-based index of the open presentation with that FullName, or 0.</summary>
    Public Function GetIndexOf(ByVal pPresentName As String) As Integer
        For i As Integer = 1 To myApp.Presentations.Count
            If pPresentName = myApp.Presentations(i).FullName Then Return i
        Next
        Return 0
    End Function

    Public Function ExistsPresentation(ByVal pPresentName As String) As Boolean
        Return GetIndexOf(pPresentName) <> 0
    End Function

    Public Sub Convert(ByRef pForm As Automation)
        If Terminate Then Exit Sub
        Dim slideCount As Integer = myPresent.Slides.Count
        Dim i As Integer = 0
        For Each slide As PowerPoint.Slide In myPresent.Slides
            For Each shape As PowerPoint.Shape In slide.Shapes
                ConvertInShape(shape)
                If Terminate Then Exit Sub
            Next
            i += 1
            pForm.PBar.Value = Math.Max(pForm.PBar.Value, CInt(1000 * i / slideCount))
            System.Windows.Forms.Application.DoEvents()
        Next
        pForm.PBar.Value = 1000
    End Sub

    Private Sub ConvertInShape(ByVal shape As PowerPoint.Shape)
        If shape.Type = MsoShapeType.msoTextEffect Then
            If ifKhmerfont(shape.TextEffect.FontName) Then
                shape.TextEffect.Text = toUnicode(shape.TextEffect.Text, shape.TextEffect.FontName)
                shape.TextEffect.FontName = generateFontName(shape.TextEffect.FontName)
            End If
        ElseIf shape.HasTable = MsoTriState.msoTrue Then
            For r As Integer = 1 To shape.Table.Rows.Count
                For c As Integer = 1 To shape.Table.Columns.Count
                    ConvertInShape(shape.Table.Cell(r, c).Shape)
                Next
            Next
        ElseIf shape.HasTextFrame = MsoTriState.msoTrue Then
            ConvertText(shape.TextFrame.TextRange)
        ElseIf shape.Type = MsoShapeType.msoGroup Then
            For k As Integer = 1 To shape.GroupItems.Count
                ConvertInShape(shape.GroupItems.Item(k))
            Next
        End If
    End Sub

    ''' <summary>Converts each run of a legacy font; a converted run no longer counts as legacy.</summary>
    Private Sub ConvertText(ByVal text As PowerPoint.TextRange)
        Dim k As Integer = 1
        While k <= text.Runs().Count
            Dim run As PowerPoint.TextRange = text.Runs(k)
            If ifKhmerfont(run.Font.Name) Then
                Dim legacy As String = run.Font.Name
                run.Font.Size = generateFontSize(legacy, run.Font.Size)
                run.Font.Name = generateFontName(legacy)
                run.Text = toUnicode(run.Text, legacy)
            End If
            k += 1
        End While
    End Sub

    Private Function toUnicode(ByVal text As String, ByVal fontName As String) As String
        strFSNonUnicode.sentence = text
        strFSNonUnicode.fontName = fontName
        strFSUnicode = ConvertToUnicode.toUnicode(strFSNonUnicode)
        Return strFSUnicode.sentence
    End Function

    Public Function ifKhmerfont(ByVal fontName As String) As Boolean
        Select Case Left(fontName, 3).ToUpper()
            Case "LIM", "ABC", "KHE", "FK1", "FK2", "BHA", "SHI", "APS", "VOR", "NOR"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>Headline and fancy faces become Khmer Mool1, text faces Khmer Chrieng1 (as in 006).</summary>
    Public Function generateFontName(ByVal fontName As String) As String
        Dim name As String = fontName.ToUpper()
        If name = "FK2" OrElse name.StartsWith("LIMON R") OrElse name.StartsWith("LIMON F") OrElse name.Contains("FANC") OrElse name.Contains("HEAD") OrElse name.Contains("MOOL") Then Return "Khmer Mool1"
        Return "Khmer Chrieng1"
    End Function

    ''' <summary>Limon is scaled by 0.5, ABC and FK by 0.6, others kept (as in 006).</summary>
    Public Function generateFontSize(ByVal fontName As String, ByVal size As Single) As Single
        If fontName.StartsWith("Limo") Then Return size * 0.5F
        If fontName.StartsWith("ABC") OrElse fontName = "FK1" OrElse fontName = "FK2" Then Return size * 0.6F
        Return size
    End Function
End Module
