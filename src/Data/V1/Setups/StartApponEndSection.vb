' Wraps the start-app-on-end strings as one DataArray list, which stays Nothing until assigned.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions

Namespace Data.V1.Setups

	<Serializable()> _
	Public NotInheritable Class StartApponEndSection

#Region " Properties "

		<Core.Data.Annotations.DataArray()> _
		Public Property StartApponEndSectionList() As List(Of String)

#End Region

	End Class

End Namespace
