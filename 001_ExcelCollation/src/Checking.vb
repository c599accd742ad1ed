''' <summary>
''' The please-wait window the tools show while they sort, check or break lines. 001, 004, 010
''' and 011 share this one file.
''' </summary>
Public Class Checking
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "Khmer Unicode"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(260, 60)
        Controls.Add(New Label With {.Text = "Please wait...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub
End Class
