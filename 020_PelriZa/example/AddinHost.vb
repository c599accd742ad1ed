' What an Office host does with the add-in: load it into a host stand-in, show the bar it adds,
' press the button named on the command line (which starts that tool), then shut down.
' Usage: mono AddinHost.exe Word|Excel|PowerPoint|Publisher "Khmer Conversion"
Module AddinHost
    Sub Main(ByVal args() As String)
        Dim host As Object
        Select Case args(0)
            Case "Word" : host = New Microsoft.Office.Interop.Word.Application
            Case "Excel" : host = New Microsoft.Office.Interop.Excel.Application
            Case "PowerPoint" : host = New Microsoft.Office.Interop.PowerPoint.Application
            Case Else : host = New Microsoft.Office.Interop.Publisher.Application
        End Select
        Dim addin As New PelriZa.Connect()
        Dim custom As Array = New Object() {}
        addin.OnConnection(host, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        addin.OnStartupComplete(custom)
        For Each bar As Microsoft.Office.Core.CommandBar In host.CommandBars
            For Each button As Microsoft.Office.Core.CommandBarButton In bar.Controls
                Console.WriteLine(bar.Name & ": " & button.Caption)
                If args.Length > 1 AndAlso button.Caption = args(1) Then button.Execute()
            Next
        Next
        addin.OnBeginShutdown(custom)
    End Sub
End Module
