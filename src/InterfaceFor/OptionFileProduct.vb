' Writes the option file that a product's own setup program reads, and afterwards reads back the
' results that program leaves in the same file. There are two parallel paths. CreateOptionFile and
' ReadOptionFileResults work key by key through Tools.IniFile, whose current SectionName picks the
' section. CreateOptionFile2 and ReadOptionFileResults2 build or load a whole IniFile2 document.
' Both create methods copy the product, Setups.ini and template data into fields, settle
' OpFileFullPath from the product's setup parameters, fill the SETUPREQUESTS section, let SSF
' option-file lines override it and add security XML entries. The read methods use OpFileFullPath
' and _ssfProduct, so a create call must come first on the same instance.
Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On

Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace InterfaceFor
    ' ReSharper disable once InconsistentNaming
    <Serializable()>
    Public NotInheritable Class OptionFileProduct
        ''' <summary>
        ''' Holds the StartOnEnd parameters and, in the field below, the StartOnEnd programs. Both
        ''' lists are cleared and refilled together by the read methods, so entry i of one always
        ''' belongs to entry i of the other.
        ''' </summary>
        Private ReadOnly _listStartOnEndParameter As New Tools.ArrayString
        Private ReadOnly _listStartOnEndProgram As New Tools.ArrayString
        ''' <summary>
        ''' Used only by the first-generation methods. It addresses a file through FullPath and a
        ''' current SectionName, and each method sets both before GetString or PutString. The
        ''' section that is in effect is therefore whatever was assigned last.
        ''' </summary>
        Private _iniFile As New Tools.IniFile
        ''' <summary>
        ''' In-memory document used by CreateOptionFile2 and ReadOptionFileResults2. The create
        ''' method saves it once at its end, and the read method loads it from OpFileFullPath. It is
        ''' created once per instance and nothing here resets it between calls.
        ''' </summary>
        Private _iniFile2 As New IniFile2
        ''' <summary>
        ''' This field and the three below are copied from MainTemplateData at the start of each
        ''' create call. The read methods and the Secon writers depend on them, so they are Nothing
        ''' until a create method has run.
        ''' </summary>
        Private _mainTemplateData As Main.MainTemplateData
        Private _setupsIni As ParameterFiles.IniFiles.SetupsIni2
        Private _ssfProduct As ParameterFiles.SSFFiles.SsfProducts2.SsfProductParams
        Private _ssfProducts As ParameterFiles.SSFFiles.SsfProducts2

        ''' <summary>
        ''' Identifies every key and section name used in the option file. The text actually written
        ''' or read for each member comes from ListOptionFileString, not from the member name.
        ''' </summary>
        Public Enum OptionFileString
            SectionDescription
            ProductDescription
            FileName
            Parameters
            SectionSetupRequests
            SectionResults
            SectionSecon
            SetupSucceeded
            AuthorizationDone
            RebootRequested
            ParamAfterReboot
            LicenseSource
            LicenseDestination
            ErrorNumber
            ErrorMessage
            StartOnEnd
            ParaStartOnEnd
            Setuplanguage
            StartLanguage
            LanguagesToInstall
            NameOfUser
            NameOfCompany
            SerialNumber
            SetupMode
            CommonDrive
            AuthorizationDrive
            AuthorizationDestination
            LicenseDestinationDrive
            AuthorizationRequested
            LicenseRequested
            InstType
            JumpOverParam
            SeconDone
            SeconExecute
            SeconXml
            SeconXmlFile
            InstallDir
            CommonDir
            SecurityXml
            SectionOpfileEntriesBegin
            ErrorMessageCount
            OpFileTxt
            RsInstallVersion
            LicenseStart
            LicenseEnd
            NoOSCheck
            DestinationDrive
            DestinationPath
            LicenseManagerHandling
            SeconHandling
            SeconLogFullPath
            SQLInstanceName
            SQLx86
        End Enum

        ''' <summary>
        ''' Maps each key to its text in the file. SerialNumber is written as "ID" and
        ''' SQLInstanceName as "InstanceName". LicenseDestination and LicenseDestinationDrive both
        ''' map to "LicenseDestination": one is written to SETUPREQUESTS and the other is read from
        ''' RESULTS. LicenseStart and LicenseEnd keep their brackets because ReadLicensePart
        ''' searches for them in the raw text. SecurityXml has no entry, so Item on it throws
        ''' KeyNotFoundException.
        ''' </summary>
        Public Shared ReadOnly ListOptionFileString As New Dictionary(Of OptionFileString, String) From
        {
            {OptionFileString.SectionDescription, "Description"},
            {OptionFileString.ProductDescription, "ProductDescription"},
            {OptionFileString.FileName, "FileName"},
            {OptionFileString.Parameters, "Parameters"},
            {OptionFileString.SectionSetupRequests, "SETUPREQUESTS"},
            {OptionFileString.SectionResults, "RESULTS"},
            {OptionFileString.SectionSecon, "SECON"},
            {OptionFileString.SetupSucceeded, "SetupSucceeded"},
            {OptionFileString.AuthorizationDone, "AuthorizationDone"},
            {OptionFileString.RebootRequested, "RebootRequested"},
            {OptionFileString.ParamAfterReboot, "ParamAfterReboot"},
            {OptionFileString.LicenseSource, "LicenseSource"},
            {OptionFileString.LicenseDestination, "LicenseDestination"},
            {OptionFileString.ErrorNumber, "ErrorNumber"},
            {OptionFileString.ErrorMessage, "ErrorMessage"},
            {OptionFileString.StartOnEnd, "StartOnEnd"},
            {OptionFileString.ParaStartOnEnd, "ParaStartOnEnd"},
            {OptionFileString.Setuplanguage, "Setuplanguage"},
            {OptionFileString.StartLanguage, "StartLanguage"},
            {OptionFileString.LanguagesToInstall, "LanguagesToInstall"},
            {OptionFileString.NameOfUser, "NameOfUser"},
            {OptionFileString.NameOfCompany, "NameOfCompany"},
            {OptionFileString.SerialNumber, "ID"},
            {OptionFileString.SetupMode, "SetupMode"},
            {OptionFileString.CommonDrive, "CommonDrive"},
            {OptionFileString.AuthorizationDrive, "AuthorizationDrive"},
            {OptionFileString.AuthorizationDestination, "AuthorizationDestination"},
            {OptionFileString.LicenseDestinationDrive, "LicenseDestination"},
            {OptionFileString.AuthorizationRequested, "AuthorizationRequested"},
            {OptionFileString.LicenseRequested, "LicenseRequested"},
            {OptionFileString.InstType, "InstType"},
            {OptionFileString.JumpOverParam, "JumpOverParam"},
            {OptionFileString.SeconDone, "SeconDone"},
            {OptionFileString.SeconExecute, "SeconExecute"},
            {OptionFileString.SeconXml, "SeconXML"},
            {OptionFileString.SeconXmlFile, "SeconXMLFile"},
            {OptionFileString.InstallDir, "InstallDir"},
            {OptionFileString.CommonDir, "CommonDir"},
            {OptionFileString.SectionOpfileEntriesBegin, "OPFILEENTRIES_BEGIN"},
            {OptionFileString.ErrorMessageCount, "ErrorMessageCount"},
            {OptionFileString.OpFileTxt, "OPFILE.TXT"},
            {OptionFileString.RsInstallVersion, "RSInstallVersion"},
            {OptionFileString.LicenseStart, "[LicenseStart]"},
            {OptionFileString.LicenseEnd, "[LicenseEnd]"},
            {OptionFileString.NoOSCheck, "NoOSCheck"},
            {OptionFileString.DestinationDrive, "DestinationDrive"},
            {OptionFileString.DestinationPath, "DestinationPath"},
            {OptionFileString.LicenseManagerHandling, "LicenseManagerHandling"},
            {OptionFileString.SeconHandling, "SeconHandling"},
            {OptionFileString.SeconLogFullPath, "SeconLogFullPath"},
            {OptionFileString.SQLInstanceName, "InstanceName"},
            {OptionFileString.SQLx86, "x86"}
        }

        ''' <summary>
        ''' Collects the XML files, install directories and common directories that ReadSecon or
        ''' ReadSecon2 find in the SECON section. Nothing in this class clears it, so each read
        ''' appends to what earlier reads added.
        ''' </summary>
        Private _ssfProductSeconXmls As New ParameterFiles.SSFFiles.SsfProductSeconXmls

        ''' <summary>
        ''' This property and the result properties below hold the raw text that the read methods
        ''' take from the RESULTS section. They start as empty strings until a read sets them.
        ''' </summary>
        Public Property AuthorizationDone As String = String.Empty

        Public Property ErrorMessage As String = String.Empty

        Public Property ErrorNumber As String = String.Empty

        Public Property LicenseDestination As String = String.Empty

        Public Property LicenseRequested As String = String.Empty

        Public Property LicenseSource As String = String.Empty

        ''' <summary>
        ''' Full path of the option file. It may be set by the caller or rewritten by
        ''' CheckOPFileFullPathInSetupFileParameter. When it is empty, both create methods return
        ''' without writing and both read methods reset the results instead of reading.
        ''' </summary>
        Public Property OpFileFullPath As String

        Public Property ParamAfterReboot As String = String.Empty

        ''' <summary>
        ''' Read with GetInt or CInt, so it holds 0 when the key is missing in the first-generation
        ''' read.
        ''' </summary>
        Public Property RebootRequested As Integer = 0

        ''' <summary>
        ''' This flag and SeconExecute below are parsed from the RESULTS section and default to
        ''' False when the key is absent.
        ''' </summary>
        Public Property SeconDone As Boolean = False

        Public Property SeconExecute As Boolean = False

        Public Property SetupSucceeded As String = String.Empty

        ''' <summary>
        ''' Exposes the collection that ReadSecon fills, so callers see the SECON entries only after
        ''' a read method has run.
        ''' </summary>
        Public ReadOnly Property SsfProductSeconXmLs As ParameterFiles.SSFFiles.SsfProductSeconXmls
            Get
                Return _ssfProductSeconXmls
            End Get
        End Property

        ''' <summary>
        ''' Default property, so instance(i) returns the i-th StartOnEnd parameter, zero-based and
        ''' in the same order as StartOnEndProgram. An index outside the list is logged and gives an
        ''' empty string instead of an exception.
        ''' </summary>
        Default Public ReadOnly Property StartOnEndParameter(index As Integer) As String
            Get
                Try
                    ' Entry i here matches program i, because both lists are filled in the same
                    ' loop step.
                    Return _listStartOnEndParameter(index)
                Catch ex As Exception
                    Call CommonFunction.PrintLogError(ex, String.Empty)
                    Return String.Empty
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns the i-th StartOnEnd program, lower-cased by the read methods. Use
        ''' StartOnEndProgramCount for the upper bound; an out-of-range index is logged and yields
        ''' an empty string.
        ''' </summary>
        Public ReadOnly Property StartOnEndProgram(index As Integer) As String
            Get
                Try
                    Return _listStartOnEndProgram(index)
                Catch ex As Exception
                    Call CommonFunction.PrintLogError(ex, String.Empty)
                    Return String.Empty
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Builds the whole option file in _iniFile2 and saves it once at the end. A failure at any
        ''' step is caught, and nothing is written to disk. The key values are the same as in
        ''' CreateOptionFile, but no RESULTS section is pre-seeded here.
        ''' </summary>
        Public Sub CreateOptionFile2(ByRef mainTemplateData As Main.MainTemplateData)
            Dim language As String = String.Empty

            Dim allLanguages As [String] = String.Empty
            Dim sec As IniFile2.IniSection
            Dim languageHandling As New UI.Language.LanguageHandling

            Try
                ' These four assignments must happen before any helper runs, because
                ' CheckOPFileFullPathInSetupFileParameter, GetLanguageToInstall and
                ' WriteSeconXmlFiles2 read the fields rather than the parameter.
                _ssfProduct = mainTemplateData.ActualInstallSsfProduct
                _setupsIni = mainTemplateData.Setupsini2
                _mainTemplateData = mainTemplateData
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts2

                ' The path is extracted only when the product has setup parameters. Otherwise
                ' OpFileFullPath keeps whatever value it had before this call.
                If Not String.IsNullOrEmpty(_ssfProduct.ActualLanguageDepent.SetupFileParameters) Then
                    Call CheckOPFileFullPathInSetupFileParameter()
                End If

                ' An empty path means this product gets no option file, so the method ends after
                ' logging it.
                If String.IsNullOrEmpty(OpFileFullPath) Then
                    CommonFunction.PrintLog("OPFile=False", True)
                    Exit Sub
                End If
                Call CommonFunction.PrintLog("CreateOPFile OpFileFullPath=" & OpFileFullPath, True)
                ' The Description section carries the product title, setup file name and setup
                ' parameters. The parameters may already have been rewritten with a placeholder by
                ' CheckOPFileFullPathInSetupFileParameter.
                sec = _iniFile2.AddSection(ListOptionFileString.Item(OptionFileString.SectionDescription), "")
                sec.AddKey("Note", "", True, True).Value = "Option File from RA_SETUP"
                sec.AddKey(ListOptionFileString.Item(OptionFileString.ProductDescription), "", True, True).Value = _ssfProduct.ActualLanguageDepent.Title
                sec.AddKey(ListOptionFileString.Item(OptionFileString.FileName), "", True, True).Value = _ssfProduct.ActualLanguageDepent.SetupFile
                sec.AddKey(ListOptionFileString.Item(OptionFileString.Parameters), "", True, True).Value = _ssfProduct.ActualLanguageDepent.SetupFileParameters
                ' From here to the end of the method, sec is the SETUPREQUESTS section, so every
                ' following AddKey lands there.
                sec = _iniFile2.AddSection(ListOptionFileString.Item(OptionFileString.SectionSetupRequests), "")

                CommonFunction.PrintLog("", True)
                CommonFunction.PrintLog("     [" & sec.SectionName & "]", True)
                CommonFunction.PrintLog("     ProductCode=" & _ssfProduct.Unit.SsfCode, True)
                ' The current setup language as a character code is written under both
                ' Setuplanguage and StartLanguage, so the two keys always carry the same value.
                language = CommonFunction.GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.Character, Tools.RsEnums.LanguageAvailableId.None)
                sec.AddKey(ListOptionFileString.Item(OptionFileString.Setuplanguage), "", True, True).Value = language
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.Setuplanguage) & "=" & language, True)
                sec.AddKey(ListOptionFileString.Item(OptionFileString.StartLanguage), "", True, True).Value = language
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.StartLanguage) & "=" & language, True)
                CommonFunction.PrintLog("CommandLine->OnlyUpdate=" & CStr(PublicInstances.PCommandline.OnlyUpdate), True)
                ' In update-only mode the languages come from Setups.ini: OrderLanguage first,
                ' then OPFile.InstallLanguages, then the fixed value "B". The result is written as
                ' LanguagesToInstall.
                If PublicInstances.PCommandline.OnlyUpdate Then
                    If Not String.IsNullOrEmpty(_setupsIni.Params.DialogInstallLanguage.OrderLanguage) Then
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage=" & _setupsIni.Params.DialogInstallLanguage.OrderLanguage, True)
                        language = languageHandling.GetInstallLanguageInChr(_setupsIni.Params.DialogInstallLanguage.OrderLanguage)
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage converted=" & language, True)
                    ElseIf Not String.IsNullOrEmpty(_setupsIni.Params.OPFile.InstallLanguages) Then
                        CommonFunction.PrintLog("Setups.ini->OPFile->InstallLanguages=" & _setupsIni.Params.OPFile.InstallLanguages, True)
                        language = languageHandling.GetInstallLanguageInChr(_setupsIni.Params.OPFile.InstallLanguages)
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage converted=" & language, True)
                    Else
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage is empty Default value is 'B'", True)
                        ' Fallback used only when both Setups.ini sources are empty in update-only
                        ' mode.
                        language = "B"
                    End If
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.LanguagesToInstall), "", True, True).Value = language
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LanguagesToInstall) & "=" & language, True)
                Else
                    ' Outside update-only mode, Setups.ini InstallLanguages wins. Otherwise the
                    ' product's SSF languages are used, merged with AddInstLang when that is
                    ' present.
                    If Not String.IsNullOrEmpty(_setupsIni.Params.OPFile.InstallLanguages) Then
                        CommonFunction.PrintLog("Setups.ini->OPFile->InstallLanguages=" & _setupsIni.Params.OPFile.InstallLanguages, True)
                        language = languageHandling.GetInstallLanguageInChr(_setupsIni.Params.OPFile.InstallLanguages)
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage converted=" & language, True)
                        sec.AddKey(ListOptionFileString.Item(OptionFileString.LanguagesToInstall), "", True, True).Value = language
                    Else
                        If String.IsNullOrEmpty(_ssfProduct.OPFile.AddInstLang) Then
                            CommonFunction.PrintLog("SSFFile->Languages=" & _ssfProduct.Languages, True)
                            ' allLanguages is still empty here, so the value written is just the
                            ' product's SSF language string.
                            sec.AddKey(ListOptionFileString.Item(OptionFileString.LanguagesToInstall), "", True, True).Value = allLanguages & _ssfProduct.Languages
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LanguagesToInstall) & "=" & _ssfProduct.Languages, True)
                        Else
                            ' Union of the SSF languages and AddInstLang. GetLanguageToInstall
                            ' shows how the merged string is ordered.
                            allLanguages = GetLanguageToInstall()
                            CommonFunction.PrintLog("SSFFile->Languages + AddLangInst=" & allLanguages, True)
                            sec.AddKey(ListOptionFileString.Item(OptionFileString.LanguagesToInstall), "", True, True).Value = allLanguages
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LanguagesToInstall) & "=" & allLanguages, True)
                        End If
                    End If
                End If

                ' User and company names come straight from the template data passed in, not from
                ' the fields.
                sec.AddKey(ListOptionFileString.Item(OptionFileString.NameOfUser), "", True, True).Value = mainTemplateData.UserName
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.NameOfUser) & "=" & mainTemplateData.UserName, True)

                sec.AddKey(ListOptionFileString.Item(OptionFileString.NameOfCompany), "", True, True).Value = mainTemplateData.CompanyName
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.NameOfCompany) & "=" & mainTemplateData.CompanyName, True)

                ' The serial number goes into the file under the key "ID", but the log shows only
                ' asterisks.
                sec.AddKey(ListOptionFileString.Item(OptionFileString.SerialNumber), "", True, True).Value = mainTemplateData.SerialNumber
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SerialNumber) & "=*****", True)
                ' Silent mode forces SetupMode=Batch. Otherwise the product's own SetupMode wins,
                ' then Setups.ini SetupModeRecord when it is non-empty, and finally Setups.ini
                ' SetupMode.
                If PublicInstances.PCommandline.SilentMode Then
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.SetupMode), "", True, True).Value = "Batch"
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupMode) & "=Batch", True)
                Else
                    If String.IsNullOrEmpty(_ssfProduct.OPFile.SetupMode) Then
                        If String.IsNullOrEmpty(_setupsIni.Params.OPFile.SetupModeRecord) Then
                            sec.AddKey(ListOptionFileString.Item(OptionFileString.SetupMode), "", True, True).Value = _setupsIni.Params.OPFile.SetupMode
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupMode) & "=" & _setupsIni.Params.OPFile.SetupMode, True)
                        Else
                            sec.AddKey(ListOptionFileString.Item(OptionFileString.SetupMode), "", True, True).Value = _setupsIni.Params.OPFile.SetupModeRecord
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupMode) & "=" & _setupsIni.Params.OPFile.SetupModeRecord, True)
                        End If
                    Else
                        sec.AddKey(ListOptionFileString.Item(OptionFileString.SetupMode), "", True, True).Value = _ssfProduct.OPFile.SetupMode
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupMode) & "=" & _ssfProduct.OPFile.SetupMode, True)
                    End If
                End If
                ' Only the first character of the destination drive is written. An empty
                ' DestinationDrive makes Substring throw, and the Catch then skips the rest of the
                ' file, including the Save.
                sec.AddKey(ListOptionFileString.Item(OptionFileString.DestinationDrive), "", True, True).Value = _ssfProduct.DefaultPath.DestinationDrive.Substring(0, 1)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.DestinationDrive) & "=" & _ssfProduct.DefaultPath.DestinationDrive.Substring(0, 1), True)
                ' Length - (Length - 2) is always 2, so this drops the first two characters, which
                ' removes the drive part. For example, "C:\Program Files (x86)\App" becomes
                ' "\Program Files (x86)\App". A path shorter than two characters throws.
                language = _ssfProduct.DefaultPath.DestinationPath.Substring(_ssfProduct.DefaultPath.DestinationPath.Length - (_ssfProduct.DefaultPath.DestinationPath.Length - 2))
                ' For a 64-bit setup the " (x86)" part is removed, so the example above becomes
                ' "\Program Files\App". The presence test ignores case.
                If _ssfProduct.Unit.VersionIni.Setup64 AndAlso language.IndexOf(" (x86)", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    language = Replace(language, " (x86)", "")
                End If
                sec.AddKey(ListOptionFileString.Item(OptionFileString.DestinationPath), "", True, True).Value = language
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.DestinationPath) & "=" & language, True)

                ' CommonDrive is not read from a separate setting; it reuses the first character
                ' of the destination drive.
                sec.AddKey(ListOptionFileString.Item(OptionFileString.CommonDrive), "", True, True).Value = _ssfProduct.DefaultPath.DestinationDrive.Substring(0, 1)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.CommonDrive) & "=" & _ssfProduct.DefaultPath.DestinationDrive.Substring(0, 1), True)
                ' With a license drive configured, its upper-cased first letter is written as both
                ' AuthorizationDrive and LicenseSource.
                If Not String.IsNullOrEmpty(_ssfProduct.License.LicenseDrive) Then
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.AuthorizationDrive), "", True, True).Value = _ssfProduct.License.LicenseDrive.ToUpperInvariant.Substring(0, 1)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDrive) & "=" & _ssfProduct.License.LicenseDrive.ToUpperInvariant.Substring(0, 1), True)
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.LicenseSource), "", True, True).Value = _ssfProduct.License.LicenseDrive.ToUpperInvariant.Substring(0, 1)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseSource) & "=" & _ssfProduct.License.LicenseDrive.ToUpperInvariant.Substring(0, 1), True)
                Else
                    ' Without a license drive, both keys get the letter "A".
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.AuthorizationDrive), "", True, True).Value = "A"
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDrive) & "=A", True)
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.LicenseSource), "", True, True).Value = "A"
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseSource) & "=A", True)
                End If
                ' AuthorizationDrive is set a second time here, from the license destination drive
                ' or, when that is empty, from the first letter of the system drive. This value
                ' comes after the one from the block above.
                If String.IsNullOrEmpty(_ssfProduct.License.LicenseDestDrive) Then
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.AuthorizationDrive), "", True, True).Value = PublicVariable.PSystemDrive.Substring(0, 1)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDrive) & "=" & PublicVariable.PSystemDrive.Substring(0, 1), True)
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.LicenseDestinationDrive), "", True, True).Value = PublicVariable.PSystemDrive.Substring(0, 1)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseDestinationDrive) & "=" & PublicVariable.PSystemDrive.Substring(0, 1), True)
                Else
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.AuthorizationDrive), "", True, True).Value = _ssfProduct.License.LicenseDestDrive.ToUpperInvariant.Substring(0, 1)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDrive) & "=" & _ssfProduct.License.LicenseDestDrive.ToUpperInvariant.Substring(0, 1), True)
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.LicenseDestinationDrive), "", True, True).Value = _ssfProduct.License.LicenseDestDrive.ToUpperInvariant.Substring(0, 1)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseDestinationDrive) & "=" & _ssfProduct.License.LicenseDestDrive.ToUpperInvariant.Substring(0, 1), True)
                End If
                ' The flag is "1" when a license drive exists and "0" otherwise. The same value
                ' goes into both AuthorizationRequested and LicenseRequested.
                If String.IsNullOrEmpty(_ssfProduct.License.LicenseDrive) Then
                    language = "0"
                Else
                    language = "1"
                End If
                sec.AddKey(ListOptionFileString.Item(OptionFileString.AuthorizationRequested), "", True, True).Value = language
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationRequested) & "=" & language, True)
                sec.AddKey(ListOptionFileString.Item(OptionFileString.LicenseRequested), "", True, True).Value = language
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseRequested) & "=" & language, True)
                ' InstType is copied as text from Setups.ini, and the JumpOverParam Boolean is
                ' written as "1" or "0".
                sec.AddKey(ListOptionFileString.Item(OptionFileString.InstType), "", True, True).Value = _setupsIni.Params.OPFile.InstType
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.InstType) & "=" & _setupsIni.Params.OPFile.InstType, True)
                sec.AddKey(ListOptionFileString.Item(OptionFileString.JumpOverParam), "", True, True).Value = CStr(IIf(_setupsIni.Params.OPFile.JumpOverParam, "1", "0"))
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.JumpOverParam) & CStr(IIf(_setupsIni.Params.OPFile.JumpOverParam, "=1", "=0")), True)
                sec.AddKey(ListOptionFileString.Item(OptionFileString.RsInstallVersion), "", True, True).Value = _ssfProduct.OPFile.RSInstallVersion
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.RsInstallVersion) & "=" & _ssfProduct.OPFile.RSInstallVersion, True)
                ' Global state, not product data, decides NoOSCheck, again written as "1" or "0".
                sec.AddKey(ListOptionFileString.Item(OptionFileString.NoOSCheck), "", True, True).Value = CStr(IIf(PublicVariable.PIsNoOsCheck, "1", "0"))
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.NoOSCheck) & "=" & CStr(IIf(PublicVariable.PIsNoOsCheck, "1", "0")), True)

                ' Setups.ini handling takes precedence over the product's when it is not None. If
                ' both are None, "0" is written. CStr on the enum value writes its numeric value,
                ' not its name.
                If _setupsIni.Params.License.Handling <> Tools.RsEnums.LicenseManagerHandling.None Then
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.LicenseManagerHandling), "", True, True).Value = CStr(_setupsIni.Params.License.Handling)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseManagerHandling) & "=" & CStr(_setupsIni.Params.License.Handling), True)
                Else
                    If _ssfProduct.License.Handling <> Tools.RsEnums.LicenseManagerHandling.None Then
                        sec.AddKey(ListOptionFileString.Item(OptionFileString.LicenseManagerHandling), "", True, True).Value = CStr(_ssfProduct.License.Handling)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseManagerHandling) & "=" & CStr(_ssfProduct.License.Handling), True)
                    Else
                        sec.AddKey(ListOptionFileString.Item(OptionFileString.LicenseManagerHandling), "", True, True).Value = CStr(0)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseManagerHandling) & "=" & CStr(0), True)
                    End If
                End If

                ' Same precedence for SeconHandling: the Setups.ini value unless it is
                ' NoParameter, then the product's value.
                If _setupsIni.Params.Secon.Handling <> ParameterFiles.IniFiles.SetupsIni2.SeconHandling.NoParameter Then
                    sec.AddKey(ListOptionFileString.Item(OptionFileString.SeconHandling), "", True, True).Value = CStr(_setupsIni.Params.Secon.Handling)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconHandling) & "=" & CStr(_setupsIni.Params.Secon.Handling), True)
                Else
                    If _ssfProduct.Secon.Handling <> ParameterFiles.IniFiles.SetupsIni2.SeconHandling.NoParameter Then
                        ' A product value of ProductShowXML is written as the number 2 instead of
                        ' its own numeric value.
                        If _ssfProduct.Secon.Handling = ParameterFiles.IniFiles.SetupsIni2.SeconHandling.ProductShowXML Then
                            sec.AddKey(ListOptionFileString.Item(OptionFileString.SeconHandling), "", True, True).Value = CStr(2)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconHandling) & "=" & CStr(2), True)
                        Else
                            sec.AddKey(ListOptionFileString.Item(OptionFileString.SeconHandling), "", True, True).Value = CStr(_ssfProduct.Secon.Handling)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconHandling) & "=" & CStr(_ssfProduct.Secon.Handling), True)
                        End If
                    Else
                        ' If neither source sets a value, -1 is written.
                        sec.AddKey(ListOptionFileString.Item(OptionFileString.SeconHandling), "", True, True).Value = CStr(-1)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconHandling) & "=" & CStr(-1), True)
                    End If
                End If

                ' The Secon log path and the SQL values below are copied without checks, so empty
                ' values produce empty keys.
                sec.AddKey(ListOptionFileString.Item(OptionFileString.SeconLogFullPath), "", True, True).Value = _setupsIni.Params.Secon.LogFileFullPath
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconLogFullPath) & "=" & _setupsIni.Params.Secon.LogFileFullPath, True)

                ' The SQL instance comes from the shared SQL dialog state, under the key
                ' "InstanceName".
                sec.AddKey(ListOptionFileString.Item(OptionFileString.SQLInstanceName), "", True, True).Value = PublicInstances.PSqlDialogInfos.SelectedInstance
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SQLInstanceName) & "=" & PublicInstances.PSqlDialogInfos.SelectedInstance, True)

                sec.AddKey(ListOptionFileString.Item(OptionFileString.SQLx86), "", True, True).Value = CStr(PublicInstances.PSqlDialogInfos.x86)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SQLx86) & "=" & CStr(PublicInstances.PSqlDialogInfos.x86), True)

                ' The order matters. SSF option-file lines run after all standard keys so they can
                ' overwrite them. The security XML entries are added next, and Save comes last so
                ' that every change reaches the file.
                CopySettingsFromSsf2(_ssfProduct.ListOpfileEntries)
                Call WriteSeconXmlFiles2()
                ' The file is written as Unicode text to OpFileFullPath. This is the only point
                ' where the document reaches disk.
                _iniFile2.Save(OpFileFullPath, System.Text.Encoding.Unicode, True, False)
            Catch ex As Exception
                ' Any exception above lands here, after which the file is not saved at all.
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Writes the same option file as CreateOptionFile2, but key by key through Tools.IniFile
        ''' after deleting any old file. When no virtual install ini is initialized, it also seeds
        ''' an empty RESULTS section for the setup program to fill.
        ''' </summary>
        Public Sub CreateOptionFile(ByRef mainTemplateData As Main.MainTemplateData)
            Dim language As String = String.Empty

            Dim allLanguages As [String] = String.Empty
            Dim languageHandling As New UI.Language.LanguageHandling

            Try
                _ssfProduct = mainTemplateData.ActualInstallSsfProduct
                _setupsIni = mainTemplateData.Setupsini2
                _mainTemplateData = mainTemplateData
                _ssfProducts = mainTemplateData.SsfMain.SsfProducts2

                If Not String.IsNullOrEmpty(_ssfProduct.ActualLanguageDepent.SetupFileParameters) Then
                    Call CheckOPFileFullPathInSetupFileParameter()
                End If

                If String.IsNullOrEmpty(OpFileFullPath) Then
                    CommonFunction.PrintLog("OPFile=False", True)
                    Exit Sub
                End If
                Call CommonFunction.PrintLog("CreateOPFile OpFileFullPath=" & OpFileFullPath, True)
                ' The old file is deleted first so that keys from an earlier run, especially old
                ' RESULTS values, cannot be read back as new results.
                Call KillOpFile()
                ' FullPath and SectionName must be set before PutString, because PutString writes
                ' into whatever section is current.
                _iniFile.FullPath = OpFileFullPath
                _iniFile.SectionName = ListOptionFileString.Item(OptionFileString.SectionDescription)
                _iniFile.PutString("Note", "Option File from RA_SETUP")
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.ProductDescription), _ssfProduct.ActualLanguageDepent.Title)
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.FileName), _ssfProduct.ActualLanguageDepent.SetupFile)
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.Parameters), _ssfProduct.ActualLanguageDepent.SetupFileParameters)
                _iniFile.SectionName = ListOptionFileString.Item(OptionFileString.SectionSetupRequests)
                CommonFunction.PrintLog("", True)
                CommonFunction.PrintLog("     [" & _iniFile.SectionName & "]", True)
                CommonFunction.PrintLog("     ProductCode=" & _ssfProduct.Unit.SsfCode, True)
                language = CommonFunction.GetLanguageKey(Tools.RsEnums.LanguageReturnTypes.Character, Tools.RsEnums.LanguageAvailableId.None)
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.Setuplanguage), language)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.Setuplanguage) & "=" & language, True)
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.StartLanguage), language)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.StartLanguage) & "=" & language, True)

                CommonFunction.PrintLog("CommandLine->OnlyUpdate=" & CStr(PublicInstances.PCommandline.OnlyUpdate), True)
                ' Same language chain as in CreateOptionFile2: OrderLanguage, then
                ' InstallLanguages, then "B" in update-only mode.
                If PublicInstances.PCommandline.OnlyUpdate Then
                    If Not String.IsNullOrEmpty(_setupsIni.Params.DialogInstallLanguage.OrderLanguage) Then
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage=" & _setupsIni.Params.DialogInstallLanguage.OrderLanguage, True)
                        language = languageHandling.GetInstallLanguageInChr(_setupsIni.Params.DialogInstallLanguage.OrderLanguage)
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage converted=" & language, True)
                    ElseIf Not String.IsNullOrEmpty(_setupsIni.Params.OPFile.InstallLanguages) Then
                        CommonFunction.PrintLog("Setups.ini->OPFile->InstallLanguages=" & _setupsIni.Params.OPFile.InstallLanguages, True)
                        language = languageHandling.GetInstallLanguageInChr(_setupsIni.Params.OPFile.InstallLanguages)
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage converted=" & language, True)
                    Else
                        CommonFunction.PrintLog("Setups.ini->OrderLanguage is empty Default value is 'B'", True)
                        language = "B"
                    End If
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LanguagesToInstall), language)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LanguagesToInstall) & "=" & language, True)
                Else
                    ' Outside update-only mode: Setups.ini InstallLanguages, else the SSF
                    ' languages, merged with AddInstLang when that is set.
                    If Not String.IsNullOrEmpty(_setupsIni.Params.OPFile.InstallLanguages) Then
                        CommonFunction.PrintLog("Setups.ini->OPFile->InstallLanguages=" & _setupsIni.Params.OPFile.InstallLanguages, True)
                        language = languageHandling.GetInstallLanguageInChr(_setupsIni.Params.OPFile.InstallLanguages)
                        _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LanguagesToInstall), language)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LanguagesToInstall) & "=" & language, True)
                    Else
                        If String.IsNullOrEmpty(_ssfProduct.OPFile.AddInstLang) Then
                            CommonFunction.PrintLog("SSFFile->Languages=" & _ssfProduct.Languages, True)
                            _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LanguagesToInstall), _ssfProduct.Languages)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LanguagesToInstall) & "=" & _ssfProduct.Languages, True)
                        Else
                            allLanguages = GetLanguageToInstall()
                            CommonFunction.PrintLog("SSFFile->Languages + AddLangInst=" & allLanguages, True)
                            _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LanguagesToInstall), allLanguages)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LanguagesToInstall) & "=" & allLanguages, True)
                        End If
                    End If
                End If

                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.NameOfUser), mainTemplateData.UserName)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.NameOfUser) & "=" & mainTemplateData.UserName, True)

                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.NameOfCompany), mainTemplateData.CompanyName)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.NameOfCompany) & "=" & mainTemplateData.CompanyName, True)

                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.SerialNumber), mainTemplateData.SerialNumber)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SerialNumber) & "=*****", True)

                ' Silent mode gives Batch. Otherwise the product SetupMode comes before the
                ' Setups.ini SetupModeRecord and SetupMode, the same order as CreateOptionFile2
                ' with the test inverted.
                If PublicInstances.PCommandline.SilentMode Then
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.SetupMode), "Batch")
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupMode) & "=Batch", True)
                Else
                    If Not String.IsNullOrEmpty(_ssfProduct.OPFile.SetupMode) Then
                        _iniFile.PutString(ListOptionFileString.Item(OptionFileString.SetupMode), _ssfProduct.OPFile.SetupMode)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupMode) & "=" & _ssfProduct.OPFile.SetupMode, True)
                    Else
                        If String.IsNullOrEmpty(_setupsIni.Params.OPFile.SetupModeRecord) Then
                            _iniFile.PutString(ListOptionFileString.Item(OptionFileString.SetupMode), _setupsIni.Params.OPFile.SetupMode)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupMode) & "=" & _setupsIni.Params.OPFile.SetupMode, True)
                        Else
                            _iniFile.PutString(ListOptionFileString.Item(OptionFileString.SetupMode), _setupsIni.Params.OPFile.SetupModeRecord)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupMode) & "=" & _setupsIni.Params.OPFile.SetupModeRecord, True)
                        End If
                    End If
                End If

                ' Only the first drive letter is written. An empty DestinationDrive throws here,
                ' and keys already put stay in the file.
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.DestinationDrive), _ssfProduct.DefaultPath.DestinationDrive.Substring(0, 1))
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.DestinationDrive) & "=" & _ssfProduct.DefaultPath.DestinationDrive.Substring(0, 1), True)

                ' Substring(2) drops the drive part; "C:\Program Files (x86)\App" turns into
                ' "\Program Files (x86)\App", and then into "\Program Files\App" for a 64-bit
                ' setup.
                language = _ssfProduct.DefaultPath.DestinationPath.Substring(_ssfProduct.DefaultPath.DestinationPath.Length - (_ssfProduct.DefaultPath.DestinationPath.Length - 2))
                If _ssfProduct.Unit.VersionIni.Setup64 AndAlso language.IndexOf(" (x86)", StringComparison.OrdinalIgnoreCase) <> -1 Then
                    language = Replace(language, " (x86)", "")
                End If
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.DestinationPath), language)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.DestinationPath) & "=" & language, True)

                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.CommonDrive), _ssfProduct.DefaultPath.DestinationDrive.Substring(0, 1))
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.CommonDrive) & "=" & _ssfProduct.DefaultPath.DestinationDrive.Substring(0, 1), True)
                ' The license drive, or "A" when none is set, feeds AuthorizationDrive and
                ' LicenseSource.
                If Not String.IsNullOrEmpty(_ssfProduct.License.LicenseDrive) Then
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.AuthorizationDrive), _ssfProduct.License.LicenseDrive.ToUpperInvariant.Substring(0, 1))
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDrive) & "=" & _ssfProduct.License.LicenseDrive.ToUpperInvariant.Substring(0, 1), True)
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LicenseSource), _ssfProduct.License.LicenseDrive.ToUpperInvariant.Substring(0, 1))
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseSource) & "=" & _ssfProduct.License.LicenseDrive.ToUpperInvariant.Substring(0, 1), True)
                Else
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.AuthorizationDrive), "A")
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDrive) & "=A", True)
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LicenseSource), "A")
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseSource) & "=A", True)
                End If
                ' AuthorizationDrive is put again from the license destination drive or the system
                ' drive, after the value written just above.
                If Not String.IsNullOrEmpty(_ssfProduct.License.LicenseDestDrive) Then
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.AuthorizationDrive), _ssfProduct.License.LicenseDestDrive.ToUpperInvariant.Substring(0, 1))
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDrive) & "=" & _ssfProduct.License.LicenseDestDrive.ToUpperInvariant.Substring(0, 1), True)
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LicenseDestinationDrive), _ssfProduct.License.LicenseDestDrive.ToUpperInvariant.Substring(0, 1))
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseDestinationDrive) & "=" & _ssfProduct.License.LicenseDestDrive.ToUpperInvariant.Substring(0, 1), True)
                Else
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.AuthorizationDrive), PublicVariable.PSystemDrive.Substring(0, 1))
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDrive) & "=" & PublicVariable.PSystemDrive.Substring(0, 1), True)
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LicenseDestinationDrive), PublicVariable.PSystemDrive.Substring(0, 1))
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseDestinationDrive) & "=" & PublicVariable.PSystemDrive.Substring(0, 1), True)
                End If

                ' The requested flags depend only on whether a license drive is set.
                If String.IsNullOrEmpty(_ssfProduct.License.LicenseDrive) Then
                    language = "0"
                Else
                    language = "1"
                End If
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.AuthorizationRequested), language)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationRequested) & "=" & language, True)
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.LicenseRequested), language)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseRequested) & "=" & language, True)

                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.InstType), _setupsIni.Params.OPFile.InstType)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.InstType) & "=" & _setupsIni.Params.OPFile.InstType, True)

                ' The Boolean is turned into "1" or "0" with an explicit branch, matching the IIf
                ' form in CreateOptionFile2.
                If _setupsIni.Params.OPFile.JumpOverParam Then
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.JumpOverParam), "1")
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.JumpOverParam) & "=1", True)
                Else
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.JumpOverParam), "0")
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.JumpOverParam) & "=0", True)
                End If

                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.RsInstallVersion), _ssfProduct.OPFile.RSInstallVersion)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.RsInstallVersion) & "=" & _ssfProduct.OPFile.RSInstallVersion, True)

                ' The variable named language is reused here to hold the "1" or "0" for NoOSCheck.
                If PublicVariable.PIsNoOsCheck Then
                    language = "1"
                Else
                    language = "0"
                End If
                _iniFile.PutString(ListOptionFileString.Item(OptionFileString.NoOSCheck), language)
                CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.NoOSCheck) & "=" & language, True)

                ' The key name here comes from the SetupsIni parameter table rather than from
                ' ListOptionFileString. The value is the numeric enum value: Setups.ini first,
                ' then the product, then 0.
                If _setupsIni.Params.License.Handling <> Tools.RsEnums.LicenseManagerHandling.None Then
                    _iniFile.PutString(ParameterFiles.SetupsIni.ListSetupsIniParamString.Item(ParameterFiles.SetupsIni.SetupsIniParamStrings.Settings_LicenseManagerHandling), CStr(_setupsIni.Params.License.Handling))
                    CommonFunction.PrintLog("     " & ParameterFiles.SetupsIni.ListSetupsIniParamString.Item(ParameterFiles.SetupsIni.SetupsIniParamStrings.Settings_LicenseManagerHandling) & "=" & CStr(_setupsIni.Params.License.Handling), True)
                Else
                    If _ssfProduct.License.Handling <> Tools.RsEnums.LicenseManagerHandling.None Then
                        _iniFile.PutString(ParameterFiles.SetupsIni.ListSetupsIniParamString.Item(ParameterFiles.SetupsIni.SetupsIniParamStrings.Settings_LicenseManagerHandling), CStr(_ssfProduct.License.Handling))
                        CommonFunction.PrintLog("     " & ParameterFiles.SetupsIni.ListSetupsIniParamString.Item(ParameterFiles.SetupsIni.SetupsIniParamStrings.Settings_LicenseManagerHandling) & "=" & CStr(_ssfProduct.License.Handling), True)
                    Else
                        _iniFile.PutString(ParameterFiles.SetupsIni.ListSetupsIniParamString.Item(ParameterFiles.SetupsIni.SetupsIniParamStrings.Settings_LicenseManagerHandling), CStr(0))
                        CommonFunction.PrintLog("     " & ParameterFiles.SetupsIni.ListSetupsIniParamString.Item(ParameterFiles.SetupsIni.SetupsIniParamStrings.Settings_LicenseManagerHandling) & "=" & CStr(0), True)
                    End If
                End If

                ' The literal key names here and below match the ListOptionFileString texts that
                ' CreateOptionFile2 uses. ProductShowXML is written as 2 and an unset value as -1.
                If _setupsIni.Params.Secon.Handling <> ParameterFiles.IniFiles.SetupsIni2.SeconHandling.NoParameter Then
                    _iniFile.PutString("SeconHandling", CStr(_setupsIni.Params.Secon.Handling))
                    CommonFunction.PrintLog("     SeconHandling=" & CStr(_setupsIni.Params.Secon.Handling), True)
                Else
                    If _ssfProduct.Secon.Handling <> ParameterFiles.IniFiles.SetupsIni2.SeconHandling.NoParameter Then
                        If _ssfProduct.Secon.Handling = ParameterFiles.IniFiles.SetupsIni2.SeconHandling.ProductShowXML Then
                            _iniFile.PutString("SeconHandling", CStr(2))
                            CommonFunction.PrintLog("     SeconHandling=" & CStr(2), True)
                        Else
                            _iniFile.PutString("SeconHandling", CStr(_ssfProduct.Secon.Handling))
                            CommonFunction.PrintLog("     SeconHandling=" & CStr(_ssfProduct.Secon.Handling), True)
                        End If
                    Else
                        _iniFile.PutString("SeconHandling", CStr(-1))
                        CommonFunction.PrintLog("     SeconHandling=" & CStr(-1), True)
                    End If
                End If

                _iniFile.PutString("SeconLogFullPath", _setupsIni.Params.Secon.LogFileFullPath)
                CommonFunction.PrintLog("     SeconLogFullPath=" & _setupsIni.Params.Secon.LogFileFullPath, True)

                _iniFile.PutString("InstanceName", PublicInstances.PSqlDialogInfos.SelectedInstance)
                CommonFunction.PrintLog("     InstanceName=" & PublicInstances.PSqlDialogInfos.SelectedInstance, True)

                _iniFile.PutString("x86", CStr(PublicInstances.PSqlDialogInfos.x86))
                CommonFunction.PrintLog("     x86=" & CStr(PublicInstances.PSqlDialogInfos.x86), True)

                ' SSF option-file lines are applied after the standard keys so that they can
                ' overwrite them in SETUPREQUESTS.
                CopySettingsFromSsf(_ssfProduct.ListOpfileEntries)
                ' The RESULTS keys are pre-written as empty values only when the virtual install
                ' ini is not initialized, so they exist before the setup program runs.
                If Not PublicInstances.PMainTemplateData.VirtualInstIni.IsInitialized Then
                    _iniFile.SectionName = ListOptionFileString.Item(OptionFileString.SectionResults)
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.SetupSucceeded), String.Empty)
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.AuthorizationDone), String.Empty)
                    _iniFile.PutString(ListOptionFileString.Item(OptionFileString.RebootRequested), String.Empty)
                End If
                ' Security XML entries go in last, through the same _iniFile instance.
                WriteSeconXmlFiles()
            Catch ex As Exception
                ' Any failure is only logged. Keys put before the failure remain in the file.
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the option file if it exists. In test mode it first keeps a copy with ".old"
        ''' appended. Every error is swallowed, and if the copy fails the delete is skipped.
        ''' </summary>
        Public Sub KillOpFile()
            Try
                If File.Exists(OpFileFullPath) Then
                    If PublicVariable.PIsTest Then
                        Call FileCopy(OpFileFullPath, OpFileFullPath & ".old")
                    End If
                    Call Kill(OpFileFullPath)
                End If
            Catch ex As Exception
                'Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Reads the RESULTS section, the StartOnEnd list, the license block and the SECON section
        ''' from OpFileFullPath. It relies on _ssfProduct set by an earlier create call. With no
        ''' path, it resets the main result values and both lists.
        ''' </summary>
        Public Sub ReadOptionFileResults()
            Dim index As Integer = 0
            Dim parameter As String = String.Empty
            Dim program As String = String.Empty

            Try
                If Not String.IsNullOrEmpty(OpFileFullPath) Then
                    CommonFunction.PrintLogSubHeader("OPFILE.TXT Results")
                    ' Points the shared _iniFile at the file and the RESULTS section. Every
                    ' GetString and GetInt below, and WriteResultErrorsToLog, reads from that
                    ' section.
                    _iniFile.FullPath = OpFileFullPath
                    _iniFile.SectionName = ListOptionFileString.Item(OptionFileString.SectionResults)
                    CommonFunction.PrintLog("     [" & _iniFile.SectionName & "]", True)

                    SetupSucceeded = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.SetupSucceeded), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupSucceeded) & "=" & SetupSucceeded, True)
                    AuthorizationDone = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.AuthorizationDone), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDone) & "=" & AuthorizationDone, True)

                    LicenseRequested = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.LicenseRequested), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseRequested) & "=" & LicenseRequested, True)

                    ' A missing RebootRequested key gives 0.
                    RebootRequested = _iniFile.GetInt(ListOptionFileString.Item(OptionFileString.RebootRequested), 0)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.RebootRequested) & "=" & CStr(RebootRequested), True)

                    ParamAfterReboot = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.ParamAfterReboot), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.ParamAfterReboot) & "=" & ParamAfterReboot, True)

                    LicenseSource = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.LicenseSource), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseSource) & "=" & LicenseSource, True)

                    LicenseDestination = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.LicenseDestination), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseDestination) & "=" & LicenseDestination, True)

                    ErrorNumber = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.ErrorNumber), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.ErrorNumber) & "=" & ErrorNumber, True)

                    ErrorMessage = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.ErrorMessage), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.ErrorMessage) & "=" & ErrorMessage, True)

                    ' SeconDone and SeconExecute fall back to False when the key is absent.
                    SeconDone = _iniFile.GetBoolean(ListOptionFileString.Item(OptionFileString.SeconDone), False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconDone) & "=" & CStr(SeconDone), True)

                    SeconExecute = _iniFile.GetBoolean(ListOptionFileString.Item(OptionFileString.SeconExecute), False)
                    CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconExecute) & "=" & CStr(SeconExecute), True)

                    ' WriteResultErrorsToLog runs while SectionName is still RESULTS, which is
                    ' where it expects the error keys.
                    WriteResultErrorsToLog()
                    ' StartOnEnd keys are numbered from 1, and the loop stops at the first missing
                    ' or empty one. With StartOnEnd1 and StartOnEnd2 present but StartOnEnd3
                    ' absent, two programs are kept, and a later StartOnEnd4 is ignored.
                    index = 1
                    _listStartOnEndParameter.Clear()
                    _listStartOnEndProgram.Clear()
                    Do
                        ' Both the program and its parameter are lower-cased when stored.
                        program = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.StartOnEnd) & CStr(index), String.Empty, False).ToLowerInvariant

                        If Not String.IsNullOrEmpty(program) Then
                            _listStartOnEndProgram.Add(program)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.StartOnEnd) & CStr(index) & "=" & program, True)
                            ' The parameter is added even when empty, which keeps the two lists
                            ' the same length and aligned by index.
                            parameter = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.ParaStartOnEnd) & CStr(index), String.Empty, False).ToLowerInvariant
                            _listStartOnEndParameter.Add(parameter)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.ParaStartOnEnd) & CStr(index) & "=" & parameter, True)
                            index += 1
                        Else
                            Exit Do
                        End If
                    Loop

                    ' The license part is read only when the product's LicenseManagerHandling is
                    ' not None.
                    If _ssfProduct.License.Handling <> Tools.RsEnums.LicenseManagerHandling.None Then
                        ReadLicensePart()
                    Else
                        CommonFunction.PrintLog("     LicenseManager Handling is in Product -1. No licensing for this product.", True)
                    End If
                    ' ReadSecon leaves SectionName set to SECON, so any later use of _iniFile must
                    ' set the section again.
                    ReadSecon()
                    CommonFunction.PrintLog("", True)
                Else
                    ' Without a path, the main result values and both lists are reset.
                    ' ErrorNumber, ErrorMessage, SeconDone and SeconExecute keep their earlier
                    ' values.
                    SetupSucceeded = String.Empty
                    AuthorizationDone = String.Empty
                    LicenseRequested = String.Empty
                    RebootRequested = 0
                    ParamAfterReboot = String.Empty
                    LicenseSource = String.Empty
                    LicenseDestination = String.Empty
                    _listStartOnEndParameter.Clear()
                    _listStartOnEndProgram.Clear()
                End If
                ' The one-unit wait and the end timestamp run in both branches, before the method
                ' returns.
                CommonFunction.Wait(1)
                CommonFunction.PrintLog("TimeStamp - End=" & String.Format("{0:T}", Now) & " (hh:mm:ss)", True)
                CommonFunction.PrintLog("", True)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Same reading as ReadOptionFileResults, but it loads the whole file into _iniFile2 and
        ''' reads keys by section name. Properties in RESULTS are assigned only when that section
        ''' exists; otherwise they keep their previous values.
        ''' </summary>
        Public Sub ReadOptionFileResults2()
            Dim index As Integer
            Dim parameter As String = String.Empty
            Dim program As String = String.Empty
            Dim resultSectionName As String = String.Empty

            Try
                If Not String.IsNullOrEmpty(OpFileFullPath) Then
                    CommonFunction.PrintLogSubHeader("[Product OPFile Results]")
                    ' Loading replaces what _iniFile2 held from the create call with the file's
                    ' current contents, including what the setup program wrote.
                    _iniFile2.Load(OpFileFullPath, False)
                    resultSectionName = ListOptionFileString.Item(OptionFileString.SectionResults)
                    ' Without a RESULTS section, no result property is touched, but the error log
                    ' and the StartOnEnd loop below still run.
                    If _iniFile2.Sections.ContainsKey(resultSectionName) Then
                        CommonFunction.PrintLog("     [" & resultSectionName & "]", True)
                        SetupSucceeded = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.SetupSucceeded), String.Empty)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SetupSucceeded) & "=" & SetupSucceeded, True)
                        AuthorizationDone = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.AuthorizationDone), String.Empty)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.AuthorizationDone) & "=" & AuthorizationDone, True)

                        LicenseRequested = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.LicenseRequested), String.Empty)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseRequested) & "=" & LicenseRequested, True)

                        ' CInt throws on non-numeric text. The Catch then logs the error and skips
                        ' every remaining read, including license and SECON.
                        RebootRequested = CInt(_iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.RebootRequested), "0"))
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.RebootRequested) & "=" & CStr(RebootRequested), True)

                        ParamAfterReboot = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.ParamAfterReboot), String.Empty)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.ParamAfterReboot) & "=" & ParamAfterReboot, True)

                        LicenseSource = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.LicenseSource), String.Empty)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseSource) & "=" & LicenseSource, True)

                        LicenseDestination = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.LicenseDestination), String.Empty)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.LicenseDestination) & "=" & LicenseDestination, True)

                        ErrorNumber = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.ErrorNumber), String.Empty)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.ErrorNumber) & "=" & ErrorNumber, True)

                        ErrorMessage = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.ErrorMessage), String.Empty)
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.ErrorMessage) & "=" & ErrorMessage, True)

                        ' CBool accepts "True" or "False" and numeric text, where nonzero means
                        ' True. Anything else throws into the Catch.
                        SeconDone = CBool(_iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.SeconDone), "False"))
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconDone) & "=" & CStr(SeconDone), True)

                        SeconExecute = CBool(_iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.SeconExecute), "False"))
                        CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.SeconExecute) & "=" & CStr(SeconExecute), True)
                    End If

                    ' Error messages are listed from the same RESULTS section name.
                    WriteResultErrorsToLog2(resultSectionName)
                    index = 1
                    _listStartOnEndParameter.Clear()
                    _listStartOnEndProgram.Clear()
                    Do
                        ' Same numbering as the first-generation loop: StartOnEnd1, StartOnEnd2
                        ' and onward, stopping at the first empty value, with program and
                        ' parameter lists kept parallel.
                        program = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.StartOnEnd) & CStr(index), String.Empty).ToLowerInvariant
                        If Not String.IsNullOrEmpty(program) Then
                            _listStartOnEndProgram.Add(program)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.StartOnEnd) & CStr(index) & "=" & program, True)
                            parameter = _iniFile2.GetKeyValue(resultSectionName, ListOptionFileString.Item(OptionFileString.ParaStartOnEnd) & CStr(index), String.Empty).ToLowerInvariant
                            _listStartOnEndParameter.Add(parameter)
                            CommonFunction.PrintLog("     " & ListOptionFileString.Item(OptionFileString.ParaStartOnEnd) & CStr(index) & "=" & parameter, True)
                            index += 1
                        Else
                            Exit Do
                        End If
                    Loop

                    ' The license is handled only if the product has a LicenseManagerHandling
                    ' other than None.
                    If _ssfProduct.License.Handling <> Tools.RsEnums.LicenseManagerHandling.None Then
                        ReadLicensePart()
                    Else
                        CommonFunction.PrintLog("     LicenseManager Handling is in Product -1. No licensing for this product.", True)
                    End If
                    ' ReadSecon2 reads the SECON section from the loaded document.
                    ReadSecon2()
                    CommonFunction.PrintLog(String.Empty, True)
                Else
                    ' Reset when there is no option file, so earlier results are not mistaken for
                    ' this run's.
                    SetupSucceeded = String.Empty
                    AuthorizationDone = String.Empty
                    LicenseRequested = String.Empty
                    RebootRequested = 0
                    ParamAfterReboot = String.Empty
                    LicenseSource = String.Empty
                    LicenseDestination = String.Empty
                    _listStartOnEndParameter.Clear()
                    _listStartOnEndProgram.Clear()
                End If
                CommonFunction.Wait(1)
                CommonFunction.PrintLog("TimeStamp - End=" & String.Format("{0:T}", Now) & " (hh:mm:ss)", True)
                CommonFunction.PrintLog("", True)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Number of StartOnEnd programs read. It is also the number of parameters, since both
        ''' lists grow together.
        ''' </summary>
        Public Function StartOnEndProgramCount() As Integer
            Try
                Return _listStartOnEndProgram.Count
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Finds the option file reference in the product's setup parameters, copies that path into
        ''' OpFileFullPath and rewrites the parameters. Depending on the markers found, the path
        ''' becomes a temporary or configured location and a placeholder replaces the path in the
        ''' parameter text.
        ''' </summary>
        Private Sub CheckOPFileFullPathInSetupFileParameter()
            Dim setupfilePara As String = String.Empty
            Dim startPos As Integer, startposEx As Integer
            Dim endPos As Integer = -1

            Try
                setupfilePara = _ssfProduct.ActualLanguageDepent.SetupFileParameters
                ' "OF:" is searched first. "OPFILE=" is looked for only when "OF:" is absent.
                startPos = setupfilePara.IndexOf("OF:", StringComparison.OrdinalIgnoreCase)

                If startPos <> -1 Then
                    'with or without ' ' ?
                    startposEx = setupfilePara.IndexOf("OF:""", StringComparison.OrdinalIgnoreCase)
                    If startposEx = -1 Then
                        'without ' '
                        endPos = GetOpFileEndParameter(startPos, setupfilePara, 3)
                    Else
                        'with ' '
                        endPos = GetOpFileEndParameter(startPos, setupfilePara, 4)
                    End If
                Else
                    startPos = setupfilePara.IndexOf("OPFILE=", StringComparison.OrdinalIgnoreCase)
                    If startPos <> -1 Then
                        'with or without ' ' ?
                        startposEx = setupfilePara.IndexOf("OPFILE=""", StringComparison.OrdinalIgnoreCase)
                        If startposEx = -1 Then
                            'without ' '
                            endPos = GetOpFileEndParameter(startPos, setupfilePara, 7)
                        Else
                            'with ' '
                            endPos = GetOpFileEndParameter(startPos, setupfilePara, 8)
                        End If
                    End If
                End If

                ' endPos stays -1 when no marker or end text was found, and then neither the
                ' parameters nor OpFileFullPath change.
                If endPos <> -1 Then
                    ' For an extracted value containing [OPFILEOLD], that value is replaced by the
                    ' bare placeholder and the file goes to OPFILE.TXT in a fixed temp folder on
                    ' drive C, which is created if missing.
                    If OpFileFullPath.IndexOf("[OPFILEOLD]", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        _ssfProduct.ActualLanguageDepent.SetupFileParameters = _ssfProduct.ActualLanguageDepent.SetupFileParameters.Replace(OpFileFullPath, "[OPFILEOLD]")
                        If Not Directory.Exists("C:\Temp\") Then Directory.CreateDirectory("C:\Temp\")
                        OpFileFullPath = "C:\Temp\" & ListOptionFileString.Item(OptionFileString.OpFileTxt)
                    ElseIf OpFileFullPath.IndexOf("[OPFILEFULLPATH]", StringComparison.OrdinalIgnoreCase) <> -1 Then
                        _ssfProduct.ActualLanguageDepent.SetupFileParameters = _ssfProduct.ActualLanguageDepent.SetupFileParameters.Replace(OpFileFullPath, _ssfProduct.OPFile.OPFileFullPath)
                        Dim fileDisk As New SystemClasses.FileDisk
                        If PublicInstances.PFileDisk.MakeDirectory(fileDisk.GetPathPart(_ssfProduct.OPFile.OPFileFullPath)) Then
                            OpFileFullPath = _ssfProduct.OPFile.OPFileFullPath
                        End If
                    Else
                        ' Otherwise the path is replaced by [OPFILE], adding quotes when the path
                        ' was not already quoted. Example: "/OF:[OPFILE]" becomes
                        ' "/OF:\"[OPFILE]\"".
                        If _ssfProduct.ActualLanguageDepent.SetupFileParameters.IndexOf("""" & OpFileFullPath, StringComparison.OrdinalIgnoreCase) = -1 Then
                            _ssfProduct.ActualLanguageDepent.SetupFileParameters = _ssfProduct.ActualLanguageDepent.SetupFileParameters.Replace(OpFileFullPath, """[OPFILE]""")
                        Else
                            _ssfProduct.ActualLanguageDepent.SetupFileParameters = _ssfProduct.ActualLanguageDepent.SetupFileParameters.Replace(OpFileFullPath, "[OPFILE]")
                        End If
                        ' The file itself then goes to OPFILE.TXT in the system temp folder.
                        OpFileFullPath = Path.Combine(StaticClasses.NativeFunctions.GetSystemFolder(StaticClasses.NativeFunctions.SpecialFolders.Temp), ListOptionFileString.Item(OptionFileString.OpFileTxt))
                    End If
                End If
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Logs ErrorMessageCount and then ErrorMessage1 to ErrorMessageN from the given section. A
        ''' count of 0 logs only the count line, and a non-numeric count throws and is logged.
        ''' </summary>
        Private Sub WriteResultErrorsToLog2(resultSectioName As String)
            Try
                Dim errorCount As Integer = CInt(_iniFile2.GetKeyValue(resultSectioName, ListOptionFileString.Item(OptionFileString.ErrorMessageCount), "0"))
                Dim log As String = "     " & ListOptionFileString.Item(OptionFileString.ErrorMessageCount) & "=" & CStr(errorCount)

                CommonFunction.PrintLog(log, True)
                ' Keys are numbered from 1 up to the count inclusive. A key that is missing is
                ' logged with its default value.
                For iError As Integer = 1 To errorCount
                    log = "     " & ListOptionFileString.Item(OptionFileString.ErrorMessage) & CStr(iError) & "=" & _iniFile2.GetKeyValue(resultSectioName, ListOptionFileString.Item(OptionFileString.ErrorMessage) & CStr(iError), String.Empty)
                    CommonFunction.PrintLog(log, True)
                Next

            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Same log as WriteResultErrorsToLog2, read through _iniFile from whatever section is
        ''' current, which is RESULTS when called from ReadOptionFileResults.
        ''' </summary>
        Private Sub WriteResultErrorsToLog()
            Try
                ' GetInt returns 0 for a missing count, so the loop does not run.
                Dim errorCount As Integer = _iniFile.GetInt(ListOptionFileString.Item(OptionFileString.ErrorMessageCount), 0)
                Dim log As String = "     " & ListOptionFileString.Item(OptionFileString.ErrorMessageCount) & "=" & CStr(errorCount)

                CommonFunction.PrintLog(log, True)
                For iError As Integer = 1 To errorCount
                    log = "     " & ListOptionFileString.Item(OptionFileString.ErrorMessage) & CStr(iError) & "=" & _iniFile.GetString(ListOptionFileString.Item(OptionFileString.ErrorMessage) & CStr(iError), String.Empty, False)
                    CommonFunction.PrintLog(log, True)
                Next
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Applies the product's SSF option-file lines to SETUPREQUESTS in _iniFile2. It overwrites
        ''' keys that already exist and adds new ones, and each change is logged. It relies on
        ''' CreateOptionFile2 having created that section first.
        ''' </summary>
        Private Sub CopySettingsFromSsf2(ByRef listOfOPFileEntries As List(Of String))
            Dim parameterValue As String = String.Empty
            Dim paramerName As String = String.Empty
            Dim logMessage As String
            Dim sectionName As String

            Try
                sectionName = ListOptionFileString.Item(OptionFileString.SectionSetupRequests)
                If listOfOPFileEntries.Count > 0 Then
                    For Each stringText As String In listOfOPFileEntries
                        ' Lines need an "=" and are skipped when they start with ";", a double
                        ' backslash or an apostrophe.
                        If stringText.IndexOf("=") <> -1 AndAlso Not stringText.StartsWith(";") AndAlso Not stringText.StartsWith("\\") AndAlso Not stringText.StartsWith("'") Then
                            ' Only the text before the first "=" is the name and the text up to
                            ' the second "=" is the value. "Mode=a=b" gives name "Mode" and value
                            ' "a".
                            paramerName = stringText.Split("="c)(0)
                            parameterValue = stringText.Split("="c)(1)
                            ' The lookup goes through the section's key table, so a name already
                            ' written above is overwritten rather than duplicated.
                            If _iniFile2.GetSection(sectionName).Keys.ContainsKey(paramerName) Then
                                logMessage = "     KEY: " & paramerName & " is founded. Old value: " & _iniFile2.GetSection(sectionName).GetKey(paramerName).Value
                                CommonFunction.PrintLog(logMessage, True)

                                _iniFile2.GetSection(sectionName).GetKey(paramerName).Value = parameterValue
                                logMessage = "     KEY: " & paramerName & " is overwrited. New value: " & parameterValue
                                CommonFunction.PrintLog(logMessage, True)
                            Else
                                '! kein Key und Value ermittelt
                                _iniFile2.GetSection(sectionName).AddKey(paramerName, "", True, True).Value = parameterValue
                                logMessage = "     KEY: " & paramerName & " is added. Added value: " & parameterValue
                                CommonFunction.PrintLog(logMessage, True)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' The first-generation form of CopySettingsFromSsf2. It sets SectionName to SETUPREQUESTS
        ''' for each line and puts the value through _iniFile, logging any non-empty value already
        ''' stored.
        ''' </summary>
        Private Sub CopySettingsFromSsf(ByRef listOfOPFileEntries As List(Of String))
            Dim parameterValue As String = String.Empty
            Dim paramerName As String = String.Empty
            Dim tempValueFromFile As String = String.Empty

            Try
                If listOfOPFileEntries.Count > 0 Then
                    For Each stringText As String In listOfOPFileEntries
                        If stringText.IndexOf("=") <> -1 AndAlso Not stringText.StartsWith(";") AndAlso Not stringText.StartsWith("\\") AndAlso Not stringText.StartsWith("'") Then
                            paramerName = stringText.Split("="c)(0)
                            parameterValue = stringText.Split("="c)(1)
                            ' Lines whose name before "=" is empty, such as "=x", are skipped
                            ' here.
                            If Not String.IsNullOrEmpty(paramerName) Then
                                _iniFile.SectionName = ListOptionFileString.Item(OptionFileString.SectionSetupRequests)
                                tempValueFromFile = _iniFile.GetString(paramerName, String.Empty, False)
                                If Not String.IsNullOrEmpty(tempValueFromFile) Then
                                    CommonFunction.PrintLog("     KEY: " & paramerName & " founded.      Value: " & tempValueFromFile, True)
                                End If
                                ' PutString replaces any existing value, so the SSF line wins over
                                ' the standard value written earlier.
                                _iniFile.PutString(paramerName, parameterValue)
                                CommonFunction.PrintLog("     KEY: " & paramerName & " overwrited. Value: " & parameterValue, True)
                            End If
                        End If

                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Builds the union of the SSF language string and AddInstLang, one character per language,
        ''' without repeats and ignoring case. On error it returns an empty string.
        ''' </summary>
        Private Function GetLanguageToInstall() As String
            Dim longerLanguages As Integer = 0, shorterLanguages As String = String.Empty, longerLanguagesInit As String = String.Empty
            Dim languagesFromSSF As String = String.Empty
            Dim languagesFromOpFile As String = String.Empty
            Dim index As Integer = 0

            Try
                languagesFromSSF = _ssfProduct.Languages
                languagesFromOpFile = _ssfProduct.OPFile.AddInstLang
                ' shorterLanguages ends up holding the longer string and longerLanguagesInit the
                ' other one. On equal length, AddInstLang is the one that is walked.
                If languagesFromSSF.Length > languagesFromOpFile.Length Then
                    longerLanguages = languagesFromSSF.Length
                    shorterLanguages = languagesFromSSF
                    longerLanguagesInit = languagesFromOpFile
                Else
                    longerLanguages = languagesFromOpFile.Length
                    shorterLanguages = languagesFromOpFile
                    longerLanguagesInit = languagesFromSSF
                End If

                ' Each character of the walked string that the result lacks is appended. With SSF
                ' "ABC" and AddInstLang "BD", "ABC" is walked over "BD", giving "BDAC".
                For index = 0 To longerLanguages - 1
                    If longerLanguagesInit.IndexOf(shorterLanguages.Substring(index, 1), StringComparison.OrdinalIgnoreCase) = -1 Then
                        longerLanguagesInit = longerLanguagesInit & shorterLanguages.Substring(index, 1)
                    End If
                Next
                ' The result starts with the shorter string unchanged and then adds the missing
                ' characters in their original order.
                Return longerLanguagesInit
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Finds where the option file path inside the setup parameters ends, sets OpFileFullPath
        ''' to the text from the path start to that end, and returns the position where the end text
        ''' begins.
        ''' </summary>
        Private Function GetOpFileEndParameter(ByRef positionStart As Integer, ByRef stringValue As String, ByRef addToPosition As Integer) As Integer
            Dim positionEnd As Integer = 0

            Try
                '    Ablage\Option_WCC.TXT
                positionEnd = stringValue.IndexOf(ListOptionFileString.Item(OptionFileString.OpFileTxt), positionStart, StringComparison.OrdinalIgnoreCase)
                If positionEnd = -1 Then
                    '    [OPFILE]
                    positionEnd = stringValue.IndexOf("[OPFILE]", positionStart, StringComparison.OrdinalIgnoreCase)
                    If positionEnd = -1 Then
                        '[OPFILEOLD]
                        positionEnd = stringValue.IndexOf("[OPFILEOLD]", positionStart, StringComparison.OrdinalIgnoreCase)
                        If positionEnd = -1 Then
                            '[OPFILEFULLPATH]
                            positionEnd = stringValue.IndexOf("[OPFILEFULLPATH]", positionStart, StringComparison.OrdinalIgnoreCase)
                            ' If none of the four texts is found, OpFileFullPath is left alone and
                            ' -1 is returned. 16 is the length of "[OPFILEFULLPATH]", so the
                            ' extracted path includes that placeholder.
                            If positionEnd <> -1 Then
                                'Is defined in Ini
                                OpFileFullPath = stringValue.Substring(positionStart + addToPosition, positionEnd + 16 - positionStart - addToPosition)
                            End If
                        Else
                            ' 11 is the length of "[OPFILEOLD]", so the placeholder is kept at the
                            ' end of the extracted path.
                            OpFileFullPath = stringValue.Substring(positionStart + addToPosition, positionEnd + 11 - positionStart - addToPosition)
                        End If
                    Else
                        ' 8 is the length of "[OPFILE]". For "/OF:[OPFILE]", with start 1 and
                        ' offset 3, this gives Substring(4, 8), which is "[OPFILE]".
                        OpFileFullPath = stringValue.Substring(positionStart + addToPosition, positionEnd + 8 - positionStart - addToPosition)
                    End If
                Else
                    ' 10 is the length of "OPFILE.TXT". For "/OF:\"D:\\x\\OPFILE.TXT\"", with
                    ' start 1 and offset 4, the result is "D:\\x\\OPFILE.TXT".
                    OpFileFullPath = stringValue.Substring(positionStart + addToPosition, positionEnd + 10 - positionStart - addToPosition)
                End If
                ' Returns the start of the end text, or -1 when nothing was found.
                Return positionEnd
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
                ' On an exception, 0 is returned, which the caller treats the same as a match.
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Adds one license to the license manager. The product's LicenseXML wins when set;
        ''' otherwise the text between [LicenseStart] and [LicenseEnd] in the option file is used.
        ''' The key itself is never written to the log.
        ''' </summary>
        Private Sub ReadLicensePart()
            Dim content As String = String.Empty
            Dim positionStart As Integer = 0, positionEnd As Integer = 0
            Dim licenceKey As String = String.Empty

            Try
                ' The whole file is read as text, because the license block is found by raw
                ' markers, not by INI sections.
                content = File.ReadAllText(OpFileFullPath)
                positionStart = content.IndexOf(ListOptionFileString.Item(OptionFileString.LicenseStart), StringComparison.OrdinalIgnoreCase)
                If positionStart <> -1 Then
                    ' A non-empty product LicenseXML is used even when the file has its own
                    ' license block.
                    If Not String.IsNullOrEmpty(_ssfProduct.LicenseXML) Then
                        CommonFunction.PrintLog("Licensekey= *****", True)
                        PublicInstances.PLicenseManager.AddLicense(_ssfProduct.LicenseXML)
                    Else
                        ' Without a [LicenseEnd] after the start marker, positionEnd is -1 and
                        ' Substring throws. The Catch logs it and no license is added.
                        positionEnd = content.IndexOf(ListOptionFileString.Item(OptionFileString.LicenseEnd), StringComparison.OrdinalIgnoreCase)
                        positionStart = positionStart + ListOptionFileString.Item(OptionFileString.LicenseStart).Length
                        ' The key is the text right after "[LicenseStart]" up to the start of
                        ' "[LicenseEnd]", excluding both markers.
                        licenceKey = content.Substring(positionStart, positionEnd - positionStart)
                        CommonFunction.PrintLog("Licensekey= *****", True)
                        PublicInstances.PLicenseManager.AddLicense(licenceKey)
                    End If
                Else
                    ' Without a license block in the file, only the product's LicenseXML can
                    ' supply a license.
                    If Not String.IsNullOrEmpty(_ssfProduct.LicenseXML) Then
                        CommonFunction.PrintLog("Licensekey= *****", True)
                        PublicInstances.PLicenseManager.AddLicense(_ssfProduct.LicenseXML)
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Reads SeconXML1, SeconXML2 and onward from the SECON section of the loaded document,
        ''' together with each entry's InstallDir and CommonDir, into _ssfProductSeconXmls. It stops
        ''' at the first empty SeconXML key.
        ''' </summary>
        Private Sub ReadSecon2()
            Dim xmlFile As String = String.Empty
            Dim instlldir As String = String.Empty
            Dim commonDir As String = String.Empty
            Dim resultSecton As String
            Dim isPrinted As Boolean = False
            Dim index As Integer = 1
            Dim logMessage As String

            Try
                resultSecton = ListOptionFileString.Item(OptionFileString.SectionSecon)
                Do
                    ' The numbering starts at 1 and has no upper limit; a gap ends the loop.
                    xmlFile = _iniFile2.GetKeyValue(resultSecton, ListOptionFileString.Item(OptionFileString.SeconXml) & CStr(index), String.Empty)
                    If String.IsNullOrEmpty(xmlFile) Then Exit Do
                    ' The section header is logged once, only when at least one XML entry exists.
                    If Not isPrinted Then
                        logMessage = "     [" & resultSecton & "]"
                        CommonFunction.PrintLog(logMessage, True)
                        isPrinted = True
                    End If
                    logMessage = "     " & ListOptionFileString.Item(OptionFileString.SeconXml) & CStr(index) & "=" & xmlFile
                    CommonFunction.PrintLog(logMessage, True)

                    ' The XML file is added before its directories so that the zero-based position
                    ' index - 1 refers to it.
                    _ssfProductSeconXmls.AddXmlFile(xmlFile, "")

                    instlldir = _iniFile2.GetKeyValue(resultSecton, ListOptionFileString.Item(OptionFileString.InstallDir) & CStr(index), String.Empty)
                    If Not String.IsNullOrEmpty(instlldir) Then
                        logMessage = "     " & ListOptionFileString.Item(OptionFileString.InstallDir) & CStr(index) & "=" & instlldir
                        CommonFunction.PrintLog(logMessage, True)
                        ' InstallDir n and CommonDir n belong to SeconXML n, stored at position n
                        ' - 1 in the collection.
                        _ssfProductSeconXmls.AddInstallDir(index - 1, instlldir)
                    End If

                    commonDir = _iniFile2.GetKeyValue(resultSecton, ListOptionFileString.Item(OptionFileString.CommonDir) & CStr(index), String.Empty)
                    If Not String.IsNullOrEmpty(commonDir) Then
                        logMessage = "     " & ListOptionFileString.Item(OptionFileString.CommonDir) & CStr(index) & "=" & commonDir
                        CommonFunction.PrintLog(logMessage, True)
                        _ssfProductSeconXmls.AddCommonDir(index - 1, commonDir)
                    End If

                    index += 1
                Loop
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' The first-generation form of ReadSecon2. It switches _iniFile to the SECON section and
        ''' leaves it there.
        ''' </summary>
        Private Sub ReadSecon()
            Dim xmlFile As String = String.Empty
            Dim instlldir As String = String.Empty
            Dim commonDir As String = String.Empty
            Dim isPrinted As Boolean = False
            Dim index As Integer = 1
            Dim logMessage As String

            Try
                _iniFile.SectionName = ListOptionFileString.Item(OptionFileString.SectionSecon)
                Do
                    ' SeconXML keys are read in order from 1 until the first empty one.
                    xmlFile = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.SeconXml) & CStr(index), String.Empty, False)
                    If String.IsNullOrEmpty(xmlFile) Then Exit Do
                    If Not isPrinted Then
                        logMessage = "     [" & _iniFile.SectionName & "]"
                        CommonFunction.PrintLog(logMessage, True)
                        isPrinted = True
                    End If
                    logMessage = "     " & ListOptionFileString.Item(OptionFileString.SeconXml) & CStr(index) & "=" & xmlFile
                    CommonFunction.PrintLog(logMessage, True)

                    _ssfProductSeconXmls.AddXmlFile(xmlFile, "")

                    instlldir = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.InstallDir) & CStr(index), String.Empty, False)
                    If Not String.IsNullOrEmpty(instlldir) Then
                        logMessage = "     " & ListOptionFileString.Item(OptionFileString.InstallDir) & CStr(index) & "=" & instlldir
                        CommonFunction.PrintLog(logMessage, True)
                        ' The directory lists use position index - 1, matching the XML just added.
                        _ssfProductSeconXmls.AddInstallDir(index - 1, instlldir)
                    End If

                    commonDir = _iniFile.GetString(ListOptionFileString.Item(OptionFileString.CommonDir) & CStr(index), String.Empty, False)
                    If Not String.IsNullOrEmpty(commonDir) Then
                        logMessage = "     " & ListOptionFileString.Item(OptionFileString.CommonDir) & CStr(index) & "=" & commonDir
                        CommonFunction.PrintLog(logMessage, True)
                        _ssfProductSeconXmls.AddCommonDir(index - 1, commonDir)
                    End If
                    index += 1
                Loop
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' Adds a numbered security XML entry to _iniFile2 for each product in the action list that
        ''' has security XMLs. It does this only when the security dialog is hidden and the current
        ''' product's Secon handling is ProductShowXML.
        ''' </summary>
        Private Sub WriteSeconXmlFiles2()
            Dim xmlFileTag As String = String.Empty
            Dim tempArray() As String
            Dim iNumberSecon As Integer = 0

            Try
                ' And, not AndAlso, so both sides are evaluated. Both are plain property reads.
                If Not _setupsIni.Params.DialogSecurity.ShowDialog And _ssfProduct.Secon.Handling = ParameterFiles.IniFiles.SetupsIni2.SeconHandling.ProductShowXML Then
                    For Each ssfFileInList As String In _mainTemplateData.SsfMain.ActionList.GetList
                        ' Action list items may be full paths. Only the text after the last
                        ' backslash is used to look up the product.
                        If ssfFileInList.IndexOf("\", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            tempArray = ssfFileInList.Split("\"c)
                            xmlFileTag = tempArray(tempArray.Length - 1)
                        Else
                            xmlFileTag = ssfFileInList
                        End If
                        ' Items with no matching SSF product entry are skipped without a log line.
                        If _ssfProducts.ListSsfParams.ContainsKey(xmlFileTag) Then
                            If _ssfProducts.ListSsfParams.Item(xmlFileTag).Secon.ListSecurityXML.Count > 0 Then
                                ' The running number counts only products with at least one
                                ' security XML. If the first and third products have XMLs, they
                                ' get 1 and 2.
                                iNumberSecon += 1
                                ' The document, the product's parameters, the running number and
                                ' the base key name "SeconXMLFile" are passed to the shared Secon
                                ' instance, which writes the entry.
                                PublicInstances.PSecon.CreateOpFileEntry2(_iniFile2, _ssfProducts.ListSsfParams.Item(xmlFileTag), iNumberSecon, ListOptionFileString.Item(OptionFileString.SeconXmlFile))
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

        ''' <summary>
        ''' The first-generation form of WriteSeconXmlFiles2, with the same selection and numbering,
        ''' writing through _iniFile.
        ''' </summary>
        Private Sub WriteSeconXmlFiles()
            Dim xmlFileTag As String = String.Empty
            Dim tempArray() As String
            Dim iNumberSecon As Integer = 0

            Try
                If Not _setupsIni.Params.DialogSecurity.ShowDialog And _ssfProduct.Secon.Handling = ParameterFiles.IniFiles.SetupsIni2.SeconHandling.ProductShowXML Then
                    For Each ssfFileInList As String In _mainTemplateData.SsfMain.ActionList.GetList
                        If ssfFileInList.IndexOf("\", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            tempArray = ssfFileInList.Split("\"c)
                            xmlFileTag = tempArray(tempArray.Length - 1)
                        Else
                            xmlFileTag = ssfFileInList
                        End If
                        If _ssfProducts.ListSsfParams.ContainsKey(xmlFileTag) Then
                            If _ssfProducts.ListSsfParams.Item(xmlFileTag).Secon.ListSecurityXML.Count > 0 Then
                                iNumberSecon += 1
                                ' CreateOpFileEntry receives the shared _iniFile. Its current
                                ' SectionName at this point is whatever CreateOptionFile left,
                                ' RESULTS or SETUPREQUESTS.
                                PublicInstances.PSecon.CreateOpFileEntry(_iniFile, _ssfProducts.ListSsfParams.Item(xmlFileTag), iNumberSecon, ListOptionFileString.Item(OptionFileString.SeconXmlFile))
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                Call CommonFunction.PrintLogError(ex, String.Empty)
            End Try
        End Sub

    End Class
End Namespace
