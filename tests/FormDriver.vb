' Test helper shared by the test projects (linked into each): shows a form under Xvfb, clicks its
' buttons as a person would, and answers the message boxes the code raises, keeping their texts.
Imports System.Reflection

Public Module FormDriver
    Public Messages As New List(Of String)
    ''' <summary>Buttons, by name, to click on the program's window once it shows (RunProgram).</summary>
    Public Clicks As New Queue(Of String)
    Private WithEvents closer As Timer

    ''' <summary>Shows the form and lets it finish loading.</summary>
    Public Sub ShowForm(ByVal f As Form)
        StartCloser()
        f.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the button through its Click event, with any message box answered.</summary>
    Public Sub Click(ByVal b As Button)
        StartCloser()
        b.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Runs code that may raise message boxes, answering them.</summary>
    Public Sub Answering(ByVal action As Action)
        StartCloser()
        action()
    End Sub

    ''' <summary>
    ''' Runs a program of the test's output folder in a child process (for programs that end with
    ''' End), with its message boxes answered; returns their texts. env holds NAME=value pairs.
    ''' </summary>
    Public Function RunProgram(ByVal exe As String, ByVal clicks As String, ParamArray env() As String) As String()
        Dim start As New ProcessStartInfo("mono", "Answerer.exe " & exe & " " & clicks) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Environment.CurrentDirectory}
        For Each pair As String In env
            start.EnvironmentVariables(pair.Split("="c)(0)) = pair.Substring(pair.IndexOf("="c) + 1)
        Next
        Using child As Process = Process.Start(start)
            Dim output As String = child.StandardOutput.ReadToEnd()
            child.WaitForExit(120000)
            Return output.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("MSG: ")).Select(Function(l) l.Substring(5)).ToArray()
        End Using
    End Function

    Private Sub StartCloser()
        If closer Is Nothing Then
            closer = New Timer()
            closer.Interval = 50
            closer.Start()
        End If
    End Sub

    Private Sub closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
        ' A window is clicked only once it has been shown (its Load has finished).
        Dim shown As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each window As Form In Application.OpenForms.Cast(Of Form)().Reverse().Where(Function(f) f.Visible AndAlso Clicks.Count > 0 AndAlso (shown Is Nothing OrElse CBool(shown.GetValue(f))))
            If window.GetType().Name = "MessageBoxForm" Then Exit For
            Dim found As PropertyInfo = window.GetType().GetProperty(Clicks.Peek(), BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If found IsNot Nothing Then
                Clicks.Dequeue()
                window.BeginInvoke(New Action(AddressOf CType(found.GetValue(window), Button).PerformClick))
                Exit For
            End If
        Next
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(If(field Is Nothing, f.Text, CStr(field.GetValue(f))))
                f.DialogResult = DialogResult.OK
                f.Close()
            End If
        Next
    End Sub
End Module
