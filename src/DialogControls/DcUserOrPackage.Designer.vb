Namespace DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcUserOrPackage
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents optUser As System.Windows.Forms.RadioButton
    Friend WithEvents optPackage As System.Windows.Forms.RadioButton
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents fraTarget As System.Windows.Forms.GroupBox
    Friend WithEvents Image2 As System.Windows.Forms.PictureBox
    Friend WithEvents Image4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblPackageOpt As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcUserOrPackage))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.optUser = New System.Windows.Forms.RadioButton
        Me.optPackage = New System.Windows.Forms.RadioButton
        Me.fraTarget = New System.Windows.Forms.GroupBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.lblPath = New System.Windows.Forms.Label
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.Image4 = New System.Windows.Forms.PictureBox
        Me.lblPackageOpt = New System.Windows.Forms.Label
        Me.lblUser = New System.Windows.Forms.Label
        Me.fraTarget.SuspendLayout()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optUser
        '
        Me.optUser.AccessibleName = "RSOptionUserdefined"
        Me.optUser.BackColor = System.Drawing.SystemColors.Control
        Me.optUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.optUser.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUser.Location = New System.Drawing.Point(84, 168)
        Me.optUser.Name = "optUser"
        Me.optUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optUser.Size = New System.Drawing.Size(598, 21)
        Me.optUser.TabIndex = 6
        Me.optUser.TabStop = True
        Me.optUser.Text = "Userdefined Installation"
        Me.optUser.UseVisualStyleBackColor = False
        '
        'optPackage
        '
        Me.optPackage.AccessibleName = "RSOptionPackage"
        Me.optPackage.BackColor = System.Drawing.SystemColors.Control
        Me.optPackage.Checked = True
        Me.optPackage.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPackage.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPackage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPackage.Location = New System.Drawing.Point(84, 64)
        Me.optPackage.Name = "optPackage"
        Me.optPackage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPackage.Size = New System.Drawing.Size(590, 21)
        Me.optPackage.TabIndex = 5
        Me.optPackage.TabStop = True
        Me.optPackage.Text = "Package Installation"
        Me.optPackage.UseVisualStyleBackColor = False
        '
        'fraTarget
        '
        Me.fraTarget.BackColor = System.Drawing.SystemColors.Control
        Me.fraTarget.Controls.Add(Me.btnSearch)
        Me.fraTarget.Controls.Add(Me.lblPath)
        Me.fraTarget.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTarget.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTarget.Location = New System.Drawing.Point(32, 329)
        Me.fraTarget.Name = "fraTarget"
        Me.fraTarget.Padding = New System.Windows.Forms.Padding(0)
        Me.fraTarget.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTarget.Size = New System.Drawing.Size(658, 52)
        Me.fraTarget.TabIndex = 0
        Me.fraTarget.TabStop = False
        Me.fraTarget.Text = "Zielordner"
        '
        'btnSearch
        '
        Me.btnSearch.AccessibleName = "RSButtonBrowse"
        Me.btnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.Location = New System.Drawing.Point(530, 16)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSearch.Size = New System.Drawing.Size(120, 30)
        Me.btnSearch.TabIndex = 4
        Me.btnSearch.Text = "Browse"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'lblPath
        '
        Me.lblPath.AccessibleName = "RSPath"
        Me.lblPath.BackColor = System.Drawing.Color.Transparent
        Me.lblPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPath.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPath.Location = New System.Drawing.Point(8, 24)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPath.Size = New System.Drawing.Size(516, 17)
        Me.lblPath.TabIndex = 1
        Me.lblPath.Text = "C:\Programme\Siemens"
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(36, 48)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(48, 48)
        Me.Image2.TabIndex = 7
        Me.Image2.TabStop = False
        '
        'Image4
        '
        Me.Image4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image4.Image = CType(resources.GetObject("Image4.Image"), System.Drawing.Image)
        Me.Image4.Location = New System.Drawing.Point(36, 152)
        Me.Image4.Name = "Image4"
        Me.Image4.Size = New System.Drawing.Size(48, 48)
        Me.Image4.TabIndex = 8
        Me.Image4.TabStop = False
        '
        'lblPackageOpt
        '
        Me.lblPackageOpt.BackColor = System.Drawing.Color.Transparent
        Me.lblPackageOpt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPackageOpt.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackageOpt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPackageOpt.Location = New System.Drawing.Point(84, 88)
        Me.lblPackageOpt.Name = "lblPackageOpt"
        Me.lblPackageOpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPackageOpt.Size = New System.Drawing.Size(598, 61)
        Me.lblPackageOpt.TabIndex = 3
        Me.lblPackageOpt.Text = "Paket Installation"
        '
        'lblUser
        '
        Me.lblUser.BackColor = System.Drawing.Color.Transparent
        Me.lblUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUser.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUser.Location = New System.Drawing.Point(84, 192)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUser.Size = New System.Drawing.Size(598, 77)
        Me.lblUser.TabIndex = 2
        Me.lblUser.Text = "Mit der Benutzerdefinierte Installation können Sie die zu installierende Produkte" & _
        " auswählen."
        '
        'DcUserOrPackage
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.optUser)
        Me.Controls.Add(Me.optPackage)
        Me.Controls.Add(Me.fraTarget)
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.Image4)
        Me.Controls.Add(Me.lblPackageOpt)
        Me.Controls.Add(Me.lblUser)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcUserOrPackage"
        Me.Size = New System.Drawing.Size(705, 391)
        Me.fraTarget.ResumeLayout(False)
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
