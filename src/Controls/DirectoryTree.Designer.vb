Namespace Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DirectoryTree : Inherits System.Windows.Forms.TreeView

  ''' <summary>
  ''' Required by the Component Designer
  ''' </summary>
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Clean up any resources being used.
  ''' </summary>
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso Components IsNot Nothing Then
        Components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  ''' <summary>
  ''' Required by the Component Designer
  ''' </summary>
  ''' <remarks>Modification is done in code editor</remarks>
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container
  End Sub
End Class

End Namespace
