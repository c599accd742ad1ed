''' <summary>
''' Declares two contracts for Khmer text: one scores the difference between two strings and one
''' splits text into units.
''' </summary>
Public Module TALRITECComponents
#Region "Interface"
    Public Interface IKhmrCharComparer
        Function FindDifferential(ByVal Str1 As String, ByVal str2 As String) As Single
    End Interface

    Public Interface IKhmrCharSpliter
        Function Split(ByVal Text As String) As ArrayList
    End Interface
#End Region
End Module
