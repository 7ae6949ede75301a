#Region " Imports "

Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools

#End Region

Namespace ParameterFiles

    ''' <summary>
    ''' Reader of the old-format Setups.ini (no BUNDLE section; sections SETTINGS, DIALOG,
    ''' INSTALLLANGUAGE, the file sections per language and the plain lists). Used by the
    ''' converter only; the new format is read by IniFiles.SetupsIni2. Every value keeps its
    ''' default until StartRead has run.
    ''' </summary>
    Public NotInheritable Class SetupsIni

#Region " Enumeration "

        ''' <summary>
        ''' Each member is a key of ListSetupsIniSectionString, which holds the upper-case header
        ''' text that the file uses for that section.
        ''' </summary>
        Public Enum SetupsIniSectionStrings
            Os
            Uninstall
        End Enum

        ''' <summary>
        ''' ReadOnly fixes only the field, so entries of this shared dictionary can still be added
        ''' or replaced, and every instance sees the change. Looking up a member that has no entry
        ''' throws KeyNotFoundException, so a new enum member needs a matching entry here.
        ''' </summary>
        Public Shared ReadOnly ListSetupsIniSectionString As New Dictionary(Of SetupsIniSectionStrings, String) From {
            {SetupsIniSectionStrings.Os, "OS"},
            {SetupsIniSectionStrings.Uninstall, "UNINSTALL"}
        }

        ''' <summary>
        ''' Each member is a key of ListSetupsIniParamString, which gives the key text as it is
        ''' written in the file.
        ''' </summary>
        Public Enum SetupsIniParamStrings
            Settings_LicenseManagerHandling
        End Enum

        ''' <summary>
        ''' StartRead reads the LicenseManagerHandling key through this table, so editing the string
        ''' here changes which SETTINGS key is read. A member added to the enum without an entry
        ''' here makes the lookup throw, and StartRead then stops early through its Catch.
        ''' </summary>
        Public Shared ReadOnly ListSetupsIniParamString As New Dictionary(Of SetupsIniParamStrings, String) From {
            {SetupsIniParamStrings.Settings_LicenseManagerHandling, "LicenseManagerHandling"}
        }

#End Region

#Region " Nested Classes "

        ''' <summary>
        ''' Values as written in the file, before any conversion.
        ''' </summary>
        Public NotInheritable Class SetupsIniOriginalValue
            ''' <summary>
            ''' Key and value of every PLACEHOLDER entry apart from MediaName.
            ''' </summary>
            Public Property ListPlaceholderUserDef As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        End Class

#End Region

#Region " Properties Fields "

        ''' <summary>
        ''' Bundle path + "Setups.ini"; set by StartRead.
        ''' </summary>
        Public Property FileFullPath As String = String.Empty
        ''' <summary>
        ''' This is filled by the PLACEHOLDER step of StartRead. Entries are only added or
        ''' overwritten there, never removed, so calling StartRead twice on one instance keeps names
        ''' that the second file no longer has.
        ''' </summary>
        Public Property OriginalValue As New SetupsIniOriginalValue
        ''' <summary>
        ''' Term messages of the bundle; not read from the file.
        ''' </summary>
        Public Property TermMessages As String = String.Empty

        'SETTINGS
        Public Property AllowSystemAccount As Boolean
        ''' <summary>
        ''' Each initializer in this block is the value a property keeps when its key is absent,
        ''' because StartRead passes the current value as the default of every Get call. For
        ''' example, a SETTINGS section without CheckForAdmin leaves CheckForAdmin True.
        ''' </summary>
        Public Property AppTitleShort As String = String.Empty
        Public Property AskForSerialNumber As Boolean
        Public Property BackgroundCaptionColor As Integer
        Public Property BackgroundImage As String = String.Empty
        ''' <summary>
        ''' This defaults to True, unlike most Boolean settings here, so it turns off only when
        ''' IniFile.GetBoolean reads the key as False.
        ''' </summary>
        Public Property BackgroundTopStripe As Boolean = True
        ''' <summary>
        ''' This is read from its own key as a string and is not derived from BackgroundTopStripe.
        ''' </summary>
        Public Property BackgroundTopStripe2 As String = String.Empty
        Public Property BaseInstAllowedIfHfExist As Boolean = True
        Public Property CdTitle As String = String.Empty
        Public Property CdTitleNotShow As Boolean
        Public Property CheckDcom As Boolean
        Public Property CheckFirstInstallProducts As Boolean
        Public Property CheckForAdmin As Boolean = True
        Public Property CheckMsi As Boolean
        Public Property CheckPackage64Bit As Boolean
        ''' <summary>
        ''' CheckPackageKey, CheckPackageName and CheckPackageValue are stored as three separate raw
        ''' strings. StartRead neither combines nor checks them.
        ''' </summary>
        Public Property CheckPackageKey As String = String.Empty
        Public Property CheckPackageName As String = String.Empty
        Public Property CheckPackageValue As String = String.Empty
        Public Property CheckSourcePathSpace As Boolean
        Public Property CheckVersion8Digits As Boolean
        ''' <summary>
        ''' This is read with GetInt and no range check, so any integer in the file is kept as it
        ''' is.
        ''' </summary>
        Public Property DeInstallTyp As Integer
        ''' <summary>
        ''' This starts at 1 while BackgroundCaptionColor starts at 0, and each keeps its starting
        ''' value when its key is missing.
        ''' </summary>
        Public Property DialogCaptionColor As Integer = 1
        Public Property DialogTopImage As String = String.Empty
        Public Property DiscName As String = String.Empty
        Public Property DontSecondLevelDependChk As Boolean
        Public Property FrameLicense As String = String.Empty
        Public Property IeMinimumCondition As String = String.Empty
        Public Property IgnoreAuthorizationFailed As Boolean
        Public Property InstType As String = String.Empty
        Public Property JumpOverParam As Boolean
        ''' <summary>
        ''' This is read from the key spelt KMVersion.
        ''' </summary>
        Public Property KmVersion As String = String.Empty
        ''' <summary>
        ''' Depth of the ssf search below the bundle path; 0 searches all subdirectories.
        ''' </summary>
        Public Property Level As Integer = 3
        Public Property LicenseManagerCaption As String = String.Empty
        ''' <summary>
        ''' The value is read as an integer and converted with CType, which does not check that the
        ''' number is a defined member of the enumeration, so an undefined number is stored as it
        ''' is.
        ''' </summary>
        Public Property LicenseManagerHandling As RsEnums.LicenseManagerHandling = RsEnums.LicenseManagerHandling.None
        Public Property MsgNewLicense As Boolean
        Public Property MsiReboot As Boolean
        Public Property OnlyFixedDrivesAllowed As Boolean
        Public Property OnlyPacketProductCodeListIsVisible As Boolean
        Public Property OnlyUpdateBundle As Boolean
        Public Property PackageProductGrayCheckBox As Boolean
        Public Property PacketProductCodeIsOrder As Boolean
        Public Property PackVersion As String = String.Empty
        Public Property PackVersionKey As String = String.Empty
        Public Property PreCheckForIe As Boolean
        Public Property RebootAfterInstallation As Boolean
        Public Property SaveInstallLanguageSettings As String = String.Empty
        Public Property SetupLangLockedProgramLang As Boolean
        Public Property SetupLanguageIsProgramLanguage As Boolean
        Public Property SetupMode As String = String.Empty
        Public Property SetupModeRecord As String = String.Empty
        Public Property ShowDeinstInInstallTypeDialog As Boolean
        Public Property ShowDiskSpaceBtn As Boolean
        ''' <summary>
        ''' This and ShowDriveSelectionInComponentDialog both start True, while ShowDiskSpaceBtn
        ''' starts False.
        ''' </summary>
        Public Property ShowDiskSpaceInComponentDialog As Boolean = True
        Public Property ShowDriveSelectionInComponentDialog As Boolean = True
        Public Property ShowInstallTypDialog As Boolean
        Public Property ShowLanguageDialogInUpdate As Boolean
        Public Property ShowMsiAuthorizationForm As Boolean
        Public Property ShowNoPackageFormWhenPackageExist As Boolean
        Public Property ShowNotesInLanguageDialog As Boolean
        Public Property ShowPackageUserTypDialog As Boolean
        Public Property ShowProductSelection As Boolean
        Public Property ShowReadMePathInReadMeDialog As Boolean
        Public Property ShowRecordForm As Boolean
        Public Property ShowSecondWelcomeForm As Boolean
        Public Property ShowTermMessageDialog As Boolean = True
        Public Property ShowUnattendedInstallationCheckBox As Boolean
        Public Property ShowUpdateInInstallTypeDialog As Boolean = True
        Public Property ShowUserRegistrationForm As Boolean = True
        Public Property SoftSwitchIe As Boolean
        ''' <summary>
        ''' This is read from the key spelt UNCCallAllowed.
        ''' </summary>
        Public Property UncCallAllowed As Boolean = True
        Public Property UninstallKey As String = String.Empty
        Public Property UpGrayCheckBox As Boolean
        Public Property UserPackUpAllowed As Boolean
        Public Property ValidIeVersion As String = String.Empty
        Public Property WaitForApplicationTitle As String = String.Empty
        Public Property WelcomeBmp As String = String.Empty
        Public Property WelcomeBmp2 As String = String.Empty
        ''' <summary>
        ''' This is read from the SETTINGS key WelcomeTimout, so a file that spells the key
        ''' WelcomeTimeOut leaves this at 2.
        ''' </summary>
        Public Property WelcomeTimeOut As Integer = 2

        'DIALOG
        Public Property DialogDoneShowReadMeInfo As Boolean = True
        ''' <summary>
        ''' This comes from the DIALOG key Install_ShowNodeSetting. Like the other DIALOG
        ''' properties, its key puts an underscore after the dialog name, which the property name
        ''' drops.
        ''' </summary>
        Public Property DialogInstallShowNodeSetting As Boolean
        ''' <summary>
        ''' Both UserPackage_ settings start True, so a DIALOG section without them keeps the browse
        ''' button and the path shown.
        ''' </summary>
        Public Property DialogUserpackageShowBrowseButton As Boolean = True
        Public Property DialogUserpackageShowPath As Boolean = True

        'INSTALLLANGUAGE (language letters A..Q)
        Public Property IlDefault As String = String.Empty
        ''' <summary>
        ''' Default, Must and Order are kept as raw strings. StartRead neither splits them into
        ''' letters nor checks them against the language letters.
        ''' </summary>
        Public Property IlMust As String = String.Empty
        Public Property IlNoToggleChsTw As Boolean
        Public Property IlOrder As String = String.Empty

        'INFORMATIONFILES, LICENSEFILES, READMEFILES, OPENSOURCELICENSE (A German, B English,
        'C French, D Spanish, E Italian, J Japanese, K Chinese, P Taiwanese, Q Korean)
        Public Property InformationA As String = String.Empty
        ''' <summary>
        ''' Each property of these four groups is read from a key named by the English name of its
        ''' language, for example English for a B property. INFORMATIONFILES, LICENSEFILES,
        ''' READMEFILES and OPENSOURCELICENSE all use the same nine key names.
        ''' </summary>
        Public Property InformationB As String = String.Empty
        Public Property InformationC As String = String.Empty
        Public Property InformationD As String = String.Empty
        Public Property InformationE As String = String.Empty
        Public Property InformationJ As String = String.Empty
        Public Property InformationK As String = String.Empty
        Public Property InformationP As String = String.Empty
        Public Property InformationQ As String = String.Empty
        ''' <summary>
        ''' These are read from LICENSEFILES. A language missing there keeps an empty string, with
        ''' no fallback to another language.
        ''' </summary>
        Public Property LicenseA As String = String.Empty
        Public Property LicenseB As String = String.Empty
        Public Property LicenseC As String = String.Empty
        Public Property LicenseD As String = String.Empty
        Public Property LicenseE As String = String.Empty
        Public Property LicenseJ As String = String.Empty
        Public Property LicenseK As String = String.Empty
        Public Property LicenseP As String = String.Empty
        Public Property LicenseQ As String = String.Empty
        ''' <summary>
        ''' These are read from READMEFILES with the same nine keys.
        ''' </summary>
        Public Property ReadmeA As String = String.Empty
        Public Property ReadmeB As String = String.Empty
        Public Property ReadmeC As String = String.Empty
        Public Property ReadmeD As String = String.Empty
        Public Property ReadmeE As String = String.Empty
        Public Property ReadmeJ As String = String.Empty
        Public Property ReadmeK As String = String.Empty
        Public Property ReadmeP As String = String.Empty
        Public Property ReadmeQ As String = String.Empty
        ''' <summary>
        ''' These are read from the section OPENSOURCELICENSE, whose name has no FILES suffix.
        ''' </summary>
        Public Property OpenSourceLicenseA As String = String.Empty
        Public Property OpenSourceLicenseB As String = String.Empty
        Public Property OpenSourceLicenseC As String = String.Empty
        Public Property OpenSourceLicenseD As String = String.Empty
        Public Property OpenSourceLicenseE As String = String.Empty
        Public Property OpenSourceLicenseJ As String = String.Empty
        Public Property OpenSourceLicenseK As String = String.Empty
        Public Property OpenSourceLicenseP As String = String.Empty
        Public Property OpenSourceLicenseQ As String = String.Empty

        'OPFILE, PLACEHOLDER, REGISTRY, SECON
        Public Property OPFile_UseUnicode As Boolean
        ''' <summary>
        ''' Only the PLACEHOLDER key MediaName lands here. StartRead leaves that name out of
        ''' ListPlaceholderUserDef, comparing it without regard to case.
        ''' </summary>
        Public Property PlaceholderMediaName As String = String.Empty
        ''' <summary>
        ''' This and RemoveAllQuotationMarkInEnviromentPath come from the REGISTRY section, not from
        ''' SETTINGS.
        ''' </summary>
        Public Property PersistInstallPackages As Boolean
        Public Property RemoveAllQuotationMarkInEnviromentPath As Boolean
        ''' <summary>
        ''' This is read from the SECON section and starts True.
        ''' </summary>
        Public Property ShowSecurityChangeListDialog As Boolean = True

        'Lists: one entry per line of the section
        Public Property ListComponentPoolOrder As New ArrayString
        ''' <summary>
        ''' Each list is filled by GetSectEntriesEx2 from the section whose name is the list name in
        ''' upper case, for example COMPONENTPOOLORDER for ListComponentPoolOrder.
        ''' </summary>
        Public Property ListGlobalProductArrangement As New ArrayString
        Public Property ListGlobalProductOrder As New ArrayString
        Public Property ListNotStartOnEnd As New ArrayString
        Public Property ListPackageArrangement As New ArrayString
        ''' <summary>
        ''' REBOOTRUN lines without a backslash: value names of the Run key.
        ''' </summary>
        Public Property ListRebootRunEntries As New ArrayString
        ''' <summary>
        ''' REBOOTRUN lines with a backslash: registry key path and value name.
        ''' </summary>
        Public Property ListRebootRunOtherEntries As New ArrayString
        ''' <summary>
        ''' This is filled from SQLINSTANCENAME, one entry for each entry that GetSectEntriesEx2
        ''' returns.
        ''' </summary>
        Public Property ListSQLInstanceName As New ArrayString
        ''' <summary>
        ''' This is filled from the TERMS section, one entry per line.
        ''' </summary>
        Public Property ListTerms As New ArrayString
        ''' <summary>
        ''' This is filled from UNATTENDEDINST_STARTAPPONEND_ALLOWED, the only list section whose
        ''' name contains underscores.
        ''' </summary>
        Public Property ListUnattendedInstStartAppOnEndAllowed As New ArrayString
        ''' <summary>
        ''' This is filled from UNINSTALLORDER, in the order GetSectEntriesEx2 returns the entries.
        ''' </summary>
        Public Property ListUnInstallOrder As New ArrayString

#End Region

#Region " Methods Public "

        ''' <summary>
        ''' Reads the old-format Setups.ini of the bundle path given on the command line.
        ''' Missing keys keep their defaults.
        ''' </summary>
        Public Sub StartRead()
            ' One IniFile serves every section. SectionName is switched before each group, and
            ' each Get call reads from the section that was set last, so moving a line across a
            ' SectionName assignment changes which section it reads.
            Dim iniFile As New IniFile
            ' This collects the raw REBOOTRUN lines so they can be divided between the two
            ' REBOOTRUN lists afterwards.
            Dim rebootRun As New ArrayString
            ' This collects every PLACEHOLDER line, MediaName included, for the split into name
            ' and value further down.
            Dim placeholders As New ArrayString
            ' This holds the index of the first "=" in the current placeholder line, or -1 when
            ' the line has none.
            Dim pos As Integer

            ' An exception anywhere below stops the read at that point. Properties read before it
            ' keep their file values, later ones keep their defaults, and StartRead still returns
            ' normally.
            Try
                ' Path.Combine adds a separator when BundlePath lacks one, so C:\Bundle and
                ' C:\Bundle\ both give C:\Bundle\Setups.ini. A Nothing BundlePath makes
                ' Path.Combine throw, which leaves FileFullPath empty and every property at its
                ' default.
                FileFullPath = IO.Path.Combine(PublicInstances.PCommandline.BundlePath, "Setups.ini")
                ' The path is logged before any read, so the log names it even when reading fails.
                CommonFunction.PrintLog("Read old format Setups.ini Path=" & FileFullPath, True)
                ' The path must be set before the first Get call, because every read uses it.
                iniFile.FullPath = FileFullPath

                ' SETTINGS keys here match the property names except KMVersion, UNCCallAllowed and
                ' WelcomeTimout, and except the LicenseManagerHandling key, which is taken from
                ' the table.
                iniFile.SectionName = "SETTINGS"
                AllowSystemAccount = iniFile.GetBoolean("AllowSystemAccount", AllowSystemAccount)
                AppTitleShort = iniFile.GetString("AppTitleShort", AppTitleShort)
                AskForSerialNumber = iniFile.GetBoolean("AskForSerialNumber", AskForSerialNumber)
                ' Integer settings such as this colour are taken as GetInt returns them, and
                ' StartRead checks no range.
                BackgroundCaptionColor = iniFile.GetInt("BackgroundCaptionColor", BackgroundCaptionColor)
                BackgroundImage = iniFile.GetString("BackgroundImage", BackgroundImage)
                BackgroundTopStripe = iniFile.GetBoolean("BackgroundTopStripe", BackgroundTopStripe)
                BackgroundTopStripe2 = iniFile.GetString("BackgroundTopStripe2", BackgroundTopStripe2)
                BaseInstAllowedIfHfExist = iniFile.GetBoolean("BaseInstAllowedIfHfExist", BaseInstAllowedIfHfExist)
                CdTitle = iniFile.GetString("CdTitle", CdTitle)
                CdTitleNotShow = iniFile.GetBoolean("CdTitleNotShow", CdTitleNotShow)
                CheckDcom = iniFile.GetBoolean("CheckDcom", CheckDcom)
                CheckFirstInstallProducts = iniFile.GetBoolean("CheckFirstInstallProducts", CheckFirstInstallProducts)
                CheckForAdmin = iniFile.GetBoolean("CheckForAdmin", CheckForAdmin)
                CheckMsi = iniFile.GetBoolean("CheckMsi", CheckMsi)
                CheckPackage64Bit = iniFile.GetBoolean("CheckPackage64Bit", CheckPackage64Bit)
                CheckPackageKey = iniFile.GetString("CheckPackageKey", CheckPackageKey)
                CheckPackageName = iniFile.GetString("CheckPackageName", CheckPackageName)
                CheckPackageValue = iniFile.GetString("CheckPackageValue", CheckPackageValue)
                CheckSourcePathSpace = iniFile.GetBoolean("CheckSourcePathSpace", CheckSourcePathSpace)
                CheckVersion8Digits = iniFile.GetBoolean("CheckVersion8Digits", CheckVersion8Digits)
                DeInstallTyp = iniFile.GetInt("DeInstallTyp", DeInstallTyp)
                DialogCaptionColor = iniFile.GetInt("DialogCaptionColor", DialogCaptionColor)
                DialogTopImage = iniFile.GetString("DialogTopImage", DialogTopImage)
                DiscName = iniFile.GetString("DiscName", DiscName)
                DontSecondLevelDependChk = iniFile.GetBoolean("DontSecondLevelDependChk", DontSecondLevelDependChk)
                FrameLicense = iniFile.GetString("FrameLicense", FrameLicense)
                IeMinimumCondition = iniFile.GetString("IeMinimumCondition", IeMinimumCondition)
                IgnoreAuthorizationFailed = iniFile.GetBoolean("IgnoreAuthorizationFailed", IgnoreAuthorizationFailed)
                InstType = iniFile.GetString("InstType", InstType)
                JumpOverParam = iniFile.GetBoolean("JumpOverParam", JumpOverParam)
                KmVersion = iniFile.GetString("KMVersion", KmVersion)
                ' Level is read without a range check, so StartRead accepts negative values as
                ' well as the 0 described in its summary.
                Level = iniFile.GetInt("Level", Level)
                LicenseManagerCaption = iniFile.GetString("LicenseManagerCaption", LicenseManagerCaption)
                ' The key text comes from ListSetupsIniParamString, and the current enum value is
                ' passed as an integer default, so a missing key keeps None.
                LicenseManagerHandling = CType(iniFile.GetInt(ListSetupsIniParamString(SetupsIniParamStrings.Settings_LicenseManagerHandling), LicenseManagerHandling), RsEnums.LicenseManagerHandling)
                MsgNewLicense = iniFile.GetBoolean("MsgNewLicense", MsgNewLicense)
                MsiReboot = iniFile.GetBoolean("MsiReboot", MsiReboot)
                OnlyFixedDrivesAllowed = iniFile.GetBoolean("OnlyFixedDrivesAllowed", OnlyFixedDrivesAllowed)
                OnlyPacketProductCodeListIsVisible = iniFile.GetBoolean("OnlyPacketProductCodeListIsVisible", OnlyPacketProductCodeListIsVisible)
                OnlyUpdateBundle = iniFile.GetBoolean("OnlyUpdateBundle", OnlyUpdateBundle)
                PackageProductGrayCheckBox = iniFile.GetBoolean("PackageProductGrayCheckBox", PackageProductGrayCheckBox)
                PacketProductCodeIsOrder = iniFile.GetBoolean("PacketProductCodeIsOrder", PacketProductCodeIsOrder)
                PackVersion = iniFile.GetString("PackVersion", PackVersion)
                PackVersionKey = iniFile.GetString("PackVersionKey", PackVersionKey)
                PreCheckForIe = iniFile.GetBoolean("PreCheckForIe", PreCheckForIe)
                RebootAfterInstallation = iniFile.GetBoolean("RebootAfterInstallation", RebootAfterInstallation)
                SaveInstallLanguageSettings = iniFile.GetString("SaveInstallLanguageSettings", SaveInstallLanguageSettings)
                SetupLangLockedProgramLang = iniFile.GetBoolean("SetupLangLockedProgramLang", SetupLangLockedProgramLang)
                SetupLanguageIsProgramLanguage = iniFile.GetBoolean("SetupLanguageIsProgramLanguage", SetupLanguageIsProgramLanguage)
                SetupMode = iniFile.GetString("SetupMode", SetupMode)
                SetupModeRecord = iniFile.GetString("SetupModeRecord", SetupModeRecord)
                ShowDeinstInInstallTypeDialog = iniFile.GetBoolean("ShowDeinstInInstallTypeDialog", ShowDeinstInInstallTypeDialog)
                ShowDiskSpaceBtn = iniFile.GetBoolean("ShowDiskSpaceBtn", ShowDiskSpaceBtn)
                ShowDiskSpaceInComponentDialog = iniFile.GetBoolean("ShowDiskSpaceInComponentDialog", ShowDiskSpaceInComponentDialog)
                ShowDriveSelectionInComponentDialog = iniFile.GetBoolean("ShowDriveSelectionInComponentDialog", ShowDriveSelectionInComponentDialog)
                ShowInstallTypDialog = iniFile.GetBoolean("ShowInstallTypDialog", ShowInstallTypDialog)
                ShowLanguageDialogInUpdate = iniFile.GetBoolean("ShowLanguageDialogInUpdate", ShowLanguageDialogInUpdate)
                ShowMsiAuthorizationForm = iniFile.GetBoolean("ShowMsiAuthorizationForm", ShowMsiAuthorizationForm)
                ShowNoPackageFormWhenPackageExist = iniFile.GetBoolean("ShowNoPackageFormWhenPackageExist", ShowNoPackageFormWhenPackageExist)
                ShowNotesInLanguageDialog = iniFile.GetBoolean("ShowNotesInLanguageDialog", ShowNotesInLanguageDialog)
                ShowPackageUserTypDialog = iniFile.GetBoolean("ShowPackageUserTypDialog", ShowPackageUserTypDialog)
                ShowProductSelection = iniFile.GetBoolean("ShowProductSelection", ShowProductSelection)
                ShowReadMePathInReadMeDialog = iniFile.GetBoolean("ShowReadMePathInReadMeDialog", ShowReadMePathInReadMeDialog)
                ShowRecordForm = iniFile.GetBoolean("ShowRecordForm", ShowRecordForm)
                ShowSecondWelcomeForm = iniFile.GetBoolean("ShowSecondWelcomeForm", ShowSecondWelcomeForm)
                ShowTermMessageDialog = iniFile.GetBoolean("ShowTermMessageDialog", ShowTermMessageDialog)
                ShowUnattendedInstallationCheckBox = iniFile.GetBoolean("ShowUnattendedInstallationCheckBox", ShowUnattendedInstallationCheckBox)
                ShowUpdateInInstallTypeDialog = iniFile.GetBoolean("ShowUpdateInInstallTypeDialog", ShowUpdateInInstallTypeDialog)
                ShowUserRegistrationForm = iniFile.GetBoolean("ShowUserRegistrationForm", ShowUserRegistrationForm)
                SoftSwitchIe = iniFile.GetBoolean("SoftSwitchIe", SoftSwitchIe)
                UncCallAllowed = iniFile.GetBoolean("UNCCallAllowed", UncCallAllowed)
                UninstallKey = iniFile.GetString("UninstallKey", UninstallKey)
                UpGrayCheckBox = iniFile.GetBoolean("UpGrayCheckBox", UpGrayCheckBox)
                UserPackUpAllowed = iniFile.GetBoolean("UserPackUpAllowed", UserPackUpAllowed)
                ValidIeVersion = iniFile.GetString("ValidIeVersion", ValidIeVersion)
                WaitForApplicationTitle = iniFile.GetString("WaitForApplicationTitle", WaitForApplicationTitle)
                WelcomeBmp = iniFile.GetString("WelcomeBmp", WelcomeBmp)
                WelcomeBmp2 = iniFile.GetString("WelcomeBmp2", WelcomeBmp2)
                ' The old key is spelt without the second "e".
                WelcomeTimeOut = iniFile.GetInt("WelcomeTimout", WelcomeTimeOut)

                ' The four DIALOG keys carry a dialog-name prefix and an underscore, unlike the
                ' property names.
                iniFile.SectionName = "DIALOG"
                DialogDoneShowReadMeInfo = iniFile.GetBoolean("Done_ShowReadMeInfo", DialogDoneShowReadMeInfo)
                DialogInstallShowNodeSetting = iniFile.GetBoolean("Install_ShowNodeSetting", DialogInstallShowNodeSetting)
                DialogUserpackageShowBrowseButton = iniFile.GetBoolean("UserPackage_ShowBrowseButton", DialogUserpackageShowBrowseButton)
                DialogUserpackageShowPath = iniFile.GetBoolean("UserPackage_ShowPath", DialogUserpackageShowPath)

                ' INSTALLLANGUAGE values are copied as strings, apart from NoToggleChsTw, which is
                ' the only Boolean in the section.
                iniFile.SectionName = "INSTALLLANGUAGE"
                IlDefault = iniFile.GetString("Default", IlDefault)
                IlMust = iniFile.GetString("Must", IlMust)
                IlNoToggleChsTw = iniFile.GetBoolean("NoToggleChsTw", IlNoToggleChsTw)
                IlOrder = iniFile.GetString("Order", IlOrder)

                ' From here on, the four file sections are read with the same nine language names
                ' as keys, in the same order, each into the properties with the matching letter.
                iniFile.SectionName = "INFORMATIONFILES"
                InformationA = iniFile.GetString("German", InformationA)
                InformationB = iniFile.GetString("English", InformationB)
                InformationC = iniFile.GetString("French", InformationC)
                InformationD = iniFile.GetString("Spanish", InformationD)
                InformationE = iniFile.GetString("Italian", InformationE)
                InformationJ = iniFile.GetString("Japanese", InformationJ)
                InformationK = iniFile.GetString("Chinese", InformationK)
                InformationP = iniFile.GetString("Taiwanese", InformationP)
                InformationQ = iniFile.GetString("Korean", InformationQ)

                iniFile.SectionName = "LICENSEFILES"
                LicenseA = iniFile.GetString("German", LicenseA)
                LicenseB = iniFile.GetString("English", LicenseB)
                LicenseC = iniFile.GetString("French", LicenseC)
                LicenseD = iniFile.GetString("Spanish", LicenseD)
                LicenseE = iniFile.GetString("Italian", LicenseE)
                LicenseJ = iniFile.GetString("Japanese", LicenseJ)
                LicenseK = iniFile.GetString("Chinese", LicenseK)
                LicenseP = iniFile.GetString("Taiwanese", LicenseP)
                LicenseQ = iniFile.GetString("Korean", LicenseQ)

                iniFile.SectionName = "READMEFILES"
                ReadmeA = iniFile.GetString("German", ReadmeA)
                ReadmeB = iniFile.GetString("English", ReadmeB)
                ReadmeC = iniFile.GetString("French", ReadmeC)
                ReadmeD = iniFile.GetString("Spanish", ReadmeD)
                ReadmeE = iniFile.GetString("Italian", ReadmeE)
                ReadmeJ = iniFile.GetString("Japanese", ReadmeJ)
                ReadmeK = iniFile.GetString("Chinese", ReadmeK)
                ReadmeP = iniFile.GetString("Taiwanese", ReadmeP)
                ReadmeQ = iniFile.GetString("Korean", ReadmeQ)

                iniFile.SectionName = "OPENSOURCELICENSE"
                OpenSourceLicenseA = iniFile.GetString("German", OpenSourceLicenseA)
                OpenSourceLicenseB = iniFile.GetString("English", OpenSourceLicenseB)
                OpenSourceLicenseC = iniFile.GetString("French", OpenSourceLicenseC)
                OpenSourceLicenseD = iniFile.GetString("Spanish", OpenSourceLicenseD)
                OpenSourceLicenseE = iniFile.GetString("Italian", OpenSourceLicenseE)
                OpenSourceLicenseJ = iniFile.GetString("Japanese", OpenSourceLicenseJ)
                OpenSourceLicenseK = iniFile.GetString("Chinese", OpenSourceLicenseK)
                OpenSourceLicenseP = iniFile.GetString("Taiwanese", OpenSourceLicenseP)
                OpenSourceLicenseQ = iniFile.GetString("Korean", OpenSourceLicenseQ)

                ' OPFILE supplies only UseUnicode to this reader.
                iniFile.SectionName = "OPFILE"
                OPFile_UseUnicode = iniFile.GetBoolean("UseUnicode", OPFile_UseUnicode)

                iniFile.SectionName = "REGISTRY"
                PersistInstallPackages = iniFile.GetBoolean("PersistInstallPackages", PersistInstallPackages)
                RemoveAllQuotationMarkInEnviromentPath = iniFile.GetBoolean("RemoveAllQuotationMarkInEnviromentPath", RemoveAllQuotationMarkInEnviromentPath)

                ' SECON supplies a single Boolean, which keeps its True default when the key is
                ' absent.
                iniFile.SectionName = "SECON"
                ShowSecurityChangeListDialog = iniFile.GetBoolean("ShowSecurityChangeListDialog", ShowSecurityChangeListDialog)

                ' MediaName is a placeholder of its own; every other line is a user-defined
                ' placeholder "Name=Value".
                iniFile.SectionName = "PLACEHOLDER"
                ' MediaName is read by key here, and the loop below skips the same line so that it
                ' never reaches ListPlaceholderUserDef.
                PlaceholderMediaName = iniFile.GetString("MediaName", PlaceholderMediaName)
                ' The loop below expects each entry that GetSectEntriesEx2 returns to have the
                ' form Name=Value.
                iniFile.GetSectEntriesEx2(Entries:=placeholders)
                For Each line As String In placeholders.GetList
                    ' Only the first "=" splits a line, so "Path=a=b" gives the name Path and the
                    ' value a=b.
                    pos = line.IndexOf("="c)
                    ' The test pos > 0 drops lines with no "=" (pos -1) and lines starting with
                    ' "=" (pos 0, an empty name). The name is trimmed before the MediaName test,
                    ' so " mediaName =x" is skipped as well.
                    If pos > 0 AndAlso Not String.Equals(line.Substring(0, pos).Trim, "MediaName", StringComparison.OrdinalIgnoreCase) Then
                        ' Names and values are trimmed. Because the dictionary ignores case, a
                        ' later "TOOL=y" replaces the value of an earlier "Tool=x", and the key
                        ' keeps its first spelling, Tool.
                        OriginalValue.ListPlaceholderUserDef(line.Substring(0, pos).Trim) = line.Substring(pos + 1).Trim
                    End If
                Next

                ' Each list section is copied straight into its property, with entries as
                ' GetSectEntriesEx2 returns them. Only PLACEHOLDER and REBOOTRUN get further
                ' processing.
                iniFile.SectionName = "TERMS"
                iniFile.GetSectEntriesEx2(Entries:=ListTerms)
                iniFile.SectionName = "COMPONENTPOOLORDER"
                iniFile.GetSectEntriesEx2(Entries:=ListComponentPoolOrder)
                iniFile.SectionName = "GLOBALPRODUCTARRANGEMENT"
                iniFile.GetSectEntriesEx2(Entries:=ListGlobalProductArrangement)
                iniFile.SectionName = "GLOBALPRODUCTORDER"
                iniFile.GetSectEntriesEx2(Entries:=ListGlobalProductOrder)
                iniFile.SectionName = "NOTSTARTONEND"
                iniFile.GetSectEntriesEx2(Entries:=ListNotStartOnEnd)
                iniFile.SectionName = "PACKAGEARRANGEMENT"
                iniFile.GetSectEntriesEx2(Entries:=ListPackageArrangement)
                iniFile.SectionName = "SQLINSTANCENAME"
                iniFile.GetSectEntriesEx2(Entries:=ListSQLInstanceName)
                iniFile.SectionName = "UNATTENDEDINST_STARTAPPONEND_ALLOWED"
                iniFile.GetSectEntriesEx2(Entries:=ListUnattendedInstStartAppOnEndAllowed)
                iniFile.SectionName = "UNINSTALLORDER"
                iniFile.GetSectEntriesEx2(Entries:=ListUnInstallOrder)

                ' One REBOOTRUN list holds both kinds: a value name of the Run key, or a key path
                ' with the value name at its end ("SOFTWARE\A\Run\Tool").
                iniFile.SectionName = "REBOOTRUN"
                ' These lines go into the local rebootRun rather than into a property, because
                ' they are divided between two lists afterwards.
                iniFile.GetSectEntriesEx2(Entries:=rebootRun)
                For Each line As String In rebootRun.GetList
                    ' The test looks for a backslash anywhere in the line, so "Tool" goes to
                    ' ListRebootRunEntries and "Key\Tool" goes to ListRebootRunOtherEntries.
                    ' Neither list is emptied before these Add calls.
                    If line.IndexOf("\"c) = -1 Then
                        ListRebootRunEntries.Add(line)
                    Else
                        ListRebootRunOtherEntries.Add(line)
                    End If
                Next
            Catch ex As Exception
                ' The exception is only logged, with an empty message. StartRead returns normally,
                ' so the caller cannot tell a failed read from a file that simply lacked the keys.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

    End Class

End Namespace
