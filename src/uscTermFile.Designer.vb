<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscTermFile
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
        Me.TextBoxInfo = New System.Windows.Forms.TextBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonReset = New System.Windows.Forms.Button()
        Me.ButtonAdd = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxRegistryKey = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxOperator = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBoxValueCompare = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDownTermmsgId = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxMustExist = New System.Windows.Forms.CheckBox()
        Me.ComboBoxAddPlaceholder = New System.Windows.Forms.ComboBox()
        Me.LabelExample = New System.Windows.Forms.Label()
        CType(Me.NumericUpDownTermmsgId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxInfo
        '
        Me.TextBoxInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextBoxInfo.Location = New System.Drawing.Point(0, 156)
        Me.TextBoxInfo.Multiline = True
        Me.TextBoxInfo.Name = "TextBoxInfo"
        Me.TextBoxInfo.ReadOnly = True
        Me.TextBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxInfo.Size = New System.Drawing.Size(780, 40)
        Me.TextBoxInfo.TabIndex = 18
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(141, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(63, 25)
        Me.ButtonCancel.TabIndex = 28
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonReset
        '
        Me.ButtonReset.Location = New System.Drawing.Point(72, 3)
        Me.ButtonReset.Name = "ButtonReset"
        Me.ButtonReset.Size = New System.Drawing.Size(63, 25)
        Me.ButtonReset.TabIndex = 27
        Me.ButtonReset.Text = "Reset"
        Me.ButtonReset.UseVisualStyleBackColor = True
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAdd.Location = New System.Drawing.Point(3, 3)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(63, 25)
        Me.ButtonAdd.TabIndex = 26
        Me.ButtonAdd.Text = "Add"
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 13)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Fullpath:"
        '
        'TextBoxRegistryKey
        '
        Me.TextBoxRegistryKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxRegistryKey.Location = New System.Drawing.Point(103, 34)
        Me.TextBoxRegistryKey.Name = "TextBoxRegistryKey"
        Me.TextBoxRegistryKey.Size = New System.Drawing.Size(633, 20)
        Me.TextBoxRegistryKey.TabIndex = 29
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Operator:"
        '
        'ComboBoxOperator
        '
        Me.ComboBoxOperator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOperator.FormattingEnabled = True
        Me.ComboBoxOperator.Items.AddRange(New Object() {"=", "<", "<>", ">", "<=", ">=", "EXIST", "NOTEXIST"})
        Me.ComboBoxOperator.Location = New System.Drawing.Point(103, 79)
        Me.ComboBoxOperator.Name = "ComboBoxOperator"
        Me.ComboBoxOperator.Size = New System.Drawing.Size(658, 21)
        Me.ComboBoxOperator.TabIndex = 31
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Value compare:"
        '
        'TextBoxValueCompare
        '
        Me.TextBoxValueCompare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxValueCompare.Location = New System.Drawing.Point(103, 106)
        Me.TextBoxValueCompare.Name = "TextBoxValueCompare"
        Me.TextBoxValueCompare.Size = New System.Drawing.Size(658, 20)
        Me.TextBoxValueCompare.TabIndex = 33
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 134)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "TermMsg Id:"
        '
        'NumericUpDownTermmsgId
        '
        Me.NumericUpDownTermmsgId.Location = New System.Drawing.Point(103, 132)
        Me.NumericUpDownTermmsgId.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownTermmsgId.Name = "NumericUpDownTermmsgId"
        Me.NumericUpDownTermmsgId.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDownTermmsgId.TabIndex = 35
        Me.NumericUpDownTermmsgId.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBoxMustExist
        '
        Me.CheckBoxMustExist.AutoSize = True
        Me.CheckBoxMustExist.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxMustExist.Location = New System.Drawing.Point(158, 133)
        Me.CheckBoxMustExist.Name = "CheckBoxMustExist"
        Me.CheckBoxMustExist.Size = New System.Drawing.Size(105, 17)
        Me.CheckBoxMustExist.TabIndex = 37
        Me.CheckBoxMustExist.Text = "Value must exist:"
        Me.CheckBoxMustExist.UseVisualStyleBackColor = True
        '
        'ComboBoxAddPlaceholder
        '
        Me.ComboBoxAddPlaceholder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxAddPlaceholder.FormattingEnabled = True
        Me.ComboBoxAddPlaceholder.Items.AddRange(New Object() {"ALREADYINSTALLEDFOLDER", "BUNDLEFOLDER", "COMMONFILESFOLDER32BIT", "INSTALLFOLDER", "PROGRAMDATAFOLDER", "PROGRAMFILESFOLDER32BIT", "PROGRAMFILESFOLDER64BIT", "RECORDFILEFOLDER", "RSEXEFOLDER", "RSLOGFOLDER", "S7BIN", "SHAREDPATH", "SHAREDDRIVE", "SSFFOLDER", "SYSTEMDRIVE", "SYSTEMFOLDER32BIT", "USERTEMPFOLDER", "WINDOWSFOLDER"})
        Me.ComboBoxAddPlaceholder.Location = New System.Drawing.Point(742, 33)
        Me.ComboBoxAddPlaceholder.Name = "ComboBoxAddPlaceholder"
        Me.ComboBoxAddPlaceholder.Size = New System.Drawing.Size(18, 21)
        Me.ComboBoxAddPlaceholder.TabIndex = 38
        '
        'LabelExample
        '
        Me.LabelExample.Location = New System.Drawing.Point(100, 57)
        Me.LabelExample.Name = "LabelExample"
        Me.LabelExample.Size = New System.Drawing.Size(660, 19)
        Me.LabelExample.TabIndex = 39
        Me.LabelExample.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'uscTermFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelExample)
        Me.Controls.Add(Me.ComboBoxAddPlaceholder)
        Me.Controls.Add(Me.CheckBoxMustExist)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NumericUpDownTermmsgId)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBoxValueCompare)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBoxOperator)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxRegistryKey)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonReset)
        Me.Controls.Add(Me.ButtonAdd)
        Me.Controls.Add(Me.TextBoxInfo)
        Me.Name = "uscTermFile"
        Me.Size = New System.Drawing.Size(780, 196)
        CType(Me.NumericUpDownTermmsgId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxInfo As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonReset As System.Windows.Forms.Button
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegistryKey As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOperator As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBoxValueCompare As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownTermmsgId As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxMustExist As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxAddPlaceholder As System.Windows.Forms.ComboBox
    Friend WithEvents LabelExample As System.Windows.Forms.Label
End Class
