' Sets up the welcome page of the setup dialog sequence. UserControl_Initialize must create the
' BlWelcome object before Initialize hands it this control and the template data. Initialize then
' shows the template's welcome picture stretched over Image1. The title, subtitle and navigation
' members of IDialogUserControl are fixed values.
Imports Siemens.Automation.Setup.RaSetup.Main
Imports Siemens.Automation.Setup.RaSetup.StaticClasses
Imports Siemens.Automation.Setup.RaSetup.ParameterFiles.IniFiles
Imports Siemens.Automation.Setup.RaSetup.UI.DialogControls
Imports Siemens.Automation.Setup.RaSetup.UI.DialogBL
Imports Siemens.Automation.Setup.RaSetup.DialogControls

Namespace UI.DialogControls
Partial Public Class DcWelcome
  Inherits System.Windows.Forms.UserControl
  Implements IDialogUserControl

#Region "members"

  ''' <summary>
  ''' Initialize calls into this object, so UserControl_Initialize must have run first or the call
  ''' fails on Nothing.
  ''' </summary>
  Private _bl As BlWelcome

#End Region

#Region "Functions for Dialog intereface"

  ''' <summary>
  ''' All three navigation handlers return False and do nothing else.
  ''' </summary>
  Function CancelDialogAction() As Boolean Implements IDialogUserControl.CancelDialogAction
    Return False
  End Function

  Function NextDialogAction() As Boolean    Implements IDialogUserControl.NextDialogAction
    Return False
  End Function

  ''' <summary>
  ''' Title and subtitle both return ResourceId.None.
  ''' </summary>
  ReadOnly Property DialogSubTitle() As Resources.ResourceId Implements IDialogUserControl.DialogSubTitle
    Get
      Return Resources.ResourceId.None
    End Get
  End Property

  ReadOnly Property DialogTitle() As Resources.ResourceId Implements IDialogUserControl.DialogTitle
    Get
      Return Resources.ResourceId.None
    End Get
  End Property

  Function PreviousDialogAction() As Boolean    Implements IDialogUserControl.PreviousDialogAction
    Return False
  End Function

  ''' <summary>
  ''' The labels are read-only properties so holders of this control, such as BlWelcome receiving
  ''' Me, can reach them.
  ''' </summary>
  ReadOnly Property LabelWelcome1() As Label
    Get
      Return lblWelcome1
    End Get
  End Property

  ReadOnly Property LabelWelcome2() As Label
    Get
      Return lblWelcome2
    End Get
  End Property

  ReadOnly Property LabelWelcome3() As Label
    Get
      Return lblWelcome3
    End Get
  End Property

  ReadOnly Property LabelWelcome4() As Label
    Get
      Return lblWelcome4
    End Get
  End Property

  ReadOnly Property LabelWelcome5() As Label
    Get
      Return lblWelcome5
    End Get
  End Property

  ReadOnly Property LabelVersion() As Label
    Get
      Return lblVersion
    End Get
  End Property

#End Region

  Public Function Initialize(ByRef mainTemplateData As MainTemplateData) As Boolean
    ' The result is True whatever happens in this call or in PictureStretch.
    _bl.Initialize(Me, mainTemplateData)

    PictureStretch(mainTemplateData.WelcomePicture)
    Return True
  End Function

  Private Sub PictureStretch(ByRef welcomePicture As System.Drawing.Image)
    Try
      ' A Nothing picture leaves Image1 as it is.
      If Not welcomePicture Is Nothing Then
        Image1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Image1.BackgroundImage = welcomePicture
      End If
    Catch ex As System.Exception
      ' Errors are logged with an empty message and not rethrown.
      CommonFunction.PrintLogError(ex, "")
    End Try

  End Sub

  Private Sub UserControl_Initialize()

    _bl = New BlWelcome()

  End Sub

End Class
End Namespace
