#Region "Imports"

Imports System.Windows.Forms

#End Region

Namespace UI.Forms
	<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
	Partial Class DialogSplash
#Region "Member variables"
		''' <summary>
		''' Required by the Windows Form Designer
		''' </summary>
		Inherits Form

		Private components As System.ComponentModel.IContainer
		Public ToolTip1 As ToolTip
		Public WithEvents cmdClose As System.Windows.Forms.Button
		Public WithEvents Image1 As System.Windows.Forms.PictureBox
#End Region

#Region "Methods"

		''' <summary>
		''' Clean up any resources being used, Dispose overrides Dispose.
		''' </summary>
		''' <param name="Disposing"></param>
		<System.Diagnostics.DebuggerNonUserCode()> _
		Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
			MyBase.Dispose(Disposing)
		End Sub

		<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()
			Me.components = New System.ComponentModel.Container
			Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogSplash))
			Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
			Me.cmdClose = New System.Windows.Forms.Button
			Me.Image1 = New System.Windows.Forms.PictureBox
			CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.SuspendLayout()
			'
			'cmdClose
			'
			Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
			Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
			Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
			Me.cmdClose.Location = New System.Drawing.Point(336, 296)
			Me.cmdClose.Name = "cmdClose"
			Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
			Me.cmdClose.Size = New System.Drawing.Size(81, 25)
			Me.cmdClose.TabIndex = 0
			Me.cmdClose.Text = "Close"
			Me.cmdClose.UseVisualStyleBackColor = False
			Me.cmdClose.Visible = False
			'
			'Image1
			'
			Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
			Me.Image1.Location = New System.Drawing.Point(0, 0)
			Me.Image1.Name = "Image1"
			Me.Image1.Size = New System.Drawing.Size(409, 275)
			Me.Image1.TabIndex = 1
			Me.Image1.TabStop = False
			'
			'DialogSplash
			'
			Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
			Me.BackColor = System.Drawing.SystemColors.Control
			Me.ClientSize = New System.Drawing.Size(426, 331)
			Me.ControlBox = False
			Me.Controls.Add(Me.cmdClose)
			Me.Controls.Add(Me.Image1)
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
			Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
			Me.Location = New System.Drawing.Point(51, 91)
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = "DialogSplash"
			Me.RightToLeft = System.Windows.Forms.RightToLeft.No
			Me.ShowInTaskbar = False
			Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
			Me.Text = "Splash"
			CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
			Me.ResumeLayout(False)

		End Sub
#End Region

	End Class
End Namespace
