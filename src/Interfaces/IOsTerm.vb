' Contract exposing one read-write OsTermItem through its Item property.
#Region " Imports "
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
#End Region

Namespace Interfaces
Interface IOsTerm
	Property Item() As OsTermItem
End Interface
End Namespace
