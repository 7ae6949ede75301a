' Describes a section-and-key data set as a tree of nested classes. The outer class carries a
' DataFile tag, each of its section properties carries a DataSection tag with a section name, and
' each nested class's properties are tagged DataKey for a single value or DataArray for a list.
' There is no logic here: any code driven by these annotations depends on the property names,
' types and tag strings, so changing one of them changes what that code sees. Every class is
' marked Serializable because .NET runtime serialization requires that on each type in an object
' graph, so any new nested class needs it as well.
Imports Siemens.Automation.Setup.Core.Data.Annotations
Imports System.Collections.Generic

Namespace Data.IniFiles
    ''' <summary>
    ''' Root object. Each section property further down holds one nested section object. None of
    ''' those properties has an initializer, so on a newly constructed instance every section is
    ''' Nothing until it is assigned, and code that reaches into a section such as Os or Unit must
    ''' allow for that. NotInheritable limits the layout to the members declared here.
    ''' </summary>
    <DataFile("PRODUCT_DATA")> <Serializable()> _
Public NotInheritable Class ProductData

        ''' <summary>
        ''' This is the only member of the root class with no DataKey, DataArray or DataSection tag,
        ''' so it sits outside the tagged layout. It starts as an empty string, not Nothing.
        ''' </summary>
        Public Property FullPath As String = String.Empty

        ''' <summary>
        ''' A flat section of string keys, each initialised to String.Empty. An unassigned key
        ''' therefore reads as an empty string, and a comparison against it never has to handle
        ''' Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class UnitSection
            <DataKey()> _
            Public Property FileType As String = String.Empty
            <DataKey()> _
            Public Property ForOsArchitectur As String = String.Empty
            <DataKey()> _
            Public Property SsfCode As String = String.Empty
            <DataKey()> _
            Public Property SsfVersion As String = String.Empty
            <DataKey()> _
            Public Property VersionIniPath As String = String.Empty
        End Class
        ''' <summary>
        ''' The section's content is a single string list.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class OpfileStartOnEndWorkingDirSection
            ''' <summary>
            ''' This list has no initializer, so it is Nothing until assigned, unlike the lists
            ''' created with New in LanguageDependentSection. A null check must come before
            ''' enumerating it, and the same applies to every DataArray property declared without
            ''' New.
            ''' </summary>
            <DataArray()> _
            Public Property ListOpfileStartOnEndWorkingDir As List(Of String)
        End Class
        ''' <summary>
        ''' Combines one string-valued OSPlatform key and one RegKeyName key with two flags whose
        ''' defaults differ.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class ComponentSection
            <DataKey()> _
            Public Property OSPlatform As String = String.Empty
            ''' <summary>
            ''' The default is True, so a new instance reports HasNoClientUninstall until something
            ''' sets it to False. InstallDirect, just below, starts False.
            ''' </summary>
            <DataKey()> _
            Public Property HasNoClientUninstall As Boolean = True
            <DataKey()> _
            Public Property InstallDirect As Boolean = False
            <DataKey()> _
            Public Property RegKeyName As String = String.Empty

        End Class
        ''' <summary>
        ''' The string property DefaultPath inside this class has the same name as the outer section
        ''' property that holds the class. ProductData.DefaultPath is the section object, and
        ''' ProductData.DefaultPath.DefaultPath is the string.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class DefaultPathSection
            <DataKey()> _
            Public Property ChangeExistPath As Boolean = False
            <DataKey()> _
            Public Property DefaultPath As String = String.Empty
            <DataKey()> _
            Public Property RegInstallationPath As String = String.Empty
            <DataKey()> _
            Public Property DefaultPathSuffix As String = String.Empty
        End Class
        ''' <summary>
        ''' A list-only section, Nothing until assigned, like the other DataArray properties
        ''' declared without New.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class DependenciesSection
            <DataArray()> _
            Public Property ListDependencies As List(Of String)
        End Class
        ''' <summary>
        ''' A list-only section with a string list that starts as Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class DialogUpdateSSFCodeForceSection
            <DataArray()> _
            Public Property ListDialogUpdateSSFCodeForce As List(Of String)
        End Class
        ''' <summary>
        ''' Three of the four keys here have non-empty defaults: two flags start True, and
        ''' LanguageDefault starts with a literal value.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class DialogSettingsSection
            <DataKey()> _
            Public Property AllowPackageGrayChkBox As Boolean = True
            <DataKey()> _
            Public Property InstallType As String = String.Empty
            ''' <summary>
            ''' This is the only string key in the file with a non-empty initializer. A new instance
            ''' yields "en" here, while every other string key yields an empty string.
            ''' </summary>
            <DataKey()> _
            Public Property LanguageDefault As String = "en"
            <DataKey()> _
            Public Property ShowDriveSelectionButton As Boolean = True
        End Class
        ''' <summary>
        ''' Install-time switches. Most flags default to False, but ChkNetwork and
        ''' HideWindowInvisibleMode default to True. ReturnError, ReturnOK and TermToInstall are
        ''' kept as strings, not parsed into numbers or flags.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class DuringInstallSection
            <DataKey()> _
            Public Property ChkEnviromentVariableOrder As Boolean = False
            <DataKey()> _
            Public Property ChkNetwork As Boolean = True
            <DataKey()> _
            Public Property HideWindow As Boolean = False
            ''' <summary>
            ''' The defaults pair HideWindow = False with HideWindowInvisibleMode = True, so reading
            ''' only one of the two does not show the full default state.
            ''' </summary>
            <DataKey()> _
            Public Property HideWindowInvisibleMode As Boolean = True
            <DataKey()> _
            Public Property HideInstallList As Boolean = False
            <DataKey()> _
            Public Property IgnoreErrorFastSetups As Boolean = False
            <DataKey()> _
            Public Property IsCriticalUnit As Boolean = False
            <DataKey()> _
            Public Property ReturnError As String = String.Empty
            <DataKey()> _
            Public Property ReturnOK As String = String.Empty
            <DataKey()> _
            Public Property RebootAfterInstall As Boolean = False
            <DataKey()> _
            Public Property TermToInstall As String = String.Empty
            <DataKey()> _
            Public Property ShowDialogWait As Boolean = False
        End Class
        ''' <summary>
        ''' One class serves every language section. The root class declares nine properties of this
        ''' type, from GERMAN through JAPANESE, and each is a separate instance. A key added here
        ''' therefore appears in all nine sections, and code that picks a language must choose one
        ''' of those properties.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class LanguageDependentSection
            <DataKey()> _
            Public Property Description As String = String.Empty
            <DataKey()> _
            Public Property LicenseFile As String = String.Empty
            <DataKey()> _
            Public Property MediaID As String = String.Empty
            <DataKey()> _
            Public Property ReadMeFile As String = String.Empty
            ''' <summary>
            ''' SetupFile and SetupFile64Bit, like the two parameter keys below, are independent
            ''' keys. Nothing here copies one into the other when the 64-bit value is empty.
            ''' </summary>
            <DataKey()> _
            Public Property SetupFile As String = String.Empty
            <DataKey()> _
            Public Property SetupFile64Bit As String = String.Empty

            <DataKey()> _
            Public Property SetupFileParameters As String = String.Empty
            <DataKey()> _
            Public Property SetupFileParameters64Bit As String = String.Empty
            <DataKey()> _
            Public Property TermMsgOS As String = String.Empty
            <DataKey()> _
            Public Property TermMsgWarningOS As String = String.Empty
            <DataKey()> _
            Public Property Title As String = String.Empty
            <DataKey()> _
            Public Property TitleDialogInstall As String = String.Empty
            ''' <summary>
            ''' Unlike most list properties in this file, both lists here start as empty lists
            ''' through New, so they can be enumerated without a null check. Each element is a small
            ''' class whose single DataKey property holds the value, not a bare string.
            ''' </summary>
            <DataArray()> _
            Public Property ListSetupFileTerm As New List(Of LanguageDependentSetupFileTerms)
            <DataArray()> _
            Public Property ListTermMsg As New List(Of LanguageDependentTermMsg)
        End Class
        ''' <summary>
        ''' A wrapper element for ListSetupFileTerm that holds one keyed string per entry.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class LanguageDependentSetupFileTerms
            <DataKey()> _
            Public Property SetupFileTerm As String = String.Empty
        End Class
        ''' <summary>
        ''' A wrapper element for ListTermMsg that holds one keyed string per entry.
        ''' </summary>
        <Serializable()> _
            Public NotInheritable Class LanguageDependentTermMsg
            <DataKey()> _
            Public Property TermMsg As String = String.Empty
        End Class
        ''' <summary>
        ''' ShowMsgNewLicense defaults to True. Handling and LicenseKeyName are free strings with no
        ''' default content.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class LicenseSection
            <DataKey()> _
            Public Property ShowMsgNewLicense As Boolean = True
            <DataKey()> _
            Public Property Handling As String = String.Empty
            <DataKey()> _
            Public Property LicenseKeyName As String = String.Empty
        End Class
        ''' <summary>
        ''' A list-only section whose list starts as Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class LicenseXMLSection
            <DataArray()> _
            Public Property ListLicenseXML As List(Of String)
        End Class
        ''' <summary>
        ''' These are the only Integer keys in the file. With no initializer, both start at 0, which
        ''' looks the same as an explicitly stored zero.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class MeasurementSection
            <DataKey()> _
            Public Property ProgramDiskspace As Integer
            <DataKey()> _
            Public Property EstimatedTime As Integer

        End Class
        ''' <summary>
        ''' A list-only section whose list starts as Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class NotStartOnEndExeSection
            <DataArray()> _
            Public Property ListNotStartOnEndExe As List(Of String)
        End Class
        ''' <summary>
        ''' Four string keys with empty defaults. RSInstallVersion and SetupMode are kept as text,
        ''' not as numbers or enums.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class OPFileSection
            <DataKey()> _
            Public Property AddInstLang As String = String.Empty
            <DataKey()> _
             Public Property OPFileFullPath As String = String.Empty
            <DataKey()> _
            Public Property RSInstallVersion As String = String.Empty
            <DataKey()> _
            Public Property SetupMode As String = String.Empty
        End Class
        ''' <summary>
        ''' A list-only section whose list starts as Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class OpfileEntriesSection
            <DataArray()> _
            Public Property ListOpfileEntries As List(Of String)
        End Class
        ''' <summary>
        ''' Per-OS keys follow one pattern: a base key named after the OS, plus Excluded, Allowed
        ''' and Warning variants. Win10, Win10x64, Win2019, Win11 and Win2022 also have
        ''' ExcludedLogicalOp and WarningLogicalOp. The other groups do not, and that includes
        ''' Win2016. Every key is a string with an empty default, so any meaning of the content is
        ''' decided by the code that reads it.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class OsSection
            ''' <summary>
            ''' DefaultValue and WarningGeneral are not tied to any OS group and stand on their own.
            ''' </summary>
            <DataKey()> _
            Public Property DefaultValue As String = String.Empty
            <DataKey()> _
            Public Property WarningGeneral As String = String.Empty

            <DataKey()> _
            Public Property Win2008 As String = String.Empty
            <DataKey()> _
            Public Property Win2008Excluded As String = String.Empty
            <DataKey()> _
            Public Property Win2008Allowed As String = String.Empty
            <DataKey()> _
            Public Property Win2008Warning As String = String.Empty

            ''' <summary>
            ''' The client OS groups come in pairs: a plain entry and an x64 entry (Win2008, Win7,
            ''' Win7Embedded, Win8, Win81, Win10). The server groups Win2008R2, Win2012, Win2012R2,
            ''' Win2016, Win2019 and Win2022 have no x64 partner.
            ''' </summary>
            <DataKey()> _
            Public Property Win2008x64 As String = String.Empty
            <DataKey()> _
            Public Property Win2008x64Excluded As String = String.Empty
            <DataKey()> _
            Public Property Win2008x64Allowed As String = String.Empty
            <DataKey()> _
            Public Property Win2008x64Warning As String = String.Empty

            <DataKey()> _
                Public Property Win7 As String = String.Empty
            <DataKey()> _
                Public Property Win7Excluded As String = String.Empty
            <DataKey()> _
                Public Property Win7Allowed As String = String.Empty
            <DataKey()> _
                Public Property Win7Warning As String = String.Empty

            <DataKey()> _
            Public Property Win7x64 As String = String.Empty
            <DataKey()> _
            Public Property Win7x64Excluded As String = String.Empty
            <DataKey()> _
            Public Property Win7x64Allowed As String = String.Empty
            <DataKey()> _
            Public Property Win7x64Warning As String = String.Empty

            <DataKey()> _
                Public Property Win7Embedded As String = String.Empty
            <DataKey()> _
                Public Property Win7EmbeddedExcluded As String = String.Empty
            <DataKey()> _
                Public Property Win7EmbeddedAllowed As String = String.Empty
            <DataKey()> _
                Public Property Win7EmbeddedWarning As String = String.Empty

            ''' <summary>
            ''' In this group the suffix is spelled X64 with a capital X, while the other x64 groups
            ''' use a lowercase x. Any code that matches these names must use the spelling exactly
            ''' as it stands.
            ''' </summary>
            <DataKey()> _
            Public Property Win7EmbeddedX64 As String = String.Empty
            <DataKey()> _
            Public Property Win7EmbeddedX64Excluded As String = String.Empty
            <DataKey()> _
            Public Property Win7EmbeddedX64Allowed As String = String.Empty
            <DataKey()> _
            Public Property Win7EmbeddedX64Warning As String = String.Empty

            <DataKey()> _
            Public Property Win8 As String = String.Empty
            <DataKey()> _
            Public Property Win8Excluded As String = String.Empty
            <DataKey()> _
             Public Property Win8Allowed As String = String.Empty
            <DataKey()> _
             Public Property Win8Warning As String = String.Empty

            <DataKey()> _
             Public Property Win8x64 As String = String.Empty
            <DataKey()> _
             Public Property Win8x64Excluded As String = String.Empty
            <DataKey()> _
             Public Property Win8x64Allowed As String = String.Empty
            <DataKey()> _
             Public Property Win8x64Warning As String = String.Empty

            <DataKey()> _
              Public Property Win81 As String = String.Empty
            <DataKey()> _
              Public Property Win81Excluded As String = String.Empty
            <DataKey()> _
              Public Property Win81Allowed As String = String.Empty
            <DataKey()> _
              Public Property Win81Warning As String = String.Empty


            <DataKey()> _
          Public Property Win81x64 As String = String.Empty
            <DataKey()> _
          Public Property Win81x64Excluded As String = String.Empty
            <DataKey()> _
          Public Property Win81x64Allowed As String = String.Empty
            <DataKey()> _
          Public Property Win81x64Warning As String = String.Empty


            <DataKey()> _
         Public Property Win2008R2 As String = String.Empty
            <DataKey()> _
         Public Property Win2008R2Excluded As String = String.Empty
            <DataKey()> _
         Public Property Win2008R2Allowed As String = String.Empty
            <DataKey()> _
         Public Property Win2008R2Warning As String = String.Empty


            <DataKey()> _
         Public Property Win2012 As String = String.Empty
            <DataKey()> _
         Public Property Win2012Excluded As String = String.Empty
            <DataKey()> _
         Public Property Win2012Allowed As String = String.Empty
            <DataKey()> _
         Public Property Win2012Warning As String = String.Empty

            <DataKey()> _
         Public Property Win2012R2 As String = String.Empty
            <DataKey()> _
         Public Property Win2012R2Excluded As String = String.Empty
            <DataKey()> _
         Public Property Win2012R2Allowed As String = String.Empty
            <DataKey()> _
         Public Property Win2012R2Warning As String = String.Empty

            <DataKey()> _
            Public Property Win10 As String = String.Empty
            <DataKey()> _
          Public Property Win10Excluded As String = String.Empty
            <DataKey()> _
          Public Property Win10Allowed As String = String.Empty
            <DataKey()> _
          Public Property Win10Warning As String = String.Empty
            ''' <summary>
            ''' The first group to carry the two LogicalOp keys next to Excluded and Warning. They
            ''' are plain strings like the rest, with an empty default.
            ''' </summary>
            <DataKey()> _
         Public Property Win10ExcludedLogicalOp As String = String.Empty
            <DataKey()> _
         Public Property Win10WarningLogicalOp As String = String.Empty

            <DataKey()> _
            Public Property Win10x64 As String = String.Empty
            <DataKey()> _
          Public Property Win10x64Excluded As String = String.Empty
            <DataKey()> _
          Public Property Win10x64Allowed As String = String.Empty
            <DataKey()> _
          Public Property Win10x64Warning As String = String.Empty
            <DataKey()> _
          Public Property Win10x64ExcludedLogicalOp As String = String.Empty
            <DataKey()> _
          Public Property Win10x64WarningLogicalOp As String = String.Empty

            ''' <summary>
            ''' The Win2016 group has only the four basic keys and no LogicalOp pair, unlike the
            ''' Win10, Win2019, Win11 and Win2022 groups around it.
            ''' </summary>
            <DataKey()> _
            Public Property Win2016 As String = String.Empty
            <DataKey()> _
          Public Property Win2016Excluded As String = String.Empty
            <DataKey()> _
          Public Property Win2016Allowed As String = String.Empty
            <DataKey()> _
          Public Property Win2016Warning As String = String.Empty

            <DataKey()> _
            Public Property Win2019 As String = String.Empty
            <DataKey()> _
            Public Property Win2019Excluded As String = String.Empty
            <DataKey()> _
            Public Property Win2019Allowed As String = String.Empty
            <DataKey()> _
            Public Property Win2019Warning As String = String.Empty
            <DataKey()> _
            Public Property Win2019ExcludedLogicalOp As String = String.Empty
            <DataKey()> _
            Public Property Win2019WarningLogicalOp As String = String.Empty

            <DataKey()> _
            Public Property Win11 As String = String.Empty
            <DataKey()> _
            Public Property Win11Excluded As String = String.Empty
            <DataKey()> _
            Public Property Win11Allowed As String = String.Empty
            <DataKey()> _
            Public Property Win11Warning As String = String.Empty
            <DataKey()> _
            Public Property Win11ExcludedLogicalOp As String = String.Empty
            <DataKey()> _
            Public Property Win11WarningLogicalOp As String = String.Empty

            ''' <summary>
            ''' The last OS group. Like Win2019 and Win11, it has all six variants.
            ''' </summary>
            <DataKey()> _
            Public Property Win2022 As String = String.Empty
            <DataKey()> _
          Public Property Win2022Excluded As String = String.Empty
            <DataKey()> _
          Public Property Win2022Allowed As String = String.Empty
            <DataKey()> _
          Public Property Win2022Warning As String = String.Empty
            <DataKey()> _
          Public Property Win2022ExcludedLogicalOp As String = String.Empty
            <DataKey()> _
          Public Property Win2022WarningLogicalOp As String = String.Empty
        End Class
        ''' <summary>
        ''' A section with a single string key.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class RegistrySection
            <DataKey()> _
            Public Property AutSwName As String = String.Empty
        End Class
        ''' <summary>
        ''' A list-only section whose list starts as Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class SeconSection
            <DataArray()> _
            Public Property ListSecon As List(Of String)
        End Class
        ''' <summary>
        ''' A section with one flag, which defaults to False.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class SilentInstallSection
            <DataKey()> _
            Public Property ChkAlreadyInstPath As Boolean = False
        End Class
        ''' <summary>
        ''' A section with one flag, which defaults to False.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class SimcoSection
            <DataKey()> _
            Public Property MsgAgentServiceDown As Boolean = False
        End Class
        ''' <summary>
        ''' Two strings and a flag. ShowSQLDialog starts False, so a new instance does not request
        ''' the dialog.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class SqlSection
            <DataKey()> _
            Public Property DefaultInstanceName As String = String.Empty
            <DataKey()> _
            Public Property ShowSQLDialog As Boolean = False
            <DataKey()> _
            Public Property ProductName As String = String.Empty
        End Class
        ''' <summary>
        ''' A string list that is Nothing until assigned.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class StartAppOnBeginSection
            <DataArray()> _
            Public Property ListStartAppOnBegin As List(Of String)

        End Class
        ''' <summary>
        ''' A string list that is Nothing until assigned, the counterpart of StartAppOnBegin.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class StartAppOnEndSection
            <DataArray()> _
            Public Property ListStartAppOnEnd As List(Of String)

        End Class
        ''' <summary>
        ''' NotChkTermAlreadyInstalled is declared as a string, not a Boolean, so callers receive
        ''' whatever text it holds without conversion.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class TermSettingsSection
            <DataKey()> _
            Public Property NotChkTermAlreadyInstalled As String = String.Empty
        End Class
        ''' <summary>
        ''' A list-only section whose list starts as Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class TermsSection
            <DataArray()> _
            Public Property ListTerms As List(Of String)
        End Class
        ''' <summary>
        ''' The two lists in this section are initialised differently: ListTermLogic has no
        ''' initializer and is Nothing, while ListLogic is created with New and starts empty. Code
        ''' touching both needs a null check only for the first.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class TermLogicSection
            <DataArray()> _
            Public Property ListTermLogic As List(Of TermLogicItem)
            <DataArray()> _
            Public Property ListLogic As New List(Of TermLogicElement)
        End Class

        ''' <summary>
        ''' An element of ListLogic that wraps one keyed string.
        ''' </summary>
        <Serializable()> Public NotInheritable Class TermLogicElement
            <DataKey()> _
          Public Property Logic As String = String.Empty
        End Class
        ''' <summary>
        ''' An element of ListTermLogic that wraps one keyed string.
        ''' </summary>
        <Serializable()> Public NotInheritable Class TermLogicItem
            <DataKey()> _
            Public Property TermLogic As String = String.Empty
        End Class
        ''' <summary>
        ''' This section holds one UpgradeCode and one AddParameter. The UNINSTALL_UPGRADECODES
        ''' section, by contrast, carries a list of such pairs. DelOldUninstInfo is a string, while
        ''' the other switch-like keys here are Booleans that default to False.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class UninstallSection
            <DataKey()> _
            Public Property AddParameter As String = String.Empty
            <DataKey()> _
            Public Property CompentRegkeyName As String = String.Empty
            <DataKey()> _
           Public Property DelOldUninstInfo As String = String.Empty
            <DataKey()> _
           Public Property IgnoreCommandline As Boolean = False
            <DataKey()> _
           Public Property OnlyUninstall As Boolean = False
            <DataKey()> _
           Public Property OverUpgradeCode As Boolean = False
            <DataKey()> _
           Public Property UninstExist As Boolean = False
            <DataKey()> _
            Public Property UninstExistReboot As Boolean = False
            <DataKey()> _
           Public Property UseUnInstallString As Boolean = False
            <DataKey()> _
           Public Property UpgradeCode As String = String.Empty
        End Class
        ''' <summary>
        ''' The list is Nothing until assigned. Each entry is an object holding both an upgrade code
        ''' and its own parameter string.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class UninstallUpgradecodesSection
            <DataArray()> _
            Public Property ListUninstallUpgradecode As List(Of UninstallUpgradecodesItem)
        End Class
        ''' <summary>
        ''' Pairs UpgradeCode with AddParameter inside a single list entry, so the two values stay
        ''' together per element.
        ''' </summary>
        <Serializable()> Public NotInheritable Class UninstallUpgradecodesItem
            <DataKey()> _
            Public Property UpgradeCode As String = String.Empty

            <DataKey()> _
            Public Property AddParameter As String = String.Empty
        End Class
        ''' <summary>
        ''' Both lists start as Nothing. Each element pairs a value with a matching Term string, and
        ''' the two lists are independent of each other.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class UninstallRegSection

            <DataArray()> _
            Public Property ListUninstallName As List(Of UninstallRegNameItem)
            <DataArray()> _
            Public Property ListMsiExecCall As List(Of UninstallMsiExecCallItem)

        End Class
        ''' <summary>
        ''' One entry of ListMsiExecCall, made of the call text and its Term string.
        ''' </summary>
        <Serializable()> Public NotInheritable Class UninstallMsiExecCallItem
            <DataKey()> _
            Public Property MsiExecCall As String = String.Empty
            <DataKey()> _
            Public Property MsiExecCallTerm As String = String.Empty
        End Class
        ''' <summary>
        ''' One entry of ListUninstallName, made of the name and its Term string.
        ''' </summary>
        <Serializable()> Public NotInheritable Class UninstallRegNameItem
            <DataKey()> _
            Public Property UninstallName As String = String.Empty
            <DataKey()> _
            Public Property UninstallNameTerm As String = String.Empty
        End Class
        ''' <summary>
        ''' A list-only section whose list starts as Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class UninstallWithSection
            <DataArray()> _
            Public Property ListUninstallWith As List(Of String)
        End Class
        ''' <summary>
        ''' Mixes single keys with one list. SelectForUpgrade defaults to True, and the other flags
        ''' default to False. ActionExistNewInst, ChkInstWithPackageAndVersion and ChkPackageReg are
        ''' kept as strings.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class VersionSettingsSection
            <DataKey()> _
            Public Property ActionExistNewInst As String = String.Empty
            <DataKey()> _
            Public Property AlwaysInstall As Boolean = False
            <DataKey()> _
            Public Property ChkInstWithPackageAndVersion As String = String.Empty
            <DataKey()> _
            Public Property ChkPackageReg As String = String.Empty
            <DataKey()> _
            Public Property SelectForUpgrade As Boolean = True

            <DataKey()> _
            Public Property ShowDowngradeAbleText As Boolean = False
            <DataKey()> _
            Public Property Release As String = String.Empty
            <DataKey()> _
            Public Property UpdateChkNotDeselectAble As Boolean = False
            ''' <summary>
            ''' This list sits among keys with defaults but has no initializer, so it is Nothing on
            ''' a new instance, even though every other member of this section has a usable default.
            ''' </summary>
            <DataArray()> _
            Public Property ListVersionReg As List(Of VersionRegItem)
            <DataKey()> _
            Public Property LogProductVersion As Boolean = False
        End Class
        <Serializable()> Public NotInheritable Class VersionRegItem
            <DataKey()> _
            Public Property VersionReg As String = String.Empty
        End Class
        ''' <summary>
        ''' Made up only of lists, none initialised, so all four are Nothing until assigned.
        ''' ListVersion holds plain strings, and the other three hold wrapper objects.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class VersionSection
            <DataArray()> _
            Public Property ListCheckPackageResult As List(Of CheckPackageResultItem)
            <DataArray()> _
            Public Property ListFirstInstAction As List(Of FirstInstActionItem)

            <DataArray()> _
            Public Property ListVersion As List(Of String)
            <DataArray()> _
           Public Property ListDefaultAction As List(Of DefaultActionItem)

        End Class

        ''' <summary>
        ''' The trailing underscore is part of the property name and must be kept exactly as
        ''' written.
        ''' </summary>
        <Serializable()> Public NotInheritable Class CheckPackageResultItem
            <DataKey()> _
            Public Property CheckPackageResult_ As String = String.Empty
        End Class
        ''' <summary>
        ''' Wraps one keyed string. The underscore in the name is kept as written.
        ''' </summary>
        <Serializable()> Public NotInheritable Class FirstInstActionItem
            <DataKey()> _
            Public Property FirstInstAction_ As String = String.Empty
        End Class

        ''' <summary>
        ''' Wraps one keyed string. The underscore in the name is kept as written.
        ''' </summary>
        <Serializable()> Public NotInheritable Class DefaultActionItem
            <DataKey()> _
            Public Property DefaultAction_ As String = String.Empty
        End Class
        ''' <summary>
        ''' A list-only section whose list starts as Nothing.
        ''' </summary>
        <Serializable()> _
        Public NotInheritable Class WaitAppTitleSection
            <DataArray()> _
            Public Property ListWaitAppTitle As List(Of String)
        End Class

        ''' <summary>
        ''' From here on, each property links a section class to the string in its DataSection tag.
        ''' Property names and tag strings differ in form (Unit and "UNIT",
        ''' OpfileStartOnEndWorkingDir and "OPFILE_STARTONEND_WORKINGDIR"), so the section name is
        ''' carried by the tag string, not the property name.
        ''' </summary>
        <DataSection("UNIT")> _
        Public Property Unit As UnitSection

        <DataSection("OPFILE_STARTONEND_WORKINGDIR")> _
        Public Property OpfileStartOnEndWorkingDir As OpfileStartOnEndWorkingDirSection

        <DataSection("COMPONENT")> _
        Public Property Component As ComponentSection

        <DataSection("DEFAULT_PATH")> _
        Public Property DefaultPath As DefaultPathSection

        <DataSection("DIALOG_SETTINGS")> _
        Public Property DialogSettings As DialogSettingsSection

        <DataSection("DURING_INSTALL")> _
        Public Property DuringInstall As DuringInstallSection


        ''' <summary>
        ''' The first of the nine properties that share LanguageDependentSection. Each one refers to
        ''' its own object.
        ''' </summary>
        <DataSection("GERMAN")> _
        Public Property German As LanguageDependentSection


        <DataSection("ENGLISH")> _
        Public Property English As LanguageDependentSection


        <DataSection("FRENCH")> _
        Public Property French As LanguageDependentSection


        <DataSection("SPANISH")> _
        Public Property Spanish As LanguageDependentSection


        <DataSection("ITALIAN")> _
        Public Property Italian As LanguageDependentSection


        <DataSection("CHINESE")> _
        Public Property Chinese As LanguageDependentSection


        <DataSection("TAIWANESE")> _
        Public Property Taiwanese As LanguageDependentSection


        <DataSection("KOREAN")> _
        Public Property Korean As LanguageDependentSection


        <DataSection("JAPANESE")> _
        Public Property Japanese As LanguageDependentSection


        ''' <summary>
        ''' A license section holding the LicenseSection keys. LICENSE_XML, which follows, is a
        ''' separate section with only a string list.
        ''' </summary>
        <DataSection("LICENSE")> _
        Public Property License As LicenseSection


        <DataSection("LICENSE_XML")> _
        Public Property LicenseXML As LicenseXMLSection


        <DataSection("MEASUREMENT")> _
        Public Property Measurement As MeasurementSection

        <DataSection("NOT_START_ON_END_EXE")> _
        Public Property NotStartOnEndExe As NotStartOnEndExeSection

        <DataSection("OPFILE")> _
        Public Property OPFile As OPFileSection

        <DataSection("OPFILE_ENTRIES")> _
        Public Property OpfileEntries As OpfileEntriesSection

        ''' <summary>
        ''' The OS section, holding all per-OS keys in one object.
        ''' </summary>
        <DataSection("OS")> _
        Public Property Os As OsSection

        <DataSection("REGISTRY")> _
        Public Property Registry As RegistrySection


        <DataSection("SECON")> _
        Public Property Secon As SeconSection


        <DataSection("SILENT_INSTALL")> _
        Public Property SilentInstall As SilentInstallSection


        <DataSection("SIMCO")> _
       Public Property Simco As SimcoSection


        <DataSection("SQL")> _
        Public Property Sql As SqlSection

        <DataSection("STARTAPP_ONBEGIN")> _
        Public Property StartAppOnBegin As StartAppOnBeginSection

        <DataSection("STARTAPP_ONEND")> _
        Public Property StartAppOnEnd As StartAppOnEndSection

        <DataSection("TERM_SETTINGS")> _
        Public Property TermSettings As TermSettingsSection


        <DataSection("TERMS")> _
        Public Property Terms As TermsSection


        ''' <summary>
        ''' Holds a TermLogicSection, whose first list may be Nothing while its second starts empty.
        ''' </summary>
        <DataSection("TERM_LOGIC")> _
        Public Property TermLogic As TermLogicSection


        <DataSection("UNINSTALL")> _
        Public Property Uninstall As UninstallSection


        <DataSection("UNINSTALL_UPGRADECODES")> _
        Public Property UninstallUpgradecodes As UninstallUpgradecodesSection

        <DataSection("UNINSTALL_REG")> _
        Public Property UninstallReg As UninstallRegSection


        <DataSection("VERSION_SETTINGS")> _
        Public Property VersionSettings As VersionSettingsSection


        ''' <summary>
        ''' The VERSION section holds only lists. The single keys sit in VERSION_SETTINGS, just
        ''' above.
        ''' </summary>
        <DataSection("VERSION")> _
        Public Property Version As VersionSection


        ''' <summary>
        ''' The last section property. Like the others, it is Nothing until assigned.
        ''' </summary>
        <DataSection("WAIT_APP_TITLE")> _
        Public Property WaitAppTitle As WaitAppTitleSection



    End Class
End Namespace
