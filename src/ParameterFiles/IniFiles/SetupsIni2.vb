' Turns the parsed Setups.ini data into typed settings held in Params, then answers language
' questions for the setup UI from them. Initialize stores the parsed object in OriginalData and
' runs one Ini* method per section. Each of these copies, parses or maps its values into a nested
' Section* object or list, and logs its own failure so the next section still loads. IniBundlePath
' runs first because bundle-relative paths read Params.Bundle.BundlePath, both in later sections
' and in the language file lookups. After Initialize, SetLanguageDepent picks the language section
' and resolves the per-language files, and CallCheckTerms fills the term queue that TermMessages
' renders in the selected language.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.Data.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.UI.Language

Namespace ParameterFiles.IniFiles

    Partial Public Class SetupsIni2
        Inherits SsfBaseFunctions
#Region " Nested Classes"

        ''' <summary>
        ''' Target of Initialize: one property per ini section, each created up front so the Ini*
        ''' methods can assign into it without creating it, plus list-valued sections that start
        ''' empty. Item carries the OS rules for IOsTerm. Values here can differ from OriginalData.
        ''' Setup-language flags are cleared by the system code page, install-language sets can be
        ''' pruned, paths are joined to directories, and some entries have placeholders resolved.
        ''' </summary>
        Public Class SetupsIniParams
            Implements IOsTerm

#Region " Nested Classes"

#Region " Registry Values"

            ''' <summary>
            ''' Parts of a registry reference written in the ini as texts joined by "]-[".
            ''' IniChecksSection fills all four fields from a three-part ChkPackage.
            ''' IniBundleSection fills only Key and Value from a two-part PersistVersion, so there
            ''' ValueName stays empty and Is64Bit stays False.
            ''' </summary>
            Public Class RegistryValues
                Public Property Key As String = String.Empty
                Public Property ValueName As String = String.Empty
                Public Property Value As String = String.Empty
                Public Property Is64Bit As Boolean
            End Class

#End Region

#Region " Section Background"

            Public Class SectionBackground
                Public Property CaptionColor As BackgroundCaptionColor
                Public Property Image As String = String.Empty
                Public Property ImageTopStripe As String = String.Empty
                Public Property ShowTopStripe As Boolean

            End Class

            Public Enum BackgroundCaptionColor
                White
                Black
                DarkGray
            End Enum

#End Region

#Region " Section Bundle"

            Public Class SectionBundle
                Public Property AllowUncPath As Boolean
                Public Property AllowSystemAccount As Boolean
                ''' <summary>
                ''' Not copied with the rest of the section: IniBundlePath sets it before any other
                ''' section is read. The language file lookups, the Secon resource path and the
                ''' SaveExe entries all build on it. It stays empty when no Setups.ini was found at
                ''' either place IniBundlePath looks.
                ''' </summary>
                Public Property BundlePath As String = String.Empty
                Public Property FrameLicense As String = String.Empty
                Public Property KmVersion As String = String.Empty
                Public Property OnlyUpdate As Boolean
                Public Property PersistVersion As String = String.Empty
                Public Property PersistVersionItems As New RegistryValues
                Public Property SetupsIniVersion As String = String.Empty
                Public Property ShowNoTitle As Boolean
                Public Property SsfSearchLevel As Integer
                Public Property Title As String = String.Empty
                Public Property SortSsfFiles As SortSsfFiles
            End Class

            Public Enum SortSsfFiles
                [Default]
                Ascending
                Descending
            End Enum

#End Region

#Region " Section Checks"

            Public Class SectionChecks
                Public Property Chk2LevelProductDepend As Boolean
                Public Property ChkAdmin As Boolean
                Public Property ChkBundlePathSpace As Boolean
                Public Property ChkDcom As Boolean
                Public Property ChkMsi As Boolean
                ''' <summary>
                ''' Raw text kept beside its parsed form in ChkPackageItems; the items keep their
                ''' defaults unless this text splits into exactly three parts.
                ''' </summary>
                Public Property ChkPackage As String = String.Empty
                Public Property ChkPackageItems As New RegistryValues
                Public Property ChkVersion8Digits As Boolean
            End Class

#End Region

#Region " Section Dialog DoneType"
            Public Class SectionDialogDone
                Public Property ShowLicenseButton As Boolean
                Public Property ShowReadMeInfo As Boolean
                Public Property ShowRebootOptionButtons As Boolean
            End Class
#End Region

#Region " Section Dialog Identification"

            Public Class SectionDialogIdentification
                Public Property ShowDialog As Boolean
                Public Property ShowSerialNumber As Boolean
            End Class

#End Region

            Public Class SectionDialogInformation
                Public Property InformationFile As New LanguagesString
            End Class

            Public Class SectionDialogLicense
                Public Property LicenseFile As New LanguagesString
            End Class

            Public Class SectionDialogInstallation
                ''' <summary>
                ''' Starts True, but IniDialogInstallationSection overwrites it with the ini value.
                ''' The initializer therefore only survives when that method throws before its first
                ''' assignment, for example when the DialogInstallation data is Nothing.
                ''' </summary>
                Public Property IsInstallOrderAfterVersionCheck As Boolean = True
                Public Property ShowNodeSetting As Boolean
                Public Property WaitAppTitle As String = String.Empty
            End Class

#Region "Section Dialog InstallLanguage"
            Public Class SectionDialogInstallLanguage

                Public Property DefaultLanguage As String = String.Empty
                ''' <summary>
                ''' Each *Set is built by CommonParamFunction.GetLanguageBoolean from the text
                ''' beside it. Its ListLanguages dictionary is what
                ''' SelectOnlySupportLangForInstallLanguage prunes, while the text keeps the value
                ''' read from the ini.
                ''' </summary>
                Public Property DefaultLanguageSet As New CommonParamFunction.LanguagesBoolean
                Public Property MustLanguage As String = String.Empty
                Public Property MustLanguageSet As New CommonParamFunction.LanguagesBoolean
                Public Property OrderLanguage As String = String.Empty
                Public Property OrderLanguageSet As New CommonParamFunction.LanguagesBoolean

                Public Property PersistRegKey As String = String.Empty
                Public Property ShowInfoText As Boolean
                Public Property ShowInUpdateMode As Boolean
                Public Property ShowOnlySupportedLanguages As Boolean
                Public Property SelectOnlySupportedLanguages As Boolean = False
                Public Property ToggleChsTwLanguage As Boolean

            End Class
#End Region

#Region " Section Dialog InstallType"

            Public Class SectionDialogInstallType
                Public Property ShowDialog As Boolean
                Public Property ShowUninstallOption As Boolean
                Public Property ShowUpdateOption As Boolean
            End Class

#End Region

#Region "Section Dialog Settings"

            Public Class SectionDialogSettings
                Public Property DialogSplashTimeOut As Integer
                Public Property ImageBackground As String = String.Empty
                Public Property ImageSplash As String = String.Empty
                Public Property ImageTop As String = String.Empty
                Public Property TitleFontColorIsBlack As Boolean
            End Class

#End Region

#Region " Section Dialog Package"

            Public Class SectionDialogPackage
                Public Property ShowDialog As Boolean
                Public Property AllowUserPackageUpdate As Boolean
            End Class

            Public Class SectionDialogPackageUser
                Public Property ShowDialog As Boolean
                Public Property ShowDefaultInstPath As Boolean
                Public Property ShowDefaultInstPathButton As Boolean
            End Class

#End Region

#Region "Section Dialog Product"

            Public Class SectionDialogProduct
                Public Property ShowDiscSpace As Boolean
                Public Property ShowDiscSpaceButton As Boolean
                Public Property ShowDriveSelectionButton As Boolean
                Public Property UpdateGrayChkBox As Boolean
            End Class

            Public Class SectionDialogProductSelected
                Public Property ShowDialog As Boolean

                Public Property ShowUnattendedInstChkBox As Boolean
            End Class
#End Region

            Public Class SectionDialogReadMe
                Public Property ReadMeFile As New LanguagesString
                Public Property ShowReadMePath As Boolean

            End Class

#Region " Section Dialog Record"

            Public Class SectionDialogRecord
                Public Property ShowDialog As Boolean
            End Class

#End Region

            Public Class SectionDialogSecurity
                Public Property ShowDialog As Boolean
            End Class

#Region " Section Dialog SetupLanguage"

            ''' <summary>
            ''' Per-language availability flags. They are copied from the ini, but
            ''' SetSetupLanguageCount may clear some for the system code page straight away.
            ''' SetupLanguageStatus, SetupLanguageInIso639 and SetDefaultLanguage all see the
            ''' cleared values.
            ''' </summary>
            Public Class SectionDialogSetupLanguage
                Public Property IsInstallLanguage As Boolean
                Public Property LockInstallLanguage As Boolean
                Public Property ShowAllLanguages As Boolean
                Public Property German As Boolean
                Public Property English As Boolean
                Public Property French As Boolean
                Public Property Spanish As Boolean
                Public Property Italian As Boolean
                Public Property Japanese As Boolean
                Public Property Chinese As Boolean
                Public Property Taiwanese As Boolean
                Public Property Korean As Boolean
            End Class

#End Region

            Public Class SectionDialogTerm
                Public Property ShowDialog As Boolean
            End Class

            Public Class SectionDialogWelcome
                Public Property ShowDialog As Boolean
            End Class

#Region "Section IE"

            Public Class SectionIE
                Public Property Check As Boolean
                Public Property MinVersionText As String = String.Empty
                Public Property MinVersion As String = String.Empty
                Public Property Warning As Boolean
            End Class

#End Region

#Region " Section LanguageDependent"

            ''' <summary>
            ''' Contents of one language section, built by GetSectionLanguageDependent. ListTermMsg
            ''' maps the number found in each TermMsg key to its text. SetTermMessage and
            ''' CallCheckTerms look messages up there by term id.
            ''' </summary>
            Public Class SectionLanguageDependent
                Public Property Language As LanguageDependentSections
                Public Property AppTitle As String = String.Empty
                Public Property ChkPackageText As String = String.Empty
                Public Property MsgSupportOs As String = String.Empty
                Public Property ListTermMsg As New Dictionary(Of Integer, String)
                Public Property VersionLabel As String = String.Empty
            End Class

#End Region

#Region "Section License"

            Public Class SectionLicense
                Public Property ALMCaption As String = String.Empty
                Public Property Handling As LicenseManagerHandling
                Public Property ShowMsgNewLicense As Boolean
            End Class

#End Region

            Public Class SectionMedia
                Public Property Name As String = String.Empty
            End Class

#Region " Section LanguagesString"

            ''' <summary>
            ''' One file name per language, either relative to the bundle path or absolute. The
            ''' Set*File methods pick the entry that matches ActualSetupLanguage.
            ''' </summary>
            Public Class LanguagesString
                Public Property German As String = String.Empty
                Public Property English As String = String.Empty
                Public Property French As String = String.Empty
                Public Property Spanish As String = String.Empty
                Public Property Italian As String = String.Empty
                Public Property Japanese As String = String.Empty
                Public Property Chinese As String = String.Empty
                Public Property Taiwanese As String = String.Empty
                Public Property Korean As String = String.Empty
            End Class

#End Region

#Region " Section OPFile"

            Public Class SectionOPFile
                Public Property InstallLanguages As String = String.Empty
                Public Property InstType As String = String.Empty
                Public Property JumpOverParam As Boolean
                Public Property SetupMode As String = String.Empty
                Public Property SetupModeRecord As String = String.Empty
                Public Property UseUnicode As Boolean
            End Class

#End Region

#Region " Section Package"

            Public Class SectionPackage
                Public Property OnlyProductCodeListIsVisible As Boolean
                Public Property ProductCodeListIsInstallOrder As Boolean
                Public Property SelectedProductsGrayChkBox As Boolean
            End Class
#End Region

#Region " Section Placeholder"

            Public Class SectionPlaceholder
                Public Property AppTitleShort As String = String.Empty
                Public Property MediaName As String = String.Empty
                ''' <summary>
                ''' Keyed by placeholder name. IniPlaceholder replaces this dictionary with the one
                ''' built by GetUserdefinedPlaceholder when the Placeholder data is present.
                ''' </summary>
                Public Property ListPlaceholderUserDef As New Dictionary(Of String, PlaceholderUserDef)(StringComparer.OrdinalIgnoreCase)
            End Class

#End Region

#Region "Section Product"

            Public Class SectionProduct
                Public Property AllowBaseInstIfHfExist As Boolean
                Public Property AllowOnlyFixedDrives As Boolean
                Public Property DefaultInstallPath As String = String.Empty
                Public Property IgnoreFailLicensing As Boolean
                Public Property SelectFirstInstall As Boolean
            End Class
#End Region

#Region " Section Reboot RegistryRun SaveRestore"

            ''' <summary>
            ''' Has no initializer, so the list stays Nothing unless IniRebootRegistryRunSaveRestore
            ''' finds the section; readers have to allow for Nothing.
            ''' </summary>
            Public Class SectionRebootRegistryRunSaveRestore
                Public Property ListRebootRegistryRunSaveRestore As List(Of String)
            End Class

#End Region

#Region " Section Reboot RegistrySave Restore"

            ''' <summary>
            ''' Same as the run variant: the list stays Nothing unless IniRebootRegistrySaveRestore
            ''' finds its section.
            ''' </summary>
            Public Class SectionRebootRegistrySaveRestore
                Public Property ListRebootRegistrySaveRestore As List(Of String)
            End Class

#End Region


#Region " Section Reboot"

            Public Class SectionReboot
                Public Property DelFileBeforeReboot As String = String.Empty
                Public Property MsiReboot As Boolean
            End Class

#End Region

#Region " Section Registry"

            Public Class SectionRegistry
                Public Property DelQuotesInEnvPath As Boolean
                Public Property PersistInstallPackages As Boolean
                Public Property PersistInstallPackagesRegKey As String
            End Class

#End Region

#Region " Section Secon"

            Public Class SectionSecon
                ''' <summary>
                ''' Exe, Exe64Bit and ResourcePath are stored already joined by IniSecon: the two
                ''' executables to the program directory, the resource path to the bundle path or to
                ''' the program directory.
                ''' </summary>
                Public Property Exe As String = String.Empty
                Public Property Exe64Bit As String = String.Empty
                Public Property FillOnlyRepository As Boolean
                Public Property Handling As SeconHandling
                Public Property LogFileFullPath As String = String.Empty
                Public Property ResourcePath As String = String.Empty
            End Class

#End Region

#Region " Section Uninstall"

            Public Class SectionUninstall
                Public Property PersistUninstallInfo As Boolean
                Public Property PersistRegKey As String = String.Empty
            End Class

#End Region

#End Region

#Region " Properties"

            Public Property SetupLanguageCount As Integer

            ''' <summary>
            ''' List sections start empty. The matching Ini* method swaps in the parsed list when
            ''' its section exists, except ListSimcoExclude and ListUnInstallOrder, which are
            ''' appended to in upper case.
            ''' </summary>
            Public Property ListUnattendedInstStartAppOnEndAllowed As List(Of String) = New List(Of String)

            Public Property ListComponentPoolOrder As List(Of String) = New List(Of String)

            Public Property ListInstallOrder As List(Of String) = New List(Of String)

            ''' <summary>
            ''' Holds only languages whose data object exists. A value can be Nothing when
            ''' GetSectionLanguageDependent failed for that language.
            ''' </summary>
            Public Property ListLanguageDependentSections As Dictionary(Of LanguageDependentSections, SectionLanguageDependent) = New Dictionary(Of LanguageDependentSections, SectionLanguageDependent)

            Public Property ListNotStartOnEnd As List(Of String) = New List(Of String)

            Public Property ListPackageTreeView As List(Of String) = New List(Of String)

            Public Property ListProductTreeView As List(Of String) = New List(Of String)

            Public Property ListSqlInstanceOrder As List(Of String) = New List(Of String)

            Public Property ListStartAppOnBegin As List(Of StartAppOnItem) = New List(Of StartAppOnItem)

            Public Property ListStartAppOnEnd As List(Of StartAppOnItem) = New List(Of StartAppOnItem)

            Public Property ListTerms As List(Of String) = New List(Of String)

            Public Property ListUnInstallOrder As List(Of String) = New List(Of String)

            Public Property ListSimcoExclude As List(Of String) = New List(Of String)

            ''' <summary>
            ''' OS rules exposed through IOsTerm, filled by IniOSSection.
            ''' </summary>
            Public Property Item As OsTermItem = New OsTermItem Implements IOsTerm.Item

            ''' <summary>
            ''' Section for the current setup language. IniLanguageDepent sets it to English when
            ''' that section exists; otherwise it stays Nothing until SetLanguageDepent finds a
            ''' section. CallCheckTerms and SetTermMessage dereference it, and their catches turn a
            ''' Nothing here into False or an empty text.
            ''' </summary>
            Public Property ActualLanguageDepent As SectionLanguageDependent


            Public Property Background As SectionBackground = New SectionBackground

            Public Property Bundle As SectionBundle = New SectionBundle

            Public Property Checks As SectionChecks = New SectionChecks

            Public Property DialogDone As SectionDialogDone = New SectionDialogDone

            Public Property DialogIdentification As SectionDialogIdentification = New SectionDialogIdentification

            Public Property DialogInformation As SectionDialogInformation = New SectionDialogInformation

            Public Property DialogLicense As SectionDialogLicense = New SectionDialogLicense

            Public Property DialogInstallation As SectionDialogInstallation = New SectionDialogInstallation

            Public Property DialogInstallLanguage As SectionDialogInstallLanguage = New SectionDialogInstallLanguage

            Public Property DialogInstallType As SectionDialogInstallType = New SectionDialogInstallType

            Public Property DialogSettings As SectionDialogSettings = New SectionDialogSettings

            Public Property DialogPackage As SectionDialogPackage = New SectionDialogPackage

            Public Property DialogPackageUser As SectionDialogPackageUser = New SectionDialogPackageUser

            Public Property DialogProduct As SectionDialogProduct = New SectionDialogProduct

            Public Property DialogProductSelected As SectionDialogProductSelected = New SectionDialogProductSelected

            Public Property DialogReadMe As SectionDialogReadMe = New SectionDialogReadMe


            Public Property DialogRecord As SectionDialogRecord = New SectionDialogRecord

            Public Property DialogSecurity As SectionDialogSecurity = New SectionDialogSecurity


            Public Property DialogSetupLanguage As SectionDialogSetupLanguage = New SectionDialogSetupLanguage

            Public Property DialogTerm As SectionDialogTerm = New SectionDialogTerm

            Public Property DialogWelcome As SectionDialogWelcome = New SectionDialogWelcome

            Public Property IE As SectionIE = New SectionIE

            Public Property License As SectionLicense = New SectionLicense

            Public Property Media As SectionMedia = New SectionMedia

            Public Property OpenSourceLicense As LanguagesString = New LanguagesString

            Public Property OPFile As SectionOPFile = New SectionOPFile

            Public Property Package As SectionPackage = New SectionPackage

            Public Property Placeholder As SectionPlaceholder = New SectionPlaceholder

            Public Property Product As SectionProduct = New SectionProduct

            Public Property RebootRegistryRunSaveRestore As SectionRebootRegistryRunSaveRestore = New SectionRebootRegistryRunSaveRestore

            Public Property RebootRegistrySaveRestore As SectionRebootRegistrySaveRestore = New SectionRebootRegistrySaveRestore

            Public Property Registry As SectionRegistry = New SectionRegistry

            Public Property Reboot As SectionReboot = New SectionReboot

            Public Property Secon As SectionSecon = New SectionSecon

            Public Property Uninstall As SectionUninstall = New SectionUninstall

#End Region

        End Class

#End Region

#Region " SetupsIniParams"

#Region " Enums"

        ''' <summary>
        ''' SetLanguageDepent's fallback passes the title-cased input to Enum.Parse, so member names
        ''' must match title-cased language names exactly. Numeric input is parsed too, which makes
        ''' the member order part of that contract.
        ''' </summary>
        Public Enum LanguageDependentSections
            German
            English
            French
            Spanish
            Italian
            Japanese
            Chinese
            Taiwanese
            Korean
        End Enum

        ''' <summary>
        ''' NoParameter stands for an empty or unrecognized Handling entry. IniSecon maps both the
        ''' names and the digits -1 to 3 onto these members.
        ''' </summary>
        Public Enum SeconHandling
            NoParameter = -1
            None = 0
            Rahmensetup = 1
            ProductSetup = 2
            ProductShowXML = 3
        End Enum

#End Region

#End Region

#Region " Method Placeholder"

#Region " Class User defined Placeholder"

        ''' <summary>
        ''' A user-defined placeholder from a Name=Term line in the Placeholder section;
        ''' GetUserdefinedPlaceholder fills Name and Term.
        ''' </summary>
        Public Class PlaceholderUserDef

            Public Property Name As String
            Public Property Value As String
            Public Property Term As String

        End Class

#End Region

#End Region

#Region "Properties"
        ''' <summary>
        ''' Passed to Terms2.CheckTerms by CallCheckTerms; no method in this class assigns it.
        ''' </summary>
        Public Property MainData As MainTemplateData
        Public Property Params As SetupsIniParams = New SetupsIniParams
        ''' <summary>
        ''' Starts as Setups.ini next to the running program. IniBundlePath switches it to the
        ''' command-line bundle path when that file is missing or the program runs in debug mode.
        ''' </summary>
        Public Property FileFullPath As String = My.Application.Info.DirectoryPath + "\Setups.ini"

        ''' <summary>
        ''' Parsed ini kept by Initialize. Every Ini* method reads from it, so it must be assigned
        ''' before they run, which Initialize does first.
        ''' </summary>
        Public Property OriginalData As SetupsIniData

        ''' <summary>
        ''' Language whose files the Set*File methods resolve. It starts as English and is changed
        ''' only by SetLanguageDepent, including its catch.
        ''' </summary>
        Public Property ActualSetupLanguage As LanguageDependentSections = LanguageDependentSections.English

        ''' <summary>
        ''' Number of setup languages left enabled after the code page check, written by
        ''' SetSetupLanguageCount while IniDialogSetupLanguageSection runs.
        ''' </summary>
        Public Property SetupLanguageCount As Integer

        ''' <summary>
        ''' Computed on every read. Before IniBundlePath has set a bundle path, Path.Combine with an
        ''' empty first part returns just "Setups.ini".
        ''' </summary>
        Public ReadOnly Property BundleSetupsIniFullPath As String
            Get
                Return IO.Path.Combine(Params.Bundle.BundlePath, "Setups.ini")
            End Get
        End Property

        ''' <summary>
        ''' The four file properties return paths resolved by the last SetLanguageDepent call. Each
        ''' is empty before that call, when the entry was blank, when nothing exists at the path, or
        ''' when resolution threw.
        ''' </summary>
        Public ReadOnly Property InformationFile As String
            Get
                Return _informationFile
            End Get
        End Property

        Public ReadOnly Property ReadMeFile As String
            Get
                Return _readMeFile
            End Get
        End Property

        Public ReadOnly Property OpenSourceLicenseFile As String
            Get
                Return _openSourceLicenseFile
            End Get
        End Property

        Public ReadOnly Property LicenseFile As String
            Get
                Return _licenseFile
            End Get
        End Property

#Region " TermMessages"

        ''' <summary>
        ''' The getter rebuilds the text from the queued term ids on every read. A value written
        ''' through the setter is therefore replaced on the next read, and the result follows the
        ''' language selected at read time, not at check time.
        ''' </summary>
        Public Property TermMessages As String
            Get
                SetTermMessage()
                Return _termMessages
            End Get
            Set(value As String)
                _termMessages = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored text without rebuilding it: the text CallCheckTerms got from Terms2,
        ''' or whatever the last TermMessages read or write left.
        ''' </summary>
        Public ReadOnly Property TermMessages2 As String
            Get
                Return _termMessages
            End Get
        End Property

        ''' <summary>
        ''' Builds the message text in queue order. For each queued id it takes that id's message
        ''' from the current language section, passes it through MakeMultipleLine and ends it with a
        ''' newline; ids whose text is empty are skipped. Example: queue [3, 7], with TermMsg3 empty
        ''' and TermMsg7 set, yields only the TermMsg7 text plus one newline.
        ''' </summary>
        Private Sub SetTermMessage()
            Try

                _termMessages = String.Empty
                Dim idx As Integer

                For i As Integer = 0 To _listTermIdQueue.Count - 1 Step 1
                    idx = _listTermIdQueue(i)
                    ' An id that the current language section lacks makes this dictionary lookup
                    ' throw. The catch logs it, and the text keeps only the messages added before
                    ' that id. With no language section selected the result is empty.
                    If Not String.IsNullOrEmpty(Params.ActualLanguageDepent.ListTermMsg(idx)) Then

                        _termMessages = _termMessages + CommonFunction.MakeMultipleLine(Params.ActualLanguageDepent.ListTermMsg(idx)) + Environment.NewLine
                    End If
                Next

            Catch ex As Exception
                CommonFunction.PrintLogError("SetupsIni", "GetActualSetupLangTermMessage", "", ex)
            End Try
        End Sub

#End Region

#End Region

#Region " Fields"

        Private _termMessages As String = String.Empty
        ''' <summary>
        ''' Term ids taken from Terms2.ListTermQueue by CallCheckTerms and rendered by
        ''' SetTermMessage. The list stays empty until CallCheckTerms runs the check.
        ''' </summary>
        Private _listTermIdQueue As ArrayLong = New ArrayLong

        Private _readIni As IniFile2 = New IniFile2
        Private _informationFile As String = String.Empty
        Private _readMeFile As String = String.Empty
        Private _openSourceLicenseFile As String = String.Empty
        Private _licenseFile As String = String.Empty
        Private _commonParamFunction As CommonParamFunction = New CommonParamFunction

#End Region

#Region " Methods"

        ''' <summary>
        ''' Runs the term checks listed in the ini through Terms2, passing the current language's
        ''' messages. It stores the resulting message text and id queue so that TermMessages can
        ''' later render them again in another language. Returns False when an exception is logged,
        ''' which includes the case where no language section is selected yet.
        ''' </summary>
        Public Function CallCheckTerms() As Boolean
            Try
                ' When the command line reports UnderSmcControl, NoBackground and FirstInstall
                ' together, the check is skipped and reported as passed. The stored message text
                ' and queue keep whatever they held before.
                If PublicInstances.PCommandline.UnderSmcControl AndAlso PublicInstances.PCommandline.NoBackground AndAlso PublicInstances.PCommandline.FirstInstall Then
                    Return True
                Else
                    Dim objCheck As Terms2 = New Terms2

                    ' Uses ListTerms as IniTerms left it, so Initialize must have run for any term
                    ' to be checked.
                    Dim result As Boolean = objCheck.CheckTerms(Params.ListTerms, Params.ActualLanguageDepent.ListTermMsg, MainData)
                    _termMessages = objCheck.TermMessage
                    _listTermIdQueue = objCheck.ListTermQueue
                    Return result
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Selects the language section and the language-specific files from a language name. A
        ''' null or empty name changes nothing. A section missing from the file falls back to
        ''' English; without an English section the selection stays as it was.
        ''' </summary>
        Public Sub SetLanguageDepent(language As String)


            Try

                ' A null or empty name skips both the selection and the four file lookups, so the
                ' previous paths stay.
                If Not String.IsNullOrEmpty(language) Then

                    ' A fixed en-US TextInfo makes the title-casing the same on every machine.
                    ' Lower-casing first makes the input's own case irrelevant: "ENGLISHUSA" and
                    ' "englishUsa" both become "Englishusa".
                    Dim culture As CultureInfo = New CultureInfo("en-US", False)
                    Dim info As TextInfo = culture.TextInfo
                    ' Title case locale value, as in sections like [EnglishUS],[EnglishUK] and [SpanishModernSort], more abbreviations will follow.
                    Dim temp As String = info.ToTitleCase(language.ToLower)

                    Dim item As LanguageDependentSections
                    ' The special cases map locale-style section names onto enum members. Any
                    ' other text must title-case to an exact member name.
                    Select Case temp
                        Case "Englishusa", "Englishuk"
                            item = LanguageDependentSections.English
                        Case "China"
                            item = LanguageDependentSections.Chinese
                        Case "Chinatraditional"
                            item = LanguageDependentSections.Taiwanese
                        Case "Spanishmodernsort"
                            item = LanguageDependentSections.Spanish
                        Case Else
                            ' Enum.Parse is case-sensitive here and throws for an unknown name
                            ' such as "Dutch"; control then goes to the catch, which forces
                            ' English. Numeric text also parses: "2" gives the member whose value
                            ' is 2, and "42" gives an undefined value.
                            item = CType(System.Enum.Parse(GetType(LanguageDependentSections), temp), LanguageDependentSections)
                    End Select

                    ' An undefined value such as 42 fails IsDefined and has no comma in its text.
                    ' The selection therefore stays as it was, yet the file paths below are still
                    ' recomputed for the unchanged language.
                    If System.Enum.IsDefined(GetType(LanguageDependentSections), item) = True Or item.ToString.Contains(",") = True Then
                        ' A valid language without a section in the ini falls back to English.
                        ' ActualSetupLanguage follows the section actually chosen, so the file
                        ' lookups below match it.
                        If Params.ListLanguageDependentSections.ContainsKey(item) Then

                            Params.ActualLanguageDepent = Params.ListLanguageDependentSections(item)
                            ActualSetupLanguage = item
                        ElseIf Params.ListLanguageDependentSections.ContainsKey(LanguageDependentSections.English) Then
                            Params.ActualLanguageDepent = Params.ListLanguageDependentSections(LanguageDependentSections.English)
                            ActualSetupLanguage = LanguageDependentSections.English

                        End If
                    End If
                    ' These calls must come after the assignments above, because all four read
                    ' ActualSetupLanguage. Each one resets its path to empty when the entry is
                    ' blank or nothing exists at the path.
                    SetInformationFile()
                    SetReadMeFile()
                    SetOpenSourceLicenseFile()
                    SetLicenseFile()

                End If
            Catch ex As Exception
                ' On failure English is forced when the file has an English section. The four
                ' language-specific file paths keep their previous values.
                If Params.ListLanguageDependentSections.ContainsKey(LanguageDependentSections.English) Then
                    Params.ActualLanguageDepent = Params.ListLanguageDependentSections(LanguageDependentSections.English)
                    ActualSetupLanguage = LanguageDependentSections.English
                End If
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Indexed view of the DialogSetupLanguage flags by LanguageAvailableId. An id without a
        ''' matching case reads as False, and a write to it is ignored. Reads return the flags after
        ''' code page clearing, so a language enabled in the ini can read False once loading has
        ''' finished.
        ''' </summary>
        Public Property SetupLanguageStatus(languageId As LanguageAvailableId) As Boolean
            Get
                Try

                    Select Case languageId
                        Case LanguageAvailableId.German
                            Return Params.DialogSetupLanguage.German

                        Case LanguageAvailableId.English
                            Return Params.DialogSetupLanguage.English

                        Case LanguageAvailableId.French
                            Return Params.DialogSetupLanguage.French

                        Case LanguageAvailableId.Spanish
                            Return Params.DialogSetupLanguage.Spanish

                        Case LanguageAvailableId.Italian
                            Return Params.DialogSetupLanguage.Italian

                        Case LanguageAvailableId.Japanese
                            Return Params.DialogSetupLanguage.Japanese

                        Case LanguageAvailableId.Chinese
                            Return Params.DialogSetupLanguage.Chinese

                        Case LanguageAvailableId.Taiwanese
                            Return Params.DialogSetupLanguage.Taiwanese

                        Case LanguageAvailableId.Korean
                            Return Params.DialogSetupLanguage.Korean

                    End Select

                    ' Reached for ids not handled above.
                    Return False

                Catch ex As Exception
                    CommonFunction.PrintLogError(ex, "")
                    Return False
                End Try
            End Get
            Set(value As Boolean)

                Try

                    Select Case languageId
                        Case LanguageAvailableId.German
                            Params.DialogSetupLanguage.German = value

                        Case LanguageAvailableId.English
                            Params.DialogSetupLanguage.English = value

                        Case LanguageAvailableId.French
                            Params.DialogSetupLanguage.French = value

                        Case LanguageAvailableId.Spanish
                            Params.DialogSetupLanguage.Spanish = value

                        Case LanguageAvailableId.Italian
                            Params.DialogSetupLanguage.Italian = value

                        Case LanguageAvailableId.Japanese
                            Params.DialogSetupLanguage.Japanese = value

                        Case LanguageAvailableId.Chinese
                            Params.DialogSetupLanguage.Chinese = value

                        Case LanguageAvailableId.Taiwanese
                            Params.DialogSetupLanguage.Taiwanese = value

                        Case LanguageAvailableId.Korean
                            Params.DialogSetupLanguage.Korean = value

                    End Select

                Catch ex As Exception
                    CommonFunction.PrintLogError(ex, "")
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Loads every section from the given data into Params. Each step logs its own exception
        ''' and lets the rest continue, so True means the sequence ran, not that every section
        ''' loaded. Params is never reset: a second call on the same instance appends again to the
        ''' upper-cased lists, and IniLanguageDepent's Add throws for keys it already holds.
        ''' </summary>
        Public Function Initialize(setupsIniData As SetupsIniData) As Boolean
            Try
                OriginalData = setupsIniData

                ' Must run first: later sections and the language file lookups build paths from
                ' Params.Bundle.BundlePath, which this sets.
                IniBundlePath()

                IniBundleSection()
                IniBackgroundSection()
                IniChecksSection()
                IniComponentPoolOrder()
                IniDialogDoneSection()
                IniDialogIdentificationSection()
                IniDialogInformationSection()
                IniDialogLicenseSection()
                ' The install-language sets are built and pruned here using the PublicConst code
                ' pages. The setup-language flags are pruned separately in
                ' IniDialogSetupLanguageSection using literal code page values.
                IniDialogInstalLanguageSection()
                IniDialogInstallationSection()
                IniDialogInstallTypeSection()
                IniDialogPackageSection()
                IniDialogPackageUserSection()
                IniDialogProductSection()
                IniDialogProductSelectedSection()
                IniDialogReadMeSection()
                IniDialogRecordSection()
                IniDialogSecuritySection()
                IniDialogSetupLanguageSection()
                ' Must follow IniDialogSetupLanguageSection, because it reads the setup-language
                ' flags after SetSetupLanguageCount has cleared those the code page excludes.
                SetDefaultLanguage()
                IniDialogSettingsSection()
                IniDialogTermSection()
                IniDialogWelcomeSection()
                IniIESection()
                IniInstallOrder()
                ' Fills the language sections and preselects English. SetLanguageDepent can only
                ' choose among the sections added here.
                IniLanguageDepent()
                IniLicenseSection()
                IniMediaSection()
                IniNotStartOnEnd()
                IniOpenSourceLicenseSection()
                IniOPFileSection()
                IniOSSection()
                IniPackageSection()
                IniPackageTreeView()
                IniPlaceholder()
                IniProduct()
                IniProductTreeView()
                IniRegistry()
                IniReboot()
                IniRebootRegistryRunSaveRestore()
                IniRebootRegistrySaveRestore()
                IniSecon()
                IniSqlInstanceOrder()
                IniStartAppOnBeginAndEnd()
                IniTerms()
                IniUnattendedStartAppOnEnd()
                IniUninstall()
                IniUninstallOrder()
                IniSimcoExclude()

                Return True
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Builds a semicolon-separated list of language codes for the enabled setup flags, in a
        ''' fixed order. Each code comes from LanguageHandling for the locale id written next to its
        ''' flag, and Chinese and Taiwanese also carry a hyphen and a country code. Example: with
        ''' German and Chinese enabled the result is the German code, ';', the Chinese language
        ''' code, '-' and its country code. No flag set gives an empty string.
        ''' </summary>
        Public Function SetupLanguageInIso639() As String


            Dim lang As New LanguageHandling
            Dim result As String = String.Empty

            Try

                If Params.DialogSetupLanguage.German Then
                    result = lang.GetLanguageIso639("1031") + ";"
                End If

                If Params.DialogSetupLanguage.English Then
                    result = result + lang.GetLanguageIso639("1033") + ";"
                End If

                If Params.DialogSetupLanguage.French Then
                    result = result + lang.GetLanguageIso639("1036") + ";"
                End If

                If Params.DialogSetupLanguage.Spanish Then
                    result = result + lang.GetLanguageIso639("1034") + ";"
                End If

                If Params.DialogSetupLanguage.Italian Then
                    result = result + lang.GetLanguageIso639("1040") + ";"
                End If

                If Params.DialogSetupLanguage.Japanese Then
                    result = result + lang.GetLanguageIso639("1041") + ";"
                End If

                If Params.DialogSetupLanguage.Chinese Then
                    result = result + lang.GetLanguageIso639("2052") + "-" + lang.GetLanguageCountryIso3166("2052") + ";"
                End If

                If Params.DialogSetupLanguage.Taiwanese Then
                    result = result + lang.GetLanguageIso639("1028") + "-" + lang.GetLanguageCountryIso3166("1028") + ";"
                End If

                If Params.DialogSetupLanguage.Korean Then
                    ' Korean is last in the order, so it appends no separator.
                    result = result + lang.GetLanguageIso639("1042")
                End If

                ' Removes the separator left by the last enabled language when that language is
                ' not Korean.
                If result.EndsWith(";", StringComparison.OrdinalIgnoreCase) Then
                    result = result.Substring(0, result.Length - 1)
                End If

                Return result

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Reads one key from the named section through a new IniFile whose only setting is the
        ''' section name. A missing key gives the empty default, and an exception is logged and also
        ''' gives an empty string. Both arguments are ByRef but are not reassigned here.
        ''' </summary>
        Public Function GetInfo(ByRef section As String, ByRef keyName As String) As String
            Try
                Dim iniFile As New IniFile
                iniFile.SectionName = section
                Return iniFile.GetString(keyName, String.Empty, False)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

#Region " Privates"

#Region " SetDefaultLanguage"

        ''' <summary>
        ''' Chooses the default install language from the user culture and publishes it as
        ''' PublicVariable.PDefaultLanguage, after logging system and user locale details. A
        ''' culture's language is chosen only while its setup flag is still enabled. Otherwise the
        ''' first enabled flag wins in the order English, German, French, Spanish, Italian,
        ''' Japanese, Chinese, Taiwanese, Korean. The result is a dropdown index cast to
        ''' LanguageAvailableId.
        ''' </summary>
        Private Sub SetDefaultLanguage()

            'get language info from system

            Dim localInfoHandling As New LocalInfoHandling
            Dim primaryLanguageId As Integer
            Dim supportedCodePage As String
            Dim ansiCodePage As Integer
            Dim primaryInstallLanguageId As Integer = -1
            Dim str As String

            Try

                ' ansiCodePage receives the current culture's LCID, not a code page. The Japanese,
                ' Chinese, Taiwanese and Korean cases compare it with the system-supported code
                ' page.
                ansiCodePage = CultureInfo.CurrentCulture.LCID
                supportedCodePage = localInfoHandling.GetSystemSupportedCodepage()
                ' The low byte of the LCID selects the case below. Example: LCID 1031 is &H407,
                ' giving 7. LCIDs 2052 (&H804) and 1028 (&H404) both give 4, so that case tells
                ' them apart by the full LCID.
                primaryLanguageId = ansiCodePage And &HFF


                str = "System/User Language"
                CommonFunction.PrintLogHeader(str, False)


                str = "System Ansi Code Page        : " + localInfoHandling.GetAnsiCodePage(False)
                CommonFunction.PrintLog(str, True)
                str = "System Language ISO3166      : " + localInfoHandling.GetCountryNameIso3166(False)
                CommonFunction.PrintLog(str, True)
                str = "System Language ISO639       : " + localInfoHandling.GetLanguageNameIso639(False)
                CommonFunction.PrintLog(str, True)
                str = "System Language (Country)    : " + localInfoHandling.GetEnglishCountryName(False)
                CommonFunction.PrintLog(str, True)
                str = ""
                CommonFunction.PrintLog(str, True)
                str = "User Ansi Code Page          : " & ansiCodePage
                CommonFunction.PrintLog(str, True)
                str = "User Language ISO3166        : " + localInfoHandling.GetCountryNameIso3166(True)
                CommonFunction.PrintLog(str, True)
                str = "User Language ISO639         : " + localInfoHandling.GetLanguageNameIso639(True)
                CommonFunction.PrintLog(str, True)
                str = "User Language Country Name   : " + localInfoHandling.GetEnglishCountryName(True)
                CommonFunction.PrintLog(str, True)
                str = "User Language Name           : " + localInfoHandling.GetEnglishLanguageName(True)
                CommonFunction.PrintLog(str, True)

                str = ""
                CommonFunction.PrintLog(str, True)
                str = "Supported Code Page          : " & supportedCodePage
                CommonFunction.PrintLog(str, True)
                str = "Primary language id          : " & primaryLanguageId
                CommonFunction.PrintLog(str, True)


                'only for primary language of SetData.bam bundle
                Select Case primaryLanguageId

                    Case 7
                        'primary language dropdown 0
                        If Params.DialogSetupLanguage.German Then

                            primaryInstallLanguageId = 0
                        End If

                    Case 9
                        'primary language dropdown 1
                        If Params.DialogSetupLanguage.English Then
                            primaryInstallLanguageId = 1
                        End If

                    Case 12
                        'primary language dropdown 2
                        If Params.DialogSetupLanguage.French Then
                            primaryInstallLanguageId = 2
                        End If

                    Case 10
                        'primary language dropdown 3
                        If Params.DialogSetupLanguage.Spanish Then
                            primaryInstallLanguageId = 3
                        End If

                    Case 16
                        'primary language dropdown 4
                        If Params.DialogSetupLanguage.Italian Then
                            primaryInstallLanguageId = 4
                        End If

                    ' Here the flag alone is not enough: CShort(supportedCodePage) must also equal
                    ' the LCID. A non-numeric supported code page makes CShort throw; the catch
                    ' logs it and PDefaultLanguage is not assigned.
                    Case 17
                        'primary language dropdown 5
                        If Params.DialogSetupLanguage.Japanese Then
                            'a user may want to install in Japanni-go on ENG Windows
                            If CShort(supportedCodePage) = ansiCodePage Then
                                'if so we set the codepage for intstallation
                                primaryInstallLanguageId = 5
                            End If
                        End If

                    ' Only LCID 2052 takes the Chinese branch (index 6). Any other LCID with low
                    ' byte 4 takes the Taiwanese branch, which sets index 8.
                    Case 4 'This is also Taiwanese
                        'simplified or traditional chinese
                        If ansiCodePage = 2052 Then
                            If Params.DialogSetupLanguage.Chinese Then
                                'a user may want to install in Chinese-go on ENG Windows
                                If CShort(supportedCodePage) = ansiCodePage Then
                                    primaryInstallLanguageId = 6
                                End If
                            End If
                        Else
                            'Taiwanese
                            If Params.DialogSetupLanguage.Taiwanese Then
                                'a user may want to install in Taiwanese-go on ENG Windows
                                If CShort(supportedCodePage) = ansiCodePage Then
                                    primaryInstallLanguageId = 8
                                End If
                            End If
                        End If

                    Case 18
                        'primary language dropdown 7
                        If Params.DialogSetupLanguage.Korean Then
                            'a user may want to install in Korean-go on ENG Windows
                            If CShort(supportedCodePage) = ansiCodePage Then
                                primaryInstallLanguageId = 7
                            End If
                        End If

                    ' An unlisted primary id leaves the index at -1, so the fallback below
                    ' decides.
                    Case Else
                        'this is not expected
                        str = "User Language                : This language is unknown"
                        CommonFunction.PrintLog(str, True)

                End Select

                ' Reached for unknown cultures and also for a known culture whose language is
                ' disabled or fails its code page test. If no flag is enabled at all, index 1 is
                ' used anyway.
                If primaryInstallLanguageId = -1 Then
                    'none of above conditions met
                    'select the first one
                    If Params.DialogSetupLanguage.English Then
                        primaryInstallLanguageId = 1
                    ElseIf Params.DialogSetupLanguage.German Then
                        primaryInstallLanguageId = 0
                    ElseIf Params.DialogSetupLanguage.French Then
                        primaryInstallLanguageId = 2
                    ElseIf Params.DialogSetupLanguage.Spanish Then
                        primaryInstallLanguageId = 3
                    ElseIf Params.DialogSetupLanguage.Italian Then
                        primaryInstallLanguageId = 4
                    ElseIf Params.DialogSetupLanguage.Japanese Then
                        primaryInstallLanguageId = 5
                    ElseIf Params.DialogSetupLanguage.Chinese Then
                        primaryInstallLanguageId = 6
                    ElseIf Params.DialogSetupLanguage.Taiwanese Then
                        primaryInstallLanguageId = 8
                    ElseIf Params.DialogSetupLanguage.Korean Then
                        primaryInstallLanguageId = 7
                    Else
                        'this is not expected
                        primaryInstallLanguageId = 1
                    End If
                    str = "No language is founded. DefaultLanguage: " & CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.LongDescription, CType(primaryInstallLanguageId, LanguageAvailableId))
                    CommonFunction.PrintLog(str, True)

                Else
                    str = "DefaultLanguage              : " & CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.LongDescription, CType(primaryInstallLanguageId, LanguageAvailableId))
                    CommonFunction.PrintLog(str, True)

                End If

                ' Assigned only when nothing above threw; after a logged exception the previous
                ' PDefaultLanguage value stays.
                PublicVariable.PDefaultLanguage = CType(primaryInstallLanguageId, LanguageAvailableId)

            Catch ex As Exception
                CommonFunction.PrintLogError("SetupsIni", "GetDefaultLanguage", "", ex)

            End Try

        End Sub

#End Region

#Region " SetIfXXXFile"

        ''' <summary>
        ''' Resolves the information file for ActualSetupLanguage. The ini entry for that language
        ''' is combined with the bundle path and kept only if a file exists there. Path.Combine
        ''' returns an absolute entry unchanged, so the ini may also name a file outside the bundle.
        ''' Example: bundle path "X:\Bundle" and entry "Info\en.txt" give "X:\Bundle\Info\en.txt"
        ''' when that file exists, and an empty string otherwise.
        ''' </summary>
        Private Sub SetInformationFile()

            Dim infoFile As String = String.Empty
            Dim iniInfoFile As String = String.Empty

            Try
                Select Case ActualSetupLanguage
                    Case LanguageDependentSections.German
                        iniInfoFile = Params.DialogInformation.InformationFile.German

                    Case LanguageDependentSections.English
                        iniInfoFile = Params.DialogInformation.InformationFile.English

                    Case LanguageDependentSections.French
                        iniInfoFile = Params.DialogInformation.InformationFile.French

                    Case LanguageDependentSections.Spanish
                        iniInfoFile = Params.DialogInformation.InformationFile.Spanish

                    Case LanguageDependentSections.Italian
                        iniInfoFile = Params.DialogInformation.InformationFile.Italian

                    Case LanguageDependentSections.Japanese
                        iniInfoFile = Params.DialogInformation.InformationFile.Japanese

                    Case LanguageDependentSections.Chinese
                        iniInfoFile = Params.DialogInformation.InformationFile.Chinese

                    Case LanguageDependentSections.Taiwanese
                        iniInfoFile = Params.DialogInformation.InformationFile.Taiwanese

                    Case LanguageDependentSections.Korean
                        iniInfoFile = Params.DialogInformation.InformationFile.Korean

                End Select


                ' A blank entry skips the existence check and leaves the path empty.
                If Not String.IsNullOrEmpty(iniInfoFile) Then
                    infoFile = IO.Path.Combine(Params.Bundle.BundlePath, iniInfoFile)
                    If Not IO.File.Exists(infoFile) Then
                        infoFile = String.Empty
                    End If
                End If
                _informationFile = infoFile
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                _informationFile = String.Empty
            End Try
        End Sub

        ''' <summary>
        ''' Same resolution as SetInformationFile, except that an existing directory is accepted as
        ''' well as a file, so the readme entry may name a folder.
        ''' </summary>
        Private Sub SetReadMeFile()

            Dim readmeFile As String = String.Empty
            Dim iniReadmeFile As String = String.Empty

            Try
                Select Case ActualSetupLanguage
                    Case LanguageDependentSections.German
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.German

                    Case LanguageDependentSections.English
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.English

                    Case LanguageDependentSections.French
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.French

                    Case LanguageDependentSections.Spanish
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.Spanish

                    Case LanguageDependentSections.Italian
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.Italian

                    Case LanguageDependentSections.Japanese
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.Japanese

                    Case LanguageDependentSections.Chinese
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.Chinese

                    Case LanguageDependentSections.Taiwanese
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.Taiwanese

                    Case LanguageDependentSections.Korean
                        iniReadmeFile = Params.DialogReadMe.ReadMeFile.Korean

                End Select


                If Not String.IsNullOrEmpty(iniReadmeFile) Then
                    readmeFile = IO.Path.Combine(Params.Bundle.BundlePath, iniReadmeFile)
                    If Not (IO.File.Exists(readmeFile) Or IO.Directory.Exists(readmeFile)) Then
                        readmeFile = String.Empty
                    End If
                End If
                _readMeFile = readmeFile
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                _readMeFile = String.Empty
            End Try
        End Sub

        ''' <summary>
        ''' Same resolution as SetInformationFile, using the OpenSourceLicense entries read by
        ''' IniOpenSourceLicenseSection.
        ''' </summary>
        Private Sub SetOpenSourceLicenseFile()

            Dim openSourceFile As String = String.Empty
            Dim iniOpenSourceFile As String = String.Empty

            Try
                Select Case ActualSetupLanguage
                    Case LanguageDependentSections.German
                        iniOpenSourceFile = Params.OpenSourceLicense.German

                    Case LanguageDependentSections.English
                        iniOpenSourceFile = Params.OpenSourceLicense.English

                    Case LanguageDependentSections.French
                        iniOpenSourceFile = Params.OpenSourceLicense.French

                    Case LanguageDependentSections.Spanish
                        iniOpenSourceFile = Params.OpenSourceLicense.Spanish

                    Case LanguageDependentSections.Italian
                        iniOpenSourceFile = Params.OpenSourceLicense.Italian

                    Case LanguageDependentSections.Japanese
                        iniOpenSourceFile = Params.OpenSourceLicense.Japanese

                    Case LanguageDependentSections.Chinese
                        iniOpenSourceFile = Params.OpenSourceLicense.Chinese

                    Case LanguageDependentSections.Taiwanese
                        iniOpenSourceFile = Params.OpenSourceLicense.Taiwanese

                    Case LanguageDependentSections.Korean
                        iniOpenSourceFile = Params.OpenSourceLicense.Korean

                End Select


                If Not String.IsNullOrEmpty(iniOpenSourceFile) Then
                    openSourceFile = IO.Path.Combine(Params.Bundle.BundlePath, iniOpenSourceFile)
                    If Not IO.File.Exists(openSourceFile) Then
                        openSourceFile = String.Empty
                    End If
                End If
                _openSourceLicenseFile = openSourceFile
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                _openSourceLicenseFile = String.Empty
            End Try
        End Sub

        ''' <summary>
        ''' Same resolution as SetInformationFile, using the DialogLicense entries read by
        ''' IniDialogLicenseSection.
        ''' </summary>
        Private Sub SetLicenseFile()

            Dim licenseFileUrl As String = String.Empty
            Dim inilicenseFile As String = String.Empty

            Try
                Select Case ActualSetupLanguage
                    Case LanguageDependentSections.German
                        inilicenseFile = Params.DialogLicense.LicenseFile.German

                    Case LanguageDependentSections.English
                        inilicenseFile = Params.DialogLicense.LicenseFile.English

                    Case LanguageDependentSections.French
                        inilicenseFile = Params.DialogLicense.LicenseFile.French

                    Case LanguageDependentSections.Spanish
                        inilicenseFile = Params.DialogLicense.LicenseFile.Spanish

                    Case LanguageDependentSections.Italian
                        inilicenseFile = Params.DialogLicense.LicenseFile.Italian

                    Case LanguageDependentSections.Japanese
                        inilicenseFile = Params.DialogLicense.LicenseFile.Japanese

                    Case LanguageDependentSections.Chinese
                        inilicenseFile = Params.DialogLicense.LicenseFile.Chinese

                    Case LanguageDependentSections.Taiwanese
                        inilicenseFile = Params.DialogLicense.LicenseFile.Taiwanese

                    Case LanguageDependentSections.Korean
                        inilicenseFile = Params.DialogLicense.LicenseFile.Korean

                End Select


                If Not String.IsNullOrEmpty(inilicenseFile) Then
                    licenseFileUrl = IO.Path.Combine(Params.Bundle.BundlePath, inilicenseFile)
                    If Not IO.File.Exists(licenseFileUrl) Then
                        licenseFileUrl = String.Empty
                    End If
                End If
                _licenseFile = licenseFileUrl
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                _licenseFile = String.Empty
            End Try
        End Sub
#End Region

#Region " SetSetupLanguageCount"

        ''' <summary>
        ''' Counts the setup languages that stay available and clears the flags that the
        ''' system-supported code page rules out. The count starts at 9 and loses one for each
        ''' language that is disabled in the ini or cleared here. English is only counted, never
        ''' cleared. German, French, Spanish and Italian are cleared for the six listed values or
        ''' "4100"; Japanese, Chinese, Taiwanese and Korean are each kept only for one exact code
        ''' page.
        ''' </summary>
        Private Sub SetSetupLanguageCount()

            Dim localInfoHandlingIn As New LocalInfoHandling

            Try

                SetupLanguageCount = 9

                Dim supportedCodePage As String = localInfoHandlingIn.GetSystemSupportedCodepage()

                If Not (Params.DialogSetupLanguage.German) Then
                    SetupLanguageCount = SetupLanguageCount - 1
                ElseIf Not ((supportedCodePage <> "2052") AndAlso (supportedCodePage <> "1041") AndAlso
                        (supportedCodePage <> "1042") AndAlso (supportedCodePage <> "1028") AndAlso
                        (supportedCodePage <> "5124") AndAlso (supportedCodePage <> "3076")) OrElse
                    supportedCodePage = "4100" Then
                    ' Reached when the code page equals one of the six listed values or equals
                    ' "4100"; the same test guards French, Spanish and Italian below.
                    Params.DialogSetupLanguage.German = False
                    SetupLanguageCount = SetupLanguageCount - 1
                End If

                If Not (Params.DialogSetupLanguage.English) Then SetupLanguageCount = SetupLanguageCount - 1

                If Not Params.DialogSetupLanguage.French Then
                    SetupLanguageCount = SetupLanguageCount - 1
                ElseIf Not ((supportedCodePage <> "2052") AndAlso (supportedCodePage <> "1041") AndAlso
                        (supportedCodePage <> "1042") AndAlso (supportedCodePage <> "1028") AndAlso
                        (supportedCodePage <> "5124") AndAlso (supportedCodePage <> "3076")) OrElse
                    supportedCodePage = "4100" Then
                    Params.DialogSetupLanguage.French = False
                    SetupLanguageCount = SetupLanguageCount - 1
                End If

                If Not Params.DialogSetupLanguage.Spanish Then
                    SetupLanguageCount = SetupLanguageCount - 1
                ElseIf Not ((supportedCodePage <> "2052") AndAlso (supportedCodePage <> "1041") AndAlso
                        (supportedCodePage <> "1042") AndAlso (supportedCodePage <> "1028") AndAlso
                        (supportedCodePage <> "5124") AndAlso (supportedCodePage <> "3076")) OrElse
                    supportedCodePage = "4100" Then
                    Params.DialogSetupLanguage.Spanish = False
                    SetupLanguageCount = SetupLanguageCount - 1
                End If

                If Not (Params.DialogSetupLanguage.Italian) Then
                    SetupLanguageCount = SetupLanguageCount - 1
                ElseIf Not ((supportedCodePage <> "2052") AndAlso (supportedCodePage <> "1041") AndAlso
                        (supportedCodePage <> "1042") AndAlso (supportedCodePage <> "1028") AndAlso
                        (supportedCodePage <> "5124") AndAlso (supportedCodePage <> "3076")) OrElse
                    supportedCodePage = "4100" Then
                    Params.DialogSetupLanguage.Italian = False
                    SetupLanguageCount = SetupLanguageCount - 1
                End If

                ' Example: code page "1041" with all nine flags set clears German, French, Spanish
                ' and Italian above, keeps Japanese here, and clears Chinese, Taiwanese and Korean
                ' below, leaving a count of 2 (English and Japanese).
                If Not (Params.DialogSetupLanguage.Japanese) Then
                    SetupLanguageCount = SetupLanguageCount - 1
                ElseIf Not supportedCodePage = "1041" Then
                    Params.DialogSetupLanguage.Japanese = False
                    SetupLanguageCount = SetupLanguageCount - 1
                End If

                If Not (Params.DialogSetupLanguage.Chinese) Then
                    SetupLanguageCount = SetupLanguageCount - 1
                ElseIf Not supportedCodePage = "2052" Then
                    Params.DialogSetupLanguage.Chinese = False
                    SetupLanguageCount = SetupLanguageCount - 1
                End If

                If Not Params.DialogSetupLanguage.Taiwanese Then
                    SetupLanguageCount = SetupLanguageCount - 1
                ElseIf Not supportedCodePage = "1028" Then
                    Params.DialogSetupLanguage.Taiwanese = False
                    SetupLanguageCount = SetupLanguageCount - 1
                End If

                If Not (Params.DialogSetupLanguage.Korean) Then
                    SetupLanguageCount = SetupLanguageCount - 1
                ElseIf Not supportedCodePage = "1042" Then
                    Params.DialogSetupLanguage.Korean = False
                    SetupLanguageCount = SetupLanguageCount - 1
                End If

            Catch ex As Exception
                ' On an exception the flags and count stay as far as they got; languages after the
                ' failing step are neither counted down nor cleared.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

#Region " WindowsLanguage"

        ''' <summary>
        ''' Removes the languages that the system-supported code page does not allow from the must,
        ''' default and order install-language sets, using the PublicConst code pages. English is
        ''' never removed. German, French, Spanish and Italian go when the code page is one of six
        ''' listed constants or CodePageChineseSingapore. Japanese, Chinese, Taiwanese and Korean
        ''' are each kept only when the code page equals their own constant.
        ''' </summary>
        Private Sub SelectOnlySupportLangForInstallLanguage()

            Dim localInfoHandlingIn As New LocalInfoHandling

            Try
                Dim supportedCodePage As String = localInfoHandlingIn.GetSystemSupportedCodepage()

                ' True when the code page equals any of the six constants, or equals
                ' CodePageChineseSingapore.
                If Not (supportedCodePage <> PublicConst.CodePageChineseChina AndAlso supportedCodePage <> PublicConst.CodePageJapanese AndAlso
                    supportedCodePage <> PublicConst.CodePageKorean AndAlso supportedCodePage <> PublicConst.CodePageChineseTaiwan AndAlso
                    supportedCodePage <> PublicConst.CodePageChineseMacau AndAlso supportedCodePage <> PublicConst.CodePageChineseHongKong) OrElse
                    supportedCodePage = PublicConst.CodePageChineseSingapore Then
                    RemoveLangIdfromInstallationLangDictionary(RsEnums.LanguageAvailableId.German)
                    RemoveLangIdfromInstallationLangDictionary(RsEnums.LanguageAvailableId.French)
                    RemoveLangIdfromInstallationLangDictionary(RsEnums.LanguageAvailableId.Spanish)
                    RemoveLangIdfromInstallationLangDictionary(RsEnums.LanguageAvailableId.Italian)
                End If

                If supportedCodePage <> PublicConst.CodePageJapanese Then
                    RemoveLangIdfromInstallationLangDictionary(RsEnums.LanguageAvailableId.Japanese)
                End If

                If supportedCodePage <> PublicConst.CodePageChineseChina Then
                    RemoveLangIdfromInstallationLangDictionary(RsEnums.LanguageAvailableId.Chinese)
                End If
                If supportedCodePage <> PublicConst.CodePageChineseTaiwan Then
                    RemoveLangIdfromInstallationLangDictionary(RsEnums.LanguageAvailableId.Taiwanese)
                End If
                If supportedCodePage <> PublicConst.CodePageKorean Then
                    RemoveLangIdfromInstallationLangDictionary(RsEnums.LanguageAvailableId.Korean)
                End If


            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub


        ''' <summary>
        ''' Removes one language from all three install-language sets so they stay consistent; a set
        ''' that lacks the id is left as it is.
        ''' </summary>
        Private Sub RemoveLangIdfromInstallationLangDictionary(languageId As LanguageAvailableId)

            If Params.DialogInstallLanguage.MustLanguageSet.ListLanguages.ContainsKey(languageId) Then
                Params.DialogInstallLanguage.MustLanguageSet.ListLanguages.Remove(languageId)
            End If
            If Params.DialogInstallLanguage.DefaultLanguageSet.ListLanguages.ContainsKey(languageId) Then
                Params.DialogInstallLanguage.DefaultLanguageSet.ListLanguages.Remove(languageId)
            End If
            If Params.DialogInstallLanguage.OrderLanguageSet.ListLanguages.ContainsKey(languageId) Then
                Params.DialogInstallLanguage.OrderLanguageSet.ListLanguages.Remove(languageId)
            End If
        End Sub
#End Region

#Region " IniXXX_Section"

#Region " SetupsIni"

        ''' <summary>
        ''' Appends each entry upper-cased with the current culture's rules. An absent section
        ''' leaves the initial empty list.
        ''' </summary>
        Private Sub IniSimcoExclude()
            Dim element As String

            Try
                If OriginalData.SimcoExclude IsNot Nothing Then
                    For Each element In OriginalData.SimcoExclude.ListSimcoExclude
                        Params.ListSimcoExclude.Add(element.ToUpper)
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Same pattern as IniSimcoExclude: entries are appended upper-cased, in ini order.
        ''' </summary>
        Private Sub IniUninstallOrder()

            Dim element As String

            Try
                If OriginalData.UninstallOrder IsNot Nothing Then
                    For Each element In OriginalData.UninstallOrder.ListUninstallOrder
                        Params.ListUnInstallOrder.Add(element.ToUpper)
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' If OriginalData.Uninstall is Nothing, the first read throws, the catch logs it, and both
        ''' fields keep their defaults. The other copy-only section methods behave the same way when
        ''' their data object is missing.
        ''' </summary>
        Private Sub IniUninstall()
            Try

                Params.Uninstall.PersistUninstallInfo = OriginalData.Uninstall.PersistUninstallInfo
                Params.Uninstall.PersistRegKey = OriginalData.Uninstall.PersistRegKey

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        ''' <summary>
        ''' Takes over the parsed list when the section exists; otherwise the initial empty list
        ''' stays.
        ''' </summary>
        Private Sub IniUnattendedStartAppOnEnd()
            Try


                If OriginalData.UnattendedInstStartAppOnEndAllowed IsNot Nothing Then
                    Params.ListUnattendedInstStartAppOnEndAllowed = OriginalData.UnattendedInstStartAppOnEndAllowed.ListUnattendedInstStartAppOnEndAllowed
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' ListTerms is what CallCheckTerms hands to Terms2; without the section no term is
        ''' checked.
        ''' </summary>
        Private Sub IniTerms()
            Try


                If OriginalData.Terms IsNot Nothing Then
                    Params.ListTerms = OriginalData.Terms.ListTerms
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Both lists are parsed by GetListStartAppOn, whose SaveExe handling needs
        ''' Params.Bundle.BundlePath, so this runs after IniBundlePath.
        ''' </summary>
        Private Sub IniStartAppOnBeginAndEnd()
            Try


                If OriginalData.StartAppOnBegin IsNot Nothing Then
                    Params.ListStartAppOnBegin = GetListStartAppOn(OriginalData.StartAppOnBegin.ListStartAppOnBegin)
                End If

                If OriginalData.StartAppOnEnd IsNot Nothing Then
                    Params.ListStartAppOnEnd = GetListStartAppOn(OriginalData.StartAppOnEnd.ListStartAppOnEnd)
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Turns the key=value lines of a StartAppOn section into items, one per index n starting
        ''' at 1. It reads SetupFile_n, the options with the same suffix, and the SaveExe_n_j
        ''' entries. Reading stops at the first n with no SetupFile_n: SetupFile_1, SetupFile_2 and
        ''' SetupFile_4 give two items, and index 4 is never read. Any exception is logged and
        ''' yields an empty list, dropping the items already parsed.
        ''' </summary>
        Public Function GetListStartAppOn(listStartAppOn As List(Of String)) As List(Of StartAppOnItem)
            Dim nextIndex As Integer = 1
            Dim setupFile As String = String.Empty
            Dim startApp As StartAppOnItem
            Dim j As Integer
            Dim saveExe As String = String.Empty
            Dim fileDiskHelper As New FileDisk
            Dim listStartAppOnItem As New List(Of StartAppOnItem)

            Try
                Do
                    ' The third argument is the value returned when the key is missing; an empty
                    ' SetupFile_n ends the outer loop.
                    setupFile = GetParameterValueInList("SetupFile_" + CStr(nextIndex), listStartAppOn, String.Empty)
                    If Not String.IsNullOrEmpty(setupFile) Then

                        startApp = New StartAppOnItem
                        startApp.SetupFile = setupFile
                        startApp.SetupFileParameters = GetParameterValueInList("SetupFileParameters_" + CStr(nextIndex), listStartAppOn, String.Empty)
                        ' CBool accepts "True" or "False" in any case, and numeric text. A missing
                        ' key defaults to "False"; other text throws and empties the whole result
                        ' through the catch.
                        startApp.SetupFileHideWindow = CBool(GetParameterValueInList("SetupFileHideWindow_" + CStr(nextIndex), listStartAppOn, "False"))

                        ' A missing InstallType_n defaults to "-1". Both the number and the word
                        ' forms (in any case) are accepted, and any other text means All.
                        Select Case GetParameterValueInList("InstallType_" + CStr(nextIndex), listStartAppOn, CStr(-1)).ToLowerInvariant
                            Case "0", "onlyinst"
                                startApp.InstallType = RsEnums.InstallType.OnlyInst
                            Case "1", "onlyupdate"
                                startApp.InstallType = RsEnums.InstallType.OnlyUpdate
                            Case "2", "onlyuninstall"
                                startApp.InstallType = RsEnums.InstallType.OnlyUninstall
                            Case "-1", "all"
                                startApp.InstallType = RsEnums.InstallType.All
                            Case Else
                                startApp.InstallType = RsEnums.InstallType.All
                        End Select

                        ' DelExe and SaveExeTo have placeholders replaced, and SaveExeTo is also
                        ' normalized. DelAutoStartLink, DelRegistryValue, SaveExeLinkToAutoStart
                        ' and RegistryKey are stored as written.
                        startApp.DelExe = Placeholder2.CheckForPlaceholder(GetParameterValueInList("DelExe_" + CStr(nextIndex), listStartAppOn, String.Empty), False)
                        startApp.DelAutoStartLink = GetParameterValueInList("DelAutoStartLink_" + CStr(nextIndex), listStartAppOn, String.Empty)
                        startApp.DelRegistryValue = GetParameterValueInList("DelRegistryValue_" + CStr(nextIndex), listStartAppOn, String.Empty)
                        startApp.SaveExeNeedIniFile = CBool(GetParameterValueInList("SaveExeNeedIniFile_" + CStr(nextIndex), listStartAppOn, "False"))

                        'SaveExe
                        j = 1
                        ' Collects SaveExe_n_1, SaveExe_n_2 and so on until the first missing one.
                        ' Each path goes through CheckSetupFilePath with the bundle's Setups.ini
                        ' as reference. Example: SaveExe_2_1 and SaveExe_2_2 present, SaveExe_2_3
                        ' missing, give two entries for item 2.
                        Do
                            saveExe = GetParameterValueInList("SaveExe_" + CStr(nextIndex) + "_" + CStr(j), listStartAppOn, String.Empty)
                            If Not String.IsNullOrEmpty(saveExe) Then
                                startApp.SaveExe.Add(fileDiskHelper.CheckSetupFilePath(saveExe, IO.Path.Combine(Params.Bundle.BundlePath, "Setups.ini")))
                                j = j + 1
                            End If

                        Loop While (Not saveExe = String.Empty)

                        startApp.SaveExeLinkToAutoStart = GetParameterValueInList("SaveExeLinkToAutoStart_" + CStr(nextIndex), listStartAppOn, String.Empty)
                        startApp.SaveExeTo = FileDisk.NormalizePath(Placeholder2.CheckForPlaceholder(GetParameterValueInList("SaveExeTo_" + CStr(nextIndex), listStartAppOn, String.Empty), False))
                        startApp.RegistryKey = GetParameterValueInList("RegistryKey_" + CStr(nextIndex), listStartAppOn, String.Empty)

                        listStartAppOnItem.Add(startApp)

                    End If

                    ' The index advances on the last pass too; the loop condition then sees the
                    ' empty SetupFile and stops.
                    nextIndex = nextIndex + 1
                Loop While Not String.IsNullOrEmpty(setupFile)

                Return listStartAppOnItem

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return New List(Of StartAppOnItem)
            End Try
        End Function


        Private Sub IniSqlInstanceOrder()
            Try


                If OriginalData.SqlInstanceOrder IsNot Nothing Then
                    Params.ListSqlInstanceOrder = OriginalData.SqlInstanceOrder.ListSqlInstanceOrder
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' The executable paths are joined to the normalized program directory by plain
        ''' concatenation. The resource path is joined to the bundle path, or to the program
        ''' directory plus a backslash when no bundle path is known. This relies on IniBundlePath
        ''' having run first.
        ''' </summary>
        Private Sub IniSecon()
            Dim resourcePath As String = String.Empty
            Try
                If OriginalData.Secon IsNot Nothing Then
                    Params.Secon.Exe = FileDisk.NormalizePath(My.Application.Info.DirectoryPath) + OriginalData.Secon.Exe
                    Params.Secon.Exe64Bit = FileDisk.NormalizePath(My.Application.Info.DirectoryPath) + OriginalData.Secon.Exe64Bit
                    Params.Secon.FillOnlyRepository = OriginalData.Secon.FillOnlyRepository
                    ' Handling accepts a name or its number. Empty text, "-1" and anything
                    ' unrecognized all give NoParameter, which differs from None ("none" or "0").
                    Select Case OriginalData.Secon.Handling.ToLowerInvariant
                        Case String.Empty, "-1"
                            Params.Secon.Handling = SetupsIni2.SeconHandling.NoParameter
                        Case "none", "0"
                            Params.Secon.Handling = SetupsIni2.SeconHandling.None
                        Case "onlyrs", "1"
                            Params.Secon.Handling = SetupsIni2.SeconHandling.Rahmensetup
                        Case "onlyproduct", "2"
                            Params.Secon.Handling = SetupsIni2.SeconHandling.ProductSetup
                        Case "productshowxml", "3"
                            Params.Secon.Handling = SetupsIni2.SeconHandling.ProductShowXML
                        Case Else
                            Params.Secon.Handling = SetupsIni2.SeconHandling.NoParameter

                    End Select
                    Params.Secon.LogFileFullPath = OriginalData.Secon.LogFileFullPath
                    ' Empty here when IniBundlePath found no Setups.ini, so the program directory
                    ' serves instead.
                    If String.IsNullOrEmpty(Params.Bundle.BundlePath) Then
                        resourcePath = My.Application.Info.DirectoryPath + "\"
                    Else
                        resourcePath = Params.Bundle.BundlePath
                    End If
                    Params.Secon.ResourcePath = resourcePath + OriginalData.Secon.ResourcePath

                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniRebootRegistryRunSaveRestore()
            Try
                ' When the section is absent the list keeps its Nothing default.
                If OriginalData.RebootRegistryRunSaveRestore IsNot Nothing Then
                    Params.RebootRegistryRunSaveRestore.ListRebootRegistryRunSaveRestore = OriginalData.RebootRegistryRunSaveRestore.ListRebootRegistryRunSaveRestore
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniRebootRegistrySaveRestore()
            Try
                If OriginalData.RebootRegistrySaveRestore IsNot Nothing Then
                    Params.RebootRegistrySaveRestore.ListRebootRegistrySaveRestore = OriginalData.RebootRegistrySaveRestore.ListRebootRegistrySaveRestore
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Placeholders in DelFileBeforeReboot are resolved by Placeholder2 while Initialize runs;
        ''' MsiReboot is copied as it is.
        ''' </summary>
        Private Sub IniReboot()
            Try

                Params.Reboot.DelFileBeforeReboot = Placeholder2.CheckForPlaceholder(OriginalData.Reboot.DelFileBeforeReboot, False)
                Params.Reboot.MsiReboot = OriginalData.Reboot.MSIReboot

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniRegistry()
            Try

                Params.Registry.DelQuotesInEnvPath = OriginalData.Registry.DelQuotesInEnvPath
                Params.Registry.PersistInstallPackages = OriginalData.Registry.PersistInstallPackages
                Params.Registry.PersistInstallPackagesRegKey = OriginalData.Registry.PersistInstallPackagesRegKey

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniProductTreeView()
            Try

                If OriginalData.ProductTreeview IsNot Nothing Then
                    Params.ListProductTreeView = OriginalData.ProductTreeview.ListProductTreeview
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Only DefaultInstallPath has placeholders resolved; the flags are copied as they are.
        ''' </summary>
        Private Sub IniProduct()
            Try

                Params.Product.AllowBaseInstIfHfExist = OriginalData.Product.AllowBaseInstIfHfExist
                Params.Product.AllowOnlyFixedDrives = OriginalData.Product.AllowOnlyFixedDrives
                Params.Product.DefaultInstallPath = Placeholder2.CheckForPlaceholder(OriginalData.Product.DefaultInstallPath, False)
                Params.Product.IgnoreFailLicensing = OriginalData.Product.IgnoreFailLicensing
                Params.Product.SelectFirstInstall = OriginalData.Product.SelectFirstInstall

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' The two built-in placeholders are copied first, and the section's other lines become
        ''' user-defined placeholders. An absent Placeholder section throws on the first read; the
        ''' catch logs it and all three values keep their defaults.
        ''' </summary>
        Private Sub IniPlaceholder()
            Try

                Params.Placeholder.AppTitleShort = OriginalData.Placeholder.AppTitleShort
                Params.Placeholder.MediaName = OriginalData.Placeholder.MediaName

                If OriginalData.Placeholder IsNot Nothing Then
                    Params.Placeholder.ListPlaceholderUserDef = GetUserdefinedPlaceholder(OriginalData.Placeholder.ListPlaceholder)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Splits each line at '=' into a name (first part) and a term (second part), skipping
        ''' AppTitleShort and MediaName because they have their own properties. Example: "MyTag=Some
        ''' text" gives Name "MyTag" and Term "Some text". A line without '=' or a repeated name
        ''' throws; the catch logs it and returns an empty dictionary, dropping every user-defined
        ''' placeholder.
        ''' </summary>
        Private Function GetUserdefinedPlaceholder(parameters As List(Of String)) As Dictionary(Of String, PlaceholderUserDef)
            Dim listUserSetup As New Dictionary(Of String, PlaceholderUserDef)
            Dim temp() As String
            Dim listLanguagesString As PlaceholderUserDef

            Try

                For Each line As String In parameters

                    temp = line.Split("="c)
                    ' The built-in names are compared exactly as written, so only these spellings
                    ' are skipped.
                    If temp(0) <> "AppTitleShort" AndAlso temp(0) <> "MediaName" Then
                        listLanguagesString = New PlaceholderUserDef
                        listLanguagesString.Name = temp(0)
                        listLanguagesString.Term = temp(1)
                        listUserSetup.Add(temp(0), listLanguagesString)
                    End If
                Next

                Return listUserSetup

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return New Dictionary(Of String, PlaceholderUserDef)
            End Try
        End Function

        Private Sub IniPackageTreeView()
            Try

                If OriginalData.PackageTreeview IsNot Nothing Then
                    Params.ListPackageTreeView = OriginalData.PackageTreeview.ListPackageTreeview
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniPackageSection()
            Try

                Params.Package.OnlyProductCodeListIsVisible = OriginalData.Package.OnlyProductCodeListIsVisible
                Params.Package.ProductCodeListIsInstallOrder = OriginalData.Package.ProductCodeListIsInstallOrder
                Params.Package.SelectedProductsGrayChkBox = OriginalData.Package.SelectedProductsGrayChkBox

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Maps an OS entry to a Boolean: "true" or "false" in any case. Any other text, including
        ''' an empty string, falls back to Params.Item.DefaultValue. A Nothing argument throws in
        ''' Equals.
        ''' </summary>
        Private Function GetBoolenWinOS(winOSAllowedString As String) As Boolean
            If winOSAllowedString.Equals("true", StringComparison.InvariantCultureIgnoreCase) Then
                Return True
            ElseIf winOSAllowedString.Equals("false", StringComparison.InvariantCultureIgnoreCase) Then
                Return False
            Else
                Return Params.Item.DefaultValue
            End If
        End Function

        ''' <summary>
        ''' Copies the OS rules into Params.Item. Only each OS's base value goes through
        ''' GetBoolenWinOS; the Allowed, Excluded, Warning and logical-operator fields are copied as
        ''' they are. All OS blocks share one Try, so an exception on one OS leaves that OS and
        ''' every later one at their defaults.
        ''' </summary>
        Private Sub IniOSSection()

            Try

                ' Must come first: GetBoolenWinOS returns DefaultValue for entries that are
                ' neither true nor false.
                Params.Item.DefaultValue = OriginalData.OS.DefaultValue
                Params.Item.WarningGeneral = OriginalData.OS.WarningGeneral

                Params.Item.Win2008 = GetBoolenWinOS(OriginalData.OS.Win2008)
                Params.Item.Win2008Allowed = OriginalData.OS.Win2008Allowed
                Params.Item.Win2008Excluded = OriginalData.OS.Win2008Excluded
                Params.Item.Win2008Warning = OriginalData.OS.Win2008Warning

                Params.Item.Win2008x64 = GetBoolenWinOS(OriginalData.OS.Win2008x64)
                Params.Item.Win2008x64Allowed = OriginalData.OS.Win2008x64Allowed
                Params.Item.Win2008x64Excluded = OriginalData.OS.Win2008x64Excluded
                Params.Item.Win2008x64Warning = OriginalData.OS.Win2008x64Warning

                Params.Item.Win7 = GetBoolenWinOS(OriginalData.OS.Win7)
                Params.Item.Win7Allowed = OriginalData.OS.Win7Allowed
                Params.Item.Win7Excluded = OriginalData.OS.Win7Excluded
                Params.Item.Win7Warning = OriginalData.OS.Win7Warning

                Params.Item.Win7X64 = GetBoolenWinOS(OriginalData.OS.Win7x64)
                Params.Item.Win7X64Allowed = OriginalData.OS.Win7x64Allowed
                Params.Item.Win7x64Excluded = OriginalData.OS.Win7x64Excluded
                Params.Item.Win7X64Warning = OriginalData.OS.Win7x64Warning

                Params.Item.Win7Embedded = GetBoolenWinOS(OriginalData.OS.Win7Embedded)
                Params.Item.Win7EmbeddedAllowed = OriginalData.OS.Win7EmbeddedAllowed
                Params.Item.Win7EmbeddedExcluded = OriginalData.OS.Win7EmbeddedExcluded
                Params.Item.Win7EmbeddedWarning = OriginalData.OS.Win7EmbeddedWarning

                Params.Item.Win7EmbeddedX64 = GetBoolenWinOS(OriginalData.OS.Win7EmbeddedX64)
                Params.Item.Win7EmbeddedX64Allowed = OriginalData.OS.Win7EmbeddedX64Allowed
                Params.Item.Win7EmbeddedX64Excluded = OriginalData.OS.Win7EmbeddedX64Excluded
                Params.Item.Win7EmbeddedX64Warning = OriginalData.OS.Win7EmbeddedX64Warning


                Params.Item.Win8 = GetBoolenWinOS(OriginalData.OS.Win8)
                Params.Item.Win8Allowed = OriginalData.OS.Win8Allowed
                Params.Item.Win8Excluded = OriginalData.OS.Win8Excluded
                Params.Item.Win8Warning = OriginalData.OS.Win8Warning

                Params.Item.Win8X64 = GetBoolenWinOS(OriginalData.OS.Win8x64)
                Params.Item.Win8X64Allowed = OriginalData.OS.Win8x64Allowed
                Params.Item.Win8x64Excluded = OriginalData.OS.Win8x64Excluded
                Params.Item.Win8X64Warning = OriginalData.OS.Win8x64Warning

                Params.Item.Win81 = GetBoolenWinOS(OriginalData.OS.Win81)
                Params.Item.Win81Allowed = OriginalData.OS.Win81Allowed
                Params.Item.Win81Excluded = OriginalData.OS.Win81Excluded
                Params.Item.Win81Warning = OriginalData.OS.Win81Warning

                Params.Item.Win81X64 = GetBoolenWinOS(OriginalData.OS.Win81x64)
                Params.Item.Win81X64Allowed = OriginalData.OS.Win81x64Allowed
                Params.Item.Win81x64Excluded = OriginalData.OS.Win81x64Excluded
                Params.Item.Win81X64Warning = OriginalData.OS.Win81x64Warning

                Params.Item.Win2008R2 = GetBoolenWinOS(OriginalData.OS.Win2008R2)
                Params.Item.Win2008R2Allowed = OriginalData.OS.Win2008R2Allowed
                Params.Item.Win2008R2Excluded = OriginalData.OS.Win2008R2Excluded
                Params.Item.Win2008R2Warning = OriginalData.OS.Win2008R2Warning

                Params.Item.Win2012 = GetBoolenWinOS(OriginalData.OS.Win2012)
                Params.Item.Win2012Allowed = OriginalData.OS.Win2012Allowed
                Params.Item.Win2012Excluded = OriginalData.OS.Win2012Excluded
                Params.Item.Win2012Warning = OriginalData.OS.Win2012Warning
                Params.Item.Win2012R2 = GetBoolenWinOS(OriginalData.OS.Win2012R2)
                Params.Item.Win2012R2Allowed = OriginalData.OS.Win2012R2Allowed
                Params.Item.Win2012R2Excluded = OriginalData.OS.Win2012R2Excluded
                Params.Item.Win2012R2Warning = OriginalData.OS.Win2012R2Warning

                Params.Item.Win10 = GetBoolenWinOS(OriginalData.OS.Win10)
                Params.Item.Win10Allowed = OriginalData.OS.Win10Allowed
                Params.Item.Win10Excluded = OriginalData.OS.Win10Excluded
                Params.Item.Win10Warning = OriginalData.OS.Win10Warning
                Params.Item.Win10ExcludedLogicalOp = OriginalData.OS.Win10ExcludedLogicalOp
                Params.Item.Win10WarningLogicalOp = OriginalData.OS.Win10WarningLogicalOp

                Params.Item.Win10X64 = GetBoolenWinOS(OriginalData.OS.Win10x64)
                Params.Item.Win10X64Allowed = OriginalData.OS.Win10x64Allowed
                Params.Item.Win10x64Excluded = OriginalData.OS.Win10x64Excluded
                Params.Item.Win10X64Warning = OriginalData.OS.Win10x64Warning
                Params.Item.Win10X64ExcludedLogicalOp = OriginalData.OS.Win10x64ExcludedLogicalOp
                Params.Item.Win10X64WarningLogicalOp = OriginalData.OS.Win10x64WarningLogicalOp

                Params.Item.Win2016 = GetBoolenWinOS(OriginalData.OS.Win2016)
                Params.Item.Win2016Allowed = OriginalData.OS.Win2016Allowed
                Params.Item.Win2016Excluded = OriginalData.OS.Win2016Excluded
                Params.Item.Win2016Warning = OriginalData.OS.Win2016Warning

                Params.Item.Win2019 = GetBoolenWinOS(OriginalData.OS.Win2019)
                Params.Item.Win2019Allowed = OriginalData.OS.Win2019Allowed
                Params.Item.Win2019Excluded = OriginalData.OS.Win2019Excluded
                Params.Item.Win2019Warning = OriginalData.OS.Win2019Warning
                Params.Item.Win2019ExcludedLogicalOp = OriginalData.OS.Win2019ExcludedLogicalOp
                Params.Item.Win2019WarningLogicalOp = OriginalData.OS.Win2019WarningLogicalOp

                Params.Item.Win11 = GetBoolenWinOS(OriginalData.OS.Win11)
                Params.Item.Win11Allowed = OriginalData.OS.Win11Allowed
                Params.Item.Win11Excluded = OriginalData.OS.Win11Excluded
                Params.Item.Win11Warning = OriginalData.OS.Win11Warning
                Params.Item.Win11ExcludedLogicalOp = OriginalData.OS.Win11ExcludedLogicalOp
                Params.Item.Win11WarningLogicalOp = OriginalData.OS.Win11WarningLogicalOp

                Params.Item.Win2022 = GetBoolenWinOS(OriginalData.OS.Win2022)
                Params.Item.Win2022Allowed = OriginalData.OS.Win2022Allowed
                Params.Item.Win2022Excluded = OriginalData.OS.Win2022Excluded
                Params.Item.Win2022Warning = OriginalData.OS.Win2022Warning
                Params.Item.Win2022ExcludedLogicalOp = OriginalData.OS.Win2022ExcludedLogicalOp
                Params.Item.Win2022WarningLogicalOp = OriginalData.OS.Win2022WarningLogicalOp

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniOPFileSection()
            Try

                Params.OPFile.InstallLanguages = OriginalData.OPFile.InstallLanguages
                Params.OPFile.InstType = OriginalData.OPFile.InstType
                Params.OPFile.JumpOverParam = OriginalData.OPFile.JumpOverParam
                Params.OPFile.SetupMode = OriginalData.OPFile.SetupMode
                Params.OPFile.SetupModeRecord = OriginalData.OPFile.SetupModeRecord
                Params.OPFile.UseUnicode = OriginalData.OPFile.UseUnicode

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniOpenSourceLicenseSection()
            Try

                Params.OpenSourceLicense.German = OriginalData.OpenSourceLicense.German
                Params.OpenSourceLicense.English = OriginalData.OpenSourceLicense.English
                Params.OpenSourceLicense.French = OriginalData.OpenSourceLicense.French
                Params.OpenSourceLicense.Spanish = OriginalData.OpenSourceLicense.Spanish
                Params.OpenSourceLicense.Italian = OriginalData.OpenSourceLicense.Italian
                Params.OpenSourceLicense.Japanese = OriginalData.OpenSourceLicense.Japanese
                Params.OpenSourceLicense.Chinese = OriginalData.OpenSourceLicense.Chinese
                Params.OpenSourceLicense.Taiwanese = OriginalData.OpenSourceLicense.Taiwanese
                Params.OpenSourceLicense.Korean = OriginalData.OpenSourceLicense.Korean

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniNotStartOnEnd()
            Try
                If OriginalData.NotStartOnEnd IsNot Nothing Then
                    Params.ListNotStartOnEnd = OriginalData.NotStartOnEnd.ListNotStartOnEnd
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniMediaSection()
            Try

                Params.Media.Name = OriginalData.Media.Name

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniLicenseSection()
            Try

                Params.License.ALMCaption = OriginalData.License.ALMCaption
                ' These numbers differ from IniSecon's: here "-1" means None and "0" means OnlyRS,
                ' while in the Secon section "0" means None. Unrecognized text gives None.
                Select Case OriginalData.License.Handling.ToLowerInvariant
                    Case "none", "-1"
                        Params.License.Handling = LicenseManagerHandling.None
                    Case "onlyrs", "0"
                        Params.License.Handling = LicenseManagerHandling.OnlyRS
                    Case "rsandproduct", "1"
                        Params.License.Handling = LicenseManagerHandling.RSAndProduct
                    Case "onlyproduct", "2"
                        Params.License.Handling = LicenseManagerHandling.OnlyProduct
                    Case Else
                        Params.License.Handling = LicenseManagerHandling.None
                End Select
                Params.License.ShowMsgNewLicense = OriginalData.License.ShowMsgNewLicense
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Adds one entry for each language data object present, each built by
        ''' GetSectionLanguageDependent from its parameter lines. It then preselects English, so
        ''' ActualLanguageDepent is set before any SetLanguageDepent call. Without an English
        ''' section ActualLanguageDepent stays Nothing. Each key is added once per call, so Add
        ''' throws only if an earlier Initialize already filled the dictionary, and the catch then
        ''' skips the remaining languages.
        ''' </summary>
        Private Sub IniLanguageDepent()
            Try

                If OriginalData.German IsNot Nothing Then
                    ' A language whose data object is missing gets no key at all;
                    ' SetLanguageDepent relies on ContainsKey to detect that and fall back to
                    ' English.
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.German, GetSectionLanguageDependent(LanguageDependentSections.German, OriginalData.German.Parameters))
                End If

                If OriginalData.English IsNot Nothing Then
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.English, GetSectionLanguageDependent(LanguageDependentSections.English, OriginalData.English.Parameters))
                End If

                If OriginalData.French IsNot Nothing Then
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.French, GetSectionLanguageDependent(LanguageDependentSections.French, OriginalData.French.Parameters))
                End If

                If OriginalData.Spanish IsNot Nothing Then
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.Spanish, GetSectionLanguageDependent(LanguageDependentSections.Spanish, OriginalData.Spanish.Parameters))
                End If

                If OriginalData.Italian IsNot Nothing Then
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.Italian, GetSectionLanguageDependent(LanguageDependentSections.Italian, OriginalData.Italian.Parameters))
                End If

                If OriginalData.Japanese IsNot Nothing Then
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.Japanese, GetSectionLanguageDependent(LanguageDependentSections.Japanese, OriginalData.Japanese.Parameters))
                End If

                If OriginalData.Chinese IsNot Nothing Then
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.Chinese, GetSectionLanguageDependent(LanguageDependentSections.Chinese, OriginalData.Chinese.Parameters))
                End If

                If OriginalData.Korean IsNot Nothing Then
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.Korean, GetSectionLanguageDependent(LanguageDependentSections.Korean, OriginalData.Korean.Parameters))
                End If

                If OriginalData.Taiwanese IsNot Nothing Then
                    Params.ListLanguageDependentSections.Add(LanguageDependentSections.Taiwanese, GetSectionLanguageDependent(LanguageDependentSections.Taiwanese, OriginalData.Taiwanese.Parameters))
                End If

                ' Preselection changes only the section, not ActualSetupLanguage, which is already
                ' English by default.
                If Params.ListLanguageDependentSections.ContainsKey(LanguageDependentSections.English) Then
                    Params.ActualLanguageDepent = Params.ListLanguageDependentSections(LanguageDependentSections.English)
                End If


            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the fixed keys, passed with their '=' as lookup names, plus all TermMsg lines. On
        ''' an exception it returns Nothing, and IniLanguageDepent stores that Nothing under the
        ''' language key. Selecting that language later yields a Nothing ActualLanguageDepent.
        ''' </summary>
        Private Function GetSectionLanguageDependent(languageList As LanguageDependentSections, parameters As List(Of String)) As SetupsIniParams.SectionLanguageDependent
            Try

                Dim setupIni As New SetupsIniParams.SectionLanguageDependent
                setupIni.Language = languageList
                ' A missing key gives an empty string, the default passed as third argument.
                setupIni.AppTitle = GetParameterValueInList("AppTitle=", parameters, String.Empty)
                setupIni.ChkPackageText = GetParameterValueInList("ChkPackageText=", parameters, String.Empty)
                setupIni.MsgSupportOs = GetParameterValueInList("MsgSupportOS=", parameters, String.Empty)
                setupIni.VersionLabel = GetParameterValueInList("VersionLabel=", parameters, String.Empty)
                setupIni.ListTermMsg = GetListTermMsg(parameters)
                Return setupIni

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Collects lines whose key starts with "TermMsg" in any case into a dictionary keyed by
        ''' the first run of digits in the key; the text is the second '='-separated part. Example:
        ''' "TermMsg12=Disk too small" becomes 12 → "Disk too small", and "TermMsgX=..." has no
        ''' digits and is skipped. A repeated number or a matching line without '=' throws, and the
        ''' catch returns an empty dictionary for that language.
        ''' </summary>
        Private Function GetListTermMsg(list As List(Of String)) As Dictionary(Of Integer, String)
            Dim listString As New Dictionary(Of Integer, String)
            Dim idx As Integer
            Dim line As String
            Dim temp() As String
            Dim str As String

            Try
                For Each line In list
                    idx = line.IndexOf("TermMsg", 0, StringComparison.OrdinalIgnoreCase)
                    ' Only a match at position 0 counts, so a line such as "MyTermMsg1=..." is
                    ' ignored.
                    If idx <> -1 AndAlso idx = 0 Then
                        temp = line.Split("="c)
                        ' Regex.Match finds the first digit run anywhere in the key part, so
                        ' "TermMsg_5a" yields 5.
                        str = Regex.Match(temp(0), "\d+").Value
                        If Not String.IsNullOrEmpty(str) Then
                            listString.Add(CInt(str), temp(1))
                        End If
                    End If
                Next

                Return listString

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return New Dictionary(Of Integer, String)
            End Try
        End Function

        Private Sub IniInstallOrder()
            Try

                If OriginalData.InstallOrder IsNot Nothing Then
                    Params.ListInstallOrder = OriginalData.InstallOrder.ListInstallOrder
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniIESection()
            Try

                Params.IE.Check = OriginalData.IE.Check
                Params.IE.MinVersion = OriginalData.IE.MinVersion
                Params.IE.MinVersionText = OriginalData.IE.MinVersionText
                Params.IE.Warning = OriginalData.IE.Warning

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogWelcomeSection()
            Try
                Params.DialogWelcome.ShowDialog = OriginalData.DialogWelcome.ShowDialog
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        Private Sub IniDialogTermSection()
            Try

                Params.DialogTerm.ShowDialog = OriginalData.DialogTerm.ShowDialog

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogSettingsSection()

            Try

                Params.DialogSettings.DialogSplashTimeOut = OriginalData.DialogSettings.DialogSplashTimeOut
                Params.DialogSettings.ImageBackground = OriginalData.DialogSettings.ImageBackground
                Params.DialogSettings.ImageSplash = OriginalData.DialogSettings.ImageSplash
                Params.DialogSettings.ImageTop = OriginalData.DialogSettings.ImageTop
                Params.DialogSettings.TitleFontColorIsBlack = OriginalData.DialogSettings.TitleFontColorIsBlack
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Copies the nine flags, then lets SetSetupLanguageCount clear those the system code page
        ''' rules out. After this method the flags in Params may therefore differ from OriginalData.
        ''' </summary>
        Private Sub IniDialogSetupLanguageSection()
            Try
                Params.DialogSetupLanguage.IsInstallLanguage = OriginalData.DialogSetupLanguage.IsInstallLanguage
                Params.DialogSetupLanguage.LockInstallLanguage = OriginalData.DialogSetupLanguage.LockInstallLanguage
                Params.DialogSetupLanguage.German = OriginalData.DialogSetupLanguage.German
                Params.DialogSetupLanguage.English = OriginalData.DialogSetupLanguage.English
                Params.DialogSetupLanguage.French = OriginalData.DialogSetupLanguage.French
                Params.DialogSetupLanguage.Spanish = OriginalData.DialogSetupLanguage.Spanish
                Params.DialogSetupLanguage.Italian = OriginalData.DialogSetupLanguage.Italian
                Params.DialogSetupLanguage.Japanese = OriginalData.DialogSetupLanguage.Japanese
                Params.DialogSetupLanguage.Chinese = OriginalData.DialogSetupLanguage.Chinese
                Params.DialogSetupLanguage.Taiwanese = OriginalData.DialogSetupLanguage.Taiwanese
                Params.DialogSetupLanguage.Korean = OriginalData.DialogSetupLanguage.Korean

                ' Runs before SetDefaultLanguage in Initialize, which reads the flags as left
                ' here.
                SetSetupLanguageCount()

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogSecuritySection()
            Try

                Params.DialogSecurity.ShowDialog = OriginalData.DialogSecurity.ShowDialog

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogRecordSection()
            Try

                Params.DialogRecord.ShowDialog = OriginalData.DialogRecord.ShowDialog

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogReadMeSection()
            Try

                Params.DialogReadMe.ReadMeFile.German = OriginalData.DialogReadMe.German
                Params.DialogReadMe.ReadMeFile.English = OriginalData.DialogReadMe.English
                Params.DialogReadMe.ReadMeFile.French = OriginalData.DialogReadMe.French
                Params.DialogReadMe.ReadMeFile.Spanish = OriginalData.DialogReadMe.Spanish
                Params.DialogReadMe.ReadMeFile.Italian = OriginalData.DialogReadMe.Italian
                Params.DialogReadMe.ReadMeFile.Japanese = OriginalData.DialogReadMe.Japanese
                Params.DialogReadMe.ReadMeFile.Chinese = OriginalData.DialogReadMe.Chinese
                Params.DialogReadMe.ReadMeFile.Taiwanese = OriginalData.DialogReadMe.Taiwanese
                Params.DialogReadMe.ReadMeFile.Korean = OriginalData.DialogReadMe.Korean

                Params.DialogReadMe.ShowReadMePath = OriginalData.DialogReadMe.ShowReadMePath

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub
        Private Sub IniDialogProductSelectedSection()
            Try
                Params.DialogProductSelected.ShowDialog = OriginalData.DialogProductSelected.ShowDialog
                Params.DialogProductSelected.ShowUnattendedInstChkBox = OriginalData.DialogProductSelected.ShowUnattendedInstChkBox
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogProductSection()
            Try

                Params.DialogProduct.ShowDiscSpace = OriginalData.DialogProduct.ShowDiscSpace
                Params.DialogProduct.ShowDiscSpaceButton = OriginalData.DialogProduct.ShowDiscSpaceButton
                Params.DialogProduct.ShowDriveSelectionButton = OriginalData.DialogProduct.ShowDriveSelectionButton
                Params.DialogProduct.UpdateGrayChkBox = OriginalData.DialogProduct.UpdateGrayChkBox

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogPackageUserSection()
            Try

                Params.DialogPackageUser.ShowDialog = OriginalData.DialogPackageUser.ShowDialog
                Params.DialogPackageUser.ShowDefaultInstPath = OriginalData.DialogPackageUser.ShowDefaultInstPath
                Params.DialogPackageUser.ShowDefaultInstPathButton = OriginalData.DialogPackageUser.ShowDefaultInstPathButton

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogPackageSection()
            Try

                Params.DialogPackage.ShowDialog = OriginalData.DialogPackage.ShowDialog
                Params.DialogPackage.AllowUserPackageUpdate = OriginalData.DialogPackage.AllowUserPackageUpdate

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogInstallTypeSection()
            Try

                Params.DialogInstallType.ShowDialog = OriginalData.DialogInstallType.ShowDialog
                Params.DialogInstallType.ShowUninstallOption = OriginalData.DialogInstallType.ShowUninstallOption
                Params.DialogInstallType.ShowUpdateOption = OriginalData.DialogInstallType.ShowUpdateOption

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogInstallationSection()
            Try

                Params.DialogInstallation.IsInstallOrderAfterVersionCheck = OriginalData.DialogInstallation.IsInstallOrderAfterVersionCheck
                Params.DialogInstallation.ShowNodeSetting = OriginalData.DialogInstallation.ShowNodeSetting
                Params.DialogInstallation.WaitAppTitle = OriginalData.DialogInstallation.WaitAppTitle

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Each language text is stored first and then turned into its LanguagesBoolean, so every
        ''' set comes from the text just read.
        ''' </summary>
        Private Sub IniDialogInstalLanguageSection()
            Try
                Params.DialogInstallLanguage.DefaultLanguage = OriginalData.DialogInstallLanguage.DefaultLanguage
                Params.DialogInstallLanguage.DefaultLanguageSet = _commonParamFunction.GetLanguageBoolean(Params.DialogInstallLanguage.DefaultLanguage)
                Params.DialogInstallLanguage.MustLanguage = OriginalData.DialogInstallLanguage.MustLanguage
                Params.DialogInstallLanguage.MustLanguageSet = _commonParamFunction.GetLanguageBoolean(Params.DialogInstallLanguage.MustLanguage)
                Params.DialogInstallLanguage.OrderLanguage = OriginalData.DialogInstallLanguage.OrderLanguage
                Params.DialogInstallLanguage.OrderLanguageSet = _commonParamFunction.GetLanguageBoolean(Params.DialogInstallLanguage.OrderLanguage)
                Params.DialogInstallLanguage.PersistRegKey = OriginalData.DialogInstallLanguage.PersistRegKey
                Params.DialogInstallLanguage.ShowInfoText = OriginalData.DialogInstallLanguage.ShowInfoText
                Params.DialogInstallLanguage.ShowInUpdateMode = OriginalData.DialogInstallLanguage.ShowInUpdateMode
                Params.DialogInstallLanguage.ShowOnlySupportedLanguages = OriginalData.DialogInstallLanguage.ShowOnlySupportedLanguages
                Params.DialogInstallLanguage.SelectOnlySupportedLanguages = OriginalData.DialogInstallLanguage.SelectOnlySupportedLanguages
                Params.DialogInstallLanguage.ToggleChsTwLanguage = OriginalData.DialogInstallLanguage.ToggleChsTwLanguage

                ' Pruning runs only when SelectOnlySupportedLanguages is set, and only after all
                ' three sets exist, because it removes entries from each of them. The texts keep
                ' their original values.
                If Params.DialogInstallLanguage.SelectOnlySupportedLanguages Then
                    SelectOnlySupportLangForInstallLanguage()
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogLicenseSection()
            Try

                Params.DialogLicense.LicenseFile.German = OriginalData.DialogLicense.German
                Params.DialogLicense.LicenseFile.English = OriginalData.DialogLicense.English
                Params.DialogLicense.LicenseFile.French = OriginalData.DialogLicense.French
                Params.DialogLicense.LicenseFile.Spanish = OriginalData.DialogLicense.Spanish
                Params.DialogLicense.LicenseFile.Italian = OriginalData.DialogLicense.Italian
                Params.DialogLicense.LicenseFile.Japanese = OriginalData.DialogLicense.Japanese
                Params.DialogLicense.LicenseFile.Chinese = OriginalData.DialogLicense.Chinese
                Params.DialogLicense.LicenseFile.Taiwanese = OriginalData.DialogLicense.Taiwanese
                Params.DialogLicense.LicenseFile.Korean = OriginalData.DialogLicense.Korean

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' When the section is absent, every information file entry stays empty and
        ''' SetInformationFile resolves to an empty path.
        ''' </summary>
        Private Sub IniDialogInformationSection()
            Try
                If OriginalData.DialogInformation IsNot Nothing Then
                    Params.DialogInformation.InformationFile.German = OriginalData.DialogInformation.German
                    Params.DialogInformation.InformationFile.English = OriginalData.DialogInformation.English
                    Params.DialogInformation.InformationFile.French = OriginalData.DialogInformation.French
                    Params.DialogInformation.InformationFile.Spanish = OriginalData.DialogInformation.Spanish
                    Params.DialogInformation.InformationFile.Italian = OriginalData.DialogInformation.Italian
                    Params.DialogInformation.InformationFile.Japanese = OriginalData.DialogInformation.Japanese
                    Params.DialogInformation.InformationFile.Chinese = OriginalData.DialogInformation.Chinese
                    Params.DialogInformation.InformationFile.Taiwanese = OriginalData.DialogInformation.Taiwanese
                    Params.DialogInformation.InformationFile.Korean = OriginalData.DialogInformation.Korean

                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogIdentificationSection()
            Try
                Params.DialogIdentification.ShowDialog = OriginalData.DialogIdentification.ShowDialog
                Params.DialogIdentification.ShowSerialNumber = OriginalData.DialogIdentification.ShowSerialNumber

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniDialogDoneSection()

            Try

                Params.DialogDone.ShowLicenseButton = OriginalData.DialogDone.ShowLicenseButton
                Params.DialogDone.ShowReadMeInfo = OriginalData.DialogDone.ShowReadMeInfo
                Params.DialogDone.ShowRebootOptionButtons = OriginalData.DialogDone.ShowRebootOptionButtons

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniComponentPoolOrder()
            Try

                If OriginalData.ComponentPoolOrder IsNot Nothing Then
                    Params.ListComponentPoolOrder = OriginalData.ComponentPoolOrder.ListComponentPoolOrder
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniChecksSection()
            Dim specialMessage As String = String.Empty
            Try
                Params.Checks.Chk2LevelProductDepend = OriginalData.Checks.Chk2LevelProductDepend
                Params.Checks.ChkAdmin = OriginalData.Checks.ChkAdmin
                Params.Checks.ChkBundlePathSpace = OriginalData.Checks.ChkBundlePathSpace
                Params.Checks.ChkDcom = OriginalData.Checks.ChkDcom
                Params.Checks.ChkMsi = OriginalData.Checks.ChkMsi
                Params.Checks.ChkVersion8Digits = OriginalData.Checks.ChkVersion8Digits
                Params.Checks.ChkPackage = OriginalData.Checks.ChkPackage
                If Not String.IsNullOrEmpty(Params.Checks.ChkPackage) Then
                    ' ChkPackage holds key, value and bitness joined by the literal "]-["; any
                    ' other part count leaves ChkPackageItems at its defaults. Example:
                    ' "HKLM\Soft\Prod\Ver]-[5.0]-[32bit" gives Key "HKLM\Soft\Prod\Ver", ValueName
                    ' "Ver", Value "5.0" and Is64Bit False.
                    Dim value() As String = Params.Checks.ChkPackage.Split(New String() {"]-["}, StringSplitOptions.None)
                    If value.Length = 3 Then
                        ' Set before the items are filled, so an exception while filling them is
                        ' logged with a hint to the ChkPackage entry; an earlier exception is
                        ' logged without it.
                        specialMessage = "Check your Setups.ini File Section Checks->ChkPackage."
                        Params.Checks.ChkPackageItems.Key = value(0)
                        Dim key() As String = Params.Checks.ChkPackageItems.Key.Split(New String() {"\"}, StringSplitOptions.None)
                        ' ValueName is the last backslash-separated segment, while Key keeps the
                        ' full text including that segment.
                        Params.Checks.ChkPackageItems.ValueName = key(key.Length - 1)
                        Params.Checks.ChkPackageItems.Value = value(1)
                        ' Anything other than "32BIT" in any case, including a typo or an empty
                        ' third part, counts as 64-bit.
                        Params.Checks.ChkPackageItems.Is64Bit = CBool(IIf(value(2).ToUpperInvariant = "32BIT", False, True))
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, specialMessage)
            End Try


        End Sub

        Private Sub IniBackgroundSection()
            Try

                ' Accepts a colour name or its number; unrecognized text gives White.
                Select Case OriginalData.Background.CaptionColor.ToLowerInvariant

                    Case "white", "0"
                        Params.Background.CaptionColor = SetupsIniParams.BackgroundCaptionColor.White

                    Case "black", "1"
                        Params.Background.CaptionColor = SetupsIniParams.BackgroundCaptionColor.Black

                    Case "darkgray", "2"
                        Params.Background.CaptionColor = SetupsIniParams.BackgroundCaptionColor.DarkGray

                    Case Else
                        Params.Background.CaptionColor = SetupsIniParams.BackgroundCaptionColor.White

                End Select

                Params.Background.Image = OriginalData.Background.Image
                Params.Background.ImageTopStripe = OriginalData.Background.ImageTopStripe
                Params.Background.ShowTopStripe = OriginalData.Background.ShowTopStripe

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        Private Sub IniBundleSection()
            Try

                ' BundlePath is not copied here, because IniBundlePath has already set it from the
                ' command line, the ini or the program directory.
                Params.Bundle.AllowUncPath = OriginalData.Bundle.AllowUncPath
                Params.Bundle.AllowSystemAccount = OriginalData.Bundle.AllowSystemAccount
                Params.Bundle.FrameLicense = OriginalData.Bundle.FrameLicense
                Params.Bundle.KmVersion = OriginalData.Bundle.KMVersion
                Params.Bundle.OnlyUpdate = OriginalData.Bundle.OnlyUpdate

                Params.Bundle.PersistVersion = OriginalData.Bundle.PersistVersion
                If Not String.IsNullOrEmpty(Params.Bundle.PersistVersion) Then
                    ' PersistVersion must split at "]-[" into exactly two parts, key then value;
                    ' otherwise PersistVersionItems keeps its empty defaults. Example:
                    ' "Key\Path]-[1.2" gives Key "Key\Path" and Value "1.2".
                    Dim value() As String = Params.Bundle.PersistVersion.Split(New String() {"]-["}, StringSplitOptions.None)
                    If value.Length = 2 Then
                        Params.Bundle.PersistVersionItems.Key = value(0)
                        Params.Bundle.PersistVersionItems.Value = value(1)
                    End If
                End If

                Params.Bundle.SetupsIniVersion = OriginalData.Bundle.SetupsIniVersion
                Params.Bundle.ShowNoTitle = OriginalData.Bundle.ShowNoTitle
                Params.Bundle.SsfSearchLevel = OriginalData.Bundle.SsfSearchLevel
                Params.Bundle.Title = OriginalData.Bundle.Title
                ' Sorting accepts a name or its number; unrecognized text gives Default.
                Select Case OriginalData.Bundle.SortSsfFiles.ToLowerInvariant
                    Case "default", "0"
                        Params.Bundle.SortSsfFiles = SetupsIniParams.SortSsfFiles.Default
                    Case "ascending", "1"
                        Params.Bundle.SortSsfFiles = SetupsIniParams.SortSsfFiles.Ascending
                    Case "descending", "2"
                        Params.Bundle.SortSsfFiles = SetupsIniParams.SortSsfFiles.Descending
                    Case Else
                        Params.Bundle.SortSsfFiles = SetupsIniParams.SortSsfFiles.Default
                End Select

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Decides which Setups.ini is in use and where the bundle lives. A bundle path from the
        ''' command line wins. Otherwise the ini's own BundlePath with placeholders resolved is
        ''' used, or the program directory when that entry is empty. When no Setups.ini exists at
        ''' either location, BundlePath stays empty.
        ''' </summary>
        Private Sub IniBundlePath()
            Try
                ' Debug mode always redirects to the command-line bundle path, even when a
                ' Setups.ini sits next to the program.
                If Not IO.File.Exists(FileFullPath) Or CommonFunction.IsInDebugMode Then
                    FileFullPath = IO.Path.Combine(PublicInstances.PCommandline.BundlePath, "Setups.ini")
                End If

                If IO.File.Exists(FileFullPath) Then
                    If Not String.IsNullOrEmpty(PublicInstances.PCommandline.BundlePath) Then
                        Params.Bundle.BundlePath = FileDisk.NormalizePath(PublicInstances.PCommandline.BundlePath)
                    Else
                        If String.IsNullOrEmpty(OriginalData.Bundle.BundlePath) Then
                            Params.Bundle.BundlePath = My.Application.Info.DirectoryPath 'if there is no bundlepath section in setups.ini
                        Else
                            Params.Bundle.BundlePath = Placeholder2.CheckForPlaceholder(OriginalData.Bundle.BundlePath, False)
                        End If
                        ' A single character is taken as a drive letter: "D" becomes "D:\".
                        If Params.Bundle.BundlePath.Length = 1 Then
                            Params.Bundle.BundlePath = Params.Bundle.BundlePath + ":\"
                        End If

                        'BundlePath in bundle.ini for SecOpv will be at single backslash. For CDP also. This wasn't the case for SecOpv in standard media (double backslashes).
                        Params.Bundle.BundlePath = FileDisk.NormalizePath(Params.Bundle.BundlePath)
                    End If
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

#End Region

#End Region

#End Region

#End Region

    End Class
End Namespace
