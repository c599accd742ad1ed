Partial Class Info
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblinfo As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chnextshow As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblinfo = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.chnextshow = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblinfo
        '
        Me.lblinfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblinfo.Font = New System.Drawing.Font("Khmer Kampot", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinfo.ForeColor = System.Drawing.Color.Red
        Me.lblinfo.Location = New System.Drawing.Point(8, 8)
        Me.lblinfo.Name = "lblinfo"
        Me.lblinfo.Size = New System.Drawing.Size(416, 168)
        Me.lblinfo.TabIndex = 0
        Me.lblinfo.Text = "Label1"
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(288, 176)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(128, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "យល់ព្រម (OK)"
        '
        'chnextshow
        '
        Me.chnextshow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chnextshow.Location = New System.Drawing.Point(8, 177)
        Me.chnextshow.Name = "chnextshow"
        Me.chnextshow.Size = New System.Drawing.Size(280, 24)
        Me.chnextshow.TabIndex = 2
        Me.chnextshow.Text = "CheckBox1"
        '
        'Info
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 23)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(432, 206)
        Me.Controls.Add(Me.chnextshow)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblinfo)
        Me.Font = New System.Drawing.Font("Khmer Kampot", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Info"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ព័ត៍មាន (Information)"
        Me.ResumeLayout(False)

    End Sub

End Class
