' Welcome page of the setup dialog, as a WinForms user control with five welcome labels, a version
' label and a background picture. It has no navigation logic: its dialog actions and titles return
' fixed values. Its labels are exposed to outside code. Initialize hands the control and the
' template data to a BlWelcome2 object, then applies the welcome picture.
#Region " Imports "
Imports Siemens.Automation.Setup.RaSetup.DialogBL
Imports Siemens.Automation.Setup.RaSetup.Controls
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles
Imports Siemens.Automation.Setup.RaSetup.Interfaces
Imports Siemens.Automation.Setup.RaSetup.Main
#End Region

Namespace DialogControls
Friend Class DcWelcome2
	Inherits System.Windows.Forms.UserControl
	Implements IDialogUserControl

#Region "public "
	''' <summary>
	''' All three dialog actions return False unconditionally, whatever the page state.
	''' </summary>
	Public Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
		Return False
	End Function


	Public Function NextDialogAction() As Boolean Implements IDialogUserControl.NextDialogAction
		Return False
	End Function


	Public ReadOnly Property DialogSubTitle() As ParameterFiles.Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
		Get
			Return ParameterFiles.Resources.ResourceId.None
		End Get
	End Property


	''' <summary>
	''' DialogTitle is not part of IDialogUserControl, so it is reached only through a DcWelcome2
	''' reference.
	''' </summary>
	Public ReadOnly Property DialogTitle() As ParameterFiles.Resources.ResourceId
		Get
			Return ParameterFiles.Resources.ResourceId.None
		End Get
	End Property


	Public Function PreviousDialogAction() As Boolean Implements IDialogUserControl.PreviousDialogAction
		Return False
	End Function

	''' <summary>
	''' These accessors return the designer's own label objects, so a caller that changes one
	''' changes the label shown on screen.
	''' </summary>
	Public ReadOnly Property LabelWelcome1() As Windows.Forms.Label
		Get
			Return Me.lblWelcome1
		End Get
	End Property

	Public ReadOnly Property LabelWelcome2() As Windows.Forms.Label
		Get
			Return Me.lblWelcome2
		End Get
	End Property

	Public ReadOnly Property LabelWelcome3() As Windows.Forms.Label
		Get
			Return Me.lblWelcome3
		End Get
	End Property

	Public ReadOnly Property LabelWelcome4() As Windows.Forms.Label
		Get
			Return Me.lblWelcome4
		End Get
	End Property

	Public ReadOnly Property LabelWelcome5() As Windows.Forms.Label
		Get
			Return Me.lblWelcome5
		End Get
	End Property

	Public ReadOnly Property LabelVersion() As Windows.Forms.Label
		Get
			Return Me.lblVersion
		End Get
	End Property

	''' <summary>
	''' Because mainTemplateData is ByRef, the picture applied afterwards comes from whatever
	''' _bl.Initialize left in that variable; the result is True even if the picture step only
	''' logged an error.
	''' </summary>
	Public Shadows Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
		_bl.Initialize(Me, mainTemplateData)
		PictureStretch(mainTemplateData.WelcomePicture)
		Return True
	End Function
#End Region

#Region "private "
	''' <summary>
	''' A Nothing picture leaves Image1's background as it was; the layout is set before the image
	''' so it is drawn stretched, and any exception is logged, not raised.
	''' </summary>
	Private Sub PictureStretch(ByRef welcomePicture As Image)
		Try
			If Not welcomePicture Is Nothing Then
				Me.Image1.BackgroundImageLayout = ImageLayout.Stretch
				Me.Image1.BackgroundImage = welcomePicture
			End If
		Catch ex As Exception
			CommonFunction.PrintLogError("dcWelcome2", "picStrech", "", ex)
		End Try
	End Sub

	''' <summary>
	''' Assigned only in UserControl_Initialize, which must run before Initialize calls through this
	''' field.
	''' </summary>
	Private _bl As BlWelcome2

	Private Sub UserControl_Initialize()
		_bl = New BlWelcome2
	End Sub

#End Region

End Class
End Namespace
