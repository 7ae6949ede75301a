' Contract for a main dialog with a parameterless Boolean Initialize.
Namespace Interfaces
Interface IMainDialog
	Function Initialize() As Boolean
End Interface
End Namespace
