Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcTermInstallation
	Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	'UserControl overrides dispose to clean up the component list.
	'UPGRADE_NOTE: Dispose wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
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
	Friend WithEvents InformationText As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.InformationText = New System.Windows.Forms.TextBox
		Me.SuspendLayout()
		'
		'InformationText
		'
		Me.InformationText.AcceptsReturn = True
		Me.InformationText.AccessibleName = "RSText"
		Me.InformationText.BackColor = System.Drawing.Color.White
		Me.InformationText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.InformationText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.InformationText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.InformationText.Location = New System.Drawing.Point(8, 8)
		Me.InformationText.MaxLength = 0
		Me.InformationText.Multiline = True
		Me.InformationText.Name = "InformationText"
		Me.InformationText.ReadOnly = True
		Me.InformationText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.InformationText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.InformationText.Size = New System.Drawing.Size(686, 369)
		Me.InformationText.TabIndex = 0
		'
		'DcTermInstallation
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.InformationText)
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "DcTermInstallation"
		Me.Size = New System.Drawing.Size(705, 391)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
End Namespace
