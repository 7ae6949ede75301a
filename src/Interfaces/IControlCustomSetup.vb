' Contract for a component initialized in one call from a DcProducts control and the main template
' data.
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.DialogControls

Namespace Interfaces
Interface IControlCustomSetup
	Sub Initialize(ByRef customSetup As DcProducts, ByRef mainTemplateData As MainTemplateData)
End Interface
End Namespace
