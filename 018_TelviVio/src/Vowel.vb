Imports TelviVio.KhmerScript
''' <summary>
''' This class represents the application of KhmerScript Class
''' </summary>
''' <remarks></remarks>
Public Class Vowel : Inherits KhmerScript
    ''' <summary>
    ''' Set only by the constructor. The derived vowel detectors shown put open and closed
    ''' vowels into the same single VOWEL slot.
    ''' </summary>
    Protected open As Boolean
    ''' <summary>
    ''' Initializes a instance of Vowel class
    ''' </summary>
    ''' <param name="code">unicode point of the Vowel</param>
    ''' <param name="openVowel">Whether the vowel is open or not</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal code As Char, ByVal openVowel As Boolean)
        MyBase.New(code)
        ' The flag is fixed for the life of the instance, since nothing shown writes it after
        ' construction.
        open = openVowel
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
        'implemented by the derived classes
    End Function

End Class
