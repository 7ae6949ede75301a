Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcSql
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
	Friend WithEvents lbl64Bit As System.Windows.Forms.Label
	Friend WithEvents lblInstanceName As System.Windows.Forms.Label
	Friend WithEvents lblVersion As System.Windows.Forms.Label
	Friend WithEvents lblEdition As System.Windows.Forms.Label
	Friend WithEvents lblRelease As System.Windows.Forms.Label
	Friend WithEvents fraDescription As System.Windows.Forms.GroupBox
	Friend WithEvents cmbExistInstance As System.Windows.Forms.ComboBox
	Friend WithEvents lblExistInstance As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.fraDescription = New System.Windows.Forms.GroupBox
		Me.lbl64Bit = New System.Windows.Forms.Label
		Me.lblInstanceName = New System.Windows.Forms.Label
		Me.lblVersion = New System.Windows.Forms.Label
		Me.lblEdition = New System.Windows.Forms.Label
		Me.lblRelease = New System.Windows.Forms.Label
		Me.cmbExistInstance = New System.Windows.Forms.ComboBox
		Me.lblExistInstance = New System.Windows.Forms.Label
		Me.lblTitel = New System.Windows.Forms.Label
		Me.fraDescription.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraDescription
		'
		Me.fraDescription.BackColor = System.Drawing.SystemColors.Control
		Me.fraDescription.Controls.Add(Me.lbl64Bit)
		Me.fraDescription.Controls.Add(Me.lblInstanceName)
		Me.fraDescription.Controls.Add(Me.lblVersion)
		Me.fraDescription.Controls.Add(Me.lblEdition)
		Me.fraDescription.Controls.Add(Me.lblRelease)
		Me.fraDescription.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDescription.Location = New System.Drawing.Point(19, 200)
		Me.fraDescription.Name = "fraDescription"
		Me.fraDescription.Padding = New System.Windows.Forms.Padding(0)
		Me.fraDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDescription.Size = New System.Drawing.Size(661, 129)
		Me.fraDescription.TabIndex = 6
		Me.fraDescription.TabStop = False
		Me.fraDescription.Text = "Description"
		'
		'lbl64Bit
		'
		Me.lbl64Bit.AutoSize = True
		Me.lbl64Bit.BackColor = System.Drawing.Color.Transparent
		Me.lbl64Bit.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbl64Bit.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl64Bit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl64Bit.Location = New System.Drawing.Point(16, 100)
		Me.lbl64Bit.Name = "lbl64Bit"
		Me.lbl64Bit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbl64Bit.Size = New System.Drawing.Size(85, 13)
		Me.lbl64Bit.TabIndex = 12
		Me.lbl64Bit.Text = "64 Bit Instance:"
		'
		'lblInstanceName
		'
		Me.lblInstanceName.AutoSize = True
		Me.lblInstanceName.BackColor = System.Drawing.Color.Transparent
		Me.lblInstanceName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInstanceName.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInstanceName.ForeColor = System.Drawing.Color.Black
		Me.lblInstanceName.Location = New System.Drawing.Point(16, 24)
		Me.lblInstanceName.Name = "lblInstanceName"
		Me.lblInstanceName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInstanceName.Size = New System.Drawing.Size(85, 13)
		Me.lblInstanceName.TabIndex = 11
		Me.lblInstanceName.Text = "Instance Name:"
		'
		'lblVersion
		'
		Me.lblVersion.AutoSize = True
		Me.lblVersion.BackColor = System.Drawing.Color.Transparent
		Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVersion.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(16, 81)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVersion.Size = New System.Drawing.Size(48, 13)
		Me.lblVersion.TabIndex = 10
		Me.lblVersion.Text = "Version:"
		'
		'lblEdition
		'
		Me.lblEdition.AutoSize = True
		Me.lblEdition.BackColor = System.Drawing.Color.Transparent
		Me.lblEdition.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEdition.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEdition.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEdition.Location = New System.Drawing.Point(16, 62)
		Me.lblEdition.Name = "lblEdition"
		Me.lblEdition.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEdition.Size = New System.Drawing.Size(47, 13)
		Me.lblEdition.TabIndex = 9
		Me.lblEdition.Text = "Edition:"
		'
		'lblRelease
		'
		Me.lblRelease.AutoSize = True
		Me.lblRelease.BackColor = System.Drawing.Color.Transparent
		Me.lblRelease.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRelease.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRelease.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRelease.Location = New System.Drawing.Point(16, 43)
		Me.lblRelease.Name = "lblRelease"
		Me.lblRelease.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRelease.Size = New System.Drawing.Size(49, 13)
		Me.lblRelease.TabIndex = 7
		Me.lblRelease.Text = "Release:"
		'
		'cmbExistInstance
		'
		Me.cmbExistInstance.BackColor = System.Drawing.Color.White
		Me.cmbExistInstance.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbExistInstance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbExistInstance.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbExistInstance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbExistInstance.Location = New System.Drawing.Point(123, 87)
		Me.cmbExistInstance.Name = "cmbExistInstance"
		Me.cmbExistInstance.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbExistInstance.Size = New System.Drawing.Size(557, 21)
		Me.cmbExistInstance.TabIndex = 4
		'
		'lblExistInstance
		'
		Me.lblExistInstance.AutoSize = True
		Me.lblExistInstance.BackColor = System.Drawing.Color.Transparent
		Me.lblExistInstance.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExistInstance.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExistInstance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExistInstance.Location = New System.Drawing.Point(16, 90)
		Me.lblExistInstance.Name = "lblExistInstance"
		Me.lblExistInstance.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExistInstance.Size = New System.Drawing.Size(76, 13)
		Me.lblExistInstance.TabIndex = 5
		Me.lblExistInstance.Text = "Instanz Name"
		'
		'lblTitel
		'
		Me.lblTitel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitel.Location = New System.Drawing.Point(19, 23)
		Me.lblTitel.Name = "lblTitel"
		Me.lblTitel.Size = New System.Drawing.Size(661, 49)
		Me.lblTitel.TabIndex = 7
		'
		'DcSql
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.lblTitel)
		Me.Controls.Add(Me.fraDescription)
		Me.Controls.Add(Me.cmbExistInstance)
		Me.Controls.Add(Me.lblExistInstance)
		Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "DcSql"
		Me.Size = New System.Drawing.Size(705, 391)
		Me.fraDescription.ResumeLayout(False)
		Me.fraDescription.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lblTitel As System.Windows.Forms.Label
#End Region
End Class
End Namespace
