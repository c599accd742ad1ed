''' <summary>
''' Wraps the inner dictionary of DictionaryBase as a map from Integer keys to Byte values. Add
''' throws on a duplicate key, but the indexer setter overwrites the existing value.
''' </summary>
Public Class DictData
    Inherits DictionaryBase
    Private Const MINCODE As Integer = 6016
    ''' <summary>
    ''' An absent key reads as 0, because the lookup yields Nothing and CInt turns that into 0.
    ''' </summary>
    Default Public Property Item(ByVal key As Integer) As Byte
        Get
            Return CInt(Dictionary.Item(key))
        End Get
        Set(ByVal Value As Byte)
            Dictionary.Item(key) = Value
        End Set
    End Property

    Public ReadOnly Property Keys() As ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    Public ReadOnly Property Values() As ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    Public Sub Add(ByVal key As Integer, ByVal value As Byte)
        Dictionary.Add(key, value)
    End Sub

    Public Function Contains(ByVal key As Integer) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Public Sub Remove(ByVal key As Integer)
        Dictionary.Remove(key)
    End Sub
End Class
