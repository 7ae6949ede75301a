' Contract for a dialog page control: next, cancel and previous handlers returning Boolean, plus a
' subtitle resource id.
#Region " Imports "
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
#End Region

Namespace Interfaces
Interface IDialogUserControl
	Function NextDialogAction() As Boolean
	Function CancelDialogAction() As Boolean
	Function PreviousDialogAction() As Boolean
	ReadOnly Property DialogSubTitle() As ParameterFiles.Resources.ResourceId
End Interface
End Namespace
