<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscTermAssistant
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
        Me.ButtonDelTerm = New System.Windows.Forms.Button()
        Me.ButtonEditTerm = New System.Windows.Forms.Button()
        Me.ButtonAddTermItem = New System.Windows.Forms.Button()
        Me.ListBoxTermStructur = New System.Windows.Forms.ListBox()
        Me.ButtonAddIfThen = New System.Windows.Forms.Button()
        Me.ButtonAddOr = New System.Windows.Forms.Button()
        Me.ButtonAddWarning = New System.Windows.Forms.Button()
        Me.TextBoxBuildTerm = New System.Windows.Forms.TextBox()
        Me.ButtonResetBuildTerm = New System.Windows.Forms.Button()
        Me.ButtonAddBuildTerm = New System.Windows.Forms.Button()
        Me.TabControlTerm = New System.Windows.Forms.TabControl()
        Me.TabPageRegistry = New System.Windows.Forms.TabPage()
        Me.TabPageCommandline = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonShowWholeTerm = New System.Windows.Forms.Button()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonCopyClipboard = New System.Windows.Forms.Button()
        Me.UscTermRegistry1 = New Siemens.Automation.Setup.RaSetup.uscTermRegistry()
        Me.UscTermCommandline1 = New Siemens.Automation.Setup.RaSetup.uscTermCommandline()
        Me.TabControlTerm.SuspendLayout()
        Me.TabPageRegistry.SuspendLayout()
        Me.TabPageCommandline.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonDelTerm
        '
        Me.ButtonDelTerm.Enabled = False
        Me.ButtonDelTerm.Location = New System.Drawing.Point(143, 106)
        Me.ButtonDelTerm.Name = "ButtonDelTerm"
        Me.ButtonDelTerm.Size = New System.Drawing.Size(35, 25)
        Me.ButtonDelTerm.TabIndex = 40
        Me.ButtonDelTerm.Text = "Del"
        Me.ButtonDelTerm.UseVisualStyleBackColor = True
        '
        'ButtonEditTerm
        '
        Me.ButtonEditTerm.Enabled = False
        Me.ButtonEditTerm.Location = New System.Drawing.Point(143, 75)
        Me.ButtonEditTerm.Name = "ButtonEditTerm"
        Me.ButtonEditTerm.Size = New System.Drawing.Size(35, 25)
        Me.ButtonEditTerm.TabIndex = 39
        Me.ButtonEditTerm.Text = "Edit"
        Me.ButtonEditTerm.UseVisualStyleBackColor = True
        '
        'ButtonAddTermItem
        '
        Me.ButtonAddTermItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddTermItem.Enabled = False
        Me.ButtonAddTermItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddTermItem.Location = New System.Drawing.Point(573, 23)
        Me.ButtonAddTermItem.Name = "ButtonAddTermItem"
        Me.ButtonAddTermItem.Size = New System.Drawing.Size(100, 25)
        Me.ButtonAddTermItem.TabIndex = 38
        Me.ButtonAddTermItem.Text = "Add term item"
        Me.ButtonAddTermItem.UseVisualStyleBackColor = True
        '
        'ListBoxTermStructur
        '
        Me.ListBoxTermStructur.Enabled = False
        Me.ListBoxTermStructur.FormattingEnabled = True
        Me.ListBoxTermStructur.Location = New System.Drawing.Point(5, 75)
        Me.ListBoxTermStructur.Name = "ListBoxTermStructur"
        Me.ListBoxTermStructur.Size = New System.Drawing.Size(132, 56)
        Me.ListBoxTermStructur.TabIndex = 36
        '
        'ButtonAddIfThen
        '
        Me.ButtonAddIfThen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddIfThen.Enabled = False
        Me.ButtonAddIfThen.Location = New System.Drawing.Point(771, 23)
        Me.ButtonAddIfThen.Name = "ButtonAddIfThen"
        Me.ButtonAddIfThen.Size = New System.Drawing.Size(75, 25)
        Me.ButtonAddIfThen.TabIndex = 35
        Me.ButtonAddIfThen.Text = "Add If Then"
        Me.ButtonAddIfThen.UseVisualStyleBackColor = True
        '
        'ButtonAddOr
        '
        Me.ButtonAddOr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddOr.Enabled = False
        Me.ButtonAddOr.Location = New System.Drawing.Point(690, 23)
        Me.ButtonAddOr.Name = "ButtonAddOr"
        Me.ButtonAddOr.Size = New System.Drawing.Size(75, 25)
        Me.ButtonAddOr.TabIndex = 34
        Me.ButtonAddOr.Text = "Add OR"
        Me.ButtonAddOr.UseVisualStyleBackColor = True
        '
        'ButtonAddWarning
        '
        Me.ButtonAddWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddWarning.Enabled = False
        Me.ButtonAddWarning.Location = New System.Drawing.Point(852, 23)
        Me.ButtonAddWarning.Name = "ButtonAddWarning"
        Me.ButtonAddWarning.Size = New System.Drawing.Size(91, 25)
        Me.ButtonAddWarning.TabIndex = 33
        Me.ButtonAddWarning.Text = "Add Warning"
        Me.ButtonAddWarning.UseVisualStyleBackColor = True
        '
        'TextBoxBuildTerm
        '
        Me.TextBoxBuildTerm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxBuildTerm.Location = New System.Drawing.Point(184, 75)
        Me.TextBoxBuildTerm.Multiline = True
        Me.TextBoxBuildTerm.Name = "TextBoxBuildTerm"
        Me.TextBoxBuildTerm.ReadOnly = True
        Me.TextBoxBuildTerm.Size = New System.Drawing.Size(759, 56)
        Me.TextBoxBuildTerm.TabIndex = 31
        '
        'ButtonResetBuildTerm
        '
        Me.ButtonResetBuildTerm.Enabled = False
        Me.ButtonResetBuildTerm.Location = New System.Drawing.Point(287, 22)
        Me.ButtonResetBuildTerm.Name = "ButtonResetBuildTerm"
        Me.ButtonResetBuildTerm.Size = New System.Drawing.Size(45, 25)
        Me.ButtonResetBuildTerm.TabIndex = 30
        Me.ButtonResetBuildTerm.Text = "Reset"
        Me.ButtonResetBuildTerm.UseVisualStyleBackColor = True
        '
        'ButtonAddBuildTerm
        '
        Me.ButtonAddBuildTerm.Enabled = False
        Me.ButtonAddBuildTerm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddBuildTerm.Location = New System.Drawing.Point(5, 24)
        Me.ButtonAddBuildTerm.Name = "ButtonAddBuildTerm"
        Me.ButtonAddBuildTerm.Size = New System.Drawing.Size(101, 25)
        Me.ButtonAddBuildTerm.TabIndex = 29
        Me.ButtonAddBuildTerm.Text = "Add build Term"
        Me.ButtonAddBuildTerm.UseVisualStyleBackColor = True
        '
        'TabControlTerm
        '
        Me.TabControlTerm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlTerm.Controls.Add(Me.TabPageRegistry)
        Me.TabControlTerm.Controls.Add(Me.TabPageCommandline)
        Me.TabControlTerm.Enabled = False
        Me.TabControlTerm.Location = New System.Drawing.Point(5, 137)
        Me.TabControlTerm.Name = "TabControlTerm"
        Me.TabControlTerm.SelectedIndex = 0
        Me.TabControlTerm.Size = New System.Drawing.Size(938, 232)
        Me.TabControlTerm.TabIndex = 28
        '
        'TabPageRegistry
        '
        Me.TabPageRegistry.Controls.Add(Me.UscTermRegistry1)
        Me.TabPageRegistry.Location = New System.Drawing.Point(4, 22)
        Me.TabPageRegistry.Name = "TabPageRegistry"
        Me.TabPageRegistry.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageRegistry.Size = New System.Drawing.Size(930, 206)
        Me.TabPageRegistry.TabIndex = 0
        Me.TabPageRegistry.Text = "Registry"
        Me.TabPageRegistry.UseVisualStyleBackColor = True
        '
        'TabPageCommandline
        '
        Me.TabPageCommandline.Controls.Add(Me.UscTermCommandline1)
        Me.TabPageCommandline.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCommandline.Name = "TabPageCommandline"
        Me.TabPageCommandline.Size = New System.Drawing.Size(930, 206)
        Me.TabPageCommandline.TabIndex = 2
        Me.TabPageCommandline.Text = "Commandline"
        Me.TabPageCommandline.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 15)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Builder:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(181, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Build term"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Structur"
        '
        'ButtonShowWholeTerm
        '
        Me.ButtonShowWholeTerm.Enabled = False
        Me.ButtonShowWholeTerm.Location = New System.Drawing.Point(179, 22)
        Me.ButtonShowWholeTerm.Name = "ButtonShowWholeTerm"
        Me.ButtonShowWholeTerm.Size = New System.Drawing.Size(102, 25)
        Me.ButtonShowWholeTerm.TabIndex = 41
        Me.ButtonShowWholeTerm.Text = "Show whole term"
        Me.ButtonShowWholeTerm.UseVisualStyleBackColor = True
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape4, Me.LineShape3, Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(951, 372)
        Me.ShapeContainer1.TabIndex = 42
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape4
        '
        Me.LineShape4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape4.Name = "LineShape4"
        Me.LineShape4.X1 = 5
        Me.LineShape4.X2 = 941
        Me.LineShape4.Y1 = 52
        Me.LineShape4.Y2 = 52
        '
        'LineShape3
        '
        Me.LineShape3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = 681
        Me.LineShape3.X2 = 681
        Me.LineShape3.Y1 = 24
        Me.LineShape3.Y2 = 46
        '
        'LineShape2
        '
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 172
        Me.LineShape2.X2 = 172
        Me.LineShape2.Y1 = 24
        Me.LineShape2.Y2 = 46
        '
        'LineShape1
        '
        Me.LineShape1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 5
        Me.LineShape1.X2 = 941
        Me.LineShape1.Y1 = 133
        Me.LineShape1.Y2 = 133
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Enabled = False
        Me.ButtonCancel.Location = New System.Drawing.Point(112, 23)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(51, 25)
        Me.ButtonCancel.TabIndex = 43
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonCopyClipboard
        '
        Me.ButtonCopyClipboard.Enabled = False
        Me.ButtonCopyClipboard.Location = New System.Drawing.Point(338, 22)
        Me.ButtonCopyClipboard.Name = "ButtonCopyClipboard"
        Me.ButtonCopyClipboard.Size = New System.Drawing.Size(108, 25)
        Me.ButtonCopyClipboard.TabIndex = 44
        Me.ButtonCopyClipboard.Text = "Copy to Clipboard"
        Me.ButtonCopyClipboard.UseVisualStyleBackColor = True
        '
        'UscTermRegistry1
        '
        Me.UscTermRegistry1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscTermRegistry1.Location = New System.Drawing.Point(3, 3)
        Me.UscTermRegistry1.Name = "UscTermRegistry1"
        Me.UscTermRegistry1.Size = New System.Drawing.Size(924, 200)
        Me.UscTermRegistry1.TabIndex = 0
        '
        'UscTermCommandline1
        '
        Me.UscTermCommandline1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UscTermCommandline1.Location = New System.Drawing.Point(0, 0)
        Me.UscTermCommandline1.Name = "UscTermCommandline1"
        Me.UscTermCommandline1.Size = New System.Drawing.Size(930, 206)
        Me.UscTermCommandline1.TabIndex = 0
        '
        'uscTermAssistant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonCopyClipboard)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonShowWholeTerm)
        Me.Controls.Add(Me.ButtonDelTerm)
        Me.Controls.Add(Me.ButtonEditTerm)
        Me.Controls.Add(Me.ButtonAddTermItem)
        Me.Controls.Add(Me.ListBoxTermStructur)
        Me.Controls.Add(Me.ButtonAddIfThen)
        Me.Controls.Add(Me.ButtonAddOr)
        Me.Controls.Add(Me.ButtonAddWarning)
        Me.Controls.Add(Me.TextBoxBuildTerm)
        Me.Controls.Add(Me.ButtonResetBuildTerm)
        Me.Controls.Add(Me.ButtonAddBuildTerm)
        Me.Controls.Add(Me.TabControlTerm)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Name = "uscTermAssistant"
        Me.Size = New System.Drawing.Size(951, 372)
        Me.TabControlTerm.ResumeLayout(False)
        Me.TabPageRegistry.ResumeLayout(False)
        Me.TabPageCommandline.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonDelTerm As System.Windows.Forms.Button
    Friend WithEvents ButtonEditTerm As System.Windows.Forms.Button
    Friend WithEvents ButtonAddTermItem As System.Windows.Forms.Button
    Friend WithEvents ListBoxTermStructur As System.Windows.Forms.ListBox
    Friend WithEvents ButtonAddIfThen As System.Windows.Forms.Button
    Friend WithEvents ButtonAddOr As System.Windows.Forms.Button
    Friend WithEvents ButtonAddWarning As System.Windows.Forms.Button
    Friend WithEvents TextBoxBuildTerm As System.Windows.Forms.TextBox
    Friend WithEvents ButtonResetBuildTerm As System.Windows.Forms.Button
    Friend WithEvents ButtonAddBuildTerm As System.Windows.Forms.Button
    Friend WithEvents TabControlTerm As System.Windows.Forms.TabControl
    Friend WithEvents TabPageRegistry As System.Windows.Forms.TabPage
    Friend WithEvents UscTermRegistry1 As uscTermRegistry
    Friend WithEvents TabPageCommandline As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonShowWholeTerm As System.Windows.Forms.Button
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents UscTermCommandline1 As uscTermCommandline
    Friend WithEvents ButtonCopyClipboard As System.Windows.Forms.Button

End Class
