' Holds one section of setup settings as a sealed, serializable set of auto-implemented
' properties, each tagged with the DataKey attribute and carrying no logic of its own. Values go
' in and out only through the property setters and getters, so the code that fills or reads an
' instance decides what each key means and whether it is valid. Members mix String, Integer, Long,
' Boolean and CVersion types, and an unset member keeps its type's default. Option Strict On
' forbids implicit narrowing and late binding, so callers must convert explicitly, for example
' with CInt on a Long before assigning it to an Integer property.
Option Strict On
Imports Siemens.Automation.Setup.Core.Data.Annotations
Imports Siemens.Automation.Setup.RaSetup.Data.Types

Namespace Data.V1.Setups
    ''' <summary>
    ''' Serializable lets runtime serializers that honour this attribute write the generated backing
    ''' field of every auto-property; each field's type, CVersion included, must itself be
    ''' serializable, or serializing an instance that holds a value there fails, while
    ''' NotInheritable stops any subclass from adding members.
    ''' </summary>
    <System.Serializable()> _
    Public NotInheritable Class SettingsSection

        ''' <summary>
        ''' No property checks its input, so an empty string, Nothing or any number is stored as
        ''' given, and an unassigned String reads back as Nothing rather than an empty string.
        ''' </summary>
        <DataKey()> Public Property AppTitleShort As String
        ''' <summary>
        ''' Integer members start at 0, so a reader cannot tell a key set to 0 from one that was
        ''' never assigned.
        ''' </summary>
        <DataKey()> Public Property AskForSerialNumber As Integer
        <DataKey()> Public Property BackgroundCaptionColor As Integer
        ''' <summary>
        ''' This is the only Long member; copying it into an Integer elsewhere needs CInt, which
        ''' throws OverflowException for any value above 2,147,483,647, such as 3,000,000,000.
        ''' </summary>
        <DataKey()> Public Property BackgroundCaptionTop As Long
        <DataKey()> Public Property BackgroundImage As String
        ''' <summary>
        ''' Boolean members start False; under Option Strict an Integer must be converted first, so
        ''' CBool(1) gives True and CBool(0) gives False.
        ''' </summary>
        <DataKey()> Public Property BackgroundTopStripe As Boolean
        <DataKey()> Public Property BackgroundTopStripe2 As Boolean
        <DataKey()> Public Property BaseInstAllowedIfHFExist As Integer
        <DataKey()> Public Property CDTitle As String
        <DataKey()> Public Property CDTitleNotShow As Boolean
        <DataKey()> Public Property CheckDCOM As Boolean
        <DataKey()> Public Property CheckFirstInstallProducts As Boolean
        <DataKey()> Public Property CheckforAdmin As Boolean
        <DataKey()> Public Property CheckMSI As Integer
        <DataKey()> Public Property CheckPackageKey As String
        <DataKey()> Public Property CheckPackageName As String
        <DataKey()> Public Property CheckPackageValue As String
        <DataKey()> Public Property DefaultDestinationPath As String
        <DataKey()> Public Property DeleteFileWhenReboot As String
        <DataKey()> Public Property DiscID As String
        <DataKey()> Public Property DiscName As String
        <DataKey()> Public Property ForOSArchitectur As String
        <DataKey()> Public Property FrameLicense As String
        <DataKey()> Public Property IEMinimumCondition As String
        <DataKey()> Public Property InstType As String
        <DataKey()> Public Property KMVersion As String
        <DataKey()> Public Property DialogTopImage As String
        <DataKey()> Public Property LicenseManagerCaption As String
        <DataKey()> Public Property PackVersionKey As String
        ''' <summary>
        ''' Typed as CVersion rather than String, so a caller must supply a CVersion value; a plain
        ''' string is accepted only if CVersion defines a widening conversion from String.
        ''' </summary>
        <DataKey()> Public Property PackVersion As CVersion
        <DataKey()> Public Property Path As String
        <DataKey()> Public Property SaveInstallLanguageSettings As String
        <DataKey()> Public Property SetupMode As String
        <DataKey()> Public Property SetupModeRecord As String
        <DataKey()> Public Property UninstallKey As String
        <DataKey()> Public Property Version As CVersion
        <DataKey()> Public Property WaitForApplicationTitle As String
        <DataKey()> Public Property WelcomeBMP As String
        <DataKey()> Public Property WelcomeBMP2 As String
        ''' <summary>
        ''' Each remaining member is a 32-bit Integer ranging from -2,147,483,648 to 2,147,483,647,
        ''' and none is limited to 0 and 1, so any value in that range is kept.
        ''' </summary>
        <DataKey()> Public Property CheckSourcePathSpace As Integer
        <DataKey()> Public Property CheckVersion8Digits As Integer
        <DataKey()> Public Property DeInstallTyp As Integer
        <DataKey()> Public Property DialogActions As Integer
        <DataKey()> Public Property DialogCaptionColor As Integer
        <DataKey()> Public Property DontSecondLevelDependChk As Integer
        <DataKey()> Public Property IgnoreAuthorizationFailed As Integer
        <DataKey()> Public Property JumpOverParam As Integer
        <DataKey()> Public Property Level As Integer
        <DataKey()> Public Property LicenseManagerHandling As Integer
        <DataKey()> Public Property MsgNewLicense As Integer
        <DataKey()> Public Property MSIReboot As Integer
        <DataKey()> Public Property OnlyFixedDrivesAllowed As Integer
        <DataKey()> Public Property OnlyPacketProductCodeListIsVisible As Integer
        <DataKey()> Public Property OnlyUpdateBundle As Integer
        <DataKey()> Public Property PacketProductCodeIsOrder As Integer
        <DataKey()> Public Property PackageProductGrayCheckBox As Integer
        <DataKey()> Public Property PreCheckForIE As Integer
        <DataKey()> Public Property ProductSelectionContinueBtnText As Integer
        <DataKey()> Public Property RebootAfterInstallation As Integer
        <DataKey()> Public Property ReadMeButtonTextInReadMeDialog As Integer
        <DataKey()> Public Property SetupLanguageIsProgramLanguage As Integer
        <DataKey()> Public Property SetupLangLockedProgramLang As Integer
        <DataKey()> Public Property ShowAllSetupLanguages As Integer
        <DataKey()> Public Property ShowDeinstInInstallTypeDialog As Integer
        <DataKey()> Public Property ShowDiskSpaceBtn As Integer
        <DataKey()> Public Property ShowDiskSpaceInComponentDialog As Integer
        <DataKey()> Public Property ShowDriveSelectionInComponentDialog As Integer
        <DataKey()> Public Property ShowInstallTypDialog As Integer
        <DataKey()> Public Property ShowLanguageDialogInUpdate As Integer
        <DataKey()> Public Property ShowMSIAuthorizationForm As Integer
        <DataKey()> Public Property ShowNoPackageFormWhenPackageExist As Integer
        <DataKey()> Public Property ShowNotesInLanguageDialog As Integer
        <DataKey()> Public Property ShowOldWelcomeForm As Integer
        <DataKey()> Public Property ShowPackageUserTypDialog As Integer
        <DataKey()> Public Property ShowProductSelection As Integer
        <DataKey()> Public Property ShowProductsInStructur As Integer
        <DataKey()> Public Property ShowReadMePathInReadMeDialog As Integer
        <DataKey()> Public Property ShowRecordForm As Integer
        <DataKey()> Public Property ShowSecondWelcomeForm As Integer
        <DataKey()> Public Property ShowTermMessageDialog As Integer
        <DataKey()> Public Property ShowUnattendedInstallationCheckBox As Integer
        <DataKey()> Public Property ShowUpdateInInstallTypeDialog As Integer
        <DataKey()> Public Property ShowUserRegistrationForm As Integer
        <DataKey()> Public Property SoftSwitchIE As Integer
        <DataKey()> Public Property UNCCallAllowed As Integer
        <DataKey()> Public Property UPGrayCheckBox As Integer
        <DataKey()> Public Property UserPackUPAllowed As Integer
        <DataKey()> Public Property ValidIEVersion As Integer
        ''' <summary>
        ''' This last member behaves like the rest: zero or negative values are stored unchanged,
        ''' since nothing here checks them.
        ''' </summary>
        <DataKey()> Public Property WelcomeTimout As Integer

    End Class
End Namespace
