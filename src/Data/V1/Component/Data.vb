' Declares the typed model of a component data file: the Data class is tagged with the file name
' COMPONENT_DATA and exposes one property per section, each tagged with its section name string.
' Every section class either holds single values marked DataKey, or a single Items list marked
' DataArray whose elements are plain strings or small item classes of DataKey values. Several
' section classes are empty and declare no keys of their own. All members are auto-properties with
' no initializers, so section objects and Items lists stay Nothing until something assigns them,
' and code walking the model must check for Nothing before use.
Imports Siemens.Automation.Setup.RaSetup.Data.V1.SetupUnit

Namespace Data.V1.Component
  ''' <summary>
  ''' Data shares its simple name with the SetupUnit base class, so the Inherits clause spells out
  ''' the full namespace; a bare Data there would resolve to this class itself.
  ''' </summary>
  <Serializable(), Siemens.Automation.Setup.Core.Data.Annotations.DataFile("COMPONENT_DATA")> _
  Public NotInheritable Class Data
    Inherits Siemens.Automation.Setup.RaSetup.Data.V1.SetupUnit.Data

    ''' <summary>
    ''' The tag string and the property name are spelled differently in several places, for example
    ''' LIST_OF_PRODUCTS_TO_UNINSTALL against ListOfProductsToUninstall, so anything that looks
    ''' sections up by name must use the tag string.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("GENERAL")> _
    Public Property General() As GeneralSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("COMPONENT")> _
    Public Property Component() As ComponentSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("DURINGINSTALL")> _
    Public Property DuringInstall() As DuringInstallSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("LICENSESTART")> _
    Public Property LicenseStart() As LicenseStartSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("LIST_OF_PRODUCTS_TO_UNINSTALL")> _
    Public Property ListOfProductsToUninstall() As ListOfProductsToUninstallSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("OPFILEENTRIES_BEGIN")> _
    Public Property OpFileEntriesBegin() As OpFileEntriesBeginSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("OS")> _
    Public Property Os() As OsSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("SECON")> _
    Public Property Secon() As SeconSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("SETUP_DEPENDENCIES")> _
    Public Property SetupDependencies() As SetupDependenciesSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("SIMCO")> _
    Public Property Simco() As SimcoSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("SQL")> _
    Public Property Sql() As SqlSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("STARTAPPONBEGIN")> _
    Public Property StartAppOnBegin() As StartAppOnBeginSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("STARTAPPONEND")> _
    Public Property StartAppOnEnd() As StartAppOnEndSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("STARTONENDEXE")> _
    Public Property StartOnEndExe() As StartOnEndExeSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("TERMS")> _
    Public Property Terms() As TermsSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("UNINSTALL")> _
    Public Property Uninstall() As UninstallSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("UPDATE")> _
    Public Property Update() As UpdateSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataSection("VERSIONS")> _
    Public Property Versions() As VersionsSection


  End Class

  <Serializable()> _
  Public NotInheritable Class SeconSection

    ''' <summary>
    ''' Each element is a SeconSectionItem with three string keys; the list is Nothing until
    ''' assigned.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataArray()> _
    Public Property Items() As List(Of SeconSectionItem)
  End Class

  <Serializable()> _
    Public NotInheritable Class SeconSectionItem

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property SecurityXML() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
        Public Property CommonDir() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
        Public Property InstallDir() As String

  End Class


  ''' <summary>
  ''' Like Data, this class reuses its base class's simple name, so the base is written with its
  ''' full namespace; the nine keys below add to whatever the base declares.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class GeneralSection
    Inherits Siemens.Automation.Setup.RaSetup.Data.V1.SetupUnit.GeneralSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property DefaultPath() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property LicenseManagerHandling() As Integer

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property WaitForApplicationTitle() As String

    ''' <summary>
    ''' Unassigned Boolean keys such as HideWindow and HideInstall read as False.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property HideWindow() As Boolean

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property HideInstall() As Boolean

    ''' <summary>
    ''' The tag carries the text "True", but the auto-property itself still starts as False; only
    ''' code that reads the DefaultValue annotation can apply it.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey(), Siemens.Automation.Setup.Core.Data.Annotations.DefaultValue("True")> _
    Public Property Visible() As Boolean

    ''' <summary>
    ''' Unassigned Integer keys such as these disk space values read as 0, which is
    ''' indistinguishable from an explicit 0.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property DiskSpaceDestDrv() As Integer

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property DiskSpaceSysDrv() As Integer

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property RegValueCutUnderline() As Boolean

  End Class


  ''' <summary>
  ''' This section declares no keys, so its object carries no values beyond its own existence; the
  ''' same holds for the other empty section classes below.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class ComponentSection

  End Class


  <Serializable()> _
  Public NotInheritable Class DuringInstallSection

  End Class


  <Serializable()> _
  Public NotInheritable Class LicenseStartSection

    ''' <summary>
    ''' Entries are kept as raw strings, with no per-entry structure.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataArray()> _
    Public Property Items() As List(Of String)

  End Class


  <Serializable()> _
  Public NotInheritable Class ListOfProductsToUninstallSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataArray()> _
    Public Property Items() As List(Of ListOfProductsToUninstallSectionItem)

  End Class


  <Serializable()> _
  Public NotInheritable Class ListOfProductsToUninstallSectionItem

    ''' <summary>
    ''' UpgradeCode is the only key per entry, held as an unparsed string.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property UpgradeCode() As String

  End Class


  <Serializable()> _
  Public NotInheritable Class OpFileEntriesBeginSection

    ''' <summary>
    ''' Like LicenseStart, this section keeps its entries as a plain string list.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataArray()> _
    Public Property Items() As List(Of String)

  End Class


  <Serializable()> _
  Public NotInheritable Class OsSection

  End Class


  <Serializable()> _
  Public NotInheritable Class SetupDependenciesSection

  End Class


  <Serializable()> _
  Public NotInheritable Class SimcoSection

  End Class


  <Serializable()> _
  Public NotInheritable Class SqlSection

  End Class


  <Serializable()> _
  Public NotInheritable Class StartAppOnBeginSection

    ''' <summary>
    ''' StartAppOnBegin and StartAppOnEnd share StartAppOnSectionItem, so a change to that item
    ''' class affects both sections at once.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataArray()> _
    Public Property Items() As List(Of StartAppOnSectionItem)

  End Class


  <Serializable()> _
  Public NotInheritable Class StartAppOnEndSection

    <Siemens.Automation.Setup.Core.Data.Annotations.DataArray()> _
    Public Property Items() As List(Of StartAppOnSectionItem)

  End Class


  ''' <summary>
  ''' Each entry holds seven independent string keys; nothing here ties the registry keys to each
  ''' other or to SetupFile.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class StartAppOnSectionItem

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property DelExe_() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property DelRegistryValue_() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property RegistryKey_() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property RegistryValueName_() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property RegistryValue_() As String

    ''' <summary>
    ''' SetupFileParameters is kept apart from SetupFile, so callers must join the two themselves
    ''' when running the file.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property SetupFileParameters() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property SetupFile() As String

  End Class


  <Serializable()> _
  Public NotInheritable Class StartOnEndExeSection

  End Class


  <Serializable()> _
  Public NotInheritable Class TermsSection

  End Class


  <Serializable()> _
  Public NotInheritable Class UninstallSection

  End Class


  <Serializable()> _
  Public NotInheritable Class UpdateSection

  End Class

  <Serializable()> _
  Public NotInheritable Class VersionsSection

    ''' <summary>
    ''' Each element is a VersionSectionItem; as with the other arrays, the list is Nothing until
    ''' assigned.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataArray()> _
    Public Property Items() As List(Of VersionSectionItem)

  End Class


  <Serializable()> _
    Public NotInheritable Class VersionSectionItem

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
    Public Property RegKey() As String

    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
        Public Property RegPath() As String

    ''' <summary>
    ''' Reg64Bit reads as False when never assigned, so an entry without this key behaves as if it
    ''' were explicitly False.
    ''' </summary>
    <Siemens.Automation.Setup.Core.Data.Annotations.DataKey()> _
        Public Property Reg64Bit() As Boolean

  End Class

End Namespace
