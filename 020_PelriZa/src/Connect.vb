' Adds Khmer tool buttons to an Office host and launches a matching external program when one is
' clicked. The host calls OnConnection first, which stores the host object. OnStartupComplete and
' every click handler then test that object with TypeOf to decide which buttons and executables
' apply. Once the host has started, a top-docked bar gets caption-only buttons: four in Word, two
' in Excel, three in PowerPoint and one in Publisher. Each click handler switches the current
' directory to a fixed tool folder, starts an executable there and switches the directory back,
' while OnBeginShutdown deletes whichever buttons were created.
Option Strict Off
Option Explicit On
Imports System
Imports Extensibility
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core


''' <summary>
''' The ProgId here is the same text wrapped in the "!&lt;...&gt;" OnAction string given to every
''' button, which is how Office ties the buttons back to this add-in.
''' </summary>
<GuidAttribute("63633137-539B-447C-ABAC-DCC3863489C8"), ProgId("PelriZa.Connect")> Public Class Connect
    Implements Extensibility.IDTExtensibility2

    ''' <summary>
    ''' The host application, held late-bound so that calls such as CommandBars compile under Option
    ''' Strict Off; it is set in OnConnection and cleared in OnDisconnection.
    ''' </summary>
    Private applicationObject As Object
    Private addInInstance As Object
    ''' <summary>
    ''' Scratch fields shared by all four click handlers; each handler overwrites them before use,
    ''' so their values only mean something during a single click.
    ''' </summary>
    Dim Path, RootPath, OrigPath As String

    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive Click; a field stays Nothing when the
    ''' current host was not given that button, and shutdown relies on that.
    ''' </summary>
    Private WithEvents BtnConversion As Microsoft.Office.Core.CommandBarButton
    Private WithEvents BtnSorting As Microsoft.Office.Core.CommandBarButton
    Private WithEvents BtnSpellCheck As Microsoft.Office.Core.CommandBarButton
    Private WithEvents BtnLineBreak As Microsoft.Office.Core.CommandBarButton

    ''' <summary>
    ''' Creates a caption-only button at the end of the given bar and returns it, so the caller can
    ''' keep it in one of the WithEvents fields.
    ''' </summary>
    Private Function AddButtonInCommandBar(ByVal ButtonName As String, ByRef CommandBar As Microsoft.Office.Core.CommandBar, ByVal ConnectionString As String) As Microsoft.Office.Core.CommandBarButton
        Dim NewButton As Microsoft.Office.Core.CommandBarButton
        ' Leaving out the optional Id, Parameter, Before and Temporary arguments adds a new custom
        ' button after the bar's existing controls.
        NewButton = CommandBar.Controls.Add(Microsoft.Office.Core.MsoControlType.msoControlButton, , , , )
        With NewButton
            .Caption = ButtonName
            .Tag = ButtonName
            .Style = Microsoft.Office.Core.MsoButtonStyle.msoButtonCaption
            .OnAction = ConnectionString
            .Visible = True
        End With
        AddButtonInCommandBar = NewButton
    End Function

    ''' <summary>
    ''' Each button is deleted only if it was created, then set to Nothing; this drops its Click
    ''' wiring and makes a repeat call do nothing.
    ''' </summary>
    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown

        If Not BtnConversion Is Nothing Then
            BtnConversion.Delete()
            BtnConversion = Nothing
        End If
        If Not BtnSorting Is Nothing Then
            BtnSorting.Delete()
            BtnSorting = Nothing
        End If
        If Not BtnSpellCheck Is Nothing Then
            BtnSpellCheck.Delete()
            BtnSpellCheck = Nothing
        End If
        If Not BtnLineBreak Is Nothing Then
            BtnLineBreak.Delete()
            BtnLineBreak = Nothing
        End If
    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate

    End Sub

    ''' <summary>
    ''' Builds the toolbar only after the host has finished starting, using the host object that
    ''' OnConnection stored.
    ''' </summary>
    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
        Dim cbs As Microsoft.Office.Core.CommandBars
        cbs = applicationObject.CommandBars

        Dim MyBar As Microsoft.Office.Core.CommandBar
        ' The final True marks the bar as temporary, so Office does not keep it once the host
        ' closes.
        MyBar = cbs.Add("PAN Tools", Microsoft.Office.Core.MsoBarPosition.msoBarTop, , True)
        MyBar.Visible = True

        ' The button set depends on the host; any other host gets the bar with no buttons on it.
        If TypeOf (applicationObject) Is Microsoft.Office.Interop.Word.Application Then
            BtnConversion = AddButtonInCommandBar("Khmer Conversion", MyBar, "!<PelriZa.Connect>")
            BtnSorting = AddButtonInCommandBar("Khmer Sorting", MyBar, "!<PelriZa.Connect>")
            BtnSpellCheck = AddButtonInCommandBar("Khmer Spell Checker", MyBar, "!<PelriZa.Connect>")
            BtnLineBreak = AddButtonInCommandBar("Khmer Line Breaking", MyBar, "!<PelriZa.Connect>")
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.Excel.Application Then
            BtnConversion = AddButtonInCommandBar("Khmer Conversion", MyBar, "!<PelriZa.Connect>")
            BtnSorting = AddButtonInCommandBar("Khmer Sorting", MyBar, "!<PelriZa.Connect>")
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.PowerPoint.Application Then
            BtnConversion = AddButtonInCommandBar("Khmer Conversion", MyBar, "!<PelriZa.Connect>")
            BtnSpellCheck = AddButtonInCommandBar("Khmer Spell Checker", MyBar, "!<PelriZa.Connect>")
            BtnLineBreak = AddButtonInCommandBar("Khmer Line Breaking", MyBar, "!<PelriZa.Connect>")
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.Publisher.Application Then
            BtnConversion = AddButtonInCommandBar("Khmer Conversion", MyBar, "!<PelriZa.Connect>")
        End If
        ' Only the local references are released here; the buttons stay alive through their fields
        ' until shutdown.
        MyBar = Nothing
        cbs = Nothing
    End Sub

    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
        ' Any error from deleting buttons is ignored, so the host object is still released below.
        On Error Resume Next
        ' When the host itself is closing, it has already called OnBeginShutdown, so the cleanup
        ' runs here only for other kinds of unload.
        If RemoveMode <> Extensibility.ext_DisconnectMode.ext_dm_HostShutdown Then
            OnBeginShutdown(custom)
        End If

        applicationObject = Nothing
    End Sub

    ''' <summary>
    ''' Only stores the host and add-in objects; no UI is built until OnStartupComplete.
    ''' </summary>
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        applicationObject = application
        addInInstance = addInInst

    End Sub

    Private Sub BtnConversion_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles BtnConversion.Click
        ' The drive is taken from the system directory, for example "C:\Windows\system32" splits
        ' to "C:", giving "C:\Program Files\...\Khmer Unicode Conversion".
        Dim pathParts() As String = Split(Environment.SystemDirectory, "\")
        RootPath = pathParts(0)
        OrigPath = Environment.CurrentDirectory
        ' The current directory is set to the tool folder so the program started by Shell inherits
        ' it as its working directory.
        Environment.CurrentDirectory = RootPath & ("\Program Files\PAN Localization Package\Khmer Unicode Conversion")
        Path = RootPath & ("\Program Files\PAN Localization Package\Khmer Unicode Conversion")
        If TypeOf (applicationObject) Is Microsoft.Office.Interop.Word.Application Then
            ' Quotes wrap the full path because it contains spaces; NormalNoFocus shows the window
            ' but leaves focus with the host. Shell returns without waiting, so restoring the
            ' directory right after does not affect the started process.
            Shell("""" & Path & "\wordConversion.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.Excel.Application Then
            Shell("""" & Path & "\excelConversion.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.Publisher.Application Then
            Shell("""" & Path & "\publisherConversion.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.PowerPoint.Application Then
            Shell("""" & Path & "\PowerPointConversion.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        End If
    End Sub

    ''' <summary>
    ''' Sorting has programs only for Word and Excel, the two hosts given this button.
    ''' </summary>
    Private Sub BtnSorting_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles BtnSorting.Click
        Dim pathParts() As String = Split(Environment.SystemDirectory, "\")
        RootPath = pathParts(0)
        OrigPath = Environment.CurrentDirectory
        Environment.CurrentDirectory = RootPath & ("\Program Files\PAN Localization Package\Khmer Unicode Sorting")
        Path = RootPath & ("\Program Files\PAN Localization Package\Khmer Unicode Sorting")
        If TypeOf (applicationObject) Is Microsoft.Office.Interop.Word.Application Then
            Shell("""" & Path & "\WordSorting.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.Excel.Application Then
            Shell("""" & Path & "\ExcelSorting.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        End If
    End Sub

    ''' <summary>
    ''' Spell checking has programs only for Word and PowerPoint, matching the hosts that receive
    ''' this button.
    ''' </summary>
    Private Sub BtnSpellCheck_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles BtnSpellCheck.Click
        Dim pathParts() As String = Split(Environment.SystemDirectory, "\")
        RootPath = pathParts(0)
        OrigPath = Environment.CurrentDirectory
        Environment.CurrentDirectory = RootPath & ("\Program Files\PAN Localization Package\Khmer Unicode Spell Checker")
        Path = RootPath & ("\Program Files\PAN Localization Package\Khmer Unicode Spell Checker")
        If TypeOf (applicationObject) Is Microsoft.Office.Interop.Word.Application Then
            Shell("""" & Path & "\WordSpellChecker.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.PowerPoint.Application Then
            Shell("""" & Path & "\PPTSpellChecker.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the other handlers, using the line-breaking folder; only Word and PowerPoint
    ''' have a program to start.
    ''' </summary>
    Private Sub BtnLineBreak_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles BtnLineBreak.Click
        Dim pathParts() As String = Split(Environment.SystemDirectory, "\")
        RootPath = pathParts(0)
        OrigPath = Environment.CurrentDirectory
        Environment.CurrentDirectory = RootPath & ("\Program Files\PAN Localization Package\Khmer Unicode Line Breaking")
        Path = RootPath & ("\Program Files\PAN Localization Package\Khmer Unicode Line Breaking")
        If TypeOf (applicationObject) Is Microsoft.Office.Interop.Word.Application Then
            Shell("""" & Path & "\wordLineBreaker.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        ElseIf TypeOf (applicationObject) Is Microsoft.Office.Interop.PowerPoint.Application Then
            Shell("""" & Path & "\PowerPointLineBreaker.exe""", AppWinStyle.NormalNoFocus)
            Environment.CurrentDirectory = OrigPath
        End If
    End Sub
End Class
