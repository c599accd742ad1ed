' Converts text in an Excel workbook from fonts accepted by IsKhmerFont into the text and fonts
' produced by the converter, one sheet at a time: first cells through ConvertRange, then each
' shape, then each chart's title, axis titles, data labels and embedded shapes. ConvertExcel
' drives this walk and advances a progress bar on Form1. Each object passes its text, font name
' and size to getConvertedString, which fills the shared three-slot buffer arrConvertedstr.
' writetoShape, writeToExcel or ConvertChartTitle then write that buffer back, and bold, italic,
' underline and colour index are reapplied afterwards. Text in a single font is replaced in one
' step; text whose font name reads as DBNull is handled one run at a time. The loop counters and
' the buffer are module fields, so the buffer must be read right after each conversion and the run
' loops must not nest.
Imports OfficeCore = Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel
Imports ZenbeLio

Module ShapeModule
    ''' <summary>
    ''' One run of a chart title, as ConvertChartTitle builds it: Text is the run's characters, Font
    ''' carries its font name and size, and Length is the run's character count before conversion,
    ''' which is what the caption loop adds to its counter.
    ''' </summary>
    Public Structure Title
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        Dim Length As Integer
        Dim Text As String
        Dim Font As System.Drawing.Font
    End Structure
    ''' <summary>
    ''' Holds the result of the most recent toUnicode call; convert returns only its sentence.
    ''' </summary>
    Public strFSUnicode As FormatString
    ''' <summary>
    ''' Reused as the input for every conversion; convert overwrites its sentence and fontName
    ''' before each call.
    ''' </summary>
    Public strFSNonUnicode As New FormatString("", "")
    ''' <summary>
    ''' Used as the For Each variable in ConvertExcel and passed ByRef to getWordArt and
    ''' writetoShape, so all three see the shape currently being processed.
    ''' </summary>
    Dim xlshape As Excel.Shape
    ''' <summary>
    ''' Shared output of getConvertedString: slot 0 holds the converted text, slot 1 the new font
    ''' name, and slot 2 the new size as a string, or "" when no size was given. Every writer reads
    ''' it straight after the conversion, before another call can overwrite it.
    ''' </summary>
    Dim arrConvertedstr(0 To 2) As String
    ''' <summary>
    ''' Module-wide counters. ConvertExcel, getShapeInChart and writeToExcel all use i and length
    ''' for their run loops, and this only works because none of those loops runs inside another.
    ''' </summary>
    Dim i, length, indexsheet, j As Integer

    ''' <summary>
    ''' Sums the shape count and the used-range cell count over all sheets to give the progress bar
    ''' maximum. For example, a sheet with 3 shapes and 20 used cells plus a sheet with 0 shapes and
    ''' 1 cell gives 24. It runs before ConvertExcel's own sheet loop, so sharing indexsheet with
    ''' that loop does not interfere.
    ''' </summary>
    Private Function getMaxProgBar(ByRef xlapp As Excel.Application, ByRef xlbook As Excel.Workbook) As Integer
        Dim intMaxProgbar As Integer = 0
        For indexsheet = 1 To xlbook.Worksheets.Count
            intMaxProgbar = intMaxProgbar + xlbook.Worksheets(indexsheet).shapes.count + xlbook.Worksheets(indexsheet).usedrange.count
        Next
        Return intMaxProgbar
    End Function
    ''' <summary>
    ''' Any failure is rethrown as a new Exception that carries only the original message, so
    ''' callers see neither the original type nor its stack trace.
    ''' </summary>
    Public Sub ConvertExcel(ByRef xlapp As Excel.Application, ByRef xlbook As Excel.Workbook)
        Dim strText, shapename As String
        Dim rangeSheets, counter As Integer
        Try
            Form1.progBar.Minimum = 0
            Form1.progBar.Maximum = getMaxProgBar(xlapp, xlbook)

            If xlapp.ActiveWorkbook.Worksheets.Count > 0 Then
                rangeSheets = xlbook.Worksheets.Count


                For indexsheet = 1 To xlbook.Worksheets.Count
                    ' Unprotect is called with no password before anything on the sheet is
                    ' written.
                    xlbook.Worksheets(indexsheet).Unprotect()

                    Dim sheet As Excel.Worksheet
                    sheet = xlbook.Worksheets(indexsheet)
                    ' Converts the sheet's cells first. The returned count seeds counter, which is
                    ' later used only to check whether the sheet moved the progress bar at all.
                    counter = ConvertRange(sheet)
                    For Each xlshape In xlbook.Worksheets(indexsheet).shapes
                        Dim objshape As Excel.Shape = xlshape

                        shapename = objshape.Name.ToString()
                        ' DoEvents keeps the form and its progress bar responsive while the
                        ' conversion runs on the UI thread.
                        System.Windows.Forms.Application.DoEvents()
                        ' The shape type is taken from the first four letters of its name, so a
                        ' renamed shape, even one with a shorter name, falls to Case Else and is
                        ' left unconverted.
                        Select Case Left(shapename, 4)
                            Case "Word"
                                ' WordArt is converted through its TextEffect inside getWordArt,
                                ' and strText is set to "" so the TextFrame handling below skips
                                ' it.
                                getWordArt(xlshape)
                                strText = ""
                            Case "Text", "Rect", "Oval", "Auto", "Comm", "Butt"
                                strText = objshape.TextFrame.Characters.Text
                            Case Else
                                strText = ""
                        End Select
                        'convert to Khmer Unicode if it is.
                        If strText <> "" Then
                            ' A font name that reads as DBNull means the frame mixes fonts. Such
                            ' shapes go to the run-by-run loop in the Else branch; the others are
                            ' converted as one block.
                            If Not IsDBNull(objshape.TextFrame.Characters.Font.Name) Then
                                If IsKhmerFont(objshape.TextFrame.Characters.Font.Name) Then
                                    System.Windows.Forms.Application.DoEvents()
                                    getConvertedString(objshape.TextFrame.Characters.Text, objshape.TextFrame.Characters.Font.Name, objshape.TextFrame.Characters.Font.Size)
                                    Try
                                        ' Errors from the write are swallowed, so a shape that
                                        ' rejects the new text stays as it was and the loop
                                        ' continues with the next shape.
                                        writetoShape(xlshape, arrConvertedstr, False)
                                    Catch
                                        'no error
                                    End Try

                                End If
                            Else
                                Try
                                    ' The bound is read again on each pass, so it follows length
                                    ' changes caused by rewriting runs. Both i and length are
                                    ' module fields shared with the other loops.
                                    i = 1
                                    Do While i <= objshape.TextFrame.Characters.Count
                                        If IsKhmerFont(objshape.TextFrame.Characters(i, 1).Font.Name) Then
                                            System.Windows.Forms.Application.DoEvents()
                                            length = SLength(objshape.TextFrame, i)
                                            Dim iColorIdx As Integer
                                            ' The colour index is read before the run is
                                            ' rewritten, so it can be put back onto the converted
                                            ' text afterwards.
                                            iColorIdx = objshape.TextFrame.Characters(i, length).Font.ColorIndex
                                            getConvertedString(objshape.TextFrame.Characters(i, length).Text, objshape.TextFrame.Characters(i, length).Font.Name, objshape.TextFrame.Characters(i, length).Font.Size)
                                            Try
                                                ' This replaces the characters i to i+length-1 with
                                                ' arrConvertedstr(0). The new text may be longer or
                                                ' shorter than the run it replaces.
                                                writetoShape(xlshape, arrConvertedstr, False, True, i, length)
                                            Catch
                                                'no error 
                                            End Try

                                            ' Only positive indexes are written back, so negative
                                            ' special values such as the automatic colour constant
                                            ' are not reassigned.
                                            If iColorIdx > 0 Then
                                                objshape.TextFrame.Characters(i, arrConvertedstr(0).Length).Font.ColorIndex = iColorIdx
                                            End If
                                            ' Moves the cursor to the last character of the
                                            ' converted run, so that the increment below lands on
                                            ' the first character after it. For example, with i =
                                            ' 5 and a 4-character run that becomes 6 characters, i
                                            ' becomes 10 and then 11.
                                            i = i + arrConvertedstr(0).Length - 1
                                        End If
                                        i += 1
                                    Loop

                                Catch
                                    'continue
                                End Try
                            End If
                        End If


                        objshape = Nothing
                        counter = counter + 1
                        ' The bar advances by one for each shape, matching the shape term that
                        ' getMaxProgBar counted.
                        Form1.progBar.Value = Form1.progBar.Value + 1
                    Next
                    ' Charts are handled after every shape on the sheet has been processed. The
                    ' current sheet index is passed in by value.
                    getChartdata(xlbook, indexsheet)
                    If rangeSheets = 0 Then
                        rangeSheets = 1
                    End If
                    ' When the sheet produced no count from its cells or its shapes, the bar still
                    ' advances once for that sheet.
                    If counter = 0 Then
                        counter = counter + 1
                        Form1.progBar.Value = Form1.progBar.Value + 1
                    End If
                Next
                xlshape = Nothing
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads bold, italic and single underline after the text and font have been replaced, and
    ''' writes back each flag that is set. WordArt uses the TextEffect tri-state properties instead
    ''' of the TextFrame font. In the mixed-font case the range starts at i and spans the length of
    ''' arrConvertedstr(0), so it must be called while the buffer still holds that run's result.
    ''' </summary>
    Private Sub GetFormatList(ByRef objShape As Excel.Shape, ByVal hasWordArt As Boolean, Optional ByVal hasMixfont As Boolean = False, Optional ByRef i As Integer = 0)
        Try
            With objShape
                If hasMixfont = False Then

                    If hasWordArt = False Then

                        If .TextFrame.Characters.Font.Bold = True Then
                            .TextFrame.Characters.Font.Bold = True
                        End If
                        If .TextFrame.Characters.Font.Italic = True Then
                            .TextFrame.Characters.Font.Italic = True
                        End If
                        If .TextFrame.Characters.Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleSingle Then
                            .TextFrame.Characters.Font.Underline = True
                        End If
                    Else
                        If .TextEffect.FontBold = OfficeCore.MsoTriState.msoTrue Then
                            .TextEffect.FontBold = OfficeCore.MsoTriState.msoTrue
                        End If
                        If .TextEffect.FontItalic = OfficeCore.MsoTriState.msoTrue Then
                            .TextEffect.FontItalic = OfficeCore.MsoTriState.msoTrue
                        End If
                    End If
                Else
                    'while the shape has more than one font name in word shape format or
                    If .TextFrame.Characters(i, arrConvertedstr(0).Length).Font.Bold = True Then
                        .TextFrame.Characters(i, arrConvertedstr(0).Length).Font.Bold = True
                    End If
                    If .TextFrame.Characters(i, arrConvertedstr(0).Length).Font.Italic = True Then
                        .TextFrame.Characters(i, arrConvertedstr(0).Length).Font.Italic = True
                    End If
                    If .TextFrame.Characters(i, arrConvertedstr(0).Length).Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleSingle Then
                        .TextFrame.Characters(i, arrConvertedstr(0).Length).Font.Underline = True
                    End If
                End If
            End With
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Converts WordArt only when its TextEffect font passes IsKhmerFont and its text is not
    ''' Nothing. No size is passed, so slot 2 of the buffer is "", and the WordArt path in
    ''' writetoShape never reads it.
    ''' </summary>
    Private Sub getWordArt(ByRef objshape As Excel.Shape)
        Try
            With objshape
                If IsKhmerFont(.TextEffect.FontName) Then
                    If Not .TextEffect.Text Is Nothing Then
                        getConvertedString(.TextEffect.Text, .TextEffect.FontName)
                        'this is for wordart and convert to unicode
                        writetoShape(objshape, arrConvertedstr, True)
                        'this is for wordart and get format unicode
                        GetFormatList(objshape, True, False)
                    End If

                End If

            End With
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes a converted buffer back into a shape in one of three ways. A whole TextFrame takes
    ''' the text, font name and size. WordArt takes the TextEffect text and font name. A mixed-font
    ''' run replaces the characters i to i+length-1, then styles the new span using the converted
    ''' length. Font name and size are set only when the converted text is non-empty, and arr(2) is
    ''' assigned to Size as a string.
    ''' </summary>
    Private Sub writetoShape(ByRef objshape As Excel.Shape, ByRef arr() As String, ByVal hasWordArt As Boolean, Optional ByVal hasMixfont As Boolean = False, Optional ByRef i As Integer = 0, Optional ByRef length As Integer = 0)
        Try
            System.Windows.Forms.Application.DoEvents()
            With objshape
                If hasMixfont = False Then
                    If hasWordArt = False Then
                        ' The whole frame's text is replaced before its font is changed, so the
                        ' new name and size cover all the converted characters.
                        .TextFrame.Characters.Text = arr(0)
                        If arr(0) <> "" Then
                            .TextFrame.Characters.Font.Name = arr(1)
                            .TextFrame.Characters.Font.Size = arr(2)
                            GetFormatList(objshape, False, False)
                        End If
                    Else
                        .TextEffect.Text = arr(0)
                        .TextEffect.FontName = arr(1)
                        'this is for getting format of word
                        GetFormatList(objshape, True, False)
                    End If
                Else
                    'set unicode font name to shape wich has more than one font name in word or shape fomat
                    .TextFrame.Characters(i, length).Text = arr(0)
                    If arr(0) <> "" Then
                        ' The font is applied over the converted length rather than the old run
                        ' length, because the replacement can change how many characters the run
                        ' occupies.
                        .TextFrame.Characters(i, arr(0).Length).Font.Name = arr(1)
                        .TextFrame.Characters(i, arr(0).Length).Font.Size = arr(2)
                        'get format font name for shape wich has more than one font name in word or shape fomat
                        GetFormatList(objshape, False, True, i)
                    End If
                End If
            End With
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' For each chart on the sheet, this converts the title, the category and value axis titles,
    ''' every data point's label, and any shapes drawn inside the chart. Each part sits in its own
    ''' Try, so a failure in one part does not stop the others or the next chart. The loop counter j
    ''' is a module field.
    ''' </summary>
    Private Sub getChartdata(ByRef xlbook As Excel.Workbook, ByVal indexsheet As Integer)
        Try
            For j = 1 To xlbook.Worksheets(indexsheet).ChartObjects().count

                System.Windows.Forms.Application.DoEvents()
                Try
                    If xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.HasTitle Then
                        Dim chartTitle As Excel.ChartTitle
                        chartTitle = xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.ChartTitle
                        ConvertChartTitle(chartTitle)
                    End If
                    'Get format and text in caTtegory axes 
                Catch ex As Exception
                    'continue
                End Try
                Try
                    ' The second argument to Axes is omitted, so the default axis group is used.
                    writeToExcel(xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.Axes(Excel.XlAxisType.xlCategory, ).AxisTitle)
                Catch ex As Exception
                    'continue
                End Try
                'Get format and text in Y axes 
                Try
                    writeToExcel(xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.Axes(Excel.XlAxisType.xlValue, ).AxisTitle)
                Catch ex As Exception
                    'continue
                End Try
                Try
                    'format and text in series onject of chart
                    If xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.SeriesCollection.count > 0 Then
                        For s As Integer = 1 To xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.SeriesCollection.count
                            System.Windows.Forms.Application.DoEvents()
                            If xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.SeriesCollection(s).Points.count > 0 Then
                                For p As Integer = 1 To xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.SeriesCollection(s).Points.count
                                    ' Each label is passed to writeToExcel, which returns at once
                                    ' when it receives Nothing.
                                    writeToExcel(xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.SeriesCollection(s).Points(p).DataLabel)
                                Next
                            End If

                        Next
                    End If
                Catch ex As Exception
                    'continue
                End Try
                'shape level inside chart 
                If xlbook.Worksheets(indexsheet).ChartObjects(j).Chart.shapes.count > 0 Then
                    ' Shapes inside the chart are processed with the same rules as shapes on the
                    ' sheet.
                    getShapeInChart(xlbook.Worksheets(indexsheet).ChartObjects(j).Chart)
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Splits the title into runs that alternate between fonts that pass and fonts that fail
    ''' IsKhmerFont. Each passing run is converted, the caption is rebuilt by joining the run texts,
    ''' and then each run's font name and size are reapplied at its new offset. For example, 2
    ''' characters in a non-matching font followed by 3 matching characters give runs (1,2) and
    ''' (3,3). If the second run converts to 4 characters, its font is applied at (3,4).
    ''' </summary>
    Private Sub ConvertChartTitle(ByRef CharTitle As Excel.ChartTitle)
        Dim startEn, startKh, endEn As Integer
        startEn = 1
        Dim numoftitleKh As Integer
        Dim lenEng, lenKh As Integer
        lenEng = 0
        lenKh = 0
        numoftitleKh = -1
        startKh = -1
        Dim t As Title
        Dim arr As New ArrayList

        If CharTitle.Characters.count >= 0 Then
            Do While startEn <= CharTitle.Characters.count
                endEn = startEn
                ' Despite their names, numoftitleKh and lenEng describe a run whose font passes
                ' IsKhmerFont, while startKh and lenKh describe a run whose font fails it.
                If IsKhmerFont(CharTitle.Characters(endEn, 1).Font.Name) Then
                    'if it is khmer font
                    numoftitleKh = endEn
                    ' Scans forward until the font changes class or the text ends. endEn is left
                    ' at the first character of the next run, which becomes the next startEn.
                    Do While (endEn <= CharTitle.Characters.count)
                        If IsKhmerFont(CharTitle.Characters(endEn, 1).Font.Name) = False Then Exit Do
                        endEn = endEn + 1
                        lenEng = lenEng + 1
                    Loop
                    t.Text = CharTitle.Characters(numoftitleKh, lenEng).Text
                    ' System.Drawing.Font substitutes a default family when the named font is not
                    ' installed, so the conversion loop below reads OriginalFontName.
                    t.Font = New System.Drawing.Font(CharTitle.Characters(numoftitleKh, 1).Font.Name.ToString, CharTitle.Characters(numoftitleKh, 1).Font.Size)
                    t.Length = lenEng
                    lenEng = 0
                    numoftitleKh = -1
                Else
                    startKh = endEn
                    Do While (endEn <= CharTitle.Characters.count)
                        If IsKhmerFont(CharTitle.Characters(endEn, 1).Font.Name) Then Exit Do
                        endEn = endEn + 1
                        lenKh = lenKh + 1
                    Loop

                    t.Text = CharTitle.Characters(startKh, lenKh).Text
                    t.Font = New System.Drawing.Font(CharTitle.Characters(startKh, 1).Font.Name.ToString, CharTitle.Characters(startKh, 1).Font.Size)
                    t.Length = lenKh
                    lenKh = 0
                    startKh = -1
                End If
                ' Title is a structure, so each Add stores a boxed copy. Reusing t for the next
                ' run therefore does not change runs already stored.
                arr.Add(t)
                startEn = endEn
            Loop

            'conver to unicode
            For endEn = 0 To arr.Count - 1

                ' A boxed structure cannot be changed in place through the ArrayList, so each
                ' converted run is copied out, updated and stored back.
                If IsKhmerFont(arr(endEn).Font.OriginalFontName) = True Then
                    getConvertedString(arr(endEn).Text, arr(endEn).Font.OriginalFontName, arr(endEn).Font.Size)
                    Dim tmp As Title
                    tmp = arr(endEn)
                    tmp.Text = arrConvertedstr(0)
                    ' Slot 2 is converted with CType to a Single for the font size. The chart path
                    ' always passes the run's size, so slot 2 is not empty here.
                    tmp.Font = New System.Drawing.Font(arrConvertedstr(1).ToString, CType(arrConvertedstr(2), Single))
                    arr(endEn) = tmp
                End If

            Next
            Dim n As Integer = 1
            Dim tmp2 As Title
            For Each tmp2 In arr
                If n = 1 Then
                    ' Setting Caption replaces the whole title text, so the first run overwrites
                    ' it and each later run is appended.
                    CharTitle.Caption = tmp2.Text
                Else
                    CharTitle.Caption = CharTitle.Caption & tmp2.Text
                End If
                n = n + tmp2.Length
            Next
            ' Each run then takes its font: the mapped font for a converted run.
            Dim start As Integer = 1
            For Each tmp2 In arr
                ' start moves by the converted text length, so each run's font lands on the
                ' characters that now hold that run.
                CharTitle.Characters(start, tmp2.Text.Length).Font.Name = tmp2.Font.OriginalFontName
                CharTitle.Characters(start, tmp2.Text.Length).Font.Size = tmp2.Font.Size
                start += tmp2.Text.Length
            Next
        End If
    End Sub
    ''' <summary>
    ''' Walks the shapes inside a chart using the same type-prefix choice and single-font or
    ''' mixed-font split as ConvertExcel, and also calls GetFormatList again after each write. The
    ''' chart is late-bound, so its shapes collection is resolved at run time.
    ''' </summary>
    Private Sub getShapeInChart(ByVal objchart As Object)
        Try

            Dim xlshapeinchart As Excel.Shape
            Dim strType As String
            Dim strText As String
            Dim color As Integer
            'shape level
            For Each xlshapeinchart In objchart.shapes
                Dim tmpshape As Excel.Shape = xlshapeinchart
                strType = tmpshape.Name.ToString()
                System.Windows.Forms.Application.DoEvents()
                Select Case Left(strType, 4)
                    Case "Word"
                        getWordArt(xlshapeinchart)
                        strText = ""
                    Case "Text", "Rect", "Oval", "Auto", "Comm", "Butt"
                        strText = tmpshape.TextFrame.Characters.Text
                    Case Else
                        strText = ""
                End Select
                If strText <> "" Then
                    If Not IsDBNull(tmpshape.TextFrame.Characters.Font.Name) Then
                        If IsKhmerFont(tmpshape.TextFrame.Characters.Font.Name) Then
                            getConvertedString(tmpshape.TextFrame.Characters.Text, tmpshape.TextFrame.Characters.Font.Name, tmpshape.TextFrame.Characters.Font.Size)
                            Try
                                writetoShape(xlshapeinchart, arrConvertedstr, False)
                            Catch
                                'no error 
                            End Try

                            ' This runs even when the write above failed and its error was
                            ' swallowed, so formatting is reapplied to whatever text the shape now
                            ' holds.
                            GetFormatList(xlshapeinchart, False)
                        End If
                    Else
                        Try
                            i = 1
                            Do While i <= tmpshape.TextFrame.Characters.Count
                                If IsKhmerFont(tmpshape.TextFrame.Characters(i, 1).Font.Name) Then
                                    System.Windows.Forms.Application.DoEvents()
                                    length = SLength(tmpshape.TextFrame, i)

                                    color = tmpshape.TextFrame.Characters(i, length).Font.ColorIndex
                                    getConvertedString(tmpshape.TextFrame.Characters(i, length).Text, tmpshape.TextFrame.Characters(i, length).Font.Name, tmpshape.TextFrame.Characters(i, length).Font.Size)
                                    Try
                                        writetoShape(xlshapeinchart, arrConvertedstr, False, True, i, length)
                                    Catch
                                        'no eroor
                                    End Try
                                    ' Uses i before it is advanced, so the styled span is the run
                                    ' that was just converted.
                                    GetFormatList(xlshapeinchart, False, True, i)
                                    If color > 0 Then
                                        tmpshape.TextFrame.Characters(i, arrConvertedstr(0).Length).Font.ColorIndex = color
                                    End If
                                    ' Same cursor step as in ConvertExcel: it lands on the last
                                    ' converted character before the increment below.
                                    i = i + arrConvertedstr(0).Length - 1
                                End If
                                i += 1
                            Loop
                        Catch
                            'continue
                        End Try
                    End If
                End If

                tmpshape = Nothing
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The late-bound counterpart of GetFormatList for chart text objects such as axis titles and
    ''' data labels, which expose Font and Characters directly. In the mixed-font case the colour
    ''' index is captured from the converted span and reapplied if positive, and the span is sized
    ''' from arrConvertedstr(0).
    ''' </summary>
    Private Sub getFormatChart(ByVal objchart As Object, ByVal hasMixfont As Boolean, Optional ByRef i As Integer = 0)
        Try
            System.Windows.Forms.Application.DoEvents()
            With objchart
                If hasMixfont = False Then
                    If .Font.Bold = True Then
                        .Font.Bold = True
                    End If
                    If .Font.Italic = True Then
                        .Font.Italic = True
                    End If
                    If .Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleSingle Then
                        .Font.Underline = True
                    End If
                Else
                    Dim color As Integer
                    color = .Characters(i, arrConvertedstr(0).Length).Font.ColorIndex

                    If .Characters(i, arrConvertedstr(0).Length).Font.Bold = True Then
                        .Characters(i, arrConvertedstr(0).Length).Font.Bold = True
                    End If

                    If .Characters(i, arrConvertedstr(0).Length).Font.Italic = True Then
                        .Characters(i, arrConvertedstr(0).Length).Font.Italic = True
                    End If
                    If .Characters(i, arrConvertedstr(0).Length).Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleSingle Then
                        .Characters(i, arrConvertedstr(0).Length).Font.Underline = True
                    End If
                    If color > 0 Then
                        .Characters(i, arrConvertedstr(0).Length).Font.ColorIndex = color
                    End If
                End If

            End With
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Converts one late-bound chart text object, either as a whole or run by run when its font
    ''' name reads as DBNull. A Nothing argument returns at once, which lets getChartdata pass
    ''' missing labels without checking first.
    ''' </summary>
    Public Sub writeToExcel(ByVal objchart As Object)
        Try
            System.Windows.Forms.Application.DoEvents()
            If objchart Is Nothing Then Exit Sub
            If Not IsDBNull(objchart.Font.name) Then
                'for converted unicode's string to object
                'while it is not mixfont
                If IsKhmerFont(objchart.Font.Name) Then
                    System.Windows.Forms.Application.DoEvents()
                    getConvertedString(objchart.Text, objchart.Font.Name, objchart.Font.Size)
                    objchart.Text = arrConvertedstr(0)

                    If arrConvertedstr(0) <> "" Then
                        objchart.Font.Name = arrConvertedstr(1)

                        ' Slot 2 is a string and is assigned straight to the size, relying on late
                        ' binding to convert it.
                        objchart.Font.Size = arrConvertedstr(2)

                        getFormatChart(objchart, False)
                        'with chart
                    End If
                End If
            Else
                Try

                    'while it is mix font
                    'for converted unicode's string to object
                    i = 1
                    Do While i <= objchart.Characters.Count

                        If IsKhmerFont(objchart.Characters(i, 1).Font.Name) Then
                            System.Windows.Forms.Application.DoEvents()
                            ' Unlike the shape loops, SLength receives the chart object itself
                            ' rather than a TextFrame.
                            length = SLength(objchart, i)
                            getConvertedString(objchart.Characters(i, length).Text, objchart.Characters(i, length).Font.Name, objchart.Characters(i, length).Font.Size)
                            objchart.Characters(i, length).Text = arrConvertedstr(0)
                            If arrConvertedstr(0) <> "" Then
                                objchart.Characters(i, arrConvertedstr(0).Length).Font.Name = arrConvertedstr(1)
                                objchart.Characters(i, arrConvertedstr(0).Length).Font.Size = arrConvertedstr(2)
                                getFormatChart(objchart, True, i)
                            End If
                            ' Moves past the converted run exactly as the shape loops do, so a run
                            ' that converts to a different length does not get scanned again.
                            i = i + arrConvertedstr(0).Length - 1

                        End If

                        i += 1
                    Loop
                Catch
                    'continue
                End Try
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills arrConvertedstr and returns that same shared array rather than a copy, so the next
    ''' call changes what earlier callers hold. A size of 0 leaves slot 2 as "" instead of calling
    ''' GenerateSize.
    ''' </summary>
    Public Function getConvertedString(ByVal str As String, ByVal name As String, Optional ByVal size As Double = 0) As String()
        Try
            arrConvertedstr(0) = convert(str, name)
            arrConvertedstr(1) = GenerateFontName(name)
            If size <> 0 Then
                arrConvertedstr(2) = GenerateSize(name, size)
            Else
                arrConvertedstr(2) = ""
            End If
            Return arrConvertedstr
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    Public Function convert(ByVal str As String, ByVal fontName As String) As String
        Try
            strFSNonUnicode.sentence = str
            strFSNonUnicode.fontName = fontName
            ' Passes the shared input object through the form's converter and keeps the result in
            ' strFSUnicode.
            strFSUnicode = Form1.ConvertToUnicode.toUnicode(strFSNonUnicode)
            Return strFSUnicode.sentence
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Matches the first three characters of the font name against a fixed list of prefixes,
    ''' case-sensitively. A name shorter than three characters, or Nothing, makes Substring fail,
    ''' and that failure is rethrown as a new Exception carrying only its message.
    ''' </summary>
    Public Function IsKhmerFont(ByVal parFontName As String) As Boolean
        Dim strSubstring As String

        Try
            strSubstring = parFontName.Substring(0, 3)
            Select Case strSubstring
                Case "Lim", "Khe", "ABC", "FK1", "FK2", "Bha", "Shi", "APS", "VOR", "NOR"
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Module
