Namespace Data.Editor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uscSSFCodeList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
    End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBoxSSFCodeAdd = New System.Windows.Forms.TextBox
        Me.ButtonDelSSFCode = New System.Windows.Forms.Button
        Me.ButtonAddSSFCode = New System.Windows.Forms.Button
        Me.CheckBox64BitAdd = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.ListViewSSFCodes = New System.Windows.Forms.ListView
        Me.LVColumnSSFCode = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LVColumnIs64Bit = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LVColumnID = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'TextBoxSSFCodeAdd
        '
        Me.TextBoxSSFCodeAdd.Location = New System.Drawing.Point(6, 21)
        Me.TextBoxSSFCodeAdd.Name = "TextBoxSSFCodeAdd"
        Me.TextBoxSSFCodeAdd.Size = New System.Drawing.Size(137, 20)
        Me.TextBoxSSFCodeAdd.TabIndex = 9
        '
        'ButtonDelSSFCode
        '
        Me.ButtonDelSSFCode.Location = New System.Drawing.Point(229, 18)
        Me.ButtonDelSSFCode.Name = "ButtonDelSSFCode"
        Me.ButtonDelSSFCode.Size = New System.Drawing.Size(42, 25)
        Me.ButtonDelSSFCode.TabIndex = 13
        Me.ButtonDelSSFCode.Text = "Del"
        Me.ButtonDelSSFCode.UseVisualStyleBackColor = True
        '
        'ButtonAddSSFCode
        '
        Me.ButtonAddSSFCode.Location = New System.Drawing.Point(181, 18)
        Me.ButtonAddSSFCode.Name = "ButtonAddSSFCode"
        Me.ButtonAddSSFCode.Size = New System.Drawing.Size(42, 25)
        Me.ButtonAddSSFCode.TabIndex = 12
        Me.ButtonAddSSFCode.Text = "Add"
        Me.ButtonAddSSFCode.UseVisualStyleBackColor = True
        '
        'CheckBox64BitAdd
        '
        Me.CheckBox64BitAdd.AutoSize = True
        Me.CheckBox64BitAdd.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox64BitAdd.Location = New System.Drawing.Point(149, 5)
        Me.CheckBox64BitAdd.Name = "CheckBox64BitAdd"
        Me.CheckBox64BitAdd.Size = New System.Drawing.Size(38, 31)
        Me.CheckBox64BitAdd.TabIndex = 11
        Me.CheckBox64BitAdd.Text = "64 Bit"
        Me.CheckBox64BitAdd.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "SSFCode"
        '
        'ListViewSSFCodes
        '
        Me.ListViewSSFCodes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewSSFCodes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LVColumnSSFCode, Me.LVColumnIs64Bit, Me.LVColumnID})
        Me.ListViewSSFCodes.FullRowSelect = True
        Me.ListViewSSFCodes.HideSelection = False
        Me.ListViewSSFCodes.Location = New System.Drawing.Point(0, 50)
        Me.ListViewSSFCodes.MultiSelect = False
        Me.ListViewSSFCodes.Name = "ListViewSSFCodes"
        Me.ListViewSSFCodes.Size = New System.Drawing.Size(278, 386)
        Me.ListViewSSFCodes.TabIndex = 8
        Me.ListViewSSFCodes.UseCompatibleStateImageBehavior = False
        Me.ListViewSSFCodes.View = System.Windows.Forms.View.Details
        '
        'LVColumnSSFCode
        '
        Me.LVColumnSSFCode.Text = "SSFCode"
        Me.LVColumnSSFCode.Width = 200
        '
        'LVColumnIs64Bit
        '
        Me.LVColumnIs64Bit.Text = "64Bit"
        '
        'LVColumnID
        '
        Me.LVColumnID.Text = "ID"
        Me.LVColumnID.Width = 50
        '
        'uscSSFCodeList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.TextBoxSSFCodeAdd)
        Me.Controls.Add(Me.ButtonDelSSFCode)
        Me.Controls.Add(Me.ButtonAddSSFCode)
        Me.Controls.Add(Me.CheckBox64BitAdd)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ListViewSSFCodes)
        Me.Name = "uscSSFCodeList"
        Me.Size = New System.Drawing.Size(278, 439)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxSSFCodeAdd As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDelSSFCode As System.Windows.Forms.Button
    Friend WithEvents ButtonAddSSFCode As System.Windows.Forms.Button
    Friend WithEvents CheckBox64BitAdd As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ListViewSSFCodes As System.Windows.Forms.ListView
    Friend WithEvents LVColumnSSFCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVColumnIs64Bit As System.Windows.Forms.ColumnHeader
    Friend WithEvents LVColumnID As System.Windows.Forms.ColumnHeader
End Class
End Namespace
