Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Checker, the program's window, runs as its default instance, which khSpellCheck reads.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SpellCheckerWordAutomation.Checker
        End Sub
    End Class
End Namespace
