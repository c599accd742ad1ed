''' <summary>
''' Abstract base for subscripts; its own render has no body, so it returns 0, and each subclass
''' overrides it.
''' </summary>
Public MustInherit Class SubScript
    Inherits KhmerScript

    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
    End Function
End Class
