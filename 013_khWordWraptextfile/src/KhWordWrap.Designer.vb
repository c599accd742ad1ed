Partial Class KhWordWrap
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KhWordWrap))
        Me.tbOutputfile = New System.Windows.Forms.TextBox()
        Me.tbInputFile = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lbProcessing = New System.Windows.Forms.Label()
        Me.bntSaveto = New System.Windows.Forms.Button()
        Me.bntBrowse = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.bntQuit = New System.Windows.Forms.Button()
        Me.bntWraptext = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'tbOutputfile
        '
        Me.tbOutputfile.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbOutputfile.Location = New System.Drawing.Point(24, 168)
        Me.tbOutputfile.Name = "tbOutputfile"
        Me.tbOutputfile.Size = New System.Drawing.Size(408, 21)
        Me.tbOutputfile.TabIndex = 20
        '
        'tbInputFile
        '
        Me.tbInputFile.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbInputFile.Location = New System.Drawing.Point(24, 104)
        Me.tbInputFile.Name = "tbInputFile"
        Me.tbInputFile.Size = New System.Drawing.Size(408, 21)
        Me.tbInputFile.TabIndex = 19
        '
        'lbProcessing
        '
        Me.lbProcessing.Location = New System.Drawing.Point(24, 200)
        Me.lbProcessing.Name = "lbProcessing"
        Me.lbProcessing.Size = New System.Drawing.Size(128, 23)
        Me.lbProcessing.TabIndex = 23
        '
        'bntSaveto
        '
        Me.bntSaveto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bntSaveto.Image = My.Resources.Resources.Save_To
        Me.bntSaveto.Location = New System.Drawing.Point(440, 163)
        Me.bntSaveto.Name = "bntSaveto"
        Me.bntSaveto.Size = New System.Drawing.Size(76, 30)
        Me.bntSaveto.TabIndex = 22
        '
        'bntBrowse
        '
        Me.bntBrowse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bntBrowse.Image = My.Resources.Resources.Browse
        Me.bntBrowse.Location = New System.Drawing.Point(440, 99)
        Me.bntBrowse.Name = "bntBrowse"
        Me.bntBrowse.Size = New System.Drawing.Size(76, 30)
        Me.bntBrowse.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Image = My.Resources.Resources.Line_Breaking
        Me.Label3.Location = New System.Drawing.Point(32, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(463, 44)
        Me.Label3.TabIndex = 18
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Image = My.Resources.Resources.Result
        Me.Label2.Location = New System.Drawing.Point(24, 142)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 18)
        Me.Label2.TabIndex = 17
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Image = My.Resources.Resources.Input_text_to_sort
        Me.label1.Location = New System.Drawing.Point(24, 74)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(62, 22)
        Me.label1.TabIndex = 16
        '
        'bntQuit
        '
        Me.bntQuit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bntQuit.Image = My.Resources.Resources.quit
        Me.bntQuit.Location = New System.Drawing.Point(413, 211)
        Me.bntQuit.Name = "bntQuit"
        Me.bntQuit.Size = New System.Drawing.Size(103, 37)
        Me.bntQuit.TabIndex = 22
        '
        'bntWraptext
        '
        Me.bntWraptext.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bntWraptext.Image = My.Resources.Resources.start
        Me.bntWraptext.Location = New System.Drawing.Point(304, 211)
        Me.bntWraptext.Name = "bntWraptext"
        Me.bntWraptext.Size = New System.Drawing.Size(103, 37)
        Me.bntWraptext.TabIndex = 21
        '
        'KhWordWrap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 263)
        Me.Controls.Add(Me.bntSaveto)
        Me.Controls.Add(Me.bntBrowse)
        Me.Controls.Add(Me.tbOutputfile)
        Me.Controls.Add(Me.tbInputFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.bntQuit)
        Me.Controls.Add(Me.bntWraptext)
        Me.Controls.Add(Me.lbProcessing)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "KhWordWrap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Northwind Language Group(NLG) of Example Fund"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents bntSaveto As System.Windows.Forms.Button
    Friend WithEvents bntBrowse As System.Windows.Forms.Button
    Friend WithEvents bntQuit As System.Windows.Forms.Button
    Friend WithEvents bntWraptext As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tbOutputfile As System.Windows.Forms.TextBox
    Friend WithEvents tbInputFile As System.Windows.Forms.TextBox
    Friend WithEvents lbProcessing As System.Windows.Forms.Label

End Class
