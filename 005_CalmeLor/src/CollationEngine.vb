''' <summary>
''' The comparisons of the sorting tools, each giving 1 when s1 sorts after s2, 2 when s2 sorts
''' after s1 and 0 for a tie: Khmer text in Chuon Nath dictionary order or in the general order,
''' and numbers written in Khmer digits. The tables are read from the working directory.
''' </summary>
Public Class CollationEngine
    Private chounnat As GeneralRuleCollation
    Private general As GeneralRuleCollation
    Private number As NumberCollation

    Public Sub New()
        Try
            chounnat = New GeneralRuleCollation(System.Environment.CurrentDirectory & "\data\chounnatRule.dat")
            general = New GeneralRuleCollation(System.Environment.CurrentDirectory & "\data\generalRule.dat")
            number = New NumberCollation
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Function collateChounnatRule(ByVal s1 As String, ByVal s2 As String) As Byte
        Return chounnat.collate(s1, s2)
    End Function

    Public Function collateGeneralRule(ByVal s1 As String, ByVal s2 As String) As Byte
        Return general.collate(s1, s2)
    End Function

    Public Function collateNumber(ByVal s1 As String, ByVal s2 As String, ByVal numberFormat As FORMAT) As Byte
        Return number.collate(s1, s2, numberFormat)
    End Function
End Class
