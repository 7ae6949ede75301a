Namespace DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DcCustomSetupHelp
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents ImageGrayCheck As System.Windows.Forms.PictureBox
    Friend WithEvents ImageGrayUncheck As System.Windows.Forms.PictureBox
    Friend WithEvents ImageUncheck As System.Windows.Forms.PictureBox
    Friend WithEvents ImageCheck As System.Windows.Forms.PictureBox
    Friend WithEvents ImageUG As System.Windows.Forms.PictureBox
    Friend WithEvents ImageInstalled As System.Windows.Forms.PictureBox
    Friend WithEvents lblCheck As System.Windows.Forms.Label
    Friend WithEvents lblUpgrade As System.Windows.Forms.Label
    Friend WithEvents lblUncheck As System.Windows.Forms.Label
    Friend WithEvents lblChecked As System.Windows.Forms.Label
    Friend WithEvents lblGrayUncheck As System.Windows.Forms.Label
    Friend WithEvents lblGrayChecked As System.Windows.Forms.Label
    Friend WithEvents ImageTriangle As System.Windows.Forms.PictureBox
    Friend WithEvents lblTriangle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcCustomSetupHelp))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageGrayCheck = New System.Windows.Forms.PictureBox
        Me.ImageGrayUncheck = New System.Windows.Forms.PictureBox
        Me.ImageUncheck = New System.Windows.Forms.PictureBox
        Me.ImageCheck = New System.Windows.Forms.PictureBox
        Me.ImageUG = New System.Windows.Forms.PictureBox
        Me.ImageInstalled = New System.Windows.Forms.PictureBox
        Me.lblCheck = New System.Windows.Forms.Label
        Me.lblUpgrade = New System.Windows.Forms.Label
        Me.lblUncheck = New System.Windows.Forms.Label
        Me.lblChecked = New System.Windows.Forms.Label
        Me.lblGrayUncheck = New System.Windows.Forms.Label
        Me.lblGrayChecked = New System.Windows.Forms.Label
        Me.ImageTriangle = New System.Windows.Forms.PictureBox
        Me.lblTriangle = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.ImageGrayCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageGrayUncheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageUncheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageInstalled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageTriangle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageGrayCheck
        '
        Me.ImageGrayCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageGrayCheck.Image = CType(resources.GetObject("ImageGrayCheck.Image"), System.Drawing.Image)
        Me.ImageGrayCheck.Location = New System.Drawing.Point(80, 256)
        Me.ImageGrayCheck.Name = "ImageGrayCheck"
        Me.ImageGrayCheck.Size = New System.Drawing.Size(16, 16)
        Me.ImageGrayCheck.TabIndex = 0
        Me.ImageGrayCheck.TabStop = False
        '
        'ImageGrayUncheck
        '
        Me.ImageGrayUncheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageGrayUncheck.Image = CType(resources.GetObject("ImageGrayUncheck.Image"), System.Drawing.Image)
        Me.ImageGrayUncheck.Location = New System.Drawing.Point(80, 224)
        Me.ImageGrayUncheck.Name = "ImageGrayUncheck"
        Me.ImageGrayUncheck.Size = New System.Drawing.Size(16, 16)
        Me.ImageGrayUncheck.TabIndex = 1
        Me.ImageGrayUncheck.TabStop = False
        '
        'ImageUncheck
        '
        Me.ImageUncheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageUncheck.Image = CType(resources.GetObject("ImageUncheck.Image"), System.Drawing.Image)
        Me.ImageUncheck.Location = New System.Drawing.Point(80, 160)
        Me.ImageUncheck.Name = "ImageUncheck"
        Me.ImageUncheck.Size = New System.Drawing.Size(16, 16)
        Me.ImageUncheck.TabIndex = 2
        Me.ImageUncheck.TabStop = False
        '
        'ImageCheck
        '
        Me.ImageCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageCheck.Image = CType(resources.GetObject("ImageCheck.Image"), System.Drawing.Image)
        Me.ImageCheck.Location = New System.Drawing.Point(80, 192)
        Me.ImageCheck.Name = "ImageCheck"
        Me.ImageCheck.Size = New System.Drawing.Size(16, 16)
        Me.ImageCheck.TabIndex = 3
        Me.ImageCheck.TabStop = False
        '
        'ImageUG
        '
        Me.ImageUG.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageUG.Image = CType(resources.GetObject("ImageUG.Image"), System.Drawing.Image)
        Me.ImageUG.Location = New System.Drawing.Point(80, 96)
        Me.ImageUG.Name = "ImageUG"
        Me.ImageUG.Size = New System.Drawing.Size(16, 16)
        Me.ImageUG.TabIndex = 4
        Me.ImageUG.TabStop = False
        '
        'ImageInstalled
        '
        Me.ImageInstalled.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageInstalled.Image = CType(resources.GetObject("ImageInstalled.Image"), System.Drawing.Image)
        Me.ImageInstalled.Location = New System.Drawing.Point(80, 64)
        Me.ImageInstalled.Name = "ImageInstalled"
        Me.ImageInstalled.Size = New System.Drawing.Size(16, 16)
        Me.ImageInstalled.TabIndex = 5
        Me.ImageInstalled.TabStop = False
        '
        'lblCheck
        '
        Me.lblCheck.BackColor = System.Drawing.Color.Transparent
        Me.lblCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCheck.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCheck.Location = New System.Drawing.Point(112, 64)
        Me.lblCheck.Name = "lblCheck"
        Me.lblCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCheck.Size = New System.Drawing.Size(548, 18)
        Me.lblCheck.TabIndex = 6
        '
        'lblUpgrade
        '
        Me.lblUpgrade.BackColor = System.Drawing.Color.Transparent
        Me.lblUpgrade.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUpgrade.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpgrade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUpgrade.Location = New System.Drawing.Point(112, 96)
        Me.lblUpgrade.Name = "lblUpgrade"
        Me.lblUpgrade.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUpgrade.Size = New System.Drawing.Size(548, 18)
        Me.lblUpgrade.TabIndex = 5
        '
        'lblUncheck
        '
        Me.lblUncheck.BackColor = System.Drawing.Color.Transparent
        Me.lblUncheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUncheck.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUncheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUncheck.Location = New System.Drawing.Point(112, 160)
        Me.lblUncheck.Name = "lblUncheck"
        Me.lblUncheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUncheck.Size = New System.Drawing.Size(548, 18)
        Me.lblUncheck.TabIndex = 4
        '
        'lblChecked
        '
        Me.lblChecked.BackColor = System.Drawing.Color.Transparent
        Me.lblChecked.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblChecked.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChecked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblChecked.Location = New System.Drawing.Point(112, 192)
        Me.lblChecked.Name = "lblChecked"
        Me.lblChecked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblChecked.Size = New System.Drawing.Size(548, 18)
        Me.lblChecked.TabIndex = 3
        '
        'lblGrayUncheck
        '
        Me.lblGrayUncheck.BackColor = System.Drawing.Color.Transparent
        Me.lblGrayUncheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGrayUncheck.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrayUncheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrayUncheck.Location = New System.Drawing.Point(112, 224)
        Me.lblGrayUncheck.Name = "lblGrayUncheck"
        Me.lblGrayUncheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGrayUncheck.Size = New System.Drawing.Size(548, 18)
        Me.lblGrayUncheck.TabIndex = 2
        '
        'lblGrayChecked
        '
        Me.lblGrayChecked.BackColor = System.Drawing.Color.Transparent
        Me.lblGrayChecked.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGrayChecked.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrayChecked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrayChecked.Location = New System.Drawing.Point(112, 256)
        Me.lblGrayChecked.Name = "lblGrayChecked"
        Me.lblGrayChecked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGrayChecked.Size = New System.Drawing.Size(548, 18)
        Me.lblGrayChecked.TabIndex = 1
        '
        'ImageTriangle
        '
        Me.ImageTriangle.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageTriangle.Image = CType(resources.GetObject("ImageTriangle.Image"), System.Drawing.Image)
        Me.ImageTriangle.Location = New System.Drawing.Point(80, 128)
        Me.ImageTriangle.Name = "ImageTriangle"
        Me.ImageTriangle.Size = New System.Drawing.Size(16, 16)
        Me.ImageTriangle.TabIndex = 7
        Me.ImageTriangle.TabStop = False
        '
        'lblTriangle
        '
        Me.lblTriangle.BackColor = System.Drawing.Color.Transparent
        Me.lblTriangle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTriangle.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTriangle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTriangle.Location = New System.Drawing.Point(112, 128)
        Me.lblTriangle.Name = "lblTriangle"
        Me.lblTriangle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTriangle.Size = New System.Drawing.Size(548, 18)
        Me.lblTriangle.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(72, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(33, 225)
        Me.Label1.TabIndex = 7
        '
        'DcCustomSetupHelp
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.ImageGrayCheck)
        Me.Controls.Add(Me.ImageGrayUncheck)
        Me.Controls.Add(Me.ImageUncheck)
        Me.Controls.Add(Me.ImageCheck)
        Me.Controls.Add(Me.ImageUG)
        Me.Controls.Add(Me.ImageInstalled)
        Me.Controls.Add(Me.lblCheck)
        Me.Controls.Add(Me.lblUpgrade)
        Me.Controls.Add(Me.lblUncheck)
        Me.Controls.Add(Me.lblChecked)
        Me.Controls.Add(Me.lblGrayUncheck)
        Me.Controls.Add(Me.lblGrayChecked)
        Me.Controls.Add(Me.ImageTriangle)
        Me.Controls.Add(Me.lblTriangle)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcCustomSetupHelp"
        Me.Size = New System.Drawing.Size(705, 337)
        CType(Me.ImageGrayCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageGrayUncheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageUncheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageInstalled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageTriangle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
