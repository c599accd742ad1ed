Public MustInherit Class KhmerScript
    Protected c As Char

    Public Sub New(ByVal code As Char)
        c = code
    End Sub

    Public Property code() As Object
        Get
            Return c
        End Get
        Set(ByVal Value As Object)
            c = CChar(Value)
        End Set
    End Property

    ''' <summary>
    ''' detectKCC keeps feeding scripts while this returns a value other than index; returning
    ''' index itself ends the current cluster.
    ''' </summary>
    Public MustOverride Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
End Class
