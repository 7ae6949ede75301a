' Declares a single Boolean-returning initialization call for the main dialog.
Namespace Main
Friend Interface IMainDialog
    Function Initialize() As Boolean
End Interface
End Namespace
