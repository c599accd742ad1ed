<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class AddinTests
    ''' <summary>
    ''' Starts the add-in the way a host does: OnConnection in startup mode, then OnStartupComplete,
    ''' with one shared empty custom array. The buttons are read only after both calls.
    ''' </summary>
    Private Shared Function Load(ByVal host As Object) As PelriZa.Connect
        Dim addin As New PelriZa.Connect()
        Dim custom As Array = New Object() {}
        addin.OnConnection(host, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        addin.OnStartupComplete(custom)
        Return addin
    End Function

    ''' <summary>
    ''' Single throws when the host has no bar named "PAN Tools" or has more than one. Every use of
    ''' this helper therefore also checks that exactly one such bar exists.
    ''' </summary>
    Private Shared Function Bar(ByVal host As Object) As Microsoft.Office.Core.CommandBar
        Return CType(host.CommandBars, IEnumerable).Cast(Of Microsoft.Office.Core.CommandBar)().Single(Function(b) b.Name = "PAN Tools")
    End Function

    ''' <summary>
    ''' Captions come in the bar's control order, so the expected arrays check order as well as
    ''' content.
    ''' </summary>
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
        ' Captions goes through Bar, which throws when the bar is gone. The test therefore expects
        ' the bar to stay, with no buttons left on it.
        Load(word).OnDisconnection(Extensibility.ext_DisconnectMode.ext_dm_UserClosed, custom)
        Assert.Empty(Captions(word))
    End Sub

    ' The add-in starts tools from "\Program Files\PAN Localization Package\<tool>" on the
    ' system drive. The test lays out the built Excel sorting tool there as the README does, finds
    ' the started tool by its command line and its working folder, and removes what it laid out.
    <Fact>
    Public Sub ButtonStartsTheToolInItsInstallFolder()
        ' A rooted Unix path, the Unix form of the system-drive location the add-in uses.
        Dim folder As String = "/Program Files/PAN Localization Package/Khmer Unicode Sorting"
        ' Picks the highest folder of the chain that does not exist yet, or Nothing when all
        ' exist. Removing just that folder in Finally deletes what the test created and leaves
        ' folders that were already there.
        Dim laidOut As String = {"/Program Files", "/Program Files/PAN Localization Package", folder}.FirstOrDefault(Function(d) Not IO.Directory.Exists(d))
        ' Five levels up from the test output to the repository root, then into the sorting tool's
        ' Debug build output.
        Dim built As String = IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "001_ExcelCollation", "src", "bin", "Debug", "net48")
        IO.Directory.CreateDirectory(folder)
        ' The "/." suffix copies the contents of the build folder rather than the folder itself.
        Process.Start("cp", "-r """ & built & "/."" """ & folder & """").WaitForExit()
        Process.Start("chmod", "+x """ & folder & "/ExcelSorting.exe""").WaitForExit()
        ' On Unix a backslash is an ordinary file-name character. This link's name is the whole
        ' Windows-style path, so that path resolves as a relative name when the working folder is
        ' the install folder.
        Process.Start("ln", "-sf ExcelSorting.exe """ & folder & "/\Program Files\PAN Localization Package\Khmer Unicode Sorting\ExcelSorting.exe""").WaitForExit()
        Dim tool As Process = Nothing
        Try
            Dim excel As New Microsoft.Office.Interop.Excel.Application
            Dim before As String = Environment.CurrentDirectory
            Load(excel)
            ' The last button on the Excel bar is "Khmer Sorting", as the caption test shows.
            Bar(excel).Controls.Cast(Of Microsoft.Office.Core.CommandBarButton)().Last().Execute()
            ' Starting the tool must leave this process's current directory unchanged.
            Assert.Equal(before, Environment.CurrentDirectory)
            Dim waited As Integer = 0
            ' Polls every 100 ms for at most 10 seconds, scanning the command line of every
            ' running process for the tool's executable name.
            Do While tool Is Nothing AndAlso waited < 10000
                Threading.Thread.Sleep(100) : waited += 100
                tool = Process.GetProcesses().FirstOrDefault(Function(p) commandLine(p.Id).Contains("ExcelSorting.exe"))
            Loop
            Assert.NotNull(tool)
            Dim readlink As New ProcessStartInfo("readlink", "/proc/" & tool.Id & "/cwd") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            ' /proc/<id>/cwd is a link to the process's working folder. The tool must have been
            ' started in its install folder.
            Assert.Equal(folder, Process.Start(readlink).StandardOutput.ReadToEnd().Trim())
        Finally
            ' The tool is killed before its files are removed. Both steps also run when an
            ' assertion fails.
            If tool IsNot Nothing Then tool.Kill()
            If laidOut IsNot Nothing Then Process.Start("rm", "-rf """ & laidOut & """").WaitForExit()
        End Try
    End Sub

    ''' <summary>
    ''' Reads /proc/&lt;id&gt;/cmdline, whose arguments are separated by NUL bytes; Contains still
    ''' finds a name inside it. A process that has ended or cannot be read gives "", so the search
    ''' just moves on.
    ''' </summary>
    Private Shared Function commandLine(ByVal id As Integer) As String
        Try
            Return IO.File.ReadAllText("/proc/" & id & "/cmdline")
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
