Namespace DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcLanguage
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
    Friend WithEvents _chkLanguage_8 As System.Windows.Forms.CheckBox
    Friend WithEvents _chkLanguage_7 As System.Windows.Forms.CheckBox
    Friend WithEvents _chkLanguage_6 As System.Windows.Forms.CheckBox
    Friend WithEvents _chkLanguage_5 As System.Windows.Forms.CheckBox
    Friend WithEvents _chkLanguage_4 As System.Windows.Forms.CheckBox
    Friend WithEvents _chkLanguage_3 As System.Windows.Forms.CheckBox
    Friend WithEvents _chkLanguage_2 As System.Windows.Forms.CheckBox
    Friend WithEvents _chkLanguage_1 As System.Windows.Forms.CheckBox
    Friend WithEvents _chkLanguage_0 As System.Windows.Forms.CheckBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcLanguage))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._chkLanguage_8 = New System.Windows.Forms.CheckBox
        Me._chkLanguage_7 = New System.Windows.Forms.CheckBox
        Me._chkLanguage_6 = New System.Windows.Forms.CheckBox
        Me._chkLanguage_5 = New System.Windows.Forms.CheckBox
        Me._chkLanguage_4 = New System.Windows.Forms.CheckBox
        Me._chkLanguage_3 = New System.Windows.Forms.CheckBox
        Me._chkLanguage_2 = New System.Windows.Forms.CheckBox
        Me._chkLanguage_1 = New System.Windows.Forms.CheckBox
        Me._chkLanguage_0 = New System.Windows.Forms.CheckBox
        Me.lblWarning = New System.Windows.Forms.Label
        Me.chkLanguage = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        CType(Me.chkLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_chkLanguage_8
        '
        Me._chkLanguage_8.AccessibleName = "RSCheckTaiwanese"
        Me._chkLanguage_8.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_8, CType(8, Short))
        Me._chkLanguage_8.Location = New System.Drawing.Point(238, 246)
        Me._chkLanguage_8.Name = "_chkLanguage_8"
        Me._chkLanguage_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_8.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_8.TabIndex = 9
        Me._chkLanguage_8.Text = "Taiwanese"
        Me._chkLanguage_8.UseVisualStyleBackColor = False
        Me._chkLanguage_8.Visible = False
        '
        '_chkLanguage_7
        '
        Me._chkLanguage_7.AccessibleName = "RSCheckKorean"
        Me._chkLanguage_7.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_7, CType(7, Short))
        Me._chkLanguage_7.Location = New System.Drawing.Point(238, 222)
        Me._chkLanguage_7.Name = "_chkLanguage_7"
        Me._chkLanguage_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_7.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_7.TabIndex = 8
        Me._chkLanguage_7.Text = "Korean"
        Me._chkLanguage_7.UseVisualStyleBackColor = False
        Me._chkLanguage_7.Visible = False
        '
        '_chkLanguage_6
        '
        Me._chkLanguage_6.AccessibleName = "RSCheckChinese"
        Me._chkLanguage_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_6, CType(6, Short))
        Me._chkLanguage_6.Location = New System.Drawing.Point(238, 198)
        Me._chkLanguage_6.Name = "_chkLanguage_6"
        Me._chkLanguage_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_6.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_6.TabIndex = 7
        Me._chkLanguage_6.Text = "Chinese"
        Me._chkLanguage_6.UseVisualStyleBackColor = False
        Me._chkLanguage_6.Visible = False
        '
        '_chkLanguage_5
        '
        Me._chkLanguage_5.AccessibleName = "RSCheckJapanese"
        Me._chkLanguage_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_5, CType(5, Short))
        Me._chkLanguage_5.Location = New System.Drawing.Point(238, 174)
        Me._chkLanguage_5.Name = "_chkLanguage_5"
        Me._chkLanguage_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_5.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_5.TabIndex = 6
        Me._chkLanguage_5.Text = "Japanese"
        Me._chkLanguage_5.UseVisualStyleBackColor = False
        Me._chkLanguage_5.Visible = False
        '
        '_chkLanguage_4
        '
        Me._chkLanguage_4.AccessibleName = "RSCheckItalian"
        Me._chkLanguage_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_4, CType(4, Short))
        Me._chkLanguage_4.Location = New System.Drawing.Point(238, 150)
        Me._chkLanguage_4.Name = "_chkLanguage_4"
        Me._chkLanguage_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_4.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_4.TabIndex = 5
        Me._chkLanguage_4.Text = "Italian"
        Me._chkLanguage_4.UseVisualStyleBackColor = False
        Me._chkLanguage_4.Visible = False
        '
        '_chkLanguage_3
        '
        Me._chkLanguage_3.AccessibleName = "RSCheckSpanish"
        Me._chkLanguage_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_3, CType(3, Short))
        Me._chkLanguage_3.Location = New System.Drawing.Point(238, 126)
        Me._chkLanguage_3.Name = "_chkLanguage_3"
        Me._chkLanguage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_3.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_3.TabIndex = 4
        Me._chkLanguage_3.Text = "Spanish"
        Me._chkLanguage_3.UseVisualStyleBackColor = False
        Me._chkLanguage_3.Visible = False
        '
        '_chkLanguage_2
        '
        Me._chkLanguage_2.AccessibleName = "RSCheckFrench"
        Me._chkLanguage_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_2, CType(2, Short))
        Me._chkLanguage_2.Location = New System.Drawing.Point(238, 102)
        Me._chkLanguage_2.Name = "_chkLanguage_2"
        Me._chkLanguage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_2.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_2.TabIndex = 3
        Me._chkLanguage_2.Text = "French"
        Me._chkLanguage_2.UseVisualStyleBackColor = False
        Me._chkLanguage_2.Visible = False
        '
        '_chkLanguage_1
        '
        Me._chkLanguage_1.AccessibleName = "RSCheckEnglish"
        Me._chkLanguage_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_1, CType(1, Short))
        Me._chkLanguage_1.Location = New System.Drawing.Point(238, 78)
        Me._chkLanguage_1.Name = "_chkLanguage_1"
        Me._chkLanguage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_1.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_1.TabIndex = 2
        Me._chkLanguage_1.Text = "English"
        Me._chkLanguage_1.UseVisualStyleBackColor = False
        Me._chkLanguage_1.Visible = False
        '
        '_chkLanguage_0
        '
        Me._chkLanguage_0.AccessibleName = "RSCheckGerman"
        Me._chkLanguage_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkLanguage_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkLanguage_0.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkLanguage_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLanguage.SetIndex(Me._chkLanguage_0, CType(0, Short))
        Me._chkLanguage_0.Location = New System.Drawing.Point(238, 54)
        Me._chkLanguage_0.Name = "_chkLanguage_0"
        Me._chkLanguage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkLanguage_0.Size = New System.Drawing.Size(188, 19)
        Me._chkLanguage_0.TabIndex = 1
        Me._chkLanguage_0.Text = "German"
        Me._chkLanguage_0.UseVisualStyleBackColor = False
        Me._chkLanguage_0.Visible = False
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.Color.Transparent
        Me.lblWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWarning.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWarning.Location = New System.Drawing.Point(13, 307)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWarning.Size = New System.Drawing.Size(674, 73)
        Me.lblWarning.TabIndex = 0
        Me.lblWarning.Text = resources.GetString("lblWarning.Text")
        Me.lblWarning.Visible = False
        '
        'DcLanguage
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me._chkLanguage_8)
        Me.Controls.Add(Me._chkLanguage_7)
        Me.Controls.Add(Me._chkLanguage_6)
        Me.Controls.Add(Me._chkLanguage_5)
        Me.Controls.Add(Me._chkLanguage_4)
        Me.Controls.Add(Me._chkLanguage_3)
        Me.Controls.Add(Me._chkLanguage_2)
        Me.Controls.Add(Me._chkLanguage_1)
        Me.Controls.Add(Me._chkLanguage_0)
        Me.Controls.Add(Me.lblWarning)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcLanguage"
        Me.Size = New System.Drawing.Size(705, 391)
        CType(Me.chkLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkLanguage As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
