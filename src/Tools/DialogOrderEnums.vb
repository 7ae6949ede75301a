' Declares two enums nested in a Friend, non-inheritable class, one for the mode the dialogs run
' in and one for dialog states.
Namespace Tools
Friend NotInheritable Class DialogOrderEnums
    ''' <summary>
    ''' Values are implicit, from Install = 0 to OnlyUpdate = 7.
    ''' </summary>
    Enum DialogModus
        Install
        Invisible
        Reboot
        Record
        Silent
        Config
        ClientFile
        OnlyUpdate
    End Enum
    Enum DialogStatus
        None
        License
        LicenseProduct
        Welcome
        Welcome2
        Done
        SetupLanguage
        ReadMe
        Information
        Installtype
        Search
        Identification
        Languages
        ProductSelection
        UserOrPackage
        Record
        Package
        TermInstallation
        TermBundle
        Product
        Installation
        LicenseNeeded
        Secon
        ''' <summary>
        ''' Members above run implicitly from None = 0 to Secon = 22, so no member has the value 23.
        ''' </summary>
        LicenseProduct2 = 24
        Sql = 25
    End Enum
End Class
End Namespace
