Namespace Data.Editor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscPackageSettings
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBoxPreSelect = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxSelectTerm = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxSetupLanguageDefault = New System.Windows.Forms.ComboBox
        Me.ButtonEdit = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PreSelect"
        '
        'ComboBoxPreSelect
        '
        Me.ComboBoxPreSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPreSelect.Enabled = False
        Me.ComboBoxPreSelect.FormattingEnabled = True
        Me.ComboBoxPreSelect.Items.AddRange(New Object() {"", "Recommend", "Force"})
        Me.ComboBoxPreSelect.Location = New System.Drawing.Point(6, 24)
        Me.ComboBoxPreSelect.Name = "ComboBoxPreSelect"
        Me.ComboBoxPreSelect.Size = New System.Drawing.Size(200, 21)
        Me.ComboBoxPreSelect.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "SelectTerm"
        '
        'TextBoxSelectTerm
        '
        Me.TextBoxSelectTerm.Enabled = False
        Me.TextBoxSelectTerm.Location = New System.Drawing.Point(6, 72)
        Me.TextBoxSelectTerm.Name = "TextBoxSelectTerm"
        Me.TextBoxSelectTerm.Size = New System.Drawing.Size(700, 20)
        Me.TextBoxSelectTerm.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "SetupLanguageDefault"
        '
        'ComboBoxSetupLanguageDefault
        '
        Me.ComboBoxSetupLanguageDefault.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSetupLanguageDefault.Enabled = False
        Me.ComboBoxSetupLanguageDefault.FormattingEnabled = True
        Me.ComboBoxSetupLanguageDefault.Items.AddRange(New Object() {"de", "en", "fr", "es", "it", "jp", "zh-cn", "zh-tw", "ko"})
        Me.ComboBoxSetupLanguageDefault.Location = New System.Drawing.Point(6, 120)
        Me.ComboBoxSetupLanguageDefault.Name = "ComboBoxSetupLanguageDefault"
        Me.ComboBoxSetupLanguageDefault.Size = New System.Drawing.Size(200, 21)
        Me.ComboBoxSetupLanguageDefault.TabIndex = 5
        '
        'ButtonEdit
        '
        Me.ButtonEdit.Location = New System.Drawing.Point(505, 160)
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.Size = New System.Drawing.Size(63, 25)
        Me.ButtonEdit.TabIndex = 6
        Me.ButtonEdit.Text = "Edit"
        Me.ButtonEdit.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Enabled = False
        Me.ButtonSave.Location = New System.Drawing.Point(574, 160)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(63, 25)
        Me.ButtonSave.TabIndex = 7
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Enabled = False
        Me.ButtonCancel.Location = New System.Drawing.Point(643, 160)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(63, 25)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'uscPackageSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxPreSelect)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxSelectTerm)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBoxSetupLanguageDefault)
        Me.Controls.Add(Me.ButtonEdit)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Name = "uscPackageSettings"
        Me.Size = New System.Drawing.Size(715, 195)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPreSelect As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSelectTerm As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSetupLanguageDefault As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
End Namespace
