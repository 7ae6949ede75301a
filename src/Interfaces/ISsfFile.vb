' Contracts for product entries read from SSF data and for their collection. ISsfFile exposes a
' product's code, install type, dependency and uninstall lists, and check-box and locking flags,
' most of them writable. ISsfFiles reaches entries by product-code string.
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Tools

Namespace Interfaces
Friend Interface ISsfFile
	ReadOnly Property InstallTyp() As Integer
	ReadOnly Property ProductCode() As String
	ReadOnly Property ListComponentToDeinstall() As ArrayString
	Property Selected() As Boolean
	ReadOnly Property ListSetupDependencies() As Collections.Generic.List(Of SsfSetupDependenciesItem)
	ReadOnly Property ListSubjectToAppProductCode() As ArrayString
	ReadOnly Property Visible() As Boolean
	''' <summary>
	''' Uses RsEnums.CheckBoxStatus, not the Controls.CheckBoxState enum.
	''' </summary>
	Property CheckBox() As RsEnums.CheckBoxStatus
	ReadOnly Property VersionType() As SsfProduct.InstallStatus
	Property AlwaysInstall() As Boolean
	Property DoGrayChkBox() As Boolean
	Property DoGrayChkBoxSel() As Boolean
	Property IsCheckTerm() As Boolean
	Property DependenceTypeOtherTrue() As Boolean
	Property AlwaysLocked() As Boolean
	Property InstallOverNewerVersion() As Boolean
	Property DependenceTypeOther() As String
	Property LockedCheckboxApp() As String
	Property SharedCount() As Integer
	Property ListVersionActions() As ArrayString
	Property DependenceTypeOtherTrueCheckBox() As RsEnums.CheckBoxStatus
End Interface

''' <summary>
''' Exist lets a caller test a code before Item; Item's result for an unknown code is up to the
''' implementation.
''' </summary>
Friend Interface ISsfFiles
	Function Count() As Integer
	Function Item(ByVal strProductCode As String) As ISsfFile
	ReadOnly Property Items() As Collections.Generic.IDictionary(Of String, ISsfFile)
	Function Exist(ByVal strProductCode As String) As Boolean
End Interface
End Namespace
