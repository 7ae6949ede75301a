Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcLicense
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        UserControl_Initialize()
	End Sub
	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkYes As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOpenSource As System.Windows.Forms.Button
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkYes = New System.Windows.Forms.CheckBox
        Me.cmdOpenSource = New System.Windows.Forms.Button
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'chkYes
        '
        Me.chkYes.AccessibleName = "RSCheckYes"
        Me.chkYes.BackColor = System.Drawing.SystemColors.Control
        Me.chkYes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkYes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkYes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkYes.Location = New System.Drawing.Point(8, 325)
        Me.chkYes.Name = "chkYes"
        Me.chkYes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkYes.Size = New System.Drawing.Size(488, 63)
        Me.chkYes.TabIndex = 2
        Me.chkYes.Text = "Check1"
        Me.chkYes.UseVisualStyleBackColor = False
        '
        'cmdOpenSource
        '
        Me.cmdOpenSource.AccessibleName = "RSButtonOpenSource"
        Me.cmdOpenSource.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpenSource.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenSource.Location = New System.Drawing.Point(502, 325)
        Me.cmdOpenSource.Name = "cmdOpenSource"
        Me.cmdOpenSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpenSource.Size = New System.Drawing.Size(188, 60)
        Me.cmdOpenSource.TabIndex = 1
        Me.cmdOpenSource.Text = "Open Source"
        Me.cmdOpenSource.UseVisualStyleBackColor = False
        '
        'txtLicense
        '
        Me.txtLicense.AcceptsReturn = True
        Me.txtLicense.AccessibleName = "RSLicenseText"
        Me.txtLicense.BackColor = System.Drawing.SystemColors.Window
        Me.txtLicense.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLicense.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLicense.Location = New System.Drawing.Point(8, 8)
        Me.txtLicense.MaxLength = 0
        Me.txtLicense.Multiline = True
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.ReadOnly = True
        Me.txtLicense.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLicense.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLicense.Size = New System.Drawing.Size(682, 311)
        Me.txtLicense.TabIndex = 0
        Me.txtLicense.TabStop = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(8, 8)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(682, 311)
        Me.RichTextBox1.TabIndex = 3
        Me.RichTextBox1.Text = ""
        '
        'DcLicense
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.chkYes)
        Me.Controls.Add(Me.cmdOpenSource)
        Me.Controls.Add(Me.txtLicense)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcLicense"
        Me.Size = New System.Drawing.Size(705, 391)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
#End Region
End Class
End Namespace
