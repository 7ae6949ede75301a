' Declares a serializable object model for a package data file and contains no logic. The root
' class is tagged with the PACKAGE_DATA file name, inherits a language description data class and
' exposes one property per named section. Each section is its own sealed class whose properties
' are tagged either DataKey for single values or DataArray for lists of strings or item classes.
' Whatever reads or writes the file works from these tags, names and property types, so renaming a
' property or changing a tag changes the layout it sees.
Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.V1.Package

    ''' <summary>
    ''' No constructor or initializer assigns any section property, so each one starts as Nothing,
    ''' and code using an instance must handle a section that was never filled.
    ''' </summary>
    <Serializable()> _
    <DataFile("PACKAGE_DATA")> _
    Public NotInheritable Class Data
        Inherits Siemens.Automation.Setup.RaSetup.Data.V1.LanguageDescription.Data

        <DataSection("GENERAL")> _
        Public Property General As GeneralSection

        <DataSection("COMPONENT")> _
        Public Property Component As ComponentSection

        <DataSection("DURINGINSTALL")> _
        Public Property DuringInstall As DuringInstallSection

        <DataSection("LICENSESTART")> _
        Public Property LicenseStart As LicenseStartSection

        <DataSection("LIST_OF_PRODUCTS_TO_UNINSTALL")> _
        Public Property ListOfProductsToUninstall As ListOfProductsToUninstallSection

        <DataSection("OPFILEENTRIES_BEGIN")> _
        Public Property OpFileEntriesBegin As OpFileEntriesBeginSection

        <DataSection("OS")> _
        Public Property Os As OsSection

        <DataSection("SECON")> _
        Public Property Secon As SeconSection

        <DataSection("SETUP_DEPENDENCIES")> _
        Public Property SetupDependencies As SetupDependenciesSection

        <DataSection("SIMCO")> _
        Public Property Simco As SimcoSection

        <DataSection("SQL")> _
        Public Property Sql As SqlSection

        <DataSection("STARTAPPONBEGIN")> _
        Public Property StartAppOnBegin As StartAppOnBeginSection

        <DataSection("STARTAPPONEND")> _
        Public Property StartAppOnEnd As StartAppOnEndSection

        <DataSection("STARTONENDEXE")> _
        Public Property StartOnEndExe As StartOnEndExeSection

        <DataSection("TERMS")> _
        Public Property Terms As TermsSection

        <DataSection("UNINSTALL")> _
        Public Property Uninstall As UninstallSection

        <DataSection("UPDATE")> _
        Public Property Update As UpdateSection

        <DataSection("VERSIONS")> _
        Public Property Versions As VersionsSection
    End Class

    ''' <summary>
    ''' Items is tagged DataArray rather than DataKey, so the section holds repeated entries. Like
    ''' every list in this model, it starts as Nothing.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class SeconSection
        <DataArray()> _
        Public Property Items As List(Of SeconSectionItem)
    End Class

    <Serializable()> _
    Public NotInheritable Class SeconSectionItem
        <DataKey()> _
        Public Property SecurityXML As String

        <DataKey()> _
        Public Property CommonDir As String

        <DataKey()> _
        Public Property InstallDir As String
    End Class

    ''' <summary>
    ''' Inside this namespace the name GeneralSection resolves to this class, so the root's General
    ''' property uses this subclass rather than the base GeneralSection it extends. The keys below
    ''' add to whatever the base declares.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class GeneralSection
        Inherits Siemens.Automation.Setup.RaSetup.Data.Base.GeneralSection
        <DataKey()> _
        Public Property DefaultPath As String

        <DataKey()> _
        Public Property LicenseManagerHandling As Integer

        <DataKey()> _
        Public Property WaitForApplicationTitle As String

        <DataKey()> _
        Public Property HideWindow As Boolean

        <DataKey()> _
        Public Property HideInstall As Boolean

        ''' <summary>
        ''' This is the only key given a DefaultValue tag, and the tag holds the string "True". A
        ''' new instance still has Visible as False unless whatever applies the tag sets it.
        ''' </summary>
        <DataKey()> _
        <DefaultValue("True")> _
        Public Property Visible As Boolean

        <DataKey()> _
        Public Property DiskSpaceDestDrv As Integer

        <DataKey()> _
        Public Property DiskSpaceSysDrv As Integer

        <DataKey()> _
        Public Property RegValueCutUnderline As Boolean
    End Class

    ''' <summary>
    ''' This section declares no keys. DuringInstall, Os, SetupDependencies, Simco, Sql,
    ''' StartOnEndExe, Terms, Uninstall and Update are equally empty and appear only through their
    ''' section tag on the root.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class ComponentSection
    End Class

    <Serializable()> _
    Public NotInheritable Class DuringInstallSection
    End Class

    ''' <summary>
    ''' The entries are plain strings with no keys, the same shape OpFileEntriesBeginSection uses.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class LicenseStartSection
        <DataArray()> _
        Public Property Items As List(Of String)
    End Class

    <Serializable()> _
    Public NotInheritable Class ListOfProductsToUninstallSection
        <DataArray()> _
        Public Property Items As List(Of ListOfProductsToUninstallSectionItem)
    End Class

    ''' <summary>
    ''' Each item carries a single string key.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class ListOfProductsToUninstallSectionItem
        <DataKey()> _
        Public Property UpgradeCode As String
    End Class

    <Serializable()> _
    Public NotInheritable Class OpFileEntriesBeginSection
        <DataArray()> _
        Public Property Items As List(Of String)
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

    ''' <summary>
    ''' StartAppOnBeginSection and StartAppOnEndSection share the StartAppOnSectionItem class, so a
    ''' key added or renamed there changes both sections.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class StartAppOnBeginSection
        <DataArray()> _
        Public Property Items As List(Of StartAppOnSectionItem)
    End Class

    <Serializable()> _
    Public NotInheritable Class StartAppOnEndSection
        <DataArray()> _
        Public Property Items As List(Of StartAppOnSectionItem)
    End Class

    <Serializable()> _
    Public NotInheritable Class StartAppOnSectionItem
        ''' <summary>
        ''' No DataKey tag here has a name argument. The property names are kept as they stand,
        ''' including the trailing underscore on the first five, and only SetupFileParameters and
        ''' SetupFile lack it.
        ''' </summary>
        <DataKey()> _
        Public Property DelExe_ As String

        <DataKey()> _
        Public Property DelRegistryValue_ As String

        <DataKey()> _
        Public Property RegistryKey_ As String

        <DataKey()> _
        Public Property RegistryValueName_ As String

        <DataKey()> _
        Public Property RegistryValue_ As String

        <DataKey()> _
        Public Property SetupFileParameters As String

        <DataKey()> _
        Public Property SetupFile As String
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
        <DataArray()> _
        Public Property Items As List(Of VersionSectionItem)
    End Class

    <Serializable()> _
    Public NotInheritable Class VersionSectionItem
        <DataKey()> _
        Public Property RegKey As String

        <DataKey()> _
        Public Property RegPath As String

        ''' <summary>
        ''' Without a DefaultValue tag this Boolean starts False in a new instance, unlike
        ''' GeneralSection.Visible.
        ''' </summary>
        <DataKey()> _
        Public Property Reg64Bit As Boolean
    End Class

End Namespace
