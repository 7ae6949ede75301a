Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InstallListView
    Inherits ListView

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.View = View.Details
        ' Set the border style
        Me.GridLines = False
        Me.FullRowSelect = True
        Me.HideSelection = True
        Me.MultiSelect = False
        Me.HeaderStyle = ColumnHeaderStyle.None

        ' Add two columns
        Me.Columns.Add("Program", 520)
        Me.Columns.Add("Status", 150, HorizontalAlignment.Right)
    End Sub

End Class
End Namespace
