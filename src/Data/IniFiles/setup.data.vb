' Plain data holders, one class per section of three INI files, grouped by region under each
' file's name. Properties tagged DataKey hold a single value and carry a default through their
' initializer. Properties tagged DataArray are List(Of String) with no initializer, so they stay
' Nothing until something assigns them. Every class is Serializable, so instances can pass through
' standard .NET serialization, and NotInheritable, so a section's shape can only change by editing
' its class here. The classes hold no logic and no shared state, and none depends on another.
Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles

#Region "ProcessOptionFile.ini"
    ''' <summary>
    ''' SetupMode is the only key in this section with a non-empty default. An instance that is
    ''' never filled therefore reports the "Batch" mode, while the other strings stay empty and both
    ''' flags stay False.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class OPFileSection

        <DataKey()>
        Public Property InstallLanguages As String = String.Empty

        <DataKey()>
        Public Property InstType As String = String.Empty

        <DataKey()>
        Public Property JumpOverParam As Boolean = False

        <DataKey()>
        Public Property SetupMode As String = "Batch"

        <DataKey()>
        Public Property SetupModeRecord As String = String.Empty

        <DataKey()>
        Public Property UseUnicode As Boolean = False

    End Class
#End Region
#Region "Setup.ini"
    <Serializable()>
    Public NotInheritable Class PackageSection

        <DataKey()>
        Public Property OnlyProductCodeListIsVisible As Boolean = False

        <DataKey()>
        Public Property ProductCodeListIsInstallOrder As Boolean = False

        <DataKey()>
        Public Property SelectedProductsGrayChkBox As Boolean = False

    End Class

    ''' <summary>
    ''' The list-only sections below all follow this shape: a single DataArray property and nothing
    ''' else. Because the list starts as Nothing, any reader must check for Nothing or assign a new
    ''' list before calling Add or reading Count.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class PackageTreeviewSection

        <DataArray()>
        Public Property ListPackageTreeview As List(Of String)

    End Class

    ''' <summary>
    ''' This section mixes both kinds of member in one class: a DataArray list alongside DataKey
    ''' scalars.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class PlaceholderSection

        <DataArray()>
        Public Property ListPlaceholder As List(Of String)

        <DataKey()>
        Public Property AppTitleShort As String = String.Empty

        ''' <summary>
        ''' The default "DVD_" ends in an underscore, so code that builds a name from MediaName gets
        ''' that prefix even when the key is absent.
        ''' </summary>
        <DataKey()>
        Public Property MediaName As String = "DVD_"

    End Class

    <Serializable()>
    Public NotInheritable Class ProductSection

        ''' <summary>
        ''' This is the only Boolean across all these sections whose default is True. Code that
        ''' checks it sees permission granted unless a value of False is explicitly stored.
        ''' </summary>
        <DataKey()>
        Public Property AllowBaseInstIfHfExist As Boolean = True

        <DataKey()>
        Public Property AllowOnlyFixedDrives As Boolean = False

        <DataKey()>
        Public Property DefaultInstallPath As String = String.Empty

        <DataKey()>
        Public Property IgnoreFailLicensing As Boolean = False

        <DataKey()>
        Public Property SelectFirstInstall As Boolean = False

    End Class

    <Serializable()>
    Public NotInheritable Class ProductTreeviewSection

        <DataArray()>
        Public Property ListProductTreeview As List(Of String)

    End Class

    <Serializable()>
    Public NotInheritable Class RegistrySection

        <DataKey()>
        Public Property DelQuotesInEnvPath As Boolean = False

        ''' <summary>
        ''' PersistInstallPackages and PersistInstallPackagesRegKey are independent properties;
        ''' nothing in this class makes the key required when the flag is True.
        ''' </summary>
        <DataKey()>
        Public Property PersistInstallPackages As Boolean = False

        <DataKey()>
        Public Property PersistInstallPackagesRegKey As String = String.Empty

    End Class

    <Serializable()>
    Public NotInheritable Class RebootSection

        <DataKey()>
        Public Property DelFileBeforeReboot As String = String.Empty

        <DataKey()>
        Public Property MSIReboot As Boolean = False

    End Class

    <Serializable()>
    Public NotInheritable Class RebootRegistryRunSaveRestoreSection

        <DataArray()>
        Public Property ListRebootRegistryRunSaveRestore As List(Of String)

    End Class

    <Serializable()>
    Public NotInheritable Class RebootRegistrySaveRestoreSection

        <DataArray()>
        Public Property ListRebootRegistrySaveRestore As List(Of String)

    End Class

    <Serializable()>
    Public NotInheritable Class SeconSection

        <DataKey()>
        Public Property Exe As String = String.Empty

        <DataKey()>
        Public Property Exe64Bit As String = String.Empty

        <DataKey()>
        Public Property FillOnlyRepository As Boolean = False

        <DataKey()>
        Public Property Handling As String = String.Empty

        <DataKey()>
        Public Property LogFileFullPath As String = String.Empty

        <DataKey()>
        Public Property ResourcePath As String = String.Empty

    End Class

    <Serializable()>
    Public NotInheritable Class SqlInstanceOrderSection

        <DataArray()>
        Public Property ListSqlInstanceOrder As List(Of String)

    End Class
    <Serializable()>
    Public NotInheritable Class StartAppOnBeginSection

        <DataArray()>
        Public Property ListStartAppOnBegin As List(Of String)

    End Class
    <Serializable()>
    Public NotInheritable Class StartAppOnEndSection

        <DataArray()>
        Public Property ListStartAppOnEnd As List(Of String)

    End Class
    <Serializable()>
    Public NotInheritable Class TermsSection

        <DataArray()>
        Public Property ListTerms As List(Of String)

    End Class

    <Serializable()>
    Public NotInheritable Class UnattendedInstStartAppOnEndAllowedSection

        <DataArray()>
        Public Property ListUnattendedInstStartAppOnEndAllowed As List(Of String)

    End Class

    <Serializable()>
    Public NotInheritable Class UninstallSection

        ''' <summary>
        ''' This pair follows the same pattern as the registry section: a flag that defaults to
        ''' False and a key string that defaults to empty.
        ''' </summary>
        <DataKey()>
        Public Property PersistUninstallInfo As Boolean = False

        <DataKey()>
        Public Property PersistRegKey As String = String.Empty

    End Class

    <Serializable()>
    Public NotInheritable Class UninstallOrderSection

        <DataArray()>
        Public Property ListUninstallOrder As List(Of String)

    End Class
#End Region

#Region "GUI_MEDIA.ini"
    ''' <summary>
    ''' This section is the only one in the GUI_MEDIA.ini region and uses the same list-only shape,
    ''' so ListSimcoExclude is also Nothing until assigned.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class SimcoExcludeSection
        <DataArray()>
        Public Property ListSimcoExclude As List(Of String)

    End Class

#End Region
End Namespace
