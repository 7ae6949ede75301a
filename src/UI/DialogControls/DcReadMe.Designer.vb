Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcReadMe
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
	Friend WithEvents cmdYesRead As System.Windows.Forms.Button
	Friend WithEvents lblWantYou As System.Windows.Forms.Label
	Friend WithEvents lblReadMeContain As System.Windows.Forms.Label
	Friend WithEvents lblReadmeFilePath As System.Windows.Forms.Label
	Friend WithEvents lblYouFind As System.Windows.Forms.Label
	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdYesRead = New System.Windows.Forms.Button()
		Me.lblWantYou = New System.Windows.Forms.Label()
		Me.lblReadMeContain = New System.Windows.Forms.Label()
		Me.lblReadmeFilePath = New System.Windows.Forms.Label()
		Me.lblYouFind = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdYesRead
		'
		Me.cmdYesRead.AccessibleName = "RSButtonReadme"
		Me.cmdYesRead.BackColor = System.Drawing.SystemColors.Control
		Me.cmdYesRead.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdYesRead.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdYesRead.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdYesRead.Location = New System.Drawing.Point(136, 184)
		Me.cmdYesRead.Name = "cmdYesRead"
		Me.cmdYesRead.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdYesRead.Size = New System.Drawing.Size(537, 25)
		Me.cmdYesRead.TabIndex = 4
		Me.cmdYesRead.Text = "YesRead"
		Me.cmdYesRead.UseVisualStyleBackColor = False
		'
		'lblWantYou
		'
		Me.lblWantYou.BackColor = System.Drawing.Color.Transparent
		Me.lblWantYou.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWantYou.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWantYou.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWantYou.Location = New System.Drawing.Point(24, 112)
		Me.lblWantYou.Name = "lblWantYou"
		Me.lblWantYou.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWantYou.Size = New System.Drawing.Size(649, 53)
		Me.lblWantYou.TabIndex = 3
		Me.lblWantYou.Text = "-Möchten Sie die Liesmich-Datei jetzt lesen?-"
		'
		'lblReadMeContain
		'
		Me.lblReadMeContain.BackColor = System.Drawing.Color.Transparent
		Me.lblReadMeContain.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReadMeContain.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReadMeContain.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReadMeContain.Location = New System.Drawing.Point(24, 64)
		Me.lblReadMeContain.Name = "lblReadMeContain"
		Me.lblReadMeContain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReadMeContain.Size = New System.Drawing.Size(649, 41)
		Me.lblReadMeContain.TabIndex = 2
		Me.lblReadMeContain.Text = "-Die Liesmich-Datei erhält wichtige Informationen für die Installation und für di" & _
	"e spätere Verwendung.-"
		'
		'lblReadmeFilePath
		'
		Me.lblReadmeFilePath.BackColor = System.Drawing.Color.Transparent
		Me.lblReadmeFilePath.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReadmeFilePath.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReadmeFilePath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReadmeFilePath.Location = New System.Drawing.Point(24, 288)
		Me.lblReadmeFilePath.Name = "lblReadmeFilePath"
		Me.lblReadmeFilePath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReadmeFilePath.Size = New System.Drawing.Size(649, 74)
		Me.lblReadmeFilePath.TabIndex = 1
		Me.lblReadmeFilePath.Visible = False
		'
		'lblYouFind
		'
		Me.lblYouFind.BackColor = System.Drawing.Color.Transparent
		Me.lblYouFind.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblYouFind.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblYouFind.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblYouFind.Location = New System.Drawing.Point(24, 264)
		Me.lblYouFind.Name = "lblYouFind"
		Me.lblYouFind.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblYouFind.Size = New System.Drawing.Size(649, 65)
		Me.lblYouFind.TabIndex = 0
		Me.lblYouFind.Text = "Sie finden die Liesmich Datei im Verzeichnis:"
		Me.lblYouFind.Visible = False
		'
		'DcReadMe
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.cmdYesRead)
		Me.Controls.Add(Me.lblWantYou)
		Me.Controls.Add(Me.lblReadMeContain)
		Me.Controls.Add(Me.lblReadmeFilePath)
		Me.Controls.Add(Me.lblYouFind)
		Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "DcReadMe"
		Me.Size = New System.Drawing.Size(705, 391)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
End Namespace
