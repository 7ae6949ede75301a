' Holds the settings of one product or component entry from a setup parameter file, together with
' the selection and checkbox state the setup UI shows for it. It also carries the checks run
' against that entry. CheckSetupFileTerms picks setup parameters by language. CheckOsTerms and
' CheckNotAus decide whether the entry may be installed, and both add their reasons to the shared
' TermMessage. GetDefaultPathRegistry reads an install path from the registry, GetVersionIni
' locates and reads a version.ini, and AddAction turns version actions into locked or greyed
' checkbox states. The MainTemplateData property must be set before AddSetupDependence2 evaluates
' terms and before CheckNotAus reports a failure, because both use the template and the resources
' it caches. The nested OriginalValues class keeps the raw string form of the settings next to the
' typed properties.
#Region "Imports"

Imports Siemens.Automation.Setup.RaSetup.InterfaceFor
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ShellClasses
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.UI.Language
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports System.IO
#End Region

#Region "Namespace: Siemens.Automation.Setup.RaSetup.ParameterFiles"

Namespace ParameterFiles
	''' <summary>
	''' Satisfies IOsTerm through Item and ISsfSetupDependencies through ListSetupDependencies. The
	''' ISSFFile_ prefixed members further down only forward to the plain properties and hold no
	''' state of their own.
	''' </summary>
	Public NotInheritable Class SsfProduct
		Implements IOsTerm
		Implements ISsfSetupDependencies

#Region " Properties for SSFFiles"

		''' <summary>
		''' The enum values are the distinct powers of two 1, 2, 4, 8 and 16, so several of them can
		''' be combined bitwise into one value.
		''' </summary>
		Public Property ActionExistNewerInstallation As ActionExistNewerInstallationIgnore
		Public Property AddLanguageInstall As String = String.Empty

		''' <summary>
		''' Besides the parameter file, CheckActionDoSomething changes this flag: a grey-unchecked
		''' action clears it and a grey-checked action sets it.
		''' </summary>
		Public Property AlwaysInstall As Boolean

		Public Property AuthorName As String = String.Empty
		Public Property AutSwName As String = String.Empty
		Public Property AutoDeinstall As String = String.Empty

		Public Property Build As String = String.Empty

		Public Property CheckInstalledPackageWithVersion As String = String.Empty

		Public Property DefaultPath As String = String.Empty
		Public Property DefaultPathPlaceholder As String = String.Empty
		Public Property DefaultPathExtension As String = String.Empty

		Public Property DefaultPathRegPath As String = String.Empty
		Public Property DefaultPathRegKey As String = String.Empty
		Public Property DefaultPathReg64Bit As Boolean
		Public Property DeinstallExpectedValue As String = String.Empty
		Public Property DeinstallIgnoreCommandLine As Boolean
		Public Property DeinstallKey As String = String.Empty
		Public Property DeinstallParam As String = String.Empty
		Public Property DeinstallRegPath As String = String.Empty
		Public Property DeinstallRegKey As String = String.Empty
		Public Property DeinstallMsiExec As Boolean

		''' <summary>
		''' Each drive-specific field is a separate integer, with one field per listed drive letter,
		''' next to the general DiskSpaceDestDrv value.
		''' </summary>
		Public Property DiskSpaceDestDrv As Integer
		Public Property DiskSpaceDestDrvA As Integer
		Public Property DiskSpaceDestDrvB As Integer
		Public Property DiskSpaceDestDrvC As Integer
		Public Property DiskSpaceDestDrvD As Integer
		Public Property DiskSpaceDestDrvE As Integer
		Public Property DiskSpaceDestDrvJ As Integer
		Public Property DiskSpaceDestDrvK As Integer
		Public Property DiskSpaceDestDrvP As Integer
		Public Property DiskSpaceDestDrvQ As Integer
		Public Property DontChangeExistPath As Boolean

		Public Property DontCheckTermIfProdExist As String = String.Empty
		Public Property DontUpgrade As Boolean
		Public Property DontCheckNetwork As Boolean

		Public Property EnviromentVariableOrder As Boolean
		Public Property EstimatedTime As Integer
		Public Enum FileTypes
			Product
			Component
		End Enum
		''' <summary>
		''' Backing field of FileType. The FileType property reads and writes it with no checks.
		''' </summary>
		Private _fileType As FileTypes

		Public Property FileType() As FileTypes
			Get
				Return _fileType
			End Get
			Set(value As FileTypes)
				_fileType = value
			End Set
		End Property

		Public Property ForOsArchitectur As String = String.Empty
		Public Property HideInstall As Boolean
		Public Property HideWindow As Boolean

		''' <summary>
		''' Starts as True, unlike the other Boolean settings here, which start as False until they
		''' are assigned.
		''' </summary>
		Public Property HideWindowInvisibleMode As Boolean = True
		Public Property IgnoreLicenseMsg As Boolean
		''' <summary>
		''' Members start at 1, so an unset Integer value of 0 matches none of these names.
		''' </summary>
		Public Enum InstallStatus
			SameVersion = 1
			NotInstalled = 2
			DefaultVersion = 3
			Bigger = 4
			Smaller = 5
		End Enum
		Public Property InstallTyp As Integer
		Public Property IsCriticalComponent As Boolean
		Public Property IsDowngradeAble As Boolean
		Public Property IsUpdateCheckVersion As Boolean

		Public Property LicenseManagerHandling As RsEnums.LicenseManagerHandling = RsEnums.LicenseManagerHandling.None
		Public Property NoGreyCheckBoxPackage As Boolean
		Public Property OpFileFullPath As String = String.Empty
		Public Property ProductCode As String = String.Empty
		Public Property RebootAfterInstall As Boolean

		Public Property RsInstallVersion As String = String.Empty
		Public Property SetupMode As String = String.Empty

		Public Property ShowDialogWait As Boolean
		Public Property ShowDriveSelectionInComponentDialog As Boolean

		Public Property SilentModeCheckInstallPath As Boolean
		Public Property SsfVersion As String = String.Empty
		Public Property TermToInstall As String = String.Empty
		Public Property VersionIniPath As String = String.Empty
		Public Property VersionIniFullPath As String = String.Empty

		''' <summary>
		''' UninstallCode
		''' </summary>
		''' <remarks></remarks>
		Public Property UninstallOverUpgradeCode As Boolean
		Public Property UninstallUseUninstallstring As Boolean
		Public Property UninstallAddParameter As String = String.Empty
		Public Property UninstallIgnoreCommandline As Boolean

		''' <summary>
		''' The setter wraps the value in braces unless it already starts with "{" and ends with
		''' "}". For example, "ABC" is stored as "{ABC}" and "{ABC}" is kept as is. A null or empty
		''' value is ignored, so the previous code stays.
		''' </summary>
		Public Property UninstallProductCode As String
			Get
				Return _uninstallProductCode
			End Get
			Set(value As String)
				If Not String.IsNullOrEmpty(value) Then
					If (value.StartsWith("{", StringComparison.OrdinalIgnoreCase) AndAlso value.EndsWith("}", StringComparison.OrdinalIgnoreCase)) Then
						_uninstallProductCode = value
					Else
						_uninstallProductCode = "{" + value + "}"
					End If
				End If
			End Set
		End Property
		''' <summary>
		''' Starts empty, and only the UninstallProductCode setter replaces it, with a braced,
		''' non-empty value.
		''' </summary>
		Private _uninstallProductCode As String = String.Empty
		''' <summary>
		''' The setter stores the value in upper case using invariant culture rules, so lookups
		''' elsewhere can compare codes without regard to case. A null or empty value is ignored,
		''' and the old code stays.
		''' </summary>
		Public Property UninstallUpgradeCode As String
			Get
				Return _uninstallUpgradeCode
			End Get
			Set(value As String)
				If Not String.IsNullOrEmpty(value) Then
					_uninstallUpgradeCode = value.ToUpperInvariant
				End If
			End Set
		End Property
		Private _uninstallUpgradeCode As String = String.Empty
		Public Property UninstallOnlyUninstall As Boolean
		Public Property UninstallIs64Bit As Boolean
		Public Property UninstallComponentRegKeyName As String = String.Empty
		Public Property UninstallDelOldUninstInfo As String = String.Empty

		''' <summary>
		''' Special
		''' </summary>
		''' <remarks></remarks>
		Public Property DuringInstallIgnoreErrorFastSetups As Boolean
		''' <summary>
		''' Must exist before MainTemplateData is assigned, because that setter writes into this
		''' object. The constructor creates it for that reason.
		''' </summary>
		Public Property SeConSecurityXml As SsfProductSeconXmls
		Public Property SeconHandling As SetupsIni2.SeconHandling
		Public Property SimcoMsgAgentServiceDown As Boolean
		''' <summary>
		''' Explicit numbering with 0 for All means a field that has never been set reads as All.
		''' </summary>
		Public Enum SsfComponentOsPlatform
			All = 0
			Bit32 = 1
			Bit64 = 2
			Wow32 = 3
		End Enum
		Public Property ComponentOsPlatform As SsfComponentOsPlatform
		Public Property ComponentRegKeyName As String = String.Empty
		Public Property ComponentHasNoClientUninstall As Boolean
		Public Property ComponentInstallDirect As Boolean

		''' <summary>
		''' SQL
		''' </summary>
		''' <remarks></remarks>
		Public Property SqlDefaultInstanceName As String = String.Empty
		Public Property SqlListInstanzRegKey As ArrayString
		Public Property SqlShowDialog As Boolean
		Public Property SqlProductName As String = String.Empty
		Public Property SqlIsSQLDialogVisible As Boolean


		''' <summary>
		''' For GUI
		''' </summary>
		''' <remarks></remarks>
		Public Property LicenseXmlString As String = String.Empty
		''' <summary>
		''' Created by its initializer, so callers can add to it without a null check. The same
		''' holds for the other lists declared with New below.
		''' </summary>
		Public Property ListUpdateForce As New ArrayString
		Public Property AlternativeDescription As String = String.Empty
		Public Property Description As String = String.Empty
		Public Property LongDescript As String = String.Empty
		Public Property ProdInfoSection As String = String.Empty
		Public Property SetupDiscId As String = String.Empty
		Public Property SetupFile As String = String.Empty
		Public Property SetupFileUnmodified As String = String.Empty
		Private _setupFileParameters As String = String.Empty
		''' <summary>
		''' Besides plain assignment, CheckSetupFileTerms overwrites this value when an OSLANGUAGE
		''' term matches. A LANGUAGE match does not change it.
		''' </summary>
		Public Property SetupFileParameters As String
			Get
				Return _setupFileParameters
			End Get
			Set(value As String)
				_setupFileParameters = value
			End Set
		End Property
		Public Property SetupFilex64 As String = String.Empty
		Public Property SsfSetupFilex64 As String = String.Empty
		Public Property SetupFileParametersx64 As String = String.Empty
		Public Property LicenseFile As String = String.Empty
		Public Property TermMessageOs As String = String.Empty
		Public Property TermMessageWarningOs As String = String.Empty
		Public Property AlreadyInstalled As Boolean
		Public Property AlwaysLocked As Boolean
		Public Property AlwaysLockedPackage As Boolean
		Public Property ArrangementStructur As String = String.Empty
		Public Property AuthorDestDrive As String = String.Empty
		Public Property AuthorDrive As String = String.Empty
		Public Property AvailableLanguages As String = String.Empty
		Public Property DeinstallName As String = String.Empty
		Public Property DependenceTypeOther As String = String.Empty
		Public Property DependenceTypeOtherTrue As Boolean
		Public Property DependenceTypeOtherTrueCheckBox As RsEnums.CheckBoxStatus
		Public Property DestDrive As String = String.Empty
		Public Property DisplayName As String = String.Empty
		Public Property DoGrayChkBox As Boolean
		Public Property DoGrayChkBoxSel As Boolean
		Public Property DoNotInstall As Boolean

		Public Property HasSetupDependence As Boolean
		Public Property IgnoreDestDrvSpace As Boolean
		Public Property InstallationComment As String = String.Empty

		Public Property InstalledVersion As String = String.Empty
		Public Property Icons As TreeViewListIcons
		Public Property InstallOverNewerVersion As Boolean
		Public Property IsPackageItem As Boolean
		Public Property IsCheckTermLogic As Boolean
		Public Property IsCheckOsTerm As Boolean
		Public Property IsCheckNotAus As Boolean
		Public Property IsUpgrade As Boolean
		Public Property IsTermToInstall As Boolean
		Public Property Languages As String = String.Empty
		Public Property LanguageSectionDefault As String = String.Empty
		Public Property LockedCheckboxApp As String = String.Empty
		Public Property MsiUninstall As Boolean
		Public Property OsCheck As Boolean
		Public Property PackageType As String = String.Empty
		Public Property ProgramSize As Integer
		Public Property ReadMePath As String = String.Empty
		Public Property ReadMePathUnmodified As String = String.Empty
		Public Property RegDefaultDestPath As String = String.Empty
		Public Property SetupDependRegValueExist As Boolean
		Public Property SsfFileFullPath As String = String.Empty
		Public Property SsfFilePath As String = String.Empty

		Public Property SharedCount As Integer
		Public Property UninstallString As String = String.Empty
		Public Property VersionString As String = String.Empty

		Public Property IconInstall As RsEnums.CheckBoxIcons


		Public Property WorkDir As String = String.Empty

		Public Property ListStartAppOnBegin As New List(Of StartAppOnItem)
		Public Property ListStartAppOnEnd As New List(Of StartAppOnItem)
		Public Property ListStartOnBegin As New List(Of StringItem)
		Public Property ListDefaultPathCriterium As New List(Of StringItem)
		Public Property ListUninstall As New List(Of UninstallItem)

		Public Property ListProductVersion As New List(Of SsfProductVersionItem)
		Public Property ListUninstallProducts As New List(Of SsfProductUninstallItem)
		''' <summary>
		''' Keys are compared with ordinal, case-insensitive rules, so names that differ only in
		''' letter case refer to the same term logic item.
		''' </summary>
		Public Property ListTermLogicItems As New Dictionary(Of String, SsfTermLogicItem)(StringComparer.OrdinalIgnoreCase)
		Public Property ListTermLogics As New Dictionary(Of String, SsfTermLogic)(StringComparer.OrdinalIgnoreCase)
		Public Property SsfProducts As SsfProducts

		Public Property ListComponentToUninstall As New ArrayString
		Public Property ListWaitForApplicationTitle As New ArrayString

		Public Property ListSubjectToAppProductCode As New ArrayString
		Public Property ListFirstInstActions As New ArrayString
		Public Property ListVersionActions As New ArrayString
		Public Property ListNotStartOnEndPrograms As New ArrayString
		Public Property ListTerms As New ArrayString

		Public Property ListSetupFileTerms As New ArrayString
		Public Property ListTermMessage As New ArrayString
		Public Property ListStartOnEndWorkDir As New ArrayString
		Public Property ListComponentNeed As New ArrayString
		Public Property OpFile As OptionFileProduct

		Public Property IsCheckTerm As Boolean

		Public Property TermMessage As String = String.Empty
		Public Property DestPath As String = String.Empty

		Public Property Terms As Terms2
		''' <summary>
		''' The setter ignores Nothing. A non-null template is also handed to SeConSecurityXml. Its
		''' Resources are cached for CheckNotAus only when they are not null, so a later template
		''' without resources keeps the earlier cached resources.
		''' </summary>
		Public Property MainTemplateData As MainTemplateData
			Get
				Return _mainTemplateData
			End Get
			Set(value As MainTemplateData)
				If Not value Is Nothing Then
					_mainTemplateData = value
					SeConSecurityXml.MainTemplateData = value
					If Not _mainTemplateData.Resources Is Nothing Then
						_resources = _mainTemplateData.Resources
					End If
				End If
			End Set
		End Property
		Public Property ShowTermDialog As Boolean
		Public Property VersionIni As VersionIni




		''' <summary>
		''' Set to GreyUnchecked or GreyChecked by CheckActionDoSomething. The constructor starts it
		''' at Unchecked.
		''' </summary>
		Public Property CheckBox As RsEnums.CheckBoxStatus
		Public Property Selected As Boolean
			Get
				Return _selected
			End Get
			Set
				_selected = Value
			End Set
		End Property


		''' <summary>
		''' True exactly when ArrangementStructur holds text. An empty or null arrangement hides the
		''' entry.
		''' </summary>
		Public ReadOnly Property Visible As Boolean
			Get

				If (Not String.IsNullOrEmpty(ArrangementStructur)) Then
					Return True
				End If
				Return False
			End Get
		End Property
#End Region

#Region " Constructor"

		''' <summary>
		''' OriginalValue is created before the Try, so it is set even when a later step throws.
		''' Inside the Try, an exception skips the remaining assignments and is only logged, leaving
		''' those members at their defaults.
		''' </summary>
		Public Sub New()
			Me.OriginalValue = New OriginalValues
			Try
				Item = New OsTermItem
				Terms = New Terms2
				VersionIni = New VersionIni
				Me.SeConSecurityXml = New SsfProductSeconXmls
				SqlListInstanzRegKey = New ArrayString
				ListSetupDependencies = New List(Of SsfSetupDependenciesItem)
				' Keeps the first two characters of the system drive. For example, "C:\" becomes
				' "C:". A value shorter than two characters throws and ends the Try at this step.
				DestDrive = PublicVariable.PSystemDrive.Substring(0, 2)
				DependenceTypeOtherTrue = True
				AuthorDrive = "A:"
				AuthorDestDrive = PublicVariable.PSystemDrive.Substring(0, 2)
				CheckBox = RsEnums.CheckBoxStatus.Unchecked
				IsCheckTerm = True
				IconInstall = RsEnums.CheckBoxIcons.Point

				Me.UninstallUpgradeCode = String.Empty

			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub
#End Region

#Region " IOsTerm Interface"
		''' <summary>
		''' Backing field for the IOsTerm Item. CheckOsTerms runs its OS checks only when this item
		''' reports Initialized.
		''' </summary>
		Private _IOSTerm_Item As OsTermItem
		Public Property Item As Common.OsTermItem Implements IOsTerm.Item
			Get
				Return _IOSTerm_Item
			End Get
			Set(value As Common.OsTermItem)
				_IOSTerm_Item = value
			End Set
		End Property

		''' <summary>
		''' Backing field of Selected. CheckActionDoSomething writes it through the property when it
		''' locks the checkbox.
		''' </summary>
		Private _selected As Boolean
#End Region

#Region " SsfSetupDependencies Interface"
		''' <summary>
		''' Backing list for ListSetupDependencies. The constructor fills it with an empty list, and
		''' AddSetupDependence appends to it.
		''' </summary>
		Private _ListSetupDependencies As List(Of SsfSetupDependenciesItem)
		Public Property ListSetupDependencies As List(Of SsfSetupDependenciesItem) Implements ISsfSetupDependencies.ListSetupDependencies
			Get
				Return _ListSetupDependencies
			End Get
			Set(value As List(Of SsfSetupDependenciesItem))
				_ListSetupDependencies = value
			End Set
		End Property
#End Region

#Region " ISSFFile Interface"
		''' <summary>
		''' Assigned only through the MainTemplateData setter, which ignores Nothing.
		''' AddSetupDependence2 passes it to Terms.CheckOneTerm.
		''' </summary>
		Private _mainTemplateData As MainTemplateData
		''' <summary>
		''' Cached from MainTemplateData.Resources. CheckNotAus reads the failure message text from
		''' it.
		''' </summary>
		Private _resources As Resources
		''' <summary>
		''' Written only by CheckOsTerms. It is True after a failed OS version check that the
		''' warning check let pass.
		''' </summary>
		Private _isWarningOs As Boolean
		''' <summary>
		''' Set to True only by GetVersionIni after a successful read. Nothing here resets it to
		''' False.
		''' </summary>
		Private _isExistVersionIni As Boolean

		Public ReadOnly Property ExistVersionIni As Boolean
			Get
				Return _isExistVersionIni
			End Get
		End Property

		Public ReadOnly Property WarningOs As Boolean
			Get
				Return _isWarningOs
			End Get
		End Property


		''' <summary>
		''' This wrapper and the ones that follow read and write the plain property of the same
		''' name, so a change through either name is visible through both.
		''' </summary>
		Public Property ISSFFile_AlwaysInstall As Boolean
			Get
				Return AlwaysInstall
			End Get

			Set(value As Boolean)
				AlwaysInstall = value
			End Set
		End Property

		Public Property ISSFFile_AlwaysLocked As Boolean
			Get
				Return AlwaysLocked
			End Get

			Set(value As Boolean)
				AlwaysLocked = value
			End Set
		End Property

		Public ReadOnly Property ISSFFile_colSetupDependencies As List(Of SsfSetupDependenciesItem)
			Get
				Return ListSetupDependencies
			End Get

		End Property

		Public Property ISSFFile_DependenceTypeOther As String
			Get
				Return DependenceTypeOther
			End Get

			Set(value As String)
				DependenceTypeOther = value
			End Set
		End Property

		Public Property ISSFFile_DependenceTypeOtherTrueCheckBox As RsEnums.CheckBoxStatus
			Get
				Return DependenceTypeOtherTrueCheckBox
			End Get

			Set(value As RsEnums.CheckBoxStatus)
				DependenceTypeOtherTrueCheckBox = value
			End Set
		End Property

		Public Property ISSFFile_DependenceTypeOtherTrue As Boolean
			Get
				Return DependenceTypeOtherTrue
			End Get

			Set(value As Boolean)
				DependenceTypeOtherTrue = value
			End Set
		End Property

		Public Property ISSFFile_DoGrayChkBox As Boolean
			Get
				Return DoGrayChkBox
			End Get

			Set(value As Boolean)
				DoGrayChkBox = value
			End Set
		End Property

		Public Property ISSFFile_DoGrayChkBoxSel As Boolean
			Get
				Return DoGrayChkBoxSel
			End Get

			Set(value As Boolean)
				DoGrayChkBoxSel = value
			End Set
		End Property

		Public Property ISSFFile_InstallOverNewerVersion As Boolean
			Get
				Return InstallOverNewerVersion
			End Get

			Set(value As Boolean)
				InstallOverNewerVersion = value
			End Set
		End Property

		Public ReadOnly Property ISSFFile_InstallTyp As Integer
			Get
				Return Me.InstallTyp
			End Get

		End Property

		Public Property ISSFFile_IsCheckTerm As Boolean
			Get
				Return IsCheckTerm
			End Get

			Set(value As Boolean)
				IsCheckTerm = value
			End Set
		End Property

		Public ReadOnly Property ISSFFile_ListComponentToDeinstall As ArrayString
			Get
				Return ListComponentToUninstall
			End Get

		End Property

		''' <summary>
		''' Reading this property has a side effect. When the list is empty, the getter first adds
		''' ProductCode to it, so one read turns an empty list into a list holding the product code.
		''' The product code is added directly and does not go through AddAction, so
		''' CheckActionDoSomething does not run for it.
		''' </summary>
		Public Property ISSFFile_ListVersionActions As ArrayString
			Get
				If Me.ListVersionActions.Count = 0 Then
					Me.ListVersionActions.Add(ProductCode)
				End If
				Return ListVersionActions
			End Get

			Set(value As ArrayString)
				ListVersionActions = value
			End Set
		End Property

		Public Property ISSFFile_LockedCheckboxApp As String
			Get
				Return LockedCheckboxApp
			End Get

			Set(value As String)
				LockedCheckboxApp = value
			End Set
		End Property

		Public ReadOnly Property ISSFFile_ProductCode As String
			Get
				Return ProductCode
			End Get

		End Property

		Public Property ISSFFile_Selected As Boolean
			Get
				Return Selected
			End Get

			Set(value As Boolean)
				Selected = value
			End Set
		End Property

		Public Property ISSFFile_SharedCount As Integer
			Get
				Return SharedCount
			End Get

			Set(value As Integer)
				SharedCount = value
			End Set
		End Property

		''' <summary>
		''' A private wrapper around CheckBox, like the private wrappers for
		''' ListSubjectToAppProductCode and Visible below.
		''' </summary>
		Private Property ISSFFile_CheckBox As RsEnums.CheckBoxStatus
			Get
				Return CheckBox
			End Get

			Set(value As RsEnums.CheckBoxStatus)
				CheckBox = value
			End Set
		End Property

		Private ReadOnly Property ISSFFile_ListSubjectToAppProductCode As ArrayString
			Get
				Return ListSubjectToAppProductCode
			End Get

		End Property

		''' <summary>
		''' Uses the InstallStatus enum of SsfProducts2.SsfProductParams rather than the
		''' InstallStatus enum declared in this class.
		''' </summary>
		Property VersionType As SsfProducts2.SsfProductParams.InstallStatus

		Private ReadOnly Property ISSFFile_Visible As Boolean
			Get
				Return Visible
			End Get

		End Property
#End Region

#Region " Methods"

		''' <summary>
		''' The action is added to the list before it is applied, so the list keeps the entry even
		''' when applying it throws and is only logged.
		''' </summary>
		Public Sub AddAction(ByVal versionAction As String)

			Try
				ListVersionActions.Add(versionAction)
				CheckActionDoSomething(versionAction)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try

		End Sub

		''' <summary>
		''' Stores the criterium as Value and the path as Value2 of a new StringItem. The ByRef path
		''' is only read. The function returns True unless adding throws.
		''' </summary>
		Public Function AddDefaultPathCriterium(ByVal defaultPathCriterium As String, ByRef criteriumPath As String) As Boolean

			Dim S As New StringItem


			Try
				S.Value = defaultPathCriterium
				S.Value2 = criteriumPath

				ListDefaultPathCriterium.Add(S)

				AddDefaultPathCriterium = True
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				AddDefaultPathCriterium = False
			End Try
		End Function

		''' <summary>
		''' Records the target code and dependency type on a new item and appends it. Only a
		''' successful append reaches the line that sets HasSetupDependence, so an exception leaves
		''' that flag unchanged.
		''' </summary>
		Public Sub AddSetupDependence(ByVal dependendProductCode As String, ByVal dependenceType As Tools.RsEnums.DependencyType, ByVal additionalRequirement As String, ByVal additionalOr As String)
			Dim D As New SsfSetupDependenciesItem
			Try
				D.AdditionalRequirementList.Add(additionalRequirement, "~")
				D.AdditionalRequirementOrList.Add(additionalOr, "~")
				D.TargetSSFCode = dependendProductCode
				D.DependenceType = dependenceType

				ListSetupDependencies.Add(D)

				HasSetupDependence = True

			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' When dependenceTypeOtherWanted contains "Term" (ignoring case), it is stored as
		''' DependenceTypeOther and evaluated with Terms.CheckOneTerm, which needs MainTemplateData
		''' to be set first. Any other text downgrades the dependency to Recommend, for example
		''' "Other". A null value throws before AddSetupDependence runs, so no dependency is
		''' recorded.
		''' </summary>
		Public Sub AddSetupDependence2(ByVal dependendProductCode As String, ByVal dependenceType As Tools.RsEnums.DependencyType, ByVal additionalRequirement As String, ByVal dependenceTypeOtherWanted As String, ByVal additionalOr As String)

			Dim T As String
			Try
				T = "Term"
				If dependenceTypeOtherWanted.IndexOf(T, StringComparison.OrdinalIgnoreCase) = -1 Then
					dependenceType = Tools.RsEnums.DependencyType.Recommend
				Else
					T = dependenceTypeOtherWanted
					Me.DependenceTypeOther = T
					Me.DependenceTypeOtherTrue = Terms.CheckOneTerm(Me.DependenceTypeOther, Me._mainTemplateData)
				End If

				AddSetupDependence(dependendProductCode, dependenceType, additionalRequirement, additionalOr)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Each entry is split on ";". Field 0 names the kind of test, field 1 holds the term and
		''' field 3 holds the parameters; field 2 is not read. Entries are tested in list order, and
		''' the first match returns True. For example, "LANGUAGE;x;y;/p" yields "/p" when x matches
		''' the install language. An entry of an unknown kind is logged and skipped. An entry too
		''' short for the fields it needs throws, and the function returns False at that point.
		''' setupFileRv is not assigned here.
		''' </summary>
		Public Function CheckSetupFileTerms(ByRef setupFileRv As String, ByRef setupFileParameterRv As String) As Boolean

			Dim text As String()
			Dim I As Integer

			Dim languageHandle As New LanguageHandling
			Dim lHandle As New LocalInfoHandling
			Try
				For I = 0 To ListSetupFileTerms.Count - 1
					text = Split(ListSetupFileTerms(I), ";")

					Select Case text(0).ToUpperInvariant
						Case "LANGUAGE"
							' Tests the term against the chosen install language, not the OS
							' language. On a match, only the ByRef result receives field 3.
							If languageHandle.CheckLanguageSetupFileTerms(text(1), PublicVariable.PInstallLanguage) = True Then
								setupFileParameterRv = text(3)
								CommonFunction.PrintLog(ProductCode + ": SetupFileTerm is true. " + ListSetupFileTerms(I), True)
								Return True
							End If
						Case "OSLANGUAGE"
							' Tests the term against the OS language code and country code. On a
							' match, field 3 is also kept in SetupFileParameters.
							If languageHandle.CheckOsLanguageTerm(text(1), lHandle.GetLanguageNameIso639(False), lHandle.GetCountryNameIso3166(False)) = True Then
								SetupFileParameters = text(3)
								setupFileParameterRv = text(3)
								CommonFunction.PrintLog(ProductCode + ": SetupFileTerm is true. " + ListSetupFileTerms(I), True)
								Return True
							End If
						Case Else
							CommonFunction.PrintLog("Wrongformat in SetupFileTerm=" + ListSetupFileTerms(I), True)
					End Select

				Next

				CheckSetupFileTerms = False
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				CheckSetupFileTerms = False
			End Try
		End Function

		Public Function CallCheckTermsLogic() As Boolean
			Dim errorDescription = String.Empty
			Dim proofe = True

			Try

			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return False
			End Try
		End Function
		Public Function CallCheckTerms() As Boolean
			Dim errorDescription = String.Empty
			Try

			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return False
			End Try
		End Function

		''' <summary>
		''' Returns True without checking when Item is not initialized. If the OS version check
		''' fails but the warning check passes, the entry is allowed and flagged as a warning. If
		''' both fail, it returns False. In both cases the matching OS message is put in front of
		''' the existing TermMessage, so the most recent reason appears first. A passing version
		''' check leaves _isWarningOs as an earlier call left it.
		''' </summary>
		Public Function CheckOsTerms() As Boolean

			Try
				CheckOsTerms = True
				If (Item.Initialized) Then
					CheckOsTerms = PublicInstances.POsExtensions.CheckOsVersion(Me)
					If (CheckOsTerms = False) Then
						Dim checkOsWarningL As Boolean
						checkOsWarningL = PublicInstances.POsExtensions.CheckOsWarning(Me)
						If (checkOsWarningL) Then
							_isWarningOs = True
							CheckOsTerms = True
							If (Not String.IsNullOrEmpty(TermMessageWarningOs)) Then
								TermMessage = TermMessageWarningOs + System.Environment.NewLine + TermMessage
							End If
						Else
							_isWarningOs = False
							If (Not String.IsNullOrEmpty(TermMessageOs)) Then
								TermMessage = TermMessageOs + Environment.NewLine + TermMessage
							End If
						End If
					Else
						CommonFunction.PrintLog("OS term blocked", True)
					End If
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				CheckOsTerms = False
			End Try
		End Function

		''' <summary>
		''' The language value is passed by reference to the DLL call. When AutSwName is empty it
		''' falls back to VersionIni.RegKey, so GetVersionIni should have filled VersionIni first.
		''' With no name, or with the DLL absent, there is nothing to check and the function returns
		''' True.
		''' </summary>
		Public Function CheckNotAus(ByRef intLanguage As Integer) As Boolean
			Dim N As New NotAus

			Try
				If String.IsNullOrEmpty(AutSwName) Then
					AutSwName = VersionIni.RegKey
				End If

				Dim result As Boolean
				If (Not String.IsNullOrEmpty(AutSwName)) AndAlso N.ExistNotAusDll() Then
					' The DLL call reports success with True, so result holds True exactly when
					' the call failed.
					result = (Not N.CallNotAusDll(AutSwName, NotAus.NotAusAction.Install, intLanguage))
				Else
					CheckNotAus = True
					Exit Function
				End If

				If result Then
					'error during call of Notaus
					Me.TermMessage = TermMessage + Environment.NewLine + _resources.GetResource(Resources.ResourceId.Notausmsg) + Environment.NewLine + N.ErrorDescription
					CheckNotAus = False
					Exit Function
				End If
				CheckNotAus = True

			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				CheckNotAus = False
			End Try
		End Function

		''' <summary>
		''' Trims one leading and one trailing backslash from DefaultPathRegPath and keeps the
		''' trimmed value in the property. It then checks for each hive name anywhere in the path,
		''' reads DefaultPathRegKey under the matching hive and turns a value with no drive colon
		''' into a path on the system drive. The hive checks are separate Ifs, so a later match
		''' overwrites an earlier result. With no hive name present, the result is empty.
		''' </summary>
		Public Function GetDefaultPathRegistry() As String

			Dim defaultPathRv As String = String.Empty
			Dim Reg As New Registry(Registry.RegView.ModeSameAsApplication)

			Dim S As String

			Try
				If Me.DefaultPathRegPath.StartsWith("\", StringComparison.OrdinalIgnoreCase) Then
					Me.DefaultPathRegPath = Me.DefaultPathRegPath.Substring(1)
				End If
				If Me.DefaultPathRegPath.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
					Me.DefaultPathRegPath = Me.DefaultPathRegPath.Substring(0, Me.DefaultPathRegPath.Length - 1)
				End If

				'HKEY_LOCAL_MACHINE\
				If Me.DefaultPathRegPath.IndexOf("HKEY_LOCAL_MACHINE", StringComparison.OrdinalIgnoreCase) <> -1 Then
					' Drops the first hive-name-length plus two characters from the start of the
					' path. For "HKEY_LOCAL_MACHINE\\Software\App", 18 + 2 = 20 characters are
					' removed, and "Software\App" is read under HKLM.
					S = Me.DefaultPathRegPath.Substring("HKEY_LOCAL_MACHINE".Length + 2)
					Reg.SetRegPath(S, RegistryEx.MsiRootKey.MSRKHklm)

					defaultPathRv = Reg.GetValue(Me.DefaultPathRegKey, CType(Nothing, String))
					If Not String.IsNullOrEmpty(defaultPathRv) Then
						' A value without ":" counts as relative. With PSystemDrive "C:\",
						' "\Prog\App" loses its leading backslash and becomes "C:\Prog\App".
						If (defaultPathRv.IndexOf(":", 0, StringComparison.OrdinalIgnoreCase) = -1) Then
							If (defaultPathRv.StartsWith("\", StringComparison.OrdinalIgnoreCase)) Then defaultPathRv = defaultPathRv.Substring(1)
							defaultPathRv = PublicVariable.PSystemDrive + defaultPathRv
						End If
					End If
				End If

				'HKEY_CURRENT_USER\
				If Me.DefaultPathRegPath.IndexOf("HKEY_CURRENT_USER", StringComparison.OrdinalIgnoreCase) <> -1 Then
					S = Me.DefaultPathRegPath.Substring("HKEY_CURRENT_USER".Length + 2)
					Reg.SetRegPath(S, RegistryEx.MsiRootKey.MSRKHkcu)

					defaultPathRv = Reg.GetValue(Me.DefaultPathRegKey, CType(Nothing, String))
					If Not String.IsNullOrEmpty(defaultPathRv) Then
						If (defaultPathRv.IndexOf(":", 0, StringComparison.OrdinalIgnoreCase) = -1) Then
							If (defaultPathRv.StartsWith("\", StringComparison.OrdinalIgnoreCase)) Then defaultPathRv = defaultPathRv.Substring(1)
							defaultPathRv = PublicVariable.PSystemDrive + defaultPathRv
						End If
					End If
				End If

				'HKEY_USER\
				If Me.DefaultPathRegPath.IndexOf("HKEY_USERS", StringComparison.OrdinalIgnoreCase) <> -1 Then
					' "HKEY_USERS" is 10 characters, so 12 are skipped. For
					' "HKEY_USERS\\S-1\Path", the key path "S-1\Path" is read.
					S = Me.DefaultPathRegPath.Substring("HKEY_USERS".Length + 2)
					Reg.SetRegPath(S, RegistryEx.MsiRootKey.MSRKHku)

					defaultPathRv = Reg.GetValue(Me.DefaultPathRegKey, CType(Nothing, String))
					If Not String.IsNullOrEmpty(defaultPathRv) Then
						If (defaultPathRv.IndexOf(":", 0, StringComparison.OrdinalIgnoreCase) = -1) Then
							If (defaultPathRv.StartsWith("\", StringComparison.OrdinalIgnoreCase)) Then defaultPathRv = defaultPathRv.Substring(1)
							defaultPathRv = PublicVariable.PSystemDrive + defaultPathRv
						End If
					End If
				End If

				' A single trailing backslash is removed, so for example "C:\Prog\" is returned as
				' "C:\Prog".
				If (defaultPathRv.EndsWith("\", StringComparison.OrdinalIgnoreCase)) Then
					defaultPathRv = defaultPathRv.Substring(0, defaultPathRv.Length - 1)
				End If

				GetDefaultPathRegistry = defaultPathRv
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				GetDefaultPathRegistry = String.Empty
			End Try
		End Function

		''' <summary>
		''' Runs only when SetupFile is set. The folder is chosen in this order: VersionIniFullPath,
		''' then VersionIniPath relative to the SSF file's folder, then the folder of the setup
		''' file. For example, SsfFileFullPath "D:\S\a.ssf" with VersionIniPath "Info" reads
		''' "D:\S\Info\version.ini". On success the folder, not the file path, is stored in
		''' VersionIniFullPath, so a repeat call reuses that folder.
		''' </summary>
		Public Function GetVersionIni() As Boolean

			Dim version As String = String.Empty

			Try

				'Use Standard VersionIni
				If (Not String.IsNullOrEmpty(SetupFile)) Then
					If (Not String.IsNullOrEmpty(VersionIniFullPath)) Then
						version = VersionIniFullPath
					ElseIf (Not String.IsNullOrEmpty(VersionIniPath)) Then
						version = IO.Path.Combine(IO.Path.GetDirectoryName(SsfFileFullPath), VersionIniPath)
					Else
						' When SetupFile does not contain SsfFilePath and SetupFileUnmodified has
						' no "[" character, the folder is resolved from SsfFilePath plus the
						' unmodified name. Otherwise the folder of SetupFile is used.
						If (Not String.IsNullOrEmpty(SsfFilePath) AndAlso SetupFile.IndexOf(SsfFilePath, StringComparison.OrdinalIgnoreCase) = -1) Then
							If (Not String.IsNullOrEmpty(SetupFileUnmodified) AndAlso SetupFileUnmodified.IndexOf("[", StringComparison.OrdinalIgnoreCase) = -1) Then
								version = IO.Path.GetDirectoryName(IO.Path.Combine(SsfFilePath, SetupFileUnmodified))
							Else
								version = IO.Path.GetDirectoryName(SetupFile)
							End If

						Else
							version = IO.Path.GetDirectoryName(SetupFile)
						End If
					End If

					If (Not String.IsNullOrEmpty(version)) AndAlso
						VersionIni.ReadVersionIni(IO.Path.Combine(version, "version.ini")) Then

						Me.VersionIniFullPath = version
						Me._isExistVersionIni = True
						Return True
					End If
				End If
				Return False

			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				GetVersionIni = False
			End Try
		End Function

		''' <summary>
		''' Matches the action name against the constant names without regard to case, and ignores
		''' unknown actions. Each grey action sets Selected, AlwaysInstall, Icons and CheckBox
		''' together, so the last action applied decides them. Once DoGrayChkBoxSel is set, a later
		''' DoGrayChkBox does not clear it.
		''' </summary>
		Private Sub CheckActionDoSomething(ByVal versionAction As String)

			Dim text As String
			Try
				' Tracing is written only when the command line asks for checkbox status logging.
				' It does not affect the state changes below.
				If PublicInstances.PCommandline.LogCheckBoxStatus Then
					text = "Product Code: " + ProductCode + " Class 'SsfProduct' Function 'CheckActionDoSomething' is executed."
					CommonFunction.PrintLogHeader(text, False)
					text = "Select Case  versionAction.ToLowerInvariant()"
					CommonFunction.PrintLog(text, True)
				End If

				Select Case versionAction.ToLowerInvariant
					Case PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoGrayChkBox).ToLowerInvariant
						DoGrayChkBox = True

						Selected = False
						AlwaysInstall = False

						Icons = TreeViewListIcons.Grayuncheck
						CheckBox = RsEnums.CheckBoxStatus.GreyUnchecked
						AlwaysLocked = True

						If PublicInstances.PCommandline.LogCheckBoxStatus Then
							text = "-Action=DOGRAYCHKBOX"
							CommonFunction.PrintLog(text, True)
							text = "-Change Checkbox Icon: " + EnumFunctions.GetStringCheckBoxStatus(CheckBox)
							CommonFunction.PrintLog(text, True)
						End If
					Case PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoGrayChkBoxSel).ToLowerInvariant
						DoGrayChkBox = True
						DoGrayChkBoxSel = True
						CheckBox = RsEnums.CheckBoxStatus.GreyChecked

						Icons = TreeViewListIcons.Graycheck
						AlwaysInstall = True

						Selected = True
						AlwaysLocked = True
						If PublicInstances.PCommandline.LogCheckBoxStatus Then
							text = "-Action=DOGRAYCHKBOXSEL"
							CommonFunction.PrintLog(text, True)
							text = "-Change Checkbox Icon: " + EnumFunctions.GetStringCheckBoxStatus(CheckBox)
							CommonFunction.PrintLog(text, True)
						End If
					Case PublicConst.ListVersionActionsConstNames(PublicConst.VersionActionsConstNames.DoNotInstall).ToLowerInvariant
						' Only raises the DoNotInstall flag. Checkbox, selection and lock state
						' stay as they were.
						DoNotInstall = True
				End Select

			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub
#End Region


#Region " Enums"
		''' <summary>
		''' Powers of two let one setting combine several allowed cases. Allow uses the highest
		''' value, 16.
		''' </summary>
		Public Enum ActionExistNewerInstallationIgnore
			NotAllow = 1
			Hotfix = 2
			ServicePack = 4
			MinorVersion = 8
			Allow = 16
		End Enum

		Enum UnInstallTyp
			NoUninstall = 0
			SetInfoUninstall = 1
		End Enum

#End Region

#Region "OrginalValues"
		''' <summary>
		''' Mirrors most settings as raw strings, so the text as read can be kept apart from the
		''' typed values on the outer class. List-type settings are kept as string lists or as
		''' key/value pairs.
		''' </summary>
		Public Class OriginalValues

			Public Property ActionExistNewerInstallation As String = String.Empty
			Public Property AddLanguageInstall As String = String.Empty
			Public Property AlwaysInstall As String = String.Empty
			Public Property AuthorName As String = String.Empty
			Public Property AutSwName As String = String.Empty
			Public Property AutoDeinstall As String = String.Empty
			Public Property Build As String = String.Empty

			Public Property CheckInstalledPackageWithVersion As String = String.Empty
			Public Property DefaultPath As String = String.Empty
			Public Property DefaultPathPlaceholder As String = String.Empty
			Public Property DefaultPathExtension As String = String.Empty
			Public Property DefaultPathRegPath As String = String.Empty
			Public Property DefaultPathRegKey As String = String.Empty
			Public Property DefaultPathReg64Bit As String = String.Empty
			Public Property DeinstallExpectedValue As String = String.Empty
			Public Property DeinstallIgnoreCommandLine As String = String.Empty
			Public Property DeinstallKey As String = String.Empty
			Public Property DeinstallParam As String = String.Empty
			Public Property DeinstallRegPath As String = String.Empty
			Public Property DeinstallRegKey As String = String.Empty
			Public Property DeinstallMsiExec As String = String.Empty
			Public Property DiskSpaceDestDrv As String = String.Empty
			Public Property DiskSpaceDestDrvA As String = String.Empty
			Public Property DiskSpaceDestDrvB As String = String.Empty
			Public Property DiskSpaceDestDrvC As String = String.Empty
			Public Property DiskSpaceDestDrvD As String = String.Empty
			Public Property DiskSpaceDestDrvE As String = String.Empty
			Public Property DiskSpaceDestDrvJ As String = String.Empty
			Public Property DiskSpaceDestDrvK As String = String.Empty
			Public Property DiskSpaceDestDrvP As String = String.Empty
			Public Property DiskSpaceDestDrvQ As String = String.Empty
			Public Property DontChangeExistPath As String = String.Empty
			Public Property DontCheckTermIfProdExist As String = String.Empty
			Public Property DontUpgrade As String = String.Empty
			Public Property DontCheckNetwork As String = String.Empty
			Public Property EnviromentVariableOrder As String = String.Empty
			Public Property EstimatedTime As String = String.Empty
			Public Property FileType As String = String.Empty
			Public Property ForOsArchitectur As String = String.Empty
			Public Property HideInstall As String = String.Empty
			Public Property HideWindow As String = String.Empty
			Public Property IgnoreLicenseMsg As String = String.Empty
			Public Property InstallTyp As String = String.Empty
			Public Property IsCriticalComponent As String = String.Empty
			Public Property IsDowngradeAble As String = String.Empty
			Public Property IsUpdateCheckVersion As String = String.Empty
			Public Property LicenseManagerHandling As String = String.Empty
			Public Property ListComponentNeed As New ArrayString
			Public Property ListComponentToUninstall As New ArrayString
			Public Property ListDefaultPathCriterium As New List(Of KeyValuePair(Of String, String))
			Public Property ListNotStartOnEndPrograms As New ArrayString
			Public Property ListStartOnBegin As New List(Of KeyValuePair(Of String, String))
			Public Property ListStartOnEndWorkDir As New List(Of KeyValuePair(Of String, String))
			Public Property ListTerms As New List(Of KeyValuePair(Of String, String))
			Public Property ListWaitForApplicationTitle As New ArrayString
			Public Property NoGreyCheckBoxPackage As String = String.Empty
			Public Property OpFileFullPath As String = String.Empty
			Public Property ProductCode As String = String.Empty
			Public Property RebootAfterInstall As String = String.Empty
			Public Property RsInstallVersion As String = String.Empty
			Public Property SetupMode As String = String.Empty
			Public Property ShowDialogWait As String = String.Empty
			Public Property ShowDriveSelectionInComponentDialog As String = String.Empty
			Public Property SilentModeCheckInstallPath As String = String.Empty
			Public Property SsfVersion As String = String.Empty
			Public Property TermToInstall As String = String.Empty
			Public Property VersionIniPath As String = String.Empty
			Public Property VersionIniFullPath As String = String.Empty
			Public Property UninstallOverUpgradeCode As String = String.Empty
			Public Property UninstallUseUninstallstring As String = String.Empty
			Public Property UninstallAddParameter As String = String.Empty
			Public Property UninstallIgnoreCommandline As String = String.Empty

#Region " Variables"

			'UninstallCode
			Public Property UninstallUpgradeCode As String = String.Empty
			Public Property UninstallOnlyUninstall As String = String.Empty
			Public Property UninstallIs64Bit As String = String.Empty
			Public Property UninstallComponentRegKeyName As String = String.Empty
			Public Property UninstallDelOldUninstInfo As String = String.Empty

			' Special
			Public Property DuringInstallIgnoreErrorFastSetups As String = String.Empty
			Public Property SeConSecurityXml As String = String.Empty
			Public Property SeconHandling As String = String.Empty
			Public Property SimcoMsgAgentServiceDown As String = String.Empty
			Public Property ComponentOsPlatform As String = String.Empty
			Public Property ComponentRegKeyName As String = String.Empty
			Public Property ComponentHasNoClientUninstall As String = String.Empty
			Public Property ComponentInstallDirect As String = String.Empty

			' SQL
			Public Property SqlDefaultInstanceName As String = String.Empty
			''' <summary>
			''' Has no initializer, unlike the other lists in this class, so it stays Nothing until
			''' it is assigned.
			''' </summary>
			Public Property SqlListInstanzRegKey As ArrayString
			Public Property SqlShowDialog As String = String.Empty
			Public Property SqlProductName As String = String.Empty
			Public Property SqlIsSQLDialogVisible As String = String.Empty

			' For GUI *****************

			Public Property LicenseXmlString As String = String.Empty
			Public Property ListUpdateForce As New ArrayString

			Public Property AlternativeDescription As String = String.Empty
			Public Property Description As String = String.Empty
			Public Property LongDescript As String = String.Empty
			Public Property ProdInfoSection As String = String.Empty
			Public Property SetupDiscId As String = String.Empty
			Public Property SetupFile As String = String.Empty
			Public Property SsfSetupFile As String = String.Empty
			Public Property SetupFileParameters As String = String.Empty
			Public Property SetupFilex64 As String = String.Empty
			Public Property SsfSetupFilex64 As String = String.Empty
			Public Property SetupFileParametersx64 As String = String.Empty
			Public Property SetupMsiFile As String = String.Empty
			Public Property SsfSetupMsiFile As String = String.Empty
			Public Property LicenseFile As String = String.Empty
			Public Property TermMessageOs As String = String.Empty
			Public Property TermMessageWarningOs As String = String.Empty

			' SSfSetupDependencies
			Public Property ListSD_ProductCode As New List(Of KeyValuePair(Of String, String))
			Public Property ListSD_Type As New List(Of KeyValuePair(Of String, String))
			Public Property ListSD_AdditionalRequirement As New List(Of KeyValuePair(Of String, String))
			Public Property ListSD_Terms As New List(Of KeyValuePair(Of String, String))

			' ListVersion
			Public Property ListProductVersion As New List(Of SsfProductVersionItem)

			' version ini
			Public Property ListVersionFirst As New Dictionary(Of Integer, String)
			Public Property ListVersionDefault As New Dictionary(Of Integer, String)
			Public Property ListVersion As New Dictionary(Of String, String)
#End Region
		End Class

#End Region

#Region "Variables for OSTERMS"

		''' <summary>
		''' Has no initializer, so it stays Nothing until it is assigned.
		''' </summary>
		Public Property ActualVersionItem As SsfProducts2.SsfProductParams.VersionItem

		''' <summary>
		''' Assigned in the constructor before any other step, so each new instance starts with an
		''' empty set of original values.
		''' </summary>
		Public Property OriginalValue As OriginalValues

#Region "Variables for SSFSetupDependendenciesItem"

		Public ReadOnly Property ListSetupDependencies1 As List(Of SsfBaseParams.DependenciesItem)
			Get
				Return Nothing
			End Get
		End Property

#End Region


#Region " Variables and Properties for Display"

		''' <summary>
		''' Separate from ListSubjectToAppProductCode, which starts as an empty list. This property
		''' stays Nothing until it is assigned.
		''' </summary>
		Public Property ListSubjectToAppProductCode1 As ArrayString

		''' <summary>
		''' Has no initializer, so callers must assign a list before adding to it.
		''' </summary>
		Public Property ListUninstallDependencies As List(Of String)

#End Region

#End Region

	End Class

#End Region

End Namespace
