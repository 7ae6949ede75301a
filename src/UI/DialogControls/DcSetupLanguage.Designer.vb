Imports Microsoft.VisualBasic.Compatibility

Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcSetupLanguage
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        UserControl_Initialize()
    End Sub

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Image1 As System.Windows.Forms.Panel
    Friend WithEvents Image2 As VB6.PictureBoxArray
    Friend WithEvents optLanguage As VB6.RadioButtonArray
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DcSetupLanguage))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Image1 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me._Image2_8 = New System.Windows.Forms.PictureBox
        Me._Image2_7 = New System.Windows.Forms.PictureBox
        Me._optLanguage_4 = New System.Windows.Forms.RadioButton
        Me._optLanguage_0 = New System.Windows.Forms.RadioButton
        Me._Image2_6 = New System.Windows.Forms.PictureBox
        Me._optLanguage_3 = New System.Windows.Forms.RadioButton
        Me._optLanguage_1 = New System.Windows.Forms.RadioButton
        Me._optLanguage_2 = New System.Windows.Forms.RadioButton
        Me._Image2_5 = New System.Windows.Forms.PictureBox
        Me._optLanguage_8 = New System.Windows.Forms.RadioButton
        Me._optLanguage_7 = New System.Windows.Forms.RadioButton
        Me._optLanguage_6 = New System.Windows.Forms.RadioButton
        Me._optLanguage_5 = New System.Windows.Forms.RadioButton
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Image2 = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
        Me.optLanguage = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.Image1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me._Image2_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image2_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image2_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image2_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Image1
        '
        Me.Image1.BackColor = System.Drawing.SystemColors.Window
        Me.Image1.Controls.Add(Me.Panel1)
        Me.Image1.Controls.Add(Me.TextBox1)
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Image1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Image1.Location = New System.Drawing.Point(0, 0)
        Me.Image1.Name = "Image1"
        Me.Image1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Image1.Size = New System.Drawing.Size(705, 455)
        Me.Image1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me._Image2_8)
        Me.Panel1.Controls.Add(Me._Image2_7)
        Me.Panel1.Controls.Add(Me._optLanguage_4)
        Me.Panel1.Controls.Add(Me._optLanguage_0)
        Me.Panel1.Controls.Add(Me._Image2_6)
        Me.Panel1.Controls.Add(Me._optLanguage_3)
        Me.Panel1.Controls.Add(Me._optLanguage_1)
        Me.Panel1.Controls.Add(Me._optLanguage_2)
        Me.Panel1.Controls.Add(Me._Image2_5)
        Me.Panel1.Controls.Add(Me._optLanguage_8)
        Me.Panel1.Controls.Add(Me._optLanguage_7)
        Me.Panel1.Controls.Add(Me._optLanguage_6)
        Me.Panel1.Controls.Add(Me._optLanguage_5)
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(345, 93)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(300, 270)
        Me.Panel1.TabIndex = 1
        '
        '_Image2_8
        '
        Me._Image2_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._Image2_8.Image = CType(resources.GetObject("_Image2_8.Image"), System.Drawing.Image)
        Me._Image2_8.Location = New System.Drawing.Point(30, 223)
        Me._Image2_8.Name = "_Image2_8"
        Me._Image2_8.Size = New System.Drawing.Size(145, 22)
        Me._Image2_8.TabIndex = 33
        Me._Image2_8.TabStop = False
        Me._Image2_8.Visible = False
        '
        '_Image2_7
        '
        Me._Image2_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Image2_7.Image = CType(resources.GetObject("_Image2_7.Image"), System.Drawing.Image)
        Me._Image2_7.Location = New System.Drawing.Point(30, 201)
        Me._Image2_7.Name = "_Image2_7"
        Me._Image2_7.Size = New System.Drawing.Size(119, 21)
        Me._Image2_7.TabIndex = 34
        Me._Image2_7.TabStop = False
        Me._Image2_7.Visible = False
        '
        '_optLanguage_4
        '
        Me._optLanguage_4.AccessibleName = "RSOptionItalian"
        Me._optLanguage_4.BackColor = System.Drawing.Color.White
        Me._optLanguage_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_4.Location = New System.Drawing.Point(14, 127)
        Me._optLanguage_4.Name = "_optLanguage_4"
        Me._optLanguage_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_4.Size = New System.Drawing.Size(272, 24)
        Me._optLanguage_4.TabIndex = 31
        Me._optLanguage_4.TabStop = True
        Me._optLanguage_4.Text = "Lingua di installazione: &Italiano"
        Me._optLanguage_4.UseVisualStyleBackColor = False
        Me._optLanguage_4.Visible = False
        '
        '_optLanguage_0
        '
        Me._optLanguage_0.AccessibleName = "RSOptionGerman"
        Me._optLanguage_0.AccessibleRole = System.Windows.Forms.AccessibleRole.RadioButton
        Me._optLanguage_0.BackColor = System.Drawing.Color.White
        Me._optLanguage_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_0.Location = New System.Drawing.Point(14, 27)
        Me._optLanguage_0.Name = "_optLanguage_0"
        Me._optLanguage_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_0.Size = New System.Drawing.Size(272, 24)
        Me._optLanguage_0.TabIndex = 27
        Me._optLanguage_0.TabStop = True
        Me._optLanguage_0.Text = "Setupsprache: &Deutsch"
        Me._optLanguage_0.UseVisualStyleBackColor = False
        Me._optLanguage_0.Visible = False
        '
        '_Image2_6
        '
        Me._Image2_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Image2_6.Image = CType(resources.GetObject("_Image2_6.Image"), System.Drawing.Image)
        Me._Image2_6.Location = New System.Drawing.Point(30, 177)
        Me._Image2_6.Name = "_Image2_6"
        Me._Image2_6.Size = New System.Drawing.Size(146, 22)
        Me._Image2_6.TabIndex = 35
        Me._Image2_6.TabStop = False
        Me._Image2_6.Visible = False
        '
        '_optLanguage_3
        '
        Me._optLanguage_3.AccessibleName = "RSOptionSpanish"
        Me._optLanguage_3.BackColor = System.Drawing.Color.White
        Me._optLanguage_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_3.Location = New System.Drawing.Point(14, 102)
        Me._optLanguage_3.Name = "_optLanguage_3"
        Me._optLanguage_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_3.Size = New System.Drawing.Size(272, 24)
        Me._optLanguage_3.TabIndex = 30
        Me._optLanguage_3.TabStop = True
        Me._optLanguage_3.Text = "Idioma de instalación: Es&pañol"
        Me._optLanguage_3.UseVisualStyleBackColor = False
        Me._optLanguage_3.Visible = False
        '
        '_optLanguage_1
        '
        Me._optLanguage_1.AccessibleName = "RSOptionEnglish"
        Me._optLanguage_1.BackColor = System.Drawing.Color.White
        Me._optLanguage_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_1.Location = New System.Drawing.Point(14, 52)
        Me._optLanguage_1.Name = "_optLanguage_1"
        Me._optLanguage_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_1.Size = New System.Drawing.Size(272, 24)
        Me._optLanguage_1.TabIndex = 28
        Me._optLanguage_1.TabStop = True
        Me._optLanguage_1.Text = "Setup language: &English"
        Me._optLanguage_1.UseVisualStyleBackColor = False
        Me._optLanguage_1.Visible = False
        '
        '_optLanguage_2
        '
        Me._optLanguage_2.AccessibleName = "RSOptionFrance"
        Me._optLanguage_2.BackColor = System.Drawing.Color.White
        Me._optLanguage_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_2.Location = New System.Drawing.Point(14, 77)
        Me._optLanguage_2.Name = "_optLanguage_2"
        Me._optLanguage_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_2.Size = New System.Drawing.Size(272, 24)
        Me._optLanguage_2.TabIndex = 29
        Me._optLanguage_2.TabStop = True
        Me._optLanguage_2.Text = "Langue d'installation: &Français"
        Me._optLanguage_2.UseVisualStyleBackColor = False
        Me._optLanguage_2.Visible = False
        '
        '_Image2_5
        '
        Me._Image2_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Image2_5.Image = CType(resources.GetObject("_Image2_5.Image"), System.Drawing.Image)
        Me._Image2_5.Location = New System.Drawing.Point(30, 154)
        Me._Image2_5.Name = "_Image2_5"
        Me._Image2_5.Size = New System.Drawing.Size(167, 21)
        Me._Image2_5.TabIndex = 36
        Me._Image2_5.TabStop = False
        Me._Image2_5.Visible = False
        '
        '_optLanguage_8
        '
        Me._optLanguage_8.AccessibleName = "RSOptionTaiwanese"
        Me._optLanguage_8.BackColor = System.Drawing.Color.White
        Me._optLanguage_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_8.Location = New System.Drawing.Point(14, 221)
        Me._optLanguage_8.Name = "_optLanguage_8"
        Me._optLanguage_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_8.Size = New System.Drawing.Size(18, 17)
        Me._optLanguage_8.TabIndex = 39
        Me._optLanguage_8.TabStop = True
        Me._optLanguage_8.Text = "&P"
        Me._optLanguage_8.UseVisualStyleBackColor = False
        Me._optLanguage_8.Visible = False
        '
        '_optLanguage_7
        '
        Me._optLanguage_7.AccessibleName = "RSOptionChinese"
        Me._optLanguage_7.BackColor = System.Drawing.Color.White
        Me._optLanguage_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_7.Location = New System.Drawing.Point(14, 198)
        Me._optLanguage_7.Name = "_optLanguage_7"
        Me._optLanguage_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_7.Size = New System.Drawing.Size(16, 17)
        Me._optLanguage_7.TabIndex = 38
        Me._optLanguage_7.TabStop = True
        Me._optLanguage_7.Text = "&Q"
        Me._optLanguage_7.UseVisualStyleBackColor = False
        Me._optLanguage_7.Visible = False
        '
        '_optLanguage_6
        '
        Me._optLanguage_6.AccessibleName = "RSOptionKorean"
        Me._optLanguage_6.BackColor = System.Drawing.Color.White
        Me._optLanguage_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_6.Location = New System.Drawing.Point(14, 175)
        Me._optLanguage_6.Name = "_optLanguage_6"
        Me._optLanguage_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_6.Size = New System.Drawing.Size(16, 17)
        Me._optLanguage_6.TabIndex = 37
        Me._optLanguage_6.TabStop = True
        Me._optLanguage_6.Text = "&K"
        Me._optLanguage_6.UseVisualStyleBackColor = False
        Me._optLanguage_6.Visible = False
        '
        '_optLanguage_5
        '
        Me._optLanguage_5.AccessibleName = "RSOptionJapanese"
        Me._optLanguage_5.BackColor = System.Drawing.Color.White
        Me._optLanguage_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._optLanguage_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optLanguage_5.Location = New System.Drawing.Point(14, 152)
        Me._optLanguage_5.Name = "_optLanguage_5"
        Me._optLanguage_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optLanguage_5.Size = New System.Drawing.Size(16, 17)
        Me._optLanguage_5.TabIndex = 32
        Me._optLanguage_5.TabStop = True
        Me._optLanguage_5.Text = "&J"
        Me._optLanguage_5.UseVisualStyleBackColor = False
        Me._optLanguage_5.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(322, 41)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(1, 15)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TabStop = False
        '
        'DcSetupLanguage
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Image1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcSetupLanguage"
        Me.Size = New System.Drawing.Size(705, 455)
        Me.Image1.ResumeLayout(False)
        Me.Image1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me._Image2_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image2_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image2_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image2_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents _Image2_8 As System.Windows.Forms.PictureBox
    Friend WithEvents _Image2_7 As System.Windows.Forms.PictureBox
    Friend WithEvents _optLanguage_4 As System.Windows.Forms.RadioButton
    Friend WithEvents _optLanguage_0 As System.Windows.Forms.RadioButton
    Friend WithEvents _Image2_6 As System.Windows.Forms.PictureBox
    Friend WithEvents _optLanguage_3 As System.Windows.Forms.RadioButton
    Friend WithEvents _optLanguage_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _optLanguage_2 As System.Windows.Forms.RadioButton
    Friend WithEvents _Image2_5 As System.Windows.Forms.PictureBox
    Friend WithEvents _optLanguage_8 As System.Windows.Forms.RadioButton
    Friend WithEvents _optLanguage_7 As System.Windows.Forms.RadioButton
    Friend WithEvents _optLanguage_6 As System.Windows.Forms.RadioButton
    Friend WithEvents _optLanguage_5 As System.Windows.Forms.RadioButton
End Class
End Namespace
