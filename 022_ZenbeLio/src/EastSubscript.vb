Public Class EastSubscript
    Inherits SubScript

    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    ''' <summary>
    ''' Returns index+1 when the subscript is taken and the same index when it is not.
    ''' </summary>
    Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long

        Dim _index As Long = 0
        Try
            '------------- if the consonant system has not been initialzed ----------------
            If (currentState = -1) Then
                ' With no syllable in progress, the subscript is written as COENG followed by its
                ' letter, which is how Unicode encodes a Khmer subscript.
                output &= ChrW(VariousSignSet.COEUNG) & ChrW(khmerUnicode)
                _index = index + 1
            Else
                ' check possible digit with sub script ???
                ' if so then we add this new character to the syllable else we skip it
                '--------------- we first check if current char is in a terminator state ----------
                '--------------- in these case we do not add the new char to the syllable ------
                If (isTerminator(terminatorGraph, currentState)) Then
                    _index = index
                Else
                    '--------------- if the EAST_SUB_SCRIPT_1 & EAST_SUB_SCRIPT_2 place of the core buffer is empty we record the current   -----------------
                    ' if the EAST_SUB_SCRIPT_1 place of the core buffer contain EAST_SUB_SCRIPT_1 sub script 
                    ' then we store the current sub script to the EAST_SUB_SCRIPT_2 place of the core buffer
                    '-------------- else we do not add the current char to the syllable ----------------------
                    If (coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1) Is Nothing) Then
                        coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1) = Me
                        currentState = TerminatorGraphInfo.ESS
                        _index = index + 1
                    ElseIf (coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2) Is Nothing) Then
                        coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2) = Me
                        currentState = TerminatorGraphInfo.ESS
                        _index = index + 1
                    Else
                        _index = index
                    End If
                End If
            End If
            Return _index

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' True means the transition to ESS is not allowed from currentState.
    ''' </summary>
    Private Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try

            If (terminatorGraph(currentState, TerminatorGraphInfo.ESS) = False) Then
                Return (True)
            Else
                Return (False)
            End If

        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function    


End Class
