<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class AddinTests
    Private Shared Function Load(ByVal host As Object) As PelriZa.Connect
        Dim addin As New PelriZa.Connect()
        Dim custom As Array = New Object() {}
        addin.OnConnection(host, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        addin.OnStartupComplete(custom)
        Return addin
    End Function

    Private Shared Function Bar(ByVal host As Object) As Microsoft.Office.Core.CommandBar
        Return CType(host.CommandBars, IEnumerable).Cast(Of Microsoft.Office.Core.CommandBar)().Single(Function(b) b.Name = "PAN Tools")
    End Function

    Private Shared Function Captions(ByVal host As Object) As String()
        Return Bar(host).Controls.Cast(Of Microsoft.Office.Core.CommandBarButton)().Select(Function(b) b.Caption).ToArray()
    End Function

    <Fact>
    Public Sub EachHostGetsTheButtonsOfItsTools()
        Dim word As New Microsoft.Office.Interop.Word.Application
        Load(word)
        Assert.Equal({"Khmer Conversion", "Khmer Sorting", "Khmer Spell Checker", "Khmer Line Breaking"}, Captions(word))
        Dim excel As New Microsoft.Office.Interop.Excel.Application
        Load(excel)
        Assert.Equal({"Khmer Conversion", "Khmer Sorting"}, Captions(excel))
        Dim powerPoint As New Microsoft.Office.Interop.PowerPoint.Application
        Load(powerPoint)
        Assert.Equal({"Khmer Conversion", "Khmer Spell Checker", "Khmer Line Breaking"}, Captions(powerPoint))
        Dim publisher As New Microsoft.Office.Interop.Publisher.Application
        Load(publisher)
        Assert.Equal({"Khmer Conversion"}, Captions(publisher))
    End Sub

    <Fact>
    Public Sub UnloadingTheAddinRemovesItsButtons()
        Dim word As New Microsoft.Office.Interop.Word.Application
        Dim custom As Array = New Object() {}
        Load(word).OnDisconnection(Extensibility.ext_DisconnectMode.ext_dm_UserClosed, custom)
        Assert.Empty(Captions(word))
    End Sub

    ' The add-in starts tools from "\Program Files\PAN Localization Package\<tool>" on the
    ' system drive. The Word line breaker is not one of the built tools, so a script standing in
    ' its place records the folder it was started in.
    <Fact>
    Public Sub ButtonStartsTheToolInItsInstallFolder()
        Dim folder As String = "/Program Files/PAN Localization Package/Khmer Unicode Line Breaking"
        Dim tool As String = folder & "/wordLineBreaker.exe"
        Dim started As String = IO.Path.GetFullPath("started.txt")
        Dim link As String = folder & "/\Program Files\PAN Localization Package\Khmer Unicode Line Breaking\wordLineBreaker.exe"
        IO.File.Delete(started)
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(tool, "#!/bin/sh" & vbLf & "pwd > '" & started & "'" & vbLf)
        Process.Start("chmod", "+x """ & tool & """").WaitForExit()
        Process.Start("ln", "-sf wordLineBreaker.exe """ & link & """").WaitForExit()
        Try
            Dim word As New Microsoft.Office.Interop.Word.Application
            Dim before As String = Environment.CurrentDirectory
            Load(word)
            Bar(word).Controls.Cast(Of Microsoft.Office.Core.CommandBarButton)().Last().Execute()
            Assert.Equal(before, Environment.CurrentDirectory)
            Dim waited As Integer = 0
            Do While Not IO.File.Exists(started) AndAlso waited < 10000
                Threading.Thread.Sleep(100) : waited += 100
            Loop
            Threading.Thread.Sleep(200)
            Assert.Equal(folder, IO.File.ReadAllText(started).Trim())
        Finally
            IO.File.Delete(link)
            IO.File.Delete(tool)
        End Try
    End Sub
End Class
