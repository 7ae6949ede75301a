Namespace DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DcWelcome2
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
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
	Friend WithEvents lblWelcome1 As System.Windows.Forms.Label
	Friend WithEvents lblWelcome2 As System.Windows.Forms.Label
	Friend WithEvents lblVersion As System.Windows.Forms.Label
	Friend WithEvents lblWelcome3 As System.Windows.Forms.Label
	Friend WithEvents lblWelcome4 As System.Windows.Forms.Label
	Friend WithEvents lblWelcome5 As System.Windows.Forms.Label
	Friend WithEvents Image1 As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Image1 = New System.Windows.Forms.Panel
		Me.lblWelcome1 = New System.Windows.Forms.Label
		Me.lblWelcome2 = New System.Windows.Forms.Label
		Me.lblVersion = New System.Windows.Forms.Label
		Me.lblWelcome3 = New System.Windows.Forms.Label
		Me.lblWelcome4 = New System.Windows.Forms.Label
		Me.lblWelcome5 = New System.Windows.Forms.Label
		Me.Image1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Image1
		'
		Me.Image1.BackColor = System.Drawing.SystemColors.Control
		Me.Image1.Controls.Add(Me.lblWelcome1)
		Me.Image1.Controls.Add(Me.lblWelcome2)
		Me.Image1.Controls.Add(Me.lblVersion)
		Me.Image1.Controls.Add(Me.lblWelcome3)
		Me.Image1.Controls.Add(Me.lblWelcome4)
		Me.Image1.Controls.Add(Me.lblWelcome5)
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Image1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Image1.Location = New System.Drawing.Point(0, 0)
		Me.Image1.Name = "Image1"
		Me.Image1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Image1.Size = New System.Drawing.Size(705, 455)
		Me.Image1.TabIndex = 0
		Me.Image1.TabStop = True
		'
		'lblWelcome1
		'
		Me.lblWelcome1.BackColor = System.Drawing.Color.Transparent
		Me.lblWelcome1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWelcome1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWelcome1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWelcome1.Location = New System.Drawing.Point(272, 45)
		Me.lblWelcome1.Name = "lblWelcome1"
		Me.lblWelcome1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWelcome1.Size = New System.Drawing.Size(408, 32)
		Me.lblWelcome1.TabIndex = 6
		Me.lblWelcome1.Text = "Willkommen zur Engineering Toolset-Installation"
		'
		'lblWelcome2
		'
		Me.lblWelcome2.BackColor = System.Drawing.Color.Transparent
		Me.lblWelcome2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWelcome2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWelcome2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWelcome2.Location = New System.Drawing.Point(272, 93)
		Me.lblWelcome2.Name = "lblWelcome2"
		Me.lblWelcome2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWelcome2.Size = New System.Drawing.Size(408, 53)
		Me.lblWelcome2.TabIndex = 5
		Me.lblWelcome2.Text = "Es wird dringend empfohlen, daß Sie alle Windows-Programme beenden, bevor Sie das" & _
			" Installationsprogramm ausführen."
		'
		'lblVersion
		'
		Me.lblVersion.BackColor = System.Drawing.Color.Transparent
		Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVersion.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(272, 77)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVersion.Size = New System.Drawing.Size(408, 16)
		Me.lblVersion.TabIndex = 4
		Me.lblVersion.Text = "Version: ?"
		Me.lblVersion.Visible = False
		'
		'lblWelcome3
		'
		Me.lblWelcome3.BackColor = System.Drawing.Color.Transparent
		Me.lblWelcome3.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWelcome3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWelcome3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWelcome3.Location = New System.Drawing.Point(272, 146)
		Me.lblWelcome3.Name = "lblWelcome3"
		Me.lblWelcome3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWelcome3.Size = New System.Drawing.Size(408, 80)
		Me.lblWelcome3.TabIndex = 3
		Me.lblWelcome3.Text = "Klicken Sie auf Abbrechen, um die Installation zu beenden, und schließen Sie ansch" & _
			"ließend alle geöffneten Programme. Wählen Sie Weiter, um mit der Installation fo" & _
			"rtzufahren."
		'
		'lblWelcome4
		'
		Me.lblWelcome4.BackColor = System.Drawing.Color.Transparent
		Me.lblWelcome4.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWelcome4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWelcome4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWelcome4.Location = New System.Drawing.Point(272, 242)
		Me.lblWelcome4.Name = "lblWelcome4"
		Me.lblWelcome4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWelcome4.Size = New System.Drawing.Size(408, 57)
		Me.lblWelcome4.TabIndex = 2
		Me.lblWelcome4.Text = "WARNUNG: Diese Anwendungen sind durch Urheberrecht und internationale Vereinbarung" & _
			"en geschützt."
		'
		'lblWelcome5
		'
		Me.lblWelcome5.BackColor = System.Drawing.Color.Transparent
		Me.lblWelcome5.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWelcome5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWelcome5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWelcome5.Location = New System.Drawing.Point(272, 310)
		Me.lblWelcome5.Name = "lblWelcome5"
		Me.lblWelcome5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWelcome5.Size = New System.Drawing.Size(408, 96)
		Me.lblWelcome5.TabIndex = 1
		Me.lblWelcome5.Text = "Unberechtigte Reproduktion oder nicht autorisierter Vertrieb dieser Anwendungen o" & _
			"der einer ihrer Komponenten wird gerichtlich verfolgt und kann zu erheblichen St" & _
			"rafen führen."
		'
		'DcWelcome2
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.Image1)
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "DcWelcome2"
		Me.Size = New System.Drawing.Size(705, 455)
		Me.Image1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
End Namespace
