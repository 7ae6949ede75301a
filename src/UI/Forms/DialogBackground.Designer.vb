Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
	Partial Class DialogBackground
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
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
	Public WithEvents TopStripe2 As System.Windows.Forms.PictureBox
	Public WithEvents Background As System.Windows.Forms.PictureBox
	Public WithEvents LabelBundleTitle As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogBackground))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TopStripe2 = New System.Windows.Forms.PictureBox()
        Me.Background = New System.Windows.Forms.PictureBox()
        Me.LabelBundleTitle = New System.Windows.Forms.Label()
        CType(Me.TopStripe2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TopStripe2
        '
        Me.TopStripe2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TopStripe2.Location = New System.Drawing.Point(88, 112)
        Me.TopStripe2.Name = "TopStripe2"
        Me.TopStripe2.Size = New System.Drawing.Size(113, 65)
        Me.TopStripe2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TopStripe2.TabIndex = 0
        Me.TopStripe2.TabStop = False
        '
        'Background
        '
        Me.Background.Cursor = System.Windows.Forms.Cursors.Default
        Me.Background.Location = New System.Drawing.Point(0, 0)
        Me.Background.Name = "Background"
        Me.Background.Size = New System.Drawing.Size(624, 252)
        Me.Background.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Background.TabIndex = 1
        Me.Background.TabStop = False
        '
        'LabelBundleTitle
        '
        Me.LabelBundleTitle.BackColor = System.Drawing.Color.Transparent
        Me.LabelBundleTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelBundleTitle.Font = New System.Drawing.Font("Arial", 35.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBundleTitle.ForeColor = System.Drawing.Color.White
        Me.LabelBundleTitle.Location = New System.Drawing.Point(217, 112)
        Me.LabelBundleTitle.Name = "LabelBundleTitle"
        Me.LabelBundleTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelBundleTitle.Size = New System.Drawing.Size(330, 133)
        Me.LabelBundleTitle.TabIndex = 0
        '
        'DialogBackground
        '
        Me.AccessibleName = "RSDialogBackground"
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ClientSize = New System.Drawing.Size(624, 252)
        Me.Controls.Add(Me.LabelBundleTitle)
        Me.Controls.Add(Me.TopStripe2)
        Me.Controls.Add(Me.Background)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogBackground"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Setup"
        CType(Me.TopStripe2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
End Namespace
