' Dialog page for choosing an existing instance. The constructor builds the designer controls and
' creates a BlSql. Initialize then hands this control and the shared template data to that object.
' After that, the titles, the Next action and combo-box selection changes are all passed on to it.
' The public control properties give code that holds this control direct access to its combo box,
' labels and description frame.
#Region "EC Imports"
Imports Siemens.Automation.Setup.RaSetup.DialogControls
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles

#End Region

Namespace UI.DialogControls
Partial Public Class DcSql
	Implements IDialogUserControl

#Region "EC member variables"
	''' <summary>
	''' Business-logic object that does the dialog's work; it is created in the constructor, so it
	''' exists before Initialize is called.
	''' </summary>
	Private _bl As BlSql
	Private _initialized As Boolean
#End Region

#Region "EC constructors"
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()

		InitializeComponent()
		' Runs after InitializeComponent so that _bl exists before any interface member or event
		' handler uses it.
		UserControl_Initialize()
	End Sub
#End Region

#Region "EC Interface-Memberfunctions"

	''' <summary>
	''' Call this before NextDialogAction or selection changes, because it is how _bl receives this
	''' control and the template data; it always reports success.
	''' </summary>
	Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
		_bl.Initialize(Me, mainTemplateData)
		_initialized = True
		Return True
	End Function

	Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction

	End Function

	Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction

	End Function
	Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
		' All handling of the Next step is done by _bl.
		_bl.NextDialogAction()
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
	''' These read-only properties return the designer's controls themselves, so anything set
	''' through them shows on screen.
	''' </summary>
	Public ReadOnly Property ComboBoxExistInstance() As System.Windows.Forms.ComboBox
		Get
			Return cmbExistInstance
		End Get
	End Property
	Public ReadOnly Property LabelExistInstance() As System.Windows.Forms.Label
		Get
			Return lblExistInstance
		End Get
	End Property
	Public ReadOnly Property LabelTitel() As System.Windows.Forms.Label
		Get
			Return lblTitel
		End Get
	End Property
	Public ReadOnly Property LabelEdition() As System.Windows.Forms.Label
		Get
			Return lblEdition
		End Get
	End Property
	Public ReadOnly Property LabelVersion() As System.Windows.Forms.Label
		Get
			Return lblVersion
		End Get
	End Property
	Public ReadOnly Property LabelInstanceName() As System.Windows.Forms.Label
		Get
			Return lblInstanceName
		End Get
	End Property
	Public ReadOnly Property Label64Bit() As System.Windows.Forms.Label
		Get
			Return lbl64Bit
		End Get
	End Property
	Public ReadOnly Property LabelRelease() As System.Windows.Forms.Label
		Get
			Return lblRelease
		End Get
	End Property
	Public ReadOnly Property FrameDescription() As System.Windows.Forms.GroupBox
		Get
			Return fraDescription
		End Get
	End Property

#End Region

#Region "EC Dialog internal functions/ Event Procedures"

#Region "Event Procedures"

	''' <summary>
	''' Raised for every selection change, including ones made from code, and passed straight on to
	''' _bl.
	''' </summary>
	Private Sub cmbExistInstance_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbExistInstance.SelectedIndexChanged
		_bl.ExistInstanceChange()
	End Sub

#End Region

#Region "Class Event Procedures"

	'UPGRADE_WARNING: Event UserControl.Initialize has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="AA375C90-07D9-4B55-A290-9ED77CE4C5C4"'
	Private Sub UserControl_Initialize()
		_bl = New BlSql
	End Sub

#End Region

#Region "Other Event Procedures"

#End Region

#End Region

End Class
End Namespace
