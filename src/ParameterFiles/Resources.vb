Option Explicit On
Option Strict On

Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Language

Namespace ParameterFiles

    Friend NotInheritable Class Resources

#Region "Properties"
        ''' <summary>
        ''' Each value is the numeric key written before "=" in a .rulf file. GetResource looks a
        ''' text up by the decimal form of the value, so changing a number breaks the link to every
        ''' translated file.
        ''' </summary>
        Public Enum ResourceId
            ''' <summary>
            ''' No file entry is expected for 0, so GetResource(None) normally logs an error and
            ''' returns an empty string.
            ''' </summary>
            None = 0

            'Strings für Dialoge
            Dep = 372
            ''' <summary>
            ''' AddResource searches the first line of each file for "100" to find where the real
            ''' content starts, so every .rulf file must begin with this id.
            ''' </summary>
            AdminCheck = 100
            BackButton = 101
            ContinueButton = 102
            CancelButton = 103
            ExitMessage = 104
            Megabyte = 105
            MegabyteShort = 106
            KilobyteShort = 363
            GigabyteShort = 364
            NotFixedDrive = 107
            NoButton = 108
            OkButton = 109
            RebootRequiered = 110
            Wordpad = 111
            YesButton = 112

            'Question Dialog
            OptYesExt = 370
            OpenSourceButton = 371

            'Diskcheck Dialog
            DiscCheckMessage1 = 271
            DiscCheckMessage2 = 272

            'Installation Dialog
            InstallButton = 330

            'Terminstallation Dialog
            TermInstallation = 348
            TermInstallBegin = 349
            Termbundlebegin = 374
            Checkuncstart = 350
            'Package Dialog
            'All UserOrPackageStrings have values to identify right resource strings
            UserOrPackageInstruction = 321
            UserOrPackageInstruction2 = 322
            UserOrPackageOptpackage = 323
            UserOrPackagePackagedef = 324
            UserOrPackageOptuser = 325
            UserOrPackageUserdef = 326
            UserOrPackageFrame = 327

            'Browse Dialog
            BrowseInstructions = 114
            BrowseSaveas = 302
            BrowseDrives = 116
            BrowsePath = 117
            BrowsePathnotvalid1 = 118
            BrowsePathnotvalid2 = 119

            'CustomDialog
            CustomBrowsedirbtn = 126
            CustomForm = 273
            CustomUpdate = 286
            CustomDeinstall = 289
            CustomInstructions = 128
            CustomInstructionsupdate = 320
            CustomDestination = 129
            CustomNotenoughspace1 = 131
            CustomNotenoughspace2 = 132
            Readmebtn = 133
            ReadmeReadmebtn2 = 295
            CustomRequiredon = 134
            CustomRequiredon2 = 301
            CustomTimeformat = 136
            CustomNoproductselect = 292
            SetupTypeNopackageselect = 338
            CustomNewlicence = 294
            CustomDeinstallation = 298
            CustomOlderversion = 312
            CustomHfversion = 369
            CustomDeinstallaffirm = 318
            Helpbtn = 346
            Diskspacebtn = 357

            'Done Dialog
            Donebtn = 147
            DoneNoerrorsoccured = 148
            DoneRebootyes = 149
            DoneRebootno = 150
            DoneRebootdef = 151
            DoneReadme = 152
            DoneMustreboot = 153
            DoneErrorsoccured = 154
            DoneSetupfailed = 155
            DoneLicensingfailed = 156
            DoneCancelsetup = 306
            DoneDeinstallmsg = 297
            DoneCancelsetuptext1 = 308
            DoneCancelsetuptext2 = 309
            DoneRecord = 317
            DoneAuthorbtn = 331

            'Identification Dialog
            Identificationsinstruction = 250
            Identificationsinstruction2 = 251
            Namelabel = 159
            Companylabel = 160
            Serialnumberlabel = 161
            Iecheckform = 162
            Iechecklabel = 163
            Iechecklabelsoft1 = 164
            Iechecklabelsoft2 = 165

            'Informationform
            Informationlabel = 167

            'Global
            Abordbtn = 169
            Abordmessage = 368
            Filenotfoundmsg = 170
            Filenotfoundmsg2 = 351
            Setupfailedmsg = 171
            Abordmsg = 172
            Deinstallationinprogress = 173
            Installationinprogress = 174
            Installationok = 175
            Installationfailed = 176
            Criticalcomponentfailed1 = 177
            Criticalcomponentfailed2 = 178
            Rebootmsg1 = 196
            Rebootmsg2 = 197
            Rebootmsg3 = 198
            Filecheckmsg = 269
            Checknetwork = 333
            Setupisalreadyinstalled = 358

            'Language Dialog
            Languageinstructions = 200
            German = 201
            English = 202
            French = 203
            Italian = 204
            Spanish = 205
            Japanese = 270
            Chinese = 122
            Taiwanese = 366
            Korean = 365
            Languagetext = 367

            'Package Dialog
            Checkpackageform = 209
            Checkpackage = 210

            'Readme Dialog
            ReadmeContain = 212
            ReadmeWantyou = 213
            ReadmeYoufind = 291
            Readmeformbtn = 214
            Readmeinstruction = 303
            Readmeinstruction2 = 304

            'Search Dialog
            Search = 224
            Searchmsg = 225

            'Setuptype Dialog
            Descriptionframe = 229
            ''' <summary>
            ''' Setuptypeinstructions2 and Setuptypeinstructions3 share 278 and 279 with
            ''' Installtypeinstruction and Installtypeinstruction2 further down, so each pair
            ''' returns the same text.
            ''' </summary>
            Setuptypeinstructions2 = 278
            Setuptypeinstructions3 = 279

            'Wait Dialog
            Waittext = 234
            Cdupdatecheck = 310

            'Welcome Dialog
            Welcome1 = 243
            Welcome2 = 244
            Welcome3 = 245
            Welcome4 = 246
            Welcome5 = 247
            Msgnotsupportos = 248
            Browseinstructions2 = 249

            'Dialog Information
            Informationinstruction = 252
            Informationinstruction2 = 253

            'Language
            Languageinstruction = 254
            Languageinstruction2 = 255

            'Dialog License
            Licenseinsruction = 256
            Licenseinsruction2 = 257
            Licenseinsruction3 = 388
            Optyes = 258
            Optyes2 = 389
            Optno = 259

            'Search Dialog
            Searchinstruction = 262
            Searchinstruction2 = 263
            Statuslabel = 264
            Statuslabelnetwork = 332
            Statuslabelreadinfo = 336
            Statuslabelanalyseinfo = 337

            'Update Dialog
            Updateinstruction = 265
            Updateinstruction2 = 266

            Licenseneeded = 274
            Licenseneeded2 = 275

            Cmdprint = 276
            Cmdsaveas = 277
            Cmdnotepad = 123

            'Setuptype Dialog
            Installtypeinstruction = 278
            Installtypeinstruction2 = 279
            InstallTypeOptionnewinstall = 280
            InstallTypeOptionuninstall = 281
            InstallTypeOptionupdate = 282
            InstallTypeLabelnewinstall = 283
            InstallTypeLabelupdate = 284
            InstallTypeLabeluninstall = 285

            Productselectioninstruction = 328
            Productselectioninstruction2 = 329

            NoAutorization = 299

            ProductSelEstimatetime = 130

            'Record
            Recordinstruction = 313
            Recordinstruction2 = 314
            Recordcheckbox = 315
            Recorddescription = 316

            Actualtext = 319

            'help symbols
            Helpinstruction = 339
            Helpcheck = 340
            Helpupgrade = 341
            Helptriangle = 347
            Helpuncheck = 343
            Helpchecked = 342
            Helpgrayuncheck = 345
            Helpgraychecked = 344

            'Destination
            Freedriveinstructions = 354
            Freedriveinstructions2 = 355

            Drivelabel = 352
            Disksize = 353
            Diskfree = 356

            'Product selection dialog
            ProductSelCheckBoxUnattendedInstallation = 373

            'Raschmd
            ContinueQuestion = 375

            Osmsgwarning = 376
            Osmsgallowed = 377

            NetworkEnable = 378

            'Filecheck
            FileCheckMsg2 = 379

            'Notaus
            Notausmsg = 380

            'Secon
            Seconlabel = 381
            Seconlabel2 = 382
            SeconAcceptChange = 385
            SeconNoChangeContinue = 386

            SaveBtn = 387

            'SIMCO Setup view ID
            DoneRecordSimco = 390
            DoneRecordPackageSimco = 391
            Sqlinstruction = 392
            Sqlinstruction2 = 393
            SqlNewInstance = 394
            SqlInstanceName = 395
            SqlExistingInstances = 396
            SqlDescription = 397
            SqlReportingService = 398
            Sql64BitInstance = 399
            SqlEditiontype = 400
            SqlRelease = 401
            SqlVersion = 402
            SqlYes = 403
            SqlNo = 404
            Componentpool = 405
            Terabyteshort = 406
            NetworkCheck = 407
            SaveFilename = 408
            SqlTitel = 409


        End Enum
#End Region

        ''' <summary>
        ''' This resource item contains the actual language resource.
        ''' </summary>
        Private _actualResource As Resource

        ''' <summary>
        ''' The resource item which is saved.
        ''' </summary>
        Private _oldResource As Resource

        ''' <summary>
        ''' Resources are appended in file enumeration order and never removed. If ReadResources
        ''' runs twice, every language is listed twice, and the lookups below keep using the first
        ''' entry.
        ''' </summary>
        Private ReadOnly _listResources As List(Of Resource)

        Public Sub New()
            _listResources = New List(Of Resource)
        End Sub


        Private _rulfFilesList As ArrayString

        ''' <summary>
        ''' Reads all resources.
        ''' </summary>
        ''' <returns>Returns if operation was successful or not</returns>
        ''' <remarks></remarks>
        Public Function ReadResources(ByRef resourcePath As String) As Boolean
            Dim uniHandler As New UnicodeHandling
            Dim diskHandler As New FileDisk
            ' resourcePath is ByRef, so the normalized path assigned below is also written back to
            ' the caller. File names are later joined to it by plain concatenation, so the
            ' normalized path must end in a separator.
            Try
                'Collect all files from resource path.
                resourcePath = FileDisk.NormalizePath(resourcePath)
                _rulfFilesList = diskHandler.FilesToArray(resourcePath, False, False, ".rulf", String.Empty)
                PrintLogHeader("Resource")
                PrintLog("Find Resourcefiles count=" & _rulfFilesList.Count)
                'Read resource
                Dim content As String, resourceName As String
                ' Each .rulf file becomes one Resource. A file that AddResource rejects is only
                ' logged: it does not change the return value, and the other files still load.
                For Each resourceFile As String In _rulfFilesList.GetList
                    resourceName = System.IO.Path.GetFileNameWithoutExtension(resourceFile)
                    content = uniHandler.UnicodeFile_Read(resourcePath & resourceFile, True)
                    If AddResource(resourceName, content) Then
                        PrintLog("Read Resourcefile '" & resourcePath & resourceFile & "'")
                    Else
                        PrintLog("Couldn't read the Resourcefile '" & resourcePath & resourceFile & "'")
                    End If
                Next
                ' True only means the folder was listed and every file was read without an
                ' exception. It is also True when no .rulf file was found or every file was
                ' rejected.
                ReadResources = True
            Catch e As Exception
                ' On an exception the loop stops. Resources added before the failure stay in
                ' _listResources.
                PrintLogError("Resources", "ReadResources", "", Nothing)
                ReadResources = False
            End Try
        End Function

        ''' <summary>
        ''' Never throws. Every failure comes back as String.Empty, so callers cannot tell a missing
        ''' text from an empty one.
        ''' </summary>
        Public Function GetResource(ByRef resourceId As ResourceId) As String
            Try
                If _actualResource IsNot Nothing Then
                    ' The enum is turned into its decimal key, e.g. DiscCheckMessage1 -> 271 ->
                    ' "271". A file key written as " 271" or "0271" is stored as it stands and
                    ' never matches here.
                    Return _actualResource.RessourceItems(CStr(CInt(resourceId))).Text
                Else
                    ' This is the result until SetLanguageItem has found a match, or after
                    ' RestoreResourceStatus ran with nothing saved.
                    Return String.Empty
                End If
            Catch e As Exception
                ' An id missing from the current language ends here through the dictionary's
                ' KeyNotFoundException. There is no fallback to another language.
                PrintLogError("Resources", "GetResource", "", Nothing)
                Return String.Empty
            End Try
        End Function

#Region "Setting Languages"
        ''' <summary>
        ''' Check if language exists.
        ''' </summary>
        ''' <param name="language"></param>
        ''' <returns>Return true, if the given language exists</returns>
        ''' <remarks></remarks>
        Public Function ExistLanguage(ByRef language As String) As Boolean
            'Split up language information into language and country information
            Dim lang As String
            Dim country As String = String.Empty
            Dim languageSplit() As String
            Dim languageOnly As Boolean
            Try
                ' "de-DE" gives language "de" and country "DE". "de" alone switches to
                ' language-only matching. Parts after a second "-" are ignored. A null argument
                ' throws, and the error is logged as a False result.
                languageSplit = language.Split("-"c)
                If languageSplit.Length > 1 Then
                    lang = languageSplit(0)
                    country = languageSplit(1)
                Else
                    languageOnly = True
                    lang = languageSplit(0)
                End If
                'Search for resource
                For Each item As Resource In _listResources
                    ' Language-only input matches the first loaded resource of that language,
                    ' whatever its country. Which one that is depends on file enumeration order.
                    If languageOnly Then
                        'Search for correct language file
                        If String.Equals(item.Language, lang, StringComparison.OrdinalIgnoreCase) Then
                            Return True
                        End If
                    Else
                        'Search for correct language and country file
                        If String.Equals(item.Language, lang, StringComparison.OrdinalIgnoreCase) AndAlso _
                           String.Equals(item.Country, country, StringComparison.OrdinalIgnoreCase) Then
                            Return True
                        End If
                    End If
                Next
                ' This matching must stay identical to SetLanguageItem's, so that a True result
                ' here guarantees SetLanguageItem will switch.
                Return False
            Catch ex As Exception
                PrintLogError("Resources", "SetLanguageItem", "", Nothing)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Set a given language which is in th liste of available languages
        ''' </summary>
        ''' <param name="language"></param>
        ''' <remarks></remarks>
        Public Sub SetLanguageItem(ByRef language As String)
            'Split up language information into language and country information
            Dim lang As String
            Dim country As String = String.Empty
            Dim languageSplit() As String
            Dim languageOnly As Boolean
            Try
                languageSplit = language.Split("-"c)
                If languageSplit.Length > 1 Then
                    lang = languageSplit(0)
                    country = languageSplit(1)
                Else
                    languageOnly = True
                    lang = languageSplit(0)
                End If
                'Search for resource and set as current resource
                For Each item As Resource In _listResources
                    ' Same rules as ExistLanguage. If nothing matches, the loop ends without
                    ' assigning, and the previously selected language stays active.
                    If languageOnly Then
                        'Search for correct language file
                        If String.Equals(item.Language, lang, StringComparison.OrdinalIgnoreCase) Then
                            _actualResource = item
                            Exit For
                        End If
                    Else
                        'Search for correct language and country file
                        If String.Equals(item.Language, lang, StringComparison.OrdinalIgnoreCase) AndAlso _
                           String.Equals(item.Country, country, StringComparison.OrdinalIgnoreCase) Then
                            _actualResource = item
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
                ' A null argument ends here, and the current resource is left unchanged.
                PrintLogError("Resources", "SetLanguageItem", "", Nothing)
            End Try
        End Sub

        ''' <summary>
        ''' There is only one saved slot. A second call overwrites the first, and the Resource is
        ''' shared, not copied.
        ''' </summary>
        Public Sub SaveResourceStatus()
            _oldResource = _actualResource
        End Sub

        ''' <summary>
        ''' _oldResource is not cleared, so this can be repeated. Calling it before any save sets
        ''' the current resource to Nothing, and GetResource then returns empty strings.
        ''' </summary>
        Public Sub RestoreResourceStatus()
            _actualResource = _oldResource
        End Sub
#End Region

        ''' <summary>
        ''' Adds resources to the list.
        ''' </summary>
        ''' <param name="resourceName">Name of the resource file.</param>
        ''' <param name="content">All resource items.</param>
        ''' <returns>Returns if operation was successful or not</returns>
        ''' <remarks></remarks>
        Public Function AddResource(ByRef resourceName As String, ByRef content As String) As Boolean
            Dim lines() As String
            Dim itemParts() As String
            Dim index As Integer
            Dim headLineIndex As Integer
            ' newResource is added to the list only after every line has been parsed. If the file
            ' is rejected, _listResources is left unchanged.
            Dim newResource As New Resource

            Try
                'Get each content line.
                lines = Split(content, Environment.NewLine)

                'Delete unicode characters in the first line.
                headLineIndex = lines(0).IndexOf("100", StringComparison.OrdinalIgnoreCase)
                ' Everything before the first "100" is dropped, including any leading marker left
                ' by reading the file. If the first line has no "100", nothing is cut. The leading
                ' characters then stay in the first key, CInt fails on it, and that entry is lost.
                If headLineIndex > -1 Then
                    lines(0) = lines(0).Substring(headLineIndex)
                End If
                ' The file name must be "language-country", e.g. "en-US" -> Language "en", Country
                ' "US". A name without "-" makes index 1 throw, and the whole file is rejected.
                newResource.Language = resourceName.Split("-"c)(0)
                newResource.Country = resourceName.Split("-"c)(1)
                'Analyze each line.
                For index = 0 To lines.Length - 1

                    'Only proceed line where a equals sign exists.
                    If lines(index).IndexOf("=", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        ' The line is cut at every "=", and only the first two parts are used.
                        ' "105=a=b" stores "a", so a text cannot contain "=". Lines without "=",
                        ' such as blank lines or notes, are skipped.
                        itemParts = lines(index).Split("="c)
                        ' A key with an empty text ("105=") is not stored at all, so GetResource
                        ' treats it like a missing id.
                        If Not String.IsNullOrEmpty(itemParts(1)) Then
                            newResource.AddRessourceItem(itemParts(0), itemParts(1))
                        End If
                    End If
                Next
                _listResources.Add(newResource)
                AddResource = True
            Catch e As Exception
                PrintLogError("Resources", "AddResource", "", Nothing)
                AddResource = False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' This is a resource containing all available resources which are needed for an installation.
    ''' </summary>
    ''' <remarks></remarks>
    Friend NotInheritable Class Resource
#Region "constructor / destructor"
        Public Sub New()
            Language = String.Empty
            Country = String.Empty
            ' One language-country file. Its texts are keyed by the id string exactly as written
            ' in the file. Ignoring case has no effect on numeric keys.
            RessourceItems = New Dictionary(Of String, ResourceItem)(StringComparer.OrdinalIgnoreCase)
        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' Defines the language of a resoucetext
        ''' </summary>
        ''' <remarks></remarks>
        Property Language() As String

        ''' <summary>
        ''' Defines the country of a resoucetext
        ''' </summary>
        ''' <remarks></remarks>
        Property Country() As String

        ''' <summary>
        ''' All resourceIdItems for this language and country.
        ''' </summary>
        ''' <remarks></remarks>
        Property RessourceItems() As Dictionary(Of String, ResourceItem)
#End Region

#Region "Subs / Functions"
        ''' <summary>
        ''' Adds new RessourceItem to the ressourceItem collection
        ''' </summary>
        ''' <param name="ressourceId"></param>
        ''' <param name="value"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function AddRessourceItem(ByRef ressourceId As String, ByRef value As String) As Boolean
            Dim item As New ResourceItem
            Try
                ' A key that CInt cannot convert throws here, and that line is skipped. The rest
                ' of the file still loads.
                item.Id = CInt(ressourceId)
                item.Text = value
                ' A duplicate id makes Add throw, so the first occurrence in the file wins and
                ' later ones are only logged.
                RessourceItems.Add(ressourceId, item)
            Catch ex As Exception
                PrintLogError("Resource", "AddRessourceItem", "", Nothing)
            End Try
        End Function
#End Region

    End Class

    ''' <summary>
    ''' In this item one text resource is collected, id and text
    ''' </summary>
    ''' <remarks></remarks>
    Friend NotInheritable Class ResourceItem
        Public Sub New()
            Id = 0
            Text = String.Empty
        End Sub

        ''' <summary>
        ''' A resource item id
        ''' </summary>
        ''' <remarks></remarks>
        Property Id() As Integer

        ''' <summary>
        ''' A resource item text
        ''' </summary>
        ''' <remarks></remarks>
        Property Text() As String
    End Class

    Public Class SetupsIniPlaceholderUserDef

        Property PropName As String
        Property PropValue As String
        Property PropTerm As String

    End Class

#Region "Setups.ini"
    Friend NotInheritable Class SetupsIniEnums

        ''' <summary>
        ''' None = 0 and NewInstallDialog = 1, by implicit numbering.
        ''' </summary>
        Public Enum DialogActions
            None
            NewInstallDialog
        End Enum

        Public Enum SeconHandling
            ''' <summary>
            ''' NoParameter is set to -1 explicitly. The following members count on from it: None =
            ''' 0, Rahmensetup = 1, ProductSetup = 2, ProductSetupShowAllXmlFiles = 3.
            ''' </summary>
            NoParameter = -1
            None
            Rahmensetup
            ProductSetup
            ProductSetupShowAllXmlFiles
        End Enum

        ''' <summary>
        ''' Defines the possible configurations.
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum SetupLanguageStatus

            ''' <summary>
            ''' Setup language is enable, but not marked as must.
            ''' </summary>
            ''' <remarks></remarks>
            Enable

            ''' <summary>
            ''' Setup language is not enable and can not be selected.
            ''' </summary>
            ''' <remarks></remarks>
            Disable

            ''' <summary>
            ''' Setup language is invisible
            ''' </summary>
            ''' <remarks></remarks>
            Hide
        End Enum

        ''' <summary>
        ''' Defines the parameters for the setups.ini
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum SetupsIniParameters
            'General configuration settings.
            SettingsAppTitleShort
            ''' <summary>
            ''' Members are numbered implicitly from 0 in declaration order (SettingsAppTitleShort =
            ''' 0, SettingsAskForSerialNumber = 1, …). Inserting or reordering members shifts every
            ''' later value, so add new members at the end wherever the numbers are stored or
            ''' compared.
            ''' </summary>
            SettingsAskForSerialNumber
            SettingsBackgroundCaptionColor
            SettingsBackgroundCaptionTop
            SettingsBackgroundImage
            SettingsBackgroundTopStripe
            SettingsBackgroundTopStripe2
            SettingsBaseInstAllowedIfHfExist
            SettingsBundlePath
            SettingsCdTitle
            SettingsCdTitleNotShow
            SettingsCheckDcom
            SettingsCheckFirstInstallProducts
            SettingsCheckForAdmin
            SettingsCheckMsi
            SettingsCheckPackageKey
            SettingsCheckPackageName
            SettingsCheckPackageValue
            SettingsCheckPackage64Bit
            SettingsCheckSourcePathSpace
            SettingsCheckVersion8Digits
            SettingsDefaultDestinationPath
            SettingsDeInstallTyp
            SettingsDeleteFileWhenReboot
            SettingsDialogActions
            SettingsDialogCaptionColor
            SettingsDialogTopImage
            SettingsDiscId
            SettingsDiscName
            'Purpose: Never dependency check in second level
            SettingsDontSecondLevelDependChk
            'Purpose: Define if radio buttons or check boxes should be shown in license dialog
            SettingsFrameLicense
            SettingsIeMinimumCondition
            SettingsIgnoreAuthorizationFailed
            SettingsInstType
            SettingsJumpOverParam
            SettingsKmVersion
            SettingsLeftSideBmp
            SettingsLevel
            SettingsLicenseManagerHandling
            SettingsLicenseManagerCaption
            SettingsMsgNewLicense
            SettingsMsiReboot
            SettingsOnlyFixedDrivesAllowed
            SettingsOnlyPacketProductCodeListIsVisible
            'Purpose: Set package product as gray check box.
            SettingsPackageProductGrayCheckBox
            SettingsPacketProductCodeIsOrder
            SettingsPackVersion
            SettingsPackVersionKey
            SettingsPackVersion64Bit
            SettingsPreCheckForIe
            SettingsProductSelectionContinueBtnText
            'Purpose: If in resource file "Readme" is defined, it can be change.
            SettingsReadMeButtonTextInReadMeDialog
            SettingsRebootAfterInstallation
            SettingsSaveInstallLanguageSettings
            SettingsSetupLanguageIsProgramLanguage
            SettingsSetupLangLockedProgramLang
            SettingsSetupMode
            SettingsSetupModeRecord
            SettingsShowAllSetupLanguages
            SettingsShowDeinstInInstallTypeDialog
            SettingsShowDiskSpaceBtn
            SettingsShowDiskSpaceInComponentDialog
            'Purpose: In the component dialog Drive selection is visible/invisible
            SettingsShowDriveSelectionInComponentDialog
            SettingsShowInstallTypDialog
            'Purpose: Switch on / off if language dialog should be displayed in update mode
            SettingsShowLanguageDialogInUpdate
            'Purpose: Switch on / off if MSI authorization dialog is shown
            SettingsShowMsiAuthorizationForm
            'Purpose: Do no show a special option Package in user type dialog, visible only if package is not installed
            SettingsShowNoPackageFormWhenPackageExist
            'Purpose: Show in the language dialog the special text.
            SettingsShowNotesInLanguageDialog
            'Purpose: Show old welcome after language dialog (for CHS compatibility)
            SettingsShowOldWelcomeForm
            SettingsShowPackageUserTypDialog
            'Purpose: To decide if products structure dialog is visible or not.
            SettingsShowProductsInStructur
            SettingsShowProductSelection
            'Purpose: Show label showing readme path
            SettingsShowReadMePathInReadMeDialog
            'Purpose: If Record method for first level is used then set to true
            SettingsShowRecordForm
            SettingsShowRegConfirmForm
            SettingsShowSecondWelcomeForm
            SettingsShowTermMessageDialog
            'Purpose: If checkbox for "unattended installation" in the product dialog must be visible
            SettingsShowUnattendedInstallationCheckBox
            SettingsShowUpdateForm
            SettingsShowUpdateInInstallTypeDialog
            SettingsShowUserRegistrationForm
            SettingsSoftSwitchIe
            SettingsUncCallAllowed
            SettingsUninstallKey
            'Purpose: Enable or disable update check Gray (CheckBox) is set for all products big setup was installed
            SettingsUpGrayCheckBox
            SettingsUserPackUpAllowed
            SettingsValidIeVersion
            SettingsVersion
            SettingsWaitForApplicationTitle
            SettingsWelcomeBmp
            SettingsWelcomeBmp2
            SettingsWelcomeTimeOut
            SetupsIniDialogDoneShowReadMeInfo
            SetupsIniInstalllanguageOrder
            SetupsIniInstalllanguageMust
            SetupsIniInstalllanguageDefault
            SetupsIniInstalllanguageNoToggleChsTw
            'Purpose: Replacement of "Setup X medium. File: <medium>. Insert Setup X medium with version..."
            SetupsIniPlaceholderMediaName
            SetupsIniRebootrunRun
            SetupsIniRebootrunOther
            SetupsIniRegistryPersistInstallPackages
            SetupsIniRegistryRemoveAllQuotationMarkInEnviromentPath
            SetupsIniSeconExe
            SetupsIniSeconExe64Bit
            SetupsIniSeconFillOnlyRepository
            SetupsIniSeconHandling
            SetupsIniSeconLogFileFullPath
            SetupsIniSeconResourcePath
            SetupsIniSeconShowSecurityChangeListDialog
            SetupsIniSeconSwitchSsc
            'Purpose Show or dont show radio button (BrowseButton) , for Package
            SetupsIniDialogUserPackageShowBrowseButton
            'Purpose Show or dont show radio button (PathLabel) , for Package
            SetupsIniDialogUserPackageShowPath
            'Purpose only part Bundle, not the full Bundle will be installed / updated
            SettingsOnlyUpdateBundle
            'Purpose: Set visibility or not of Checkboxes for Single Node Setup or Template Setup
            SetupsIniDialogInstallShowNodeSetting
            SetupsIniSQLInstanceName
            SettingsAllowSystemAccount
        End Enum

        ''' <summary>
        ''' Defines all sections in the Setups.ini file
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum SetupsIniSections

            ''' <summary>
            ''' Component pool order
            ''' </summary>
            ''' <remarks></remarks>
            ComponentPoolOrder 'From X1000

            ''' <summary>
            ''' Resource file paths.
            ''' </summary>
            ''' <remarks></remarks>
            Dialog 'From X100'From Version X007

            ''' <summary>
            ''' Directories for a setup in the correct order
            ''' </summary>
            ''' <remarks></remarks>
            GlobalProductArrangement 'From X150

            ''' <summary>
            ''' The order of the product fixed, min. and rec. definitions
            ''' </summary>
            ''' <remarks></remarks>
            GlobalProductOrder 'From X150

            ''' <summary>
            ''' All help files.
            ''' </summary>
            ''' <remarks></remarks>
            InformationFiles 'From X100'From Version X001

            ''' <summary>
            ''' Setup language mode.
            ''' </summary>
            ''' <remarks></remarks>
            InstallLanguage 'From X100'From Version X001

            ''' <summary>
            ''' All setup languages.
            ''' </summary>
            ''' <remarks></remarks>
            Languages 'From X100'From Version X001

            ''' <summary>
            ''' All license files which must be agreed before an installation can be installed.
            ''' </summary>
            ''' <remarks></remarks>
            LicenseFiles 'From X900

            ''' <summary>
            ''' All executable which should not be started directly
            ''' </summary>
            ''' <remarks></remarks>
            NotStartOnEnd 'From X500

            ''' <summary>
            ''' Open source license
            ''' </summary>
            ''' <remarks></remarks>
            OpenSourceLicense 'From X1400

            ''' <summary>
            ''' Operating systems.
            ''' </summary>
            ''' <remarks></remarks>
            Os

            ''' <summary>
            ''' Here is defined, how the packages should be installed
            ''' </summary>
            ''' <remarks></remarks>
            PackageArrangement 'From X150

            ''' <summary>
            ''' All Placeholders for the media name, CD Title or other strings.
            ''' </summary>
            ''' <remarks></remarks>
            Placeholder 'From X150

            ''' <summary>
            ''' All readme files
            ''' </summary>
            ''' <remarks></remarks>
            ReadmeFiles 'From X100'From Version X001

            ''' <summary>
            ''' Reboot workaround for Win98
            ''' </summary>
            ''' <remarks></remarks>
            RebootRun 'From X150

            ''' <summary>
            ''' Some registry entries
            ''' </summary>
            ''' <remarks></remarks>
            Registry 'From X150

            ''' <summary>
            ''' Section for Secon task (from X800)
            ''' </summary>
            ''' <remarks></remarks>
            Secon 'From X800

            ''' <summary>
            ''' Some global setup settings.
            ''' </summary>
            ''' <remarks></remarks>
            Settings

            ''' <summary>
            ''' No Installation for this user 'SSC deactivate/reactivate' and other switch off functions
            ''' </summary>
            ''' <remarks></remarks>
            Ssc 'From X1002

            ''' <summary>
            ''' Start of an application before the installation starts
            ''' </summary>
            ''' <remarks></remarks>
            StartApponBegin 'From X500

            ''' <summary>
            ''' Start of an application after the installation finished
            ''' </summary>
            ''' <remarks></remarks>
            StartApponEnd 'From X500

            ''' <summary>
            ''' Start an other setup or executable at the end of a setup.
            ''' </summary>
            ''' <remarks></remarks>
            StartOnEndExe 'From X150

            ''' <summary>
            ''' Collects all terms which can be called by setupcommand.exe
            ''' </summary>
            ''' <remarks></remarks>
            Terms 'From X500

            ''' <summary>
            ''' Contains all files where startonend is allowed for unattended installation
            ''' </summary>
            ''' <remarks></remarks>
            UnattendedInstStartAppOnEndAllowed 'From X1002

            ''' <summary>
            ''' Uninstall files and directories
            ''' </summary>
            ''' <remarks></remarks>
            Uninstall 'From X150

            ''' <summary>
            ''' Uninstallation order (for X100 to hide this interface)
            ''' </summary>
            ''' <remarks></remarks>
            UninstallOrder 'From X100

            ''' <summary>
            ''' Database
            ''' </summary>
            ''' <remarks></remarks>
            SQL
        End Enum
    End Class

#End Region

End Namespace
