<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Khmer_Sorting_Excel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optDesc1 = New System.Windows.Forms.RadioButton
        Me.optAsc1 = New System.Windows.Forms.RadioButton
        Me.cmbType1 = New System.Windows.Forms.ComboBox
        Me.LblType1 = New System.Windows.Forms.Label
        Me.cmbSortby = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.optDesc2 = New System.Windows.Forms.RadioButton
        Me.optAsc2 = New System.Windows.Forms.RadioButton
        Me.cmbType2 = New System.Windows.Forms.ComboBox
        Me.LblType2 = New System.Windows.Forms.Label
        Me.cmbThenby = New System.Windows.Forms.ComboBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.LblThenBy = New System.Windows.Forms.Label
        Me.LblSortBy = New System.Windows.Forms.Label
        Me.LblTitle = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.optDesc1)
        Me.Panel1.Controls.Add(Me.optAsc1)
        Me.Panel1.Controls.Add(Me.cmbType1)
        Me.Panel1.Controls.Add(Me.LblType1)
        Me.Panel1.Controls.Add(Me.cmbSortby)
        Me.Panel1.Location = New System.Drawing.Point(22, 68)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(594, 84)
        Me.Panel1.TabIndex = 1
        '
        'optDesc1
        '
        Me.optDesc1.Image = My.Resources.Resources.Decending
        Me.optDesc1.Location = New System.Drawing.Point(448, 35)
        Me.optDesc1.Name = "optDesc1"
        Me.optDesc1.Size = New System.Drawing.Size(135, 37)
        Me.optDesc1.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.optDesc1, "Descending")
        Me.optDesc1.UseVisualStyleBackColor = True
        '
        'optAsc1
        '
        Me.optAsc1.Checked = True
        Me.optAsc1.Image = My.Resources.Resources.Acending
        Me.optAsc1.Location = New System.Drawing.Point(448, 10)
        Me.optAsc1.Name = "optAsc1"
        Me.optAsc1.Size = New System.Drawing.Size(145, 32)
        Me.optAsc1.TabIndex = 3
        Me.optAsc1.TabStop = True
        Me.ToolTip1.SetToolTip(Me.optAsc1, "Ascending")
        Me.optAsc1.UseVisualStyleBackColor = True
        '
        'cmbType1
        '
        Me.cmbType1.FormattingEnabled = True
        Me.cmbType1.Items.AddRange(New Object() {"Text", "Number"})
        Me.cmbType1.Location = New System.Drawing.Point(305, 21)
        Me.cmbType1.Name = "cmbType1"
        Me.cmbType1.Size = New System.Drawing.Size(115, 21)
        Me.cmbType1.TabIndex = 2
        '
        'LblType1
        '
        Me.LblType1.Image = My.Resources.Resources.Type
        Me.LblType1.Location = New System.Drawing.Point(172, 22)
        Me.LblType1.Name = "LblType1"
        Me.LblType1.Size = New System.Drawing.Size(130, 23)
        Me.LblType1.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.LblType1, "Type")
        '
        'cmbSortby
        '
        Me.cmbSortby.FormattingEnabled = True
        Me.cmbSortby.Location = New System.Drawing.Point(15, 21)
        Me.cmbSortby.Name = "cmbSortby"
        Me.cmbSortby.Size = New System.Drawing.Size(150, 21)
        Me.cmbSortby.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.optDesc2)
        Me.Panel2.Controls.Add(Me.optAsc2)
        Me.Panel2.Controls.Add(Me.cmbType2)
        Me.Panel2.Controls.Add(Me.LblType2)
        Me.Panel2.Controls.Add(Me.cmbThenby)
        Me.Panel2.Location = New System.Drawing.Point(22, 168)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(594, 84)
        Me.Panel2.TabIndex = 3
        '
        'optDesc2
        '
        Me.optDesc2.Image = My.Resources.Resources.Decending
        Me.optDesc2.Location = New System.Drawing.Point(448, 33)
        Me.optDesc2.Name = "optDesc2"
        Me.optDesc2.Size = New System.Drawing.Size(135, 37)
        Me.optDesc2.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.optDesc2, "Descending")
        Me.optDesc2.UseVisualStyleBackColor = True
        '
        'optAsc2
        '
        Me.optAsc2.Checked = True
        Me.optAsc2.Image = My.Resources.Resources.Acending
        Me.optAsc2.Location = New System.Drawing.Point(448, 9)
        Me.optAsc2.Name = "optAsc2"
        Me.optAsc2.Size = New System.Drawing.Size(145, 32)
        Me.optAsc2.TabIndex = 3
        Me.optAsc2.TabStop = True
        Me.ToolTip1.SetToolTip(Me.optAsc2, "Ascending")
        Me.optAsc2.UseVisualStyleBackColor = True
        '
        'cmbType2
        '
        Me.cmbType2.FormattingEnabled = True
        Me.cmbType2.Items.AddRange(New Object() {"Text", "Number"})
        Me.cmbType2.Location = New System.Drawing.Point(305, 19)
        Me.cmbType2.Name = "cmbType2"
        Me.cmbType2.Size = New System.Drawing.Size(115, 21)
        Me.cmbType2.TabIndex = 2
        '
        'LblType2
        '
        Me.LblType2.Image = My.Resources.Resources.Type
        Me.LblType2.Location = New System.Drawing.Point(172, 19)
        Me.LblType2.Name = "LblType2"
        Me.LblType2.Size = New System.Drawing.Size(130, 23)
        Me.LblType2.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.LblType2, "Type")
        '
        'cmbThenby
        '
        Me.cmbThenby.FormattingEnabled = True
        Me.cmbThenby.Location = New System.Drawing.Point(15, 17)
        Me.cmbThenby.Name = "cmbThenby"
        Me.cmbThenby.Size = New System.Drawing.Size(150, 21)
        Me.cmbThenby.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Image = My.Resources.Resources.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(500, 269)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(117, 45)
        Me.cmdCancel.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Cancel")
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Image = My.Resources.Resources.OK
        Me.cmdOK.Location = New System.Drawing.Point(377, 269)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(117, 45)
        Me.cmdOK.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.cmdOK, "OK")
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'LblThenBy
        '
        Me.LblThenBy.Image = My.Resources.Resources.then_by
        Me.LblThenBy.Location = New System.Drawing.Point(35, 155)
        Me.LblThenBy.Name = "LblThenBy"
        Me.LblThenBy.Size = New System.Drawing.Size(57, 25)
        Me.LblThenBy.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.LblThenBy, "Then By")
        '
        'LblSortBy
        '
        Me.LblSortBy.Image = My.Resources.Resources.Sort_By
        Me.LblSortBy.Location = New System.Drawing.Point(35, 56)
        Me.LblSortBy.Name = "LblSortBy"
        Me.LblSortBy.Size = New System.Drawing.Size(72, 27)
        Me.LblSortBy.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.LblSortBy, "Sort By")
        '
        'LblTitle
        '
        Me.LblTitle.Image = My.Resources.Resources.Khmer_Unicode_Sorting_Word_Automation
        Me.LblTitle.Location = New System.Drawing.Point(154, 9)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(315, 46)
        Me.LblTitle.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.LblTitle, "Khmer Unicode Sorting")
        '
        'Khmer_Sorting_Excel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 330)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.LblThenBy)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.LblSortBy)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Khmer_Sorting_Excel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Unicode Sorting Lab - Example Foundation"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmbSortby As System.Windows.Forms.ComboBox
    Friend WithEvents LblType1 As System.Windows.Forms.Label
    Friend WithEvents optDesc1 As System.Windows.Forms.RadioButton
    Friend WithEvents optAsc1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmbType1 As System.Windows.Forms.ComboBox
    Friend WithEvents LblSortBy As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LblType2 As System.Windows.Forms.Label
    Friend WithEvents cmbThenby As System.Windows.Forms.ComboBox
    Friend WithEvents cmbType2 As System.Windows.Forms.ComboBox
    Friend WithEvents optDesc2 As System.Windows.Forms.RadioButton
    Friend WithEvents optAsc2 As System.Windows.Forms.RadioButton
    Friend WithEvents LblThenBy As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
