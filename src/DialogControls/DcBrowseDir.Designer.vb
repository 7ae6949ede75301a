Namespace DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcBrowseDir
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub
  Friend WithEvents txtPath As System.Windows.Forms.TextBox
  Friend WithEvents lblPath As System.Windows.Forms.Label
  Friend WithEvents lblDrives As System.Windows.Forms.Label

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcBrowseDir))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.txtPath = New System.Windows.Forms.TextBox()
    Me.lblPath = New System.Windows.Forms.Label()
    Me.lblDrives = New System.Windows.Forms.Label()
    Me.DriveList1 = New System.Windows.Forms.ComboBox()
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.DirectoryTree1 = New Siemens.Automation.Setup.RaSetup.Controls.DirectoryTree()
    Me.SuspendLayout()
    '
    'txtPath
    '
    Me.txtPath.AcceptsReturn = True
    Me.txtPath.AccessibleName = "RSPath"
    Me.txtPath.BackColor = System.Drawing.SystemColors.Window
    Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.txtPath.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtPath.ForeColor = System.Drawing.SystemColors.WindowText
    Me.txtPath.Location = New System.Drawing.Point(8, 357)
    Me.txtPath.MaxLength = 0
    Me.txtPath.Name = "txtPath"
    Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtPath.Size = New System.Drawing.Size(685, 22)
    Me.txtPath.TabIndex = 2
    '
    'lblPath
    '
    Me.lblPath.BackColor = System.Drawing.Color.Transparent
    Me.lblPath.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblPath.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPath.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblPath.Location = New System.Drawing.Point(8, 333)
    Me.lblPath.Name = "lblPath"
    Me.lblPath.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblPath.Size = New System.Drawing.Size(613, 21)
    Me.lblPath.TabIndex = 4
    Me.lblPath.Text = "&Ordnername:"
    '
    'lblDrives
    '
    Me.lblDrives.BackColor = System.Drawing.Color.Transparent
    Me.lblDrives.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblDrives.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDrives.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDrives.Location = New System.Drawing.Point(8, 16)
    Me.lblDrives.Name = "lblDrives"
    Me.lblDrives.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblDrives.Size = New System.Drawing.Size(613, 21)
    Me.lblDrives.TabIndex = 3
    Me.lblDrives.Text = "&Suchen in:"
    '
    'DriveList1
    '
    Me.DriveList1.AccessibleName = "RSDriverList"
    Me.DriveList1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DriveList1.FormattingEnabled = True
    Me.DriveList1.Location = New System.Drawing.Point(8, 40)
    Me.DriveList1.Name = "DriveList1"
    Me.DriveList1.Size = New System.Drawing.Size(685, 21)
    Me.DriveList1.TabIndex = 6
    '
    'ImageList1
    '
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList1.Images.SetKeyName(0, "Treeview_Folder_Close.Png")
    Me.ImageList1.Images.SetKeyName(1, "Treeview_Folder_New.png")
    Me.ImageList1.Images.SetKeyName(2, "Treeview_Folder_Open.Png")
    '
    'DirectoryTree1
    '
    Me.DirectoryTree1.AccessibleName = "RSDirectoryTree"
    Me.DirectoryTree1.Drive = ""
    Me.DirectoryTree1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DirectoryTree1.ImageIndex = 0
    Me.DirectoryTree1.ImageList = Me.ImageList1
    Me.DirectoryTree1.Location = New System.Drawing.Point(8, 67)
    Me.DirectoryTree1.Name = "DirectoryTree1"
    Me.DirectoryTree1.SelectedImageIndex = 0
    Me.DirectoryTree1.Size = New System.Drawing.Size(685, 251)
    Me.DirectoryTree1.TabIndex = 7
    '
    'DcBrowseDir
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.Controls.Add(Me.DirectoryTree1)
    Me.Controls.Add(Me.DriveList1)
    Me.Controls.Add(Me.txtPath)
    Me.Controls.Add(Me.lblPath)
    Me.Controls.Add(Me.lblDrives)
    Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Name = "DcBrowseDir"
    Me.Size = New System.Drawing.Size(705, 391)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents DriveList1 As System.Windows.Forms.ComboBox
  Friend WithEvents DirectoryTree1 As Siemens.Automation.Setup.RaSetup.Controls.DirectoryTree
  Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
End Namespace
