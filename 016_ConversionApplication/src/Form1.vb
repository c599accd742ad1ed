''' <summary>
''' Windows Forms window that converts text typed in a legacy font encoding into Unicode, using
''' ZenbeLio library objects. The constructor creates one FormatString, which holds the input
''' sentence and its font name, and one ConversionController; every handler relies on both existing.
''' Choosing an entry in ComboBox1 sets the input box's display font, the engine label and the
''' FormatString's fontName. The Load handler picks the Limon family, so a font name is set before
''' the first conversion. Convert copies the typed text into the shared FormatString, passes it to
''' toUnicode and shows the returned sentence.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form
    Private graphF As String
    Private limonF As String
    Private abcF As String
    Private khekF As String
    'The following libary is user defined library
    Private converter As ZenbeLio.ConversionController
    'the libary in bracket of the following code line please replace by the direction of the class library file
    Private input As ZenbeLio.FormatString
    'to exute the main form
    <STAThread()> _
    Public Shared Sub main()
        ' Visual styles must be enabled before the first form is created, or the controls keep the
        ' classic look.
        Application.EnableVisualStyles()
        ' Run blocks until the form closes, so the application ends when this window is closed.
        Application.Run(New Form1())
    End Sub

    Public Sub New()
        MyBase.New()
        Try
            ' The FormatString starts with an empty sentence and a Limon font name; the Load
            ' handler overwrites the font name through ComboBox1.
            input = New ZenbeLio.FormatString("", "limon S1")
            converter = New ZenbeLio.ConversionController

        Catch ex As Exception
            ' If either object cannot be created, End stops the whole application after the
            ' message, so the form is never shown without them.
            MsgBox(ex.Message + vbCrLf + "Exception Source : " + ex.Source, MsgBoxStyle.Critical, "Legacy Font Converter")
            End
        End Try

        'The whole bellow code is auto gen. by the vb.net application
        'DO NOT touch their designer code here.
        InitializeComponent()

    End Sub

    Private Sub ConvertBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertBtn.Click
        Try
            ' The same FormatString is reused for every conversion, and its fontName keeps
            ' whatever ComboBox1 last set.
            input.sentence = NonUnicodeTextArea.Text
            Dim output As ZenbeLio.FormatString
            ' Only the sentence of the returned object is read.
            output = converter.toUnicode(input)
            unicodeTextArea.Text = output.sentence
        Catch ex As Exception
            ' A failed conversion is reported, but the form stays open and the output box keeps
            ' its old text.
            MsgBox(ex.Message + vbCrLf + "Exception Source : " + ex.Source, MsgBoxStyle.Critical, "Legacy Font Converter")
        End Try

    End Sub

    Private Sub clearBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearBtn.Click
        Try
            unicodeTextArea.Text = ""
            NonUnicodeTextArea.Text = ""
            ' Only the sentence is cleared; fontName is kept, so the chosen font survives a clear.
            input.sentence = ""
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Exception Source : " + ex.Source, MsgBoxStyle.Critical, "Legacy Font Converter")
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' TextChanged fires both when an item is picked and while text is typed. Text that matches no
    ''' case, such as a partly typed "Limon", leaves the previous font, label and fontName in place.
    ''' </summary>
    Private Sub ComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged
        Try
            Select Case ComboBox1.Text
                Case "Limon Family"
                    ' Each case builds a 20-point regular font in points, with 0 passed as the GDI
                    ' character set byte.
                    NonUnicodeTextArea.Font = New Font("Limon S1", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "Limon Engine"
                    input.fontName = "Limon S1"
                Case "ABC Family"
                    NonUnicodeTextArea.Font = New Font("ABC-FANCY-01", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "ABC Engine"
                    input.fontName = "ABC-FANCY-01"
                Case "ABC Zero SPACE"
                    NonUnicodeTextArea.Font = New Font("ABC-FANCY-01A", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "ABC Zero Space Engine"
                    input.fontName = "ABC-FANCY-01A"
                Case "Khek Family"
                    NonUnicodeTextArea.Font = New Font("Khek Anlongvill", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "Khek Engine"
                    input.fontName = "Khek Anlongvill"
                Case "FK Family"
                    NonUnicodeTextArea.Font = New Font("FK1", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "FK Engine"
                    input.fontName = "FK1"
                Case "Bhatambang and Shiemreap Font"
                    NonUnicodeTextArea.Font = New Font("Bhatambang", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "Battambang and Siemreap Engine"
                    input.fontName = "Bhatambang"
                Case "APSARA Font"
                    NonUnicodeTextArea.Font = New Font("APSARA", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "APSARA Engine"
                    input.fontName = "APSARA"
                Case "VORLEAK Font"
                    NonUnicodeTextArea.Font = New Font("VORLEAK", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "VORLEAK Engine"
                    input.fontName = "VORLEAK"
                Case "NORLEAK Font"
                    NonUnicodeTextArea.Font = New Font("NORLEAK", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    engineLabel.Text = "APSARA Engine"
                    input.fontName = "NORLEAK"
            End Select
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + "Exception Source : " + ex.Source, MsgBoxStyle.Critical, "Legacy Font Converter")
        End Try

    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting Text raises ComboBox1_TextChanged, which runs the "Limon Family" case and sets
        ' input.fontName to "Limon S1" before the user can convert.
        ComboBox1.Text = "Limon Family"

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
    End Sub


    Private Sub ConvertBtn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertBtn.MouseEnter
        ' SetToolTip replaces any earlier text for the control, so hovering again does not add
        ' duplicates.
        toolTip1.SetToolTip(convertBtn, "To Unicode")
    End Sub

    Private Sub clearBtn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles clearBtn.MouseEnter
        toolTip1.SetToolTip(clearBtn, "Clear All")
    End Sub

    Private Sub Button1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter
        toolTip1.SetToolTip(Button1, "Quit")
    End Sub

    Private Sub label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles label1.MouseEnter
        toolTip1.SetToolTip(label1, "Non-Unicode Text")
    End Sub

    Private Sub Label5_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.MouseEnter
        toolTip1.SetToolTip(Label5, "Chose Font")
    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter
        toolTip1.SetToolTip(Label2, "Output Unicode Text")
    End Sub
End Class
