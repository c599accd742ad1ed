''' <summary>
''' Represents the class of Subscript
''' </summary>
''' <remarks></remarks>
Public Class Subscript : Inherits KhmerScript

    ''' <summary>
    ''' Initializes an instance of Subscript class
    ''' </summary>
    ''' <param name="code">Unicode point of Subscript</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal code As Char)
        ' Only the code point is stored here. Placement is decided in WestSubscript and
        ' SouthSubscript, which choose among SUB_SCRIPT1, SUB_SCRIPT2 and OTHER_SUBSCRIPT and
        ' share those slots with each other.
        MyBase.New(code)
    End Sub

    ''' <summary>
    ''' Detects the terminator of the graph
    ''' </summary>
    ''' <param name="buffer">The temporary buffer used for detecting the string</param>
    ''' <param name="currentState">CurrentState of detecting the character</param>
    ''' <param name="index">Index of the character at the point of encountering the character</param>
    ''' <returns>A long value of the index at which the terminating pattern occurs or an index
    ''' of error </returns>
    ''' <param name="terminatorGraph">Checks to see if the returned state is a terminator or if the sequence
    ''' of characters can be a terminator
    ''' </param>
    ''' <remarks>This function is overridden by appropriate characters in the character set.
    ''' </remarks>
    Public Overrides Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
    End Function

End Class
