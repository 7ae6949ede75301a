' Builds and reads back the option file, an INI text file handed to a product's setup program.
' CreateOptionFile finds the option file argument in the product's setup parameters, swaps it for
' a placeholder and picks a file path. It then deletes any old file and writes the Description,
' SETUPREQUESTS, RESULTS and Secon entries through one shared IniFile. After the product setup has
' run, ReadOptionFileResults loads the RESULTS section into the public properties, collects
' StartOnEnd programs, passes license text to the license manager and reads the SECON XML entries.
' The read side uses OpFileFullPath and the product fields captured by CreateOptionFile, so both
' calls must run in that order on the same instance.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.NativeFunctions
Imports Siemens.Automation.Setup.RaSetup.StaticClasses

Namespace ShellClass
    ''' <summary>
    ''' Holds the state of one product's option file between writing it and reading its results; the
    ''' SsfProduct, SetupsIni and template fields are only assigned in CreateOptionFile, so every
    ''' other method that touches them needs that call first.
    ''' </summary>
    Friend NotInheritable Class OptionFileProduct
        '   OptionFile Settings
        ' [SETUPREQUESTS]
        ' SetupSucceeded=0
        ' AuthorizationDone=0
        ' RebootRequested=0
        ' ParamAfterReboot=CreateSSFProduct.exe [setupdir]\common\CreateSSF.cf /SSF=[setupdir]\End.SSF /DEBUG /LICENSE
        ' LicenseSource=A
        ' LicenseDestination=d
        ' ErrorNumber=0
        ' ErrorMessage=No Parameters found.
        Private _iniFile As IniFile
        ''' <summary>
        ''' Kept so WriteSeconXmlFiles can reach the action list of the main SSF.
        ''' </summary>
        Private _mainTemplateData As Main.MainTemplateData
        Private _setupsIni As SetupsIni
        Private _ssfProduct As SsfProduct
        ''' <summary>
        ''' Lookup of all products by SSF file name, used when collecting Secon XML entries for
        ''' other products.
        ''' </summary>
        Private _ssfProducts As SsfProducts
        ''' <summary>
        ''' Collects the SeconXML files and their InstallDir and CommonDir values read from the
        ''' SECON section.
        ''' </summary>
        Private _ssfProductSeconXmls As SsfProductSeconXmls
        ''' <summary>
        ''' Parallel to _listStartOnEndProgram: entry i holds the lowercased ParaStartOnEnd(i+1)
        ''' value, which may be empty, so both lists always have the same length after a read.
        ''' </summary>
        Private ReadOnly _listStartOnEndParameter As New ArrayString
        Private ReadOnly _listStartOnEndProgram As New ArrayString
        ''' <summary>
        ''' Maps each enum member to the exact INI section or key text. SecurityXml has no entry, so
        ''' looking it up throws KeyNotFoundException. Both LicenseDestination and
        ''' LicenseDestinationDrive map to the key "LicenseDestination", and SerialNumber is written
        ''' under the key "ID".
        ''' </summary>
        Private Shared ReadOnly ListOptionFileText As Dictionary(Of OptionFileText, String) = New Dictionary(Of OptionFileText, String) From
            {
                {OptionFileText.SectionDescription, "Description"},
                {OptionFileText.ProductDescription, "ProductDescription"},
                {OptionFileText.FileName, "FileName"},
                {OptionFileText.Parameters, "Parameters"},
                {OptionFileText.SectionSetuprequests, "SETUPREQUESTS"},
                {OptionFileText.SectionResults, "RESULTS"},
                {OptionFileText.SectionSecon, "SECON"},
                {OptionFileText.SetupSucceeded, "SetupSucceeded"},
                {OptionFileText.AuthorizationDone, "AuthorizationDone"},
                {OptionFileText.RebootRequested, "RebootRequested"},
                {OptionFileText.ParamAfterReboot, "ParamAfterReboot"},
                {OptionFileText.LicenseSource, "LicenseSource"},
                {OptionFileText.LicenseDestination, "LicenseDestination"},
                {OptionFileText.ErrorNumber, "ErrorNumber"},
                {OptionFileText.ErrorMessage, "ErrorMessage"},
                {OptionFileText.StartOnEnd, "StartOnEnd"},
                {OptionFileText.ParaStartOnEnd, "ParaStartOnEnd"},
                {OptionFileText.Setuplanguage, "Setuplanguage"},
                {OptionFileText.StartLanguage, "StartLanguage"},
                {OptionFileText.LanguagesToInstall, "LanguagesToInstall"},
                {OptionFileText.NameOfUser, "NameOfUser"},
                {OptionFileText.NameOfCompany, "NameOfCompany"},
                {OptionFileText.SerialNumber, "ID"},
                {OptionFileText.SetupMode, "SetupMode"},
                {OptionFileText.CommonDrive, "CommonDrive"},
                {OptionFileText.AuthorizationDrive, "AuthorizationDrive"},
                {OptionFileText.AuthorizationDestination, "AuthorizationDestination"},
                {OptionFileText.LicenseDestinationDrive, "LicenseDestination"},
                {OptionFileText.AuthorizationRequested, "AuthorizationRequested"},
                {OptionFileText.LicenseRequested, "LicenseRequested"},
                {OptionFileText.InstType, "InstType"},
                {OptionFileText.JumpOverParam, "JumpOverParam"},
                {OptionFileText.SeconDone, "SeconDone"},
                {OptionFileText.SeconExecute, "SeconExecute"},
                {OptionFileText.SeconXml, "SeconXML"},
                {OptionFileText.SeconXmlFile, "SeconXMLFile"},
                {OptionFileText.InstallDir, "InstallDir"},
                {OptionFileText.CommonDir, "CommonDir"},
                {OptionFileText.SectionOpfileEntriesBegin, "OPFILEENTRIES_BEGIN"},
                {OptionFileText.ErrorMessageCount, "ErrorMessageCount"}
            }

        ''' <summary>
        ''' Names the sections and keys of the option file; the text actually used in the file comes
        ''' from ListOptionFileText, not from these member names.
        ''' </summary>
        Public Enum OptionFileText
            SectionDescription
            ProductDescription
            FileName
            Parameters
            SectionSetuprequests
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
        End Enum

        ''' <summary>
        ''' The result properties below keep their values until ReadOptionFileResults overwrites
        ''' them.
        ''' </summary>
        Public Property AuthorizationDone As String = String.Empty
        Public Property ErrorMessage As String = String.Empty
        Public Property ErrorNumber As String = String.Empty
        Public Property LicenseDestination As String = String.Empty
        Public Property LicenseRequested As String = String.Empty
        Public Property LicenseSource As String = String.Empty
        ''' <summary>
        ''' Has no initial value; GetOpFileEndParameter first sets it to the raw argument text cut
        ''' from the setup parameters, and CreateOptionFile then replaces it with the real file
        ''' path.
        ''' </summary>
        Public Property OpFileFullPath As String
        Public Property ParamAfterReboot As String = String.Empty
        ''' <summary>
        ''' Read with GetInt, so a missing or non-numeric RebootRequested entry becomes 0.
        ''' </summary>
        Public Property RebootRequested As Integer = 0
        Public Property SeconDone As Boolean = False
        Public Property SeconExecute As Boolean = False
        Public Property SetupSucceeded As String = String.Empty

        ''' <summary>
        ''' Only the IniFile and the Secon collection are created here; the product and setup
        ''' references stay Nothing until CreateOptionFile runs.
        ''' </summary>
        Public Sub New()
            _ssfProductSeconXmls = New SsfProductSeconXmls
            _iniFile = New IniFile
        End Sub

        Public ReadOnly Property SsfProductSeconXmLs As SsfProductSeconXmls
            Get
                Return _ssfProductSeconXmls
            End Get
        End Property

        ''' <summary>
        ''' Zero-based: index 0 returns the parameter read from ParaStartOnEnd1. An out-of-range
        ''' index is logged and yields an empty string instead of an exception.
        ''' </summary>
        Default Public ReadOnly Property StartOnEndParameter(ByVal index As Integer) As String
            Get
                Try
                    Return _listStartOnEndParameter.Item(index)
                Catch ex As Exception
                    CommonFunction.PrintLogError("OptionFileProduct", "StartOnEndParameter", "", ex)
                End Try
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' Zero-based like StartOnEndParameter, so index 0 is StartOnEnd1; use
        ''' StartOnEndProgramCount for the upper bound.
        ''' </summary>
        Public ReadOnly Property StartOnEndProgram(ByVal index As Integer) As String
            Get
                Try
                    Return _listStartOnEndProgram.Item(index)
                Catch ex As Exception
                    CommonFunction.PrintLogError("OptionFileProduct", "StartOnEndProgram", "", ex)
                End Try
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' Stores the template references, works out where the option file goes, then writes every
        ''' key the product setup reads. Any exception ends the method after logging, which can
        ''' leave a partly written file.
        ''' </summary>
        Public Sub CreateOptionFile(ByRef mainTemplateData As Main.MainTemplateData)
            Dim realValue As String = String.Empty
            Dim opFilePos As Integer
            Dim opFilePosOpFile As Integer
            Dim positionStringWhereEndADD_OPFILE As Integer = -1
            Dim languageListInstall As String = String.Empty
            Dim addToStringPosition As Integer

            Try
                _ssfProduct = mainTemplateData.ActualInstallSsfProduct
                _setupsIni = mainTemplateData.Setupsini
                _mainTemplateData = mainTemplateData

                _ssfProducts = mainTemplateData.SsfMain.SsfProducts

                ' Without setup parameters OpFileFullPath is left unchanged, so a path from an
                ' earlier assignment is still used below.
                If Not String.IsNullOrEmpty(_ssfProduct.SetupFileParameters) Then
                    realValue = _ssfProduct.SetupFileParameters

                    ' "OF:" is searched first and "OPFILE=" only if it is absent. The second form
                    ' cannot match the first, because "OPFILE=" contains no "OF:" substring.
                    opFilePos = realValue.IndexOf("OF:", StringComparison.OrdinalIgnoreCase)
                    If Not (opFilePos = -1) Then
                        '/OF:OPFILE.TXT or  /OF:"MY FILE.TXT"
                        opFilePosOpFile = realValue.IndexOf("OF:""", StringComparison.OrdinalIgnoreCase)
                        ' addToStringPosition skips the prefix so the cut path starts right after
                        ' it: 3 for OF:, or 4 to also skip an opening quote.
                        If opFilePosOpFile = -1 Then
                            addToStringPosition = 3
                            ' Example: for "/S /OF:C:\X\OPFILE.TXT", opFilePos is 4 and OPFILE.TXT
                            ' starts at 12, so the cut text is Substring(7, 12+10-4-3) =
                            ' "C:\X\OPFILE.TXT".
                            positionStringWhereEndADD_OPFILE = GetOpFileEndParameter(opFilePos, realValue, addToStringPosition)
                        Else
                            addToStringPosition = 4
                            positionStringWhereEndADD_OPFILE = GetOpFileEndParameter(opFilePos, realValue, addToStringPosition)
                        End If
                    Else
                        opFilePos = realValue.IndexOf("OPFILE=", StringComparison.OrdinalIgnoreCase)
                        If Not (opFilePos = -1) Then
                            '/OPFILE=OPFILE.TXT or  /OPFILE="MY FILE.TXT"
                            opFilePosOpFile = realValue.IndexOf("OPFILE=""", StringComparison.OrdinalIgnoreCase)
                            ' The same as the OF: case, with a 7-character prefix, or 8 when a
                            ' quote follows the equals sign.
                            If opFilePosOpFile = -1 Then
                                addToStringPosition = 7
                                positionStringWhereEndADD_OPFILE = GetOpFileEndParameter(opFilePos, realValue, addToStringPosition)
                            Else
                                addToStringPosition = 8
                                positionStringWhereEndADD_OPFILE = GetOpFileEndParameter(opFilePos, realValue, addToStringPosition)
                            End If
                        End If
                    End If
                    'OPFILEOLD und OPFILEFULLPATH and ha den Fall auch berücksichtigen
                    If Not positionStringWhereEndADD_OPFILE = -1 Then
                        ' "[OPFILEOLD]" keeps the placeholder in the parameters and fixes the file
                        ' at C:\Temp\OPFILE.TXT, creating that folder first if needed.
                        If Not OpFileFullPath.IndexOf("[OPFILEOLD]", StringComparison.OrdinalIgnoreCase) = -1 Then
                            _ssfProduct.SetupFileParameters = _ssfProduct.SetupFileParameters.Replace(OpFileFullPath, "[OPFILEOLD]")
                            If Not IO.Directory.Exists("C:\Temp\") Then IO.Directory.CreateDirectory("C:\Temp\")
                            OpFileFullPath = "C:\Temp\OPFILE.TXT"
                        Else
                            ' "[OPFILEFULLPATH]" is replaced in the parameters by the product's
                            ' own OpFileFullPath. That path is adopted only when the directory
                            ' part can be created; otherwise the raw argument text stays in
                            ' OpFileFullPath.
                            If Not OpFileFullPath.IndexOf("[OPFILEFULLPATH]", StringComparison.OrdinalIgnoreCase) = -1 Then
                                _ssfProduct.SetupFileParameters = _ssfProduct.SetupFileParameters.Replace(OpFileFullPath, _ssfProduct.OpFileFullPath)
                                Dim fileDisk As New FileDisk
                                If PFileDisk.MakeDirectory(fileDisk.GetPathPart(_ssfProduct.OpFileFullPath)) Then OpFileFullPath = _ssfProduct.OpFileFullPath
                            Else
                                ' If the argument is not already preceded by a quote, the
                                ' placeholder is written with quotes, so "/OF:C:\X\OPFILE.TXT"
                                ' becomes /OF:"[OPFILE]". An already quoted argument gets the bare
                                ' placeholder, which keeps a single pair of quotes.
                                If _ssfProduct.SetupFileParameters.IndexOf("""" & OpFileFullPath, StringComparison.OrdinalIgnoreCase) = -1 Then
                                    _ssfProduct.SetupFileParameters = _ssfProduct.SetupFileParameters.Replace(OpFileFullPath, """[OPFILE]""")
                                Else
                                    _ssfProduct.SetupFileParameters = _ssfProduct.SetupFileParameters.Replace(OpFileFullPath, "[OPFILE]")
                                End If
                                ' The file itself then goes to OPFILE.TXT in the system temp
                                ' folder.
                                OpFileFullPath = IO.Path.Combine(GetSystemFolder(SpecialFolders.Temp), "OPFILE.TXT")
                            End If
                        End If
                    End If
                End If

                CommonFunction.PrintLog("CreateOPFile OpFileFullPath=" & OpFileFullPath)
                ' An empty path means no option file is written for this product; only
                ' "OPFile=False" is logged.
                If Not String.IsNullOrEmpty(OpFileFullPath) Then
                    ' The old file is removed first so keys from a previous run cannot survive
                    ' into the new file.
                    KillOpFile()
                    'Create the opfile
                    _iniFile.FullPath = OpFileFullPath

                    '[Description]
                    _iniFile.SectionName = ListOptionFileText(OptionFileText.SectionDescription)
                    _iniFile.PutString("Note", "Option File from RA_SETUP")
                    _iniFile.PutString(ListOptionFileText(OptionFileText.ProductDescription), _ssfProduct.Description)
                    _iniFile.PutString(ListOptionFileText(OptionFileText.FileName), _ssfProduct.SetupFile)
                    ' Parameters is written after the placeholder replacement above, so it shows
                    ' the rewritten argument string.
                    _iniFile.PutString(ListOptionFileText(OptionFileText.Parameters), _ssfProduct.SetupFileParameters)

                    '[SETUPREQUESTS]
                    _iniFile.SectionName = ListOptionFileText(OptionFileText.SectionSetuprequests)
                    CommonFunction.PrintLog("")
                    CommonFunction.PrintLog("     [" & _iniFile.SectionName & "]")
                    CommonFunction.PrintLog("     ProductCode=" & _ssfProduct.ProductCode)

                    ' realValue now holds the setup language as a character code and is reused
                    ' below for StartLanguage.
                    realValue = CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.Character, RsEnums.LanguageAvailableId.None)
                    _iniFile.PutString(ListOptionFileText(OptionFileText.Setuplanguage), realValue)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.Setuplanguage) & "=" & realValue)

                    'language Version
                    If Not PCommandline.OnlyUpdate Then
                        If String.IsNullOrEmpty(_ssfProduct.AddLanguageInstall) Then
                            _iniFile.PutString(ListOptionFileText(OptionFileText.LanguagesToInstall), _ssfProduct.Languages)
                            CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LanguagesToInstall) & "=" & _ssfProduct.Languages)
                        Else
                            languageListInstall = GetLanguage()
                            _iniFile.PutString(ListOptionFileText(OptionFileText.LanguagesToInstall), languageListInstall)
                            CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LanguagesToInstall) & "=" & languageListInstall)
                        End If
                        _iniFile.PutString(ListOptionFileText(OptionFileText.StartLanguage), realValue)
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.StartLanguage) & "=" & realValue)
                    Else
                        _iniFile.PutString(ListOptionFileText(OptionFileText.LanguagesToInstall), _setupsIni.IlMust)
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LanguagesToInstall) & "=" & _setupsIni.IlMust)
                    End If

                    _iniFile.PutString(ListOptionFileText(OptionFileText.NameOfUser), mainTemplateData.UserName)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.NameOfUser) & "=" & mainTemplateData.UserName)
                    _iniFile.PutString(ListOptionFileText(OptionFileText.NameOfCompany), mainTemplateData.CompanyName)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.NameOfCompany) & "=" & mainTemplateData.CompanyName)
                    _iniFile.PutString(ListOptionFileText(OptionFileText.SerialNumber), mainTemplateData.SerialNumber)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SerialNumber) & "=" & mainTemplateData.SerialNumber)

                    'SetupMode
                    If PCommandline.SilentMode Then
                        _iniFile.PutString(ListOptionFileText(OptionFileText.SetupMode), "Batch")
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SetupMode) & "=Batch")
                    Else
                        If Not String.IsNullOrEmpty(_ssfProduct.SetupMode) Then
                            _iniFile.PutString(ListOptionFileText(OptionFileText.SetupMode), _ssfProduct.SetupMode)
                            CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SetupMode) & "=" & _ssfProduct.SetupMode)
                        Else
                            If String.IsNullOrEmpty(_setupsIni.SetupModeRecord) Then
                                _iniFile.PutString(ListOptionFileText(OptionFileText.SetupMode), _setupsIni.SetupMode)
                                CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SetupMode) & "=" & _setupsIni.SetupMode)
                            Else
                                _iniFile.PutString(ListOptionFileText(OptionFileText.SetupMode), _setupsIni.SetupModeRecord)
                                CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SetupMode) & "=" & _setupsIni.SetupModeRecord)
                            End If
                        End If
                    End If

                    ' Only the first character is written, so "D:" becomes "D"; an empty DestDrive
                    ' makes Substring throw and ends the method through the catch.
                    _iniFile.PutString("DestinationDrive", _ssfProduct.DestDrive.Substring(0, 1))
                    CommonFunction.PrintLog("     DestinationDrive=" & _ssfProduct.DestDrive.Substring(0, 1))
                    ' Length - (Length - 2) is just 2, so this is DestPath.Substring(2), which
                    ' drops the first two characters. For "D:\Apps\Tool" the value is
                    ' "\Apps\Tool".
                    realValue = _ssfProduct.DestPath.Substring(_ssfProduct.DestPath.Length - (_ssfProduct.DestPath.Length - 2))
                    ' For 64-bit setups " (x86)" is removed without regard to case, so "\Program
                    ' Files (x86)\Tool" becomes "\Program Files\Tool".
                    If _ssfProduct.VersionIni.Setup64 Then
                        If Not realValue.IndexOf(" (x86)", StringComparison.OrdinalIgnoreCase) = -1 Then
                            realValue = Replace(realValue, " (x86)", "", Compare:=CompareMethod.Text)
                        End If
                    End If
                    '13.07.2021: Final destPath does not start with the backslash:
                    _iniFile.PutString("DestinationPath", realValue)
                    CommonFunction.PrintLog("     DestinationPath=" & realValue)

                    '[Common] is left from DestinationDrive and Path
                    _iniFile.PutString(ListOptionFileText(OptionFileText.CommonDrive), _ssfProduct.DestDrive.Substring(0, 1))
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.CommonDrive) & "=" & _ssfProduct.DestDrive.Substring(0, 1))
                    ' Without an authorization drive the source falls back to "A".
                    ' AuthorizationDrive is written again in the next block, from the destination
                    ' drive.
                    If Not String.IsNullOrEmpty(_ssfProduct.AuthorDrive) Then '0408
                        _iniFile.PutString(ListOptionFileText(OptionFileText.AuthorizationDrive), _ssfProduct.AuthorDrive.ToUpperInvariant().Substring(0, 1))
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.AuthorizationDrive) & "=" & _ssfProduct.AuthorDrive.ToUpperInvariant().Substring(0, 1))
                        _iniFile.PutString(ListOptionFileText(OptionFileText.LicenseSource), _ssfProduct.AuthorDrive.ToUpperInvariant().Substring(0, 1))
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LicenseSource) & "=" & _ssfProduct.AuthorDrive.ToUpperInvariant().Substring(0, 1))
                    Else
                        _iniFile.PutString(ListOptionFileText(OptionFileText.AuthorizationDrive), "A")
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.AuthorizationDrive) & "=A")
                        _iniFile.PutString(ListOptionFileText(OptionFileText.LicenseSource), "A")
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LicenseSource) & "=A")
                    End If

                    ' The destination drive falls back to the first letter of the system drive.
                    ' The LicenseDestinationDrive entry is written under the key
                    ' "LicenseDestination".
                    If Not String.IsNullOrEmpty(_ssfProduct.AuthorDestDrive) Then
                        '2009-09-21-e
                        _iniFile.PutString(ListOptionFileText(OptionFileText.AuthorizationDrive), _ssfProduct.AuthorDestDrive.ToUpperInvariant().Substring(0, 1))
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.AuthorizationDrive) & "=" & _ssfProduct.AuthorDestDrive.ToUpperInvariant().Substring(0, 1))
                        _iniFile.PutString(ListOptionFileText(OptionFileText.LicenseDestinationDrive), _ssfProduct.AuthorDestDrive.ToUpperInvariant().Substring(0, 1))
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LicenseDestinationDrive) & "=" & _ssfProduct.AuthorDestDrive.ToUpperInvariant().Substring(0, 1))
                    Else
                        '2009-09-21-e
                        _iniFile.PutString(ListOptionFileText(OptionFileText.AuthorizationDrive), PSystemDrive.Substring(0, 1))
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.AuthorizationDrive) & "=" & PSystemDrive.Substring(0, 1))
                        _iniFile.PutString(ListOptionFileText(OptionFileText.LicenseDestinationDrive), PSystemDrive.Substring(0, 1))
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LicenseDestinationDrive) & "=" & PSystemDrive.Substring(0, 1))
                    End If
                    ' Both request flags follow one rule: "1" when the product names an
                    ' authorization drive, "0" otherwise.
                    If String.IsNullOrEmpty(_ssfProduct.AuthorDrive) Then realValue = "0" Else realValue = "1" '0408
                    _iniFile.PutString(ListOptionFileText(OptionFileText.AuthorizationRequested), realValue)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.AuthorizationRequested) & "=" & realValue)
                    _iniFile.PutString(ListOptionFileText(OptionFileText.LicenseRequested), realValue)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LicenseRequested) & "=" & realValue)

                    'InstType 0020
                    _iniFile.PutString(ListOptionFileText(OptionFileText.InstType), _setupsIni.InstType)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.InstType) & "=" & _setupsIni.InstType)

                    If _setupsIni.JumpOverParam Then
                        _iniFile.PutString(ListOptionFileText(OptionFileText.JumpOverParam), "1")
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.JumpOverParam) & "=1")
                    Else
                        _iniFile.PutString(ListOptionFileText(OptionFileText.JumpOverParam), "0")
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.JumpOverParam) & "=0")
                    End If

                    _iniFile.PutString("RSInstallVersion", _ssfProduct.RsInstallVersion)
                    CommonFunction.PrintLog("     RSInstallVersion=" & _ssfProduct.RsInstallVersion)
                    If PIsNoOsCheck Then realValue = "1" Else realValue = "0"
                    _iniFile.PutString("NoOSCheck", realValue)
                    CommonFunction.PrintLog("     NoOSCheck=" & realValue)

                    ' A value in the setups ini takes precedence; the product's value is used only
                    ' when the ini says None, and the literal 0 is written when both are None. The
                    ' key name comes from the setups ini parameter table.
                    If _setupsIni.LicenseManagerHandling = RsEnums.LicenseManagerHandling.None Then
                        If _ssfProduct.LicenseManagerHandling <> RsEnums.LicenseManagerHandling.None Then
                            _iniFile.PutString(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsLicenseManagerHandling), CStr(CInt(_ssfProduct.LicenseManagerHandling)))
                            CommonFunction.PrintLog("     " & _setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsLicenseManagerHandling) & "=" & CStr(CInt(_ssfProduct.LicenseManagerHandling)))
                        Else
                            _iniFile.PutString(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsLicenseManagerHandling), CStr(0))
                            CommonFunction.PrintLog("     " & _setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsLicenseManagerHandling) & "=" & CStr(0))
                        End If
                    Else
                        _iniFile.PutString(_setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsLicenseManagerHandling), CStr(CInt(_setupsIni.LicenseManagerHandling)))
                        CommonFunction.PrintLog("     " & _setupsIni.ParameterName(SetupsIniEnums.SetupsIniParameters.SettingsLicenseManagerHandling) & "=" & CStr(CInt(_setupsIni.LicenseManagerHandling)))
                    End If

                    'SeconHandling 0413 :SeconHandling to xml-file   OK
                    If _setupsIni.SeconHandling = SetupsIniEnums.SeconHandling.NoParameter Then
                        If Not _ssfProduct.SeconHandling = SetupsIniEnums.SeconHandling.NoParameter Then  'Wenn nur die Produkt Seconhandling einen Wert hat
                            If _ssfProduct.SeconHandling = SetupsIniEnums.SeconHandling.ProductSetupShowAllXmlFiles Then   'Wenn Wert = 2 dann wird es in den Setup geschoben ansonsten Hin und Her
                                _iniFile.PutString("SeconHandling", CStr(CInt(SetupsIniEnums.SeconHandling.ProductSetupShowAllXmlFiles)))  'SetupAllXmlFiles
                                CommonFunction.PrintLog("     " & "SeconHandling" & "=" & CStr(CInt(SetupsIniEnums.SeconHandling.ProductSetupShowAllXmlFiles)))
                            Else
                                _iniFile.PutString("SeconHandling", CStr(CInt(_ssfProduct.SeconHandling)))
                                CommonFunction.PrintLog("     " & "SeconHandling" & "=" & CStr(CInt(_ssfProduct.SeconHandling)))
                            End If
                        Else                                                '0414 : SeconHandling to ininfile
                            _iniFile.PutString("SeconHandling", CStr(CInt(SetupsIniEnums.SeconHandling.NoParameter)))
                            CommonFunction.PrintLog("     " & "SeconHandling" & "=" & CStr(CInt(SetupsIniEnums.SeconHandling.NoParameter)))
                        End If
                    Else                                     'Wenn nur Setup eins Wert hat
                        _iniFile.PutString("SeconHandling", CStr(CInt(_setupsIni.SeconHandling)))
                        CommonFunction.PrintLog("     " & "SeconHandling" & "=" & CStr(CInt(_setupsIni.SeconHandling)))
                    End If
                    _iniFile.PutString("SeconLogFullPath", _setupsIni.SeConLogFileFullPath)
                    CommonFunction.PrintLog("     SeconLogFullPath=" & _setupsIni.SeConLogFileFullPath)


                    'InstanceName
                    If _ssfProduct.SqlShowDialog Then
                        _iniFile.PutString("InstanceName", PSqlDialogInfos.SelectedInstance)
                        CommonFunction.PrintLog("     InstanceName=" & PSqlDialogInfos.SelectedInstance)
                        _iniFile.PutString("x86", CStr(PSqlDialogInfos.x86))
                        CommonFunction.PrintLog("     x86=" & CStr(PSqlDialogInfos.x86))
                    End If


                    'ReInstall
                    CopySettingsFromSsf(_ssfProduct.SsfFileName)

                    'RESULTS
                    If Not PMainTemplateData.VirtualInstIni.IsInitialized Then
                        _iniFile.SectionName = ListOptionFileText(OptionFileText.SectionResults)
                        _iniFile.PutString(ListOptionFileText(OptionFileText.SetupSucceeded), String.Empty)
                        _iniFile.PutString(ListOptionFileText(OptionFileText.AuthorizationDone), String.Empty)
                        _iniFile.PutString(ListOptionFileText(OptionFileText.RebootRequested), String.Empty)
                    End If
                    'SECON
                    WriteSeconXmlFiles()
                Else
                    CommonFunction.PrintLog("OPFile=False")
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "CreateOptionFile", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Reads what the product setup wrote into its option file. The values go into the result
        ''' properties and StartOnEnd lists, licenses go to the license manager, and the SECON
        ''' entries go to the Secon collection. It needs CreateOptionFile to have set _ssfProduct,
        ''' because the license check reads it.
        ''' </summary>
        Public Sub ReadOptionFileResults()
            Dim contListOptionFileText As Integer = 0
            Dim startOnEndParameter As String = String.Empty
            Dim startOnEndProgram As String = String.Empty


            Try
                ' With no option file path the result state is reset instead. ErrorNumber,
                ' ErrorMessage, SeconDone, SeconExecute and the Secon collection keep their
                ' earlier values.
                If Not String.IsNullOrEmpty(OpFileFullPath) Then
                    CommonFunction.PrintLogSubHeader("OPFILE.TXT Results")
                    'Read the option file
                    _iniFile.FullPath = OpFileFullPath
                    '[RESULTS]
                    _iniFile.SectionName = ListOptionFileText(OptionFileText.SectionResults)
                    CommonFunction.PrintLog("     [" & _iniFile.SectionName & "]")
                    SetupSucceeded = _iniFile.GetString(ListOptionFileText(OptionFileText.SetupSucceeded), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SetupSucceeded) & "=" & SetupSucceeded)
                    AuthorizationDone = _iniFile.GetString(ListOptionFileText(OptionFileText.AuthorizationDone), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.AuthorizationDone) & "=" & AuthorizationDone)
                    LicenseRequested = _iniFile.GetString(ListOptionFileText(OptionFileText.LicenseRequested), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LicenseRequested) & "=" & LicenseRequested)
                    RebootRequested = _iniFile.GetInt(ListOptionFileText(OptionFileText.RebootRequested), 0)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.RebootRequested) & "=" & CStr(RebootRequested))
                    ParamAfterReboot = _iniFile.GetString(ListOptionFileText(OptionFileText.ParamAfterReboot), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.ParamAfterReboot) & "=" & ParamAfterReboot)
                    LicenseSource = _iniFile.GetString(ListOptionFileText(OptionFileText.LicenseSource), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LicenseSource) & "=" & LicenseSource)
                    LicenseDestination = _iniFile.GetString(ListOptionFileText(OptionFileText.LicenseDestination), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.LicenseDestination) & "=" & LicenseDestination)

                    ErrorNumber = _iniFile.GetString(ListOptionFileText(OptionFileText.ErrorNumber), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.ErrorNumber) & "=" & ErrorNumber)
                    ErrorMessage = _iniFile.GetString(ListOptionFileText(OptionFileText.ErrorMessage), String.Empty, False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.ErrorMessage) & "=" & ErrorMessage)

                    SeconDone = _iniFile.GetBoolean(ListOptionFileText(OptionFileText.SeconDone), False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SeconDone) & "=" & CStr(SeconDone))
                    SeconExecute = _iniFile.GetBoolean(ListOptionFileText(OptionFileText.SeconExecute), False)
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SeconExecute) & "=" & CStr(SeconExecute))

                    WriteResultErrorsToLog()

                    ' StartOnEnd1, StartOnEnd2, ... are read until the first missing or empty
                    ' entry, so a gap ends the list. Example: StartOnEnd1 and StartOnEnd3 set but
                    ' StartOnEnd2 empty gives one program. Both lists are cleared first so a
                    ' second read does not append.
                    contListOptionFileText = 1
                    _listStartOnEndParameter.Clear()
                    _listStartOnEndProgram.Clear()
                    Do
                        startOnEndProgram = _iniFile.GetString(ListOptionFileText(OptionFileText.StartOnEnd) & CStr(contListOptionFileText), String.Empty, False).ToLowerInvariant
                        If Not String.IsNullOrEmpty(startOnEndProgram) Then
                            _listStartOnEndProgram.Add(startOnEndProgram)
                            CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.StartOnEnd) & CStr(contListOptionFileText) & "=" & startOnEndProgram)
                            ' The parameter is added even when empty so that program i and
                            ' parameter i stay at the same index.
                            startOnEndParameter = _iniFile.GetString(ListOptionFileText(OptionFileText.ParaStartOnEnd) & CStr(contListOptionFileText), String.Empty, False).ToLowerInvariant
                            _listStartOnEndParameter.Add(startOnEndParameter)
                            CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.ParaStartOnEnd) & CStr(contListOptionFileText) & "=" & startOnEndParameter)
                            contListOptionFileText += 1 'next startOnEndProgram
                        Else
                            Exit Do
                        End If
                    Loop
                    'License
                    If Not _ssfProduct.LicenseManagerHandling = RsEnums.LicenseManagerHandling.None Then
                        ReadLicensePart()
                    Else
                        CommonFunction.PrintLog("     LicenseManager Handling is in Product -1. No licensing for this product.")
                    End If
                    'Secon
                    ReadSecon()

                    CommonFunction.PrintLog("")
                Else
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
                ' The wait and the end timestamp run on both branches, after the results have been
                ' read or reset.
                CommonFunction.Wait(1)

                '0404
                CommonFunction.PrintLog("TimeStamp - End=" & String.Format("{0:T}", Now) & " (hh:mm:ss)")
                CommonFunction.PrintLog("")
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "ReadOptionFileResults", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Logs the numbered error messages from the section currently selected in _iniFile.
        ''' ErrorMessageCount gives N and ErrorMessage1 to ErrorMessageN are logged; a count of 0 or
        ''' less logs none.
        ''' </summary>
        Private Sub WriteResultErrorsToLog()
            Try
                Dim lRet As Integer = _iniFile.GetInt(ListOptionFileText(OptionFileText.ErrorMessageCount), 0)
                CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.ErrorMessageCount) & "=" & CStr(lRet))
                For i As Integer = 1 To lRet
                    CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.ErrorMessage) & CStr(i) & "=" & _iniFile.GetString(ListOptionFileText(OptionFileText.ErrorMessage) & CStr(i), String.Empty, False))
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "WriteErrors", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the option file if it exists; in test mode a copy is first saved with an added
        ''' ".old" extension. Every exception is swallowed without logging, so a file that cannot be
        ''' deleted goes unnoticed.
        ''' </summary>
        Public Sub KillOpFile()
            Try
                If IO.File.Exists(OpFileFullPath) Then
                    If PIsTest Then FileCopy(OpFileFullPath, OpFileFullPath & ".old")
                    Kill(OpFileFullPath)
                End If
            Catch ex As Exception
            End Try
        End Sub

#Region " Functions "

        ''' <summary>
        ''' The program list and the parameter list have the same length after a read, so this count
        ''' bounds both indexers.
        ''' </summary>
        Public Function StartOnEndProgramCount() As Integer
            Try
                Return _listStartOnEndProgram.Count
            Catch ex As Exception
                Return 0
            End Try
        End Function

#Region " SECON "
        ''' <summary>
        ''' Numbers Secon XML entries for every product in the action list that has at least one
        ''' Secon security XML, and writes them into the option file through
        ''' Secon.CreateOpFileEntry. This runs only when the Secon change-list dialog is off and the
        ''' current product's SeconHandling is ProductSetupShowAllXmlFiles.
        ''' </summary>
        Public Sub WriteSeconXmlFiles()
            Dim actualParameterString As String = String.Empty
            Dim path() As String
            ' Incremented before each use, so the first entry gets number 1.
            Dim seconXmlCount As Integer = 0 'change from -1 to 0 0412
            Dim seCon As New ForApps.Secon
            Try
                If Not _setupsIni.ShowSecurityChangeListDialog And _ssfProduct.SeconHandling = SetupsIniEnums.SeconHandling.ProductSetupShowAllXmlFiles Then
                    For Each fileName As String In _mainTemplateData.SsfMain.ActionList.GetList
                        'Search for filenames:
                        If Not fileName.IndexOf("\", StringComparison.OrdinalIgnoreCase) = -1 Then
                            path = fileName.Split("\"c)
                            actualParameterString = path(path.Length - 1)
                        Else
                            actualParameterString = fileName
                        End If
                        ' Action list entries with no matching product, or whose product has no
                        ' Secon XMLs, are skipped without using up a number.
                        If _ssfProducts.ExistKey(actualParameterString) Then
                            If _ssfProducts.Key(actualParameterString).SeConSecurityXml.XmlCount <> 0 Then
                                seconXmlCount += 1
                                seCon.CreateOpFileEntry(_iniFile, _ssfProducts.Key(actualParameterString), seconXmlCount, ListOptionFileText(OptionFileText.SeconXmlFile))
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "WriteSeconXMLFiles", "", ex)
            End Try
        End Sub
#End Region

        ''' <summary>
        ''' Copies every entry of the OPFILEENTRIES_BEGIN section of the product SSF into
        ''' SETUPREQUESTS of the option file. The section is switched on each pass, so after the
        ''' loop the IniFile points to SETUPREQUESTS whenever there was at least one non-empty key.
        ''' </summary>
        Private Sub CopySettingsFromSsf(ByRef ssfFileName As String) 'Only new key from inifile ssf
            Dim iniFileSsf As New IniFile
            Dim keysInSsf(,) As String
            Dim realValue As String = String.Empty
            Dim key As String = String.Empty
            Dim keyValueInSetupRequestsOpFile As String = String.Empty
            Dim contForIniKeys As Integer = 0

            Try
                iniFileSsf.FullPath = ssfFileName
                iniFileSsf.SectionName = ListOptionFileText(OptionFileText.SectionOpfileEntriesBegin)
                'Overwrites keys already set value via setup.cpp
                'overwrites also keys with empty Value
                For contForIniKeys = 0 To iniFileSsf.GetSectEntriesEx(keysInSsf, False) - 1
                    key = keysInSsf(0, contForIniKeys)
                    realValue = iniFileSsf.GetString(keysInSsf(0, contForIniKeys), String.Empty, False)
                    ' Entries with an empty key name are skipped; a key with an empty value still
                    ' overwrites whatever CreateOptionFile wrote.
                    If Not String.IsNullOrEmpty(key) Then
                        _iniFile.SectionName = ListOptionFileText(OptionFileText.SectionSetuprequests)
                        keyValueInSetupRequestsOpFile = _iniFile.GetString(key, String.Empty, False)
                        If Not String.IsNullOrEmpty(keyValueInSetupRequestsOpFile) Then
                            CommonFunction.PrintLog("     KEY: " & key & " founded.      Value: " & keyValueInSetupRequestsOpFile)
                        End If
                        _iniFile.PutString(key, realValue)
                        CommonFunction.PrintLog("     KEY: " & key & " overwrited. Value: " & realValue)
                    End If
                Next
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "CopySettingsFromSSF", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Merges the product's Languages with AddLanguageInstall one character at a time, without
        ''' case-sensitive duplicates. The longer string is the source, and with equal lengths
        ''' AddLanguageInstall is. Each source character missing from the other string is appended
        ''' to it. Example: Languages "DE", AddLanguageInstall "EFI" gives "DE", then "DEF", then
        ''' "DEFI".
        ''' </summary>
        Private Function GetLanguage() As String
            Dim maxGetLanguage As Integer
            Dim getLanguages0 As String
            Dim getLanguages1 As String
            Dim install As String = String.Empty
            Dim updateLanguage As String = String.Empty
            Dim i As Integer
            Try
                install = _ssfProduct.Languages
                updateLanguage = _ssfProduct.AddLanguageInstall

                If install.Length > updateLanguage.Length Then
                    maxGetLanguage = install.Length
                    getLanguages0 = install
                    getLanguages1 = updateLanguage
                Else
                    maxGetLanguage = updateLanguage.Length
                    getLanguages0 = updateLanguage
                    getLanguages1 = install
                End If

                For i = 0 To maxGetLanguage - 1
                    ' Because getLanguages1 grows inside the loop, a character repeated in the
                    ' source is appended only once.
                    If getLanguages1.IndexOf(getLanguages0.Substring(i, 1), StringComparison.OrdinalIgnoreCase) = -1 Then
                        getLanguages1 = getLanguages1 & getLanguages0.Substring(i, 1)
                    End If
                Next
                Return getLanguages1
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "GetLanguage", "", ex)
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Finds the end of the option file argument that starts at positionStart. It tries the end
        ''' markers in turn: OPFILE.TXT (10 characters), [OPFILE] (8), [OPFILEOLD] (11) and
        ''' [OPFILEFULLPATH] (16). OpFileFullPath is set to the text from just after the prefix
        ''' through the end of the first marker found.
        ''' </summary>
        Private Function GetOpFileEndParameter(ByRef positionStart As Integer, ByRef stringValue As String, ByRef addToPosition As Integer) As Integer
            Dim positionEnd As Integer = 0

            Try
                positionEnd = stringValue.IndexOf("OPFILE.TXT", positionStart, StringComparison.OrdinalIgnoreCase)
                If positionEnd = -1 Then
                    'Try [OPFILE], if OPFILE.TXT is not found
                    positionEnd = stringValue.IndexOf("[OPFILE]", positionStart, StringComparison.OrdinalIgnoreCase)
                    If positionEnd = -1 Then
                        positionEnd = stringValue.IndexOf("[OPFILEOLD]", positionStart, StringComparison.OrdinalIgnoreCase)
                        If positionEnd = -1 Then
                            positionEnd = stringValue.IndexOf("[OPFILEFULLPATH]", positionStart, StringComparison.OrdinalIgnoreCase)
                            If Not positionEnd = -1 Then
                                ' The constant added is the marker length, so the cut includes the
                                ' whole marker; a path before the marker stays part of the text,
                                ' e.g. "C:\X\[OPFILEFULLPATH]".
                                OpFileFullPath = stringValue.Substring((positionStart + addToPosition), ((positionEnd + 16) - positionStart - addToPosition))
                            End If
                        Else
                            OpFileFullPath = stringValue.Substring((positionStart + addToPosition), ((positionEnd + 11) - positionStart - addToPosition))
                        End If
                    Else
                        OpFileFullPath = stringValue.Substring((positionStart + addToPosition), ((positionEnd + 8) - positionStart - addToPosition))
                    End If
                Else
                    OpFileFullPath = stringValue.Substring((positionStart + addToPosition), ((positionEnd + 10) - positionStart - addToPosition))
                End If
                ' Returns the marker's start index, or -1 when no marker follows; in that case
                ' OpFileFullPath is not changed.
                Return positionEnd
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "GetOPFileEndParameter", "", ex)
            End Try
            ' Only reached after an exception; the 0 returned here is not -1, so the caller goes
            ' on to handle the argument as found.
            Return 0
        End Function

        ''' <summary>
        ''' Reads the option file as plain text and adds one license to the license manager. When
        ''' [LicenseStart] is present, the product's LicenseXmlString takes precedence and the text
        ''' between the markers is used only if that string is empty. Without the marker, only a
        ''' non-empty LicenseXmlString is added.
        ''' </summary>
        Private Sub ReadLicensePart()
            Dim fullStringOpFile As String = String.Empty
            Dim licenseManagerHandlingLengthFirst As Integer
            Dim licenseManagerHandlingLengthLast As Integer = 0
            Dim licenseString As String = String.Empty
            Try
                fullStringOpFile = IO.File.ReadAllText(OpFileFullPath)
                licenseManagerHandlingLengthFirst = fullStringOpFile.IndexOf("[LicenseStart]", StringComparison.OrdinalIgnoreCase)
                If Not licenseManagerHandlingLengthFirst = -1 Then 'Cut the license to put in the license manager
                    If Not String.IsNullOrEmpty(_ssfProduct.LicenseXmlString) Then
                        CommonFunction.PrintLog("Licensekey= " & _ssfProduct.LicenseXmlString)
                        PLicenseManager.AddLicense(_ssfProduct.LicenseXmlString)
                    Else
                        ' Example: for "[LicenseStart]ABC[LicenseEnd]" the start moves from 0 to
                        ' 14, the end is 17, and Substring(14, 3) gives "ABC". A missing
                        ' [LicenseEnd] gives -1 here, a negative length, and the catch logs it
                        ' without adding a license.
                        licenseManagerHandlingLengthLast = fullStringOpFile.IndexOf("[LicenseEnd]", StringComparison.OrdinalIgnoreCase)
                        licenseManagerHandlingLengthFirst = licenseManagerHandlingLengthFirst + "[LicenseStart]".Length
                        licenseString = fullStringOpFile.Substring(licenseManagerHandlingLengthFirst, licenseManagerHandlingLengthLast - licenseManagerHandlingLengthFirst)
                        CommonFunction.PrintLog("Licensekey= " & licenseString)
                        PLicenseManager.AddLicense(licenseString)
                    End If
                Else
                    If Not String.IsNullOrEmpty(_ssfProduct.LicenseXmlString) Then
                        CommonFunction.PrintLog("Licensekey= " & _ssfProduct.LicenseXmlString)
                        PLicenseManager.AddLicense(_ssfProduct.LicenseXmlString)
                    End If
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "ReadLicensePart", "", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Reads SeconXML1, SeconXML2, ... from SECON until the first missing or empty key, and
        ''' adds each file to the collection. InstallDirN and CommonDirN are attached only when
        ''' present, and the section header is logged once, before the first entry.
        ''' </summary>
        Private Sub ReadSecon()
            Dim key As String = String.Empty
            Dim installDirString As String = String.Empty
            Dim commonDirString As String = String.Empty
            Dim contListOptionFileText As Integer = 1
            Dim titleInPrint As Boolean = False
            Try
                _iniFile.SectionName = ListOptionFileText(OptionFileText.SectionSecon)
                Do
                    key = _iniFile.GetString(ListOptionFileText(OptionFileText.SeconXml) & CStr(contListOptionFileText), String.Empty, False)
                    If Not String.IsNullOrEmpty(key) Then
                        If Not titleInPrint Then
                            CommonFunction.PrintLog("     [" & _iniFile.SectionName & "]")
                            titleInPrint = True
                        End If
                        CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.SeconXml) & CStr(contListOptionFileText) & "=" & key)
                        _ssfProductSeconXmls.AddXmlFile(key)

                        installDirString = _iniFile.GetString(ListOptionFileText(OptionFileText.InstallDir) & CStr(contListOptionFileText), String.Empty, False)
                        If Not String.IsNullOrEmpty(installDirString) Then
                            'Option file has allways XML0..., InstallDir0...
                            CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.InstallDir) & CStr(contListOptionFileText) & "=" & installDirString)
                            ' The option file counts from 1 but the collection is zero-based, so
                            ' InstallDir1 belongs to the XML added first, at index 0.
                            _ssfProductSeconXmls.AddInstallDir(contListOptionFileText - 1, installDirString)
                        End If
                        commonDirString = _iniFile.GetString(ListOptionFileText(OptionFileText.CommonDir) & CStr(contListOptionFileText), String.Empty, False)
                        If Not String.IsNullOrEmpty(commonDirString) Then
                            'Option file has allways XML0..., CommonDir0...
                            CommonFunction.PrintLog("     " & ListOptionFileText(OptionFileText.CommonDir) & CStr(contListOptionFileText) & "=" & commonDirString)
                            ' CommonDirN uses the same N-1 index as InstallDirN so both line up
                            ' with the XML file added in this pass.
                            _ssfProductSeconXmls.AddCommonDir(contListOptionFileText - 1, commonDirString)
                        End If
                    Else
                        Exit Do
                    End If
                    contListOptionFileText += 1 'key for next SeconXMLFile
                Loop
            Catch ex As Exception
                CommonFunction.PrintLogError("OptionFileProduct", "ReadSecon", "", ex)
            End Try
        End Sub

#End Region
    End Class
End Namespace
