Namespace DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcProducts
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides Dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Friend WithEvents btnReadMe As System.Windows.Forms.Button
	Friend WithEvents btnBrowseDir As System.Windows.Forms.Button
	Friend WithEvents txtDescription As System.Windows.Forms.TextBox
	Friend WithEvents lblRequired As System.Windows.Forms.Label
	Friend WithEvents lblRequiredCount As System.Windows.Forms.Label
	Friend WithEvents Frame As System.Windows.Forms.GroupBox
	Friend WithEvents lblDestination As System.Windows.Forms.Label
	Friend WithEvents lblDestinationPath As System.Windows.Forms.Label

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcProducts))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.btnReadMe = New System.Windows.Forms.Button
		Me.btnBrowseDir = New System.Windows.Forms.Button
		Me.Frame = New System.Windows.Forms.GroupBox
		Me.txtDescription = New System.Windows.Forms.TextBox
		Me.lblRequired = New System.Windows.Forms.Label
		Me.lblRequiredCount = New System.Windows.Forms.Label
		Me.lblDestination = New System.Windows.Forms.Label
		Me.lblDestinationPath = New System.Windows.Forms.Label
		Me.IconsImageList = New System.Windows.Forms.ImageList(Me.components)
		Me.StateImageList = New System.Windows.Forms.ImageList(Me.components)
		Me.TriStateTreeView1 = New Siemens.Automation.Setup.RaSetup.Controls.TriStateTreeView
		Me.Frame.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnReadMe
		'
		Me.btnReadMe.AccessibleName = "RSButtonReadme"
		Me.btnReadMe.BackColor = System.Drawing.SystemColors.Control
		Me.btnReadMe.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnReadMe.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnReadMe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnReadMe.Location = New System.Drawing.Point(145, 273)
		Me.btnReadMe.Name = "btnReadMe"
		Me.btnReadMe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnReadMe.Size = New System.Drawing.Size(120, 30)
		Me.btnReadMe.TabIndex = 8
		Me.btnReadMe.Text = "ReadMe"
		Me.btnReadMe.UseVisualStyleBackColor = False
		'
		'btnBrowseDir
		'
		Me.btnBrowseDir.AccessibleName = "RSButtonBrowse"
		Me.btnBrowseDir.BackColor = System.Drawing.SystemColors.Control
		Me.btnBrowseDir.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnBrowseDir.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnBrowseDir.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnBrowseDir.Location = New System.Drawing.Point(568, 351)
		Me.btnBrowseDir.Name = "btnBrowseDir"
		Me.btnBrowseDir.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnBrowseDir.Size = New System.Drawing.Size(120, 30)
		Me.btnBrowseDir.TabIndex = 7
		Me.btnBrowseDir.Text = "Browse"
		Me.btnBrowseDir.UseVisualStyleBackColor = False
		'
		'Frame
		'
		Me.Frame.BackColor = System.Drawing.SystemColors.Control
		Me.Frame.Controls.Add(Me.txtDescription)
		Me.Frame.Controls.Add(Me.btnReadMe)
		Me.Frame.Controls.Add(Me.lblRequired)
		Me.Frame.Controls.Add(Me.lblRequiredCount)
		Me.Frame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame.Location = New System.Drawing.Point(423, 3)
		Me.Frame.Name = "Frame"
		Me.Frame.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame.Size = New System.Drawing.Size(273, 334)
		Me.Frame.TabIndex = 0
		Me.Frame.TabStop = False
		'
		'txtDescription
		'
		Me.txtDescription.AcceptsReturn = True
		Me.txtDescription.BackColor = System.Drawing.SystemColors.Control
		Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDescription.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDescription.Location = New System.Drawing.Point(6, 16)
		Me.txtDescription.MaxLength = 0
		Me.txtDescription.Multiline = True
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtDescription.Size = New System.Drawing.Size(259, 251)
		Me.txtDescription.TabIndex = 1
		Me.txtDescription.TabStop = False
		'
		'lblRequired
		'
		Me.lblRequired.BackColor = System.Drawing.Color.Transparent
		Me.lblRequired.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRequired.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRequired.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRequired.Location = New System.Drawing.Point(3, 306)
		Me.lblRequired.Name = "lblRequired"
		Me.lblRequired.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRequired.Size = New System.Drawing.Size(133, 18)
		Me.lblRequired.TabIndex = 3
		Me.lblRequired.Text = "Required C:"
		'
		'lblRequiredCount
		'
		Me.lblRequiredCount.BackColor = System.Drawing.Color.Transparent
		Me.lblRequiredCount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRequiredCount.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRequiredCount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRequiredCount.Location = New System.Drawing.Point(142, 306)
		Me.lblRequiredCount.Name = "lblRequiredCount"
		Me.lblRequiredCount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRequiredCount.Size = New System.Drawing.Size(123, 17)
		Me.lblRequiredCount.TabIndex = 2
		Me.lblRequiredCount.Text = "9999  MByte"
		Me.lblRequiredCount.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblDestination
		'
		Me.lblDestination.BackColor = System.Drawing.Color.Transparent
		Me.lblDestination.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDestination.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDestination.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDestination.Location = New System.Drawing.Point(8, 340)
		Me.lblDestination.Name = "lblDestination"
		Me.lblDestination.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDestination.Size = New System.Drawing.Size(680, 18)
		Me.lblDestination.TabIndex = 5
		Me.lblDestination.Text = "Installieren nach:"
		'
		'lblDestinationPath
		'
		Me.lblDestinationPath.AccessibleName = "RSDestinationpath"
		Me.lblDestinationPath.BackColor = System.Drawing.Color.Transparent
		Me.lblDestinationPath.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDestinationPath.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDestinationPath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDestinationPath.Location = New System.Drawing.Point(8, 356)
		Me.lblDestinationPath.Name = "lblDestinationPath"
		Me.lblDestinationPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDestinationPath.Size = New System.Drawing.Size(554, 25)
		Me.lblDestinationPath.TabIndex = 4
		'
		'IconsImageList
		'
		Me.IconsImageList.ImageStream = CType(resources.GetObject("IconsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.IconsImageList.TransparentColor = System.Drawing.Color.Transparent
		Me.IconsImageList.Images.SetKeyName(0, "Treeview_NotInstalled.Png")
		Me.IconsImageList.Images.SetKeyName(1, "ImageFolder16.png")
		Me.IconsImageList.Images.SetKeyName(2, "haken.png")
		Me.IconsImageList.Images.SetKeyName(3, "upgrade.png")
		Me.IconsImageList.Images.SetKeyName(4, "warnung.png")
		Me.IconsImageList.Images.SetKeyName(5, "Treeview_Drive_Installed_Newer.Png")
		Me.IconsImageList.Images.SetKeyName(6, "Treeview_Drive_Installed_Older.PNG")
		Me.IconsImageList.Images.SetKeyName(7, "Treeview_Triangel.Png")
		Me.IconsImageList.Images.SetKeyName(8, "StateNone16.png")
		Me.IconsImageList.Images.SetKeyName(9, "Treeview_Drive_DeInstall.Png")
		Me.IconsImageList.Images.SetKeyName(10, "Treeview_Drive_Install.Png")
		Me.IconsImageList.Images.SetKeyName(11, "Treeview_Drive_Installed.Png")
		'
		'StateImageList
		'
		Me.StateImageList.ImageStream = CType(resources.GetObject("StateImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.StateImageList.TransparentColor = System.Drawing.Color.Transparent
		Me.StateImageList.Images.SetKeyName(0, "StateNone16.png")
		Me.StateImageList.Images.SetKeyName(1, "StateUnchecked16.png")
		Me.StateImageList.Images.SetKeyName(2, "StateChecked16.png")
		Me.StateImageList.Images.SetKeyName(3, "StateUncheckedDisabled16.png")
		Me.StateImageList.Images.SetKeyName(4, "StateIndeterminate16.png")
		'
		'TriStateTreeView1
		'
		Me.TriStateTreeView1.AccessibleName = "RSProductList"
		Me.TriStateTreeView1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TriStateTreeView1.HideSelection = False
		Me.TriStateTreeView1.ImageIndex = 0
		Me.TriStateTreeView1.ImageList = Me.IconsImageList
		Me.TriStateTreeView1.Location = New System.Drawing.Point(11, 10)
		Me.TriStateTreeView1.Name = "TriStateTreeView1"
		Me.TriStateTreeView1.SelectedImageIndex = 0
		Me.TriStateTreeView1.Size = New System.Drawing.Size(406, 327)
		Me.TriStateTreeView1.TabIndex = 9
		'
		'DcProducts
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.TriStateTreeView1)
		Me.Controls.Add(Me.btnBrowseDir)
		Me.Controls.Add(Me.Frame)
		Me.Controls.Add(Me.lblDestination)
		Me.Controls.Add(Me.lblDestinationPath)
		Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "DcProducts"
		Me.Size = New System.Drawing.Size(705, 391)
		Me.Frame.ResumeLayout(False)
		Me.Frame.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents TriStateTreeView1 As Siemens.Automation.Setup.RaSetup.Controls.TriStateTreeView
	Friend WithEvents StateImageList As System.Windows.Forms.ImageList
	Friend WithEvents IconsImageList As System.Windows.Forms.ImageList
End Class
End Namespace
