Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DcDone
    Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
        UserControl_Initialize()
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As [Boolean])
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.optRestartWindowsNo = New System.Windows.Forms.RadioButton
        Me.optRestartWindowsYes = New System.Windows.Forms.RadioButton
        Me.cmdLicence = New System.Windows.Forms.Button
        Me.txtText = New System.Windows.Forms.TextBox
        Me.lblReadmeRebootInstructions = New System.Windows.Forms.Label
        Me.lblRestartNote = New System.Windows.Forms.Label
        Me.lblDoneInstructions = New System.Windows.Forms.Label
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Image1
        '
        Me.Image1.BackColor = System.Drawing.Color.White
        Me.Image1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Image1.Location = New System.Drawing.Point(0, 0)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(705, 455)
        Me.Image1.TabIndex = 1
        Me.Image1.TabStop = False
        '
        'optRestartWindowsNo
        '
        Me.optRestartWindowsNo.AccessibleName = "RSOptionNoRestart"
        Me.optRestartWindowsNo.BackColor = System.Drawing.Color.White
        Me.optRestartWindowsNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRestartWindowsNo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRestartWindowsNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRestartWindowsNo.Location = New System.Drawing.Point(283, 319)
        Me.optRestartWindowsNo.Name = "optRestartWindowsNo"
        Me.optRestartWindowsNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRestartWindowsNo.Size = New System.Drawing.Size(406, 18)
        Me.optRestartWindowsNo.TabIndex = 14
        Me.optRestartWindowsNo.Text = "No"
        Me.optRestartWindowsNo.UseVisualStyleBackColor = False
        Me.optRestartWindowsNo.Visible = False
        '
        'optRestartWindowsYes
        '
        Me.optRestartWindowsYes.AccessibleName = "RSOptionYesRestart"
        Me.optRestartWindowsYes.BackColor = System.Drawing.Color.White
        Me.optRestartWindowsYes.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRestartWindowsYes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRestartWindowsYes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRestartWindowsYes.Location = New System.Drawing.Point(283, 295)
        Me.optRestartWindowsYes.Name = "optRestartWindowsYes"
        Me.optRestartWindowsYes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRestartWindowsYes.Size = New System.Drawing.Size(406, 18)
        Me.optRestartWindowsYes.TabIndex = 13
        Me.optRestartWindowsYes.Text = "Yes"
        Me.optRestartWindowsYes.UseVisualStyleBackColor = False
        Me.optRestartWindowsYes.Visible = False
        '
        'cmdLicence
        '
        Me.cmdLicence.AccessibleName = "RSLicenseButton"
        Me.cmdLicence.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLicence.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLicence.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLicence.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLicence.Location = New System.Drawing.Point(569, 408)
        Me.cmdLicence.Name = "cmdLicence"
        Me.cmdLicence.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLicence.Size = New System.Drawing.Size(120, 30)
        Me.cmdLicence.TabIndex = 12
        Me.cmdLicence.Text = "License"
        Me.cmdLicence.UseVisualStyleBackColor = False
        '
        'txtText
        '
        Me.txtText.AcceptsReturn = True
        Me.txtText.BackColor = System.Drawing.SystemColors.Window
        Me.txtText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtText.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtText.Location = New System.Drawing.Point(283, 39)
        Me.txtText.MaxLength = 0
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.ReadOnly = True
        Me.txtText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtText.Size = New System.Drawing.Size(408, 363)
        Me.txtText.TabIndex = 8
        Me.txtText.TabStop = False
        Me.txtText.Visible = False
        '
        'lblReadmeRebootInstructions
        '
        Me.lblReadmeRebootInstructions.BackColor = System.Drawing.Color.White
        Me.lblReadmeRebootInstructions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReadmeRebootInstructions.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReadmeRebootInstructions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReadmeRebootInstructions.Location = New System.Drawing.Point(294, 166)
        Me.lblReadmeRebootInstructions.Name = "lblReadmeRebootInstructions"
        Me.lblReadmeRebootInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReadmeRebootInstructions.Size = New System.Drawing.Size(395, 111)
        Me.lblReadmeRebootInstructions.TabIndex = 11
        Me.lblReadmeRebootInstructions.Text = "Lese die Readme und mache einen Reboot"
        '
        'lblRestartNote
        '
        Me.lblRestartNote.BackColor = System.Drawing.Color.White
        Me.lblRestartNote.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRestartNote.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRestartNote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRestartNote.Location = New System.Drawing.Point(283, 361)
        Me.lblRestartNote.Name = "lblRestartNote"
        Me.lblRestartNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRestartNote.Size = New System.Drawing.Size(381, 18)
        Me.lblRestartNote.TabIndex = 10
        Me.lblRestartNote.Text = "Setup is finished"
        '
        'lblDoneInstructions
        '
        Me.lblDoneInstructions.BackColor = System.Drawing.Color.White
        Me.lblDoneInstructions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDoneInstructions.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoneInstructions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDoneInstructions.Location = New System.Drawing.Point(281, 39)
        Me.lblDoneInstructions.Name = "lblDoneInstructions"
        Me.lblDoneInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDoneInstructions.Size = New System.Drawing.Size(408, 113)
        Me.lblDoneInstructions.TabIndex = 9
        Me.lblDoneInstructions.Text = "Installation erfolgreich beendet! Bitte wählen Sie die entsprechenden Kästchen."
        '
        'DcDone
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.optRestartWindowsNo)
        Me.Controls.Add(Me.optRestartWindowsYes)
        Me.Controls.Add(Me.cmdLicence)
        Me.Controls.Add(Me.lblReadmeRebootInstructions)
        Me.Controls.Add(Me.lblRestartNote)
        Me.Controls.Add(Me.lblDoneInstructions)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.Image1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcDone"
        Me.Size = New System.Drawing.Size(705, 455)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents optRestartWindowsNo As System.Windows.Forms.RadioButton
    Friend WithEvents optRestartWindowsYes As System.Windows.Forms.RadioButton
    Friend WithEvents cmdLicence As System.Windows.Forms.Button
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents lblReadmeRebootInstructions As System.Windows.Forms.Label
    Friend WithEvents lblRestartNote As System.Windows.Forms.Label
    Friend WithEvents lblDoneInstructions As System.Windows.Forms.Label
#End Region
End Class
End Namespace
