Namespace Data.Editor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscTerm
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
        Me.ListViewTerms = New System.Windows.Forms.ListView
        Me.LVColumnTerm = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LVColumnID = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ButtonNew = New System.Windows.Forms.Button
        Me.ButtonEdit = New System.Windows.Forms.Button
        Me.ButtonDelete = New System.Windows.Forms.Button
        Me.UscTermAssistant1 = New Siemens.Automation.Setup.RaSetup.uscTermAssistant
        Me.SuspendLayout()
        '
        'ListViewTerms
        '
        Me.ListViewTerms.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LVColumnTerm, Me.LVColumnID})
        Me.ListViewTerms.FullRowSelect = True
        Me.ListViewTerms.HideSelection = False
        Me.ListViewTerms.Location = New System.Drawing.Point(3, 3)
        Me.ListViewTerms.MultiSelect = False
        Me.ListViewTerms.Name = "ListViewTerms"
        Me.ListViewTerms.Size = New System.Drawing.Size(870, 200)
        Me.ListViewTerms.TabIndex = 0
        Me.ListViewTerms.UseCompatibleStateImageBehavior = False
        Me.ListViewTerms.View = System.Windows.Forms.View.Details
        '
        'LVColumnTerm
        '
        Me.LVColumnTerm.Text = "Term"
        Me.LVColumnTerm.Width = 800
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
        'UscTermAssistant1
        '
        Me.UscTermAssistant1.Enabled = False
        Me.UscTermAssistant1.Location = New System.Drawing.Point(3, 215)
        Me.UscTermAssistant1.Name = "UscTermAssistant1"
        Me.UscTermAssistant1.Size = New System.Drawing.Size(951, 372)
        Me.UscTermAssistant1.TabIndex = 4
        '
        'uscTerm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.ListViewTerms)
        Me.Controls.Add(Me.ButtonNew)
        Me.Controls.Add(Me.ButtonEdit)
        Me.Controls.Add(Me.ButtonDelete)
        Me.Controls.Add(Me.UscTermAssistant1)
        Me.Name = "uscTerm"
        Me.Size = New System.Drawing.Size(960, 595)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListViewTerms As System.Windows.Forms.ListView
    Friend WithEvents LVColumnTerm As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVColumnID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonNew As System.Windows.Forms.Button
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents UscTermAssistant1 As Siemens.Automation.Setup.RaSetup.uscTermAssistant
End Class
End Namespace
