Imports Siemens.Automation.Setup.Core

Namespace Data.SetupFrame
	''' <summary>
	''' configuration for setup frame
	''' </summary>
	<Serializable(), Core.Data.Annotations.DataFile("VERSION_INI")> _
	Public NotInheritable Class VersionIniData

		''' <summary>
		''' file path
		''' </summary>
		Public Property FilePath As String

		''' <summary>
		''' Sections
		''' </summary>
		<Core.Data.Annotations.DataSection("IDENTIFICATION")> _
		Public Property Identification As IdentificationSection
	End Class

	''' <summary>
	''' configuration for setup frame
	''' </summary>
	<Serializable()> _
	Public NotInheritable Class IdentificationSection

		''' <summary>
		''' class name used in control panel
		''' </summary>
		<Core.Data.Annotations.DataKey()> _
		Public Property SetupClass As String

		''' <summary>
		''' registry key for setup 
		''' </summary>
		<Core.Data.Annotations.DataKey()> _
		Public Property RegKey As String

		''' <summary>
		''' setup 64 bit
		''' </summary>
		<Core.Data.Annotations.DataKey()> _
		Public Property Setup64 As Boolean

		''' <summary>
		''' Release
		''' </summary>
		Friend Release As Types.CVersion

		''' <summary>
		''' Release
		''' </summary>
		<Core.Data.Annotations.DataKey("Release")> _
		Public WriteOnly Property _Release As Siemens.Automation.Setup.Core.CVersion
			Set(ByVal value As Siemens.Automation.Setup.Core.CVersion)
				' The loader fills this write-only property from the "Release" key, and the setter
				' rebuilds the value from its Complete form as the RaSetup CVersion held in the
				' Friend field Release. A Nothing value throws a NullReferenceException here, and
				' Release keeps its earlier value if this setter is never called.
				Me.Release = New RaSetup.Data.Types.CVersion(value.Complete)
			End Set
		End Property

		''' <summary>
		''' ProductCode
		''' </summary>
		<Core.Data.Annotations.DataKey()> _
		Public Property ProductCode As String

		''' <summary>
		''' UpgradeCode
		''' </summary>
		<Core.Data.Annotations.DataKey()> _
		Public Property UpgradeCode As String
	End Class
End Namespace
