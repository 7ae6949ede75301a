' Builds the tri-state tree view by running the base constructor and then InitializeComponent.
Namespace Controls

Friend Class TriStateTreeView

  ''' <summary>
  ''' Constructor
  ''' </summary>
  Public Sub New()
    MyBase.new()

    InitializeComponent()
  End Sub

End Class

End Namespace
