#Region "Imports"

Imports System.Windows.Forms

#End Region

Namespace UI.Forms
	<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
	Partial Class DialogWordpadWait
#Region "Member variables"
		''' <summary>
		''' Required by the Windows Form Designer
		''' </summary>
		Inherits Form

		Private components As System.ComponentModel.IContainer
		Public ToolTip1 As ToolTip
		Public WithEvents WordpadLabel1 As System.Windows.Forms.Label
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
			Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogWordpadWait))
			Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
			Me.WordpadLabel1 = New System.Windows.Forms.Label
			Me.SuspendLayout()
			'
			'WordpadLabel1
			'
			Me.WordpadLabel1.BackColor = System.Drawing.Color.Transparent
			Me.WordpadLabel1.Cursor = System.Windows.Forms.Cursors.Default
			Me.WordpadLabel1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
			Me.WordpadLabel1.ForeColor = System.Drawing.SystemColors.ControlText
			Me.WordpadLabel1.Location = New System.Drawing.Point(12, 9)
			Me.WordpadLabel1.Name = "WordpadLabel1"
			Me.WordpadLabel1.RightToLeft = System.Windows.Forms.RightToLeft.No
			Me.WordpadLabel1.Size = New System.Drawing.Size(344, 46)
			Me.WordpadLabel1.TabIndex = 0
			Me.WordpadLabel1.Text = "-Bitte beenden Sie das Programm 'Wordpad'.-"
			Me.WordpadLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
			'
			'DialogWordpadWait
			'
			Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
			Me.BackColor = System.Drawing.SystemColors.Control
			Me.ClientSize = New System.Drawing.Size(368, 64)
			Me.ControlBox = False
			Me.Controls.Add(Me.WordpadLabel1)
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			Me.ForeColor = System.Drawing.SystemColors.WindowText
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
			Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
			Me.Location = New System.Drawing.Point(163, 249)
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = "DialogWordpadWait"
			Me.RightToLeft = System.Windows.Forms.RightToLeft.No
			Me.ShowInTaskbar = False
			Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
			Me.ResumeLayout(False)

		End Sub
#End Region

	End Class
End Namespace
