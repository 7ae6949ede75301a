' Dialog page that shows information text and leaves its logic to a BlTermInstallation created in
' the constructor. Initialize passes this control, the template data and the term-bundle flag on
' to that object. The titles are read from it, and the text box property gives code holding this
' control access to the information shown.
#Region "EC Imports"
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports System.Runtime.InteropServices

#End Region

Namespace UI.DialogControls
Partial Public Class DcTermInstallation
	Implements IDialogUserControl



#Region "EC member variables"

	''' <summary>
	''' Created in the constructor, before Initialize supplies it with this control and the template
	''' data.
	''' </summary>
	Private _bl As BlTermInstallation


#End Region

#Region "EC constructors"
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()

		InitializeComponent()
		UserControl_Initialize()
	End Sub
#End Region

#Region "EC Interface-Memberfunctions"

	Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction

	End Function

	Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction

	End Function

	Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction


	End Function

	Public ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
		Get
			Return _bl.DialogSubTitle
		End Get
	End Property

	Public ReadOnly Property DialogTitle() As Resources.ResourceId Implements IDialogUserControl.DialogTitle
		Get
			Return _bl.DialogTitle
		End Get
	End Property
#End Region

#Region "EC Dialog member variables"

	''' <summary>
	''' Returns the designer's text box itself, so text set through it appears in the dialog.
	''' </summary>
	Public ReadOnly Property TextBoxInformation() As System.Windows.Forms.TextBox
		Get
			Return InformationText
		End Get
	End Property
#End Region

#Region "EC Dialog internal functions/ Event Procedures"

#Region "Event Procedures"

#End Region

#Region "Class Event Procedures"

	'UPGRADE_WARNING: Event UserControl.Initialize has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="AA375C90-07D9-4B55-A290-9ED77CE4C5C4"'
	Private Sub UserControl_Initialize()
		_bl = New BlTermInstallation
	End Sub

#End Region

#Region "Other Event Procedures"
	''' <summary>
	''' isTermBundle is False when left out and is passed to _bl unchanged; the function always
	''' returns True.
	''' </summary>
	Public Function Initialize(ByRef mainTemplateData As MainTemplateData, Optional ByRef isTermBundle As Boolean = False) As Boolean
		_bl.Initialize(Me, mainTemplateData, isTermBundle)
		Return True
	End Function
#End Region

#End Region

End Class
End Namespace
