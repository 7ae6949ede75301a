' Holds the entries allowed to start at the end of an unattended install, as one DataArray string
' list.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions

Namespace Data.V1.Setups

	<Serializable()> _
	Public NotInheritable Class UnattendedInstStartAppOnEndAllowedSection

#Region " Properties "

		<Core.Data.Annotations.DataArray()> _
		Public Property UnattendedInstStartAppOnEndAllowedSectionList() As List(Of String)

#End Region

	End Class

End Namespace
