Namespace Data.Editor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscDependencies
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListViewDependencies = New System.Windows.Forms.ListView
        Me.LVColumnSequence = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LVColumnCommand = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LVColumnTargetSSFCode = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LVColumnAdditionalType = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LVColumnAdditionalSSFCode = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LVColumnID = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ButtonNew = New System.Windows.Forms.Button
        Me.ButtonEdit = New System.Windows.Forms.Button
        Me.ButtonDelete = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxSequence = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboBoxCommand = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ListBoxSSFCode = New System.Windows.Forms.ListBox
        Me.TextBoxTargetSSFCode = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBoxAdditionalType = New System.Windows.Forms.TextBox
        Me.TextBoxAdditionalSSFCode = New System.Windows.Forms.TextBox
        Me.ButtonAdditional = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBoxTerms = New System.Windows.Forms.TextBox
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ListViewDependencies
        '
        Me.ListViewDependencies.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LVColumnSequence, Me.LVColumnCommand, Me.LVColumnTargetSSFCode, Me.LVColumnAdditionalType, Me.LVColumnAdditionalSSFCode, Me.LVColumnID})
        Me.ListViewDependencies.FullRowSelect = True
        Me.ListViewDependencies.HideSelection = False
        Me.ListViewDependencies.Location = New System.Drawing.Point(3, 3)
        Me.ListViewDependencies.MultiSelect = False
        Me.ListViewDependencies.Name = "ListViewDependencies"
        Me.ListViewDependencies.Size = New System.Drawing.Size(870, 220)
        Me.ListViewDependencies.TabIndex = 0
        Me.ListViewDependencies.UseCompatibleStateImageBehavior = False
        Me.ListViewDependencies.View = System.Windows.Forms.View.Details
        '
        'LVColumnSequence
        '
        Me.LVColumnSequence.Text = "Sequence"
        '
        'LVColumnCommand
        '
        Me.LVColumnCommand.Text = "Command"
        Me.LVColumnCommand.Width = 120
        '
        'LVColumnTargetSSFCode
        '
        Me.LVColumnTargetSSFCode.Text = "TargetSSFCode"
        Me.LVColumnTargetSSFCode.Width = 200
        '
        'LVColumnAdditionalType
        '
        Me.LVColumnAdditionalType.Text = "AdditionalType"
        Me.LVColumnAdditionalType.Width = 120
        '
        'LVColumnAdditionalSSFCode
        '
        Me.LVColumnAdditionalSSFCode.Text = "AdditionalSSFCode"
        Me.LVColumnAdditionalSSFCode.Width = 250
        '
        'LVColumnID
        '
        Me.LVColumnID.Text = "ID"
        Me.LVColumnID.Width = 50
        '
        'ButtonNew
        '
        Me.ButtonNew.Location = New System.Drawing.Point(879, 3)
        Me.ButtonNew.Name = "ButtonNew"
        Me.ButtonNew.Size = New System.Drawing.Size(63, 25)
        Me.ButtonNew.TabIndex = 1
        Me.ButtonNew.Text = "New"
        Me.ButtonNew.UseVisualStyleBackColor = True
        '
        'ButtonEdit
        '
        Me.ButtonEdit.Location = New System.Drawing.Point(879, 34)
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.Size = New System.Drawing.Size(63, 25)
        Me.ButtonEdit.TabIndex = 2
        Me.ButtonEdit.Text = "Edit"
        Me.ButtonEdit.UseVisualStyleBackColor = True
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Location = New System.Drawing.Point(879, 65)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(63, 25)
        Me.ButtonDelete.TabIndex = 3
        Me.ButtonDelete.Text = "Del"
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 232)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Sequence"
        '
        'TextBoxSequence
        '
        Me.TextBoxSequence.Location = New System.Drawing.Point(6, 248)
        Me.TextBoxSequence.Name = "TextBoxSequence"
        Me.TextBoxSequence.ReadOnly = True
        Me.TextBoxSequence.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxSequence.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(79, 232)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Command"
        '
        'ComboBoxCommand
        '
        Me.ComboBoxCommand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCommand.Enabled = False
        Me.ComboBoxCommand.FormattingEnabled = True
        Me.ComboBoxCommand.Items.AddRange(New Object() {"Recommend", "Force", "Dependend", "Dependend2", "DependendForce", "DependendForce2", "DependendForce3", "DependendUncheck", "SetReset", "Toggle", "ToggleAlways", "ToggleForce", "ToggleUpdate", "UncheckGrey"})
        Me.ComboBoxCommand.Location = New System.Drawing.Point(82, 247)
        Me.ComboBoxCommand.Name = "ComboBoxCommand"
        Me.ComboBoxCommand.Size = New System.Drawing.Size(180, 21)
        Me.ComboBoxCommand.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 280)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "TargetSSFCode"
        '
        'ListBoxSSFCode
        '
        Me.ListBoxSSFCode.Enabled = False
        Me.ListBoxSSFCode.FormattingEnabled = True
        Me.ListBoxSSFCode.Location = New System.Drawing.Point(6, 322)
        Me.ListBoxSSFCode.Name = "ListBoxSSFCode"
        Me.ListBoxSSFCode.Size = New System.Drawing.Size(256, 264)
        Me.ListBoxSSFCode.Sorted = True
        Me.ListBoxSSFCode.TabIndex = 10
        '
        'TextBoxTargetSSFCode
        '
        Me.TextBoxTargetSSFCode.Location = New System.Drawing.Point(6, 296)
        Me.TextBoxTargetSSFCode.Name = "TextBoxTargetSSFCode"
        Me.TextBoxTargetSSFCode.ReadOnly = True
        Me.TextBoxTargetSSFCode.Size = New System.Drawing.Size(256, 20)
        Me.TextBoxTargetSSFCode.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(275, 232)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Additional Dependency"
        '
        'TextBoxAdditionalType
        '
        Me.TextBoxAdditionalType.Location = New System.Drawing.Point(278, 248)
        Me.TextBoxAdditionalType.Name = "TextBoxAdditionalType"
        Me.TextBoxAdditionalType.ReadOnly = True
        Me.TextBoxAdditionalType.Size = New System.Drawing.Size(120, 20)
        Me.TextBoxAdditionalType.TabIndex = 12
        '
        'TextBoxAdditionalSSFCode
        '
        Me.TextBoxAdditionalSSFCode.Location = New System.Drawing.Point(404, 248)
        Me.TextBoxAdditionalSSFCode.Name = "TextBoxAdditionalSSFCode"
        Me.TextBoxAdditionalSSFCode.ReadOnly = True
        Me.TextBoxAdditionalSSFCode.Size = New System.Drawing.Size(428, 20)
        Me.TextBoxAdditionalSSFCode.TabIndex = 13
        '
        'ButtonAdditional
        '
        Me.ButtonAdditional.Enabled = False
        Me.ButtonAdditional.Location = New System.Drawing.Point(838, 246)
        Me.ButtonAdditional.Name = "ButtonAdditional"
        Me.ButtonAdditional.Size = New System.Drawing.Size(35, 23)
        Me.ButtonAdditional.TabIndex = 14
        Me.ButtonAdditional.Text = "..."
        Me.ButtonAdditional.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(275, 280)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Terms (one in each line)"
        '
        'TextBoxTerms
        '
        Me.TextBoxTerms.Location = New System.Drawing.Point(278, 296)
        Me.TextBoxTerms.Multiline = True
        Me.TextBoxTerms.Name = "TextBoxTerms"
        Me.TextBoxTerms.ReadOnly = True
        Me.TextBoxTerms.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxTerms.Size = New System.Drawing.Size(595, 290)
        Me.TextBoxTerms.TabIndex = 16
        Me.TextBoxTerms.WordWrap = False
        '
        'ButtonSave
        '
        Me.ButtonSave.Enabled = False
        Me.ButtonSave.Location = New System.Drawing.Point(741, 596)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(63, 25)
        Me.ButtonSave.TabIndex = 17
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Enabled = False
        Me.ButtonCancel.Location = New System.Drawing.Point(810, 596)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(63, 25)
        Me.ButtonCancel.TabIndex = 18
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'uscDependencies
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.ListViewDependencies)
        Me.Controls.Add(Me.ButtonNew)
        Me.Controls.Add(Me.ButtonEdit)
        Me.Controls.Add(Me.ButtonDelete)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxSequence)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBoxCommand)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBoxTargetSSFCode)
        Me.Controls.Add(Me.ListBoxSSFCode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxAdditionalType)
        Me.Controls.Add(Me.TextBoxAdditionalSSFCode)
        Me.Controls.Add(Me.ButtonAdditional)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxTerms)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Name = "uscDependencies"
        Me.Size = New System.Drawing.Size(950, 630)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListViewDependencies As System.Windows.Forms.ListView
    Friend WithEvents LVColumnSequence As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVColumnCommand As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVColumnTargetSSFCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVColumnAdditionalType As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVColumnAdditionalSSFCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVColumnID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonNew As System.Windows.Forms.Button
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSequence As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCommand As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ListBoxSSFCode As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxTargetSSFCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxAdditionalType As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxAdditionalSSFCode As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAdditional As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTerms As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
End Namespace
