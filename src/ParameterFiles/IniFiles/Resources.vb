' Loads per-language text tables from .rulf files and reads product identification data from a
' version.ini file. ReadResources lists the .rulf files in a folder and passes each one to
' AddResource. AddResource parses the file into a Resource that holds its id=text pairs, keyed by
' the language and country taken from the file name. SetLanguageItem picks one Resource as
' current, and GetResource looks up ResourceId values in it. SaveResourceStatus and
' RestoreResourceStatus keep a one-level snapshot of that choice. VersionIni reads the
' Identification section of version.ini, and can instead follow a Setup.cfg in the same folder to
' an architecture-specific version.ini; most methods log errors and return False or empty text.
Imports Siemens.Automation.Setup.RaSetup.UI.Language
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports System.IO

Namespace ParameterFiles.IniFiles
    ''' <summary>
    ''' resources handling
    ''' </summary>
    Public NotInheritable Class Resources
        ''' <summary>
        ''' The Resource that GetResource reads from; it stays Nothing until SetLanguageItem finds a
        ''' match, and until then every lookup returns empty text.
        ''' </summary>
        Private _actualResource As Resource
        ''' <summary>
        ''' One-level snapshot of _actualResource taken by SaveResourceStatus and written back by
        ''' RestoreResourceStatus.
        ''' </summary>
        Private _oldResource As Resource
        ''' <summary>
        ''' One Resource per successfully parsed file, in the order the files were read; language
        ''' matching takes the first fitting entry in this order.
        ''' </summary>
        Private ReadOnly _listResources As New List(Of Resource)
        ''' <summary>
        ''' The .rulf files found by the last ReadResources call; only their count and names are
        ''' used.
        ''' </summary>
        Private _rulfFilesList As ArrayString

#Region "ResourceId"

        ''' <summary>
        ''' The numeric values are the ids written before '=' in the resource files. GetResource
        ''' turns a member into its number as text, so OkButton is looked up under the key "109".
        ''' None = 0 has no entry unless a file defines one.
        ''' </summary>
        Public Enum ResourceId
            None = 0
            Dep = 372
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
            CancelButtonWithShortCut = 120
            OKButtonwithShortCut = 121
            RebootRequiered = 110
            Wordpad = 111
            YesButton = 112
            OptYesExt = 370
            OpenSourceButton = 371
            DiscCheckMessage1 = 271
            DiscCheckMessage2 = 272
            InstallButton = 330
            TermInstallation = 348
            TermInstallBegin = 349
            Termbundlebegin = 374
            Checkuncstart = 350

            UserCancelledSetup = 179

            UserOrPackageInstruction = 321
            UserOrPackageInstruction2 = 322
            UserOrPackageOptpackage = 323
            UserOrPackagePackagedef = 324
            UserOrPackageOptuser = 325
            UserOrPackageUserdef = 326
            UserOrPackageFrame = 327

            BrowseInstructions = 114
            BrowseSaveas = 302
            BrowseDrives = 116
            BrowsePath = 117
            BrowsePathnotvalid1 = 118
            BrowsePathnotvalid2 = 119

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

            Identificationsinstruction = 250
            Identificationsinstruction2 = 251
            Namelabel = 159
            Companylabel = 160
            Serialnumberlabel = 161
            Iecheckform = 162
            Iechecklabel = 163
            Iechecklabelsoft1 = 164
            Iechecklabelsoft2 = 165
            Informationlabel = 167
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

            Checkpackageform = 209
            Checkpackage = 210

            'Readme
            ReadmeContain = 212
            ReadmeWantyou = 213
            ReadmeYoufind = 291
            Readmeformbtn = 214
            Readmeinstruction = 303
            Readmeinstruction2 = 304

            Search = 224
            Searchmsg = 225

            Descriptionframe = 229

            Setuptypeinstructions2 = 278
            Setuptypeinstructions3 = 279

            Waittext = 234

            Welcome1 = 243
            Welcome2 = 244
            Welcome3 = 245
            Welcome4 = 246
            Welcome5 = 247

            Msgnotsupportos = 248
            Browseinstructions2 = 249
            Informationinstruction = 252
            Informationinstruction2 = 253
            Languageinstruction = 254
            Languageinstruction2 = 255
            Licenseinsruction = 256
            Licenseinsruction2 = 257
            Licenseinsruction3 = 388
            Optyes = 258
            Optyes2 = 389
            Optno = 259
            Searchinstruction = 262
            Searchinstruction2 = 263
            Statuslabel = 264
            Statuslabelnetwork = 332
            Statuslabelreadinfo = 336
            Statuslabelanalyseinfo = 337
            Updateinstruction = 265
            Updateinstruction2 = 266
            Licenseneeded = 274
            Licenseneeded2 = 275
            Cmdprint = 276
            Cmdsaveas = 277
            Cmdnotepad = 123

            'Installation Type
            Installtypeinstruction = 278
            Installtypeinstruction2 = 279
            InstallTypeOptionnewinstall = 280
            InstallTypeOptionuninstall = 281
            InstallTypeOptionupdate = 282
            InstallTypeLabelnewinstall = 283
            InstallTypeLabelupdate = 284
            InstallTypeLabeluninstall = 285
            ProductSelEstimatetime = 130
            NoAutorization = 299
            'ProductSelection
            Productselectioninstruction = 328
            Productselectioninstruction2 = 329

            'Setup Record
            Recordinstruction = 313
            Recordinstruction2 = 314
            Recordcheckbox = 315
            Recorddescription = 316

            'Actualtext
            Actualtext = 319

            'Help
            Helpinstruction = 339
            Helpcheck = 340
            Helpupgrade = 341
            Helptriangle = 347
            Helpuncheck = 343
            Helpchecked = 342
            Helpgrayuncheck = 345
            Helpgraychecked = 344

            'FreeDriveInstruction
            Freedriveinstructions = 354
            Freedriveinstructions2 = 355
            Drivelabel = 352
            Disksize = 353
            Diskfree = 356

            ' SPEED-Fix
            ProductSelCheckBoxUnattendedInstallation = 373

            'Message for ResourcesFile
            ContinueQuestion = 375
            Osmsgwarning = 376
            Osmsgallowed = 377
            NetworkEnable = 378
            FileCheckMsg2 = 379
            Notausmsg = 380

            'Secon
            Seconlabel = 381
            Seconlabel2 = 382
            SeconAcceptChange = 385
            SeconNoChangeContinue = 386

            ' save Button
            SaveBtn = 387

            'Readme Simco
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
        ''' Read all resource files
        ''' </summary>
        ''' <param name="resourcePath">Path to the resource files</param>
        ''' <returns>true if it was successful otherwise false</returns>
        ''' <remarks></remarks>
        Public Function ReadResources(ByRef resourcePath As String) As Boolean
            ' Each file's text is read through UnicodeHandling, and FileDisk supplies the file
            ' listing.
            Dim unicodeHandler As New UnicodeHandling
            Dim fileDiskHelper As New FileDisk
            Dim result As String

            Try
                ' resourcePath is ByRef, so the caller's variable also receives the normalized
                ' path.
                resourcePath = FileDisk.NormalizePath(resourcePath)

                ' Collects the files with the .rulf extension. Each entry is later appended
                ' directly to resourcePath to build the full path that is read.
                _rulfFilesList = fileDiskHelper.FilesToArray(resourcePath, False, False, ".rulf", String.Empty)

                result = "Resource"
                CommonFunction.PrintLogHeader(result, False)
                result = "Find Resourcefiles count=" & _rulfFilesList.Count
                CommonFunction.PrintLog(result, True)

                For Each fileItem As String In _rulfFilesList.GetList()
                    ' The file name without its extension becomes the resource name, which
                    ' AddResource splits into language and country; "de-DE.rulf" gives "de-DE".
                    result = Path.GetFileNameWithoutExtension(fileItem)
                    Dim content As String = unicodeHandler.UnicodeFile_Read(resourcePath & fileItem, True)
                    ' A file that fails to parse is only logged, and the loop goes on with the
                    ' next file. Calling ReadResources again appends a second set of Resources to
                    ' the list rather than replacing the first.
                    If AddResource(result, content) Then
                        result = "Read Resourcefile '" & resourcePath & fileItem & "'"
                        CommonFunction.PrintLog(result, True)
                    Else
                        result = "Couldn't read the Resourcefile '" & resourcePath & fileItem & "'"
                        CommonFunction.PrintLog(result, True)
                    End If
                Next

                ' Returns True even when individual files could not be parsed; False only comes
                ' from an exception that escapes the loop, such as one from the listing or the
                ' file read.
                Return True
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Get a Resource
        ''' </summary>
        ''' <param name="resourceId">Resource id of which a resource text is to be obtained</param>
        ''' <returns>resource text </returns>
        ''' <remarks></remarks>
        Public Function GetResource(ByRef resourceId As ResourceId) As String
            Try
                If _actualResource IsNot Nothing Then
                    ' CStr on the enum yields its number, for example "105" for Megabyte. A
                    ' missing key throws, and the Catch below logs it and returns empty text.
                    Return _actualResource.RessourceItems(CStr(resourceId)).Text
                Else
                    Return String.Empty
                End If
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' check if a language exist
        ''' </summary>
        ''' <param name="language">langauge name</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ExistLanguage(ByRef language As String) As Boolean
            ' singleCheck starts False and is set only when the argument has no '-' part.
            Dim singleCheck As Boolean
            Dim languageArray As String()
            Dim languageString As String
            Dim countryString As String
            countryString = String.Empty
            Try
                ' "de-DE" yields language "de" and country "DE". "de" yields a language-only check
                ' that accepts any country. With more parts, such as "a-b-c", only the first two
                ' are used. A Nothing argument throws, is logged, and gives False.
                languageArray = language.Split("-"c)
                If languageArray.Length > 1 Then
                    languageString = languageArray(0)
                    countryString = languageArray(1)
                Else
                    singleCheck = True
                    languageString = languageArray(0)
                End If

                For Each resourceEntry As Resource In _listResources
                    If singleCheck Then
                        ' Comparisons ignore case, so "DE" matches a resource whose Language is
                        ' "de".
                        If String.Equals(resourceEntry.Language, languageString, StringComparison.OrdinalIgnoreCase) Then
                            Return True
                        End If
                    Else
                        If String.Equals(resourceEntry.Language, languageString, StringComparison.OrdinalIgnoreCase) AndAlso _
                            String.Equals(resourceEntry.Country, countryString, StringComparison.OrdinalIgnoreCase) Then
                            Return True
                        End If
                    End If
                Next

                ' No loaded resource matches, which is also the result before ReadResources has
                ' run.
                Return False

            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Sets the language and the country
        ''' </summary>
        ''' <param name="language">language name</param>
        ''' <remarks></remarks>
        Public Sub SetLanguageItem(ByRef language As String)
            ' Uses the same language/country matching as ExistLanguage, so a True from
            ' ExistLanguage means this call will find a resource.
            Dim singleCheck As Boolean
            Dim languageArray As String()
            Dim languageString As String
            Dim countryString As String
            countryString = String.Empty
            Try
                languageArray = language.Split("-"c)
                If languageArray.Length > 1 Then
                    languageString = languageArray(0)
                    countryString = languageArray(1)
                Else
                    singleCheck = True
                    languageString = languageArray(0)
                End If

                ' Takes the first matching resource in reading order. If nothing matches,
                ' _actualResource keeps its previous value instead of being cleared.
                For Each resourceEntry As Resource In _listResources
                    If singleCheck Then
                        If String.Equals(resourceEntry.Language, languageString, StringComparison.OrdinalIgnoreCase) Then
                            _actualResource = resourceEntry
                            Exit For
                        End If
                    Else
                        If String.Equals(resourceEntry.Language, languageString, StringComparison.OrdinalIgnoreCase) AndAlso _
                            String.Equals(resourceEntry.Country, countryString, StringComparison.OrdinalIgnoreCase) Then
                            _actualResource = resourceEntry
                            Exit For
                        End If
                    End If

                Next
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try

        End Sub

        Public Sub SaveResourceStatus()
            ' Only one snapshot is held; a second save overwrites the first.
            _oldResource = _actualResource
        End Sub

        Public Sub RestoreResourceStatus()
            ' Calling this before any save sets the current resource to Nothing, after which
            ' GetResource returns empty text.
            _actualResource = _oldResource
        End Sub

        ''' <summary>
        ''' Add a new resource for language
        ''' </summary>
        ''' <param name="resourceName">resource file name</param>
        ''' <param name="content">content off resource file</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function AddResource(ByRef resourceName As String, ByRef content As String) As Boolean
            Dim resoureceRessourceItemArray As String()
            Dim resourceRessourceItemPosition As Integer
            Dim ressourceItemArray As String()
            Dim resourceRessource As New Resource

            Try
                ' Lines are split on CR LF (Environment.NewLine on Windows; Mono's is LF alone). A
                ' file with bare LF endings stays one line and yields at most one entry.
                resoureceRessourceItemArray = Split(content, vbCrLf)
                ' Everything on the first line before the first "100" is cut away, so "xx100=Text"
                ' becomes "100=Text". If "100" is absent, the line is kept unchanged.
                resourceRessourceItemPosition = resoureceRessourceItemArray(0).IndexOf("100", StringComparison.OrdinalIgnoreCase)
                If resourceRessourceItemPosition > -1 Then
                    resoureceRessourceItemArray(0) = resoureceRessourceItemArray(0).Substring(resourceRessourceItemPosition)
                End If

                ' Formatting Language-Country 'XX-XX'
                resourceRessource.Language = resourceName.Split("-"c)(0)
                resourceRessource.Country = resourceName.Split("-"c)(1)

                For resoureceRessourceItemLineCount As Integer = 0 To resoureceRessourceItemArray.Length - 1
                    ' Lines without '=' (blank lines, headers) are skipped.
                    If resoureceRessourceItemArray(resoureceRessourceItemLineCount).IndexOf("=", StringComparison.OrdinalIgnoreCase) = -1 Then
                        Continue For
                    End If
                    ' Split the ressource id and the value like 123=value
                    ressourceItemArray = resoureceRessourceItemArray(resoureceRessourceItemLineCount).Split("="c)
                    ' Lines with nothing after '=', such as "105=", add no entry, so GetResource
                    ' returns empty text for that id.
                    If Not String.IsNullOrEmpty(ressourceItemArray(1)) Then
                        resourceRessource.AddRessourceItem(ressourceItemArray(0), ressourceItemArray(1))
                    End If
                Next

                ' The Resource is added even if none of its lines produced an entry.
                _listResources.Add(resourceRessource)
                Return True
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Class Resource
    ''' </summary>
    Friend NotInheritable Class Resource
        ''' <summary>
        ''' Holds one language's texts. The dictionary key is the id text exactly as written before
        ''' '=' in the file; its comparer ignores case.
        ''' </summary>
        Public Sub New()
            Language = String.Empty
            Country = String.Empty
            RessourceItems = New Dictionary(Of String, ResourceItem)(StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Property Language As String
        Public Property Country As String
        Public Property RessourceItems As Dictionary(Of String, ResourceItem)

        ''' <summary>
        ''' The id must convert with CInt; otherwise the conversion throws, is logged, and the line
        ''' is dropped. A repeated id makes Dictionary.Add throw, so the first text for that id is
        ''' kept. The result is never assigned, so callers always get the default False.
        ''' </summary>
        Public Function AddRessourceItem(ByRef ressourceId As String, ByRef value As String) As Boolean
            Dim resourceRessourceItem As New ResourceItem
            Try
                resourceRessourceItem.Id = CInt(ressourceId)
                resourceRessourceItem.Text = value
                RessourceItems.Add(ressourceId, resourceRessourceItem)
            Catch ex As Exception
                StaticClasses.CommonFunction.PrintLogError(ex, "")
            End Try
        End Function

    End Class
    ''' <summary>
    ''' Class ResourceItem
    ''' </summary>
    Friend NotInheritable Class ResourceItem
        ''' <summary>
        ''' One id/text pair; Id is the converted number and Text the value after '='.
        ''' </summary>
        Public Sub New()
            Id = 0
            Text = String.Empty
        End Sub

        Public Property Id As Integer
        Public Property Text As String
    End Class


    ''' <summary>
    ''' Handling of the version.ini
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class VersionIni

#Region "Init const"

        ''' <summary>
        ''' Name of the section in version.ini from which all keys below are read.
        ''' </summary>
        Private Const VersionIniSection As String = "Identification"
        Private Const VersionIniSetupclass As String = "SetupClass"
        Private Const VersionIniRegkey As String = "RegKey"
        Private Const VersionIniName As String = "Name"
        Private Const VersionIniRelease As String = "Release"
        Private Const VersionIniVersion As String = "Version"
        Private Const VersionIniTechnversion As String = "TechnVersion"
        Private Const VersionIniProductcode As String = "ProductCode"
        Private Const VersionIniUpgradecode As String = "UpgradeCode"
        Private Const VersionIniPackagecode As String = "PackageCode"
        Private Const VersionIniLogfilename As String = "LogFileName"
        ''' <summary>
        ''' Also used in CheckStarterSwitch as the key name in Setup.cfg for the 64-bit setup path.
        ''' </summary>
        Private Const VersionIniSetup64 As String = "Setup64"

#End Region

#Region "private variable"

        Private _setupClass As String
        Private _regKey As String
        Private _name As String
        Private _release As String
        Private _version As String
        Private _technVersion As String
        Private _productCode As String
        Private _upgradeCode As String
        Private _packageCode As String
        Private _logFileName As String
        ''' <summary>
        ''' Set only by a successful ReadVersionIni and never reset, so a later failed read leaves
        ''' the earlier values in place.
        ''' </summary>
        Private _isInitialized As Boolean
        Private _isSetup64 As Boolean
        Private _fullPath As String

#End Region

#Region "Public Properties"

        Public Sub New()
            _setupClass = String.Empty
            _regKey = String.Empty
            _name = String.Empty
            _release = String.Empty
            _version = String.Empty
            _technVersion = String.Empty
            _productCode = String.Empty
            _upgradeCode = String.Empty
            _packageCode = String.Empty
            _logFileName = String.Empty
            _isInitialized = False
            _isSetup64 = False
            _fullPath = String.Empty
        End Sub

        ''' <summary>
        ''' return true if succ initialized otherwise false
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Initialized() As Boolean
            Get
                Return _isInitialized
            End Get
        End Property

        ''' <summary>
        ''' The setup64 Flag
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Setup64() As Boolean
            Get
                Return _isSetup64
            End Get
        End Property

        ''' <summary>
        ''' Path to the opend file
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FullPath() As String
            Get
                Return _fullPath
            End Get
        End Property

        ''' <summary>
        ''' Log file name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property LogFileName() As String
            Get
                Return _logFileName
            End Get
        End Property

        ''' <summary>
        ''' Package code
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property PackageCode() As String
            Get
                Return _packageCode
            End Get
        End Property

        ''' <summary>
        ''' Upgrade code
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property UpgradeCode() As String
            Get
                Return _upgradeCode
            End Get
        End Property

        ''' <summary>
        ''' Product code
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ProductCode() As String
            Get
                Return _productCode
            End Get
        End Property

        ''' <summary>
        ''' Techn  version
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TechnVersion() As String
            Get
                Return _technVersion
            End Get
        End Property


        ''' <summary>
        ''' Version
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Version() As String
            Get
                Return _version
            End Get
        End Property

        ''' <summary>
        ''' Release
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Release() As String
            Get
                Return _release
            End Get
        End Property

        ''' <summary>
        ''' Name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>
        ''' Reg Key
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property RegKey() As String
            Get
                Return _regKey
            End Get
        End Property

        ''' <summary>
        ''' Setup Class
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SetupClass() As String
            Get
                Return _setupClass
            End Get
        End Property


#End Region


#Region "Public Methods"

        ''' <summary>
        ''' Read the version.ini file
        ''' </summary>
        ''' <param name="versionIniPath">path to a version ini</param>
        ''' <returns>true on success otherwise false</returns>
        ''' <remarks></remarks>
        Public Function ReadVersionIni(ByVal versionIniPath As String) As Boolean

            Dim iniReader As New IniFile
            Dim checkResult As Boolean = False
            Try
                ' A file that exists is read directly; otherwise CheckStarterSwitch may redirect
                ' to another version.ini through Setup.cfg.
                If StaticClasses.PublicInstances.PFileDisk.FileExists(versionIniPath) Then
                    checkResult = True
                Else
                    ' The ByVal parameter is handed on ByRef, so a path redirected through
                    ' Setup.cfg replaces the local value; that new path is what gets read and
                    ' stored in FullPath.
                    checkResult = Me.CheckStarterSwitch(versionIniPath)
                End If

                If checkResult Then
                    Dim result As String = "Found version.ini file= " & versionIniPath
                    CommonFunction.PrintLog(result, True)
                    ' The IniFile needs its path and section set before GetString; every key below
                    ' comes from the Identification section, and a missing key yields the given
                    ' default "".
                    iniReader.FullPath = versionIniPath
                    iniReader.SectionName = VersionIniSection
                    _fullPath = versionIniPath
                    _setupClass = iniReader.GetString(VersionIniSetupclass, "", False)
                    _regKey = iniReader.GetString(VersionIniRegkey, "", False)
                    _name = iniReader.GetString(VersionIniName, "", False)
                    ' Underscores become dots before the shared version normalization, so a
                    ' Release of "15_1" is passed on as "15.1".
                    _release = CommonFunction.ReplaceCharsFromVersion(Replace(iniReader.GetString(VersionIniRelease, "", False), "_", "."))
                    _version = CommonFunction.ReplaceCharsFromVersion(iniReader.GetString(VersionIniVersion, "", False))
                    _technVersion = CommonFunction.ReplaceCharsFromVersion(iniReader.GetString(VersionIniTechnversion, "", False))
                    _productCode = iniReader.GetString(VersionIniProductcode, "", False)
                    _upgradeCode = iniReader.GetString(VersionIniUpgradecode, "", False)
                    _packageCode = iniReader.GetString(VersionIniPackagecode, "", False)
                    _logFileName = iniReader.GetString(VersionIniLogfilename, "", False)
                    ' A missing Setup64 key yields False.
                    _isSetup64 = iniReader.GetBoolean(VersionIniSetup64, False)
                    _isInitialized = True

                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

#End Region


#Region "Private Methods"


        ''' <summary>
        ''' Checks the Setup.cfg starter switch
        ''' </summary>
        ''' <param name="path">path</param>
        ''' <returns>true if it was successful</returns>
        ''' <remarks></remarks>
        Private Function CheckStarterSwitch(ByRef path As String) As Boolean
            ' Returns whether a version.ini exists after resolving through Setup.cfg; path is
            ' ByRef, and the caller reads from the path left here.
            Dim fileDiskHelper As New FileDisk
            Dim iniReader As New IniFile
            Dim folder As String = String.Empty
            Dim setupCfgPath As String = String.Empty
            Dim setupPath As String = String.Empty

            Try
                ' Setup.cfg is looked for in the folder part of the given path; folder is joined
                ' by plain concatenation.
                folder = fileDiskHelper.GetPathPart(path)
                setupCfgPath = folder & "Setup.cfg"
                If fileDiskHelper.FileExists(setupCfgPath) Then
                    iniReader.FullPath = setupCfgPath
                    ' If Setup.cfg exists but has no Setup section, no Return is reached, so the
                    ' function gives the default False and path is unchanged.
                    If iniReader.SectionExist("Setup") Then
                        iniReader.SectionName = "Setup"
                        ' 64-bit systems use the Setup64 entry and all others the Setup32 entry; a
                        ' missing entry gives "", which leads to version.ini directly in folder.
                        If PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.X64 Then
                            setupPath = iniReader.GetString(VersionIniSetup64, "", False)
                        Else
                            setupPath = iniReader.GetString("Setup32", "", False)
                        End If
                        ' A leading backslash is removed so the entry appends cleanly to folder,
                        ' for example "\Bin64\Setup.exe" becomes "Bin64\Setup.exe".
                        If setupPath.StartsWith("\") Then
                            setupPath = setupPath.Substring(1)
                        End If
                        ' path is overwritten before the existence check, so the caller sees the
                        ' redirected path even when that file is missing.
                        path = folder & fileDiskHelper.GetPathPart(setupPath) & "version.ini"
                        Return fileDiskHelper.FileExists(path)
                    End If
                Else
                    ' Without a Setup.cfg, the result is simply whether the original path exists.
                    Return fileDiskHelper.FileExists(path)
                End If


            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

#End Region


    End Class
End Namespace
