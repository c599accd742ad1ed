''' <summary>
''' Declares no members; everything it has comes from the MeltaBex base type.
''' </summary>
Public Class KhmerDictionaryBased
      Inherits MeltaBex

End Class
