' Holds the parameter state of one product read from a setup description file, plus a few methods
' that resolve language-dependent setup data from it. SetActualLanguageDepent picks the active
' language section. CheckSetupFileTerms then scans that section's setup-file terms to fix the
' setup file and its parameters. ReadVersionIni uses the result to find a version.ini and records
' the hit on Unit. CreateFirstInstAction seeds ListVersion with a first-install entry, and
' ExistOneSeconXmlFileAfterTerm checks Secon XML items whose term passed. Call order matters: with
' no active section the later methods fail inside their Try blocks, log the error and return
' False.
Imports Microsoft.VisualBasic.CallType
Imports Siemens.Automation.Setup.RaSetup.CoreComponents
Imports Siemens.Automation.Setup.RaSetup.DataClasses
Imports Siemens.Automation.Setup.RaSetup.DataClasses.LanguageDependents
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles.SetupsIni2
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.UI.Language
Imports Siemens.Automation.Setup.RaSetup.Main
Namespace ParameterFiles.SSFFiles
    Partial Public Class SsfProducts2
        Inherits SsfBaseFunctions
        Implements ISsfFiles

#Region "Class SsfProductParams"
        Partial Public Class SsfProductParams
            Inherits SsfBaseParams
            Implements ISsfFile
            Implements IOsTerm

#Region "Properties"
            ''' <summary>
            ''' Uses the section for the requested language if it exists, otherwise the one for
            ''' DialogSettings.LanguageDefault. If neither key is present, ActualLanguageDepent
            ''' keeps whatever value it had before. Any exception, such as an unset dictionary, is
            ''' only logged.
            ''' </summary>
            Public Sub SetActualLanguageDepent(ByVal key As RsEnums.LanguageAvailableId)
                Try
                    If Me.ListLanguageDependentSections.ContainsKey(key) Then
                        Me.ActualLanguageDepent = Me.ListLanguageDependentSections(key)
                    ElseIf Me.ListLanguageDependentSections.ContainsKey(Me.DialogSettings.LanguageDefault) Then
                        Me.ActualLanguageDepent = Me.ListLanguageDependentSections(Me.DialogSettings.LanguageDefault)
                    End If
                Catch ex As Exception
                    CommonFunction.PrintLogError(ex)
                End Try
            End Sub

            ''' <summary>
            ''' Returns True at the first term whose condition matches. On a match it writes the
            ''' resolved setup file and its parameters both to the ByRef arguments and to
            ''' ActualLanguageDepent. If no term matches, it returns False and leaves the ByRef
            ''' arguments unchanged.
            ''' </summary>
            Public Function CheckSetupFileTerms( _
                    ByRef setupFileRv As String, _
                    ByRef setupFileParameterRv As String) As Boolean
                Dim languageItems() As String
                Dim languageHandling As New LanguageHandling
                Dim localInfoHandling As New LocalInfoHandling

                Try
                    ' Terms are tried in list order, so an earlier matching term wins over later
                    ' ones.
                    For Each setupFileTerm As String In ActualLanguageDepent.ListSetupFileTerm
                        If String.IsNullOrEmpty(setupFileTerm) Then
                            Continue For
                        End If

                        ' The whole three-character sequence is the delimiter. For example,
                        ' "LANGUAGE]-[x]-[Disk1\setup.exe]-[/q" gives kind "LANGUAGE", condition
                        ' "x", file "Disk1\setup.exe" and parameters "/q". A term with too few
                        ' parts throws on indexing; the Catch logs it and ends the whole scan with
                        ' False.
                        languageItems = Split(setupFileTerm, "]-[")

                        ' The kind is matched case-insensitively, so "language" and "Language"
                        ' both select this case.
                        Select Case languageItems(0).ToUpperInvariant
                            Case "LANGUAGE"
                                ' The condition is compared with the install language chosen in
                                ' the main template data.
                                If languageHandling.CheckLanguageSetupFileTerms(languageItems(1), _mainTemplateData.SelInstallLanguage) Then
                                    ActualLanguageDepent.SetupFileParameters = languageItems(3)
                                    ' The media name placeholder from Setupsini2 is resolved
                                    ' against the description file's full path. The raw text is
                                    ' kept separately on the next line, and ReadVersionIni later
                                    ' tests that raw text for "[".
                                    ActualLanguageDepent.SetupFile = CommonFunction.CheckForMediaName(languageItems(2), Me.SSFFileSettings.FileFullPath, Me, _mainTemplateData.Setupsini2.Params.Placeholder.MediaName)
                                    ActualLanguageDepent.SetupFileUnmodified = languageItems(2)
                                    ActualLanguageDepent.SetupFileParametersUnmodified = languageItems(3)
                                    setupFileRv = CommonFunction.CheckForMediaName(languageItems(2), Me.SSFFileSettings.FileFullPath, Me, _mainTemplateData.Setupsini2.Params.Placeholder.MediaName)
                                    setupFileParameterRv = languageItems(3)
                                    CommonFunction.PrintLog(Unit.SsfCode & ": SetupFileTerm is true. " & setupFileTerm)
                                    Return True
                                Else
                                    Continue For
                                End If

                            Case "OSLANGUAGE"
                                ' Apart from passing False to both locale lookups, this branch
                                ' does the same as the USERLANGUAGE branch, which passes True.
                                If languageHandling.CheckOsLanguageTerm(languageItems(1), _
                                    localInfoHandling.GetLanguageNameIso639(False), _
                                    localInfoHandling.GetCountryNameIso3166(False)) Then
                                    ActualLanguageDepent.SetupFileParameters = languageItems(3)
                                    ActualLanguageDepent.SetupFile = CommonFunction.CheckForMediaName(languageItems(2), Me.SSFFileSettings.FileFullPath, Me, _mainTemplateData.Setupsini2.Params.Placeholder.MediaName)
                                    setupFileRv = CommonFunction.CheckForMediaName(languageItems(2), Me.SSFFileSettings.FileFullPath, Me, _mainTemplateData.Setupsini2.Params.Placeholder.MediaName)
                                    setupFileParameterRv = languageItems(3)
                                    ActualLanguageDepent.SetupFileUnmodified = languageItems(2)
                                    ActualLanguageDepent.SetupFileParametersUnmodified = languageItems(3)
                                    CommonFunction.PrintLog(Unit.SsfCode & ": SetupFileTerm is true. " & setupFileTerm)
                                    Return True
                                Else
                                    Continue For
                                End If
                            Case "USERLANGUAGE"
                                If languageHandling.CheckOsLanguageTerm(languageItems(1), _
                                    localInfoHandling.GetLanguageNameIso639(True), _
                                    localInfoHandling.GetCountryNameIso3166(True)) Then
                                    ActualLanguageDepent.SetupFileParameters = languageItems(3)
                                    ActualLanguageDepent.SetupFile = CommonFunction.CheckForMediaName(languageItems(2), Me.SSFFileSettings.FileFullPath, Me, _mainTemplateData.Setupsini2.Params.Placeholder.MediaName)
                                    setupFileRv = CommonFunction.CheckForMediaName(languageItems(2), Me.SSFFileSettings.FileFullPath, Me, _mainTemplateData.Setupsini2.Params.Placeholder.MediaName)
                                    setupFileParameterRv = languageItems(3)
                                    ActualLanguageDepent.SetupFileUnmodified = languageItems(2)
                                    ActualLanguageDepent.SetupFileParametersUnmodified = languageItems(3)
                                    CommonFunction.PrintLog(Unit.SsfCode & ": SetupFileTerm is true. " & setupFileTerm)
                                    Return True
                                Else
                                    Continue For
                                End If
                            ' An unknown kind is logged, and the loop moves on to the next term
                            ' without returning.
                            Case Else
                                CommonFunction.PrintLog("Wrongformat in SetupFileTerm=" & setupFileTerm)
                        End Select
                    Next
                    Return False
                Catch ex As Exception
                    CommonFunction.PrintLogError(ex)
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Works out a directory, loads version.ini from it, and on success stores that
            ''' directory in Unit. Lookup order: a path already stored in Unit.VersionIniFullPath,
            ''' then Unit.VersionIniPath relative to the description file's folder, then the folder
            ''' of the setup file.
            ''' </summary>
            Public Function ReadVersionIni() As Boolean
                Dim path As String = String.Empty
                Try
                    ' Without a resolved setup file it returns False, even when Unit already holds
                    ' a version.ini path.
                    If String.IsNullOrEmpty(ActualLanguageDepent.SetupFile) Then
                        Return False
                    End If

                    If Not String.IsNullOrEmpty(Unit.VersionIniFullPath) Then
                        path = Unit.VersionIniFullPath
                    ElseIf Not String.IsNullOrEmpty(Unit.VersionIniPath) Then
                        ' For example, a description file at "D:\Media\p.ssf" with VersionIniPath
                        ' "Info" gives the directory "D:\Media\Info".
                        path = IO.Path.Combine(IO.Path.GetDirectoryName(Me.SSFFileSettings.FileFullPath), Unit.VersionIniPath)
                    Else
                        ' This applies when the resolved setup file does not contain FilePath
                        ' (compared ignoring case). If the raw setup file text has no "["
                        ' placeholder, it is taken relative to FilePath. For example, FilePath
                        ' "D:\Media" and raw text "Disk1\setup.exe" give "D:\Media\Disk1".
                        If Not String.IsNullOrEmpty(Me.SSFFileSettings.FilePath) AndAlso ActualLanguageDepent.SetupFile.IndexOf(Me.SSFFileSettings.FilePath, StringComparison.OrdinalIgnoreCase) = -1 Then
                            If Not String.IsNullOrEmpty(ActualLanguageDepent.SetupFileUnmodified) AndAlso ActualLanguageDepent.SetupFileUnmodified.IndexOf("[", StringComparison.OrdinalIgnoreCase) = -1 Then
                                path = IO.Path.GetDirectoryName(IO.Path.Combine(Me.SSFFileSettings.FilePath, ActualLanguageDepent.SetupFileUnmodified))
                            Else
                                path = IO.Path.GetDirectoryName(ActualLanguageDepent.SetupFile)
                            End If
                        Else
                            path = IO.Path.GetDirectoryName(ActualLanguageDepent.SetupFile)
                        End If

                    End If

                    If Not String.IsNullOrEmpty(path) Then
                        ' Only the directory is stored, not the file path. A later call therefore
                        ' takes the first branch above and appends "version.ini" again.
                        If Unit.VersionIni.ReadVersionIni(IO.Path.Combine(path, "version.ini")) Then
                            Unit.VersionIniFullPath = path
                            Unit.VersionIniExist = True
                            Return True
                        End If
                    End If

                    Return False
                Catch ex As Exception
                    CommonFunction.PrintLogError(ex)
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Builds one action object and uses it as both the current and the first-install
            ''' action of a new version item. That item becomes ActualVersionItem before it is added
            ''' under key 0. If key 0 already exists, Dictionary.Add throws and the Catch logs it,
            ''' but ActualVersionItem has already been replaced.
            ''' </summary>
            Public Sub CreateFirstInstAction()
                Try

                    Dim versionItem As New VersionItem
                    Dim versionActionItem As New VersionActionItem(VersionActionItem.ActionTypes.FirstInstall)
                    versionActionItem.ActionString = Unit.SsfCode
                    versionItem.ActualVersionActionItem = versionActionItem
                    versionItem.FirstInstAction = versionActionItem
                    ActualVersionItem = versionItem
                    ListVersion.Add(0, versionItem)

                Catch ex As Exception
                    CommonFunction.PrintLogError(ex)
                End Try
            End Sub
            ''' <summary>
            ''' Returns True as soon as any Secon XML item has passed its term check and either is
            ''' not limited to running from the product setup, or showAllChanges is True. The ByRef
            ''' flag is only read. With no such items, or on an exception, it returns False.
            ''' </summary>
            Public Function ExistOneSeconXmlFileAfterTerm(ByRef showAllChanges As Boolean) As Boolean


                Try
                    For Each seconXml As SeconSecurityXML In Secon.ListSecurityXML.Values
                        If seconXml.CheckTermResult Then
                            If seconXml.OnlyExecuteFromProductSetup = False Then
                                Return True
                            Else
                                If showAllChanges = True Then
                                    Return True
                                End If
                            End If

                        End If
                    Next

                    Return False
                Catch ex As Exception
                    CommonFunction.PrintLogError(ex)
                    Return False
                End Try
            End Function

            Public Property ActualLanguageDepent As SectionLanguageDependent

            Public Property ActualUninstallNameItem As UninstallNameItem

            Public Property ActualVersionItem As VersionItem Implements ISsfFile.ActualVersionItem

            Public Property AlreadyInstalled As Boolean

            ''' <summary>
            ''' Has no storage of its own; reads and writes go straight to VersionSettings.
            ''' </summary>
            Public Property AlwaysInstall As Boolean Implements ISsfFile.AlwaysInstall
                Get
                    Return VersionSettings.AlwaysInstall
                End Get
                Set(ByVal value As Boolean)
                    VersionSettings.AlwaysInstall = value
                End Set
            End Property

            Public Property AlwaysLocked As Boolean Implements ISsfFile.AlwaysLocked

            Public Property AlwaysLockedPackage As Boolean

            Public Property ArrangementStructur As String

            Public Property AvailableLanguages As String

            Public Property CheckBox As RsEnums.CheckBoxStatus Implements ISsfFile.CheckBox
                Get
                    Return _checkBox
                End Get
                Set(ByVal value As RsEnums.CheckBoxStatus)
                    ' In debug mode, for the two product codes listed here, every assignment first
                    ' writes an empty log entry with the True flag. InstalledVersion and Selected
                    ' do the same.
                    If CommonFunction.IsInDebugMode AndAlso (Unit.SsfCode = "STEP7" OrElse Unit.SsfCode = "#LICENSEMANAGER") Then
                        CommonFunction.PrintLog("", True)
                    End If
                    _checkBox = value
                End Set
            End Property

            Public Property Icons As TreeViewListIcons

            Public Property IgnoreDestDrvSpace As Boolean

            Public Property InstalledVersion As String
                Get
                    Return _installedVersion
                End Get
                Set(ByVal value As String)
                    If CommonFunction.IsInDebugMode AndAlso (Unit.SsfCode = "STEP7" OrElse Unit.SsfCode = "#LICENSEMANAGER") Then
                        CommonFunction.PrintLog("", True)
                    End If
                    _installedVersion = value
                End Set
            End Property

            Public Property InstalledVersionString As String

            Public Property InstallOverNewerVersion As Boolean Implements ISsfFile.InstallOverNewerVersion

            Public Property IsCheckTerm As Boolean Implements ISsfFile.IsCheckTerm

            Public Property IsCheckOsTermResult As Boolean

            Public Property IsCheckNotAus As Boolean

            Public Property IsCheckTermLogic As Boolean

            Public Property IsPackageItem As Boolean

            Public Property IsUpgrade As Boolean

            Public Property Languages As String

            ''' <summary>
            ''' Supplies the selected install language and the media name placeholder used by
            ''' CheckSetupFileTerms.
            ''' </summary>
            Public Property MainTemplateData As MainTemplateData
                Get
                    Return _mainTemplateData
                End Get
                Set(ByVal value As MainTemplateData)
                    _mainTemplateData = value
                End Set
            End Property

            Public Property Selected As Boolean Implements ISsfFile.Selected
                Get
                    Return _selected
                End Get
                Set(ByVal value As Boolean)
                    If CommonFunction.IsInDebugMode AndAlso (Unit.SsfCode = "STEP7" OrElse Unit.SsfCode = "#LICENSEMANAGER") Then
                        CommonFunction.PrintLog("", True)
                    End If
                    _selected = value
                End Set
            End Property

            Public Property SetupDependRegValueExist As Boolean

            Public Property ShowTermDialog As Boolean

            Public Property SsfProducts2 As SsfProducts2
                Get
                    Return _ssfProducts2
                End Get
                Set(ByVal value As SsfProducts2)
                    _ssfProducts2 = value
                End Set
            End Property

            ''' <summary>
            ''' The getter returns the trimmed text, so leading and trailing spaces from the stored
            ''' value never reach callers. It throws while the backing field is Nothing.
            ''' </summary>
            Public Property TermMessage As String
                Get
                    Return _termMessage.Trim()
                End Get
                Set(ByVal value As String)
                    _termMessage = value
                End Set
            End Property

            Public Property VersionType As InstallStatus Implements ISsfFile.VersionType

            ''' <summary>
            ''' A product counts as visible exactly when it has a non-empty ArrangementStructur. The
            ''' property has no setter, so visibility changes only through that string.
            ''' </summary>
            Public ReadOnly Property Visible As Boolean Implements ISsfFile.Visible
                Get
                    If Not String.IsNullOrEmpty(ArrangementStructur) Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
            End Property

            Public Property WarningOs As Boolean

            Public Property WorkDir As String

            Public Property LicenseXML As String

            ''' <summary>
            ''' Keyed by language id. SetActualLanguageDepent reads it to choose
            ''' ActualLanguageDepent, falling back to the DialogSettings default language.
            ''' </summary>
            Public Property ListLanguageDependentSections As Dictionary(Of RsEnums.LanguageAvailableId, SectionLanguageDependent)

            Public Property ListMsiExecCall As List(Of MsiExecCallItem)

            Public Property ListNotStartOnEndExe As List(Of String)

            Public Property ListOpfileEntries As List(Of String)

            Public Property ListOpfileStartOnEndWorkingDir As List(Of String)

            Public Property ListStartAppOnBegin As List(Of StartAppOnItem)

            Public Property ListStartAppOnEnd As List(Of StartAppOnItem)

            Public Property ListTerms As List(Of String)

            Public Property ListUninstallName As List(Of UninstallNameItem)

            Public Property ListUninstallDependencies As List(Of String) Implements ISsfFile.ListUninstallDependencies

            Public Property ListUninstallUpgradecodes As List(Of SectionUninstallUpgradecodes)

            Public Property ListUpdateDependencies As List(Of String)

            ''' <summary>
            ''' Key 0 is the entry that CreateFirstInstAction adds.
            ''' </summary>
            Public Property ListVersion As Dictionary(Of Integer, VersionItem)

            Public Property ListWaitAppTitle As List(Of String)

            Private _OSTerm As OsTermItem

            ''' <summary>
            ''' Implements IOsTerm through the private _OSTerm field, with no checks on get or set.
            ''' </summary>
            Public Property Item As OsTermItem Implements IOsTerm.Item
                Get
                    Return _OSTerm
                End Get
                Set(ByVal value As OsTermItem)
                    _OSTerm = value
                End Set
            End Property

            ''' <summary>
            ''' ReadVersionIni reads and updates the version.ini location and existence flag here,
            ''' and the term log messages use its SsfCode.
            ''' </summary>
            Public Property Unit As SectionUnit

            Public Property Component As SectionComponent

            Public Property DefaultPath As SectionDefaultPath

            ''' <summary>
            ''' LanguageDefault from this section is the fallback key in SetActualLanguageDepent.
            ''' </summary>
            Public Property DialogSettings As SectionDialogSettings

            Public Property DuringInstall As SectionDuringInstall

            Public Property License As SectionLicense

            Public Property Measurement As SectionMeasurement

            Public Property OPFile As SectionOPFile

            Public Property Registry As SectionRegistry

            ''' <summary>
            ''' ListSecurityXML from this section is scanned by ExistOneSeconXmlFileAfterTerm.
            ''' </summary>
            Public Property Secon As SectionSecon

            Public Property SilentInstall As SectionSilentInstall

            Public Property Simco As SectionSimco

            Public Property Sql As SectionSQL

            ''' <summary>
            ''' FileFullPath is used to resolve media names and the relative VersionIniPath.
            ''' FilePath is used in ReadVersionIni to decide whether the raw setup file path is
            ''' rebuilt relative to it.
            ''' </summary>
            Public Property SSFFileSettings As SectionSSFFileSettings

            Public Property TermSettings As SectionTermSettings

#End Region

        End Class
#End Region

    End Class
End Namespace
