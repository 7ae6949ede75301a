Namespace DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcRecord
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        UserControl_Initialize()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal Disposing As Boolean)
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
    Friend WithEvents chkRecord As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowseDir As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblDestination As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcRecord))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkRecord = New System.Windows.Forms.CheckBox
        Me.cmdBrowseDir = New System.Windows.Forms.Button
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblDestination = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkRecord
        '
        Me.chkRecord.AccessibleName = "RSCheckRecord"
        Me.chkRecord.BackColor = System.Drawing.SystemColors.Control
        Me.chkRecord.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRecord.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRecord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRecord.Location = New System.Drawing.Point(32, 67)
        Me.chkRecord.Name = "chkRecord"
        Me.chkRecord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRecord.Size = New System.Drawing.Size(652, 22)
        Me.chkRecord.TabIndex = 3
        Me.chkRecord.Text = "Recordfunktion benutzen"
        Me.chkRecord.UseVisualStyleBackColor = False
        '
        'cmdBrowseDir
        '
        Me.cmdBrowseDir.AccessibleName = "RSButtonBrowse"
        Me.cmdBrowseDir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseDir.Enabled = False
        Me.cmdBrowseDir.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseDir.Location = New System.Drawing.Point(564, 290)
        Me.cmdBrowseDir.Name = "cmdBrowseDir"
        Me.cmdBrowseDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseDir.Size = New System.Drawing.Size(120, 30)
        Me.cmdBrowseDir.TabIndex = 2
        Me.cmdBrowseDir.Text = "BrowseDir"
        Me.cmdBrowseDir.UseVisualStyleBackColor = False
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescription.Location = New System.Drawing.Point(32, 96)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(652, 119)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'lblDestination
        '
        Me.lblDestination.BackColor = System.Drawing.Color.Transparent
        Me.lblDestination.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDestination.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDestination.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDestination.Location = New System.Drawing.Point(29, 290)
        Me.lblDestination.Name = "lblDestination"
        Me.lblDestination.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDestination.Size = New System.Drawing.Size(529, 89)
        Me.lblDestination.TabIndex = 0
        '
        'DcRecord
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.chkRecord)
        Me.Controls.Add(Me.cmdBrowseDir)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblDestination)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcRecord"
        Me.Size = New System.Drawing.Size(705, 391)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
