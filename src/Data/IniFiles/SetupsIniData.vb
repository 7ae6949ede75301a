' Holds the contents of one setup INI file as a single object, with one property per INI section
' and no logic of its own. Each property carries a DataSection attribute naming the section it
' stands for, and the class carries a DataFile attribute with its own key. Every property is
' auto-implemented, so each stays Nothing until something assigns it, and a section missing from
' the data leaves its property Nothing.
Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.IniFiles
    ''' <summary>
    ''' Serializable makes the type eligible for .NET runtime serialization, which only succeeds
    ''' when every section type it holds is serializable as well.
    ''' </summary>
    <Serializable()>
    <DataFile("SETUPSINI_DATA")>
    Public NotInheritable Class SetupsIniData

        #Region "Eigenschaften"
        ''' <summary>
        ''' The section name comes from the attribute string, not from the property name, and the
        ''' two are kept in step by hand. For example, DialogReadMe maps to DIALOG_README and
        ''' DialogInstallType maps to DIALOG_INSTALLTYPE, so renaming a property never changes its
        ''' section.
        ''' </summary>
        <DataSection("BUNDLE")>
        Public Property Bundle As BundleSection
        <DataSection("BACKGROUND")>
        Public Property Background As BackgroundSection
        <DataSection("CHECKS")>
        Public Property Checks As ChecksSection
        <DataSection("COMPONENTPOOL_ORDER")>
        Public Property ComponentPoolOrder As ComponentPoolOrderSection
        <DataSection("DIALOG_DONE")>
        Public Property DialogDone As DialogDoneSection
        <DataSection("DIALOG_IDENTIFICATION")>
        Public Property DialogIdentification As DialogIdentificationSection
        <DataSection("DIALOG_INFORMATION")>
        Public Property DialogInformation As DialogInformationSection
        <DataSection("DIALOG_LICENSE")>
        Public Property DialogLicense As DialogLicenseSection
        <DataSection("DIALOG_INSTALLATION")>
        Public Property DialogInstallation As DialogInstallationSection
        <DataSection("DIALOG_INSTALL_LANGUAGE")>
        Public Property DialogInstallLanguage As DialogInstallLanguageSection
        <DataSection("DIALOG_INSTALLTYPE")>
        Public Property DialogInstallType As DialogInstallTypeSection
        <DataSection("DIALOG_PACKAGE")>
        Public Property DialogPackage As DialogPackageSection
        <DataSection("DIALOG_PACKAGEUSER")>
        Public Property DialogPackageUser As DialogPackageUserSection
        <DataSection("DIALOG_PRODUCT")>
        Public Property DialogProduct As DialogProductSection
        <DataSection("DIALOG_PRODUCT_SELECTED")>
        Public Property DialogProductSelected As DialogProductSelectedSection
        <DataSection("DIALOG_README")>
        Public Property DialogReadMe As DialogReadMeSection
        <DataSection("DIALOG_RECORD")>
        Public Property DialogRecord As DialogRecordSection
        <DataSection("DIALOG_SECURITY")>
        Public Property DialogSecurity As DialogSecuritySection
        <DataSection("DIALOG_SETUPLANGUAGE")>
        Public Property DialogSetupLanguage As DialogSetupLanguageSection
        <DataSection("DIALOG_SETTINGS")>
        Public Property DialogSettings As DialogSettingsSection
        <DataSection("DIALOG_TERM")>
        Public Property DialogTerm As DialogTermSection
        <DataSection("DIALOG_WELCOME")>
        Public Property DialogWelcome As DialogWelcomeSection
        <DataSection("IE")>
        Public Property IE As IESection
        <DataSection("INSTALL_ORDER")>
        Public Property InstallOrder As InstallOrderSection
        ''' <summary>
        ''' All nine language sections from here to JAPANESE share the LanguageDependentSection
        ''' type, each under its own section name. A change to that one type therefore affects the
        ''' keys of every language at once.
        ''' </summary>
        <DataSection("GERMAN")>
        Public Property German As LanguageDependentSection
        <DataSection("ENGLISH")>
        Public Property English As LanguageDependentSection
        <DataSection("FRENCH")>
        Public Property French As LanguageDependentSection
        <DataSection("SPANISH")>
        Public Property Spanish As LanguageDependentSection
        <DataSection("ITALIAN")>
        Public Property Italian As LanguageDependentSection
        <DataSection("CHINESE")>
        Public Property Chinese As LanguageDependentSection
        <DataSection("TAIWANESE")>
        Public Property Taiwanese As LanguageDependentSection
        <DataSection("KOREAN")>
        Public Property Korean As LanguageDependentSection
        <DataSection("JAPANESE")>
        Public Property Japanese As LanguageDependentSection
        <DataSection("LICENSE")>
        Public Property License As LicenseSection
        <DataSection("MEDIA")>
        Public Property Media As MediaSection
        ''' <summary>
        ''' Unlike every other section name here, this one is written in mixed case rather than
        ''' upper case, and it is kept exactly as the attribute string gives it.
        ''' </summary>
        <DataSection("NotStartOnEnd")>
        Public Property NotStartOnEnd As NotStartOnEndSection
        <DataSection("OPENSOURCE_LICENSE")>
        Public Property OpenSourceLicense As OpenSourceLicenseSection
        <DataSection("OPFILE")>
        Public Property OPFile As OPFileSection
        <DataSection("OS")>
        Public Property OS As OsSection
        <DataSection("PACKAGE")>
        Public Property Package As PackageSection
        <DataSection("PACKAGE_TREEVIEW")>
        Public Property PackageTreeview As PackageTreeviewSection
        <DataSection("PLACEHOLDER")>
        Public Property Placeholder As PlaceholderSection
        <DataSection("PRODUCT")>
        Public Property Product As ProductSection
        <DataSection("PRODUCT_TREEVIEW")>
        Public Property ProductTreeview As ProductTreeviewSection
        <DataSection("REGISTRY")>
        Public Property Registry As RegistrySection
        <DataSection("REBOOT")>
        Public Property Reboot As RebootSection
        ''' <summary>
        ''' This name and the next differ only by RUN (REBOOT_REGISTRYRUN_SAVE_RESTORE against
        ''' REBOOT_REGISTRY_SAVE_RESTORE), and each has its own section type. Swapping the two
        ''' strings would bind each property to the other's section.
        ''' </summary>
        <DataSection("REBOOT_REGISTRYRUN_SAVE_RESTORE")>
        Public Property RebootRegistryRunSaveRestore As RebootRegistryRunSaveRestoreSection
        <DataSection("REBOOT_REGISTRY_SAVE_RESTORE")>
        Public Property RebootRegistrySaveRestore As RebootRegistrySaveRestoreSection
        <DataSection("SECON")>
        Public Property Secon As SeconSection
        <DataSection("SQLINSTANCE_ORDER")>
        Public Property SqlInstanceOrder As SqlInstanceOrderSection
        <DataSection("STARTAPP_ONBEGIN")>
        Public Property StartAppOnBegin As StartAppOnBeginSection
        <DataSection("STARTAPP_ONEND")>
        Public Property StartAppOnEnd As StartAppOnEndSection
        <DataSection("TERMS")>
        Public Property Terms As TermsSection
        <DataSection("UNATTENDEDINST_STARTAPPONEND_ALLOWED")>
        Public Property UnattendedInstStartAppOnEndAllowed As UnattendedInstStartAppOnEndAllowedSection
        <DataSection("UNINSTALL")>
        Public Property Uninstall As UninstallSection
        <DataSection("UNINSTALL_ORDER")>
        Public Property UninstallOrder As UninstallOrderSection
        ''' <summary>
        ''' The properties are not in strict alphabetical order: REBOOT follows REGISTRY, and
        ''' SIMCO_EXCLUDE comes after UNINSTALL_ORDER. A section should therefore be found by its
        ''' attribute string, not by its position in this list.
        ''' </summary>
        <DataSection("SIMCO_EXCLUDE")>
        Public Property SimcoExclude As SimcoExcludeSection
        #End Region

    End Class
End Namespace
