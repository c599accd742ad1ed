''' <summary>
''' A sign that stands alone (digits, currency and other symbols): a cluster by itself.
''' </summary>
Public Class IndependentScript : Inherits Delimiter
    Public Sub New(ByVal code As Char)
        MyBase.New(code)
    End Sub
End Class
