<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscTermRegistry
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
        Me.TextBoxRegistryKey = New System.Windows.Forms.TextBox()
        Me.TextBoxValueName = New System.Windows.Forms.TextBox()
        Me.ComboBoxOperator = New System.Windows.Forms.ComboBox()
        Me.TextBoxValueCompare = New System.Windows.Forms.TextBox()
        Me.NumericUpDownTermmsgId = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxMustExist = New System.Windows.Forms.CheckBox()
        Me.CheckBox64Bit = New System.Windows.Forms.CheckBox()
        Me.ComboBoxRoot = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBoxInfo = New System.Windows.Forms.TextBox()
        Me.ComboBoxActionFalse = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ButtonAdd = New System.Windows.Forms.Button()
        Me.ButtonReset = New System.Windows.Forms.Button()
        Me.ButtonORValueCompare = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownTermmsgId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxRegistryKey
        '
        Me.TextBoxRegistryKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxRegistryKey.Location = New System.Drawing.Point(107, 57)
        Me.TextBoxRegistryKey.Name = "TextBoxRegistryKey"
        Me.TextBoxRegistryKey.Size = New System.Drawing.Size(465, 20)
        Me.TextBoxRegistryKey.TabIndex = 2
        '
        'TextBoxValueName
        '
        Me.TextBoxValueName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxValueName.Location = New System.Drawing.Point(107, 81)
        Me.TextBoxValueName.Name = "TextBoxValueName"
        Me.TextBoxValueName.Size = New System.Drawing.Size(465, 20)
        Me.TextBoxValueName.TabIndex = 3
        '
        'ComboBoxOperator
        '
        Me.ComboBoxOperator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOperator.FormattingEnabled = True
        Me.ComboBoxOperator.Items.AddRange(New Object() {"=", "<", "<>", ">", "<=", ">=", "EXIST", "NOTEXIST", "=$", "<>$"})
        Me.ComboBoxOperator.Location = New System.Drawing.Point(107, 105)
        Me.ComboBoxOperator.Name = "ComboBoxOperator"
        Me.ComboBoxOperator.Size = New System.Drawing.Size(465, 21)
        Me.ComboBoxOperator.TabIndex = 4
        '
        'TextBoxValueCompare
        '
        Me.TextBoxValueCompare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxValueCompare.Location = New System.Drawing.Point(107, 130)
        Me.TextBoxValueCompare.Name = "TextBoxValueCompare"
        Me.TextBoxValueCompare.Size = New System.Drawing.Size(411, 20)
        Me.TextBoxValueCompare.TabIndex = 5
        '
        'NumericUpDownTermmsgId
        '
        Me.NumericUpDownTermmsgId.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDownTermmsgId.Location = New System.Drawing.Point(672, 32)
        Me.NumericUpDownTermmsgId.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownTermmsgId.Name = "NumericUpDownTermmsgId"
        Me.NumericUpDownTermmsgId.Size = New System.Drawing.Size(47, 20)
        Me.NumericUpDownTermmsgId.TabIndex = 6
        Me.NumericUpDownTermmsgId.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBoxMustExist
        '
        Me.CheckBoxMustExist.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxMustExist.AutoSize = True
        Me.CheckBoxMustExist.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxMustExist.Location = New System.Drawing.Point(581, 58)
        Me.CheckBoxMustExist.Name = "CheckBoxMustExist"
        Me.CheckBoxMustExist.Size = New System.Drawing.Size(105, 17)
        Me.CheckBoxMustExist.TabIndex = 7
        Me.CheckBoxMustExist.Text = "Value must exist:"
        Me.CheckBoxMustExist.UseVisualStyleBackColor = True
        '
        'CheckBox64Bit
        '
        Me.CheckBox64Bit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox64Bit.AutoSize = True
        Me.CheckBox64Bit.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox64Bit.Location = New System.Drawing.Point(592, 81)
        Me.CheckBox64Bit.Name = "CheckBox64Bit"
        Me.CheckBox64Bit.Size = New System.Drawing.Size(94, 17)
        Me.CheckBox64Bit.TabIndex = 8
        Me.CheckBox64Bit.Text = "Registry 64Bit:"
        Me.CheckBox64Bit.UseVisualStyleBackColor = True
        '
        'ComboBoxRoot
        '
        Me.ComboBoxRoot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxRoot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRoot.FormattingEnabled = True
        Me.ComboBoxRoot.Items.AddRange(New Object() {"HKEY_CURRENT_USER", "HKEY_LOCAL_MACHINE", "HKEY_USERS"})
        Me.ComboBoxRoot.Location = New System.Drawing.Point(107, 32)
        Me.ComboBoxRoot.Name = "ComboBoxRoot"
        Me.ComboBoxRoot.Size = New System.Drawing.Size(465, 21)
        Me.ComboBoxRoot.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(601, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "TermMsg Id:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Root:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Registrykey:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Value name:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Operator:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 134)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Value compare:"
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
        Me.TextBoxInfo.TabIndex = 16
        '
        'ComboBoxActionFalse
        '
        Me.ComboBoxActionFalse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxActionFalse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxActionFalse.FormattingEnabled = True
        Me.ComboBoxActionFalse.Items.AddRange(New Object() {"<Empty>", "ShowTermDialog"})
        Me.ComboBoxActionFalse.Location = New System.Drawing.Point(672, 104)
        Me.ComboBoxActionFalse.Name = "ComboBoxActionFalse"
        Me.ComboBoxActionFalse.Size = New System.Drawing.Size(104, 21)
        Me.ComboBoxActionFalse.TabIndex = 17
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(598, 107)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Action False:"
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAdd.Location = New System.Drawing.Point(14, 3)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(63, 25)
        Me.ButtonAdd.TabIndex = 19
        Me.ButtonAdd.Text = "Add"
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'ButtonReset
        '
        Me.ButtonReset.Location = New System.Drawing.Point(83, 3)
        Me.ButtonReset.Name = "ButtonReset"
        Me.ButtonReset.Size = New System.Drawing.Size(63, 25)
        Me.ButtonReset.TabIndex = 20
        Me.ButtonReset.Text = "Reset"
        Me.ButtonReset.UseVisualStyleBackColor = True
        '
        'ButtonORValueCompare
        '
        Me.ButtonORValueCompare.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonORValueCompare.Location = New System.Drawing.Point(524, 130)
        Me.ButtonORValueCompare.Name = "ButtonORValueCompare"
        Me.ButtonORValueCompare.Size = New System.Drawing.Size(48, 20)
        Me.ButtonORValueCompare.TabIndex = 21
        Me.ButtonORValueCompare.Text = "OR"
        Me.ButtonORValueCompare.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(152, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(63, 25)
        Me.ButtonCancel.TabIndex = 22
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'uscTermRegistry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonORValueCompare)
        Me.Controls.Add(Me.ButtonReset)
        Me.Controls.Add(Me.ButtonAdd)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ComboBoxActionFalse)
        Me.Controls.Add(Me.TextBoxInfo)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBoxRoot)
        Me.Controls.Add(Me.CheckBox64Bit)
        Me.Controls.Add(Me.CheckBoxMustExist)
        Me.Controls.Add(Me.NumericUpDownTermmsgId)
        Me.Controls.Add(Me.TextBoxValueCompare)
        Me.Controls.Add(Me.ComboBoxOperator)
        Me.Controls.Add(Me.TextBoxValueName)
        Me.Controls.Add(Me.TextBoxRegistryKey)
        Me.Name = "uscTermRegistry"
        Me.Size = New System.Drawing.Size(780, 196)
        CType(Me.NumericUpDownTermmsgId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxRegistryKey As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxValueName As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxOperator As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxValueCompare As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDownTermmsgId As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxMustExist As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox64Bit As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxRoot As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBoxInfo As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxActionFalse As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonReset As System.Windows.Forms.Button
    Friend WithEvents ButtonORValueCompare As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
