''' <summary>
''' The ABC (and ABC zero-space), Bhatambang/Siemreap and Apsara/Norleak families are read the
''' way LimonEngine reads Limon: table look-ups, QU + TRIISAP, BA and PO with a NYO subscript.
''' Each keeps its own font table.
''' </summary>
Public Class ABCEngine
    Inherits LimonEngine

    Public Sub New(ByVal filename As String)
        MyBase.New(filename)
    End Sub
End Class

Public Class BattSiemEngine
    Inherits LimonEngine

    Public Sub New(ByVal filename As String)
        MyBase.New(filename)
    End Sub
End Class

Public Class ApsaraEngine
    Inherits LimonEngine

    Public Sub New(ByVal filename As String)
        MyBase.New(filename)
    End Sub
End Class
