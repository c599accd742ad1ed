<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class KhmerSortingWord
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KhmerSortingWord))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmbType = New System.Windows.Forms.ComboBox
        Me.cmbSortBy = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblListHeader = New System.Windows.Forms.Label
        Me.lblSortBy = New System.Windows.Forms.Label
        Me.bntCancel = New System.Windows.Forms.Button
        Me.bntOK = New System.Windows.Forms.Button
        Me.rbHeaderRow = New System.Windows.Forms.RadioButton
        Me.rbNoHeaderRow = New System.Windows.Forms.RadioButton
        Me.chbNormalizedOutput = New System.Windows.Forms.CheckBox
        Me.rbDescending = New System.Windows.Forms.RadioButton
        Me.rbAscending = New System.Windows.Forms.RadioButton
        Me.lblType = New System.Windows.Forms.Label
        Me.LblTitle = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chbNormalizedOutput)
        Me.Panel1.Controls.Add(Me.rbDescending)
        Me.Panel1.Controls.Add(Me.rbAscending)
        Me.Panel1.Controls.Add(Me.cmbType)
        Me.Panel1.Controls.Add(Me.lblType)
        Me.Panel1.Controls.Add(Me.cmbSortBy)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'cmbType
        '
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Items.AddRange(New Object() {resources.GetString("cmbType.Items"), resources.GetString("cmbType.Items1")})
        resources.ApplyResources(Me.cmbType, "cmbType")
        Me.cmbType.Name = "cmbType"
        '
        'cmbSortBy
        '
        Me.cmbSortBy.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSortBy, "cmbSortBy")
        Me.cmbSortBy.Name = "cmbSortBy"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.rbHeaderRow)
        Me.Panel2.Controls.Add(Me.rbNoHeaderRow)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'lblListHeader
        '
        Me.lblListHeader.Image = My.Resources.Resources.List
        resources.ApplyResources(Me.lblListHeader, "lblListHeader")
        Me.lblListHeader.Name = "lblListHeader"
        '
        'lblSortBy
        '
        Me.lblSortBy.Image = My.Resources.Resources.Sort_By
        resources.ApplyResources(Me.lblSortBy, "lblSortBy")
        Me.lblSortBy.Name = "lblSortBy"
        '
        'bntCancel
        '
        Me.bntCancel.Image = My.Resources.Resources.Cancel
        resources.ApplyResources(Me.bntCancel, "bntCancel")
        Me.bntCancel.Name = "bntCancel"
        Me.bntCancel.UseVisualStyleBackColor = True
        '
        'bntOK
        '
        Me.bntOK.Image = My.Resources.Resources.OK
        resources.ApplyResources(Me.bntOK, "bntOK")
        Me.bntOK.Name = "bntOK"
        Me.bntOK.UseVisualStyleBackColor = True
        '
        'rbHeaderRow
        '
        Me.rbHeaderRow.Image = My.Resources.Resources.header_row
        resources.ApplyResources(Me.rbHeaderRow, "rbHeaderRow")
        Me.rbHeaderRow.Name = "rbHeaderRow"
        Me.rbHeaderRow.UseVisualStyleBackColor = True
        '
        'rbNoHeaderRow
        '
        Me.rbNoHeaderRow.Checked = True
        Me.rbNoHeaderRow.Image = My.Resources.Resources.No_header_row_copy
        resources.ApplyResources(Me.rbNoHeaderRow, "rbNoHeaderRow")
        Me.rbNoHeaderRow.Name = "rbNoHeaderRow"
        Me.rbNoHeaderRow.TabStop = True
        Me.rbNoHeaderRow.UseVisualStyleBackColor = True
        '
        'chbNormalizedOutput
        '
        Me.chbNormalizedOutput.Image = My.Resources.Resources.Normalize_Output
        resources.ApplyResources(Me.chbNormalizedOutput, "chbNormalizedOutput")
        Me.chbNormalizedOutput.Name = "chbNormalizedOutput"
        Me.chbNormalizedOutput.UseVisualStyleBackColor = True
        '
        'rbDescending
        '
        Me.rbDescending.Image = My.Resources.Resources.Decending
        resources.ApplyResources(Me.rbDescending, "rbDescending")
        Me.rbDescending.Name = "rbDescending"
        Me.rbDescending.UseVisualStyleBackColor = True
        '
        'rbAscending
        '
        Me.rbAscending.Checked = True
        Me.rbAscending.Image = My.Resources.Resources.Acending
        resources.ApplyResources(Me.rbAscending, "rbAscending")
        Me.rbAscending.Name = "rbAscending"
        Me.rbAscending.TabStop = True
        Me.rbAscending.UseVisualStyleBackColor = True
        '
        'lblType
        '
        Me.lblType.Image = My.Resources.Resources.Type
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.Name = "lblType"
        '
        'LblTitle
        '
        Me.LblTitle.Image = My.Resources.Resources.Khmer_Unicode_Sorting_Word_Automation
        resources.ApplyResources(Me.LblTitle, "LblTitle")
        Me.LblTitle.Name = "LblTitle"
        '
        'KhmerSortingWord
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblListHeader)
        Me.Controls.Add(Me.lblSortBy)
        Me.Controls.Add(Me.bntCancel)
        Me.Controls.Add(Me.bntOK)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LblTitle)
        Me.MaximizeBox = False
        Me.Name = "KhmerSortingWord"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmbSortBy As System.Windows.Forms.ComboBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents chbNormalizedOutput As System.Windows.Forms.CheckBox
    Friend WithEvents rbDescending As System.Windows.Forms.RadioButton
    Friend WithEvents rbAscending As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents bntOK As System.Windows.Forms.Button
    Friend WithEvents bntCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblSortBy As System.Windows.Forms.Label
    Friend WithEvents rbHeaderRow As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoHeaderRow As System.Windows.Forms.RadioButton
    Friend WithEvents lblListHeader As System.Windows.Forms.Label
End Class
