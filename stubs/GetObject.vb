' Stand-in for COM's GetObject(, "X.Application"): hands back the running stand-in host of that
' ProgId. A host runs when its environment variable names a document (WORD_DOCUMENT,
' EXCEL_WORKBOOK, POWERPOINT_PRESENTATION, PUBLISHER_DOCUMENT); otherwise it fails as GetObject
' does when the program is not running. It lives in the global namespace, so the parts' own
' GetObject calls find it before Microsoft.VisualBasic's.
Public Module StandInGetObject
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        Dim host As Object = Nothing
        Select Case If([Class], "").ToLowerInvariant()
            Case "word.application"
                host = Microsoft.Office.Interop.Word.Application.Running()
            Case "powerpoint.application"
                host = Microsoft.Office.Interop.PowerPoint.Application.Running()
            Case "publisher.application"
                host = Microsoft.Office.Interop.Publisher.Application.Running()
            Case "excel.application"
                host = Microsoft.Office.Interop.Excel.Application.Running()
        End Select
        If host Is Nothing Then Throw New Exception("Cannot create ActiveX component.")
        Return host
    End Function
End Module
