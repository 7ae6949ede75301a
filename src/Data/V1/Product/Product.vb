' Defines the serializable model of the product data file: the sealed Data class, tagged with
' DataFile "PRODUCT_DATA", extends SetupUnit.Data and has one property per section, each tagged
' with its DataSection name. Most section types come from the imported Data.V1.Setups namespace.
' SeconSection is declared here as well, and it takes precedence over the imported class of the
' same name because VB resolves names in the enclosing namespace before Imports. Every property is
' an auto-property with no initializer, so each section stays Nothing until it is assigned.
Imports Siemens.Automation.Setup.RaSetup.Data.V1.Setups
Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.V1.Product

  <Serializable()> _
  <DataFile("PRODUCT_DATA")> _
  Public NotInheritable Class Data
    Inherits SetupUnit.Data

#Region " Properties "

    <DataSection("GENERAL")> _
    Public Property General() As GeneralSection

    <DataSection("COMPONENT")> _
    Public Property Component() As ComponentSection

    <DataSection("DURINGINSTALL")> _
    Public Property DuringInstall() As DuringInstallSection

    <DataSection("LICENSESTART")> _
    Public Property LicenseStart() As LicenseStartSection

    <DataSection("LIST_OF_PRODUCTS_TO_UNINSTALL")> _
    Public Property ListOfProductsToUninstall() As ListOfProductsToUninstallSection

    <DataSection("OPFILEENTRIES_BEGIN")> _
    Public Property OpFileEntriesBegin() As OpFileEntriesBeginSection

    <DataSection("OS")> _
    Public Property Os() As OsSection

    ''' <summary>
    ''' This SeconSection is the list-based one below, not the key-based Setups.SeconSection, so its
    ''' entries are read through Items.
    ''' </summary>
    <DataSection("SECON")> _
    Public Property Secon() As SeconSection

    <DataSection("SETUP_DEPENDENCIES")> _
    Public Property SetupDependencies() As SetupDependenciesSection

    <DataSection("SIMCO")> _
    Public Property Simco() As SimcoSection

    <DataSection("SQL")> _
    Public Property Sql() As SqlSection

    <DataSection("STARTAPPONBEGIN")> _
    Public Property StartAppOnBegin() As StartAppOnBeginSection

    ''' <summary>
    ''' VB names are case-insensitive, so StartAppOnEndSection binds to the StartApponEndSection
    ''' class.
    ''' </summary>
    <DataSection("STARTAPPONEND")> _
    Public Property StartAppOnEnd() As StartAppOnEndSection

    <DataSection("STARTONENDEXE")> _
    Public Property StartOnEndExe() As StartOnEndExeSection

    <DataSection("TERMS")> _
    Public Property Terms() As TermsSection

    <DataSection("UNINSTALL")> _
    Public Property Uninstall() As UninstallSection

    <DataSection("UPDATE")> _
    Public Property Update() As UpdateSection

    <DataSection("VERSIONS")> _
    Public Property Versions() As VersionsSection

#End Region

  End Class

  ''' <summary>
  ''' Holds repeated Secon entries rather than fixed keys. It is separate from Setups.SeconSection
  ''' despite the shared name.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class SeconSection

#Region " Properties "

    ''' <summary>
    ''' Items starts as Nothing, not as an empty list, so callers must check it or assign a list
    ''' before adding to it.
    ''' </summary>
    <DataArray()> _
    Public Property Items() As List(Of SeconSectionItem)

#End Region

  End Class

  <Serializable()> _
  Public NotInheritable Class SeconSectionItem

#Region " Properties "

    ''' <summary>
    ''' Each item carries these three keys together, so one entry pairs a security XML value with
    ''' its two directories.
    ''' </summary>
    <DataKey()> _
    Public Property SecurityXML() As String

    <DataKey()> _
    Public Property CommonDir() As String

    <DataKey()> _
    Public Property InstallDir() As String

#End Region

  End Class

End Namespace
