''' <summary>
''' Shows a bilingual notice about converting the parts of a document that are still unconverted,
''' but only when the show setting in data\FormShow.dat allows it. On load the form reads that
''' setting and either fills in its label and checkbox text or closes itself. Toggling the checkbox
''' rewrites the file, so the next load follows the user's choice.
''' </summary>
Public Class Info

    Public Sub New()
        MyBase.New()

        System.Windows.Forms.Application.EnableVisualStyles()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Info_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim showInfo As Boolean

        ' The relative path resolves against the current working directory.
        Dim reader As New System.IO.StreamReader("data\FormShow.dat")

        While reader.Peek >= 0

            Dim line As String = reader.ReadLine
            Dim part() As String = line.Split("="c)

            ' Keys starting with #, ; or ' are skipped, and only the key SHOW (in any case) is
            ' used; a later show line overrides an earlier one.
            If Not IsNothing(part) AndAlso part(0).Trim.Length > 0 AndAlso _
                (part(0).Trim.Chars(0) <> "#" And part(0).Trim.Chars(0) <> ";" And part(0).Trim.Chars(0) <> "'") AndAlso _
                part(0).Trim.ToUpper = "SHOW" Then
                ' A value above zero enables the notice, e.g. show=1 shows it and show=0 hides it.
                showInfo = IIf(part(1).Trim > 0, True, False)
            End If

        End While

        reader.Close()

        ' showInfo stays False when no show line exists, so the notice is then skipped.
        If showInfo = True Then

            lblinfo.Text = "ប្រសិនបើឯកសាររបស់លោកអ្នក កំពុងបើកនេះ បានធ្លាប់បំលែងរួចហើយ ឬ មានខ្មែរយូនីកូដខ្លះស្រាប់ហើយ ហើយលោកអ្នក មានបំណង ចង់បំលែងកន្លែង ខ្វះចន្លោះ ឬ កន្លែងពុំទាន់ បំលែង សូម លោកអ្នក បិទកម្មវិធីនេះសិន បន្ទាប់មក Select កន្លែងដែលពុំទាន់ បំលែង ហើយ ចុច ឆ្នុច Khmer Conversion សាជាថ្មីម្ដងទៀត។"
            lblinfo.Text &= vbNewLine & "If your active document is converted or Khmer Unicode already exist and you wish you convert some left parts, please quit the application and then select that area and press button Khmer Conversion again."

            chnextshow.Text = "មិនបង្ហាញនូវលើក្រោយទៀត (Do not show next time)"


        Else

            ' Closing during Load dismisses the form before it is displayed.
            Me.Close()
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    Private Sub chnextshow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chnextshow.CheckedChanged

        ' Each toggle overwrites the whole file with one show line, so unchecking the box restores
        ' show=1.
        Dim writer As New System.IO.StreamWriter("data\FormShow.dat")

        If chnextshow.Checked Then

            writer.WriteLine("show=0")
        Else
            writer.WriteLine("show=1")

        End If

        writer.Close()
    End Sub
End Class
