Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcInformation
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
	Friend WithEvents txtInformation As System.Windows.Forms.TextBox
'NOTE: The following procedure is required by the Windows Form Designer
'It can be modified using the Windows Form Designer.
'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtInformation = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtInformation
        '
        Me.txtInformation.AcceptsReturn = True
        Me.txtInformation.AccessibleName = "RSInformation"
        Me.txtInformation.BackColor = System.Drawing.Color.White
        Me.txtInformation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInformation.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInformation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInformation.Location = New System.Drawing.Point(8, 16)
        Me.txtInformation.MaxLength = 0
        Me.txtInformation.Multiline = True
        Me.txtInformation.Name = "txtInformation"
        Me.txtInformation.ReadOnly = True
        Me.txtInformation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInformation.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInformation.Size = New System.Drawing.Size(685, 360)
        Me.txtInformation.TabIndex = 0
        Me.txtInformation.WordWrap = False
        '
        'DcInformation
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.txtInformation)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcInformation"
        Me.Size = New System.Drawing.Size(705, 391)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
End Namespace
