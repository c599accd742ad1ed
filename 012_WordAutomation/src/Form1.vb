''' <summary>
''' The Excel conversion tool: attaches to the running Excel, converts its active workbook to
''' Unicode through ShapeModule.ConvertExcel (which reads this form's default instance for its
''' progress bar and converter) and ends.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents progBar As New ProgressBar With {.Dock = DockStyle.Fill}
    Public ConvertToUnicode As New ZenbeLio.ConversionController

    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.Form1)
    End Sub

    Public Sub New()
        Text = "Khmer Unicode Conversion"
        ClientSize = New Size(360, 30)
        Controls.Add(progBar)
    End Sub

    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Dim xlapp As Excel.Application = CType(GetObject(, "excel.application"), Excel.Application)
            ConvertExcel(xlapp, xlapp.ActiveWorkbook)
            MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Khmer Unicode Conversion")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Khmer Unicode Conversion")
        End Try
        End
    End Sub
End Class
