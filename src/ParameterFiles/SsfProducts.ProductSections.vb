' Loads one product's entries from its SSF parameter file into the current product object
' `_ssfProduct`, reading through the shared `IniFile` reader. Each reader either selects a section
' by setting `IniFile.SectionName` or reads from whatever section an earlier call left selected.
' Most lists come from numbered keys: a key prefix with 1, 2, 3 appended, read until the first
' empty value. Many settings are stored twice, as a parsed value on the product and as raw text
' under `OriginalValue`. Every method catches and logs its own exceptions, so a failure leaves the
' product partly filled rather than stopping the caller.
Option Compare Text
Option Explicit On
Imports Siemens.Automation.Setup.Core

Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Namespace ParameterFiles
    Partial Public NotInheritable Class SsfProducts
        Implements ISsfFiles



        ''' <summary>
        ''' Fills the product's descriptions, license, OS term messages, setup file, parameters and
        ''' readme path from its product info section. A non-empty language replaces `_ssfCommon`
        ''' and uses the language as the section name. A known product code then switches
        ''' `_ssfProduct` and `IniFile.FullPath` to that product. An unknown code returns before
        ''' anything is read, but `_ssfCommon` has already been replaced at that point.
        ''' </summary>
        Public Sub GetProdInfoSection(Optional ByVal language As String = "", Optional ByVal productCode As String = "")
            Dim readMeFile As String = String.Empty
            Dim retStr As String = String.Empty
            Dim setupFileUnmodified As String = String.Empty
            Dim i As Integer
            Dim tmpStr As String
            Dim seSetupfilex64 As String = String.Empty

            Try

                ' With an empty language the product code is ignored, and the previously selected
                ' `_ssfCommon` and `_ssfProduct` are used unchanged.
                If Not String.IsNullOrEmpty(language) Then
                    _ssfCommon = New SsfCommon()
                    _ssfCommon.ProdInfoSectionName = language

                    If Not String.IsNullOrEmpty(productCode) Then
                        If ListProducts.ContainsKey(productCode) Then
                            _ssfProduct = ListProducts(productCode)
                            IniFile.FullPath = _ssfProduct.SsfFileFullPath
                        Else
                            Exit Sub
                        End If
                    End If
                End If


                ' The section name always comes from `_ssfCommon`, so a call without a language
                ' reuses the section chosen by an earlier call.
                IniFile.SectionName = _ssfCommon.ProdInfoSectionName
                _ssfProduct.ProdInfoSection = _ssfCommon.ProdInfoSectionName

                _ssfProduct.Description = IniFile.GetString(ListSsfProductString(SsfProductStrings.LangúageActive_Description), String.Empty, True)
                _ssfProduct.LongDescript = IniFile.GetString(ListSsfProductString(SsfProductStrings.LangúageActive_LongDescription), String.Empty, True)
                _ssfProduct.AlternativeDescription = IniFile.GetString(ListSsfProductString(SsfProductStrings.LangúageActive_AlternativeDescription), String.Empty, True)
                _ssfProduct.SetupDiscId = IniFile.GetString(ListSsfProductString(SsfProductStrings.SetupDiscId), String.Empty, True)
                _ssfProduct.LicenseFile = IniFile.GetString(ListSsfProductString(SsfProductStrings.LanguageActive_LicenseFile), String.Empty, True)
                _ssfProduct.TermMessageOs = IniFile.GetString(ListSsfProductString(SsfProductStrings.LanguageActive_TermMessageOs), String.Empty, True)
                _ssfProduct.TermMessageWarningOs = IniFile.GetString(ListSsfProductString(SsfProductStrings.LanguageActive_TermMessageWarningOs), String.Empty, True)

                ' Clearing first means a re-read for another language replaces the messages
                ' instead of appending to them. Keys are the prefix plus 1 to 100; the first
                ' missing number ends the list, so a gap hides all later entries.
                _ssfProduct.ListTermMessage.Clear()
                For i = 1 To 100
                    retStr = IniFile.GetString(ListSsfProductString(SsfProductStrings.TermMessage) & i, String.Empty, True)
                    If Not (String.IsNullOrEmpty(retStr)) Then
                        _ssfProduct.ListTermMessage.Add(retStr)
                    Else
                        Exit For
                    End If
                Next i

                ' Same numbered scheme and 100-entry cap as the term messages: reading stops at
                ' the first empty setup file term.
                _ssfProduct.ListSetupFileTerms.Clear()
                For i = 1 To 100
                    retStr = IniFile.GetString(ListSsfProductString(SsfProductStrings.SetupFileTerm) & i, String.Empty, True)
                    If Not (String.IsNullOrEmpty(retStr)) Then
                        _ssfProduct.ListSetupFileTerms.Add(retStr)
                    Else
                        Exit For
                    End If
                Next i
                ' A 64-bit setup entry takes priority over the plain one. For example, if the x64
                ' key is empty, both the setup file and its parameters come from the plain keys;
                ' otherwise both come from the x64 keys.
                seSetupfilex64 = IniFile.GetString(ListSsfProductString(SsfProductStrings.SetupFilex64), String.Empty, True)


                If String.IsNullOrEmpty(seSetupfilex64) Then
                    setupFileUnmodified = IniFile.GetString(ListSsfProductString(SsfProductStrings.SetupFile), String.Empty, True)
                Else
                    'added 07.02.2015
                    setupFileUnmodified = seSetupfilex64
                End If

                If Not String.IsNullOrEmpty(seSetupfilex64) Then
                    _ssfProduct.SetupFileParameters = IniFile.GetString(ListSsfProductString(SsfProductStrings.SetupFileParametersx64), String.Empty, True)
                Else
                    _ssfProduct.SetupFileParameters = IniFile.GetString(ListSsfProductString(SsfProductStrings.SetupFileParameters), String.Empty, True)
                End If

                CommonFunction.PrintLog(_ssfProduct.SetupFileParameters, True)
                tmpStr = IniFile.GetString(ListSsfProductString(SsfProductStrings.ShowReadMe), String.Empty, True)

                ' The raw entry is kept, and only outside unit test mode is it passed through
                ' `GetSetupFile`; tests see the raw value as `SetupFile`.
                _ssfProduct.SetupFileUnmodified = setupFileUnmodified
                If Not _IsInUnitTestMode Then
                    _ssfProduct.SetupFile = GetSetupFile(setupFileUnmodified)
                Else
                    _ssfProduct.SetupFile = setupFileUnmodified
                End If

                _ssfProduct.ReadMePathUnmodified = tmpStr

                ' An empty readme entry yields an empty path. Outside unit test mode, an entry
                ' containing ":\" is taken as an absolute drive path. Any other entry is appended
                ' to the folder part of `SsfName` (not `IniFile.FullPath`), with one leading
                ' backslash dropped first. For example, "\docs\readme.txt" becomes that folder
                ' followed by "docs\readme.txt".
                If String.IsNullOrEmpty(tmpStr) Then
                    readMeFile = String.Empty
                Else

                    If Not _IsInUnitTestMode Then
                        If tmpStr.IndexOf(":\", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            readMeFile = tmpStr
                        Else
                            If tmpStr.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
                                readMeFile = PFileDisk.GetPathPart(SsfName) & tmpStr.Substring(1, tmpStr.Length - 1)
                            Else
                                readMeFile = PFileDisk.GetPathPart(SsfName) & tmpStr
                            End If
                        End If
                    Else
                        readMeFile = tmpStr
                    End If
                End If
                _ssfProduct.ReadMePath = readMeFile
            Catch ex As Exception
                ' Fields already assigned before the exception keep their new values; later fields
                ' keep whatever they held before.
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub


        ''' <summary>
        ''' Computes the registry default destination from the product's `DefaultPathRegPath`,
        ''' `DefaultPathRegKey` and 64-bit flag, which must have been filled earlier. With no
        ''' registry path the result is reset to an empty string rather than left at an older value.
        ''' </summary>
        Private Sub GetRegDefaultDestPath()
            Try
                If Not String.IsNullOrEmpty(_ssfProduct.DefaultPathRegPath) Then
                    _ssfProduct.RegDefaultDestPath = GetDefaultPathfromRegistry(_ssfProduct.DefaultPathRegPath, _ssfProduct.DefaultPathRegKey, _ssfProduct.DefaultPathReg64Bit)
                Else
                    _ssfProduct.RegDefaultDestPath = String.Empty
                End If
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub



        ''' <summary>
        ''' Reads the Secon section: first the numbered security XML entries, then, for each XML
        ''' entry, its numbered registry placeholders and terms, and finally the handling value.
        ''' </summary>
        Private Sub GetSeCon()
            Dim pathName As String = String.Empty
            Dim securityXml As String = String.Empty
            Dim securityXmlPath As String = String.Empty
            Dim placeHolder As String = String.Empty
            Dim securityXml_PlaceHolderReg As String = String.Empty
            Dim placeHolderInFile As String = String.Empty
            Dim secSecurityXml As String = String.Empty
            Dim term As String = String.Empty
            Dim termXml As String = String.Empty
            Dim i As Integer = 0
            Dim j As Integer = 0

            Try
                IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.Secon)


                ' Each numbered entry is a path relative to the folder of the currently loaded
                ' file. Both the combined full path and the raw entry go to `AddXmlFile`, and the
                ' list ends at the first empty number.
                securityXml = ListSsfProductString(SsfProductStrings.SeconSecurityXml)
                i = 1
                Do
                    pathName = IniFile.GetString(securityXml & i, String.Empty, False)
                    If Not String.IsNullOrEmpty(pathName) Then
                        securityXmlPath = PFileDisk.GetPathPart(IniFile.FullPath) & pathName
                        If securityXmlPath.IndexOf(";", StringComparison.OrdinalIgnoreCase) <> -1 Then
                            placeHolderInFile = Split(securityXmlPath, ";")(0)
                        Else
                            placeHolderInFile = securityXmlPath
                        End If

                        _ssfProduct.SeConSecurityXml.AddXmlFile(securityXmlPath, pathName)
                    Else
                        Exit Do
                    End If
                    i += 1
                Loop

                secSecurityXml = ListSsfProductString(SsfProductStrings.SeconPlaceholderReg) 'Entry in INI-File 
                term = ListSsfProductString(SsfProductStrings.SeconSecurityXmlTerm)

                ' The collection index `i` is zero-based, but the keys use one-based numbers. In
                ' `prefix & i + 1 & "_" & j` the addition is evaluated before the concatenations.
                ' For example, the second XML (i = 1) reads prefix & "2_1", prefix & "2_2" and so
                ' on, until the first empty value.
                For i = 0 To _ssfProduct.SeConSecurityXml.XmlCount - 1
                    j = 1
                    Do
                        ' Placeholders and terms are attached to XML entry `i` by position, so
                        ' they rely on `AddXmlFile` having added the entries in key order.
                        placeHolder = IniFile.GetString(secSecurityXml & i + 1 & "_" & j, String.Empty, False) 'Placeholder looking for on Registry
                        If Not String.IsNullOrEmpty(placeHolder) Then
                            _ssfProduct.SeConSecurityXml.AddXmlPlaceHolderReg(i, placeHolder)
                        Else
                            Exit Do
                        End If
                        j += 1
                    Loop

                    j = 1
                    Do
                        termXml = IniFile.GetString(term & i + 1 & "_" & j, String.Empty, False)
                        If Not String.IsNullOrEmpty(termXml) Then
                            _ssfProduct.SeConSecurityXml.AddXmlTerm(i, termXml)
                        Else
                            Exit Do
                        End If
                        j += 1
                    Loop
                Next i
                ' -1 is the default passed to `GetInt` for when the handling key is absent.
                _ssfProduct.SeconHandling = IniFile.GetInt(ListSsfProductString(SsfProductStrings.SeconHandling), -1)

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub




        ''' <summary>
        ''' Parsing of setup dependencies is delegated to `SsfSetupDependencies`, which receives the
        ''' reader, the product and `_mainTemplateData`. Afterwards its four lists (product codes,
        ''' additional requirements, terms and types) are assigned to `OriginalValue`.
        ''' </summary>
        Private Sub GetSetupDependenciesSection()
            Dim setupDependence As New SsfSetupDependencies()


            Try
                setupDependence.GetSetupDependence(IniFile, _ssfProduct, _mainTemplateData)

                _ssfProduct.OriginalValue.ListSD_ProductCode = setupDependence.ListSD_ProductCode
                _ssfProduct.OriginalValue.ListSD_AdditionalRequirement = setupDependence.ListSD_AdditionalRequirement
                _ssfProduct.OriginalValue.ListSD_Terms = setupDependence.ListSD_Terms
                _ssfProduct.OriginalValue.ListSD_Type = setupDependence.ListSD_Type

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the single Simco flag, storing the raw text (default "False") and the parsed
        ''' boolean (default False) separately.
        ''' </summary>
        Private Sub GetSimcoSection()

            Try
                IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.Simco)

                _ssfProduct.OriginalValue.SimcoMsgAgentServiceDown = IniFile.GetString("MsgAgentServiceDown", "False", False)
                _ssfProduct.SimcoMsgAgentServiceDown = IniFile.GetBoolean("MsgAgentServiceDown", False)


            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Runs only when the SQL section exists; otherwise every SQL field on the product keeps
        ''' its prior value. Whenever the section exists, `SqlShowDialog` is set to True regardless
        ''' of the file's contents.
        ''' </summary>
        Private Sub GetSqlSection()
            Dim i As Integer = 1
            Dim instanzRegKey As String = String.Empty

            Try
                If IniFile.SectionExist(ListSsfProductSectionString(SsfProductSectionStrings.Sql)) Then
                    IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.Sql)
                    _ssfProduct.SqlDefaultInstanceName = IniFile.GetString("DefaultInstanceName", String.Empty, False)
                    _ssfProduct.SqlShowDialog = True
                    _ssfProduct.SqlProductName = IniFile.GetString("ProductName", String.Empty, False)
                    _ssfProduct.SqlIsSQLDialogVisible = IniFile.GetBoolean("IsSQLDialogVisible", False)
                    Do
                        ' Instance registry keys are numbered from 1 and read until the first
                        ' empty one, and each goes through `AddWithExistTest` rather than a plain
                        ' `Add`.
                        instanzRegKey = IniFile.GetString("InstanzRegkey" & i, String.Empty, False)
                        If Not String.IsNullOrEmpty(instanzRegKey) Then
                            ' Only one trailing backslash is removed. For example,
                            ' "...\Instances\" is stored as "...\Instances".
                            If instanzRegKey.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                                instanzRegKey = instanzRegKey.Substring(0, instanzRegKey.Length - 1)
                            End If
                            _ssfProduct.SqlListInstanzRegKey.AddWithExistTest(instanzRegKey)
                        Else
                            Exit Do
                        End If
                        i += 1
                    Loop

                    ' With no configured instance keys, the list falls back to the standard
                    ' Microsoft SQL Server key under `HKEY_LOCAL_MACHINE`.
                    If _ssfProduct.SqlListInstanzRegKey.Count = 0 Then
                        _ssfProduct.SqlListInstanzRegKey.Add("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft SQL Server")
                    End If
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Each of the two start-app sections is handled only if present.
        ''' `StartAppOnStartAndEnd.Add` fills the matching product list from that section, using the
        ''' bundle path from `_setupsIni`, which must already be loaded.
        ''' </summary>
        Private Sub GetStartAppOnBeginAndEnd()
            'STARTAPPONBEGIN
            'STARTAPPONEND
            Dim startApp As New StartAppOnStartAndEnd()

            Try
                If IniFile.SectionExist("STARTAPPONBEGIN") Then
                    startApp.Add(_ssfProduct.ListStartAppOnBegin, IniFile, "STARTAPPONBEGIN", _setupsIni.Params.Bundle.BundlePath)
                End If
                If IniFile.SectionExist("STARTAPPONEND") Then
                    startApp.Add(_ssfProduct.ListStartAppOnEnd, IniFile, "STARTAPPONEND", _setupsIni.Params.Bundle.BundlePath)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' No section is selected here, so the entries come from whichever section the caller left
        ''' in `IniFile.SectionName`. Each number reads a parameter key and a command key, and only
        ''' the command decides whether an entry exists.
        ''' </summary>
        Private Sub GetStartOnBegin()
            Dim retStr As String = String.Empty
            Dim cmd As String = String.Empty
            Dim item As StringItem
            Dim i As Integer = 1

            Try
                Do
                    retStr = IniFile.GetString(ListSsfProductString(SsfProductStrings.ParaStartOnBegin) & i, String.Empty, False)
                    cmd = IniFile.GetString(ListSsfProductString(SsfProductStrings.StartOnBegin) & i, String.Empty, False)
                    If Not String.IsNullOrEmpty(cmd) Then
                        item = New StringItem()
                        item.Value = cmd
                        item.Value2 = retStr
                        ' The raw copy keeps command-to-parameter pairs, while the live list keeps
                        ' `StringItem` objects with `Value` as the command and `Value2` as the
                        ' parameters; the parameters may be empty.
                        _ssfProduct.OriginalValue.ListStartOnBegin.Add(New KeyValuePair(Of String, String)(item.Value, item.Value2))
                        _ssfProduct.ListStartOnBegin.Add(item)
                    End If
                    i += 1
                Loop While Not String.IsNullOrEmpty(cmd)

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads working directories from the STARTONENDEXE section only when it exists. The raw
        ''' copy pairs each full numbered key name with its value, and the live list holds just the
        ''' values.
        ''' </summary>
        Private Sub GetStartOnEndExe()
            Dim retStr As String = String.Empty

            Dim i As Integer = 1
            Try
                If IniFile.SectionExist("STARTONENDEXE") Then
                    IniFile.SectionName = "STARTONENDEXE"
                    Do
                        retStr = IniFile.GetString(ListSsfProductString(SsfProductStrings.WorkingDir) & i, String.Empty, False)
                        If Not String.IsNullOrEmpty(retStr) Then
                            _ssfProduct.OriginalValue.ListStartOnEndWorkDir.Add(New KeyValuePair(Of String, String)(ListSsfProductString(SsfProductStrings.WorkingDir) & i, retStr))
                            _ssfProduct.ListStartOnEndWorkDir.Add(retStr)
                        End If
                        i += 1
                    Loop While Not String.IsNullOrEmpty(retStr)
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reached from `GetTermSection`, and so it reads the same Terms section. It reads two
        ''' separate numbered series, each stored under its full key name (prefix plus number) as
        ''' the lookup key.
        ''' </summary>
        Private Sub GetTermLogic()
            Dim i As Integer = 1
            Dim key As String = String.Empty
            Dim termLogicItem As SsfTermLogicItem
            Dim sransl As SsfTermLogic

            Try
                IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.Terms)
                Do
                    key = IniFile.GetString(ListSsfProductString(SsfProductStrings.Term_LogicPrefix) & i, String.Empty, False)
                    If Not String.IsNullOrEmpty(key) Then
                        termLogicItem = New SsfTermLogicItem()
                        termLogicItem.TermLogic = key
                        termLogicItem.TermKey = ListSsfProductString(SsfProductStrings.Term_LogicPrefix) & i
                        _ssfProduct.ListTermLogicItems.Add(termLogicItem.TermKey, termLogicItem)
                    End If
                    i += 1
                Loop While Not String.IsNullOrEmpty(key)

                ' The counter restarts at 1 because the second series uses its own numbering under
                ' a different prefix.
                i = 1
                Do
                    key = IniFile.GetString(ListSsfProductString(SsfProductStrings.Term_TermLogicPrefix) & i, String.Empty, False)
                    If Not String.IsNullOrEmpty(key) Then
                        sransl = New SsfTermLogic()
                        sransl.TermLogic = key
                        sransl.TermKey = ListSsfProductString(SsfProductStrings.Term_TermLogicPrefix) & i
                        _ssfProduct.ListTermLogics.Add(sransl.TermKey, sransl)
                    End If
                    i += 1
                Loop While Not String.IsNullOrEmpty(key)

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the numbered terms from the Terms section into both the raw and the live lists. It
        ''' then calls `GetTermLogic`, which runs only if the term loop did not throw, because both
        ''' sit inside the same `Try`.
        ''' </summary>
        Private Sub GetTermSection()
            Dim i As Integer = 1
            Dim key As String = String.Empty

            Try
                IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.Terms)
                Do
                    key = IniFile.GetString(ListSsfProductString(SsfProductStrings.Term_Prefix) & i, String.Empty, False)
                    If Not String.IsNullOrEmpty(key) Then
                        _ssfProduct.OriginalValue.ListTerms.Add(New KeyValuePair(Of String, String)(ListSsfProductString(SsfProductStrings.Term_Prefix) & i, key))
                        _ssfProduct.ListTerms.Add(key)
                    End If
                    i += 1
                Loop While Not String.IsNullOrEmpty(key)

                GetTermLogic()

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the uninstall settings from the section whose name comes from the `SetupsIni`
        ''' uninstall entry. Flags are stored parsed and as raw text. Outside unit test mode, the
        ''' method then works out the upgrade code, the product code, and possibly the uninstall
        ''' command line.
        ''' </summary>
        Private Sub GetUninstallSection()
            Dim msiFunc As MsiFunctions
            Dim pos As Integer = 0
            Dim is64Bit As Boolean = False

            Try
                IniFile.SectionName = SetupsIni.ListSetupsIniSectionString(SetupsIni.SetupsIniSectionStrings.Uninstall)


                _ssfProduct.OriginalValue.UninstallOverUpgradeCode = IniFile.GetString(ListSsfProductString(SsfProductStrings.OverUpgradeCode), "False", False)
                _ssfProduct.UninstallOverUpgradeCode = IniFile.GetBoolean(ListSsfProductString(SsfProductStrings.OverUpgradeCode), False)

                _ssfProduct.UninstallUseUninstallstring = IniFile.GetBoolean(ListSsfProductString(SsfProductStrings.UseUninstallstring), False)
                _ssfProduct.OriginalValue.UninstallUseUninstallstring = IniFile.GetString(ListSsfProductString(SsfProductStrings.UseUninstallstring), "False", False)


                _ssfProduct.UninstallAddParameter = IniFile.GetString(ListSsfProductString(SsfProductStrings.AddParameter), String.Empty, False)
                _ssfProduct.OriginalValue.UninstallAddParameter = _ssfProduct.UninstallAddParameter


                _ssfProduct.UninstallIgnoreCommandline = IniFile.GetBoolean(ListSsfProductString(SsfProductStrings.IgnoreCommandline), False)
                _ssfProduct.OriginalValue.UninstallIgnoreCommandline = IniFile.GetString(ListSsfProductString(SsfProductStrings.IgnoreCommandline), "False", False)


                _ssfProduct.UninstallOnlyUninstall = IniFile.GetBoolean(ListSsfProductString(SsfProductStrings.OnlyUninstall), False)
                _ssfProduct.OriginalValue.UninstallOnlyUninstall = IniFile.GetString(ListSsfProductString(SsfProductStrings.OnlyUninstall), "False", False)


                _ssfProduct.UninstallComponentRegKeyName = IniFile.GetString(ListSsfProductString(SsfProductStrings.CompentRegkeyName), String.Empty, False)
                _ssfProduct.OriginalValue.UninstallComponentRegKeyName = _ssfProduct.UninstallComponentRegKeyName

                _ssfProduct.UninstallDelOldUninstInfo = IniFile.GetString(ListSsfProductString(SsfProductStrings.DelOldUninstInfo), String.Empty, False)
                _ssfProduct.OriginalValue.UninstallDelOldUninstInfo = _ssfProduct.UninstallDelOldUninstInfo

                ' In unit test mode only the raw settings are read; no upgrade code, product code
                ' or uninstall string is determined.
                If Not _IsInUnitTestMode Then

                    ' `OverUpgradeCode` takes precedence. Only when it is False does
                    ' `OnlyUninstall` choose between the upgrade code key and a component registry
                    ' lookup.
                    If _ssfProduct.UninstallOverUpgradeCode Then
                        _ssfProduct.UninstallUpgradeCode = _ssfProduct.VersionIni.UpgradeCode

                    Else
                        If _ssfProduct.UninstallOnlyUninstall Then
                            If String.IsNullOrEmpty(_ssfProduct.UninstallComponentRegKeyName) Then
                                _ssfProduct.UninstallUpgradeCode = IniFile.GetString(ListSsfProductString(SsfProductStrings.UpgradeCode), String.Empty, False)
                                _ssfProduct.OriginalValue.UninstallUpgradeCode = _ssfProduct.UninstallUpgradeCode
                            Else
                                ' `is64Bit` starts False and is stored as `UninstallIs64Bit` after
                                ' the component lookup. Later, `ReadUninstallString` uses that
                                ' flag.
                                _ssfProduct.UninstallUpgradeCode = ReadComponentUpgradeCode(_ssfProduct.UninstallComponentRegKeyName, is64Bit)
                                _ssfProduct.UninstallIs64Bit = is64Bit
                            End If
                        End If
                    End If

                    ' The product code is looked up through `MsiFunctions.RelatedProductCodes`
                    ' only when an upgrade code was obtained; otherwise `UninstallProductCode` is
                    ' left as it was.
                    If _ssfProduct.UninstallOverUpgradeCode OrElse _ssfProduct.UninstallOnlyUninstall Then
                        If Not String.IsNullOrEmpty(_ssfProduct.UninstallUpgradeCode) Then
                            msiFunc = New MsiFunctions
                            _ssfProduct.UninstallProductCode = msiFunc.RelatedProductCodes(_ssfProduct.UninstallUpgradeCode)
                        End If

                        If _ssfProduct.UninstallOnlyUninstall Then
                            'Default value is productKey
                            If Not String.IsNullOrEmpty(_ssfProduct.UninstallComponentRegKeyName) Then
                                ' With a component registry name, the uninstall string is read by
                                ' that name, and the True argument distinguishes this lookup from
                                ' the product-code lookup below.
                                _ssfProduct.UninstallString = ReadUninstallString(_ssfProduct.UninstallComponentRegKeyName, _ssfProduct.UninstallIs64Bit, True)

                                ' The search is case-insensitive and finds the first "/X" or "/x"
                                ' anywhere in the string.
                                pos = _ssfProduct.UninstallString.IndexOf("/X", StringComparison.OrdinalIgnoreCase)

                                ' When "/X" is found, the product's setup is replaced by
                                ' MSIExec.exe from the system folder, run with the text from "/X"
                                ' onward. For example, "MsiExec.exe /X{code}" gives the parameters
                                ' "/X{code}". This overwrites any `SetupFile` and
                                ' `SetupFileParameters` already set.
                                If pos <> -1 Then
                                    _ssfProduct.SetupFile = PublicVariable.PSystemDir & "MSIExec.exe"
                                    _ssfProduct.SetupFileParameters = _ssfProduct.UninstallString.Substring(pos)
                                End If
                            Else
                                _ssfProduct.UninstallString = ReadUninstallString(_ssfProduct.UninstallProductCode, _ssfProduct.UninstallIs64Bit, False)
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads the numbered force entries of the Update section until the first empty value,
        ''' adding each one to both the raw and the live list.
        ''' </summary>
        Private Sub GetUpdateSection()
            Dim retStr As String = String.Empty
            Dim i As Integer = 1

            Try
                IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.Update)

                Do
                    retStr = IniFile.GetString(ListSsfProductString(SsfProductStrings.Update_ForcePrefix) & i, String.Empty, False)

                    If Not String.IsNullOrEmpty(retStr) Then
                        _ssfProduct.OriginalValue.ListUpdateForce.Add(retStr)
                        _ssfProduct.ListUpdateForce.Add(retStr)

                    End If
                    i += 1
                Loop While Not String.IsNullOrEmpty(retStr)

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' Reads product version sources from the Versions section. For each number with a registry
        ''' path, it also reads the key, the cut-underline flag and the 64-bit flag with the same
        ''' number. Reading stops at the first number without a path, even if later numbers have
        ''' keys.
        ''' </summary>
        Private Sub GetVersionSection()
            Dim i As Integer = 1
            Dim retStr As String = String.Empty

            Try
                IniFile.SectionName = ListSsfProductSectionString(SsfProductSectionStrings.Versions)
                Do
                    retStr = IniFile.GetString(ListSsfProductString(SsfProductStrings.VersionRegPath) & i, String.Empty, False)
                    If Not String.IsNullOrEmpty(retStr) Then
                        Dim item As New SsfProductVersionItem()
                        ' The registry path has backslashes at its start and end removed by
                        ' `CutBackSlashOnStartEndPos` before it is stored.
                        item.RegPath = CommonFunction.CutBackSlashOnStartEndPos(retStr)
                        item.RegKey = IniFile.GetString(ListSsfProductString(SsfProductStrings.VersionRegKey) & i, String.Empty, False)
                        item.RegValueCutUnderline = IniFile.GetBoolean(ListSsfProductString(SsfProductStrings.VersionRegValueCutUnderline) & i, False)
                        item.Reg64Bit = IniFile.GetBoolean(ListSsfProductString(SsfProductStrings.VersionRegIs64Bit) & i, False)
                        _ssfProduct.ListProductVersion.Add(item)
                    Else
                        Exit Do
                    End If
                    i += 1
                Loop

                ' The raw copy is assigned only after the loop, so an exception during reading
                ' skips this assignment.
                _ssfProduct.OriginalValue.ListProductVersion = _ssfProduct.ListProductVersion

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' No section is selected here, so the titles are read from the section the caller left
        ''' selected. Numbered entries are read until the first empty one and added to both the raw
        ''' and the live list.
        ''' </summary>
        Private Sub GetWaitForApplicationTitle()

            Dim retStr As String = String.Empty
            Dim i As Integer = 1
            Try
                Do
                    retStr = IniFile.GetString(ListSsfProductString(SsfProductStrings.WaitForApplicationTitle) & i, String.Empty, False)
                    If Not String.IsNullOrEmpty(retStr) Then
                        _ssfProduct.OriginalValue.ListWaitForApplicationTitle.Add(retStr)
                        _ssfProduct.ListWaitForApplicationTitle.Add(retStr)
                    End If
                    i += 1
                Loop While Not String.IsNullOrEmpty(retStr)
            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
            End Try
        End Sub

        ''' <summary>
        ''' `ISsfFiles.Exist` is implemented privately, so it is reachable only through the
        ''' interface. Any exception is logged and reported as False.
        ''' </summary>
        Private Function Exist(ByVal productCode As String) As Boolean Implements ISsfFiles.Exist
            Try
                Return ListProducts.ContainsKey(productCode)

            Catch ex As Exception
                CommonFunction.PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class
End Namespace
