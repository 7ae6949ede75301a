Namespace UI.DialogControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DcRichTxtInformation
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            UserControl_Terminate()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Friend WithEvents chkFillOnlyRepository As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkFillOnlyRepository = New System.Windows.Forms.CheckBox()
        Me.RichTextBox1 = New Siemens.Automation.Setup.RaSetup.UI.Controls.RichTextBoxPrintCtrl()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.SuspendLayout()
        '
        'chkFillOnlyRepository
        '
        Me.chkFillOnlyRepository.AccessibleName = "RSCheckAccept"
        Me.chkFillOnlyRepository.BackColor = System.Drawing.SystemColors.Control
        Me.chkFillOnlyRepository.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFillOnlyRepository.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFillOnlyRepository.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFillOnlyRepository.Location = New System.Drawing.Point(8, 354)
        Me.chkFillOnlyRepository.Name = "chkFillOnlyRepository"
        Me.chkFillOnlyRepository.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFillOnlyRepository.Size = New System.Drawing.Size(694, 25)
        Me.chkFillOnlyRepository.TabIndex = 0
        Me.chkFillOnlyRepository.Text = "Accept"
        Me.chkFillOnlyRepository.UseVisualStyleBackColor = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.AccessibleName = "RSText"
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(8, 14)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(684, 334)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = ""
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'DcRichTxtInformation
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.chkFillOnlyRepository)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DcRichTxtInformation"
        Me.Size = New System.Drawing.Size(705, 391)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichTextBox1 As Siemens.Automation.Setup.RaSetup.UI.Controls.RichTextBoxPrintCtrl
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog

End Class
End Namespace
