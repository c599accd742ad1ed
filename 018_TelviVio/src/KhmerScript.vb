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

    ''' <summary>
    ''' The common rule of a script with one slot: it opens a cluster, or joins the current one when
    ''' the graph allows the step and its slot is still empty; otherwise the cluster ends before it.
    ''' </summary>
    Protected Function takeSlot(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean, ByVal slot As Byte, ByVal state As Byte) As Long
        If currentState <> -1 AndAlso (Not terminatorGraph(currentState, state) OrElse Not buffer(slot) Is Nothing) Then
            Return index
        End If
        buffer(slot) = Me
        currentState = state
        Return index + 1
    End Function
End Class
