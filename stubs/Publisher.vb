' Stand-in for Microsoft Publisher's object model (Microsoft.Office.Interop.Publisher), with the
' members the parts call. A publication is an XML file of the stand-in's own (README, "Office
' stand-ins"): pages and master pages of shapes (text frames of runs, WordArt, groups, tables),
' each page with a header and a footer.
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Publisher

    Public Enum PbShapeType
        pbTextFrame = 17
        pbGroup = 6
        pbEmbeddedOLEObject = 7
        pbTable = 19
        pbTextEffect = 15
    End Enum

    Public Enum PbFileFormat
        pbFilePublication = 1
    End Enum

    Public Enum PbSaveOptions
        pbPromptToSave = 0
    End Enum

    <ProgId("Publisher.Application")>
    Public Class Application
        Public ReadOnly Documents As New Items(Of Document)
        Public Property ScreenUpdating As Boolean = True
        Public ReadOnly CommandBars As New CommandBars

        Public ReadOnly Property ActiveDocument() As Document
            Get
                If Documents.Count = 0 Then Throw New COMException("There is no active publication.")
                Return Documents.list.Last()
            End Get
        End Property

        Public Function Open(ByVal Filename As String, Optional ByVal [ReadOnly] As Boolean = False, Optional ByVal AddToRecentFiles As Boolean = True, Optional ByVal SaveChanges As PbSaveOptions = PbSaveOptions.pbPromptToSave) As Document
            Dim doc As New Document(Me, IO.Path.GetFullPath(Filename))
            Documents.list.Add(doc)
            Return doc
        End Function

        ''' <summary>The running Publisher, on the publication PUBLISHER_DOCUMENT names.</summary>
        Friend Shared Function Running() As Application
            Return CType(Hosts.Find("Publisher.Application", "PUBLISHER_DOCUMENT",
                Function(file As String)
                    Dim app As New ApplicationClass
                    app.Open(file)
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

    Public Class Document
        Private ReadOnly app As Application
        Private path As String
        Public ReadOnly Pages As New Items(Of Page)
        Public ReadOnly MasterPages As New MasterPages
        Private savedXml As String

        Friend Sub New(ByVal app As Application, ByVal file As String)
            Me.app = app
            path = file
            Dim root As XElement = XElement.Load(file)
            For Each p As XElement In root.Elements("page")
                Pages.list.Add(New Page(p))
            Next
            For Each p As XElement In root.Elements("masterpage")
                MasterPages.list.Add(New Page(p))
            Next
            savedXml = ToXml().ToString()
        End Sub

        Private Function ToXml() As XElement
            Return New XElement("publication", Pages.list.Select(Function(p) p.ToXml("page")), MasterPages.list.Select(Function(p) p.ToXml("masterpage")))
        End Function

        Public ReadOnly Property FullName() As String
            Get
                Return path
            End Get
        End Property

        Public ReadOnly Property Saved() As Boolean
            Get
                Return savedXml = ToXml().ToString()
            End Get
        End Property

        Public Sub Save()
            ToXml().Save(path)
            savedXml = ToXml().ToString()
        End Sub

        ''' <summary>Saves under the new name, which the open publication then stands for.</summary>
        Public Sub SaveAs(ByVal Filename As Object, Optional ByVal Format As PbFileFormat = PbFileFormat.pbFilePublication, Optional ByVal AddToRecentFiles As Boolean = True)
            path = IO.Path.GetFullPath(CStr(Filename))
            Save()
        End Sub

        Public Sub Close()
            app.Documents.list.Remove(Me)
        End Sub
    End Class

    Public Class MasterPages
        Inherits Items(Of Page)
    End Class

    Public Class Page
        Public ReadOnly Header As HeaderFooter
        Public ReadOnly Footer As HeaderFooter
        Public ReadOnly Shapes As New Items(Of Shape)

        Friend Sub New(ByVal e As XElement)
            Header = New HeaderFooter(e.Element("header"))
            Footer = New HeaderFooter(e.Element("footer"))
            For Each s As XElement In e.Elements("shape")
                Shapes.list.Add(New Shape(s))
            Next
        End Sub

        Friend Function ToXml(ByVal name As String) As XElement
            Return New XElement(name, New XElement("header", Header.TextRange.Runs()), New XElement("footer", Footer.TextRange.Runs()), Shapes.list.Select(Function(s) s.ToXml()))
        End Function
    End Class

    Public Class HeaderFooter
        Public ReadOnly TextRange As TextRange

        Friend Sub New(ByVal e As XElement)
            TextRange = TextRange.Read(e)
        End Sub
    End Class

    ''' <summary>A shape by its type attribute: textframe (the default), wordart, group, table.</summary>
    Public Class Shape
        Private ReadOnly name As String
        Public ReadOnly Type As PbShapeType
        Public ReadOnly TextFrame As TextFrame
        Public ReadOnly TextEffect As TextEffectFormat
        Public ReadOnly GroupItems As New Items(Of Shape)
        Public ReadOnly Table As Table

        Friend Sub New(ByVal e As XElement)
            name = If(e.Attribute("name")?.Value, "Shape")
            Select Case If(e.Attribute("type")?.Value, "textframe")
                Case "wordart"
                    Type = PbShapeType.pbTextEffect
                    TextEffect = New TextEffectFormat(e, "18")
                Case "group"
                    Type = PbShapeType.pbGroup
                    For Each s As XElement In e.Elements("shape")
                        GroupItems.list.Add(New Shape(s))
                    Next
                Case "table"
                    Type = PbShapeType.pbTable
                    Table = New Table(e)
                Case Else
                    Type = PbShapeType.pbTextFrame
                    TextFrame = New TextFrame With {.TextRange = TextRange.Read(e)}
            End Select
        End Sub

        Public ReadOnly Property HasTextFrame() As MsoTriState
            Get
                Return If(TextFrame Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Get
        End Property

        Public ReadOnly Property HasTable() As MsoTriState
            Get
                Return If(Table Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Get
        End Property

        Friend Function ToXml() As XElement
            Dim e As XElement = If(TextEffect Is Nothing, New XElement("shape"), TextEffect.ToXml("shape"))
            e.Add(New XAttribute("name", name))
            Select Case Type
                Case PbShapeType.pbTextEffect
                    e.Add(New XAttribute("type", "wordart"))
                Case PbShapeType.pbGroup
                    e.Add(New XAttribute("type", "group"), GroupItems.list.Select(Function(s) s.ToXml()))
                Case PbShapeType.pbTable
                    e.Add(New XAttribute("type", "table"), Table.ToXml())
                Case Else
                    e.Add(TextFrame.TextRange.Runs())
            End Select
            Return e
        End Function
    End Class

    Public Class TextFrame
        Public Property TextRange As TextRange
    End Class

    ''' <summary>A table's cells, row by row.</summary>
    Public Class Table
        Public ReadOnly Cells As New Items(Of Cell)
        Private ReadOnly width As Integer

        Friend Sub New(ByVal e As XElement)
            For Each r As XElement In e.Elements("row")
                width = r.Elements("cell").Count()
                For Each c As XElement In r.Elements("cell")
                    Cells.list.Add(New Cell With {.TextRange = TextRange.Read(c)})
                Next
            Next
        End Sub

        Friend Function ToXml() As IEnumerable(Of XElement)
            Return Enumerable.Range(0, Cells.Count() \ Math.Max(width, 1)).Select(Function(r) New XElement("row",
                Cells.list.Skip(r * width).Take(width).Select(Function(c) New XElement("cell", c.TextRange.Runs()))))
        End Function
    End Class

    Public Class Cell
        Public Property TextRange As TextRange
    End Class

    ''' <summary>Characters of a text; a paragraph ends with vbCr.</summary>
    Public Class TextRange
        Inherits Span

        Friend Sub New(ByVal story As Story, ByVal start As Integer, ByVal [end] As Integer)
            MyBase.New(story, start, [end])
        End Sub

        Friend Shared Function Read(ByVal e As XElement) As TextRange
            Dim story As New Story
            If e IsNot Nothing Then story.AppendRuns(e, Nothing)
            Return New TextRange(story, 0, story.Text.Length)
        End Function

        Friend Function Runs() As List(Of XElement)
            Return story.Runs(SpanStart, SpanEnd)
        End Function

        Public ReadOnly Property Length() As Integer
            Get
                Return SpanEnd - SpanStart
            End Get
        End Property

        Public Property Text() As String
            Get
                Return story.Part(SpanStart, SpanEnd)
            End Get
            Set(ByVal value As String)
                Dim start As Integer = SpanStart
                story.Replace(start, SpanEnd, value)
                SpanStart = start
                SpanEnd = start + If(value, "").Length
            End Set
        End Property

        Public Function Characters(ByVal Start As Integer, Optional ByVal Length As Integer = 1) As TextRange
            Dim first As Integer = SpanStart + Start - 1
            Return New TextRange(story, first, Math.Min(SpanEnd, first + Length))
        End Function

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(story, SpanStart, SpanEnd)
            End Get
        End Property
    End Class

    ''' <summary>The font of a text; a name read from mixed text is Nothing, as Publisher gives.</summary>
    Public Class Font
        Private ReadOnly story As Story
        Private ReadOnly start, [end] As Integer

        Friend Sub New(ByVal story As Story, ByVal start As Integer, ByVal [end] As Integer)
            Me.story = story
            Me.start = start
            Me.end = [end]
        End Sub

        Private ReadOnly Property current() As CharFont
            Get
                Return story.FontOf(start, [end])
            End Get
        End Property

        Public Property Name() As String
            Get
                Return current?.Name
            End Get
            Set(ByVal value As String)
                story.SetFont(start, [end], Sub(f) f.Name = value)
            End Set
        End Property

        Public Property Size() As Single
            Get
                Return If(current Is Nothing, 0, current.Size)
            End Get
            Set(ByVal value As Single)
                story.SetFont(start, [end], Sub(f) f.Size = value)
            End Set
        End Property

        Public Property SizeBi() As Single
            Get
                Return If(current Is Nothing, 0, current.SizeBi)
            End Get
            Set(ByVal value As Single)
                story.SetFont(start, [end], Sub(f) f.SizeBi = value)
            End Set
        End Property

        ''' <summary>
        ''' Bold and Italic can only be read in this stub, and text of mixed fonts gives msoFalse,
        ''' unlike Publisher, where both can be set and mixed text gives msoTriStateMixed.
        ''' </summary>
        Public ReadOnly Property Bold() As MsoTriState
            Get
                Return If(current IsNot Nothing AndAlso current.Bold, MsoTriState.msoTrue, MsoTriState.msoFalse)
            End Get
        End Property

        Public ReadOnly Property Italic() As MsoTriState
            Get
                Return If(current IsNot Nothing AndAlso current.Italic, MsoTriState.msoTrue, MsoTriState.msoFalse)
            End Get
        End Property

        Public ReadOnly Property Underline() As Integer
            Get
                Return If(current Is Nothing, 0, current.Underline)
            End Get
        End Property

        Public ReadOnly Property Color() As ColorFormat
            Get
                ' Each read builds a new ColorFormat that holds the colour at that moment, so
                ' setting its RGB recolours no text here, unlike Publisher, where setting
                ' Font.Color.RGB changes the colour of the range.
                Return New ColorFormat With {.RGB = If(current Is Nothing, 0, current.Color)}
            End Get
        End Property
    End Class

    Public Class ColorFormat
        Public Property RGB As Integer
    End Class
End Namespace
