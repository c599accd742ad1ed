' Test helper shared by the test projects (linked into each): shows a form under Xvfb, clicks its
' buttons as a person would, and answers the message boxes the code raises, keeping their texts.
Imports System.Reflection

Public Module FormDriver
    Public Messages As New List(Of String)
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

    Private Sub StartCloser()
        If closer Is Nothing Then
            closer = New Timer()
            closer.Interval = 50
            closer.Start()
        End If
    End Sub

    Private Sub closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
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
