' Drives an external executable, whose path is held in SeconExe, through an INI operation file in
' the Temp folder. Each public run clears the result state and rebuilds the file. It writes a
' GENERAL section and one numbered PRODUCT section per qualifying product, then starts the
' executable with the quoted file path and a verb (ApplyFeatures, CancelSetFeatures or
' ReturnFeatures) and waits for it. CheckResult then reads back the RESULTS section that the
' executable wrote into the same file and exposes it through the read-only properties. The single
' IniFile object, the file path and the session ID are shared between calls, so InitOpFile must
' come before SetGeneralSection and the product writers, and CheckResult must follow the process
' call.
Imports System.IO
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClass.FileDisk
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.Tools.XmlHandling
Imports Siemens.Automation.Setup.RaSetup.SystemClass
Imports Siemens.Automation.Setup.RaSetup.ShellClass

Namespace ForApps
''' <summary>
''' An instance is meant to be reused across runs. ResetVariables clears only the result fields,
''' while _sessionId, SeconExe, _showSeconDialog and the cached library handle carry over from one
''' run to the next.
''' </summary>
Friend NotInheritable Class Secon
#Region " DynLib "

    Private Declare Function FreeLibrary Lib "Kernel32" (ByVal hLibModule As Integer) As Integer

    ''' <summary>
    ''' The ANSI entry point is declared, so the path is marshalled as an ANSI string.
    ''' ExistDllInRoot stores the returned module handle in _hLib as an Integer.
    ''' </summary>
    Private Declare Function LoadLibrary Lib "Kernel32" Alias "LoadLibraryA" _
    (ByVal libFileName As String) As Integer

#End Region

#Region "Enums"

    ''' <summary>
    ''' SetGeneralSection writes the integer value to InstallationMoment in GENERAL: Before is 0 and
    ''' After is 1. None makes SetGeneralSection leave the key out.
    ''' </summary>
    Public Enum SeconInstallationMoment
        Before = 0
        After
        None
    End Enum

    ''' <summary>
    ''' CheckResult assigns the integer read from RebootRequirement in RESULTS to this enum, so 0
    ''' means None, 1 means Later and 2 means Now.
    ''' </summary>
    Public Enum SeconRebootRequirement
        None
        Later
        Now
    End Enum

    ''' <summary>
    ''' Logical keys into ListOpFileStrings. The constructor maps each one to the literal section or
    ''' key name that is written to or read from the INI file.
    ''' </summary>
    Public Enum SeconOpFileStrings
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
        GeneralSaveCurrentFirewall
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

#End Region

#Region " Property "

    ''' <summary>
    ''' The only reader and writer of the operation file. CreateOpFileEntry replaces it with a
    ''' caller's instance, and every later write or read in this class then goes through that
    ''' object.
    ''' </summary>
    Private _iniFile As New IniFile

    Private _fullPath As String = String.Empty
    Private _criticalErrorMessage As String = String.Empty
    Private _messageFullPath As String = String.Empty
    ''' <summary>
    ''' Survives ResetVariables and is replaced only when SetGeneralSection is asked for a new GUID.
    ''' An After or Cancel run on the same instance therefore reuses the ID of the preceding Before
    ''' or full-check run.
    ''' </summary>
    Private _sessionId As String = String.Empty
    ''' <summary>
    ''' Cached result of LoadLibrary. Zero means not loaded yet or the load failed, so
    ''' ExistDllInRoot tries again while it stays zero.
    ''' </summary>
    Private _hLib As Integer
    Private _isContainCriticalFeatures As Boolean
    Private _isCriticalError As Boolean
    Private _isErrorOccured As Boolean
    ''' <summary>
    ''' Filled in key order by CheckResult and emptied by ResetVariables. The default property
    ''' indexes into it.
    ''' </summary>
    Private ReadOnly _listCriticalFeatureErrorMsg As New ArrayString
    Private _rebootRequirement As SeconRebootRequirement
    Private ReadOnly _shellAdapter As New ShellAdapter

    ''' <summary>
    ''' Set only by CheckAllFeaturesOfProducts from the action list. CreateOpFileAllFeatures walks
    ''' it in order.
    ''' </summary>
    Private _selectedProducts As ArrayString
    Private _setupsIni As SetupsIni
    ''' <summary>
    ''' Passed to ExistOneXmlFileAfterTerm and used in the item filter, so it widens which XML items
    ''' are written while a full check runs.
    ''' </summary>
    Private _showAllChanges As Boolean
    ''' <summary>
    ''' False at the start of a full check and True once its product file has been built and the
    ''' process has run. ResetVariables does not clear it.
    ''' </summary>
    Private _showSeconDialog As Boolean

    ''' <summary>
    ''' Every lookup in this class indexes this dictionary directly. If a replacement dictionary
    ''' lacks a key, the lookup throws KeyNotFoundException, and the Catch of the calling method
    ''' logs it.
    ''' </summary>
    Public Property ListOpFileStrings As Dictionary(Of SeconOpFileStrings, String)
    Public ReadOnly Property ContainCriticalFeatures As Boolean
        Get
            Return _isContainCriticalFeatures
        End Get
    End Property

    Public ReadOnly Property CriticalError As Boolean
        Get
            Return _isCriticalError
        End Get
    End Property

    Public ReadOnly Property CriticalErrorMessage As String
        Get
            Return _criticalErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Zero-based index into the messages collected by the last CheckResult, so the INI key
    ''' CriticalFeatureErrorMessage1 is at index 0.
    ''' </summary>
    Default Public ReadOnly Property CriticalFeatureErrorMessage(ByVal index As Int16) As String
        Get
            Return _listCriticalFeatureErrorMsg.Item(index)
        End Get
    End Property

    Public ReadOnly Property ErrorOccured As Boolean
        Get
            Return _isErrorOccured
        End Get
    End Property

    Public ReadOnly Property MessageFullPath As String
        Get
            Return _messageFullPath
        End Get
    End Property

    Public ReadOnly Property RebootRequirement As SeconRebootRequirement
        Get
            Return _rebootRequirement
        End Get
    End Property

    'Get the Fullpath of Secon.rtf
    Public ReadOnly Property RtfFullpath() As String
        Get
            ' Recomputed on every read from the Temp folder. DisplayRtf writes the transformed
            ' result here.
            Return Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), "Secon.rtf")
        End Get
    End Property

    ''' <summary>
    ''' Filled by InitSeconExe only when it is empty at the start of CheckAfterBeforFeatures.
    ''' CancelFeatures and CheckAllFeaturesOfProducts use whatever value it already holds.
    ''' </summary>
    Public Property SeconExe As String

    Public ReadOnly Property ShowSeconDialog As Boolean
        Get
            Return _showSeconDialog
        End Get
    End Property

#End Region


#Region " Public Methods "

    ''' <summary>
    ''' CancelFeatures
    ''' </summary>
    Public Function CancelFeatures(ByRef ssfProduct As SsfProduct, ByRef setupsIni As SetupsIni) As Boolean
        ' Neither resolves nor checks SeconExe, so this relies on an earlier run having set it.
        ' GENERAL omits InstallationMoment and reuses the current session ID, and the product goes
        ' into section PRODUCT1. The process result is not consulted: True is returned once the
        ' file was written, even if CheckResult fails.
        Try
            ResetVariables()
            _setupsIni = setupsIni

            InitOpFile()
            CommonFunction.PrintLogHeader("SeCon OPFile Cancel")
            SetGeneralSection(SeconInstallationMoment.None, False)
            If (CreateOpFileOneFeature(ssfProduct, 1) = True) Then
                ' The INI path is wrapped in quotes so that a Temp path with spaces reaches the
                ' executable as one argument, e.g. "C:\Temp dir\OPFILE.INI" CancelSetFeatures.
                _shellAdapter.CallShellExeAndWait(0, _SeconExe, """" & _fullPath & """ " & "CancelSetFeatures", _
                                                  True, False)
                CheckResult()
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "CancelFeatures", , ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Call first before install or remove one Product!!!
    ''' </summary>
    Public Function CheckAfterBeforFeatures(ByRef ssfProduct As SsfProduct, ByRef installationMoment As SeconInstallationMoment,
                                            ByRef setupsIni As SetupsIni) As Boolean
        ' A Before run creates a new session ID, and a later After run on the same instance reuses
        ' it. When the executable file is not found, nothing is written and the function ends with
        ' its default return value, False.
        Try
            ResetVariables()
            _setupsIni = setupsIni
            If String.IsNullOrEmpty(SeconExe) Then
                InitSeconExe()
            End If
            If ExistExeInRoot() Then
                InitOpFile()
                ' IIf labels every moment other than Before as "After" in the log, including None.
                CommonFunction.PrintLog("  SeCon OPFile " & IIf(installationMoment = SeconInstallationMoment.Before, "Before", "After"))
                SetGeneralSection(installationMoment, installationMoment = SeconInstallationMoment.Before, )
                If (CreateOpFileOneFeature(ssfProduct, 1) = True) Then
                    _shellAdapter.CallShellExeAndWait(0, _SeconExe, """" & _fullPath & """ " & "ApplyFeatures", True, False)
                    CheckResult()
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "CheckAfterBeforFeatures", , ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Check All Features of Products.
    ''' </summary>
    Public Function CheckAllFeaturesOfProducts(ByRef mainTemplateData As MainTemplateData,
                                               Optional ByVal canSaveCurrentFw As Boolean = False) As Boolean
        ' Does not call InitSeconExe. _showAllChanges is True only during this
        ' call, so single-product calls include only items marked OnlyExecuteFromProductSetup.
        Try
            ResetVariables()
            _setupsIni = mainTemplateData.Setupsini
            _showSeconDialog = False
            _showAllChanges = True

            ' If the executable is missing, no file is written and the result stays at the default
            ' False.
            If (ExistExeInRoot() = True) Then
                ' The order of the action list decides the PRODUCT section numbers assigned later.
                _selectedProducts = mainTemplateData.SsfMain.ActionList

                InitOpFile()
                CommonFunction.PrintLogHeader("SeCon ReturnFeatures")
                SetGeneralSection(SeconInstallationMoment.None, True, canSaveCurrentFw)

                If (CreateOpFileAllFeatures(mainTemplateData.SsfMain.SsfProducts) = True) Then

                    _shellAdapter.CallShellExeAndWait(0, _SeconExe, """" & _fullPath & """ " & "ReturnFeatures",
                                                      True, False, , True)
                    ' When the current firewall is being saved, neither the results nor the RTF
                    ' are produced, so the result properties keep their reset values.
                    If Not canSaveCurrentFw Then
                        ' Masking runs only when CheckResult succeeded. DisplayRtf runs in either
                        ' case and reads MessageFullPath, which stays empty if the results could
                        ' not be read.
                        If CheckResult() Then CallMaskUnicodeCharacters()
                        DisplayRtf()
                    End If

                    ' Set even when canSaveCurrentFw is True and no RTF was produced.
                    _showSeconDialog = True

                    CheckAllFeaturesOfProducts = True
                Else
                    CheckAllFeaturesOfProducts = False
                End If
            End If
            ' Reached on every path without an exception, including a missing executable.
            _showAllChanges = False
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "CheckAllFeaturesOfProducts", , ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Create Secon Opfile Entry
    ''' </summary>
    Public Function CreateOpFileEntry(ByRef iniFile As IniFile, ByRef ssfProduct As SsfProduct, ByRef sectionNumber As Integer, ByRef sectionName As String) As Boolean
        Try
            ' The section goes into the caller's file. This instance keeps the caller's object
            ' afterwards, so a later InitOpFile repoints that same object at OPFILE.INI.
            _iniFile = iniFile
            ' The result is discarded, so True is returned even when the product has no qualifying
            ' XML and nothing was written.
            Call CreateOpFileOneFeature(ssfProduct, sectionNumber, sectionName)
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "CreateOpFileEntry", , ex)
            Return False
        End Try
    End Function

    Public Function ExistDllInRoot() As Boolean
        Try
            ' PHomePath is joined to the DLL name by plain concatenation, so it must end with a
            ' path separator.
            If IO.File.Exists(PublicVariable.PHomePath & ListOpFileStrings(SeconOpFileStrings.SeconDllName)) Then
                ' The library is loaded once per instance. Later calls still check that the file
                ' exists but reuse the cached handle.
                If _hLib = 0 Then
                    _hLib = LoadLibrary(PublicVariable.PHomePath & ListOpFileStrings(SeconOpFileStrings.SeconDllName))
                End If
                If (_hLib <> 0) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "ExistDLLInRoot", , ex)
            Return False
        End Try
    End Function

    Public Function ExistExeInRoot() As Boolean
        Try
            ' Checks only the file. Filling SeconExe is left to InitSeconExe or the caller.
            If Not String.IsNullOrEmpty(_SeconExe) AndAlso IO.File.Exists(_SeconExe) Then Return True
            Return False
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "ExistExeInRoot", , ex)
            Return False
        End Try
    End Function

    Public Sub KillOpFile()
        Try
            If (IO.File.Exists(_fullPath) = True) Then
                ' In test mode a copy is kept as OPFILE.INI.old, overwriting any earlier copy.
                If PublicVariable.PIsTest Then IO.File.Copy(_fullPath, _fullPath & ".old", True)
                FileDisk.KillFile(_fullPath)
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "KillOPFile", , ex)
        End Try
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' The tool writes a masked copy to "&lt;message&gt;.xml". The original is replaced only when
    ''' that copy exists, so if the .xml is missing, MessageFullPath still names the original.
    ''' </summary>
    Private Sub CallMaskUnicodeCharacters()
        Try
            CommonFunction.PrintLog()
            CommonFunction.PrintLog("Exe:" & _SeconExe & "MaskUnicodeCharacters " &
                                    "FirstParam:""" & _messageFullPath & """ " &
                                    "SecondParam: """ & _messageFullPath & ".xml""")

            ' Both paths are quoted. For example, a message path C:\Temp\Ret.xml is passed with
            ' the output path C:\Temp\Ret.xml.xml.
            _shellAdapter.CallShellExeAndWait(0, _SeconExe, "MaskUnicodeCharacters """ & _messageFullPath & """ """ & _messageFullPath & ".xml""", True,
                                              False, , True)
            ' Pumps pending window messages after the wait, before the output file is examined.
            Application.DoEvents()
            If PublicInstances.PFileDisk.FileExists(_messageFullPath & ".xml") Then
                ' The original is removed, the masked copy is copied into its place, and the .xml
                ' copy is then deleted, so afterwards only the masked content exists at
                ' MessageFullPath.
                FileDisk.KillFile(_messageFullPath)
                PublicInstances.PFileDisk.CopyFile(_messageFullPath & ".xml", _messageFullPath)
                FileDisk.KillFile(_messageFullPath & ".xml")
            Else
                CommonFunction.PrintLog("Return Secon File is not exist: " & _messageFullPath & ".xml")
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "CallMaskUnicodeCharacters", , ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reset the all Public Variables.
    ''' </summary>
    Private Sub ResetVariables()
        Try
            ' Only result fields are cleared here. _sessionId, SeconExe, _showSeconDialog and
            ' _hLib keep their values.
            _isErrorOccured = False
            _isCriticalError = False
            _criticalErrorMessage = String.Empty
            _rebootRequirement = SeconRebootRequirement.None
            _messageFullPath = String.Empty

            _isContainCriticalFeatures = False
            ' Without this, messages from an earlier run would stay in front of the new ones and
            ' shift the indexes.
            _listCriticalFeatureErrorMsg.Clear()
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "ResetVariables", , ex)
        End Try
    End Sub

    Private Function CheckResult() As Boolean
        Dim errorMessage As String = String.Empty
        Dim i As Integer
        Try
            CommonFunction.PrintLogSubHeader("SECON OPFile Results")
            CommonFunction.PrintLog("  [" & ListOpFileStrings(SeconOpFileStrings.SectionResults) & "]")
            ' Repoints the reader at the file the executable has just written. The section must be
            ' switched because the product writers leave it at the last PRODUCTn.
            _iniFile.FullPath = _fullPath
            _iniFile.SectionName = ListOpFileStrings(SeconOpFileStrings.SectionResults)
            _isErrorOccured = _iniFile.GetBoolean(ListOpFileStrings(SeconOpFileStrings.ResultsErrorOccured), False)
            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsErrorOccured) & "=" & _isErrorOccured)

            _isCriticalError = _iniFile.GetBoolean(ListOpFileStrings(SeconOpFileStrings.ResultsCriticalError), False)
            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsCriticalError) & "=" & _isCriticalError)

            _criticalErrorMessage = _iniFile.GetString(ListOpFileStrings(SeconOpFileStrings.ResultsCriticalErrorMessage), "", False)
            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsCriticalErrorMessage) & "=" & _criticalErrorMessage)

            ' When the key is missing, the default 0 gives None.
            _rebootRequirement = _iniFile.GetInt(ListOpFileStrings(SeconOpFileStrings.ResultsRebootRequirement), CType(SeconRebootRequirement.None, Integer))
            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsRebootRequirement) & "=" & CInt(_rebootRequirement))

            ' Only Later sets the global restart flag here. Now is reported solely through the
            ' RebootRequirement property.
            If (_rebootRequirement = SeconRebootRequirement.Later) Then PublicVariable.PIsRestartRecommended = True

            ' Path of the result XML, which CallMaskUnicodeCharacters and DisplayRtf then read.
            _messageFullPath = _iniFile.GetString(ListOpFileStrings(SeconOpFileStrings.ResultsMessageFullpath), "", False)
            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsMessageFullpath) & "=" & _messageFullPath)

            _isContainCriticalFeatures = _iniFile.GetBoolean(ListOpFileStrings(SeconOpFileStrings.ResultsContainCriticalFeatuers), False)
            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsContainCriticalFeatuers) & "=" & _isContainCriticalFeatures)

            ' Reads CriticalFeatureErrorMessage1, 2, ... and stops at the first missing or empty key. For
            ' example, keys 1, 2 and 4 yield two messages.
            i = 1
            Do
                ' The key is the base name with the counter appended, e.g.
                ' CriticalFeatureErrorMessage1, then CriticalFeatureErrorMessage2.
                errorMessage = _iniFile.GetString(ListOpFileStrings(SeconOpFileStrings.ResultsCriticalFeatureErrorMessage) & i, "", False)
                If Not String.IsNullOrEmpty(errorMessage) Then
                    _listCriticalFeatureErrorMsg.Add(errorMessage)
                    CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ResultsCriticalFeatureErrorMessage) & i & "=" & errorMessage)
                Else : Exit Do : End If
                i = i + 1
            Loop
            Return True
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "CheckResult", , ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Create Operation File with One Features for AllProducts
    ''' </summary>
    Private Function CreateOpFileAllFeatures(ByRef ssfProducts As SsfProducts) As Boolean
        Dim FeatureCounter As Integer = 0
        Dim productDiffFolder As String = String.Empty
        Dim stringArray As String()
        Dim ssfProduct As SsfProduct

        Try
            For Each product As String In _selectedProducts.GetList
                If (product.IndexOf("\", StringComparison.OrdinalIgnoreCase) <> -1) Then ' this is if the User set a path in TemplateSetupINI

                    ' For an entry such as C:\Setups\ProductA, the last segment ProductA is the
                    ' lookup key. A trailing backslash yields an empty key, which then fails the
                    ' ExistKey check.
                    stringArray = product.Split("\"c)
                    productDiffFolder = stringArray(stringArray.Length - 1)
                Else
                    productDiffFolder = product
                End If

                ' Entries with no matching product are skipped without a log line.
                If (ssfProducts.ExistKey(productDiffFolder)) Then

                    ssfProduct = ssfProducts.Key(productDiffFolder)
                    ' The same test is repeated inside CreateOpFileOneFeature. The counter
                    ' advances only when it passes, so sections stay contiguous: if the second of
                    ' three products has no XML, the other two become PRODUCT1 and PRODUCT2.
                    If ssfProduct.SeConSecurityXml.ExistOneXmlFileAfterTerm(_showAllChanges) Then
                        FeatureCounter = FeatureCounter + 1
                        CreateOpFileOneFeature(ssfProduct, FeatureCounter)

                        ' True once any product is written. If none qualifies, the default False
                        ' is returned and the caller skips the process call.
                        CreateOpFileAllFeatures = True
                    End If
                End If
            Next

        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "CreateOPFileAllFeatures", , ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Create Operation File with One Features
    ''' </summary>
    Private Function CreateOpFileOneFeature(ByRef ssfProduct As SsfProduct, ByRef sectionNumber As Integer,
                                            Optional ByRef sectionName As String = "") As Boolean
        Dim i As Integer
        Dim placeHolder As String = String.Empty
        Dim value As String = String.Empty
        Dim valueFromRegistry As String = String.Empty
        Dim stringArray As String()
        Dim stateOfCommonInstallDIRcomponent As Boolean
        Dim counter As Integer
        Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)

        Try
            ' If the product has no qualifying XML, nothing is written and the default False is
            ' returned.
            If ssfProduct.SeConSecurityXml.ExistOneXmlFileAfterTerm(_showAllChanges) Then
                CreateOpFileOneFeature = True
                ' Because sectionName is ByRef, this default also flows back into a variable
                ' passed by the caller.
                If (String.IsNullOrEmpty(sectionName)) Then sectionName = ListOpFileStrings(SeconOpFileStrings.SectionProduct)

                CommonFunction.PrintLog("  [" & sectionName & sectionNumber & "]")

                ' The section name is the base name plus the number, e.g. PRODUCT2.
                _iniFile.SectionName = sectionName & sectionNumber

                CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductAnchor) & "=")
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductAnchor), "")

                CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductInstallDir) & "=" & ssfProduct.DestPath)
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductInstallDir), ssfProduct.DestPath)

                ' When the product has no upgrade code, a fixed default GUID is written in its
                ' place.
                If (String.IsNullOrEmpty(ssfProduct.VersionIni.UpgradeCode) = True) Then
                    CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode) & "={6D6A1FF9-632B-4569-8BAF-311DC9A0A473} 'Default")
                    _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode), "{6D6A1FF9-632B-4569-8BAF-311DC9A0A473}")    ' Default UpgradeCode
                Else
                    CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode) & "=" & ssfProduct.VersionIni.UpgradeCode)
                    _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductUpgradeCode), ssfProduct.VersionIni.UpgradeCode)
                End If

                CommonFunction.PrintLog()
                For Each item As SsfProductSeconXmlItem In ssfProduct.SeConSecurityXml.GetXmlList
                    CommonFunction.PrintLog("  SSFProductSeconXMLItem.CheckTermResult=" & item.CheckTermResult)
                    ' An item is written when its term check passed and it is either marked
                    ' OnlyExecuteFromProductSetup or a full check is running. The counter i is
                    ' local, so SecurityXML1, SecurityXML2 and so on restart at 1 in each section
                    ' and stay contiguous.
                    If (item IsNot Nothing AndAlso item.CheckTermResult AndAlso (item.OnlyExecuteFromProductSetup OrElse _showAllChanges)) Then
                        i = (i + 1)
                        CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.ProductSecurityXml) & i & "=" & item.XmlString)

                        _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.ProductSecurityXml) & i, item.XmlString)
                        ' Each placeholder entry has the form kind;path;flag. A count of -1 runs
                        ' no iterations and leaves the work to the block after the loop.
                        For counter = 0 To (item.PlaceHolderRegCount - 1) Step 1
                            placeHolder = String.Empty
                            value = item.GetPlaceHolderReg(counter)
                            ' The loop stops at the first empty entry, and any entries after it
                            ' are ignored.
                            If (Not String.IsNullOrEmpty(value)) Then
                                stringArray = Split(value, ";")

                                ' COMMONDIR and INSTALLDIR prefer the item's own directory.
                                ' Because the match is exact after upper-casing, the FIX kinds
                                ' never get a value here.
                                Select Case stringArray(0).ToUpperInvariant()
                                    Case "COMMONDIR"
                                        If Not String.IsNullOrEmpty(item.CommonDir) Then
                                            placeHolder = item.CommonDir
                                        End If
                                    Case "INSTALLDIR"
                                        If Not String.IsNullOrEmpty(item.InstallDir) Then
                                            placeHolder = item.InstallDir
                                        End If
                                End Select

                                ' For a FIX kind, the second field is resolved through the
                                ' placeholder resolver. The result is written both under
                                ' COMMONDIRi or INSTALLDIRi and, further below, under the original
                                ' kind, e.g. COMMONDIRFIX1.
                                If ((String.Equals(stringArray(0), "COMMONDIRFIX", StringComparison.OrdinalIgnoreCase) OrElse
                                     String.Equals(stringArray(0), "INSTALLDIRFIX", StringComparison.OrdinalIgnoreCase)) _
                                     AndAlso String.IsNullOrEmpty(placeHolder)) Then
                                    placeHolder = PublicInstances.PPlaceholder.CheckForPlaceholder(stringArray(1))

                                    ' A third field of "1" or "x64" strips " (x86)" without regard
                                    ' to case, e.g. C:\Program Files (x86)\Common becomes
                                    ' C:\Program Files\Common.
                                    If (String.Equals(stringArray(2), "1", StringComparison.OrdinalIgnoreCase) OrElse
                                         String.Equals(stringArray(2), "x64", StringComparison.OrdinalIgnoreCase)) Then
                                        placeHolder = Replace(placeHolder, " (x86)", "", , , CompareMethod.Text)
                                    End If

                                    If String.Equals(stringArray(0), "COMMONDIRFIX", StringComparison.OrdinalIgnoreCase) Then
                                        CommonFunction.PrintLog("  COMMONDIR" & i & "=" & placeHolder)
                                        _iniFile.PutString("COMMONDIR" & i, placeHolder)
                                    ElseIf String.Equals(stringArray(0), "INSTALLDIRFIX", StringComparison.OrdinalIgnoreCase) Then
                                        CommonFunction.PrintLog("  INSTALLDIR" & i & "=" & placeHolder)
                                        _iniFile.PutString("INSTALLDIR" & i, placeHolder)
                                    End If

                                ElseIf Registry.IsRooted(stringArray(1)) AndAlso String.IsNullOrEmpty(placeHolder) Then

                                    ' This branch runs for non-FIX kinds whose item directory was
                                    ' empty and whose second field is a rooted registry path. Both
                                    ' branches read a third field, so such entries need three
                                    ' fields.
                                    stateOfCommonInstallDIRcomponent = True

                                    ' get the path from registry
                                    valueFromRegistry = stringArray(1).Substring(stringArray(1).LastIndexOf("\"c)).TrimStart("\"c)

                                    ' The path is split at the last backslash: A\B\C\Dir gives the
                                    ' key A\B\C and the value name Dir.
                                    Dim strTemporaryKey As String =
                                        stringArray(1).Substring(0, stringArray(1).LastIndexOf("\"c)).TrimEnd("\"c)
                                    reg.SetRegPath(strTemporaryKey, 2) '2 = HKEY_LOCAL_MACHINE

                                    If (String.Equals(stringArray(2), "1", StringComparison.OrdinalIgnoreCase) OrElse
                                         String.Equals(stringArray(2), "x64", StringComparison.OrdinalIgnoreCase)) Then
                                        stateOfCommonInstallDIRcomponent = True
                                    Else
                                        stateOfCommonInstallDIRcomponent = False
                                    End If

                                    ' True is passed for a flag of "1" or "x64" and False for
                                    ' anything else.
                                    reg.SetRegView(stateOfCommonInstallDIRcomponent)
                                    placeHolder = reg.GetValue(Of String)(valueFromRegistry, Nothing)
                                End If

                                ' Written for every non-empty entry, even when placeholder stays
                                ' empty, which yields a line such as COMMONDIR1 with no value.
                                CommonFunction.PrintLog("  " & stringArray(0) & i & "=" & placeHolder)
                                _iniFile.PutString(stringArray(0) & i, placeHolder)
                            Else
                                Exit For
                            End If
                        Next

                        ' With no entries processed, the item's own directories are written under
                        ' CommonDir and InstallDir with the same item number, and each is skipped
                        ' when empty.
                        If (item.PlaceHolderRegCount = -1) Then   ' Compatibility with Secon Version V4.12
                            If (Not String.IsNullOrEmpty(item.CommonDir)) Then
                                CommonFunction.PrintLog("  CommonDir" & i & "=" & item.CommonDir)
                                _iniFile.PutString("CommonDir" & i, item.CommonDir)
                            End If
                            If (Not String.IsNullOrEmpty(item.InstallDir)) Then
                                CommonFunction.PrintLog("  InstallDir" & i & "=" & item.InstallDir)
                                _iniFile.PutString("InstallDir" & i, item.InstallDir)
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Sections and keys written before the exception stay in the file, while the caller
            ' gets False.
            CommonFunction.PrintLogError("Secon", "CreateOPFileOneFeature", , ex)
            Return False
        End Try
    End Function

    Private Sub DisplayRtf()
        Dim xml As New XmlHandling
        Dim stLanguageCode As String = String.Empty
        Try
            ' Transforms the result XML named by MessageFullPath into RtfFullpath using a
            ' stylesheet from the resource path.
            xml.OpenXml(MessageFullPath, OpenXmlDoc.XmlOxFile)

            ' Japanese, Chinese, Taiwanese and Korean first try a sheet with the suffix given in
            ' their branch (1041, 2052, 1028 or 1042) and fall back to the generic sheet. If no
            ' sheet exists, no RTF is written and any earlier RTF file stays in place.
            stLanguageCode = CommonFunction.GetLanguageKey(LanguageReturnTypes.LongDescription)

            If (String.Equals(stLanguageCode, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Japanese),
                              StringComparison.OrdinalIgnoreCase) = True) Then
                If (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf_1041.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf_1041.xsl", RtfFullpath)
                ElseIf (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl", RtfFullpath)
                End If
            ElseIf (String.Equals(stLanguageCode, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Chinese),
                              StringComparison.OrdinalIgnoreCase) = True) Then
                If (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf_2052.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf_2052.xsl", RtfFullpath)
                ElseIf (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl", RtfFullpath)
                End If
            ElseIf (String.Equals(stLanguageCode, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Taiwanese),
                              StringComparison.OrdinalIgnoreCase) = True) Then
                If (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf_1028.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf_1028.xsl", RtfFullpath)
                ElseIf (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl", RtfFullpath)
                End If
            ElseIf (String.Equals(stLanguageCode, PublicConst.ListLanguageConstNames(PublicConst.LanguageConstNames.Korean),
                              StringComparison.OrdinalIgnoreCase) = True) Then
                If (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf_1042.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf_1042.xsl", RtfFullpath)
                ElseIf (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl", RtfFullpath)
                End If
            Else
                If (PublicInstances.PFileDisk.FileExists(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl") = True) Then
                    xml.TransFormStyleSheet(_setupsIni.SeConResourcePath & "\SeCon_Return_rtf.xsl", RtfFullpath)
                End If
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "DisplayInfoFileContent", , ex)
        End Try
    End Sub

    Private Sub InitOpFile()
        Try
            SetOpFilePath()
            KillOpFile()
            ' The path is set first and any old file deleted next, so the writes that follow start
            ' from an empty file. FullPath must be in place before SetGeneralSection writes.
            _iniFile.FullPath = _fullPath
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "InitOPFile", , ex)
        End Try
    End Sub

    ''' <summary>
    ''' Init the SeconExe Path
    ''' </summary>
    Private Sub InitSeconExe()
        Try
            ' Without a client file, the OsArchitectur value decides between the 32-bit and 64-bit
            ' executable; with one, Is64BitOsHost decides. If neither branch matches, SeconExe
            ' stays empty and ExistExeInRoot returns False.
            If _
             (PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.X86 AndAlso
              String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile)) _
             OrElse (Not PublicInstances.POsExtensions.Is64BitOsHost AndAlso Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile)) Then
                SeconExe = _setupsIni.SeConExe
            ElseIf _
                (PublicInstances.POsExtensions.OsArchitectur = OsEnums.OsArchitectur.X64 AndAlso
                 String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile)) _
                OrElse (PublicInstances.POsExtensions.Is64BitOsHost AndAlso Not String.IsNullOrEmpty(PublicInstances.PCommandline.ClientFile)) Then
                SeconExe = _setupsIni.SeConExe64Bit
            End If
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "InitSeconExe", , ex)
        End Try
    End Sub

    Private Sub SetGeneralSection(ByVal installationMoment As SeconInstallationMoment,
                                  ByVal createNewGuidId As Boolean, Optional ByVal saveCurrentFw As Boolean = False)
        Try
            Dim languageId As Integer
            CommonFunction.PrintLog(" OPFILE")
            CommonFunction.PrintLog("  [" & ListOpFileStrings(SeconOpFileStrings.SectionGeneral) & "]")
            _iniFile.SectionName = ListOpFileStrings(SeconOpFileStrings.SectionGeneral)

            ' The "N" format gives 32 hex digits without hyphens.
            If (createNewGuidId = True) Then _sessionId = Guid.NewGuid.ToString("N")

            ' CInt throws on a non-numeric key. The Catch logs it, and the remaining GENERAL keys
            ' are then not written.
            languageId = CInt(CommonFunction.GetLanguageKey(LanguageReturnTypes.CodePageNew))

            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralSessionId) & "=" & _sessionId)
            _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralSessionId), _sessionId)

            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralResourcePath) & "=" & _setupsIni.SeConResourcePath)
            _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralResourcePath), _setupsIni.SeConResourcePath)

            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralSetupLanguage) & "=" & languageId)
            _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralSetupLanguage), languageId)

            ' None leaves the key out. Before writes 0 and After writes 1.
            If (installationMoment <> SeconInstallationMoment.None) Then
                CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralInstallationMoment) & "=" & installationMoment)
                _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralInstallationMoment), CType(installationMoment, Integer))
            End If

            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralLogFilePath) & "=" & PublicInstances.PRsLog.LogfilePath)
            _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralLogFilePath), PublicInstances.PRsLog.LogfilePath)

            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralFillOnlyRepository) & "=" & _setupsIni.SeconFillOnlyRepository)
            _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralFillOnlyRepository), _setupsIni.SeconFillOnlyRepository)

            ' The executable receives the literal strings ON or OFF.
            CommonFunction.PrintLog("  " & ListOpFileStrings(SeconOpFileStrings.GeneralSaveCurrentFirewall) & "=" & IIf(saveCurrentFw, "ON", "OFF"))
            _iniFile.PutString(ListOpFileStrings(SeconOpFileStrings.GeneralSaveCurrentFirewall), IIf(saveCurrentFw, "ON", "OFF"))

        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "SetGeneralSection", , ex)
        End Try
    End Sub

    ''' <summary>
    ''' Set the FullPath of Operationsfile.
    ''' </summary>
    Private Sub SetOpFilePath()
        Try
            ' A fixed file name in Temp, so every run shares one path and each InitOpFile deletes
            ' the previous file.
            _fullPath = Path.Combine(NativeFunctions.GetSystemFolder(NativeFunctions.SpecialFolders.Temp), ListOpFileStrings(SeconOpFileStrings.OpFileIniName))
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "SetOPFilePath", , ex)
        End Try
    End Sub

#End Region

#Region " ctor "

    Public Sub New()
        Try
            ' These strings define the INI layout the executable reads and writes. Changing a
            ' value changes the section or key name used on both the write and the read side.
            ListOpFileStrings = New Dictionary(Of SeconOpFileStrings, String) From
                {
                    {SeconOpFileStrings.OpFileIniName, "OPFILE.INI"} _
                    , {SeconOpFileStrings.SeconDllName, "SeCon.dll"} _
                    , {SeconOpFileStrings.SectionGeneral, "GENERAL"} _
                    , {SeconOpFileStrings.SectionProduct, "PRODUCT"} _
                    , {SeconOpFileStrings.SectionResults, "RESULTS"} _
                    , {SeconOpFileStrings.GeneralSessionId, "SessionID"} _
                    , {SeconOpFileStrings.GeneralResourcePath, "ResourcePath"} _
                    , {SeconOpFileStrings.GeneralSetupLanguage, "SetupLanguage"} _
                    , {SeconOpFileStrings.GeneralInstallationMoment, "InstallationMoment"} _
                    , {SeconOpFileStrings.GeneralLogFilePath, "LogfilePath"} _
                    , {SeconOpFileStrings.GeneralFillOnlyRepository, "FillOnlyRepository"} _
                    , {SeconOpFileStrings.GeneralSaveCurrentFirewall, "SaveCurrentFirewall"} _
                    , {SeconOpFileStrings.ProductAnchor, "Anchor"} _
                    , {SeconOpFileStrings.ProductInstallDir, "InstallDir"} _
                    , {SeconOpFileStrings.ProductSecurityXml, "SecurityXML"} _
                    , {SeconOpFileStrings.ProductUpgradeCode, "UpgradeCode"} _
                    , {SeconOpFileStrings.ResultsErrorOccured, "ErrorOccured"} _
                    , {SeconOpFileStrings.ResultsCriticalError, "CriticalError"} _
                    , {SeconOpFileStrings.ResultsCriticalErrorMessage, "CriticalErrorMessage"} _
                    , {SeconOpFileStrings.ResultsRebootRequirement, "RebootRequirement"} _
                    , {SeconOpFileStrings.ResultsMessageFullpath, "MessageFullPath"} _
                    , {SeconOpFileStrings.ResultsContainCriticalFeatuers, "ContainCriticalFeatures"} _
                    , {SeconOpFileStrings.ResultsCriticalFeatureErrorMessage, "CriticalFeatureErrorMessage"}
                }
        Catch ex As Exception
            CommonFunction.PrintLogError("Secon", "New", , ex)
        End Try
    End Sub

#End Region
End Class
End Namespace
