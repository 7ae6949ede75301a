Namespace DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcInstallation
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Friend WithEvents TimerEnableCancelButton1 As System.Windows.Forms.Timer
    Friend WithEvents InstallListView1 As Siemens.Automation.Setup.RaSetup.Controls.InstallListView
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcInstallation))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.InstallListView1 = New Siemens.Automation.Setup.RaSetup.Controls.InstallListView
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "led-circle-black-th.png")
        Me.ImageList1.Images.SetKeyName(1, "led-green-tiny-th.png")
        Me.ImageList1.Images.SetKeyName(2, "led-circle-green-th.png")
        Me.ImageList1.Images.SetKeyName(3, "led-circle-red-th.png")
        '
        'InstallListView1
        '
        Me.InstallListView1.AccessibleName = "RSInstallList"
        Me.InstallListView1.ActualPositionProductCode = ""
        Me.InstallListView1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.InstallListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.InstallListView1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InstallListView1.FullRowSelect = True
        Me.InstallListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.InstallListView1.Location = New System.Drawing.Point(3, 3)
        Me.InstallListView1.MultiSelect = False
        Me.InstallListView1.Name = "InstallListView1"
        Me.InstallListView1.Size = New System.Drawing.Size(699, 449)
        Me.InstallListView1.SmallImageList = Me.ImageList1
        Me.InstallListView1.TabIndex = 0
        Me.InstallListView1.UseCompatibleStateImageBehavior = False
        Me.InstallListView1.View = System.Windows.Forms.View.Details
        '
        'DcInstallation
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.Controls.Add(Me.InstallListView1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcInstallation"
        Me.Size = New System.Drawing.Size(705, 455)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
End Namespace
