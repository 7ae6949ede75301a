Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcInstallType
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents optUninstall As System.Windows.Forms.RadioButton
    Friend WithEvents optUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents optNewInstall As System.Windows.Forms.RadioButton
    Friend WithEvents imgNewInstall As System.Windows.Forms.PictureBox
    Friend WithEvents imgUpdate As System.Windows.Forms.PictureBox
    Friend WithEvents lblUpdate As System.Windows.Forms.Label
    Friend WithEvents lblNewInstall As System.Windows.Forms.Label
    Friend WithEvents lblUninstall As System.Windows.Forms.Label
    Friend WithEvents imgUninstall As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcInstallType))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.optUninstall = New System.Windows.Forms.RadioButton
        Me.optUpdate = New System.Windows.Forms.RadioButton
        Me.optNewInstall = New System.Windows.Forms.RadioButton
        Me.imgNewInstall = New System.Windows.Forms.PictureBox
        Me.imgUpdate = New System.Windows.Forms.PictureBox
        Me.lblUpdate = New System.Windows.Forms.Label
        Me.lblNewInstall = New System.Windows.Forms.Label
        Me.lblUninstall = New System.Windows.Forms.Label
        Me.imgUninstall = New System.Windows.Forms.PictureBox
        CType(Me.imgNewInstall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgUninstall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optUninstall
        '
        Me.optUninstall.AccessibleName = "RSOptionUninstall"
        Me.optUninstall.BackColor = System.Drawing.SystemColors.Control
        Me.optUninstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.optUninstall.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUninstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUninstall.Location = New System.Drawing.Point(31, 228)
        Me.optUninstall.Name = "optUninstall"
        Me.optUninstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optUninstall.Size = New System.Drawing.Size(633, 22)
        Me.optUninstall.TabIndex = 5
        Me.optUninstall.TabStop = True
        Me.optUninstall.Text = "Uninstallation"
        Me.optUninstall.UseVisualStyleBackColor = False
        '
        'optUpdate
        '
        Me.optUpdate.AccessibleName = "RSOptionUpdate"
        Me.optUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.optUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.optUpdate.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUpdate.Location = New System.Drawing.Point(31, 135)
        Me.optUpdate.Name = "optUpdate"
        Me.optUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optUpdate.Size = New System.Drawing.Size(625, 22)
        Me.optUpdate.TabIndex = 4
        Me.optUpdate.TabStop = True
        Me.optUpdate.Text = "Pflege (Update)"
        Me.optUpdate.UseVisualStyleBackColor = False
        '
        'optNewInstall
        '
        Me.optNewInstall.AccessibleName = "RSOptionInstall"
        Me.optNewInstall.BackColor = System.Drawing.SystemColors.Control
        Me.optNewInstall.Checked = True
        Me.optNewInstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.optNewInstall.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNewInstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNewInstall.Location = New System.Drawing.Point(31, 45)
        Me.optNewInstall.Name = "optNewInstall"
        Me.optNewInstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optNewInstall.Size = New System.Drawing.Size(633, 22)
        Me.optNewInstall.TabIndex = 3
        Me.optNewInstall.TabStop = True
        Me.optNewInstall.Text = "Installation + Hochrüstung (Upgrade):"
        Me.optNewInstall.UseVisualStyleBackColor = False
        '
        'imgNewInstall
        '
        Me.imgNewInstall.BackColor = System.Drawing.Color.Transparent
        Me.imgNewInstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgNewInstall.Image = CType(resources.GetObject("imgNewInstall.Image"), System.Drawing.Image)
        Me.imgNewInstall.Location = New System.Drawing.Point(32, 73)
        Me.imgNewInstall.Name = "imgNewInstall"
        Me.imgNewInstall.Size = New System.Drawing.Size(32, 32)
        Me.imgNewInstall.TabIndex = 6
        Me.imgNewInstall.TabStop = False
        '
        'imgUpdate
        '
        Me.imgUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgUpdate.Image = CType(resources.GetObject("imgUpdate.Image"), System.Drawing.Image)
        Me.imgUpdate.Location = New System.Drawing.Point(32, 168)
        Me.imgUpdate.Name = "imgUpdate"
        Me.imgUpdate.Size = New System.Drawing.Size(32, 32)
        Me.imgUpdate.TabIndex = 7
        Me.imgUpdate.TabStop = False
        '
        'lblUpdate
        '
        Me.lblUpdate.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUpdate.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUpdate.Location = New System.Drawing.Point(79, 169)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUpdate.Size = New System.Drawing.Size(577, 62)
        Me.lblUpdate.TabIndex = 2
        Me.lblUpdate.Text = "Bitte wählen Sie Produkte aus, die Sie auf Ihrem Zielsystem aktualisieren (Updat" & _
            "e = Fehlerkorrekturen) möchten. Bei diesen Produkten ist keine neue Lizenz erfo" & _
            "rderlich."
        '
        'lblNewInstall
        '
        Me.lblNewInstall.BackColor = System.Drawing.Color.Transparent
        Me.lblNewInstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNewInstall.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewInstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNewInstall.Location = New System.Drawing.Point(79, 74)
        Me.lblNewInstall.Name = "lblNewInstall"
        Me.lblNewInstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNewInstall.Size = New System.Drawing.Size(577, 68)
        Me.lblNewInstall.TabIndex = 1
        Me.lblNewInstall.Text = resources.GetString("lblNewInstall.Text")
        '
        'lblUninstall
        '
        Me.lblUninstall.BackColor = System.Drawing.Color.Transparent
        Me.lblUninstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUninstall.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUninstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUninstall.Location = New System.Drawing.Point(79, 258)
        Me.lblUninstall.Name = "lblUninstall"
        Me.lblUninstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUninstall.Size = New System.Drawing.Size(577, 60)
        Me.lblUninstall.TabIndex = 0
        Me.lblUninstall.Text = "Bitte wählen Sie Produkte aus, die Sie von Ihrem Zielsystem deinstallieren möchte" & _
            "n."
        '
        'imgUninstall
        '
        Me.imgUninstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgUninstall.Image = CType(resources.GetObject("imgUninstall.Image"), System.Drawing.Image)
        Me.imgUninstall.Location = New System.Drawing.Point(32, 257)
        Me.imgUninstall.Name = "imgUninstall"
        Me.imgUninstall.Size = New System.Drawing.Size(32, 32)
        Me.imgUninstall.TabIndex = 8
        Me.imgUninstall.TabStop = False
        '
        'DcInstallType
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.optUninstall)
        Me.Controls.Add(Me.optUpdate)
        Me.Controls.Add(Me.optNewInstall)
        Me.Controls.Add(Me.imgNewInstall)
        Me.Controls.Add(Me.imgUpdate)
        Me.Controls.Add(Me.lblUpdate)
        Me.Controls.Add(Me.lblNewInstall)
        Me.Controls.Add(Me.lblUninstall)
        Me.Controls.Add(Me.imgUninstall)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcInstallType"
        Me.Size = New System.Drawing.Size(705, 391)
        CType(Me.imgNewInstall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgUninstall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
