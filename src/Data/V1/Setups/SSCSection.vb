' Holds two SSC string keys, a repository name and a full path. Both start as Nothing.
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Definitions

Namespace Data.V1.Setups

	<Serializable()> _
	Public NotInheritable Class SSCSection

#Region " Properties "

		<Core.Data.Annotations.DataKey()> _
		Public Property ReposName() As String

		<Core.Data.Annotations.DataKey()> _
		Public Property SSC_FullPath() As String

#End Region

	End Class

End Namespace
