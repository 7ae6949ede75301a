Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcLicenseNeeded
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Friend WithEvents AuthorList As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.AuthorList = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'AuthorList
        '
        Me.AuthorList.AcceptsReturn = True
        Me.AuthorList.AccessibleName = "RSLicenseNeeded"
        Me.AuthorList.BackColor = System.Drawing.SystemColors.Window
        Me.AuthorList.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AuthorList.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AuthorList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AuthorList.Location = New System.Drawing.Point(8, 8)
        Me.AuthorList.MaxLength = 0
        Me.AuthorList.Multiline = True
        Me.AuthorList.Name = "AuthorList"
        Me.AuthorList.ReadOnly = True
        Me.AuthorList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AuthorList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.AuthorList.Size = New System.Drawing.Size(684, 369)
        Me.AuthorList.TabIndex = 0
        Me.AuthorList.TabStop = False
        '
        'DcLicenseNeeded
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.AuthorList)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcLicenseNeeded"
        Me.Size = New System.Drawing.Size(705, 391)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
End Namespace
