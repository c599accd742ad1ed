''' <summary>
''' Maps a legacy font character code to its Unicode code and script type for one rule file.
''' </summary>
Public Class FontDictionary
    Inherits DictionaryBase

    Default Public Property Item(ByVal key As Integer) As UnicodeWithType
        Get
            ' A missing key yields Nothing rather than an error, which is why Engine.getUnicode
            ' calls Contains before reading.
            Return (CType(Dictionary.Item(key), UnicodeWithType))
        End Get
        Set(ByVal Value As UnicodeWithType)
            Dictionary.Item(key) = Value
        End Set
    End Property
    ' Provide a Keys property that wraps the base Dictionary's Keys property.
    Public ReadOnly Property Keys() As ICollection
        Get
            ' The enumeration order of keys is not the order in the rule file.
            Return (Dictionary.Keys)
        End Get
    End Property

    ' Provide a Values property that wraps the base Dictionary's Values 
    ' property.
    Public ReadOnly Property Values() As ICollection
        Get
            Return (Dictionary.Values)
        End Get
    End Property

    Public Sub Add(ByVal key As Integer, ByVal value As UnicodeWithType)
        ' Adding a key that is already present throws, so a rule file that lists the same legacy
        ' code twice fails to load.
        Dictionary.Add(key, value)
    End Sub

    ' FONT DICTIONARY
    '*************************************************************************
    ' Function: Contains()
    '
    ' Check if the founder dictionary contain a specefic key
    ' Return false if no key found (weird) else true
    '
    '*************************************************************************
    Public Function Contains(ByVal key As Integer) As Boolean
        ' Looks at keys only, never at values.
        Return (Dictionary.Contains(key))
    End Function

    ' FONT DICTIONARY REMOVE METHOD
    '*************************************************************************
    'Method: Remove()
    '
    'To remove an element from the dictionary base on his key
    '*************************************************************************
    Public Sub Remove(ByVal key As Integer)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(key)
    End Sub

    ' FONT  INSERTION EVENT
    '*************************************************************************
    'Method: OnInsert()
    '
    'Descrpition: event allowing administrativel control over insertion
    'The dictionary can perform some specefic treament on the Font object 
    'before it's truly included in the dictionary
    'e.g: operation validation before treatment
    '
    '*************************************************************************
    ' FONT DICTIONARY DELETION EVENT
    '*************************************************************************
    ' Method: OnRemove()
    '
    ' Description: Event allowing administrativel control over deletion
    ' The dictionary can perform some specefic action before deletion actually 
    ' occure
    ' for example: operation validation
    '           
    '*************************************************************************
    Protected Sub OnInsert(ByVal key As Integer, ByVal value As UnicodeWithType)
        ' Keys below 32, the space character, are refused here; Engine.getUnicode passes those
        ' codes straight through without a lookup.
        If key.GetType() IsNot Type.GetType("System.Int32") Then
            Throw (New ArgumentException("Key must be of type integer.", "key"))
        ElseIf key < 32 Then

            Throw (New ArgumentException("Key must be more than 0020(HEX).", _
                                         "Lowest Boundery: key"))
        ElseIf value.GetType IsNot Type.GetType("ConversionAssembly.UnicodeWithType") Then
            ' The value check compares against a type looked up by its full name, so that name has
            ' to match the assembly and namespace of UnicodeWithType.
            Throw (New ArgumentException("Value must be of type UnicodeWithType.", _
                                         "Value"))
        End If
    End Sub


    ''' <summary>
    ''' Only the key is checked on removal; the value is not inspected.
    ''' </summary>
    Protected Sub OnRemove(ByVal key As Integer, ByVal value As UnicodeWithType)
        If key.GetType IsNot Type.GetType("System.int32") Then
            Throw (New ArgumentException("Key must be of type integer.", "key"))

        ElseIf key < 32 Then
            Throw (New ArgumentException( _
                "Key must be more than 0020(HEX).", _
                "Lowest Boundery: key"))
        End If
    End Sub


    ' FONT DICTIONARY SET EVENT
    '*************************************************************************
    ' Method: OnSet()
    '
    ' Description: Event allowing administrativel control over adjoucment
    ' The dictionary can perform some specefic treament on the Font object before 
    ' his status has been changed
    ' e.g: operation validation before treatment
    '
    '*************************************************************************
    Protected Sub OnSet( _
    ByVal key As Integer, _
    ByVal oldValue As Object, _
    ByVal newValue As UnicodeWithType)
        ' The old value is not checked, only the key and the new value.
        If key.GetType IsNot Type.GetType("System.Int32") Then
            Throw (New ArgumentException("Key must be of type integer.", "key"))

        ElseIf key < 32 Then
            Throw (New ArgumentException( _
                "Key must be more than 0020(HEX).", _
                "key"))
        ElseIf newValue.GetType IsNot Type.GetType("ConversionAssembly.UnicodeWithType") Then
            Throw (New ArgumentException( _
                "newValue must be of type UnicodeWithType.", _
                "newValue"))
        End If
    End Sub

    ' FONT DICTIONARY VALIDATION EVENT
    '*************************************************************************
    ' Method: OnValidate()
    '
    ' Description: Event allowing administrativel control over validation   
    ' The dictionary can perform action before performing validation on font 
    ' e.g: code validation
    '
    '*************************************************************************
    Protected Sub OnValidate(ByVal key As Integer, ByVal value As UnicodeWithType)

        ' Checks the same rules as insertion, applied to any entry before it is stored.
        If key.GetType IsNot Type.GetType("System.Int32") Then
            Throw (New ArgumentException( _
            "key must be of type integer.", "key"))

        ElseIf key < 32 Then
            Throw (New ArgumentException( _
                "Key must be no more than 0020(HEX).", _
                "key"))

        ElseIf value.GetType IsNot Type.GetType("ConversionAssembly.UnicodeWithType") Then
            Throw (New ArgumentException( _
                "newValue must be of type UnicodeWithType.", _
                "newValue"))
        End If

    End Sub

End Class
