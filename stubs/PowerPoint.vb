' Stand-in for Microsoft PowerPoint's object model (Microsoft.Office.Interop.PowerPoint), with the
' members the parts call. Like PowerPoint, it is one program: every Application, however it is
' made (New, CreateObject, GetObject), shares the open presentations, the first of which is the
' file POWERPOINT_PRESENTATION names. A presentation is an XML file of the stand-in's own (README,
' "Office stand-ins"): slides of named shapes holding runs, tables, groups, WordArt and diagrams.
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpWindowState
        ppWindowNormal = 1
        ppWindowMinimized = 2
        ppWindowMaximized = 3
    End Enum

    Public Enum PpSaveAsFileType
        ppSaveAsDefault = 11
    End Enum

    <ProgId("PowerPoint.Application")>
    Public Class Application
        Private Shared ReadOnly open As New Presentations
        Private Shared started As Boolean

        Public Property WindowState As PpWindowState = PpWindowState.ppWindowNormal
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public ReadOnly CommandBars As New CommandBars

        Public Sub New()
            If Not started Then
                started = True
                Dim file As String = Environment.GetEnvironmentVariable("POWERPOINT_PRESENTATION")
                If Not String.IsNullOrEmpty(file) Then
                    open.list.Add(New Presentation(IO.Path.GetFullPath(file)))
                    Hosts.SaveAtExit(Sub()
                                         For Each p As Presentation In open
                                             p.Save()
                                         Next
                                     End Sub)
                End If
            End If
        End Sub

        ''' <summary>The running PowerPoint, when POWERPOINT_PRESENTATION names a presentation.</summary>
        Friend Shared Function Running() As Application
            Dim app As New Application
            Return If(open.Count > 0, app, Nothing)
        End Function

        ''' <summary>Forgets the open presentations (a test that starts PowerPoint again).</summary>
        Public Shared Sub Reset()
            open.list.Clear()
            started = False
        End Sub

        Public ReadOnly Property ActivePresentation() As Presentation
            Get
                If open.Count = 0 Then Throw New COMException("PowerPoint could not find an active presentation.")
                ' The presentation opened last is taken as active, whereas PowerPoint uses the one
                ' shown in the active window.
                Return open(open.Count)
            End Get
        End Property

        Public ReadOnly Property Presentations() As Presentations
            Get
                Return open
            End Get
        End Property
    End Class

    Public Class Presentations
        Inherits Items(Of Presentation)

        ''' <summary>
        ''' ReadOnly, Untitled and WithWindow are ignored, so a presentation opened read-only or
        ''' without a window behaves here like any other.
        ''' </summary>
        Public Function Open(ByVal FileName As String, Optional ByVal [ReadOnly] As MsoTriState = MsoTriState.msoFalse, Optional ByVal Untitled As MsoTriState = MsoTriState.msoFalse, Optional ByVal WithWindow As MsoTriState = MsoTriState.msoTrue) As Presentation
            Dim p As New Presentation(IO.Path.GetFullPath(FileName))
            list.Add(p)
            p.closing = Sub() list.Remove(p)
            Return p
        End Function
    End Class

    Public Class Presentation
        Private ReadOnly path As String
        Private ReadOnly slideList As New Items(Of Slide)

        Public ReadOnly Property Slides() As Items(Of Slide)
            Get
                Return slideList
            End Get
        End Property
        Friend closing As Action
        Private savedXml As String

        Friend Sub New(ByVal file As String)
            path = file
            For Each s As XElement In XElement.Load(file).Elements("slide")
                Dim slide As New Slide
                For Each e As XElement In s.Elements("shape")
                    slide.shapeList.list.Add(New Shape(e))
                Next
                slideList.list.Add(slide)
            Next
            savedXml = ToXml().ToString()
        End Sub

        Private Function ToXml() As XElement
            Return New XElement("presentation", slideList.list.Select(Function(s) New XElement("slide", s.shapeList.list.Select(Function(sh) sh.ToXml()))))
        End Function

        Public ReadOnly Property FullName() As String
            Get
                Return path
            End Get
        End Property

        Public ReadOnly Property Saved() As MsoTriState
            Get
                ' Saved is worked out by comparing the current XML with the last saved XML, and it
                ' cannot be set, unlike PowerPoint's Saved, which a caller may set.
                Return If(savedXml = ToXml().ToString(), MsoTriState.msoTrue, MsoTriState.msoFalse)
            End Get
        End Property

        Public Sub Save()
            ToXml().Save(path)
            savedXml = ToXml().ToString()
        End Sub

        Public Sub SaveCopyAs(ByVal FileName As String, Optional ByVal FileFormat As PpSaveAsFileType = PpSaveAsFileType.ppSaveAsDefault)
            ToXml().Save(IO.Path.GetFullPath(FileName))
        End Sub

        ''' <summary>
        ''' Only presentations added through Presentations.Open get a closing action. For the one
        ''' loaded at startup, Close does nothing here, whereas PowerPoint closes any presentation.
        ''' </summary>
        Public Sub Close()
            If closing IsNot Nothing Then closing()
        End Sub
    End Class

    Public Class Slide
        Friend ReadOnly shapeList As New Items(Of Shape)

        Public ReadOnly Property Shapes() As Items(Of Shape)
            Get
                Return shapeList
            End Get
        End Property

        ''' <summary>
        ''' Empty body: selecting a slide does nothing here, whereas PowerPoint selects it in the
        ''' active window.
        ''' </summary>
        Public Sub [Select]()
        End Sub
    End Class

    ''' <summary>
    ''' A shape, by its PowerPoint name: "WordArt …" holds WordArt text, "Group …" group items
    ''' (or, holding rows, a table), "Table …" a table, "Diagram …" diagram nodes; any other holds
    ''' a text frame.
    ''' </summary>
    Public Class Shape
        ''' <summary>
        ''' Name is read-only here, whereas in PowerPoint a shape's Name can be set.
        ''' </summary>
        Public ReadOnly Name As String
        Public ReadOnly TextFrame As TextFrame
        Public ReadOnly TextEffect As TextEffectFormat
        Public ReadOnly GroupItems As New Items(Of Shape)
        Public ReadOnly Table As Table
        Public ReadOnly Diagram As Diagram

        Friend Sub New(ByVal e As XElement)
            Name = e.Attribute("name").Value
            ' The kind of shape is chosen from the prefix of its name, not from its content as in
            ' PowerPoint.
            If Name.StartsWith("WordArt") Then
                TextEffect = New TextEffectFormat(e, "18")
            ElseIf Name.StartsWith("Table") OrElse (Name.StartsWith("Group") AndAlso e.Elements("row").Any()) Then
                Table = New Table(e)
            ElseIf Name.StartsWith("Group") Then
                For Each child As XElement In e.Elements("shape")
                    GroupItems.list.Add(New Shape(child))
                Next
            ElseIf Name.StartsWith("Diagram") Then
                Diagram = New Diagram(e)
            Else
                TextFrame = New TextFrame(e)
            End If
        End Sub

        Friend Sub New(ByVal name As String, ByVal text As XElement)
            Me.Name = name
            TextFrame = New TextFrame(text)
        End Sub

        Public ReadOnly Property Type() As MsoShapeType
            Get
                If TextEffect IsNot Nothing Then Return MsoShapeType.msoTextEffect
                If Table IsNot Nothing Then Return MsoShapeType.msoTable
                If Diagram IsNot Nothing Then Return MsoShapeType.msoDiagram
                If TextFrame Is Nothing Then Return MsoShapeType.msoGroup
                Return MsoShapeType.msoTextBox
            End Get
        End Property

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

        ''' <summary>
        ''' Empty body: selecting a shape does nothing here, whereas PowerPoint selects it in the
        ''' window.
        ''' </summary>
        Public Sub [Select]()
        End Sub

        Friend Function ToXml() As XElement
            Dim e As XElement
            If TextEffect IsNot Nothing Then
                e = TextEffect.ToXml("shape")
            ElseIf Table IsNot Nothing Then
                e = Table.ToXml()
            ElseIf Diagram IsNot Nothing Then
                e = New XElement("shape", Diagram.Nodes.list.Select(Function(n) New XElement("node", n.TextShape.TextFrame.TextRange.Runs())))
            ElseIf TextFrame IsNot Nothing Then
                e = New XElement("shape", TextFrame.TextRange.Runs())
            Else
                e = New XElement("shape", GroupItems.list.Select(Function(s) s.ToXml()))
            End If
            e.Add(New XAttribute("name", Name))
            Return e
        End Function
    End Class

    Public Class TextFrame
        Public ReadOnly TextRange As TextRange

        Friend Sub New(ByVal e As XElement)
            Dim story As New Story
            story.AppendRuns(e, Nothing)
            TextRange = New TextRange(story, 0, story.Text.Length)
        End Sub
    End Class

    ''' <summary>
    ''' Characters of a text frame. Sentences end after ".", "!", "?", KHAN or a paragraph mark,
    ''' with the spaces that follow.
    ''' </summary>
    Public Class TextRange
        Inherits Span
        Private ReadOnly units As Integer

        Friend Sub New(ByVal story As Story, ByVal start As Integer, ByVal [end] As Integer, Optional ByVal units As Integer = 1)
            MyBase.New(story, start, [end])
            Me.units = units
        End Sub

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

        ''' <summary>The number of sentences or runs this range was taken as.</summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return units
            End Get
        End Property

        Public ReadOnly Property Length() As Integer
            Get
                Return SpanEnd - SpanStart
            End Get
        End Property

        Private Function sentenceBounds() As List(Of Integer)
            Dim bounds As New List(Of Integer) From {SpanStart}
            Dim text As String = story.Part(SpanStart, SpanEnd)
            For i As Integer = 0 To text.Length - 1
                If ".!?។".Contains(text(i)) OrElse text(i) = vbCr Then
                    Dim j As Integer = i + 1
                    While j < text.Length AndAlso text(j) = " "c
                        j += 1
                    End While
                    If j < text.Length Then bounds.Add(SpanStart + j)
                    i = j - 1
                End If
            Next
            bounds.Add(SpanEnd)
            Return bounds
        End Function

        Public Function Sentences(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
            Dim bounds As List(Of Integer) = sentenceBounds()
            Dim total As Integer = If(SpanEnd > SpanStart, bounds.Count - 1, 0)
            If Start = -1 Then Return New TextRange(story, SpanStart, SpanEnd, total)
            Dim last As Integer = Math.Min(total, Start + If(Length = -1, 1, Length) - 1)
            Return New TextRange(story, bounds(Start - 1), bounds(last))
        End Function

        ''' <summary>Runs of one font; Runs(i) is the i-th.</summary>
        Public Function Runs(Optional ByVal Start As Integer = -1) As Object
            Dim result As New List(Of XElement)(story.Runs(SpanStart, SpanEnd))
            If Start = -1 Then Return result
            Dim at As Integer = SpanStart
            For i As Integer = 1 To Start - 1
                at += result(i - 1).Value.Length
            Next
            Return New TextRange(story, at, at + result(Start - 1).Value.Length)
        End Function

        Public Function Characters(Optional ByVal Start As Integer = 1, Optional ByVal Length As Integer = 1) As TextRange
            Return New TextRange(story, SpanStart + Start - 1, Math.Min(SpanEnd, SpanStart + Start - 1 + Length))
        End Function

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(story, SpanStart, SpanEnd)
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly story As Story
        Private ReadOnly start, [end] As Integer

        Friend Sub New(ByVal story As Story, ByVal start As Integer, ByVal [end] As Integer)
            Me.story = story
            Me.start = start
            Me.end = [end]
        End Sub

        Public Property Name() As String
            Get
                Dim f As CharFont = story.FontOf(start, [end])
                Return If(f Is Nothing, "", f.Name)
            End Get
            Set(ByVal value As String)
                story.SetFont(start, [end], Sub(f) f.Name = value)
            End Set
        End Property

        Public Property Size() As Single
            Get
                Dim f As CharFont = story.FontOf(start, [end])
                Return If(f Is Nothing, 0, f.Size)
            End Get
            Set(ByVal value As Single)
                story.SetFont(start, [end], Sub(f) f.Size = value)
            End Set
        End Property
    End Class

    Public Class Table
        Inherits Grid(Of Cell)

        Friend Sub New(ByVal e As XElement)
            For Each r As XElement In e.Elements("row")
                cellRows.Add(r.Elements("cell").Select(Function(c) New Cell(New Shape("Cell", c))).ToList())
            Next
        End Sub

        Friend Function ToXml() As XElement
            Return New XElement("shape", cellRows.Select(Function(r) New XElement("row", r.Select(Function(c) New XElement("cell", c.Shape.TextFrame.TextRange.Runs())))))
        End Function
    End Class

    Public Class Cell
        Public ReadOnly Shape As Shape

        Friend Sub New(ByVal shape As Shape)
            Me.Shape = shape
        End Sub
    End Class

    Public Class Diagram
        Public ReadOnly Nodes As New Items(Of DiagramNode)

        Friend Sub New(ByVal e As XElement)
            For Each n As XElement In e.Elements("node")
                Nodes.list.Add(New DiagramNode(New Shape("Node", n)))
            Next
        End Sub
    End Class

    Public Class DiagramNode
        Public ReadOnly TextShape As Shape

        Friend Sub New(ByVal shape As Shape)
            TextShape = shape
        End Sub
    End Class
End Namespace
