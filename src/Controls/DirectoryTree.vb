' Builds the tree control by running the base constructor and then InitializeComponent.
Namespace Controls

Friend Class DirectoryTree

  ''' <summary>
  ''' Constructor
  ''' </summary>
  Public Sub New()
    MyBase.New()

    InitializeComponent()
  End Sub

End Class

End Namespace
