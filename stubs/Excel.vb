' Stand-in for Microsoft Excel's object model (Microsoft.Office.Interop.Excel), with the members the
' parts call. A workbook is an XML file of the stand-in's own (README, "Office stand-ins"): sheets
' of cells holding runs, named shapes with their text, charts with their titles, axis titles and
' data labels, and the selection.
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFindLookIn
        xlFormulas = -4123
        xlValues = -4163
    End Enum

    Public Enum XlSearchDirection
        xlNext = 1
    End Enum

    Public Enum XlLookAt
        xlWhole = 1
    End Enum

    Public Enum XlSearchOrder
        xlByColumns = 2
    End Enum

    Public Enum XlUnderlineStyle
        xlUnderlineStyleNone = -4142
        xlUnderlineStyleSingle = 2
    End Enum

    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
    End Enum

    ''' <summary>A1 addresses.</summary>
    Friend Module Addresses
        Function toRowCol(ByVal a1 As String) As Tuple(Of Integer, Integer)
            Dim col As Integer = 0, i As Integer = 0
            While i < a1.Length AndAlso Char.IsLetter(a1(i))
                col = col * 26 + AscW(a1(i)) - 64
                i += 1
            End While
            Return Tuple.Create(If(i < a1.Length, CInt(a1.Substring(i)), 0), col)
        End Function

        Function toAddress(ByVal row As Integer, ByVal col As Integer, ByVal absolute As Boolean) As String
            Dim letters As String = ""
            While col > 0
                letters = ChrW(65 + (col - 1) Mod 26) & letters
                col = (col - 1) \ 26
            End While
            Return If(absolute, "$" & letters & "$" & row, letters & row)
        End Function
    End Module

    <ProgId("Excel.Application")>
    Public Class Application
        Friend book As Workbook
        Public Property Visible As Boolean
        Public ReadOnly CommandBars As New CommandBars

        Public ReadOnly Property ActiveWorkbook() As Workbook
            Get
                Return book
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                ' Cell2 is ignored here, so only Cell1's address counts. In Excel, Range(Cell1,
                ' Cell2) gives the block spanning both.
                Return book.ActiveSheet.Range(Cell1)
            End Get
        End Property

        Public ReadOnly Property Selection() As Object
            Get
                Return book.ActiveSheet.Range(book.selection)
            End Get
        End Property

        ''' <summary>The running Excel, on the workbook EXCEL_WORKBOOK names.</summary>
        Friend Shared Function Running() As Application
            Return CType(Hosts.Find("Excel.Application", "EXCEL_WORKBOOK",
                Function(file As String)
                    Dim app As New Application
                    app.book = New Workbook(app, file)
                    Hosts.SaveAtExit(AddressOf app.book.Save)
                    Return app
                End Function), Application)
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly app As Application
        Private path As String
        Friend ReadOnly sheets As New List(Of Worksheet)
        Friend selection As String = "$A$1"

        Friend Sub New(ByVal app As Application, ByVal file As String)
            Me.app = app
            path = file
            Dim root As XElement = XElement.Load(file)
            For Each s As XElement In root.Elements("sheet")
                sheets.Add(New Worksheet(app, s))
            Next
            If root.Element("selection") IsNot Nothing Then selection = root.Element("selection").Attribute("address").Value
        End Sub

        Public ReadOnly Property ActiveSheet() As Worksheet
            Get
                ' This stub always gives the first sheet. Excel gives whichever sheet is active.
                Return sheets(0)
            End Get
        End Property

        ''' <summary>Worksheets.Count, and Worksheets(i) typed Object as in Excel.</summary>
        Public ReadOnly Property Worksheets(Optional ByVal Index As Object = Nothing) As Object
            Get
                ' Without an index this gives only an object with Count, which cannot be
                ' enumerated. Excel returns the Sheets collection.
                If Index Is Nothing Then Return New Counted(sheets.Count)
                Return sheets(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property FullName() As String
            Get
                Return path
            End Get
        End Property

        Public Sub Save()
            Dim root As New XElement("workbook", sheets.Select(Function(s) s.ToXml()))
            root.Add(New XElement("selection", New XAttribute("address", selection)))
            root.Save(path)
        End Sub
    End Class

    ''' <summary>What a collection's Count reads when the code only counts.</summary>
    Public Class Counted
        Public ReadOnly Count As Integer

        Friend Sub New(ByVal count As Integer)
            Me.Count = count
        End Sub
    End Class

    Public Class Worksheet
        Public ReadOnly Application As Application
        Public ReadOnly Name As String
        Friend ReadOnly cellTexts As New Dictionary(Of String, Story)
        Friend ReadOnly shapeList As New List(Of Shape)
        Friend ReadOnly charts As New List(Of ChartObject)

        Friend Sub New(ByVal app As Application, ByVal e As XElement)
            Application = app
            Name = e.Attribute("name").Value
            For Each c As XElement In e.Elements("cell")
                Dim s As New Story
                s.AppendRuns(c, Nothing)
                cellTexts(c.Attribute("address").Value.ToUpperInvariant()) = s
            Next
            For Each s As XElement In e.Elements("shape")
                shapeList.Add(New Shape(s))
            Next
            For Each c As XElement In e.Elements("chart")
                charts.Add(New ChartObject(c))
            Next
        End Sub

        Friend Function ToXml() As XElement
            Dim e As New XElement("sheet", New XAttribute("name", Name))
            For Each c In cellTexts.Where(Function(p) p.Value.Text.Length > 0).OrderBy(Function(p) toRowCol(p.Key).Item1).ThenBy(Function(p) toRowCol(p.Key).Item2)
                e.Add(New XElement("cell", New XAttribute("address", c.Key), c.Value.Runs(0, c.Value.Text.Length)))
            Next
            e.Add(shapeList.Select(Function(s) s.ToXml()), charts.Select(Function(c) c.ToXml()))
            Return e
        End Function

        Friend Function cellStory(ByVal row As Integer, ByVal col As Integer) As Story
            Dim key As String = toAddress(row, col, False)
            If Not cellTexts.ContainsKey(key) Then cellTexts(key) = New Story
            Return cellTexts(key)
        End Function

        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                ' Cell2 is ignored here as well, unlike Excel.
                Return New Range(Me, CStr(Cell1))
            End Get
        End Property

        Public ReadOnly Property Cells() As Range
            Get
                Return New Range(Me, 1, 1, 65536, 256)
            End Get
        End Property

        Public ReadOnly Property UsedRange() As Range
            Get
                Dim used = cellTexts.Where(Function(p) p.Value.Text.Length > 0).Select(Function(p) toRowCol(p.Key)).ToList()
                If used.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, used.Min(Function(p) p.Item1), used.Min(Function(p) p.Item2), used.Max(Function(p) p.Item1), used.Max(Function(p) p.Item2))
            End Get
        End Property

        Public ReadOnly Property Shapes() As List(Of Shape)
            Get
                Return shapeList
            End Get
        End Property

        Public Function ChartObjects(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return New Counted(charts.Count)
            Return charts(CInt(Index) - 1)
        End Function

        ''' <summary>
        ''' The body is empty: nothing is unprotected and no password is checked. Excel removes the
        ''' sheet's protection and fails on a wrong password.
        ''' </summary>
        Public Sub Unprotect(Optional ByVal Password As Object = Nothing)
        End Sub
    End Class

    ''' <summary>A block of cells, rows first-to-last and columns left-to-right.</summary>
    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly top, left, bottom, right As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            Me.sheet = sheet
            Me.top = top
            Me.left = left
            Me.bottom = bottom
            Me.right = right
        End Sub

        ''' <summary>An A1 address: "B2", "$B$2:$D$9" or whole columns "$A:$C".</summary>
        Friend Sub New(ByVal sheet As Worksheet, ByVal address As String)
            Me.sheet = sheet
            Dim parts() As String = address.Replace("$", "").ToUpperInvariant().Split(":"c)
            Dim first = toRowCol(parts(0)), last = toRowCol(parts(parts.Length - 1))
            top = If(first.Item1 = 0, 1, first.Item1)
            left = first.Item2
            bottom = If(last.Item1 = 0, 65536, last.Item1)
            right = last.Item2
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return (bottom - top + 1) * (right - left + 1)
            End Get
        End Property

        Public ReadOnly Property Rows() As Counted
            Get
                Return New Counted(bottom - top + 1)
            End Get
        End Property

        Public ReadOnly Property Columns() As Counted
            Get
                Return New Counted(right - left + 1)
            End Get
        End Property

        Public ReadOnly Property Cells() As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The n-th cell, counting left to right, then down.</summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                Dim width As Integer = right - left + 1
                Dim row As Integer, col As Integer
                If ColumnIndex Is Nothing Then
                    row = top + (CInt(RowIndex) - 1) \ width
                    col = left + (CInt(RowIndex) - 1) Mod width
                Else
                    row = top + CInt(RowIndex) - 1
                    col = left + CInt(ColumnIndex) - 1
                End If
                Return New Range(sheet, row, col, row, col)
            End Get
        End Property

        Public ReadOnly Property Areas() As Range
            Get
                ' Returns the range itself. Excel returns an Areas collection of the range's
                ' blocks.
                Return Me
            End Get
        End Property

        Public ReadOnly Property Application() As Application
            Get
                Return sheet.Application
            End Get
        End Property

        Public Function Address(Optional ByVal RowAbsolute As Object = Nothing, Optional ByVal ColumnAbsolute As Object = Nothing) As String
            ' RowAbsolute and ColumnAbsolute are ignored. Whole-column blocks give "$A:$C" and
            ' every other block is always absolute, whereas Excel honours both arguments.
            If top = 1 AndAlso bottom = 65536 AndAlso right < 256 Then
                Return "$" & toAddress(1, left, False).TrimEnd("1"c) & ":$" & toAddress(1, right, False).TrimEnd("1"c)
            End If
            Dim first As String = toAddress(top, left, True)
            If Count = 1 Then Return first
            Return first & ":" & toAddress(bottom, right, True)
        End Function

        Private ReadOnly Property story() As Story
            Get
                Return sheet.cellStory(top, left)
            End Get
        End Property

        ''' <summary>The displayed text of the first cell; "" when it is empty.</summary>
        Public ReadOnly Property Text() As Object
            Get
                Return story.Text.ToString()
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes only the first cell, and always as text. Excel gives a two-dimensional
        ''' array for a block and keeps numbers as numbers.
        ''' </summary>
        Public Property Value() As Object
            Get
                Return story.Text.ToString()
            End Get
            Set(ByVal v As Object)
                story.Replace(0, story.Text.Length, CStr(v))
            End Set
        End Property

        Public ReadOnly Property HasFormula() As Boolean
            Get
                ' A fixed False, since this stub has no formulas. Excel reports True for a cell
                ' holding a formula.
                Return False
            End Get
        End Property

        Public Sub ClearContents()
            ' Clearing stops at row 1000 here, unlike Excel, which clears every row of the range.
            For r As Integer = top To Math.Min(bottom, 1000)
                For c As Integer = left To right
                    Dim s As Story = sheet.cellStory(r, c)
                    s.Replace(0, s.Text.Length, "")
                Next
            Next
        End Sub

        ''' <summary>The cells that hold text, in the order Find and FindNext visit them.</summary>
        Private Function filled(ByVal byColumns As Boolean) As List(Of Range)
            Dim found = sheet.cellTexts.Where(Function(p) p.Value.Text.Length > 0).Select(Function(p) toRowCol(p.Key)).
                Where(Function(p) p.Item1 >= top AndAlso p.Item1 <= bottom AndAlso p.Item2 >= left AndAlso p.Item2 <= right)
            found = If(byColumns, found.OrderBy(Function(p) p.Item2).ThenBy(Function(p) p.Item1), found.OrderBy(Function(p) p.Item1).ThenBy(Function(p) p.Item2))
            Return found.Select(Function(p) New Range(sheet, p.Item1, p.Item2, p.Item1, p.Item2)).ToList()
        End Function

        Private searchByColumns As Boolean

        ''' <summary>Finds the first cell that holds text ("*" is the only pattern the parts use).</summary>
        Public Function Find(ByVal What As Object, Optional ByVal After As Object = Nothing, Optional ByVal LookIn As Object = Nothing, Optional ByVal LookAt As Object = Nothing,
                             Optional ByVal SearchOrder As Object = Nothing, Optional ByVal SearchDirection As XlSearchDirection = XlSearchDirection.xlNext, Optional ByVal MatchCase As Object = Nothing,
                             Optional ByVal MatchByte As Object = Nothing, Optional ByVal SearchFormat As Object = Nothing) As Range
            ' What, After, LookIn, LookAt and MatchCase are ignored, and the first filled cell in
            ' search order is returned. Excel matches What and starts searching after the After
            ' cell.
            searchByColumns = SearchOrder IsNot Nothing AndAlso CInt(SearchOrder) = XlSearchOrder.xlByColumns
            Return filled(searchByColumns).FirstOrDefault()
        End Function

        ''' <summary>The next cell after After that holds text, wrapping back to the first.</summary>
        Public Function FindNext(Optional ByVal After As Object = Nothing) As Range
            Dim cells As List(Of Range) = filled(searchByColumns)
            If cells.Count = 0 Then Return Nothing
            ' After must be given here, or the cast and Address call fail. Excel's FindNext
            ' without After continues from the previous find.
            Dim at As Integer = cells.FindIndex(Function(c) c.Address() = CType(After, Range).Address())
            Return cells((at + 1) Mod cells.Count)
        End Function

        Public ReadOnly Property Characters(Optional ByVal Start As Object = Nothing, Optional ByVal Length As Object = Nothing) As Characters
            Get
                Return New Characters(story, Start, Length)
            End Get
        End Property

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(story, 0, story.Text.Length)
            End Get
        End Property
    End Class

    ''' <summary>Characters start..start+length-1 (1-based) of a text; all of it without arguments.</summary>
    Public Class Characters
        Private ReadOnly story As Story
        Private ReadOnly start As Integer
        Private ReadOnly length As Integer

        Friend Sub New(ByVal story As Story, ByVal start As Object, ByVal length As Object)
            Me.story = story
            Me.start = If(start Is Nothing, 0, CInt(start) - 1)
            Me.length = If(length Is Nothing, story.Text.Length - Me.start, Math.Min(CInt(length), story.Text.Length - Me.start))
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return length
            End Get
        End Property

        Public Property Text() As String
            Get
                Return story.Part(start, start + length)
            End Get
            Set(ByVal value As String)
                story.Replace(start, start + length, value)
            End Set
        End Property

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(story, start, start + length)
            End Get
        End Property
    End Class

    ''' <summary>The font of a text; Name and Size read DBNull when the text mixes fonts.</summary>
    Public Class Font
        Private ReadOnly story As Story
        Private ReadOnly start, [end] As Integer

        Friend Sub New(ByVal story As Story, ByVal start As Integer, ByVal [end] As Integer)
            Me.story = story
            Me.start = start
            Me.end = [end]
        End Sub

        Private Function read(ByVal part As Func(Of CharFont, Object)) As Object
            Dim f As CharFont = story.FontOf(start, [end])
            Return If(f Is Nothing, CObj(DBNull.Value), part(f))
        End Function

        Public Property Name() As Object
            Get
                Return read(Function(f) f.Name)
            End Get
            Set(ByVal value As Object)
                story.SetFont(start, [end], Sub(f) f.Name = CStr(value))
            End Set
        End Property

        Public Property Size() As Object
            Get
                Return read(Function(f) f.Size)
            End Get
            Set(ByVal value As Object)
                story.SetFont(start, [end], Sub(f) f.Size = CSng(value))
            End Set
        End Property

        Public Property Bold() As Object
            Get
                Return read(Function(f) f.Bold)
            End Get
            Set(ByVal value As Object)
                story.SetFont(start, [end], Sub(f) f.Bold = CBool(value))
            End Set
        End Property

        Public Property Italic() As Object
            Get
                Return read(Function(f) f.Italic)
            End Get
            Set(ByVal value As Object)
                story.SetFont(start, [end], Sub(f) f.Italic = CBool(value))
            End Set
        End Property

        Public Property Underline() As Object
            Get
                Return read(Function(f) If(f.Underline = 0, XlUnderlineStyle.xlUnderlineStyleNone, f.Underline))
            End Get
            Set(ByVal value As Object)
                story.SetFont(start, [end], Sub(f) f.Underline = CInt(value))
            End Set
        End Property

        Public Property Color() As Object
            Get
                Return read(Function(f) f.Color)
            End Get
            Set(ByVal value As Object)
                story.SetFont(start, [end], Sub(f) f.Color = CInt(value))
            End Set
        End Property

        Public Property ColorIndex() As Object
            Get
                ' ColorIndex reads and writes the same stored value as Color. In Excel, ColorIndex
                ' is a palette index kept apart from the RGB Color.
                Return read(Function(f) f.Color)
            End Get
            Set(ByVal value As Object)
                story.SetFont(start, [end], Sub(f) f.Color = CInt(value))
            End Set
        End Property
    End Class

    ''' <summary>A text with its own runs: a shape's text frame, a chart title, an axis title, a data label.</summary>
    Public Class TextFrame
        Friend ReadOnly story As New Story

        Friend Sub New(ByVal e As XElement)
            If e IsNot Nothing Then story.AppendRuns(e, Nothing)
        End Sub

        Public Function Characters(Optional ByVal Start As Object = Nothing, Optional ByVal Length As Object = Nothing) As Characters
            Return New Characters(story, Start, Length)
        End Function

        Public Property Text() As String
            Get
                Return story.Text.ToString()
            End Get
            Set(ByVal value As String)
                story.Replace(0, story.Text.Length, value)
            End Set
        End Property

        Public Property Caption() As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(story, 0, story.Text.Length)
            End Get
        End Property

        Friend Function ToXml(ByVal name As String) As XElement
            Return New XElement(name, story.Runs(0, story.Text.Length))
        End Function
    End Class

    Public Class ChartTitle
        Inherits TextFrame

        Friend Sub New(ByVal e As XElement)
            MyBase.New(e)
        End Sub
    End Class

    ''' <summary>A named shape: a text box's text frame, or WordArt text in one font.</summary>
    Public Class Shape
        Public ReadOnly Name As String
        Public ReadOnly TextFrame As TextFrame
        Public ReadOnly TextEffect As TextEffectFormat

        Friend Sub New(ByVal e As XElement)
            Name = e.Attribute("name").Value
            TextFrame = New TextFrame(e)
            TextEffect = New TextEffectFormat(e, "12")
        End Sub

        Friend Function ToXml() As XElement
            Dim e As XElement
            If Name.StartsWith("WordArt") Then
                e = TextEffect.ToXml("shape")
            Else
                e = TextFrame.ToXml("shape")
            End If
            e.Add(New XAttribute("name", Name))
            Return e
        End Function
    End Class

    Public Class ChartObject
        Public ReadOnly Chart As Chart

        Friend Sub New(ByVal e As XElement)
            Chart = New Chart(e)
        End Sub

        Friend Function ToXml() As XElement
            Return Chart.ToXml()
        End Function
    End Class

    Public Class Chart
        Private ReadOnly name As String
        Public ReadOnly ChartTitle As ChartTitle
        Private ReadOnly axisTitles As New Dictionary(Of Integer, Axis)
        Private ReadOnly series As New List(Of Series)
        Public ReadOnly Shapes As New List(Of Shape)

        Friend Sub New(ByVal e As XElement)
            name = If(e.Attribute("name")?.Value, "Chart 1")
            If e.Element("title") IsNot Nothing Then ChartTitle = New ChartTitle(e.Element("title"))
            For Each a As XElement In e.Elements("axis")
                axisTitles(CInt(a.Attribute("type").Value)) = New Axis(New TextFrame(a))
            Next
            For Each s As XElement In e.Elements("series")
                series.Add(New Series(s))
            Next
            For Each s As XElement In e.Elements("shape")
                Shapes.Add(New Shape(s))
            Next
        End Sub

        Public ReadOnly Property HasTitle() As Boolean
            Get
                Return ChartTitle IsNot Nothing
            End Get
        End Property

        Public Function Axes(ByVal Type As Object, Optional ByVal AxisGroup As Object = Nothing) As Axis
            Return axisTitles(CInt(Type))
        End Function

        Public Function SeriesCollection(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return New Counted(series.Count)
            Return series(CInt(Index) - 1)
        End Function

        Friend Function ToXml() As XElement
            Dim e As New XElement("chart", New XAttribute("name", name))
            If HasTitle Then e.Add(ChartTitle.ToXml("title"))
            For Each a In axisTitles
                Dim x As XElement = a.Value.AxisTitle.ToXml("axis")
                x.Add(New XAttribute("type", a.Key))
                e.Add(x)
            Next
            e.Add(series.Select(Function(s) New XElement("series", s.labels.Select(Function(l) l.ToXml("point")))), Shapes.Select(Function(s) s.ToXml()))
            Return e
        End Function
    End Class

    Public Class Axis
        Public ReadOnly AxisTitle As TextFrame

        Friend Sub New(ByVal title As TextFrame)
            AxisTitle = title
        End Sub
    End Class

    Public Class Series
        Friend ReadOnly labels As New List(Of TextFrame)

        Friend Sub New(ByVal e As XElement)
            For Each p As XElement In e.Elements("point")
                labels.Add(New TextFrame(p))
            Next
        End Sub

        Public Function Points(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return New Counted(labels.Count)
            Return New Point(labels(CInt(Index) - 1))
        End Function
    End Class

    Public Class Point
        Public ReadOnly DataLabel As TextFrame

        Friend Sub New(ByVal label As TextFrame)
            DataLabel = label
        End Sub
    End Class
End Namespace
