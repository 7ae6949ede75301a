' Holds one setup data file as a single object with one property per named section. The
' class-level attribute names the file, and each property's attribute names the section it stands
' for. So the attribute strings, not the property names, are what link a property to a section.
' Nine language properties share one section type, each under its own language name. All other
' sections have their own type. No member reads, writes or checks anything; each property simply
' keeps whatever section object is assigned to it.
Imports Siemens.Automation.Setup.Core.Data.Annotations

Namespace Data.V1.Setups

    ''' <summary>
    ''' Marking the class Serializable lets standard .NET serialization process it. With formatters
    ''' that walk fields, each auto-property's hidden backing field is included. Any non-Nothing
    ''' section assigned to it must then be of a serializable type too, or serialization fails at
    ''' run time. NotInheritable means no subclass can add sections; a new section has to be added
    ''' here as another attributed property.
    ''' </summary>
    <Serializable()> _
    <DataFile("SETUPS_DATA")> _
    Public NotInheritable Class Data

        ''' <summary>
        ''' The constructor is empty and public, so an instance can be made without arguments. Every
        ''' section property then starts as Nothing until something assigns it. Code that reads a
        ''' section should allow for Nothing, for example a language section that was never filled.
        ''' </summary>
        Public Sub New()
        End Sub

        'SETTINGS
        <DataSection("SETTINGS")> _
        Public Property Settings As SettingsSection

        'COMPONENTPOOLORDER
        <DataSection("COMPONENTPOOLORDER")> _
        Public Property ComponentPoolOrder As ComponentPoolOrderSection

        'DIALOG
        <DataSection("DIALOG")> _
        Public Property Dialog As DialogSection

        'GERMAN
        <DataSection("GERMAN")> _
        Public Property German As LanguageSection

        'ENGLISH
        <DataSection("ENGLISH")> _
        Public Property English As LanguageSection

        'FRENCH
        <DataSection("FRENCH")> _
        Public Property French As LanguageSection

        'SPANISH
        <DataSection("SPANISH")> _
        Public Property Spanish As LanguageSection

        'ITALIAN
        <DataSection("ITALIAN")> _
        Public Property Italian As LanguageSection

        'CHINESE
        <DataSection("CHINESE")> _
        Public Property Chinese As LanguageSection

        'TAIWANESE
        <DataSection("TAIWANESE")> _
        Public Property Taiwanese As LanguageSection

        'KOREAN
        <DataSection("KOREAN")> _
        Public Property Korean As LanguageSection

        'JAPANESE
        <DataSection("JAPANESE")> _
        Public Property Japanese As LanguageSection

        'GLOBALPRODUCTARRANGEMENT
        <DataSection("GLOBALPRODUCTARRANGEMENT")> _
        Public Property GlobalProductArrangement As GlobalProductArrangementSection

        'GLOBALPRODUCTORDER
        <DataSection("GLOBALPRODUCTORDER")> _
        Public Property GlobalProductOrder As GlobalProductOrderSection

        'INFORMATIONFILES
        <DataSection("INFORMATIONFILES")> _
        Public Property InformationFiles As InformationFilesSection

        'INSTALLLANGUAGE
        <DataSection("INSTALLLANGUAGE")> _
        Public Property InstallLanguage As InstallLanguageSection

        'LANGUAGES
        <DataSection("LANGUAGES")> _
        Public Property Languages As LanguagesSection

        'LICENSEFILES
        <DataSection("LICENSEFILES")> _
        Public Property LicenseFiles As LicenseFilesSection

        'NOTSTARTONEND
        <DataSection("NotStartOnEnd")> _
        Public Property NotStartOnEnd As NotStartOnEndSection

        'OPENSOURCELICENSE
        <DataSection("OPENSOURCELICENSE")> _
        Public Property OpenSourceLicense As OpenSourceLicenseSection

        'OS
        <DataSection("OS")> _
        Public Property OS As OsSection

        'PACKAGEARRANGEMENT
        <DataSection("PACKAGEARRANGEMENT")> _
        Public Property PackageArrangement As PackageArrangementSection

        'READMEFILES
        <DataSection("READMEFILES")> _
        Public Property ReadmeFiles As ReadmeFilesSection

        'REBOOTRUN
        <DataSection("REBOOTRUN")> _
        Public Property RebootRun As RebootRunSection

        'REGISTRY
        <DataSection("REGISTRY")> _
        Public Property Registry As RegistrySection

        'SECON
        <DataSection("SECON")> _
        Public Property Secon As SeconSection

        'UNINSTALLORDER
        <DataSection("UNINSTALLORDER")> _
        Public Property UninstallOrder As UninstallOrderSection

        'SSC
        <DataSection("SSC")> _
        Public Property SSC As SSCSection

        'STARTAPPONBEGIN
        <DataSection("STARTAPPONBEGIN")> _
        Public Property StartAppOnBegin As StartAppOnBeginSection

        'STARTAPPONEND
        <DataSection("STARTAPPONEND")> _
        Public Property StartAppOnEnd As StartApponEndSection

        'TERMS
        <DataSection("TERMS")> _
        Public Property Terms As TermsSection

        'UNATTENDEDINST_STARTAPPONEND_ALLOWED
        <DataSection("UNATTENDEDINST_STARTAPPONEND_ALLOWED")> _
        Public Property UnattendedInstStartAppOnEndAllowed As UnattendedInstStartAppOnEndAllowedSection

    End Class

End Namespace
