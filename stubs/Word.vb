' Stand-in for Microsoft Word's object model (Microsoft.Office.Interop.Word), with the members the
' parts call. A document is an XML file of the stand-in's own (README, "Office stand-ins"): the
' body's paragraphs and tables of runs, with hyperlinks, footnotes, endnotes and inline shapes
' in place; the section-1 header and footer; comments; floating shapes; the selection.
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word

    Public Enum WdSelectionType
        wdSelectionIP = 1
        wdSelectionNormal = 2
        wdSelectionColumn = 4
        wdSelectionRow = 5
    End Enum

    Public Enum WdHeaderFooterIndex
        wdHeaderFooterPrimary = 1
    End Enum

    Public Enum WdViewType
        wdPrintView = 3
    End Enum

    Public Enum WdStatistic
        wdStatisticPages = 2
    End Enum

    <ProgId("Word.Application")>
    Public Class Application
        Private ReadOnly docs As New Documents(Me)
        Private ReadOnly window As New Window
        Public Property Visible As Boolean
        Public ReadOnly CommandBars As New CommandBars

        Public ReadOnly Property Documents() As Documents
            Get
                Return docs
            End Get
        End Property

        Public ReadOnly Property ActiveDocument() As Document
            Get
                If docs.Count = 0 Then Throw New COMException("This command is not available because no document is open.")
                Return docs.active
            End Get
        End Property

        Public ReadOnly Property Selection() As Selection
            Get
                Return ActiveDocument.Selection
            End Get
        End Property

        Public ReadOnly Property ActiveWindow() As Window
            Get
                Return window
            End Get
        End Property

        ''' <summary>Closes the documents without saving them.</summary>
        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing)
            ' SaveChanges, OriginalFormat and RouteDocument are ignored here, and nothing is saved
            ' or asked about, unlike Word, where SaveChanges chooses whether changed documents are
            ' saved, discarded or prompted for.
            docs.list.Clear()
        End Sub

        ''' <summary>The running Word, on the document WORD_DOCUMENT names.</summary>
        Friend Shared Function Running() As Application
            Return CType(Hosts.Find("Word.Application", "WORD_DOCUMENT",
                Function(file As String)
                    Dim app As New Application
                    app.Visible = True
                    app.Documents.Open(file)
                    Hosts.SaveAtExit(Sub()
                                         For Each d As Document In app.Documents
                                             d.Save()
                                         Next
                                     End Sub)
                    Return app
                End Function), Application)
        End Function
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Window
        Public ReadOnly View As New View
    End Class

    Public Class View
        Public Property Type As WdViewType = WdViewType.wdPrintView
    End Class

    Public Class Documents
        Inherits Items(Of Document)
        Private ReadOnly app As Application
        Friend active As Document

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        Public Function Open(ByVal FileName As Object, Optional ByVal ConfirmConversions As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Document
            Dim doc As New Document(CStr(FileName))
            list.Add(doc)
            active = doc
            Return doc
        End Function
    End Class

    Public Class Document
        Friend ReadOnly main As New Story
        Friend ReadOnly header As New Story
        Friend ReadOnly footer As New Story
        Public ReadOnly Tables As New Items(Of Table)
        Public ReadOnly Hyperlinks As New Items(Of Hyperlink)
        Public ReadOnly Footnotes As New Items(Of Footnote)
        Public ReadOnly Endnotes As New Items(Of Endnote)
        Public ReadOnly Comments As New Items(Of Comment)
        Public ReadOnly Shapes As New Items(Of Shape)
        Public ReadOnly InlineShapes As New Items(Of InlineShape)
        Friend sel As Selection
        Private path As String
        Private savedText As String

        Friend Sub New(ByVal file As String)
            path = IO.Path.GetFullPath(file)
            Dim root As XElement = XDocument.Load(path).Root
            For Each block As XElement In root.Element("body").Elements()
                If block.Name = "table" Then
                    readTable(block)
                Else
                    readParagraph(block, main, True)
                End If
            Next
            For Each p As XElement In If(root.Element("header")?.Elements("p"), Enumerable.Empty(Of XElement)())
                readParagraph(p, header, False)
            Next
            For Each p As XElement In If(root.Element("footer")?.Elements("p"), Enumerable.Empty(Of XElement)())
                readParagraph(p, footer, False)
            Next
            For Each c As XElement In root.Elements("comment")
                Dim s As New Story
                s.AppendRuns(c, Nothing)
                Comments.list.Add(New Comment(New Range(Me, s, 0, s.Text.Length)))
            Next
            For Each e As XElement In root.Elements("shape")
                Shapes.list.Add(New Shape(e))
            Next
            Dim selection As XElement = root.Element("selection")
            sel = New Selection(Me, New Range(Me, main, 0, 0))
            If selection IsNot Nothing Then
                sel.SetRange(CInt(selection.Attribute("start").Value), CInt(selection.Attribute("end").Value))
                If selection.Attribute("type") IsNot Nothing Then sel.selType = CType([Enum].Parse(GetType(WdSelectionType), selection.Attribute("type").Value), WdSelectionType)
                If selection.Attribute("columns") IsNot Nothing Then sel.columnCount = CInt(selection.Attribute("columns").Value)
            End If
            ' saved="false" stands for changes the user has not saved yet.
            If root.Attribute("saved")?.Value <> "false" Then savedText = ToXml(False).ToString()
        End Sub

        Private Sub readParagraph(ByVal p As XElement, ByVal story As Story, ByVal inBody As Boolean)
            For Each node As XNode In p.Nodes()
                Dim e As XElement = TryCast(node, XElement)
                If e Is Nothing Then
                    story.Append(CType(node, XText).Value, New CharFont)
                    Continue For
                End If
                Dim start As Integer = story.Text.Length
                Select Case e.Name.LocalName
                    Case "r"
                        story.Append(e.Value, CharFont.FromXml(e, Nothing))
                    Case "hyperlink"
                        story.AppendRuns(e, Nothing)
                        Hyperlinks.list.Add(New Hyperlink(New Range(Me, story, start, story.Text.Length)))
                    Case "footnote", "endnote"
                        story.Append(ChrW(2), New CharFont)
                        Dim s As New Story
                        s.AppendRuns(e, Nothing)
                        Dim reference As New Range(Me, story, start, start + 1)
                        If e.Name = "footnote" Then
                            Footnotes.list.Add(New Footnote(reference, New Range(Me, s, 0, s.Text.Length)))
                        Else
                            Endnotes.list.Add(New Endnote(reference, New Range(Me, s, 0, s.Text.Length)))
                        End If
                    Case "inlineshape"
                        story.Append(ChrW(1), New CharFont)
                        InlineShapes.list.Add(New InlineShape(New Range(Me, story, start, start + 1), e))
                End Select
            Next
            story.Append(vbCr, New CharFont)
        End Sub

        Private Sub readTable(ByVal t As XElement)
            Dim table As New Table
            For Each row As XElement In t.Elements("row")
                Dim cells As New List(Of Cell)
                For Each c As XElement In row.Elements("cell")
                    Dim start As Integer = main.Text.Length
                    main.AppendRuns(c, Nothing)
                    main.Append(vbCr & ChrW(7), New CharFont)
                    cells.Add(New Cell(New Range(Me, main, start, main.Text.Length, True)))
                Next
                main.Append(vbCr & ChrW(7), New CharFont)
                table.cellRows.Add(cells)
            Next
            Tables.list.Add(table)
        End Sub

        Friend Function ToXml(Optional ByVal withSelection As Boolean = True) As XElement
            Dim body As New XElement("body")
            Dim p As New XElement("p")
            Dim pos As Integer = 0
            While pos < main.Text.Length
                Dim table As Table = Tables.list.FirstOrDefault(Function(t) t.cellRows(0)(0).Range.Start = pos)
                Dim link As Hyperlink = Hyperlinks.list.FirstOrDefault(Function(h) h.Range.Start = pos AndAlso h.Range.End > pos)
                Dim c As Char = main.Text(pos)
                If table IsNot Nothing Then
                    body.Add(table.ToXml())
                    pos = table.cellRows.Last().Last().Range.End + 2
                ElseIf link IsNot Nothing Then
                    p.Add(New XElement("hyperlink", main.Runs(pos, link.Range.End)))
                    pos = link.Range.End
                ElseIf c = ChrW(2) Then
                    Dim fn As Footnote = Footnotes.list.FirstOrDefault(Function(f) f.Reference.Start = pos)
                    If fn IsNot Nothing Then
                        p.Add(New XElement("footnote", fn.Range.story.Runs(0, fn.Range.story.Text.Length)))
                    Else
                        Dim en As Endnote = Endnotes.list.First(Function(f) f.Reference.Start = pos)
                        p.Add(New XElement("endnote", en.Range.story.Runs(0, en.Range.story.Text.Length)))
                    End If
                    pos += 1
                ElseIf c = ChrW(1) Then
                    p.Add(InlineShapes.list.First(Function(s) s.anchor.Start = pos).TextEffect.ToXml("inlineshape"))
                    pos += 1
                ElseIf c = vbCr Then
                    body.Add(p)
                    p = New XElement("p")
                    pos += 1
                Else
                    Dim finish As Integer = pos
                    While finish < main.Text.Length AndAlso main.Text(finish) <> vbCr AndAlso main.Text(finish) >= " "c AndAlso
                          Not Hyperlinks.list.Any(Function(h) h.Range.Start = finish AndAlso finish > pos)
                        finish += 1
                    End While
                    p.Add(main.Runs(pos, finish))
                    pos = finish
                End If
            End While
            If p.HasElements Then body.Add(p)
            Dim root As New XElement("document", body,
                New XElement("header", storyParagraphs(header)), New XElement("footer", storyParagraphs(footer)))
            For Each c As Comment In Comments.list
                root.Add(New XElement("comment", c.Range.story.Runs(0, c.Range.story.Text.Length)))
            Next
            For Each s As Shape In Shapes.list
                root.Add(s.ToXml())
            Next
            If withSelection Then root.Add(New XElement("selection", New XAttribute("start", sel.Start), New XAttribute("end", sel.End)))
            Return root
        End Function

        Private Shared Function storyParagraphs(ByVal story As Story) As IEnumerable(Of XElement)
            Dim result As New List(Of XElement)
            Dim start As Integer = 0
            For i As Integer = 0 To story.Text.Length - 1
                If story.Text(i) = vbCr Then
                    result.Add(New XElement("p", story.Runs(start, i)))
                    start = i + 1
                End If
            Next
            Return result
        End Function

        Public ReadOnly Property Name() As String
            Get
                Return IO.Path.GetFileName(path)
            End Get
        End Property

        Public ReadOnly Property FullName() As String
            Get
                Return path
            End Get
        End Property

        ''' <summary>True while the document holds what its file holds.</summary>
        Public Property Saved() As Boolean
            Get
                Return savedText = ToXml(False).ToString()
            End Get
            Set(ByVal value As Boolean)
                If value Then savedText = ToXml(False).ToString() Else savedText = Nothing
            End Set
        End Property

        Public Sub Save()
            ToXml().Save(path)
            savedText = ToXml(False).ToString()
        End Sub

        Public Sub SaveAs(ByVal FileName As Object, Optional ByVal FileFormat As Object = Nothing)
            path = IO.Path.GetFullPath(CStr(FileName))
            Save()
        End Sub

        Public Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Range
            Return New Range(Me, main, If(Start Is Nothing, 0, CInt(Start)), If([End] Is Nothing, main.Text.Length, CInt([End])))
        End Function

        Public ReadOnly Property Paragraphs() As Items(Of Paragraph)
            Get
                Dim result As New Items(Of Paragraph)
                Dim start As Integer = 0
                For i As Integer = 0 To main.Text.Length - 1
                    If main.Text(i) = ChrW(7) OrElse main.Text(i) = vbCr AndAlso Not (i + 1 < main.Text.Length AndAlso main.Text(i + 1) = ChrW(7)) Then
                        result.list.Add(New Paragraph(New Range(Me, main, start, i + 1)))
                        start = i + 1
                    End If
                Next
                Return result
            End Get
        End Property

        Public ReadOnly Property Sections() As Items(Of Section)
            Get
                Dim result As New Items(Of Section)
                ' There is always exactly one section here, with one header and one footer, unlike
                ' Word, where a document can have several sections, each with its own headers and
                ' footers.
                result.list.Add(New Section(New Range(Me, header, 0, header.Text.Length), New Range(Me, footer, 0, footer.Text.Length)))
                Return result
            End Get
        End Property

        Public ReadOnly Property Selection() As Selection
            Get
                Return sel
            End Get
        End Property

        ''' <summary>Pages are counted as 3000 characters each.</summary>
        Public Function ComputeStatistics(ByVal Statistic As WdStatistic) As Integer
            ' The Statistic argument is ignored here, so asking for words or characters also gives
            ' this page estimate, unlike Word, which counts whichever statistic is asked for.
            Return 1 + main.Text.Length \ 3000
        End Function
    End Class

    Public Class Range
        Inherits Span
        Friend ReadOnly doc As Document
        ''' <summary>A cell's range: its text ends with the end-of-cell mark, which setting Text keeps.</summary>
        Private ReadOnly isCell As Boolean

        Friend Sub New(ByVal doc As Document, ByVal story As Story, ByVal start As Integer, ByVal [end] As Integer, Optional ByVal isCell As Boolean = False)
            MyBase.New(story, start, [end])
            Me.doc = doc
            Me.isCell = isCell
        End Sub

        Public Property Start() As Integer
            Get
                Return SpanStart
            End Get
            Set(ByVal value As Integer)
                SpanStart = value
            End Set
        End Property

        Public Property [End]() As Integer
            Get
                Return SpanEnd
            End Get
            Set(ByVal value As Integer)
                SpanEnd = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return story.Part(SpanStart, SpanEnd)
            End Get
            Set(ByVal value As String)
                Dim start As Integer = SpanStart
                If isCell Then
                    story.Replace(start, SpanEnd - 2, value)
                Else
                    story.Replace(start, SpanEnd, value)
                    SpanStart = start
                    SpanEnd = start + If(value, "").Length
                End If
            End Set
        End Property

        Public Sub SetRange(ByVal Start As Integer, ByVal [End] As Integer)
            SpanStart = Start
            SpanEnd = [End]
        End Sub

        Public Sub [Select]()
            ' Only a range of the body moves the selection here, and a range in a header, footer,
            ' note or comment is not selected at all, unlike Word, which can select text in those
            ' stories.
            If story Is doc.main Then doc.sel.SetRange(SpanStart, SpanEnd)
        End Sub

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>
        ''' The words the range touches, each with its trailing spaces; a paragraph mark, the
        ''' end-of-cell mark and other control characters are words of their own.
        ''' </summary>
        Public ReadOnly Property Words() As Items(Of Range)
            Get
                Dim result As New Items(Of Range)
                Dim text As String = story.Text.ToString()
                Dim i As Integer = 0
                While i < text.Length
                    Dim j As Integer = i + 1
                    If text(i) = vbCr AndAlso j < text.Length AndAlso text(j) = ChrW(7) Then
                        j += 1
                    ElseIf text(i) >= " "c Then
                        While j < text.Length AndAlso text(j) > " "c AndAlso text(i) <> " "c
                            j += 1
                        End While
                        While j < text.Length AndAlso text(j) = " "c
                            j += 1
                        End While
                    End If
                    If j > SpanStart AndAlso (i < SpanEnd OrElse (i = SpanStart AndAlso SpanStart = SpanEnd)) Then
                        result.list.Add(New Range(doc, story, i, j))
                    End If
                    i = j
                End While
                Return result
            End Get
        End Property

        Public ReadOnly Property Hyperlinks() As Items(Of Hyperlink)
            Get
                Dim result As New Items(Of Hyperlink)
                result.list.AddRange(doc.Hyperlinks.list.Where(Function(h) h.Range.story Is story AndAlso h.Range.Start < SpanEnd AndAlso h.Range.End > SpanStart))
                Return result
            End Get
        End Property

        Public ReadOnly Property InlineShapes() As Items(Of InlineShape)
            Get
                Dim result As New Items(Of InlineShape)
                result.list.AddRange(doc.InlineShapes.list.Where(Function(s) s.anchor.story Is story AndAlso s.anchor.Start >= SpanStart AndAlso s.anchor.Start < SpanEnd))
                Return result
            End Get
        End Property
    End Class

    ''' <summary>The font of a range: a name or size read from mixed text is "" or 9999999.</summary>
    Public Class Font
        Private ReadOnly r As Range

        Friend Sub New(ByVal r As Range)
            Me.r = r
        End Sub

        Private ReadOnly Property current() As CharFont
            Get
                Return r.story.FontOf(r.Start, r.End)
            End Get
        End Property

        Public Property Name() As String
            Get
                Return If(current Is Nothing, "", current.Name)
            End Get
            Set(ByVal value As String)
                r.story.SetFont(r.Start, r.End, Sub(f) f.Name = value)
            End Set
        End Property

        Public Property Size() As Single
            Get
                Return If(current Is Nothing, 9999999, current.Size)
            End Get
            Set(ByVal value As Single)
                r.story.SetFont(r.Start, r.End, Sub(f) f.Size = value)
            End Set
        End Property

        ''' <summary>
        ''' NameBi and SizeBi can only be set in this stub, while Word also lets them be read.
        ''' </summary>
        Public WriteOnly Property NameBi() As String
            Set(ByVal value As String)
                r.story.SetFont(r.Start, r.End, Sub(f) f.NameBi = value)
            End Set
        End Property

        Public WriteOnly Property SizeBi() As Single
            Set(ByVal value As Single)
                r.story.SetFont(r.Start, r.End, Sub(f) f.SizeBi = value)
            End Set
        End Property

        ''' <summary>
        ''' Setting NameAscii here sets the same font as Name for every character of the range; in
        ''' Word, NameAscii applies only to ASCII characters.
        ''' </summary>
        Public WriteOnly Property NameAscii() As String
            Set(ByVal value As String)
                Name = value
            End Set
        End Property
    End Class

    Public Class Selection
        Private ReadOnly doc As Document
        Private ReadOnly r As Range
        Friend selType As WdSelectionType = WdSelectionType.wdSelectionIP
        Friend columnCount As Integer = 1

        Friend Sub New(ByVal doc As Document, ByVal r As Range)
            Me.doc = doc
            Me.r = r
        End Sub

        Public Sub SetRange(ByVal Start As Integer, ByVal [End] As Integer)
            r.SetRange(Start, [End])
            selType = If(Start = [End], WdSelectionType.wdSelectionIP, WdSelectionType.wdSelectionNormal)
        End Sub

        Public ReadOnly Property Type() As WdSelectionType
            Get
                Return selType
            End Get
        End Property

        Public ReadOnly Property Start() As Integer
            Get
                Return r.Start
            End Get
        End Property

        Public ReadOnly Property [End]() As Integer
            Get
                Return r.End
            End Get
        End Property

        Public ReadOnly Property Range() As Range
            Get
                Return New Range(doc, doc.main, r.Start, r.End)
            End Get
        End Property

        Public Property Text() As String
            Get
                Return r.Text
            End Get
            Set(ByVal value As String)
                r.Text = value
            End Set
        End Property

        Public ReadOnly Property Tables() As Items(Of Table)
            Get
                Dim result As New Items(Of Table)
                result.list.AddRange(doc.Tables.list.Where(Function(t) t.cellRows(0)(0).Range.Start < Math.Max(r.End, r.Start + 1) AndAlso t.cellRows.Last().Last().Range.End > r.Start))
                Return result
            End Get
        End Property

        Public ReadOnly Property Columns() As Items(Of Object)
            Get
                Dim result As New Items(Of Object)
                ' Columns holds the plain numbers 1 to columnCount here, not Column objects as in
                ' Word, so only its count matches Word.
                For i As Integer = 1 To columnCount
                    result.list.Add(i)
                Next
                Return result
            End Get
        End Property
    End Class

    Public Class Paragraph
        Public ReadOnly Range As Range

        Friend Sub New(ByVal r As Range)
            Range = r
        End Sub
    End Class

    Public Class Table
        Inherits Grid(Of Cell)

        Friend Function ToXml() As XElement
            Return New XElement("table", cellRows.Select(Function(cells) New XElement("row",
                cells.Select(Function(c) New XElement("cell", c.Range.story.Runs(c.Range.Start, c.Range.End - 2))))))
        End Function
    End Class

    Public Class Cell
        Public ReadOnly Range As Range

        Friend Sub New(ByVal r As Range)
            Range = r
        End Sub
    End Class

    Public Class Hyperlink
        Public ReadOnly Range As Range
        ''' <summary>
        ''' Type is fixed at msoHyperlinkRange and Shape is never set in this stub, unlike Word,
        ''' where a hyperlink on a shape has a shape type and gives that shape.
        ''' </summary>
        Public ReadOnly Type As MsoHyperlinkType = MsoHyperlinkType.msoHyperlinkRange
        Public ReadOnly Shape As Shape

        Friend Sub New(ByVal r As Range)
            Range = r
        End Sub

        Public Property TextToDisplay() As String
            Get
                Return Range.Text
            End Get
            Set(ByVal value As String)
                Range.Text = value
            End Set
        End Property
    End Class

    Public Class Footnote
        Public ReadOnly Reference As Range
        Public ReadOnly Range As Range

        Friend Sub New(ByVal reference As Range, ByVal r As Range)
            Me.Reference = reference
            Range = r
        End Sub
    End Class

    Public Class Endnote
        Inherits Footnote

        Friend Sub New(ByVal reference As Range, ByVal r As Range)
            MyBase.New(reference, r)
        End Sub
    End Class

    Public Class Comment
        Public ReadOnly Range As Range

        Friend Sub New(ByVal r As Range)
            Range = r
        End Sub
    End Class

    Public Class Section
        Public ReadOnly Headers As New Items(Of HeaderFooter)
        Public ReadOnly Footers As New Items(Of HeaderFooter)

        Friend Sub New(ByVal header As Range, ByVal footer As Range)
            Headers.list.Add(New HeaderFooter(header))
            Footers.list.Add(New HeaderFooter(footer))
        End Sub
    End Class

    Public Class HeaderFooter
        Public ReadOnly Range As Range

        Friend Sub New(ByVal r As Range)
            Range = r
        End Sub
    End Class

    ''' <summary>
    ''' A floating shape, and an inline shape standing in the text; both a Shape and an InlineShape
    ''' are handed on where Word's interfaces allow it.
    ''' </summary>
    Public Class Shape
        Inherits InlineShape
        Public ReadOnly Name As String

        Friend Sub New(ByVal e As XElement)
            MyBase.New(Nothing, e)
            Name = If(e.Attribute("name")?.Value, "")
            Type = CType(CInt(If(e.Attribute("type")?.Value, "15")), MsoShapeType)
        End Sub

        Friend Function ToXml() As XElement
            Dim e As XElement = TextEffect.ToXml("shape")
            e.Add(New XAttribute("name", Name), New XAttribute("type", CInt(Type)))
            Return e
        End Function
    End Class

    Public Class InlineShape
        Friend ReadOnly anchor As Range
        Public ReadOnly TextEffect As TextEffectFormat
        Public Property Type As MsoShapeType = MsoShapeType.msoTextEffect

        Friend Sub New(ByVal anchor As Range, ByVal e As XElement)
            Me.anchor = anchor
            TextEffect = New TextEffectFormat(e, "12")
        End Sub
    End Class
End Namespace
