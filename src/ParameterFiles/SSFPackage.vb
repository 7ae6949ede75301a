' Holds the state of one setup package read from a parameter file: its product codes, arrangement
' entries, setup dependencies, OS terms and tree-view checkbox state. The Add methods fill private
' lists that Count, ProdCode, GetArrangement and GetSetupDependence read back by index. Two
' setters have side effects: PreSelect (also reachable through the string PreSelect2) immediately
' recomputes Selected, and RegValue runs a registry lookup that may set RegValueFound, so RegPath
' and RegKey must be assigned before RegValue. Methods catch exceptions, log them through
' CommonFunction.PrintLogError and return a default instead of rethrowing. Many ISSFFile_
' properties return fixed values and discard whatever is assigned.
Imports Siemens.Automation.Setup.Core.Tools
Imports Siemens.Automation.Setup.djs2ta.Inieditor
Imports Siemens.Automation.Setup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Common
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Enums
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.Interfaces
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.SSFFiles.SsfProducts2
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.SystemClasses
Imports Siemens.Automation.Setup.RaSetup.Tools
Imports Siemens.Automation.Setup.RaSetup.Tools.RsEnums
Imports Siemens.Automation.Setup.RaSetup.UI.Controls
Imports Siemens.Automation.Setup.StartUpUI

Namespace ParameterFiles
	''' <summary>
	''' Represents a SSF Packet
	''' </summary>
	Public NotInheritable Class SsfPackage
		Implements IOsTerm, ISsfSetupDependencies

#Region "Fields"

		''' <summary>
		''' Product codes, kept unique case-insensitively by Add; Count, ProdCode and
		''' CheckExistProductCodes read them.
		''' </summary>
		Private ReadOnly _listProductCodes As New List(Of StringItem)
		''' <summary>
		''' Arrangement entries in insertion order; AddArrangement does no duplicate check, so
		''' repeated values are kept.
		''' </summary>
		Private ReadOnly _listArrangement As New List(Of StringItem)
		''' <summary>
		''' Created empty by the constructor and filled lazily with ProductCode the first time
		''' ISSFFile_ListVersionActions is read.
		''' </summary>
		Private ReadOnly _listVersionActions As ArrayString
		''' <summary>
		''' Read and written only through ISSFFile_SharedCount.
		''' </summary>
		Private _sharedCounter As Int32 = 0
		Private _regValue As String = String.Empty
		Private _productCode As String = String.Empty
		''' <summary>
		''' Written only through the PreSelect setter, so Selected is recomputed on every change.
		''' </summary>
		Private _ssfPreselect As SsfPreselect
		Private ReadOnly _terms As Terms2
		Private _checkBox As CheckBoxStatus

#End Region

#Region "Properties"

		Public Property SsfFileFullPath As String = String.Empty
		''' <summary>
		''' RegPath and RegKey are read by CheckRegPath, which runs only when RegValue is assigned,
		''' so both must be set first or the lookup is skipped.
		''' </summary>
		Public Property RegPath As String = String.Empty

		''' <summary>
		''' Nur Key für Data wie Version oder Installationspfad
		''' </summary>
		Public Property RegKey As String = String.Empty

		''' <summary>
		''' Visible unabhängig von den Terms
		''' </summary>
		Public Property Visible() As Boolean = False

		Public Property LanguageA As String = String.Empty
		Public Property LanguageB As String = String.Empty
		Public Property LanguageC As String = String.Empty
		Public Property LanguageD As String = String.Empty
		Public Property LanguageE As String = String.Empty
		Public Property LanguageJ As String = String.Empty
		Public Property LanguageK As String = String.Empty
		Public Property LanguageP As String = String.Empty
		Public Property LanguageQ As String = String.Empty
		Public Property LanguageX As String = String.Empty
		Public Property Description As String = String.Empty
		Public Property LongDescript As String = String.Empty
		Public Property DependenciesCount As Short = 0
		Public Property ExistArrangement As Boolean = False

		''' <summary>
		''' Set to True by AddSetupDependence and never reset here; Clear leaves it and
		''' ListSetupDependencies unchanged.
		''' </summary>
		Public Property HasSetupDependence() As Boolean = False
		Public Property PacketPath As String = String.Empty
		''' <summary>
		''' Raised on every AddSubjectToApp call and lowered, never below zero, by
		''' ReduceSubjectToApp, whatever the list itself does with the code.
		''' </summary>
		Public Property SubjectToAppCount As Int32 = 0

		''' <summary>
		''' Only ever set to True by CheckRegPath; a later RegValue that does not match leaves an
		''' earlier True in place.
		''' </summary>
		Public Property RegValueFound As Boolean = False

		''' <summary>
		''' Enables a new check of the OS Terms for certain packages if it is a server or workstation version
		''' </summary>
		''' <remarks>
		''' At the first check IsCheckOsTerm is false. if check OS Terms check is_server_os, check_OS and setsetupdependency for certain
		''' packages for checking again with the correct OS version.
		''' </remarks>
		Public Property IsCheckOsTerm As Boolean = False

		''' <summary>
		''' To show Terms in Term Dialog
		''' </summary>
		Public Property TermMessage As String = String.Empty

		''' <summary>
		''' To show OsTerms in Term Dialog if term not fulfilled (server/workstation)
		''' </summary>
		Public Property TermMessageOs As String = String.Empty

		''' <summary>
		''' To show OsTerms in Term Dialog with exclamation mark if term not fulfilled (server/workstation)
		''' </summary>
		Public Property TermMessageWarningOs As String = String.Empty

		Public Property Icons As TreeViewListIcons
		Public Property AlwaysInstall As Boolean = False
		Public Property AlwaysLocked As Boolean = False

		Public Property CheckBox As CheckBoxStatus
			Get
				Return _checkBox
			End Get
			Set
				_checkBox = Value
			End Set
		End Property

		Public Property DoGrayChkBox As Boolean = False
		''' <summary>
		''' CheckOsTerms runs the OS version check only when this item reports Initialized.
		''' </summary>
		Public Property Item As OsTermItem Implements IOsTerm.Item
		Public Property IsCheckTerm As Boolean = False
		Public Property ListSetupDependencies As List(Of SsfSetupDependenciesItem) Implements ISsfSetupDependencies.ListSetupDependencies
		''' <summary>
		''' Emptied by Clear together with the product code and arrangement lists.
		''' </summary>
		Public Property ListUnInstallOrder As New ArrayString
		Public Property ListTerms As ArrayString
		Public Property ListTermMessage As ArrayString
		Public Property MainTemplateData As MainTemplateData

		Public Property Selected As Boolean = False

		''' <summary>
		''' When PreSelect2 is set PreSelect is set. They are simply two ways to do the same
		''' </summary>
		Public WriteOnly Property PreSelect2() As String
			Set(value As String)
				' Matching ignores case, so "Force" and "FORCE" both give Force; any other text,
				' including Nothing (String.Equals returns False for it), gives None.
				If String.Equals([value], "recommend", StringComparison.OrdinalIgnoreCase) Then
					PreSelect = SsfPreselect.Recommend
				ElseIf String.Equals([value], "force", StringComparison.OrdinalIgnoreCase) Then
					PreSelect = SsfPreselect.Force
				Else
					PreSelect = SsfPreselect.None
				End If
			End Set
		End Property

		Public ReadOnly Property ArrangementCount As Integer
			Get
				Return _listArrangement.Count
			End Get
		End Property

		Public ReadOnly Property Count() As Integer
			Get
				Return _listProductCodes.Count
			End Get
		End Property

		Public Property ListSubjectToAppProductCode() As ArrayString = New ArrayString

		Public Property PreSelect() As SsfPreselect
			Get
				Return _ssfPreselect
			End Get
			Set(value As SsfPreselect)
				_ssfPreselect = value
				' The field is stored first because CheckPreselectAction reads PreSelect to decide
				' Selected.
				CheckPreselectAction()
			End Set
		End Property

		Public Property ProductCode() As String
			Get
				Return _productCode
			End Get
			Set(value As String)
				' Stored upper-cased, e.g. "{ab12-cd}" becomes "{AB12-CD}"; with no guard, a
				' Nothing value throws NullReferenceException here.
				_productCode = value.ToUpperInvariant
			End Set
		End Property

		Public Property RegValue() As String
			Get
				Return _regValue
			End Get
			Set(value As String)
				_regValue = Value
				' Runs after the store so the lookup compares against the new value.
				CheckRegPath()
			End Set
		End Property

		''' <summary>
		''' Besteht aus Registrypfaden der Regenty( Zb. SoftwareMicrosoftWindowsCurrentVersionUninstall{GUID-Code}
		''' </summary>
		Public ReadOnly Property ListProductCodes() As List(Of StringItem)
			Get
				Return _listProductCodes
			End Get
		End Property

		Public ReadOnly Property ListArrangement() As List(Of StringItem)
			Get
				Return _listArrangement
			End Get
		End Property

#Region "IISFFile"

		Public ReadOnly Property ISSFFile_ProductCode As String
			Get
				Return ProductCode
			End Get
		End Property

		''' <summary>
		''' Private, so it is reachable only from inside this class.
		''' </summary>
		Private Property ISSFFile_CheckBox As CheckBoxStatus
			Get
				Return CheckBox
			End Get
			Set
				CheckBox = Value
			End Set
		End Property

		Public Property ISSFFile_SharedCount() As Integer
			Get
				Return _sharedCounter
			End Get
			Set
				_sharedCounter = Value
			End Set
		End Property

		''' <summary>
		''' The setter discards its value; AlwaysInstall changes only through its own property.
		''' </summary>
		Public Property ISSFFile_AlwaysInstall As Boolean
			Get
				Return AlwaysInstall
			End Get
			Set
			End Set
		End Property

		Public Property ISSFFile_AlwaysLocked As Boolean
			Get
				Return AlwaysLocked
			End Get
			Set
				AlwaysLocked = Value
			End Set
		End Property

		Public ReadOnly Property ISSFFile_colSetupDependencies As List(Of SsfSetupDependenciesItem)
			Get
				Return ListSetupDependencies
			End Get
		End Property

		Public Property ISSFFile_Selected As Boolean
			Get
				Return Selected
			End Get
			Set
				Selected = Value
			End Set
		End Property

		Public Property ISSFFile_DependenceTypeOther As String
			Get
				Return String.Empty
			End Get
			Set
			End Set
		End Property

		Public Property ISSFFile_DependenceTypeOtherTrueCheckBox As CheckBoxStatus
			Get
				Return CheckBoxStatus.Unchecked
			End Get
			Set
			End Set
		End Property

		Public Property ISSFFile_DependenceTypeOtherTrue As Boolean
			Get
				Return True
			End Get
			Set
			End Set
		End Property

		''' <summary>
		''' Wird später mit sehr vielen Packeten belegt
		''' </summary>
		Public Property ISSFFile_DoGrayChkBoxSel As Boolean
			Get
				Return False
			End Get
			Set
			End Set
		End Property

		Public Property ISSFFile_InstallOverNewerVersion As Boolean
			Get
				Return False
			End Get
			Set
			End Set
		End Property

		''' <summary>
		''' Nothing converted to Boolean is False, so this getter returns False.
		''' </summary>
		Public Property ISSFFile_DoGrayChkBox As Boolean
			Get
				Return Nothing
			End Get
			Set
			End Set
		End Property

		Public Property ISSFFile_IsCheckTerm As Boolean
			Get
				Return True
			End Get
			Set
			End Set
		End Property

		Public Property ISSFFile_LockedCheckboxApp As String
			Get
				Return String.Empty
			End Get
			Set
			End Set
		End Property

		Public Property ISSFFile_ListVersionActions As ArrayString
			Get
				' Seeds the list on first read. If ProductCode is still empty then, an empty
				' string is added, and later ProductCode changes are not picked up because the
				' list is no longer empty.
				If _listVersionActions.Count = 0 Then
					_listVersionActions.Add(ProductCode)
				End If
				Return _listVersionActions
			End Get
			Set(value As ArrayString)
			End Set


		End Property

		Public ReadOnly Property ISSFFile_InstallTyp As Integer
			Get
				Return 0
			End Get
		End Property

		''' <summary>
		''' The getter returns NotInstalled whatever is assigned, so the constructor's assignment
		''' has no lasting effect.
		''' </summary>
		Public Property VersionType As SsfProductParams.InstallStatus
			Get
				Return SsfProductParams.InstallStatus.NotInstalled
			End Get
			Set
			End Set
		End Property

		Public ReadOnly Property ISSFFile_ListComponentToDeinstall As ArrayString
			Get
				' A new empty list on each read; items added to it are not kept anywhere.
				Return New ArrayString
			End Get
		End Property

		Private ReadOnly Property ISSFFile_Visible As Boolean
			Get
				Return Visible
			End Get
		End Property

#End Region 'ISSFFile

#End Region 'Properties

#Region "Constructor"

		''' <summary>
		''' Creates every collection and the OS term item up front, so the Add methods and
		''' CheckOsTerms work on a fresh instance without null checks.
		''' </summary>
		Public Sub New()
			Item = New OsTermItem
			_listVersionActions = New ArrayString
			VersionType = SsfProductParams.InstallStatus.NotInstalled
			CheckBox = CheckBoxStatus.Unchecked
			ListTerms = New ArrayString
			ListTermMessage = New ArrayString
			_terms = New Terms2
			ListSetupDependencies = New List(Of SsfSetupDependenciesItem)
		End Sub

#End Region 'Constructor

#Region "Methods"

		Public Sub Add(ByRef value As String)
			Try
				Dim productCodeExists As Boolean
				Dim productCodeItem As StringItem
				' Linear scan with case-insensitive comparison: with "{A1}" stored, adding "{a1}"
				' finds a match and adds nothing.
				For Each productCodeItem In _listProductCodes
					If String.Equals(productCodeItem.Value, value, StringComparison.OrdinalIgnoreCase) Then
						productCodeExists = True
						Exit For
					End If
				Next

				If Not productCodeExists Then
					productCodeItem = New StringItem()
					productCodeItem.Value = value
					_listProductCodes.Add(productCodeItem)
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Appends without checking for an existing equal value.
		''' </summary>
		Public Sub AddArrangement(ByRef value As String)
			Dim newStringItem As StringItem = New StringItem
			Try
				newStringItem.Value = value
				_listArrangement.Add(newStringItem)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Create SetupDependence
		''' </summary>
		''' <param name="productCodeValue">Das Packet/Produktcode, das als Bedingung genannt wurde damit das aktuelle Packet installiert werden kann</param>
		''' <param name="setupDependenceType">Bedingungstyp</param>
		''' <param name="setupDependenceAdditionalRequirement">Bedingungstyp</param>
		''' <remarks>
		''' Ein Setupdependence ist die Bedingung des aktuellen Packets, ob installiert oder deinstalliert werden kann.
		''' Die Bedingung können Packete, Terms, Programmbedingung, etc. sein. Prüft die Bedingungen des akt.
		''' </remarks>
		Public Function AddSetupDependence(productCodeValue As String, setupDependenceType As DependencyType, setupDependenceAdditionalRequirement As String) As Short
			' i is never assigned, so the function returns 0 in every case.
			Dim i As Short
			Dim setupDependence As SsfSetupDependenciesItem = New SsfSetupDependenciesItem
			Try
				setupDependence.AdditionalRequirementList.Add(setupDependenceAdditionalRequirement, "~")
				setupDependence.TargetSSFCode = productCodeValue
				setupDependence.DependenceType = setupDependenceType
				ListSetupDependencies.Add(setupDependence)
				' Set only after the item was added, so an exception during construction leaves
				' the flag unchanged.
				HasSetupDependence = True
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
			Return i
		End Function

		Public Sub AddSubjectToApp(ByRef productCodeValue As String)
			Try
				' The count is raised before the list call, so if that call throws, the count
				' stays raised.
				SubjectToAppCount = SubjectToAppCount + 1
				_ListSubjectToAppProductCode.AddWithExistTest(productCodeValue)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		''' <summary>
		''' Returns True on the first case-insensitive match; an exception is logged and the
		''' function returns its default False.
		''' </summary>
		Public Function CheckExistProductCodes(ByRef productCodeValue As String) As Boolean
			Dim list As Integer
			Dim i As Integer
			Try
				list = _listProductCodes.Count
				For i = 0 To list - 1
					If String.Equals(_listProductCodes(i).Value, productCodeValue, StringComparison.OrdinalIgnoreCase) Then
						Return True
					End If
				Next i
				CheckExistProductCodes = False
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Function

		''' <summary>
		''' Resets only the product code, arrangement and uninstall-order lists; dependencies, terms
		''' and subject-to-app data remain.
		''' </summary>
		Public Sub Clear()
			Try
				_listProductCodes.Clear()
				_listArrangement.Clear()
				ListUnInstallOrder.Clear()
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		Public Function GetArrangement(index As Integer) As String
			Try
				' Both bounds are checked, so a negative or too-large index yields an empty string
				' instead of an exception.
				If (index < _listArrangement.Count) And (index >= 0) Then
					Return _listArrangement(index).Value
				End If
				Return String.Empty
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return String.Empty
			End Try
		End Function

		''' <summary>
		''' An out-of-range index throws inside the Try; the error is logged and Nothing is
		''' returned, so callers must test for Nothing.
		''' </summary>
		Public Function GetSetupDependence(ByRef index As Integer) As SsfSetupDependenciesItem
			Dim setupDependence As SsfSetupDependenciesItem = Nothing
			Try
				setupDependence = ListSetupDependencies(index)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
			Return setupDependence
		End Function

		''' <summary>
		''' Returns the product code indexed by the parameter
		''' </summary>
		''' <param name="index">index of the product code</param>
		''' <returns>product code</returns>
		Public Function ProdCode(index As Integer) As String
			Try
				' Only the upper bound is checked: with 3 codes, index -1 passes, Item(-1) throws,
				' the error is logged and an empty string is returned.
				If ((_listProductCodes.Count > 0) And (_listProductCodes.Count > index)) Then
					Return _listProductCodes.Item(index).Value
				End If
				Return String.Empty
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return String.Empty
			End Try
		End Function

		''' <summary>
		''' Reference
		''' </summary>
		''' <param name="productCodeValue"></param>
		Public Sub ReduceSubjectToApp(ByRef productCodeValue As String)
			Try
				' Keeps the count at zero or above even if more reductions than additions occur.
				If SubjectToAppCount > 0 Then
					SubjectToAppCount = SubjectToAppCount - 1
				End If
				' The code is removed from the list whether or not the count was already zero.
				_ListSubjectToAppProductCode.RemoveString(productCodeValue)
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		Public Function SetupDependenceCount() As Integer
			Try
				Return ListSetupDependencies.Count
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
				Return 0
			End Try
		End Function

		Public Function CheckTerms() As Boolean
			' The Try block is empty, so the function returns the default False.
			Try
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Function

		Public Function CheckOsTerms() As Boolean
			Try
				' Defaults to True, so a package whose OS term item is not initialized passes the
				' OS check.
				CheckOsTerms = True
				'beinhaltet nur eine Item und kein Liste
				If Item.Initialized Then
					CheckOsTerms = PublicInstances.POsExtensions.CheckOsVersion(Me)
					CommonFunction.PrintLog("Check OS: " & CheckOsTerms, True)
					If Not CheckOsTerms Then
						If Not String.IsNullOrEmpty(TermMessageOs) Then
							' Prepends the OS message, e.g. TermMessageOs "Server OS required" and
							' TermMessage "Needs X" give "Server OS required" and "Needs X" on
							' separate lines; each failing call prepends it again.
							TermMessage = TermMessageOs & Environment.NewLine & TermMessage
						End If
					End If
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Function

		Private Sub CheckPreselectAction()
			Try
				' Recommend and Force both select the package, None deselects it, overriding any
				' Selected value set earlier.
				If PreSelect <> SsfPreselect.None Then
					'Select
					Selected = True
				Else
					'Deselect
					Selected = False
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

		Private Sub CheckRegPath()
			Dim reg As New Registry(Registry.RegView.ModeSameAsApplication)
			Dim regData As String = String.Empty
			Try
				' The lookup is made only when path, key and expected value are all non-empty;
				' otherwise RegValueFound keeps its current value.
				If (Not String.IsNullOrEmpty(RegPath)) AndAlso (Not String.IsNullOrEmpty(RegKey)) AndAlso (Not String.IsNullOrEmpty(RegValue)) Then
					' The path is opened under HKEY_LOCAL_MACHINE.
					reg.SetRegPath(RegPath, Global.Siemens.Automation.Setup.Core.Tools.RegistryEx.MsiRootKey.HK_Local_Machine)
					' Nothing is the default returned when the key has no value; it never equals a
					' non-empty RegValue, so no match is recorded.
					regData = reg.GetValue(Of String)(RegKey, Nothing)
					' Case-insensitive, so a stored "V1.0" matches RegValue "v1.0".
					If String.Equals(RegValue, regData, StringComparison.OrdinalIgnoreCase) Then
						RegValueFound = True
					End If
				End If
			Catch ex As Exception
				CommonFunction.PrintLogError(ex, "")
			End Try
		End Sub

#End Region 'Methods

	End Class

End Namespace
