Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DcPackages
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents fraDescription As System.Windows.Forms.GroupBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcPackages))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraDescription = New System.Windows.Forms.GroupBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.StateImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.IconsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TriStateTreeView1 = New Siemens.Automation.Setup.RaSetup.UI.Controls.TriStateTreeView()
        Me.fraDescription.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraDescription
        '
        Me.fraDescription.BackColor = System.Drawing.SystemColors.Control
        Me.fraDescription.Controls.Add(Me.txtDescription)
        Me.fraDescription.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDescription.Location = New System.Drawing.Point(444, 4)
        Me.fraDescription.Name = "fraDescription"
        Me.fraDescription.Padding = New System.Windows.Forms.Padding(0)
        Me.fraDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDescription.Size = New System.Drawing.Size(258, 374)
        Me.fraDescription.TabIndex = 0
        Me.fraDescription.TabStop = False
        Me.fraDescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Control
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescription.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDescription.Location = New System.Drawing.Point(3, 16)
        Me.txtDescription.MaxLength = 0
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(236, 305)
        Me.txtDescription.TabIndex = 1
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
        'IconsImageList
        '
        Me.IconsImageList.ImageStream = CType(resources.GetObject("IconsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconsImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.IconsImageList.Images.SetKeyName(0, "Treeview_NotInstalled.Png")
        Me.IconsImageList.Images.SetKeyName(1, "ImageFolder16.png")
        Me.IconsImageList.Images.SetKeyName(2, "haken.png")
        Me.IconsImageList.Images.SetKeyName(3, "upgrade.png")
        Me.IconsImageList.Images.SetKeyName(4, "StateNone16.png")
        Me.IconsImageList.Images.SetKeyName(5, "warnung.png")
        Me.IconsImageList.Images.SetKeyName(6, "Treeview_Drive_DeInstall.Png")
        Me.IconsImageList.Images.SetKeyName(7, "Treeview_Drive_Install.Png")
        Me.IconsImageList.Images.SetKeyName(8, "Treeview_Drive_Installed.Png")
        Me.IconsImageList.Images.SetKeyName(9, "Treeview_Drive_Installed_Newer.Png")
        Me.IconsImageList.Images.SetKeyName(10, "Treeview_Drive_Installed_Older.PNG")
        Me.IconsImageList.Images.SetKeyName(11, "Treeview_Triangel.Png")
        '
        'TriStateTreeView1
        '
        Me.TriStateTreeView1.AccessibleName = "RSPackageList"
        Me.TriStateTreeView1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TriStateTreeView1.HideSelection = False
        Me.TriStateTreeView1.ImageIndex = 0
        Me.TriStateTreeView1.ImageList = Me.IconsImageList
        Me.TriStateTreeView1.Location = New System.Drawing.Point(3, 11)
        Me.TriStateTreeView1.Name = "TriStateTreeView1"
        Me.TriStateTreeView1.SelectedImageIndex = 0
        Me.TriStateTreeView1.Size = New System.Drawing.Size(435, 367)
        Me.TriStateTreeView1.TabIndex = 1
        '
        'DcPackages
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.TriStateTreeView1)
        Me.Controls.Add(Me.fraDescription)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcPackages"
        Me.Size = New System.Drawing.Size(705, 391)
        Me.fraDescription.ResumeLayout(False)
        Me.fraDescription.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TriStateTreeView1 As Siemens.Automation.Setup.RaSetup.UI.Controls.TriStateTreeView
    Friend WithEvents StateImageList As System.Windows.Forms.ImageList
    Friend WithEvents IconsImageList As System.Windows.Forms.ImageList
End Class
End Namespace
