' Groups two enums, nested in a class that cannot be inherited, that name dialog steps and run
' modes without explicit values.
Imports System
Imports System.ComponentModel

Namespace UI
    Public NotInheritable Class DialogOrderEnums
        ''' <summary>
        ''' Values follow declaration order, so Done is 0 and None is 10; inserting a member
        ''' renumbers every later one.
        ''' </summary>
        Enum DialogStatus As Int32
            Done
            Identification
            Information
            Installation
            Installtype
            Languages
            License
            LicenseNeeded
            LicenseProduct
            LicenseProduct2
            None
            Package
            Product
            ProductSelected
            ReadMe
            Record
            Search

            'Setup Dialogs
            Secon
            SetupLanguage
            Splash
            Sql
            TermBundle
            TermInstallation
            UserOrPackage
            Welcome
        End Enum

        ''' <summary>
        ''' Same implicit numbering here: ClientFile is 0 and Silent is 7.
        ''' </summary>
        Enum DialogModus As Int32
            ClientFile
            Config
            Install
            Invisible
            OnlyUpdate
            Reboot
            Record
            Silent
        End Enum
    End Class
End Namespace
