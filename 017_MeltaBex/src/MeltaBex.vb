Public MustInherit Class MeltaBex

#Region "Properties"
    Public khmerDict As KhmerDictionary
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Create a new instance of MeltaBex object and initialize  members
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub New()
        Try
            ' Only the message is rethrown, so the type and stack trace of a failure while loading
            ' the dictionary are dropped.
            khmerDict = New KhmerDictionary
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
#End Region

End Class
