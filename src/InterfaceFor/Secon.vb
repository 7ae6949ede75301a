' Drives an external tool through an INI operation file, OPFILE.INI in the temp folder. Each
' public run follows the same order: it resets the previous results, recreates the file, writes a
' GENERAL section and one numbered PRODUCT section per qualifying product, then starts the
' executable with the quoted file path and a verb (CancelSetFeatures, ApplyFeatures or
' ReturnFeatures). CheckResult then reads the RESULTS section back into fields that the read-only
' properties expose. ListOpFileStrings supplies every section and key name, and MainTemplateData
' supplies the settings. CreateOpFileEntry and CreateOpFileEntry2 let callers write product
' sections into their own INI objects.
Imports System.IO
Imports Siemens.Automation.Setup.Core
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles.SsfProducts2
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Language

Namespace InterfaceFor

    ''' <summary>
    ''' One instance keeps the operation file path, the INI writer, the session id and the last
    ''' results. Each public run overwrites these, so the properties always describe the most recent
    ''' run.
    ''' </summary>
    Friend NotInheritable Class Secon

#Region "Enumerations"
        ''' <summary>
        ''' Lookup keys for ListOpFileStrings. The constructor maps each member to the literal
        ''' section or key name that is written to or read from the operation file.
        ''' </summary>
        Enum SeconOpFileStrings
            OpFileIniName
            SeconDllName
            SectionGeneral
            SectionProduct
            SectionResults
            GeneralSessionId
            GeneralResourcePath
            GeneralSetupLanguage
            GeneralInstallationMoment
            GeneralLogFilePath
            GeneralFillOnlyRepository
            GeneralSaveCurrentFirewall 'Value = OFF or ON
            ProductAnchor
            ProductInstallDir
            ProductSecurityXml
            ProductUpgradeCode
            ResultsErrorOccured
            ResultsCriticalError
            ResultsCriticalErrorMessage
            ResultsRebootRequirement
            ResultsMessageFullpath
            ResultsContainCriticalFeatuers
            ResultsCriticalFeatureErrorMessage
        End Enum

        ''' <summary>
        ''' Read as an integer from the RebootRequirement key. CheckResult sets the global
        ''' restart-recommended flag only for Later; Now is stored but sets no flag.
        ''' </summary>
        Public Enum SeconRebootRequirement
            None = 0
            Later = 1
            Now = 2
        End Enum

        ''' <summary>
        ''' SetGeneralSection writes the integer value (Before is 0, After is 1) as
        ''' InstallationMoment. None leaves that key out of the file.
        ''' </summary>
        Public Enum SeconInstallationMoment
            Before
            After
            None
        End Enum
#End Region

#Region "Declare API"
        Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal libFileName As String) As Integer
        Private Declare Function FreeLibrary Lib "kernel32" Alias "FreeLibrary" (ByVal hLibModule As Integer) As Integer
#End Region

#Region "Member variables"
        ''' <summary>
        ''' Set by SetOpFilePath to the temp folder plus OPFILE.INI. InitOpFile, KillOpFile,
        ''' CheckResult and every command line passed to the tool all share it.
        ''' </summary>
        Private _fullPath As String = String.Empty
        Private _hLib As Integer
        ''' <summary>
        ''' Writes GENERAL and PRODUCT and reads RESULTS. Each Put or Get call goes to whichever
        ''' section SectionName was set to last, so the order of the SectionName assignments decides
        ''' where each key lands.
        ''' </summary>
        Private _iniFile As IniFile = New IniFile
        ''' <summary>
        ''' Used only by CreateOpFileOneFeature2, which adds section objects to it.
        ''' CreateOpFileEntry2 replaces it with the caller's instance.
        ''' </summary>
        Dim _iniFile2 As IniFile2 = New IniFile2
        Private _isContainCriticalFeatures As Boolean
        Private _isCriticalError As Boolean
        Private _isErrorOccured As Boolean
        Dim _criticalErrorMessage As String = String.Empty
        ''' <summary>
        ''' ResetVariables clears this list but never replaces it, and CheckResult fills it from the
        ''' numbered message keys.
        ''' </summary>
        Private ReadOnly _listCriticalFeatureErrorMsg As ArrayString = New ArrayString
        Private _messageFullPath As String = String.Empty
        Private _rebootRequirement As SeconRebootRequirement
        ''' <summary>
        ''' Assigned only in CheckAllFeaturesOfProducts, from the action list, just before
        ''' CreateOpFileAllFeatures iterates it.
        ''' </summary>
        Private _selectedProducts As ArrayString
        ''' <summary>
        ''' Regenerated only when SetGeneralSection receives createNewGuidId. Otherwise the last
        ''' generated id is written again, and before any generation it is empty. CancelFeatures
        ''' passes False, for example, so it reuses the id of the previous Before or ReturnFeatures
        ''' run.
        ''' </summary>
        Private _sessionId As String = String.Empty
        Private ReadOnly _shellAdapter As New ShellAdapter
        ''' <summary>
        ''' True only while CheckAllFeaturesOfProducts runs. It is passed to
        ''' ExistOneSeconXmlFileAfterTerm, and it also admits XML items flagged
        ''' OnlyExecuteFromProductSetup.
        ''' </summary>
        Private _showAllChanges As Boolean
        ''' <summary>
        ''' CheckAllFeaturesOfProducts clears this flag at its start and sets it once the tool has
        ''' run, whether or not the results were read.
        ''' </summary>
        Private _showSeconDialog As Boolean
        ''' <summary>
        ''' Filled in the constructor with one entry for each of the 23 SeconOpFileStrings members,
        ''' so every lookup in this class finds a key. Because it is a settable property, callers
        ''' can replace the whole map.
        ''' </summary>
        Property ListOpFileStrings As Dictionary(Of SeconOpFileStrings, String)
        ''' <summary>
        ''' Must be assigned before any run. SetGeneralSection, InitSeconExe, DisplayRtf and
        ''' CheckAllFeaturesOfProducts all read settings from it.
        ''' </summary>
        Property MainTemplateData As Main.MainTemplateData
#End Region

#Region "Properties"
        Public ReadOnly Property ContainCriticalFeatures() As Boolean
            Get
                Return _isContainCriticalFeatures
            End Get
        End Property

        Public ReadOnly Property CriticalError() As Boolean
            Get
                Return _isCriticalError
            End Get
        End Property

        ''' <summary>
        ''' Empty after ResetVariables until CheckResult reads CriticalErrorMessage from RESULTS. It
        ''' also stays empty if that key is missing.
        ''' </summary>
        Public ReadOnly Property CriticalErrorMessage() As String
            Get
                Return _criticalErrorMessage
            End Get
        End Property

        ''' <summary>
        ''' The messages CheckResult collected from the numbered CriticalFeatureErrorMessage keys, in their
        ''' order.
        ''' </summary>
        Default Public ReadOnly Property CriticalFeatureErrorMessage(ByVal index As Short) As String
            Get
                Return _listCriticalFeatureErrorMsg(index)
            End Get
        End Property

        Public ReadOnly Property ErrorOccured() As Boolean
            Get
                Return _isErrorOccured
            End Get
        End Property

        Public ReadOnly Property MessageFullPath() As String
            Get
                Return _messageFullPath
            End Get
        End Property

        Public ReadOnly Property RebootRequirement() As SeconRebootRequirement
            Get
                Return _rebootRequirement
            End Get
        End Property

        ''' <summary>
        ''' A fixed file name in the temp folder. DisplayRtf overwrites it on each transform, and a
        ''' file left from an earlier run stays when no stylesheet is found.
        ''' </summary>
        Public ReadOnly Property RtfFullpath As String
            Get
                Return Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), "Secon.rtf")
            End Get
        End Property

        ''' <summary>
        '''     Like "C:\rs\src\Winall_x86\secon.exe"
        ''' </summary>
        Public Property SeconExe() As String
        ''' <summary>
        ''' Reflects only the last CheckAllFeaturesOfProducts run. The other entry points do not
        ''' change it.
        ''' </summary>
        Public ReadOnly Property ShowSeconDialog() As Boolean
            Get
                Return _showSeconDialog
            End Get
        End Property

#End Region

#Region "Public functions"
        ' OPFile
        Public Function CancelFeatures(ByRef ssfProduct As SsfProductParams) As Boolean
            ' Does not resolve or check the executable, so SeconExe must already be set. GENERAL
            ' gets no InstallationMoment key and reuses the current session id, and PRODUCT1 is
            ' written for the product. Returns False only when the product has no qualifying XML
            ' or an exception occurs. The result of CheckResult is not used.
            Try
                ResetVariables()
                InitOpFile()
                PrintLogHeader("SeCon OPFile Cancel")
                SetGeneralSection(SeconInstallationMoment.None, False)
                If CreateOpFileOneFeature(ssfProduct, 1) Then
                    ' _SeconExe is the backing field of the SeconExe auto-property. The op file
                    ' path is wrapped in quotes so a temp path with spaces arrives as one argument
                    ' before the verb.
                    _shellAdapter.CallShellExeAndWait(0, _SeconExe, """" & _fullPath & """ CancelSetFeatures", True, False, "", , , True)
                    CheckResult()
                    Return True
                End If
                Return False
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Resolves the executable when SeconExe is empty. If that file does not exist, nothing is
        ''' written and result keeps its default False. Before creates a new session id and After
        ''' reuses the previous one, so an After run carries the id of the preceding Before run.
        ''' </summary>
        Public Function CheckAfterBeforFeatures(ByRef ssfProduct As SsfProductParams, ByRef installationMoment As SeconInstallationMoment) As Boolean
            Dim result As Boolean
            Try
                ResetVariables()
                If String.IsNullOrEmpty(SeconExe) Then InitSeconExe()
                If ExistExeInRoot() Then
                    InitOpFile()
                    ' Any value other than Before is logged as After, including None.
                    PrintLog("  SeCon OPFile " & IIf(installationMoment = SeconInstallationMoment.Before, "Before", "After"))
                    ' For Before this writes InstallationMoment=0 with a fresh id. For After it
                    ' writes InstallationMoment=1 with the id already held.
                    SetGeneralSection(installationMoment, installationMoment = SeconInstallationMoment.Before)
                    If CreateOpFileOneFeature(ssfProduct, 1) Then
                        _shellAdapter.CallShellExeAndWait(0, _SeconExe, """" & _fullPath & """ ApplyFeatures", True, , , , , True)
                        CheckResult()
                        result = True
                    Else
                        result = False
                    End If
                End If
            Catch ex As Exception
                PrintLogError(ex)
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Lists the features of all products in the action list with ReturnFeatures. With
        ''' canSaveCurrentFw the tool gets SaveCurrentFirewall=ON, and neither the results nor the
        ''' report are read. Earlier results are reset first.
        ''' </summary>
        Public Function CheckAllFeaturesOfProducts(Optional ByVal canSaveCurrentFw As Boolean = False) As Boolean
            Dim result As Boolean
            Try
                ResetVariables()
                ' The dialog flag is cleared first so that a run failing before the tool is
                ' started never reports a dialog to show.
                _showSeconDialog = False
                _showAllChanges = True
                ' If the executable is missing, result stays False and no op file is created, but
                ' _showAllChanges is still reset below.
                If ExistExeInRoot() Then
                    _selectedProducts = MainTemplateData.SsfMain.ActionList
                    InitOpFile()
                    PrintLogHeader("SeCon ReturnFeatures")
                    ' Always starts a new session id. SaveCurrentFirewall becomes ON only when
                    ' canSaveCurrentFw is set.
                    SetGeneralSection(SeconInstallationMoment.None, True, canSaveCurrentFw)
                    ' Returns False when none of the selected products produced a PRODUCT section,
                    ' and then the tool is not started.
                    If CreateOpFileAllFeatures(MainTemplateData.SsfMain.SsfProducts2) Then
                        _shellAdapter.CallShellExeAndWait(0, _SeconExe, """" & _fullPath & """ ReturnFeatures", True, , "", True, , True)

                        If canSaveCurrentFw = False Then
                            ' Masking runs only when CheckResult read RESULTS without an
                            ' exception. DisplayRtf runs in either case and uses whatever
                            ' MessageFullPath holds.
                            If CheckResult() Then
                                CallMaskUnicodeCharacters()
                            End If
                            DisplayRtf()
                        End If
                        _showSeconDialog = True

                        result = True
                    Else
                        result = False
                    End If
                End If

                ' Reset so that later single-product runs skip XML items flagged
                ' OnlyExecuteFromProductSetup.
                _showAllChanges = False
            Catch ex As Exception
                PrintLogError(ex)
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' The caller's object becomes _iniFile2 and receives the section. The inner result is
        ''' discarded, so True here does not mean a section was written; False comes only from an
        ''' exception caught in this method.
        ''' </summary>
        Public Function CreateOpFileEntry2(ByRef iniFile As IniFile2,
                                           ByRef ssfProduct As SsfProductParams,
                                           ByRef sectionNumber As Integer,
                                           ByRef sectionName As String) As Boolean
            Try
                _iniFile2 = iniFile
                CreateOpFileOneFeature2(ssfProduct, sectionNumber, sectionName)
                Return True
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' The caller's object replaces _iniFile for all later runs of this instance, because
        ''' InitOpFile only resets its FullPath. A sectionName passed as empty comes back as PRODUCT
        ''' through the ByRef chain.
        ''' </summary>
        Public Function CreateOpFileEntry(ByRef iniFile As IniFile,
                                          ByRef ssfProduct As SsfProductParams,
                                          ByRef sectionNumber As Integer,
                                          ByRef sectionName As String) As Boolean
            Try
                _iniFile = iniFile
                CreateOpFileOneFeature(ssfProduct, sectionNumber, sectionName)
                Return True
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Only checks that the current SeconExe is non-empty and exists on disk. It never calls
        ''' InitSeconExe.
        ''' </summary>
        Public Function ExistExeInRoot() As Boolean
            Try
                If Not String.IsNullOrEmpty(_SeconExe) AndAlso File.Exists(_SeconExe) Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' In test mode, the op file is first copied to OPFILE.INI.old, replacing any earlier copy,
        ''' before it is deleted.
        ''' </summary>
        Public Sub KillOpFile()
            Try
                If File.Exists(_fullPath) Then
                    If PublicVariable.PIsTest Then
                        File.Copy(_fullPath, _fullPath & ".old", True)
                    End If
                    FileDisk.KillFile(_fullPath)
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try

        End Sub

#End Region

#Region "Private functions"
        ''' <summary>
        ''' Runs the tool with the MaskUnicodeCharacters verb, the report path as the first argument
        ''' and the same path plus .xml as the second. The masked copy then replaces the report that
        ''' DisplayRtf reads.
        ''' </summary>
        Private Sub CallMaskUnicodeCharacters()
            Try
                PrintLog("")
                PrintLog("Exe:" & _SeconExe & "MaskUnicodeCharacters FirstParam:""" & _messageFullPath & """ SecondParam: """ & _messageFullPath & ".xml""")
                _shellAdapter.CallShellExeAndWait(0, _SeconExe, "MaskUnicodeCharacters """ & _messageFullPath & """ """ & _messageFullPath & ".xml""", True, , , True, , True)
                Application.DoEvents()
                ' The report is replaced only when the masked copy exists. If the tool wrote no
                ' .xml, the report stays at _messageFullPath.
                If PublicInstances.PFileDisk.FileExists(_messageFullPath & ".xml") Then
                    ' The original is deleted before the copy so that the copy lands on a free
                    ' name. The .xml is then removed, leaving only the report at its original
                    ' path.
                    FileDisk.KillFile(_messageFullPath)
                    PublicInstances.PFileDisk.CopyFile(_messageFullPath & ".xml", _messageFullPath)
                    FileDisk.KillFile(_messageFullPath & ".xml")
                Else
                    PrintLog("Return Secon File is not exist: " & _messageFullPath & ".xml")
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Clears only the values that CheckResult fills. _sessionId, _fullPath and
        ''' _showSeconDialog survive, and _rebootRequirement 0 is None.
        ''' </summary>
        Private Sub ResetVariables()
            Try
                _isErrorOccured = False
                _isCriticalError = False
                _criticalErrorMessage = String.Empty
                _rebootRequirement = 0
                _messageFullPath = String.Empty
                _isContainCriticalFeatures = False
                _listCriticalFeatureErrorMsg.Clear()
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Points _iniFile at the op file and switches to RESULTS. Missing keys fall back to False,
        ''' an empty string or 0. Returns True unless an exception occurs, and fields read before an
        ''' exception keep their new values.
        ''' </summary>
        Private Function CheckResult() As Boolean
            Dim esstring As String = String.Empty
            Try
                PrintLogSubHeader("SECON OPFile Results")
                PrintLog("  [" & ListOpFileStrings(SeconOpFileStrings.SectionResults) & "]")
                _iniFile.FullPath = _fullPath
                _iniFile.SectionName = ListOpFileStrings(SeconOpFileStrings.SectionResults)
                _isErrorOccured = _iniFile.GetBoolean(ListOpFileStrings(SeconOpFileStrings.ResultsErrorOccured), False)
                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsErrorOccured) & "=" & _isErrorOccured)
                _isCriticalError = _iniFile.GetBoolean(ListOpFileStrings(SeconOpFileStrings.ResultsCriticalError), False)
                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsCriticalError) & "=" & _isCriticalError)
                _criticalErrorMessage = _iniFile.GetString(ListOpFileStrings(SeconOpFileStrings.ResultsCriticalErrorMessage), "", False)
                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsCriticalErrorMessage) & "=" & _criticalErrorMessage)
                ' The integer is stored in the enum unchecked, so a value outside 0 to 2 is kept
                ' and logged as is.
                _rebootRequirement = _iniFile.GetInt(ListOpFileStrings(SeconOpFileStrings.ResultsRebootRequirement), 0)
                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsRebootRequirement) & "=" & CType(_rebootRequirement, Integer))
                If _rebootRequirement = SeconRebootRequirement.Later Then
                    PublicVariable.PIsRestartRecommended = True
                End If
                _messageFullPath = _iniFile.GetString(ListOpFileStrings(SeconOpFileStrings.ResultsMessageFullpath), "", False)
                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsMessageFullpath) & "=" & _messageFullPath)
                _isContainCriticalFeatures = _iniFile.GetBoolean(ListOpFileStrings(SeconOpFileStrings.ResultsContainCriticalFeatuers), False)
                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsContainCriticalFeatuers) & "=" & _isContainCriticalFeatures)

                ' Numbered messages CriticalFeatureErrorMessage1, 2, ... are read
                ' until the first empty or missing key. With 1 and 2 set and 3 missing, two
                ' messages are kept and a later 4 is never read.
                Dim index As Integer = 1
                Do
                    ' The key name and the index are concatenated, for example
                    ' CriticalFeatureErrorMessage1, then CriticalFeatureErrorMessage2.
                    esstring = _iniFile.GetString(ListOpFileStrings(SeconOpFileStrings.ResultsCriticalFeatureErrorMessage) & index, "", False)
                    If Not String.IsNullOrEmpty(esstring) Then
                        _listCriticalFeatureErrorMsg.Add(esstring)
                        PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsCriticalFeatureErrorMessage) & index & "=" & esstring)
                    Else
                        Exit Do
                    End If
                    index += 1
                Loop
                Return True
            Catch ex As Exception
                PrintLogError(ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes one PRODUCT section per selected product that has a qualifying XML. Returns True
        ''' if at least one was written, and False if none were or if an exception occurs, even
        ''' after earlier sections were written.
        ''' </summary>
        Private Function CreateOpFileAllFeatures(ByRef ssfProducts As SsfProducts2) As Boolean

            Dim result As Boolean
            Dim index As Integer
            'Get the next ssfproduct
            '    * check if exist one xml file after term

            Dim placeholder As String = String.Empty
            Try
                ' Entries may be paths. The last backslash-separated part is used as the product
                ' key, so Group\ProductA is looked up as ProductA, and A\ gives an empty key that
                ' is not found.
                For Each selectedProduct As String In _selectedProducts.GetList
                    Dim _selectedProduct As String()
                    If selectedProduct.IndexOf("\", System.StringComparison.OrdinalIgnoreCase) <> -1 Then
                        _selectedProduct = selectedProduct.Split(New String() {"\"}, StringSplitOptions.None)
                        placeholder = _selectedProduct(_selectedProduct.Length - 1)
                    Else
                        placeholder = selectedProduct
                    End If


                    ' Names missing from ListSsfParams are skipped without logging.
                    If ssfProducts.ListSsfParams.ContainsKey(placeholder) Then
                        Dim ssfProduct As SsfProductParams = ssfProducts.ListSsfParams(placeholder)
                        If ssfProduct.ExistOneSeconXmlFileAfterTerm(_showAllChanges) Then
                            ' index counts only written products, so the sections are numbered
                            ' PRODUCT1, PRODUCT2 with no gaps even when products in between are
                            ' skipped.
                            index += 1
                            CreateOpFileOneFeature(ssfProduct, index)
                            result = True
                        End If
                    End If
                Next
            Catch ex As Exception
                PrintLogError(ex)
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Create a section for every ssfproduct
        ''' </summary>
        ''' <param name="ssfProduct"></param>
        ''' <param name="sectionName">Name of the section, Default=PRODUCT</param>
        ''' <param name="sectionNumber">number of the section.</param>
        ''' <returns>True if all are okay</returns>
        ''' <remarks></remarks>

        Private Function CreateOpFileOneFeature(ByRef ssfProduct As SsfProductParams, ByRef sectionNumber As Integer,
                                                Optional ByRef sectionName As String = "") As Boolean
            'check exist xml file?

            Dim result As Boolean
            ' Numbers the SecurityXML keys within one section, starting at 1. Placeholder keys
            ' reuse the same number, so COMMONDIR2 belongs to SecurityXML2.
            Dim i As Integer
            Dim values As String()

            Dim key As String = String.Empty
            Dim esstring As String = String.Empty
            Dim regInitialPath As String = String.Empty

            ' A single registry reader is created per call. Its path and view are set again for
            ' each registry placeholder.
            Dim regAccess As Registry = New Registry(Registry.RegView.ModeSameAsApplication)

            Try

                ' Without a qualifying XML nothing is written and False is returned, which
                ' CancelFeatures and CheckAfterBeforFeatures treat as "tool not run".
                If ssfProduct.ExistOneSeconXmlFileAfterTerm(_showAllChanges) Then
                    result = True
                    ' sectionName is ByRef, so the PRODUCT default is also written back to a
                    ' variable the caller passed in.
                    If String.IsNullOrEmpty(sectionName) Then
                        sectionName = ListOpFileStrings(SeconOpFileStrings.SectionProduct)
                    End If

                    PrintLog("  [" & sectionName & sectionNumber & "]")
                    ' Selects the section before any Put. With PRODUCT and 1 every following key
                    ' goes to PRODUCT1.
                    _iniFile.SectionName = sectionName & sectionNumber
                    PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductAnchor) & "=")
                    _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductAnchor), "")
                    PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductInstallDir) & "=" & ssfProduct.DefaultPath.DestinationPath)
                    _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductInstallDir), ssfProduct.DefaultPath.DestinationPath)

                    ' An empty UpgradeCode from the unit's version file falls back to the fixed
                    ' GUID in the literal below.
                    If String.IsNullOrEmpty(ssfProduct.Unit.VersionIni.UpgradeCode) Then
                        PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode) & "={6D6A1FF9-632B-4569-8BAF-311DC9A0A473} 'Default")
                        _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode), "{6D6A1FF9-632B-4569-8BAF-311DC9A0A473}")
                    Else
                        PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode) & "=" & ssfProduct.Unit.VersionIni.UpgradeCode)
                        _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode), ssfProduct.Unit.VersionIni.UpgradeCode)
                    End If

                    PrintLog("")

                    For Each seconXml As SsfProductParams.SeconSecurityXML In ssfProduct.Secon.ListSecurityXML.Values
                        PrintLog("  SSFProductSeconXMLItem.CheckTermResult=" & seconXml.CheckTermResult)
                        ' An item is included when its term check passed, and either it is not
                        ' restricted to product setup or _showAllChanges is set. A restricted item
                        ' is therefore written only during CheckAllFeaturesOfProducts.
                        If seconXml.CheckTermResult AndAlso (Not seconXml.OnlyExecuteFromProductSetup OrElse _showAllChanges) Then
                            i = i + 1
                            PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductSecurityXml) & i & "=" & seconXml.XmlFullpath)
                            _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductSecurityXml) & i, seconXml.XmlFullpath)
                            For Each xmlstring As String In seconXml.ListXMLPlaceholder
                                regInitialPath = String.Empty
                                key = xmlstring
                                If Not String.IsNullOrEmpty(key) Then
                                    ' Placeholders have three parts separated by ]-[. For example,
                                    ' INSTALLDIRFIX]-[path]-[64Bit gives the name, the value and
                                    ' the bitness. An entry without a second part throws on
                                    ' values(1), which aborts the whole section and returns False.
                                    values = Split(key, "]-[", -1, CompareMethod.Binary)
                                    ' Plain COMMONDIR and INSTALLDIR take the item's own directory
                                    ' when it is set, compared case-insensitively. A non-empty
                                    ' result blocks both branches below.
                                    Select Case values(0).ToUpperInvariant
                                        Case "COMMONDIR"
                                            If Not String.IsNullOrEmpty(seconXml.CommonDir) Then
                                                regInitialPath = seconXml.CommonDir
                                            End If
                                        Case "INSTALLDIR"
                                            If Not String.IsNullOrEmpty(seconXml.InstallDir) Then
                                                regInitialPath = seconXml.InstallDir
                                            End If
                                    End Select
                                    ' For the FIX names the value is resolved through
                                    ' Placeholder2. With 64Bit, " (x86)" is removed
                                    ' case-insensitively, so C:\Program Files (x86)\A becomes
                                    ' C:\Program Files\A. The value is written under the uppercase
                                    ' plain name and then again below under the original name, for
                                    ' example COMMONDIR1 and COMMONDIRFIX1.
                                    If (String.Equals(values(0), "COMMONDIRFIX", StringComparison.OrdinalIgnoreCase) OrElse
                                        String.Equals(values(0), "INSTALLDIRFIX", StringComparison.OrdinalIgnoreCase)) AndAlso
                                        String.IsNullOrEmpty(regInitialPath) Then

                                        regInitialPath = Placeholder2.CheckForPlaceholder(values(1))
                                        If String.Equals(values(2), "64Bit", StringComparison.OrdinalIgnoreCase) Then
                                            regInitialPath = Replace(regInitialPath, " (x86)", "", 1, -1, CompareMethod.Text)
                                        End If
                                        If String.Equals(values(0), "COMMONDIRFIX", StringComparison.OrdinalIgnoreCase) Then
                                            PrintLog("  COMMONDIR" & i & "=" & regInitialPath)
                                            _iniFile.PutString("COMMONDIR" & i, regInitialPath)
                                        ElseIf String.Equals(values(0), "INSTALLDIRFIX", StringComparison.OrdinalIgnoreCase) Then
                                            PrintLog("  INSTALLDIR" & i & "=" & regInitialPath)
                                            _iniFile.PutString("INSTALLDIR" & i, regInitialPath)
                                        End If
                                    ElseIf RegistryEx.IsRooted(values(1)) _
                                                                    AndAlso String.IsNullOrEmpty(regInitialPath) Then
                                        'Get Register Value
                                        esstring = values(1).Substring(values(1).LastIndexOf("\"c)).TrimStart("\"c)
                                        Dim regpath As String = values(1).Substring(0, values(1).LastIndexOf("\"c)).TrimEnd("\"c)
                                        regAccess.SetRegPath(regpath, RegistryEx.MsiRootKey.LocalMachine)
                                        Dim registry64 As Boolean
                                        ' Only 64Bit selects the 64-bit registry view; any other
                                        ' third part uses the other view.
                                        If String.Equals(values(2), "64Bit", StringComparison.OrdinalIgnoreCase) Then
                                            registry64 = True
                                        Else
                                            registry64 = False
                                        End If
                                        regAccess.SetRegView(registry64)
                                        regInitialPath = regAccess.GetValue(Of String)(esstring, Nothing)
                                    End If
                                    ' Every non-empty placeholder produces a key named after its
                                    ' first part plus i. When no source matched, the key is
                                    ' written with an empty value, for example COMMONDIR2=.
                                    PrintLog("  " & values(0) & i & "=" & regInitialPath)
                                    _iniFile.PutString(values(0) & i, regInitialPath)
                                Else
                                    ' An empty placeholder stops processing of the remaining
                                    ' placeholders of this item.
                                    Exit For
                                End If
                            Next
                            ' Items without placeholders still get their directories, under the
                            ' mixed-case keys CommonDir and InstallDir plus i, and only for
                            ' directories that are non-empty.
                            If seconXml.ListXMLPlaceholder.Count = 0 Then
                                If Not String.IsNullOrEmpty(seconXml.CommonDir) Then
                                    PrintLog("  CommonDir" & i & "=" & seconXml.CommonDir)
                                    _iniFile.PutString("CommonDir" & i, seconXml.CommonDir)
                                End If
                                If Not String.IsNullOrEmpty(seconXml.InstallDir) Then
                                    PrintLog("  InstallDir" & i & "=" & seconXml.InstallDir)
                                    _iniFile.PutString("InstallDir" & i, seconXml.InstallDir)
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                PrintLogError(ex)
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Same rules as CreateOpFileOneFeature, with three differences: output goes into section
        ''' objects of _iniFile2, placeholders are split on semicolons, and the 64-bit flag is 1 or
        ''' x64 rather than 64Bit. _iniFile is not touched.
        ''' </summary>
        Private Function CreateOpFileOneFeature2(ByRef ssfProduct As SsfProductParams, ByRef sectionNumber As Integer,
                                                 Optional ByRef sectionName As String = "") As Boolean
            'check exist xml file?

            Dim result As Boolean
            Dim i As Integer
            Dim values As String()

            Dim key As String = String.Empty
            Dim esstring As String = String.Empty
            Dim regInitialPath As String = String.Empty

            Dim regAccess As Registry = New Registry(Registry.RegView.ModeSameAsApplication)

            Try

                If ssfProduct.ExistOneSeconXmlFileAfterTerm(_showAllChanges) Then
                    result = True
                    If String.IsNullOrEmpty(sectionName) Then
                        sectionName = ListOpFileStrings(SeconOpFileStrings.SectionProduct)
                    End If

                    PrintLog("  [" & sectionName & sectionNumber & "]")
                    Dim sec As IniFile2.IniSection
                    ' All keys of this product are added to the returned section object, so
                    ' SectionName state plays no role here.
                    sec = _iniFile2.AddSection(sectionName & sectionNumber)
                    PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductAnchor) & "=")
                    sec.AddKey(ListOpFileStrings(SeconOpFileStrings.ProductAnchor), "", True, True).Value = String.Empty
                    PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductInstallDir) & "=" & ssfProduct.DefaultPath.DestinationPath)
                    sec.AddKey(ListOpFileStrings(SeconOpFileStrings.ProductInstallDir), "", True, True).Value = ssfProduct.DefaultPath.DestinationPath

                    If String.IsNullOrEmpty(ssfProduct.Unit.VersionIni.UpgradeCode) Then
                        PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode) & "={6D6A1FF9-632B-4569-8BAF-311DC9A0A473} 'Default")
                        sec.AddKey(ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode), "", True, True).Value = "{6D6A1FF9-632B-4569-8BAF-311DC9A0A473}"
                    Else
                        PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode) & "=" & ssfProduct.Unit.VersionIni.UpgradeCode)
                        sec.AddKey(ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode), "", True, True).Value = ssfProduct.Unit.VersionIni.UpgradeCode
                    End If

                    PrintLog("")

                    For Each seconXml As SsfProductParams.SeconSecurityXML In ssfProduct.Secon.ListSecurityXML.Values
                        PrintLog("  SSFProductSeconXMLItem.CheckTermResult=" & seconXml.CheckTermResult)
                        If seconXml.CheckTermResult AndAlso (Not seconXml.OnlyExecuteFromProductSetup OrElse _showAllChanges) Then
                            i = i + 1
                            PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductSecurityXml) & i & "=" & seconXml.XmlFullpath)
                            sec.AddKey(ListOpFileStrings(SeconOpFileStrings.ProductSecurityXml) & i, "", True, True).Value = seconXml.XmlFullpath
                            For Each xmlstring As String In seconXml.ListXMLPlaceholder
                                regInitialPath = String.Empty
                                key = xmlstring
                                If Not String.IsNullOrEmpty(key) Then
                                    ' For example, INSTALLDIRFIX;path;x64 gives the name, the
                                    ' value and a bitness that selects the 64-bit handling below.
                                    values = Split(key, ";", -1, CompareMethod.Binary)
                                    Select Case values(0).ToUpperInvariant
                                        Case "COMMONDIR"
                                            If Not String.IsNullOrEmpty(seconXml.CommonDir) Then
                                                regInitialPath = seconXml.CommonDir
                                            End If
                                        Case "INSTALLDIR"
                                            If Not String.IsNullOrEmpty(seconXml.InstallDir) Then
                                                regInitialPath = seconXml.InstallDir
                                            End If
                                    End Select
                                    If (String.Equals(values(0), "COMMONDIRFIX", StringComparison.OrdinalIgnoreCase) OrElse
                                        String.Equals(values(0), "INSTALLDIRFIX", StringComparison.OrdinalIgnoreCase)) AndAlso
                                        String.IsNullOrEmpty(regInitialPath) Then

                                        regInitialPath = Placeholder2.CheckForPlaceholder(values(1))
                                        ' 1 or x64, in any case, removes " (x86)" from the
                                        ' resolved path, just as 64Bit does in the other variant.
                                        If String.Equals(values(2), "1", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(values(2), "x64", StringComparison.OrdinalIgnoreCase) Then
                                            regInitialPath = Replace(regInitialPath, " (x86)", "", 1, -1, CompareMethod.Text)
                                        End If
                                        If String.Equals(values(0), "COMMONDIRFIX", StringComparison.OrdinalIgnoreCase) Then
                                            PrintLog("  COMMONDIR" & i & "=" & regInitialPath)
                                            sec.AddKey("COMMONDIR" & i, "", True, True).Value = regInitialPath
                                        ElseIf String.Equals(values(0), "INSTALLDIRFIX", StringComparison.OrdinalIgnoreCase) Then
                                            PrintLog("  INSTALLDIR" & i & "=" & regInitialPath)
                                            sec.AddKey("INSTALLDIR" & i, "", True, True).Value = regInitialPath
                                        End If
                                    ElseIf RegistryEx.IsRooted(values(1)) _
                                                                    AndAlso String.IsNullOrEmpty(regInitialPath) Then
                                        'Get Register Value
                                        esstring = values(1).Substring(values(1).LastIndexOf("\"c)).TrimStart("\"c)
                                        Dim regpath As String = values(1).Substring(0, values(1).LastIndexOf("\"c)).TrimEnd("\"c)
                                        regAccess.SetRegPath(regpath, RegistryEx.MsiRootKey.LocalMachine)
                                        Dim registry64 As Boolean
                                        ' Here, too, 1 or x64 selects the 64-bit registry view,
                                        ' and every other value selects the other view.
                                        If String.Equals(values(2), "1", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(values(2), "x64", StringComparison.OrdinalIgnoreCase) Then
                                            registry64 = True
                                        Else
                                            registry64 = False
                                        End If
                                        regAccess.SetRegView(registry64)
                                        regInitialPath = regAccess.GetValue(Of String)(esstring, Nothing)
                                    End If
                                    PrintLog("  " & values(0) & i & "=" & regInitialPath)
                                    sec.AddKey(values(0) & i, "", True, True).Value = regInitialPath
                                Else
                                    Exit For
                                End If
                            Next
                            If seconXml.ListXMLPlaceholder.Count = 0 Then
                                If Not String.IsNullOrEmpty(seconXml.CommonDir) Then
                                    PrintLog("  CommonDir" & i & "=" & seconXml.CommonDir)
                                    sec.AddKey("CommonDir" & i, "", True, True).Value = seconXml.CommonDir
                                End If
                                If Not String.IsNullOrEmpty(seconXml.InstallDir) Then
                                    PrintLog("  InstallDir" & i & "=" & seconXml.InstallDir)
                                    sec.AddKey("InstallDir" & i, "", True, True).Value = seconXml.InstallDir
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                PrintLogError(ex)
                result = False
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Transforms the report at MessageFullPath into Secon.rtf in the temp folder. The
        ''' stylesheet is chosen by the setup's UI language: a language-specific file from the
        ''' resource path is used first, then SeCon_Return_rtf.xsl. If neither exists, no transform
        ''' takes place and any earlier RTF remains.
        ''' </summary>
        Private Sub DisplayRtf()
            Dim xmlHandler As XmlHandling = New XmlHandling()
            Dim lang As String = String.Empty
            Dim resourcepath As String = String.Empty
            Try
                xmlHandler.OpenXml(MessageFullPath, XmlHandling.OpenXmlDoc.XmlOxFile)
                ' Compared case-insensitively against the long language names in PublicConst.
                ' Every language not listed uses the generic stylesheet.
                lang = CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.LongDescription)
                resourcepath = MainTemplateData.Setupsini2.Params.Secon.ResourcePath
                If String.Equals(lang, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Japanese), StringComparison.OrdinalIgnoreCase) Then
                    If PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf_1041.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf_1041.xsl"),
                                                        RtfFullpath)
                    ElseIf PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl"), RtfFullpath)
                    End If
                ElseIf String.Equals(lang, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Chinese), StringComparison.OrdinalIgnoreCase) Then
                    If PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf_2052.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf_2052.xsl"), RtfFullpath)
                    ElseIf PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl"), RtfFullpath)
                    End If
                ElseIf String.Equals(lang, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Taiwanese), StringComparison.OrdinalIgnoreCase) Then
                    If PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf_1028.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf_1028.xsl"), RtfFullpath)
                    ElseIf PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl"), RtfFullpath)
                    End If
                ElseIf String.Equals(lang, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Korean), StringComparison.OrdinalIgnoreCase) Then
                    If PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf_1042.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf_1042.xsl"),
                                                        RtfFullpath)
                    ElseIf PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl"), RtfFullpath)
                    End If
                Else
                    If PublicInstances.PFileDisk.FileExists(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl")) Then
                        xmlHandler.TransFormStyleSheet(Path.Combine(resourcepath, "SeCon_Return_rtf.xsl"), RtfFullpath)
                    End If
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' The order matters. The path is set first, the old file is deleted so that stale RESULTS
        ''' from an earlier run cannot be read, the writer is pointed at the path, and a new empty
        ''' file is created through UnicodeHandling before any section is written.
        ''' </summary>
        Private Sub InitOpFile()
            Dim unicode As UnicodeHandling
            Try
                SetOpFilePath()
                KillOpFile()
                _iniFile.FullPath = _fullPath
                unicode = New UnicodeHandling
                unicode.UnicodeFile_Write(_fullPath, "", True)
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Without a client file, OsArchitectur decides: 0 selects Exe and X64 selects Exe64Bit.
        ''' With a client file, a 64-bit host selects Exe64Bit and any other host selects Exe. If no
        ''' case matches, SeconExe stays empty and ExistExeInRoot returns False.
        ''' </summary>
        Private Sub InitSeconExe()
            Try
                If (PublicInstances.POsExtensions.OsArchitectur = 0 AndAlso String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile)) OrElse
                    (Not PublicInstances.POsExtensions.Is64BitOsHost AndAlso Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile)) Then
                    SeconExe = MainTemplateData.Setupsini2.Params.Secon.Exe
                ElseIf (PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.X64 AndAlso String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile)) _
                    OrElse (PublicInstances.POsExtensions.Is64BitOsHost AndAlso Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile)) Then
                    SeconExe = MainTemplateData.Setupsini2.Params.Secon.Exe64Bit
                End If
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Writes all GENERAL keys in a fixed order after selecting the section. An exception, for
        ''' example a language key that cannot be converted to an integer, is logged, and the keys
        ''' after it are missing.
        ''' </summary>
        Private Sub SetGeneralSection(ByVal installationMoment As SeconInstallationMoment _
                                      , ByVal createNewGuidId As Boolean, Optional ByVal saveCurrentFw As Boolean = False)
            Dim setupLanguage As Integer
            Try
                PrintLog(" OPFILE")
                PrintLog("  [" & ListOpFileStrings(SeconOpFileStrings.SectionGeneral) & "]")
                _iniFile.SectionName = ListOpFileStrings(SeconOpFileStrings.SectionGeneral)

                If createNewGuidId Then
                    ' Format N gives 32 hex digits without hyphens or braces.
                    _sessionId = Guid.NewGuid().ToString("N")
                End If
                ' The language code from CodePageNew is converted to an Integer and written as a
                ' number.
                setupLanguage = CType(CommonFunction.GetLanguageKey(RsEnums.LanguageReturnTypes.CodePageNew), Integer)
                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralSessionId) & "=" & _sessionId)
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralSessionId), _sessionId)

                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralResourcePath) & "=" & MainTemplateData.Setupsini2.Params.Secon.ResourcePath)
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralResourcePath), MainTemplateData.Setupsini2.Params.Secon.ResourcePath)

                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralSetupLanguage) & "=" & setupLanguage)
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralSetupLanguage), setupLanguage)

                ' InstallationMoment is written only for Before or After, as 0 or 1.
                If Not installationMoment = SeconInstallationMoment.None Then
                    PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralInstallationMoment) & "=" & CType(installationMoment, Integer))
                    _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralInstallationMoment), CType(installationMoment, Integer))
                End If

                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralLogFilePath) & "=" & PublicInstances.PRsLog.LogfilePath)
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralLogFilePath), PublicInstances.PRsLog.LogfilePath)

                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralFillOnlyRepository) & "=" & MainTemplateData.Setupsini2.Params.Secon.FillOnlyRepository)
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralFillOnlyRepository), MainTemplateData.Setupsini2.Params.Secon.FillOnlyRepository)

                ' The boolean is written as the text ON or OFF, matching the comment on the enum
                ' member.
                PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralSaveCurrentFirewall) & "=" & IIf(saveCurrentFw, "ON", "OFF"))
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralSaveCurrentFirewall), IIf(saveCurrentFw, "ON", "OFF"))
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

        ''' <summary>
        ''' The path is fixed, so every run and every instance of this class uses the same file in
        ''' the temp folder.
        ''' </summary>
        Private Sub SetOpFilePath()
            Try
                _fullPath = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), ListOpFileStrings(SeconOpFileStrings.OpFileIniName))
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

#End Region

#Region "Constructor"
        ''' <summary>
        ''' Builds the map from enum members to file names, section names and key names. Every other
        ''' method reads its strings from here, so renaming a key in the file means changing only
        ''' this table.
        ''' </summary>
        Sub New()
            Try
                ListOpFileStrings = New Dictionary(Of SeconOpFileStrings, String) From {
                    {SeconOpFileStrings.OpFileIniName, "OPFILE.INI"}, {SeconOpFileStrings.SeconDllName, "SeCon.dll"}, {SeconOpFileStrings.SectionGeneral, "GENERAL"},
                    {SeconOpFileStrings.SectionProduct, "PRODUCT"}, {SeconOpFileStrings.SectionResults, "RESULTS"}, {SeconOpFileStrings.GeneralSessionId, "SessionID"},
                    {SeconOpFileStrings.GeneralResourcePath, "ResourcePath"}, {SeconOpFileStrings.GeneralSetupLanguage, "SetupLanguage"},
                    {SeconOpFileStrings.GeneralInstallationMoment, "InstallationMoment"}, {SeconOpFileStrings.GeneralLogFilePath, "LogfilePath"},
                    {SeconOpFileStrings.GeneralFillOnlyRepository, "FillOnlyRepository"}, {SeconOpFileStrings.GeneralSaveCurrentFirewall, "SaveCurrentFirewall"},
                    {SeconOpFileStrings.ProductAnchor, "Anchor"}, {SeconOpFileStrings.ProductInstallDir, "InstallDir"}, {SeconOpFileStrings.ProductSecurityXml, "SecurityXML"},
                    {SeconOpFileStrings.ProductUpgradeCode, "UpgradeCode"}, {SeconOpFileStrings.ResultsErrorOccured, "ErrorOccured"},
                    {SeconOpFileStrings.ResultsCriticalError, "CriticalError"}, {SeconOpFileStrings.ResultsCriticalErrorMessage, "CriticalErrorMessage"},
                    {SeconOpFileStrings.ResultsRebootRequirement, "RebootRequirement"}, {SeconOpFileStrings.ResultsMessageFullpath, "MessageFullPath"},
                    {SeconOpFileStrings.ResultsContainCriticalFeatuers, "ContainCriticalFeatures"},
                    {SeconOpFileStrings.ResultsCriticalFeatureErrorMessage, "CriticalFeatureErrorMessage"}
                }
            Catch ex As Exception
                PrintLogError(ex)
            End Try
        End Sub

#End Region

    End Class
End Namespace
