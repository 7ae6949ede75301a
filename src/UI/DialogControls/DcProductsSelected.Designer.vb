Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcProductsSelected
	Inherits System.Windows.Forms.UserControl
#Region "Vom Windows Form-Designer generierter Code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()
		UserControl_Initialize()
	End Sub
	'UserControl überschreibt Dispose zum Bereinigen der Komponentenliste.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents chkUnattendedInstallation As System.Windows.Forms.CheckBox
	Friend WithEvents lblRequired As System.Windows.Forms.Label
	Friend WithEvents lblUsesCount As System.Windows.Forms.Label
	Friend WithEvents lblEstimatedTime As System.Windows.Forms.Label
	Friend WithEvents lblEstimatedTimeCount As System.Windows.Forms.Label
	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.chkUnattendedInstallation = New System.Windows.Forms.CheckBox()
		Me.lblRequired = New System.Windows.Forms.Label()
		Me.lblUsesCount = New System.Windows.Forms.Label()
		Me.lblEstimatedTime = New System.Windows.Forms.Label()
		Me.lblEstimatedTimeCount = New System.Windows.Forms.Label()
		Me.ListView1 = New System.Windows.Forms.ListView()
		Me.SuspendLayout()
		'
		'chkUnattendedInstallation
		'
		Me.chkUnattendedInstallation.BackColor = System.Drawing.SystemColors.Control
		Me.chkUnattendedInstallation.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkUnattendedInstallation.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkUnattendedInstallation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUnattendedInstallation.Location = New System.Drawing.Point(9, 363)
		Me.chkUnattendedInstallation.Name = "chkUnattendedInstallation"
		Me.chkUnattendedInstallation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkUnattendedInstallation.Size = New System.Drawing.Size(334, 18)
		Me.chkUnattendedInstallation.TabIndex = 5
		Me.chkUnattendedInstallation.Text = "UnattendedInstallationCheckBox"
		Me.chkUnattendedInstallation.UseVisualStyleBackColor = False
		Me.chkUnattendedInstallation.Visible = False
		'
		'lblRequired
		'
		Me.lblRequired.BackColor = System.Drawing.Color.Transparent
		Me.lblRequired.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRequired.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRequired.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRequired.Location = New System.Drawing.Point(8, 363)
		Me.lblRequired.Name = "lblRequired"
		Me.lblRequired.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRequired.Size = New System.Drawing.Size(142, 18)
		Me.lblRequired.TabIndex = 4
		Me.lblRequired.Text = "Benötigt:"
		'
		'lblUsesCount
		'
		Me.lblUsesCount.BackColor = System.Drawing.Color.Transparent
		Me.lblUsesCount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUsesCount.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUsesCount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUsesCount.Location = New System.Drawing.Point(156, 363)
		Me.lblUsesCount.Name = "lblUsesCount"
		Me.lblUsesCount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUsesCount.Size = New System.Drawing.Size(186, 18)
		Me.lblUsesCount.TabIndex = 3
		Me.lblUsesCount.Text = "9999  MByte"
		'
		'lblEstimatedTime
		'
		Me.lblEstimatedTime.BackColor = System.Drawing.Color.Transparent
		Me.lblEstimatedTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEstimatedTime.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEstimatedTime.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblEstimatedTime.Location = New System.Drawing.Point(349, 363)
		Me.lblEstimatedTime.Name = "lblEstimatedTime"
		Me.lblEstimatedTime.Size = New System.Drawing.Size(232, 18)
		Me.lblEstimatedTime.TabIndex = 2
		Me.lblEstimatedTime.Text = "Geschätzte Installationsdauer:"
		Me.lblEstimatedTime.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblEstimatedTimeCount
		'
		Me.lblEstimatedTimeCount.BackColor = System.Drawing.Color.Transparent
		Me.lblEstimatedTimeCount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEstimatedTimeCount.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEstimatedTimeCount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEstimatedTimeCount.Location = New System.Drawing.Point(587, 363)
		Me.lblEstimatedTimeCount.Name = "lblEstimatedTimeCount"
		Me.lblEstimatedTimeCount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEstimatedTimeCount.Size = New System.Drawing.Size(111, 18)
		Me.lblEstimatedTimeCount.TabIndex = 1
		Me.lblEstimatedTimeCount.Text = "25 min"
		'
		'ListView1
		'
		Me.ListView1.AccessibleName = "RSSelectedProductList"
		Me.ListView1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListView1.Location = New System.Drawing.Point(8, 13)
		Me.ListView1.Name = "ListView1"
		Me.ListView1.Size = New System.Drawing.Size(690, 344)
		Me.ListView1.TabIndex = 6
		Me.ListView1.UseCompatibleStateImageBehavior = False
		Me.ListView1.View = System.Windows.Forms.View.Details
		'
		'DcProductsSelected
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.lblRequired)
		Me.Controls.Add(Me.lblEstimatedTime)
		Me.Controls.Add(Me.lblEstimatedTimeCount)
		Me.Controls.Add(Me.ListView1)
		Me.Controls.Add(Me.lblUsesCount)
		Me.Controls.Add(Me.chkUnattendedInstallation)
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "DcProductsSelected"
		Me.Size = New System.Drawing.Size(705, 391)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ListView1 As System.Windows.Forms.ListView
#End Region
End Class
End Namespace
