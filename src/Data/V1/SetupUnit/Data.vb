' Extends the language description with general settings, a table of language keys and richer
' per-language sections. Shadowing properties retype each language section to this namespace's
' LanguageSection, which adds setup-file and disk-space keys. GetLanguageSection maps a Language
' value to one section and falls back to English. GetAllLanguageSections yields the sections that
' are set, in a fixed order. GeneralSection turns an incoming core CVersion into the
' Types.CVersion kept in Build, through a write-only property.
Imports Siemens.Automation.Setup.RaSetup.Data.Types
Imports Siemens.Automation.Setup.Core.Data.Annotations
Imports System

Namespace Data.V1.SetupUnit

	<Serializable> _
	<DataFile("LANGUAGE_DATA")> _
	Public Class Data
		Inherits V1.LanguageDescription.Data

		<DataSection("GENERAL")> _
		Public Property General As GeneralSection

		<DataSection("LANGUAGES")> _
		Public Property Languages As LanguagesSection

		''' <summary>
		''' Shadows auto-properties have their own backing fields, so code holding this object as
		''' the base type reads the base properties, not these.
		''' </summary>
		<DataSection("GERMAN")> _
		Public Shadows Property German As LanguageSection

		<DataSection("ENGLISH")> _
		Public Shadows Property English As LanguageSection

		<DataSection("SPANISH")> _
		Public Shadows Property Spanish As LanguageSection

		<DataSection("FRENCH")> _
		Public Shadows Property French As LanguageSection

		<DataSection("ITALIAN")> _
		Public Shadows Property Italian As LanguageSection

        <DataSection("CHINESE")> _
        Public Shadows Property Chinese As LanguageSection

        <DataSection("TAIWANESE")> _
        Public Shadows Property Taiwanese As LanguageSection

		<DataSection("JAPANESE")> _
		Public Shadows Property Japanese As LanguageSection

		<DataSection("KOREAN")> _
		Public Shadows Property Korean As LanguageSection

		''' <summary>
		''' Default and English are both 0, so Select Case on English matches the Default branch.
		''' The numbering does not follow the order of the section properties.
		''' </summary>
		Friend Enum Language As Integer
			[Default] = 0
			English = 0
			German = 1
			French = 2
			Italian = 3
			Spanish = 4
			Chinese = 5
			Taiwanese = 6
			Korean = 7
			Japanese = 8
		End Enum

		''' <summary>
		''' Trace: Korean (7) returns Me.Korean. If Korean is Nothing, or if lang is an unlisted
		''' value such as 9, no case sets section and English is returned, which may itself be
		''' Nothing.
		''' </summary>
		Friend Shadows Function GetLanguageSection(Optional ByVal lang As Language = Language.Default) As LanguageSection
			Dim section As LanguageSection = Nothing
			Select Case lang
				Case Language.Default
					section = Me.English
				Case Language.German
					section = Me.German
				Case Language.French
					section = Me.French
				Case Language.Italian
					section = Me.Italian
				Case Language.Spanish
					section = Me.Spanish
				Case Language.Korean
					section = Me.Korean
				Case Language.Japanese
					section = Me.Japanese
				Case Language.Taiwanese
					section = Me.Taiwanese
				Case Language.Chinese
					section = Me.Chinese
            End Select

            If section Is Nothing Then Return English
			Return section
		End Function

		''' <summary>
		''' The array is built only once enumeration starts, so later property changes made before
		''' that point are seen. Nothing entries are skipped, so all-unset data yields an empty
		''' sequence.
		''' </summary>
		Friend Shadows Iterator Function GetAllLanguageSections() As IEnumerable(Of LanguageSection)
			For Each section As LanguageSection In New LanguageSection() {Me.English, Me.German, Me.French, Me.Italian, Me.Spanish, Me.Chinese, Me.Korean, Me.Japanese, Me.Taiwanese}
				If Not section Is Nothing Then
					Yield section
				End If
			Next
		End Function
	End Class

	<Serializable()> _
	Public Class GeneralSection
		Inherits Base.GeneralSection

		<DataKey()> _
		Public Property VersionIniPath As String

		''' <summary>
		''' Not tagged as a key; it is filled only by the _Build setter below.
		''' </summary>
		Friend Build As CVersion

		''' <summary>
		''' The setter builds a new Types.CVersion from value.Complete, so a Nothing value throws
		''' NullReferenceException.
		''' </summary>
		<DataKey("Build")> _
		Public WriteOnly Property _Build As Siemens.Automation.Setup.Core.CVersion
			Set(ByVal value As Siemens.Automation.Setup.Core.CVersion)
				Me.Build = New Types.CVersion(value.Complete)
			End Set
		End Property
	End Class

	<Serializable> _
    Public NotInheritable Class LanguageSection
		Inherits V1.LanguageDescription.LanguageSection

		''' <summary>
		''' Has no DataKey, so it is left out of the keyed data and must be set in code.
		''' </summary>
		Friend Property SetupFrameData As Siemens.Automation.Setup.RaSetup.Data.SetupFrame.Data

		<DataKey()> _
		Public Property SetupFile As String

		<DataKey()> _
		Public Property SetupMSIFile As String

		<DataKey()> _
		Public Property SetupFileParameters As String

		<DataKey()> _
		Public Property ShowReadMe As String

		<DataKey()> _
		Public Property DiskSpaceSysDrv As String

		<DataKey()> _
		Public Property DiskSpaceDestDrv As String

		<DataKey()> _
		Public Property MsgSupportedOS As String
	End Class

	<Serializable> _
    Public NotInheritable Class TermMessageItem
		<DataKey()> _
		Public Property TermMessage As String
	End Class

	<Serializable> _
	Public NotInheritable Class LanguagesSection
		''' <summary>
		''' Each key name is given explicitly and differs from the property name, so renaming a
		''' property does not change the key it binds to.
		''' </summary>
		<DataKey("LanguageA")> _
		Public Property German As String

		<DataKey("LanguageB")> _
		Public Property English As String

		<DataKey("LanguageC")> _
		Public Property French As String

		<DataKey("LanguageD")> _
		Public Property Spanish As String

		<DataKey("LanguageE")> _
		Public Property Italian As String

		<DataKey("LanguageJ")> _
		Public Property Japanese As String

		<DataKey("LanguageK")> _
		Public Property Chinese As String

		<DataKey("LanguageP")> _
		Public Property Taiwanese As String

		<DataKey("LanguageQ")> _
		Public Property Korean As String
	End Class

End Namespace
