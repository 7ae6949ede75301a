' Holds per-language launch text as a serializable object tree with no logic of its own. The root
' class, derived from Base.Data, has one LanguageSection property per language, each tagged with
' its section name. Every section carries description strings and a list of TermMessageItem
' entries. The attributes only mark which class, property or list belongs to which file, section,
' key or array.
Imports Siemens.Automation.Setup.Core.Data.Annotations
Imports Siemens.Automation.Setup.RaSetup.Data.Base
Imports System

Namespace Data.V1.LanguageDescription

	<Serializable> _
	<DataFile("LAUNCHFILE_DATA")> _
	Public Class Data
		Inherits Base.Data

		<DataSection("GERMAN")> _
		Public Property German As LanguageSection

		<DataSection("ENGLISH")> _
		Public Property English As LanguageSection

		<DataSection("SPANISH")> _
		Public Property Spanish As LanguageSection

		<DataSection("FRENCH")> _
		Public Property French As LanguageSection

		<DataSection("ITALIAN")> _
		Public Property Italian As LanguageSection

        <DataSection("CHINESE")> _
        Public Property Chinese As LanguageSection

        <DataSection("TAIWANESE")> _
        Public Property Taiwanese As LanguageSection

		<DataSection("JAPANESE")> _
		Public Property Japanese As LanguageSection

		<DataSection("KOREAN")> _
		Public Property Korean As LanguageSection

	End Class

    <Serializable> _
	Public Class LanguageSection
		''' <summary>
		''' DataKey without an argument gives no explicit key name here, unlike the named keys used
		''' in the languages table elsewhere.
		''' </summary>
		<DataKey()> _
		Public Property Description As String

		<DataKey()> _
		Public Property LongDescription As String

		<DataKey()> _
		Public Property AlternativeDescription As String

		<DataKey()> _
		Public Property TermMessageOS As String

		''' <summary>
		''' The list has no initializer, so it stays Nothing until something assigns it.
		''' </summary>
		<DataArray()> _
		Public Property TermMessageItems As List(Of TermMessageItem)
	End Class

    <Serializable> _
    Public NotInheritable Class TermMessageItem
		<DataKey()> _
		Public Property TermMessage As String
	End Class
End Namespace
