Namespace Data.Editor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddDepEditor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListBoxSSFCodeSource = New System.Windows.Forms.ListBox
        Me.ButtonAdd = New System.Windows.Forms.Button
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.ListBoxSSFCodeTarget = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ButtonClearTarget = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"None", "Require", "EitherOrNotInst", "NoActionInst"})
        Me.ComboBox1.Location = New System.Drawing.Point(12, 24)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(468, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Additional Dependency Type"
        '
        'ListBoxSSFCodeSource
        '
        Me.ListBoxSSFCodeSource.Enabled = False
        Me.ListBoxSSFCodeSource.FormattingEnabled = True
        Me.ListBoxSSFCodeSource.Location = New System.Drawing.Point(12, 86)
        Me.ListBoxSSFCodeSource.Name = "ListBoxSSFCodeSource"
        Me.ListBoxSSFCodeSource.Size = New System.Drawing.Size(210, 290)
        Me.ListBoxSSFCodeSource.Sorted = True
        Me.ListBoxSSFCodeSource.TabIndex = 2
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Enabled = False
        Me.ButtonAdd.Location = New System.Drawing.Point(228, 158)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(35, 25)
        Me.ButtonAdd.TabIndex = 3
        Me.ButtonAdd.Text = ">"
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'ButtonRemove
        '
        Me.ButtonRemove.Enabled = False
        Me.ButtonRemove.Location = New System.Drawing.Point(228, 194)
        Me.ButtonRemove.Name = "ButtonRemove"
        Me.ButtonRemove.Size = New System.Drawing.Size(35, 25)
        Me.ButtonRemove.TabIndex = 4
        Me.ButtonRemove.Text = "<"
        Me.ButtonRemove.UseVisualStyleBackColor = True
        '
        'ListBoxSSFCodeTarget
        '
        Me.ListBoxSSFCodeTarget.Enabled = False
        Me.ListBoxSSFCodeTarget.FormattingEnabled = True
        Me.ListBoxSSFCodeTarget.Location = New System.Drawing.Point(270, 86)
        Me.ListBoxSSFCodeTarget.Name = "ListBoxSSFCodeTarget"
        Me.ListBoxSSFCodeTarget.Size = New System.Drawing.Size(210, 290)
        Me.ListBoxSSFCodeTarget.Sorted = True
        Me.ListBoxSSFCodeTarget.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Choose SSFCodes from list"
        '
        'ButtonClearTarget
        '
        Me.ButtonClearTarget.Enabled = False
        Me.ButtonClearTarget.Location = New System.Drawing.Point(228, 235)
        Me.ButtonClearTarget.Name = "ButtonClearTarget"
        Me.ButtonClearTarget.Size = New System.Drawing.Size(35, 25)
        Me.ButtonClearTarget.TabIndex = 7
        Me.ButtonClearTarget.Text = "<<"
        Me.ButtonClearTarget.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(416, 382)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(63, 25)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(347, 383)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(63, 25)
        Me.ButtonSave.TabIndex = 9
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'AddDepEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(491, 420)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonClearTarget)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListBoxSSFCodeTarget)
        Me.Controls.Add(Me.ButtonRemove)
        Me.Controls.Add(Me.ButtonAdd)
        Me.Controls.Add(Me.ListBoxSSFCodeSource)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "AddDepEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RS Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBoxSSFCodeSource As System.Windows.Forms.ListBox
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents ListBoxSSFCodeTarget As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonClearTarget As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
End Class
End Namespace
