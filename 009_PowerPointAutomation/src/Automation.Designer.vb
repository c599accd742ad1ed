Partial Class Automation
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtBrowse As System.Windows.Forms.TextBox
    Friend WithEvents txtSaveAs As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnSaveAs As System.Windows.Forms.Button
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Automation))
        Me.txtBrowse = New System.Windows.Forms.TextBox
        Me.txtSaveAs = New System.Windows.Forms.TextBox
        Me.PBar = New System.Windows.Forms.ProgressBar
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.SFD = New System.Windows.Forms.SaveFileDialog
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnConvert = New System.Windows.Forms.Button
        Me.btnSaveAs = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'txtBrowse
        '
        Me.txtBrowse.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtBrowse.Location = New System.Drawing.Point(23, 63)
        Me.txtBrowse.Name = "txtBrowse"
        Me.txtBrowse.ReadOnly = True
        Me.txtBrowse.Size = New System.Drawing.Size(407, 20)
        Me.txtBrowse.TabIndex = 0
        '
        'txtSaveAs
        '
        Me.txtSaveAs.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtSaveAs.Location = New System.Drawing.Point(23, 103)
        Me.txtSaveAs.Name = "txtSaveAs"
        Me.txtSaveAs.ReadOnly = True
        Me.txtSaveAs.Size = New System.Drawing.Size(407, 20)
        Me.txtSaveAs.TabIndex = 1
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(23, 146)
        Me.PBar.Maximum = 1000
        Me.PBar.Name = "PBar"
        Me.PBar.Size = New System.Drawing.Size(495, 21)
        Me.PBar.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.quit
        Me.Button1.Location = New System.Drawing.Point(436, 177)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(82, 30)
        Me.Button1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Image = My.Resources.Conversion
        Me.Label1.Location = New System.Drawing.Point(127, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(281, 37)
        Me.Label1.TabIndex = 6
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnConvert
        '
        Me.btnConvert.Image = My.Resources.To_Unicode
        Me.btnConvert.Location = New System.Drawing.Point(23, 177)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(407, 30)
        Me.btnConvert.TabIndex = 4
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Image = My.Resources.Save_To
        Me.btnSaveAs.Location = New System.Drawing.Point(436, 99)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(82, 30)
        Me.btnSaveAs.TabIndex = 3
        '
        'btnBrowse
        '
        Me.btnBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowse.Image = My.Resources.Browse
        Me.btnBrowse.Location = New System.Drawing.Point(436, 57)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(82, 30)
        Me.btnBrowse.TabIndex = 0
        '
        'Automation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(544, 232)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.btnSaveAs)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtSaveAs)
        Me.Controls.Add(Me.txtBrowse)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Automation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Northwind Script Project (NSP) of Fabrikam Foundation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
