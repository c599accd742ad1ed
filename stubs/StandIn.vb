' Stand-in support shared by the Office stand-ins (Word, Excel, PowerPoint, Publisher): text with
' a font per character whose live ranges follow edits, the XML runs the stand-in files hold, and
' the running hosts that GetObject hands back. No Office program is involved.
Imports System.Text
Imports System.Xml.Linq

Namespace OfficeStandIn

    ''' <summary>A 1-based collection, as Office's collections are.</summary>
    Public Class Items(Of T)
        Implements IEnumerable
        Friend ReadOnly list As New List(Of T)

        Public ReadOnly Property Count() As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Object) As T
            Get
                Return list(CInt(index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>A table's cells, row by row; rows, columns and cells are counted from 1.</summary>
    Public Class Grid(Of TCell)
        Friend ReadOnly cellRows As New List(Of List(Of TCell))

        Public ReadOnly Property Rows() As Items(Of Object)
            Get
                Dim result As New Items(Of Object)
                result.list.AddRange(cellRows)
                Return result
            End Get
        End Property

        Public ReadOnly Property Columns() As Items(Of Object)
            Get
                Dim result As New Items(Of Object)
                result.list.AddRange(cellRows(0))
                Return result
            End Get
        End Property

        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As TCell
            Return cellRows(Row - 1)(Column - 1)
        End Function
    End Class

    ''' <summary>
    ''' WordArt text of a shape: one text in one font, kept as the element's text and its font and
    ''' size attributes.
    ''' </summary>
    Public Class TextEffectFormat
        Public Property Text As String
        Public Property FontName As String
        Public Property FontSize As Single
        Public Property FontBold As Microsoft.Office.Core.MsoTriState
        Public Property FontItalic As Microsoft.Office.Core.MsoTriState

        Friend Sub New(ByVal e As XElement, ByVal defaultSize As String)
            Text = e.Value
            FontName = If(e.Attribute("font")?.Value, "")
            FontSize = CSng(Val(If(e.Attribute("size")?.Value, defaultSize)))
        End Sub

        Friend Function ToXml(ByVal name As String) As XElement
            Return New XElement(name, New XAttribute("font", FontName), New XAttribute("size", FontSize), Text)
        End Function
    End Class


    ''' <summary>The font of one character.</summary>
    Public Class CharFont
        Public Name As String = "Times New Roman"
        Public Size As Single = 12
        Public NameBi As String
        Public SizeBi As Single
        Public Bold As Boolean
        Public Italic As Boolean
        Public Underline As Integer
        Public Color As Integer

        Public Function Copy() As CharFont
            Return CType(MemberwiseClone(), CharFont)
        End Function

        Public Shared Function FromXml(ByVal e As XElement, ByVal inherited As CharFont) As CharFont
            Dim f As CharFont = If(inherited Is Nothing, New CharFont, inherited.Copy())
            If e.Attribute("font") IsNot Nothing Then f.Name = e.Attribute("font").Value
            If e.Attribute("size") IsNot Nothing Then f.Size = CSng(Val(e.Attribute("size").Value))
            If e.Attribute("bold") IsNot Nothing Then f.Bold = CBool(e.Attribute("bold").Value)
            If e.Attribute("italic") IsNot Nothing Then f.Italic = CBool(e.Attribute("italic").Value)
            Return f
        End Function

        Public Function ToXml(ByVal name As String, ByVal text As String) As XElement
            Dim e As New XElement(name, New XAttribute("font", Me.Name), New XAttribute("size", Size), text)
            If Bold Then e.Add(New XAttribute("bold", "true"))
            If Italic Then e.Add(New XAttribute("italic", "true"))
            Return e
        End Function

        Public Function SameAs(ByVal other As CharFont) As Boolean
            Return Name = other.Name AndAlso Size = other.Size AndAlso Bold = other.Bold AndAlso Italic = other.Italic
        End Function
    End Class

    ''' <summary>
    ''' A run of text with a font per character. Spans on it are live: an edit moves the spans
    ''' after it and shrinks or grows those around it.
    ''' </summary>
    Public Class Story
        Public ReadOnly Text As New StringBuilder
        Public ReadOnly Fonts As New List(Of CharFont)
        Private ReadOnly spans As New List(Of WeakReference)

        Public Sub Track(ByVal span As Span)
            spans.Add(New WeakReference(span))
        End Sub

        Public Function Part(ByVal start As Integer, ByVal [end] As Integer) As String
            start = Math.Max(0, Math.Min(start, Text.Length))
            [end] = Math.Max(start, Math.Min([end], Text.Length))
            Return Text.ToString(start, [end] - start)
        End Function

        Public Sub Append(ByVal s As String, ByVal font As CharFont)
            Text.Append(s)
            For i As Integer = 1 To s.Length
                Fonts.Add(font)
            Next
        End Sub

        ''' <summary>Replaces start..end with s; new text takes the font of the text it replaces.</summary>
        Public Sub Replace(ByVal start As Integer, ByVal [end] As Integer, ByVal s As String)
            If s Is Nothing Then s = ""
            start = Math.Max(0, Math.Min(start, Text.Length))
            [end] = Math.Max(start, Math.Min([end], Text.Length))
            Dim font As CharFont = New CharFont
            If start < Fonts.Count Then font = Fonts(start) Else If start > 0 Then font = Fonts(start - 1)
            Text.Remove(start, [end] - start).Insert(start, s)
            Fonts.RemoveRange(start, [end] - start)
            Fonts.InsertRange(start, Enumerable.Repeat(font, s.Length))
            Dim delta As Integer = s.Length - ([end] - start)
            For Each w As WeakReference In spans
                Dim sp As Span = CType(w.Target, Span)
                If sp Is Nothing Then Continue For
                If sp.SpanStart >= [end] Then
                    sp.SpanStart += delta
                ElseIf sp.SpanStart > start Then
                    sp.SpanStart = start
                End If
                If sp.SpanEnd > [end] OrElse (sp.SpanEnd = [end] AndAlso [end] > start) Then
                    sp.SpanEnd += delta
                ElseIf sp.SpanEnd > start Then
                    sp.SpanEnd = start + s.Length
                End If
                If sp.SpanEnd < sp.SpanStart Then sp.SpanEnd = sp.SpanStart
            Next
            spans.RemoveAll(Function(w) Not w.IsAlive)
        End Sub

        ''' <summary>Applies a change to the font of each character of start..end.</summary>
        Public Sub SetFont(ByVal start As Integer, ByVal [end] As Integer, ByVal change As Action(Of CharFont))
            For i As Integer = start To Math.Min([end], Fonts.Count) - 1
                Dim f As CharFont = Fonts(i).Copy()
                change(f)
                Fonts(i) = f
            Next
        End Sub

        ''' <summary>The font of start..end, or Nothing when it is mixed.</summary>
        Public Function FontOf(ByVal start As Integer, ByVal [end] As Integer) As CharFont
            If Fonts.Count = 0 Then Return New CharFont
            If [end] <= start Then Return Fonts(Math.Max(0, Math.Min(start, Fonts.Count) - If(start >= Fonts.Count, 1, 0)))
            Dim first As CharFont = Fonts(start)
            For i As Integer = start + 1 To Math.Min([end], Fonts.Count) - 1
                If Not Fonts(i).SameAs(first) Then Return Nothing
            Next
            Return first
        End Function

        ''' <summary>Reads the runs (elements "r" with font attributes) of an XML element.</summary>
        Public Sub AppendRuns(ByVal parent As XElement, ByVal inherited As CharFont)
            For Each node As XNode In parent.Nodes()
                If TypeOf node Is XText Then
                    Append(CType(node, XText).Value, If(inherited, New CharFont))
                ElseIf TypeOf node Is XElement AndAlso CType(node, XElement).Name = "r" Then
                    Dim r As XElement = CType(node, XElement)
                    Append(r.Value, CharFont.FromXml(r, inherited))
                End If
            Next
        End Sub

        ''' <summary>Writes start..end as runs of one font each.</summary>
        Public Function Runs(ByVal start As Integer, ByVal [end] As Integer) As List(Of XElement)
            Dim result As New List(Of XElement)
            Dim i As Integer = start
            While i < [end]
                Dim j As Integer = i + 1
                While j < [end] AndAlso Fonts(j).SameAs(Fonts(i))
                    j += 1
                End While
                result.Add(Fonts(i).ToXml("r", Text.ToString(i, j - i)))
                i = j
            End While
            Return result
        End Function
    End Class

    ''' <summary>A live start..end on a story.</summary>
    Public MustInherit Class Span
        Friend story As Story
        Friend SpanStart As Integer
        Friend SpanEnd As Integer

        Protected Sub New(ByVal story As Story, ByVal start As Integer, ByVal [end] As Integer)
            Me.story = story
            SpanStart = start
            SpanEnd = [end]
            story.Track(Me)
        End Sub
    End Class

    ''' <summary>
    ''' The running stand-in hosts by ProgId, each opened on the file its environment variable
    ''' names; they write their documents back when the program ends.
    ''' </summary>
    Public Module Hosts
        Private ReadOnly started As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Function Find(ByVal progId As String, ByVal variable As String, ByVal start As Func(Of String, Object)) As Object
            If started.ContainsKey(progId) Then Return started(progId)
            Dim file As String = Environment.GetEnvironmentVariable(variable)
            If String.IsNullOrEmpty(file) Then Return Nothing
            Dim host As Object = start(IO.Path.GetFullPath(file))
            started(progId) = host
            Return host
        End Function

        Public Sub Register(ByVal progId As String, ByVal host As Object)
            started(progId) = host
        End Sub

        Public Function Running(ByVal progId As String) As Object
            If started.ContainsKey(progId) Then Return started(progId)
            Return Nothing
        End Function

        ''' <summary>Saves the documents of a running host when the process ends.</summary>
        Public Sub SaveAtExit(ByVal save As Action)
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(sender, e) save()
        End Sub

        ''' <summary>Forgets the running hosts (a test that starts a new host after changing the file).</summary>
        Public Sub Reset()
            started.Clear()
        End Sub
    End Module
End Namespace
