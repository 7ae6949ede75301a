' Holds the terms section as a single DataArray string list that starts as Nothing.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions

Namespace Data.V1.Setups

	<Serializable()> _
	Public NotInheritable Class TermsSection

#Region " Properties "

		<Core.Data.Annotations.DataArray()> _
		Public Property TermsSectionList() As List(Of String)

#End Region

	End Class

End Namespace
